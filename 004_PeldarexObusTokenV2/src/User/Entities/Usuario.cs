using Newtonsoft.Json;
using System.Collections.Generic;

namespace Peldarex.ObusTokenV2.User.Entities {
    /// <summary>
    /// Claims del usuario en el payload del token: "idusr", "tusr" (SUPER, ADM, EMP, COM), "contratos" y "empresas".
    /// </summary>
    public class Usuario {
        [JsonProperty("idusr")]
        public int IdUsuario { get; set; }

        [JsonProperty("tusr")]
        public string TipoUsuario { get; set; } = "";

        [JsonProperty("contratos")]
        public List<UsuarioContrato> UsuarioContratos { get; set; } = new List<UsuarioContrato>();

        [JsonProperty("empresas")]
        public List<UsuarioEmpresa> UsuarioEmpresas { get; set; } = new List<UsuarioEmpresa>();
    }

    /// <summary>
    /// Contrato del usuario con su rol en él (ADM, EMP, COM).
    /// </summary>
    public class UsuarioContrato {
        public bool Activo { get; set; }
        public int IdContrato { get; set; }
        public string Rol { get; set; } = "";
    }

    /// <summary>
    /// Empresa de un contrato a la que el usuario tiene acceso, con sus módulos.
    /// </summary>
    public class UsuarioEmpresa {
        public int IdContrato { get; set; }
        public int IdEmpresa { get; set; }
        public string NumLegal { get; set; } = "";
        public bool RepLegal { get; set; }
        public List<UsuarioModulo> Modulos { get; set; } = new List<UsuarioModulo>();
    }

    /// <summary>
    /// Módulo habilitado; Perfil tiene la forma "a|b|valor" y el último campo es el perfil numérico.
    /// </summary>
    public class UsuarioModulo {
        public string Modulo { get; set; } = "";
        public string Perfil { get; set; } = "";
    }
}
