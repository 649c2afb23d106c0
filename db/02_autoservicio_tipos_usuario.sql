-- AutoServicio: tipos de usuario de la plataforma (los de la ruta Api1 sistema/listar_usuario_tipo, TipoUsuarioEntidad).
-- La sigla (contracturaTipoUsuario) del tipo de UsuariosAutenticacion.idTipoUsuario es el claim "tusr" del token de
-- ingreso (stubs/WebApis); SUPER abre el panel de administración (ObusConstRoles, JwtHelper).
-- Los usuarios que crea el menú (sp_userAuthCreate) llevan el tipo 2.
USE AutoServicio
GO

CREATE TABLE SistemaUsuarioTipo (
    idTipoUsuario int NOT NULL PRIMARY KEY,
    nombreTipoUsuario varchar(100) NOT NULL,
    contracturaTipoUsuario varchar(10) NOT NULL,
    descripcionTipoUsuario varchar(200) NULL
)
GO

INSERT INTO SistemaUsuarioTipo (idTipoUsuario, nombreTipoUsuario, contracturaTipoUsuario) VALUES (1, 'Super usuario', 'SUPER')
INSERT INTO SistemaUsuarioTipo (idTipoUsuario, nombreTipoUsuario, contracturaTipoUsuario) VALUES (2, 'Administrador', 'ADM')
INSERT INTO SistemaUsuarioTipo (idTipoUsuario, nombreTipoUsuario, contracturaTipoUsuario) VALUES (3, 'Empleado', 'EMP')
INSERT INTO SistemaUsuarioTipo (idTipoUsuario, nombreTipoUsuario, contracturaTipoUsuario) VALUES (4, 'Comercial', 'COM')
GO
