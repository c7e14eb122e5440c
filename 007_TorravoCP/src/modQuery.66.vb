' Drops and recreates database views, and one inline table function, that other financial code
' reads, each against a chosen ODBC connection through supExecutaSQL. Every builder issues a DROP
' whose result is ignored and then a CREATE, returning False only when a CREATE fails. The
' FENRETEC builders do nothing and report True unless glbUFPrefeitura is "SC" and the tables and
' columns they read exist, so a caller sees a skipped build as success. Views over PPA tables
' build a cross-database name from glbPrefixoPPA followed by "PPA", so that global must be set
' before any builder runs.
Option Strict Off
Option Explicit On

Imports FluentValidation
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Core
Imports GARMETIX.Financeira.CP.Dominio.Core.Enumerados
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils.Validadores
Imports SULibrary
Imports SULibrary.Utils
Imports VBLibrary
Partial Public Module modQuery

    ''' <summary>
    ''' Rebuilds a view that gives each register exactly one row: the register plus its newest
    ''' qualifying occurrence (highest REO.ID), or NULL occurrence columns when none qualifies,
    ''' because OUTER APPLY keeps registers with no match. An occurrence qualifies when it is not
    ''' awaiting transmission and is not operation code 4 together with situation code 3. For
    ''' example, with occurrences 10 (operation 1, situation 2), 11 (operation 4, situation 3) and
    ''' 12 (awaiting transmission), 12 fails the flag test, 11 fails the code test, and 10 is
    ''' returned.
    ''' </summary>
    Private Function fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE() As Boolean

        '############################################################################################################################
        'CRIA VIEW VW_FENRETEC_REGESFINGE_ULT_OCORRE - ÚLTIMA REGRA DE NEGÓCIO ANTERIOR À TAFE 415
        '############################################################################################################################
        If glbUFPrefeitura <> "SC" Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If
        ' The register table is looked up on the IA connection but the operation type table on the
        ' PA connection, because the view lives in the IA database and reads the PPA tables by
        ' their cross-database name; if either is absent nothing is built.
        If Not fugExisteTabela("FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) OrElse Not fugExisteTabela("FENRETEC_TIPO_OPERACAO", glbDataBasePAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If
        ' The view selects four fiscal and accounting period columns, so each one is checked
        ' first; if any is missing the function returns before the DROP, which leaves any existing
        ' view in place.
        If Not fugExisteCampoTabelaODBC("ANO_GESTAO_FISCAL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("BIMESTRE_GESTAO_FISCAL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("ANO_REGISTRO_CONTABIL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("MES_REGISTRO_CONTABIL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = True
            Exit Function
        End If

        ' The DROP result is ignored so that a first build, when the view does not exist yet,
        ' still goes on to the CREATE.
        supExecutaSQL("DROP VIEW VW_FENRETEC_REGESFINGE_ULT_OCORRE", 128, glbDataBaseIAODBC)
        ' The occurrence side uses LEFT JOINs, so an operation type or situation with no match
        ' gives NULL codes; the code filter then passes only when the other code is known and
        ' differs (for example operation NULL with situation 2 passes, operation NULL with
        ' situation 3 does not).
        If Not supExecutaSQL("CREATE VIEW VW_FENRETEC_REGESFINGE_ULT_OCORRE AS " &
                             "SELECT RE.ID As ID_FENRETEC_REGISTRO_ESFINGE " &
                             "	,RE.ID_FENRETEC_ASSUNTO" &
                             "	,REO.CODIGO_CONTROLE_RETORNO " &
                             "	,REO.CODIGO_REGISTRO_INFO " &
                             " ,RE.CODIGO_UNIDADE_GESTORA " &
                             "	,RE.NUMERO_SEQUENCIA" &
                             "	,RE.ID_FUNDAMENTO_LEGAL" &
                             " ,RE.NR_EMPENHO " &
                             " ,RE.ANO_EMISSAO " &
                             " ,RE.NUMERO_SEQUENCIA_SUBEMPENHO " &
                             " ,RE.ANO_GESTAO_FISCAL " &
                             " ,RE.BIMESTRE_GESTAO_FISCAL " &
                             " ,RE.ANO_REGISTRO_CONTABIL " &
                             " ,RE.MES_REGISTRO_CONTABIL " &
                             "	,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO " &
                             "	,REO.ID_FENRETEC_TIPO_OPERACAO " &
                             "	,E.CODIGO AS CODIGO_ASSUNTO " &
                             "	,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO " &
                             "	,REO.CODIGO_TIPO_OPERACAO " &
                             "	,REO.DESCRICAO_TIPO_OPERACAO " &
                             "	,REO.CODIGO_SITUACAO_TRANSMISSAO " &
                             "	,REO.DESCRICAO_SITUACAO_TRANSMISSAO " &
                             "	,REO.JSON_ENVIO " &
                             " ,REO.FL_AGUARDANDO_TRANSMISSAO " &
                             " ,REO.CODIGO_STATUS_RETORNO " &
                             " ,REO.JSON_RETORNO " &
                             "	,REO.JUSTIFICATIVA_ALT_EXC " &
                             " ,REO.DATA_HORA_TRANSMISSAO " &
                             " From FENRETEC_REGISTRO_ESFINGE RE " &
                             " OUTER APPLY( " &
                             "     SELECT TOP 1 REO.* " &
                             "		,TPO.CODIGO AS CODIGO_TIPO_OPERACAO " &
                             "		,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO " &
                             "		,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO " &
                             "  	,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO " &
                             "     From FENRETEC_REGISTRO_ESFINGE_OCORRE REO " &
                             $"     Left Join {glbPrefixoPPA}PPA.dbo.FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO " &
                             $"     Left Join {glbPrefixoPPA}PPA.dbo.FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO " &
                             "     WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE = RE.ID " &
                             " 	  And REO.FL_AGUARDANDO_TRANSMISSAO = 0 " &
                             "       And (TPO.CODIGO <> 4 Or ST.CODIGO <> 3) " &
                             " ORDER BY REO.ID DESC " &
                             "	) AS REO " &
                             $" Left Join {glbPrefixoPPA}PPA.dbo.FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO ", 512, glbDataBaseIAODBC) Then
            ' Only a failed CREATE returns False; the earlier DROP has already removed the old
            ' view by this point, so the view is then absent.
            fun_VW_FENRETEC_REGESFINGE_ULT_OCORRE = False
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds a view with one row per occurrence of each register, with no filter on the awaiting
    ''' flag or on the operation and situation codes, unlike the latest-occurrence view; it runs the
    ''' same state, table and period column checks before dropping anything.
    ''' </summary>
    Private Function fun_VW_FENRETEC_REGESFINGE_OCORRE() As Boolean

        '####################################################################
        'CRIA VIEW VW_FENRETEC_REGESFINGE_OCORRE - REGRAS DE NEGÓCIO SOMENTE NA CAMADA DE PERSISTÊNCIA
        '####################################################################
        If glbUFPrefeitura <> "SC" Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If
        If Not fugExisteTabela("FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) OrElse Not fugExisteTabela("FENRETEC_TIPO_OPERACAO", glbDataBasePAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("ANO_GESTAO_FISCAL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("BIMESTRE_GESTAO_FISCAL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("ANO_REGISTRO_CONTABIL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If
        If Not fugExisteCampoTabelaODBC("MES_REGISTRO_CONTABIL", "FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE = True
            Exit Function
        End If


        supExecutaSQL("DROP VIEW VW_FENRETEC_REGESFINGE_OCORRE", 128, glbDataBaseIAODBC)
        ' Both ID_FENRETEC_REGISTRO_ESFINGE and ID_FENRETEC_REGISTRO_ESFINGE_CANCELA carry RE.ID here.
        ' The inner joins drop a record that has no occurrence, and drop an occurrence whose
        ' subject, operation type or transmission situation has no matching row.
        If Not supExecutaSQL("CREATE VIEW VW_FENRETEC_REGESFINGE_OCORRE AS " &
                             "SELECT   RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE" &
                             "	,RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE_CANCELA" &
                             "	,RE.ID_FENRETEC_ASSUNTO" &
                             "	,REO.CODIGO_CONTROLE_RETORNO" &
                             "	,REO.CODIGO_REGISTRO_INFO" &
                             " ,RE.CODIGO_UNIDADE_GESTORA" &
                             "	,RE.NUMERO_SEQUENCIA" &
                             "	,RE.ID_FUNDAMENTO_LEGAL" &
                             " ,RE.NR_EMPENHO " &
                             " ,RE.ANO_EMISSAO " &
                             " ,RE.NUMERO_SEQUENCIA_SUBEMPENHO " &
                             " ,RE.ANO_GESTAO_FISCAL " &
                             " ,RE.BIMESTRE_GESTAO_FISCAL " &
                             " ,RE.ANO_REGISTRO_CONTABIL " &
                             " ,RE.MES_REGISTRO_CONTABIL " &
                             "	,REO.ID AS ID_FENRETEC_REGISTRO_ESFINGE_OCORRE" &
                             "	,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO" &
                             "	,REO.ID_FENRETEC_TIPO_OPERACAO" &
                             "	,REO.JSON_ENVIO" &
                             " ,REO.CODIGO_STATUS_RETORNO" &
                             "	,REO.JSON_RETORNO" &
                             "	,REO.CODIGO_USUARIO" &
                             "	,REO.FL_AGUARDANDO_TRANSMISSAO" &
                             "	,REO.DATA_HORA_GERACAO" &
                             "	,REO.DATA_HORA_TRANSMISSAO" &
                             "	,REO.JUSTIFICATIVA_ALT_EXC" &
                             "	,E.CODIGO AS CODIGO_ASSUNTO" &
                             "	,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO" &
                             "	,TPO.CODIGO AS CODIGO_TIPO_OPERACAO" &
                             "	,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO" &
                             "	,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO" &
                             "	,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO" &
                             "	FROM FENRETEC_REGISTRO_ESFINGE RE" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO" &
                             "	INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE REO ON REO.ID_FENRETEC_REGISTRO_ESFINGE = RE.ID" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO", 512, glbDataBaseIAODBC) Then
            ' A False here means the view was dropped but could not be recreated.
            fun_VW_FENRETEC_REGESFINGE_OCORRE = False
            Exit Function
        End If
        Return True
    End Function

    ''' <summary>
    ''' Occurrences are linked here through ID_FENRETEC_REGISTRO_ESFINGE_CANCELA rather than
    ''' ID_FENRETEC_REGISTRO_ESFINGE, and no period columns are selected, so no column checks are made.
    ''' </summary>
    Private Function fun_VW_FENRETEC_REGESFINGE_OCORRE_CANCELA() As Boolean

        '####################################################################
        'CRIA VIEW VW_FENRETEC_REGESFINGE_OCORRE_CANCELA - REGRAS DE NEGÓCIO SOMENTE NA CAMADA DE PERSISTÊNCIA
        '####################################################################
        If glbUFPrefeitura <> "SC" Then
            ' Same state gate as the other FENRETEC builders: outside SC nothing is touched and
            ' True is returned.
            fun_VW_FENRETEC_REGESFINGE_OCORRE_CANCELA = True
            Exit Function
        End If
        If Not fugExisteTabela("FENRETEC_REGISTRO_ESFINGE", glbDataBaseIAODBC) OrElse Not fugExisteTabela("FENRETEC_TIPO_OPERACAO", glbDataBasePAODBC) Then
            fun_VW_FENRETEC_REGESFINGE_OCORRE_CANCELA = True
            Exit Function
        End If

        supExecutaSQL("DROP VIEW VW_FENRETEC_REGESFINGE_OCORRE_CANCELA", 128, glbDataBaseIAODBC)
        ' RE is the cancellation table here, so RE.ID is a cancellation id, and it is exposed
        ' under the same column name the per-occurrence view uses; occurrences whose cancellation
        ' id is NULL never join and do not appear.
        If Not supExecutaSQL("CREATE VIEW VW_FENRETEC_REGESFINGE_OCORRE_CANCELA AS " &
                             "SELECT  " &
                             "	RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE_CANCELA" &
                             "	,RE.ID_FENRETEC_ASSUNTO" &
                             "	,REO.CODIGO_CONTROLE_RETORNO" &
                             "	,REO.CODIGO_REGISTRO_INFO" &
                             "	,REO.ID AS ID_FENRETEC_REGISTRO_ESFINGE_OCORRE" &
                             "	,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO" &
                             "	,REO.ID_FENRETEC_TIPO_OPERACAO" &
                             "	,REO.JSON_ENVIO" &
                             " ,REO.CODIGO_STATUS_RETORNO" &
                             "	,REO.JSON_RETORNO" &
                             "	,REO.CODIGO_USUARIO" &
                             "	,REO.FL_AGUARDANDO_TRANSMISSAO" &
                             "	,REO.DATA_HORA_GERACAO" &
                             "	,REO.DATA_HORA_TRANSMISSAO" &
                             "	,REO.JUSTIFICATIVA_ALT_EXC" &
                             "	,E.CODIGO AS CODIGO_ASSUNTO" &
                             "	,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO" &
                             "	,TPO.CODIGO AS CODIGO_TIPO_OPERACAO" &
                             "	,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO" &
                             "	,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO" &
                             "	,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO" &
                             "	FROM FENRETEC_REGISTRO_ESFINGE_CANCELA RE" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO" &
                             "	INNER JOIN FENRETEC_REGISTRO_ESFINGE_OCORRE REO ON REO.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = RE.ID" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO" &
                             $"	INNER JOIN {glbPrefixoPPA}PPA.dbo.FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO", 512, glbDataBaseIAODBC) Then
            ' As in the other builders, a failed CREATE follows a DROP that has already run, so
            ' the view is left absent.
            fun_VW_FENRETEC_REGESFINGE_OCORRE_CANCELA = False
            Exit Function
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds two views over standardized entries, one with the chosen entry rows and one with
    ''' their configuration rows. For each idLancamento the version kept is the one with the latest
    ''' dtVigencia not after the last day of the exercise, and it appears only if that version has
    ''' idSituacao 0. The latest date is taken over all situations, so if version A is active and a
    ''' later version B has idSituacao 1, B wins the MAX, is then filtered out, and the entry
    ''' vanishes rather than falling back to A.
    ''' </summary>
    Private Function fun_DATAVIEW_LANCAMENTOPADRONIZADO() As Boolean

        '####################################################################
        'CRIA VIEW DATAVIEW_LANCAMENTOPADRONIZADO
        '####################################################################

        If Not fugExisteTabela("PPALancamentoPadronizado", glbDataBasePAODBC) Then
            fun_DATAVIEW_LANCAMENTOPADRONIZADO = True
            Exit Function
        End If

        ' Query Principal
        supExecutaSQL("DROP VIEW DATAVIEW_LANCAMENTOPADRONIZADO", 128, glbDatabaseMvtoODBC)
        ' fugUltimoDiaExercicioSQL is evaluated now and its text is written into the view
        ' definition, so the view keeps that exercise's cutoff until it is rebuilt.
        If Not supExecutaSQL("CREATE VIEW DATAVIEW_LANCAMENTOPADRONIZADO AS " &
                             " SELECT *" &
                             $"   FROM {glbPrefixoPPA}PPA.dbo.PPALancamentoPadronizado PPALancamentoPadronizado" &
                             "  WHERE idSituacao = 0" &
                             "    AND dtVigencia = (SELECT MAX(dtVigencia) dtVigencia " &
                             $"                        FROM {glbPrefixoPPA}PPA.dbo.PPALancamentoPadronizado Vigencia" &
                             "                       WHERE Vigencia.idLancamento = PPALancamentoPadronizado.idLancamento" &
                             $"                         AND dtVigencia <= {fugUltimoDiaExercicioSQL()}" &
                             "                     )", 128, glbDatabaseMvtoODBC) Then
            fun_DATAVIEW_LANCAMENTOPADRONIZADO = False
            Exit Function
        End If

        'Configuracoes
        supExecutaSQL("DROP VIEW DATAVIEW_LANCAMENTOPADRONIZADO_CONFIGURACOES", 128, glbDatabaseMvtoODBC)
        ' Configuration rows are joined on both idLancamento and dtVigencia, so only the
        ' configurations of the version picked by the same rule as the main view are returned, and
        ' only configuration columns are selected.
        If Not supExecutaSQL("CREATE VIEW DATAVIEW_LANCAMENTOPADRONIZADO_CONFIGURACOES AS " &
                             " SELECT PPALancamentoPadronizadoConfiguracoes.*" &
                             $"   FROM {glbPrefixoPPA}PPA.dbo.PPALancamentoPadronizado PPALancamentoPadronizado" &
                             $"  INNER JOIN {glbPrefixoPPA}PPA.dbo.PPALancamentoPadronizadoConfiguracoes PPALancamentoPadronizadoConfiguracoes" &
                             "          ON (PPALancamentoPadronizado.idLancamento = PPALancamentoPadronizadoConfiguracoes.idLancamento AND" &
                             "              PPALancamentoPadronizado.dtVigencia = PPALancamentoPadronizadoConfiguracoes.dtVigencia)" &
                             "  WHERE PPALancamentoPadronizado.idSituacao = 0" &
                             "    AND PPALancamentoPadronizado.dtVigencia = (SELECT MAX(dtVigencia) dtVigencia " &
                             $"                                                 FROM {glbPrefixoPPA}PPA.dbo.PPALancamentoPadronizado Vigencia" &
                             "                                                WHERE Vigencia.idLancamento = PPALancamentoPadronizado.idLancamento" &
                             $"                                                  AND dtVigencia <= {fugUltimoDiaExercicioSQL()}" &
                             "                                              )", 128, glbDatabaseMvtoODBC) Then
            ' If this CREATE fails the main view has already been rebuilt, so the two views can be
            ' out of step until the next successful run.
            fun_DATAVIEW_LANCAMENTOPADRONIZADO = False
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Rebuilds a view that spreads each schedule movement of types 720, 721, 729, 740, 741, 742
    ''' and 743 into named value columns, with no table checks first. The inner query puts a row's
    ''' value (NULL taken as 0) only in the column for its own type and 0 in the rest, and nothing
    ''' is summed, so there is one output row per movement. A 720 row of 100 yields fixation 100 and
    ''' fixation reversal 0, while a 729 row of 50 yields 50 in both the fixation and the fixation
    ''' reversal columns, since type 729 is added to each.
    ''' </summary>
    Private Function funCriaViewQuerySaldoCronograma() As Boolean
        supExecutaSQL("DROP VIEW QuerySaldoCronogramaDesembolso", 128, glbDatabaseMvtoODBC)
        If Not supExecutaSQL("CREATE VIEW QuerySaldoCronogramaDesembolso AS " &
                             " SELECT cdUnidadeGestora, nrSequencia, dtMescronograma, dtMovimento, " &
                             "        cdOrgao, cdUnidade, cdDepartamento, cdGrupoDespesa, cdFonteRecurso, cdAplicacao," &
                             "        (vl720 + vl729) vlFixacaoDoCronogramaMes," &
                             "        vl740 vlLimitadoMes," &
                             "        vl742 vlRecompostoMes," &
                             "        (vl721 + vl729) vlEstornoFixacaoDoCronogramaMes," &
                             "        vl741 vlEstornoLimitadoMes," &
                             "        vl743 vlEstornoRecompostoMes" &
                             "  FROM (SELECT cdUnidadeGestora, nrSequencia, dtMescronograma, dtMovimento, " &
                             "               cdOrgao, cdUnidade, cdDepartamento, cdGrupoDespesa, cdFonteRecurso, cdAplicacao," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 720 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl720," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 721 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl721," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 729 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl729," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 740 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl740," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 741 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl741," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 742 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl742," &
                             "               CASE WHEN cdTipoMovimentoCronograma = 743 THEN COALESCE(vlMovimentoCronograma,0) ELSE 0 END AS vl743" &
                             "          FROM MovimentoCronograma" &
                             "         WHERE cdTipoMovimentoCronograma in (720, 721, 729, 740, 741, 742, 743)) a",
                             512, glbDatabaseMvtoODBC) Then
            ' Unlike the DROP, a failed CREATE is reported to the caller.
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the PPAContaCorrente view and the FC_PPAContaCorrente inline table function from one
    ''' SELECT text, built in two passes. Both read each account's latest occurrence and join it to
    ''' its financial product, bank account, bank and agency. The function differs only in limiting
    ''' the latest occurrence to a reference year. Nothing is built when PRODUTO_FINANCEIRO is
    ''' missing, or when fugExisteTabela already reports PPAContaCorrente present, so an existing
    ''' object is never replaced by this function.
    ''' </summary>
    Public Function fun_CriaViewPPAContaCorrente() As Boolean

        '####################################
        'CRIA VIEW PPAContaCorrente
        '####################################
        Dim strSQL As AutoStringBuilder

        If Not fugExisteTabela("PRODUTO_FINANCEIRO", glbDataBasePAODBC) Then
            Return True
        End If
        If fugExisteTabela("PPAContaCorrente", glbDataBasePAODBC) Then
            Return True
        End If

        ' Both objects are dropped before the loop and the results ignored, so the two CREATEs
        ' below start from a state where neither exists.
        supExecutaSQL("DROP VIEW PPAContaCorrente", 128, glbDataBasePAODBC)
        supExecutaSQL("DROP FUNCTION FC_PPAContaCorrente", 128, glbDataBasePAODBC)

        ' Pass 1 writes the view and pass 2 the function; the text differs only in its header, the
        ' year filter and the closing parenthesis, so column changes made here reach both.
        For numFuncao As Integer = 1 To 2

            If numFuncao = 1 Then
                strSQL = "CREATE VIEW PPAContaCorrente AS"
            Else
                ' An inline table function body must be a single parenthesized SELECT; the opening
                ' parenthesis here is matched by the one appended on pass 2 after the joins.
                strSQL = "CREATE FUNCTION dbo.FC_PPAContaCorrente(@dtAnoReferencia SMALLINT) RETURNS TABLE AS RETURN "
                strSQL &= "("
            End If

            strSQL &= " SELECT OCORRENCIA.cdContaContabil cdContaContabil, PlanoConta.cdUnidadeGestora cdUnidadeGestora,"
            strSQL &= " BANCO.cdBanco cdBanco, AGENCIA.cdAgencia cdAgencia, CONTA_BANCARIA.CONTA_CORRENTE cdContaCorrente,"
            strSQL &= " AGENCIA.dgAgencia dgAgencia, CONTA_BANCARIA.CONTA_CORRENTE_DIGITO dgContaCorrente,"
            strSQL &= " CONTA_BANCARIA.CODIGO_SEQUENCIA_CHEQUE idNumCheque, CONTA_BANCARIA.PROXIMO_CHEQUE nrProximoCheque,"
            ' NULL cheque form ids become 0, and the 'S' flags become 1 with every other value,
            ' NULL included, becoming 0, so consumers get non-null numeric columns.
            strSQL &= " IIF(CONTA_BANCARIA.ID_FORMULARIO_CHEQUE IS NULL,0,CONTA_BANCARIA.ID_FORMULARIO_CHEQUE) cdFormularioCheque,"
            strSQL &= " IIF(CONTA_BANCARIA.CONTA_CONVENIO = 'S',1,0) idContaConvenio,"
            strSQL &= " OCORRENCIA.cdUGVinculada cdUGVinculada, PlanoConta.cdContaContabilOriginal cdContaOriginal,"
            strSQL &= " PlanoConta.cdUGCriacao cdUGCriacao, PRODUTO_FINANCEIRO.TIPO_CONTA_CORRENTE idTipoContaCorrente,"
            strSQL &= " CONTA_BANCARIA.AGENCIA_TC cdAgenciaTC, CONTA_BANCARIA.CONTA_CORRENTE_TC cdContaCorrenteTC,"
            strSQL &= " OCORRENCIA.idOperacao idOperacao, PRODUTO_FINANCEIRO.DT_ABERTURA dtAberturaContaBancaria,"
            strSQL &= " IIF(CONTA_BANCARIA.CONTA_RECURSO_FEDERAL = 'S',1,0) ehContaRecursoFederal,"
            strSQL &= " PRODUTO_FINANCEIRO.ID_TIPO_APLICACAO_FINANCEIRA ID_TIPO_APLICACAO_FINANCEIRA,"
            strSQL &= " PRODUTO_FINANCEIRO.CD_FUNDO_INVESTIMENTO ID_FUNDO_INVESTIMENTO,"
            strSQL &= " CONTA_BANCARIA.NUMERO_CONVENIO nrConvenio,"
            strSQL &= " PRODUTO_FINANCEIRO.ID_TIPO_COMPLEMENTO_BANCARIO ID_TIPO_COMPLEMENTO_BANCARIO,"
            strSQL &= " PRODUTO_FINANCEIRO.ID ID_PRODUTO_FINANCEIRO"
            ' The derived table keeps, for each account, the occurrence row whose dtAlteracao
            ' equals that account's latest one; two rows sharing that latest date both survive and
            ' duplicate the account.
            strSQL &= " FROM (SELECT UG.cdContaContabil, "
            strSQL &= "              UG.ID_PRODUTO_FINANCEIRO,"
            strSQL &= "              UG.cdUGVinculada,"
            strSQL &= "              UG.idOperacao"
            strSQL &= $"	             FROM {glbPrefixoPPA}PPA.dbo.PPAPlanoContaOcorrencia UG"
            strSQL &= "              WHERE UG.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaOcorrencia Vigencia"
            strSQL &= "                                       WHERE Vigencia.cdContaContabil = UG.cdContaContabil"
            If numFuncao = 2 Then
                ' In the function only changes made up to the given year count, so if an account
                ' changed in year Y-1 and again in Y+1, FC_PPAContaCorrente(Y) returns the Y-1
                ' occurrence while the view returns the Y+1 one.
                strSQL &= "                                     AND YEAR(Vigencia.dtAlteracao) <= @dtAnoReferencia"
            End If
            strSQL &= "                                     )"
            strSQL &= "      ) OCORRENCIA"
            ' These are inner joins, so an account whose occurrence lacks a product, or whose
            ' product lacks a bank account, bank or agency, is left out of both objects.
            strSQL &= $" JOIN {glbPrefixoPPA}PPA.dbo.PPAPlanoConta PlanoConta ON PlanoConta.cdContaContabil = OCORRENCIA.cdContaContabil"
            strSQL &= $" JOIN {glbPrefixoPPA}PPA.dbo.PRODUTO_FINANCEIRO AS PRODUTO_FINANCEIRO ON PRODUTO_FINANCEIRO.ID = OCORRENCIA.ID_PRODUTO_FINANCEIRO"
            strSQL &= $" JOIN {glbPrefixoPPA}PPA.dbo.CONTA_BANCARIA AS CONTA_BANCARIA ON CONTA_BANCARIA.ID = PRODUTO_FINANCEIRO.ID_CONTA_BANCARIA"
            strSQL &= $" JOIN {glbPrefixoPPA}PPA.dbo.PPABANCO AS BANCO ON BANCO.ID = CONTA_BANCARIA.ID_BANCO"
            strSQL &= $" JOIN {glbPrefixoPPA}PPA.dbo.PPAAgencia AS AGENCIA ON AGENCIA.ID = CONTA_BANCARIA.ID_AGENCIA"

            If numFuncao = 2 Then
                strSQL &= ")"
            End If

            ' A failure on pass 1 returns at once, so the function is not created either.
            If Not supExecutaSQL(strSQL, 512, glbDataBasePAODBC) Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Rebuilds the extra-budgetary receipts view from SQL text produced by the balance service
    ''' instead of writing the query here, so its columns and logic follow whatever
    ''' ObterSQLIngressos returns for this filter.
    ''' </summary>
    Private Function Fun_DATAVIEW_Ingressos_TB() As Boolean
        ' Recupera os Dados Integrados com o Contabil
        Dim objBalancetedaCPServ As IBalanceteReceitaExtraServico = New BalanceteReceitaExtraServico(False)
        ' The filter covers the whole year, from the first day of month 1 to the last day of month
        ' 12, and sets CriandoViewTB so the service knows the text is meant for a view definition.
        Dim objFiltroBalanceteCPDTO = New BalanceteReceitaExtraFiltroDTO With {
            .ConsiderarEstorno = True,
            .ListarDespesas = True,
            .DataInicial = fugRetornaPrimeiroDiadoMes(1),
            .DataFinal = fugRetornaUltimoDiadoMes(12),
            .RelacaoUgs = "",
            .CriandoViewTB = True
        }

        supExecutaSQL("DROP VIEW DATAVIEW_BALANCETE_INGRESSOS_EXTRAORCAMENTARIOS_TB", 128,
                          glbDatabaseMvtoODBC)

        ' The service text is appended directly after "AS", so it must be a single SELECT
        ' statement for the CREATE VIEW to succeed.
        Dim strSQL As String = "CREATE VIEW DATAVIEW_BALANCETE_INGRESSOS_EXTRAORCAMENTARIOS_TB AS " & objBalancetedaCPServ.ObterSQLIngressos(objFiltroBalanceteCPDTO)

        If Not supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) Then
            ' As elsewhere, the DROP above has already run, so a failed CREATE leaves the view
            ' absent.
            Return False
        End If

        Return True
    End Function

End Module
