// Stand-in for DevComponents DotNetBar.Controls: text/combo/check boxes, grid and columns, PageSlider.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar.Controls
{
    /// <summary>Caja de texto con botón opcional (ButtonCustom) y texto de marca de agua.</summary>
    public class TextBoxX : TextBox
    {
        private readonly BotonInterno _boton;
        private string _watermarkText = "";

        public event EventHandler ButtonCustomClick;

        public TextBoxX()
        {
            _boton = new BotonInterno(this, ButtonCustom, () => ButtonCustomClick?.Invoke(this, EventArgs.Empty));
        }

        public ElementStyle Border { get; } = new ElementStyle();
        public InputButtonSettings ButtonCustom { get; } = new InputButtonSettings();
        public Color DisabledBackColor { get; set; } = Color.Empty;
        public bool IsEnterInputKey { get; set; }

        public string WatermarkText
        {
            get { return _watermarkText; }
            set { _watermarkText = value ?? ""; _boton.ActualizarMarca(_watermarkText); }
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (_boton.Atajo(keyData)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            _boton.ActualizarMarca(_watermarkText);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            _boton.ActualizarMarca(_watermarkText);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            _boton.ActualizarMarca(_watermarkText);
        }
    }

    /// <summary>Botón dentro de una caja de texto (ButtonCustom) y etiqueta de marca de agua.</summary>
    internal sealed class BotonInterno
    {
        /// <summary>
        /// El botón no se queda con el foco: tras un clic lo devuelve a la caja y, si se le da de otro modo (Enter pasa al
        /// control siguiente, que para la caja es su primer hijo), lo pasa al control que sigue a la caja.
        /// </summary>
        private sealed class BotonSinFoco : Button
        {
            protected override void OnGotFocus(EventArgs e)
            {
                base.OnGotFocus(e);
                if (MouseButtons != MouseButtons.None) Parent.Focus();
                else Parent.Parent.SelectNextControl(Parent, true, true, true, true);
            }
        }

        private readonly TextBox _caja;
        private readonly InputButtonSettings _ajustes;
        private readonly Action _alPulsar;
        private Button _boton;
        private Label _marca;

        internal BotonInterno(TextBox caja, InputButtonSettings ajustes, Action alPulsar)
        {
            _caja = caja;
            _ajustes = ajustes;
            _alPulsar = alPulsar;
            _ajustes.Cambiado += (s, e) => Actualizar();
        }

        private void Actualizar()
        {
            if (_ajustes.Visible && _boton == null)
            {
                _boton = new BotonSinFoco { Dock = DockStyle.Right, Width = 20, TabStop = false, Cursor = Cursors.Default, BackColor = SystemColors.Control, UseVisualStyleBackColor = false };
                _boton.Click += (s, e) => Pulsar();
                _boton.Paint += PintarPuntos;
                _caja.Controls.Add(_boton);
            }
            if (_boton == null) return;
            _boton.Visible = _ajustes.Visible;
            _boton.Image = _ajustes.Image;
        }

        /// <summary>Sin imagen, el botón muestra tres puntos.</summary>
        private void PintarPuntos(object sender, PaintEventArgs e)
        {
            if (_boton.Image != null) return;
            TextRenderer.DrawText(e.Graphics, "...", _boton.Font, _boton.ClientRectangle, _boton.Enabled ? SystemColors.ControlText : SystemColors.GrayText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPadding);
        }

        private void Pulsar()
        {
            if (_caja.Enabled && _ajustes.Visible) _alPulsar();
        }

        /// <summary>La tecla de atajo del botón lo pulsa.</summary>
        internal bool Atajo(Keys tecla)
        {
            if (!_ajustes.Visible || _ajustes.Shortcut == eShortcut.None) return false;
            if ((int)tecla != (int)_ajustes.Shortcut) return false;
            Pulsar();
            return true;
        }

        internal void ActualizarMarca(string texto)
        {
            bool ver = texto.Length > 0 && _caja.TextLength == 0 && !_caja.Focused;
            if (_marca == null)
            {
                if (!ver) return;
                _marca = new Label { AutoSize = false, Dock = DockStyle.Fill, ForeColor = SystemColors.GrayText, BackColor = Color.Transparent, TextAlign = ContentAlignment.MiddleLeft };
                _marca.Click += (s, e) => _caja.Focus();
                _caja.Controls.Add(_marca);
            }
            _marca.Text = texto;
            _marca.Font = _caja.Font;
            _marca.Visible = ver;
        }
    }

    /// <summary>ComboBox que pinta el texto de sus items cuando el diseñador pide DrawMode.OwnerDrawFixed.</summary>
    public class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < Items.Count)
            {
                bool seleccionado = (e.State & DrawItemState.Selected) != 0;
                Color color = seleccionado ? SystemColors.HighlightText : (Enabled ? ForeColor : SystemColors.GrayText);
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font ?? Font, e.Bounds, color,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    public class CheckBoxX : CheckBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;
        public eCheckBoxStyle CheckBoxStyle { get; set; } = eCheckBoxStyle.CheckBox;
        public object CheckValue { get; set; }
    }

    public class DataGridViewX : DataGridView
    {
    }

    public class DataGridViewDoubleInputColumn : DataGridViewTextBoxColumn
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public double Increment { get; set; } = 1.0;
    }

    public class DataGridViewCheckBoxXColumn : DataGridViewCheckBoxColumn
    {
        public bool Checked { get; set; }
        public CheckState CheckState { get; set; } = CheckState.Unchecked;
        public object CheckValue { get; set; }
    }

    public class DataGridViewButtonXColumn : DataGridViewButtonColumn
    {
        public eButtonColor ColorTable { get; set; } = eButtonColor.BlueWithBackground;
        public eDotNetBarStyle Style { get; set; } = eDotNetBarStyle.StyleManagerControlled;
    }

    public class DataGridViewDateTimeInputColumn : DataGridViewTextBoxColumn
    {
    }

    public class PageSliderPage : Panel
    {
    }

    /// <summary>Muestra solo la página seleccionada, ocupando todo el control.</summary>
    public class PageSlider : Panel
    {
        private PageSliderPage _selectedPage;

        public bool IndicatorVisible { get; set; }
        public bool MouseDragEnabled { get; set; }
        public int NextPageVisibleMargin { get; set; }
        public bool PageMouseDragEnabled { get; set; }
        public int PageSpacing { get; set; }
        public eScrollBarVisibility ScrollBarVisibility { get; set; } = eScrollBarVisibility.Auto;
        public eTouchHandling TouchEnabled { get; set; } = eTouchHandling.Enabled;

        public PageSliderPage SelectedPage
        {
            get
            {
                if (_selectedPage != null && _selectedPage.Parent == this) return _selectedPage;
                foreach (Control c in Controls)
                    if (c is PageSliderPage) return (PageSliderPage)c;
                return null;
            }
            set
            {
                _selectedPage = value;
                ColocarPaginas();
            }
        }

        private void ColocarPaginas()
        {
            PageSliderPage actual = SelectedPage;
            Rectangle area = DisplayRectangle;
            foreach (Control c in Controls)
            {
                if (!(c is PageSliderPage)) continue;
                if (c == actual)
                {
                    if (c.Bounds != area) c.Bounds = area;
                    if (!c.Visible) c.Visible = true;
                }
                else if (c.Visible)
                {
                    c.Visible = false;
                }
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            ColocarPaginas();
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            ColocarPaginas();
        }

        protected override void OnControlRemoved(ControlEventArgs e)
        {
            base.OnControlRemoved(e);
            ColocarPaginas();
        }
    }

    public class ReflectionLabel : Label
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool ReflectionEnabled { get; set; }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (!Alineacion.PintarSinMarcado(this, e)) base.OnPaint(e);
        }
    }

    public class ReflectionImage : PictureBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }
}
