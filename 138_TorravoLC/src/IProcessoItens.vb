' Declares the items of a process: lots, object items, their work or service types, and their
' expense and extra-account links, each held in a clsContainer. The exclusive-lot split is held as
' a typed list instead. Most Grava methods pair with an Exclui method of the same suffix, but
' GravaItemTabelaPrecoProcesso has none.
Imports SULibrary

Public Interface IProcessoItens


    Property Processo() As IProcesso
    Property Lote() As clsContainer
    Property ItemObjeto() As clsContainer
    Property TipoObraServico() As clsContainer
    Property ItemDespesa() As clsContainer
    Property ItemContaExtra() As clsContainer
    Property RateioLotesExclusivos As List(Of clsRateioLoteItemExclusivoViewModel)

    Sub Inicializa()

    Function GravaItemObjeto() As Boolean
    Function GravaItemDespesa() As Boolean
    Function GravaItemContaExtra() As Boolean
    Function GravaItemObjetoTipoObraServico() As Boolean
    Function GravaRateioLoteExclusivoMeEpp() As Boolean

    Function ExcluiItemObjeto() As Boolean
    ''' <summary>
    ''' A caller that leaves out the flag passes False.
    ''' </summary>
    Function ExcluiItemDespesa(Optional parUtilizaTipoProcesso As Boolean = False) As Boolean
    Function ExcluiItemContaExtra() As Boolean
    Function ExcluiItemObjetoTipoObraServico() As Boolean
    Function ExcluiRateioLoteExclusivoMeEpp() As Boolean

    Function ItensSeminLC123() As clsContainer


    ''' <summary>
    ''' Grava o preço aos itens da tabela do processo
    ''' </summary>
    Function GravaItemTabelaPrecoProcesso() As Boolean

    ''' <summary>
    ''' Retorna verdadeiro se algum item possui valor nulo ou zerado
    ''' </summary>
    Function PossuiValorCotacaoZerado() As Boolean


End Interface
