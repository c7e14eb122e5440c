''' <summary>
''' Generic list contract. The sort OrdenaPadrao applies and the index base of RetornaItemLista
''' depend on the implementation. Check both before looping up to RetornaNumeroRegistros or relying
''' on order after Adiciona.
''' </summary>
Public Interface IINSCON_ListaObj(Of T)

#Region "Métodos"

    ''' <summary>
    ''' Retorna a Lista em questão
    ''' </summary>
    ''' <returns>Retorna a Lista em questão</returns>
    ''' <remarks>Data/Hora: 15/08/2018
    ''' </remarks>
    Function RetornaLista() As List(Of T)

    ''' <summary>
    ''' Limpa a Lista
    ''' </summary>
    ''' <remarks>Data/Hora: 15/08/2018
    ''' </remarks>
    Sub LimpaLista()

    ''' <summary>
    ''' Adiciona um Item na Lista
    ''' </summary>
    ''' <remarks>Data/Hora: 15/08/2018
    ''' </remarks>
    Sub Adiciona(pItem As T)

    ''' <summary>
    ''' Ordena os Itens das Listas no padrão de Carregamento
    ''' </summary>
    ''' <remarks>Data/Hora: 13/07/2018
    ''' </remarks>
    Sub OrdenaPadrao()

    ''' <summary>
    ''' Retorna um ItemLista
    ''' </summary>
    ''' <returns>Retorna um ItemLista</returns>
    ''' <remarks>Data/Hora: 15/08/2018
    ''' </remarks>
    Function RetornaItemLista(pIndice As Integer) As T

    ''' <summary>
    ''' Retorna o número de registros na lista
    ''' </summary>
    ''' <returns>Número de registros na lista</returns>
    Function RetornaNumeroRegistros() As Integer
#End Region

End Interface
