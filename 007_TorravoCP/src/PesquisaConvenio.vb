Option Strict Off
Option Explicit On

Public Class PesquisaConvenio

    Private WithEvents glfMskConvenio As SUControls.SUMask

    ''' <summary>
    ''' The year and amendment-number fields are only stored. Only the agreement field is
    ''' adjusted and has its key presses handled.
    ''' </summary>
    Private glfMskDtAnoConvenio As SUControls.SUMask

    Private glfMskNrTermoAditivo As SUControls.SUMask

    Public Sub New(ByVal parMskConvenio As SUControls.SUMask, ByVal parMskDtAnoConvenio As SUControls.SUMask, ByVal parMskNrTermoAditivo As SUControls.SUMask)

        glfMskConvenio = parMskConvenio
        glfMskDtAnoConvenio = parMskDtAnoConvenio
        glfMskNrTermoAditivo = parMskNrTermoAditivo


        ' This must run after the fields are assigned, because it reads glfMskConvenio.
        Call AjustarCampos()


    End Sub

    Private Sub AjustarCampos()
        'Ajusta os campos para tamanho máximo do código do contrato
        glfMskConvenio.MaxLength = FugTamanhoMaximoCampoContrato()

        'Desabilita o toolstrip, pq à partir do .Net o clipboard passa por aqui tentando seta o foco nos
        'controls por trás(principalmente o txFocusSilvio da tela de Exibição/Alteração de contrato)
        glfMskConvenio.TextBox.ContextMenuStrip = New ContextMenuStrip
    End Sub

    ''' <summary>
    ''' keyAscii is passed ByRef, so the shared handler can replace or cancel the typed key.
    ''' </summary>
    Private Sub glfMskConvenio_KeyPress(ByRef keyAscii As Short) Handles glfMskConvenio.KeyPress
        'Ajusta os digitos. Sempre captura os digitos do lado direito.
        SugTrataKeyPressMaskContrato(keyAscii)
    End Sub
End Class
