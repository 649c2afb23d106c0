/*
 * Plain data holder for a user record's identity, contact, location and login fields, with no
 * logic. Every field except Id is nullable, so consumers must allow for any of them being absent.
 * Id defaults to zero.
 */
namespace Peldarex.Api1.Autoservicio.Entidades
{
    public sealed class UsuarioEntidad
    {
        public int Id { get; set; }
        public string? Nombre { get; set; }
        public string? Apellido { get; set; }
        public string? Direccion { get; set; }
        public int? IdPais { get; set; }
        public string? Fono { get; set; }
        public string? Correo { get; set; }

        public int? GrupoIndexador { get; set; }
        public int? IdTipoUsuario { get; set; }
        public string? NombreTipoUsuario { get; set; }
        public string? LoginUsuario { get; set; }
        public string? ClaveUsuario { get; set; }
        public int? IdComuna { get; set; }
        public int? IdRegion { get; set; }
        public string? IdentificacionNacional { get; set; }
        public int? TipoIdentificacionNacion { get; set; }
    }
}
