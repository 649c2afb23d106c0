''' <summary>
''' Reads and writes INI files through the Win32 profile API. m_Ini serves LeeIni and GrabaIni, and
''' m_Ini_Proxy serves the other two readers.
''' </summary>
Public Class ConfigIni

   Private m_Ini As String
   Private m_Ini_Proxy As String
   ''' <summary>
   ''' Ansi marshals strings in the system ANSI code page.
   ''' </summary>
   Private Declare Ansi Function GetPrivateProfileStringKey Lib "kernel32" Alias "GetPrivateProfileStringA" ( _
     ByVal lpApplicationName As String, _
     ByVal lpKeyName As String, _
     ByVal lpDefault As String, _
     ByVal lpReturnedString As String, _
     ByVal nSize As Integer, _
     ByVal lpFileName As String) _
    As Integer

   Private Declare Ansi Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
    ByVal lpApplicationName As String,
    ByVal lpKeyName As String,
    ByVal lpString As String,
    ByVal lpFileName As String) _
   As Integer

   Public Sub New()
   End Sub
   Public Sub New(ByVal dirini As String)
      m_Ini = dirini
   End Sub
   Public Property Archivo() As String
      Get
         Return m_Ini
      End Get
      Set(ByVal ini As String)
         m_Ini = ini
      End Set
   End Property
   ''' <summary>
   ''' Archivo_Config_Proxy and Archivo_Config_Peldarex share m_Ini_Proxy, so setting one changes the
   ''' other.
   ''' </summary>
   Public Property Archivo_Config_Proxy() As String
      Get
         Return m_Ini_Proxy
      End Get
      Set(ByVal value As String)
         m_Ini_Proxy = value
      End Set
   End Property
   Public Function LeeIni(ByVal Seccion As String, _
                          ByVal Llave As String, _
                          Optional ByVal PorDefault As String = "") As String
      Dim Temp As String
      Dim Largo As Long
      Dim ValorRetorno As String
      ' The buffer holds 255 characters, so longer values come back truncated.
      Temp = New String(" ", 255)
      ValorRetorno = ""
      ' The API default is "", so a missing key reads as empty and PorDefault is applied below.
      Largo = GetPrivateProfileStringKey(Seccion, Llave, _
                                         ValorRetorno, Temp, Len(Temp), m_Ini)
      ' The buffer is the value, a null, then leftover spaces. For "abc", "abc\0" plus spaces
      ' becomes "abc".
      If InStr(Temp, Chr(0)) Then
         Temp = Left(Temp, Len(Temp) - 1)
      End If
      LeeIni = Temp.Trim.Replace(Chr(0), " ").Trim
      ' A value that is blank or only spaces also returns PorDefault.
      If LeeIni = "" Then
         LeeIni = PorDefault
      End If
   End Function
   Public Function LeeIniProxy(ByVal Seccion As String, _
                              ByVal Llave As String, _
                              Optional ByVal PorDefault As String = "") As String
      Dim Temp As String
      Dim Largo As Long
      Dim ValorRetorno As String
      Temp = New String(" ", 255)
      ValorRetorno = ""
      Largo = GetPrivateProfileStringKey(Seccion, Llave, _
                                         ValorRetorno, Temp, Len(Temp), m_Ini_Proxy)
      If InStr(Temp, Chr(0)) Then
         Temp = Left(Temp, Len(Temp) - 1)
      End If
      LeeIniProxy = Temp.Trim.Replace(Chr(0), " ").Trim
      If LeeIniProxy = "" Then
         LeeIniProxy = PorDefault
      End If
   End Function
   ''' <summary>
   ''' Writes only to m_Ini, never to m_Ini_Proxy.
   ''' </summary>
   Public Sub GrabaIni(ByVal Seccion As String, _
                       ByVal Llave As String, _
                       ByVal Valor As String)
      Dim X As Long
      X = WritePrivateProfileString(Seccion, _
          Llave, Valor, m_Ini)
   End Sub

   Public Property Archivo_Config_Peldarex() As String
      Get
         Return m_Ini_Proxy
      End Get
      Set(ByVal value As String)
         m_Ini_Proxy = value
      End Set
   End Property
   Public Function LeeIniPeldarex(ByVal Seccion As String, _
                          ByVal Llave As String, _
                          Optional ByVal PorDefault As String = "") As String
      Dim Temp As String
      Dim Largo As Long
      Dim ValorRetorno As String
      Temp = New String(" ", 255)
      ValorRetorno = ""
      Largo = GetPrivateProfileStringKey(Seccion, Llave, _
                                         ValorRetorno, Temp, Len(Temp), m_Ini_Proxy)
      If InStr(Temp, Chr(0)) Then
         Temp = Left(Temp, Len(Temp) - 1)
      End If
      LeeIniPeldarex = Temp.Trim.Replace(Chr(0), " ").Trim
      If LeeIniPeldarex = "" Then
         LeeIniPeldarex = PorDefault
      End If
   End Function

End Class
