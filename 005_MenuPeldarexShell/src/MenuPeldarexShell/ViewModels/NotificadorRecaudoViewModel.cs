/*
 * Manages a company's recaudo notifier subscriptions. It lists them for RutConexion, adds one from
 * the form fields Email, Nombre and Hora, and deletes or toggles the selected row. Every command
 * that changes data calls the service and then reloads the list through CargarAsync, so the grid
 * shows the service's state after each change. RutConexion and NombreEmpresa are read when a
 * command runs, so they should be set before loading or adding. Trabajando is true while a service
 * call is pending.
 */
using System.Collections.ObjectModel;
using System.Text.RegularExpressions;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

/// <summary>Administrador de suscripciones al notificador de recaudo.</summary>
public sealed partial class NotificadorRecaudoViewModel : ObservableObject
{
    private readonly INotificadorRecaudoService _svc;

    public NotificadorRecaudoViewModel(INotificadorRecaudoService svc)
    {
        _svc = svc;
    }

    /// <summary>RUT activo.</summary>
    public long RutConexion { get; set; }
    /// <summary>Nombre de la empresa activa.</summary>
    public string NombreEmpresa { get; set; } = "";

    /// <summary>
    /// Only CargarAsync fills this collection, and it clears it first, so repeated loads do not
    /// duplicate rows.
    /// </summary>
    public ObservableCollection<NotificadorSubscripcion> Subscripciones { get; } = new();

    [ObservableProperty] private string _email = "";
    [ObservableProperty] private string _nombre = "";
    /// <summary>
    /// A default hour of 23, which Nuevo also restores.
    /// </summary>
    [ObservableProperty] private short _hora = 23;
    [ObservableProperty] private bool _trabajando;
    [ObservableProperty] private NotificadorSubscripcion? _seleccionada;

    public async Task CargarAsync()
    {
        Trabajando = true;
        try
        {
            // The collection is cleared before the await, so the list stays empty while the
            // service responds.
            Subscripciones.Clear();
            foreach (var s in await _svc.ListarAsync(RutConexion))
                Subscripciones.Add(s);
        }
        finally { Trabajando = false; }
    }

    [RelayCommand]
    private void Nuevo()
    {
        Email = "";
        Nombre = "";
        Hora = 23;
    }

    [RelayCommand]
    private async Task AgregarAsync()
    {
        // A null Email is treated as empty, which fails validation.
        if (!ValidarMailRfc5322((Email ?? "").ToLowerInvariant()))
        {
            MensajesUI.Alerta("Error. El campo email no tiene el formato correcto.", "Asistente");
            return;
        }

        // An empty name is replaced by "Usuario".
        var nombre = string.IsNullOrEmpty(Nombre) ? "Usuario" : Nombre;
        Trabajando = true;
        try
        {
            // RazonSocial holds the upper-cased company name. UltimoEnvio is the current local
            // time, and new subscriptions start active.
            var ok = await _svc.InsertarAsync(new NotificadorSubscripcion
            {
                Email = Email ?? "",
                Hora = Hora,
                Nombre = nombre,
                RazonSocial = (NombreEmpresa ?? "").ToUpperInvariant(),
                Rut = RutConexion,
                UltimoEnvio = DateTime.Now,
                Activo = true,
            });
            // On failure the form is kept so the user can retry. The list reloads in either case.
            if (!ok) MensajesUI.Alerta("Estimado usuario ha ocurrido un error.", "Asistente");
            else Nuevo();
            await CargarAsync();
        }
        finally { Trabajando = false; }
    }

    [RelayCommand]
    private async Task EliminarAsync()
    {
        if (Seleccionada is null)
        {
            MensajesUI.Alerta("Debe seleccionar la fila que desea eliminar", "Asistente");
            return;
        }
        // The row is captured before any await, so the row deleted is the one shown in the
        // confirmation, even if the selection changes during the reload.
        var s = Seleccionada;
        var r = MensajesUI.Confirmar(
            $"Eliminar subscripción:{Environment.NewLine} Email: {s.Email}{Environment.NewLine} Hora : {s.Hora}.{Environment.NewLine}{Environment.NewLine}¿Estás seguro?",
            "Asistente de eliminación");
        if (r != System.Windows.MessageBoxResult.Yes) return;

        Trabajando = true;
        try
        {
            // A subscription is identified by email, hour and RUT together.
            if (!await _svc.EliminarAsync(s.Email, s.Hora, s.Rut))
                MensajesUI.Alerta("Estimado usuario, ha ocurrido un error.", "Asistente");
            await CargarAsync();
        }
        finally { Trabajando = false; }
    }

    [RelayCommand]
    private async Task ToggleActivoAsync()
    {
        if (Seleccionada is null)
        {
            MensajesUI.Alerta("Debe seleccionar la fila que desea marcar.", "Asistente");
            return;
        }
        var s = Seleccionada;
        Trabajando = true;
        try
        {
            // The service result is not checked here. The reload shows whatever state the service
            // now holds.
            await _svc.ToggleActivoAsync(s.Email, s.Hora, s.Rut);
            await CargarAsync();
        }
        finally { Trabajando = false; }
    }

    /// <summary>
    /// Copies the selected row's email, hour and name into the form fields, so they can be edited
    /// or reused.
    /// </summary>
    [RelayCommand]
    private void Seleccionar()
    {
        if (Seleccionada is null) return;
        Email = Seleccionada.Email;
        Hora = Seleccionada.Hora;
        Nombre = Seleccionada.Nombre;
    }

    private static bool ValidarMailRfc5322(string s)
    {
        if (string.IsNullOrWhiteSpace(s)) return false;
        try
        {
            return Regex.IsMatch(s, @"^[^@\s]+@[^@\s]+\.[^@\s]+$",
                RegexOptions.IgnoreCase, TimeSpan.FromMilliseconds(200));
        }
        catch { return false; }
    }
}
