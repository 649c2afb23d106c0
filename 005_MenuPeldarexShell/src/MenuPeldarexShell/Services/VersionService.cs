using System.Reflection;

namespace MenuPeldarexShell.Services;

public sealed class VersionService : IVersionService
{
    private readonly ISesionSqlService _sesionSql;

    public VersionService(ISesionSqlService sesionSql)
    {
        _sesionSql = sesionSql;
    }

    public string VersionLocal
    {
        get
        {
            var v = Assembly.GetExecutingAssembly().GetName().Version;
            if (v == null) return "3.0.0";
            if (v.Revision <= 0) return $"{v.Major}.{v.Minor}.{v.Build}";
            return $"{v.Major}.{v.Minor}.{v.Build}.{v.Revision:D2}";
        }
    }

    // Lee la versión de parámetros del contrato activo vía ISesionSqlService. Si es mayor
    // que la versión local, devuelve el string.
    public async Task<string?> ObtenerVersionDisponibleAsync(string token)
    {
        var remota = await _sesionSql.ObtenerVersionParametrosAsync();
        if (string.IsNullOrEmpty(remota)) return null;

        // Normalizar para comparar correctamente: "3.0.0.19" vs "3.0.0.18"
        if (!Version.TryParse(NormalizarVersion(remota), out var remotaVer)) return null;
        if (!Version.TryParse(NormalizarVersion(VersionLocal), out var localVer)) return null;
        if (localVer >= remotaVer) return null;

        return remota;
    }

    private static string NormalizarVersion(string v)
    {
        if (string.IsNullOrEmpty(v)) return "0.0.0.0";
        // Asegurar 4 partes: "3.0.0" → "3.0.0.0"
        var partes = v.Split('.');
        while (partes.Length < 4) { v += ".0"; partes = v.Split('.'); }
        if (v.Split('.').Length > 4) v = string.Join('.', v.Split('.')[..4]);
        return v;
    }

    // Lee la versión esperada para un módulo (MM, OV, PM) o para el Menú Peldarex
    // para el contrato activo. El caller debe pasar la sigla canónica del módulo.
    //
    // Conexión: delegada a ISesionSqlService. El caller debe tratar null como
    // "no se pudo leer", mostrar mensaje al usuario y NO abrir el módulo.
    public async Task<string?> ObtenerVersionEsperadaModuloAsync(string siglaPlanA, string rutEmpresa)
    {
        return await _sesionSql.ObtenerVersionModuloAsync(siglaPlanA, rutEmpresa);
    }
}
