using System;

namespace MenuPeldarexShell.Services
{
    public interface ILoggerService
    {
        void Info(string source, string mensaje);
        void Warn(string source, string mensaje);
        /// <summary>
        /// Only Error takes an exception, and it may be null.
        /// </summary>
        void Error(string source, string mensaje, Exception? ex = null);
    }
}
