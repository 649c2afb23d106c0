namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Consultar si una actualización específica existe, retorna 1 = exite, 0 = no existe.
    /// </summary>
    public class QryUpdateExists
    {
        /// <summary>
        /// Solo EXECUTE requerido.
        /// </summary>
        public PackageManifest Manifest => new PackageManifest("PELDAREX ESTANDAR", "VALIDAR_EXISTENCIA_ACTUALIZACION", "Verifica si existe una actualizacion en PeldarexControlActualizacion", "v1", new System.DateTime(2022, 7, 11, 18, 0, 0), "MARIO LOPEZ");

        /// <summary>
        /// Devuelve una instancia de query para saber si existe un paquete Sql.
        /// </summary>
        /// <param name="modulo">Módulo al que pertenece la actualización.</param>
        /// <param name="baseDatos">BD sobre qué se efectuó la actualización.</param>
        /// <param name="paqueteVersion">Versión de la actualización.</param>
        /// <param name="paqueteNombre">Nombre de la actualización.</param>
        /// <returns></returns>
        public string GetQuery(string modulo, string baseDatos, string paqueteVersion, string paqueteNombre)
        {
            // Unlike the insert, these values are not truncated. A value longer than its varchar
            // gets cut by the DECLARE, so a longer name still matches the truncated row already
            // stored. The table is named with its full master.dbo path, so the check does not
            // depend on the connection's catalog.
            return $@"
DECLARE @modulo AS VARCHAR(10)='{modulo?.Replace("'", "''")}'
DECLARE @baseDatos AS VARCHAR(100)='{baseDatos?.Replace("'", "''")}'
DECLARE @paqueteVersion AS VARCHAR(20)='{paqueteVersion?.Replace("'", "''")}'
DECLARE @paqueteNombre AS VARCHAR(100)='{paqueteNombre?.Replace("'", "''")}'

IF EXISTS 
	(SELECT * FROM master.dbo.PeldarexControlActualizacion 
		WHERE 
		modulo = @modulo AND 
		baseDatos=@baseDatos AND 
		paqueteVersion = @paqueteVersion AND
		paqueteNombre = @paqueteNombre
	 )
BEGIN
	SELECT 1;
END
ELSE BEGIN
	SELECT 0;
END

";
        }
    }
}
