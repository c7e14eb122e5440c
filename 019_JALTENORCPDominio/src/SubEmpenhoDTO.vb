''' <summary>
''' Groups the fields of a sub-commitment, which are set one by one after the parameterless
''' constructor. The committed value is a Double, unlike the Decimal amounts in the other objects.
''' </summary>
Public Class SubEmpenhoDTO
    Public Sub New()

    End Sub
    Public Property CODIGO_ORGAO As Short
    Public Property CODIGO_UNIDADE As Short
    Public Property NUMERO_EMPENHO As String
    Public Property NUMERO_SEQUENCIA_SUBEMPENHO As Short
    Public Property VALOR_EMPENHADO As Double
    Public Property DATA_EMISSAO_SUBEMPENHO As Date
    Public Property DATA_ANO_EMISSAO As Short
    Public Property CODIGO_UNIDADE_GESTORA As Short
End Class
