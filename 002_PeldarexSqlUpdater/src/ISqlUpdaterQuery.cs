using System;

namespace Peldarex.SqlUpdater
{
    /// <summary>
    /// Un interface encargado de personificar la información de un paquete SQL basado en una instancia de PackageManifest, provee además métodos y propiedades requeridos para trabajar con actualizaciones programáticas.
    /// </summary>
    public interface ISqlUpdaterQuery
    {
        /// <summary>
        /// Obtiene el tipo de SqlUpdater, en base a esto se manipula la cadena de conexión al ejecutar el query.
        /// </summary>
        Type SqlUpdaterType { get; }

        /// <summary>
        /// Contiene información detallada sobre el paquete SQL.
        /// </summary>
        PackageManifest Manifest { get; }

        /// <summary>
        /// Consulta SQL que se debe de ejecutar.
        /// </summary>
        /// <returns></returns>
        string GetQuery();
    }

    /// <summary>
    /// Cadena de conexión que requiere de un agregado más en el catálogo inicial, el agregado es el número legal.
    /// </summary>
    public interface ISqlUpdaterQueryWithHalfInitialCatalog : ISqlUpdaterQuery
    {
        /// <summary>
        /// Catálogo que requiere ser actualizado, la cadena de conexión recibirá una modificación como HalfInitialCatalog + NumeroLegal.
        /// </summary>
        string HalfInitialCatalog { get; }
    }

    /// <summary>
    /// Cadena de conexión que debe de reemplazar el catálogo existente con un InitialCatalog específico.
    /// </summary>
    public interface ISqlUpdaterQueryWithFullInitialCatalog : ISqlUpdaterQuery
    {
        /// <summary>
        /// Catálogo que reemplazará el catálogo de la cadena de conexión.
        /// </summary>
        string InitialCatalog { get; }
    }
}
