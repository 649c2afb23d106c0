-- Tablas que usan la configuración y los tickets del menú y que no están en los otros scripts.
-- PELDAREX_00000000: maestro de clientes del proveedor (ClsClientes.Leer: el nombre del cliente de un ticket)
IF DB_ID('PELDAREX_00000000') IS NULL CREATE DATABASE PELDAREX_00000000
GO
USE PELDAREX_00000000
GO

-- tipo: 1 cliente, 9 cliente y proveedor
CREATE TABLE conCtacte (
    rutcte int NOT NULL,
    tipo int NOT NULL,
    digcte varchar(1) NULL,
    codcte varchar(20) NULL,
    nomcte varchar(200) NULL,
    dircte varchar(200) NULL,
    comcte varchar(100) NULL,
    ciucte varchar(100) NULL,
    regcte varchar(100) NULL,
    gircte varchar(200) NULL,
    foncte1 varchar(50) NULL,
    foncte2 varchar(50) NULL,
    faxcte1 varchar(50) NULL,
    emacte varchar(100) NULL,
    codpag int NULL,
    plapag int NULL,
    maxcred decimal(18,2) NULL,
    uticred decimal(18,2) NULL,
    status int NULL,
    motivo varchar(200) NULL,
    fecsta datetime NULL,
    coment varchar(500) NULL,
    cuentaclientes varchar(50) NULL,
    cuentapago varchar(50) NULL,
    discred varchar(20) NULL,
    ingcte varchar(20) NULL,
    codlis varchar(20) NULL,
    codven varchar(20) NULL,
    codcen varchar(20) NULL,
    cobrador varchar(20) NULL,
    ciudad varchar(100) NULL,
    medpag varchar(20) NULL,
    fantasia varchar(200) NULL,
    retenedor varchar(20) NULL,
    pais varchar(50) NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    logmodestado varchar(100) NULL,
    fecmodestado datetime NULL,
    PRIMARY KEY (rutcte, tipo)
)
GO

-- Peldarex_Web_Cobranza: suscripciones del servicio NOTIFICADOR DE RECAUDO DIARIO (pestaña SERVICIOS)
IF DB_ID('Peldarex_Web_Cobranza') IS NULL CREATE DATABASE Peldarex_Web_Cobranza
GO
USE Peldarex_Web_Cobranza
GO

-- Una suscripción es el correo, la hora de envío (0-23) y el rut del cliente juntos
CREATE TABLE NotificadorRecaudo (
    email varchar(200) NOT NULL,
    nombre varchar(200) NULL,
    rut bigint NOT NULL,
    razonSocial varchar(200) NULL,
    activo bit NOT NULL DEFAULT 1,
    hora smallint NOT NULL,
    ultimoEnvio datetime NULL,
    PRIMARY KEY (email, hora, rut)
)
GO
