// Arranca el sustituto de SQL Server (stubs/SqlServer) para una corrida de pruebas: puerto libre, carpeta de datos
// nueva en /tmp con el esquema de db/*.sql cargado; Dispose lo detiene y borra la carpeta.
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;

namespace TestSupport
{
    public sealed class ServidorSqlPrueba : IDisposable
    {
        private static readonly object bloqueo = new object();
        private static ServidorSqlPrueba compartido;

        public int Puerto { get; private set; }
        public int Pid { get; private set; }
        public string CarpetaDatos { get; private set; }

        /// <summary>"127.0.0.1,PUERTO", para Data Source.</summary>
        public string Servidor => "127.0.0.1," + Puerto;

        /// <summary>Un servidor para toda la corrida (se detiene al terminar el proceso).</summary>
        public static ServidorSqlPrueba Compartido
        {
            get
            {
                lock (bloqueo)
                {
                    if (compartido == null)
                    {
                        compartido = Iniciar();
                        AppDomain.CurrentDomain.ProcessExit += (s, e) => compartido.Dispose();
                        AppDomain.CurrentDomain.DomainUnload += (s, e) => compartido.Dispose();
                    }
                    return compartido;
                }
            }
        }

        public string CadenaConexion(string catalogo = "master")
        {
            return "Data Source=" + Servidor + ";Initial Catalog=" + catalogo + ";User ID=sa;Password=prueba;Connect Timeout=15";
        }

        public static ServidorSqlPrueba Iniciar()
        {
            var raiz = RaizRepositorio();
            var puerto = PuertoLibre();
            var carpeta = Path.Combine(Path.GetTempPath(), "sqlprueba-" + Guid.NewGuid().ToString("N"));
            var pid = Arrancar(raiz, Path.Combine("stubs", "SqlServer", "start.sh"), puerto + " \"" + carpeta + "\"", "el sustituto de SQL Server");
            return new ServidorSqlPrueba { Puerto = puerto, Pid = pid, CarpetaDatos = carpeta };
        }

        /// <summary>
        /// Corre el script de arranque de un sustituto (que imprime el pid en su última línea) y devuelve ese pid.
        /// </summary>
        internal static int Arrancar(string raiz, string script, string argumentos, string nombre)
        {
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(raiz, script) + "\" " + argumentos)
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true,
                WorkingDirectory = raiz
            };
            using (var p = Process.Start(psi))
            {
                var salida = p.StandardOutput.ReadToEnd();
                var errores = p.StandardError.ReadToEnd();
                p.WaitForExit();
                var lineas = salida.Trim().Split('\n');
                if (p.ExitCode != 0 || !int.TryParse(lineas[lineas.Length - 1].Trim(), out var pid))
                    throw new InvalidOperationException("No arrancó " + nombre + ": " + salida + errores);
                return pid;
            }
        }

        public void Dispose()
        {
            if (Pid == 0) return;
            try { Process.GetProcessById(Pid).Kill(); } catch (Exception) { }
            Pid = 0;
            try { Directory.Delete(CarpetaDatos, true); } catch (Exception) { }
        }

        internal static int PuertoLibre()
        {
            var l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            var puerto = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return puerto;
        }

        internal static string RaizRepositorio()
        {
            var dir = new DirectoryInfo(Path.GetDirectoryName(typeof(ServidorSqlPrueba).Assembly.Location));
            while (dir != null && !File.Exists(Path.Combine(dir.FullName, "stubs", "SqlServer", "start.sh")))
                dir = dir.Parent;
            if (dir == null) throw new InvalidOperationException("No se encontró stubs/SqlServer/start.sh");
            return dir.FullName;
        }
    }
}
