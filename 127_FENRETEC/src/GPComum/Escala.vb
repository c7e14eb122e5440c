Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class Escala
#Region " Propriedades "
    Public Property dtEscala As Date
    Public Property CdEscala As Integer
    Public Property nrHorasDia As Decimal
    Public Property cdCargo As Integer
#End Region
End Class
Public Class EscalaDAO
    Inherits AbstractDAO(Of Escala)

    ''' <summary>
    ''' Reads every schedule with its daily hours and date. cdCargo is left at 0 because the query
    ''' does not select it.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of Escala)
        Dim _sql As New System.Text.StringBuilder()
        _sql.AppendLine(" SELECT nrHorasDia,Cdescala,dtEscala")
        _sql.AppendLine(" FROM Escala ")

        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))

            Return _connection.Query(Of Escala)(_sql.ToString())

        End Using
    End Function
    'FAT-9032 - Alterar o layout do arquivo 12.Cargos.
    Public Function ObterQuantidadeCargaHorariaEscala() As List(Of Escala)
        ' Returns one row per position and matching schedule, carrying only the daily hours and
        ' the position code. A DORVOLIXCargos row whose CdEscala has no Escala row is left out by the
        ' join. A schedule code stored in several Escala rows repeats the position once per row.
        Dim _sql As New System.Text.StringBuilder()
        _sql.AppendLine(" SELECT NRHORASDIA, CDCARGO FROM ESCALA,TCSCCARGOS ")
        _sql.AppendLine(" WHERE Escala.CdEscala = DORVOLIXCargos.CdEscala ")
        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            Return _connection.Query(Of Escala)(_sql.ToString())
        End Using
    End Function
End Class

End Namespace
