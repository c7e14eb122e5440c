' Publishes a fixed list of process categories as rows of the PNCP_CATEGORIA_PROCESSO table, with
' CODIGO as its single key column. GetDados passes each listed enuCategoriaProcessoPNCP member to
' Item. Item turns the member into a clsItem that holds the member's numeric value and the text
' clsEnumValueUtils.BuscaDescricao returns for it.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Public Class clsTabelaFixa_PNCP_CATEGORIA_PROCESSO
    Inherits clsTabelaFixa(Of clsTabelaFixa_PNCP_CATEGORIA_PROCESSO.clsItem)

    Private _Tabela As String = "PNCP_CATEGORIA_PROCESSO"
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

        ' Only the members named here become rows, so an enum member left out of this list never
        ' reaches the table. Listing a member twice would produce two rows with the same CODIGO
        ' key.
        Dim itens = {Item(enuCategoriaProcessoPNCP.Cessao),
                     Item(enuCategoriaProcessoPNCP.Compras),
                     Item(enuCategoriaProcessoPNCP.ConcessaoDireitoUso),
                     Item(enuCategoriaProcessoPNCP.InternoAdministrativo),
                     Item(enuCategoriaProcessoPNCP.IrLicitacao),
                     Item(enuCategoriaProcessoPNCP.Obras),
                     Item(enuCategoriaProcessoPNCP.PermissaoUso),
                     Item(enuCategoriaProcessoPNCP.Servicos),
                     Item(enuCategoriaProcessoPNCP.ServicosEngenharia),
                     Item(enuCategoriaProcessoPNCP.DesapropriacaoAlienacao)
                    }
        Return itens
    End Function

    ''' <summary>
    ''' Code and description are both derived from the one categoria argument, so they cannot refer
    ''' to different members.
    ''' </summary>
    Private Function Item(categoria As enuCategoriaProcessoPNCP) As clsItem
        Dim novoItem As New clsItem With {.CODIGO = categoria, .DESCRICAO = clsEnumValueUtils.BuscaDescricao(categoria)}
        Return novoItem
    End Function

    Public Class clsItem
        Public Property CODIGO As Integer
        Public Property DESCRICAO As String
    End Class

End Class
