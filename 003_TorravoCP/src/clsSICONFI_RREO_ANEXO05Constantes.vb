''' <summary>
''' As cores da fonte e do fundo e o formato geral das células do Anexo 05 do RREO, nos valores de
''' SULibrary que a rotina da planilha recebe.
''' </summary>
Partial Public Class clsSICONFI_RREO_ANEXO05

    Private Const IndCorBranco As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.BRANCO
    Private Const IndCorBlack As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.Preto
    Private Const FormatoGeral As SULibrary.XL_FORMATO = SULibrary.XL_FORMATO.Geral
    Private Const IndCorAutomatico As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.Automatica

End Class
