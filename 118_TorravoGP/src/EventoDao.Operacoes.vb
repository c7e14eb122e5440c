Partial Public Class EventoDao

    ''' <summary>The operation code of an inclusion event (DORVOLIX_EVENTOS.Operacao), as the other callers pass "I".</summary>
    Public Const OperacaoInclusao As String = "I"

End Class
