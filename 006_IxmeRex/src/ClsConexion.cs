/*
 * Holds SQL Server connection data and runs SQL against a per-company catalog. CargarArgumentos
 * fills the server, user, company id and decrypted password. leer_tablatemp can then replace the
 * company id with one read through master. ObtenerValor, ObtenerDatos and EjecutarQuery each open
 * their own connection to the catalog picked by the current rutempresa, so these fields must be
 * set before any of them is called.
 */
#pragma warning disable CS1591
using EncDec;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Windows;

namespace IxmeRex
{
    public class ClsConexion
    {         
        /// <summary>
        /// Used only to decrypt the password passed in by CargarArgumentos.
        /// </summary>
        Clase_EncDec objoctEncDec = new Clase_EncDec();
        public string mi_Servidor;
        public string usuario;
        public string pass;
        public string rutempresa;
        public string login_id;
        public string tabla_temp;

        /// <summary>
        /// Toma los datos de conexion del argumento de 4 campos: rut, servidor, usuario y clave encriptada
        /// </summary>
        public void CargarArgumentos(string[] argumentos)
        {
            // Needs at least four elements in the order rut, server, user, encrypted password, or
            // it throws IndexOutOfRangeException. Only the password is transformed.
            rutempresa = argumentos[0];
            mi_Servidor = argumentos[1];
            usuario = argumentos[2];
            pass = objoctEncDec.DecryptText(argumentos[3]);
        }

        public bool leer_tablatemp()
        {            
            try
            {                
                // Connects to master rather than to the company catalog, because rutempresa is the
                // value being looked up. Connect Timeout=5 limits the wait for an unreachable
                // server to five seconds.
                string cs = @"Data Source=" + mi_Servidor + ";" +
                     "Initial Catalog=" + "Master" + ";" +
                     "Persist Security Info=True;" +
                     "User ID=" + usuario + ";" +
                     "Password=" + pass + ";" +
                     "Connect Timeout=5";                                         
                                string tabla = "peldarex.dbo.sp_AutSistemasLeer @tabla";
                var con = new SqlConnection(cs);
                con.Open();
                SqlDataReader dr;                
                var cmd = new SqlCommand(tabla, con);
                // A null tabla_temp is sent as SQL NULL, since a parameter whose value is null is
                // not sent at all.
                cmd.Parameters.AddWithValue("@tabla", (object)tabla_temp ?? DBNull.Value);
                dr = cmd.ExecuteReader();                
                cmd.Dispose();
                // Only the first row is read, and its first column must be an int. With no row,
                // rutempresa keeps its value and the method still returns true.
                if (dr.Read())
                {                  
                  rutempresa = dr.GetInt32(0).ToString();
                }                
                con.Close();                
                return true;
            }
            catch (Exception ex)
            {                
                // Any exception, including a timeout or a wrong column type, is shown to the user
                // and reported as false.
                MessageBox.Show(ex.Message);
                return false;
            }
        }


        public string ObtenerValor(string sql)
        {
            // Each call builds a new connection to the catalog formed by the fixed prefix and
            // rutempresa, so rutempresa 12345 selects the catalog ending in _12345.
            string cs = @"Data Source=" + mi_Servidor + ";" +
                        "Initial Catalog=PELDAREX_" + rutempresa + ";" +
                        "Persist Security Info=True;" +
                        "User ID=" + usuario + ";" +
                        "Password=" + pass + ";" +
                        "Connect Timeout=5";

            var con = new SqlConnection(connectionString: cs);
            try
            {
                con.Open();
                var cmd = new SqlCommand(cmdText: sql, connection: con);
                // ExecuteScalar returns null for no rows and DBNull for a NULL value, whose
                // ToString is empty. Both therefore come back as an empty string, the same as a
                // SqlException.
                string valor = cmd.ExecuteScalar()?.ToString() ?? "";               
                con.Close();             
                return valor;
            }
            catch (SqlException)
            {
                // Only SqlException is caught. Any other exception reaches the caller.
                con.Close();                
                return "";
            }
        }

        public DataTable ObtenerDatos(string sql)
        {
            string cs = @"Data Source=" + mi_Servidor + ";" +
                        "Initial Catalog=PELDAREX_" + rutempresa + ";" +
                        "Persist Security Info=True;" +
                        "User ID=" + usuario + ";" +
                        "Password=" + pass + ";" +
                        "Connect Timeout=5";

                      var con = new SqlConnection(connectionString: cs);
            try
            {
                var table = new DataTable();
                con.Open();
                var adapta = new SqlDataAdapter(sql, con);
                adapta.Fill(table);                                                                            
                con.Close();
                return table;
            }
            catch (SqlException ex)
            {
                con.Close();                
                MessageBox.Show(ex.Message);
                // Callers must check for null, which signals a SqlException that has already been
                // shown to the user.
                return null;
            }
        }

        public bool EjecutarQuery(string sql)
        {
            string cs = @"Data Source=" + mi_Servidor + ";" +
                        "Initial Catalog=PELDAREX_" + rutempresa + ";" +
                        "Persist Security Info=True;" +
                        "User ID=" + usuario + ";" +
                        "Password=" + pass + ";" +
                        "Connect Timeout=5";

            var con = new SqlConnection(connectionString: cs);
            try
            {                
                con.Open();
                var cmd = new SqlCommand(cmdText: sql, connection: con);
                // The affected-row count is discarded, so true only means the statement ran
                // without a SqlException.
                cmd.ExecuteNonQuery();                
                con.Close();                
                return true;
            }
            catch (SqlException)
            {
                con.Close();                
                return false;
            }
        }


    }


    


}
#pragma warning restore CS1591
