' Hands this form's events to a controller of type clrTipoRegimePrevidenciaDePara. The Controlador
' property creates it lazily through CriaAssociaControlador, which gives the constructor the form
' and then assigns the button bar and the trgTpRegPrevDePara control. Because the property returns
' only after these assignments, both controls are set before any handler reaches the controller.
' Each handler, for the bar's delete, save and clear events, the control's click and leave, and
' Form_Load, simply calls the same-named controller method on the single instance held in
' glfControlador.
Partial Public Class frmTipoRegimePrevidenciaDePara
    Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidenciaDePara)

    Private glfControlador As clrTipoRegimePrevidenciaDePara

    Public ReadOnly Property Controlador() As clrTipoRegimePrevidenciaDePara Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidenciaDePara).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoRegimePrevidenciaDePara Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidenciaDePara).CriaAssociaControlador

        Dim lclControlador As New clrTipoRegimePrevidenciaDePara(Me)
        lclControlador.sbbButtonBar = sbbButtonBar
        lclControlador.trgTpRegPrevDePara = trgTpRegPrevDePara

        Return lclControlador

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

    Private Sub trgTpRegPrevDePara_Click() Handles trgTpRegPrevDePara.Click
        Controlador.trgTpRegPrevDePara_Click()
    End Sub

    Private Sub trgTpRegPrevDePara_Leave() Handles trgTpRegPrevDePara.Leave
        Controlador.trgTpRegPrevDePara_Leave()
    End Sub

End Class
