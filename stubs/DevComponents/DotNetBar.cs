// Stand-in for DevComponents DotNetBar: LabelX, ButtonX, forms, MessageBoxEx, ShapeDescriptor, StyleManager, RibbonBar.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Etiqueta que muestra su texto sin el marcado (&lt;b&gt;, &lt;font&gt;, &lt;br/&gt;).</summary>
    public class LabelX : Label
    {
        private StringAlignment _textAlignment = StringAlignment.Near;
        private StringAlignment _textLineAlignment = StringAlignment.Center;

        public LabelX()
        {
            TextAlign = ContentAlignment.MiddleLeft;
        }

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;

        public StringAlignment TextAlignment
        {
            get { return _textAlignment; }
            set { _textAlignment = value; TextAlign = Alineacion.Contenido(_textAlignment, _textLineAlignment); }
        }

        public StringAlignment TextLineAlignment
        {
            get { return _textLineAlignment; }
            set { _textLineAlignment = value; TextAlign = Alineacion.Contenido(_textAlignment, _textLineAlignment); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!Alineacion.PintarSinMarcado(this, e)) base.OnPaint(e);
        }

        /// <summary>Con AutoSize, el tamaño es el del texto sin marcado.</summary>
        public override Size GetPreferredSize(Size proposedSize)
        {
            if (!Marcado.Tiene(Text)) return base.GetPreferredSize(proposedSize);
            Size texto = TextRenderer.MeasureText(Marcado.Limpiar(Text), Font);
            return new Size(texto.Width + Padding.Horizontal + 2, texto.Height + Padding.Vertical);
        }
    }

    internal static class Alineacion
    {
        internal static ContentAlignment Contenido(StringAlignment horizontal, StringAlignment vertical)
        {
            int h = horizontal == StringAlignment.Near ? 0 : horizontal == StringAlignment.Center ? 1 : 2;
            int v = vertical == StringAlignment.Near ? 0 : vertical == StringAlignment.Center ? 1 : 2;
            return (ContentAlignment)(1 << (v * 4 + h));
        }

        internal static TextFormatFlags Flags(ContentAlignment alineacion)
        {
            TextFormatFlags flags = TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix;
            int bit = (int)alineacion;
            if ((bit & 0x111) != 0) flags |= TextFormatFlags.Left;
            else if ((bit & 0x222) != 0) flags |= TextFormatFlags.HorizontalCenter;
            else flags |= TextFormatFlags.Right;
            if ((bit & 0x7) != 0) flags |= TextFormatFlags.Top;
            else if ((bit & 0x70) != 0) flags |= TextFormatFlags.VerticalCenter;
            else flags |= TextFormatFlags.Bottom;
            return flags;
        }

        /// <summary>Si el texto lleva marcado, lo pinta limpio y devuelve True.</summary>
        internal static bool PintarSinMarcado(Label etiqueta, PaintEventArgs e)
        {
            if (!Marcado.Tiene(etiqueta.Text)) return false;
            Color color = etiqueta.Enabled ? etiqueta.ForeColor : SystemColors.GrayText;
            TextRenderer.DrawText(e.Graphics, Marcado.Limpiar(etiqueta.Text), etiqueta.Font, etiqueta.ClientRectangle, color, Flags(etiqueta.TextAlign));
            return true;
        }
    }

    public class ButtonX : Button
    {
        private eButtonTextAlignment _textAlignment = eButtonTextAlignment.Center;
        private string _tooltip;
        private ToolTip _ayuda;

        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;
        public eButtonColor ColorTable { get; set; } = eButtonColor.BlueWithBackground;
        public Size ImageFixedSize { get; set; } = Size.Empty;
        public int ImageTextSpacing { get; set; }

        public eButtonTextAlignment TextAlignment
        {
            get { return _textAlignment; }
            set
            {
                _textAlignment = value;
                TextAlign = value == eButtonTextAlignment.Left ? ContentAlignment.MiddleLeft
                    : value == eButtonTextAlignment.Right ? ContentAlignment.MiddleRight : ContentAlignment.MiddleCenter;
            }
        }

        public string Tooltip
        {
            get { return _tooltip; }
            set
            {
                _tooltip = value;
                if (_ayuda == null) _ayuda = new ToolTip();
                _ayuda.SetToolTip(this, value);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _ayuda != null) _ayuda.Dispose();
            base.Dispose(disposing);
        }
    }

    public static class MessageBoxEx
    {
        public static DialogResult Show(string text)
        {
            return MessageBox.Show(text);
        }

        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon)
        {
            return MessageBox.Show(text, caption, buttons, icon);
        }
    }

    /// <summary>Forma de un botón: la subclase da los trazados.</summary>
    public abstract class ShapeDescriptor
    {
        protected ShapeDescriptor() { }

        public abstract bool CanDrawShape(Rectangle bounds);
        public abstract GraphicsPath GetInnerShape(Rectangle bounds, int borderSize);
        public abstract GraphicsPath GetShape(Rectangle bounds);
    }

    public class StyleManager : Component
    {
        public StyleManager() { }

        public StyleManager(IContainer container)
        {
            container?.Add(this);
        }

        public eStyle ManagerStyle { get; set; } = eStyle.Office2007Blue;
        public Metro.ColorTables.MetroColorGeneratorParameters MetroColorParameters { get; set; }
    }

    public class RibbonForm : Form
    {
    }

    /// <summary>Aviso emergente: Show(Boolean) lo muestra y, con AutoClose, lo cierra tras AutoCloseTimeOut segundos.</summary>
    public class Balloon : Form
    {
        private Timer _cierre;
        private bool _sinFoco;

        public Balloon()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
        }

        public bool AutoClose { get; set; }
        public int AutoCloseTimeOut { get; set; }
        public eAlertAnimation AlertAnimation { get; set; } = eAlertAnimation.None;
        public int AlertAnimationDuration { get; set; }
        public Color BorderColor { get; set; } = Color.Empty;
        public Font CaptionFont { get; set; }
        public eBallonStyle Style { get; set; } = eBallonStyle.Balloon;

        protected override bool ShowWithoutActivation
        {
            get { return _sinFoco; }
        }

        public void Show(bool balloonFocus)
        {
            _sinFoco = !balloonFocus;
            base.Show();
            if (balloonFocus) Activate();
            if (AutoClose && AutoCloseTimeOut > 0)
            {
                if (_cierre == null)
                {
                    _cierre = new Timer();
                    _cierre.Tick += (s, e) => { _cierre.Stop(); Close(); };
                }
                _cierre.Interval = AutoCloseTimeOut * 1000;
                _cierre.Start();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _cierre != null) _cierre.Dispose();
            base.Dispose(disposing);
        }
    }

    public class RibbonBar : Panel
    {
        public bool AutoOverflowEnabled { get; set; }
        public ElementStyle BackgroundMouseOverStyle { get; } = new ElementStyle();
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool ContainerControlProcessDialogKey { get; set; }
        public bool DragDropSupport { get; set; }
        public string LicenseKey { get; set; }
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyleMouseOver { get; } = new ElementStyle();
    }
}
