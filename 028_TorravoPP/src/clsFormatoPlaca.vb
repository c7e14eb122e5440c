' Configures an ISUMask input for plate values as either right-aligned integers or left-aligned
' text, chosen by the inherited Tipo code or by an explicit generation type. Both public entry
' points clear the field first, apply the type-specific settings, then cap input at 12 characters.
Imports SUControls
Public Class clsFormatoPlaca
    Inherits clsFormatoCampo

    Sub New()
        ' Parametro is assigned before AtualizaTipoCampo runs, so that call sees it.
        Parametro = "TipoPlaca"
        AtualizaTipoCampo()
    End Sub

    Public Overrides Sub AtualizaFormatoCampo(pCampo As ISUMask)
        pCampo.Clear()
        ' Any Tipo other than "A" or "N" leaves the cleared field with only the length cap.
        Select Case Tipo
            Case "A" : AtualizaFormatoPlacaAlfaNumerico(pCampo)
            Case "N" : AtualizaFormatoPlacaNumerico(pCampo)
        End Select

        AtualizaFormatoPlacaInfoPadrao(pCampo)
    End Sub

    Private Sub AtualizaFormatoPlacaNumerico(pCampo As ISUMask)
        pCampo.DataType = SUMaskDataType.Integer
        ' Twelve digit placeholders match the 12-character MaxLength.
        pCampo.Mask = "############"
        pCampo.Alignment = SUMaskAlignment.Right
    End Sub

    Private Sub AtualizaFormatoPlacaAlfaNumerico(pCampo As ISUMask)
        pCampo.DataType = SUMaskDataType.String
        pCampo.Mask = ""
        pCampo.Alignment = SUMaskAlignment.Left
    End Sub
    Private Sub AtualizaFormatoPlacaAlfaNumericoGeracao(pCampo As ISUMask)
        pCampo.DataType = SUMaskDataType.String
        pCampo.Mask = "&&&&&&&&&"
        pCampo.Alignment = SUMaskAlignment.Left
    End Sub
    Private Sub AtualizaFormatoPlacaInfoPadrao(pCampo As ISUMask)
        pCampo.MaxLength = 12
    End Sub

    Public Sub AtualizaFormatoPlacaGeracao(pCampo As ISUMask, pTipo As enumTipoGeracaoPlaca)
        pCampo.Clear()
        Select Case pTipo
            Case enumTipoGeracaoPlaca.Alfanumerico : AtualizaFormatoPlacaAlfaNumericoGeracao(pCampo)
            ' Numeric generation reuses the same format as Tipo "N".
            Case enumTipoGeracaoPlaca.Numerico : AtualizaFormatoPlacaNumerico(pCampo)
        End Select
        AtualizaFormatoPlacaInfoPadrao(pCampo)
    End Sub
End Class
