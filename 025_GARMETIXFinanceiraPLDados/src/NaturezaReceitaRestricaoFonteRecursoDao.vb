' Stores and queries NATUREZA_RESTRICAO_FONTERECURSO rows, each tying a PPA revenue nature id to a
' fonte de recurso code over a DT_INICIO to DT_FIM period. Writes go through supExecutaSQL, and
' reads go through supEnumeraSQL into NaturezaReceitaRestricaoFonteRecurso objects. Every
' year-based read reduces the exercise year to January 1 of that year, so a year outside 1 to 9999
' throws before any SQL runs.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class NaturezaReceitaRestricaoFonteRecursoDao : Implements INaturezaReceitaRestricaoFonteRecursoDao
    Protected Overridable Sub Dispose(disposing As Boolean)
        If (disposing) Then
        End If
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Adicionar(parNaturezaReceitaRestricaoFonteRecurso As NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoDao.Adicionar
        ' ID is not written here; Atualizar later finds the row by the object's Id.
        Dim strSQL As String = "INSERT INTO NATUREZA_RESTRICAO_FONTERECURSO" &
        "(" &
        "   ID_PPANATUREZARECEITA" &
        " , CD_FONTE_RECURSO" &
        " , DT_INICIO" &
        " , DT_FIM" &
        ")" &
        " VALUES " &
        " ( " &
        $"   {parNaturezaReceitaRestricaoFonteRecurso.IdNaturezaReceita}" &
        $" , {CType(parNaturezaReceitaRestricaoFonteRecurso.CodigoFonteRecurso, Integer)}" &
        $" , {parNaturezaReceitaRestricaoFonteRecurso.DataInicio.ToSqlComData}" &
        $" , {parNaturezaReceitaRestricaoFonteRecurso.DataFim.ToSqlComData}" &
        " ) "
        Return supExecutaSQL(strSQL, 512, parDataBasePa)
    End Function

    Public Function Obter(parIdNaturezaReceitaPPA As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) Implements INaturezaReceitaRestricaoFonteRecursoDao.Obter
        Dim strSQL As String = "SELECT *"
        strSQL &= " FROM NATUREZA_RESTRICAO_FONTERECURSO"
        ' A row counts for the year only if January 1 lies within its inclusive period. Example:
        ' for 2024, a row from 2023-06-01 to 2024-12-31 matches, a row starting 2024-03-01 does
        ' not, and a row with a NULL DT_FIM never matches.
        strSQL &= $" WHERE ID_PPANATUREZARECEITA = {parIdNaturezaReceitaPPA} AND {New Date(parExercicio, 1, 1).ToSqlComData} BETWEEN DT_INICIO AND DT_FIM"
        strSQL &= " ORDER BY ID"
        Return supEnumeraSQL(Of NaturezaReceitaRestricaoFonteRecurso)(strSQL, 512, parDataBasePa).ToList
    End Function

    Public Function ObterPorExercicio(parExercicio As Integer, parDataBasePa As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) Implements INaturezaReceitaRestricaoFonteRecursoDao.ObterPorExercicio
        Dim dataExercicio As DateTime = New DateTime(parExercicio, 1, 1)

        ' Uses the same January 1 test as Obter, but across all natures.
        Dim strSQL As String = "SELECT * " &
               " FROM NATUREZA_RESTRICAO_FONTERECURSO" &
              $" WHERE {dataExercicio.ToSqlComData} BETWEEN DT_INICIO AND DT_FIM " &
               " ORDER BY ID"

        Dim naturezaReceita = supEnumeraSQL(Of NaturezaReceitaRestricaoFonteRecurso)(strSQL, 512, parDataBasePa)

        Return naturezaReceita.ToList
    End Function

    Public Function Atualizar(objetoAtualizar As NaturezaReceitaRestricaoFonteRecurso, parDataBasePa As DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoDao.Atualizar
        ' ID_PPANATUREZARECEITA stays unchanged; only the source code and the period are
        ' rewritten.
        Dim strSQL As String = String.Empty & " UPDATE NATUREZA_RESTRICAO_FONTERECURSO " &
            $" SET CD_FONTE_RECURSO = {CType(objetoAtualizar.CodigoFonteRecurso, Integer)}" &
            $" ,DT_INICIO = {objetoAtualizar.DataInicio.ToSqlComData}" &
            $" ,DT_FIM = {objetoAtualizar.DataFim.ToSqlComData}" &
            $" WHERE ID ={objetoAtualizar.Id}"
        Return supExecutaSQL(strSQL, 512, parDataBasePa)
    End Function

    Public Function ObterPorNaturezaFonte(id As Integer, cdFonteRecurso As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As NaturezaReceitaRestricaoFonteRecurso Implements INaturezaReceitaRestricaoFonteRecursoDao.ObterPorNaturezaFonte
        Dim strSQL As String = String.Empty
        strSQL &= " SELECT ID, ID_PPANATUREZARECEITA, CD_FONTE_RECURSO, DT_INICIO, DT_FIM"
        ' NOLOCK lets the read proceed without waiting on locks held by other transactions.
        strSQL &= " FROM NATUREZA_RESTRICAO_FONTERECURSO (NOLOCK)"
        strSQL &= $" WHERE ID_PPANATUREZARECEITA = {id} AND CD_FONTE_RECURSO={cdFonteRecurso}"
        ' Requires DT_INICIO to equal exactly January 1, unlike the range test in Obter, so a
        ' restriction that starts mid-year is not found here. Returns Nothing when no row matches,
        ' and with no ORDER BY the first of several matches is not fixed.
        strSQL &= $" AND DT_INICIO= {New Date(parExercicio, 1, 1).ToSqlComData}"

        Dim naturezaReceitaRestricao As NaturezaReceitaRestricaoFonteRecurso = supEnumeraSQL(Of NaturezaReceitaRestricaoFonteRecurso)(strSQL, 512, parDataBasePa).FirstOrDefault()
        Return naturezaReceitaRestricao
    End Function
End Class
