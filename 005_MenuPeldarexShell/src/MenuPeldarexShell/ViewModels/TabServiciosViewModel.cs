/*
 * Lists the available services and opens a configuration dialog for the one selected. For the
 * notifier, the command resolves its view model from the service provider and fills it with the
 * RUT and name of the company selected in the session. It then shows the window modally. Any error
 * on this path is logged and shown to the user.
 */
using System;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;
using System.Windows;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class TabServiciosViewModel : ObservableObject
{
    private readonly IServiceProvider _services;
    private readonly SesionUsuario _sesion;
    private readonly ILoggerService _log;

    public string[] Servicios { get; } = { "NOTIFICADOR DE RECAUDO DIARIO" };

    [ObservableProperty] private string _servicioSeleccionado = "NOTIFICADOR DE RECAUDO DIARIO";
    [ObservableProperty] private string _mensaje = "";

    public TabServiciosViewModel(IServiceProvider services, SesionUsuario sesión, ILoggerService log)
    {
        _services = services;
        _sesion = sesión;
        _log = log;
    }

    [RelayCommand]
    private void Configurar()
    {
        // Only one service is offered; any other value shows an informational message.
        if (ServicioSeleccionado == "NOTIFICADOR DE RECAUDO DIARIO")
        {
            AbrirNotificador();
        }
        else
        {
            MensajesUI.Info("Servicio no disponible.", "Asistente");
        }
    }

    private void AbrirNotificador()
    {
        try
        {
            // A missing registration leaves vm null, so the next line throws, and the catch below
            // reports it.
            var vm = (NotificadorRecaudoViewModel)_services.GetService(typeof(NotificadorRecaudoViewModel))!;
            // With no company selected, the text "0" is parsed, and text that does not parse also
            // gives 0.
            vm.RutConexion = long.TryParse(_sesion.EmpresaSeleccionada?.RutCliente.ToString() ?? "0", out var r) ? r : 0;
            vm.NombreEmpresa = _sesion.EmpresaSeleccionada?.RazonSocial ?? "";
            
            var win = new NotificadorRecaudoWindow(vm);
            // ShowDialog blocks until the window closes, so the log entry is written after the
            // dialog ends.
            WindowOwnerHelper.ConOwnerSeguro(win).ShowDialog();
            _log.Info("TabServicios", "Notificador Recaudo abierto.");
        }
        catch (Exception ex)
        {
            _log.Error("TabServicios.AbrirNotificador", "fallo", ex);
            MensajesUI.Alerta("Estimado usuario, ha ocurrido un error. " + ex.Message, "Asistente");
        }
    }
}
