' Provides the fixed rows of PRE_QUALIFICACAO_LICITANTE_TCE to the clsTabelaFixa base through the
' Tabela, CamposKey and GetDados overrides. Only RS has rows: three bidder pre-qualification
' options. Each is keyed by the RS unit id plus a code taken from the enum member's short
' description, and the detailed description serves as the row text.
Imports [AS].Comum

Public Class clsTabelaFixa_PRE_QUALIFICACAO_LICITANTE_TCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_PRE_QUALIFICACAO_LICITANTE_TCE.clsItem)

    Private _Tabela As String = "PRE_QUALIFICACAO_LICITANTE_TCE"
    ''' <summary>
    ''' The key columns match clsItem's ID_UNIDADEFEDERACAO and CODIGO properties, so the short
    ''' descriptions used as codes must differ from one another.
    ''' </summary>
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
        AdicionaDadosUFRS(Itens)

        Return Itens
    End Function

    Private Function Item(ByVal ID_UNIDADEFEDERACAO As Integer, _
                                    ByVal CODIGO As String, _
                                    ByVal DESCRICAO As String) As clsItem
        Return _
            New clsItem() _
                With {.ID_UNIDADEFEDERACAO = ID_UNIDADEFEDERACAO, .CODIGO = CODIGO, .DESCRICAO = DESCRICAO}
    End Function

    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim id_uf = clsUnidadeFederacaoRepository.RetornaIdUF("RS")
        ' A 0 id from the RS lookup skips all three rows, leaving the returned list empty.
        If id_uf = 0 Then Exit Sub

        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuPreQualificacaoLicitante.Exigida),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuPreQualificacaoLicitante.Exigida)))

        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuPreQualificacaoLicitante.NaoExigida),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuPreQualificacaoLicitante.NaoExigida)))

        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuPreQualificacaoLicitante.NaoSeAplica),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuPreQualificacaoLicitante.NaoSeAplica)))
    End Sub

    Public Class clsItem
        Public Property ID_UNIDADEFEDERACAO As Integer
        Public Property CODIGO As String
        Public Property DESCRICAO As String
    End Class
End Class
