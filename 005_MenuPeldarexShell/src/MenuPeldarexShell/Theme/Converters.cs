using System.Globalization;
using System.Windows.Data;
using System.Windows;

namespace MenuPeldarexShell.Theme;

/// <summary>
/// Convierte un valor decimal/double/float a string formateado tipo "1.234,56".
///
/// Format por defecto: "N2" -> 2 decimales con separador de miles "." y
/// decimal ",". Para items con sin decimales (ej. cantidades) usar Format="N0".
/// </summary>
public sealed class DecimalFlexibleConverter : IValueConverter
{
    public string Format { get; set; } = "N2";

    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        if (value == null) return "";
        if (value is decimal d)   return d.ToString(Format, new CultureInfo("es-CL"));
        if (value is double dd)   return dd.ToString(Format, new CultureInfo("es-CL"));
        if (value is float f)     return f.ToString(Format, new CultureInfo("es-CL"));
        return value.ToString() ?? "";
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        if (value == null) return 0m;
        var s = value.ToString()?.Trim() ?? "";
        if (string.IsNullOrEmpty(s)) return 0m;

        s = s.Replace(" ", "").Replace("$", "");

        var tieneP = s.Contains('.');
        var tieneC = s.Contains(',');

        try
        {
            if (tieneP && tieneC)
            {
                // El ULTIMO separador es el decimal; el otro es de miles.
                var idxP = s.LastIndexOf('.');
                var idxC = s.LastIndexOf(',');
                if (idxC > idxP)
                    // 1.234,56 -> CL/ES: punto miles, coma decimal
                    return decimal.Parse(s.Replace(".", ""), NumberStyles.Number, new CultureInfo("es-CL"));
                // 1,234.56 -> US/UK: coma miles, punto decimal
                return decimal.Parse(s.Replace(",", ""), NumberStyles.Number, CultureInfo.InvariantCulture);
            }
            if (tieneP && !tieneC)
            {
                // Punto: o decimal (centavos) o miles segun grupo de 3 digitos.
                var partes = s.Split('.');
                if (partes.Length == 2)
                {
                    var entero = partes[0];
                    var dec    = partes[1];
                    if (dec.Length == 3 && entero.Length > 0 &&
                        entero.TrimStart('-').All(char.IsDigit) && dec.All(char.IsDigit))
                    {
                        // 850.000 -> separador de miles chileno.
                        return decimal.Parse(entero + dec, CultureInfo.InvariantCulture);
                    }
                    // 1.5 -> decimal americano o chileno con 1 decimal escrito
                    return decimal.Parse(s, NumberStyles.Number, CultureInfo.InvariantCulture);
                }
                // Sin punto entero valido o multiples puntos -> miles.
                return decimal.Parse(s.Replace(".", ""), CultureInfo.InvariantCulture);
            }
            if (!tieneP && tieneC)
            {
                // Coma: decimal en CL.
                return decimal.Parse(s, NumberStyles.Number, new CultureInfo("es-CL"));
            }
            return decimal.Parse(s, NumberStyles.Number, CultureInfo.InvariantCulture);
        }
        catch
        {
            return 0m;
        }
    }
}

public sealed class InverseBooleanConverter : IValueConverter
{
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        => value is bool b ? !b : true;

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        => value is bool b ? !b : false;
}

/// <summary>
/// Convierte object (o null) en Visibility. Si value es null -> Visible; en otro caso -> Collapsed.
/// </summary>
public sealed class NullToVisibleConverter : IValueConverter
{
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        return value == null ? Visibility.Visible : Visibility.Collapsed;
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        throw new NotSupportedException();
    }
}

/// <summary>
/// Convierte un int (paso actual) en Visibility segun si es el esperado.
/// ConverterParameter puede venir como int; si no, usa PasoEsperado seteado por XAML.
/// </summary>
public sealed class PasoVisibleConverter : IValueConverter
{
    public int PasoEsperado { get; set; }

    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        var actual = value is int i ? i : 0;
        int esperado;
        if (parameter != null && int.TryParse(parameter.ToString(), out var p))
            esperado = p;
        else
            esperado = PasoEsperado;
        return actual == esperado ? Visibility.Visible : Visibility.Collapsed;
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        throw new NotSupportedException();
    }
}

/// <summary>
/// Convierte un string no-vacio en Visibility. null o string vacio -> Collapsed.
/// </summary>
public sealed class StringNotEmptyToVisibilityConverter : IValueConverter
{
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        var s = value as string ?? "";
        return string.IsNullOrWhiteSpace(s) ? Visibility.Collapsed : Visibility.Visible;
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        throw new NotSupportedException();
    }
}

/// <summary>
/// Convierte un string a MAYUSCULAS.
/// </summary>
public sealed class UpperCaseConverter : IValueConverter
{
    public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
    {
        var s = value as string ?? "";
        return s.ToUpper(culture);
    }

    public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
    {
        // ConvertBack conserva el case original para que el binding no
        // pierda lo que el usuario escribe.
        return value;
    }
}
