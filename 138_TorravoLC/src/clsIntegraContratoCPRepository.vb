' Looks up contract integration data: the ID of an INTEGRA_CONTRATO_CP row from its five-part key,
' and whether a PROCESSOLICITATORIO row has a contract in a given integration status. The ID is
' the parent key used to query occurrence rows.
Imports [AS].Comum

Public Class clsIntegraContratoCPRepository
    Public Shared Function RetornaID(AnoProcesso As Short, numeroProcesso As Integer,
                                     anoContrato As Short, codigoUnidadeGestora As Short,
                                     numeroContrato As Integer) As Integer
        ' All five numeric arguments are formatted directly into the WHERE clause and must all
        ' match. COALESCE maps a null ID on a matching row to 0.
        Dim sql As String = String.Format("SELECT COALESCE(ID, 0) AS ID 
                                          FROM INTEGRA_CONTRATO_CP 
                                          WHERE ANO_PROCESSO = {0}
                                            AND NUMERO_PROCESSO = {1}
                                            AND ANO_CONTRATO = {2}
                                            AND CODIGO_UNIDADE_GESTORA = {3}
                                            AND NUMERO_CONTRATO = {4}", AnoProcesso, numeroProcesso, anoContrato, codigoUnidadeGestora, numeroContrato)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

    Public Shared Function ProcessoPossuiContratoIntegradoCP(IdProcesso As Integer) As Boolean
        ' Joins process, instrument, contract, complement and status tables, and stops at the
        ' first contract whose complement status CODIGO equals 2. CShort(2) is formatted into the
        ' text as the literal 2.
        Dim sql As String = String.Format(" SELECT TOP 1 C.PKID FROM
                                              PROCESSOLICITATORIO PL
                                              INNER Join INSTRUMENTOCONTRATUAL I ON I.ID_PROCESSOLICITATORIO = PL.PKID
                                              INNER Join CONTRATO C ON C.ID_INSTRUMENTOCONTRATUAL = I.ID
                                              INNER Join CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID
                                              INNER Join STATUS_INTEGRACAO_CP ST ON ST.ID = CC.ID_STATUS_INTEGRACAO_CP
                                              WHERE ST.CODIGO = {0}
                                                And PL.PKID = {1} ", CShort(2), IdProcesso)

        ' Only whether a row exists matters, so the selected PKID itself is never read.
        Return clsSQL.ConsultaTemRegistros(sql, Nothing)
    End Function
End Class
