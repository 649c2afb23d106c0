namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Tipos de SqlUpdaterQuery.
    /// </summary>
    public enum SqlUpdaterQueryType
    {
        /// <summary>
        /// Modificar el InitialCatalog con un HalfInitialCatalog + NumeroLegal.
        /// </summary>
        REQUIRE_FORMAT_INITIAL_CATALOG,
        /// <summary>
        /// Modificar el InitialCatalog con un InitialCatalog sin alteración.
        /// </summary>
        REQUIRE_FULL_CONNECTION_DATA,
        /// <summary>
        /// No reemplazar el InitialCatalog de la conexión.
        /// </summary>
        NOT_REQUIRE_CONNECTION_MODIFICATION
    }
}
