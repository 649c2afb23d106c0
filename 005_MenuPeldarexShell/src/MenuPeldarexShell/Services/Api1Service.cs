/*
 * Wraps the backend calls the shell needs: company listing through the PeldarexEmpresas helper run
 * on a thread-pool task, contract listing through a direct GET with its own short-timeout client,
 * and the two POSTs of password recovery. The public methods catch their errors and answer with an
 * empty list or a (false, message) tuple instead of throwing. Most of them also write a short
 * outcome text to UltimoEstadoHttp, which is shared, last-writer-wins state read by the UI for
 * diagnostics. The two HttpClient fields are static, so every instance of the service shares their
 * connections and settings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net.Http.Json;
using System.Text.Json;
using System.Threading.Tasks;
using MenuPeldarexShell.Models;
using Peldarex.Api1.Autoservicio;

namespace MenuPeldarexShell.Services
{
    public sealed class Api1Service : IApi1Service
    {
        /// <summary>
        /// Shared client for the recovery POSTs, with a 15-second timeout and keep-alive left on.
        /// </summary>
        private static readonly HttpClient _http = CrearHttpClient();

        /// <summary>
        /// Used only by ListarContratosAsync, so its 6-second timeout and proxy bypass do not
        /// affect the other calls.
        /// </summary>
        private static readonly HttpClient _httpDirecto = CrearHttpClientDirecto();

        /// <summary>
        /// May be null, which is why every log call goes through ?.
        /// </summary>
        private readonly ILoggerService _log;

        private static HttpClient CrearHttpClient() => new HttpClient
        {
            Timeout = TimeSpan.FromSeconds(15),
            DefaultRequestHeaders = { ConnectionClose = false }
        };

        /// <summary>
        /// Cliente dedicado para el listado de contratos en ruta directa al backend OBUS.
        /// </summary>
        private static HttpClient CrearHttpClientDirecto()
        {
            // Skipping the system proxy sends the request straight to the host, and gzip or
            // deflate bodies are decompressed before they are read.
            var handler = new HttpClientHandler
            {
                AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate,
                UseProxy = false,
            };
            // Matches the 6-second token in ListarContratosAsync; whichever fires first surfaces
            // as a TaskCanceledException.
            var c = new HttpClient(handler) { Timeout = TimeSpan.FromSeconds(6) };
            c.DefaultRequestHeaders.ConnectionClose = false;
            return c;
        }

        // Último estado HTTP capturado (expuesto para diagnóstico en UI).
        public string UltimoEstadoHttp { get; private set; } = "";

        public Api1Service(ILoggerService log = null)
        {
            _log = log;
        }

        /// <summary>
        /// Lista las empresas del usuario autenticado mediante el helper de la DLL.
        /// </summary>
        public async Task<List<Empresa>> ListarEmpresasAsync(string token, int idUsuario, bool esSuper)
        {
            // Super-usuarios: Listar2 (v2/0); el resto: Listar con su idUsuario (v1/{idUsuario}).
            return await Task.Run(() =>
            {
                // Created before the try so that it is returned even when an exception occurs,
                // possibly holding entries already mapped before the failure.
                var lista = new List<Empresa>();
                try
                {
                    List<Peldarex.Api1.Autoservicio.Entidades.EmpresaEntidad> empresas;
                    string error;

                    // The caller decides super-user status here, unlike ListarContratosAsync,
                    // which derives it from the token.
                    if (esSuper)
                    {
                        empresas = PeldarexEmpresas.Listar2(token, out error, idEmpresa: 0);
                    }
                    else
                    {
                        empresas = PeldarexEmpresas.Listar(token, out error, idUsuario: idUsuario);
                    }

                    // The status is set before the null check, so a null result with no error
                    // still reads as success; for example, user 42 with three companies gives "DLL
                    // OK — 3 empresas (v1/42)".
                    UltimoEstadoHttp = string.IsNullOrEmpty(error)
                        ? $"DLL OK — {empresas?.Count ?? 0} empresas ({(esSuper ? "v2/0 super" : $"v1/{idUsuario}")})"
                        : $"DLL error: {error}";

                    if (empresas == null) return lista;

                    foreach (var e in empresas)
                    {
                        // Copies the library's "effective" name and number fields, and turns a
                        // null Dv into an empty string.
                        lista.Add(new Empresa
                        {
                            IdEmpresa = e.IdEmpresa,
                            IdContrato = e.IdContrato,
                            RazonSocial = e.RazonSocialEfectiva,
                            NombreFantasia = e.NombreFantasiaEfectivo,
                            NumeroLegal = e.NumeroLegalEfectivo,
                            Dv = e.Dv ?? ""
                        });
                    }
                }
                catch (System.Exception ex)
                {
                    // The exception does not leave Task.Run, so callers cannot tell a failure from
                    // an empty result except through UltimoEstadoHttp.
                    UltimoEstadoHttp = "DLL exception: " + ex.Message;
                }
                return lista;
            });
        }

        /// <summary>
        /// Lista los contratos del usuario.
        /// - Ruta según el token:
        ///     - si el token es super-usuario → contrato/leer/v2/0
        ///     - si no                        → contrato/leer/{idUsuario}
        /// </summary>
        public async Task<List<Contrato>> ListarContratosAsync(string token, int idUsuario)
        {
            // Picks the v2/0 route for super-users and the per-user route for everyone else.
            var esSuper = JwtHelper.EsSuperUsuario(token);
            var url = esSuper
                ? "https://api1.backend.example/peldarex/autoservicio/contrato/leer/v2/0"
                : $"{Api1Url}/peldarex/autoservicio/contrato/leer/{idUsuario}";

            // Started before the send, so every reported time includes connection setup.
            var sw = System.Diagnostics.Stopwatch.StartNew();
            _log?.Info("Api1Direct", $"GET {url} (super={esSuper}, tokenLen={token?.Length ?? 0})");
            try
            {
                using var req = new HttpRequestMessage(HttpMethod.Get, url);
                req.Headers.Authorization = new AuthenticationHeaderValue("bearer", token);

                // A single token covers both the wait for headers and the body read, which caps
                // the whole call at about 6 seconds.
                using var cts = new System.Threading.CancellationTokenSource(TimeSpan.FromSeconds(6));
                // ResponseHeadersRead returns as soon as the headers arrive, so the status checks
                // below run before any body is downloaded.
                using var resp = await _httpDirecto
                    .SendAsync(req, HttpCompletionOption.ResponseHeadersRead, cts.Token)
                    .ConfigureAwait(false);

                var tHeaders = sw.ElapsedMilliseconds;
                _log?.Info("Api1Direct", $"Headers recibidos {(int)resp.StatusCode} en {tHeaders}ms");

                // 204 is treated as a normal empty answer, not as an error.
                if (resp.StatusCode == HttpStatusCode.NoContent)
                {
                    UltimoEstadoHttp = $"204 sin contratos ({sw.ElapsedMilliseconds}ms)";
                    return new List<Contrato>();
                }
                // All non-OK branches return an empty list, so only UltimoEstadoHttp and the log
                // tell 401, other statuses and "no contracts" apart.
                if (resp.StatusCode == HttpStatusCode.Unauthorized)
                {
                    UltimoEstadoHttp = "401 unauthorized";
                    _log?.Error("Api1Direct", "401 — token inválido o expirado");
                    return new List<Contrato>();
                }
                // Catches every remaining status, including 2xx codes other than 200.
                if (resp.StatusCode != HttpStatusCode.OK)
                {
                    UltimoEstadoHttp = $"HTTP {(int)resp.StatusCode} ({sw.ElapsedMilliseconds}ms)";
                    _log?.Error("Api1Direct", $"Status no-OK {(int)resp.StatusCode}");
                    return new List<Contrato>();
                }

                // The body is read with the same token, so a slow body still counts against the
                // 6-second cap.
                var json = await resp.Content.ReadAsStringAsync(cts.Token).ConfigureAwait(false);
                sw.Stop();

                // A 500-character body is logged as its first 120 characters followed by "...".
                var preview = json.Length > 120 ? json.Substring(0, 120) + "..." : json;
                _log?.Info("Api1Direct", $"Body {json.Length} chars en {sw.ElapsedMilliseconds}ms total. Head: {preview}");

                // A JSON literal null deserializes to null, and the ?? turns that into an empty
                // list.
                var entidades = Newtonsoft.Json.JsonConvert.DeserializeObject<List<Peldarex.Api1.Autoservicio.Entidades.ContratoEntidad>>(json)
                                ?? new List<Peldarex.Api1.Autoservicio.Entidades.ContratoEntidad>();

                // A contract without a description is named from its id, for example "Contrato
                // 17"; a null RutCliente becomes "".
                var contratos = entidades.Select(c => new Contrato
                {
                    IdContrato = c.IdContrato,
                    RazonSocial = c.DescripcionContrato ?? $"Contrato {c.IdContrato}",
                    RutCliente = c.RutCliente?.ToString() ?? ""
                }).ToList();

                UltimoEstadoHttp = $"OK directo — {contratos.Count} contratos en {sw.ElapsedMilliseconds}ms";
                _log?.Info("Api1Direct", UltimoEstadoHttp);
                return contratos;
            }
            catch (TaskCanceledException tce)
            {
                // Covers both the token's cancellation and the client timeout, because both arrive
                // as TaskCanceledException.
                sw.Stop();
                UltimoEstadoHttp = $"TIMEOUT {sw.ElapsedMilliseconds}ms";
                _log?.Error("Api1Direct", $"TIMEOUT a {sw.ElapsedMilliseconds}ms — backend OBUS no respondió en 6s", tce);
                return new List<Contrato>();
            }
            catch (HttpRequestException ex)
            {
                // Connection and DNS failures land here.
                sw.Stop();
                UltimoEstadoHttp = $"HTTP error {sw.ElapsedMilliseconds}ms: {ex.Message}";
                _log?.Error("Api1Direct", $"HttpRequestException a {sw.ElapsedMilliseconds}ms", ex);
                return new List<Contrato>();
            }
            catch (System.Exception ex)
            {
                // Anything else, such as JSON that does not match the entity list, ends here with
                // an empty list.
                sw.Stop();
                UltimoEstadoHttp = $"ERROR {sw.ElapsedMilliseconds}ms: {ex.Message}";
                _log?.Error("Api1Direct", $"Excepción a {sw.ElapsedMilliseconds}ms", ex);
                return new List<Contrato>();
            }
        }

        public async Task<List<Empresa>> ListarEmpresasPorContratoAsync(string token, int idContrato)
        {
            // La DLL no expone un endpoint directo "por contrato"; el filtro se hace del lado del cliente.
            return await Task.Run(() =>
            {
                var lista = new List<Empresa>();
                try
                {
                    UltimoEstadoHttp = "ListarEmpresasPorContrato: la DLL no expone endpoint directo. Usa filtro client-side.";
                }
                catch (System.Exception ex)
                {
                    UltimoEstadoHttp = "DLL exception: " + ex.Message;
                }
                return lista;
            });
        }

        // ---- Recuperación de contraseña ----
        // Flujo: 1) POST /usuariorecuperacion/crear con el correo → envía código al email.
        //        2) POST /usuariorecuperacion/editar con {Usuario, Codigo, Password} → actualiza.

        private const string BaseUrl = "https://obus.backend.example";
        private const string Api1Url = "https://api1.backend.example";

        /// <summary>
        /// First recovery step: posts {"Usuario": correo}, and the backend sends a code to that
        /// address; any 2xx status counts as success.
        /// </summary>
        public async Task<(bool ok, string mensaje)> SolicitarRecuperarPasswordAsync(string correo)
        {
            try
            {
                var url = $"{Api1Url}/peldarex/autoservicio/usuariorecuperacion/crear";
                using var req = new HttpRequestMessage(HttpMethod.Post, url);
                var payload = JsonSerializer.Serialize(new { Usuario = correo });
                req.Content = new StringContent(payload, System.Text.Encoding.UTF8, "application/json");
                using var resp = await _http.SendAsync(req);
                var body = await resp.Content.ReadAsStringAsync();
                if (resp.IsSuccessStatusCode)
                    return (true, "Le hemos enviado un código a su correo.");
                // The numeric status is shown to the user, for example "(404)".
                return (false, $"No fue posible solicitar el código. ({(int)resp.StatusCode})");
            }
            catch (System.Exception ex)
            {
                // The exception text is appended to the user-facing message.
                return (false, "No fue posible contactar el servicio. " + ex.Message);
            }
        }

        /// <summary>
        /// Second recovery step: sends the email, the received code and the new password, and
        /// reports success for any 2xx status.
        /// </summary>
        public async Task<(bool ok, string mensaje)> ConfirmarRecuperarPasswordAsync(string correo, string codigo, string nuevaPassword)
        {
            try
            {
                var url = $"{Api1Url}/peldarex/autoservicio/usuariorecuperacion/editar";
                using var req = new HttpRequestMessage(HttpMethod.Post, url);
                // System.Text.Json keeps the anonymous type's member names as written, so the body
                // keys are exactly Usuario, Codigo and Password.
                var payload = JsonSerializer.Serialize(new { Usuario = correo, Codigo = codigo, Password = nuevaPassword });
                req.Content = new StringContent(payload, System.Text.Encoding.UTF8, "application/json");
                using var resp = await _http.SendAsync(req);
                var body = await resp.Content.ReadAsStringAsync();
                if (resp.IsSuccessStatusCode)
                    return (true, "Su contraseña fue actualizada correctamente.");
                return (false, $"No fue posible actualizar la contraseña. ({(int)resp.StatusCode})");
            }
            catch (System.Exception ex)
            {
                return (false, "No fue posible contactar el servicio. " + ex.Message);
            }
        }

        private static string LeerString(JsonElement el, string nombre)
        {
            if (!el.TryGetProperty(nombre, out var p)) return null;
            return p.ValueKind == JsonValueKind.String ? p.GetString() : p.ValueKind == JsonValueKind.Number ? p.GetRawText() : null;
        }

        private static int? LeerInt(JsonElement el, string nombre)
        {
            if (!el.TryGetProperty(nombre, out var p)) return null;
            if (p.ValueKind == JsonValueKind.Number && p.TryGetInt32(out var n)) return n;
            if (p.ValueKind == JsonValueKind.String && int.TryParse(p.GetString(), out var m)) return m;
            return null;
        }
    }
}
