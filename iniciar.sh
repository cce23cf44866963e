#!/bin/sh
# Arranca TALNORIO con lo que necesita de stubs/: el sustituto de SQL Server en 127.0.0.1:1433
# (empresa EMPRESADEMO, usuario sa, clave Demo2026), el servidor SMTP local (aiosmtpd en
# 127.0.0.1:2525) y el sustituto de los servicios DGII en 127.0.0.1:8085 (llave LLAVE-DEMO), al que
# apuntan las dos direcciones DGII de TALNORIO.exe.config; el programa corre en la pantalla actual,
# o en Xvfb si no hay ninguna. Los datos y las rutas C:\... del programa quedan en $TALNORIO_DATOS.
set -e
raiz=$(cd "$(dirname "$0")" && pwd)
datos=${TALNORIO_DATOS:-$HOME/talnorio}
mkdir -p "$datos"
for p in stubs/SqlServer stubs/DGII src; do dotnet build "$raiz/$p" -nologo -v q; done
sed -i -e 's#https://www.dgii.gov.do/app/WebApps/Consultas/RNC/DGII_RNC.zip#http://127.0.0.1:8085/DGII_RNC.zip#' \
    -e 's#https://api.indexa.do/api/rnc/rnc?rnc=#http://127.0.0.1:8085/api/rnc/rnc?rnc=#' "$raiz/src/bin/Debug/TALNORIO.exe.config"
# Se detiene lo que se arrancó al salir, también al interrumpir (en sh, "jobs -p" dentro de $() no ve nada).
trap 'kill $lanzados 2>/dev/null' EXIT
trap 'exit 130' INT TERM HUP
dotnet "$raiz/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" --puerto 1433 --datos "$datos/sql" \
    --login sa=Demo2026 --cargar EMPRESADEMO="$raiz/stubs/SqlServer/host.sql" > "$datos/sql.log" 2>&1 &
lanzados="$!"
dotnet "$raiz/stubs/DGII/bin/Debug/net10.0/DGII.dll" --puerto 8085 --llave LLAVE-DEMO --cuota 100 > "$datos/dgii.log" 2>&1 &
lanzados="$lanzados $!"
/usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:2525 -c aiosmtpd.handlers.Mailbox "$datos/correo" &
lanzados="$lanzados $!"
until grep -q Escuchando "$datos/sql.log"; do sleep 1; done
cd "$datos"
set -- mono "$raiz/src/bin/Debug/TALNORIO.exe"
if [ -z "$DISPLAY" ]; then set -- xvfb-run -a -s "-screen 0 1280x900x24" "$@"; fi
"$@"
