' Reads and inserts TIPO_COMPLEMENTO_BANCARIO rows, where one CODIGO can have several rows that
' differ by DATA_INICIO_VIGENCIA. The lookups by code keep, for each code, the row with the latest
' start date whose year is not after an exercise year, taken either from a parameter or from
' ParametrosSistema.Exercicio. ObterSQLConsulta builds the same kind of query, limited to
' activated rows, and returns it as text for the caller to run; the other methods run their SQL on
' the DAODatabase passed in.
Imports System.Collections.Generic
Imports System.Linq
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TipoComplementoBancarioDAO
    Implements ITipoComplementoBancarioDAO

    ''' <summary>
    ''' Releases nothing, since the class has no fields; it only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancario Implements ITipoComplementoBancarioDAO.Obter
        Dim sSQL As String

        ' Lookup by ID ignores validity dates, so any stored version of a code can be fetched
        ' directly.
        sSQL = " SELECT * FROM TIPO_COMPLEMENTO_BANCARIO" _
             & " WHERE ID = " & parID

        Return supEnumeraSQL(Of TipoComplementoBancario)(sSQL, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function Obter(parCodigo As Integer, parExercicio As Integer, parDataBasePPA As DAODatabase) As TipoComplementoBancario Implements ITipoComplementoBancarioDAO.Obter
        Dim sSQL As String

        ' With rows for code 5 starting in years A < B and an exercise year between them, only the
        ' A row passes YEAR <= exercise, so MAX picks its date and that row is returned. With an
        ' exercise year of B or later, the B row is returned. If every row of the code starts
        ' after the exercise year, MAX is NULL, the equality fails and the default comes back.
        ' Only the year is compared, so a start on any day of the exercise year counts.
        sSQL = " SELECT * FROM TIPO_COMPLEMENTO_BANCARIO" _
             & " WHERE CODIGO = " & parCodigo _
             & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)" _
             & "                                 FROM TIPO_COMPLEMENTO_BANCARIO Vigencia" _
             & "                                WHERE Vigencia.CODIGO = TIPO_COMPLEMENTO_BANCARIO.CODIGO" _
             & "                                  AND YEAR(Vigencia.DATA_INICIO_VIGENCIA) <= " & parExercicio _
             & "                              )"

        Return supEnumeraSQL(Of TipoComplementoBancario)(sSQL, 512, parDataBasePPA).FirstOrDefault()
    End Function

    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of TipoComplementoBancario) Implements ITipoComplementoBancarioDAO.ObterTodos
        Dim sSQL As String

        ' CODIGO > 0 leaves out zero and negative codes. The year comes from
        ' ParametrosSistema.Exercicio when the method is called, so the result follows the global
        ' setting at that moment.
        sSQL = " SELECT * FROM TIPO_COMPLEMENTO_BANCARIO" _
             & " WHERE CODIGO > 0" _
             & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)" _
             & "                                 FROM TIPO_COMPLEMENTO_BANCARIO Vigencia" _
             & "                                WHERE Vigencia.CODIGO = TIPO_COMPLEMENTO_BANCARIO.CODIGO" _
             & "                                  AND YEAR(Vigencia.DATA_INICIO_VIGENCIA) <= " & ParametrosSistema.Exercicio _
             & "                              )" _
             & " ORDER BY DESCRICAO"

        ' ToList runs the query at once and returns one row per code, ordered by DESCRICAO.
        Return supEnumeraSQL(Of TipoComplementoBancario)(sSQL, 512, parDataBasePPA).ToList()
    End Function

    Public Function Adicionar(parTipoComplemento As TipoComplementoBancario, parDataBasePPA As DAODatabase) As Boolean Implements ITipoComplementoBancarioDAO.Adicionar
        Dim sSQL As String

        ' ID is taken from the object and not generated here, so the caller assigns it. A new
        ' validity version of a type is a new row with the same CODIGO and a later
        ' DATA_INICIO_VIGENCIA. Date, description and the ATIVADA flag go through
        ' FormatacaoStrings helpers, while the numbers go in raw.
        sSQL = " INSERT INTO TIPO_COMPLEMENTO_BANCARIO" _
             & " ( " _
             & "   ID" _
             & " , CODIGO" _
             & " , DATA_INICIO_VIGENCIA" _
             & " , DESCRICAO" _
             & " , ATIVADA" _
             & " ) " _
             & " VALUES " _
             & " ( " _
             & parTipoComplemento.Id _
             & "," & parTipoComplemento.Codigo _
             & "," & FormatacaoStrings.fugAjustaConsultaSQLComData(parTipoComplemento.DataInicioVigencia) _
             & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parTipoComplemento.Descricao) _
             & "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parTipoComplemento.Ativada) _
             & " ) "

        Return supExecutaSQL(sSQL, 512, parDataBasePPA)
    End Function

    Public Function ObterSQLConsulta() As String Implements ITipoComplementoBancarioDAO.ObterSQLConsulta
        Dim sSQL As String

        ' This uses the same latest-version rule as ObterTodos, adds the ATIVADA = 'S' filter and
        ' orders by code. The exercise year is written into the text when it is built, so a later
        ' change to ParametrosSistema does not affect a string already returned.
        sSQL = " SELECT * FROM TIPO_COMPLEMENTO_BANCARIO" _
             & " WHERE ATIVADA = 'S'" _
             & "   AND CODIGO > 0" _
             & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)" _
             & "                                 FROM TIPO_COMPLEMENTO_BANCARIO Vigencia" _
             & "                                WHERE Vigencia.CODIGO = TIPO_COMPLEMENTO_BANCARIO.CODIGO" _
             & "                                  AND YEAR(Vigencia.DATA_INICIO_VIGENCIA) <= " & ParametrosSistema.Exercicio _
             & "                              )" _
             & " ORDER BY CODIGO"

        Return sSQL
    End Function
End Class
