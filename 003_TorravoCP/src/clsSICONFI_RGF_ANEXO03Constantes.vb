''' <summary>O alinhamento centralizado das células do Anexo 03 do RGF ("C", como supXLSImprimeCelula o lê).</summary>
Partial Public Class clsSICONFI_RGF_ANEXO03

    Private Const CENTRO_ALINHADO As String = "C"
    Private Const LEFT_ALINHADO As String = "E"

End Class
