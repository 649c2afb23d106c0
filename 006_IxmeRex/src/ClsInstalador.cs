#pragma warning disable CS1591
using System;
//PARA JALAR ACHIVOS DEL INTERNET
using System.Net;
using System.IO;

using System.Diagnostics; //PRIMERO IMPORTAMOS ESTO / 
using System.Windows; //ESTO PORQUE NO SALIA EL MessageBox
using System.Threading;
using System.ComponentModel;
using Microsoft.VisualBasic; //PARA VER ARGUMENTO DE WPF
using System.Net.NetworkInformation;


namespace IxmeRex
{
    public class ClsInstalador
    {
        public delegate void miFirma(object sender, Parametros e);

        string urlFTP;
        string urlWindows;
        string nombreAchivoWindows = "setup_Install.msi";
        long MaxValor;

        bool update_ok = false;

        string[] argu = ClsMetodos.LeerArgumentos(Microsoft.VisualBasic.Interaction.Command());
        public ClsInstalador(string urlFTP)
        {
            this.urlFTP = urlFTP;
            ConfigurarWorker();
        }

        // PARA ACTUALIZAR BARRA EN HILOS BACKGROUND
        BackgroundWorker backgroundWorker1;
        private void ConfigurarWorker()
        {
            backgroundWorker1 = new BackgroundWorker();
            backgroundWorker1.WorkerReportsProgress = true;
            backgroundWorker1.WorkerSupportsCancellation = true;

            backgroundWorker1.DoWork += new DoWorkEventHandler(backgroundWorker1_DoWork);
            backgroundWorker1.ProgressChanged += new ProgressChangedEventHandler(backgroundWorker1_ProgressChanged);
            backgroundWorker1.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorker1_RunWorkerCompleted);
        }

        //METODO PARA INICIAR LA DESCARGA Y LA VALIDACION DE ARCHIVOS
        public void IniciarInstalacion()
        {
            // VALIDACION PARA VER SI TENGO ACCESO A INTERNET
            Ping miPing = new Ping();
            bool hayConexion;
            try { hayConexion = miPing.Send("www.google.com").Status == System.Net.NetworkInformation.IPStatus.Success; }
            catch (PingException) { hayConexion = false; }

            if (hayConexion)
            {
                try
                {
                    if (urlFTP.ToLower().StartsWith("www.")) { urlFTP = "http://" + urlFTP; }
                    if (UrlValido(urlFTP))
                    {
                        DescagarArchivo(urlFTP);
                    }
                    else { return; } //BREAK DEL METODO
                }
                catch (Exception e1) { MessageBox.Show(e1.Message); }
            }
            else
            {
                System.Windows.MessageBox.Show("No tiene acceso a internet, Acualize Manualmente", "Info");
            }
        }

        //METODO QUE VALIDA QUER LA URL ESTE HABILITADA
        //Devuelve trur si es valido
        private bool UrlValido(string url)
        {
            bool resultado = false;
            WebResponse response = null;
            try
            {
                WebRequest request = WebRequest.Create(url);
                response = request.GetResponse(); //RETORNA MENSAJE DE ERROR DE URL O DE RED
                resultado = true;
            }
            catch (Exception ex)
            {
                MessageBox.Show("No se encontro el archivo FTP, verifique que el numero de la version exista -"+ex.Message, "Actualizador");
                resultado = false;
            }
            finally
            {
                if (response != null) { response.Close(); }
            }
            return resultado;
        }

        //METODO PARA DESCARGAR EL ARCHIVO SELECCIONADO
        public void DescagarArchivo(string url)
        {
            urlWindows = Environment.GetEnvironmentVariable("TEMP") + @"\" + nombreAchivoWindows;
            if (System.IO.File.Exists(urlWindows))
            {
                File.Delete(urlWindows);
            }
            // INICIA HILO PARA DESCARGAR ARCHIVOS DE URL
            backgroundWorker1.RunWorkerAsync();
        }

        //PARA INICIAR EL INSTALADOR
        private void Instalar()
        {
            FileInfo fi = new FileInfo(urlWindows);
            long size = fi.Length;
            if (MaxValor > 0 && size != MaxValor)
            {
                MessageBox.Show(string.Format("La descarga quedó incompleta ({0} de {1} bytes). ", size, MaxValor) +
                    "Verifique su conexión a internet y reintente.", "Descarga incompleta");
                try { System.IO.File.Delete(urlWindows); } catch { }
                return;
            }

            if (size <= 100)
            {
                MessageBox.Show("Archivo Corrupto", "Info");
                return;
            }

            // Se lanza el instalador y se deja corriendo en segundo plano.
            try
            {
                Process.Start(new ProcessStartInfo
                {
                    FileName = "msiexec.exe",
                    Arguments = "/i \"" + urlWindows + "\"",
                    UseShellExecute = true
                });
            }
            catch (Exception exMsi)
            {
                MessageBox.Show("No se pudo iniciar el instalador: " + exMsi.Message, "Error");
                return;
            }

            // Deja que el MSI arranque su UI antes de cerrarnos, para que el usuario
            // vea el diálogo "cierre las aplicaciones antes de continuar".
            Thread.Sleep(1000);

            if (argu.Length == 3)
            {
                Application.Current.Shutdown();
            }
        }

        //EJECUTA TAREA DE FORMA ASINCRONA DES BACKGROUN
        private void backgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {
            System.IO.FileStream fs = null;
            _errorDescarga = null;
            try
            {
                System.Net.WebRequest req;
                byte[] readBytes = new byte[65536];
                int iByteSize;
                int i = 0;

                fs = new System.IO.FileStream(urlWindows, System.IO.FileMode.Create, System.IO.FileAccess.Write);
                req = System.Net.WebRequest.Create(urlFTP);
                System.Net.WebResponse response = req.GetResponse();
                MaxValor = response.ContentLength;
                Stream stream_response = response.GetResponseStream();

                do
                {
                    iByteSize = stream_response.Read(readBytes, 0, readBytes.Length);
                    fs.Write(readBytes, 0, iByteSize);
                    i += iByteSize;
                    if (response.ContentLength > i)
                    {
                        backgroundWorker1.ReportProgress(Convert.ToInt32((i)));
                    }
                } while ((iByteSize > 0));

                stream_response.Close();
                fs.Close();
                fs = null;
                backgroundWorker1.ReportProgress((int)MaxValor);

                // Verificar que el tamaño descargado coincida con el Content-Length:
                // si se cortó la red a mitad de camino, el archivo queda incompleto
                // y no debe intentar abrirse como instalador.
                if (MaxValor > 0 && i == MaxValor)
                {
                    update_ok = true;
                }
                else
                {
                    _errorDescarga = string.Format("Descarga incompleta: {0} de {1} bytes", i, MaxValor);
                }

            }
            catch (Exception ex)
            {
                _errorDescarga = ex.Message;
                backgroundWorker1.ReportProgress((int)MaxValor);

                if (fs != null)
                {
                    fs.Close();
                    fs = null;
                }
            }
        }

        // EVENTO PARA RECIBIR LOS DATOS DE DESCARGA Y PROGESO DESDE BACKGROUND
        private void backgroundWorker1_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            Progreso?.Invoke(this, new Parametros { MaxValor = this.MaxValor, ValorActual = e.ProgressPercentage });
        }
        private void backgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (update_ok)
            {
                Instalar();
            }
            else
            {
                string extra = string.IsNullOrEmpty(_errorDescarga) ? "" : "\n\nDetalle: " + _errorDescarga;
                MessageBox.Show("No es posible Realizar Actualizacion, Hagalo Manualmente" + extra, "Info");
            }
        }

        private string _errorDescarga;

        // EVENTO PARA ENVIAR INFOMACION AL FORMLUARIO DE BARRA DE PROGRESO
        public event miFirma Progreso;
    }

    public class Parametros : System.EventArgs
    {
        private long _maxValor;
        private long _valorActual;

        public long MaxValor
        {
            get { return _maxValor; }
            set { _maxValor = value; }
        }

        public long ValorActual
        {
            get { return _valorActual; }
            set { _valorActual = value; }
        }
    }
}
#pragma warning restore CS1591
