Option Strict Off
Option Explicit On

Public Class PesquisaContrato

    Private WithEvents glfMskContrato As SUControls.SUMask

    ''' <summary>
    ''' The year and amendment-number fields are only stored. Only the contract field is
    ''' adjusted and has its key presses handled.
    ''' </summary>
    Private glfMskDtAnoContrato As SUControls.SUMask

    Private glfMskNrTermoAditivo As SUControls.SUMask

    Public Sub New(ByVal parMskContrato As SUControls.SUMask, ByVal parMskDtAnoContrato As SUControls.SUMask, ByVal parMskNrTermoAditivo As SUControls.SUMask)

        glfMskContrato = parMskContrato
        glfMskDtAnoContrato = parMskDtAnoContrato
        glfMskNrTermoAditivo = parMskNrTermoAditivo

        ' This must run after the fields are assigned, because it reads glfMskContrato.
        Call AjustarCampos()

    End Sub

    Private Sub AjustarCampos()
        'Ajusta os campos para tamanho máximo do código do contrato
        glfMskContrato.MaxLength = FugTamanhoMaximoCampoContrato()
        'Coloca o contrato em Caixa Alta
        glfMskContrato.StringCase = SUControls.SUMaskStringCase.UpperCase


        'Desabilita o toolstrip, pq à partir do .Net o clipboard passa por aqui tentando seta o foco nos
        'controls por trás(principalmente o txFocusSilvio da tela de Exibição/Alteração de contrato)
        glfMskContrato.TextBox.ContextMenuStrip = New ContextMenuStrip
    End Sub

    ''' <summary>
    ''' keyAscii is passed ByRef, so the shared handler can replace or cancel the typed key.
    ''' </summary>
    Private Sub glfMskContrato_KeyPress(ByRef keyAscii As Short) Handles glfMskContrato.KeyPress
        'Ajusta os digitos. Sempre captura os digitos do lado direito.
        SugTrataKeyPressMaskContrato(keyAscii)
    End Sub
End Class
