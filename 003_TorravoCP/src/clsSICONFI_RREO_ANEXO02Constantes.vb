''' <summary>O estilo negrito das células do Anexo 02 do RREO (o valor de SULibrary).</summary>
Partial Public Class clsSICONFI_RREO_ANEXO02

    Private Const estNegrito As SULibrary.XL_ESTILO = SULibrary.XL_ESTILO.Negrito

End Class
