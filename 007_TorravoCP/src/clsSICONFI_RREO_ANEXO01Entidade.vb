''' <summary>
''' O código de unidade gestora da entidade inteira (9999), que o Anexo 01 do RREO consolida sem
''' filtrar por unidade, como os outros anexos tratam o 9999.
''' </summary>
Partial Public Class clsSICONFI_RREO_ANEXO01

    Private Const glb9999_CdUgEntidade As Integer = 9999

End Class
