// Stand-in de un ejecutable de módulo del ERP (<TargetDir><Nombre>.exe, p. ej. Finanzas.exe), que el menú inicia con
// "<sigla><login>&&&<servidor>&&&<usuario>&&&<clave cifrada>". Anota los argumentos recibidos, una línea por inicio:
// "<nombre del exe><TAB><argumentos>", en el archivo de la variable PELDAREX_MODULO_ARGS o, sin ella, en
// "<exe>.args.txt" junto al ejecutable. register.sh lo copia con el nombre de cada módulo y lo registra.
using System;
using System.IO;
using System.Reflection;

namespace Modulo
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            var exe = Assembly.GetEntryAssembly().Location;
            var archivo = Environment.GetEnvironmentVariable("PELDAREX_MODULO_ARGS");
            if (string.IsNullOrEmpty(archivo)) archivo = exe + ".args.txt";
            File.AppendAllText(archivo, Path.GetFileName(exe) + "\t" + string.Join(" ", args) + Environment.NewLine);
            return 0;
        }
    }
}
