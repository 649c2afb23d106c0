/*
 * Dialog state for a username and password, where each command only raises the Aceptado or
 * Cancelado flag for the view to read.
 */
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace MenuPeldarexShell.ViewModels;

public sealed partial class AyuCredencialesViewModel : ObservableObject
{
    [ObservableProperty] private string _usuario = "";
    [ObservableProperty] private string _clave = "";
    [ObservableProperty] private bool _aceptado;
    [ObservableProperty] private bool _cancelado;

    [RelayCommand] private void Aceptar() => Aceptado = true;
    [RelayCommand] private void Cancelar() => Cancelado = true;
}
