''' <summary>
''' Resolves the five-part amendment key to the ID of its INTEGRA_TERMO_ADITIVO_CP row by formatting
''' the values into a query and reading one integer back. The occurrence DAO constructor and both
''' occurrence lookups depend on it. COALESCE only turns a null ID into 0. When no row matches at
''' all, the result depends on LerValorAsInteger.
''' </summary>
Public Class clsIntegraTermoAditivoCPRepository
    Public Shared Function RetornaID(anoContrato As Short,
                                     codigoUnidadeGestora As Short,
                                     numeroContrato As Integer,
                                     anoTermoAditivo As Short,
                                     numeroTermoAditivo As Integer) As Integer
        Return Global.AS.Comum.clsSQL.LerValorAsInteger(
            String.Format("SELECT COALESCE(ID, 0) AS ID 
                                          FROM INTEGRA_TERMO_ADITIVO_CP 
                                          WHERE ANO_CONTRATO = {0}
                                            AND CODIGO_UNIDADE_GESTORA = {1}
                                            AND NUMERO_CONTRATO = {2}
                                            AND ANO_TERMO_ADITIVO = {3}
                                            AND NUMERO_TERMO_ADITIVO = {4}",
                          anoContrato,
                          codigoUnidadeGestora,
                          numeroContrato,
                          anoTermoAditivo,
                          numeroTermoAditivo))
    End Function
End Class
