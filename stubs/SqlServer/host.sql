-- Part of the stand-in for Microsoft SQL Server (see the README): the host ERP's tables, with the
-- columns TALNORIO reads and writes, and a small demo company. Loaded into a new database with
-- "--cargar EMPRESADEMO=stubs/SqlServer/host.sql"; batches are split on lines holding only GO.
-- The columns that TALNORIO adds itself (Actualizaciones.vb, Maestro_Chofer.vb) are not here; its
-- inventory mail recipients (TALNORIOEmail, at the end) are the demo company's data.
-- SACONF.NroSerial stays empty: the company has no host licence serial.

-- ---- company, regions, taxes ----
CREATE TABLE SACONF (
    CodSucu     VARCHAR(5)  NOT NULL PRIMARY KEY,
    Descrip     VARCHAR(60) NULL,
    IdFiscal    VARCHAR(20) NULL,
    Direc1      VARCHAR(60) NULL,
    Direc2      VARCHAR(60) NULL,
    Telef       VARCHAR(30) NULL,
    Email       VARCHAR(60) NULL,
    Pais        INT DEFAULT 0 NOT NULL,
    Estado      INT DEFAULT 0 NOT NULL,
    Ciudad      INT DEFAULT 0 NOT NULL,
    Municipio   INT DEFAULT 0 NOT NULL,
    MesCurso    VARCHAR(6)  NULL,
    IdVersion   INT DEFAULT 0 NOT NULL,
    NroSerial   VARCHAR(40) NULL,
    KeySerial   VARCHAR(40) NULL,
    Factor      DECIMAL(28,4) DEFAULT 1 NOT NULL,
    CodTaxs     VARCHAR(5)  NULL,
    Imagen      IMAGE NULL,
    SMTPHost    VARCHAR(60) NULL,
    SMTPPuerto  INT DEFAULT 25 NOT NULL,
    SMTPUsuario VARCHAR(60) NULL,
    SMTPClave   VARCHAR(60) NULL,
    SMTPTitulo  VARCHAR(60) NULL,
    SMTPSSL     SMALLINT DEFAULT 0 NOT NULL)
GO
CREATE TABLE SAPAIS (Pais INT NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL)
CREATE TABLE SAESTADO (Estado INT NOT NULL PRIMARY KEY, Pais INT DEFAULT 0 NOT NULL, Descrip VARCHAR(40) NULL)
CREATE TABLE SACIUDAD (Ciudad INT NOT NULL PRIMARY KEY, Estado INT DEFAULT 0 NOT NULL, Descrip VARCHAR(40) NULL)
CREATE TABLE SAMUNICIPIO (Municipio INT NOT NULL PRIMARY KEY, Ciudad INT DEFAULT 0 NOT NULL, Descrip VARCHAR(40) NULL)
CREATE TABLE SATAXES (
    CodTaxs VARCHAR(5)  NOT NULL PRIMARY KEY,
    Descrip VARCHAR(40) NULL,
    MtoTax  DECIMAL(28,4) NULL,
    EsReten SMALLINT DEFAULT 0 NOT NULL)
CREATE TABLE SATAXPRD (CodProd VARCHAR(15) NOT NULL, CodTaxs VARCHAR(5) NOT NULL, Monto DECIMAL(28,4) DEFAULT 0 NOT NULL, PRIMARY KEY (CodProd, CodTaxs))
CREATE TABLE SATAXSRV (CodServ VARCHAR(15) NOT NULL, CodTaxs VARCHAR(5) NOT NULL, Monto DECIMAL(28,4) DEFAULT 0 NOT NULL, PRIMARY KEY (CodServ, CodTaxs))
CREATE TABLE SATARJ (CodTarj VARCHAR(10) NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL)
CREATE TABLE SACORRELSIS (
    CodSucu   VARCHAR(5)  NOT NULL,
    FieldName VARCHAR(20) NOT NULL,
    ValueInt  INT DEFAULT 1 NOT NULL,
    Prefijo   VARCHAR(15) NULL,
    PRIMARY KEY (CodSucu, FieldName))
GO

-- ---- users, levels, menu options ----
-- A user's level is CONVERT(INT, SUBSTRING(SData2,193,1) + SUBSTRING(SData1,77,1)); the
-- password that Usuarios.ConsultarUsuario checks is in Password.
CREATE TABLE SSNIVL (CodNivl INT NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL)
CREATE TABLE SSUSRS (
    CodUsua  VARCHAR(10) NOT NULL PRIMARY KEY,
    Descrip  VARCHAR(40) NULL,
    SData1   VARCHAR(255) NULL,
    SData2   VARCHAR(255) NULL,
    Password VARCHAR(20) NULL,
    Email    VARCHAR(60) NULL)
CREATE TABLE SSOPMN (CodMenu VARCHAR(30) NOT NULL PRIMARY KEY, Nombre VARCHAR(60) NULL, OpActiva SMALLINT DEFAULT 1 NOT NULL, Nivel INT DEFAULT 0 NOT NULL)
CREATE TABLE SSPARM (CodParm VARCHAR(20) NOT NULL, Descrip VARCHAR(60) NULL)
CREATE TABLE SSPARD (CodParm VARCHAR(20) NOT NULL, Valor VARCHAR(60) NULL)
CREATE TABLE CIAMOD (CodMod INT NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL)
CREATE TABLE TallyTable (ID INT NOT NULL PRIMARY KEY)
GO

-- ---- masters ----
CREATE TABLE SADEPO (CodUbic VARCHAR(10) NOT NULL PRIMARY KEY, Descrip VARCHAR(60) NULL, Activo SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAINSTA (
    CodInst   INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Descrip   VARCHAR(60) NULL,
    TipoIns   SMALLINT DEFAULT 0 NOT NULL,
    InsPadre  INT DEFAULT 0 NOT NULL,
    Descto    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    DEsComp   SMALLINT DEFAULT 0 NOT NULL,
    DEsSeri   SMALLINT DEFAULT 0 NOT NULL,
    DEsLote   SMALLINT DEFAULT 0 NOT NULL,
    DEsCorrel SMALLINT DEFAULT 0 NOT NULL,
    DigitosC  INT DEFAULT 0 NOT NULL)
CREATE TABLE SARGOCAT (
    CodInst  INT DEFAULT 0 NOT NULL,
    TipoRgo  INT DEFAULT 0 NOT NULL,
    NroUnico INT DEFAULT 0 NOT NULL,
    Monto    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Desde    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Hasta    DECIMAL(28,4) DEFAULT 0 NOT NULL)
CREATE TABLE SAZONA (CodZona VARCHAR(10) NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL, Clase VARCHAR(10) NULL, Represent VARCHAR(40) NULL, Activo SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAOPER (CodOper VARCHAR(10) NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL, Activo SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAVEND (CodVend VARCHAR(10) NOT NULL PRIMARY KEY, Descrip VARCHAR(40) NULL, Telef VARCHAR(30) NULL, Email VARCHAR(60) NULL, Activo SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SACLIE (
    CodClie  VARCHAR(15) NOT NULL PRIMARY KEY,
    Descrip  VARCHAR(60) NULL,
    ID3      VARCHAR(20) NULL,
    Direc1   VARCHAR(60) NULL,
    Direc2   VARCHAR(60) NULL,
    Telef    VARCHAR(30) NULL,
    Email    VARCHAR(60) NULL,
    CodZona  VARCHAR(10) NULL,
    CodVend  VARCHAR(10) NULL,
    Activo   SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAPROV (CodProv VARCHAR(15) NOT NULL PRIMARY KEY, Descrip VARCHAR(60) NULL, Activo SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAMECA (
    CodMeca VARCHAR(10) NOT NULL PRIMARY KEY,
    Clase   VARCHAR(10) NULL,
    Descrip VARCHAR(40) NULL,
    ID3     VARCHAR(20) NULL,
    Direc1  VARCHAR(60) NULL,
    Direc2  VARCHAR(60) NULL,
    Telef   VARCHAR(30) NULL,
    Movil   VARCHAR(15) NULL,
    Email   VARCHAR(60) NULL,
    Activo  SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SATRAN (
    CodTran   VARCHAR(10) PRIMARY KEY NOT NULL,
    Descrip   VARCHAR(40) NULL,
    Identidad VARCHAR(10) NULL,
    Clase     VARCHAR(10) NULL,
    CodMeca   VARCHAR(10) NULL,
    CodZona   VARCHAR(10) NULL,
    Represent VARCHAR(40) NULL,
    Direc1    VARCHAR(60) NULL,
    Direc2    VARCHAR(60) NULL,
    Telefonos VARCHAR(30) NULL,
    Activo    SMALLINT DEFAULT 0 NOT NULL,
    Imagen    IMAGE NULL)
CREATE TABLE SAAGRUPOS (CodTbl VARCHAR(20) NOT NULL, NumGrp INT NOT NULL, NombreGrp VARCHAR(40) NULL, AliasGrp VARCHAR(40) NULL,
    EsTrans SMALLINT DEFAULT 0 NOT NULL, NMeses INT DEFAULT 0 NOT NULL, NMovim INT DEFAULT 0 NOT NULL, PRIMARY KEY (CodTbl, NumGrp))
CREATE TABLE SAAOPER (CodTbl VARCHAR(20) NOT NULL, NumGrp INT NOT NULL, NroOper INT DEFAULT 0 NOT NULL, PDtaReq SMALLINT DEFAULT 0 NOT NULL)
CREATE TABLE SAACAMPOS (CodTbl VARCHAR(20) NOT NULL, NumGrp INT NOT NULL, NombCpo VARCHAR(20) NOT NULL, AliasCpo VARCHAR(40) NULL,
    TipoCpo INT DEFAULT 0 NOT NULL, Longitud INT DEFAULT 0 NOT NULL, Requerido SMALLINT DEFAULT 0 NOT NULL,
    CBusqueda SMALLINT DEFAULT 0 NOT NULL, Value VARCHAR(100) NULL)
GO

-- ---- products, services, stock ----
CREATE TABLE SAPROD (
    CodProd   VARCHAR(15) NOT NULL PRIMARY KEY,
    Descrip   VARCHAR(40) NULL,
    Descrip2  VARCHAR(40) NULL,
    Descrip3  VARCHAR(40) NULL,
    Refere    VARCHAR(15) NULL,
    Marca     VARCHAR(20) NULL,
    CodInst   INT DEFAULT 0 NOT NULL,
    Unidad    VARCHAR(10) NULL,
    UndEmpaq  VARCHAR(10) NULL,
    CantEmpaq DECIMAL(28,4) DEFAULT 1 NOT NULL,
    CostAct   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CostPro   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CostAnt   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio1   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio2   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio3   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PrecioU   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PrecioU2  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PrecioU3  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Minimo    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Maximo    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Peso      DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Tara      DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Volumen   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    UndVol    VARCHAR(5)  NULL,
    Existen   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExUnidad  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    EsExento  SMALLINT DEFAULT 0 NOT NULL,
    ExDecimal SMALLINT DEFAULT 0 NOT NULL,
    EsEmpaque SMALLINT DEFAULT 0 NOT NULL,
    EsPesa    SMALLINT DEFAULT 0 NOT NULL,
    DEsComp   SMALLINT DEFAULT 0 NOT NULL,
    DEsSeri   SMALLINT DEFAULT 0 NOT NULL,
    DEsLote   SMALLINT DEFAULT 0 NOT NULL,
    Activo    SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SASERV (
    CodServ  VARCHAR(15) NOT NULL PRIMARY KEY,
    Descrip  VARCHAR(40) NULL,
    Descrip2 VARCHAR(40) NULL,
    Descrip3 VARCHAR(40) NULL,
    CodInst  INT DEFAULT 0 NOT NULL,
    Unidad   VARCHAR(10) NULL,
    Costo    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio1  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio2  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio3  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    EsExento SMALLINT DEFAULT 0 NOT NULL,
    EsVenta  SMALLINT DEFAULT 1 NOT NULL,
    EsCompra SMALLINT DEFAULT 0 NOT NULL,
    UsaServ  SMALLINT DEFAULT 0 NOT NULL,
    Activo   SMALLINT DEFAULT 1 NOT NULL)
CREATE TABLE SAEXIS (
    CodProd  VARCHAR(15) NOT NULL,
    CodUbic  VARCHAR(10) NOT NULL,
    Existen  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExUnidad DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PuestoI  VARCHAR(20) NULL)
CREATE TABLE SAINITI (CodProd VARCHAR(15) NOT NULL, CodUbic VARCHAR(10) NOT NULL, Periodo VARCHAR(6) NOT NULL,
    ExInicial DECIMAL(28,4) DEFAULT 0 NOT NULL, ExUndIni DECIMAL(28,4) DEFAULT 0 NOT NULL)
CREATE TABLE SALOTE (NroUnico INT IDENTITY(1,1) NOT NULL PRIMARY KEY, CodProd VARCHAR(15) NOT NULL, CodUbic VARCHAR(10) NOT NULL,
    NroLote VARCHAR(20) NULL, Cantidad DECIMAL(28,4) DEFAULT 0 NOT NULL, CantidadU DECIMAL(28,4) DEFAULT 0 NOT NULL)
CREATE TABLE SAEPRD (CodProd VARCHAR(15) NOT NULL, Periodo VARCHAR(6) NOT NULL,
    CntCargos DECIMAL(28,4) DEFAULT 0 NOT NULL, MtoCargos DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CntDescarg DECIMAL(28,4) DEFAULT 0 NOT NULL, MtoDescarg DECIMAL(28,4) DEFAULT 0 NOT NULL, PRIMARY KEY (CodProd, Periodo))
CREATE TABLE SACODBAR (CodProd VARCHAR(15) NOT NULL, CodAlte VARCHAR(20) NOT NULL PRIMARY KEY)
CREATE TABLE SAPART (NroUnico INT IDENTITY(1,1) NOT NULL PRIMARY KEY, CodProd VARCHAR(15) NOT NULL, CodAlte VARCHAR(15) NOT NULL,
    Cantidad DECIMAL(28,4) DEFAULT 0 NOT NULL, EsUnid SMALLINT DEFAULT 0 NOT NULL, EsServ SMALLINT DEFAULT 0 NOT NULL)
CREATE TABLE SASERI (CodProd VARCHAR(15) NOT NULL, CodUbic VARCHAR(10) NULL, NroSerial VARCHAR(40) NOT NULL)
CREATE TABLE SAIPRD (CodProd VARCHAR(15) NOT NULL, Imagen IMAGE NULL)
GO
-- The items bought from each supplier (a view of the host's purchases; here every product from every supplier).
CREATE VIEW VW_ADM_ITEMSCOMPRA AS
    SELECT A.CodProd CodItem, B.CodProv, 0 EsServ FROM SAPROD A CROSS JOIN SAPROV B
GO

-- ---- inventory operations ----
CREATE TABLE SAOPEI (
    NroUnico   INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodSucu    VARCHAR(5)  NOT NULL,
    TipoOpI    VARCHAR(1)  NOT NULL,
    NumeroD    VARCHAR(20) NOT NULL,
    CodEsta    VARCHAR(15) NULL,
    CodUsua    VARCHAR(10) NULL,
    CodUbic    VARCHAR(10) NULL,
    CodUbic2   VARCHAR(10) NULL,
    CodOper    VARCHAR(10) NULL,
    Signo      SMALLINT DEFAULT 1 NOT NULL,
    Autori     VARCHAR(20) NULL,
    Respon     VARCHAR(20) NULL,
    UsoMat     VARCHAR(60) NULL,
    UsoInterno SMALLINT DEFAULT 0 NOT NULL,
    Monto      DECIMAL(28,4) DEFAULT 0 NOT NULL,
    FechaE     DATETIME NULL,
    FechaV     DATETIME NULL,
    FechaT     DATETIME NULL)
CREATE TABLE SAITEMOPI (
    CodSucu    VARCHAR(5)  NOT NULL,
    TipoOpI    VARCHAR(1)  NOT NULL,
    NumeroD    VARCHAR(20) NOT NULL,
    NroLinea   INT DEFAULT 0 NOT NULL,
    NroUnicoL  INT DEFAULT 0 NOT NULL,
    CodItem    VARCHAR(15) NULL,
    CodUbic    VARCHAR(10) NULL,
    CodUbic2   VARCHAR(10) NULL,
    Descrip1   VARCHAR(40) NULL,
    Descrip2   VARCHAR(40) NULL,
    Descrip3   VARCHAR(40) NULL,
    Refere     VARCHAR(15) NULL,
    Signo      SMALLINT DEFAULT 1 NOT NULL,
    Cantidad   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CantidadU  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CantidadA  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CantidadUA DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExistAnt   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExistAntU  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExistAnt2  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    ExistAntU2 DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Costo      DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TotalItem  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio     DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PrecioU    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    EsServ     SMALLINT DEFAULT 0 NOT NULL,
    EsUnid     SMALLINT DEFAULT 0 NOT NULL,
    EsExento   SMALLINT DEFAULT 0 NOT NULL,
    DEsLote    SMALLINT DEFAULT 0 NOT NULL,
    DEsSeri    SMALLINT DEFAULT 0 NOT NULL,
    FechaE     DATETIME NULL,
    FechaL     DATETIME NULL,
    FechaV     DATETIME NULL)
CREATE TABLE SASEPROPI (TipoOpI VARCHAR(1) NOT NULL, NumeroD VARCHAR(20) NOT NULL, CodSucu VARCHAR(5) NOT NULL, CodItem VARCHAR(15) NOT NULL,
    NroLinea INT DEFAULT 0 NOT NULL, NroSerial VARCHAR(40) NOT NULL, CodUbic VARCHAR(10) NULL)
GO

-- ---- sales documents: TipoFac 'A' invoice, 'C' delivery note ----
CREATE TABLE SAFACT (
    NroUnico  INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodSucu   VARCHAR(5)  DEFAULT '00000' NOT NULL,
    TipoFac   VARCHAR(1)  NOT NULL,
    NumeroD   VARCHAR(20) NOT NULL,
    NumeroC   VARCHAR(20) NULL,
    NumeroR   VARCHAR(20) NULL,
    OTipo     VARCHAR(1)  NULL,
    ONumero   VARCHAR(20) NULL,
    CodClie   VARCHAR(15) NULL,
    Descrip   VARCHAR(60) NULL,
    Telef     VARCHAR(30) NULL,
    CodVend   VARCHAR(10) NULL,
    CodUsua   VARCHAR(10) NULL,
    CodOper   VARCHAR(10) NULL,
    CodUbic   VARCHAR(10) NULL,
    CodEsta   VARCHAR(15) NULL,
    FechaE    DATETIME NULL,
    FechaV    DATETIME NULL,
    MtoTotal  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    MtoTax    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Fletes    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TGravable DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TExento   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Descto1   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Descto2   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Contado   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Credito   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TotalPrd  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TotalSrv  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Notas1 VARCHAR(60) NULL, Notas2 VARCHAR(60) NULL, Notas3 VARCHAR(60) NULL, Notas4 VARCHAR(60) NULL, Notas5 VARCHAR(60) NULL,
    Notas6 VARCHAR(60) NULL, Notas7 VARCHAR(60) NULL, Notas8 VARCHAR(60) NULL, Notas9 VARCHAR(60) NULL, Notas10 VARCHAR(60) NULL)
CREATE TABLE SAITEMFAC (
    CodSucu   VARCHAR(5)  DEFAULT '00000' NOT NULL,
    TipoFac   VARCHAR(1)  NOT NULL,
    NumeroD   VARCHAR(20) NOT NULL,
    NroLinea  INT DEFAULT 0 NOT NULL,
    NroLineaC INT DEFAULT 0 NOT NULL,
    NroUnicoL INT DEFAULT 0 NOT NULL,
    NroLote   VARCHAR(20) NULL,
    CodItem   VARCHAR(15) NOT NULL,
    CodUbic   VARCHAR(10) NULL,
    CodVend   VARCHAR(10) NULL,
    Refere    VARCHAR(15) NULL,
    Descrip1 VARCHAR(40) NULL, Descrip2 VARCHAR(40) NULL, Descrip3 VARCHAR(40) NULL, Descrip4 VARCHAR(40) NULL, Descrip5 VARCHAR(40) NULL,
    Descrip6 VARCHAR(40) NULL, Descrip7 VARCHAR(40) NULL, Descrip8 VARCHAR(40) NULL, Descrip9 VARCHAR(40) NULL, Descrip10 VARCHAR(40) NULL,
    EsServ    SMALLINT DEFAULT 0 NOT NULL,
    EsUnid    SMALLINT DEFAULT 0 NOT NULL,
    EsExento  SMALLINT DEFAULT 0 NOT NULL,
    EsPesa    SMALLINT DEFAULT 0 NOT NULL,
    DEsLote   SMALLINT DEFAULT 0 NOT NULL,
    DEsSeri   SMALLINT DEFAULT 0 NOT NULL,
    DEsComp   SMALLINT DEFAULT 0 NOT NULL,
    Cantidad  DECIMAL(28,4) DEFAULT 0 NOT NULL,
    CantMayor DECIMAL(28,4) DEFAULT 1 NOT NULL,
    Costo     DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Precio    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    PriceO    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Descto    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    MtoTax    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    MtoTaxO   DECIMAL(28,4) DEFAULT 0 NOT NULL,
    TotalItem DECIMAL(28,4) DEFAULT 0 NOT NULL,
    FechaE    DATETIME NULL)
CREATE TABLE SASEPRFAC (TipoFac VARCHAR(1) NOT NULL, NumeroD VARCHAR(20) NOT NULL, CodItem VARCHAR(15) NOT NULL,
    NroLinea INT DEFAULT 0 NOT NULL, NroLineaC INT DEFAULT 0 NOT NULL, NroSerial VARCHAR(40) NOT NULL)
CREATE TABLE SAACXC (
    NroUnico INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CodSucu  VARCHAR(5)  DEFAULT '00000' NOT NULL,
    CodClie  VARCHAR(15) NOT NULL,
    TipoCxc  VARCHAR(2)  NOT NULL,
    NumeroD  VARCHAR(20) NULL,
    FechaE   DATETIME NULL,
    FechaV   DATETIME NULL,
    Monto    DECIMAL(28,4) DEFAULT 0 NOT NULL,
    Saldo    DECIMAL(28,4) DEFAULT 0 NOT NULL)
GO

-- ==== the demo company ====
INSERT INTO SAPAIS (Pais, Descrip) VALUES (1, 'REPUBLICA DOMINICANA')
INSERT INTO SAESTADO (Estado, Pais, Descrip) VALUES (1, 1, 'DISTRITO NACIONAL')
INSERT INTO SACIUDAD (Ciudad, Estado, Descrip) VALUES (1, 1, 'SANTO DOMINGO')
INSERT INTO SAMUNICIPIO (Municipio, Ciudad, Descrip) VALUES (1, 1, 'SANTO DOMINGO DE GUZMAN')
INSERT INTO SATAXES (CodTaxs, Descrip, MtoTax, EsReten) VALUES ('ITB', 'ITBIS', 18, 0)
INSERT INTO SATAXES (CodTaxs, Descrip, MtoTax, EsReten) VALUES ('RET', 'RETENCION ITBIS', 30, 1)
INSERT INTO SATARJ (CodTarj, Descrip) VALUES ('TDB', 'TARJETA DE DEBITO')
INSERT INTO SATARJ (CodTarj, Descrip) VALUES ('TDC', 'TARJETA DE CREDITO')
-- The host's mail account points at a local SMTP server (127.0.0.1:2525, no TLS).
INSERT INTO SACONF (CodSucu, Descrip, IdFiscal, Direc1, Direc2, Telef, Email, Pais, Estado, Ciudad, Municipio,
                    MesCurso, IdVersion, NroSerial, KeySerial, Factor, CodTaxs, Imagen,
                    SMTPHost, SMTPPuerto, SMTPUsuario, SMTPClave, SMTPTitulo, SMTPSSL)
VALUES ('00000', 'EMPRESA DEMO, S.R.L.', '101000001', 'AV. PRINCIPAL 1', 'ENSANCHE CENTRAL', '809-555-0100', 'info@empresademo.local', 1, 1, 1, 1,
        CONVERT(VARCHAR(6), GETDATE(), 112), 9000, '', '', 1, 'ITB',
        0x89504E470D0A1A0A0000000D4948445200000020000000200802000000FC18EDA3000000314944415478DA63F84F63C0306A01491688042CA00A1AB560D482510B462D18B560D482510B462D18EA168C361D07C402003890842A2F63CC270000000049454E44AE426082,
        '127.0.0.1', 2525, 'avisos@empresademo.local', 'demo', 'EMPRESA DEMO', 0)
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'LenCorrel', 8, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxFact', 3, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxNotaE', 2, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxCargo', 1, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxDesc', 1, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxAjust', 1, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxTras', 1, '')
INSERT INTO SACORRELSIS (CodSucu, FieldName, ValueInt, Prefijo) VALUES ('00000', 'PrxOpIEsp', 1, '')
GO

-- Levels 1 (Directiva) and 2 are the privileged ones; 3 is a plain level.
INSERT INTO SSNIVL (CodNivl, Descrip) VALUES (1, 'Directiva')
INSERT INTO SSNIVL (CodNivl, Descrip) VALUES (2, 'Supervisor')
INSERT INTO SSNIVL (CodNivl, Descrip) VALUES (3, 'Ventas')
INSERT INTO SSUSRS (CodUsua, Descrip, SData1, SData2, Password, Email)
    VALUES ('ADMIN', 'ADMINISTRADOR', REPLICATE(' ', 76) + '1', REPLICATE(' ', 192) + '0', 'admin', 'admin@empresademo.local')
INSERT INTO SSUSRS (CodUsua, Descrip, SData1, SData2, Password, Email)
    VALUES ('SUPER', 'SUPERVISOR DE ALMACEN', REPLICATE(' ', 76) + '2', REPLICATE(' ', 192) + '0', 'super', 'super@empresademo.local')
INSERT INTO SSUSRS (CodUsua, Descrip, SData1, SData2, Password, Email)
    VALUES ('VENTAS', 'VENDEDOR DE MOSTRADOR', REPLICATE(' ', 76) + '3', REPLICATE(' ', 192) + '0', 'ventas', 'ventas@empresademo.local')
INSERT INTO SSOPMN (CodMenu, Nombre, OpActiva, Nivel) VALUES ('BORRAESP_N_01', 'Borrar documentos en espera', 1, 1)
INSERT INTO SSOPMN (CodMenu, Nombre, OpActiva, Nivel) VALUES ('BORRAESP_N_02', 'Borrar documentos en espera', 1, 2)
INSERT INTO SSOPMN (CodMenu, Nombre, OpActiva, Nivel) VALUES ('BORRAESP_N_03', 'Borrar documentos en espera', 0, 3)
DECLARE @N INT
SET @N = 1
WHILE @N <= 22
BEGIN
    INSERT INTO CIAMOD (CodMod, Descrip) VALUES (@N, 'MODULO ' + CONVERT(VARCHAR(3), @N))
    SET @N = @N + 1
END
SET @N = 1
WHILE @N <= 1000
BEGIN
    INSERT INTO TallyTable (ID) VALUES (@N)
    SET @N = @N + 1
END
GO

INSERT INTO SADEPO (CodUbic, Descrip) VALUES ('01', 'ALMACEN PRINCIPAL')
INSERT INTO SADEPO (CodUbic, Descrip) VALUES ('02', 'ALMACEN NORTE')
INSERT INTO SAINSTA (Descrip, TipoIns) VALUES ('ALIMENTOS', 0)
INSERT INTO SAINSTA (Descrip, TipoIns) VALUES ('BEBIDAS', 0)
INSERT INTO SAINSTA (Descrip, TipoIns) VALUES ('SERVICIOS GENERALES', 1)
INSERT INTO SAZONA (CodZona, Descrip, Clase, Represent) VALUES ('NORTE', 'ZONA NORTE', '', 'PEDRO GOMEZ')
INSERT INTO SAZONA (CodZona, Descrip, Clase, Represent) VALUES ('SUR', 'ZONA SUR', '', 'ANA DIAZ')
INSERT INTO SAOPER (CodOper, Descrip) VALUES ('VENTAS', 'VENTAS AL DETAL')
INSERT INTO SAOPER (CodOper, Descrip) VALUES ('INVENT', 'MOVIMIENTOS DE INVENTARIO')
INSERT INTO SAVEND (CodVend, Descrip, Telef) VALUES ('V01', 'CARLOS RAMIREZ', '809-555-0110')
INSERT INTO SAVEND (CodVend, Descrip, Telef) VALUES ('V02', 'LUISA MARTINEZ', '809-555-0111')
INSERT INTO SACLIE (CodClie, Descrip, ID3, Direc1, Direc2, Telef, Email, CodZona, CodVend)
    VALUES ('C001', 'COLMADO LA ESQUINA', '130000001', 'CALLE 1 NO. 10', 'LOS MINA', '809-555-0201', 'colmado@clientes.local', 'NORTE', 'V01')
INSERT INTO SACLIE (CodClie, Descrip, ID3, Direc1, Direc2, Telef, Email, CodZona, CodVend)
    VALUES ('C002', 'SUPERMERCADO EL SOL', '130000002', 'AV. INDEPENDENCIA 200', 'GAZCUE', '809-555-0202', 'compras@elsol.local', 'SUR', 'V02')
INSERT INTO SAPROV (CodProv, Descrip) VALUES ('P001', 'DISTRIBUIDORA NACIONAL')
INSERT INTO SAMECA (CodMeca, Clase, Descrip, ID3, Telef, Movil, Activo) VALUES ('CH01', 'CHOFER', 'JUAN PEREZ', '00100000001', '809-555-0301', '829-555-0301', 1)
INSERT INTO SATRAN (CodTran, Descrip, Identidad, CodMeca, CodZona, Activo) VALUES ('T01', 'CAMION DE REPARTO', 'L123456', 'CH01', 'NORTE', 1)
GO

-- Products in two categories with stock in both warehouses, and services.
INSERT INTO SAPROD (CodProd, Descrip, Refere, Marca, CodInst, Unidad, UndEmpaq, CantEmpaq, EsEmpaque, CostAct, CostPro, CostAnt, Precio1, Precio2, Precio3, PrecioU, PrecioU2, PrecioU3, Peso, Existen, ExUnidad)
    VALUES ('A001', 'ARROZ SELECTO 5 LB', 'ARZ5', 'LA GARZA', 1, 'SACO', 'UND', 1, 0, 150, 150, 150, 200, 190, 180, 0, 0, 0, 5, 150, 0)
INSERT INTO SAPROD (CodProd, Descrip, Refere, Marca, CodInst, Unidad, UndEmpaq, CantEmpaq, EsEmpaque, CostAct, CostPro, CostAnt, Precio1, Precio2, Precio3, PrecioU, PrecioU2, PrecioU3, Peso, Existen, ExUnidad)
    VALUES ('A002', 'ACEITE DE SOYA 1 GL', 'ACS1', 'CRISOL', 1, 'CAJA', 'GALON', 4, 1, 1200, 1200, 1150, 1500, 1450, 1400, 400, 390, 380, 15, 32, 2)
INSERT INTO SAPROD (CodProd, Descrip, Refere, Marca, CodInst, Unidad, UndEmpaq, CantEmpaq, EsEmpaque, CostAct, CostPro, CostAnt, Precio1, Precio2, Precio3, PrecioU, PrecioU2, PrecioU3, Peso, Existen, ExUnidad, EsExento)
    VALUES ('B001', 'AGUA PURIFICADA 20 L', 'AGU20', 'CRISTAL', 2, 'BOTE', 'UND', 1, 0, 50, 50, 50, 80, 75, 70, 0, 0, 0, 20, 90, 0, 1)
INSERT INTO SAPROD (CodProd, Descrip, Refere, Marca, CodInst, Unidad, UndEmpaq, CantEmpaq, EsEmpaque, CostAct, CostPro, CostAnt, Precio1, Precio2, Precio3, PrecioU, PrecioU2, PrecioU3, Peso, Existen, ExUnidad)
    VALUES ('B002', 'REFRESCO DE COLA 2 L', 'COL2', 'ROJITA', 2, 'PACA', 'UND', 6, 1, 300, 300, 290, 420, 400, 390, 75, 72, 70, 12, 40, 3)
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('A001', '01', 100, 0, 'P1-A')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('A001', '02', 50, 0, 'N1-A')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('A002', '01', 20, 2, 'P1-B')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('A002', '02', 12, 0, 'N1-B')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('B001', '01', 60, 0, 'P2-A')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('B001', '02', 30, 0, 'N2-A')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('B002', '01', 25, 3, 'P2-B')
INSERT INTO SAEXIS (CodProd, CodUbic, Existen, ExUnidad, PuestoI) VALUES ('B002', '02', 15, 0, 'N2-B')
INSERT INTO SACODBAR (CodProd, CodAlte) VALUES ('A001', '7460000000015')
INSERT INTO SACODBAR (CodProd, CodAlte) VALUES ('B002', '7460000000022')
INSERT INTO SATAXPRD (CodProd, CodTaxs, Monto) VALUES ('A001', 'ITB', 18)
INSERT INTO SATAXPRD (CodProd, CodTaxs, Monto) VALUES ('A002', 'ITB', 18)
INSERT INTO SATAXPRD (CodProd, CodTaxs, Monto) VALUES ('B002', 'ITB', 18)
INSERT INTO SASERV (CodServ, Descrip, CodInst, Unidad, Costo, Precio1, Precio2, Precio3)
    VALUES ('S001', 'FLETE LOCAL', 3, 'VIAJE', 500, 800, 750, 700)
INSERT INTO SASERV (CodServ, Descrip, CodInst, Unidad, Costo, Precio1, Precio2, Precio3)
    VALUES ('S002', 'MONTAJE Y DESCARGA', 3, 'HORA', 200, 350, 330, 300)
INSERT INTO SATAXSRV (CodServ, CodTaxs, Monto) VALUES ('S001', 'ITB', 18)
GO

-- Two invoices and a delivery note, none delivered yet.
INSERT INTO SAFACT (TipoFac, NumeroD, CodClie, Descrip, Telef, CodVend, CodUsua, CodOper, CodUbic, FechaE, FechaV,
                    MtoTotal, MtoTax, TGravable, TExento, Contado, Credito, TotalPrd, TotalSrv, Notas1)
    VALUES ('A', '00000001', 'C001', 'COLMADO LA ESQUINA', '809-555-0201', 'V01', 'VENTAS', 'VENTAS', '01',
            DATEADD(DAY, -3, GETDATE()), DATEADD(DAY, 27, GETDATE()), 5782.00, 882.00, 4900.00, 0, 0, 5782.00, 4900.00, 0, 'ENTREGAR EN LA MAÑANA')
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000001', 1, 'A001', '01', 'V01', 'ARROZ SELECTO 5 LB', 'ARZ5', 10, 150, 200, 200, 360, 2000, DATEADD(DAY, -3, GETDATE()))
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000001', 2, 'A002', '01', 'V01', 'ACEITE DE SOYA 1 GL', 'ACS1', 1, 1200, 1500, 1500, 270, 1500, DATEADD(DAY, -3, GETDATE()))
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, EsUnid, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000001', 3, 'A002', '01', 'V01', 'ACEITE DE SOYA 1 GL', 'ACS1', 2, 1, 300, 400, 400, 144, 800, DATEADD(DAY, -3, GETDATE()))
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000001', 4, 'B002', '01', 'V01', 'REFRESCO DE COLA 2 L', 'COL2', 1, 300, 600, 600, 108, 600, DATEADD(DAY, -3, GETDATE()))
INSERT INTO SAACXC (CodClie, TipoCxc, NumeroD, FechaE, FechaV, Monto, Saldo)
    VALUES ('C001', '10', '00000001', DATEADD(DAY, -3, GETDATE()), DATEADD(DAY, 27, GETDATE()), 5782.00, 5782.00)

INSERT INTO SAFACT (TipoFac, NumeroD, CodClie, Descrip, Telef, CodVend, CodUsua, CodOper, CodUbic, FechaE, FechaV,
                    MtoTotal, MtoTax, TGravable, TExento, Fletes, Contado, Credito, TotalPrd, TotalSrv)
    VALUES ('A', '00000002', 'C002', 'SUPERMERCADO EL SOL', '809-555-0202', 'V02', 'VENTAS', 'VENTAS', '02',
            DATEADD(DAY, -1, GETDATE()), DATEADD(DAY, 29, GETDATE()), 3344.00, 144.00, 800.00, 2400.00, 0, 3344.00, 0, 2400.00, 800.00)
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, EsExento, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000002', 1, 'B001', '02', 'V02', 'AGUA PURIFICADA 20 L', 'AGU20', 30, 1, 50, 80, 80, 0, 2400, DATEADD(DAY, -1, GETDATE()))
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Cantidad, EsServ, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('A', '00000002', 2, 'S001', '', 'V02', 'FLETE LOCAL', 1, 1, 500, 800, 800, 144, 800, DATEADD(DAY, -1, GETDATE()))
INSERT INTO SAACXC (CodClie, TipoCxc, NumeroD, FechaE, FechaV, Monto, Saldo)
    VALUES ('C002', '10', '00000002', DATEADD(DAY, -1, GETDATE()), DATEADD(DAY, 29, GETDATE()), 3344.00, 0)

INSERT INTO SAFACT (TipoFac, NumeroD, CodClie, Descrip, Telef, CodVend, CodUsua, CodOper, CodUbic, FechaE, FechaV,
                    MtoTotal, MtoTax, TGravable, Credito, TotalPrd)
    VALUES ('C', '00000001', 'C002', 'SUPERMERCADO EL SOL', '809-555-0202', 'V02', 'SUPER', 'VENTAS', '01',
            GETDATE(), DATEADD(DAY, 15, GETDATE()), 3304.00, 504.00, 2800.00, 3304.00, 2800.00)
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('C', '00000001', 1, 'A001', '01', 'V02', 'ARROZ SELECTO 5 LB', 'ARZ5', 8, 150, 200, 200, 288, 1600, GETDATE())
INSERT INTO SAITEMFAC (TipoFac, NumeroD, NroLinea, CodItem, CodUbic, CodVend, Descrip1, Refere, Cantidad, Costo, Precio, PriceO, MtoTax, TotalItem, FechaE)
    VALUES ('C', '00000001', 2, 'B002', '01', 'V02', 'REFRESCO DE COLA 2 L', 'COL2', 3, 300, 400, 400, 216, 1200, GETDATE())
GO

-- ---- the report catalogue (the formats the report engine draws by name) ----
-- TipoDoc: the document type the host prints with that format (Reportes.VerNombRepAsig).
CREATE TABLE SAREPORTES (
    Nombre   VARCHAR(60)  NOT NULL PRIMARY KEY,
    Grupo    VARCHAR(20)  DEFAULT '' NOT NULL,
    TipoDoc  VARCHAR(40)  DEFAULT '' NOT NULL,
    Titulo   VARCHAR(100) DEFAULT '' NOT NULL,
    Hoja     VARCHAR(20)  DEFAULT 'Carta' NOT NULL,
    Consulta VARCHAR(MAX) NOT NULL,
    Orden    VARCHAR(100) DEFAULT '' NOT NULL)
CREATE TABLE SAREPTABLAS (Tabla VARCHAR(40) NOT NULL PRIMARY KEY, Alias VARCHAR(40) NOT NULL)
GO
DECLARE @Opi VARCHAR(MAX), @Fac VARCHAR(MAX)
SET @Opi = 'SELECT O.NroUnico, O.TipoOpI, O.NumeroD, O.FechaE Fecha, I.CodUbic Deposito, I.CodItem Codigo, I.Descrip1 Descripcion, I.Cantidad, I.Costo, I.TotalItem Total FROM SAOPEI O INNER JOIN SAITEMOPI I ON I.CodSucu=O.CodSucu AND I.TipoOpI=O.TipoOpI AND I.NumeroD=O.NumeroD'
SET @Fac = 'SELECT F.NroUnico, F.TipoFac, F.NumeroD, F.FechaE Fecha, F.CodClie, F.Descrip Cliente, I.NroLinea Linea, I.CodItem Codigo, I.Descrip1 Descripcion, I.Cantidad, I.Precio, I.TotalItem Total FROM SAFACT F INNER JOIN SAITEMFAC I ON I.TipoFac=F.TipoFac AND I.NumeroD=F.NumeroD'
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Cargo de Inventario', 'INVENTARIO', 'Cargo de inventario', 'CARGO DE INVENTARIO', @Opi, 'Codigo')
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Descargo de Inventario', 'INVENTARIO', 'Descargo de inventario', 'DESCARGO DE INVENTARIO', @Opi, 'Codigo')
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Ajuste de Inventario', 'INVENTARIO', 'Ajuste de inventario', 'AJUSTE DE INVENTARIO', @Opi, 'Codigo')
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Traslado de Inventario', 'INVENTARIO', 'Traslado de inventario', 'TRASLADO DE INVENTARIO', @Opi, 'Codigo')
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Factura', 'VENTAS', 'Factura', 'FACTURA', @Fac, 'Linea')
INSERT INTO SAREPORTES (Nombre, Grupo, TipoDoc, Titulo, Consulta, Orden) VALUES ('Nota de Entrega', 'VENTAS', 'Nota de entrega', 'NOTA DE ENTREGA', @Fac, 'Linea')
GO

-- ---- the add-on's inventory mail recipients ----
-- TALNORIOEmail as Email_Installer.CrearTablaEmail creates it (the install keeps it when it exists):
-- a saved stock count is mailed to Email, with a copy to CC1.
CREATE TABLE TALNORIOEmail (
    IdEmail INT IDENTITY(1,1) PRIMARY KEY NOT NULL,
    Email   VARCHAR(60) DEFAULT('') NOT NULL,
    CC1     VARCHAR(60) DEFAULT('') NOT NULL,
    CC2     VARCHAR(60) DEFAULT('') NOT NULL,
    CO1     VARCHAR(60) DEFAULT('') NOT NULL,
    CO2     VARCHAR(60) DEFAULT('') NOT NULL)
INSERT INTO TALNORIOEmail (Email, CC1) VALUES ('inventario@empresademo.local', 'gerencia@empresademo.local')
GO
