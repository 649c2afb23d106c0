// Arranca el stand-in de servicios web (stubs/WebApis: ingreso OBUS y Api1) para una corrida de pruebas, en un puerto
// libre y contra el stand-in de SQL Server compartido (ServidorSqlPrueba.Compartido); Dispose lo detiene.
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;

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
            var raiz = new DirectoryInfo(Path.GetDirectoryName(typeof(ServidorWebPrueba).Assembly.Location));
            while (raiz != null && !File.Exists(Path.Combine(raiz.FullName, "stubs", "WebApis", "start.sh")))
                raiz = raiz.Parent;
            if (raiz == null) throw new InvalidOperationException("No se encontró stubs/WebApis/start.sh");

            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var puerto = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();

            var log = Path.Combine(sql.CarpetaDatos, "webapis.log");
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(raiz.FullName, "stubs", "WebApis", "start.sh") + "\" " + puerto + " " +
                                                   sql.Servidor + " \"" + log + "\" --clave prueba")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                WorkingDirectory = raiz.FullName
            };
            using (var p = Process.Start(psi))
            {
                var salida = p.StandardOutput.ReadToEnd();
                var errores = p.StandardError.ReadToEnd();
                p.WaitForExit();
                var lineas = salida.Trim().Split('\n');
                if (p.ExitCode != 0 || !int.TryParse(lineas[lineas.Length - 1].Trim(), out var pid))
                    throw new InvalidOperationException("No arrancó WebApis: " + salida + errores);
                return new ServidorWebPrueba { Puerto = puerto, Pid = pid };
            }
        }

        public void Dispose()
        {
            if (Pid == 0) return;
            try { Process.GetProcessById(Pid).Kill(); } catch (Exception) { }
            Pid = 0;
        }
    }
}
