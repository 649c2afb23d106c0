// Stand-in for DevComponents DotNetBar: items (not controls) and the Bar that shows them.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Item base: no es un control; su contenedor lo muestra.</summary>
    public class BaseItem : Component
    {
        private string _text = "";
        private bool _visible = true;
        private bool _enabled = true;
        internal event EventHandler Cambiado;

        public event EventHandler Click;

        public BaseItem() { }

        public string Name { get; set; } = "";

        public virtual string Text
        {
            get { return _text; }
            set { _text = value ?? ""; AvisarCambio(); }
        }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; AvisarCambio(); }
        }

        public bool Enabled
        {
            get { return _enabled; }
            set { _enabled = value; AvisarCambio(); }
        }

        internal void AvisarCambio()
        {
            Cambiado?.Invoke(this, EventArgs.Empty);
        }

        internal void RaiseClick()
        {
            if (_enabled) Click?.Invoke(this, EventArgs.Empty);
        }

        public override string ToString()
        {
            return Name;
        }
    }

    public class LabelItem : BaseItem
    {
        private Color _foreColor = Color.Empty;

        public eItemAlignment ItemAlignment { get; set; } = eItemAlignment.Near;

        public Color ForeColor
        {
            get { return _foreColor; }
            set { _foreColor = value; AvisarCambio(); }
        }
    }

    public class ItemContainer : BaseItem
    {
        public ItemContainer()
        {
            SubItems.Cambiado += (s, e) => AvisarCambio();
        }

        public SubItemsCollection SubItems { get; } = new SubItemsCollection();
        public bool MultiLine { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle TitleStyle { get; } = new ElementStyle();
        public ElementStyle TitleMouseOverStyle { get; } = new ElementStyle();
    }

    /// <summary>Barra (aquí, barra de estado): pinta el texto de sus LabelItem visibles.</summary>
    public class Bar : Control, ISupportInitialize
    {
        private bool _iniciando;

        public Bar()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Items.Cambiado += (s, e) => Repintar();
        }

        public SubItemsCollection Items { get; } = new SubItemsCollection();
        public bool AntiAlias { get; set; }
        public eBarType BarType { get; set; } = eBarType.Toolbar;
        public eGrabHandleStyle GrabHandleStyle { get; set; } = eGrabHandleStyle.None;
        public bool IsMaximized { get; set; }
        public int ItemSpacing { get; set; }
        public int PaddingTop { get; set; }
        public int PaddingBottom { get; set; }
        public bool Stretch { get; set; }
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;

        public void BeginInit() { _iniciando = true; }

        public void EndInit() { _iniciando = false; Invalidate(); }

        /// <summary>El código cambia el texto de estado en medio de trabajos largos: se repinta en el acto.</summary>
        private void Repintar()
        {
            if (_iniciando) return;
            if (!IsHandleCreated || InvokeRequired || !Visible)
            {
                Invalidate();
                return;
            }
            Refresh();
            // una consulta al servidor X vacía la cola de dibujo (Mono); en Windows no hace nada más
            Point p = MousePosition;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            PintarItems(e.Graphics);
        }

        private void PintarItems(Graphics g)
        {
            Rectangle area = ClientRectangle;
            area.Inflate(-4, 0);
            int izquierda = area.Left;
            int derecha = area.Right;
            TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix;
            foreach (BaseItem item in Items)
            {
                if (!item.Visible) continue;
                string texto = Marcado.Limpiar(item.Text);
                if (texto.Length == 0) continue;
                LabelItem etiqueta = item as LabelItem;
                Color color = etiqueta != null && !etiqueta.ForeColor.IsEmpty ? etiqueta.ForeColor : ForeColor;
                int ancho = TextRenderer.MeasureText(g, texto, Font, Size.Empty, flags).Width;
                if (etiqueta != null && etiqueta.ItemAlignment == eItemAlignment.Far)
                {
                    derecha -= ancho;
                    TextRenderer.DrawText(g, texto, Font, new Rectangle(derecha, area.Top, ancho, area.Height), color, flags);
                    derecha -= ItemSpacing + 8;
                }
                else
                {
                    TextRenderer.DrawText(g, texto, Font, new Rectangle(izquierda, area.Top, ancho, area.Height), color, flags);
                    izquierda += ancho + ItemSpacing + 8;
                }
            }
        }
    }
}
