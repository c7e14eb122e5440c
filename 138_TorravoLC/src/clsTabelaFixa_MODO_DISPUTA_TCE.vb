' Builds the fixed rows of MODO_DISPUTA_TCE for the clsTabelaFixa base, one group per federation
' unit. GetDados appends the RS group first and then the MG group. Each group first looks up its
' unit id and adds nothing when that id is 0. The two groups fill CODIGO differently: RS stores
' the enum's short description as the code and its detailed description as the text, while MG
' stores the enum's numeric value as the code and its short description as the text.
Imports [AS].Comum

Public Class clsTabelaFixa_MODO_DISPUTA_TCE
    Inherits clsTabelaFixa(Of clsTabelaFixa_MODO_DISPUTA_TCE.clsItem)

    Private _Tabela As String = "MODO_DISPUTA_TCE"
    ''' <summary>
    ''' Rows are keyed by unit id plus CODIGO, so the same code may appear under both RS and MG but
    ''' must stay unique within one unit.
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

    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim id_uf = clsUnidadeFederacaoRepository.RetornaIdUF("RS")
        If id_uf = 0 Then Exit Sub
        ' For RS, the short description from BuscaDescricao becomes CODIGO and the detailed one
        ' becomes DESCRICAO, the reverse of the pattern used in the MG group below.
        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuModoDisputa.Aberto),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuModoDisputa.Aberto)))

        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuModoDisputa.Mista),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuModoDisputa.Mista)))

        Dados.Add(Item(id_uf, clsEnumValueUtils.BuscaDescricao(clsTceRS.enuModoDisputa.Fechado),
                       clsEnumValueUtils.BuscaDescricaoDetalhada(clsTceRS.enuModoDisputa.Fechado)))
    End Sub

    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim id_uf = clsUnidadeFederacaoRepository.RetornaIdUF("MG")
        If id_uf = 0 Then Exit Sub

        ' CShort then ToString turns the MG enum value into digits; for example, a member whose
        ' value is 2 gives CODIGO "2".
        Dados.Add(Item(id_uf, CShort(clsTceMg.enuModoDisputaTce.Aberto).ToString,
                       clsEnumValueUtils.BuscaDescricao(clsTceMg.enuModoDisputaTce.Aberto)))

        Dados.Add(Item(id_uf, CShort(clsTceMg.enuModoDisputaTce.Fechado).ToString,
                       clsEnumValueUtils.BuscaDescricao(clsTceMg.enuModoDisputaTce.Fechado)))

        Dados.Add(Item(id_uf, CShort(clsTceMg.enuModoDisputaTce.Conjunto).ToString,
                       clsEnumValueUtils.BuscaDescricao(clsTceMg.enuModoDisputaTce.Conjunto)))
    End Sub

    Public Class clsItem
        Public Property ID_UNIDADEFEDERACAO As Integer
        Public Property CODIGO As String
        Public Property DESCRICAO As String
    End Class
End Class
