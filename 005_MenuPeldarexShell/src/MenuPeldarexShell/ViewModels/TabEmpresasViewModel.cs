/*
 * Backs the companies tab: a filterable list of the selected contract's companies, plus an edit
 * form with a region, commune and country cascade and an extra-data section. Picking a company or
 * typing a RUT that matches one fills the form from persistence. Saving updates an existing
 * company, or first runs the database-creation dialog and then registers the new company, dropping
 * the created database if registration fails. Two flags coordinate these paths: a suppression flag
 * stops RUT change handlers from re-entering while a company loads. A version counter lets only
 * the newest commune reload apply its result.
 */
using System.Collections.ObjectModel;
using System.Net.Http;
using System.Net.Http.Json;
using System.Net.Http.Headers;
using System.Text;
using System.Text.Json;
using System.Windows;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell.ViewModels;

/// <summary>ViewModel de la pestaña Empresas. formulario completo: datos principales, ubicación (CascadingPickers) y datos adicionales (DatosEmpresa).</summary>
public sealed partial class TabEmpresasViewModel : ObservableObject
{
    private readonly IPersistenciaService _persistencia;
    private readonly IBalloonService      _balloons;
    private readonly ILoggerService       _log;
    private readonly ISesionSqlService    _sql;
    private readonly IUbicacionService    _ubicacion;
    private readonly SesionUsuario        _sesion;
    private readonly IServiceProvider     _services;
    private readonly ICrearEmpresaService _crearEmpresa;
    private readonly ILegacyShellLauncher _launcher;

    public TabEmpresasViewModel(
        IPersistenciaService persistencia,
        IBalloonService balloons,
        ILoggerService log,
        ISesionSqlService sql,
        IUbicacionService ubicacion,
        SesionUsuario sesion,
        IServiceProvider services,
        ICrearEmpresaService crearEmpresa,
        ILegacyShellLauncher launcher)
    {
        _persistencia = persistencia;
        _balloons     = balloons;
        _log          = log;
        _sql          = sql;
        _ubicacion    = ubicacion;
        _sesion       = sesion;
        _services     = services;
        _crearEmpresa = crearEmpresa;
        _launcher     = launcher;

        // Filtro dinámico por nombre/RUT (reemplazo del "Filtro" global).
        EmpresasView = System.Windows.Data.CollectionViewSource.GetDefaultView(Empresas);
        // The filter runs on the default view shared by every binding to Empresas, so all list
        // bindings see the same filtered rows.
        EmpresasView.Filter = FiltrarEmpresa;

        // Neither load is awaited, so both run alongside the rest of construction. Each catches
        // and logs its own exceptions, so a failure leaves its collection empty instead of
        // throwing here.
        _ = CargarListaAsync();
        _ = CargarCatalogosUbicacionAsync();
    }
    // ===== Filtro dinámico de empresas (reemplazo del "Filtro" flotante) =====
    public int CantidadEmpresas => Empresas.Count;
    public System.ComponentModel.ICollectionView EmpresasView { get; }

    /// <summary>
    /// Items that are not Empresa are hidden. A blank or whitespace filter shows every row.
    /// Otherwise a row stays if any of the four fields contains the trimmed filter text, ignoring
    /// case. For example, " 7612 " becomes "7612" and keeps a company whose NumeroLegal is
    /// "76123456".
    /// </summary>
    private bool FiltrarEmpresa(object item)
    {
        if (item is not Empresa e) return false;
        var f = (FiltroEmpresas ?? "").Trim();
        if (f.Length == 0) return true;
        return Contiene(e.NumeroLegal) || Contiene(e.Dv) || Contiene(e.RazonSocial) || Contiene(e.NombreFantasia);
        // Null fields count as "", so they never match a non-empty filter.
        bool Contiene(string? s) => (s ?? "").Contains(f, StringComparison.OrdinalIgnoreCase);
    }

    // ===== Datos principales =====
    [ObservableProperty] private string _rut      = "";
    [ObservableProperty] private string _dv       = "";
    [ObservableProperty] private string _nombreFantasia = "";
    [ObservableProperty] private string _razonSocial    = "";
    [ObservableProperty] private string _giro       = "";
    [ObservableProperty] private string _direccion  = "";
    [ObservableProperty] private string _ciudad     = "";
    [ObservableProperty] private string _email      = "";

    // ===== Datos Adicionales =====
    [ObservableProperty] private string _fono            = "";
    [ObservableProperty] private string _codigoActividad = "";
    [ObservableProperty] private string _codigoPostal    = "";
    [ObservableProperty] private string _numeroLegal     = "";
    [ObservableProperty] private string _nombreRep       = "";
    [ObservableProperty] private string _rutRep          = "";
    [ObservableProperty] private string _dvRep           = "";

    // ===== Cascada ubicación =====
    public ObservableCollection<UbicacionItem> Regiones { get; } = new();
    public ObservableCollection<UbicacionItem> Comunas  { get; } = new();
    public ObservableCollection<UbicacionItem> Paises   { get; } = new();

    [ObservableProperty] private UbicacionItem? _regionSel;
    [ObservableProperty] private UbicacionItem? _comunaSel;
    [ObservableProperty] private UbicacionItem? _paisSel;

    // ===== Lista =====
    public ObservableCollection<Empresa> Empresas { get; } = new();
    [ObservableProperty] private string _filtroEmpresas = "";

    // ===== Estado =====
    [ObservableProperty] private bool   _esNuevo;
    /// <summary>
    /// Guardando is set only around the persistence call. It stays false while the quota check and
    /// the creation dialog run.
    /// </summary>
    [ObservableProperty] private bool   _guardando     = false;
    [ObservableProperty] private string _mensaje       = "";
    [ObservableProperty] private bool   _mensajeEsError = false;
    [ObservableProperty] private bool   _cargandoLista = false;

    /// <summary>
    /// Set only while CargarConGuardAsync fills the form. Assigning Rut during that load must not
    /// refill NumeroLegal or look the RUT up again, which would start a second load of the same
    /// company.
    /// </summary>
    private bool _suprimirAutoRut;
    /// <summary>
    /// Incremented at the start of each commune reload. A reload whose number is no longer current
    /// when its query returns discards its result.
    /// </summary>
    private int _versionComunas;

    partial void OnRutChanged(string value)
    {
        // Only digits are kept, so "76.123.456" becomes "76123456" and its DV is computed from
        // 76123456. Empty input, zero, or a digit string too long for a long gives an empty DV.
        var digits = SoloDigitos(value);
        Dv = long.TryParse(digits, out var n) && n > 0 ? RutChileno.CalcularDv(n) : "";
        // El "Número Legal" (RUT) es el mismo RUT de la empresa: se rellena solo.
        if (!_suprimirAutoRut) NumeroLegal = digits;
        // The lookup runs on every keystroke, so it only acts on an exact digit match or on
        // leaving edit mode.
        if (!_suprimirAutoRut) AplicarAutoEmpresaPorRut(digits); // autoselecciona si el RUT existe en la lista
    }

    // RutChange de datos adicionales (representante): auto-calcular DVR.
    partial void OnRutRepChanged(string value)
    {
        var digits = SoloDigitos(value);
        // Same rule as the company RUT: a non-positive or unparsable value clears DvRep.
        DvRep = long.TryParse(digits, out var n) && n > 0 ? RutChileno.CalcularDv(n) : "";
    }

    partial void OnRegionSelChanged(UbicacionItem? value)
    {
        // Al cambiar de región, se recargan las comunas.
        _ = RecargarComunasAsync(value?.Id ?? 0);
    }

    partial void OnFiltroEmpresasChanged(string value) => EmpresasView.Refresh();

    [RelayCommand]
    private async Task CargarListaAsync()
    {
        // Empresas is cleared before the contract check, so a session without a contract ends with
        // an empty list, not the previous contract's rows.
        CargandoLista = true;
        try
        {
            Empresas.Clear();
            var idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
            // If the client RUT is missing or not numeric, TryParse leaves rutCliente at 0 and the
            // query still runs with it.
            long.TryParse(_sesion.ContratoSeleccionado?.RutCliente, out var rutCliente);
            if (idContrato <= 0) return;
            var lista = await _sql.ListarEmpresasPorContratoAsync(rutCliente, idContrato, _sesion.Login ?? "", true, 0);
            foreach (var e in lista) Empresas.Add(e);
        }
        catch (Exception ex) { _log.Warn("TabEmpresas.CargarLista", ex.Message); }
        finally
        {
            CargandoLista = false;
            OnPropertyChanged(nameof(CantidadEmpresas));
        }
    }

    [RelayCommand]
    private async Task SeleccionarEmpresaAsync(Empresa? empresa)
    {
        if (empresa is null) return;
        await CargarConGuardAsync(empresa);
    }

    private async Task CargarEmpresaEnFormularioAsync(Empresa empresa)
    {
        // Assigning Rut fires OnRutChanged, which computes a DV. The next line then overwrites it
        // with the stored DV. The caller's suppression flag keeps NumeroLegal and the RUT lookup
        // untouched.
        Rut             = empresa.NumeroLegal ?? "";
        Dv              = empresa.Dv ?? "";
        RazonSocial     = empresa.RazonSocial ?? "";
        NombreFantasia  = empresa.NombreFantasia ?? "";
        EsNuevo         = false;
        MensajeEsError  = false;
        Mensaje         = $"Cargando datos de {empresa.RazonSocial}...";

        // The company is looked up by its NumeroLegal. The four fields above stay filled even when
        // no extra data comes back.
        var d = await _persistencia.LeerEmpresaCompletaAsync(empresa.NumeroLegal ?? "");
        if (d is not null)
        {
            Giro              = d.Giro;
            Direccion         = d.Direccion;
            Ciudad            = d.Ciudad;
            Email             = d.Email;
            Fono              = d.Fono;
            CodigoActividad   = d.CodigoActividad;
            CodigoPostal      = d.CodigoPostal;
            NumeroLegal       = d.NumLegal;
            NombreRep         = d.NombreRep;
            RutRep            = d.RutRep;
            DvRep             = d.DvRep;
            // Cargar ubicación: Región y Comuna vienen como int (IdRegion/IdComuna).
            if (int.TryParse(d.Region, out var idR) && idR > 0)
            {
                // Setting RegionSel already starts an unawaited commune reload. This awaited
                // reload supersedes it, so the saved commune is searched in the right region's
                // list.
                RegionSel = BuscarPorId(Regiones, idR);
                await RecargarComunasAsync(idR); // carga comunas de la región ANTES de seleccionar comuna
                if (int.TryParse(d.Comuna, out var idC) && idC > 0)
                    ComunaSel = BuscarPorId(Comunas, idC);
            }
            else
            {
                RegionSel = Regiones.Count > 0 ? Regiones[0] : null; // si viene "" (text fallback), default
            }
            // An unknown or blank country keeps the current selection instead of clearing it.
            PaisSel = BuscarPorDescripcion(Paises, d.Pais) ?? PaisSel;
            Mensaje = $"Editando empresa {empresa.RazonSocial}";
        }
        else
        {
            Mensaje = $"Editando {empresa.RazonSocial} (datos extra no disponibles).";
        }
    }

    /// <summary>
    /// Falls back to the first item when the id is absent, and returns null only for an empty
    /// collection. A stale id therefore silently selects the first region or commune.
    /// </summary>
    private static UbicacionItem? BuscarPorId(IEnumerable<UbicacionItem> col, int id) =>
        col.FirstOrDefault(i => i.Id == id) ?? col.FirstOrDefault();
    private static UbicacionItem? BuscarPorDescripcion(IEnumerable<UbicacionItem> col, string? desc)
    {
        // Blank descriptions never match. Otherwise the first item whose description is equal,
        // ignoring case, is returned.
        if (string.IsNullOrWhiteSpace(desc)) return null;
        return col.FirstOrDefault(i => string.Equals(i.Descripcion, desc, StringComparison.OrdinalIgnoreCase));
    }

    [RelayCommand]
    private void Limpiar()
    {
        // Clearing Rut fires OnRutChanged with no digits, which empties Dv and NumeroLegal and
        // skips the RUT lookup.
        Rut = ""; Dv = ""; NombreFantasia = ""; RazonSocial = "";
        Giro = ""; Direccion = ""; Ciudad = ""; Email = "";
        // The two codes reset to "0" rather than empty, the same values LimpiarCamposDatos uses.
        Fono = ""; CodigoActividad = "0"; CodigoPostal = "0"; NumeroLegal = "";
        NombreRep = ""; RutRep = ""; DvRep = "";
        EsNuevo = true;
        MensajeEsError = false;
        Mensaje = "";
        if (Regiones.Count > 0) RegionSel = Regiones[0];
        // Chile is preferred when it is in the catalogue, otherwise the first country.
        if (Paises.Count > 0)   PaisSel   = BuscarPorDescripcion(Paises, "Chile") ?? Paises[0];
        _balloons.Info("Formulario limpio. Ingresa los datos de la nueva empresa.", 3500);
    }

    /// <summary>Validación de campos obligatorios antes de llamar al backend.</summary>
    private string? ValidarFormulario()
    {
        // Checks run in order and only the first failing message is returned. The RUT must be all
        // digits after trimming, so "76.123.456" is rejected.
        if (string.IsNullOrWhiteSpace(Rut)) return "El RUT es obligatorio.";
        if (!long.TryParse(Rut.Trim(), out var r) || r <= 0) return "El RUT debe ser numérico (sin puntos ni guión).";
        if (string.IsNullOrWhiteSpace(Dv)) return "El dígito verificador (DV) es obligatorio.";
        var dv = Dv.Trim().ToUpperInvariant();
        // The DV is upper-cased first, so "k" passes as K. Anything longer than one character
        // fails.
        if (dv.Length != 1 || (!char.IsDigit(dv[0]) && dv[0] != 'K'))
            return "El DV debe ser un dígito (0-9) o la letra K.";
        if (string.IsNullOrWhiteSpace(RazonSocial)) return "La razón social es obligatoria.";
        if (RegionSel is null || RegionSel.Id <= 0) return "Selecciona una región.";
        if (ComunaSel is null || ComunaSel.Id <= 0) return "Selecciona una comuna.";
        if (PaisSel   is null || PaisSel.Id   <= 0) return "Selecciona un país.";
        // Email is optional. It is checked only when something non-blank was typed.
        if (!string.IsNullOrWhiteSpace(Email) && !EsEmailValido(Email.Trim()))
            return "El email no tiene un formato válido (ej. usuario@dominio.cl).";
        return null;
    }

    /// <summary>Validación de email sin Regex.</summary>
    private static bool EsEmailValido(string email)
    {
        // formato mínimo: local@dominio.tld — al menos un '@' con algo antes y después, y un '.' en el dominio
        var at = email.IndexOf('@');
        // The '@' must have at least one character before and after it. "@b.cl" gives at = 0 and
        // fails. "a@" fails because '@' is the last character.
        if (at <= 0 || at == email.Length - 1) return false;
        var dominio = email[(at + 1)..];
        if (!dominio.Contains('.')) return false;
        if (dominio.StartsWith('.') || dominio.EndsWith('.')) return false;
        return true;
    }

    [RelayCommand]
    private async Task GuardarAsync()
    {
        var validacionError = ValidarFormulario();
        if (validacionError is not null)
        {
            _balloons.Alerta(validacionError, 4500);
            MensajeEsError = true; Mensaje = validacionError;
            return;
        }

        var idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;
        // A token without a user id falls back to 0.
        var idUsuario  = JwtHelper.ObtenerIdUsuario(_sesion.Token ?? "") ?? 0;

        // The null-forgiving operators rely on ValidarFormulario, which has already rejected null
        // or non-positive selections.
        var regionId  = RegionSel!.Id.ToString();
        var comunaId  = ComunaSel!.Id.ToString();
        var paisNombre= PaisSel!.Descripcion;

        // Empresa NUEVA → Saga: SQL (crear BD) antes que BD Admin; si falla, no se registra nada.
        if (EsNuevo)
        {
            // The new-company path shows its own messages and controls Guardando itself, so the
            // update code below is skipped.
            await GuardarEmpresaNuevaSagaAsync(idContrato, idUsuario, regionId, comunaId, paisNombre);
            return;
        }

        // Actualización → solo BD Admin (la BD completa se crea al crear la empresa).
        Guardando = true;
        try
        {
            var (ok, msg, id) = await _persistencia.GuardarEmpresaCompletaAsync(
                idContrato: idContrato, idUsuario: idUsuario,
                rut: Rut, dv: Dv, razonSocial: RazonSocial, nombreFantasia: NombreFantasia,
                giro: Giro, direccion: Direccion, ciudad: Ciudad,
                region: regionId, comuna: comunaId,
                pais: paisNombre, email: Email,
                esNuevo: false, extra: ConstruirExtra());
            // The message from persistence is shown whether the save succeeded or failed. The list
            // is reloaded only on success.
            MensajeEsError = !ok;
            Mensaje        = msg;

            if (ok)
            {
                _balloons.Exito(msg, 3500);
                _log.Info("TabEmpresas", $"Actualizado OK (idEmp={id}).");
                await CargarListaAsync();
            }
            else
            {
                _balloons.Error(msg, 5500);
            }
        }
        finally { Guardando = false; }
    }

    /// <summary>Arma el contenedor de los campos de la pestaña Datos Adicionales.</summary>
    private EmpresaDatosExtra ConstruirExtra() => new()
    {
        Fono = Fono, CodigoActividad = CodigoActividad, CodigoPostal = CodigoPostal,
        NumLegal = NumeroLegal, NombreRep = NombreRep, RutRep = RutRep, DvRep = DvRep
    };

    /// <summary>
    /// Selecciona una empresa de la lista SIN disparar el auto-relleno por RUT
    /// (re-entrada del mismo RUT al cargar).
    /// </summary>
    private async Task CargarConGuardAsync(Empresa empresa)
    {
        // Reset in finally so a failed load cannot leave the RUT lookup disabled.
        _suprimirAutoRut = true;
        try { await CargarEmpresaEnFormularioAsync(empresa); }
        finally { _suprimirAutoRut = false; }
    }

    /// <summary>Deja solo los dígitos del texto (null → "").</summary>
    private static string SoloDigitos(string? s)
    {
        var sb = new StringBuilder();
        foreach (var ch in s ?? "")
        {
            if (char.IsDigit(ch)) sb.Append(ch);
        }
        return sb.ToString();
    }

    /// <summary>
    /// Si el RUT coincide EXACTAMENTE con una empresa cargada en la lista,
    /// la autoselecciona (carga sus datos con todos los campos). Si no coincide
    /// y no estaba editando una existente, deja listo el "nueva empresa".
    /// </summary>
    private void AplicarAutoEmpresaPorRut(string digits)
    {
        // No digits means no lookup and no clearing, which lets Limpiar empty the RUT safely.
        if (digits.Length == 0) return;

        Empresa? coincidencia = null;
        foreach (var e in Empresas)
        {
            // Stored RUTs are also reduced to digits, so a stored "76.123.456" matches a typed
            // "76123456". The first match wins.
            if (SoloDigitos(e.NumeroLegal) == digits)
            {
                coincidencia = e;
                break;
            }
        }

        if (coincidencia is not null)
        {
            // Not awaited, because this runs inside a property-change handler. The load raises the
            // suppression flag so its own Rut assignment does not recurse here.
            _ = CargarConGuardAsync(coincidencia);
        }
        else if (!EsNuevo)
        {
            // El RUT no coincide con ninguna empresa: limpia los datos de la
            // edición anterior para no mezclarlos con el RUT tecleado.
            LimpiarCamposDatos();
            // Once in new mode, later non-matching keystrokes skip this branch, so fields typed
            // for the new company are not wiped again.
            EsNuevo = true;
        }
    }

    /// <summary>Limpia los datos de la empresa, conservando RUT y DV.</summary>
    private void LimpiarCamposDatos()
    {
        RazonSocial = ""; NombreFantasia = "";
        Giro = ""; Direccion = ""; Ciudad = ""; Email = "";
        Fono = ""; CodigoActividad = "0"; CodigoPostal = "0"; NumeroLegal = "";
        NombreRep = ""; RutRep = ""; DvRep = "";
    }

    /// <summary>Empresa NUEVA: Saga — SQL (crear BD) primero; si OK, recién se registra en BD Admin. Si SQL falla, no se registra nada.</summary>
    private async Task GuardarEmpresaNuevaSagaAsync(int idContrato, int idUsuario, string regionId, string comunaId, string paisNombre)
    {
        // Checked again here because the creation dialog needs the RUT as a number.
        if (!long.TryParse(Rut, out var rutEmp) || rutEmp <= 0) { _balloons.Alerta("RUT inválido.", 4500); return; }
        // Cupo: número máximo de empresas del contrato.
        var (puede, msgCupo) = await _persistencia.PuedeCrearEmpresaAsync(idContrato);
        // Reaching the contract's company limit stops before any database is created.
        if (!puede) { MensajeEsError = true; Mensaje = msgCupo; MensajesUI.Alerta(msgCupo, titulo: "Cupo de empresas"); return; }
        // A fresh view model is resolved for each creation, and the modal dialog blocks until the
        // user closes it.
        var crearVm = (CrearEmpresaViewModel)_services.GetService(typeof(CrearEmpresaViewModel))!;
        crearVm.RutEmpresa = rutEmp;
        crearVm.RutConDv   = $"{Rut}-{Dv}"; // el RUT completo con su dígito (como lo tecleó el usuario)
        WindowOwnerHelper.ConOwnerSeguro(new CrearEmpresaWindow(crearVm)).ShowDialog();
        // Only a completed creation continues. Cancelling or failing in the dialog leaves nothing
        // registered.
        if (!crearVm.Completado)
        {
            MensajeEsError = true;
            Mensaje = "No se creó la base de datos; la empresa no se registró.";
            return;
        }

        Guardando = true;
        try
        {
            var (ok, msg, id) = await _persistencia.GuardarEmpresaCompletaAsync(
                idContrato: idContrato, idUsuario: idUsuario,
                rut: Rut, dv: Dv, razonSocial: RazonSocial, nombreFantasia: NombreFantasia,
                giro: Giro, direccion: Direccion, ciudad: Ciudad,
                region: regionId, comuna: comunaId,
                pais: paisNombre, email: Email,
                esNuevo: true,
                rutOrigen: crearVm.BdOrigen,
                extra: ConstruirExtra(),
                loginCreador: _sesion.Login);

            if (ok)
            {
                MensajeEsError = false;
                Mensaje = msg;
                _balloons.Exito(msg, 3500);
                _log.Info("TabEmpresas.Saga", $"Empresa {rutEmp} creada OK (idEmp={id}).");
                // The launcher cache is invalidated only after the company is both created and
                // registered.
                _launcher.InvalidarCache();
                // Leaving new mode makes a second save update this company instead of creating it
                // again.
                EsNuevo = false;
                await CargarListaAsync();
            }
            else
            {
                MensajeEsError = true;
                _log.Error("TabEmpresas.Saga", $"Admin falló tras crear BDs de {rutEmp}; compensando (drop). {msg}", null);
                // La persistencia en Admin falló → deshacer la creación (drop de las BDs) para no dejar huérfanas.
                try
                {
                    // If the drop succeeds, the user message includes the persistence error.
                    await _crearEmpresa.EliminarBdAsync(rutEmp);
                    Mensaje = "No se pudo registrar la empresa; se revirtió la base de datos creada.\n\n" + msg;
                }
                catch (Exception ex)
                {
                    _log.Error("TabEmpresas.Saga", $"Compensación FALLÓ para {rutEmp}", ex);
                    // If the compensation itself throws, the database is left behind, so the
                    // message names PELDAREX_{rutEmp} for manual handling.
                    Mensaje = $"No se pudo registrar la empresa Y falló revertir la BD ({ex.Message}). Revisar PELDAREX_{rutEmp} manualmente.";
                }
                // A modal error is shown for both compensation outcomes, with whichever message
                // was set above.
                MensajesUI.Error(Mensaje, "Error al crear empresa");
            }
        }
        finally { Guardando = false; }
    }

    // ---------------------------------------------------------------
    // Helpers internos
    // ---------------------------------------------------------------

    private async Task CargarCatalogosUbicacionAsync()
    {
        try
        {
            // Regions and countries share one try block, so a region failure also leaves the
            // country list unloaded.
            var regs = await _ubicacion.ListarRegionesAsync();
            Regiones.Clear();
            foreach (var r in regs) Regiones.Add(r);
            // Selecting the first region starts that region's commune load through
            // OnRegionSelChanged.
            if (Regiones.Count > 0) RegionSel = Regiones[0];

            var paises = await _ubicacion.ListarPaisesAsync();
            Paises.Clear();
            foreach (var p in paises) Paises.Add(p);
            // Chile is the default country when present, otherwise the first entry, or null for an
            // empty catalogue.
            PaisSel = BuscarPorDescripcion(Paises, "Chile") ?? (Paises.Count > 0 ? Paises[0] : null);
        }
        catch (Exception ex) { _log.Warn("TabEmpresas.Ubicacion", ex.Message); }
    }

    private async Task RecargarComunasAsync(int idRegion)
    {
        try
        {
            // The number is taken before the await, so a reload started later always holds a
            // higher version.
            var version = ++_versionComunas;
            var comunas = await _ubicacion.ListarComunasPorRegionAsync(idRegion);
            // Only the most recently started reload applies its result.
            if (version != _versionComunas) return;
            Comunas.Clear();
            foreach (var c in comunas) Comunas.Add(c);
            // The first commune is preselected. When a saved company loads, its commune is
            // selected after this method returns.
            if (Comunas.Count > 0) ComunaSel = Comunas[0];
        }
        catch (Exception ex) { _log.Warn("TabEmpresas.Comunas", ex.Message); }
    }
}
