/*
 * Thrown by the Listar methods when the server answers 401 Unauthorized.
 */
using System;

namespace Peldarex.Api1.Autoservicio
{
    public sealed class ObusUnauthorizedException : Exception
    {
        public ObusUnauthorizedException(string mensaje = "No autorizado.") : base(mensaje) { }
    }
}
