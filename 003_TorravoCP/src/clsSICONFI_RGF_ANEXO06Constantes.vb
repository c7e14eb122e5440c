''' <summary>O fundo cinza 25% dos títulos do Anexo 06 do RGF (o valor de SULibrary).</summary>
Partial Public Class clsSICONFI_RGF_ANEXO06

    Private Const GRAY_25 As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.Cinza25

End Class
