' Holds the fields and lifetime code for a main-menu form built on the DotNetBar Metro application
' form. Its state is flags, empty path strings, empty data tables, two timers and public fields
' that other code can read or set. The constructor only builds the designer controls, and disposal
' releases the designer components before the base form.
Imports DevComponents.DotNetBar.Metro

Namespace Peldarex
Partial Public Class FrmMenuPrincipal
    Inherits MetroAppForm

    ''' <summary>
    ''' Field initializers run before InitializeComponent, so dirini must already hold a value when
    ''' the form is created.
    ''' </summary>
    Dim Ini As New DorriRex.ConfigIni(dirini)
    Private oConexion As New ClsConexion

    Dim logadmin As Boolean = False
    Dim logedit As Boolean = False

    ''' <summary>
    ''' These start as empty strings rather than Nothing, so string calls on them do not fail before
    ''' assignment.
    ''' </summary>
    Dim rutaContabilidad As String = ""
    Dim rutaFinanzas As String = ""
    Dim rutaVentas As String = ""
    Dim rutaInventario As String = ""
    Dim rutaProduccion As String = ""
    Dim rutaRemuneraciones As String = ""
    Dim rutaServicios As String = ""
    Dim rutaAprobaciones As String = ""

    Dim rutEmpresa As String = ""
    ''' <summary>
    ''' Each table starts with no columns or rows, so readers get an empty table rather than
    ''' Nothing.
    ''' </summary>
    Dim tablaFactores As DataTable = New DataTable()
    Dim tablaTramos As DataTable = New DataTable()
    Dim tablaFamiliar As DataTable = New DataTable()
    Dim tablaAFP As DataTable = New DataTable()
    Dim tablaIsapre As DataTable = New DataTable()
    Dim gridok As Boolean = False
    Dim _isOperationRunning As Boolean = False
    Dim cancelaGuardar As Boolean = False

    Dim modalidadIngreso As enumModalidadIngreso = enumModalidadIngreso.Tradicional

    Dim soySistema As Boolean = False

    ''' <summary>
    ''' Both timers are created stopped, and no handlers are attached here.
    ''' </summary>
    Dim timer As New System.Windows.Forms.Timer()
    Private timerRefresh As New System.Windows.Forms.Timer
    Private cancelarBackgroundWorker As Boolean = False

    ''' <summary>
    ''' These are public, so code outside the form can read or set them; they start at zero and
    ''' empty.
    ''' </summary>
    Public contratoRecordado As Integer = 0
    Public empresaRecordada As Integer = 0
    Public nomEmpresaRecordada As String = ""

    Dim cambiarEmpresa As Boolean = False

    Dim _estadoBase As String = ""
    Dim _estadoDots As Integer = 0

    Dim contratosFiltrados As List(Of Object) = New List(Of Object)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose, not during finalization, and
            ' only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
End Namespace
