/*
 * Checks a user and password through the auth service and accepts them only when the returned
 * token's user type is SUPER. The result is reported through the Aceptado or Cancelado flags.
 * Procesando stays true for the whole await and is reset in the finally block, even if the call
 * throws.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;
using System;
using System.Threading.Tasks;

namespace MenuPeldarexShell.ViewModels;

/// <summary>
/// Diálogo challenge: sólo acepta usuarios SUPER.
/// </summary>
public sealed partial class ChallengeViewModel : ObservableObject
{
    private readonly IAuthService _auth;
    private readonly ILoggerService _log;

    [ObservableProperty] private bool _procesando;
    [ObservableProperty] private bool _aceptado;
    [ObservableProperty] private bool _cancelado;

    /// <summary>Motivo opcional que se inyecta desde fuera (ej. "Se requiere usuario SUPER").</summary>
    [ObservableProperty] private string _motivo = "";

    [ObservableProperty] private string _usuario = "";
    [ObservableProperty] private string _clave = "";

    public ChallengeViewModel(IAuthService auth, ILoggerService log)
    {
        _auth = auth;
        _log = log;
    }

    [RelayCommand]
    private async Task AceptarAsync()
    {
        // Blank or whitespace-only fields stop the command before the service is called, so
        // Procesando never changes.
        if (string.IsNullOrWhiteSpace(Usuario) || string.IsNullOrWhiteSpace(Clave))
        {
            MensajesUI.Alerta("Ingresa usuario y contraseña.", "Asistente");
            return;
        }

        Procesando = true;
        try
        {
            var result = await _auth.IngresarAsync(Usuario, Clave);
            // A null result, a failed flag and an empty token are all handled as bad credentials.
            // Both fields are cleared, and neither Aceptado nor Cancelado is set.
            if (result == null || !result.Exito || string.IsNullOrEmpty(result.Token))
            {
                _log.Warn("Challenge", "Auth fallida — credencial incorrecta.");
                MensajesUI.Error("Error de autenticación.", "Error");
                Limpiar();
                return;
            }

            // El tipo de usuario se extrae del payload del JWT.
            var tipo = JwtHelper.ObtenerTipoUsuario(result.Token);
            // The comparison ignores case, so "super" passes. A null type fails.
            if (!string.Equals(tipo, "SUPER", StringComparison.OrdinalIgnoreCase))
            {
                _log.Warn("Challenge", $"Usuario no es SUPER (tipo={tipo}). Acceso denegado.");
                MensajesUI.Alerta("Estimado usuario usted no cuenta con los permisos suficientes para ingresar a este panel.", "Asistente");
                // Valid credentials of a different user type end the challenge as cancelled, and
                // the typed fields are kept.
                Cancelado = true;
                return;
            }

            _log.Info("Challenge", "SUPER aceptado.");
            Aceptado = true;
        }
        finally
        {
            Procesando = false;
        }
    }

    [RelayCommand]
    private void Cancelar()
    {
        Cancelado = true;
    }

    /// <summary>
    /// Clears only the credential fields; Motivo and the outcome flags are left as they are.
    /// </summary>
    private void Limpiar()
    {
        Usuario = "";
        Clave = "";
    }
}
