' Serves three document types as a SQL derived table built from the TipoDocumentoEnumerador
' members NotaEmpenho, NotaFiscal and FaturaPePAC. Obter picks one row by integer code, and
' ObterSQLConsulta returns the same table ordered by code for display.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class TipoDocumentoDao
    Implements ITipoDocumentoDao

    Private Function MontarSQLTabela() As String
        Dim SQL As String

        ' Concatenating an enum member with & writes its numeric value as CODIGO. Descriptions
        ' come from EnumHelper and pass through fugAjustaConsultaSQLComString. Only these three
        ' members are listed, so each new member needs its own UNION branch here.
        SQL = "SELECT * " &
                " FROM " &
                "( " &
                "  SELECT " & TipoDocumentoEnumerador.NotaEmpenho & " CODIGO " &
                "       , " & FormatacaoStrings.fugAjustaConsultaSQLComString(Core.EnumHelper.GetEnumDescription(TipoDocumentoEnumerador.NotaEmpenho)) & " DESCRICAO" &
                " UNION " &
                "  SELECT " & TipoDocumentoEnumerador.NotaFiscal & " CODIGO " &
                "       , " & FormatacaoStrings.fugAjustaConsultaSQLComString(Core.EnumHelper.GetEnumDescription(TipoDocumentoEnumerador.NotaFiscal)) & " DESCRICAO" &
                " UNION " &
                "  SELECT " & TipoDocumentoEnumerador.FaturaPePAC & " CODIGO " &
                "       , " & FormatacaoStrings.fugAjustaConsultaSQLComString(Core.EnumHelper.GetEnumDescription(TipoDocumentoEnumerador.FaturaPePAC)) & " DESCRICAO" &
                ") A "

        MontarSQLTabela = SQL
    End Function
    Public Function Obter(parCodigo As Integer, parDataBaseMovto As DAODatabase) As TipoDocumento Implements ITipoDocumentoDao.Obter
        Dim SQL As String

        SQL = Me.MontarSQLTabela() & " WHERE CODIGO = " & parCodigo

        ' Any other code, including other TipoDocumentoEnumerador members, returns Nothing.
        Obter = supEnumeraSQL(Of TipoDocumento)(SQL, 512, parDataBaseMovto).FirstOrDefault

    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoDocumentoDao.ObterSQLConsulta
        ObterSQLConsulta = Me.MontarSQLTabela() & " ORDER BY CODIGO"
    End Function

#Region "IDisposable Support"
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
