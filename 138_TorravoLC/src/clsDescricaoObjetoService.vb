' Validates the object-description mask field for a process using state-specific rules. Valida
' hands the field to AtribuiCampo and calls CampoPreenchido only when CampoObrigatorio is True for
' the process type. It then passes the text to the overridable string hook. The MG, PR and RS
' variants require the field for every process type, and PR also checks the text's length.
Imports [AS].Comum
Imports SUControls
Imports VBLibrary

Public Class clsDescricaoObjetoBaseService
    Inherits clsValidacaoCampoBaseService

    Protected Overridable Sub Valida(descricaoObjeto As String)
    End Sub

    ''' <summary>
    ''' Base rule: the field is required unless the process is Dispensa or Inexigibilidade.
    ''' </summary>
    Protected Overridable Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return tipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Dispensa AndAlso
            tipoProcesso <> modEnuProcessoLC.enuTipoProcesso.Inexigibilidade
    End Function

    Public Sub Valida(campo As ISUMask, tipoProcesso As modEnuProcessoLC.enuTipoProcesso)
        AtribuiCampo(campo)

        If CampoObrigatorio(tipoProcesso) Then
            CampoPreenchido()
        End If

        Valida(campo.Text)
    End Sub
End Class

Public Class clsDescricaoObjetoMGService
    Inherits clsDescricaoObjetoBaseService

    Protected Overrides Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return True
    End Function
End Class

Public Class clsDescricaoObjetoPRService
    Inherits clsDescricaoObjetoBaseService

    Protected Overrides Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return True
    End Function

    Protected Overrides Sub Valida(descricaoObjeto As String)
        MyBase.Valida(descricaoObjeto)

        ' Len6 is taken after Trim, so '  obra  ' counts as 4, which is below 30 and raises the
        ' TCE-PR message.
        If Len6(Trim(descricaoObjeto)) < 30 Then
            LancaMsgValidacao(My.Resources.MsgValidacaoDescricaoObjetoTCEPR)
        End If
    End Sub

End Class

Public Class clsDescricaoObjetoRSService
    Inherits clsDescricaoObjetoBaseService

    Protected Overrides Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return True
    End Function
End Class
