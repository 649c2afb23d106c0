using Peldarex.ObusTokenV2.User.Entities;

namespace Peldarex.ObusTokenV2.User {
    /// <summary>
    /// Usuario autenticado según el payload del token.
    /// </summary>
    public class ObusTokenV2UserData {
        public Usuario Usuario { get; set; } = new Usuario();

        /// <summary>
        /// True cuando el token trajo un usuario con id y tipo.
        /// </summary>
        public bool DataOk => Usuario != null && Usuario.IdUsuario > 0 && !string.IsNullOrEmpty(Usuario.TipoUsuario);

        public void ClearAll() {
            Usuario = new Usuario();
        }
    }
}
