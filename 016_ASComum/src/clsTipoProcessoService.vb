' Static facade over the process-type service: every member fetches a fresh service from
' clsUFServiceFactory and forwards the call. The instance the factory returns therefore decides
' TrataLista and the code-based Chamamento check. Each fetched instance has its OnTrataLista wired
' to the shared OnTrataLista event, so static subscribers can edit any list the pipeline builds
' before it is returned. Nothing is cached, and every call rebuilds its lists from the repository.
Imports SUControls


Public Class clsTipoProcessoService
    ''' <summary>
    ''' Shared event relayed from each instance. A handler stays attached until removed and runs for
    ''' every list built through this facade.
    ''' </summary>
    Public Shared Event OnTrataLista(lista As List(Of clsTipoProcessoObject))


    ''' <summary>
    ''' Creates and wires a new instance on every access, and nothing keeps it afterwards. The
    ''' handler is attached before the instance is returned, so Lista on that instance raises the
    ''' shared event.
    ''' </summary>
    Private Shared ReadOnly Property TipoProcesso As clsTipoProcessoBaseService
        Get
            Dim t = clsUFServiceFactory.CreateInstance(Of clsTipoProcessoBaseService)()
            AddHandler t.OnTrataLista, AddressOf TrataLista
            Return t
        End Get
    End Property

    ''' <summary>
    ''' Forwards the instance event with the same list object, so handler edits reach the caller.
    ''' </summary>
    Private Shared Sub TrataLista(lista As List(Of clsTipoProcessoObject))
        RaiseEvent OnTrataLista(lista)
    End Sub

    Public Shared Sub CarregaCombo(pCombo As ISUComboBox, pTipoListagem As enuTipoListagemTipoProcesso, Optional pDescricaoTodos As String = "Todos")
        TipoProcesso.CarregaCombo(pCombo, pTipoListagem, pDescricaoTodos)
    End Sub

    Public Shared Function IsChamamentoPublicoCredenciamento(pCombo As ISUComboBox) As Boolean
        ' The combo form goes to the base non-overridable check, while the code form below goes to
        ' the overridable one, so the two can answer differently for the same entry.
        Return TipoProcesso.IsChamamentoPublicoCredenciamento(pCombo)
    End Function

    Public Shared Function IsChamamentoPublicoCredenciamento(ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short) As Boolean
        Return TipoProcesso.IsChamamentoPublicoCredenciamento(pCodigoTipoProcesso, pCodigoTipoModalidade)
    End Function

    Public Shared Function RetornaIndiceListaPorId(pID As Integer) As Integer
        ' The index is in the unfiltered repository list, not in a loaded combo.
        Return TipoProcesso.RetornaIndiceListaPorId(pID)
    End Function

    Public Shared Function RetornaIdTipoProcesso(ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short) As Integer
        ' Returns -1 when no entry has this pair.
        Return TipoProcesso.RetornaIdTipoProcesso(pCodigoTipoProcesso, pCodigoTipoModalidade)
    End Function

    Public Shared Function RetornaDescricaoTipoProcesso(ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short) As String
        Return TipoProcesso.RetornaDescricaoTipoProcesso(pCodigoTipoProcesso, pCodigoTipoModalidade)
    End Function

    Public Shared Function IsModalidadeTodos(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsModalidadeTodos(pCombo)
    End Function

    Public Shared Function IsModalidadeTodos(cdTipoModalidade As Integer) As Boolean
        Return TipoProcesso.IsModalidadeTodos(cdTipoModalidade)
    End Function

    Public Shared Function IsTipoProcessoTodos(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsTipoProcessoTodos(pCombo)
    End Function

    Public Shared Function IsModalidadeNenhum(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsModalidadeNenhum(pCombo)
    End Function

    Public Shared Function IsAfastamento(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsAfastamento(pCombo)
    End Function

    Public Shared Function IsLicitatorio(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsLicitatorio(pCombo)
    End Function

    Public Shared Function IsLicitatorio(cdTipoProcesso As Integer) As Boolean
        Return TipoProcesso.IsLicitatorio(cdTipoProcesso)
    End Function

    Public Shared Function IsDispensaLimite(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsDispensaLimite(pCombo)
    End Function
    Public Shared Function IsDispensaJustificativa(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsDispensaJustificativa(pCombo)
    End Function
    Public Shared Function IsInexigibilidade(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsInexigibilidade(pCombo)
    End Function
    Public Shared Function IsPregao(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsPregao(pCombo)
    End Function
    Public Shared Function IsConcorrencia(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsConcorrencia(pCombo)
    End Function
    Public Shared Function IsAlienacaoBens(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsAlienacaoBens(pCombo)
    End Function
    Public Shared Function IsTomadaPreco(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsTomadaPreco(pCombo)
    End Function
    Public Shared Function IsConvite(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsConvite(pCombo)
    End Function

    Public Shared Function IsConcurso(pCombo As ISUComboBox) As Boolean
        Return TipoProcesso.IsConcurso(pCombo)
    End Function

    Public Shared Function ItemSelecionado(ByVal pCombo As ISUComboBox) As clsTipoProcessoObject
        Return TipoProcesso.ItemSelecionado(pCombo)
    End Function

    Public Shared Sub SelecionaOpcao(pCombo As ISUComboBox, ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short)
        TipoProcesso.SelecionaOpcao(pCombo, pCodigoTipoProcesso, pCodigoTipoModalidade)
    End Sub

    Public Shared Function SelecionaOpcaoTodos() As Integer
        Return TipoProcesso.SelecionaOpcaoTodos()
    End Function

    Public Shared Function GetItemByID(pIdTipoProcesso As Integer) As clsTipoProcessoObject
        Return TipoProcesso.GetItemByID(pIdTipoProcesso)
    End Function

    Public Shared Sub RemoveItemCombo(pCombo As ISUComboBox, ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short)
        TipoProcesso.RemoveItemCombo(pCombo, pCodigoTipoProcesso, pCodigoTipoModalidade)
    End Sub

    Public Shared Function RetornaListaTiposProcesso(pTipoListagem As enuTipoListagemTipoProcesso) As List(Of clsTipoProcessoObject)
        Return TipoProcesso.Lista(pTipoListagem)
    End Function


End Class
