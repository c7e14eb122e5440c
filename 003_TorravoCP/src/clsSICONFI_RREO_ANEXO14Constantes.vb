''' <summary>O fundo cinza claro das células do Anexo 14 do RREO (o índice de cor de SULibrary).</summary>
Partial Public Class clsSICONFI_RREO_ANEXO14

    Private Const xlCinzaClaro As SULibrary.enuIndiceCores = SULibrary.enuIndiceCores.CinzaClaro

End Class
