' The form holds no logic of its own and delegates its behaviour to a clrTCPRTipoDeFolhaSIAP
' controller. The controller is created lazily and linked to the form, its trgTipoFolha grid and
' its button bar. Each delete, clear and save button event and each grid key press is forwarded
' unchanged to the controller method of the same name.
Option Strict Off
Option Explicit On

Imports Torravo.GP.PrestacaoContas.Controller

Partial Public Class frmTCPRTipoDeFolhaSIAP
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDeFolhaSIAP)

    ' Declaração da variável Controlador
    Private glfControlador As clrTCPRTipoDeFolhaSIAP

    Public ReadOnly Property Controlador() As clrTCPRTipoDeFolhaSIAP Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDeFolhaSIAP).Controlador
        Get
            ' The controller is built on first access, so whichever handler runs first creates it
            ' and later calls reuse the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCPRTipoDeFolhaSIAP Implements SULibrary.ISUFormControlado(Of clrTCPRTipoDeFolhaSIAP).CriaAssociaControlador

        Dim objNovoControlador As New clrTCPRTipoDeFolhaSIAP(Me)

        ' Associação do Controlador com o formulário
        objNovoControlador.trgTipoFolha = Me.trgTipoFolha
        ' Both control references are set before the controller is returned, so its handlers can
        ' reach the grid and button bar from their first call.
        objNovoControlador.sbbButtonBar = Me.sbbButtonBar

        Return objNovoControlador

    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a value the controller writes back to it is returned to the grid's
    ''' event.
    ''' </summary>
    Private Sub trgTipoFolha_KeyPress(ByRef KeyAscii As Short) Handles trgTipoFolha.KeyPress
        Controlador.trgTipoFolha_KeyPress(KeyAscii)
    End Sub

End Class
