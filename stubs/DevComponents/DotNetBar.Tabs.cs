// Stand-in for DevComponents DotNetBar: TabControl, TabItem and TabControlPanel.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class TabItem : BaseItem
    {
        public TabItem() { }

        public TabItem(IContainer container)
        {
            container?.Add(this);
        }

        public Control AttachedControl { get; set; }
        public Color TextColor { get; set; } = Color.Empty;
    }

    public class TabsCollection : Collection<TabItem>
    {
        internal event EventHandler Cambiado;

        protected override void InsertItem(int index, TabItem item)
        {
            base.InsertItem(index, item);
            item.Cambiado += AlCambiar;
            AlCambiar(item, EventArgs.Empty);
        }

        protected override void RemoveItem(int index)
        {
            this[index].Cambiado -= AlCambiar;
            base.RemoveItem(index);
            AlCambiar(this, EventArgs.Empty);
        }

        private void AlCambiar(object sender, EventArgs e)
        {
            Cambiado?.Invoke(sender, e);
        }
    }

    public class TabControlPanel : Panel
    {
        public TabItem TabItem { get; set; }
        public Color DisabledBackColor { get; set; } = Color.Empty;
        public ItemStyle Style { get; } = new ItemStyle();

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (Style.BackColor1.Color.IsEmpty)
            {
                base.OnPaintBackground(e);
                return;
            }
            using (SolidBrush fondo = new SolidBrush(Style.BackColor1.Color))
                e.Graphics.FillRectangle(fondo, ClientRectangle);
            if (Style.Border != eBorderType.None && !Style.BorderColor.Color.IsEmpty)
            {
                using (Pen borde = new Pen(Style.BorderColor.Color))
                {
                    Rectangle r = ClientRectangle;
                    if ((Style.BorderSide & eBorderSide.Left) != 0) e.Graphics.DrawLine(borde, r.Left, r.Top, r.Left, r.Bottom - 1);
                    if ((Style.BorderSide & eBorderSide.Right) != 0) e.Graphics.DrawLine(borde, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
                    if ((Style.BorderSide & eBorderSide.Top) != 0) e.Graphics.DrawLine(borde, r.Left, r.Top, r.Right - 1, r.Top);
                    if ((Style.BorderSide & eBorderSide.Bottom) != 0) e.Graphics.DrawLine(borde, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
                }
            }
        }
    }

    /// <summary>
    /// Control de pestañas: dibuja una tira con el texto de los TabItem visibles y muestra el panel
    /// de la pestaña seleccionada (AttachedControl, o el TabControlPanel cuyo TabItem es la pestaña).
    /// </summary>
    public class TabControl : Control, ISupportInitialize
    {
        private const int AltoTira = 26;
        private bool _iniciando;
        private int _selectedTabIndex = -1;
        private TabItem _seleccionada;
        private readonly List<KeyValuePair<TabItem, Rectangle>> _rectangulos = new List<KeyValuePair<TabItem, Rectangle>>();

        public TabControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Tabs.Cambiado += (s, e) => Actualizar();
        }

        public TabsCollection Tabs { get; } = new TabsCollection();
        public bool CanReorderTabs { get; set; }
        public Font SelectedTabFont { get; set; }
        public eTabStripStyle Style { get; set; } = eTabStripStyle.Flat;
        public eTabLayoutType TabLayoutType { get; set; } = eTabLayoutType.FitContainer;
        public TabColorScheme ColorScheme { get; } = new TabColorScheme();

        public int SelectedTabIndex
        {
            get { return SelectedTab == null ? _selectedTabIndex : Tabs.IndexOf(SelectedTab); }
            set
            {
                _selectedTabIndex = value;
                _seleccionada = value >= 0 && value < Tabs.Count ? Tabs[value] : null;
                Actualizar();
            }
        }

        public TabItem SelectedTab
        {
            get
            {
                if (_seleccionada != null && Tabs.Contains(_seleccionada) && _seleccionada.Visible) return _seleccionada;
                if (_selectedTabIndex >= 0 && _selectedTabIndex < Tabs.Count && Tabs[_selectedTabIndex].Visible) return Tabs[_selectedTabIndex];
                foreach (TabItem item in Tabs)
                    if (item.Visible) return item;
                return null;
            }
            set
            {
                _seleccionada = value;
                if (value != null) _selectedTabIndex = Tabs.IndexOf(value);
                Actualizar();
            }
        }

        /// <summary>Los paneles (Dock = Fill) ocupan lo que queda bajo la tira de pestañas.</summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                Rectangle r = ClientRectangle;
                return new Rectangle(r.X, r.Y + AltoTira, r.Width, Math.Max(0, r.Height - AltoTira));
            }
        }

        public void BeginInit() { _iniciando = true; }

        public void EndInit()
        {
            _iniciando = false;
            Actualizar();
        }

        /// <summary>Panel de una pestaña: AttachedControl primero, si no el panel que apunta a ella.</summary>
        private Control PanelDe(TabItem item)
        {
            if (item == null) return null;
            if (item.AttachedControl != null) return item.AttachedControl;
            foreach (Control c in Controls)
            {
                TabControlPanel panel = c as TabControlPanel;
                if (panel != null && panel.TabItem == item) return panel;
            }
            return null;
        }

        private void Actualizar()
        {
            if (_iniciando) return;
            Control panel = PanelDe(SelectedTab);
            // el hijo directo que contiene al panel (un panel puede ir anidado en otro)
            Control directo = panel;
            while (directo != null && directo.Parent != this) directo = directo.Parent;
            foreach (Control c in Controls)
            {
                if (c is TabControlPanel) c.Visible = c == directo;
            }
            if (panel != null && panel != directo) panel.Visible = true;
            if (directo != null) directo.BringToFront();
            Invalidate();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            Actualizar();
        }

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            Actualizar();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            _rectangulos.Clear();
            TabItem seleccionada = SelectedTab;
            TextFormatFlags flags = TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix;
            int x = 0;
            Color borde = ColorScheme.TabBorder.IsEmpty ? SystemColors.ControlDark : ColorScheme.TabBorder;
            using (Pen lapiz = new Pen(borde))
            {
                e.Graphics.DrawLine(lapiz, 0, AltoTira - 1, Width, AltoTira - 1);
                foreach (TabItem item in Tabs)
                {
                    if (!item.Visible) continue;
                    Font fuente = item == seleccionada && SelectedTabFont != null ? SelectedTabFont : Font;
                    string texto = Marcado.Limpiar(item.Text);
                    int ancho = TextRenderer.MeasureText(e.Graphics, texto, fuente, Size.Empty, flags).Width + 16;
                    Rectangle r = new Rectangle(x, 2, ancho, AltoTira - 2);
                    _rectangulos.Add(new KeyValuePair<TabItem, Rectangle>(item, r));
                    if (item == seleccionada)
                    {
                        using (SolidBrush fondo = new SolidBrush(SystemColors.Window))
                            e.Graphics.FillRectangle(fondo, r);
                    }
                    e.Graphics.DrawRectangle(lapiz, r.X, r.Y, r.Width - 1, r.Height - 1);
                    Color color = item.TextColor.IsEmpty ? ForeColor : item.TextColor;
                    TextRenderer.DrawText(e.Graphics, texto, fuente, r, color, flags);
                    x += ancho;
                }
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            foreach (KeyValuePair<TabItem, Rectangle> par in _rectangulos)
            {
                if (par.Value.Contains(e.Location) && par.Key.Enabled)
                {
                    SelectedTab = par.Key;
                    return;
                }
            }
        }
    }
}
