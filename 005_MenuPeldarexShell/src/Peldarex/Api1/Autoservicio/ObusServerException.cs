/*
 * Exception carrying an HTTP status code, where 0 marks that no response was received.
 */
using System;

namespace Peldarex.Api1.Autoservicio
{

    public sealed class ObusServerException : Exception
    {
        public int StatusCode { get; }

        public ObusServerException(string mensaje, int statusCode = 500) : base(mensaje)
        {
            StatusCode = statusCode;
        }
    }
}
