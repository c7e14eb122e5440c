''' <summary>
''' Reads the latest state of one contract amendment from INTEGRA_TERMO_ADITIVO_CP_OCORRE. Each
''' function first turns the five-part key into the parent ID with
''' clsIntegraTermoAditivoCPRepository.RetornaID, which costs one query. It then runs a second query
''' filtered by that ID. RetornaValorTermoAditivoAtual takes VALOR from the row with the highest ID,
''' meaning the most recently inserted one. RetornaUltimaDataMovimento orders by DATA_MOVIMENTO
''' instead. The two results can therefore come from different rows, for example when a back-dated
''' movement was inserted last. With no occurrences, the result is whatever LerValorAsDecimal or
''' LerValorAsDate return for an empty query.
''' </summary>
Public Class clsIntegraTermoAditivoCPOcorreRepository
    Public Shared Function RetornaValorTermoAditivoAtual(anoContrato As Short,
                                                         codigoUnidadeGestora As Short,
                                                         numeroContrato As Integer,
                                                         anoTermoAditivo As Short,
                                                         numeroTermoAditivo As Integer) As Decimal
        Return Global.AS.Comum.clsSQL.LerValorAsDecimal(
            String.Format("SELECT TOP 1 VALOR
                                          FROM INTEGRA_TERMO_ADITIVO_CP_OCORRE
                                          WHERE ID_INTEGRA_TERMO_ADITIVO_CP = {0}
                                          ORDER BY ID DESC",
                          clsIntegraTermoAditivoCPRepository.RetornaID(
                              anoContrato,
                              codigoUnidadeGestora,
                              numeroContrato,
                              anoTermoAditivo,
                              numeroTermoAditivo)))
    End Function

    Public Shared Function RetornaUltimaDataMovimento(anoContrato As Short,
                                                      codigoUnidadeGestora As Short,
                                                      numeroContrato As Integer,
                                                      anoTermoAditivo As Short,
                                                      numeroTermoAditivo As Integer) As Date
        Return Global.AS.Comum.clsSQL.LerValorAsDate(
            String.Format("SELECT TOP 1 DATA_MOVIMENTO
                                       FROM INTEGRA_TERMO_ADITIVO_CP_OCORRE
                                       WHERE ID_INTEGRA_TERMO_ADITIVO_CP = {0}
                                       ORDER BY DATA_MOVIMENTO DESC",
                          clsIntegraTermoAditivoCPRepository.RetornaID(
                              anoContrato,
                              codigoUnidadeGestora,
                              numeroContrato,
                              anoTermoAditivo,
                              numeroTermoAditivo)))
    End Function
End Class
