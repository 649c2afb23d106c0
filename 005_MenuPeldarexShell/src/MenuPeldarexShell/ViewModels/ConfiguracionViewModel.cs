/*
 * Hosts the five configuration tabs, each a view model received through the constructor, and
 * passes the session's admin flags on to the view. The starting tab index depends on the session.
 * Volver returns to the modules view. AbrirCrearEmpresa resolves a company-creation view model
 * from the service provider and shows it in a modal window.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using System;

namespace MenuPeldarexShell.ViewModels;

/// <summary>
/// ViewModel raíz de la vista Configuración. Compone los sub-ViewModels de Tabs
/// (Empresas, Usuarios, Factores, Servicios, Conexiones).
/// </summary>
public sealed partial class ConfiguracionViewModel : ObservableObject
{
    private readonly MenuPeldarexShell.Services.INavigationService _nav;
    /// <summary>
    /// Used only to resolve CrearEmpresaViewModel, and resolved again each time the modal opens.
    /// </summary>
    private readonly System.IServiceProvider _services;
    private readonly MenuPeldarexShell.Models.SesionUsuario _sesion;

    [ObservableProperty]
    private int _tabActivo;

    public TabEmpresasViewModel    TabEmpresas    { get; }
    public TabUsuariosViewModel    TabUsuarios    { get; }
    public TabFactoresViewModel    TabFactores    { get; }
    public TabServiciosViewModel   TabServicios   { get; }
    public TabConexionesViewModel  TabConexiones  { get; }

    /// <summary>
    /// Both flags are read from the session on every access, not copied at construction.
    /// </summary>
    public bool EsSuperAdmin => _sesion.EsSuperAdmin;
    public bool EsAdmin      => _sesion.EsAdmin;

    public ConfiguracionViewModel(
        MenuPeldarexShell.Services.INavigationService nav,
        System.IServiceProvider services,
        MenuPeldarexShell.Models.SesionUsuario sesion,
        TabEmpresasViewModel empresas,
        TabUsuariosViewModel usuarios,
        TabFactoresViewModel factores,
        TabServiciosViewModel servicios,
        TabConexionesViewModel conexiones)
    {
        _nav      = nav;
        _services = services;
        _sesion   = sesion;
        TabEmpresas    = empresas;
        TabUsuarios    = usuarios;
        TabFactores    = factores;
        TabServicios   = servicios;
        TabConexiones  = conexiones;
        // An admin session starts on tab 0, and any other session starts on tab 2.
        TabActivo      = _sesion.EsAdmin ? 0 : 2;
    }

    [RelayCommand]
    private void Volver() => _nav.NavigateTo<MenuPeldarexShell.Views.ModulosView>();

    [RelayCommand]
    private void AbrirCrearEmpresa()
    {
        // Abre el modal de creación de empresa.
        var win = new MenuPeldarexShell.Views.CrearEmpresaWindow(
            (MenuPeldarexShell.ViewModels.CrearEmpresaViewModel)_services.GetService(
                typeof(MenuPeldarexShell.ViewModels.CrearEmpresaViewModel))!);
        // The window goes through WindowOwnerHelper.ConOwnerSeguro before it is shown. ShowDialog
        // blocks this command until the window closes.
        MenuPeldarexShell.Services.WindowOwnerHelper.ConOwnerSeguro(win).ShowDialog();
    }
}
