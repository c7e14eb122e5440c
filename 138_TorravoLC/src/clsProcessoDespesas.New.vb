' PENDENTE (marco de declarações): os membros de IProcessoItens/IProcessoDespesas que faltam nas
' partes do LC; escritos a partir das procedures USP_IO/USP_ID (Ixdetor.Comum.vb) na etapa seguinte.
Partial Friend Class clsProcessoDespesas
    Public Sub Inicializa() Implements IProcessoDespesas.Inicializa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Sub
    Public ReadOnly Property TipoDespesa As enuTipoDespesaProcesso Implements IProcessoDespesas.TipoDespesa
        Get
            Throw New NotImplementedException()
        End Get
    End Property
    Public Function InsereProcessoDespesa(ByVal parDtAnoExercicio As Short, ByVal parcdDespesa As Integer, ByVal parcdFonteRecurso As Integer, ByVal parcdAplicacao As Integer, ByVal pardsDespesa As String, ByVal pardsComposicaoDespesa As String, ByVal parVlDespesa As Decimal, ByRef parIndice As Integer) As Boolean Implements IProcessoDespesas.InsereProcessoDespesa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaProcessoExtraOrcamentario() As Boolean Implements IProcessoDespesas.GravaProcessoExtraOrcamentario
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function IProcessoDespesas_ExcluiProcessoDespesa() As Boolean Implements IProcessoDespesas.ExcluiProcessoDespesa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiProcessoExtraOrcamentario() As Boolean Implements IProcessoDespesas.ExcluiProcessoExtraOrcamentario
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
End Class
