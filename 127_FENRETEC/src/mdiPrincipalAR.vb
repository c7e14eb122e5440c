' Main MDI window of mdiPrincipalAR. Its menu items open child forms inside it, and Esc or the
' exit item closes it.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Public Class mdiPrincipalAR
    ''' <summary>
    ''' The user code and name start with fixed defaults and are handed to each frmTransmitirAR that
    ''' is opened, so set them before that menu is used.
    ''' </summary>
    Public Property _codigoUsuarioAR As Int16 = 1
    Public Property _nomeUsuarioAR As String = "user_jalbenia"  'Nome do usuário que está operando o sistema

#Region "Métodos de Eventos"

    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSair.Click

        Me.Close()

    End Sub

    Private Sub mdiPrincipalAR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then

            Me.Close()

        End If

    End Sub

    Private Sub DeParaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuParametros.Click

        ' frmParametrosAR is used through its VB default instance, so repeated clicks show the
        ' same form. The transmission item instead creates a new form on each click.
        frmParametrosAR.MdiParent = Me
        frmParametrosAR.Show()

    End Sub

    Private Sub GeraçãoETransmissãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeraçãoETransmissãoToolStripMenuItem.Click

        ' The object initializer passes the current user to the new child before it is shown.
        Dim f = New frmTransmitirAR With {.MdiParent = Me, .CodigoUsuarioAR = _codigoUsuarioAR, .NomeUsuarioAR = _nomeUsuarioAR}
        f.Show()

    End Sub

    Private Sub ParâmetrosCadastroRuralToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParâmetrosCadastroRuralToolStripMenuItem.Click
        ' This also uses a default instance, like the parameters item.
        frmParametroTipoCadastroRural.MdiParent = Me
        frmParametroTipoCadastroRural.Show()

    End Sub
#End Region

End Class
