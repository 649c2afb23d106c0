/*
 * Logging contract with three levels; only Error takes an optional exception.
 */
using System;

namespace MenuPeldarexShell.Services;

public interface ILoggerService
{
    void Info(string source, string mensaje);
    void Warn(string source, string mensaje);
    void Error(string source, string mensaje, Exception? ex = null);
}
