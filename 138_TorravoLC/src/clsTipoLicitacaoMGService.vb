' Overrides the base service's WHERE builder for licitação types. The clause depends only on
' pMaiorDescontoTabelaPreco. When it is set, only types with TCE code 1 qualify; otherwise every
' type with a positive cdTipoLicitacao does. The returned text starts with WHERE.
Imports [AS].Comum
Imports System.Text

Friend Class clsTipoLicitacaoMGService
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
            stbSQL.AppendLine(" WHERE TL.cdTipoLicitacaoTCE = 1 ")
        Else
            stbSQL.AppendLine(" WHERE TL.cdTipoLicitacao > 0 ")
        End If

        Return stbSQL.ToString
    End Function
End Class
