// Stand-in for DevComponents DotNetBar.Metro: MetroAppForm, MetroShell, MetroTilePanel and MetroTileItem.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Metro
{
    public class MetroAppForm : Form
    {
    }

    /// <summary>Cabecera de la ventana: un panel que muestra su Text.</summary>
    public class MetroShell : Panel
    {
        public MetroShell()
        {
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool CaptionVisible { get; set; }
        public string HelpButtonText { get; set; }
        public bool HelpButtonVisible { get; set; }
        public Font KeyTipsFont { get; set; }
        public string SettingsButtonText { get; set; }
        public bool SettingsButtonVisible { get; set; }
        public bool ShowIcon { get; set; }
        public ShellSystemText SystemText { get; } = new ShellSystemText();
        public Font TabStripFont { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, Marcado.Limpiar(Text), TabStripFont ?? Font, ClientRectangle, ForeColor,
                TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
        }
    }

    public class MetroTileItem : BaseItem
    {
        private Size _tileSize = new Size(150, 90);

        public MetroTileItem()
        {
            Shortcuts = new List<eShortcut>();
        }

        public Image Image { get; set; }
        public Point ImageIndent { get; set; } = Point.Empty;
        public ContentAlignment ImageTextAlignment { get; set; } = ContentAlignment.MiddleCenter;
        public ContentAlignment TitleTextAlignment { get; set; } = ContentAlignment.BottomLeft;
        public Color SymbolColor { get; set; } = Color.Empty;
        public Color DisabledBackColor { get; set; } = Color.Empty;
        public eMetroTileColor TileColor { get; set; } = eMetroTileColor.Default;
        public ElementStyle TileStyle { get; } = new ElementStyle();
        public List<eShortcut> Shortcuts { get; }

        public Size TileSize
        {
            get { return _tileSize; }
            set { _tileSize = value; AvisarCambio(); }
        }
    }

    /// <summary>
    /// Panel de tiles: cada MetroTileItem (directo o dentro de un ItemContainer) se muestra como un
    /// control que pinta su texto e imagen, lanza Click del item y sigue su Enabled y Visible.
    /// </summary>
    public class MetroTilePanel : FlowLayoutPanel
    {
        private readonly Dictionary<MetroTileItem, Tile> _tiles = new Dictionary<MetroTileItem, Tile>();

        public MetroTilePanel()
        {
            AutoScroll = true;
            Items.Cambiado += (s, e) => Sincronizar();
        }

        public SubItemsCollection Items { get; } = new SubItemsCollection();
        public bool AlwaysDisplayKeyAccelerators { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool ContainerControlProcessDialogKey { get; set; }
        public bool DragDropSupport { get; set; }
        public string LicenseKey { get; set; }
        public bool ReserveLeftSpace { get; set; }
        public bool ShowShortcutKeysInToolTips { get; set; }
        public bool TouchEnabled { get; set; }

        private static void Recolectar(IEnumerable<BaseItem> items, List<MetroTileItem> salida)
        {
            foreach (BaseItem item in items)
            {
                MetroTileItem tile = item as MetroTileItem;
                if (tile != null) salida.Add(tile);
                ItemContainer contenedor = item as ItemContainer;
                if (contenedor != null && contenedor.Visible) Recolectar(contenedor.SubItems, salida);
            }
        }

        private void Sincronizar()
        {
            List<MetroTileItem> items = new List<MetroTileItem>();
            Recolectar(Items, items);
            SuspendLayout();
            foreach (MetroTileItem item in new List<MetroTileItem>(_tiles.Keys))
            {
                if (items.Contains(item)) continue;
                Controls.Remove(_tiles[item]);
                _tiles[item].Dispose();
                _tiles.Remove(item);
            }
            for (int i = 0; i < items.Count; i++)
            {
                Tile tile;
                if (!_tiles.TryGetValue(items[i], out tile))
                {
                    tile = new Tile(items[i]);
                    _tiles.Add(items[i], tile);
                    Controls.Add(tile);
                }
                Controls.SetChildIndex(tile, i);
                tile.Size = items[i].TileSize;
                tile.Enabled = items[i].Enabled;
                tile.Visible = items[i].Visible;
                tile.Invalidate();
            }
            ResumeLayout(true);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (BackgroundStyle.BackColor.IsEmpty)
            {
                base.OnPaintBackground(e);
                return;
            }
            using (SolidBrush fondo = new SolidBrush(BackgroundStyle.BackColor))
                e.Graphics.FillRectangle(fondo, ClientRectangle);
        }

        /// <summary>Un tile en pantalla; lee el item al pintar.</summary>
        private sealed class Tile : Control
        {
            private readonly MetroTileItem _item;
            private bool _encima;

            internal Tile(MetroTileItem item)
            {
                _item = item;
                SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
                Margin = new Padding(4);
                Cursor = Cursors.Hand;
            }

            protected override void OnMouseEnter(EventArgs e) { base.OnMouseEnter(e); _encima = true; Invalidate(); }

            protected override void OnMouseLeave(EventArgs e) { base.OnMouseLeave(e); _encima = false; Invalidate(); }

            protected override void OnClick(EventArgs e)
            {
                base.OnClick(e);
                _item.RaiseClick();
            }

            protected override void OnEnabledChanged(EventArgs e)
            {
                base.OnEnabledChanged(e);
                Invalidate();
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                ElementStyle estilo = _item.TileStyle;
                Color fondo = estilo.BackColor.IsEmpty ? Color.SteelBlue : estilo.BackColor;
                if (!Enabled) fondo = _item.DisabledBackColor.IsEmpty ? Color.DarkGray : _item.DisabledBackColor;
                else if (_encima) fondo = ControlPaint.Light(fondo);
                using (SolidBrush pincel = new SolidBrush(fondo))
                    e.Graphics.FillRectangle(pincel, ClientRectangle);
                Rectangle area = new Rectangle(4 + estilo.PaddingLeft, 4 + estilo.PaddingTop, Width - 8 - estilo.PaddingLeft, Height - 8 - estilo.PaddingTop);
                if (_item.Image != null)
                {
                    Image img = _item.Image;
                    Point p = new Point(area.Left + _item.ImageIndent.X, area.Top + _item.ImageIndent.Y);
                    int lado = Math.Min(Math.Min(img.Width, area.Width), area.Height);
                    if (Enabled) e.Graphics.DrawImage(img, new Rectangle(p.X, p.Y, lado, lado));
                    else ControlPaint.DrawImageDisabled(e.Graphics, img, p.X, p.Y, fondo);
                }
                Color texto = estilo.TextColor.IsEmpty ? Color.White : estilo.TextColor;
                if (!Enabled) texto = Color.Gainsboro;
                TextFormatFlags flags = TextFormatFlags.WordBreak | TextFormatFlags.NoPrefix | TextFormatFlags.Left
                    | (estilo.TextLineAlignment == eStyleTextAlignment.Near ? TextFormatFlags.Top
                    : estilo.TextLineAlignment == eStyleTextAlignment.Center ? TextFormatFlags.VerticalCenter : TextFormatFlags.Bottom);
                int aumento = Marcado.Aumento(_item.Text);
                if (aumento == 0)
                {
                    TextRenderer.DrawText(e.Graphics, Marcado.Limpiar(_item.Text), Font, area, texto, flags);
                    return;
                }
                using (Font grande = new Font(Font.FontFamily, Font.Size + aumento, Font.Style))
                    TextRenderer.DrawText(e.Graphics, Marcado.Limpiar(_item.Text), grande, area, texto, flags);
            }
        }
    }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
    public struct MetroColorGeneratorParameters
    {
        public MetroColorGeneratorParameters(Color canvasColor, Color baseColor)
        {
            CanvasColor = canvasColor;
            BaseColor = baseColor;
        }

        public Color CanvasColor { get; set; }
        public Color BaseColor { get; set; }
    }
}
