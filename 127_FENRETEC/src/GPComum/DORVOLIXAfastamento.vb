Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class DORVOLIXAfastamento
#Region " Propriedades "
    Public Property id() As Integer
    Public Property cd_Afastamento() As Integer
    Public Property cd_Afastamento_TCE() As Integer
#End Region
End Class
Public Class DORVOLIXAfastamentoDAO
    Inherits AbstractDAO(Of DORVOLIXAfastamento)

    Private Property _lst() As List(Of DORVOLIXAfastamento)

    ''' <summary>
    ''' Reads every row of DORVOLIX_AFASTAMENTO into _lst, replacing it on each call. The upper-case
    ''' column names still fill id, cd_Afastamento and cd_Afastamento_TCE because Dapper matches
    ''' names without regard to case.
    ''' </summary>
    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of DORVOLIXAfastamento)
        Dim _sql As New System.Text.StringBuilder()
        _sql.AppendLine(" SELECT ID, ")
        _sql.AppendLine("        CD_AFASTAMENTO, ")
        _sql.AppendLine("        CD_AFASTAMENTO_TCE ")
        _sql.AppendLine("   FROM DORVOLIX_AFASTAMENTO ")
        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            _lst = _connection.Query(Of DORVOLIXAfastamento)(_sql.ToString())
        End Using
        Return _lst
    End Function
    
End Class
End Namespace
