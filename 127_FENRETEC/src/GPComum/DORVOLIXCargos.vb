' Loads the DORVOLIXCargos table and answers per-position lookups from a cached list. Open always
' re-reads the table and replaces _lst. BuscarTipoQuadroCargo calls Open only while _lst is
' Nothing, so later lookups reuse that load until Open runs again.
Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class DORVOLIXCargos
#Region " Propriedades "

    Public Property CdCargo() As Integer


    Public Property TpQuadro() As Integer


    Public Property CdEscala() As Integer

    Public Property TpCargo() As Integer

    Public Property inCargoPolitico() As Boolean

#End Region

End Class
Public Class DORVOLIXCargosDAO
    Inherits AbstractDAO(Of DORVOLIXCargos)

    Private Property _lst() As List(Of DORVOLIXCargos)

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of DORVOLIXCargos)
        Dim _sql As New System.Text.StringBuilder()

        _sql.AppendLine(" SELECT cdCargo  ")
        _sql.AppendLine("       ,tpQuadro ")
        _sql.AppendLine("       ,CdEscala ")
        _sql.AppendLine("       ,tpCargo  ")
        _sql.AppendLine("       ,inCargoPolitico  ")
        _sql.AppendLine(" FROM DORVOLIXCargos ")


        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            _lst = _connection.Query(Of DORVOLIXCargos)(_sql.ToString())
        End Using

        Return _lst

    End Function

    Public Function BuscarTipoQuadroCargo(CodigoCargo As Integer) As DORVOLIXCargos
        If (_lst Is Nothing) Then
            _lst = Open()
        End If

        ' If a position code appears more than once, the first row loaded is returned.
        Dim query = From c In _lst Where c.CdCargo = CodigoCargo Select c
        If query.Count <> 0 Then
            Return query.First()
        End If
        ' An unknown code returns a new object with all codes 0 and inCargoPolitico False, never
        ' Nothing.
        Return New DORVOLIXCargos() With {.CdEscala = 0, .TpCargo = 0, .TpQuadro = 0}
    End Function

End Class
End Namespace
