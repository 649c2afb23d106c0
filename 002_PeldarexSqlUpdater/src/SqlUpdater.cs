using DorriRexCSharp;
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Text.RegularExpressions;

namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Utilidad para actualización programática de bases de datos Microsoft SQL Server.
    /// </summary>
    /// <remarks>
    /// Las variables globales pertenecen a la configuración del ejecutor, deben ser actualizaciones específicas del módulo.
    /// </remarks>
    public class SqlUpdater
    {
        readonly List<ISqlUpdaterQuery> queries;
        readonly int numeroLegal;
        readonly MsSqlConnectionStringData connection;

        public SqlUpdater(List<ISqlUpdaterQuery> queries, int numeroLegal, MsSqlConnectionStringData connection)
        {
            this.queries = queries;
            this.numeroLegal = numeroLegal;
            this.connection = connection;
        }

        /// <summary>
        /// Intenta actualizar las consultas utilizando la cadena de conexión correspondiente al tipo de actualizadorSql.
        /// </summary>
        public void UpdateQueries() => UpdateQueries(queries, connection, numeroLegal);

        /// <summary>
        /// Este método se encarga de ejecutar las actualizaciones sobre la base de datos SQL.
        /// </summary>
        /// <param name="queries">Consultas SQL a ejecutar.</param>
        /// <param name="connection">Datos para la cadena de conexión, se requiere DataSource, Password y User.</param>
        /// <param name="pNumeroLegal">Número legal al que corresponden las actualizaciones.</param>
        void UpdateQueries(List<ISqlUpdaterQuery> queries, MsSqlConnectionStringData connection, int pNumeroLegal)
        {
            // If the control table cannot be found or created, nothing runs, since without it no
            // package could be recorded or checked.
            if (!TryCreateControlTable(connection))
                return;

            foreach (var item in queries)
            {
                // A package that throws is skipped and the rest still run; the error is not
                // reported.
                try
                {
                    UpdateQuery(connection, item, pNumeroLegal);
                }
                catch { continue; }
            }
        }

        void UpdateQuery(MsSqlConnectionStringData connection, ISqlUpdaterQuery query, int pNumeroLegal)
        {
            // If SqlUpdaterType matches neither interface, the catalog stays empty. That empty
            // value is then used both to run the script and as baseDatos in the control row.
            string initialCatalog = "";
            // The match is on the exact Type each query reports, not on the interfaces it
            // implements. The cast fails if the reported type and the real class disagree.
            // Example: HalfInitialCatalog "FACT" with numeroLegal 12 gives catalog "FACT12".
            if (query.SqlUpdaterType == typeof(ISqlUpdaterQueryWithHalfInitialCatalog))
                initialCatalog = ((ISqlUpdaterQueryWithHalfInitialCatalog)query).HalfInitialCatalog + pNumeroLegal.ToString();
            else if (query.SqlUpdaterType == typeof(ISqlUpdaterQueryWithFullInitialCatalog))
                initialCatalog = ((ISqlUpdaterQueryWithFullInitialCatalog)query).InitialCatalog;

            // When UpdateExists cannot answer, it returns false, so the package is treated as new
            // and run again.
            bool exists = UpdateExists(query.Manifest.Module, initialCatalog, query.Manifest.Version, query.Manifest.Name, connection);

            if (exists)
                return;

            // The split is on batch-separator lines only: "GO" alone on a line (any case, blanks
            // around it), never inside words such as "GOTO" or "CATEGORIA". Blank pieces are dropped.
            bool execute = false;
            string error = null;

            foreach (var item in Regex.Split(query.GetQuery(), @"^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
            {
                if (item.Trim() == "")
                    continue;
                // Batches run one after another with no shared transaction. A failure midway
                // leaves earlier batches applied and no control row, so the next run repeats the
                // batches that already ran.
                execute = Conexion.EjecutarQuery(item, connection.Password, connection.DataSource, initialCatalog, connection.User, ref error);
                if (!execute)
                {
                    break;
                }
            }

            // If the script is empty after splitting, execute stays false and the package is never
            // recorded.
            if (!execute)
                return;

            // The control row goes in only after every batch has succeeded. Its own result is
            // ignored, so a failed insert means the package runs again next time.
            Conexion.EjecutarQuery(new QryInsertIntoControlTable().GetQuery(query.Manifest.Module, initialCatalog, query.Manifest.Version, query.Manifest.Name, query.Manifest.Description, query.Manifest.Creation, query.Manifest.Author, pNumeroLegal), connection.Password, connection.DataSource, "master", connection.User, ref error);
        }

        /// <summary>
        /// Intenta crear la tabla de control.
        /// </summary>
        /// <returns>True si la tabla ya existe o fue posible crearla.</returns>
        public bool TryCreateControlTable(MsSqlConnectionStringData? sqlConnection)
        {
            bool result = false;
            string error = null;
            try
            {
                if (!sqlConnection.HasValue)
                    throw new Exception("Cadena de conexión nula.");

                // This checks the master database through the same connection data, which
                // effectively tests that the server can be reached.
                if (!Conexion.ExisteBaseDatos(sqlConnection.Value.Password, sqlConnection.Value.DataSource, "master", sqlConnection.Value.User, ref error))
                    throw new Exception("Base de datos no existe");

                if (!Conexion.ExisteTabla("dbo", "PeldarexControlActualizacion", sqlConnection.Value.Password, sqlConnection.Value.DataSource, "master", sqlConnection.Value.User, ref error))
                {
                    result = Conexion.EjecutarQuery(new QryCreateControlTable().GetQuery(), sqlConnection.Value.Password, sqlConnection.Value.DataSource, "master", sqlConnection.Value.User, ref error);

                    if (!result)
                        throw new Exception("Error al crear tabla de control.");
                }

                // Reached both when the table already existed and when it was just created.
                result = true;
            }
            catch { }

            // Every failure, including a null connection, comes back as false with no error
            // detail.
            return result;
        }

        /// <summary>
        /// Indica si una actualizacion ya existe basado en cuatro criterios: Módulo, Nombre de la BD, Nombre del paquete y la versión del paquete.
        /// </summary>
        /// <param name="module">El sistema en el que mejora la operatividad del código.</param>
        /// <param name="initialCatalog">La base de datos de la instancia sobre la que se aplica la actualización.</param>
        /// <param name="packageVersion">Versión del paquete, v1.1.12.</param>
        /// <param name="packageName">El nombre del paquete.</param>
        /// <param name="sqlConnection">Datos para establecer si existe una actualización.</param>
        /// <returns></returns>
        public bool UpdateExists(string module, string initialCatalog, string packageVersion, string packageName, MsSqlConnectionStringData? sqlConnection)
        {
            bool result = false;
            string error = null;
            try
            {
                if (!sqlConnection.HasValue)
                    throw new Exception("Cadena de conexión nula.");

                if (!Conexion.ExisteBaseDatos(sqlConnection.Value.Password, sqlConnection.Value.DataSource, "master", sqlConnection.Value.User, ref error))
                    throw new Exception("Base de datos no existe.");


                if (!Conexion.ExisteTabla("dbo", "PeldarexControlActualizacion", sqlConnection.Value.Password, sqlConnection.Value.DataSource, "master", sqlConnection.Value.User, ref error))
                    throw new Exception("Tabla no existe.");

                // Only the exact text "1" counts as applied; any other value, or an exception,
                // returns false.
                string valor = Conexion.ObtenerValor(new QryUpdateExists().GetQuery(module, initialCatalog, packageVersion, packageName), sqlConnection?.Password, sqlConnection?.DataSource, "master", sqlConnection?.User, ref error);

                if (valor == null)
                    throw new Exception("Error en respuesta de base de datos.");

                result = valor.ToString().Equals("1");
            }
            catch { }

            return result;
        }
    }
}
