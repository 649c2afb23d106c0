// Stand-in for DevComponents DotNetBar: the nested style objects and item collections the designers write through.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Text.RegularExpressions;

namespace DevComponents.DotNetBar
{
    /// <summary>Estilo de fondo/borde/tile: solo guarda lo que el diseñador asigna.</summary>
    public class ElementStyle
    {
        public string Class { get; set; } = "";
        public eCornerType CornerType { get; set; } = eCornerType.Inherit;
        public Color BackColor { get; set; } = Color.Empty;
        public Color BackColor2 { get; set; } = Color.Empty;
        public int BackColorGradientAngle { get; set; }
        public Color TextColor { get; set; } = Color.Empty;
        public int PaddingTop { get; set; }
        public int PaddingLeft { get; set; }
        public eStyleTextAlignment TextLineAlignment { get; set; } = eStyleTextAlignment.Center;
    }

    /// <summary>Botón de un cuadro de texto (ButtonCustom, ButtonFreeText).</summary>
    public class InputButtonSettings
    {
        private bool _visible;
        private Image _image;
        internal event EventHandler Cambiado;

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; Cambiado?.Invoke(this, EventArgs.Empty); }
        }

        public Image Image
        {
            get { return _image; }
            set { _image = value; Cambiado?.Invoke(this, EventArgs.Empty); }
        }

        public eShortcut Shortcut { get; set; } = eShortcut.None;
    }

    /// <summary>Textos del sistema de MetroShell.</summary>
    public class ShellSystemText
    {
        public string MaximizeRibbonText { get; set; }
        public string MinimizeRibbonText { get; set; }
        public string QatAddItemText { get; set; }
        public string QatCustomizeMenuLabel { get; set; }
        public string QatCustomizeText { get; set; }
        public string QatDialogAddButton { get; set; }
        public string QatDialogCancelButton { get; set; }
        public string QatDialogCaption { get; set; }
        public string QatDialogCategoriesLabel { get; set; }
        public string QatDialogOkButton { get; set; }
        public string QatDialogPlacementCheckbox { get; set; }
        public string QatDialogRemoveButton { get; set; }
        public string QatPlaceAboveRibbonText { get; set; }
        public string QatPlaceBelowRibbonText { get; set; }
        public string QatRemoveItemText { get; set; }
    }

    /// <summary>Esquema de colores de TabControl.</summary>
    public class TabColorScheme
    {
        public Color TabBorder { get; set; } = Color.Empty;
        public Color TabItemBorder { get; set; } = Color.Empty;
        public Color TabItemHotText { get; set; } = Color.Empty;
        public Color TabPanelBorder { get; set; } = Color.Empty;
    }

    /// <summary>Color con envoltorio (Style.BackColor1.Color).</summary>
    public class ColorEx
    {
        public Color Color { get; set; } = Color.Empty;
    }

    /// <summary>Estilo de TabControlPanel.</summary>
    public class ItemStyle
    {
        public ColorEx BackColor1 { get; } = new ColorEx();
        public ColorEx BorderColor { get; } = new ColorEx();
        public eBorderType Border { get; set; } = eBorderType.None;
        public eBorderSide BorderSide { get; set; } = eBorderSide.All;
        public int GradientAngle { get; set; }
    }

    /// <summary>Colección de items de un contenedor (Bar, MetroTilePanel, ItemContainer).</summary>
    public class SubItemsCollection : Collection<BaseItem>
    {
        internal event EventHandler Cambiado;

        public void AddRange(BaseItem[] items)
        {
            foreach (BaseItem item in items)
                Add(item);
        }

        protected override void InsertItem(int index, BaseItem item)
        {
            base.InsertItem(index, item);
            item.Cambiado += AlCambiarItem;
            AlCambiarItem(item, EventArgs.Empty);
        }

        protected override void RemoveItem(int index)
        {
            this[index].Cambiado -= AlCambiarItem;
            base.RemoveItem(index);
            AlCambiarItem(this, EventArgs.Empty);
        }

        private void AlCambiarItem(object sender, EventArgs e)
        {
            Cambiado?.Invoke(sender, e);
        }
    }

    /// <summary>Quita el marcado de texto (&lt;b&gt;, &lt;font&gt;, &lt;br/&gt;) para mostrarlo plano.</summary>
    internal static class Marcado
    {
        private static readonly Regex Salto = new Regex(@"<br\s*/?>", RegexOptions.IgnoreCase);
        private static readonly Regex Etiqueta = new Regex(@"</?[a-zA-Z][^>]*>");

        internal static bool Tiene(string texto)
        {
            return texto != null && texto.IndexOf('<') >= 0 && Etiqueta.IsMatch(texto);
        }

        private static readonly Regex Tamano = new Regex(@"<font[^>]*size=""\+(\d+)""", RegexOptions.IgnoreCase);

        /// <summary>Aumento de tamaño pedido con &lt;font size="+N"&gt; (0 si no hay).</summary>
        internal static int Aumento(string texto)
        {
            Match m = texto == null ? null : Tamano.Match(texto);
            return m != null && m.Success ? int.Parse(m.Groups[1].Value) : 0;
        }

        internal static string Limpiar(string texto)
        {
            if (string.IsNullOrEmpty(texto)) return "";
            string s = Salto.Replace(texto, "\n");
            s = Etiqueta.Replace(s, "");
            return s.Replace("&lt;", "<").Replace("&gt;", ">").Replace("&amp;", "&").Trim();
        }
    }
}
