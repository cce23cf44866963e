#!/bin/sh
# Construye el programa, los sustitutos y las pruebas, y corre las pruebas bajo Mono (en Xvfb si no
# hay pantalla), una tras otra, en una carpeta de trabajo nueva.
set -e
raiz=$(cd "$(dirname "$0")" && pwd)
dotnet build "$raiz/stubs/SqlServer" -nologo -v q
dotnet build "$raiz/stubs/DGII" -nologo -v q
dotnet build "$raiz/tests" -nologo -v q
paquetes=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
trabajo=$(mktemp -d)
export TALNORIO_TRABAJO="$trabajo"
cd "$trabajo"
set -- mono "$paquetes/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    "$raiz/tests/bin/Debug/TALNORIO.Pruebas.dll" -parallel none "$@"
if [ -z "$DISPLAY" ]; then set -- xvfb-run -a -s "-screen 0 1280x900x24" "$@"; fi
status=0
"$@" || status=$?
pkill -f "$trabajo/" || true
exit $status
