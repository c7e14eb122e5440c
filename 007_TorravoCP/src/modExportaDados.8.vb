' Keeps the chart of accounts in step during the yearly data update. It picks out invalid
' accounting accounts for deactivation, copies prior-year account occurrences and their funding
' sources into the current exercise, and re-saves child accounts whose inherited attributes differ
' from a parent. It also runs a no-op UPDATE over every PPAPlanoConta row, reports tax-group
' accounts that have no funding source, and imports the "Funcionamento" account links from a
' zipped export file. The routines share module globals such as glbExercicio, glbMascaraContabil
' and the database handles. Problems are appended to the caller's parTabMsgErro array through
' subAlimentaTabelaErro. Progress goes to an optional clsAtualizaInformacoes, whose partial bar is
' sized and then stepped once per record or step.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary
Partial Public Module modExportaDados

    ''' <summary>
    ''' Sends two candidate queries to funDesativaContasInvalidas and returns False at the first
    ''' that fails, so True means both passes succeeded. Each query builds a set T of flagged
    ''' accounts. It widens T through DATAVIEW_HIERARQUIA_PLANO_CONTA to the accounts listed under
    ''' each flagged one, then joins back to PPAPlanoConta and DATAVIEW_CONTA_CONTABIL so every
    ''' returned row has the full account columns.
    ''' </summary>
    Private Function funDesativaContaContabilInvalidaTCE(ByRef parTabMsgErro() As typMsgErroAtualiza, parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        ' An account lands in T when any one of three tests holds. It predates the exercise while
        ' a sibling under the same parent was altered this exercise with idOrigemConta 2. Or its
        ' level code length differs from the length of glbMascaraContabil. Or its nonzero parent
        ' code has no matching account. Example: with a 12-character mask, a level code of 10
        ' characters is flagged.
        If Not funDesativaContasInvalidas("" _
                & "SELECT DISTINCT " _
                & "       PCO.* " _
                & "       ,PC.* " _
                & "  FROM (SELECT PCO.cdContaContabil " _
                & "          FROM DATAVIEW_CONTA_CONTABIL PCO " _
                & "         WHERE (YEAR(PCO.dtAlteracao) < " & glbExercicio _
                & "                AND EXISTS (SELECT TOP 1 1 " _
                & "                              FROM DATAVIEW_CONTA_CONTABIL PCO2 " _
                & "                             WHERE PCO2.cdContaContabilPai = PCO.cdContaContabilPai " _
                & "                               AND YEAR(PCO2.dtAlteracao) = " & glbExercicio _
                & "                               AND PCO2.idOrigemConta = 2)) " _
                & "            OR (LEN(PCO.cdNivelContabil) <> " & VB6Methods.Len6(glbMascaraContabil) & ") " _
                & "            OR (PCO.cdContaContabilPai <> 0 " _
                & "                AND NOT EXISTS (SELECT TOP 1 1 " _
                & "                                  FROM DATAVIEW_CONTA_CONTABIL PAI " _
                & "                                 WHERE PAI.cdContaContabil = PCO.cdContaContabilPai))) T " _
                & "  JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA HPC " _
                & "    ON HPC.cdContaContabilPai = T.cdContaContabil " _
                & "  JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC " _
                & "    ON PC.cdContaContabil = HPC.cdContaContabil " _
                & "  JOIN DATAVIEW_CONTA_CONTABIL PCO " _
                & "    ON PCO.cdContaContabil = PC.cdContaContabil " _
            , parTabMsgErro, parAtualizaInformacoes) Then
            Return False
        End If

        ' The second pass flags analytical ('A') accounts that have an analytical child. The extra
        ' HPC condition drops the flagged account itself, so only the accounts listed beneath it
        ' are returned.
        If Not funDesativaContasInvalidas("" _
                & "SELECT DISTINCT " _
                & "       PCO.* " _
                & "       ,PC.* " _
                & "  FROM (SELECT PCO.cdContaContabil " _
                & "          FROM DATAVIEW_CONTA_CONTABIL PCO " _
                & "         WHERE PCO.idTipoConta = 'A' " _
                & "           AND EXISTS (SELECT TOP 1 1 " _
                & "                         FROM DATAVIEW_CONTA_CONTABIL FILHA " _
                & "                        WHERE FILHA.idTipoConta = 'A' " _
                & "                          AND FILHA.cdContaContabilPai = PCO.cdContaContabil)) T " _
                & "  JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA HPC " _
                & "    ON HPC.cdContaContabilPai = T.cdContaContabil " _
                & "   AND HPC.cdContaContabil <> T.cdContaContabil " _
                & "  JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC " _
                & "    ON PC.cdContaContabil = HPC.cdContaContabil " _
                & "  JOIN DATAVIEW_CONTA_CONTABIL PCO " _
                & "    ON PCO.cdContaContabil = PC.cdContaContabil " _
            , parTabMsgErro, parAtualizaInformacoes) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies every account occurrence dated before the exercise into a new occurrence dated 1
    ''' January of glbExercicio, processing rows in cdNivelContabil order. A failed Grava is only
    ''' logged and the loop moves on. A failure while refreshing inherited fields or copying funding
    ''' sources ends the routine with False, and rows already written stay written.
    ''' </summary>
    Private Function funReplicaContaContabilEntidade(ByRef parTabMsgErro() As typMsgErroAtualiza, parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean

        Dim strSQL As String = ""
        Dim cntContas As New SULibrary.clsContainer
        Dim lclObjBancoDados As New clsObjBancoDados
        Dim lclPlanoConta As New clsPlanoConta
        Dim lclAviso As String = ""
        Dim objPlanoContaFonteRecursoServico As New PlanoContaFonteRecursoServico

        ' The cache must be loaded before the loop, because each row's cdAplicacao is translated
        ' through CacheCadastros.
        CacheCadastros.InicializaCache()
        'Localiza contas no exercício anterior
        strSQL = ""
        strSQL = strSQL & "SELECT PCO.* "
        strSQL = strSQL & "       ,PC.* "
        strSQL = strSQL & "  FROM DATAVIEW_CONTA_CONTABIL PCO "
        strSQL = strSQL & "  JOIN " & modConstantesGerais.glbPrefixoPPA & "PPA.dbo.PPAPlanoConta PC "
        strSQL = strSQL & "    ON PC.cdContaContabil = PCO.cdContaContabil "
        strSQL = strSQL & " WHERE YEAR(PCO.dtAlteracao) < " & glbExercicio
        strSQL = strSQL & " ORDER BY PC.cdNivelContabil "

        ' If the query cannot be loaded, the routine returns False without adding anything to
        ' parTabMsgErro.
        If Not cntContas.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
            Return False
        End If

        ' The same lclPlanoConta is reused for every row, so setting this flag once covers the
        ' whole loop.
        lclPlanoConta.OcorrenciaObjNegocio.EhAtualizaDados = True

        Do While Not cntContas.EOF

            ' Setup happens on the first row only. It binds lclObjBancoDados to lclPlanoConta and
            ' sizes the bar to the row count. With no rows, nothing is bound and the routine
            ' returns True.
            If cntContas.Index = 1 Then
                lclObjBancoDados.Inicializar(lclPlanoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO)

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(cntContas.Count, "Replicando Contas Contábeis da entidade")
                End If

            End If

            ' The query returns PCO.* and PC.* in one row, so both the base record and the
            ' occurrence record are filled from the same container position.
            lclObjBancoDados.Dados.LoadRecordFromContainer(cntContas)
            lclPlanoConta.OcorrenciaObjBD.Dados.LoadRecordFromContainer(cntContas)

            ' The copied occurrence drops the source row's id and is given idOrigemConta 3 before
            ' it is saved.
            lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("idPlanoContaOcorrencia").AsInteger = 0
            lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("idOrigemConta").AsInteger = 3
            ' The date must be set before the next line, which reads its year to map cdAplicacao
            ' into the exercise. Doing these two steps the other way round would map the code
            ' using the old occurrence's year.
            lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = VB6Methods.CDate6("01/01/" & glbExercicio)
            lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("cdAplicacao").AsInteger = CacheCadastros.ObterIDCodigoAplicacaoExercicioAPartirID(lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("cdAplicacao").AsInteger, Year(lclPlanoConta.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate))

            ' Inherited fields are refreshed from the parent on the occurrence record before
            ' saving. A failure aborts the whole replication.
            If Not fugAtualizaCamposContaContabilHerdadosPai(lclPlanoConta.OcorrenciaObjBD.Dados) Then
                Return False
            End If

            lclAviso = ""
            ' A save failure is logged with the account code and Grava's warning at level 1.
            ' Funding sources are still copied for that account.
            If Not lclObjBancoDados.Grava(False, lclAviso) Then
                subAlimentaTabelaErro("Não foi possível replicar a Conta Contábil " & lclObjBancoDados.Dados.FieldByName("cdContaContabil").AsInteger & " da entidade. " & lclAviso, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
            End If

            'replica os fontes de recurso
            If Not objPlanoContaFonteRecursoServico.CopiarFontes(cntContas.FieldByName("cdContaContabil").AsInteger, cntContas.FieldByName("dtAlteracao").AsDate, VB6Methods.CDate6("01/01/" & glbExercicio)) Then
                ' Sources are copied from the container's original dtAlteracao, not from the
                ' overwritten field, to 1 January of the exercise. A failure here ends the routine
                ' with False.
                Return False
            End If

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            ' Both working records are deleted and re-inserted after each row, before the
            ' container advances to the next one.
            lclObjBancoDados.Dados.Delete()
            lclPlanoConta.OcorrenciaObjBD.Dados.Delete()
            lclObjBancoDados.Dados.Insert()
            lclPlanoConta.OcorrenciaObjBD.Dados.Insert()

            cntContas.MoveNext()
        Loop

        Return True

    End Function

    ''' <summary>
    '''   Replica os fontes de recursos das contas contábeis da entidade para o TCE, porque no sistema não
    '''   é obrigatório para retenções Ex.: IR.
    ''' </summary>
    Private Function funReplicaFonteDeRecursosContasTCE(ByRef parTabMsgErro() As typMsgErroAtualiza, parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean
        ' Picks previous-exercise accounts that are active, analytical, of origin "incluida" and
        ' linked to at least one funding source. It copies their sources to 1 January of the
        ' current exercise. Because the join with the link table has no DISTINCT, an account with
        ' several linked sources appears once per link, and CopiarFontes is called for each of
        ' those rows. Load and copy failures are passed to sugRepassaMensagemExcecao. Any
        ' exception is forwarded from the Catch, which returns False.
        Dim strSQL As String = ""
        Dim cntContas As New SULibrary.clsContainer
        Dim planoContaFonteRecursoServico As New PlanoContaFonteRecursoServico

        Try
            CacheCadastros.InicializaCache()

            strSQL += " SELECT cdcontacontabil "
            strSQL += " 	  ,dtAlteracao "
            strSQL += " FROM PPAPlanoContaOcorrencia "
            strSQL += " INNER JOIN PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO "
            strSQL += "      ON PPAPlanoContaOcorrencia.idPlanoContaOcorrencia = PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO.ID_PLANO_CONTA_OCORRENCIA "
            ' The previous year is glbExercicio - 1, for example 2024 becomes 2023. The same year
            ' filter is repeated in the correlated subquery below.
            strSQL += " WHERE YEAR(dtAlteracao) = " & glbExercicio - 1
            strSQL += "   AND idOrigemConta = " & enuOrigemContaContábil.incluida
            strSQL += "   AND idSituacao = " & enuSituacaoRegistro.ativo
            strSQL += "   AND idTipoConta = 'A' "
            ' The subquery keeps only the occurrence whose dtAlteracao equals that account's
            ' latest date within the year, so older occurrences from the same year are skipped.
            strSQL += "   AND dtAlteracao = ( "
            strSQL += " 		SELECT MAX(dtAlteracao) "
            strSQL += " 		FROM PPAPlanoContaOcorrencia PPAPCO "
            strSQL += " 		WHERE PPAPlanoContaOcorrencia.cdContaContabil = PPAPCO.cdContaContabil "
            strSQL += "           AND YEAR(dtAlteracao) = " & glbExercicio - 1
            strSQL += " 		) "
            strSQL += " ORDER BY cdContaContabil"

            If Not cntContas.LoadFromSQL(strSQL, glbDataBasePAODBC, 0, False) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível buscar os dados da tabela PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO.")
            End If

            While Not cntContas.EOF
                If Not planoContaFonteRecursoServico.CopiarFontes(cntContas.FieldByName("cdContaContabil").AsInteger, cntContas.FieldByName("dtAlteracao").AsDate, VB6Methods.CDate6("01/01/" & glbExercicio)) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível copiar Fontes de Recursos tabela PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO.")
                End If

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                End If

                cntContas.MoveNext()
            End While

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-saves accounts whose inherited attributes no longer match, running each through
    ''' fugAtualizaCamposContaContabilHerdadosPai and Grava. As in the replication routine, save
    ''' failures are logged and the loop continues, while an inheritance failure returns False. The
    ''' queries read the TODA_SITUACAO views, so the selection is not limited to active accounts.
    ''' </summary>
    Private Function funAtualizaContaContabilEntidade(ByRef parTabMsgErro() As typMsgErroAtualiza, parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean

        Dim cntContas As New SULibrary.clsContainer
        Dim lclObjBancoDados As New clsObjBancoDados
        Dim lclPlanoConta As New clsPlanoConta
        Dim lclAviso As String = ""
        Dim strSQL As String

        'Localiza divergenVINDAS da conta pai
        strSQL = ""
        ' PCO is any account listed under an ancestor CC. CC must belong to T, and PAI is CC's own
        ' parent. So each row returned is an account with base origin 'N' where at least one
        ' attribute differs from the parent of its altered ancestor.
        strSQL = strSQL & "SELECT PCO.* "
        strSQL = strSQL & "  FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PCO "
        strSQL = strSQL & "  JOIN DATAVIEW_HIERARQUIA_PLANO_CONTA HPC "
        strSQL = strSQL & "    ON HPC.cdContaContabil = PCO.cdContaContabil "
        strSQL = strSQL & "  JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC "
        strSQL = strSQL & "    ON CC.cdContaContabil = HPC.cdContaContabilPai "
        strSQL = strSQL & "  JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO PAI "
        strSQL = strSQL & "    ON PAI.cdContaContabil = CC.cdContaContabilPai "
        strSQL = strSQL & "  JOIN (SELECT CC2.cdContaContabil "
        strSQL = strSQL & "          FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO CC2 "
        ' T holds altered accounts with base origin 'N'. Each has a parent in
        ' DATAVIEW_CONTA_CONTABIL that is either included, or altered with base origin 'S', and
        ' dated no later than the child.
        strSQL = strSQL & "         WHERE CC2.idOrigemConta = " & enuOrigemContaContábil.alterada
        strSQL = strSQL & "           AND CC2.idBaseOrigem = 'N' "
        strSQL = strSQL & "           AND EXISTS (SELECT TOP 1 1 "
        strSQL = strSQL & "                         FROM DATAVIEW_CONTA_CONTABIL PAI "
        strSQL = strSQL & "                        WHERE PAI.cdContaContabil = CC2.cdContaContabilPai "
        strSQL = strSQL & "                          AND (PAI.idOrigemConta = " & enuOrigemContaContábil.incluida & " OR (PAI.idOrigemConta = " & enuOrigemContaContábil.alterada & " AND PAI.idBaseOrigem = 'S')) "
        strSQL = strSQL & "                          AND PAI.dtAlteracao <= CC2.dtAlteracao)) T"
        strSQL = strSQL & "    ON T.cdContaContabil = HPC.cdContaContabilPai "
        strSQL = strSQL & " WHERE PCO.idBaseOrigem = 'N' "
        ' Any single differing attribute selects the row. The inversion field is compared only
        ' when the parent's flagiIdInversaoSaldoCorrente is 'N'.
        strSQL = strSQL & "   AND (PAI.idSistemaConta <> PCO.idSistemaConta "
        strSQL = strSQL & "         OR PAI.idSubSistemaConta <> PCO.idSubSistemaConta "
        strSQL = strSQL & "         OR PAI.idIndicadorSuperavit <> PCO.idIndicadorSuperavit "
        strSQL = strSQL & "         OR PAI.idNaturezaSaldo <> PCO.idNaturezaSaldo "
        strSQL = strSQL & "         OR PAI.idVariacaoSaldo <> PCO.idVariacaoSaldo "
        strSQL = strSQL & "         OR PAI.cdEncerramento <> PCO.cdEncerramento "
        strSQL = strSQL & "         OR PAI.idFrequenciaMovimentacao <> PCO.idFrequenciaMovimentacao "
        strSQL = strSQL & "         OR PAI.idTipoMovimentacao <> PCO.idTipoMovimentacao "
        strSQL = strSQL & "         OR PAI.idContaCorrente <> PCO.idContaCorrente "
        strSQL = strSQL & "         OR PAI.idEventoPadrao <> PCO.idEventoPadrao "
        strSQL = strSQL & "         OR (PAI.flagiIdInversaoSaldoCorrente = 'N' and PAI.idInversaoSaldoCorrente <> PCO.idInversaoSaldoCorrente)) "
        strSQL = strSQL & " ORDER BY cdNivelContabil "

        If Not cntContas.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
            Return False
        End If

        Do While Not cntContas.EOF

            If cntContas.Index = 1 Then
                lclObjBancoDados.Inicializar(lclPlanoConta, GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO)
                ' Unlike the replication routine, this pass lets Grava save records with null
                ' fields, for every row.
                lclObjBancoDados.PermiteCamposNulos = True

                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(cntContas.Count, "Atualizando Contas Contábeis da entidade")
                End If

            End If

            lclObjBancoDados.Dados.LoadRecordFromContainer(cntContas)
            ' The update flag is set again on every row here, before the occurrence record is
            ' loaded.
            lclPlanoConta.OcorrenciaObjNegocio.EhAtualizaDados = True
            lclPlanoConta.OcorrenciaObjBD.Dados.LoadRecordFromContainer(cntContas)

            If Not fugAtualizaCamposContaContabilHerdadosPai(lclPlanoConta.OcorrenciaObjBD.Dados) Then
                Return False
            End If

            lclAviso = ""
            If Not lclObjBancoDados.Grava(False, lclAviso) Then
                subAlimentaTabelaErro("Não foi possível atualizar a Conta Contábil " & lclObjBancoDados.Dados.FieldByName("cdContaContabil").AsInteger & " da entidade. " & lclAviso, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
            End If

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            lclObjBancoDados.Dados.Delete()
            lclPlanoConta.OcorrenciaObjBD.Dados.Delete()
            lclObjBancoDados.Dados.Insert()
            lclPlanoConta.OcorrenciaObjBD.Dados.Insert()

            cntContas.MoveNext()

        Loop

        Return True

    End Function

    ''' <summary>
    '''   Atualiza hierarquia contábil (FMHierarquia)
    ''' </summary>
    ''' <param name="parAtualizaInformacoes">Indica o objeto manipulador da barra de status</param>
    Private Sub subAtualizaHierarquia(Optional parAtualizaInformacoes As clsAtualizaInformacoes = Nothing)

        ' Reads every PPAPlanoConta row in cdNivelContabil order and issues, for each, an UPDATE
        ' that sets cdUnidadeGestora to its own value. No column value changes, but each row is
        ' written once. The first failing UPDATE ends the routine quietly with Exit Sub. The outer
        ' branch runs only when the select call reports success.
        Dim rstRecordSet As DAORecordset

        Dim lngQtdRegistros As Integer
        Dim shtPercentualAnterior As Short
        Dim shtPercentualAtual As Short

        If (Not supCreateRecordset(" " _
                & "   select cdunidadegestora , cdcontacontabil " _
                & "     from PPAPlanoConta  " _
                & "    order by cdNivelContabil" _
            , 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstRecordSet)) = 0 Then

            If Not rstRecordSet.EOF Then

                ' The row count is taken as the position reached after MoveLast, and then the
                ' recordset is rewound for the loop.
                rstRecordSet.MoveLast()
                lngQtdRegistros = rstRecordSet.AbsolutePosition
                rstRecordSet.MoveFirst()

                If Not parAtualizaInformacoes Is Nothing Then
                    ' The bar is sized to 100 steps rather than to the row count. The loop steps
                    ' it only when the whole-number percentage changes.
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(100, "Atualizando hierarquia do Plano de Contas")
                End If

                Do While Not rstRecordSet.EOF

                    ' Int truncates the percentage. With 250 rows, roughly every 2 or 3 rows raise
                    ' it by one, giving one step each. The first step needs the percentage to
                    ' leave 0, because shtPercentualAnterior starts at 0.
                    shtPercentualAtual = Int(rstRecordSet.AbsolutePosition / lngQtdRegistros * 100)
                    If shtPercentualAnterior <> shtPercentualAtual Then
                        shtPercentualAnterior = shtPercentualAtual

                        If Not parAtualizaInformacoes Is Nothing Then
                            parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If

                    End If

                    If Not supCreateRecordset("" _
                            & " " _
                            & " UPDATE PPAPlanoConta SET cdUnidadeGestora = cdUnidadeGestora" _
                            & "  where cdunidadeGestora = " & rstRecordSet.Fields("cdunidadeGestora").Value & " " _
                            & "    and cdcontacontabil = " & rstRecordSet.Fields("cdcontacontabil").Value & " " _
                        , 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpDynaset, glbPlataforma) Then

                        Exit Sub

                    End If

                    rstRecordSet.MoveNext()

                Loop

            End If

            rstRecordSet.Close()

        End If

    End Sub

    ''' <summary>
    '''   Identifica as contas configuradas como tributos nas contas possíveis de serem usadas como orçamento.
    ''' </summary>
    ''' <remarks>
    ''' O exame é feito para cada conta são tributo e sem fonte de recurso cadastrada no exercício.
    ''' </remarks>
    Private Sub subContaContabilComGrupoAssuntoFonteRecurso(parPlanoContaOcorrencia As SULibrary.clsContainer, ByRef parTabMsgErro() As typMsgErroAtualiza)

        ' Lists active analytical accounts from parPlanoContaOcorrencia that have cdFonteRecurso 0
        ' and belong to the Tributo subject group. Each one becomes a fixed-width message at level
        ' 2. The routine exits with no message when the container is empty, when a query fails, or
        ' when the group has no accounts. Otherwise it leaves parPlanoContaOcorrencia at EOF.
        Dim strMsgErro As String = ""
        Dim strSQL As String = ""
        Dim cntAuxiliar1 As New SULibrary.clsContainer
        Dim lclFontesCadastradas As String = ""
        Dim rstFonteRecurso As DAORecordset

        If parPlanoContaOcorrencia.Count = 0 Then
            Return
        End If

        parPlanoContaOcorrencia.MoveFirst()

        strSQL = "SELECT 1 FROM QueryFonteRecurso WHERE cdFonteRecurso = 0"
        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rstFonteRecurso) Then
            Return
        End If

        ' If QueryFonteRecurso already holds a source with code 0, the whole check is skipped and
        ' the recordset is closed first.
        If Not rstFonteRecurso.EOF Then rstFonteRecurso.Close() : Return

        strSQL = ""
        strSQL = strSQL & "SELECT cdContaContabil "
        strSQL = strSQL & "  FROM DATAVIEW_GRUPO_ASSUNTO "
        strSQL = strSQL & " WHERE cdGrupoAssunto = " & enuGrupoAssunto.Tributo

        If Not cntAuxiliar1.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
            Return
        End If

        If cntAuxiliar1.EOF Then
            Return
        End If

        ' Joining with ';' delimiters lets InStr match whole codes only. With the list ";12;123;",
        ' account 12 matches ";12;" and never falsely matches inside 123.
        lclFontesCadastradas = ";" & cntAuxiliar1.FieldByName("cdContaContabil").Join(";") & ";"

        Do While Not parPlanoContaOcorrencia.EOF

            If parPlanoContaOcorrencia.FieldByName("idTipoConta").AsString = "A" And parPlanoContaOcorrencia.FieldByName("cdFonteRecurso").AsInteger = 0 And parPlanoContaOcorrencia.FieldByName("idSituacao").AsInteger = enuSituacaoRegistro.ativo Then

                If InStr(lclFontesCadastradas, ";" & parPlanoContaOcorrencia.FieldByName("cdContaContabil").AsInteger & ";") > 0 Then
                    strMsgErro = ""
                    ' Codes shorter than six characters are left-padded with spaces. "#####0" adds
                    ' no leading zeros, so code 4521 becomes two spaces plus "4521", aligning the
                    ' column at width 6.
                    If VB6Methods.Len6(parPlanoContaOcorrencia.FieldByName("cdContaContabil").AsString) < 6 Then
                        strMsgErro = Space(6 - VB6Methods.Len6(parPlanoContaOcorrencia.FieldByName("cdContaContabil").AsString))
                    End If
                    ' The line is laid out as: code, one space, level code, five spaces, the
                    ' description padded or cut to 30 characters, six spaces, the source code,
                    ' twelve spaces, then the occurrence date.
                    strMsgErro = strMsgErro & VB6Methods.Format6(parPlanoContaOcorrencia.FieldByName("cdContaContabil").AsInteger, "#####0", 0, 0) & Space(1) & parPlanoContaOcorrencia.FieldByName("cdNivelContabil").AsString & Space(5) & Left(parPlanoContaOcorrencia.FieldByName("dsConta").AsString & Space(30), 30) & Space(6) & VB6Methods.Format6(parPlanoContaOcorrencia.FieldByName("cdFonteRecurso").AsInteger, "####0", 0, 0) & Space(12) & parPlanoContaOcorrencia.FieldByName("dtAlteracao").AsDate

                    subAlimentaTabelaErro(strMsgErro, enuFuncionalidade.enuFunPlanoContasFonteRecurso, parTabMsgErro, 2)
                End If

            End If

            parPlanoContaOcorrencia.MoveNext()
        Loop

    End Sub

    'Criada Função para lançamento do Plano de Contas - Funcionamento.
    Private Function funImportaPlanoContaFuncionamento(ByVal parEhFuncionamentoExecao As Boolean,
                                                       ByVal parArquivoZIP As SULibrary.clsZIP,
                                                       ByVal parListaTabelas As SULibrary.clsContainer,
                                                       ByVal parArquivoOrigem As String,
                                                       ByRef parTabMsgErro() As typMsgErroAtualiza,
                                               ByVal parMascaraNivel As String,
                                               Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        ' Extracts the table named by parListaTabelas as an .expdad file into parArquivoOrigem and
        ' loads it into a working container. It resolves each row's level codes to cdContaContabil
        ' values in PPAPlanoConta and removes the existing links for that account. It then inserts
        ' all working rows in one batch with generated ids. parEhFuncionamentoExecao switches
        ' every step between PPAPlanoContaFuncionamento and its Exc table.
        Dim rstNivelContabil As New SULibrary.clsContainer
        Dim cntPlanoContaFuncionamentoTrabalho As New clsContainerDB
        Dim cntPlanoContaFuncionamento As New clsContainerDB

        Dim lngCdContaContabil As Integer
        Dim lngCdContaContabilVinculada As Integer

        'Open Container
        cntPlanoContaFuncionamentoTrabalho.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, CType(parListaTabelas.FieldByName("idDataBase").AsInteger, GARMETIX.Financeira.Dominio.enuBancoFinanceira), TipoParametro.qryPermiteCruzamento)

        'criar campos de trabalho
        cntPlanoContaFuncionamentoTrabalho.Data.AddField("cdNivelContabil", SULibrary.enuContainerDataType.TypeString)
        ' These two string fields carry the level codes read from the file. They are looked up in
        ' PPAPlanoConta inside the loop.
        cntPlanoContaFuncionamentoTrabalho.Data.AddField("cdNivelContabilVinculada", SULibrary.enuContainerDataType.TypeString)

        'Extrai o arquivo .dad
        parArquivoZIP.Extrai(parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad")

        'Carrega o arquivo
        If Not cntPlanoContaFuncionamentoTrabalho.Data.LoadXML(parArquivoOrigem & "\" & parListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then
            ' A file that fails to load is treated as nothing to import. The routine returns True
            ' and logs nothing.
            Return True
        End If

        ' Masks are corrected before the loop because the lookups below compare cdNivelContabil as
        ' exact text.
        subCorrigeMascaraNivel(cntPlanoContaFuncionamentoTrabalho, parMascaraNivel,,)
        cntPlanoContaFuncionamentoTrabalho.Data.MoveFirst()

        If Not parAtualizaInformacoes Is Nothing Then
            parAtualizaInformacoes.subSetMaxProgressBarParcial(cntPlanoContaFuncionamentoTrabalho.Data.Count, "Atualizando Plano de Contas - Funcionamento")
        End If

        Do While Not cntPlanoContaFuncionamentoTrabalho.Data.EOF

            'Aqui coloquei como padrão o AutoNew, porém com a condição deixei ou não como null
            VB6SpecialMethods.AutoNew6(rstNivelContabil)

            'Obtem codigo conta contabil
            'Aqui também deixei com AutoNew, porém os dados vem de uma tabela da PA, então configurei como exceções de cada módulo
            CarregaSQL_PA("SELECT cdContaContabil FROM PPAPlanoConta" _
                                & " WHERE cdNivelContabil = " & funSQLAjustaString(cntPlanoContaFuncionamentoTrabalho.Item("cdNivelContabil").AsString),
                          rstNivelContabil, False)

            ' A level code that cannot be resolved is reported at level 1 only for exercises
            ' before 2016. From 2016 on it is passed over silently, both here and for the linked
            ' account.
            If Not rstNivelContabil.EOF Then
                lngCdContaContabil = rstNivelContabil.FieldByName("cdContaContabil").AsInteger

                'Alterei os campo para centralização.
                'Obtem codigo conta contabil vinculada
                If parEhFuncionamentoExecao Then
                    ' In exception mode, the linked account comes straight from the file's
                    ' cdContaContabilVinculadaExc, with no level lookup.
                    lngCdContaContabilVinculada = cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("cdContaContabilVinculadaExc").AsInteger
                Else

                    rstNivelContabil = Nothing
                    'Deixei como null nesse caso, dessa vez os dados vem da PA, então centralizei o tratamento de erro na exceção
                    If CBool(Trim(cntPlanoContaFuncionamentoTrabalho.Item("cdNivelContabilVinculada").AsString = "")) Then

                        'Não necessita vincular
                        Return True
                    Else
                        VB6SpecialMethods.AutoNew6(rstNivelContabil)
                        CarregaSQL_PA("SELECT cdContaContabil FROM PPAPlanoConta" _
                                            & " WHERE cdNivelContabil = " & funSQLAjustaString(cntPlanoContaFuncionamentoTrabalho.Item("cdNivelContabilVinculada").AsString),
                                      rstNivelContabil, False)
                        If Not rstNivelContabil.EOF Then
                            'Obtem codigo da conta contabil vinculada
                            lngCdContaContabilVinculada = rstNivelContabil.FieldByName("cdContaContabil").AsInteger
                        Else
                            If glbExercicio < 2016 Then
                                glfMsg = "Conta Contábil " & cntPlanoContaFuncionamentoTrabalho.Item("cdNivelContabilVinculada").AsString & " não cadastrada."
                                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                            End If
                        End If
                    End If
                End If
            Else
                If glbExercicio < 2016 Then
                    glfMsg = "Conta Contábil " & cntPlanoContaFuncionamentoTrabalho.Item("cdNivelContabil").AsString & " não cadastrada."
                    subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunPlanoContas, parTabMsgErro, 1)
                End If
            End If
            ' The lookup container is released here and recreated at the start of the next row by
            ' AutoNew6.
            rstNivelContabil = Nothing

            'preparar para inclusao
            If Not parEhFuncionamentoExecao Then
                ' In regular mode the row's id is zeroed and existing funcionamento rows for the
                ' account are deleted. The resolved account and linked codes are then written into
                ' the working row for the batch insert.
                cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("idPlanocontafuncionamento").AsInteger = 0
                If Not supCreateRecordset("DELETE FROM PPAPlanoContaFuncionamento WHERE cdContaContabil = " & lngCdContaContabil,
                                      0,
                                      glbDataBasePA,
                                      glbDataBasePAODBC,
                                      TipoRecordset.snpDynaset,
                                      glbPlataforma) Then
                    Return False
                End If
                cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("cdContaContabil").AsInteger = lngCdContaContabil
                cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("cdContaContabilVinculada").AsInteger = lngCdContaContabilVinculada
            Else
                cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("idPlanocontafuncionamentoExc").AsInteger = 0
                ' Exception rows are deleted through their parent funcionamento rows for the
                ' account, because the Exc table is keyed by idPlanoContaFuncionamento.
                If Not supCreateRecordset("DELETE FROM PPAPlanoContaFuncionamentoExc WHERE idPlanoContaFuncionamento IN (SELECT idPlanocontafuncionamento FROM ppaplanocontafuncionamento" &
                                      " WHERE cdContaContabil = " & lngCdContaContabil & ")",
                                      0,
                                      glbDataBasePA,
                                      glbDataBasePAODBC,
                                      TipoRecordset.snpDynaset,
                                      glbPlataforma) Then
                    Return False
                End If
                cntPlanoContaFuncionamentoTrabalho.Data.FieldByName("cdContaContabilVinculadaExc").AsInteger = lngCdContaContabilVinculada
            End If

            'barra de progresso
            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If
            cntPlanoContaFuncionamentoTrabalho.Data.MoveNext()
        Loop

        'prepara gravacao
        cntPlanoContaFuncionamento.Inicializar(parListaTabelas.FieldByName("nmTabela").AsString, CType(parListaTabelas.FieldByName("idDataBase").AsInteger, GARMETIX.Financeira.Dominio.enuBancoFinanceira), TipoParametro.qryPermiteCruzamento)

        ' The key chosen here is the same id field that was zeroed in the loop. With GeraId set,
        ' the batch insert generates a new value for each row.
        If Not parEhFuncionamentoExecao Then
            cntPlanoContaFuncionamento.CamposChave = "idPlanoContaFuncionamento"
        Else
            cntPlanoContaFuncionamento.CamposChave = "idPlanoContaFuncionamentoExc"
        End If

        cntPlanoContaFuncionamento.Servico = enumContainerDBServico.enuInsert
        cntPlanoContaFuncionamento.GeraId = True
        cntPlanoContaFuncionamento.Data.LoadFromContainer(cntPlanoContaFuncionamentoTrabalho.Data, "", False)

        ' The insert runs once for all rows. A failure returns False, and by that point the
        ' deletes issued in the loop have already run.
        If Not cntPlanoContaFuncionamento.Executar() Then
            Return False
        End If

        rstNivelContabil = Nothing
        cntPlanoContaFuncionamentoTrabalho = Nothing
        cntPlanoContaFuncionamento = Nothing
        Return True
    End Function

End Module
