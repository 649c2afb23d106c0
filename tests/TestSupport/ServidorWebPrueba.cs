// Arranca el stand-in de servicios web (stubs/WebApis: ingreso OBUS y Api1) para una corrida de pruebas, en un puerto
// libre y contra el stand-in de SQL Server compartido (ServidorSqlPrueba.Compartido); Dispose lo detiene.
using System;
using System.Diagnostics;
using System.IO;

namespace TestSupport
{
    public sealed class ServidorWebPrueba : IDisposable
    {
        private static readonly object bloqueo = new object();
        private static ServidorWebPrueba compartido;

        public int Puerto { get; private set; }
        public int Pid { get; private set; }

        /// <summary>"http://127.0.0.1:PUERTO", la URL base para [OBUS] URL y [API1] URL.</summary>
        public string Url => "http://127.0.0.1:" + Puerto;

        /// <summary>El archivo donde el stand-in anota los correos de recuperación de clave que "envía".</summary>
        public string Correos { get; private set; }

        /// <summary>Un servidor para toda la corrida (se detiene al terminar el proceso).</summary>
        public static ServidorWebPrueba Compartido
        {
            get
            {
                lock (bloqueo)
                {
                    if (compartido == null)
                    {
                        compartido = Iniciar(ServidorSqlPrueba.Compartido);
                        AppDomain.CurrentDomain.ProcessExit += (s, e) => compartido.Dispose();
                        AppDomain.CurrentDomain.DomainUnload += (s, e) => compartido.Dispose();
                    }
                    return compartido;
                }
            }
        }

        public static ServidorWebPrueba Iniciar(ServidorSqlPrueba sql)
        {
            var puerto = ServidorSqlPrueba.PuertoLibre();
            var log = Path.Combine(sql.CarpetaDatos, "webapis.log");
            var correos = Path.Combine(sql.CarpetaDatos, "correos.txt");
            var pid = ServidorSqlPrueba.Arrancar(ServidorSqlPrueba.RaizRepositorio(), Path.Combine("stubs", "WebApis", "start.sh"),
                                                 puerto + " " + sql.Servidor + " \"" + log + "\" --clave prueba --correos \"" + correos + "\"", "WebApis");
            return new ServidorWebPrueba { Puerto = puerto, Pid = pid, Correos = correos };
        }

        public void Dispose()
        {
            if (Pid == 0) return;
            try { Process.GetProcessById(Pid).Kill(); } catch (Exception) { }
            Pid = 0;
        }
    }
}
