/*
 * Writes timestamped log lines to one file per day under the user's roaming application data
 * folder. When the logger is created, it deletes log files whose last write is older than 30 days.
 * Info, Warn and Error all go through Escribir, which picks the file name from the current date
 * and appends under a per-instance lock. Every I/O failure is swallowed, so logging calls never
 * throw to the caller.
 */
using System.IO;
using System.Text;

namespace MenuPeldarexShell.Services;

public sealed class LoggerService : ILoggerService
{
    private readonly string _carpeta;
    private readonly object _lock = new();
    private const int RetencionDias = 30;

    public LoggerService()
    {
        _carpeta = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
            "Peldarex", "MenuShell", "logs");
        // If creating the folder fails, later appends fail too and are silently ignored inside
        // Escribir.
        try { Directory.CreateDirectory(_carpeta); } catch { }
        LimpiarLogsViejos();
    }

    private void LimpiarLogsViejos()
    {
        try
        {
            if (!Directory.Exists(_carpeta)) return;
            // Files are judged by last write time, so a menu-*.log written 31 days ago is deleted
            // and one from 29 days ago is kept.
            var corte = DateTime.Now.AddDays(-RetencionDias);
            foreach (var path in Directory.GetFiles(_carpeta, "menu-*.log"))
            {
                try
                {
                    var fecha = File.GetLastWriteTime(path);
                    if (fecha < corte) File.Delete(path);
                }
                catch { }
            }
        }
        catch { }
    }

    public void Info(string source, string mensaje) => Escribir("INFO", source, mensaje);
    public void Warn(string source, string mensaje) => Escribir("WARN", source, mensaje);

    public void Error(string source, string mensaje, Exception? ex = null)
    {
        var sb = new StringBuilder(mensaje);
        if (ex != null)
        {
            // The stack trace is flattened to a single line with frames joined by " <- ", so each
            // entry stays one line in the file.
            sb.Append(" | ").Append(ex.GetType().Name).Append(": ").Append(ex.Message);
            if (!string.IsNullOrEmpty(ex.StackTrace))
                sb.Append(" | stack=").Append(ex.StackTrace!.Replace("\r", "").Replace("\n", " <- "));
        }
        Escribir("ERROR", source, sb.ToString());
    }

    private void Escribir(string nivel, string source, string mensaje)
    {
        try
        {
            var path = Path.Combine(_carpeta, $"menu-{DateTime.Now:yyyyMMdd}.log");
            // The level is left-aligned in five characters, so INFO, WARN and ERROR line up in the
            // same column.
            var linea = $"{DateTime.Now:yyyy-MM-dd HH:mm:ss.fff} [{nivel,-5}] {source}: {mensaje}{Environment.NewLine}";
            // The lock keeps concurrent appends from this instance from interleaving in the daily
            // file.
            lock (_lock) File.AppendAllText(path, linea, Encoding.UTF8);
        }
        catch { }
    }
}
