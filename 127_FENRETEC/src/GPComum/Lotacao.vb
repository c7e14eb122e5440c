' Reads the lotações of the company's own organogram into Lotacao objects through Dapper on the
' "GP" connection, keeping the last result in _lst.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class Lotacao
#Region " Propriedades "

    Public Property CdOrganograma() As Integer


    Public Property CdLocal() As Integer

    Public Property NmLotacao() As String

#End Region
End Class
Public Class LotacaoDAO
    Inherits AbstractDAO(Of Lotacao)

    Private Property _lst() As List(Of Lotacao)

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of Lotacao)
        Dim _sql As New System.Text.StringBuilder()

        _sql.AppendLine(" SELECT CdOrganograma ")
        _sql.AppendLine("       ,CdLocal       ")
        _sql.AppendLine("       ,NmLotacao     ")
        _sql.AppendLine("  FROM  lotacao       ")
        ' The scalar subquery must yield one value. More than one EMPRESA row makes SQL Server
        ' raise an error, and none gives an empty list.
        _sql.AppendLine(" WHERE cdOrganograma = (select CdOrganograma from empresa) ")

        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            _lst = _connection.Query(Of Lotacao)(_sql.ToString())

        End Using

        Return _lst

    End Function
End Class

End Namespace
