/*
 * Stores and reads remembered login data, the last chosen contract and company, SQL connection
 * settings and on/off switches in an INI file under the user's Documents folder. Each public
 * method reads the whole file again through LeerArchivoIni into one flat, case-insensitive
 * dictionary keyed "SECTION:KEY". Writers change that dictionary and then rewrite the entire file
 * with EscribirArchivoIni, so the file is the only state shared between calls. Credentials go
 * through PeldarexEncryption, and reads fall back from newer keys to older ones and from the
 * current cipher to a Base64+XOR format. Public methods catch exceptions and return empty records,
 * null or defaults instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace MenuPeldarexShell.Services
{
    /// <summary>
    /// Lee → escribe la sección [LOGIN] del config.ini.
    /// Descifrado con PeldarexEncryption (misma lógica que Peldarex.vb).
    /// </summary>
    public sealed class ConfigService : IConfigService
    {
        private const string Seccion = "LOGIN";

        /// <summary>
        /// May be null. Every call uses ?., so an instance built without a logger just skips
        /// logging.
        /// </summary>
        private readonly ILoggerService _log;

        /// <summary>
        /// Constructor. El logger es opcional para que el type sea
        /// usable desde tests o estáticos sin wiring del DI.
        /// </summary>
        public ConfigService(ILoggerService log = null)
        {
            _log = log;
        }

        /// <summary>
        /// Creates the folder as a side effect, even on read paths, so the later File.WriteAllText
        /// in EscribirArchivoIni does not fail because the directory is missing.
        /// </summary>
        private static string ObtenerRutaIni()
        {
            var carpeta = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                "Peldarex", "Menu_Principal");

            if (!Directory.Exists(carpeta))
                Directory.CreateDirectory(carpeta);

            return Path.Combine(carpeta, "config.ini");
        }

        /// <summary>
        /// Returns LoginRecordado.Vacio unless RECORDAR is "1" and both values decrypt to text
        /// without control or replacement characters, with at least one of them non-empty.
        /// </summary>
        public LoginRecordado LeerLoginRecordado()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                // Only the exact trimmed value "1" counts. A missing key defaults to "0", and
                // values such as "true" or "yes" are treated as not remembered.
                var recordar = dict.GetValueOrDefault("LOGIN:RECORDAR", "0") == "1";

                _log?.Info("LeerLoginRecordado", $"RECORDAR={recordar}");
                if (!recordar) return LoginRecordado.Vacio;

                var loginCifrado = dict.GetValueOrDefault("LOGIN:LOGIN", "");
                var passCifrada = dict.GetValueOrDefault("LOGIN:PASS", "");

                // Compat: si LOGIN está vacío y USUARIO no, usar el viejo.
                string login = Descifrar(loginCifrado);
                // Descifrar returns "" both for an empty value and for a failed decrypt. Either
                // case triggers the fallback, e.g. LOGIN empty but USUARIO holding an older
                // encrypted name gives that name.
                if (string.IsNullOrEmpty(login))
                    login = Descifrar(dict.GetValueOrDefault("LOGIN:USUARIO", ""));
                string pass = Descifrar(passCifrada);
                if (string.IsNullOrEmpty(pass))
                    pass = Descifrar(dict.GetValueOrDefault("LOGIN:CLAVE", ""));

                // Only lengths and the cleanliness flag are logged, never the decrypted text.
                _log?.Info("LeerLoginRecordado",
                    $"LOGIN ciphered={loginCifrado.Length}chars → descifrado={login.Length}chars limpio={EsTextoLimpio(login)}; " +
                    $"PASS ciphered={passCifrada.Length}chars → descifrado={pass.Length}chars limpio={EsTextoLimpio(pass)}");

                // Si alguna de las dos contraseñas saliera con caracteres de Unicode
                // replacement (U+FFFD) o control chars — total corrupción cipher — respetamos
                // el INI sin tocarlo y devolvemos Vacio para que el login se despliegue limpio.
                if (!EsTextoLimpio(login) || !EsTextoLimpio(pass))
                {
                    _log?.Warn("LeerLoginRecordado",
                        "Descifrado dio basura — NO limpio INI, devuelvo Vacio.");
                    return LoginRecordado.Vacio;
                }

                // Sanity check: si RECORDAR=1 pero ambos descifrados vacíos, casi
                // seguramente cipher MISMATCH. NO debemos borrar el RECORDAR
                // en este caso, porque el INI puede seguir teniendo datos válidos
                // que el cipher nuevo no logra abrir — borrar lo volvería permanente.
                if (string.IsNullOrEmpty(login) && string.IsNullOrEmpty(pass))
                {
                    _log?.Warn("LeerLoginRecordado",
                        "RECORDAR=1 pero ambos descifrados vacíos. Cipher mismatch? — devuelvo Vacio sin tocar INI.");
                    return LoginRecordado.Vacio;
                }

                _log?.Info("LeerLoginRecordado", "OK precarga del INI.");
                // The third argument marks the record as remembered, unlike Vacio.
                return new LoginRecordado(login, pass, true);
            }
            catch (Exception ex)
            {
                // Any failure, including an unreadable file, ends as Vacio, so callers never see
                // an exception from this read.
                _log?.Error("LeerLoginRecordado", "excepción", ex);
                return LoginRecordado.Vacio;
            }
        }

        /// <summary>
        /// Retorna true si el string no contiene caracteres de replacement
        /// (U+FFFD) ni control chars — indicador de descifrado corrupto. Usado
        /// por LeerLoginRecordado para no precargar un login corrupto.
        /// </summary>
        private static bool EsTextoLimpio(string s)
        {
            // Empty counts as clean here. The separate both-empty check in LeerLoginRecordado
            // handles that case on its own.
            if (string.IsNullOrEmpty(s)) return true;
            foreach (var c in s)
            {
                if (c == '\uFFFD') return false;                                 // replacement char
                // Rejects every character below 0x20 except tab, LF and CR. DEL (0x7F) and all
                // characters above it pass, apart from U+FFFD.
                if (c < 0x20 && c != '\t' && c != '\n' && c != '\r') return false; // control char
            }
            return true;
        }

        /// <summary>
        /// Rewrites only LOGIN:LOGIN, LOGIN:PASS, LOGIN:RECORDAR and LOGIN:ID. Every other key
        /// already in the file, including the older USUARIO and CLAVE keys, is carried over
        /// unchanged.
        /// </summary>
        public void GuardarLogin(string usuario, string clave, bool recordar)
        {
            try
            {
                var ruta = ObtenerRutaIni();
                var dict = LeerArchivoIni(ruta);

                if (recordar)
                {
                    // Cifrar turns an empty user into "" rather than ciphertext. With RECORDAR=1,
                    // reading then falls back to LOGIN:USUARIO.
                    dict["LOGIN:LOGIN"] = Cifrar(usuario);
                    dict["LOGIN:PASS"]  = Cifrar(clave);
                    dict["LOGIN:RECORDAR"] = "1";
                }
                else
                {
                    dict["LOGIN:LOGIN"] = "";
                    dict["LOGIN:PASS"]  = "";
                    dict["LOGIN:RECORDAR"] = "0";
                }
                // Written on every save whatever the value of recordar. It calls Encriptar
                // directly, so the machine id is always encrypted.
                dict["LOGIN:ID"]   = PeldarexEncryption.Encriptar(ObtenerCpuId());
                // The whole file is rewritten from the dictionary. Sections the dictionary holds
                // survive, but comment lines do not.
                EscribirArchivoIni(ruta, dict);
            }
            catch { }
        }

        public void LimpiarLogin()
        {
            // Same as saving empty credentials with recordar false. It still refreshes LOGIN:ID
            // and rewrites the file.
            GuardarLogin("", "", false);
        }

        public SeleccionRecordada LeerSeleccionRecordada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                // A failed TryParse leaves 0, so a value like "abc" reads as contract 0 instead of
                // falling into the catch.
                int.TryParse(dict.GetValueOrDefault("LOGIN:ContratoRecordado", "0"), out int contrato);
                long.TryParse(dict.GetValueOrDefault("LOGIN:EmpresaRecordada", "0"), out long empresa);
                var nombre = dict.GetValueOrDefault("LOGIN:NombreEmpresaRecordada", "");
                // Returned as parsed. A missing section gives (0, 0, "") through the normal path
                // rather than Vacia.
                return new SeleccionRecordada(contrato, empresa, nombre);
            }
            catch { return SeleccionRecordada.Vacia; }
        }

        public void GuardarSeleccionRecordada(int idContrato, long idEmpresa, string nombreEmpresa)
        {
            try
            {
                var ruta = ObtenerRutaIni();
                var dict = LeerArchivoIni(ruta);
                dict["LOGIN:ContratoRecordado"] = idContrato.ToString();
                dict["LOGIN:EmpresaRecordada"]  = idEmpresa.ToString();
                // Null is stored as an empty value, so the next read returns "" for the name.
                dict["LOGIN:NombreEmpresaRecordada"] = nombreEmpresa ?? "";
                EscribirArchivoIni(ruta, dict);
            }
            catch { }
        }

        /// <summary>
        /// Unlike LeerConexionSql, this never returns null. Missing keys, or any exception, give
        /// the built-in ADMIN values.
        /// </summary>
        public ConexionSqlInfo LeerConexionAdmin()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                // Defaults hardcoded: si el .ini está vacío (primera instalación),
                // usamos los valores por defecto de admin. Sobreescribibles
                // editando config.ini manualmente [ADMIN] SERVIDOR=... USER=... PASS=...
                var servidor = dict.GetValueOrDefault("ADMIN:SERVIDOR", "sql-admin.example,57209").Trim();
                var usuario  = dict.GetValueOrDefault("ADMIN:USER", "sa").Trim();
                // ADMIN:PASS guarda la password en TEXTO PLANO (no pasa por
                // PeldarexEncryption). El archivo .ini está en Documentos\Peldarex\Menu_Principal.
                var password = dict.GetValueOrDefault("ADMIN:PASS", "CHANGE_ME_ADMIN_PASSWORD").Trim();
                // Only the password is replaced when present but empty. An empty SERVIDOR or USER
                // value stays empty.
                if (string.IsNullOrEmpty(password)) password = "CHANGE_ME_ADMIN_PASSWORD";
                return new ConexionSqlInfo(servidor, usuario, password, "");
            }
            catch
            {
                return new ConexionSqlInfo("sql-admin.example,57209", "sa", "CHANGE_ME_ADMIN_PASSWORD", "");
            }
        }

        /// <summary>
        /// Returns null unless both server and user are non-empty after trimming. The password is
        /// passed on exactly as stored, i.e. still encrypted as GuardarConexionSql wrote it.
        /// </summary>
        public ConexionSqlInfo? LeerConexionSql()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var servidor = dict.GetValueOrDefault("CONEXION:SERVIDOR", "").Trim();
                var usuario  = dict.GetValueOrDefault("CONEXION:USER", "").Trim();
                var passCif  = dict.GetValueOrDefault("CONEXION:PASS", "").Trim();
                var ruts     = dict.GetValueOrDefault("CONEXION:RUTCLIENTE", "").Trim();

                if (string.IsNullOrEmpty(servidor) || string.IsNullOrEmpty(usuario))
                    return null;

                return new ConexionSqlInfo(servidor, usuario, passCif, ruts);
            }
            catch { return null; }
        }

        /// <summary>
        /// Queries WMI and takes the first non-empty ProcessorId. If the query throws or yields
        /// none, the machine name is used instead.
        /// </summary>
        private static string ObtenerCpuId()
        {
            try
            {
                using var searcher = new System.Management.ManagementObjectSearcher(
                    "SELECT ProcessorId FROM Win32_Processor");
                foreach (System.Management.ManagementBaseObject mo in searcher.Get())
                {
                    var id = mo["ProcessorId"]?.ToString();
                    if (!string.IsNullOrEmpty(id)) return id;
                }
            }
            catch { }
            return Environment.MachineName;
        }

        /// <summary>
        /// Every argument is trimmed before storing. A null argument throws inside the try, and
        /// because the file is written only at the end, it then stays unchanged.
        /// </summary>
        public void GuardarConexionSql(string servidor, string usuario, string passwordPlano, string rutCliente)
        {
            try
            {
                var ruta = ObtenerRutaIni();
                var dict = LeerArchivoIni(ruta);

                dict["CONEXION:TIPO"]       = "1";
                dict["CONEXION:SERVIDOR"]   = servidor.Trim();
                dict["CONEXION:VERSION"]    = "2.0.7.40";
                dict["CONEXION:USER"]       = usuario.Trim();
                // The password is stored encrypted, and LeerConexionSql hands it back in that
                // form.
                dict["CONEXION:PASS"]       = PeldarexEncryption.Encriptar(passwordPlano.Trim());
                dict["CONEXION:RUTCLIENTE"] = rutCliente.Trim();
                // CONEXION:ID = CPU id cifrado (huella de la PC que conectó)
                var cpuId = ObtenerCpuId();
                dict["CONEXION:ID"]         = PeldarexEncryption.Encriptar(cpuId);
                dict["CONEXION:USERONLINE"] = "";
                // Stores the encryption of an empty string rather than a blank value, unlike
                // USERONLINE.
                dict["CONEXION:PASSONLINE"] = PeldarexEncryption.Encriptar("");

                // Flags que Peldarex.vb escribe también (evitan reprompts en próximos boots)
                dict["INICIO:CARGA_INICIAL"] = "1";
                dict["SENSORBD:ESTADO"]      = "1";
                dict["DEFAULT:INF_ERRORES"]  = "1";

                // Also rewrites the INICIO, SENSORBD and DEFAULT sections set above, along with
                // all existing keys.
                EscribirArchivoIni(ruta, dict);
            }
            catch { }
        }

        /// <summary>
        /// Enabled by default. Only "0" or "false" (any case) after trimming disables it, so "no"
        /// or "off" still count as enabled, and read failures return true.
        /// </summary>
        public bool MultiVersionHabilitado()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("MULTIVERSION:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        /// <summary>
        /// Same rule as MultiVersionHabilitado, for MODULOSUSUARIO:HABILITADO.
        /// </summary>
        public bool ValidacionModulosUsuarioHabilitada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("MODULOSUSUARIO:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        /// <summary>
        /// Same rule, for VALIDARPARAMETROS:HABILITADO.
        /// </summary>
        public bool ValidacionParametrosContratoHabilitada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("VALIDARPARAMETROS:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        /// <summary>
        /// Same rule, for VISIBILIDADEMPRESAS:HABILITADO.
        /// </summary>
        public bool VisibilidadEmpresasPorUsuarioHabilitada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("VISIBILIDADEMPRESAS:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        /// <summary>
        /// Same rule, for VALIDARRUTEMPRESA:HABILITADO.
        /// </summary>
        public bool ValidacionEmpresaPorRutHabilitada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("VALIDARRUTEMPRESA:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        /// <summary>
        /// Same rule, for VALIDARVERSIONMENU:HABILITADO.
        /// </summary>
        public bool ValidacionVersionMenuHabilitada()
        {
            try
            {
                var dict = LeerArchivoIni(ObtenerRutaIni());
                var valor = dict.GetValueOrDefault("VALIDARVERSIONMENU:HABILITADO", "1").Trim();
                return valor != "0" && !valor.Equals("false", StringComparison.OrdinalIgnoreCase);
            }
            catch { return true; }
        }

        // ------------------------------------------------------------------
        // Helpers INI y cifrado
        // ------------------------------------------------------------------
        private static Dictionary<string, string> LeerArchivoIni(string ruta)
        {
            // Case-insensitive, so "login:recordar" in code or "Recordar" in the file find the
            // same entry.
            var dict = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            // With no file, every reader gets its defaults and every writer starts from an empty
            // set.
            if (!File.Exists(ruta)) return dict;

            var lineas = File.ReadAllLines(ruta);
            string seccion = "";
            foreach (var linea in lineas)
            {
                var t = linea.Trim();
                // Comment lines are skipped, so they are not kept when EscribirArchivoIni rewrites
                // the file.
                if (string.IsNullOrEmpty(t) || t.StartsWith(';') || t.StartsWith('#')) continue;
                if (t.StartsWith('[') && t.EndsWith(']'))
                {
                    // The text inside the brackets is not trimmed, so "[ LOGIN ]" becomes section
                    // " LOGIN " and would not match "LOGIN:" keys.
                    seccion = t.Substring(1, t.Length - 2);
                    continue;
                }
                var igual = t.IndexOf('=');
                // Lines without '=' are dropped and vanish on the next write.
                if (igual < 0) continue;
                var key = t.Substring(0, igual).Trim();
                var val = t.Substring(igual + 1).Trim();
                // The split is at the first '=', so "PASS=abc==" keeps "abc==" with its Base64
                // padding. A repeated key keeps the last value.
                dict[$"{seccion}:{key}"] = val;
            }
            return dict;
        }

        private static void EscribirArchivoIni(string ruta, Dictionary<string, string> dict)
        {
            // Splits each dictionary key at its first colon back into section and key.
            var secciones = dict.Select(kv =>
            {
                var sep = kv.Key.IndexOf(':');
                return (seccion: sep > 0 ? kv.Key[..sep] : "", key: sep > 0 ? kv.Key[(sep + 1)..] : kv.Key, valor: kv.Value);
            }).GroupBy(x => x.seccion);

            var sb = new StringBuilder();
            // One block per section, in the order the grouped keys are enumerated from the
            // dictionary.
            foreach (var grupo in secciones)
            {
                // Entradas sin sección van sin [header]
                if (!string.IsNullOrEmpty(grupo.Key)) sb.AppendLine($"[{grupo.Key}]");
                foreach (var (_, key, valor) in grupo)
                    sb.AppendLine($"{key}={valor}");
                // A blank line separates sections. The parser skips it on the next read.
                sb.AppendLine();
            }
            // Encoding.UTF8 writes a byte order mark, which File.ReadAllLines recognizes when
            // reading back.
            File.WriteAllText(ruta, sb.ToString(), Encoding.UTF8);
        }

        private static string Cifrar(string texto)
        {
            // Empty input stays empty, so an unset value is stored as blank rather than
            // ciphertext.
            if (string.IsNullOrEmpty(texto)) return "";
            return PeldarexEncryption.Encriptar(texto);
        }

        /// <summary>
        /// Tries PeldarexEncryption first and accepts only a non-empty result without control
        /// characters. Otherwise it tries Base64 decoding plus XOR, and failing both returns "".
        /// </summary>
        private static string Descifrar(string cifrado)
        {
            if (string.IsNullOrEmpty(cifrado)) return "";
            try
            {
                var desencrypt = PeldarexEncryption.Desencriptar(cifrado);
                // Caracteres de control en usuario o clave rompen el login.
                // Validamos que no haya control chars (salvo tab y saltos de línea); si no, descartamos.
                if (!string.IsNullOrEmpty(desencrypt) && EsAscii(desencrypt))
                    return desencrypt;
            }
            catch { }
            // Tolerancia con formato XOR antiguo (fallback si se encriptó con otra versión)
            try
            {
                // Throws on non-Base64 input. The catch then leads to the final "".
                var bytes = Convert.FromBase64String(cifrado);
                for (int i = 0; i < bytes.Length; i++)
                    bytes[i] ^= _xorKey[i % _xorKey.Length];
                var xorResult = Encoding.UTF8.GetString(bytes);
                // The decoded text is not checked for U+FFFD. LeerLoginRecordado catches that
                // later through EsTextoLimpio.
                if (EsAscii(xorResult)) return xorResult;
            }
            catch { }
            return "";
        }

        /// <summary>
        /// Despite its name, only control characters are rejected. Non-ASCII characters, including
        /// U+FFFD, pass.
        /// </summary>
        private static bool EsAscii(string s)
        {
            foreach (var c in s)
                if (c < 32 && c != '\t' && c != '\n' && c != '\r') return false;
            return true;
        }

        // Fallback: clave XOR antigua. Solo para poder leer configs viejos.
        private static readonly byte[] _xorKey =
            Encoding.UTF8.GetBytes("CHANGE_ME_XOR_KEY");
    }
}
