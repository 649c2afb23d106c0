' Loads a user's avatar image, first from a file in a per-user local folder and otherwise from the
' Usuarios table, then writes the database bytes back to disk for next time. CargarAvatar drives
' the flow. RutaArchivoAvatar builds the file path, and ObtenerCarpetaCache makes sure the folder
' exists. ObtenerAvatarDesdeBD fetches the bytes. InvalidarCache deletes the file so the next load
' reads the database again. Failures end in Nothing or are swallowed, so callers must cope with a
' missing image.
Namespace Peldarex
'------------------------------
'Caché en disco local para el avatar del usuario.
'Ruta: {LocalAppData}\Peldarex\Menu_Principal\avatars\{rutcliente}_{loginSanitizado}.png
'------------------------------
Module MdlCacheAvatar

    '------------------------------
    'Retorna la carpeta de caché, creándola si no existe.
    '------------------------------
    Private Function ObtenerCarpetaCache() As String
        Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim carpeta = IO.Path.Combine(appData, "Peldarex", "Menu_Principal", "avatars")
        ' This runs on every path lookup, including from InvalidarCache, so the folder always
        ' exists before any read, write or delete.
        If Not IO.Directory.Exists(carpeta) Then IO.Directory.CreateDirectory(carpeta)
        Return carpeta
    End Function

    '------------------------------
    'Sanitiza el login y arma la ruta del archivo de caché.
    '------------------------------
    Private Function RutaArchivoAvatar(login As String, rutcliente As String) As String
        Dim loginSeguro As String = login
        ' Each character that is invalid in a file name becomes an underscore, so rutcliente "123"
        ' with login "a/b" gives "123_a_b.png". A Nothing login throws here; CargarAvatar turns
        ' that into Nothing and InvalidarCache swallows it.
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            loginSeguro = loginSeguro.Replace(c, "_"c)
        Next
        Dim nombre As String = $"{rutcliente}_{loginSeguro}.png"
        Return IO.Path.Combine(ObtenerCarpetaCache(), nombre)
    End Function

    '------------------------------
    'Carga el avatar desde caché local o desde BD.
    '------------------------------
    Friend Function CargarAvatar(login As String, rutcliente As String) As Image
        Try
            Dim rutaCache As String = RutaArchivoAvatar(login, rutcliente)

            '------------------------------
            'Intentar leer desde caché local.
            '------------------------------
            If IO.File.Exists(rutaCache) Then
                Try
                    Dim datosCache() As Byte = IO.File.ReadAllBytes(rutaCache)
                    Using ms As New IO.MemoryStream(datosCache)
                        ' Image.FromStream needs its stream to stay open for the image's lifetime.
                        Using img As Image = Image.FromStream(ms)
                            ' The Bitmap copy stays valid after the stream and the source image
                            ' are disposed.
                            Return New Bitmap(img)
                        End Using
                    End Using
                Catch
                    '------------------------------
                    'Archivo corrupto; eliminarlo y continuar con BD.
                    '------------------------------
                    Try
                        ' The unreadable file is removed so the database copy can replace it
                        ' below.
                        IO.File.Delete(rutaCache)
                    Catch
                        'Silenciar intencionalmente
                    End Try
                End Try
            End If

            '------------------------------
            'Leer de BD.
            '------------------------------
            Dim datos() As Byte = ObtenerAvatarDesdeBD(login, rutcliente)
            ' A user with no avatar returns Nothing and leaves the disk untouched.
            If datos Is Nothing OrElse datos.Length = 0 Then
                Return Nothing
            End If

            '------------------------------
            'Guardar localmente y retornar imagen.
            '------------------------------
            Try
                ' If writing fails, the image is still built from the bytes in memory.
                IO.File.WriteAllBytes(rutaCache, datos)
            Catch
                'Silenciar intencionalmente
            End Try

            ' If the database bytes are not a valid image, FromStream throws and the outer Catch
            ' returns Nothing. The file written above is then found unreadable on the next call
            ' and deleted.
            Using ms As New IO.MemoryStream(datos)
                Using img As Image = Image.FromStream(ms)
                    Return New Bitmap(img)
                End Using
            End Using

        Catch
            ' This also catches errors from building the path or creating the folder.
            Return Nothing
        End Try
    End Function

    '------------------------------
    'Lee el avatar (varbinary) desde la base de datos.
    '------------------------------
    Private Function ObtenerAvatarDesdeBD(login As String, rutcliente As String) As Byte()
        Try
            Using conn As New SqlClient.SqlConnection(StrCon)
                conn.Open()
                Using cmd As New SqlClient.SqlCommand(
                    "SELECT TOP 1 avatar FROM [PELDAREX].[dbo].[Usuarios] WHERE login = @login AND rutcliente = @rutcliente", conn)
                    ' A Nothing argument is sent as an empty string rather than DBNull.
                    cmd.Parameters.Add("@login", SqlDbType.VarChar, 50).Value = If(login, "")
                    cmd.Parameters.Add("@rutcliente", SqlDbType.VarChar, 50).Value = If(rutcliente, "")
                    Dim resultado = cmd.ExecuteScalar()
                    ' ExecuteScalar gives Nothing when no row matches and DBNull when the avatar
                    ' column is null.
                    If resultado Is Nothing OrElse IsDBNull(resultado) Then Return Nothing
                    Return CType(resultado, Byte())
                End Using
            End Using
        Catch
            Return Nothing
        End Try
    End Function

    '------------------------------
    'Invalida el archivo de caché de un avatar (para forzar recarga desde BD).
    '------------------------------
    Friend Sub InvalidarCache(login As String, rutcliente As String)
        Try
            Dim rutaCache As String = RutaArchivoAvatar(login, rutcliente)
            If IO.File.Exists(rutaCache) Then IO.File.Delete(rutaCache)
        Catch
            'Silenciar intencionalmente
        End Try
    End Sub

End Module
End Namespace
