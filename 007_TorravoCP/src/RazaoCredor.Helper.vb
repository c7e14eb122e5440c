' Wraps the controls of a host form for a creditor ledger screen and adds behaviour to them. The
' constructor stores references to the form, the date, supplier code, supplier type and document
' number fields, the name label and the two creditor frames. It also creates a
' PesquisaUnidadeGestora over the UG mask and fills the supplier-type combo. The three public
' events let the host add its own checks when the user leaves the document number, supplier code
' or supplier type field. The private Dispara methods raise these events, and if a handler
' cancels, they show its message and send the field back through supVoltaCampo.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary

Partial Public Class RazaoCredorPadraoTela
    Private WithEvents glfMskdtInicial As SUMask
    Private WithEvents glfMskdtFinal As SUMask
    Private WithEvents glfMskCdFornecedor As SUMask
    Private WithEvents glfCbotpFornecedor As SUComboBox
    Private WithEvents glfMsknrDocumento As SUMask
    Private glfMskcdUG As SUMask
    Private glfLblnmCredorCGC As SULabel
    Private glfExecutandoRelatorio As Boolean
    Private glfFormulario As SUForm
    Private glfFraCodigoCredor As SUFrameNoBorder
    Private glfFraCGCCredor As SUFrameNoBorder
    Private glfSaindoCampo As Boolean
    Private WithEvents glfUnidadeGestora As PesquisaUnidadeGestora
    Public Event ValidacoesAdicionaisLeaveNumeroDocumento(ByVal sender As Object, ByVal e As RazaoCredorCamposEventArgs)
    Public Event ValidacoesAdicionaisLeaveCodigoFornecedor(ByVal sender As Object, ByVal e As RazaoCredorCamposEventArgs)
    Public Event ValidacoesAdicionaisLeaveTipoFornecedor(ByVal sender As Object, ByVal e As RazaoCredorCamposEventArgs)

    Private Const CODIGO_TODOS_CREDORES As String = "99999"

    Public Sub New(ByVal parFormulario As SUForm, ByVal parMskcdUG As SUMask, ByVal parfMskdtInicial As SUMask, ByVal parMskdtFinal As SUMask, ByVal parMskCdFornecedor As SUMask, ByVal parCbotpFornecedor As SUComboBox, ByVal parMsknrDocumento As SUMask, ByVal parLblnmCredorCGC As SULabel, ByVal parFraCodigoCredor As SUFrameNoBorder, ByVal parFraCGCCredor As SUFrameNoBorder, ByVal parExecutandoRelatorio As Boolean)
        MyBase.New()
        glfFormulario = parFormulario
        glfMskdtInicial = parfMskdtInicial
        glfMskdtFinal = parMskdtFinal
        glfMskCdFornecedor = parMskCdFornecedor
        glfCbotpFornecedor = parCbotpFornecedor
        glfMsknrDocumento = parMsknrDocumento
        glfLblnmCredorCGC = parLblnmCredorCGC
        glfMskcdUG = parMskcdUG
        glfFraCodigoCredor = parFraCodigoCredor
        glfFraCGCCredor = parFraCGCCredor
        glfExecutandoRelatorio = parExecutandoRelatorio

        ' The leave event of this UG lookup is handled in the other part of the class to switch
        ' between the code frame and the CGC frame.
        glfUnidadeGestora = New PesquisaUnidadeGestora(parMskcdUG, enuTipoGrupoUnidadeGestora.Todas, False, True)

        'CAMPO CREDOR
        PreencheComboFornecedor()
    End Sub

    ''' <summary>
    ''' Handlers run synchronously inside RaiseEvent, so the args can be inspected right after it. A
    ''' fresh args object is used each time, so CancelaExecucao stays at its default unless a
    ''' handler sets it. The message is shown only when it is non-empty.
    ''' </summary>
    Private Sub DisparaValidacoesAdicionaisLeaveNumeroDocumento(ByVal sender As Object)
        Dim argsEvent = New RazaoCredorCamposEventArgs
        RaiseEvent ValidacoesAdicionaisLeaveNumeroDocumento(sender, argsEvent)
        If argsEvent.CancelaExecucao Then
            If argsEvent.Mensagem.Length > 0 Then
                supSMsgBox(argsEvent.Mensagem, vbInformation + vbOKOnly)
            End If
            supVoltaCampo(glfMsknrDocumento)
        End If
    End Sub

    Private Sub DisparaValidacoesAdicionaisLeaveCodigoFornecedor(ByVal sender As Object)
        Dim argsEvent = New RazaoCredorCamposEventArgs
        RaiseEvent ValidacoesAdicionaisLeaveCodigoFornecedor(sender, argsEvent)
        If argsEvent.CancelaExecucao Then
            If argsEvent.Mensagem.Length > 0 Then
                supSMsgBox(argsEvent.Mensagem, vbInformation + vbOKOnly)
            End If
            supVoltaCampo(glfMskCdFornecedor)
        End If
    End Sub

    Private Sub DisparaValidacoesAdicionaisLeaveTipoFornecedor(ByVal sender As Object)
        Dim argsEvent = New RazaoCredorCamposEventArgs
        RaiseEvent ValidacoesAdicionaisLeaveTipoFornecedor(sender, argsEvent)
        If argsEvent.CancelaExecucao Then
            If argsEvent.Mensagem.Length > 0 Then
                supSMsgBox(argsEvent.Mensagem, vbInformation + vbOKOnly)
            End If
            supVoltaCampo(glfCbotpFornecedor)
        End If
    End Sub

End Class
