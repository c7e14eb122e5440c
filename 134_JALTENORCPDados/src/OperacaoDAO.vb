' Looks up one FENRETEC_TIPO_OPERACAO row by ID or by CODIGO. Both public methods build a WHERE
' condition and share the private query, which returns the first row mapped to Operacao, or
' Nothing.
Imports JALTENOR.CP.Dominio
Imports VBLibrary
Imports VBLibrary.utl
Imports SULibrary
Imports Torravo.CP

Public Class OperacaoDAO

    Public Function RetornaOperacao(id As Integer) As Operacao
        Return RetornaOperacao($"ID = {id}")
    End Function

    Public Function RetornaOperacaoPeloCodigo(codigo As Integer) As Operacao
        Return RetornaOperacao($"CODIGO = {codigo}")
    End Function

    ''' <summary>
    ''' The condition is inserted verbatim into the SQL; the public callers pass only formatted
    ''' integers.
    ''' </summary>
    Private Function RetornaOperacao(where As String) As Operacao

        Dim sql As AutoStringBuilder = " SELECT ID"

        sql &= "     , CODIGO"
        sql &= "     , DESCRICAO"
        sql &= "  FROM FENRETEC_TIPO_OPERACAO"
        sql &= $" WHERE {where}"

        Return supEnumeraSQL(Of Operacao)(sql, 512, glbDataBasePAODBC).FirstOrDefault
    End Function

End Class
