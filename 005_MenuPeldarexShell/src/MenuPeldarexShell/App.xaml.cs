using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.IO.Pipes;
using System.Threading;
using System.Windows;
using System.Windows.Markup;
using Microsoft.Extensions.DependencyInjection;
using MenuPeldarexShell.Models;
using MenuPeldarexShell.Services;
using MenuPeldarexShell.ViewModels;
using MenuPeldarexShell.Views;

namespace MenuPeldarexShell;

public partial class App : Application
{
    /// <summary>
    /// The Local\ prefix scopes the mutex to the current logon session, so each signed-in session
    /// gets its own single instance.
    /// </summary>
    private const string SingleInstanceMutexName = @"Local\MenuPeldarexShell_SingleInstance";
    private const string SingleInstancePipeName = "MenuPeldarexShell_SingleInstance_Pipe";
    private static string NombrePipeSesion() =>
        $"{SingleInstancePipeName}_{Process.GetCurrentProcess().SessionId}";
    private const string ActivateSignal = "ACTIVATE";
    private static Mutex? _singleInstanceMutex;
    private static CancellationTokenSource? _pipeListenerCts;
    private static bool _esInstanciaDuena;

    public IServiceProvider Services { get; private set; } = null!;

    protected override void OnStartup(StartupEventArgs e)
    {
        base.OnStartup(e);
        // CifraSol usa la página de códigos 1252, que .NET solo trae con este proveedor.
        System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance);
        // This runs before culture setup and service registration, so a second launch signals the
        // running copy and exits without building anything.
        if (!IntentarTomarInstancia())
        {
            SenalarInstanciaViva();
            // Shutdown does not end this method. The return keeps the rest of startup from
            // running.
            Shutdown(0);
            return;
        }
        // This starts before the main window exists, so an early ACTIVATE is only queued on the UI
        // dispatcher through BeginInvoke.
        IniciarListenerPipe();

        // Forzar cultura es-CL para formato de fechas (dd-MM-yyyy), separador decimal y monedas
        var culturaCl = new CultureInfo("es-CL");
        // Both the current thread and the process defaults are set, so threads that never set
        // their own culture also format dates, decimals and currency as es-CL. WPF bindings format
        // by each element's Language, which does not follow thread culture, hence the metadata
        // override below. That override must happen before any element is created and only once
        // per type, so it stays here ahead of the main window.
        Thread.CurrentThread.CurrentCulture = culturaCl;
        Thread.CurrentThread.CurrentUICulture = culturaCl;
        CultureInfo.DefaultThreadCurrentCulture = culturaCl;
        CultureInfo.DefaultThreadCurrentUICulture = culturaCl;

        // Asegurar que WPF también use la cultura es-CL
        FrameworkElement.LanguageProperty.OverrideMetadata(
            typeof(FrameworkElement),
            new FrameworkPropertyMetadata(XmlLanguage.GetLanguage(culturaCl.IetfLanguageTag)));

        var serviceCollection = new ServiceCollection();
        serviceCollection.AddSingleton<IAuthService, ObusAuthService>();
        serviceCollection.AddSingleton<IApi1Service, Api1Service>();
        serviceCollection.AddSingleton<IConfigService, ConfigService>();
        serviceCollection.AddSingleton<IVersionService, VersionService>();
        serviceCollection.AddSingleton<INavigationService, NavigationService>();
        serviceCollection.AddSingleton<ISesionSqlService, SesionSqlService>();
        serviceCollection.AddSingleton<IActualizadorService, ActualizadorService>();
        serviceCollection.AddSingleton<IAvatarCacheService, AvatarCacheService>();
        serviceCollection.AddSingleton<IInstanciasService, InstanciasService>();
        serviceCollection.AddSingleton<IModuloPortableService, ModuloPortableService>();
        serviceCollection.AddSingleton<ILegacyShellLauncher, LegacyShellLauncher>();
        serviceCollection.AddSingleton<IUsuariosService, UsuariosService>();
        serviceCollection.AddSingleton<INotificadorRecaudoService, NotificadorRecaudoService>();
        serviceCollection.AddSingleton<IFactoresService, FactoresService>();
        serviceCollection.AddSingleton<IParametrosUsuarioService, ParametrosUsuarioService>();
        serviceCollection.AddSingleton<IUbicacionService, UbicacionService>();
        serviceCollection.AddSingleton<IPermisosService, PermisosService>();
        serviceCollection.AddSingleton<IPersistenciaService, PersistenciaService>();   // persiste sesion local
        serviceCollection.AddSingleton<IBalloonService, BalloonService>();             // notificaciones
        serviceCollection.AddSingleton<ILoggerService, LoggerService>();               // log con rotacion
        serviceCollection.AddSingleton<INotifyIconService, NotifyIconService>();       // oculta a tray
        serviceCollection.AddSingleton<IChallengeService, ChallengeService>();         // cambio de contraseña desde el login
        serviceCollection.AddSingleton<ICrearEmpresaService, CrearEmpresaService>();   // renombrar empresa
        serviceCollection.AddSingleton<IValidacionContratoService, ValidacionContratoService>(); // validacion plazo contrato
        serviceCollection.AddSingleton<IPerfilUsuarioService, PerfilUsuarioService>();   // perfil + capacidades
        serviceCollection.AddSingleton<IAvatarPersistenceService, AvatarPersistenceService>(); // avatar servidor + local
        serviceCollection.AddSingleton<IEmpresasUsuarioService, EmpresasUsuarioService>();
        serviceCollection.AddSingleton<IEmpresasSesionService, EmpresasSesionService>();
        serviceCollection.AddSingleton<SesionUsuario>();
        serviceCollection.AddTransient<LoginViewModel>();
        serviceCollection.AddTransient<EmpresaSelectionViewModel>();
        serviceCollection.AddTransient<ContratoEmpresaSelectionViewModel>();
        serviceCollection.AddTransient<ModulosViewModel>();
        serviceCollection.AddTransient<ConexionSqlConfigViewModel>();
        serviceCollection.AddTransient<SuperAdminViewModel>();
        serviceCollection.AddTransient<ConfiguracionViewModel>();
        serviceCollection.AddTransient<TabEmpresasViewModel>();
        serviceCollection.AddTransient<TabUsuariosViewModel>();
        serviceCollection.AddTransient<TabFactoresViewModel>();
        serviceCollection.AddTransient<TabServiciosViewModel>();
        serviceCollection.AddTransient<TabConexionesViewModel>();
        serviceCollection.AddTransient<AyuEmpresasAdminViewModel>();
        serviceCollection.AddTransient<AyuUsuariosViewModel>();
        serviceCollection.AddTransient<AyuCredencialesViewModel>();
        serviceCollection.AddTransient<AyuAvatarViewModel>();   // ViewModel del picker de avatar
        serviceCollection.AddTransient<RecuperarPasswordViewModel>(); // ViewModel de recuperar contrasena
        serviceCollection.AddTransient<ChallengeViewModel>();    // ViewModel del challenge
        serviceCollection.AddTransient<NotificadorRecaudoViewModel>(); // ViewModel del botón superior
        serviceCollection.AddTransient<AyuParametrosUsuarioViewModel>(); // ViewModel de ayutab Parámetros
        serviceCollection.AddTransient<AyuPermisosViewModel>();          // ViewModel de ayutab Permisos
        serviceCollection.AddTransient<AyuEmpresasUsuarioViewModel>();   // ViewModel de ayutab Empresas
        serviceCollection.AddTransient<CrearEmpresaViewModel>();         // ViewModel de dialog Crear nueva empresa
        serviceCollection.AddTransient<LoginView>();
        serviceCollection.AddTransient<EmpresaSelectionView>();
        serviceCollection.AddTransient<ContratoEmpresaSelectionView>();
        serviceCollection.AddTransient<ModulosView>();
        serviceCollection.AddTransient<ConexionSqlConfigView>();
        serviceCollection.AddTransient<SuperAdminView>();
        serviceCollection.AddTransient<ConfiguracionView>();
        serviceCollection.AddTransient<AyuEmpresasAdminWindow>();
        serviceCollection.AddTransient<AyuUsuariosWindow>();
        serviceCollection.AddTransient<AyuCredencialesWindow>();
        serviceCollection.AddTransient<AyuAvatarWindow>();       // Window del picker de avatar
        serviceCollection.AddTransient<RecuperarPasswordWindow>();
        serviceCollection.AddTransient<NotificadorRecaudoWindow>();
        serviceCollection.AddTransient<CrearEmpresaWindow>();    // dialog crear empresa
        serviceCollection.AddTransient<AyuEmpresasWindow>();     // dialog para autoasignación múltiple
        serviceCollection.AddTransient<AyuEmpresasUsuarioWindow>(); // Window del ayutab Empresas
        serviceCollection.AddTransient<ChallengeWindow>();
        // This is a singleton, so every resolve of MainWindow returns the one window shown below.
        serviceCollection.AddSingleton<MenuPeldarexShell.Views.MainWindow>();
        Services = serviceCollection.BuildServiceProvider();

        var mainWindow = Services.GetRequiredService<MenuPeldarexShell.Views.MainWindow>();
        mainWindow.Show();
    }

    /// <summary>
    /// Intenta adquirir el mutex nombrado y detectar si ya existe otra instancia.
    /// Retorna true si esta instancia es la primera (dueña del mutex).
    /// </summary>
    private static bool IntentarTomarInstancia()
    {
        try
        {
            // initiallyOwned only takes effect when this call creates the mutex. When creado is
            // false, the handle exists but this process does not own it.
            _singleInstanceMutex = new Mutex(initiallyOwned: true, name: SingleInstanceMutexName, out bool creado);
            _esInstanciaDuena = creado;
            return creado;
        }
        catch
        {
            // Si falla la sincronización (permisos raros), permite continuar para no bloquear al usuario.
            _singleInstanceMutex = null;
            _esInstanciaDuena = false;
            // On failure startup continues with no mutex, so several instances may run and OnExit
            // has nothing to release.
            return true;
        }
    }

    /// <summary>
    /// Intenta conectarse al pipeName de la instancia primera y mandarle
    /// la señal ACTIVATE para que muestre su ventana.
    /// </summary>
    private static void SenalarInstanciaViva()
    {
        try
        {
            using var cliente = new NamedPipeClientStream(".", NombrePipeSesion(), PipeDirection.Out);
            // This waits up to 2000 ms for the first instance's server. A timeout throws and is
            // swallowed below, so the second launch still exits.
            cliente.Connect(timeout: 2000);
            // AutoFlush sends the line on WriteLine. The listener reads exactly one
            // newline-terminated line.
            using var sw = new StreamWriter(cliente) { AutoFlush = true };
            sw.WriteLine(ActivateSignal);
        }
        catch
        {
            // Si no podemos conectar (instancia viva en bootstrap o pipe no creado aún),
            // no hacemos nada — el usuario simplemente no verá la restauración.
        }
    }

    /// <summary>
    /// Levanta el listener del pipe en background. Cuando recibe ACTIVATE,
    /// delega al dispatcher de UI para restaurar la ventana.
    ///
    /// Loop: tras cada conexión procesada, re-creamos el NamedPipeServerStream
    /// (Accept single-use). Se usa CancellationToken para cancelar al cerrar la app.
    /// </summary>
    private void IniciarListenerPipe()
    {
        // This is kept in a static field so OnExit can cancel the loop.
        _pipeListenerCts = new CancellationTokenSource();
        var cancelacion = _pipeListenerCts.Token;

        // This is fire-and-forget, so exceptions inside never reach the caller, which is why the
        // loop catches everything itself.
        _ = Task.Run(async () =>
        {
            while (!cancelacion.IsCancellationRequested)
            {
                try
                {
                    // A server stream serves a single client connection, so a new one is created
                    // each pass and disposed at the end of it. maxNumberOfServerInstances 1 allows
                    // only one to listen at a time.
                    using var pipeServer = new NamedPipeServerStream(
                        NombrePipeSesion(),
                        PipeDirection.In,
                        maxNumberOfServerInstances: 1,
                        PipeTransmissionMode.Byte,
                        PipeOptions.Asynchronous);

                    // Cancelling the token during this wait throws OperationCanceledException,
                    // which ends the loop.
                    await pipeServer.WaitForConnectionAsync(cancelacion).ConfigureAwait(false);

                    using var reader = new StreamReader(pipeServer);
                    var linea = await reader.ReadLineAsync(cancelacion).ConfigureAwait(false);
                    // This needs an exact ordinal match. A null line from a client that closed
                    // without writing is ignored.
                    if (string.Equals(linea, ActivateSignal, StringComparison.Ordinal))
                    {
                        // This runs on a thread-pool thread, so the window work is marshalled to
                        // the UI dispatcher, and BeginInvoke does not block the loop.
                        Dispatcher.BeginInvoke(new Action(MenuPeldarexShell.Services.NotifyIconService.MostrarVentana));
                    }
                }
                catch (OperationCanceledException)
                {
                    break;
                }
                catch (Exception)
                {
                    // Cualquier error de pipe: silenciar y seguir esperando — evita romper
                    // por violaciones de seguridad del IDE o pipes interrumpidos.
                }
            }
        }, cancelacion);
    }

    /// <summary>
    /// Order matters: the listener is stopped before the mutex is released.
    /// </summary>
    protected override void OnExit(ExitEventArgs e)
    {
        // Detener el listener del pipe antes de liberar el mutex
        try
        {
            _pipeListenerCts?.Cancel();
            _pipeListenerCts?.Dispose();
            _pipeListenerCts = null;
        }
        catch { /* ignorar */ }

        // Liberar el mutex solo si somos la instancia dueña.
        // Si somos la "doble" (no obtuvimos el mutex), no debemos liberar el del dueño.
        try
        {
            if (_singleInstanceMutex != null)
            {
                if (_esInstanciaDuena)
                {
                    // ReleaseMutex must run on the thread that acquired the mutex, and OnStartup
                    // and OnExit both run on the UI thread. Only the owner releases, since
                    // releasing an unowned mutex throws.
                    _singleInstanceMutex.ReleaseMutex();
                }
                // Non-owners dispose too, which closes this process's handle.
                _singleInstanceMutex.Dispose();
                _singleInstanceMutex = null;
            }
        }
        catch { /* ignorar */ }
        base.OnExit(e);
    }
}
