-- PELDAREX: base central del menú (usuarios, empresas, sesiones, factores de remuneraciones)
IF DB_ID('PELDAREX') IS NULL CREATE DATABASE PELDAREX
GO
USE PELDAREX
GO

CREATE TABLE Usuarios (
    idUsuario int NULL,
    login varchar(100) NOT NULL,
    nombre varchar(100) NULL,
    apellido varchar(100) NULL,
    rut int NULL,
    dv char(1) NULL,
    cargo varchar(100) NULL,
    email varchar(100) NULL,
    clave varchar(50) NULL,
    clave_sha varbinary(20) NULL,
    activo int NULL,
    admin int NULL DEFAULT 0,
    superADM int NULL DEFAULT 0,
    rutcliente int NULL,
    idContrato int NULL,
    avatar varbinary(max) NULL,
    perfilCon int NULL DEFAULT 0,
    perfilVen int NULL DEFAULT 0,
    perfilInv int NULL DEFAULT 0,
    perfilFin int NULL DEFAULT 0,
    perfilPro int NULL DEFAULT 0,
    perfilRem int NULL DEFAULT 0,
    perfilSer int NULL DEFAULT 0,
    perfilApro int NULL DEFAULT 0
)
GO

CREATE TABLE Empresas (
    rut int NOT NULL PRIMARY KEY,
    dv char(1) NULL,
    empresa varchar(200) NULL,
    nombre_fantasia varchar(200) NULL,
    giro varchar(200) NULL,
    direccion varchar(200) NULL,
    ciudad varchar(100) NULL,
    region int NULL,
    comuna int NULL,
    pais varchar(50) NULL,
    fono varchar(50) NULL,
    fax varchar(50) NULL,
    email varchar(100) NULL,
    codigo_postal varchar(20) NULL,
    codigo_actividad int NULL,
    num_legal varchar(20) NULL,
    nombre_rep varchar(200) NULL,
    rut_rep int NULL,
    dv_rep char(1) NULL,
    rut_cliente int NULL,
    razonsocial_cliente varchar(200) NULL,
    id_contrato int NULL,
    id_empresa int NULL,
    oficina_sii varchar(100) NULL,
    fecha_resol datetime NULL,
    numero_resol varchar(50) NULL,
    observaciones varchar(500) NULL
)
GO

CREATE TABLE EmpresasUsr (
    rut int NOT NULL,
    usuario varchar(100) NOT NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    fecmod datetime NULL,
    rutcliente int NULL
)
GO

CREATE TABLE [Log] (
    id_log int IDENTITY(1,1) PRIMARY KEY,
    empresa varchar(50) NULL,
    sistema varchar(50) NULL,
    hostname varchar(128) NULL,
    hostprocess int NULL,
    login_id varchar(100) NULL,
    login_ing datetime NULL DEFAULT GETDATE(),
    estado int NULL DEFAULT 0,
    msg varchar(500) NULL,
    verificado int NULL DEFAULT 0
)
GO

CREATE TABLE LogSistema (
    id int IDENTITY(1,1) PRIMARY KEY,
    empresa varchar(50) NULL,
    sistema varchar(50) NULL,
    hostname varchar(128) NULL,
    hostprocess int NULL,
    login_id varchar(100) NULL,
    fecha datetime NULL DEFAULT GETDATE()
)
GO

CREATE TABLE ObusToken (
    contrato int NOT NULL,
    usuario varchar(100) NOT NULL,
    token varchar(max) NULL,
    host varchar(100) NULL,
    fecha datetime NULL
)
GO

-- Registro de un módulo abierto (sp_AutSistemas escribe, sp_AutSistemasLeer lee la empresa)
CREATE TABLE AutSistemas (
    sistema varchar(150) NOT NULL PRIMARY KEY,
    rutempresa int NULL,
    login varchar(100) NULL,
    fecha datetime NULL
)
GO

CREATE TABLE UsrSesion (
    sigla varchar(10) NOT NULL,
    rutempresa int NULL,
    login varchar(100) NOT NULL,
    procId varchar(100) NULL,
    fecha datetime NULL
)
GO

CREATE TABLE Parametros (
    version varchar(50) NULL,
    smtp_servidor varchar(100) NULL,
    smtp_puerto int NULL,
    smtp_usuario varchar(100) NULL,
    smtp_clave varbinary(256) NULL
)
GO

CREATE TABLE ContratoParametros (
    rutCliente int NULL,
    idContrato int NOT NULL,
    version varchar(50) NULL
)
GO

CREATE TABLE Region (
    idRegion int NOT NULL PRIMARY KEY,
    descripcion varchar(100) NOT NULL
)
GO

CREATE TABLE Comuna (
    idComuna int NOT NULL PRIMARY KEY,
    idRegion int NOT NULL,
    descripcion varchar(100) NOT NULL
)
GO

CREATE TABLE Paises (
    id int NOT NULL PRIMARY KEY,
    Pais varchar(100) NOT NULL
)
GO

CREATE TABLE remFactores (
    periodo int NOT NULL,
    mes int NOT NULL,
    codigo int NOT NULL,
    descripcion varchar(200) NULL,
    tipodato int NULL,
    valor varchar(50) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    PRIMARY KEY (periodo, mes, codigo)
)
GO

CREATE TABLE remTramos (
    periodo int NOT NULL,
    mes int NOT NULL,
    tipo int NOT NULL,
    codigo int NOT NULL,
    descripcion varchar(200) NULL,
    valor_hasta decimal(18,4) NULL,
    factor decimal(18,4) NULL,
    rebaja decimal(18,4) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    PRIMARY KEY (periodo, mes, tipo, codigo)
)
GO

CREATE TABLE remPrevisiones (
    periodo int NOT NULL,
    mes int NOT NULL,
    idPrevision int NOT NULL,
    idRegimen int NOT NULL,
    codPrevired int NULL,
    descripcion varchar(200) NULL,
    cotizacion decimal(18,4) NULL,
    rut int NULL,
    dv char(1) NULL,
    desahucio int NULL,
    montoDesahucio decimal(18,4) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    PRIMARY KEY (periodo, mes, idPrevision, idRegimen)
)
GO

CREATE TABLE remIsapres (
    periodo int NOT NULL,
    mes int NOT NULL,
    idIsapre int NOT NULL,
    codprevired int NULL,
    descripcion varchar(200) NULL,
    rut int NULL,
    dv char(1) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    PRIMARY KEY (periodo, mes, idIsapre)
)
GO

-- Cargas de la pestaña FACTORES: mes, periodo (año)
CREATE PROCEDURE sp_remFactoresCarga @mes int, @periodo int
AS
    SELECT codigo, descripcion, valor
    FROM remFactores WHERE periodo = @periodo AND mes = @mes ORDER BY codigo
GO

CREATE PROCEDURE sp_remTramosCarga @mes int, @periodo int
AS
    SELECT codigo, descripcion, valor_hasta, factor, rebaja
    FROM remTramos WHERE periodo = @periodo AND mes = @mes AND tipo = 1 ORDER BY codigo
GO

CREATE PROCEDURE sp_remCargaFamiliarCarga @mes int, @periodo int
AS
    SELECT codigo, descripcion, valor_hasta, factor
    FROM remTramos WHERE periodo = @periodo AND mes = @mes AND tipo = 2 ORDER BY codigo
GO

CREATE PROCEDURE sp_remCargaPrevisiones @mes int, @periodo int
AS
    SELECT idPrevision, idRegimen, codPrevired, descripcion, cotizacion, rut, dv
    FROM remPrevisiones WHERE periodo = @periodo AND mes = @mes ORDER BY idPrevision, idRegimen
GO

CREATE PROCEDURE sp_remCargaIsapres @mes int, @periodo int
AS
    SELECT idIsapre, codprevired, descripcion, rut, dv
    FROM remIsapres WHERE periodo = @periodo AND mes = @mes ORDER BY idIsapre
GO

-- Superadministradores del cliente, salvo quien crea la empresa (@rut: empresa nueva)
CREATE PROCEDURE sp_usuariosAdmin_sel @rutcliente int, @rut int, @usuario varchar(100)
AS
    SELECT idUsuario FROM Usuarios
    WHERE rutcliente = @rutcliente AND superADM = 1 AND login <> @usuario AND idUsuario IS NOT NULL
GO

-- El usuario que crea la empresa
CREATE PROCEDURE sp_usuarioCreaEmpresa_sel @rutcliente int, @rut int, @usuario varchar(100)
AS
    SELECT idUsuario FROM Usuarios
    WHERE rutcliente = @rutcliente AND login = @usuario AND idUsuario IS NOT NULL
GO

-- Sesión Obus del usuario en el contrato (una fila por usuario y contrato)
CREATE PROCEDURE sp_obusToken_Guardar @contrato int, @usuario varchar(100), @token varchar(max), @host varchar(100)
AS
BEGIN
    IF EXISTS (SELECT 1 FROM ObusToken WHERE usuario = @usuario AND contrato = @contrato)
        UPDATE ObusToken SET token = @token, host = @host, fecha = GETDATE()
        WHERE usuario = @usuario AND contrato = @contrato
    ELSE
        INSERT INTO ObusToken (contrato, usuario, token, host, fecha)
        VALUES (@contrato, @usuario, @token, @host, GETDATE())
END
GO

-- @sistema = sigla + login sin '@' ni '.', el nombre que el módulo recibe y lee con sp_AutSistemasLeer
CREATE PROCEDURE sp_AutSistemas @sistema varchar(150), @rut varchar(20), @login varchar(100)
AS
BEGIN
    DELETE FROM AutSistemas WHERE sistema = @sistema
    INSERT INTO AutSistemas (sistema, rutempresa, login, fecha) VALUES (@sistema, @rut, @login, GETDATE())
END
GO

CREATE PROCEDURE sp_AutSistemasLeer @tabla varchar(150)
AS
    SELECT rutempresa FROM AutSistemas WHERE sistema = @tabla
GO

CREATE PROCEDURE sp_UsrSesion @sigla varchar(10), @rut varchar(20), @login varchar(100), @procId varchar(100)
AS
BEGIN
    DELETE FROM UsrSesion WHERE sigla = @sigla AND login = @login
    INSERT INTO UsrSesion (sigla, rutempresa, login, procId, fecha) VALUES (@sigla, @rut, @login, @procId, GETDATE())
END
GO

CREATE PROCEDURE sp_EmpresasUpd
    @numeroLegal int, @dv varchar(1), @razonSocial varchar(200), @nombreFantasia varchar(200),
    @giro varchar(200), @direccion varchar(200), @ciudad varchar(100), @region int, @comuna int,
    @pais varchar(50), @email varchar(100), @esNuevo int
AS
BEGIN
    IF EXISTS (SELECT 1 FROM Empresas WHERE rut = @numeroLegal)
        UPDATE Empresas SET dv = @dv, empresa = @razonSocial, nombre_fantasia = @nombreFantasia, giro = @giro,
            direccion = @direccion, ciudad = @ciudad, region = @region, comuna = @comuna, pais = @pais, email = @email
        WHERE rut = @numeroLegal
    ELSE
        INSERT INTO Empresas (rut, dv, empresa, nombre_fantasia, giro, direccion, ciudad, region, comuna, pais, email)
        VALUES (@numeroLegal, @dv, @razonSocial, @nombreFantasia, @giro, @direccion, @ciudad, @region, @comuna, @pais, @email)
END
GO

-- Copia la base de una empresa (PELDAREX_<rut origen>) a PELDAREX_<rut nuevo>, con sus tablas,
-- datos y procedimientos, por copia de seguridad y restauración con otro nombre.
-- Los nombres lógicos de archivo son los que CREATE DATABASE da por omisión (<bd> y <bd>_log).
CREATE PROCEDURE nueva_empresa @rutEmpresaOrigen varchar(20), @rutNuevaEmpresa varchar(20)
AS
BEGIN
    DECLARE @origen nvarchar(128) = 'PELDAREX_' + @rutEmpresaOrigen
    DECLARE @nueva nvarchar(128) = 'PELDAREX_' + @rutNuevaEmpresa
    DECLARE @copia nvarchar(260) = @origen + '.bak'
    DECLARE @ruta nvarchar(260) = CONVERT(nvarchar(260), SERVERPROPERTY('InstanceDefaultDataPath'))
    DECLARE @datos nvarchar(260) = @ruta + @nueva + '.mdf'
    DECLARE @log nvarchar(260) = @ruta + @nueva + '_log.ldf'
    DECLARE @logico nvarchar(128) = @origen + '_log'
    BACKUP DATABASE @origen TO DISK = @copia WITH COPY_ONLY, INIT
    RESTORE DATABASE @nueva FROM DISK = @copia WITH MOVE @origen TO @datos, MOVE @logico TO @log
END
GO

CREATE PROCEDURE nueva_empresa_archivo @rutEmpresaOrigen varchar(20), @rutNuevaEmpresa varchar(20)
AS
BEGIN
    DECLARE @origen nvarchar(128) = 'PELDAREX_' + @rutEmpresaOrigen + '_ARCHIVOS'
    DECLARE @nueva nvarchar(128) = 'PELDAREX_' + @rutNuevaEmpresa + '_ARCHIVOS'
    DECLARE @copia nvarchar(260) = @origen + '.bak'
    DECLARE @ruta nvarchar(260) = CONVERT(nvarchar(260), SERVERPROPERTY('InstanceDefaultDataPath'))
    DECLARE @datos nvarchar(260) = @ruta + @nueva + '.mdf'
    DECLARE @log nvarchar(260) = @ruta + @nueva + '_log.ldf'
    DECLARE @logico nvarchar(128) = @origen + '_log'
    BACKUP DATABASE @origen TO DISK = @copia WITH COPY_ONLY, INIT
    RESTORE DATABASE @nueva FROM DISK = @copia WITH MOVE @origen TO @datos, MOVE @logico TO @log
END
GO

-- Tras limpiar la base nueva, le devuelve los parámetros y perfiles de los módulos de la de origen.
-- @empresaori y @empresanew son nombres completos de base (PELDAREX_<rut>).
CREATE PROCEDURE Inicializacion_Empresa_nueva @empresaori varchar(128), @empresanew varchar(128), @periodo int
AS
BEGIN
    DECLARE @tablas varchar(500) = 'conParametros,venParametros,invParametros,proParametros,remParametros,cobParametros,serParametros,aproParametros,dashParametros,pvtParametros,conPerfiles,cobPerfiles,invPerfiles,venPerfiles,remPerfiles,proPerfiles'
    DECLARE @tabla varchar(50)
    DECLARE @pos int
    WHILE LEN(@tablas) > 0
    BEGIN
        SET @pos = CHARINDEX(',', @tablas + ',')
        SET @tabla = LEFT(@tablas, @pos - 1)
        SET @tablas = SUBSTRING(@tablas, @pos + 1, 500)
        EXEC ('DELETE FROM [' + @empresanew + '].dbo.' + @tabla + ' INSERT INTO [' + @empresanew + '].dbo.' + @tabla + ' SELECT * FROM [' + @empresaori + '].dbo.' + @tabla)
    END
END
GO

-- Datos de consulta que listan las pantallas de empresa (región, comuna, país)
INSERT INTO Region (idRegion, descripcion) VALUES (1, 'TARAPACA')
INSERT INTO Region (idRegion, descripcion) VALUES (2, 'ANTOFAGASTA')
INSERT INTO Region (idRegion, descripcion) VALUES (3, 'ATACAMA')
INSERT INTO Region (idRegion, descripcion) VALUES (4, 'COQUIMBO')
INSERT INTO Region (idRegion, descripcion) VALUES (5, 'VALPARAISO')
INSERT INTO Region (idRegion, descripcion) VALUES (6, 'LIBERTADOR GENERAL BERNARDO O''HIGGINS')
INSERT INTO Region (idRegion, descripcion) VALUES (7, 'MAULE')
INSERT INTO Region (idRegion, descripcion) VALUES (8, 'BIOBIO')
INSERT INTO Region (idRegion, descripcion) VALUES (9, 'LA ARAUCANIA')
INSERT INTO Region (idRegion, descripcion) VALUES (10, 'LOS LAGOS')
INSERT INTO Region (idRegion, descripcion) VALUES (11, 'AYSEN DEL GENERAL CARLOS IBAÑEZ DEL CAMPO')
INSERT INTO Region (idRegion, descripcion) VALUES (12, 'MAGALLANES Y DE LA ANTARTICA CHILENA')
INSERT INTO Region (idRegion, descripcion) VALUES (13, 'METROPOLITANA DE SANTIAGO')
INSERT INTO Region (idRegion, descripcion) VALUES (14, 'LOS RIOS')
INSERT INTO Region (idRegion, descripcion) VALUES (15, 'ARICA Y PARINACOTA')
INSERT INTO Region (idRegion, descripcion) VALUES (16, 'ÑUBLE')
GO
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (1101, 1, 'IQUIQUE')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (2101, 2, 'ANTOFAGASTA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (3101, 3, 'COPIAPO')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (4101, 4, 'LA SERENA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (5101, 5, 'VALPARAISO')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (5109, 5, 'VIÑA DEL MAR')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (6101, 6, 'RANCAGUA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (7101, 7, 'TALCA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (8101, 8, 'CONCEPCION')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (9101, 9, 'TEMUCO')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (10101, 10, 'PUERTO MONTT')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (11101, 11, 'COYHAIQUE')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (12101, 12, 'PUNTA ARENAS')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (13101, 13, 'SANTIAGO')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (13114, 13, 'LAS CONDES')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (13120, 13, 'ÑUÑOA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (13123, 13, 'PROVIDENCIA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (14101, 14, 'VALDIVIA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (15101, 15, 'ARICA')
INSERT INTO Comuna (idComuna, idRegion, descripcion) VALUES (16101, 16, 'CHILLAN')
GO
-- id = código telefónico del país, salvo CHILE: la configuración de empresas lo muestra como 46 y lo guarda como 56
INSERT INTO Paises (id, Pais) VALUES (46, 'CHILE')
INSERT INTO Paises (id, Pais) VALUES (54, 'ARGENTINA')
INSERT INTO Paises (id, Pais) VALUES (591, 'BOLIVIA')
INSERT INTO Paises (id, Pais) VALUES (55, 'BRASIL')
INSERT INTO Paises (id, Pais) VALUES (57, 'COLOMBIA')
INSERT INTO Paises (id, Pais) VALUES (593, 'ECUADOR')
INSERT INTO Paises (id, Pais) VALUES (34, 'ESPAÑA')
INSERT INTO Paises (id, Pais) VALUES (1, 'ESTADOS UNIDOS')
INSERT INTO Paises (id, Pais) VALUES (52, 'MEXICO')
INSERT INTO Paises (id, Pais) VALUES (595, 'PARAGUAY')
INSERT INTO Paises (id, Pais) VALUES (51, 'PERU')
INSERT INTO Paises (id, Pais) VALUES (598, 'URUGUAY')
INSERT INTO Paises (id, Pais) VALUES (58, 'VENEZUELA')
GO
