-- PELDAREX_00000000: catálogo de tickets (postventa) del proveedor
IF DB_ID('PELDAREX_00000000') IS NULL CREATE DATABASE PELDAREX_00000000
GO
USE PELDAREX_00000000
GO

CREATE TABLE ConSucursales (
    rutcte int NOT NULL,
    codsuc int NOT NULL,
    nomsuc varchar(200) NULL,
    PRIMARY KEY (rutcte, codsuc)
)
GO

CREATE TABLE conContactos (
    rutcte int NOT NULL,
    codsuc int NOT NULL,
    codcon int NOT NULL,
    dircon varchar(200) NULL,
    nomcon varchar(200) NULL,
    carcon varchar(100) NULL,
    emacon varchar(100) NULL,
    foncon1 varchar(50) NULL,
    foncon2 varchar(50) NULL,
    faxcon1 varchar(50) NULL,
    coment varchar(500) NULL,
    correodte varchar(100) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    PRIMARY KEY (rutcte, codsuc, codcon)
)
GO

CREATE TABLE postventaTipoCaso (
    codtipocaso int NOT NULL PRIMARY KEY,
    descripcion varchar(200) NULL,
    responsable varchar(100) NULL,
    publico bit NULL DEFAULT 1,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL
)
GO

CREATE TABLE postventaOrigen (
    codorigen int NOT NULL PRIMARY KEY,
    nomorigen varchar(200) NULL,
    fecing datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL
)
GO

-- estado: '1' abierto
CREATE TABLE postventaCasos (
    numcaso int NOT NULL PRIMARY KEY,
    rutcliente int NULL,
    digcliente varchar(1) NULL,
    sucursal int NULL,
    contacto int NULL,
    telefono varchar(50) NULL,
    email varchar(100) NULL,
    origen int NULL,
    operador varchar(100) NULL,
    comentario varchar(max) NULL,
    tipocaso int NULL,
    responsable varchar(100) NULL,
    docref int NULL,
    numdocref int NULL,
    numorigen int NULL,
    montoreclamo decimal(18,2) NULL,
    prioridad int NULL,
    fecingreso datetime NULL,
    fecvencimiento datetime NULL,
    fecreclamo datetime NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    estado varchar(20) NULL,
    referencia varchar(200) NULL,
    usuarioresponsable varchar(100) NULL,
    usuariocliente varchar(100) NULL
)
GO

CREATE TABLE postventaGestionCaso (
    idgestion int IDENTITY(1,1) PRIMARY KEY,
    numeroCaso int NOT NULL,
    fechagestion datetime NULL,
    responsableGestion varchar(100) NULL,
    fechaCompromiso datetime NULL,
    comentarioGestion varchar(max) NULL,
    logmod varchar(100) NULL,
    fecmod datetime NULL,
    estado varchar(20) NULL
)
GO

CREATE TABLE postventaParametros (
    version varchar(50) NULL,
    [año] int NULL,
    operadorTicket varchar(100) NULL,
    responsableTicket varchar(100) NULL
)
GO

CREATE TABLE venEncabezado (
    coddoc int NOT NULL,
    grudoc int NOT NULL,
    numinv int NOT NULL,
    total decimal(18,2) NULL,
    url varchar(500) NULL
)
GO

-- Documentos adjuntos a un registro (tabla, campo, valor)
CREATE TABLE Documentos (
    id int IDENTITY(1,1) PRIMARY KEY,
    tabla varchar(100) NOT NULL,
    campo varchar(100) NOT NULL,
    valor varchar(100) NOT NULL,
    nombre varchar(260) NULL,
    archivo varbinary(max) NULL,
    loging varchar(100) NULL,
    fecing datetime NULL
)
GO

-- Tickets del usuario (@abiertos = 1: solo los abiertos)
CREATE PROCEDURE sp_postventa_cargaGrillaMenuPeldarex @login_id varchar(100), @abiertos int
AS
    SELECT c.numcaso, c.fecingreso, c.tipocaso AS codtipocaso, t.descripcion AS tipocaso, c.comentario, c.estado
    FROM postventaCasos c LEFT JOIN postventaTipoCaso t ON t.codtipocaso = c.tipocaso
    WHERE c.usuariocliente = @login_id AND (@abiertos = 0 OR c.estado = '1')
    ORDER BY c.numcaso DESC
GO

-- Alta (@casonuevo = 1) o modificación de un caso
CREATE PROCEDURE sp_postventaIngresoCasoGuardar
    @numcaso int, @rutcliente int, @digcliente varchar(1), @sucursal int, @contacto int, @telefono varchar(50),
    @email varchar(100), @origen int, @operador varchar(100), @comentario varchar(max), @tipocaso int,
    @responsable varchar(100), @docref int, @numorigen int, @montoreclamo decimal(18,2), @prioridad int,
    @fecingreso datetime, @fecreclamo datetime, @logmod varchar(100), @fecmod datetime, @estado varchar(20),
    @casonuevo int, @referencia varchar(200), @usuarioresponsable varchar(100), @usuariocliente varchar(100)
AS
BEGIN
    IF @casonuevo = 1
        INSERT INTO postventaCasos (numcaso, rutcliente, digcliente, sucursal, contacto, telefono, email, origen,
            operador, comentario, tipocaso, responsable, docref, numorigen, montoreclamo, prioridad, fecingreso,
            fecreclamo, logmod, fecmod, estado, referencia, usuarioresponsable, usuariocliente)
        VALUES (@numcaso, @rutcliente, @digcliente, @sucursal, @contacto, @telefono, @email, @origen,
            @operador, @comentario, @tipocaso, @responsable, @docref, @numorigen, @montoreclamo, @prioridad, @fecingreso,
            @fecreclamo, @logmod, @fecmod, @estado, @referencia, @usuarioresponsable, @usuariocliente)
    ELSE
        UPDATE postventaCasos SET rutcliente = @rutcliente, digcliente = @digcliente, sucursal = @sucursal,
            contacto = @contacto, telefono = @telefono, email = @email, origen = @origen, operador = @operador,
            comentario = @comentario, tipocaso = @tipocaso, responsable = @responsable, docref = @docref,
            numorigen = @numorigen, montoreclamo = @montoreclamo, prioridad = @prioridad, fecreclamo = @fecreclamo,
            logmod = @logmod, fecmod = @fecmod, estado = @estado, referencia = @referencia,
            usuarioresponsable = @usuarioresponsable, usuariocliente = @usuariocliente
        WHERE numcaso = @numcaso
END
GO

CREATE PROCEDURE sp_postventaIngresoCaso_Sel @numcaso int
AS
    SELECT c.numcaso, c.rutcliente, c.digcliente, ISNULL(s.nomsuc, '') AS nomcte, c.sucursal, c.contacto, c.telefono,
        c.email, c.origen, c.operador, c.comentario, c.tipocaso, c.responsable, c.docref, c.numdocref, c.montoreclamo,
        c.prioridad, c.fecingreso, c.fecreclamo, c.estado, c.referencia, c.usuarioresponsable
    FROM postventaCasos c LEFT JOIN ConSucursales s ON s.rutcte = c.rutcliente AND s.codsuc = c.sucursal
    WHERE c.numcaso = @numcaso
GO

CREATE PROCEDURE sp_postventaIngresoCaso_Del @numcaso int
AS
BEGIN
    DELETE FROM postventaGestionCaso WHERE numeroCaso = @numcaso
    DELETE FROM postventaCasos WHERE numcaso = @numcaso
END
GO

-- Alta (@nuevagestion = 1) o modificación de una gestión del caso
CREATE PROCEDURE sp_postventaGestionCaso_Ins
    @idgestion int, @numcaso int, @fechagestion datetime, @responsableGestion varchar(100),
    @fechaCompromiso datetime, @comentarioGestion varchar(max), @logmod varchar(100), @fecmod datetime,
    @nuevagestion int, @estado varchar(20)
AS
BEGIN
    IF @nuevagestion = 1
        INSERT INTO postventaGestionCaso (numeroCaso, fechagestion, responsableGestion, fechaCompromiso,
            comentarioGestion, logmod, fecmod, estado)
        VALUES (@numcaso, @fechagestion, @responsableGestion, @fechaCompromiso, @comentarioGestion, @logmod,
            @fecmod, @estado)
    ELSE
        UPDATE postventaGestionCaso SET fechagestion = @fechagestion, responsableGestion = @responsableGestion,
            fechaCompromiso = @fechaCompromiso, comentarioGestion = @comentarioGestion, logmod = @logmod,
            fecmod = @fecmod, estado = @estado
        WHERE idgestion = @idgestion AND numeroCaso = @numcaso
    UPDATE postventaCasos SET estado = @estado, logmod = @logmod, fecmod = @fecmod WHERE numcaso = @numcaso
END
GO

CREATE PROCEDURE sp_postventaGestionCaso_Del @idgestion int, @numcaso int
AS
    DELETE FROM postventaGestionCaso WHERE idgestion = @idgestion AND numeroCaso = @numcaso
GO

CREATE PROCEDURE sp_postventaTipoCaso_Ins
    @codtipocaso int, @descripcion varchar(200), @responsable varchar(100), @fecing datetime,
    @logmod varchar(100), @fecmod datetime, @tiponuevo int
AS
BEGIN
    IF @tiponuevo = 1
        INSERT INTO postventaTipoCaso (codtipocaso, descripcion, responsable, publico, fecing, logmod, fecmod)
        VALUES (@codtipocaso, @descripcion, @responsable, 1, @fecing, @logmod, @fecmod)
    ELSE
        UPDATE postventaTipoCaso SET descripcion = @descripcion, responsable = @responsable, logmod = @logmod,
            fecmod = @fecmod
        WHERE codtipocaso = @codtipocaso
END
GO

CREATE PROCEDURE sp_postventaOrigen_Ins
    @codorigen int, @nomorigen varchar(200), @fecing datetime, @logmod varchar(100), @fecmod datetime,
    @tiponuevo int
AS
BEGIN
    IF @tiponuevo = 1
        INSERT INTO postventaOrigen (codorigen, nomorigen, fecing, logmod, fecmod)
        VALUES (@codorigen, @nomorigen, @fecing, @logmod, @fecmod)
    ELSE
        UPDATE postventaOrigen SET nomorigen = @nomorigen, logmod = @logmod, fecmod = @fecmod
        WHERE codorigen = @codorigen
END
GO

-- Casos emitidos entre dos fechas; un filtro vacío (o 0) no filtra. @filtro busca en el comentario.
CREATE PROCEDURE sp_postventa_grillaCasosEmitidos
    @fecIni varchar(30), @fecFin varchar(30), @rut varchar(20), @tipocaso varchar(20), @prioridad varchar(20),
    @estado varchar(20), @responsable varchar(100), @origen varchar(20), @filtro varchar(200), @numcaso varchar(20)
AS
    SELECT c.numcaso, c.fecingreso, c.rutcliente, c.digcliente, c.tipocaso AS codtipocaso, t.descripcion AS tipocaso,
        c.prioridad, c.estado, c.responsable, c.origen, c.comentario
    FROM postventaCasos c LEFT JOIN postventaTipoCaso t ON t.codtipocaso = c.tipocaso
    WHERE c.fecingreso >= CONVERT(datetime, @fecIni) AND c.fecingreso < DATEADD(day, 1, CONVERT(datetime, @fecFin))
      AND (@rut = '' OR @rut = '0' OR c.rutcliente = @rut)
      AND (@tipocaso = '' OR @tipocaso = '0' OR c.tipocaso = @tipocaso)
      AND (@prioridad = '' OR @prioridad = '0' OR c.prioridad = @prioridad)
      AND (@estado = '' OR c.estado = @estado)
      AND (@responsable = '' OR c.responsable = @responsable)
      AND (@origen = '' OR @origen = '0' OR c.origen = @origen)
      AND (@filtro = '' OR c.comentario LIKE '%' + @filtro + '%')
      AND (CONVERT(int, @numcaso) = 0 OR c.numcaso = CONVERT(int, @numcaso))
    ORDER BY c.numcaso DESC
GO

-- Datos de la empresa y del caso para la plantilla impresa de un caso
CREATE PROCEDURE sp_postventaPlantilla_Empresa @rut int
AS
    SELECT rut, dv, empresa, nombre_fantasia, giro, direccion, ciudad, fono, email
    FROM PELDAREX.dbo.Empresas WHERE rut = @rut
GO

CREATE PROCEDURE sp_postventaPlantillaCaso @numcaso int, @diseno int
AS
BEGIN
    EXEC sp_postventaIngresoCaso_Sel @numcaso
    SELECT idgestion, fechagestion, numeroCaso, responsableGestion, fechaCompromiso, logmod, comentarioGestion, estado
    FROM postventaGestionCaso WHERE numeroCaso = @numcaso ORDER BY idgestion
END
GO

-- Tipos de caso que ofrece el ingreso de tickets y orígenes de un caso
INSERT INTO postventaTipoCaso (codtipocaso, descripcion, responsable, publico) VALUES (1, 'CONSULTA', '', 1)
INSERT INTO postventaTipoCaso (codtipocaso, descripcion, responsable, publico) VALUES (2, 'ERROR DEL SISTEMA', '', 1)
INSERT INTO postventaTipoCaso (codtipocaso, descripcion, responsable, publico) VALUES (3, 'SOLICITUD DE MEJORA', '', 1)
INSERT INTO postventaTipoCaso (codtipocaso, descripcion, responsable, publico) VALUES (4, 'CAPACITACION', '', 1)
INSERT INTO postventaOrigen (codorigen, nomorigen) VALUES (1, 'MENU PELDAREX')
INSERT INTO postventaOrigen (codorigen, nomorigen) VALUES (2, 'TELEFONO')
INSERT INTO postventaOrigen (codorigen, nomorigen) VALUES (3, 'CORREO')
GO
