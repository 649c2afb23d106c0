using DorriRexCSharp;
using System;

namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Registrar un paquete ejecutado satisfactoriamente.
    /// </summary>
    public class QryInsertIntoControlTable
    {
        /// <summary>
        /// Solo EXECUTE requerido.
        /// </summary>
        public PackageManifest Manifest => new PackageManifest("PELDAREX ESTANDAR", "INS_CONTROL_ACTUALIZACION", "INSERTA UN REGISTRO EN PeldarexControlActualizacion", "v1", new System.DateTime(2022, 7, 12, 9, 5, 0), "MARIO LOPEZ");

        /// <summary>
        /// No se requiere alteración sobre el catálogo inicial.
        /// </summary>
        public string InitialCatalog => "master";

        /// <summary>
        /// Obtener un query para insertar un registro en PeldarexControlActualizacion.
        /// </summary>
        /// <param name="module">Módulo a registrar.</param>
        /// <param name="initialCatalog">BD a registrar.</param>
        /// <param name="packageVersion">Versión del paquete a registrar.</param>
        /// <param name="packageName">Nombre del paquete a registrar.</param>
        /// <param name="packageDescription">Descripción del paquete a registrar.</param>
        /// <param name="packageCreation">Creación del parquete a registrar.</param>
        /// <param name="packageAuthor">Autor del paquete a registrar.</param>
        /// <param name="numeroLegal">Número legal del paquete que establece si se aplica o no, utilizado en la modificación sobre BD del modulo de facturación.</param>
        /// <returns></returns>
        public string GetQuery(string module, string initialCatalog, string packageVersion, string packageName, string packageDescription, DateTime packageCreation, string packageAuthor, int numeroLegal)
        {
            // Values are built into the SQL text, so each string is truncated to its column width
            // and has its single quotes doubled. Truncation comes first so the column limit
            // applies to the raw text, even though doubling quotes can then make the literal
            // longer than the declared width. Dates use the "s" format (yyyy-MM-ddTHH:mm:ss), e.g.
            // 2022-07-12T09:05:00, which SQL Server reads the same way whatever the language
            // setting. fecing takes the local time of the machine running this code, not the
            // server's time.
            return string.Format(@"
DECLARE @modulo varchar(10) = '{0}'
DECLARE @baseDatos varchar(100) = '{1}'
DECLARE @paqueteVersion varchar(20) = '{2}'
DECLARE @paqueteNombre varchar(100)= '{3}'
DECLARE @paqueteDescripcion varchar(500) = '{4}'
DECLARE @paqueteCreacion datetime = '{5}'
DECLARE @paqueteAutor varchar(50) = '{6}'
DECLARE @numeroLegal int = {7}
DECLARE @fecing datetime = '{8}'

INSERT INTO [dbo].[PeldarexControlActualizacion]
           ([modulo]
           ,[baseDatos]
           ,[paqueteVersion]
           ,[paqueteNombre]
           ,[paqueteDescripcion]
           ,[paqueteCreacion]
           ,[paqueteAutor]
           ,[numeroLegal]
           ,[fecing])
     VALUES
           (
		    @modulo, 
			@baseDatos, 
			@paqueteVersion, 
			@paqueteNombre, 
			@paqueteDescripcion, 
			@paqueteCreacion, 
			@paqueteAutor, 
			@numeroLegal,
            @fecing
		   )
",  module.Truncate(10)?.Replace("'", "''"), initialCatalog.Truncate(100)?.Replace("'", "''"), packageVersion.Truncate(20)?.Replace("'", "''"), packageName.Truncate(100)?.Replace("'", "''"), packageDescription.Truncate(500)?.Replace("'", "''"), packageCreation.ToString("s"), packageAuthor.Truncate(50)?.Replace("'", "''"), numeroLegal, DateTime.Now.ToString("s"));
        }
    }
}
