Imports System.Security.Cryptography
Imports System.Text

Namespace Peldarex
''' <summary>
''' Cifra y descifra la contraseña recordada (registro Peldarex_PS, My.Settings.pass, config.ini). La
''' misma lógica que PeldarexEncryption del menú WPF: TripleDES CBC, PKCS7, texto UTF-8, Base64.
''' Cualquier error entrega "".
''' </summary>
Friend Module MdlEncriptacion

    Private ReadOnly _iv As Byte() = Encoding.ASCII.GetBytes("CHANGEIV")
    Private ReadOnly _key As Byte() = Convert.FromBase64String("UkVQTEFDRV9XSVRIXzI0X0JZVEVfS0VZ")

    Private Function CrearTripleDES() As TripleDES
        Dim tdes As TripleDES = TripleDES.Create()
        tdes.Key = _key
        tdes.IV = _iv
        tdes.Mode = CipherMode.CBC
        tdes.Padding = PaddingMode.PKCS7
        Return tdes
    End Function

    Public Function Encriptar(ByVal texto As String) As String
        If String.IsNullOrEmpty(texto) Then Return ""
        Try
            Using tdes As TripleDES = CrearTripleDES()
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(texto)
                Using enc = tdes.CreateEncryptor()
                    Return Convert.ToBase64String(enc.TransformFinalBlock(bytes, 0, bytes.Length))
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function Desencriptar(ByVal cifrado As String) As String
        If String.IsNullOrEmpty(cifrado) Then Return ""
        Try
            Dim bytes As Byte() = Convert.FromBase64String(cifrado)
            Using tdes As TripleDES = CrearTripleDES()
                Using dec = tdes.CreateDecryptor()
                    Return Encoding.UTF8.GetString(dec.TransformFinalBlock(bytes, 0, bytes.Length))
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Module
End Namespace
