// Stand-in for DevComponents DotNetBar (DevComponents.Editors): IntegerInput and ComboItem.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace DevComponents.Editors
{
    /// <summary>Entrada de enteros: Value y Text van a la par; ValueChanged cuando cambia el valor.</summary>
    public class IntegerInput : TextBox, ISupportInitialize
    {
        private readonly BotonInterno _boton;
        private int _value;
        private int _minValue = int.MinValue;
        private int _maxValue = int.MaxValue;
        private bool _iniciando;
        private eHorizontalAlignment _inputHorizontalAlignment = eHorizontalAlignment.Left;

        public event EventHandler ValueChanged;
        public event EventHandler ButtonCustomClick;

        public IntegerInput()
        {
            _boton = new BotonInterno(this, ButtonCustom, () => ButtonCustomClick?.Invoke(this, EventArgs.Empty));
        }

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public InputButtonSettings ButtonCustom { get; } = new InputButtonSettings();
        public InputButtonSettings ButtonFreeText { get; } = new InputButtonSettings();
        public bool ShowUpDown { get; set; }

        public int Value
        {
            get { return _value; }
            set
            {
                int v = Math.Max(_minValue, Math.Min(_maxValue, value));
                if (v == _value && Text == v.ToString(CultureInfo.CurrentCulture)) return;
                base.Text = v.ToString(CultureInfo.CurrentCulture);
                FijarValor(v);
            }
        }

        public int MinValue
        {
            get { return _minValue; }
            set { _minValue = value; }
        }

        public int MaxValue
        {
            get { return _maxValue; }
            set { _maxValue = value; }
        }

        public bool IsInputReadOnly
        {
            get { return ReadOnly; }
            set { ReadOnly = value; }
        }

        public eHorizontalAlignment InputHorizontalAlignment
        {
            get { return _inputHorizontalAlignment; }
            set
            {
                _inputHorizontalAlignment = value;
                TextAlign = value == eHorizontalAlignment.Right ? HorizontalAlignment.Right
                    : value == eHorizontalAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            }
        }

        public void BeginInit() { _iniciando = true; }

        public void EndInit() { _iniciando = false; }

        private void FijarValor(int v)
        {
            if (v == _value) return;
            _value = v;
            if (!_iniciando) OnValueChanged(EventArgs.Empty);
        }

        protected virtual void OnValueChanged(EventArgs e)
        {
            ValueChanged?.Invoke(this, e);
        }

        /// <summary>Texto vacío o no numérico vale 0.</summary>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            int v;
            if (!int.TryParse(Text.Trim(), NumberStyles.Integer, CultureInfo.CurrentCulture, out v)) v = 0;
            FijarValor(v);
        }

        /// <summary>Solo dígitos y signo menos.</summary>
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || char.IsDigit(e.KeyChar)) return;
            if (e.KeyChar == '-' && _minValue < 0 && SelectionStart == 0) return;
            e.Handled = true;
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (_boton.Atajo(keyData)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }
    }

    public class ComboItem
    {
        public ComboItem() { }

        public string Text { get; set; } = "";

        public override string ToString()
        {
            return Text;
        }
    }
}
