/*
 * Modal picker for contracts. It copies the given contracts once and shows them filtered and
 * sorted by id, highest first. It reports the chosen contract through ContratoElegido with
 * DialogResult true. Each change to Filtro rebuilds ContratosFiltrados from that copy. The button,
 * double-click and Enter all decide the choice through ResolverSeleccionado, so the choice rules
 * live in one place. The window is its own DataContext and raises PropertyChanged for its
 * bindings.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;

namespace MenuPeldarexShell.Views {

    public partial class AyuContratosWindow : Window, INotifyPropertyChanged {

        /// <summary>
        /// Snapshot of the input taken in the constructor. The filter always reads from this full
        /// list, so clearing the filter brings every contract back.
        /// </summary>
        private readonly List<Contrato> _todos;

        public ObservableCollection<Contrato> ContratosFiltrados { get; } = new();

        // ── Cantidad (footer) ───────────────────────
        public int Cantidad => ContratosFiltrados.Count;

        // ── Filtro (LIKE incremental) ───────────────
        private string _filtro = "";
        public string Filtro {
            get => _filtro;
            set {
                if (_filtro == value) return;
                _filtro = value;
                OnPropertyChanged();
                // Every distinct value reapplies the filter at once, so the list follows the text.
                // Assigning the current value again returns early.
                AplicarFiltro();
            }
        }

        // ── Selección ───────────────────────────────
        private Contrato? _contratoElegido;
        public Contrato? ContratoElegido {
            get => _contratoElegido;
            set {
                if (_contratoElegido == value) return;
                _contratoElegido = value;
                OnPropertyChanged();
            }
        }

        public AyuContratosWindow(IEnumerable<Contrato> contratos, Contrato? preseleccionado) {
            InitializeComponent();
            _todos = contratos.ToList();
            DataContext = this;
            AplicarFiltro(); // pobla ContratosFiltrados ordenado por id desc

            if (preseleccionado != null) {
                // Matched by IdContrato, not by reference, so an equal contract from another load
                // still preselects. If no row has that id, the selection stays null.
                ContratoElegido = ContratosFiltrados.FirstOrDefault(c => c.IdContrato == preseleccionado.IdContrato);
            }

            // El cursor queda en el campo del filtro para seguir tipeando
            Loaded += (_, _) => {
                TxtFiltro.Focus();
                Keyboard.Focus(TxtFiltro);
                TxtFiltro.CaretIndex = TxtFiltro.Text.Length;
            };
        }

        private void AplicarFiltro() {
            ContratosFiltrados.Clear();
            // Null-safe and trimmed: a filter of "  abc " searches for "abc", and an all-blank
            // filter shows every contract.
            var f = (_filtro ?? "").Trim();

            IEnumerable<Contrato> q = _todos.AsEnumerable();
            if (!string.IsNullOrEmpty(f)) {
                // A contract matches if the text appears in the company name or RUT ignoring case,
                // or in the id's digits. For example, "12" matches ids 312 and 1203.
                q = q.Where(c =>
                    (c.RazonSocial ?? "").Contains(f, StringComparison.OrdinalIgnoreCase) ||
                    (c.RutCliente ?? "").Contains(f, StringComparison.OrdinalIgnoreCase) ||
                    c.IdContrato.ToString().Contains(f));
            }

            // Descendente por id.
            foreach (var c in q.OrderByDescending(c => c.IdContrato)) {
                ContratosFiltrados.Add(c);
            }

            // Cantidad is computed, so its change must be raised by hand after each rebuild.
            OnPropertyChanged(nameof(Cantidad));
        }

        // ── Resolver el ítem seleccionado ──────────
        private Contrato? ResolverSeleccionado() {
            // Fallback order: the bound selection, then the grid's selected row, then the only
            // remaining row when the filter leaves exactly one. Otherwise the result is null.
            if (ContratoElegido != null) return ContratoElegido;
            if (FindName("DgvContratos") is DataGrid grid && grid.SelectedItem is Contrato sel) return sel;
            if (ContratosFiltrados.Count == 1) return ContratosFiltrados[0];
            return null;
        }

        // ── Eventos ─────────────────────────────────

        private void OnSeleccionarClick(object sender, RoutedEventArgs e) {
            var c = ResolverSeleccionado();
            if (c == null) { MensajesUI.Info("Selecciona un contrato de la lista.", "Contratos"); return; }
            ContratoElegido = c;
            DialogResult = true;
            Close();
        }

        private void OnCancelClick(object sender, RoutedEventArgs e) {
            DialogResult = false;
            Close();
        }

        private void OnGridDoubleClick(object sender, MouseButtonEventArgs e) {
            var c = ResolverSeleccionado();
            // Unlike the button, double-click and Enter do nothing when no contract resolves.
            if (c == null) return;
            ContratoElegido = c;
            DialogResult = true;
            Close();
        }

        private void OnGridKeyDown(object sender, KeyEventArgs e) {
            if (e.Key != Key.Enter) return;
            var c = ResolverSeleccionado();
            if (c == null) return;
            ContratoElegido = c;
            DialogResult = true;
            Close();
            // Marking Enter handled keeps the grid from also processing the key.
            e.Handled = true;
        }

        // ── INotifyPropertyChanged ──────────────────
        public event PropertyChangedEventHandler? PropertyChanged;
        private void OnPropertyChanged([CallerMemberName] string? name = null)
            => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
    }
}
