' PENDENTE (marco de declarações): os membros de IProcessoItens/IProcessoDespesas que faltam nas
' partes do LC; escritos a partir das procedures USP_IO/USP_ID (Ixdetor.Comum.vb) na etapa seguinte.
Partial Public Class clsProcessoItens
    Public Sub Inicializa() Implements IProcessoItens.Inicializa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Sub
    Public Function GravaItemObjeto() As Boolean Implements IProcessoItens.GravaItemObjeto
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaItemDespesa() As Boolean Implements IProcessoItens.GravaItemDespesa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaItemContaExtra() As Boolean Implements IProcessoItens.GravaItemContaExtra
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaItemObjetoTipoObraServico() As Boolean Implements IProcessoItens.GravaItemObjetoTipoObraServico
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaRateioLoteExclusivoMeEpp() As Boolean Implements IProcessoItens.GravaRateioLoteExclusivoMeEpp
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiItemObjeto() As Boolean Implements IProcessoItens.ExcluiItemObjeto
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiItemDespesa(Optional parUtilizaTipoProcesso As Boolean = False) As Boolean Implements IProcessoItens.ExcluiItemDespesa
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiItemContaExtra() As Boolean Implements IProcessoItens.ExcluiItemContaExtra
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiItemObjetoTipoObraServico() As Boolean Implements IProcessoItens.ExcluiItemObjetoTipoObraServico
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function ExcluiRateioLoteExclusivoMeEpp() As Boolean Implements IProcessoItens.ExcluiRateioLoteExclusivoMeEpp
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
    Public Function GravaItemTabelaPrecoProcesso() As Boolean Implements IProcessoItens.GravaItemTabelaPrecoProcesso
        Throw New NotImplementedException("clsProcessoItens/clsProcessoDespesas: a parte que carrega e grava os itens e despesas do processo não está nos arquivos do LC")
    End Function
End Class
