using System.Windows.Controls;
using System.Windows.Input;
using MenuPeldarexShell.ViewModels;

namespace MenuPeldarexShell.Views;

public partial class ConfiguracionView : System.Windows.Controls.UserControl
{
    public ConfiguracionView(ConfiguracionViewModel vm)
    {
        InitializeComponent();
        DataContext = vm;
        // Hooked on the whole control as a preview event, so it sees Enter before any inner
        // TextBox does.
        PreviewKeyDown += OnPreviewKeyDownEnterTab;
    }

    // Enter en casi todos los TextBoxes hace avanzar el foco al siguiente control,
    // igual que la tecla Tab, para poder navegar por el formulario sin el mouse.
    // Los TextBox multilínea (AcceptsReturn) quedan fuera: ahí Enter es salto de línea real.
    private void OnPreviewKeyDownEnterTab(object sender, KeyEventArgs e)
    {
        if (e.Key != Key.Enter)
        {
            return;
        }

        if (Keyboard.FocusedElement is System.Windows.Controls.TextBox { AcceptsReturn: false } textBox)
        {
            textBox.MoveFocus(new System.Windows.Input.TraversalRequest(FocusNavigationDirection.Next));
            e.Handled = true;
        }
    }

    private void SoloNumeros(object sender, TextCompositionEventArgs e)
    {
        // TextBox.PreviewTextInput ya entrega el carácter final, así que basta con validar el texto entrante.
        string texto = e.Text;
        // One non-digit rejects the whole composition. char.IsDigit also accepts non-ASCII decimal
        // digits, and pasted text does not pass through here.
        for (int i = 0; i < texto.Length; i++)
        {
            if (!char.IsDigit(texto[i]))
            {
                e.Handled = true;
                return;
            }
        }
    }

    /// <summary>
    /// PasswordBox.Password cannot be bound, so each box copies its text into the Usuarios tab.
    /// </summary>
    private void PbNueva_Changed(object sender, System.Windows.RoutedEventArgs e)
    {
        if (DataContext is ConfiguracionViewModel vm) vm.TabUsuarios.NuevaPassword = ((PasswordBox)sender).Password;
    }

    private void PbRepita_Changed(object sender, System.Windows.RoutedEventArgs e)
    {
        if (DataContext is ConfiguracionViewModel vm) vm.TabUsuarios.RepitaPassword = ((PasswordBox)sender).Password;
    }

    private void PbAdmin_Changed(object sender, System.Windows.RoutedEventArgs e)
    {
        if (DataContext is ConfiguracionViewModel vm) vm.TabUsuarios.PasswordAdmin = ((PasswordBox)sender).Password;
    }
}
