' Runs the conference rules VC58 to VC61. Each one finds the records that break its rule, using a
' SQL query or, for VC60, a service. Every funValidate_VCnn follows the same pattern. With no
' container, it records a per-unit pass/fail through subGravaValidacaoResultadoUG. With a
' container, it loads the offending rows into it instead. A rule returns True only when nothing
' offends, and a failed query in VC58, VC59 or VC61 returns False before anything is recorded. The
' globals for month, unit group, PPA database prefix and connection must be set before any rule
' runs.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports JALVIVIK.Xbrl.Importador
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsValidacoesConferencias

#Region "Delegates"

    ''' <summary>
    ''' Both parameters are ByRef, so a handler can rewrite the rule id and description, and the
    ''' code raising the event reads back the changed values.
    ''' </summary>
    Public Delegate Sub AoDetalharRegraEventHandler(ByRef parIdRegra As String, ByRef pardsRegra As String)
    ''' <summary>
    ''' Has the same signature as the detail delegate, so one handler method can be attached to both
    ''' events.
    ''' </summary>
    Public Delegate Sub AoExecutarRegraEventHandler(ByRef parIdRegra As String, ByRef pardsRegra As String)


#End Region

#Region "Enumeracoes"

    ''' <summary>
    ''' Values 42 to 61 match the number of the funValidate_VCnn that checks the rule, as with 58 to
    ''' 61 below. An alias is given the same integer, so a comparison or Select Case on either name
    ''' matches the same rule.
    ''' </summary>
    Private Enum enuValidacoes As System.Int32
        RegistroDepreciacaoPP = 42
        TipoInstituicaoCredora = 43
        RelacionamentoDestinacaoRecursos = 44
        AjusteSaldosCorrentesDotacaoUtilizada = 45
        RelacionamentoPlanoContasMSC = 46
        ValidaSaldoDisponivel = 47
        ValidaMovimentacaoReceita = 48
        ValidaMovimentacaoDespesa = 49
        ValidaBaseCliente = 50
        ValidaSaldoCreditoNivelContabilEmpALiquidar = 51
        ValidaSaldoCreditoNivelContabilEmpAPagar = 52
        ValidaSaldoCreditoNivelContabilConsignacoes = 53
        ValidaSaldoCreditoNivelContabilEmpEmLiquidacao = 54
        ValidaSaldosMSC = 55
        ValidaSaldoContabilZeroSaldoCorrenteDiferenteZero = 56
        ValidaMSC107XTipoDespesaMDEASPS = 57
        ''' <summary>
        ''' Also reached through the alias AjustaSaldosCorrentesValidaFontesFisiscaisSP at the end
        ''' of the enum, so both names store and compare 45.
        ''' </summary>
        ValidaSaldoCorrenteContaBancaria = 58
        ValidaRelacionamentoDespesaSaudeEducacao = 59
        ValidaSaldoCorrenteDisponibilidadeExtraorcamentaria = 60
        ValidaCronogramaDesembolso = 61
    ' Other names callers give these members (the registration texts and the funValidate_VCnn bodies agree)
        DepreciacaoGarmetixPp = RegistroDepreciacaoPP
        RelacionamentoDestinacaoRecurso = RelacionamentoDestinacaoRecursos
        RelacionamentoPlanoDeContasDaMSC = RelacionamentoPlanoContasMSC
        NaturezaDaReceitaDesativadaComMovimentacao = ValidaMovimentacaoReceita
        NaturezaDaDespesaDesativadaComMovimentacao = ValidaMovimentacaoDespesa
        ValidacaoIntegridadeBase = ValidaBaseCliente
        ConciliacaoDDR8211 = ValidaSaldoCreditoNivelContabilEmpALiquidar
        ConciliacaoDDR8213 = ValidaSaldoCreditoNivelContabilEmpAPagar
        ConciliacaoDDR8213_2Ord = ValidaSaldoCreditoNivelContabilConsignacoes
        ConciliacaoDDR82121 = ValidaSaldoCreditoNivelContabilEmpEmLiquidacao
    ' Rules VC01 to VC41, numbered in the order CadastrarRegrasIniciais registers them (the order it keeps for
    ' 42 to 61 above); each funValidate_VCnn body checks what its rule's text says
        AtualizacaoDoPlanoDeContas = 1
        Convenios = 2
        ReservasDeSaldo = 3
        EncerramentoEmpenhosInscritosRestosEntreExercicios = 4
        SaldoAnterior = 5
        DisponibilidadeFinanceiraAClassificar = 6
        SaldosIdenticos = 7
        EncerramentoEmpenhosInscritosRestosProcessadosEntreExercicios = 8
        EmpenhosXContratos = 9
        EmpenhosGlobaisEEstimativos = 10
        EmpenhosRecursosAntecipados = 11
        IntegracaoCMPP = 12
        SaldoAtual = 13
        EncerramentoMes13 = 14
        EncerramentoMes14 = 15
        NaturezaDoSaldo = 16
        SaldoEmpenhosDeRestos = 17
        DividaConsolidada = 18
        SaldoOrcamentarioPorDestinacaoRecurso = 19
        OrdensBancariasEmitidas = 20
        ContasEncerradas = 21
        AtualizacaoParcialGP = 22
        SaldosCorrentesInvertidos = 23
        IdentificadorSuperavitFinanceirodasContas = 24
        BloqueioGarmetixAr = 25
        IntegridadeMovimentosDDR = 26
        BalancoFinanceiroIgualdadeEntreRegistros2016 = 27
        BalancoPatrimonialIgualdadeEntreRegistros2016 = 28
        DemonstracaoFluxoCaixa2016 = 29
        ElementoComumObrigatorio = 30
        IntegracaoGOVBRxGOVBRLC2017 = 31
        EncerramentoParcial2017 = 32
        ContaContabilUnilateral2017 = 33
        EmpenhoExtraPagar2017 = 34
        EmpenhoExtraPagarSemOrigem2017 = 35
        NaturezasDesativadasComSaldoConta2017 = 36
        QuebraSequenciaNumEmpSC = 37
        ContaDesativadaComSaldo = 38
        IntegridadeDosSaldosContabeis = 39
        ContabilizacaoPendente = 40
        NatDespAnaliticaRelac = 41
        ''' <summary>
        ''' Points back to rule 25, so code written against either name works with the value 25.
        ''' </summary>
        BloquearMesGarmetixAr = BloqueioGarmetixAr
        AjustaSaldosCorrentesValidaFontesFisiscaisSP = AjusteSaldosCorrentesDotacaoUtilizada
    End Enum

    ''' <summary>
    ''' 0 and 1 line up with False and True when a stored flag is converted to Integer.
    ''' </summary>
    Friend Enum enuSituacao As System.Int32
        enuDesativada = 0
        enuAtivada = 1
    End Enum

    Friend Enum enuTipoRegra As System.Int32
        ''' <summary>
        ''' enuImpeditiva is -1, the integer VB gives True, and enuAdvertencia is 0, the integer of
        ''' False, so a Boolean converted to Integer lands on one of these two members.
        ''' </summary>
        enuImpeditiva = -1
        enuAdvertencia = 0
    ' Other names callers give these members
    Advertencia = enuAdvertencia
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a stored 0 or an empty value converted to zero matches neither
    ''' member.
    ''' </summary>
    Friend Enum enuMovimentoControleDisp As System.Int32
        eNaoUtiliza = 1
        eUtiliza = 2
    End Enum

#End Region

#Region "Variaveis"

#End Region

    ''' <summary>
    ''' Lists nonzero current balances, up to the end of the rule month, whose resource source is
    ''' not one allowed for the account. It returns True when there are none.
    ''' </summary>
    Function funValidate_VC58(Optional ByVal parContainer As clsContainer = Nothing) As System.Boolean
        Dim fclSQL As AutoStringBuilder
        Dim fclrst As DAORecordset
        Dim flbolEOF As System.Boolean

        'Validação da "VC58"

        If parContainer Is Nothing Then
            ' In summary mode only the unit code is selected, because the caller records just
            ' which units fail.
            fclSQL = "SELECT X.cdUnidadeGestora "
        Else
            fclSQL = "SELECT X.cdContaContabil AS 'Conta Contábil', X.cdNivelContabil AS 'Nivel Contábil', X.cdFonteRecurso AS 'Fonte de Recurso', X.Valor AS 'Saldo Corrente' "
        End If
        ' The inner query nets each account, level and source. Debits ('D') add and any other type
        ' subtracts, e.g. debits of 500 and credits of 200 give 300. Pairs whose net is zero are
        ' dropped by the HAVING, so balanced accounts never reach the source check.
        fclSQL &= " FROM (
	                          SELECT M.cdUnidadeGestora
		                            ,M.cdContaContabil
		                            ,M.cdFonteRecurso
		                            ,SUM(CASE 
				                            WHEN M.idtipovalor = 'D'
					                            THEN m.vlMovimento
				                            ELSE m.vlMovimento * - 1
				                            END) AS Valor
	                                ,DTW.cdNivelContabil 
	                            FROM MovimentoCC_TCE M
								    INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPAPlanoConta DTW ON DTW.cdContaContabil = M.cdContaContabil
	                            WHERE M.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & "
		                            AND M.cdContaCorrenteTCE = 97
		                            AND M.cdContaContabil IN (
			                            SELECT cdContaContabil
			                            FROM DATAVIEW_GRUPO_ASSUNTO G
			                            WHERE G.cdGrupoAssunto = 6
			                            )
	                            GROUP BY M.cdUnidadeGestora
		                            ,M.cdContaContabil
		                            ,M.cdFonteRecurso
                                    ,cdNivelContabil
	                            HAVING SUM(CASE 
				                            WHEN M.idtipovalor = 'D'
					                            THEN M.vlMovimento
				                            ELSE M.vlMovimento * - 1
				                            END) <> 0) X "
        ' With multiple sources enabled, a row fails when its source is missing from the set
        ' linked to the account's plan occurrence. The subquery is correlated on
        ' X.cdContaContabil, so the set is looked up per account.
        If (glbUtilizaMultiplasFontes) Then
            fclSQL = fclSQL & " WHERE X.cdFonteRecurso NOT IN (
				                SELECT CD_FONTE_RECURSO
			                      FROM " & glbPrefixoPPA & "PPA.dbo.PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO PCF
			                     INNER JOIN DATAVIEW_CONTA_CONTABIL DCC
                                    ON DCC.idPlanoContaOcorrencia = PCF.ID_PLANO_CONTA_OCORRENCIA
				                   AND DCC.CDCONTACONTABIL = X.cdContaContabil)"
        Else
            ' With a single source per account, the account's own cdFonteRecurso is compared
            ' directly. A balance under any other source fails.
            fclSQL = fclSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL DCC ON DCC.cdContaContabil = X.cdContaContabil
                WHERE DCC.cdFonteRecurso <> X.cdFonteRecurso"
        End If

        If (parContainer Is Nothing) Then
            ' Grouping by unit collapses the many failing balances of one unit into one row for
            ' the summary.
            fclSQL = fclSQL & " GROUP BY X.cdUnidadeGestora"
        Else
            fclSQL = fclSQL & " ORDER BY X.cdContaContabil, X.cdNivelContabil, x.cdFonteRecurso"
        End If

        ' A query failure exits with False before anything is recorded, so the failure is not
        ' stored as a pass.
        If Not supConsultaSQL(fclSQL, 512, glbDatabaseMvtoODBC, fclrst) Then
            funValidate_VC58 = False
            Exit Function
        End If

        ' The result is captured before the recordset is handed to the recorder or the container.
        ' An empty result, that is EOF at once, means the rule passed.
        flbolEOF = fclrst.EOF
        If (parContainer Is Nothing) Then
            subGravaValidacaoResultadoUG("VC58", flbolEOF, glfinGrupoUnidadeGestora, fclrst)
        Else
            parContainer.LoadFromRecordset(fclrst, True)
        End If

        fclrst.Close()

        funValidate_VC58 = flbolEOF
    End Function

    ''' <summary>
    ''' Lists expenses with movement on current account 107 and function 12 whose related
    ''' destination level is 540, 541 or 542. An expense is listed when it lacks the matching
    ''' education-style group classification.
    ''' </summary>
    Function funValidate_VC59(Optional ByVal parContainer As clsContainer = Nothing) As System.Boolean

        'Validação da "VC59"

        Dim fclrst As DAORecordset
        Dim flbolEOF As System.Boolean
        Dim fldsExistsEducacaoFormat As String
        Dim fldsExistsEducacao As String = String.Empty
        Dim fldsExistsSaude As String = String.Empty
        Dim fldsExistsAssistencia As String = String.Empty

        ' Template for one NOT EXISTS test. The {0} part checks the primary group table and the
        ' {1} part checks the secondary one. It refers to the outer alias DESPESA, so it is only
        ' valid when embedded in the query below.
        fldsExistsEducacaoFormat = " SELECT 1
                                    FROM   GRUPO_DESPESA  GP
                                    INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA DTESD ON  (GP.ID_TIPO_ENSINO_SUBGRUPO = DTESD.ID_TIPO_ENSINO_SUBGRUPO)
                                    INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SDE ON (DTESD.ID_SUBGRUPO = SDE.ID_SUBGRUPO)
                                    INNER JOIN " & glbPrefixoPPA & "PPA.DBO.GRUPO_DESPESA_EDUCACAO GDE ON  SDE.ID_GRUPO = GDE.ID_GRUPO
                                    WHERE GP.CD_DESPESA = DESPESA.cdDespesa
                                    AND  GDE.ID_GRUPO = {0} 
                                    UNION ALL
                                    SELECT 1
                                    FROM   GRUPO_DESPESA_SECUNDARIA  GP
                                    INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA DTESD ON  (GP.ID_TIPO_ENSINO_SUBGRUPO = DTESD.ID_TIPO_ENSINO_SUBGRUPO)
                                    INNER JOIN " & glbPrefixoPPA & "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SDE ON (DTESD.ID_SUBGRUPO = SDE.ID_SUBGRUPO)
                                    INNER JOIN " & glbPrefixoPPA & "PPA.DBO.GRUPO_DESPESA_EDUCACAO GDE ON  SDE.ID_GRUPO = GDE.ID_GRUPO
                                    WHERE GP.CD_DESPESA_SECUNDARIA = DESPESA.cdDespesa
                                    AND  GDE.ID_GRUPO = {1}"

        ' Each call fills both placeholders with the same group id. For example, (…, 4, 4) yields
        ' two subqueries that both test GDE.ID_GRUPO = 4, one per classification table.
        fldsExistsEducacao = System.String.Format(fldsExistsEducacaoFormat, 4, 4)
        fldsExistsSaude = System.String.Format(fldsExistsEducacaoFormat, 5, 5)
        fldsExistsAssistencia = System.String.Format(fldsExistsEducacaoFormat, 6, 6)

        ' Source-to-destination links count only when 1 January of the exercise year falls inside
        ' both the destination range and the relationship range. CD_APLICACAO = -1 acts as a
        ' wildcard for any application code. Each level is paired with its own group test: 540
        ' with 4, 541 with 5, 542 with 6. DISTINCT collapses the repeats caused by joining many
        ' movements. Both modes select the same columns.
        If Not supConsultaSQL("SELECT  Distinct cdUnidadeGestora        AS 'Unidade Gestora',
                           cdDespesa               AS 'Despesa',
                           cdFonteRecurso          AS 'Fonte de Recurso',
                           CODIGO_FONTE_DESTINACAO AS 'Destinação'
                    FROM   (SELECT DESPESA.CDUNIDADEGESTORA,
                                   DESPESA.cdDespesa,
                                   DESPESA.cdFonteRecurso,
                                   DFDR.CODIGO_FONTE_DESTINACAO
                            FROM   DATAVIEW_Fonte_Destinacao_Relacionada DFDR 
                                   INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA DESPESA
                                           ON DFDR.CD_FONTE_RECURSO_SISTEMA = DESPESA.cdFonteRecurso
                                            and (DFDR.CD_APLICACAO = -1 or DFDR.CD_APLICACAO = Despesa.cdAplicacao)
                                   INNER JOIN Movimento MOV
                                           ON DESPESA.cdDespesa = MOV.cdDespesa
                                              AND DESPESA.cdUnidadeGestora = MOV.cdUnidadeGestora
                                   INNER JOIN MovimentoCC_TCE MOVCC
                                           ON MOV.nrSequencia = MOVCC.nrSequencia
                                              AND MOV.cdUnidadeGestora = MOVCC.cdUnidadeGestora
                            WHERE  MOVCC.cdContaCorrenteTCE = 107
                                   AND DESPESA.cdFuncao = 12
                                   and '01/01/" & glbExercicio & "' BETWEEN DFDR.DATA_INICIO_FONTE_DESTINACAO AND DFDR.DATA_FINAL_FONTE_DESTINACAO
			                       AND '01/01/" & glbExercicio & "' BETWEEN DFDR.DATA_INICIO_RELACIONAMENTO AND DFDR.DATA_FINAL_RELACIONAMENTO
                                   AND MOV.dtMovimento <= " & funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiadoMes(glfMesRegra)) & "
                                   AND (
                                         (
                                            DFDR.CODIGO_NIVEL IN ( 540 )
                                            AND NOT EXISTS (" & fldsExistsEducacao & ")
                                          ) OR
                                          (
                                            DFDR.CODIGO_NIVEL IN ( 541 )
                                            AND NOT EXISTS (" & fldsExistsSaude & ")
                                          ) OR
                                          (
                                            DFDR.CODIGO_NIVEL IN ( 542 )
                                            AND NOT EXISTS (" & fldsExistsAssistencia & ")
                                          )
                                        )) AS tabela", 512, glbDatabaseMvtoODBC, fclrst) Then

            funValidate_VC59 = False
            Exit Function
        End If

        flbolEOF = fclrst.EOF

        If (parContainer Is Nothing) Then
            subGravaValidacaoResultadoUG("VC59", flbolEOF, glfinGrupoUnidadeGestora, fclrst)
        Else
            parContainer.LoadFromRecordset(fclrst, True)
        End If

        fclrst.Close()
        funValidate_VC59 = flbolEOF
    End Function

    ''' <summary>
    ''' Builds the list of balance adjustments from the transfer service and reports them. The rule
    ''' passes when the service returns no rows for current account 1.
    ''' </summary>
    Function funValidate_VC60(Optional ByVal parContainer As clsContainer = Nothing) As System.Boolean

        'Validação da "VC60"

        Dim flbolEOF As System.Boolean
        Dim flcontainer As New clsContainer
        Dim fctContainerResultado As New clsContainer
        Dim servico As New TransferenciaSaldosCorrentesSPServico
        Dim Registros As List(Of TransferenciaSaldosCorrentesSPViewModel)
        Dim aplicacao As New CodigoAplicacaoSRV

        ' The service is given the informed rule month and the unit group. Its list is then
        ' converted to a container and filtered to cdContaCorrenteTCE = 1 before anything else
        ' reads it.
        Registros = servico.ObterMovimentoAjuste(False, glfinGrupoUnidadeGestora, glfMesRegraInformado, glbDatabaseMvtoODBC)

        'Prepara o container para o relatório. 
        'Obs os dados sempre virão de uma query de movimentacao que deve ficar no subsistema de PPA
        flcontainer.LoadFromContainer(Registros.ToContainer, "cdContaCorrenteTCE = 1", False)

        ' These are the display headings of the detail report. Only Saldo is numeric, and the D/C
        ' column carries the balance nature as text.
        fctContainerResultado.AddField("UG", enuTexto)
        fctContainerResultado.AddField("Conta Contábi", enuTexto)
        fctContainerResultado.AddField("Nível Contábil", enuTexto)
        fctContainerResultado.AddField("FR", enuTexto)
        fctContainerResultado.AddField("CA", enuTexto)
        fctContainerResultado.AddField("Saldo", enuDecimalSimples)
        fctContainerResultado.AddField("D/C", enuTexto)

        ' The loop copies each filtered row into the report container, so the report has exactly
        ' as many rows as the filtered container.
        If flcontainer.Count > 0 Then
            flcontainer.MoveFirst()

            While Not flcontainer.EOF
                Dim cdAplicacao As Integer
                fctContainerResultado.Insert()
                fctContainerResultado.FieldByName("UG").AsString = flcontainer.Fields("cdUnidadeGestora").Value
                fctContainerResultado.FieldByName("Conta Contábi").AsString = flcontainer.Fields("cdContaContabil").Value
                fctContainerResultado.FieldByName("Nível Contábil").AsString = flcontainer.Fields("cdNivelContabil").Value
                fctContainerResultado.FieldByName("FR").AsString = flcontainer.Fields("cdFonteRecurso").Value
                ' The stored application value is first turned into an id and then formatted with
                ' the application mask, so the report shows the masked code.
                cdAplicacao = fugRetornaCdAplicacaoID(flcontainer.Fields("cdAplicacao").Value)
                fctContainerResultado.FieldByName("CA").AsString = aplicacao.AplicarMascaraCodigoAplicacao(cdAplicacao)
                fctContainerResultado.FieldByName("Saldo").AsCurrency = flcontainer.Fields("vlSaldo").Value
                fctContainerResultado.FieldByName("D/C").AsString = flcontainer.Fields("NatSaldo").Value

                flcontainer.MoveNext()
            End While
        End If

        ' With Option Strict Off the integer converts to Boolean: 0 becomes False and 1 becomes
        ' True. For example, three filtered rows give 0, which is False, so the rule fails.
        flbolEOF = If(flcontainer.Count > 0, 0, 1)
        If (parContainer Is Nothing) Then
            ' No recordset is passed here, so only the pass/fail state is recorded. The report
            ' container built above goes unused in this mode.
            subGravaValidacaoResultadoUG("VC60", flbolEOF, glfinGrupoUnidadeGestora, Nothing)
        Else
            parContainer.LoadFromContainer(fctContainerResultado, True, False)
        End If

        funValidate_VC60 = flbolEOF
    End Function

    ''' <summary>
    ''' Lists the accounts of type 'S' that appear in movements of the current units, either as the
    ''' account or as a counterpart. The rule passes only when there are none.
    ''' </summary>
    Function funValidate_VC61(Optional ByVal parContainer As clsContainer = Nothing) As System.Boolean

        'Validação da classicalçao para contas desatualizadas"

        Dim fclrst As DAORecordset
        Dim flbolEOF As Boolean

        ' Both placeholders receive glfcdUnidadeGestora as raw text, so it must already be a valid
        ' SQL list for IN. The first branch matches cdContaContabil in MOVIMENTO and the second
        ' matches cdContrapartida in MOVIMENTOCC_TCE. The outer DISTINCT removes accounts found in
        ' both. No date filter is applied, so movements of every month count.
        If Not supConsultaSQL(String.Format("SELECT DISTINCT cdUnidadeGestora AS 'Unidade Gestora',
                                   cdContaContabil  AS 'Conta Contábil',
                                   cdNivelContabil  AS 'Nível Contábil',
                                   dsConta          AS 'Descrição' 

                    FROM (
                   
                    SELECT MV.cdUnidadeGestora, DCC.cdContaContabil, DCC.cdNivelContabil, DCC.dsConta
                      FROM MOVIMENTO MV
                     INNER JOIN DATAVIEW_CONTA_CONTABIL DCC 
                        ON MV.cdContaContabil = DCC.cdContaContabil
                     WHERE DCC.idTipoConta = 'S'
                       AND MV.cdUnidadeGestora IN ({0})
                     GROUP BY MV.cdUnidadeGestora, DCC.cdContaContabil, DCC.cdNivelContabil, DCC.dsConta

                    UNION ALL

                    SELECT MC.cdUnidadeGestora, DCC.cdContaContabil, DCC.cdNivelContabil, DCC.dsConta
                      FROM MOVIMENTOCC_TCE MC
                     INNER JOIN DATAVIEW_CONTA_CONTABIL DCC 
                        ON MC.cdContrapartida = DCC.cdContaContabil
                     WHERE DCC.idTipoConta = 'S'
                       AND MC.cdUnidadeGestora IN ({1})
                     GROUP BY MC.cdUnidadeGestora, DCC.cdContaContabil, DCC.cdNivelContabil, DCC.dsConta) T", glfcdUnidadeGestora, glfcdUnidadeGestora), 512, glbDatabaseMvtoODBC, fclrst) Then

            funValidate_VC61 = False
            Exit Function
        End If

        ' The outcome depends only on whether any account was returned. The same columns feed both
        ' the recorder and the detail container.
        flbolEOF = fclrst.EOF
        If (parContainer Is Nothing) Then
            subGravaValidacaoResultadoUG("VC61", flbolEOF, glfinGrupoUnidadeGestora, fclrst)
        Else
            parContainer.LoadFromRecordset(fclrst, True)
        End If

        fclrst.Close()

        funValidate_VC61 = flbolEOF
    End Function

End Class
