#pragma warning disable CS1591
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
//MENSAJEC
using System.Windows;
//CONTROLES WPF
using System.Windows.Controls;
//COMPARACION DE STRINGS
using Microsoft.Win32; //
using System.Net;

namespace IxmeRex
{
    public static class ClsMetodos
    {


        public static void Prueba(string texto)
        {        
            MessageBox.Show(texto);
        }


        /// <summary>
        /// Funcion que recibe dos Label y una imagen y compara los texos de los labels, si son distintos muestra la imagen
        /// </summary>
        /// <param name="miLabel1"></param>
        /// <param name="miLabel2"></param>
        /// <param name="image"></param>
        public static void Comparar(ref System.Windows.Controls.Label miLabel1, ref System.Windows.Controls.Label miLabel2, ref Image image, System.Windows.Controls.Label miLabel3 = null)
        {
            //valida si el miLabel2 es null
            if (VersionesDistintas(miLabel1.Content, miLabel2.Content))
            {
                image.Visibility = System.Windows.Visibility.Visible;
            }
            else
            {
                image.Visibility = System.Windows.Visibility.Hidden;
            }

        }


        /// <summary>
        /// Compara dos versiones: true si la segunda existe, no esta vacia y es distinta de la primera
        /// </summary>
        /// <param name="version1"></param>
        /// <param name="version2"></param>
        /// <returns></returns>
        public static bool VersionesDistintas(object version1, object version2)
        {
            return version2 != null && (version1.ToString() != version2.ToString() & version2.ToString() != "");
        }

        /// <summary>
        /// Separa el argumento de la linea de comandos en sus campos, que vienen unidos por "&amp;&amp;&amp;"
        /// </summary>
        /// <param name="comando"></param>
        /// <returns></returns>
        public static string[] LeerArgumentos(string comando)
        {
            return Microsoft.VisualBasic.Strings.Split(comando, "&&&", -1, Microsoft.VisualBasic.CompareMethod.Binary);
        }


        /// <summary>
        /// Recibe la ruta completa de algun dll y retorna la version como string
        /// </summary>
        /// <param name="ruta"></param>
        /// <returns></returns>
        public static string ObtenerVersionesInstaladas(string ruta)
        {
            string valor;
            try
            {
                System.Reflection.Assembly nen = Assembly.LoadFile(ruta);
                System.Diagnostics.FileVersionInfo ens = System.Diagnostics.FileVersionInfo.GetVersionInfo(ruta);
                valor = ens.FileVersion.ToString();
            }
            catch(Exception)
            {
                valor = "N/Inst.";
            }
            return valor;
        }

        /// <summary>
        /// Desinstalar aplicacion recibiendo el GUID
        /// </summary>
        /// <param name="GUID"></param>
        /// <param name="mostrarMensajeValidacion"></param>
        public static void Desintalar(string GUID, bool mostrarMensajeValidacion = true)
        {
            WindowsInstaller.Installer installer = new WindowsInstaller.Installer();

            WindowsInstaller.StringList productCodeList = installer.Products;
            bool existeProducto = false;
            foreach (string productCode in productCodeList)
            {
                if(productCode==GUID) existeProducto = true;
            }
            if(!existeProducto)
            {
                if(mostrarMensajeValidacion)
                {
                    System.Windows.Forms.MessageBox.Show("La aplicacion no está instalada.", "Informacion",System.Windows.Forms.MessageBoxButtons.OK);
                }                
                return;
            }

            Process proceso = new Process();
            ProcessStartInfo startInfo = new ProcessStartInfo();

            startInfo.WindowStyle = ProcessWindowStyle.Hidden;
            startInfo.FileName = "msiexec.exe";            
            startInfo.Arguments = "/qb /X" + GUID+ " REBOOT=ReallySuppress /norestart";
            proceso.StartInfo = startInfo;

            proceso.Start();
            proceso.WaitForExit();
        }


        
        /// <summary>
        /// Recibe un diccionario y una llave y devuelve el valor o el valor por defecto
        /// </summary>
        /// <param name="Key"></param>
        /// <param name="Diccionario"></param>
        /// <param name="resPorDefecto"></param>
        /// <returns></returns>
        public static string LeerClaveDiccionario(string Key, ref Dictionary<string, string> Diccionario, string resPorDefecto = "")
        {
            string res = resPorDefecto;
            try
            {
                if (Diccionario.ContainsKey(Key))
                {
                    res = Diccionario[Key].ToString();
                }
            }
            catch (Exception)
            {

            }
            return res;
        }


        /// <summary>
        /// Obtiene el codigo fuente de una web de forma asincrona
        /// </summary>
        /// <param name="url"></param>
        /// <returns></returns>
        public static async Task<string> ObtenerAsyncHTML(string url)
        {
            var respuesta = string.Empty;
            WebClient cliente = new WebClient();
            try
            {
                var serbyte = await cliente.DownloadDataTaskAsync(url);
                if (serbyte != null && serbyte.Length > 0)
                {
                    respuesta = Encoding.Default.GetString(serbyte); //variable respuesta, permitira convertir de byte a string
                }
            }
            catch (Exception)
            {
            }
            return respuesta;
        }

        /// <summary>
        /// Obtyiene el codigo fuente de una web
        /// </summary>
        /// <param name="url"></param>
        /// <returns></returns>
        public static string ObtenerHTML(string url)
        {
            var respuesta = string.Empty;
            WebClient cliente = new WebClient();
            
            try
            {
                var serbyte = cliente.DownloadData(url);
                if (serbyte != null && serbyte.Length > 0)
                {
                    respuesta = Encoding.Default.GetString(serbyte); //variable respuesta, permitira convertir de byte a string
                }
            }
            catch (Exception)
            {

            }
            return respuesta;
        }



        /// <summary>
        /// Obtiene la clave de un diccionario recibiendo el valor, es un metodo de extension.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <typeparam name="W"></typeparam>
        /// <param name="diccionario"></param>
        /// <param name="valor"></param>
        /// <returns></returns>
        public static T ObtenerClave<T, W>(this Dictionary<T, W> diccionario,  W valor)
        {
            T resp;
            resp = default(T);
            foreach (var pair in diccionario)
            {
                if (EqualityComparer<W>.Default.Equals(pair.Value, valor))
                {
                    resp = pair.Key;
                    break;
                }
            }
            return resp;
        }

        /// <summary>
        /// Retorna la clave de un diccionario string, string, buscando el value, es un metodo de extension.
        /// </summary>
        /// <param name="miDiccionario"></param>
        /// <param name="valor"></param>
        /// <returns></returns>
        public static string ObtenerClave(this Dictionary<string, string> miDiccionario, string valor)
        {
            return miDiccionario.FirstOrDefault(x => x.Value == valor).Key;
        }



    }
}
#pragma warning restore CS1591
