/*
 * Runs a three-step password recovery for the login. In step 1 the email is sent to the backend to
 * request a code. In step 2 the code is only checked for length and stored. In step 3 the email,
 * the code and the new password go to the backend together. Paso moves forward only after its
 * checks pass or the backend succeeds. Completado marks the final success. Mensaje keeps the
 * latest text, which also appears as a balloon, and Enviando is true during backend calls.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

/// <summary>Flujo de recuperación de contraseña del login.</summary>
public sealed partial class RecuperarPasswordViewModel : ObservableObject
{
    private readonly IApi1Service _api1;
    private readonly IBalloonService _balloons;
    private readonly ILoggerService _log;

    /// <summary>1: correo, 2: código, 3: nueva password.</summary>
    [ObservableProperty] private int _paso = 1;
    [ObservableProperty] private string _correo = "";
    [ObservableProperty] private string _codigo = "";
    [ObservableProperty] private string _nuevaPassword = "";
    [ObservableProperty] private string _repitaPassword = "";
    [ObservableProperty] private bool _enviando;
    [ObservableProperty] private string _mensaje = "";
    [ObservableProperty] private bool _completado;

    public RecuperarPasswordViewModel(IApi1Service api1, IBalloonService balloons, ILoggerService log)
    {
        _api1 = api1;
        _balloons = balloons;
        _log = log;
    }

    [RelayCommand]
    private async Task EnviarCorreoAsync()
    {
        // A blank or unparsable email keeps the flow at step 1 without calling the backend.
        if (string.IsNullOrWhiteSpace(Correo) || !EsCorreoValido(Correo))
        {
            Mensaje = "Ingresa un correo válido.";
            _balloons.Alerta(Mensaje, 4500);
            return;
        }
        Enviando = true;
        try
        {
            (var ok, var msg) = await _api1.SolicitarRecuperarPasswordAsync(Correo);
            // The backend message is shown whether the request succeeds or fails.
            Mensaje = msg;
            if (ok)
            {
                _balloons.Info("Código enviado a " + Correo, 3500);
                _log.Info("RecuperarPassword", "solicitud enviada al backend.");
                // Paso advances only on success. On failure it stays at 1 so the user can resend.
                Paso = 2;
            }
            else
            {
                _balloons.Error(msg, 5500);
                _log.Warn("RecuperarPassword", $"solicitud rechazada: {msg}");
            }
        }
        finally { Enviando = false; }
    }

    [RelayCommand]
    private void ValidarCodigo()
    {
        // Only the length is checked here, and the backend is not called. For example, "12345" is
        // rejected and "123456" moves to step 3. The code is first verified when
        // GuardarPasswordAsync sends it.
        if (string.IsNullOrWhiteSpace(Codigo) || Codigo.Length < 6)
        {
            Mensaje = "El código debe tener 6 dígitos.";
            _balloons.Alerta(Mensaje, 4500);
            return;
        }
        Mensaje = "Código guardado. Define tu nueva contraseña.";
        Paso = 3;
    }

    [RelayCommand]
    private async Task GuardarPasswordAsync()
    {
        // The match check runs before the length check, so mismatched passwords report a mismatch
        // even when both are short.
        if (NuevaPassword != RepitaPassword)
        {
            Mensaje = "Las contraseñas no coinciden.";
            _balloons.Alerta(Mensaje, 4500);
            return;
        }
        // For example, "abc12" (5 characters) is rejected.
        if (NuevaPassword.Length < 6)
        {
            Mensaje = "La contraseña debe tener al menos 6 caracteres.";
            _balloons.Alerta(Mensaje, 4500);
            return;
        }
        Enviando = true;
        try
        {
            (var ok, var msg) = await _api1.ConfirmarRecuperarPasswordAsync(Correo, Codigo, NuevaPassword);
            Mensaje = msg;
            if (ok)
            {
                // Paso is left at 3, and Completado alone signals that the flow has finished.
                Completado = true;
                _balloons.Exito("Contraseña actualizada correctamente.", 3500);
                _log.Info("RecuperarPassword", "confirmado.");
            }
            else
            {
                _balloons.Error(msg, 5500);
                _log.Warn("RecuperarPassword", $"confirmacion rechazada: {msg}");
            }
        }
        finally { Enviando = false; }
    }

    // Usa la validación del sistema (System.Net.Mail.MailAddress).
    private static bool EsCorreoValido(string s)
    {
        // The MailAddress constructor throws on text it cannot parse, and any exception here means
        // the email is invalid.
        try { _ = new System.Net.Mail.MailAddress(s); return true; }
        catch { return false; }
    }
}
