namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Consulta SQL encargada de crear la tabla de control PeldarexControlActualizacion.
    /// </summary>
    public class QryCreateControlTable : ISqlUpdaterQueryWithFullInitialCatalog
    {
        /// <summary>
        /// Especifica el tipo de craftSqlUpdater.
        /// </summary>
        public System.Type SqlUpdaterType => typeof(ISqlUpdaterQueryWithFullInitialCatalog);
        /// <summary>
        /// Solo EXECUTE requerido.
        /// </summary>
        public PackageManifest Manifest => new PackageManifest("PELDAREX ESTANDAR", "CREAR_PELDAREX_CONTROL_ACTUALIZACION", "CREA TABLA PeldarexControlActualizacion", "v1", new System.DateTime(2022, 7, 11, 9, 10, 0), "MARIO LOPEZ");

        /// <summary>
        /// No se requiere alteración sobre la cadena de conexión.
        /// </summary>
        public string InitialCatalog => "master";

        /// <summary>
        /// Devuelve la consulta que crea la tabla de control.
        /// </summary>
        /// <returns></returns>
        public string GetQuery()
        {

            // Plain CREATE TABLE with no existence check; running it twice fails. Callers check
            // for the table first. The primary key (modulo, baseDatos, paqueteVersion,
            // paqueteNombre) makes each package unique per database, so a second insert of the
            // same package fails.
            return $@"
CREATE TABLE [dbo].[PeldarexControlActualizacion](
	[modulo] [varchar](10) NOT NULL,
	[baseDatos] [varchar](100) NOT NULL,
    [numeroLegal] [int] NULL,
	[paqueteVersion] [varchar](20) NOT NULL,
	[paqueteNombre] [varchar](100) NOT NULL,
	[paqueteDescripcion] [varchar](500) NULL,
	[paqueteCreacion] [datetime] NULL,
	[paqueteAutor] [varchar](50) NULL,
    [fecing] [datetime] NULL,
 CONSTRAINT [PK_PeldarexControlActualizacion] PRIMARY KEY CLUSTERED 
(
	[modulo] ASC,
	[baseDatos] ASC,
	[paqueteVersion] ASC,
	[paqueteNombre] ASC
)WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
) ON [PRIMARY]

";
        }
    }
}
