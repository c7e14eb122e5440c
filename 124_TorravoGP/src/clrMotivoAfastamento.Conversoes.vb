Partial Public Class clrMotivoAfastamento

    ''' <summary>
    ''' A check box's value as the interval's S/N flag: checked (any non-zero value) is "S",
    ''' unchecked "N" (CriticaPeriodos and the screen's reload compare the flags with "S").
    ''' </summary>
    Private Function GetConvSNParaSim(ByVal parValor As Object) As String
        Return If(CInt(parValor) <> 0, "S", "N")
    End Function

End Class
