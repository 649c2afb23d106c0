' Suggests the next case number, checks that the number typed is not already in use, and returns
' the result through the shared folio variable, which is cleared on cancel.
Option Explicit On
Option Strict On

Imports DorriRexCSharp

Namespace Peldarex
Public Class FrmNumeroCaso
    Dim oConexión As New ClsConexion
    Dim unCaso As ClsCasos

    Private Sub FrmNumeroCaso_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        unCaso = New ClsCasos(StrConTicket)
        TxtNumCaso.Clear()
        buscaCorrelativo()
    End Sub

    Private Sub buscaCorrelativo()


        ' When ultimoCaso fails, folio keeps whatever value it already had. For example, a last
        ' case of 41 proposes "42", and no stored case proposes "1".
        If CBool(unCaso.ultimoCaso()) Then

            If IsDBNull(CObj(unCaso.numcaso)) Then

                folio = CStr(1)

            Else

                folio = (CDbl(unCaso.numcaso) + 1).ToString()

            End If

        End If

        TxtNumCaso.Text = folio

    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click

        If TxtNumCaso.Text <> "" Then

            folio = TxtNumCaso.Text
            unCaso.numcaso = folio

            ' Leer succeeding means the number already exists, so the form stays open with a fresh
            ' suggestion.
            If unCaso.Leer() Then

                ' Dropping TopMost lets the alert appear above this form.
                TopMost = False
                Alerta_Msgbox("Folio se encuentra en Uso", "Alerta")
                TopMost = True

                buscaCorrelativo()
                TxtNumCaso.Focus()
                folio = ""

            Else

                Close()

            End If


        Else
            Me.Close()
        End If

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        TxtNumCaso.Clear()
        folio = ""
        Me.Close()

    End Sub

End Class
End Namespace
