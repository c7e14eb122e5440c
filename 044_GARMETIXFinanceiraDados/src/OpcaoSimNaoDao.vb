' Serves a fixed yes/no lookup built wholly in SQL. MontarSQLTabela yields a two-row derived table
' ('S'/'Sim', 'N'/'Não'), which Obter filters by code and ObterSQLConsulta orders for display.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class OpcaoSimNaoDao
    Implements IOpcaoSimNaoDao

    Private Function MontarSQLTabela() As String
        Dim SQL As String

        ' Wrapping the UNION in derived table A lets callers append a plain WHERE or ORDER BY on
        ' CODIGO and DESCRICAO.
        SQL = "SELECT * " &
                " FROM " &
                "( " &
                "  SELECT 'S' CODIGO, 'Sim' DESCRICAO " &
                " UNION " &
                "  SELECT 'N' CODIGO, 'Não' DESCRICAO " &
                ") A "

        MontarSQLTabela = SQL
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

    Public Function Obter(parCodigo As String, parDataBaseMovto As DAODatabase) As OpcaoSimNao Implements IOpcaoSimNaoDao.Obter
        Dim SQL As String

        SQL = Me.MontarSQLTabela
        SQL = SQL & String.Format(" WHERE CODIGO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCodigo))

        ' Any code other than S or N yields Nothing.
        Obter = supEnumeraSQL(Of OpcaoSimNao)(SQL, 512, parDataBaseMovto).FirstOrDefault

    End Function

    Public Function ObterSQLConsulta() As String Implements IOpcaoSimNaoDao.ObterSQLConsulta
        ObterSQLConsulta = Me.MontarSQLTabela & " ORDER BY CODIGO"
    End Function

End Class
