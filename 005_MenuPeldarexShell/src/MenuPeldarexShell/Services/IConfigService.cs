namespace MenuPeldarexShell.Services;

public interface IConfigService
{
    LoginRecordado LeerLoginRecordado();
    void GuardarLogin(string usuario, string clave, bool recordar);
    void LimpiarLogin();
    ConexionSqlInfo LeerConexionSql();
    void GuardarConexionSql(string servidor, string usuario, string passwordPlano, string rutCliente);

    // CU-MENU-020. Selección recordada por usuario (login + idContrato + rut empresa).
    SeleccionRecordada LeerSeleccionRecordada();

    // Conexión BD admin para leer en tiempo real al validar
    // antes de lanzar un módulo (CU-MENU-010).
    ConexionSqlInfo LeerConexionAdmin();

    void GuardarSeleccionRecordada(int idContrato, long rutEmpresa, string nombreEmpresa);

    // Flag MULTI_VERSION: si está activo, el shell muestra un selector de versión
    // para el módulo elegido. Si no, flujo legacy.
    bool MultiVersionHabilitado();

    // CU-MENU-010 alt.4. Flag VALIDACION_MODULOS_USUARIO: si está activo, el shell
    // revalida en tiempo real los módulos del usuario antes de abrir.
    bool ValidacionModulosUsuarioHabilitada();

    // CU-MENU-010. Flag VALIDACION_PARAMETROS_CONTRATO: si está activo, el shell
    // bloquea abrir el módulo cuando la empresa está activa y vinculada al contrato pero no se
    // completaron los parámetros de instancia (ContratoParametros vacío → empresa "cortada").
    bool ValidacionParametrosContratoHabilitada();

    // Flag VISIBILIDAD_EMPRESAS_POR_USUARIO: si está activo y el admin tiene
    // asignaciones para el contrato, el selector filtra a las asignadas.
    bool VisibilidadEmpresasPorUsuarioHabilitada();

    // Flag VALIDACION_EMPRESA_POR_RUT: si está activo y el RUT de la empresa tiene
    // valor, la validación de CU-MENU-010 alt 1.1 busca la empresa por RUT SIN caída a idEmpresa.
    bool ValidacionEmpresaPorRutHabilitada();

    // Flag VALIDACION_VERSION_MENU: al lanzar, si el equipo tiene el Menú Peldarex
    // con versión menor que la que exige la instancia, el Menú no abre. CU-MENU-010.
    bool ValidacionVersionMenuHabilitada();
}
