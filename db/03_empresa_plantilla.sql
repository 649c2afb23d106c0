-- Base plantilla de empresa: PELDAREX_PLANTILLA (y PELDAREX_PLANTILLA_ARCHIVOS), de la que
-- nueva_empresa / nueva_empresa_archivo copian una empresa nueva (PELDAREX_<rut>, PELDAREX_<rut>_ARCHIVOS).
IF DB_ID('PELDAREX_PLANTILLA') IS NULL CREATE DATABASE PELDAREX_PLANTILLA
GO
USE PELDAREX_PLANTILLA
GO

CREATE TABLE conParametros (version varchar(50) NULL)
GO
CREATE TABLE venParametros (version varchar(50) NULL)
GO
CREATE TABLE invParametros (version varchar(50) NULL)
GO
CREATE TABLE proParametros (version varchar(50) NULL)
GO
CREATE TABLE remParametros (version varchar(50) NULL)
GO
CREATE TABLE cobParametros (version varchar(50) NULL)
GO
CREATE TABLE serParametros (version varchar(50) NULL)
GO
CREATE TABLE aproParametros (version varchar(50) NULL)
GO
CREATE TABLE dashParametros (version varchar(50) NULL)
GO
CREATE TABLE pvtParametros (version varchar(50) NULL)
GO

CREATE TABLE conPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO
CREATE TABLE cobPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO
CREATE TABLE invPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO
CREATE TABLE venPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO
CREATE TABLE remPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO
CREATE TABLE proPerfiles (Codigo int NOT NULL PRIMARY KEY, Nombre varchar(100) NOT NULL)
GO

-- Valores por defecto que puede tener un usuario en la empresa (priParametrosUsuario)
CREATE TABLE PriSucursales (codsuc int NOT NULL PRIMARY KEY, nomsuc varchar(100) NULL)
GO
CREATE TABLE venVendedores (codven int NOT NULL PRIMARY KEY, nomven varchar(100) NULL)
GO
CREATE TABLE invBodegas (codbod int NOT NULL PRIMARY KEY, nombod varchar(100) NULL)
GO
CREATE TABLE venAnalisisVentas (codana int NOT NULL PRIMARY KEY, nomana varchar(100) NULL)
GO
CREATE TABLE priUnidadesNegocio (codunineg int NOT NULL PRIMARY KEY, nomunineg varchar(100) NULL)
GO
CREATE TABLE cobCobradores (codcob int NOT NULL PRIMARY KEY, nomcob varchar(100) NULL)
GO

CREATE TABLE priParametrosUsuario (
    login varchar(100) NOT NULL PRIMARY KEY,
    sucursal varchar(20) NULL,
    vendedor varchar(20) NULL,
    bodega varchar(20) NULL,
    analisisventa varchar(20) NULL,
    unineg varchar(20) NULL,
    cobrador varchar(20) NULL
)
GO

CREATE TABLE Registro (
    sucursal varchar(100) NULL,
    contacto varchar(100) NULL
)
GO

-- Parámetros del usuario en la empresa: actualiza su fila o la crea
CREATE PROCEDURE priParametrosUsuarios_updsert
    @login varchar(100), @sucursal varchar(20), @vendedor varchar(20), @bodega varchar(20),
    @analisisventa varchar(20), @unineg varchar(20), @cobrador varchar(20)
AS
BEGIN
    IF EXISTS (SELECT 1 FROM priParametrosUsuario WHERE login = @login)
        UPDATE priParametrosUsuario SET sucursal = @sucursal, vendedor = @vendedor, bodega = @bodega,
            analisisventa = @analisisventa, unineg = @unineg, cobrador = @cobrador
        WHERE login = @login
    ELSE
        INSERT INTO priParametrosUsuario (login, sucursal, vendedor, bodega, analisisventa, unineg, cobrador)
        VALUES (@login, @sucursal, @vendedor, @bodega, @analisisventa, @unineg, @cobrador)
END
GO

-- Deja vacía la base de una empresa recién copiada (Inicializacion_Empresa_nueva repone
-- después los parámetros y perfiles de los módulos)
CREATE PROCEDURE sp_priElimina_registrosBD
AS
BEGIN
    DELETE FROM conParametros
    DELETE FROM venParametros
    DELETE FROM invParametros
    DELETE FROM proParametros
    DELETE FROM remParametros
    DELETE FROM cobParametros
    DELETE FROM serParametros
    DELETE FROM aproParametros
    DELETE FROM dashParametros
    DELETE FROM pvtParametros
    DELETE FROM conPerfiles
    DELETE FROM cobPerfiles
    DELETE FROM invPerfiles
    DELETE FROM venPerfiles
    DELETE FROM remPerfiles
    DELETE FROM proPerfiles
    DELETE FROM PriSucursales
    DELETE FROM venVendedores
    DELETE FROM invBodegas
    DELETE FROM venAnalisisVentas
    DELETE FROM priUnidadesNegocio
    DELETE FROM cobCobradores
    DELETE FROM priParametrosUsuario
    DELETE FROM Registro
END
GO

IF DB_ID('PELDAREX_PLANTILLA_ARCHIVOS') IS NULL CREATE DATABASE PELDAREX_PLANTILLA_ARCHIVOS
GO
USE PELDAREX_PLANTILLA_ARCHIVOS
GO

-- La base de archivos de la plantilla no guarda registros
CREATE PROCEDURE sp_priElimina_registrosBD
AS
    RETURN 0
GO
