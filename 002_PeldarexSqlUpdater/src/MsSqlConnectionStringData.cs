namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Contiene campos con información para conectarse a una instancia de Microsoft SQL Server.
    /// </summary>
    /// <remarks>
    /// Permite formar una cadena de conexión a una instancia SQL Server sin recurrir constantemente a consultas LINQ.
    /// </remarks>
    public struct MsSqlConnectionStringData
    {
        /// <summary>
        /// Equivale a la propiedad DataSource de la cadena de conexión SQL.
        /// </summary>
        public string DataSource { get; private set; }

        /// <summary>
        /// Equivale a la propiedad InitialCatalog de la cadena de conexión SQL.
        /// </summary>
        public string InitialCatalog { get; private set; }

        /// <summary>
        /// Equivale a la propiedad User de la cadena de conexión SQL.
        /// </summary>
        public string User { get; private set; }

        /// <summary>
        /// Equivale a la propiedad Password de la cadena de conexión SQL.
        /// </summary>
        public string Password { get; private set; }

        /// <summary>
        /// Devuelve la cadena con formato: Data Source=(value);Min Pool Size=0;Max Pool Size=10024;Pooling=true;Initial Catalog=(value);Persist Security Info=False;User ID=(value);Password=(value);Connect Timeout=40
        /// </summary>
        public string GetSqlConnectionString => $"Data Source= {DataSource};Min Pool Size=0;Max Pool Size=10024;Pooling=true;Initial Catalog={InitialCatalog};Persist Security Info=False;User ID={User};Password={Password};Connect Timeout=40";

        /// <summary>
        /// Instancia la estructura MsSqlConnectionStringData.
        /// </summary>
        /// <param name="dataSource">Cadena para el campo DataSource de la conexión.</param>
        /// <param name="initialCatalog">Cadena para el campo InitialCatalog de la conexión.</param>
        /// <param name="user">Cadena para el campo User de la conexión</param>
        /// <param name="password">Cadena para el campo password de la conexión.</param>
        public MsSqlConnectionStringData(string dataSource, string initialCatalog, string user, string password)
        {
            // Values are stored as given; no check is made here, so a null or empty field shows up
            // only as an empty value in the connection string.
            DataSource = dataSource;
            // InitialCatalog is stored but SqlUpdater passes the catalog on each call itself, so
            // this value is not what the updates use.
            InitialCatalog = initialCatalog;
            User = user;
            // Each value is spliced into the connection string as-is; a ';' inside any of them
            // would be read as the start of another keyword.
            Password = password;
        }
    }
}
