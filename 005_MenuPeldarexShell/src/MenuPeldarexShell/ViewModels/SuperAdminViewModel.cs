/*
 * Loads every instance the session token can see into a private full list and copies the entries
 * that match the filter text into the bound collection. It also lets the user delete or
 * connection-test the selected instance, create a local draft, save it, or reload. Every command
 * except Volver and Crear goes through the service with the session token. All service-backed
 * commands, and Crear, return at once when the token is empty. A draft is marked by IdContrato 0,
 * and GuardarAsync uses that to choose between create and update.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.ViewModels
{
    public sealed partial class SuperAdminViewModel : ObservableObject
    {
        private readonly IInstanciasService _service;
        private readonly SesionUsuario _sesion;
        private readonly INavigationService _nav;
        /// <summary>
        /// Holds the unfiltered result of the last load plus any local drafts, and AplicarFiltro
        /// rebuilds InstanciasFiltradas from it.
        /// </summary>
        private readonly System.Collections.Generic.List<Instancia> _todas = new();

        public ObservableCollection<Instancia> InstanciasFiltradas { get; } = new();

        /// <summary>
        /// Each change to Filtro re-runs AplicarFiltro through OnFiltroChanged.
        /// </summary>
        [ObservableProperty] private string _filtro = string.Empty;
        /// <summary>
        /// Changing the selection re-evaluates whether Eliminar, Comprobar and Guardar can run.
        /// </summary>
        [ObservableProperty]
        [NotifyCanExecuteChangedFor(nameof(EliminarCommand))]
        [NotifyCanExecuteChangedFor(nameof(ComprobarCommand))]
        [NotifyCanExecuteChangedFor(nameof(GuardarCommand))]
        private Instancia? _instanciaSeleccionada;
        [ObservableProperty] private string _mensaje = string.Empty;
        [ObservableProperty] private bool _cargando;

        public SuperAdminViewModel(IInstanciasService service, SesionUsuario sesión, INavigationService nav)
        {
            _service = service;
            _sesion = sesión;
            _nav = nav;
            // Starts the first load without awaiting it, so the constructor returns before the
            // list is filled.
            _ = CargarAsync();
        }

        partial void OnFiltroChanged(string value) => AplicarFiltro();

        [RelayCommand]
        private async Task CargarAsync()
        {
            // With no token nothing is cleared or loaded, and the current list stays.
            if (string.IsNullOrEmpty(_sesion.Token)) return;
            Cargando = true;
            try
            {
                // The full list is emptied before the await, so any unsaved draft from CrearAsync
                // is dropped on every reload.
                _todas.Clear();
                var lista = await _service.ListarAsync(_sesion.Token);
                foreach (var it in lista) _todas.Add(it);
                AplicarFiltro();
                // The count comes from the service result, not from the filtered view.
                Mensaje = $"{lista.Count} instancia(s) cargadas.";
            }
            finally { Cargando = false; }
        }

        private void AplicarFiltro()
        {
            InstanciasFiltradas.Clear();
            // The filter is trimmed and an empty result shows everything. Text matches RazonSocial
            // or Servidor case-insensitively, or any digits of IdContrato, so "12" matches
            // contract 3120.
            var f = (Filtro ?? "").Trim();
            var items = _todas.AsEnumerable();
            if (!string.IsNullOrEmpty(f))
            {
                items = items.Where(i =>
                    i.RazonSocial.Contains(f, System.StringComparison.OrdinalIgnoreCase) ||
                    i.Servidor.Contains(f, System.StringComparison.OrdinalIgnoreCase) ||
                    i.IdContrato.ToString().Contains(f));
            }
            foreach (var it in items) InstanciasFiltradas.Add(it);
        }

        [RelayCommand(CanExecute = nameof(HayInstanciaSeleccionada))]
        private async Task EliminarAsync()
        {
            if (InstanciaSeleccionada is null || string.IsNullOrEmpty(_sesion.Token)) return;
            var resp = MensajesUI.Confirmar($"Eliminar la instancia '{InstanciaSeleccionada.RazonSocial}' (Contrato {InstanciaSeleccionada.IdContrato})?", "Confirmar eliminación");
            // Only an explicit Yes continues.
            if (resp != MessageBoxResult.Yes) return;

            Cargando = true;
            try
            {
                var ok = await _service.EliminarAsync(_sesion.Token, InstanciaSeleccionada.IdContrato);
                Mensaje = ok ? "Instancia eliminada correctamente." : "No se pudo eliminar la instancia.";
                // Reloads only on success so the deleted row disappears.
                if (ok) await CargarAsync();
            }
            finally { Cargando = false; }
        }

        [RelayCommand(CanExecute = nameof(HayInstanciaSeleccionada))]
        private async Task ComprobarAsync()
        {
            if (InstanciaSeleccionada is null || string.IsNullOrEmpty(_sesion.Token)) return;
            Cargando = true;
            try
            {
                var ok = await _service.ComprobarConexionAsync(_sesion.Token, InstanciaSeleccionada.IdContrato);
                Mensaje = ok
                    ? $"Conexión OK con '{InstanciaSeleccionada.RazonSocial}'."
                    : $"Falla la conexión con '{InstanciaSeleccionada.RazonSocial}'.";
            }
            finally { Cargando = false; }
        }

        [RelayCommand]
        private void Volver() => _nav.NavigateTo<ModulosView>();

        [RelayCommand]
        private async Task CrearAsync()
        {
            if (string.IsNullOrEmpty(_sesion.Token)) return;
            // The draft exists only locally until saved, and IdContrato 0 tells GuardarAsync to
            // create rather than update.
            var nueva = new Instancia
            {
                IdContrato = 0,
                RazonSocial = "Nueva Instancia",
                Servidor = "",
                BaseDatos = "",
                Usuario = "sa",
                Activo = true,
                Estado = "Nuevo"
            };
            _todas.Add(nueva);
            AplicarFiltro();
            InstanciaSeleccionada = nueva;
            Mensaje = "Edita los campos y presiona Guardar.";
            // Awaits a completed task only to keep the async signature.
            await Task.CompletedTask;
        }

        [RelayCommand(CanExecute = nameof(HayInstanciaSeleccionada))]
        private async Task GuardarAsync()
        {
            if (InstanciaSeleccionada is null || string.IsNullOrEmpty(_sesion.Token)) return;
            Cargando = true;
            try
            {
                bool ok;
                // Contract 0 means a draft never stored, and any other value updates an existing
                // instance.
                if (InstanciaSeleccionada.IdContrato == 0)
                {
                    ok = await _service.CrearAsync(_sesion.Token, InstanciaSeleccionada);
                }
                else
                {
                    ok = await _service.ActualizarAsync(_sesion.Token, InstanciaSeleccionada);
                }
                Mensaje = ok ? "Instancia guardada." : "No se pudo guardar la instancia.";
                // The reload replaces the local draft with the server's copy.
                if (ok) await CargarAsync();
            }
            finally { Cargando = false; }
        }

        [RelayCommand]
        private async Task SincronizarAsync()
        {
            await CargarAsync();
            // Overwrites CargarAsync's count message, and is set even when the load returned early
            // for lack of a token.
            Mensaje = "Sincronización completa.";
        }

        /// <summary>
        /// Eliminar, Comprobar and Guardar need a selection and no load in progress.
        /// </summary>
        private bool HayInstanciaSeleccionada() => InstanciaSeleccionada is not null && !Cargando;
    }
}
