' Supplies the fixed rows of the LEI_LICITACAO table, keyed by CODIGO, to the generic
' clsTabelaFixa base. GetDados returns two rows, one for Lei8666_1993 and one for Lei14133_2021.
' Each row takes its detailed and short descriptions from the enuLeiLicitacao value through
' clsEnumValueUtils.
Imports [AS].Comum

Public Class clsTabelaFixa_LEI_LICITACAO
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsTabelaFixa_LEI_LICITACAO.clsItem)

    Public Overrides ReadOnly Property Tabela As String = "LEI_LICITACAO"

    Public Overrides ReadOnly Property CamposKey As String() = New String() {"CODIGO"}

    Private Function Item(CODIGO As Integer,
                          DESCRICAO As String,
                          ABREVIATURA As String,
                          DATA_PUBLICACAO As Date,
                          DATA_FINAL_VIGENCIA As Nullable(Of DateTime)) As clsItem
        Return New clsItem With {
            .CODIGO = CODIGO,
            .DESCRICAO = DESCRICAO,
            .ABREVIATURA = ABREVIATURA,
            .DATA_PUBLICACAO = DATA_PUBLICACAO,
            .DATA_FINAL_VIGENCIA = DATA_FINAL_VIGENCIA
        }
    End Function

    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        ' The date strings are converted implicitly to Date. The second row's end date is
        ' Date.MinValue, so its DATA_FINAL_VIGENCIA has a value rather than being empty.
        Return New clsItem() {
            Item(enuLeiLicitacao.Lei8666_1993, clsEnumValueUtils.BuscaDescricaoDetalhada(enuLeiLicitacao.Lei8666_1993), clsEnumValueUtils.BuscaDescricao(enuLeiLicitacao.Lei8666_1993), "1993-06-21", "2023-04-01"),
            Item(enuLeiLicitacao.Lei14133_2021, clsEnumValueUtils.BuscaDescricaoDetalhada(enuLeiLicitacao.Lei14133_2021), clsEnumValueUtils.BuscaDescricao(enuLeiLicitacao.Lei14133_2021), "2021-04-01", Date.MinValue)
        }
    End Function

    Public Class clsItem
        Public Property CODIGO As Integer
        Public Property DESCRICAO As String
        Public Property ABREVIATURA As String
        Public Property DATA_PUBLICACAO As Date
        ''' <summary>
        ''' Because this property is Nullable, a row can carry no end of validity at all.
        ''' </summary>
        Public Property DATA_FINAL_VIGENCIA As Nullable(Of DateTime)
    End Class

End Class
