#pragma warning disable CS1591
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace IxmeRex
{
    class ClsDocIni
    {
        /// <summary>
        /// Escribe el archivo DOC INI
        /// </summary>
        /// <param name="seccion">Seccion, entre corchetes</param>
        /// <param name="llave">Llave que se asigna un valor</param>
        /// <param name="defecto">Valor</param>
        /// <param name="ruta">Ruta del archivo</param>
        /// <returns></returns>
        [DllImport("kernel32")]
        private static extern int WritePrivateProfileString(string seccion, string llave, string defecto, string ruta);
        [DllImport("kernel32")]
        /// <summary>
        /// Lee el archivo DOC INI del programa
        /// </summary>
        /// <param name="seccion">Seccion, entre corchetes</param>
        /// <param name="llave">Llave que se busca su valor</param>
        /// <param name="defecto">Valor por defecto</param>
        /// <param name="miStringBuilder">procesamiento de strings</param>
        /// <param name="tamaño">tamaño a leer</param>
        /// <param name="ruta">Ruta del archivo</param>
        /// <returns></returns>
        public static extern int GetPrivateProfileString(string seccion, string llave, string defecto, System.Text.StringBuilder miStringBuilder, int tamaño, string ruta);

        private string _ruta = AppDomain.CurrentDomain.BaseDirectory + "config.ini";
  
        /// <summary>
        /// Ruto del archivo a utilizar
        /// </summary>
        public string ruta
        {
            set => _ruta = value;
            get => _ruta;
        }
        /// <summary>
        /// Obtiene del Archivo Init la llave y su valor en la seccion definida
        /// </summary>
        /// <param name="Seccion">Seccion interna del INI</param>
        /// <param name="Llave">Llave a la que se le buscará el valor</param>
        /// <param name="PorDefault">Si no encuenta nada, devuelve este valor por defecto</param>
        /// <returns></returns>
        public string LeerIni(string Seccion, string Llave, string PorDefault = "")
        {
            int capacidad = 32;
            System.Text.StringBuilder miStringBuilder = new System.Text.StringBuilder(capacidad);
            while (GetPrivateProfileString(Seccion, Llave, PorDefault, miStringBuilder, capacidad, ruta) >= capacidad - 1)
            {
                capacidad *= 2;
                miStringBuilder = new System.Text.StringBuilder(capacidad);
            }
            return miStringBuilder.ToString();
        }

        /// <summary>
        /// Graba el valor en el INI de un valor nuevo llave
        /// </summary>
        /// <param name="Seccion">Seccion del archivo</param>
        /// <param name="Llave">Llave nueva a grabar</param>
        /// <param name="Valor">Valor de la llave</param>
        public void GrabarIni(string Seccion, string Llave, string Valor)
        {
            long i = WritePrivateProfileString(Seccion, Llave, Valor, ruta);
        }

        /// <summary>
        /// Encripta un texto y lo devuelve
        /// </summary>
        /// <param name="texto"></param>
        /// <returns></returns>
        string Encriptar(string texto)
        {
            string resultado = string.Empty;
            byte[] miEncriptado = Encoding.Unicode.GetBytes(texto);
            resultado = Convert.ToBase64String(miEncriptado);
            return resultado;
        }
        /// <summary>
        /// Desencripta un texto codificado y lo devuelve
        /// </summary>
        /// <param name="texto"></param>
        /// <returns></returns>
        string DesEncriptar(string texto)
        {
            string resultado = string.Empty;
            byte[] miDesEncriptado = Convert.FromBase64String(texto);
            resultado = Encoding.Unicode.GetString(miDesEncriptado);
            return resultado;
        }




    }
}
#pragma warning restore CS1591
