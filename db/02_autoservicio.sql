-- AutoServicio: contratos, empresas y usuarios de la plataforma de contratos
IF DB_ID('AutoServicio') IS NULL CREATE DATABASE AutoServicio
GO
USE AutoServicio
GO

CREATE TABLE Contratos (
    idContrato int NOT NULL PRIMARY KEY,
    rutCliente int NULL,
    activoContrato bit NULL,
    bloqueoComercial bit NULL
)
GO

CREATE TABLE ContratosDetallesErp (
    idContrato int NOT NULL PRIMARY KEY,
    maxEmpresas int NULL,
    maxUsuarios int NULL
)
GO

CREATE TABLE ContratosModulos (
    idContrato int NOT NULL,
    codModulo int NOT NULL,
    PRIMARY KEY (idContrato, codModulo)
)
GO

CREATE TABLE ContratosEmpresas (
    idEmpresa int IDENTITY(1,1) PRIMARY KEY,
    idContrato int NOT NULL,
    numeroLegal varchar(20) NOT NULL,
    dv varchar(1) NULL,
    razonSocial varchar(200) NULL,
    nombreFantasiaEmpresa varchar(200) NULL,
    direccion varchar(200) NULL,
    idComuna int NULL,
    idCiudad int NULL,
    idRegion int NULL,
    idPais int NULL,
    giroEmpresa varchar(200) NULL,
    emailEmpresa varchar(100) NULL,
    fonoEmpresa varchar(50) NULL,
    activo bit NULL
)
GO

CREATE TABLE UsuariosAutenticacion (
    idUsuario int IDENTITY(1,1) PRIMARY KEY,
    idTipoUsuario int NULL,
    loginUsuario varchar(100) NOT NULL,
    claveUsuario varchar(50) NULL,
    claveGoogle varchar(100) NULL
)
GO

CREATE TABLE Usuarios (
    idUsuario int NOT NULL PRIMARY KEY,
    nombreUsuario varchar(100) NULL,
    apellidoUsuario varchar(100) NULL,
    cargo varchar(100) NULL,
    direccionUsuario varchar(200) NULL,
    idPais int NULL,
    fonoUsuario varchar(50) NULL,
    correoAlternativoUsuario varchar(100) NULL,
    grupoIndexador int NULL,
    identificacionNacionalUsuario varchar(20) NULL,
    tipoIdentificacionNacionalUsuario int NULL,
    idComuna int NULL,
    idRegion int NULL
)
GO

-- idRol: 1 usuario, 2 administrador
CREATE TABLE UsuariosContratos (
    idUsuario int NOT NULL,
    idContrato int NOT NULL,
    idRol int NULL,
    activoContrato bit NULL,
    PRIMARY KEY (idUsuario, idContrato)
)
GO

CREATE TABLE UsuariosEmpresas (
    idUsuario int NOT NULL,
    idEmpresa int NOT NULL,
    idModulo int NOT NULL,
    idContrato int NOT NULL,
    representanteLegalEmpresa int NULL,
    activoModulo int NULL,
    idPerfil int NULL,
    numeroLegalEmpresa varchar(20) NULL,
    nombreFantasiaEmpresa varchar(200) NULL,
    PRIMARY KEY (idUsuario, idEmpresa, idModulo, idContrato)
)
GO

CREATE TABLE SistemaPaises (
    idPais int NOT NULL PRIMARY KEY,
    nombrePais varchar(100) NOT NULL
)
GO

-- Alta de empresa en el contrato; devuelve el idEmpresa nuevo
CREATE PROCEDURE sp_empresaCrear
    @idContrato int, @numeroLegal varchar(20), @dv varchar(1), @razonSocial varchar(200),
    @direccion varchar(200), @idComuna int, @idCiudad int, @idRegion int, @idPais int,
    @nombreFantasiaEmpresa varchar(200), @giroEmpresa varchar(200), @emailEmpresa varchar(100),
    @fonoEmpresa varchar(50), @activo int = 1
AS
BEGIN
    DECLARE @idEmpresa int
    INSERT INTO ContratosEmpresas (idContrato, numeroLegal, dv, razonSocial, nombreFantasiaEmpresa, direccion,
        idComuna, idCiudad, idRegion, idPais, giroEmpresa, emailEmpresa, fonoEmpresa, activo)
    VALUES (@idContrato, @numeroLegal, @dv, @razonSocial, @nombreFantasiaEmpresa, @direccion,
        @idComuna, @idCiudad, @idRegion, @idPais, @giroEmpresa, @emailEmpresa, @fonoEmpresa,
        CASE WHEN @activo <> 0 THEN 1 ELSE 0 END)
    SET @idEmpresa = SCOPE_IDENTITY()
    SELECT @idEmpresa AS idEmpresa
END
GO

CREATE PROCEDURE sp_empresaEditar
    @idContrato int, @idEmpresa int, @numeroLegal varchar(20), @dv varchar(1), @razonSocial varchar(200),
    @direccion varchar(200), @idComuna int, @idCiudad int, @idRegion int, @idPais int,
    @nombreFantasiaEmpresa varchar(200), @giroEmpresa varchar(200), @emailEmpresa varchar(100),
    @fonoEmpresa varchar(50), @activo int
AS
    UPDATE ContratosEmpresas SET numeroLegal = @numeroLegal, dv = @dv, razonSocial = @razonSocial,
        nombreFantasiaEmpresa = @nombreFantasiaEmpresa, direccion = @direccion, idComuna = @idComuna,
        idCiudad = @idCiudad, idRegion = @idRegion, idPais = @idPais, giroEmpresa = @giroEmpresa,
        emailEmpresa = @emailEmpresa, fonoEmpresa = @fonoEmpresa, activo = CASE WHEN @activo <> 0 THEN 1 ELSE 0 END
    WHERE idEmpresa = @idEmpresa AND idContrato = @idContrato
GO

-- Módulo de una empresa para un usuario (alta, o reactivación si ya estaba)
CREATE PROCEDURE sp_UsuarioEmpresa_Insert
    @idUsuario int, @idEmpresa int, @idModulo int, @idContrato int, @representanteLegalEmpresa int,
    @activoModulo int, @idPerfil int, @numeroLegalEmpresa varchar(20), @nombreFantasiaEmpresa varchar(200)
AS
BEGIN
    IF EXISTS (SELECT 1 FROM UsuariosEmpresas WHERE idUsuario = @idUsuario AND idEmpresa = @idEmpresa
               AND idModulo = @idModulo AND idContrato = @idContrato)
        UPDATE UsuariosEmpresas SET representanteLegalEmpresa = @representanteLegalEmpresa,
            activoModulo = @activoModulo, idPerfil = @idPerfil, numeroLegalEmpresa = @numeroLegalEmpresa,
            nombreFantasiaEmpresa = @nombreFantasiaEmpresa
        WHERE idUsuario = @idUsuario AND idEmpresa = @idEmpresa AND idModulo = @idModulo AND idContrato = @idContrato
    ELSE
        INSERT INTO UsuariosEmpresas (idUsuario, idEmpresa, idModulo, idContrato, representanteLegalEmpresa,
            activoModulo, idPerfil, numeroLegalEmpresa, nombreFantasiaEmpresa)
        VALUES (@idUsuario, @idEmpresa, @idModulo, @idContrato, @representanteLegalEmpresa,
            @activoModulo, @idPerfil, @numeroLegalEmpresa, @nombreFantasiaEmpresa)
END
GO

-- Alta de usuario de la plataforma en un contrato; devuelve el idUsuario nuevo
CREATE PROCEDURE sp_userAuthCreate
    @idTipousuario int, @loginUsuario varchar(100), @claveUsuario varchar(50), @claveGoogle varchar(100),
    @nombreUsuario varchar(100), @apellidoUsuario varchar(100), @direccionUsuario varchar(200), @idPais int,
    @fonoUsuario varchar(50), @correoAlternativoUsuario varchar(100), @grupoIndexador int,
    @identificacionNacionalUsuario varchar(20), @tipoIdentificacionNacionalUsuario int, @idcomuna int,
    @idregion int, @idContrato int, @idRol int, @activoContrato int, @cargo varchar(100)
AS
BEGIN
    DECLARE @idUsuario int
    IF EXISTS (SELECT 1 FROM UsuariosAutenticacion WHERE loginUsuario = @loginUsuario)
    BEGIN
        SELECT 'El usuario ' + @loginUsuario + ' ya existe' AS mensaje
        RETURN
    END
    INSERT INTO UsuariosAutenticacion (idTipoUsuario, loginUsuario, claveUsuario, claveGoogle)
    VALUES (@idTipousuario, @loginUsuario, @claveUsuario, @claveGoogle)
    SET @idUsuario = SCOPE_IDENTITY()
    INSERT INTO Usuarios (idUsuario, nombreUsuario, apellidoUsuario, cargo, direccionUsuario, idPais, fonoUsuario,
        correoAlternativoUsuario, grupoIndexador, identificacionNacionalUsuario, tipoIdentificacionNacionalUsuario,
        idComuna, idRegion)
    VALUES (@idUsuario, @nombreUsuario, @apellidoUsuario, @cargo, @direccionUsuario, @idPais, @fonoUsuario,
        @correoAlternativoUsuario, @grupoIndexador, @identificacionNacionalUsuario, @tipoIdentificacionNacionalUsuario,
        @idcomuna, @idregion)
    INSERT INTO UsuariosContratos (idUsuario, idContrato, idRol, activoContrato)
    VALUES (@idUsuario, @idContrato, @idRol, @activoContrato)
    SELECT @idUsuario AS idUsuario
END
GO

INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (56, 'Chile')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (54, 'Argentina')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (591, 'Bolivia')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (55, 'Brasil')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (57, 'Colombia')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (593, 'Ecuador')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (34, 'España')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (1, 'Estados Unidos')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (52, 'México')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (595, 'Paraguay')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (51, 'Perú')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (598, 'Uruguay')
INSERT INTO SistemaPaises (idPais, nombrePais) VALUES (58, 'Venezuela')
GO
