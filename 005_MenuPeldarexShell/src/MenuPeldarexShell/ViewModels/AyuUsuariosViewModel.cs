/*
 * Helper view model for picking a user. The caller sets the search parameters and calls
 * FiltrarAsync, which asks the user service for matches and fills Usuarios. After the view sets
 * Seleccionado, ConfirmarSeleccion copies that user's login and ids into three outputs the caller
 * then reads.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using CommunityToolkit.Mvvm.ComponentModel;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuUsuariosViewModel : ObservableObject
{
    private readonly IUsuariosService _usuarios;

    // Resultado de la ayuda
    public string UsuarioBuscar { get; private set; } = "";
    public int IdUsuarioEmpresa { get; private set; } = 0;
    public int IdContratoUsuarioEmpresa { get; private set; } = 0;

    // Parametros de busqueda
    public bool EsSuper { get; set; } = false;
    public bool EsAdmin { get; set; } = false;
    public string LoginActual { get; set; } = "";
    public long RutConexion { get; set; } = 0;
    public long RutClienteBuscar { get; set; } = 0;
    [ObservableProperty] private string _busqueda = "";
    [ObservableProperty] private int _columnaBusqueda = -1;
    [ObservableProperty] private bool _cargando = false;
    [ObservableProperty] private string _mensaje = "";

    public ObservableCollection<UsuarioItem> Usuarios { get; } = new();
    [ObservableProperty] private UsuarioItem? _seleccionado;

    public AyuUsuariosViewModel(IUsuariosService usuarios)
    {
        _usuarios = usuarios;
    }

    /// <summary>
    /// Consulta el servicio de usuarios y llena la lista.
    /// </summary>
    public async Task FiltrarAsync()
    {
        Cargando = true;
        try
        {
            // The list is cleared before the query is awaited, so the view shows an empty list
            // while waiting. It also stays empty if the call throws.
            Usuarios.Clear();
            // All search parameters are passed to the service exactly as set, including the
            // default column value of -1.
            var lista = await _usuarios.ListarAsync(
                EsSuper, EsAdmin, LoginActual, RutConexion,
                RutClienteBuscar, Busqueda, ColumnaBusqueda);
            foreach (var u in lista) Usuarios.Add(u);
        }
        finally { Cargando = false; }
    }

    /// <summary>
    /// Setea los tres outputs publicos segun el usuario elegido.
    /// </summary>
    public void ConfirmarSeleccion()
    {
        // With no selection the outputs keep their previous values, which start as an empty string
        // and zeros.
        if (Seleccionado == null) return;
        UsuarioBuscar = Seleccionado.Login;
        IdUsuarioEmpresa = Seleccionado.IdUsuario;
        IdContratoUsuarioEmpresa = Seleccionado.IdContrato;
    }
}
