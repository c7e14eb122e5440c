' Overrides the base service's WHERE builder for licitação types, with a clause that depends only
' on pMaiorDescontoTabelaPreco. When it is set, the filter reads the CdTipoLicitacaoTCE2013 column
' and keeps codes 1 and 2. Otherwise every type with a positive cdTipoLicitacao qualifies.
Imports [AS].Comum
Imports System.Text

Friend Class clsTipoLicitacaoPRService
    Inherits clsTipoLicitacaoBaseService

    Protected Overrides Function MontaWhereConsulta(pCodigoTipoProcesso As Short,
                                         pCodigoTipoModalidade As Short,
                                         pCodigoFinalidadeProcesso As Short,
                                         pDataExpedicao As Date,
                                         pCredenciamento As Short,
                                         pPregaoEletronico As Short,
                                         pInEletronica As Short,
                                         pConcessao As Boolean,
                                         pMaiorDescontoTabelaPreco As Boolean,
                                         parIdLeiLicitacao As Integer) As String

        Dim stbSQL As New StringBuilder
        If pMaiorDescontoTabelaPreco Then
            stbSQL.AppendLine(" WHERE TL.CdTipoLicitacaoTCE2013 IN(1, 2) ")
        Else
            stbSQL.AppendLine(" WHERE TL.cdTipoLicitacao > 0 ")
        End If

        Return stbSQL.ToString
    End Function
End Class
