Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Peldarex

''' <summary>
''' El menú como lo crea el programa (FrmMenuPrincipal, con su Load y su Shown), con un config.ini
''' propio en una carpeta temporal y el usuario recordado en el registro.
''' </summary>
Public Class MenuInicioTests
    Implements IDisposable

    Private Const ClaveRegistro As String = "Software\Peldarex One\Default"
    Private ReadOnly carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "menuinicio_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly usuarioAnterior As Object
    Private ReadOnly claveAnterior As Object

    Public Sub New()
        IO.Directory.CreateDirectory(carpeta)
        Using key = Registry.CurrentUser.CreateSubKey(ClaveRegistro)
            usuarioAnterior = key.GetValue("Peldarex_Usuario")
            claveAnterior = key.GetValue("Peldarex_PS")
        End Using
    End Sub

    Private Function AbrirMenu(ini As String) As FrmMenuPrincipal
        Dim archivo = IO.Path.Combine(carpeta, "config.ini")
        IO.File.WriteAllText(archivo, ini)
        MdlVariables.dirini = archivo
        Dim frm As New FrmMenuPrincipal()
        frm.Show()
        Application.DoEvents()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub AbreEnIngresoConElUsuarioRecordado()
        Using key = Registry.CurrentUser.CreateSubKey(ClaveRegistro)
            key.SetValue("Peldarex_Usuario", "ana@empresa.cl")
            key.SetValue("Peldarex_PS", MdlEncriptacion.Encriptar("clave123"))
        End Using
        Using frm = AbrirMenu("[CONEXION]" & vbLf & "SERVIDOR=127.0.0.1,14330" & vbLf & "USER=sa" & vbLf)
            Assert.Same(frm.PageLogin, frm.PageSlider1.SelectedPage)
            Assert.Equal("ana@empresa.cl", frm.LoginTxtUser.Text)
            Assert.Equal("clave123", frm.LoginTxtPassword.Text)
            Assert.True(frm.LoginCheckRecordar.Checked)
            Assert.Equal(1.0, frm.Opacity)
        End Using
    End Sub

    <Fact>
    Public Sub SinConexionConfiguradaAbreEnConexion()
        Using frm = AbrirMenu("[LOGIN]" & vbLf & "EmpresaRecordada=0" & vbLf)
            Assert.Same(frm.PageConexion, frm.PageSlider1.SelectedPage)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using key = Registry.CurrentUser.CreateSubKey(ClaveRegistro)
            If usuarioAnterior Is Nothing Then key.DeleteValue("Peldarex_Usuario", False) Else key.SetValue("Peldarex_Usuario", usuarioAnterior)
            If claveAnterior Is Nothing Then key.DeleteValue("Peldarex_PS", False) Else key.SetValue("Peldarex_PS", claveAnterior)
        End Using
        IO.Directory.Delete(carpeta, True)
    End Sub

End Class
