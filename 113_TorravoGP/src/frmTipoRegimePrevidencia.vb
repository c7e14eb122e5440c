' Forwards the form's events to a controller of type clrTipoRegimePrevidencia, so the form holds
' no logic of its own. The Controlador property builds that controller on first access through
' CriaAssociaControlador. CriaAssociaControlador passes the form to the controller's constructor
' and then assigns it the two masked fields and the button bar, which lets the controller read and
' change these controls itself. Each event handler, and Form_Load, only calls the controller
' method of the same name. Whichever of them runs first causes the creation, and later calls reuse
' the one instance kept in glfControlador.
Partial Public Class frmTipoRegimePrevidencia
    Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidencia)

    Private glfControlador As clrTipoRegimePrevidencia

    Public ReadOnly Property Controlador() As clrTipoRegimePrevidencia Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidencia).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoRegimePrevidencia Implements SULibrary.ISUFormControlado(Of clrTipoRegimePrevidencia).CriaAssociaControlador

        Dim lclControlador As New clrTipoRegimePrevidencia(Me)
        lclControlador.mskCdTpRegimePrev = mskCdTpRegimePrev
        lclControlador.mskNmTpRegimePrevidencia = mskNmTpRegimePrevidencia
        lclControlador.sbbButtonBar = sbbButtonBar
        Return lclControlador

    End Function

    Private Sub mskCdTpRegimePrev_ButtonClick() Handles mskCdTpRegimePrev.ButtonClick
        Controlador.mskCdTpRegimePrev_ButtonClick()
    End Sub

    Private Sub mskCdTpRegimePrev_Leave() Handles mskCdTpRegimePrev.Leave
        Controlador.mskCdTpRegimePrev_Leave()
    End Sub

    Private Sub mskNmTpRegimePrevidencia_Leave() Handles mskNmTpRegimePrevidencia.Leave
        Controlador.mskNmTpRegimePrevidencia_Leave()
    End Sub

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

End Class
