' Reads the latest values recorded for one contract in INTEGRA_CONTRATO_CP_OCORRE. Both functions
' first resolve the parent ID with clsIntegraContratoCPRepository.RetornaID from the same
' five-part key, then fetch a single value through clsSQL.
Imports [AS].Comum

Public Class clsIntegraContratoCPOcorreRepository

    Public Shared Function RetornaValorContratoAtual(ByVal anoProcesso As Short, numeroProcesso As Integer,
                                                     ByVal anoContrato As Short, ByVal codigoUnidadeGestora As Short,
                                                     ByVal numeroContrato As Integer) As Decimal
        ' ORDER BY ID DESC makes TOP 1 return the occurrence with the highest ID, so the value
        ' comes from the most recently numbered row, not from the latest movement date.
        Dim sql As String = String.Format("SELECT TOP 1 VALOR_CONTRATO
                                          FROM INTEGRA_CONTRATO_CP_OCORRE
                                          WHERE ID_INTEGRA_CONTRATO_CP = {0}
                                          ORDER BY ID DESC", clsIntegraContratoCPRepository.RetornaID(anoProcesso, numeroProcesso, anoContrato, codigoUnidadeGestora, numeroContrato))

        Return clsSQL.LerValorAsDecimal(sql)
    End Function

    Public Shared Function RetornaUltimaDataMovimento(anoProcesso As Short, numeroProcesso As Integer,
                                                      anoContrato As Short, codigoUnidadeGestora As Short,
                                                      numeroContrato As Integer) As Date
        ' Ordering by DATA_MOVIMENTO instead of ID can pick a different row than
        ' RetornaValorContratoAtual when movements are recorded out of date order. SQL Server
        ' sorts nulls lowest, so a descending sort puts null dates last.
        Dim sql = String.Format("SELECT TOP 1 DATA_MOVIMENTO
                                       FROM INTEGRA_CONTRATO_CP_OCORRE
                                       WHERE ID_INTEGRA_CONTRATO_CP = {0}
                                       ORDER BY DATA_MOVIMENTO DESC", clsIntegraContratoCPRepository.RetornaID(anoProcesso, numeroProcesso, anoContrato, codigoUnidadeGestora, numeroContrato))

        Return clsSQL.LerValorAsDate(sql)
    End Function
End Class
