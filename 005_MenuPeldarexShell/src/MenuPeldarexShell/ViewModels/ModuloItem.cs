using CommunityToolkit.Mvvm.ComponentModel;
using System.Windows.Media;

namespace MenuPeldarexShell.ViewModels
{
    /// Modelo de un mósaico del menú. Expone propiedades en PascalCase (DataBinding idiomático en WPF).
    public sealed partial class ModuloItem : ObservableObject
    {
        public string Nombre { get; set; } = "";
        public string Sigla { get; set; } = "";
        public string ColorHex { get; set; } = "#FF3E3E";

        /// Brush del color.
        public Brush Color { get; set; } = Brushes.Gray;

        /// Ruta de icono PNG embebida (vacía para usar PackIcon).
        public string IconoPath { get; set; } = "";

        /// Kind del PackIcon (Material Design Icons).
        public string IconKind { get; set; } = "Help";

        public double IconSize { get; set; } = 64;
        public bool Habilitado { get; set; }
        public string Url { get; set; } = "";

        /// <summary>
        /// Only ActivoUsuario raises change notifications; changing the plain properties after
        /// binding does not update the view.
        /// </summary>
        [ObservableProperty] private bool _activoUsuario = true;

        /// <summary>
        /// These two are exact opposites, so one icon source is always used: an empty IconoPath
        /// selects the PackIcon.
        /// </summary>
        public bool TieneIconoPng => !string.IsNullOrEmpty(IconoPath);
        public bool UsaPackIcon => string.IsNullOrEmpty(IconoPath);
    }
}
