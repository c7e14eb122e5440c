' Reads and writes rows of the AVALIACAO_META_FISICA table, where each row records a realized
' quantity, justification, action and restriction for one budget action on one evaluation date.
' The action is identified by ten integer codes (exercise, program, destination, project/activity,
' subproject/subactivity, organ, unit, department, function, subfunction). Every method builds a
' SQL string by concatenation and hands it, together with the caller's DAODatabase and the fixed
' argument 512, to one of the imported sup helpers. The class keeps no state between calls, so the
' methods can be called in any order as long as the caller supplies an open database each time.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

''' <summary>
''' Holds no fields, so one instance can serve any number of databases; each call works only on the
''' DAODatabase passed to it.
''' </summary>
Public Class AvaliacaoMetaFisicaDAO
    Implements IAvaliacaoMetaFisicaDAO


    ''' <summary>
    ''' Nothing is held by this class, so there is nothing to release; derived classes can override
    ''' this to add their own cleanup.
    ''' </summary>
    Protected Overloads Overridable Sub Dispose(disposing As Boolean)

    End Sub

    ''' <summary>
    ''' Calls the overridable cleanup with True and then suppresses finalization, following the
    ''' standard IDisposable pattern; no finalizer is declared here.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Não altere esse código. Coloque o código de limpeza no método Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Inserts one row and returns the helper's Boolean result. No ID column is supplied, and the
    ''' column list and VALUES list must stay in the same order, because values are matched to
    ''' columns by position.
    ''' </summary>
    Public Function Adicionar(ByVal obj As AvaliacaoMetaFisica, ByVal parDataBasePPA As DAODatabase) As Boolean _
                                                                                                       Implements IAvaliacaoMetaFisicaDAO.Adicionar

        ' The ten integer codes are concatenated as bare numbers, while the date, decimal and text
        ' fields go through the matching fugAjustaConsultaSQLCom helper first so they are written
        ' as literals of the right type.
        Return supExecutaSQL("INSERT INTO AVALIACAO_META_FISICA" & "(" _
                & "   EXERCICIO" _
                & " , PROGRAMA" _
                 & " , DESTINO" _
                 & " , PROJETO_ATIVIDADE" _
                 & " , SUBPROJETO_SUBATIVIDADE" _
                 & " , ORGAO" _
                 & " , UNIDADE" _
                 & " , DEPARTAMENTO" _
                 & " , FUNCAO" _
                   & " , SUBFUNCAO" _
                 & " , DATA_AVALIACAO" _
                 & " , QUANTIDADE_REALIZADA" _
                   & " , JUSTIFICATIVA" _
                 & " , PROVIDENCIA" _
                 & " , RESTRICAO" _
                & ")" _
                 & " VALUES " & "(" _
                 & "   " & obj.exercicio _
                 & " , " & obj.programa _
                & " , " & obj.destino _
                & " , " & obj.projeto_atividade _
                & " , " & obj.subprojeto_subatividade _
                & " , " & obj.orgao _
                & " , " & obj.unidade _
                & " , " & obj.departamento _
                & " , " & obj.funcao _
                 & " , " & obj.subfuncao _
                 & " , " & fugAjustaConsultaSQLComData(obj.dataAvaliacao) _
                 & " , " & fugAjustaConsultaSQLComNumericoDecimal(obj.quantidadeRealizada) _
                 & " , " & fugAjustaConsultaSQLComString(obj.justificativa) _
                 & " , " & fugAjustaConsultaSQLComString(obj.providencia) _
                 & " , " & fugAjustaConsultaSQLComString(obj.restricao) _
                 & ")",
                   512,
                   parDataBasePPA)
    End Function

    ''' <summary>
    ''' Rewrites every column of the row, including the ten key codes, so an update can also move an
    ''' evaluation to a different action or date. Only the Id decides which row changes.
    ''' </summary>
    Public Function Atualizar(ByVal obj As AvaliacaoMetaFisica, ByVal parDataBasePPA As DAODatabase) As Boolean _
                                                                                                      Implements IAvaliacaoMetaFisicaDAO.Atualizar

        ' The Id is read through a DirectCast to EntidadeBase(Of AvaliacaoMetaFisica). DirectCast
        ' throws InvalidCastException if obj is not of that type, rather than returning Nothing.
        Return supExecutaSQL("UPDATE AVALIACAO_META_FISICA " & "  SET" _
                & "   EXERCICIO = " & obj.exercicio _
                 & " , PROGRAMA = " & obj.programa _
                 & " , DESTINO = " & obj.destino _
                & " , PROJETO_ATIVIDADE = " & obj.projeto_atividade _
                & " , SUBPROJETO_SUBATIVIDADE = " & obj.subprojeto_subatividade _
                & " , ORGAO = " & obj.orgao _
                & " , UNIDADE = " & obj.unidade _
                & " , DEPARTAMENTO = " & obj.departamento _
                   & " , FUNCAO = " & obj.funcao _
                   & " , SUBFUNCAO = " & obj.subfuncao _
                   & " , DATA_AVALIACAO = " & fugAjustaConsultaSQLComData(obj.dataAvaliacao) _
                & " , QUANTIDADE_REALIZADA = " & fugAjustaConsultaSQLComNumericoDecimal(obj.quantidadeRealizada) _
                  & " , JUSTIFICATIVA = " & fugAjustaConsultaSQLComString(obj.justificativa) _
                & " , PROVIDENCIA = " & fugAjustaConsultaSQLComString(obj.providencia) _
                & " , RESTRICAO = " & fugAjustaConsultaSQLComString(obj.restricao) _
                  & " WHERE ID = " & DirectCast(obj, EntidadeBase(Of AvaliacaoMetaFisica)).Id,
                 512,
                 parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes by primary key only. An id that matches no row is passed to the helper like any
    ''' other, and the return value is whatever supExecutaSQL reports.
    ''' </summary>
    Public Function Remover(ByVal id As Integer, ByVal parDataBasePPA As DAODatabase) As Boolean _
                                                                                        Implements IAvaliacaoMetaFisicaDAO.Remover
        Return supExecutaSQL("DELETE FROM AVALIACAO_META_FISICA " _
                 & " WHERE ID = " & id _
                 ,
                 512,
                 parDataBasePPA)
    End Function

    ''' <summary>
    ''' Because the filter is on ID, at most one row is expected. FirstOrDefault returns Nothing
    ''' when no row matches, so callers must check for Nothing.
    ''' </summary>
    Public Function ObterporID(parid As Integer,
                               ByVal parDataBasePPA As DAODatabase) _
                               As AvaliacaoMetaFisica Implements IAvaliacaoMetaFisicaDAO.ObterporID

        Return supEnumeraSQL(Of AvaliacaoMetaFisica)("SELECT * " _
                 & " FROM AVALIACAO_META_FISICA " _
                 & " WHERE ID = " & parid,
                 512, parDataBasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Adds up the realized quantity across every evaluation date of one action. For example, rows
    ''' of 10 and 15.5 under the same ten codes give 25.5.
    ''' </summary>
    Public Function ObterSomatorioQuantidadeRealizada(parExercicio As Integer,
                                              parCdPrograma As Integer,
                                              parCdDestino As Integer,
                                              parCdProjetoAtividade As Integer,
                                              parCdSubProjetoAtividade As Integer,
                                              parCdOrgao As Integer,
                                              parCdUnidade As Integer,
                                              parCdDepartamento As Integer,
                                              parCdFuncao As Integer,
                                              parCdSubFuncao As Integer,
                                              ByVal parDataBasePPA As DAODatabase) _
                                                  As Double Implements IAvaliacaoMetaFisicaDAO.ObterSomatorioQuantidadeRealizada


        ' The SUM column is aliased QUANTIDADE_REALIZADA, the same name passed to supValorSQL, so
        ' the helper can read the value back by that name. CDbl converts the returned value to
        ' Double.
        Return CDbl(supValorSQL(" SELECT SUM(QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA" _
                                 & "  FROM AVALIACAO_META_FISICA" _
                                 & " WHERE EXERCICIO = " & parExercicio _
                                & "   AND PROGRAMA = " & parCdPrograma _
                                & "   AND DESTINO = " & parCdDestino _
                                & "   AND PROJETO_ATIVIDADE = " & parCdProjetoAtividade _
                                & "   AND SUBPROJETO_SUBATIVIDADE = " & parCdSubProjetoAtividade _
                                & "   AND ORGAO = " & parCdOrgao _
                                & "   AND UNIDADE = " & parCdUnidade _
                                & "   AND DEPARTAMENTO = " & parCdDepartamento _
                                    & "   AND FUNCAO = " & parCdFuncao _
                                    & "   AND SUBFUNCAO = " & parCdSubFuncao _
                                    ,
                                   512,
                                   parDataBasePPA, "QUANTIDADE_REALIZADA", 0))

    End Function

    ''' <summary>
    ''' Returns every evaluation of one action as a materialized list, so the query has finished
    ''' running before the caller iterates.
    ''' </summary>
    Public Function ObterListaAvaliacaoAcoes(parExercicio As Integer,
                                             parCdPrograma As Integer,
                                             parCdDestino As Integer,
                                             parCdProjetoAtividade As Integer,
                                             parCdSubProjetoAtividade As Integer,
                                             parCdOrgao As Integer,
                                             parCdUnidade As Integer,
                                             parCdDepartamento As Integer,
                                             parCdFuncao As Integer,
                                             parCdSubFuncao As Integer,
                                             ByVal parDatabasePPA As DAODatabase) _
                                                 As ICollection(Of AvaliacaoMetaFisica) Implements IAvaliacaoMetaFisicaDAO.ObterListaAvaliacaoAcoes


        ' PROGRAMA is already fixed by the WHERE clause, so in practice the ORDER BY sorts by
        ' DATA_AVALIACAO. Evaluations dated 2 and then 1 of the same month come back with the 1st
        ' first.
        Return supEnumeraSQL(Of AvaliacaoMetaFisica)(New AutoStringBuilder() _
                                 & " SELECT * " _
                                 & "   FROM AVALIACAO_META_FISICA  " _
                                 & "  WHERE EXERCICIO = " & parExercicio _
                                & "    AND PROGRAMA = " & parCdPrograma _
                                & "    AND DESTINO = " & parCdDestino _
                                & "    AND PROJETO_ATIVIDADE = " & parCdProjetoAtividade _
                                & "    AND SUBPROJETO_SUBATIVIDADE = " & parCdSubProjetoAtividade _
                                & "    AND ORGAO = " & parCdOrgao _
                                & "    AND UNIDADE = " & parCdUnidade _
                                & "    AND DEPARTAMENTO = " & parCdDepartamento _
                                & "    AND FUNCAO = " & parCdFuncao _
                                & "    AND SUBFUNCAO = " & parCdSubFuncao _
                                & "  ORDER BY PROGRAMA, DATA_AVALIACAO ",
                                   512,
                                   parDatabasePPA).ToList

    End Function

    ''' <summary>
    ''' Looks up one evaluation by the ten action codes plus the exact evaluation date. If several
    ''' rows share that key and date, FirstOrDefault takes whichever the database returns first,
    ''' because the query has no ORDER BY. It returns Nothing when none match.
    ''' </summary>
    Public Function Obter(parExercicio As Integer,
                         parCdPrograma As Integer,
                         parCdDestino As Integer,
                         parCdProjetoAtividade As Integer,
                         parCdSubProjetoAtividade As Integer,
                         parCdOrgao As Integer,
                         parCdUnidade As Integer,
                         parCdDepartamento As Integer,
                         parCdFuncao As Integer,
                         parCdSubFuncao As Integer,
                         parDataAvaliacao As Date,
                         ByVal parDatabasePPA As DAODatabase) _
                             As AvaliacaoMetaFisica Implements IAvaliacaoMetaFisicaDAO.Obter


        ' The date goes through fugAjustaConsultaSQLComData, as it does in Adicionar and
        ' Atualizar, so the comparison uses the same literal format the row was written with.
        Return supEnumeraSQL(Of AvaliacaoMetaFisica)(" " _
                                 & " SELECT * " _
                                 & "   FROM AVALIACAO_META_FISICA " _
                                 & "  WHERE EXERCICIO = " & parExercicio _
                                & "    AND PROGRAMA = " & parCdPrograma _
                                & "    AND DESTINO = " & parCdDestino _
                                & "    AND PROJETO_ATIVIDADE = " & parCdProjetoAtividade _
                                & "    AND SUBPROJETO_SUBATIVIDADE = " & parCdSubProjetoAtividade _
                                & "    AND ORGAO = " & parCdOrgao _
                                & "    AND UNIDADE = " & parCdUnidade _
                                & "    AND DEPARTAMENTO = " & parCdDepartamento _
                                & "    AND FUNCAO = " & parCdFuncao _
                                & "    AND SUBFUNCAO = " & parCdSubFuncao _
                                & "    AND DATA_AVALIACAO = " & fugAjustaConsultaSQLComData(parDataAvaliacao) _
                                ,
                                   512,
                                   parDatabasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Same query as the other Obter, but the key and date are taken from an existing entity's
    ''' fields instead of separate parameters. The entity's Id is ignored, so this finds a row with
    ''' the same action and date even when the Id differs.
    ''' </summary>
    Public Function Obter(parAvaliacaoMetaFisica As AvaliacaoMetaFisica,
                         ByVal parDatabasePPA As DAODatabase) _
                             As AvaliacaoMetaFisica Implements IAvaliacaoMetaFisicaDAO.Obter


        Return supEnumeraSQL(Of AvaliacaoMetaFisica)(" " _
                                 & "  SELECT * " _
                                 & "   FROM AVALIACAO_META_FISICA " _
                                 & "  WHERE EXERCICIO = " & parAvaliacaoMetaFisica.exercicio _
                                & "    AND PROGRAMA = " & parAvaliacaoMetaFisica.programa _
                                & "    AND DESTINO = " & parAvaliacaoMetaFisica.destino _
                                & "    AND PROJETO_ATIVIDADE = " & parAvaliacaoMetaFisica.projeto_atividade _
                                & "    AND SUBPROJETO_SUBATIVIDADE = " & parAvaliacaoMetaFisica.subprojeto_subatividade _
                                & "    AND ORGAO = " & parAvaliacaoMetaFisica.orgao _
                                & "    AND UNIDADE = " & parAvaliacaoMetaFisica.unidade _
                                & "    AND DEPARTAMENTO = " & parAvaliacaoMetaFisica.departamento _
                                & "    AND FUNCAO = " & parAvaliacaoMetaFisica.funcao _
                                & "    AND SUBFUNCAO = " & parAvaliacaoMetaFisica.subfuncao _
                                & "    AND DATA_AVALIACAO = " & fugAjustaConsultaSQLComData(parAvaliacaoMetaFisica.dataAvaliacao) _
                                ,
                                   512,
                                   parDatabasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Returns True when at least one evaluation exists for an action in a chosen PPA view,
    ''' filtered by cdChavePrimaria and by version number. It uses SELECT 1 because only existence
    ''' matters.
    ''' </summary>
    Public Function ExisteRegistrosPPAComAvaliacao(ByVal parcdChavePrimaria As Integer,
                                                 ByVal parVersao As Integer,
                                                 ByVal parView As String,
                                                 ByVal parVersaoAnterior As Boolean,
                                                 ByVal parDatabasePPA As DAODatabase) As Boolean Implements IAvaliacaoMetaFisicaDAO.ExisteRegistrosPPAComAvaliacao

        Dim sql As AutoStringBuilder
        ' Keeps only letters, digits and underscores from parView, and treats Nothing as empty.
        ' For example, "Abc_2;--" becomes "Abc_2", and an empty or Nothing view leaves the bare
        ' name QueryPPADefinicaoProjAtividade.
        Dim nomeView As String = New String(If(parView, String.Empty).Where(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c).ToArray())

        ' Assigning a String to the AutoStringBuilder variable, and then appending with &, relies
        ' on conversions and operators defined by AutoStringBuilder in the imported libraries.
        sql = "  SELECT 1 From AVALIACAO_META_FISICA "
        ' The cleaned suffix picks which QueryPPADefinicaoProjAtividade view is joined, under the
        ' fixed alias PPADefinicaoProjAtividade used by the ON conditions below.
        sql = sql & String.Format(" INNER Join QueryPPADefinicaoProjAtividade{0} PPADefinicaoProjAtividade", nomeView)
        sql = sql & "    On AVALIACAO_META_FISICA.PROGRAMA = PPADefinicaoProjAtividade.cdPrograma "
        sql = sql & "    And AVALIACAO_META_FISICA.ORGAO = PPADefinicaoProjAtividade.cdOrgao "
        sql = sql & "    And AVALIACAO_META_FISICA.DESTINO = PPADefinicaoProjAtividade.cdDestino "
        sql = sql & "    And AVALIACAO_META_FISICA.PROJETO_ATIVIDADE = PPADefinicaoProjAtividade.cdProjetoAtividade "
        sql = sql & "    And AVALIACAO_META_FISICA.SUBPROJETO_SUBATIVIDADE = PPADefinicaoProjAtividade.cdSubProjetoSubAtividade "
        sql = sql & "    And AVALIACAO_META_FISICA.UNIDADE = PPADefinicaoProjAtividade.cdUnidade "
        sql = sql & "    And AVALIACAO_META_FISICA.DESTINO = PPADefinicaoProjAtividade.cdDestino "
        sql = sql & "    And AVALIACAO_META_FISICA.FUNCAO = PPADefinicaoProjAtividade.cdFuncao "
        sql = sql & "    And AVALIACAO_META_FISICA.SUBFUNCAO = PPADefinicaoProjAtividade.cdSubFuncao "
        ' EXERCICIO is joined to dtExercicio in the view, so the exercise code must match how the
        ' view stores that column for rows to join.
        sql = sql & "    And AVALIACAO_META_FISICA.EXERCICIO = PPADefinicaoProjAtividade.dtExercicio "
        ' cdChavePrimaria and nrVersao have no table prefix, so they are resolved by name against
        ' the two joined sources.
        sql = sql & "    WHERE cdChavePrimaria = " & parcdChavePrimaria

        ' Chooses between an exact version and all earlier ones. With parVersao = 3, False matches
        ' only nrVersao 3, while True matches nrVersao 1 and 2 but not 3.
        If (parVersaoAnterior = False) Then
            sql = sql & "    And nrVersao = " & parVersao
        Else

            sql = sql & "    And nrVersao < " & parVersao
        End If

        ' Passes the built query to supExisteSQL and returns its Boolean result directly.
        Return supExisteSQL(sql, 512, parDatabasePPA)

    End Function


End Class
