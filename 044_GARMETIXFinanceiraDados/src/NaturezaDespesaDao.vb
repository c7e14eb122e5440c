' Reads NaturezaDespesa records from DATAVIEW_NATUREZA_DESPESA and, in the TodaSituacao variants,
' from DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO, using the same query shapes against each view.
' Obter and ObterTodaSituacao return one record by code. The two hierarchy methods return the
' parent entries linked to a child through PPAHierarquiaNaturezaDespesa in the PPA database. All
' queries run on the caller's DAODatabase through supEnumeraSQL.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class NaturezaDespesaDao
    Implements INaturezaDespesaDao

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

    Public Function Obter(parCodigo As String, parDataBaseMovto As DAODatabase) As NaturezaDespesa Implements INaturezaDespesaDao.Obter
        Dim SQL As String

        SQL = "SELECT *"
        SQL = SQL & "   FROM DATAVIEW_NATUREZA_DESPESA"

        If InStr(parCodigo, "_") >= 0 Then
            ' The code becomes a prefix pattern with single quotes doubled, so "3.3.90" gives LIKE
            ' '3.3.90%'. LIKE treats "_" as a one-character wildcard, and the first matching row
            ' is returned.
            SQL = SQL & String.Format(" WHERE cdNaturezaDespesa LIKE '{0}%'", Replace(parCodigo, "'", "''"))
        Else
            SQL = SQL & String.Format(" WHERE cdNaturezaDespesa = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCodigo))
        End If
        Obter = supEnumeraSQL(Of NaturezaDespesa)(SQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    Public Function ObterTodaSituacao(parCodigo As String, parDataBaseMovto As DAODatabase) As NaturezaDespesa Implements INaturezaDespesaDao.ObterTodaSituacao
        Dim SQL As String

        SQL = "SELECT *"
        SQL = SQL & "   FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO"

        If InStr(parCodigo, "_") >= 0 Then
            SQL = SQL & String.Format(" WHERE cdNaturezaDespesa LIKE '{0}%'", Replace(parCodigo, "'", "''"))
        Else
            SQL = SQL & String.Format(" WHERE cdNaturezaDespesa = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCodigo))
        End If
        ObterTodaSituacao = supEnumeraSQL(Of NaturezaDespesa)(SQL, 512, parDataBaseMovto).FirstOrDefault
    End Function

    Public Function ObterTodosPorHierarquia(parCodigo As String, parDataBaseMovto As DAODatabase) As List(Of NaturezaDespesa) Implements INaturezaDespesaDao.ObterTodosPorHierarquia
        Dim SQL As String

        SQL = ""
        ' Only code, description and level are selected, so the other NaturezaDespesa properties
        ' keep their defaults in the returned list.
        SQL = SQL & "SELECT Pai.cdNaturezaDespesa, Pai.dsNaturezaDespesa, Pai.nrNivelDespesa"
        SQL = SQL & "   FROM DATAVIEW_NATUREZA_DESPESA Filho"
        ' PrefixoPPA is placed directly before "PPA" to form a database.schema.table name, so the
        ' hierarchy table is read from that database while the views come from the caller's
        ' connection.
        SQL = SQL & String.Format(" INNER JOIN {0}PPA.DBO.PPAHierarquiaNaturezaDespesa Hierarquia ON (Hierarquia.idNaturezaDespesa = Filho.idNaturezaDespesa)", ParametrosSistema.PrefixoPPA)
        SQL = SQL & "  INNER JOIN DATAVIEW_NATUREZA_DESPESA PAI ON (Hierarquia.idNaturezaDespesaPai = Pai.idNaturezaDespesa)"
        SQL = SQL & String.Format(" WHERE Filho.cdNaturezaDespesa = {0}", FormatacaoStrings.fugAjustaConsultaSQLComString(parCodigo))
        SQL = SQL & "  ORDER BY Pai.cdNaturezaDespesa"

        ObterTodosPorHierarquia = supEnumeraSQL(Of NaturezaDespesa)(SQL, 512, parDataBaseMovto).ToList
    End Function

    Public Function ObterTodosPorHierarquiaTodaSituacao(parCodigo As String, parDataBaseMovto As DAODatabase) As List(Of NaturezaDespesa) Implements INaturezaDespesaDao.ObterTodosPorHierarquiaTodaSituacao
        Dim SQL As String

        SQL = ""
        SQL = SQL & "SELECT Pai.cdNaturezaDespesa, Pai.dsNaturezaDespesa, Pai.nrNivelDespesa"
        SQL = SQL & "   FROM DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO Filho"
        SQL = SQL & String.Format(" INNER JOIN {0}PPA.DBO.PPAHierarquiaNaturezaDespesa Hierarquia ON (Hierarquia.idNaturezaDespesa = Filho.idNaturezaDespesa)", ParametrosSistema.PrefixoPPA)
        SQL = SQL & "  INNER JOIN DATAVIEW_NATUREZA_DESPESA_TODA_SITUACAO PAI ON (Hierarquia.idNaturezaDespesaPai = Pai.idNaturezaDespesa)"
        SQL = SQL & String.Format(" WHERE REPLACE(Filho.cdNaturezaDespesa, '.', '') like '{0}%' ", Replace(parCodigo, "'", "''"))
        SQL = SQL & "  ORDER BY Pai.cdNaturezaDespesa"

        Return supEnumeraSQL(Of NaturezaDespesa)(SQL, 512, parDataBaseMovto).ToList
    End Function
End Class
