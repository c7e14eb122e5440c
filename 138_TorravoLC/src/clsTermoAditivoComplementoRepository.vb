' Reads single integers about one amendment's TERMO_ADITIVO_COMPLEMENTO row: its id, and the
' CODIGO of its CP integration status and of its integration reason through inner joins. Each
' method formats the id into the SQL and returns clsSQL.LerValorAsInteger's result; the DAO
' constructor uses RetornaId.
Imports [AS].Comum

Public Class clsTermoAditivoComplementoRepository

    Public Shared Function RetornaId(idTermoAditivo As Int32) As Int32
        Dim sql As String = String.Format("SELECT COALESCE(ID, 0) AS ID 
                                          FROM TERMO_ADITIVO_COMPLEMENTO 
                                          WHERE ID_TERMOADITIVO = {0}", idTermoAditivo)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

    Public Shared Function RetornaStatusIntegracaoCP(idTermoAditivo As Int32) As Int32
        Dim sql As String = String.Format("SELECT S.CODIGO 
                                          FROM TERMO_ADITIVO_COMPLEMENTO TA
                                          INNER JOIN STATUS_INTEGRACAO_CP S ON S.ID = TA.ID_STATUS_INTEGRACAO_CP   
                                          WHERE TA.ID_TERMOADITIVO = {0}", idTermoAditivo)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

    ''' <summary>
    ''' The inner join finds no row when ID_MOTIVOINTEGRACAO is null; COALESCE in RetornaId covers
    ''' only a null ID, not a missing row.
    ''' </summary>
    Public Shared Function RetornaMotivoNaoIntegracao(idTermoAditivo As Int32) As Int32
        Dim sql As String = String.Format("SELECT M.CODIGO 
                                          FROM TERMO_ADITIVO_COMPLEMENTO TA
                                          INNER JOIN MOTIVO_INTEGRACAO M ON M.ID = TA.ID_MOTIVOINTEGRACAO
                                          WHERE TA.ID_TERMOADITIVO = {0}", idTermoAditivo)

        Return clsSQL.LerValorAsInteger(sql)
    End Function

End Class
