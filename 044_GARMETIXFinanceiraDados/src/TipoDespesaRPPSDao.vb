' Presents the TipoDespesaRPPS enumeration as a SQL derived table, so values that exist only in
' code can be queried like a table. MontarSQLTabela writes one SELECT per member joined by UNION.
' Obter, ObterTodos and ObterSQLConsulta filter, list or order that table.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class TipoDespesaRPPSDao
    Implements ITipoDespesaRPPSDao

    Private Function MontarSQLTabela() As String
        Dim SQL As AutoStringBuilder
        Dim Inner As AutoStringBuilder

        SQL = ""
        Inner = ""

        SQL = "SELECT * "
        SQL &= " FROM "
        SQL &= "( "
        ' Rows follow Enum.GetValues. CODIGO is the member's integer value and DESCRICAO its
        ' EnumHelper description, so a new enumeration member adds a row here with no table
        ' change.
        For Each tipoDespesa As TipoDespesaRPPS In [Enum].GetValues(GetType(TipoDespesaRPPS))
            ' UNION is written only between rows, never before the first one.
            If Inner <> "" Then
                Inner &= " UNION "
            End If
            Inner &= String.Format("  SELECT {0} CODIGO, '{1}' DESCRICAO ", CType(tipoDespesa, Integer), Core.EnumHelper.GetEnumDescription(tipoDespesa))
        Next
        SQL &= Inner

        SQL &= ") A "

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

    Public Function Obter(parCodigo As String, parDataBaseMovto As DAODatabase) As TipodeDespesaRPPS Implements ITipoDespesaRPPSDao.Obter
        Dim SQL As String

        SQL = Me.MontarSQLTabela
        SQL = SQL & String.Format(" WHERE CODIGO = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCodigo))

        Obter = supEnumeraSQL(Of TipodeDespesaRPPS)(SQL, 512, parDataBaseMovto).FirstOrDefault

    End Function

    Public Function ObterTodos(parDataBaseMovto As DAODatabase) As List(Of TipodeDespesaRPPS) Implements ITipoDespesaRPPSDao.ObterTodos
        Dim SQL As String

        SQL = Me.MontarSQLTabela

        ObterTodos = supEnumeraSQL(Of TipodeDespesaRPPS)(SQL, 512, parDataBaseMovto).ToList
    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoDespesaRPPSDao.ObterSQLConsulta
        ObterSQLConsulta = Me.MontarSQLTabela & " ORDER BY CODIGO"
    End Function

End Class
