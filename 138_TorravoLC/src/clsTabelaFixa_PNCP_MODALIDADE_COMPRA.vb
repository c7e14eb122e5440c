' Supplies the fixed set of PNCP purchase modalities as rows of the PNCP_MODALIDADE_COMPRA table,
' keyed by CODIGO alone. GetDados lists eleven enuPncpModalidadeCompra members. Item maps each
' member to a clsItem that pairs its numeric value with the text from
' clsEnumValueUtils.BuscaDescricao.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Public Class clsTabelaFixa_PNCP_MODALIDADE_COMPRA
    Inherits clsTabelaFixa(Of clsTabelaFixa_PNCP_MODALIDADE_COMPRA.clsItem)

    Private _Tabela As String = "PNCP_MODALIDADE_COMPRA"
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

        ' The array literal takes the place of the empty list assigned above, so the result is
        ' exactly these eleven rows in this order. A member missing here is absent from the table.
        itens = {Item(enuPncpModalidadeCompra.Concorrencia_Eletronica),
                 Item(enuPncpModalidadeCompra.Concorrencia_Presencial),
                 Item(enuPncpModalidadeCompra.Pregão_Eletronico),
                 Item(enuPncpModalidadeCompra.Pregão_Presencial),
                 Item(enuPncpModalidadeCompra.Dispensa_Eletronica),
                 Item(enuPncpModalidadeCompra.Inexigibilidade),
                 Item(enuPncpModalidadeCompra.Manifestação_de_Interesse),
                 Item(enuPncpModalidadeCompra.Concurso),
                 Item(enuPncpModalidadeCompra.Leilao_Eletronico),
                 Item(enuPncpModalidadeCompra.Leilao_Presencial),
                 Item(enuPncpModalidadeCompra.Pre_Qualificação)
                }

        Return itens
    End Function

    ''' <summary>
    ''' CODIGO receives the enum converted to Integer, so the stored key follows the value declared
    ''' for that member in enuPncpModalidadeCompra.
    ''' </summary>
    Private Function Item(CODIGO As enuPncpModalidadeCompra) As clsItem
        Dim novoItem As New clsItem With {.CODIGO = CODIGO, .DESCRICAO = clsEnumValueUtils.BuscaDescricao(CODIGO)}
        Return novoItem
    End Function

    Public Class clsItem
        Public Property CODIGO As Integer
        Public Property DESCRICAO As String
    End Class

End Class
