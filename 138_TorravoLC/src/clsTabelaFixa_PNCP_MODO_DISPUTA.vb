' Builds the rows of the PNCP_MODO_DISPUTA table: five dispute modes with literal codes 1 to 5 and
' texts taken from enuPncpModoDisputa members. Each row also carries a TCE id. Every Item call
' asks RetornaIdModalidadeTce for that id, which branches on glbPrefeitura.UF. The rows therefore
' depend on the state configured when GetDados runs.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Public Class clsTabelaFixa_PNCP_MODO_DISPUTA
    Inherits clsTabelaFixa(Of clsTabelaFixa_PNCP_MODO_DISPUTA.clsItem)

    Private _Tabela As String = "PNCP_MODO_DISPUTA"
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    Private _CamposKey As String() = {"CODIGO"}

    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim itens As IEnumerable(Of clsItem) = New List(Of clsItem)


        ' Codes are literal here and are not read from the enum, so the enum only supplies each
        ' description. Renumbering the enum does not change a code.
        itens = {Item(1, clsEnumValueUtils.BuscaDescricao(enuPncpModoDisputa.Aberto)),
                 Item(2, clsEnumValueUtils.BuscaDescricao(enuPncpModoDisputa.Fechado)),
                 Item(3, clsEnumValueUtils.BuscaDescricao(enuPncpModoDisputa.Aberto_Fechado)),
                 Item(4, clsEnumValueUtils.BuscaDescricao(enuPncpModoDisputa.Fechado_Aberto)),
                 Item(5, clsEnumValueUtils.BuscaDescricao(enuPncpModoDisputa.Nao_se_Aplica_Leilao))}

        Return itens
    End Function

    Private Function Item(CODIGO As Integer, DESCRICAO As String) As clsItem

        Dim novoItem As New clsItem
        novoItem.CODIGO = CODIGO
        novoItem.DESCRICAO = DESCRICAO
        ' Set after CODIGO, so the lookup receives the literal code, for example 3 for
        ' Aberto_Fechado.
        novoItem.ID_MODO_DISPUTA_TCE = RetornaIdModalidadeTce(novoItem.CODIGO)

        Return novoItem

    End Function

    ''' <summary>
    ''' Only MG and RS have a mapping. Any other UF falls through to Nothing, which leaves
    ''' ID_MODO_DISPUTA_TCE null.
    ''' </summary>
    Private Function RetornaIdModalidadeTce(codigo As Integer) As Integer?

        Select Case glbPrefeitura.UF

            Case enuUF.MG
                Return clsTceMg.RetornarIdModoDisputaTce(codigo)

            Case enuUF.RS
                Return clsTceRS.RetornarIdModoDisputaTce(codigo)

        End Select

        Return Nothing
    End Function

    Public Class clsItem
        Public Property CODIGO As Integer
        Public Property DESCRICAO As String
        Public Property ID_MODO_DISPUTA_TCE As Integer?
    End Class

End Class
