' Builds and runs T-SQL against the plan (PPA) database to read and record evaluations of
' programs, their indicators and their actions' physical goals. The class keeps no state of its
' own: every public method gets the DAODatabase to use as an argument, builds one SQL string, and
' either loads the rows into a new SULibrary.clsContainer or runs a statement and returns its
' result. Private builders produce fragments that several public methods share. The program and
' action builders return a full SELECT with no ORDER BY, so callers can sort it directly or wrap
' it as a derived table and join evaluation tables to it. The view set is picked by appending
' parnmView or parView to the base view names, and liquidated amounts come from a second database
' named by parNomeBaseMvto.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Public Class AvaliacaoProgramasMetasPPADAO
    Implements IAvaliacaoProgramasMetasPPADAO
    ''' <summary>
    ''' Cleanup hook of the standard dispose pattern. It is empty here because the class holds no
    ''' resources; a derived class overrides it and gets disposing = True from the public Dispose.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IAvaliacaoProgramasMetasPPADAO.Dispose
        Dispose(True)
        ' Keeps the garbage collector from calling a finalizer for this instance, since
        ' Dispose(True) has already run the cleanup.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns one row per program and indicator of the exercise, sorted by program and then
    ''' indicator. The rows come from the shared builder, so any filter in parFiltroSQL applies in
    ''' the same way as in the report version.
    ''' </summary>
    Public Function ObterTodosProgramaIndicadores(ByVal parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterTodosProgramaIndicadores
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = ObterSQLTodosProgramaIndicadores(parnmView, parExercicio, parFiltroSQL)

        ' ORDER BY is added here and not in the shared builder because
        ' ObterTodosProgramaIndicadoresRelatorio uses the same SQL as a derived table. SQL Server
        ' rejects a plain ORDER BY inside a derived table.
        stbSQL &= " ORDER BY PROGRAMA, INDICADOR"

        ' The rows are read from the PPA database passed in, not from any connection held by the
        ' class.
        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Returns the action rows built by ObterSQLTodasAcoes without an ORDER BY, so row order is
    ''' whatever the server produces. Use ObterTodasAcoesRelatorio when sorted rows with evaluations
    ''' joined are needed.
    ''' </summary>
    Public Function ObterTodasAcoes(parnmView As String, parChavePrimaria As Integer, ByVal parExercicio As Integer, parFiltroSQL As String, ByVal parNomeBaseMvto As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterTodasAcoes
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = ObterSQLTodasAcoes(parnmView, parChavePrimaria, parExercicio, parFiltroSQL, parNomeBaseMvto)

        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Bulk-creates AVALIACAO_META_FISICA rows for the plan key and exercise with one INSERT ...
    ''' SELECT. Each action/organisational combination that has no evaluation yet gets one row
    ''' carrying the given date and texts, plus a realised quantity taken from liquidation data when
    ''' parNomeBaseMvto is not empty. The Boolean result is whatever supExecutaSQL returns for the
    ''' statement.
    ''' </summary>
    Public Function InserirMultiplasAvaliacaoAcao(ByVal parnmView As String,
                                                  ByVal parChavePrimaria As Integer,
                                                  ByVal parExercicio As Integer,
                                                  ByVal parDataAvaliacao As Date,
                                                  ByVal parJustificativa As String,
                                                  ByVal parProvidencia As String,
                                                  ByVal parRestricao As String,
                                                  ByVal parNomeBaseMvto As String,
                                                  ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean _
                                                  Implements IAvaliacaoProgramasMetasPPADAO.InserirMultiplasAvaliacaoAcao
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = " INSERT INTO AVALIACAO_META_FISICA "
        ' The INSERT column list is matched to the SELECT list by position. A column added to one
        ' list must be added to the other at the same position, or values end up in the wrong
        ' columns.
        stbSQL &= "(EXERCICIO, PROGRAMA, DESTINO, PROJETO_ATIVIDADE, SUBPROJETO_SUBATIVIDADE, ORGAO, UNIDADE, DEPARTAMENTO,"
        stbSQL &= " FUNCAO, SUBFUNCAO, DATA_AVALIACAO, QUANTIDADE_REALIZADA, JUSTIFICATIVA, PROVIDENCIA, RESTRICAO ) "

        ' The DPA selected here is the grouped derived table built further down, not the raw view.
        ' It holds one row per combination together with its highest version number.
        stbSQL &= "SELECT DPA.dtExercicio "
        stbSQL &= "      ,DPA.cdPrograma "
        stbSQL &= "      ,DPA.cdDestino "
        stbSQL &= "      ,DPA.cdProjetoAtividade "
        stbSQL &= "      ,DPA.cdSubprojetoSubatividade "
        stbSQL &= "      ,DPA.cdOrgao "
        stbSQL &= "      ,DPA.cdUnidade "
        stbSQL &= "      ,DPA.cdDepartamento "
        stbSQL &= "      ,DPA.cdFuncao "
        stbSQL &= "      ,DPA.cdSubFuncao "
        ' The same evaluation date is written to every inserted row. It is turned into a SQL
        ' literal by supRetornaDataSQL from its string form.
        stbSQL &= "     ," & SULibrary.modSUSQL.supRetornaDataSQL(CStr(parDataAvaliacao)) & " "
        ' Realised quantity is the liquidated share of the planned value, applied to the planned
        ' quantity. For example, vlLiquidado 5000, valor 10000 and quantidade 20 give 5000 / 10000
        ' * 20 = 10.00. COALESCE turns a null result into 0, and CONVERT limits it to two
        ' decimals.
        If parNomeBaseMvto <> "" Then
            stbSQL &= "      ,CONVERT(DECIMAL(10,2),COALESCE (LIQ.vlLiquidado / DPAI.valor * DPAI.quantidade, 0)) AS nrRealizado "
        Else
            ' With no movement database there is no liquidation source, so every inserted row gets
            ' a realised quantity of 0.
            stbSQL &= "      ,0 AS nrRealizado "
        End If
        ' The three texts are the same for every inserted row. Each goes through
        ' fugAjustaConsultaSQLComString because it is spliced into the statement as a literal in
        ' the SELECT list.
        stbSQL &= "     ," & FormatacaoStrings.fugAjustaConsultaSQLComString(parJustificativa) & " "
        stbSQL &= "     ," & FormatacaoStrings.fugAjustaConsultaSQLComString(parProvidencia) & " "
        stbSQL &= "     ," & FormatacaoStrings.fugAjustaConsultaSQLComString(parRestricao) & " "
        stbSQL &= "  FROM ( "
        ' MAX(nrVersao) with the GROUP BY below collapses all versions of a combination into one
        ' row. ObterSQLJoinItens then matches items on that version, so only items of the newest
        ' version of each combination are used.
        stbSQL &= "         SELECT MAX(DPA.nrVersao) nrVersao, DPA.dtExercicio, Prog.cdPrograma, PA.cdDestino, PA.cdProjetoAtividade, PA.cdSubprojetoSubatividade "
        stbSQL &= "               ,DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, DPA.cdFuncao, DPA.cdSubFuncao, DPA.cdChavePrimaria  "
        stbSQL &= "          FROM QueryPPADefinicaoProjAtividade" & parnmView & " DPA "
        stbSQL &= "         INNER JOIN QueryPPAProjetoAtividade" & parnmView & " PA ON DPA.cdDestino = PA.cdDestino "
        stbSQL &= "                                                           AND DPA.cdProjetoAtividade = PA.cdProjetoAtividade "
        stbSQL &= "                                                           AND DPA.cdSubprojetoSubatividade = PA.cdSubprojetoSubatividade "
        stbSQL &= "         INNER JOIN QueryPPAPrograma" & parnmView & " Prog On DPA.cdPrograma = Prog.cdPrograma "
        stbSQL &= "           LEFT JOIN DEFINICAO_METASFISICAS_VALOR MF On MF.ID_PPADefinicaoProjAtividade = DPA.ID "
        stbSQL &= "                                                    And MF.ANO_META_FISICA = DPA.DTEXERCICIO "
        stbSQL &= "           LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DME On DME.ID_PPADefinicaoProjAtividade = DPA.ID "
        stbSQL &= "           LEFT JOIN PPAUnidadesMedida UM On UM.cdCodigo = Prog.cdUnidade "
        ' Limits the source to the given plan key and exercise. Both are integers and are spliced
        ' directly into the text.
        stbSQL &= "         WHERE DPA.cdChavePrimaria = " & parChavePrimaria & " "
        ' Rows whose idOperacao is 'E' are left out, so they never produce an evaluation.
        stbSQL &= "            AND DPA.idOperacao <> 'E'"
        stbSQL &= "           AND DPA.dtExercicio = " & parExercicio & " "
        ' Skips combinations that already have an evaluation row for the exercise with the same
        ' program, action and organisational codes. Because of this, running the insert again only
        ' adds rows for combinations that are still missing.
        stbSQL &= "            AND NOT EXISTS (SELECT 1 "
        stbSQL &= "                              FROM AVALIACAO_META_FISICA AMF "
        stbSQL &= "                             WHERE AMF.EXERCICIO = DPA.dtExercicio "
        stbSQL &= "                               AND AMF.PROGRAMA = Prog.cdPrograma "
        stbSQL &= "                               AND AMF.DESTINO = PA.cdDestino "
        stbSQL &= "                               AND AMF.PROJETO_ATIVIDADE = PA.cdProjetoAtividade "
        stbSQL &= "                               AND AMF.SUBPROJETO_SUBATIVIDADE = PA.cdSubprojetoSubatividade "
        stbSQL &= "                               AND AMF.ORGAO = DPA.cdOrgao "
        stbSQL &= "                               AND AMF.UNIDADE = DPA.cdUnidade "
        stbSQL &= "                               AND AMF.DEPARTAMENTO = DPA.cdDepartamento "
        stbSQL &= "                               AND AMF.FUNCAO = DPA.cdFuncao "
        stbSQL &= "                               AND AMF.SUBFUNCAO = DPA.cdSubFuncao ) "
        ' The grouping keys are the same codes used for the NOT EXISTS check and the item join,
        ' plus cdChavePrimaria. The item join needs cdChavePrimaria too.
        stbSQL &= "          GROUP BY DPA.dtExercicio, Prog.cdPrograma, PA.cdDestino, PA.cdProjetoAtividade, PA.cdSubprojetoSubatividade "
        stbSQL &= "                  ,DPA.cdOrgao, DPA.cdUnidade, DPA.cdDepartamento, DPA.cdFuncao, DPA.cdSubFuncao, DPA.cdChavePrimaria ) DPA "
        ' Joins the items view on exercise, every classification code, plan key and the grouped
        ' nrVersao. This is where DPAI.valor and DPAI.quantidade come from.
        stbSQL &= ObterSQLJoinItens(parnmView)
        If parNomeBaseMvto <> "" Then
            ' INNER JOIN, unlike the action report's LEFT JOIN, so a combination without a
            ' matching liquidation row is not inserted at all.
            stbSQL &= "INNER JOIN ( " & ObterSQLValorLiquidado(parNomeBaseMvto) & " ) LIQ ON LIQ.cdDestino = DPA.cdDestino "
            stbSQL &= "                                                             AND LIQ.cdProjetoAtividade = DPA.cdProjetoAtividade "
            stbSQL &= "                                                             AND LIQ.cdSubprojetoSubatividade = DPA.cdSubprojetoSubatividade "
            stbSQL &= "                                                             AND LIQ.cdPrograma = DPA.cdPrograma "
            stbSQL &= "                                                             AND LIQ.cdOrgao = DPA.cdOrgao "
            stbSQL &= "                                                             AND LIQ.cdunidade = DPA.cdunidade "
            stbSQL &= "                                                             AND LIQ.cdDepartamento= DPA.cdDepartamento "
            stbSQL &= "                                                             AND LIQ.cdFuncao = DPA.cdFuncao "
            stbSQL &= "                                                             AND LIQ.cdSubFuncao = DPA.cdSubFuncao "
            ' Rows are inserted only when both the liquidated amount and the planned value are
            ' non-zero. Filtering on DPAI.valor also keeps the division in nrRealizado from
            ' dividing by zero.
            stbSQL &= " WHERE LIQ.vlLiquidado <> 0 AND DPAI.valor <> 0 "
        Else
            ' Without liquidation data only the planned value is checked, and rows with a planned
            ' value of 0 are still skipped.
            stbSQL &= " WHERE DPAI.valor <> 0 "
        End If

        ' Runs the statement on the PPA database. The movement database is reached only through
        ' the three-part names inside the liquidation subquery.
        Return SULibrary.modSUSQL.supExecutaSQL(stbSQL, 0, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns the INNER JOIN of the items view (suffix parnmView) under alias DPAI to a source
    ''' aliased DPA. The caller's DPA must expose dtExercicio, nrVersao, cdChavePrimaria and all the
    ''' classification codes. Because nrVersao is part of the key, the items matched depend on which
    ''' version DPA carries.
    ''' </summary>
    Private Function ObterSQLJoinItens(ByVal parnmView As String) As String
        Return String.Format(" INNER JOIN QueryPPADefinicaoProjAtividadeItens{0} DPAI ON DPAI.DtAnoExercicio = DPA.dtExercicio ", parnmView) &
                                                                                                    "                                                               AND DPAI.cdPrograma = DPA.cdPrograma " &
                                                                                                    "                                                               AND DPAI.cdDestino = DPA.cdDestino " &
                                                                                                    "                                                               AND DPAI.cdProjetoAtividade = DPA.cdProjetoAtividade " &
                                                                                                    "                                                               AND DPAI.cdSubprojetoSubatividade = DPA.cdSubprojetoSubatividade " &
                                                                                                    "                                                               AND DPAI.cdOrgao = DPA.cdOrgao " &
                                                                                                    "                                                               AND DPAI.cdUnidade = DPA.cdUnidade " &
                                                                                                    "                                                               AND DPAI.cdDepartamento = DPA.cdDepartamento " &
                                                                                                    "                                                               AND DPAI.cdFuncao = DPA.cdFuncao " &
                                                                                                    "                                                               AND DPAI.cdSubFuncao = DPA.cdSubFuncao " &
                                                                                                    "                                                               AND DPAI.cdChavePrimaria = DPA.cdChavePrimaria " &
                                                                                                    "                                                               AND DPAI.nrVersao = DPA.nrVersao "
    End Function

    ''' <summary>
    ''' Returns a subquery that sums SALDODESPESA.vlLiquidado per classification, using the
    ''' SALDODESPESA and despesa tables of the database named in parNomeBaseMvto (schema dbo).
    ''' Balance rows are tied to their expense by both cdDespesa and cdUnidadeGestora.
    ''' </summary>
    Private Function ObterSQLValorLiquidado(ByVal parNomeBaseMvto As String) As String
        ' The movement columns are renamed to the plan's key names: cdSubprograma is exposed as
        ' cdPrograma and cdPrograma as cdSubFuncao. Callers join on these output names, so the
        ' renaming decides which movement column is compared with each plan code.
        Return "  SELECT DDS.cdDestino, DDS.cdProjetoAtividade, DDS.cdSubProjetoSubAtividade, DDS.cdSubprograma AS cdPrograma " &
                    "       ,DDS.cdOrgao, DDS.cdunidade, DDS.cdDepartamento, DDS.cdFuncao, DDS.cdPrograma AS cdSubFuncao " &
                    "       ,SUM(SD.vlLiquidado) AS vlLiquidado " &
                    String.Format("  FROM {0}.dbo.SALDODESPESA SD ", parNomeBaseMvto) &
                    String.Format(" INNER JOIN {0}.dbo.despesa DDS ON DDS.cdDespesa = SD.cdDespesa ", parNomeBaseMvto) &
                    "                                              AND DDS.cdUnidadeGestora = SD.cdUnidadeGestora " &
                    "  GROUP BY DDS.cdDestino, DDS.cdProjetoAtividade, DDS.cdSubProjetoSubAtividade, DDS.cdSubprograma, " &
                    "           DDS.cdOrgao, DDS.cdunidade, DDS.cdDepartamento, DDS.cdFuncao, DDS.cdPrograma "
    End Function

    ''' <summary>
    ''' Returns the highest version number among the versions of the given plan key that have status
    ''' 1.
    ''' </summary>
    Public Function ObterVersaoAtualizadaPPA(ByVal parChavePrimaria As Integer, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Integer Implements IAvaliacaoProgramasMetasPPADAO.ObterVersaoAtualizadaPPA
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = "SELECT max(nrVersao) nrVersao" &
                 " FROM PPAVERSAO" &
                 " WHERE cdChavePrimaria = " & parChavePrimaria &
                 " AND idStatusPPA = 1"

        ' Reads column nrVersao from the first row of the query result and converts it to Integer
        ' with CInt.
        Return CInt(SULibrary.modSUSQL.supValorSQL(stbSQL, 512, parDataBasePPA, "nrVersao", 0))
    End Function

    ''' <summary>
    ''' Report of every program and indicator of the exercise, each with its evaluations and the
    ''' program situation on the evaluation date. There is one row per evaluation, or a single row
    ''' with blank evaluation fields when none exists.
    ''' </summary>
    Public Function ObterTodosProgramaIndicadoresRelatorio(parnmView As String, parExercicio As Integer, parFiltroSQL As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterTodosProgramaIndicadoresRelatorio
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = " SELECT PROGRAMA.PROGRAMA"
        stbSQL &= "      ,PROGRAMA.DESCRICAO_PROGRAMA"
        ' A program with no indicator shows 0 here. The join to AVALIACAO_PROGRAMA below uses the
        ' underlying null indicator, so such rows never match an evaluation.
        stbSQL &= "      ,COALESCE(PROGRAMA.INDICADOR,0) INDICADOR"
        stbSQL &= "      ,PROGRAMA.DESCRICAO_INDICADOR"
        stbSQL &= "      ,PROGRAMA.UNIDADE"
        stbSQL &= "      ,COALESCE(AP.DATA_AVALIACAO,NULL) DATA_AVALIACAO"
        stbSQL &= "      ,COALESCE(AP.QUANTIDADE_REALIZADA,0) QUANTIDADE_REALIZADA"
        stbSQL &= "      ,COALESCE(AP.JUSTIFICATIVA,'') JUSTIFICATIVA"
        stbSQL &= "      ,COALESCE(AP.PROVIDENCIA,'') PROVIDENCIA"
        stbSQL &= "      ,COALESCE(AP.RESTRICAO,'') RESTRICAO"
        ' Situation codes 1, 2 and 3 become the texts shown. Any other code, or no situation row
        ' at all, gives an empty string.
        stbSQL &= "      ,COALESCE(CASE WHEN ASP.SITUACAO = 1 THEN 'Em andamento' ELSE"
        stbSQL &= "                CASE WHEN ASP.SITUACAO = 2 THEN 'Concluído' ELSE"
        stbSQL &= "                CASE WHEN ASP.SITUACAO = 3 THEN 'Paralisado' ELSE ''"
        stbSQL &= "                END END END,'') SITUACAO"
        stbSQL &= " FROM ("
        stbSQL &= ObterSQLTodosProgramaIndicadores(parnmView, parExercicio, parFiltroSQL)
        stbSQL &= " ) PROGRAMA"
        ' LEFT JOIN keeps programs that have no evaluation. When an indicator has several
        ' evaluations, its program row is repeated once for each.
        stbSQL &= " LEFT JOIN AVALIACAO_PROGRAMA AP"
        stbSQL &= "       ON AP.EXERCICIO = " & parExercicio
        stbSQL &= "       AND AP.PROGRAMA = PROGRAMA.PROGRAMA"
        stbSQL &= "       AND AP.INDICADOR = PROGRAMA.INDICADOR"
        ' The situation is matched on the same evaluation date as the program evaluation. When
        ' there is no evaluation, AP.DATA_AVALIACAO is null, no situation row matches and SITUACAO
        ' becomes ''.
        stbSQL &= " LEFT JOIN AVALIACAO_SITUACAO_PROGRAMA ASP"
        stbSQL &= "        ON ASP.PROGRAMA = PROGRAMA.PROGRAMA"
        stbSQL &= "      AND ASP.EXERCICIO = " & parExercicio
        stbSQL &= "       AND ASP.DATA_AVALIACAO = AP.DATA_AVALIACAO"
        ' Sorting by date last lists an indicator's evaluations in date order below its program
        ' and indicator.
        stbSQL &= " ORDER BY PROGRAMA.PROGRAMA, PROGRAMA.INDICADOR, COALESCE(AP.DATA_AVALIACAO,NULL)"

        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Shared builder for the program/indicator query. It returns a complete SELECT that ends in
    ''' the caller's filter, with no ORDER BY, so it can be run as is or nested.
    ''' </summary>
    Private Function ObterSQLTodosProgramaIndicadores(ByVal parnmView As String, ByVal parExercicio As Integer, parFiltroSQL As String) As String
        Dim stbSQL As VBLibrary.AutoStringBuilder

        ' The inner query is wrapped as derived table DEF so the filter can use the output aliases
        ' (PROGRAMA, INDICADOR and so on). It can also use cdPrograma and cdIndicador, which are
        ' selected a second time under their own names.
        stbSQL = "SELECT *" &
                    " FROM (" &
                    " SELECT Prog.cdPrograma                                      PROGRAMA " &
                    "      ,Prog.dsPrograma                                      DESCRICAO_PROGRAMA " &
                    "      ,IND.cdIndicador                                      INDICADOR " &
                    "      ,IND.dsIndicador                                      DESCRICAO_INDICADOR " &
                    "      ,COALESCE(PPAUnidadesMedida.dsSimbolo, IND.dsUnidade) UNIDADE " &
                    "      ,IND.nrIndiceAno1                                     NUMERO_ANO1 " &
                    "      ,IND.nrIndiceAno2                                     NUMERO_ANO2 " &
                    "      ,IND.nrIndiceAno3                                     NUMERO_ANO3 " &
                    "      ,IND.nrIndiceAno4                                     NUMERO_ANO4 " &
                    "      ,Prog.cdPrograma" &
                    "      ,IND.cdIndicador" &
                    String.Format(" FROM QueryPPADefinicaoProjAtividade{0} DEF ", parnmView) &
                    String.Format("INNER JOIN QueryPPAPrograma{0} Prog ON Prog.cdPrograma = DEF.cdPrograma ", parnmView) &
                    "  LEFT JOIN PPAIndicadores IND ON IND.cdPrograma = Prog.cdPrograma " &
                    "                              AND IND.cdChavePrimaria = Prog.cdChavePrimaria " &
                    "                              AND IND.dtAlteracao = Prog.dtAlteracao " &
                    "  LEFT JOIN PPAUnidadesMedida ON PPAUnidadesMedida.cdCodigo = IND.cdUnidade " &
                    " WHERE Prog.cdChavePrimaria = 0 " &
                    String.Format("  AND Def.dtExercicio = {0} ", parExercicio) &
                    " GROUP BY Prog.cdPrograma, Prog.dsPrograma, IND.cdIndicador, IND.dsIndicador, PPAUnidadesMedida.dsSimbolo " &
                    "         ,IND.dsUnidade, IND.nrIndiceAno1, IND.nrIndiceAno2, IND.nrIndiceAno3, IND.nrIndiceAno4 " &
                    ") DEF" &
                    " WHERE 1 = 1" &
                    parFiltroSQL

        Return stbSQL
    End Function

    ''' <summary>
    ''' Report of the actions of the plan key and exercise, each joined to its physical goal
    ''' evaluations. There is one row per evaluation, or one row with blank evaluation fields when
    ''' none exists, sorted by program, action, functional code and date.
    ''' </summary>
    Public Function ObterTodasAcoesRelatorio(parnmView As String, parChavePrimaria As Integer, parExercicio As Integer, parFiltroSQL As String, ByVal parNomeBaseMvto As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterTodasAcoesRelatorio
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = " SELECT ACOES.PROGRAMA"
        stbSQL &= "      ,ACOES.DESCRICAO_PROGRAMA"
        stbSQL &= "      ,ACOES.ACAO"
        stbSQL &= "      ,ACOES.DESCRICAO_PROJETOATIVIDADE"
        ' Joins the institutional and functional codes. For example, '02.01.03' and '04.122'
        ' become '02.01.03.04.122'.
        stbSQL &= "      ,CONCAT(ACOES.CLASSIFICACAOINSTITUCIONAL,'.', ACOES.FUNCAO_COMPLETA) FUNCIONAL_COMPLETA"
        stbSQL &= "      ,ACOES.DSFUNCIONAL"
        stbSQL &= "      ,ACOES.PRODUTO"
        stbSQL &= "      ,ACOES.DSPRODUTO"
        stbSQL &= "      ,ACOES.UNIDADE"
        stbSQL &= "      ,COALESCE(AMF.DATA_AVALIACAO,NULL) DATA_AVALIACAO"
        stbSQL &= "      ,COALESCE(AMF.QUANTIDADE_REALIZADA,0) QUANTIDADE_REALIZADA"
        stbSQL &= "      ,COALESCE(AMF.JUSTIFICATIVA,'') JUSTIFICATIVA"
        stbSQL &= "      ,COALESCE(AMF.PROVIDENCIA,'') PROVIDENCIA"
        stbSQL &= "      ,COALESCE(AMF.RESTRICAO,'') RESTRICAO"
        stbSQL &= " FROM ("
        stbSQL &= ObterSQLTodasAcoes(parnmView, parChavePrimaria, parExercicio, parFiltroSQL, parNomeBaseMvto)
        stbSQL &= " ) ACOES"
        ' LEFT JOIN keeps actions that have no evaluation. The join uses UNIDADEPROJATIVIDADE, the
        ' organisational unit code, because UNIDADE in the action rows holds the measure symbol.
        stbSQL &= " LEFT JOIN AVALIACAO_META_FISICA AMF"
        stbSQL &= "       ON AMF.EXERCICIO = " & parExercicio
        stbSQL &= "       AND AMF.PROGRAMA = ACOES.PROGRAMA"
        stbSQL &= "       AND AMF.DESTINO = ACOES.DESTINO"
        stbSQL &= "       AND AMF.PROJETO_ATIVIDADE = ACOES.PROJETOATIVIDADE"
        stbSQL &= "       AND AMF.SUBPROJETO_SUBATIVIDADE = ACOES.SUBPROJETOSUBATIVIDADE"
        stbSQL &= "       AND AMF.ORGAO = ACOES.ORGAO"
        stbSQL &= "       AND AMF.UNIDADE = ACOES.UNIDADEPROJATIVIDADE"
        stbSQL &= "       AND AMF.DEPARTAMENTO = ACOES.DEPARTAMENTO"
        stbSQL &= "       AND AMF.FUNCAO = ACOES.FUNCAO"
        stbSQL &= "       AND AMF.SUBFUNCAO = ACOES.SUBFUNCAO"
        stbSQL &= " ORDER BY ACOES.PROGRAMA"
        stbSQL &= "         ,ACOES.ACAO"
        stbSQL &= "         ,ACOES.FUNCAO_COMPLETA"
        stbSQL &= "         ,COALESCE(AMF.DATA_AVALIACAO,NULL)"

        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Shared builder for the action query. It yields one row per program, action, organisational
    ''' unit, function, subfunction, product and planned item value, with estimated quantity and the
    ''' liquidated amount. The SELECT has no ORDER BY and ends in the caller's filter, so it can be
    ''' run directly or nested.
    ''' </summary>
    Private Function ObterSQLTodasAcoes(ByVal parnmView As String, ByVal parChavePrimaria As Integer, ByVal parExercicio As Integer, ByVal parFiltroSQL As String,
                                        ByVal parNomeBaseMvto As String) As String
        Dim stbSQL As VBLibrary.AutoStringBuilder

        ' The outer SELECT lists columns by their aliases. The raw key columns repeated at the end
        ' of the inner SELECT stay in DEF for use in parFiltroSQL but are not returned.
        stbSQL = " SELECT PROGRAMA"
        stbSQL &= "     , DESCRICAO_PROGRAMA"
        stbSQL &= "     , ACAO"
        stbSQL &= "     , CLASSIFICACAOINSTITUCIONAL"
        stbSQL &= "     , FUNCAO_COMPLETA"
        stbSQL &= "     , PROJETOATIVIDADE"
        stbSQL &= "     , SUBPROJETOSUBATIVIDADE"
        stbSQL &= "     , DESCRICAO_PROJETOATIVIDADE"
        stbSQL &= "     , UNIDADE"
        stbSQL &= "     , PRODUTO"
        stbSQL &= "     , DSPRODUTO"
        stbSQL &= "     , DESTINO"
        stbSQL &= "     , ORGAO"
        stbSQL &= "     , UNIDADEPROJATIVIDADE"
        stbSQL &= "     , DEPARTAMENTO"
        stbSQL &= "     , FUNCAO"
        stbSQL &= "     , SUBFUNCAO"
        stbSQL &= "     , DSFUNCIONAL"
        stbSQL &= "     , QUANTIDADEESTIMADA"
        stbSQL &= "     , META_FISCAL_PREVISTA"
        stbSQL &= "     , META_FISCAL_REALIZADA"
        stbSQL &= "  FROM ("
        stbSQL &= " SELECT Prog.cdPrograma PROGRAMA "
        stbSQL &= "      ,Prog.dsPrograma DESCRICAO_PROGRAMA "
        ' The action code text comes from the database function dbo.FC_AcaoCompletaFormatada,
        ' called with destino, projeto/atividade and subprojeto/subatividade.
        stbSQL &= "      ,dbo.FC_AcaoCompletaFormatada(PA.cdDestino, PA.cdProjetoAtividade, PA.cdSubprojetoSubatividade) ACAO"
        ' Each code is padded to two digits and the three are joined with dots. For example, órgão
        ' 2, unidade 1 and departamento 3 give '02.01.03', which is 8 characters and so is kept
        ' whole by LEFT.
        stbSQL &= "      ,LEFT(RIGHT('00' + CAST(DPA.cdOrgao AS VARCHAR(2)), 2) + '.' + RIGHT('00' + CAST(DPA.cdUnidade AS VARCHAR(2)), 2) + '.' + RIGHT('00' + CAST(DPA.cdDepartamento AS VARCHAR(2)), 2), 8)  CLASSIFICACAOINSTITUCIONAL "
        ' Function is padded to two digits and subfunction to three. For example, function 4 and
        ' subfunction 122 give '04.122'.
        stbSQL &= "      ,RIGHT('00' + CAST(DPA.cdFuncao AS VARCHAR(2)), 2) + '.' + RIGHT('000' + CAST(DPA.cdSubFuncao AS VARCHAR(3)), 3) FUNCAO_COMPLETA "
        stbSQL &= "      ,PA.cdProjetoAtividade PROJETOATIVIDADE"
        stbSQL &= "      ,PA.cdSubprojetoSubatividade SUBPROJETOSUBATIVIDADE"
        stbSQL &= "      ,PA.dsProjetoAtividade DESCRICAO_PROJETOATIVIDADE"
        ' UNIDADE is the measure symbol of the program's unit, or '' when the program has no unit
        ' or the code has no match.
        stbSQL &= "      ,COALESCE(UM.dsSimbolo, '') UNIDADE"
        stbSQL &= "      ,PR.cdProduto AS PRODUTO"
        stbSQL &= "      ,PR.dsProduto AS DSPRODUTO"
        stbSQL &= "      ,PA.cdDestino DESTINO"
        stbSQL &= "      ,DPA.cdOrgao ORGAO"
        stbSQL &= "      ,DPA.cdUnidade UNIDADEPROJATIVIDADE"
        stbSQL &= "      ,DPA.cdDepartamento DEPARTAMENTO"
        stbSQL &= "      ,DPA.cdFuncao FUNCAO"
        stbSQL &= "      ,DPA.cdSubFuncao SUBFUNCAO"
        stbSQL &= "      ,OU.dsOrgaoUnidade + ' - ' + FD.DS_FUNCAO + ' - ' + SD.DS_SUBFUNCAO AS DSFUNCIONAL"
        ' Estimated quantity adds the year's goal values to the stage values, both taken from LEFT
        ' JOINs. A side with no rows counts as 0 through COALESCE, so an action with neither shows
        ' 0.
        stbSQL &= "      ,COALESCE(SUM(MF.VALOR_META_FISICA),0) + COALESCE(SUM(DME.VALOR_MARCO_META_FISICA),0) as QUANTIDADEESTIMADA"
        stbSQL &= "      ,DPAI.valor META_FISCAL_PREVISTA"
        ' With a movement database, the liquidated amount comes from the LEFT JOINed subquery, and
        ' 0 stands in when nothing matched. Without one, the column is the constant 0.
        If parNomeBaseMvto <> "" Then
            stbSQL &= "      ,COALESCE(LIQ.vlLiquidado, 0) META_FISCAL_REALIZADA"
        Else
            stbSQL &= "      ,0 META_FISCAL_REALIZADA"
        End If
        stbSQL &= "     , PA.cdDestino"
        stbSQL &= "     , PA.cdProjetoAtividade"
        stbSQL &= "     , PA.cdSubprojetoSubatividade"
        stbSQL &= "     , DPA.cdFuncao"
        stbSQL &= "     , DPA.cdSubFuncao"
        stbSQL &= "     , Prog.cdPrograma"
        ' Here DPA is the raw definition view, not a grouped one, so the item join in
        ' ObterSQLJoinItens matches each definition row's own nrVersao.
        stbSQL &= String.Format(" FROM QueryPPADefinicaoProjAtividade{0} DPA", parnmView)
        stbSQL &= String.Format(" INNER JOIN QueryPPAProjetoAtividade{0} PA ON DPA.cdDestino = PA.cdDestino", parnmView)
        stbSQL &= "                                                   AND DPA.cdProjetoAtividade = PA.cdProjetoAtividade"
        stbSQL &= "                                                   AND DPA.cdSubprojetoSubatividade = PA.cdSubprojetoSubatividade"
        stbSQL &= String.Format(" INNER JOIN QueryPPAPrograma{0} Prog ON DPA.cdPrograma = Prog.cdPrograma", parnmView)
        stbSQL &= String.Format(" INNER JOIN QueryPPAOrgaoUnidade{0} OU ON OU.cdOrgao = DPA.cdOrgao", parnmView)
        stbSQL &= "                                               AND OU.cdUnidade = DPA.cdUnidade"
        stbSQL &= "                                               AND OU.cdDepartamento = DPA.cdDepartamento"

        ' Function and subfunction descriptions are taken from the rows in force in the exercise
        ' year. Because these are INNER JOINs, an action whose function or subfunction has no row
        ' in force for that year is left out.
        stbSQL &= "  INNER JOIN FUNCAO_DESPESA FD ON FD.CD_FUNCAO = DPA.cdFuncao"
        stbSQL &= "                              AND DPA.dtExercicio BETWEEN FD.ANO_INICIO_VIGENCIA AND FD.ANO_FIM_VIGENCIA"
        stbSQL &= "  INNER JOIN SUBFUNCAO_DESPESA SD ON SD.CD_SUBFUNCAO = DPA.cdSubFuncao"
        stbSQL &= "                                 AND DPA.dtExercicio BETWEEN SD.ANO_INICIO_VIGENCIA AND SD.ANO_FIM_VIGENCIA"

        stbSQL &= "  LEFT JOIN DEFINICAO_METASFISICAS_VALOR MF ON MF.ID_PPADefinicaoProjAtividade = DPA.ID"
        stbSQL &= "                                           AND MF.ANO_META_FISICA = DPA.DTEXERCICIO"
        stbSQL &= "  LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DME ON DME.ID_PPADefinicaoProjAtividade = DPA.ID"
        stbSQL &= "  LEFT JOIN PPAUnidadesMedida UM ON UM.cdCodigo = Prog.cdUnidade "
        ' Products are looked up under plan key 0. LEFT JOIN keeps actions with no product, which
        ' then have null PRODUTO and DSPRODUTO.
        stbSQL &= "  LEFT JOIN PPAProdutos PR ON DPA.cdProduto = PR.cdProduto "
        stbSQL &= "                          AND PR.cdChavePrimaria = 0 "
        stbSQL &= ObterSQLJoinItens(parnmView)
        ' LEFT JOIN, unlike the INNER JOIN in InserirMultiplasAvaliacaoAcao, so actions with no
        ' liquidation still appear with META_FISCAL_REALIZADA 0.
        If parNomeBaseMvto <> "" Then
            stbSQL &= "LEFT JOIN ( " & ObterSQLValorLiquidado(parNomeBaseMvto) & " ) LIQ ON LIQ.cdDestino = DPA.cdDestino "
            stbSQL &= "                                                            AND LIQ.cdProjetoAtividade = DPA.cdProjetoAtividade "
            stbSQL &= "                                                            AND LIQ.cdSubprojetoSubatividade = DPA.cdSubprojetoSubatividade "
            stbSQL &= "                                                            AND LIQ.cdPrograma = DPA.cdPrograma "
            stbSQL &= "                                                            AND LIQ.cdOrgao = DPA.cdOrgao "
            stbSQL &= "                                                            AND LIQ.cdunidade = DPA.cdunidade "
            stbSQL &= "                                                            AND LIQ.cdDepartamento= DPA.cdDepartamento "
            stbSQL &= "                                                            AND LIQ.cdFuncao = DPA.cdFuncao "
            stbSQL &= "                                                            AND LIQ.cdSubFuncao = DPA.cdSubFuncao "
        End If
        ' Filters the definitions by plan key and exercise and drops rows whose idOperacao is 'E',
        ' the same rules the bulk insert uses.
        stbSQL &= String.Format("WHERE DPA.cdChavePrimaria = {0} ", parChavePrimaria)
        stbSQL &= "   AND DPA.idOperacao <> 'E'"
        stbSQL &= String.Format("    AND DPA.dtExercicio = {0}", parExercicio)
        ' Every non-aggregated column of the SELECT must appear here. The raw key columns repeated
        ' at the end of the SELECT are covered by these same expressions.
        stbSQL &= " GROUP BY Prog.cdPrograma "
        stbSQL &= "         ,Prog.dsPrograma "
        stbSQL &= "         ,PA.cdDestino "
        stbSQL &= "         ,PA.cdProjetoAtividade "
        stbSQL &= "         ,DPA.cdOrgao "
        stbSQL &= "         ,DPA.cdUnidade "
        stbSQL &= "         ,PR.cdProduto "
        stbSQL &= "         ,PR.dsProduto "
        stbSQL &= "         ,DPA.cdDepartamento "
        stbSQL &= "         ,DPA.cdFuncao "
        stbSQL &= "         ,DPA.cdSubFuncao "
        stbSQL &= "         ,PA.cdSubprojetoSubatividade "
        stbSQL &= "         ,PA.dsProjetoAtividade "
        stbSQL &= "         ,UM.dsSimbolo "
        stbSQL &= "         ,OU.dsOrgaoUnidade "
        stbSQL &= "         ,FD.DS_FUNCAO "
        stbSQL &= "         ,SD.DS_SUBFUNCAO "
        stbSQL &= "         ,DPAI.valor "
        ' LIQ.vlLiquidado is grouped only when the LIQ join was added. The same condition controls
        ' whether the column is selected, so the grouping never refers to an alias that is
        ' missing.
        If parNomeBaseMvto <> "" Then
            stbSQL &= "     ,LIQ.vlLiquidado "
        End If
        stbSQL &= ") DEF"
        stbSQL &= " WHERE 1 = 1"
        stbSQL &= parFiltroSQL

        Return stbSQL
    End Function

    ''' <summary>
    ''' Returns whether any version of the given plan key has status 1, checking only for the
    ''' existence of a row. The key is an Int16 here, while other methods take Integer.
    ''' </summary>
    Public Function VerificaPPAAprovado(ByVal parChavePrimaria As Int16, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAvaliacaoProgramasMetasPPADAO.VerificaPPAAprovado
        Dim stbSQL As String

        stbSQL = " SELECT 1 " &
                 "  FROM PPAVersao " &
                 String.Format("WHERE cdChavePrimaria = {0} AND idStatusPPA = 1 ", parChavePrimaria)

        Return SULibrary.modSUSQL.supExisteSQL(stbSQL, 512, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Returns the plan actions tied to a single expense, found by unit gestora and expense code in
    ''' the DATAVIEW_DESPESA_DESPESASECUNDARIA view. Each row carries product, measure symbol,
    ''' estimated quantity, formatted codes and the functional description.
    ''' </summary>
    Public Function ObterAvaliacaoLiquidacaoPPA(parcdUnidadeGestora As Integer, parDespesa As Integer, ByVal parView As String, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterAvaliacaoLiquidacaoPPA
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        ' DISTINCT on top of GROUP BY removes rows left identical after grouping, since several
        ' grouped columns are not selected.
        stbSQL = "SELECT   DISTINCT PPADefinicaoProjAtividade.cdPrograma, "
        stbSQL &= "        PPAProjetoAtividade.cdDestino,  "
        stbSQL &= "        PPAProjetoAtividade.cdProjetoAtividade, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdSubProjetoSubAtividade, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdOrgao, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdUnidade cdUnidadeDespesa, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdDepartamento, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdFuncao, "
        stbSQL &= "        PPADefinicaoProjAtividade.cdSubFuncao, "
        stbSQL &= "        cdSubprograma, "
        stbSQL &= "        AVALIA_LIQUIDACAO, "
        stbSQL &= "        PPAProdutos.cdProduto, "
        stbSQL &= "        dsProduto, "
        stbSQL &= "        dsSimbolo, "
        stbSQL &= "        PPAProjetoAtividade.dsProjetoAtividade, "
        stbSQL &= "        COALESCE(SUM(DefMetas.VALOR_META_FISICA),0) + COALESCE(SUM(DefMetasEstagio.VALOR_MARCO_META_FISICA),0) as quantidadeEstimada, "
        ' Destino is kept to one character and projeto/atividade padded to three. For example,
        ' destino 1 and projeto 7 give '1.007'.
        stbSQL &= "        left(right('0' + cast(PPAProjetoAtividade.cdDestino AS VARCHAR(1)), 1) + '.' + right('000' + cast(PPAProjetoAtividade.cdProjetoAtividade AS VARCHAR(3)), 3), 5) ACAO "
        stbSQL &= "       ,LEFT(RIGHT('00' + CAST(PPADefinicaoProjAtividade.cdOrgao AS VARCHAR(2)), 2) + '.' + RIGHT('00' + CAST(PPADefinicaoProjAtividade.cdUnidade AS VARCHAR(2)), 2) + '.' + RIGHT('00' + CAST(PPADefinicaoProjAtividade.cdDepartamento AS VARCHAR(2)), 2), 8)  CLASSIFICACAOINSTITUCIONAL "
        stbSQL &= "       ,RIGHT('00' + CAST(PPADefinicaoProjAtividade.cdFuncao AS VARCHAR(2)), 2) + '.' + RIGHT('000' + CAST(PPADefinicaoProjAtividade.cdSubFuncao AS VARCHAR(3)), 3) FUNCAO_COMPLETA "
        stbSQL &= "       ,PPAOrgaoUnidade.dsOrgaoUnidade + ' - ' + FD.DS_FUNCAO + ' - ' + SD.DS_SUBFUNCAO AS DSFUNCIONAL "
        stbSQL &= String.Format("FROM QueryPPAProjetoAtividade{0} PPAProjetoAtividade ", parView)
        stbSQL &= String.Format("INNER Join QueryPPADefinicaoProjAtividade{0} PPADefinicaoProjAtividade ", parView)
        stbSQL &= "    On PPAProjetoAtividade.cdDestino = PPADefinicaoProjAtividade.cdDestino "
        stbSQL &= "    And PPAProjetoAtividade.cdProjetoAtividade = PPADefinicaoProjAtividade.cdProjetoAtividade "
        ' The view's database name is built at run time from ParametrosSistema.PrefixoSQL, the
        ' text "CPE" and the current exercise as an integer. The expense being looked up must
        ' therefore exist in that exercise's database.
        stbSQL &= "INNER Join " & GARMETIX.Financeira.Utils.ParametrosSistema.PrefixoSQL & "CPE" & CStr(CInt(GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio)) & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA "
        ' The expense view is matched to the action only by destino and projeto/atividade. Every
        ' definition of that action, under any organisational unit or subproject, is returned for
        ' the expense.
        stbSQL &= "    On PPAProjetoAtividade.cdDestino = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDestino "
        stbSQL &= "    And PPAProjetoAtividade.cdProjetoAtividade = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdProjetoAtividade "
        ' INNER JOINs to products and measure units mean an action whose product or measure unit
        ' has no match is left out of the result.
        stbSQL &= "INNER JOIN PPAProdutos "
        stbSQL &= "    ON PPAProjetoAtividade.cdProduto = PPAProdutos.cdProduto"
        stbSQL &= " INNER JOIN PPAUnidadesMedida "
        stbSQL &= "    On PPAProdutos.cdUnidade = PPAUnidadesMedida.cdCodigo "
        stbSQL &= String.Format(" INNER JOIN QueryPPAOrgaoUnidade{0} PPAOrgaoUnidade ON PPAOrgaoUnidade.cdOrgao = PPADefinicaoProjAtividade.cdOrgao", parView)
        stbSQL &= "                                               AND PPAOrgaoUnidade.cdUnidade = PPADefinicaoProjAtividade.cdUnidade"
        stbSQL &= "                                               AND PPAOrgaoUnidade.cdDepartamento = PPADefinicaoProjAtividade.cdDepartamento"

        stbSQL &= "  INNER JOIN FUNCAO_DESPESA FD ON FD.CD_FUNCAO = PPADefinicaoProjAtividade.cdFuncao"
        stbSQL &= "                              AND PPADefinicaoProjAtividade.dtExercicio BETWEEN FD.ANO_INICIO_VIGENCIA AND FD.ANO_FIM_VIGENCIA"
        stbSQL &= "  INNER JOIN SUBFUNCAO_DESPESA SD ON SD.CD_SUBFUNCAO = PPADefinicaoProjAtividade.cdSubFuncao"
        stbSQL &= "                                 AND PPADefinicaoProjAtividade.dtExercicio BETWEEN SD.ANO_INICIO_VIGENCIA AND SD.ANO_FIM_VIGENCIA"

        stbSQL &= " LEFT JOIN DEFINICAO_METASFISICAS_VALOR DefMetas "
        stbSQL &= "    On DefMetas.ID_PPADefinicaoProjAtividade = PPADefinicaoProjAtividade.ID "
        stbSQL &= "    And DefMetas.ANO_META_FISICA = PPADefinicaoProjAtividade.DTEXERCICIO "
        stbSQL &= " LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetasEstagio  "
        stbSQL &= "    On DefMetasEstagio.ID_PPADefinicaoProjAtividade = PPADefinicaoProjAtividade.ID "
        ' Both codes are integers converted with CStr before being spliced in. Together they
        ' select the one expense whose actions are returned.
        stbSQL &= " WHERE DATAVIEW_DESPESA_DESPESASECUNDARIA.cdUnidadeGestora = " & CStr(parcdUnidadeGestora)
        stbSQL &= "    And DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = " & CStr(parDespesa)
        stbSQL &= "GROUP BY "
        stbSQL &= "    PPADefinicaoProjAtividade.cdPrograma "
        stbSQL &= "    ,PPAProjetoAtividade.cdDestino "
        stbSQL &= "    ,PPAProjetoAtividade.cdProjetoAtividade "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdSubProjetoSubAtividade "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdOrgao "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdUnidade "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdDepartamento "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdFuncao "
        stbSQL &= "    ,cdSubPrograma "
        stbSQL &= "    ,cdSubprograma "
        stbSQL &= "    ,AVALIA_LIQUIDACAO "
        stbSQL &= "    ,PPAProdutos.cdProduto "
        stbSQL &= "    ,dsProduto "
        stbSQL &= "    ,PPAProjetoAtividade.dsProjetoAtividade "
        stbSQL &= "    ,dsSimbolo "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdOrgao "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdDepartamento "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdUnidade "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdFuncao "
        stbSQL &= "    ,PPADefinicaoProjAtividade.cdSubFuncao "
        stbSQL &= "    ,PPAOrgaoUnidade.dsOrgaoUnidade "
        stbSQL &= "    ,FD.DS_FUNCAO "
        stbSQL &= "    ,SD.DS_SUBFUNCAO "

        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function

    ''' <summary>
    ''' Returns, for each plan whose period covers the year of pardtMovimento, its key, period,
    ''' description, status and highest version among versions with status 1.
    ''' </summary>
    Public Function ObterInformacoesVersaoPPA(pardtMovimento As Date, parDataBasePPA As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IAvaliacaoProgramasMetasPPADAO.ObterInformacoesVersaoPPA
        Dim objContainer As New SULibrary.clsContainer
        Dim stbSQL As VBLibrary.AutoStringBuilder

        stbSQL = "SELECT MAX(NRVERSAO) VERSAO, A.CDCHAVEPRIMARIA, A.DTINICIOPPA, A.DTFINALPPA, A.DSPPA, idStatusPPA STATUSPPA "
        stbSQL &= " FROM PPA A INNER JOIN  PPAVERSAO B ON A.CDCHAVEPRIMARIA = B.CDCHAVEPRIMARIA"
        ' Only the year of the movement date is used. A plan from 2 to 5 in its period columns
        ' matches any year from 2 to 5 inclusive.
        stbSQL &= " AND A.DTINICIOPPA <= " & Year(pardtMovimento)
        stbSQL &= " AND A.DTFINALPPA >= " & Year(pardtMovimento)
        stbSQL &= " AND idStatusPPA = 1"   ' 1 = aprovado
        ' Grouping by the plan's columns gives one row per plan with MAX over its matching
        ' versions. A plan with no version of status 1 produces no row.
        stbSQL &= " GROUP BY A.CDCHAVEPRIMARIA, A.DTINICIOPPA, A.DTFINALPPA, A.DSPPA, idStatusPPA "

        objContainer.LoadFromSQL(stbSQL, parDataBasePPA, 0, False)

        Return objContainer
    End Function
End Class
