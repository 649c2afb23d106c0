/*
 * Shows the sessions recorded in PELDAREX.dbo.ObusToken for the selected contract or the logged-in
 * user, newest first, and lets the user end other people's sessions. CargarAsync reads the SQL
 * settings from config, opens a connection through SqlConnectionFactory and turns each row into a
 * ConexionItem. A ConexionItem is flagged as this session when both login and machine name match.
 * A one-second DispatcherTimer asks every item to recompute its elapsed time. Disconnecting goes
 * through the persistence service and removes the row locally on success.
 */
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Threading.Tasks;
using System.Windows.Threading;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;
using MenuPeldarexShell.Services;
using Microsoft.Data.SqlClient;

namespace MenuPeldarexShell.ViewModels
{
    public sealed partial class TabConexionesViewModel : ObservableObject
    {
        private readonly IConfigService _config;
        private readonly IPersistenciaService _persistencia;
        private readonly IBalloonService _balloons;
        private readonly ILoggerService _log;
        private readonly Models.SesionUsuario _sesion;

        [ObservableProperty] private bool _cargando;
        [ObservableProperty]
        private string _mensaje = "";

        public ObservableCollection<ConexionItem> Conexiones { get; } = new();
        /// <summary>
        /// Computed from the collection with no automatic notification, so changes are raised by
        /// hand after loading and after a disconnect.
        /// </summary>
        public int Cantidad => Conexiones.Count;

        private readonly DispatcherTimer _timerVivo;

        public TabConexionesViewModel(IConfigService config, IPersistenciaService persistencia,
            IBalloonService balloons, ILoggerService log, Models.SesionUsuario sesion)
        {
            _config = config;
            _persistencia = persistencia;
            _balloons = balloons;
            _log = log;
            _sesion = sesion;

            // The timer ticks on the dispatcher thread, so items can update their bound text
            // directly.
            _timerVivo = new DispatcherTimer { Interval = TimeSpan.FromSeconds(1) };
            _timerVivo.Tick += (_, _) => ActualizarTiemposVivos();
            _timerVivo.Start();

            // The first load starts without being awaited.
            _ = CargarAsync();
        }

        private void ActualizarTiemposVivos()
        {
            foreach (var c in Conexiones) c.RecalcularTiempo();
        }

        [RelayCommand]
        private async Task CargarAsync()
        {
            Cargando = true;
            try
            {
                // Clearing happens before the config check, so missing settings leave an empty
                // list.
                Conexiones.Clear();

                var conn = _config.LeerConexionSql();
                // A null config or blank server shows an alert and returns. The finally block
                // still resets Cargando and Cantidad.
                if (conn is null || string.IsNullOrEmpty(conn.Servidor))
                {
                    Mensaje = "Falta configuración de conexión SQL.";
                    _balloons.Alerta(Mensaje, 4500);
                    return;
                }

                using (var sqlConn = SqlConnectionFactory.Crear(conn, "Peldarex", 10))
                {
                    await sqlConn.OpenAsync();

                    var hostPropio = Environment.MachineName;
                    var loginPropio = _sesion.Login ?? "";
                    // With no selected contract the query filters on contract 0, so effectively
                    // only the login match applies.
                    var idContrato = _sesion.ContratoSeleccionado?.IdContrato ?? 0;

                    // Rows match on either contract or user login, and the newest appear first.
                    const string sql = @"SELECT contrato, usuario, host, fecha FROM PELDAREX.dbo.ObusToken WHERE contrato = @contrato OR usuario = @login ORDER BY fecha DESC";
                    using (var cmd = new SqlCommand(sql, sqlConn) { CommandTimeout = 10 })
                    {
                        cmd.Parameters.AddWithValue("@contrato", idContrato);
                        cmd.Parameters.AddWithValue("@login", loginPropio);

                        // Only errors while executing or reading the query land here, giving a
                        // warning log and no balloon. A failure opening the connection falls to
                        // the outer catch, which shows an error balloon.
                        try
                        {
                            using (var rdr = await cmd.ExecuteReaderAsync())
                            {
                                while (await rdr.ReadAsync())
                                {
                                    var usuario = rdr.IsDBNull(1) ? "" : rdr.GetString(1);
                                    var host = rdr.IsDBNull(2) ? "" : rdr.GetString(2);
                                    // A null date becomes DateTime.MinValue, which later blanks
                                    // the date, time and elapsed text.
                                    var fechaRaw = rdr.IsDBNull(3) ? DateTime.MinValue : Convert.ToDateTime(rdr.GetValue(3));
                                    var fechaStr = fechaRaw == DateTime.MinValue ? "" : fechaRaw.ToString("dd/MM/yyyy");
                                    var horaStr = fechaRaw == DateTime.MinValue ? "" : fechaRaw.ToString("HH:mm:ss");

                                    // A session is this user's own only if login and host both
                                    // match case-insensitively. The same login on another machine
                                    // is not own.
                                    var esPropia = string.Equals(usuario, loginPropio, StringComparison.OrdinalIgnoreCase)
                                                && string.Equals(host, hostPropio, StringComparison.OrdinalIgnoreCase);

                                    var item = new ConexionItem
                                    {
                                        IdContrato = rdr.IsDBNull(0) ? 0 : Convert.ToInt32(rdr.GetValue(0)),
                                        Usuario = usuario,
                                        Host = host,
                                        FechaConexion = fechaStr,
                                        HoraConexion = horaStr,
                                        EsSesionPropia = esPropia,
                                        FechaConexionRaw = fechaRaw
                                    };
                                    // Computed once here so the elapsed column is filled before
                                    // the first timer tick.
                                    item.RecalcularTiempo();
                                    Conexiones.Add(item);
                                }
                                // Cleared only after every row was read without error.
                                Mensaje = "";
                            }
                        }
                        catch (SqlException ex)
                        {
                            Mensaje = "No se pudo leer la tabla de sesiones: " + ex.Message;
                            _log.Warn("TabConexiones.Cargar", ex.Message);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Mensaje = "Error: " + ex.Message;
                _log.Error("TabConexiones.Cargar", "fallo", ex);
                _balloons.Error("No se pudieron cargar las sesiones.", 5500);
            }
            finally
            {
                Cargando = false;
                // Raised in finally so the count refreshes after success, failure or the early
                // config return.
                OnPropertyChanged(nameof(Cantidad));
            }
        }

        [RelayCommand]
        private async Task DesconectarAsync(ConexionItem? item)
        {
            if (item is null) return;

            // The own session is refused here and the user is pointed to 'Cerrar Sesión' instead.
            if (item.EsSesionPropia)
            {
                _balloons.Alerta("No puedes desconectar tu propia sesión desde aquí. Usa 'Cerrar Sesión'.", 4500);
                return;
            }

            var (ok, err) = await _persistencia.DesconectarSesionAsync(item.IdContrato, item.Usuario, item.Host);
            if (ok)
            {
                // The row is removed locally without re-querying the table.
                Conexiones.Remove(item);
                OnPropertyChanged(nameof(Cantidad));
                _balloons.Exito($"Desconectado '{item.Usuario}'.", 3500);
                _log.Info("TabConexiones.Desconectar", $"Desconectar sesión solicitada.");
            }
            else
            {
                // The error text from the persistence service is shown as is.
                _balloons.Error(err, 5500);
            }
        }
    }

    public sealed partial class ConexionItem : ObservableObject
    {
        [ObservableProperty]
        private string _tiempoConectado = "";
        public int IdContrato { get; set; }
        public string Usuario { get; set; } = "";
        public string Host { get; set; } = "";
        public string FechaConexion { get; set; } = "";
        public string HoraConexion { get; set; } = "";
        public bool EsSesionPropia { get; set; }
        public string MarcadorPropio => EsSesionPropia ? " (esta sesión)" : "";
        public DateTime FechaConexionRaw { get; set; }

        public void RecalcularTiempo()
        {
            // MinValue marks a missing date, so no elapsed time is shown.
            if (FechaConexionRaw == DateTime.MinValue)
            {
                TiempoConectado = "";
                return;
            }
            // Uses local time, and a connection date in the future gives a negative span, shown as
            // 00:00:00.
            var diff = DateTime.Now - FechaConexionRaw;
            if (diff.TotalSeconds < 0)
            {
                TiempoConectado = "00:00:00";
                return;
            }
            // Under a day the span prints as hh:mm:ss, for example 2h 5m 3s as "02:05:03". From
            // one day on, the whole days are prefixed, so 1 day 3 hours prints "1d 03:00:00".
            TiempoConectado = diff.TotalDays >= 1
                ? $"{(int)diff.TotalDays}d {diff.Hours:D2}:{diff.Minutes:D2}:{diff.Seconds:D2}"
                : diff.ToString(@"hh\:mm\:ss");
        }
    }
}
