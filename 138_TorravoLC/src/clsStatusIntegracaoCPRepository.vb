Imports [AS].Comum

Public Class clsStatusIntegracaoCPRepository

    ''' <summary>
    ''' These values are the CODIGO values of STATUS_INTEGRACAO_CP, not its IDs.
    ''' </summary>
    Enum enuStatusIntegracaoCP
        NaoIntegrado = 1
        Integrado = 2
    End Enum

    ''' <summary>
    ''' Método que retorna o id de um status de integração
    ''' </summary>
    ''' <param name="statusIntegracaoCP">Status da integração de Empenhos do Contrato de Pagamento</param>
    ''' <returns>Id do status</returns>
    Public Shared Function RetornaId(statusIntegracaoCP As enuStatusIntegracaoCP) As Integer
        Dim sql As String

        ' Looks up by CODIGO and returns the table's own ID for that code.
        sql = String.Format("SELECT ID FROM STATUS_INTEGRACAO_CP WHERE CODIGO = {0}", CShort(statusIntegracaoCP))

        Return clsSQL.LerValorAsInteger(sql)
    End Function

    Public Shared Function RetornaDescricao(statusIntegracaoCP As enuStatusIntegracaoCP) As String
        Dim sql As String

        sql = String.Format("SELECT DESCRICAO FROM STATUS_INTEGRACAO_CP WHERE CODIGO = {0}", CShort(statusIntegracaoCP))

        Return clsSQL.LerValorAsString(sql)
    End Function


End Class
