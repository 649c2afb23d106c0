using System;
using System.Data.SqlClient;

namespace DorriRexCSharp
{
    /// <summary>
    /// Acceso estático a SQL Server por servidor, catálogo, usuario y clave. Cada método abre y cierra su propia
    /// conexión; ningún método lanza excepciones: el mensaje queda en <c>error</c>.
    /// </summary>
    public static class Conexion
    {
        private static string CadenaConexion(string password, string dataSource, string initialCatalog, string user)
        {
            return $"Data Source={dataSource};Initial Catalog={initialCatalog};Persist Security Info=False;User ID={user};Password={password};Connect Timeout=40";
        }

        /// <summary>
        /// Ejecuta una sentencia (o un lote) sin resultados. True si se ejecutó.
        /// </summary>
        public static bool EjecutarQuery(string sql, string password, string dataSource, string initialCatalog, string user, ref string error)
        {
            try
            {
                using (var conn = new SqlConnection(CadenaConexion(password, dataSource, initialCatalog, user)))
                using (var cmd = new SqlCommand(sql, conn))
                {
                    conn.Open();
                    cmd.CommandTimeout = 0;
                    cmd.ExecuteNonQuery();
                }
                error = "";
                return true;
            }
            catch (Exception ex)
            {
                error = ex.Message;
                return false;
            }
        }

        /// <summary>
        /// True si la base de datos <paramref name="dbName"/> existe en el servidor.
        /// </summary>
        public static bool ExisteBaseDatos(string password, string dataSource, string dbName, string user, ref string error)
        {
            var valor = ObtenerValor("SELECT COUNT(*) FROM sys.databases WHERE name = @nombre", password, dataSource, "master", user, ref error,
                new SqlParameter("@nombre", dbName));
            return valor != null && valor != "0";
        }

        /// <summary>
        /// True si la tabla <paramref name="schema"/>.<paramref name="table"/> existe en el catálogo.
        /// </summary>
        public static bool ExisteTabla(string schema, string table, string password, string dataSource, string catalog, string user, ref string error)
        {
            var valor = ObtenerValor("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_SCHEMA = @esquema AND TABLE_NAME = @tabla", password, dataSource, catalog, user, ref error,
                new SqlParameter("@esquema", schema), new SqlParameter("@tabla", table));
            return valor != null && valor != "0";
        }

        /// <summary>
        /// Devuelve la primera columna de la primera fila como texto ("" si no hay filas), o null si falla.
        /// </summary>
        public static string ObtenerValor(string sql, string password, string dataSource, string catalog, string user, ref string error)
        {
            return ObtenerValor(sql, password, dataSource, catalog, user, ref error, new SqlParameter[0]);
        }

        private static string ObtenerValor(string sql, string password, string dataSource, string catalog, string user, ref string error, params SqlParameter[] parametros)
        {
            try
            {
                using (var conn = new SqlConnection(CadenaConexion(password, dataSource, catalog, user)))
                using (var cmd = new SqlCommand(sql, conn))
                {
                    cmd.Parameters.AddRange(parametros);
                    conn.Open();
                    var valor = cmd.ExecuteScalar();
                    error = "";
                    return valor == null || valor == DBNull.Value ? "" : valor.ToString();
                }
            }
            catch (Exception ex)
            {
                error = ex.Message;
                return null;
            }
        }
    }
}
