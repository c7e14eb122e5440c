' Builds SQL text that reads chart-of-accounts rows as of a reference date, and writes account,
' occurrence and hierarchy rows through clsContainerDB. Inicializar must run first, because every
' query builder and writer reads the reference date, chart origin and origin-base flag that it
' stores. The public query builders all feed SQLObterPlanoContasBase, which holds the fixed
' select, joins and date filters, while callers pass in extra columns, joins and conditions. On
' the write side, GravarListaPlanoConta saves PLANO_CONTA rows, copies the generated IDs back into
' the PlanoConta objects and then saves their occurrences, with a CriptoGlobal integrity backup
' after each save. GravarPlanoContaHierarquia separately stores ancestor/descendant pairs inside a
' transaction.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports System.Collections.ObjectModel
Imports GARMETIX.Financeira.Utils

Friend Class PlanoContaDAO

    ''' <summary>
    ''' Reference date. Every query uses it to filter vigência ranges and to pick the latest
    ''' occurrence, and both occurrence writers also store it as DATA_ALTERACAO.
    ''' </summary>
    Private glfDataVigencia As Date
    Private glfOrigemPlanoConta As enuOrigemPlanoConta
    Private glfBaseOrigem As enuMSC_Base_Origem
    ''' <summary>
    ''' Holds "S" when glfBaseOrigem is Base_Origem and "N" otherwise. The relationship joins
    ''' compare it with IN_BASE_ORIGEM, and its value also decides which ORIG rows are joined.
    ''' </summary>
    Private glfEstouNaBaseOrigemBD As String

    ''' <summary>
    ''' Stores the state that every other member reads and returns True. Any exception is raised
    ''' again through Err, keeping its number, source and description.
    ''' </summary>
    Public Function Inicializar(parDataVigencia As Date, parOrigemPlanoConta As enuOrigemPlanoConta,
                                parIN_Base_Origem As enuMSC_Base_Origem) As Boolean
        Try
            glfDataVigencia = parDataVigencia
            glfOrigemPlanoConta = parOrigemPlanoConta
            glfBaseOrigem = parIN_Base_Origem
            glfEstouNaBaseOrigemBD = IIf((glfBaseOrigem = enuMSC_Base_Origem.Base_Origem), "S", "N")

            Inicializar = True

        Catch ex As Exception
            Call Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    ''' <summary>
    ''' Narrows the SQLObterPlanoContas query (both levels) to one code. Appending " AND ..." works
    ''' because the base query always ends inside its WHERE clause.
    ''' </summary>
    Public Function SQLObterPlanoContaPorCodigo(parCodigoPlanoConta As String, parTipoBusca As enuTipoBusca) As String

        SQLObterPlanoContaPorCodigo = SQLObterPlanoContas(parTipoBusca, enuNivelPlanoConta.enuNivelPlanoConta_Ambos) &
                            " AND N.Codigo = " & funSQLAjustaString(parCodigoPlanoConta) & " "

    End Function

    ''' <summary>
    ''' Works like the lookup by code, but matches N.ID, which is the value the query returns as
    ''' PLANOCONTAID.
    ''' </summary>
    Public Function SQLObterPlanoContaPorId(parIDPlanoConta As Integer, parTipoBusca As enuTipoBusca) As String
        SQLObterPlanoContaPorId = SQLObterPlanoContas(parTipoBusca, enuNivelPlanoConta.enuNivelPlanoConta_Ambos) &
                                    " AND N.ID = " & funSQLAjustaNumerico(parIDPlanoConta)
    End Function

    ''' <summary>
    ''' Shared query skeleton. parCampos goes after the fixed column list with a leading comma.
    ''' parJoin goes after the fixed joins with no separator, so it must carry its own leading space
    ''' and JOIN keyword. parWhere is added to the fixed conditions with AND. An empty string adds
    ''' nothing.
    ''' </summary>
    Private Function SQLObterPlanoContasBase(parCampos As String, parJoin As String, parWhere As String) As String

        Dim lsSQL As String

        lsSQL = " SELECT N.ID PLANOCONTAID, N.CODIGO, NO1.DESCRICAO, NO1.DATA_ALTERACAO, NO1.ATIVADA, NO1.TIPO, " &
                " NO1.CDCONTACORRENTETC, NO1.ID_INDICADOR_SUPERAVIT," &
                " NN.ID PLANOCONTANIVELID, NN.NUMERO_NIVEL"
        ' ehUltimonivel is 'S' when the account appears as PLANO_CONTA_PAI in exactly one
        ' hierarchy row, otherwise COALESCE gives 'N'. Example: account 10 whose only row is the
        ' self pair (10,10) gives count 1 and 'S'. Adding (10,11) gives count 2 and 'N'. With no
        ' rows, the subquery returns nothing and the result is 'N'.
        lsSQL = lsSQL & ", COALESCE("
        lsSQL = lsSQL & "           ("
        lsSQL = lsSQL & "               SELECT TOP 1 'S' "
        lsSQL = lsSQL & "               FROM " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_HIERARQUIA HN"
        lsSQL = lsSQL & "               WHERE NO1.ID_PLANO_CONTA = HN.PLANO_CONTA_PAI"
        lsSQL = lsSQL & "               GROUP BY HN.PLANO_CONTA_PAI"
        lsSQL = lsSQL & "            HAVING COUNT(*) = 1"
        lsSQL = lsSQL & "            ), 'N') ehUltimonivel"
        If parCampos <> "" Then lsSQL = lsSQL & ", " & parCampos
        ' N is the account and NO1 its occurrence rows. NN is reached through
        ' N.ID_PLANO_CONTA_NIVEL, NV through NN's vigência id, and Origem through NV's origin id,
        ' so every row is tied to one origin and vigência.
        lsSQL = lsSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA N "
        lsSQL = lsSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_OCORRENCIA NO1 "
        lsSQL = lsSQL & "   ON N.ID = NO1.ID_PLANO_CONTA "
        lsSQL = lsSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_NIVEL NN "
        lsSQL = lsSQL & "   ON NN.ID = N.ID_PLANO_CONTA_NIVEL "
        lsSQL = lsSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_VIGENCIA NV "
        lsSQL = lsSQL & "   ON NV.ID = NN.ID_PLANO_CONTA_VIGENCIA "
        lsSQL = lsSQL & " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_ORIGEM Origem   "
        lsSQL = lsSQL & "             ON Origem.ID = NV.ID_PLANO_CONTA_ORIGEM                 "
        If parJoin <> "" Then lsSQL = lsSQL & parJoin
        ' Keeps only levels whose vigência range contains the reference date. BETWEEN makes both
        ' ends inclusive.
        lsSQL = lsSQL & " WHERE " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) &
                        " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
        ' The enum is concatenated as its numeric value. Only occurrences flagged ATIVADA 'S' are
        ' kept.
        lsSQL = lsSQL & "   AND Origem.ID = " & glfOrigemPlanoConta & "   AND NO1.ATIVADA = 'S' "
        ' Picks the latest occurrence dated on or before the reference date. Example: with
        ' occurrences D1 (active) and D2 (inactive), where D1 < D2, a reference date between them
        ' selects D1 and the account is listed. A date on or after D2 selects D2, and the ATIVADA
        ' filter then drops the account.
        lsSQL = lsSQL & "   AND NO1.DATA_ALTERACAO = (SELECT MAX(NO2.DATA_ALTERACAO) "
        lsSQL = lsSQL & "                             FROM " & glbPrefixoPPA &
                        "PPA.dbo.PLANO_CONTA_OCORRENCIA NO2 "
        lsSQL = lsSQL & "                             WHERE NO2.ID_PLANO_CONTA = NO1.ID_PLANO_CONTA "
        lsSQL = lsSQL & "                               AND NO2.DATA_ALTERACAO <= " &
                        funSQLAjustaData_SQLSemConversao(glfDataVigencia) & ")"
        ' Caller conditions are always joined with AND, so they cannot widen the fixed filters.
        If parWhere <> "" Then lsSQL = lsSQL & " AND " & parWhere

        SQLObterPlanoContasBase = lsSQL

    End Function

    ''' <summary>
    ''' Uses the base query with no extra columns, joins or filters, so it returns every active
    ''' account in force on the reference date for the configured origin.
    ''' </summary>
    Public Function SQLObterTodasPlanoContas() As String

        Dim lsSQL As String
        lsSQL = SQLObterPlanoContasBase("", "", "")
        SQLObterTodasPlanoContas = lsSQL

    End Function
    ''' <summary>
    ''' Adds NO1.TIPO = 'A', so only accounts whose current occurrence has type A are returned.
    ''' </summary>
    Public Function SQLObterTodasPlanoContasAnaliticas() As String

        Dim lsSQL As String
        lsSQL = SQLObterPlanoContasBase("", "", "NO1.TIPO = 'A' ")
        SQLObterTodasPlanoContasAnaliticas = lsSQL

    End Function

    ''' <summary>
    ''' Produces exactly the same text as SQLObterTodasPlanoContas.
    ''' </summary>
    Public Function SQLObterTodasPlanoConta() As String

        Dim lsSQL As String
        lsSQL = SQLObterPlanoContasBase("", "", "")
        SQLObterTodasPlanoConta = lsSQL

    End Function

    ''' <summary>
    ''' Adds relationship columns and joins to the base query according to parTipoBusca, then
    ''' filters by occurrence type according to parNivelPlanoConta. REL is the relationship for this
    ''' base, and ORIG is the relationship seen from the other base.
    ''' </summary>
    Public Function SQLObterPlanoContas(parTipoBusca As enuTipoBusca, parNivelPlanoConta As enuNivelPlanoConta) As String

        Dim lsSQLJoin As String
        Dim lsSQLCampos As String
        Dim lsSQLWhere As String

        ' ID_PLANO_CONTA_RELACIONADO is NULL when REL finds no row through a LEFT JOIN.
        ' ID_PLANO_CONTA_TORRAVO_ORIG turns a missing ORIG row into 0.
        lsSQLCampos = " REL.ID_PLANO_CONTA_TORRAVO ID_PLANO_CONTA_RELACIONADO, " &
                      "COALESCE(ORIG.ID_PLANO_CONTA_TORRAVO,0) AS ID_PLANO_CONTA_TORRAVO_ORIG "
        lsSQLJoin = ""
        lsSQLWhere = ""
        ' LEFT JOIN, so accounts are returned whether or not REL finds a row.
        If parTipoBusca = enuTipoBusca.NaoRelacionadas Then
            lsSQLJoin = "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO REL "
            lsSQLJoin = lsSQLJoin & "         ON N.ID = REL.ID_PLANO_CONTA AND REL.ID_PLANO_CONTA IS NULL "
            lsSQLJoin = lsSQLJoin & "       AND IN_BASE_ORIGEM = '" & glfEstouNaBaseOrigemBD & "' "
            lsSQLJoin = lsSQLJoin & "       AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) &
                           " BETWEEN REL.DATA_INICIO_VIGENCIA And REL.DATA_FINAL_VIGENCIA "

            ' When this database is not the origin base, ORIG matches rows flagged 'S'. When it
            ' is, ORIG compares the flag with an empty literal.
            lsSQLJoin = lsSQLJoin & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO ORIG ON ORIG.ID_PLANO_CONTA = N.ID "

            lsSQLJoin = lsSQLJoin & "       AND ORIG.IN_BASE_ORIGEM = '" & If(glfEstouNaBaseOrigemBD = "N",
                                                                               "S", "") & "' "
        ElseIf parTipoBusca = enuTipoBusca.Relacionadas Or
               parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lsSQLJoin = " INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO REL "
            lsSQLJoin = lsSQLJoin & "        ON N.ID = REL.ID_PLANO_CONTA AND IN_BASE_ORIGEM = '" & glfEstouNaBaseOrigemBD &
                        "' "
            lsSQLJoin = lsSQLJoin & "       AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) &
                           " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "

            lsSQLJoin = lsSQLJoin & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO ORIG ON ORIG.ID_PLANO_CONTA = N.ID "

            lsSQLJoin = lsSQLJoin & "       AND ORIG.IN_BASE_ORIGEM = '" & If(glfEstouNaBaseOrigemBD = "N",
                                                                               "S", "") & "' "
        Else
            lsSQLJoin = "  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO REL "
            lsSQLJoin = lsSQLJoin & "        ON N.ID = REL.ID_PLANO_CONTA AND IN_BASE_ORIGEM = '" & glfEstouNaBaseOrigemBD &
                        "' "
            lsSQLJoin = lsSQLJoin & "       AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) &
                           " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "

            lsSQLJoin = lsSQLJoin & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO ORIG ON ORIG.ID_PLANO_CONTA = N.ID "

            lsSQLJoin = lsSQLJoin & "       AND ORIG.IN_BASE_ORIGEM = '" & If(glfEstouNaBaseOrigemBD = "N",
                                                                               "S", "") & "' "
        End If

        ' REL2 looks for an origin-base row ('S') that links the same account to the same Torravo
        ' account and is valid on the reference date.
        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lsSQLJoin = lsSQLJoin & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PLANO_CONTA_RELACIONAMENTO REL2 ON ( "
            lsSQLJoin = lsSQLJoin & "       REL2.ID_PLANO_CONTA_TORRAVO = REL.ID_PLANO_CONTA_TORRAVO "
            lsSQLJoin = lsSQLJoin & "   AND REL2.ID_PLANO_CONTA = REL.ID_PLANO_CONTA "
            lsSQLJoin = lsSQLJoin & "  AND " & funSQLAjustaData_SQLSemConversao(glfDataVigencia) &
                           " BETWEEN REL2.DATA_INICIO_VIGENCIA And REL2.DATA_FINAL_VIGENCIA "
            lsSQLJoin = lsSQLJoin & "   And REL2.IN_BASE_ORIGEM = 'S' ) "
        End If

        ' Analytic keeps TIPO 'A' and synthetic keeps TIPO 'S'. Any other level uses "1 = 1", so
        ' the AND appended below still forms a valid condition.
        If parNivelPlanoConta = enuNivelPlanoConta.enuNivelPlanoConta_Analitico Then
            lsSQLWhere = "NO1.TIPO = 'A' "
        ElseIf parNivelPlanoConta = enuNivelPlanoConta.enuNivelPlanoConta_Sintetico Then
            lsSQLWhere = "NO1.TIPO = 'S' "
        Else
            lsSQLWhere = "1 = 1 "
        End If
        ' Keeps only relationships with no matching origin row. Example: if REL links account 5 to
        ' Torravo 900 but the origin base links 5 to 901, REL2 finds nothing and the row is
        ' returned. If the origin also links 5 to 900, REL2 matches and the row is dropped.
        If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
            lsSQLWhere = lsSQLWhere & " AND REL2.ID IS NULL "
        End If
        SQLObterPlanoContas = SQLObterPlanoContasBase(lsSQLCampos, lsSQLJoin, lsSQLWhere)


    End Function

    ''' <summary>
    ''' Returns pairs of a related Torravo account and its ORIG counterpart for the accounts listed
    ''' in parInIdPlanoContasSICONFI. That parameter is embedded as written inside IN (...), so it
    ''' must already be a comma-separated list of IDs. Both halves of the UNION ALL return two
    ''' columns, matched by position and named by the first SELECT.
    ''' </summary>
    Public Function SQLObterPlanoContasRelacionadasPorId(parInIdPlanoContasSICONFI As String) As String

        ' First half: for each listed account, it returns the REL Torravo account only when that
        ' Torravo account is a parent with exactly one child in DATAVIEW_PLANO_CONTA. Second half:
        ' for listed accounts with a type 'S' occurrence, it follows their hierarchy children's
        ' relationships and returns the Torravo parent of each child's Torravo account.
        SQLObterPlanoContasRelacionadasPorId = " SELECT REL.ID_PLANO_CONTA_TORRAVO ID_PLANO_CONTA_RELACIONADO," & vbCrLf &
                                               "                                        COALESCE(ORIG.ID_PLANO_CONTA_TORRAVO,0) AS ID_PLANO_CONTA_TORRAVO_ORIG " &
                                               "    FROM " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA N " &
                                               "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_HIERARQUIA H " &
                                               "            ON N.ID = H.ID_PLANO_CONTA_PAI " &
                                               "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_RELACIONAMENTO REL " &
                                               "               ON (N.ID = REL.ID_PLANO_CONTA " &
                                               "              AND REL.IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD) &
                                               "              AND " & funSQLAjustaData(glfDataVigencia) &
                                               " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA ) " &
                                               "              AND N.ID IN (" & parInIdPlanoContasSICONFI & ")" &
                                               "       LEFT JOIN PLANO_CONTA_RELACIONAMENTO ORIG ON ORIG.ID_PLANO_CONTA = N.ID " &
                                               "              AND ORIG.IN_BASE_ORIGEM = " &
                                               If(glfEstouNaBaseOrigemBD = "N", "'S'", "''") &
                                               "   INNER JOIN (SELECT * " &
                                               "    FROM DATAVIEW_PLANO_CONTA " &
                                               "    WHERE cdContaContabil IN (SELECT h.cdContaContabilPai " &
                                               "     FROM " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaPlanoConta h " &
                                               "       INNER JOIN DATAVIEW_PLANO_CONTA D " &
                                               "      ON d.cdContaContabil = h.cdContaContabil " &
                                               "      GROUP  BY h.cdContaContabilPai " &
                                               "     HAVING Count (*) = 1) " &
                                               "        ) HND " &
                                               "      ON HND.cdContaContabil = REL.ID_PLANO_CONTA_TORRAVO " &
                                               " UNION ALL" &
                                               " SELECT phn.cdContaContabilPai ," &
                                               "        ORIG.ID_PLANO_CONTA_TORRAVO AS ID_PLANO_CONTA_TORRAVO_ORIG " &
                                               "    FROM " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA N " &
                                               "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_HIERARQUIA H " &
                                               "            ON N.ID = H.ID_PLANO_CONTA_PAI " &
                                               "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.plano_conta_ocorrencia O " &
                                               "            ON O.ID_PPLANO_CONTA = N.ID" &
                                               "           AND O.TIPO = 'S' " &
                                               "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PLANO_CONTA_RELACIONAMENTO REL " &
                                               "               ON (H.ID_PLANO_CONTA_FILHO = REL.ID_PLANO_CONTA " &
                                               "              AND REL.IN_BASE_ORIGEM = " & funSQLAjustaString(glfEstouNaBaseOrigemBD) &
                                               "              AND " & funSQLAjustaData(glfDataVigencia) &
                                               " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA ) " &
                                               "              AND N.ID IN (" & parInIdPlanoContasSICONFI & ")" &
                                               "       LEFT JOIN PLANO_CONTA_RELACIONAMENTO ORIG ON ORIG.ID_PLANO_CONTA = REL.ID_PLANO_CONTA " &
                                               "              AND ORIG.IN_BASE_ORIGEM = " &
                                               If(glfEstouNaBaseOrigemBD = "N", "'S'", "''") &
                                               "   INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPAHierarquiaPlanoConta phn " &
                                               "      ON phn.cdContaContabil = REL.ID_PLANO_CONTA_TORRAVO "

    End Function

    ''' <summary>
    ''' Saves, for one account, a hierarchy row pairing each of its ascendants with it, plus a row
    ''' pairing it with itself. Everything runs in one transaction.
    ''' </summary>
    Public Function GravarPlanoContaHierarquia(
        parPlanoContaComHierarquiaRealizada As PlanoConta) As Boolean

        On Error GoTo trata_erro

        Dim lobjContainer As clsContainerDB
        Dim lobjPlanoConta As PlanoConta
        Dim lTodosAscendentes As VBLibrary.VB6Dictionary
        Dim lKey

        lobjContainer = New clsContainerDB

        ' Keyed on PLANO_CONTA_PAI and PLANO_CONTA_FILHO with update-or-insert, so saving the same
        ' pair again targets the existing row instead of duplicating it. The surrogate ID is
        ' generated.
        lobjContainer.Inicializar("PLANO_CONTA_HIERARQUIA", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.SemParametroDataMarco)
        lobjContainer.CampoID = "ID"
        lobjContainer.CamposChave = "PLANO_CONTA_PAI,PLANO_CONTA_FILHO"
        lobjContainer.GeraId = True
        lobjContainer.Servico = enumContainerDBServico.enuUpdateInsert

        ' Opens the transaction that the commit below or the error handler's rollback closes.
        sugBeginTrans()

        lKey = Nothing

        'Calcular os ascendentes a partir do plano de contas recebido,
        'Gravar o plano de contas recebido com cada um dos seu ascendentes envolvidos direta ou indiretamente
        lTodosAscendentes = parPlanoContaComHierarquiaRealizada.funCalcularTodosAscendentes()

        ' funCalcularTodosAscendentes returns a VB6Dictionary. Iterating it yields keys, and each
        ' key's value is an ascendant PlanoConta. Each pass fills the pair fields and calls
        ' Data.Insert, once per direct or indirect ascendant.
        For Each lKey In lTodosAscendentes
            lobjPlanoConta = lTodosAscendentes(lKey)
            'A chave primária é composta por dois campos, assim pode ser inserido ao invés de utilizar o update ou insert
            lobjContainer("PLANO_CONTA_PAI").AsString = lobjPlanoConta.idPlanoConta
            lobjContainer("PLANO_CONTA_FILHO").AsString = parPlanoContaComHierarquiaRealizada.idPlanoConta

            lobjContainer.Data.Insert()
        Next

        'Insere o próprio plano de contas na hierarquia, com ele mesmo

        lobjContainer("PLANO_CONTA_PAI").AsString = parPlanoContaComHierarquiaRealizada.idPlanoConta
        ' The self pair lets an account with no other descendants appear exactly once as
        ' PLANO_CONTA_PAI. That single row is the case ehUltimonivel reports as 'S'.
        lobjContainer("PLANO_CONTA_FILHO").AsString = parPlanoContaComHierarquiaRealizada.idPlanoConta

        ' Commits and returns True only when Executar reports success.
        If lobjContainer.Executar() Then
            Call sugCommitTrans()
            GravarPlanoContaHierarquia = True
        End If
        Exit Function

' Rolls back only if SULibrary reports an open transaction, then raises the error again with its
' original number, source and description.
trata_erro:
        lobjContainer = Nothing

        If SULibrary.modSUSQL.glbInTransacao Then
            Call sugRollback()
        End If
        Call Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Writes one occurrence row for a single account, stamping it with the reference date, and
    ''' then records the CriptoGlobal integrity backup of what was saved.
    ''' </summary>
    Private Function funAtualizarPlanoContaOcorrencia(parPlanoconta As PlanoConta) As Boolean

        On Error GoTo trata_erro

        Dim lobjContainer As clsContainerDB

        lobjContainer = New clsContainerDB

        lobjContainer.Inicializar("PLANO_CONTA_OCORRENCIA", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.SemParametroDataMarco)
        lobjContainer.CampoID = "ID"
        ' The key includes DESCRICAO and DATA_ALTERACAO. Saving the same account and description
        ' on the same reference date updates that row. A new description or a new date inserts a
        ' new occurrence, which becomes the latest one the queries pick.
        lobjContainer.CamposChave = "ID_PLANO_CONTA,DESCRICAO,DATA_ALTERACAO"
        lobjContainer.GeraId = True
        lobjContainer.Servico = enumContainerDBServico.enuUpdateInsert

        lobjContainer("DESCRICAO").AsString = parPlanoconta.Descricao
        'Antigamente tinha um campo oculto que guardava a data atual, hoje em dia a data da alteração, coincide com a data definida ao entrar
        ' no módulo atual do SIMPR Contábil, que também é a data atual, então a data da alteração recebe a data de vigência,
        ' que também é a data atual.
        parPlanoconta.DataAlteracao = glfDataVigencia
        ' The PlanoConta object itself is changed so that its DataAlteracao equals glfDataVigencia
        ' before the value is copied into the container.
        lobjContainer("DATA_ALTERACAO").AsDate = parPlanoconta.DataAlteracao
        lobjContainer("ID_PLANO_CONTA").AsInteger = parPlanoconta.idPlanoConta
        lobjContainer("TIPO").AsString = parPlanoconta.Tipo
        lobjContainer("CDCONTACORRENTETC").AsInteger = parPlanoconta.cdContaCorrenteTC
        lobjContainer("ID_INDICADOR_SUPERAVIT").AsInteger = parPlanoconta.idIndicadorSuperavit

        lobjContainer("ATIVADA").AsString = parPlanoconta.Ativada



        ' The integrity backup is built from the container exactly as Executar saved it, so it
        ' must come after a successful Executar.
        If lobjContainer.Executar() Then
            ' -----------------------------------------------------------------------------------
            ' Início Integridade CP
            Dim lTabelaCripto As CriptoGlobal

            lTabelaCripto = New CriptoGlobal
            Call lTabelaCripto.Inicializar(enuCriptoTabela.ContabilPlanoContaOcorrencia)

            ' With On Error GoTo active, this raise jumps to trata_erro, which raises error 9991
            ' again to the caller.
            If Not lTabelaCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(lobjContainer) Then
                Call Err.Raise(9991, "PlanoContaDAO", "Erro ao gravar a integridade do plano de contas")
                Exit Function
            End If
            funAtualizarPlanoContaOcorrencia = True
            'Fim Integridade
            ' -----------------------------------------------------------------------------------
        End If


        Exit Function

trata_erro:
        lobjContainer = Nothing

        Call Err.Raise(Err.Number, Err.Source, Err.Description)


    End Function

    ''' <summary>
    ''' Saves a batch of accounts, copies the generated IDs back into the objects and sets
    ''' JaFoiGravada, then saves their occurrences. It returns True only when the accounts, the
    ''' integrity backup and the occurrences all succeed.
    ''' </summary>
    Public Function GravarListaPlanoConta(parPlanoContas As Collection) As Boolean

        Dim lContainer As New SULibrary.clsContainer
        Dim lobjContainer As clsContainerDB
        Dim lPlanoConta As PlanoConta

        On Error GoTo trata_erro

        lobjContainer = New clsContainerDB

        'somente usado para guardar o id
        lContainer.AddField("ID", SULibrary.enuContainerDataType.container_Inteiro)
        ' ID is declared but never filled here. It is left for GeraId to supply.
        lContainer.AddField("CODIGO", SULibrary.enuContainerDataType.container_String)
        lContainer.AddField("ID_PLANO_CONTA_NIVEL", SULibrary.enuContainerDataType.container_Inteiro)

        For Each lPlanoConta In parPlanoContas
            lContainer.Insert()
            lContainer.FieldByName("CODIGO").AsString = lPlanoConta.CodigoPlanoConta
            lContainer.FieldByName("ID_PLANO_CONTA_NIVEL").AsInteger = lPlanoConta.idPlanoContaNivel
        Next

        lobjContainer.Inicializar("PLANO_CONTA", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.SemParametroDataMarco)
        lobjContainer.CampoID = "ID"
        ' Update-or-insert keyed on CODIGO plus level, so an existing code at the same level is
        ' updated rather than duplicated.
        lobjContainer.CamposChave = "CODIGO,ID_PLANO_CONTA_NIVEL"
        lobjContainer.GeraId = True
        lobjContainer.Servico = enumContainerDBServico.enuUpdateInsert

        ' Copies every prepared row into the database container in one step, so Executar saves the
        ' whole collection together.
        lobjContainer.Data.LoadFromContainer(lContainer, "", False)

        If lobjContainer.Executar() Then

            ' Each object is matched by CODIGO alone, and ID is read from whichever row Locate
            ' positions on. Objects whose code is not found keep their previous ID and
            ' JaFoiGravada value.
            For Each lPlanoConta In parPlanoContas
                If lobjContainer.Data.Locate("CODIGO", lPlanoConta.CodigoPlanoConta) Then
                    lPlanoConta.idPlanoConta = lobjContainer("ID").AsInteger
                    lPlanoConta.JaFoiGravada = True
                End If
            Next

            ' -----------------------------------------------------------------------------------
            ' Início Integridade
            Dim lTabelaCripto As CriptoGlobal

            lTabelaCripto = New CriptoGlobal
            Call lTabelaCripto.Inicializar(enuCriptoTabela.ContabilPlanoConta)

            ' Backs up the saved PLANO_CONTA rows. A failure raises 9991, which trata_erro raises
            ' again, so the occurrences are not written.
            If Not lTabelaCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(lobjContainer) Then
                Call Err.Raise(9991, "PlanoContaDAO", "Erro ao gravar a integridade do plano de contas")
                Exit Function
            End If
            'Fim Integridade
            ' -----------------------------------------------------------------------------------
            If funGravarListaPlanoContaOcorrencia(parPlanoContas) Then
                GravarListaPlanoConta = True
            End If
        End If

        Exit Function

trata_erro:
        lobjContainer = Nothing

        Call Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>
    ''' Batch version of the single-occurrence writer. It builds one in-memory row per account and
    ''' saves them all through one update-or-insert container, then records the integrity backup.
    ''' </summary>
    Private Function funGravarListaPlanoContaOcorrencia(parPlanoContas As Collection) As Boolean

        On Error GoTo trata_erro

        Dim lobjContainer As clsContainerDB
        Dim lPlano As PlanoConta
        Dim lContainerPlanoContaOcorrencia As New SULibrary.clsContainer

        'somente usado para guardar o id
        lContainerPlanoContaOcorrencia.AddField("ID", SULibrary.enuContainerDataType.container_Inteiro)
        lContainerPlanoContaOcorrencia.AddField("DESCRICAO", SULibrary.enuContainerDataType.container_String)
        lContainerPlanoContaOcorrencia.AddField("ATIVADA", SULibrary.enuContainerDataType.container_String)
        lContainerPlanoContaOcorrencia.AddField("DATA_ALTERACAO", SULibrary.enuContainerDataType.container_Data)
        lContainerPlanoContaOcorrencia.AddField("ID_Plano_Conta", SULibrary.enuContainerDataType.container_Inteiro)
        lContainerPlanoContaOcorrencia.AddField("TIPO", SULibrary.enuContainerDataType.container_String)
        lContainerPlanoContaOcorrencia.AddField("CDCONTACORRENTETC", SULibrary.enuContainerDataType.container_Inteiro)
        lContainerPlanoContaOcorrencia.AddField("ID_INDICADOR_SUPERAVIT", SULibrary.enuContainerDataType.container_Inteiro)

        For Each lPlano In parPlanoContas
            lContainerPlanoContaOcorrencia.Insert()
            lContainerPlanoContaOcorrencia.FieldByName("DESCRICAO").AsString = lPlano.Descricao
            lContainerPlanoContaOcorrencia.FieldByName("ATIVADA").AsString = lPlano.Ativada
            'Antigamente tinha um campo oculto que guardava a data atual, hoje em dia a data da alteração, coincide com a data definida ao entrar
            ' no módulo atual do SIMPR Contábil, que também é a data atual, então a data da alteração recebe a data de vigência,
            ' que também é a data atual.
            lPlano.DataAlteracao = glfDataVigencia
            ' The loop also sets each PlanoConta's DataAlteracao to the reference date, so callers
            ' see the value that was saved.
            lContainerPlanoContaOcorrencia.FieldByName("DATA_ALTERACAO").AsDate = lPlano.DataAlteracao
            ' Relies on GravarListaPlanoConta having already copied the generated PLANO_CONTA IDs
            ' into the objects.
            lContainerPlanoContaOcorrencia.FieldByName("ID_Plano_Conta").AsInteger = lPlano.idPlanoConta
            lContainerPlanoContaOcorrencia.FieldByName("TIPO").AsString = lPlano.Tipo
            lContainerPlanoContaOcorrencia.FieldByName("CDCONTACORRENTETC").AsInteger = lPlano.cdContaCorrenteTC
            lContainerPlanoContaOcorrencia.FieldByName("ID_INDICADOR_SUPERAVIT").AsInteger = lPlano.idIndicadorSuperavit
        Next

        lobjContainer = New clsContainerDB
        lobjContainer.Inicializar("PLANO_CONTA_OCORRENCIA", enuBancoFinanceira.FINANCEIRA, SULibrary.TipoParametro.SemParametroDataMarco)
        lobjContainer.CampoID = "ID"
        ' Same key as the single writer: account, description and change date.
        lobjContainer.CamposChave = "ID_PLANO_CONTA,DESCRICAO,DATA_ALTERACAO"
        lobjContainer.GeraId = True
        lobjContainer.Servico = enumContainerDBServico.enuUpdateInsert

        lobjContainer.Data.LoadFromContainer(lContainerPlanoContaOcorrencia, "", False)

        If lobjContainer.Executar() Then

            ' -----------------------------------------------------------------------------------
            ' Início Integridade CP
            Dim lTabelaCripto As CriptoGlobal

            lTabelaCripto = New CriptoGlobal
            Call lTabelaCripto.Inicializar(enuCriptoTabela.ContabilPlanoContaOcorrencia)

            ' Raising 9991 here goes to trata_erro like any other error.
            If Not lTabelaCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(lobjContainer) Then
                Call Err.Raise(9991, "PlanoContaDAO", "Erro ao gravar a integridade do plano de contas")
                Exit Function
            End If
            'Fim Integridade
            ' -----------------------------------------------------------------------------------
            funGravarListaPlanoContaOcorrencia = True
        End If

        Exit Function

' This handler only releases the container and does not raise again. Any error, including the 9991
' above, ends the function with its default False, and GravarListaPlanoConta then returns False as
' well.
trata_erro:
        lobjContainer = Nothing
    End Function

End Class
