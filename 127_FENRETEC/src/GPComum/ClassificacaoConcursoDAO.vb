' Holds classification rows (inscrição, CPF, position and extension-request date) and reads every
' CONC_CLASSIFICACAO row into them through Dapper on the "GP" connection, with Params ignored.
Imports System.Data.SqlClient
Imports Dapper
Imports Torravo.AdmDados.Common.DAO

Namespace GPComum
Public Class ClassificacaoConcurso
#Region " Propriedades "
    Public Property NrInscricao() As Decimal
    Public Property NrCPF() As Decimal
    Public Property CdCargo() As Integer
    Public Property DtPedidoProrrogacaoPosse() As Date
#End Region
End Class
Public Class ClassificacaoConcursoDAO

    Inherits AbstractDAO(Of ClassificacaoConcurso)

#Region " Propriedades "


#End Region

#Region " Métodos "

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As System.Collections.Generic.List(Of ClassificacaoConcurso)

        Dim _sql As New System.Text.StringBuilder()
        ' cdInscricao is aliased to nrInscricao so that Dapper fills NrInscricao. The other
        ' columns already match property names apart from case.
        _sql.AppendLine("SELECT cdInscricao as nrInscricao ")
        _sql.AppendLine("       ,conclass.cdCargo ")
        _sql.AppendLine("       ,conclass.nrCPF ")
        _sql.AppendLine("       ,conclass.DtPedidoProrrogacaoPosse	  ")
        _sql.AppendLine("FROM  CONC_CLASSIFICACAO conclass ")
        Using _connection = New SqlConnection(Utils.ObterStringConexaoParaDapper(GetConnection("GP")))
            Return _connection.Query(Of ClassificacaoConcurso)(_sql.ToString())
        End Using

    End Function

#End Region

End Class
End Namespace
