' Supplies the fixed rows of the LEI_LICITACAO_TCE table to the generic clsTabelaFixa base, which
' reads them through the Tabela, CamposKey and GetDados overrides. Only MG has rows here. Each row
' pairs the MG federation-unit id with a licitation-law enum member, stores that member's numeric
' value as text in CODIGO, and stores its detailed description in DESCRICAO.
Imports [AS].Comum

Public Class clsTabelaFixa_LEI_LICITACAO_TCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_LEI_LICITACAO_TCE.clsItem)

    Private _Tabela As String = "LEI_LICITACAO_TCE"
    Private _CamposKey() As String = New String() {"ID_UNIDADEFEDERACAO", "CODIGO"}

    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim Itens = New List(Of clsItem)
        AdicionaDadosUFMG(Itens)

        Return Itens
    End Function

    Private Function Item(ByVal ID_UNIDADEFEDERACAO As Integer, _
                            ByVal CODIGO As String, _
                            ByVal DESCRICAO As String) As clsItem
        Return _
            New clsItem() _
                With {.ID_UNIDADEFEDERACAO = ID_UNIDADEFEDERACAO, .CODIGO = CODIGO, .DESCRICAO = DESCRICAO}
    End Function

    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim id_uf = clsUnidadeFederacaoRepository.RetornaIdUF("MG")
        ' When the lookup returns 0, no row is added and GetDados returns an empty list.
        If id_uf = 0 Then Exit Sub

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuLeiLicitacaoTce.LEI_14133).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuLeiLicitacaoTce.LEI_14133)))

        Dados.Add(Item(id_uf, CInt(clsTceMg.enuLeiLicitacaoTce.LEI_8666).ToString,
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceMg.enuLeiLicitacaoTce.LEI_8666)))

    End Sub

    Public Class clsItem
        Public Property ID_UNIDADEFEDERACAO As Integer
        Public Property CODIGO As String
        Public Property DESCRICAO As String
    End Class
End Class
