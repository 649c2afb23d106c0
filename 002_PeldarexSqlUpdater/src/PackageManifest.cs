using DorriRexCSharp;
using System;

namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Información que caracteriza a un conjunto de scripts SQL a actualizar.
    /// </summary>
    public struct PackageManifest
    {
        /// <summary>
        /// Cadena compuesta por Module, Name y Version.
        /// </summary>
        public string Id => $"{Module}|{Name}|{Version}";

        /// <summary>
        /// Módulo al que pertenece el paquete de actualización.
        /// </summary>
        public string Module { get; private set; }

        /// <summary>
        /// Nombre identificador del paquete de actualización.
        /// </summary>
        public string Name { get; private set; }

        /// <summary>
        /// Breve descripción del propósito del paquete de actualización.
        /// </summary>
        public string Description { get; private set; }

        /// <summary>
        /// Versión del paquete de actualización.
        /// </summary>
        public string Version { get; private set; }

        /// <summary>
        /// Fecha de datación en qué se pensó el script para que sea operativa.
        /// </summary>
        /// <remarks>
        /// No es la fecha de ejecución de las consultas, se refiere a la fecha en que se estableció la consulta responsable de la actualización.
        /// </remarks>
        public DateTime Creation { get; private set; }

        /// <summary>
        /// El ente que creó el paquete de actualización.
        /// </summary>
        public string Author { get; private set; }

        /// <summary>
        /// Genera una nueva instancia de PackageManifest.
        /// </summary>
        /// <param name="module">Módulo de actualización.</param>
        /// <param name="name">Nombre de la actualización.</param>
        /// <param name="description">Breve descripción de la actualización.</param>
        /// <param name="version">Versión, por ejemplo, v1 = versión 1, v1.1 = versión 1.1, v1.3.2 = versión 1.3.2</param>
        /// <param name="creation">Fecha en que se establecieron los scripts SQL.</param>
        /// <param name="author">Entidad responsable de la actualización.</param>
        public PackageManifest(string module, string name, string description, string version, DateTime creation, string author)
        {
            // Lengths match the control table's varchar columns (modulo 10, paqueteNombre 100,
            // paqueteDescripcion 500, paqueteVersion 20, paqueteAutor 50). Two packages that
            // differ only past these limits share the same Id and control-table key.
            Module = module.Truncate(10);
            Name = name.Truncate(100);
            Description = description.Truncate(500);
            // Version is compared as text in the control table, so "v1" and "v1.0" count as
            // different packages.
            Version = version.Truncate(20);
            Creation = creation;
            // Creation is not truncated; it is written to a datetime column, so it must fall
            // within SQL Server's datetime range.
            Author = author.Truncate(50);
        }
    }
}
