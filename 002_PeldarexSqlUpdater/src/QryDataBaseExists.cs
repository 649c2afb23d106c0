namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Consulta que determina si una Base de Datos Existe.
    /// </summary>
    public class QryDataBaseExists
    {
        /// <summary>
        /// Solo EXECUTE requerido.
        /// </summary>
        public PackageManifest Manifest => new PackageManifest("PELDAREX ESTANDAR", "EXISTEBD", "RETORNA 0 SI LA BASE DE DATOS NO EXISTE, 1 = BASE DE DATOS EXISTE.", "v1", new System.DateTime(2022, 7, 11, 9, 10, 0), "MARIO LOPEZ");

        /// <summary>
        /// Devuelve una instancia de query.
        /// </summary>
        /// <param name="initialCatalog">La base de datos que sirve de referencia para el query.</param>
        /// <param name="tableName">Nombre de la tabla de la base de datos a consultar.</param>
        /// <returns></returns>
        public string GetQuery(string initialCatalog, string tableName)
        {
            // Closing brackets are doubled to keep the catalog inside its [ ] identifier, and
            // quotes are doubled to keep the name inside its string literal. "GO" is a batch
            // separator, not T-SQL, so this text only runs if the caller splits on it. Despite the
            // parameter name, tableName is matched against database names in sysdatabases.
            return $@"
                USE [{initialCatalog?.Replace("]", "]]")}]
                GO
                IF NOT EXISTS(SELECT * FROM sysdatabases WHERE (name = '{tableName?.Replace("'", "''")}')) 
                BEGIN
                    SELECT 0
                END
                ELSE BEGIN
                    SELECT 1
                END";
        }
    }
}
