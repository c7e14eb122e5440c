''' <summary>
''' Negrito sim ou não, como o Anexo 01 do RREO escolhe o estilo das células por coluna (o valor de
''' SULibrary.XL_ESTILO que a rotina da planilha recebe).
''' </summary>
Partial Public Class clsSICONFI_RREO_ANEXO01

    Private Enum eNegrito
        eNao = SULibrary.XL_ESTILO.Normal
        eSim = SULibrary.XL_ESTILO.Negrito
    End Enum

End Class
