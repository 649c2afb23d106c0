Imports System.IO
Imports Newtonsoft.Json.Linq

Namespace Peldarex
''' <summary>
''' Cache persistente en disco de las rutas de sistemas instalados.
''' Archivo: %LOCALAPPDATA%\Peldarex\Menu_Principal\sistemas_instalados.json
''' TTL: 24 horas.
''' Version del cache: 1.
''' </summary>
Module MdlCacheSistemas

    ''' <summary>
    ''' Any other stored version, or a missing "version" key read as 0, makes LeerCacheSiVigente
    ''' return Nothing, so changing this value invalidates every existing file.
    ''' </summary>
    Private Const CACHE_VERSION As Integer = 1
    Private Const TTL_HORAS As Integer = 24

    ''' <summary>
    ''' Estructura en memoria con la entrada vigente del cache.
    ''' </summary>
    Friend Class CacheEntry
        Public Property Contabilidad As String
        Public Property Finanzas As String
        Public Property Ventas As String
        Public Property Inventario As String
        Public Property Produccion As String
        Public Property Remuneraciones As String
        Public Property Servicios As String
        Public Property Aprobaciones As String
        Public Property Dashboard As String
    End Class

    ''' <summary>
    ''' Creates the folder on every call, including reads and deletes. A failure here propagates to
    ''' the callers, which catch it.
    ''' </summary>
    Private Function ObtenerRutaCache() As String
        Dim carpeta As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim carpetaPeldarex As String = IO.Path.Combine(carpeta, "Peldarex", "Menu_Principal")

        If Not Directory.Exists(carpetaPeldarex) Then
            Directory.CreateDirectory(carpetaPeldarex)
        End If

        Return IO.Path.Combine(carpetaPeldarex, "sistemas_instalados.json")
    End Function

    ''' <summary>
    ''' Retorna la entrada del cache si existe, tiene version compatible y no supero el TTL.
    ''' Retorna Nothing si el cache no es valido o no existe.
    ''' </summary>
    Friend Function LeerCacheSiVigente() As CacheEntry
        Try
            Dim rutaCache As String = ObtenerRutaCache()
            If Not File.Exists(rutaCache) Then
                Return Nothing
            End If

            Dim contenido As String = File.ReadAllText(rutaCache)
            Dim json As JObject = JObject.Parse(contenido)

            ' Validar version
            Dim version As Integer = json.Value(Of Integer?)("version").GetValueOrDefault(0)
            If version <> CACHE_VERSION Then
                Return Nothing
            End If

            ' Validar TTL
            Dim tsStr As String = json.Value(Of String)("timestamp")
            Dim timestamp As DateTime
            ' JObject.Parse lee la marca como fecha y Value(Of String) la devuelve en la cultura invariante.
            If Not DateTime.TryParse(tsStr, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, timestamp) Then
                Return Nothing
            End If

            ' The stamp is written from DateTime.Now in round-trip form and parsed back to local
            ' time. A file written 24.5 hours ago gives 24.5 > 24 and is rejected. Exactly 24
            ' hours still passes, and a stamp in the future gives negative hours and is accepted.
            If DateTime.Now.Subtract(timestamp).TotalHours > TTL_HORAS Then
                Return Nothing
            End If

            ' Cargar rutas
            Dim rutasObj As JObject = json.Value(Of JObject)("rutas")
            If rutasObj Is Nothing Then
                Return Nothing
            End If

            ' Keys absent from "rutas" leave their property as Nothing, but the entry is still
            ' returned, so callers must check each route.
            Dim entry As New CacheEntry With {
                .Contabilidad = rutasObj.Value(Of String)("Contabilidad"),
                .Finanzas = rutasObj.Value(Of String)("Finanzas"),
                .Ventas = rutasObj.Value(Of String)("Ventas"),
                .Inventario = rutasObj.Value(Of String)("Inventario"),
                .Produccion = rutasObj.Value(Of String)("Produccion"),
                .Remuneraciones = rutasObj.Value(Of String)("Remuneraciones"),
                .Servicios = rutasObj.Value(Of String)("Servicios"),
                .Aprobaciones = rutasObj.Value(Of String)("Aprobaciones"),
                .Dashboard = rutasObj.Value(Of String)("Dashboard")
            }

            Return entry
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Escribe el cache en disco.
    ''' </summary>
    Friend Sub GuardarCache(entrada As CacheEntry)
        Try
            Dim rutaCache As String = ObtenerRutaCache()

            Dim cacheJson As New JObject From {
                {"version", CACHE_VERSION},
                {"timestamp", DateTime.Now.ToString("o")},
                {"rutas", New JObject From {
                    {"Contabilidad", entrada.Contabilidad},
                    {"Finanzas", entrada.Finanzas},
                    {"Ventas", entrada.Ventas},
                    {"Inventario", entrada.Inventario},
                    {"Produccion", entrada.Produccion},
                    {"Remuneraciones", entrada.Remuneraciones},
                    {"Servicios", entrada.Servicios},
                    {"Aprobaciones", entrada.Aprobaciones},
                    {"Dashboard", entrada.Dashboard}
                }}
            }

            ' Overwrites the whole file. A partly written file fails JObject.Parse on the next
            ' read and is treated as no cache.
            File.WriteAllText(rutaCache, cacheJson.ToString(Newtonsoft.Json.Formatting.Indented))
        Catch
            ' Silenciar errores de escritura
        End Try
    End Sub

    ''' <summary>
    ''' Elimina el archivo de cache si existe.
    ''' </summary>
    Friend Sub InvalidarCache()
        Try
            Dim rutaCache As String = ObtenerRutaCache()
            ' Delete errors are swallowed, so an entry may stay readable until its 24 hours run
            ' out.
            If File.Exists(rutaCache) Then
                File.Delete(rutaCache)
            End If
        Catch
            ' Silenciar errores de borrado
        End Try
    End Sub

End Module
End Namespace
