Partial Public Class clrSELLEBEXSiapcGera

    ''' <summary>
    ''' The generation's totals by function, records and record values, which Limpa_form empties.
    ''' </summary>
    Private matTotFuncao() As Object
    Private matTotReg() As Object
    Private matTotVlrReg() As Object

End Class
