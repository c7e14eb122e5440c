Namespace Global.Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
    ''' <summary>
    ''' One complementary information item of the MSC: Numero is its enumIC_MSC value, Codigo its
    ''' sigla, Formato its digits as X with dots between groups.
    ''' </summary>
    Public Class InformacaoComplementar
        Public Property Numero As Integer
        Public Property Codigo As String
        Public Property QtdeDigitos As Integer
        Public Property Formato As String
        Public Property DescricaoDigito As String
    End Class
End Namespace
