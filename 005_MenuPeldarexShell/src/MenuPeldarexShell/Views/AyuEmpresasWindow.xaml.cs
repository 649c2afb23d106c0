/*
 * Modal picker for companies that keeps the incoming order. The list is copied once, and each
 * change to Filtro rebuilds EmpresasFiltradas from that copy. The button, double-click and Enter
 * all resolve the choice through ResolverSeleccionada. The result is returned in
 * EmpresaSeleccionada with DialogResult true.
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

    public partial class AyuEmpresasWindow : Window, INotifyPropertyChanged {

        /// <summary>
        /// Full list copied in the constructor. Filtering reads from it, never from the visible
        /// collection.
        /// </summary>
        private readonly List<Empresa> _todas;

        public ObservableCollection<Empresa> EmpresasFiltradas { get; } = new();

        // ── Cantidad (footer) ───────────────────────
        public int Cantidad => EmpresasFiltradas.Count;

        // ── Filtro (LIKE incremental) ───────────────
        private string _filtro = "";
        public string Filtro {
            get => _filtro;
            set {
                if (_filtro == value) return;
                _filtro = value;
                OnPropertyChanged();
                // Every distinct value rebuilds the list at once; repeating the current value does
                // nothing.
                AplicarFiltro();
            }
        }

        // ── Selección ───────────────────────────────
        private Empresa? _empresaSeleccionada;
        public Empresa EmpresaSeleccionada {
            // Returns null when nothing is chosen, despite the non-nullable type.
            // ResolverSeleccionada depends on that null check.
            get => _empresaSeleccionada!;
            set {
                if (_empresaSeleccionada == value) return;
                _empresaSeleccionada = value;
                OnPropertyChanged();
            }
        }

        public AyuEmpresasWindow(IEnumerable<Empresa> empresas) {
            InitializeComponent();
            _todas = empresas.ToList();
            DataContext = this;
            AplicarFiltro(); // pobla EmpresasFiltradas con el orden del listado

            // El cursor queda en el campo del filtro para seguir tipeando
            Loaded += (_, _) => {
                TxtFiltro.Focus();
                Keyboard.Focus(TxtFiltro);
                TxtFiltro.CaretIndex = TxtFiltro.Text.Length;
            };
        }

        private void AplicarFiltro() {
            EmpresasFiltradas.Clear();
            // Trimmed and null-safe, so blank input shows all companies.
            var f = (_filtro ?? "").Trim();

            IEnumerable<Empresa> q = _todas.AsEnumerable();
            if (!string.IsNullOrEmpty(f)) {
                // Case-insensitive substring match on name, legal number or trade name. For
                // example, "sa" matches both "Comercial SA" and "Casas Ltda".
                q = q.Where(e =>
                    e.RazonSocial.Contains(f, StringComparison.OrdinalIgnoreCase) ||
                    e.NumeroLegal.Contains(f, StringComparison.OrdinalIgnoreCase) ||
                    e.NombreFantasia.Contains(f, StringComparison.OrdinalIgnoreCase));
            }

            // No sorting here: rows keep the order of the input sequence.
            foreach (var e in q) {
                EmpresasFiltradas.Add(e);
            }

            // Cantidad is derived, so its change is announced after each rebuild.
            OnPropertyChanged(nameof(Cantidad));
        }

        // ── Resolver el ítem seleccionado ──────────
        private Empresa? ResolverSeleccionada() {
            // Prefers the bound selection, then the grid row, then a lone filtered row. Typing
            // until one company remains and pressing Select therefore picks it.
            if (EmpresaSeleccionada != null) return EmpresaSeleccionada;
            if (FindName("DgvEmpresas") is DataGrid grid && grid.SelectedItem is Empresa sel) return sel;
            if (EmpresasFiltradas.Count == 1) return EmpresasFiltradas[0];
            return null;
        }

        // ── Eventos ─────────────────────────────────

        private void OnSeleccionarClick(object sender, RoutedEventArgs e) {
            var emp = ResolverSeleccionada();
            // Only the button explains an empty choice; double-click and Enter just do nothing.
            if (emp == null) { MensajesUI.Info("Selecciona una empresa de la lista.", "Empresas"); return; }
            EmpresaSeleccionada = emp;
            DialogResult = true;
            Close();
        }

        private void OnCancelClick(object sender, RoutedEventArgs e) {
            DialogResult = false;
            Close();
        }

        private void OnGridDoubleClick(object sender, MouseButtonEventArgs e) {
            var emp = ResolverSeleccionada();
            if (emp == null) return;
            EmpresaSeleccionada = emp;
            DialogResult = true;
            Close();
        }

        private void OnGridKeyDown(object sender, KeyEventArgs e) {
            if (e.Key != Key.Enter) return;
            var emp = ResolverSeleccionada();
            if (emp == null) return;
            EmpresaSeleccionada = emp;
            DialogResult = true;
            Close();
            // Handled stops the grid from also processing Enter.
            e.Handled = true;
        }

        // ── INotifyPropertyChanged ──────────────────
        public event PropertyChangedEventHandler? PropertyChanged;
        private void OnPropertyChanged([CallerMemberName] string? name = null)
            => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
    }
}
