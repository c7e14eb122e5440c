' Maps EventoOcorrencia rows (event code, occurrence code and description) to objects and reads
' the whole table through Dapper on the "GP" connection.
Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class EventoOcorrencia
#Region " Propriedades "

    Public Property CdEvento() As Integer


    Public Property CdOcorrencia() As Integer


    Public Property DsOcorrencia() As String

#End Region

End Class
Public Class EventoOcorrenciaDAO
    Inherits AbstractDAO(Of EventoOcorrencia)

    ''' <summary>
    ''' Params is ignored. Every row comes back unfiltered and unordered, and an empty table gives
    ''' an empty list.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of EventoOcorrencia)
        Dim _sql As New System.Text.StringBuilder()

        _sql.AppendLine(" SELECT CdEvento           ")
        _sql.AppendLine("       ,CdOcorrencia       ")
        _sql.AppendLine("       ,DsOcorrencia       ")
        _sql.AppendLine("  FROM  EventoOcorrencia   ")


        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            Return _connection.Query(Of EventoOcorrencia)(_sql.ToString())
        End Using

    End Function

End Class
End Namespace
