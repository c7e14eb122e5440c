''' <summary>
''' A form that holds no logic of its own: each button-bar and trgVinculo event it handles is passed
''' to a matching method on one clrVerbasSistemaTCE controller, which is built with this form and
''' its controls.
''' </summary>
Public Class frmVerbasSistemaTCE
    Implements SULibrary.ISUFormControlado(Of clrVerbasSistemaTCE)

    Public ReadOnly Property Controlador() As clrVerbasSistemaTCE Implements SULibrary.ISUFormControlado(Of clrVerbasSistemaTCE).Controlador
        Get
            ' The controller is created on first access and then kept, so every forwarding handler
            ' below works on the same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Private glfControlador As clrVerbasSistemaTCE

    Public Function CriaAssociaControlador() As clrVerbasSistemaTCE Implements SULibrary.ISUFormControlado(Of clrVerbasSistemaTCE).CriaAssociaControlador
        Dim ctlAssociado As New clrVerbasSistemaTCE(Me)
        ' Gives the controller this form's own button bar and grid, so that it can act on these
        ' controls directly.
        ctlAssociado.sbbButtonBar = sbbButtonBar
        ctlAssociado.trgVinculo = trgVinculo
        Return ctlAssociado
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_ColumnChange() Handles trgVinculo.ColumnChange
        Controlador.trgVinculo_ColumnChange()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub
End Class
