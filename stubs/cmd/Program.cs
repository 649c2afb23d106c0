// Stand-in de cmd.exe de Windows: "cmd /c <comando>" corre <comando> con /bin/sh -c y devuelve su código de salida.
// Lo usa DorriRex CmdCommands.ExecuteCommand (Process.Start("cmd", "/c " + comando)). El ejecutable queda en
// stubs/bin/cmd; stubs/bin va en PATH.
using System.Diagnostics;

namespace Cmd;

public static class Program
{
    public static int Main(string[] args)
    {
        if (args.Length == 0 || !string.Equals(args[0], "/c", StringComparison.OrdinalIgnoreCase))
        {
            Console.Error.WriteLine("Uso: cmd /c <comando>");
            return 1;
        }

        // Un solo argumento es el comando entero (cmd /c "..."). Si vienen separados, los que traían espacios venían
        // entre comillas y se las devuelve.
        var comando = args.Length == 2
            ? args[1]
            : string.Join(" ", args.Skip(1).Select(a => a.Length == 0 || a.Any(char.IsWhiteSpace) ? "\"" + a + "\"" : a));
        var inicio = new ProcessStartInfo("/bin/sh") { UseShellExecute = false };
        inicio.ArgumentList.Add("-c");
        inicio.ArgumentList.Add(comando);
        using var proceso = Process.Start(inicio);
        proceso.WaitForExit();
        return proceso.ExitCode;
    }
}
