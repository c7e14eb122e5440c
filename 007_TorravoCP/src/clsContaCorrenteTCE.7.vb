' Posts the opening balances of a ledger account's current-account detail from summed movement
' rows, either for the TCE codes or, when parImplantarMSC is set, for the MSC codes. The method
' first works out which exercise, state and account-code case applies. That case picks either a
' dedicated SQL builder or the generic grouped query, which the case flags adjust through column
' rewrites and extra joins. The query runs against glbDatabaseMvtoODBC. A non-empty result may
' first create a ledger posting through the rule engine, then hands the rows to the detailed or
' grouped insert routine. Failures return False, and an exception also replaces parRetorno with a
' message container.
Imports Torravo.Dados.modDados
Imports VBLibrary
Imports SULibrary

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Returns True when there is nothing to post or when every step succeeds, and False when the
    ''' query, the rule engine or an insert fails. parDadosEngrenagem is shared state: it is read
    ''' for idSuperavitFinanceiro and ImplantarPeloSaldoContabil, and written with
    ''' agrupaPorCdAplicacao and the debit and credit sequences for the insert routines that receive
    ''' it. parRetorno is ByRef so the engine result or error container reaches the caller.
    ''' </summary>
    Private Function funImplantarSaldoContas2015(ByVal parClasseMotorRegras As clsMotorRegras, ByVal parDadosEngrenagem As clsContainer, ByVal parDadosTela As clsContainer, _
                                                 ByRef parRetorno As Object, ByVal parDatabaseNovoODBC As DAODatabase, ByVal parDeParaNatReceita As clsContainer, ByVal parImplantarMSC As Boolean, _
                                                 Optional parNatReceitaNaoRelacionada As clsContainer = Nothing) As Boolean

        ' Built up piece by piece into the full statement: an outer netting SELECT, then a derived
        ' table, then the grouped inner SELECT.
        Dim strSQL As AutoStringBuilder = String.Empty
        ' Target current-account code; it is projected into every result row as
        ' cdContaCorrenteTCE.
        Dim intcdContaCorrenteXXX As Integer
        Dim blngrupoC36 As Boolean
        Dim blngrupoC97 As Boolean
        ' Fixed leading columns shared by the inner SELECT and, for 2018 onward, the outer SELECT.
        Dim strSQLSelectCampos As AutoStringBuilder = String.Empty
        Dim strSQLGroupBy As AutoStringBuilder = String.Empty
        ' Despite its name, this holds the comma list of common-element columns. The same text
        ' goes into the SELECT list and the GROUP BY, so every rewrite below must keep the two
        ' usable.
        Dim strSQLwhere As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)
        Dim strSQLSoma As AutoStringBuilder = String.Empty
        ' Receives the grouped balance rows that are handed to the insert routines.
        Dim rsMovPorEvento As New clsContainer
        Dim strParcelas As String = String.Empty
        ' Keeps the Date default when no common element qualifies.
        Dim dtEstorno As Date
        Dim blnGerarVencimentosCC As Boolean
        Dim strMensagemMotor As String

        Try

            ' In MSC mode the target is the MSC code from the screen; otherwise it is the TCE
            ' code.
            intcdContaCorrenteXXX = If(parImplantarMSC, parDadosTela.FieldByName("cdContaCorrenteMSC").AsInteger, parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger)

            ' For ES 2017 with TCE code 36, superávit "F" selects the dedicated C36 SQL builder.
            ' These case flags read the screen's TCE code, not intcdContaCorrenteXXX.
            blngrupoC36 = (glbExercicio = 2017 AndAlso glbUFPrefeitura = "ES" AndAlso parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso (parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "F"))

            ' The "P" side of the same ES 2017 case gets no builder of its own. It only turns off
            ' due-date generation and is passed to the detailed insert.
            blngrupoC97 = (glbExercicio = 2017 AndAlso glbUFPrefeitura = "ES" AndAlso parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 36 AndAlso (parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "P"))

            ' ES 2018 code 36 takes source and application values from Movimento and the chart of
            ' accounts (joins further down).
            Dim blnGrupoC36_2018 As Boolean = (glbExercicio = 2018 AndAlso glbUFPrefeitura = "ES" AndAlso parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 36)
            ' ES 2018 codes 17 and 18 take application and source values from the linked Empenho.
            ' The join is INNER, so movements without a matching empenho drop out.
            Dim blnGrupoC17C18_ES_2018 As Boolean = (glbExercicio = 2018 AndAlso glbUFPrefeitura = "ES" AndAlso (parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 17 Or parDadosTela.FieldByName("cdContaCorrenteTCE").AsInteger = 18))
            ' SP 2019 codes 9 and 27 read empenho and convenio attributes through LEFT JOINs.
            ' Missing attributes are coalesced to 0 or ''.
            Dim blnGrupoC09C27_SP_2019 As Boolean = (glbExercicio = 2019 AndAlso glbUFPrefeitura = "SP" AndAlso (intcdContaCorrenteXXX = 9 Or intcdContaCorrenteXXX = 27))
            ' Any state in 2019 with code 104: the destination source is nulled on "P" rows.
            Dim blnGrupoC104_D19 As Boolean = (glbExercicio = 2019 AndAlso intcdContaCorrenteXXX = 104)
            ' SC 2019 code 11: the credor institution type comes from the funded-debt and supplier
            ' joins.
            Dim blnGrupoC11_SC_2019 As Boolean = (glbExercicio = 2019 AndAlso intcdContaCorrenteXXX = 11 AndAlso glbUFPrefeitura = "SC")

            ' RS 2019 code 98: the contracting type comes from the initial-contract join.
            Dim blnGrupoC98_RS_2019 As Boolean = (glbExercicio = 2019 AndAlso intcdContaCorrenteXXX = 98 AndAlso glbUFPrefeitura = "RS")

            'C97 Financeiro:
            Dim blnGrupoC97_PR_RS_2019 As Boolean = (glbExercicio = 2019 AndAlso intcdContaCorrenteXXX = 97 AndAlso parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "F" AndAlso (glbUFPrefeitura = "PR" Or glbUFPrefeitura = "RS"))

            '26/01/2021 - Mudança de saldos manual da notificação … (O presente ofício foi substituído pelo Ofício n.0319/SULAM/SDG-TC)
            'Mudanças (Contabiliza  saldo de conta financeiro para C104 => Poder Executivo e depois manualmente transfere para C102 => RPPS conforme nota():
            '* No exercìcio de 2021 as Unidades Gestoras do RPPS deverão transferir os saldos 
            '  da Conta 11113.1.98 - CONTRIBUICAO SERVIDOR CIVIL P/ CAPITALIZACAO INDIVIDUAL (C.CORRENTE TCE 98) e da conta 21321.08 - CONTRIBUICAO 
            '  SERVIDOR CIVIL P/ CAPITALIZACAO FINANCEIRO (C.CORRENTE TCE 97) de 31/12/2020 para o Poder Executivo - Conta Corrente 104. 
            '* Se no exercício de 2021 houver novas contribuições ao RPPS da Unidade Gestora, seja para capitalização individual 
            '  ou financeiro, os valores devem ser depositados na Conta 21321.02 (Conta Corrente = 104) pelo Poder Executivo.
            '* O superávit financeiro será transferido para o RPPS ao final do exercício de 2021, após a aprovação pelo TCE/RS  das contas do 
            '  exercício de 2020 da Prefeitura Municipal. 

            '* No exercício de 2020, os saldos da Conta 11113.1.98 - CONTRIBUICAO SERVIDOR CIVIL P/ CAPITALIZACAO INDIVIDUAL (C.CORRENTE TCE 98) 
            'e da conta 21321.08 - CONTRIBUICAO SERVIDOR CIVIL P/ CAPITALIZACAO FINANCEIRO (C.CORRENTE TCE 97)  de 31/12/2019 para o Poder Executivo
            '- Conta Corrente 102, foram transferidos para o RPPS por meio do empenho nº 804111 de 05/10/2020.
            '* Para o exercício de 2021, os saldos da Conta 21321.08 (Conta Corrente = 97) e da Conta 11113.1.98 (Conta Corrente 98) devem ser 
            '  transferidos para o Poder Executivo - Conta Corrente = 104, exceto quando se tratar de saldos de restos a pagar para aplicação na 
            '  análise gerencial Legislaçao_Federal x Legislaçao_Municipal num contexto de Emendas Parlamentares.
            '* Para o exercício de 2020, o que foi transferido 05/10/2020 em relação à Carteira dos RPPS, 
            '  para o poder Ececutivo foram referentes aos valores que estavam na conta corrente TCE 98 e da conta 102 no final de 2019 (000-CONTRIBUICAO 
            '  SERVIDOR CIVIL P/ CAPITALIZAÇÃO INDIVIDUAL + 97-CONTRIBUICAO SERVIDOR CIVIL P/ CAPITALIZAÇÃO FINANCEIRO de 31/12/2019).
            '* A partir de 2021, as contribuições realizadas pelo RPPS irão para a Conta Corrente do Poder Executivo, Conta Corrente TCE = 104.
            '* O saldo da Conta 21321.08 (Conta Corrente = 97) Refere-se ao superávit atuarial e caixa, contabilizado como passivo durante todo o 
            '  exercício que deve ser transferido para o RPPS ao final de cada exercício, após a aprovação pelo TCE/RS  das contas do exercício 
            '  anterior da Prefeitura Municipal (restituição, não deve ser considerado como despesa orçamentária do Ente). Por isso é que não foi
            '  reconhecida como Dedução de Receita pela Administração Direta. 
            '-------------------------------------
            '===========================================================================================================================================================================================================
            '* O RPPS, o Superávit Atuarial foi transferido em 27 de dezembro de 2018, pela Unidade Gestora do RPPS 
            '  para o Poder Executivo por meio do empenho n° 804112.
            '* Para o exercício de 2019 é necessário transferir do Poder Executivo para o RPPS.
            '* O superávit financeiro pode ser transferido para o RPPS a qualquer tempo, desde que não comprometa o previsto no Art.43, § 1º da LC 101/2000 
            '(não fazer gasto gestão seguinte).
            '===========================================================================================================================================================================================================

            Dim blnGrupoC97_PR_RS_2020_2021 As Boolean = If(intcdContaCorrenteXXX = 97 AndAlso (parDadosTela.FieldByName("cdContaCorrenteTCEAnt").AsInteger <> 97 OrElse parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "P"), If(glbExercicio = 2020 AndAlso (glbUFPrefeitura = "PR" OrElse glbUFPrefeitura = "RS"), True, If(glbExercicio = 2021, glbUFPrefeitura = "PR", False)), False)

            ' RO 2020 code 5 only when the previous TCE code was 0; it uses its own SQL builder.
            Dim blnGrupoC05_RO0_2020 As Boolean = (glbUFPrefeitura = "RO" AndAlso glbExercicio = 2020 AndAlso intcdContaCorrenteXXX = 5 AndAlso parDadosTela.FieldByName("cdContaCorrenteTCEAnt").AsInteger = 0)

            'Estado de São Paulo
            Dim blnGrupoC22C23C24_SP_2020 As Boolean = (glbExercicio = 2020 AndAlso glbUFPrefeitura = "SP") AndAlso (intcdContaCorrenteXXX = 22 OrElse intcdContaCorrenteXXX = 23 OrElse intcdContaCorrenteXXX = 24)
            ' Code 101 in 2020 when the previous MSC code was 0; it uses its own SQL builder and
            ' applies to every state.
            Dim blnGrupoC101MSC_UG_PP_CD_RPPS_SER_2020 As Boolean = (glbExercicio = 2020 AndAlso parDadosTela.FieldByName("cdContaCorrenteMSCAnt").AsInteger = 0 AndAlso intcdContaCorrenteXXX = 101)

            'Declarando os campos padrões para select
            strSQLSelectCampos = "a.cdUnidadeGestora, a.cdContaContabil, " & intcdContaCorrenteXXX & " cdContaCorrenteTCE"
            ' Grouping still uses the source a.cdContaCorrenteTCE. In TCE mode rows from different
            ' source codes below 100 therefore stay separate groups, each labelled with the target
            ' code.
            strSQLGroupBy = "a.cdUnidadeGestora, a.cdContaContabil, a.cdContaCorrenteTCE"

            ' Only common elements flagged with tpProvavelMusanca 1 and changed in 2015 or later
            ' become grouping columns.
            Dim lcElementosComunsCCTCE As List(Of ElementoContaCorrente) = glfListaElementosComunsCCTCE.FindAll(Function(a) a.ElementoComum.tpProvavelMusanca = 1 AndAlso a.DtAlteracao.Year >= 2015)
            If lcElementosComunsCCTCE.Count > 0 Then
                ' The first qualifying element's change date becomes the reversal date given to
                ' the insert routines.
                dtEstorno = lcElementosComunsCCTCE.First.DtAlteracao
                For Each objElementoComum In lcElementosComunsCCTCE
                    ' Puts a comma separator before every column except the first. For example,
                    ' elements nrEmpenho and dtVencimento give "a.nrEmpenho, a.dtVencimento".
                    If strSQLwhere.Length <> 0 Then
                        strSQLwhere.Append(", ")
                    End If
                    strSQLwhere.Append(String.Format("a.{0}", objElementoComum.ElementoComum.dsCampoElementoComum))
                Next
            End If

            ' Empenho rows are identified by unit, issue year and number (see the Empenho joins).
            ' Grouping by number alone would merge empenhos with the same number from different
            ' years.
            If strSQLwhere.ToString.Contains("nrEmpenho") AndAlso Not strSQLwhere.ToString.Contains("dtAnoEmissao") Then
                strSQLwhere.Append(", a.dtAnoEmissao")
            End If

            'Agrupar sempre pelo campo idEmpenho no caso do SC e ES, pois, em 31/12 vai gerar 1 lançamento para cada idEmpenho diferente.
            If glbUFPrefeitura = "SC" OrElse glbUFPrefeitura = "ES" Then
                ' The check only adds idEmpenho when the list has an empenho number and lacks
                ' idEmpenho already, so the column is never duplicated.
                If strSQLwhere.ToString.Contains("nrEmpenho") AndAlso Not strSQLwhere.ToString.Contains("idEmpenho") Then
                    strSQLwhere.Append(", a.idEmpenho")
                End If
            End If

            blnGerarVencimentosCC = False
            ' Due-date balances come from the current-account rows only when dtVencimento is a
            ' grouping column and neither ES 2017 code-36 case applies.
            If Not blngrupoC36 AndAlso Not blngrupoC97 AndAlso strSQLwhere.ToString.Contains("dtVencimento") Then 'GERAR VENCIMENTOS PELO CONTA CORRENTE
                blnGerarVencimentosCC = True
            End If

            ' Debits and credits are summed separately; COALESCE turns a group with no matching
            ' rows into 0 instead of NULL.
            strSQLSoma = "coalesce(SUM(case when a.idTipoValor = 'D' THEN a.vlMovimento else 0 END),0) as vlDebitos"
            strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'C' THEN a.vlMovimento else 0 END),0) as vlCreditos"
            ' Balance is credits minus debits. For example, D 100 and C 30 give vlSaldo = -70.
            strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'D' THEN a.vlMovimento * -1 else a.vlMovimento END),0) as vlSaldo"

            If blnGerarVencimentosCC Then 'GERAR VENCIMENTOS PELO CONTA CORRENTE
                ' A movement with vlVencimento 0 counts its full vlMovimento toward the due-date
                ' totals. Rows without a split still contribute to their due-date group.
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'D' THEN case when a.vlvencimento = 0 then a.vlmovimento else a.vlVencimento end else 0 END),0) as vlDebitosVencimentos"
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'C' THEN case when a.vlvencimento = 0 then a.vlmovimento else a.vlVencimento end else 0 END),0) as vlCreditosVencimentos"
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'D' THEN case when a.vlvencimento = 0 then a.vlmovimento else a.vlVencimento end  * -1 else case when a.vlvencimento = 0 then a.vlmovimento else a.vlVencimento end  END),0) as vlSaldoVencimentos"
            Else
                ' Without due-date generation the due-date totals use vlVencimento only, so zero
                ' values add nothing.
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'D' THEN a.vlVencimento else 0 END),0) as vlDebitosVencimentos"
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'C' THEN a.vlVencimento else 0 END),0) as vlCreditosVencimentos"
                strSQLSoma = strSQLSoma & ", coalesce(SUM(case when a.idTipoValor = 'D' THEN a.vlVencimento * -1 else a.vlVencimento END),0) as vlSaldoVencimentos"
            End If

            'Montar o SQL
            If blngrupoC36 Then 'Retirar Observação
                ' The ElseIf chain means only the first matching case builds the statement. These
                ' dedicated builders bypass the generic query, its rewrites and its non-zero
                ' balance filter.
                strSQL = funMontaSQLImplantacaoSaldoCC36(parDadosTela.FieldByName("cdUGOrigem").AsInteger, parDadosTela.FieldByName("cdContaLancamento").AsInteger)
            ElseIf blnGrupoC97_PR_RS_2019 Then
                strSQL = funMontaSQLImplantacaoSaldoCC97(parDadosTela.FieldByName("cdUGOrigem").AsInteger, parDadosTela.FieldByName("cdContaLancamento").AsInteger, strSQLSoma, parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)
            ElseIf blnGrupoC97_PR_RS_2020_2021 Then
                ' True for code 97 when the previous TCE code was not 97 or the superávit is "P",
                ' and then only in 2020 for PR or RS, or in 2021 for PR alone.
                strSQL = funMontaSQLImplantacaoSaldoCC97_2020(parDadosTela.FieldByName("cdUGOrigem").AsInteger, parDadosTela.FieldByName("cdContaLancamento").AsInteger, strSQLSoma, parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString)
            ElseIf blnGrupoC101MSC_UG_PP_CD_RPPS_SER_2020 Then
                strSQL = FunMontaSQLImplantacaoSaldoCC101_2020(parDadosTela.FieldByName("cdUGOrigem").AsInteger, parDadosTela.FieldByName("cdContaLancamento").AsInteger)

            ElseIf blnGrupoC05_RO0_2020 Then
                strSQL = funMontaSQLImplantacaoSaldoCC05RO_2020(parDadosTela.FieldByName("cdUGOrigem").AsInteger, parDadosTela.FieldByName("cdContaLancamento").AsInteger)

            Else

                ' Before 2018 the outer query passes the raw totals through unchanged.
                If glbExercicio < 2018 Then
                    strSQL = "SELECT * FROM ("
                Else
                    strSQL = "SELECT " & strSQLSelectCampos & ", " & strSQLwhere.ToString & ", "
                    ' From 2018 on, debit and credit are netted to one side. For example, D 100
                    ' and C 30 give vlDebitos 70 and vlCreditos 0, while vlSaldo stays -70.
                    strSQL = strSQL & " Case When vlDebitos > vlCreditos Then vlDebitos - vlCreditos Else 0 End As vlDebitos,"
                    strSQL = strSQL & " Case WHEN vlCreditos > vlDebitos Then vlCreditos - vlDebitos Else 0 END as vlCreditos,"
                    strSQL = strSQL & " vlSaldo,"
                    strSQL = strSQL & " Case WHEN vlDebitosVencimentos  > vlCreditosVencimentos Then vlDebitosVencimentos - vlCreditosVencimentos Else 0 END as vlDebitosVencimentos,"
                    strSQL = strSQL & " Case When vlCreditosVencimentos > vlDebitosVencimentos Then vlCreditosVencimentos - vlDebitosVencimentos Else 0 End As vlCreditosVencimentos,"
                    strSQL = strSQL & " vlSaldoVencimentos FROM ("
                End If

                If blnGrupoC22C23C24_SP_2020 Then
                    ' For SP 2020 codes 22 to 24, the source comes from the convenio join added
                    ' further down. Groups with no convenio get 0.
                    strSQLwhere = strSQLwhere.Replace("a.cdFonteRecurso", "COALESCE(CI.cdFonteRecurso,0) AS cdFonteRecurso")
                End If

                'Replace com a Query específica do Empenho
                If strSQLwhere.ToString.Contains("a.cdAplicacao") Then
                    ' Application and source rewrites only happen when cdAplicacao is a grouping
                    ' column. The application code falls back to -1, so rows without a match group
                    ' together.
                    If blnGrupoC17C18_ES_2018 Then
                        strSQLwhere = strSQLwhere.Replace("a.cdAplicacao", "COALESCE(c.cdAplicacao,-1) AS cdAplicacao")
                        strSQLwhere = strSQLwhere.Replace("a.cdFonteRecurso", "COALESCE(E.cdFonteRecurso,0) AS cdFonteRecurso")

                    ElseIf blnGrupoC36_2018 Then
                        'Replace na tabela c97 Gerar lançamento de implantacao de saldo Cc 97 ES-2018.
                        strSQLwhere = strSQLwhere.Replace("a.cdAplicacao", "COALESCE(c.cdAplicacao,-1) AS cdAplicacao")
                        ' A movement with source 0 takes its account's source instead; the
                        ' application join further down uses the same fallback.
                        strSQLwhere = strSQLwhere.Replace("a.cdFonteRecurso", "CASE WHEN M.cdFonteRecurso = 0 THEN CC.cdFonteRecurso ELSE M.cdFonteRecurso END AS cdFonteRecurso")

                    Else
                        ' StringBuilder.Replace edits the builder in place, so no reassignment is
                        ' needed. The flag tells the later steps that share parDadosEngrenagem
                        ' that rows are grouped by application code.
                        strSQLwhere.Replace("a.cdAplicacao", "COALESCE(c.cdAplicacao,-1) AS cdAplicacao")
                        parDadosEngrenagem.FieldByName("agrupaPorCdAplicacao").AsBoolean = True
                    End If
                End If

                ' Each rewrite only changes a column already present in the element list. Absent
                ' fields stay absent.
                If blnGrupoC09C27_SP_2019 Then
                    strSQLwhere = strSQLwhere.Replace("a.cdTipoConvenio", "COALESCE(ci.cdTipoConvenio, 0) AS cdTipoConvenio")
                    strSQLwhere = strSQLwhere.Replace("a.cdFornecedor", "COALESCE(e.cdFornecedor, 0) AS cdFornecedor")
                    strSQLwhere = strSQLwhere.Replace("a.cdTipoLicitacao", "COALESCE(e.cdTipoLicitacao, 0) AS cdTipoLicitacao")
                    strSQLwhere = strSQLwhere.Replace("a.cdTipoEmpenho", "COALESCE(e.cdTipoEmpenho, 0) AS cdTipoEmpenho")
                    strSQLwhere = strSQLwhere.Replace("a.dtEmissaoEmpenho", "COALESCE(e.dtEmissaoEmpenho, 0) AS dtEmissaoEmpenho")
                    strSQLwhere = strSQLwhere.Replace("a.nrLicitacao", "COALESCE(e.nrLicitacao, '') AS nrLicitacao")
                    strSQLwhere = strSQLwhere.Replace("a.cdCategoriaEmpenho", "COALESCE(e.cdCatEmpenho, 0) AS cdCategoriaEmpenho")
                    strSQLwhere = strSQLwhere.Replace("a.dtAnoLicitacao", "COALESCE(e.dtAnoLicitacao, 0) AS dtAnoLicitacao")
                End If

                ' On "P" rows the destination is NULL, so all "P" movements of a group merge
                ' regardless of their destination value.
                If blnGrupoC104_D19 Then
                    strSQLwhere = strSQLwhere.Replace("a.ID_FONTEDESTINACAO", "IIF(a.idSuperavitFinanceiro = 'P', NULL, a.ID_FONTEDESTINACAO) AS ID_FONTEDESTINACAO")
                End If

                If blnGrupoC11_SC_2019 Then
                    strSQLwhere = strSQLwhere.Replace("a.ID_TIPO_INSTITUICAO_CREDORA", "F.ID_TIPO_INSTITUICAO_CREDORA")
                End If

                If blnGrupoC98_RS_2019 Then
                    strSQLwhere = strSQLwhere.Replace("a.cdTipoContratacao", "Contrato.cdTipoContratacao")
                End If

                ' The inner query yields one row per unit, account, source code and element
                ' combination, with the summed columns.
                strSQL = strSQL & " SELECT " & strSQLSelectCampos & ", " & strSQLwhere.ToString & ", " & strSQLSoma

                strSQL = strSQL & " FROM MovimentoCC_TCE a "

                ' These joins feed the COALESCE columns rewritten above for SP 2019 codes 9 and
                ' 27. The convenio is matched by the year of the empenho's convenio date.
                If blnGrupoC09C27_SP_2019 Then
                    strSQL = strSQL & " LEFT JOIN Empenho E ON E.cdUnidadeGestora = a.cdUnidadeGestora"
                    strSQL = strSQL & "                     AND E.dtAnoEmissao = a.dtAnoEmissao"
                    strSQL = strSQL & "                     AND E.nrEmpenho = a.nrEmpenho"
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAConvenioInicial CI ON YEAR(E.dtConvenio) = CI.dtAnoConvenioInicial "
                    strSQL = strSQL & "                     AND E.cdConvenio = CI.nrConvenioInicial "
                    strSQL = strSQL & "                     AND E.cdUnidadeGestora = CI.cdUnidadeGestora "
                End If

                ' The ElseIf chain adds the application table alias c at most once. Cases that
                ' need it from Empenho or Movimento take precedence over the generic join.
                If blnGrupoC17C18_ES_2018 Then
                    strSQL = strSQL & " INNER JOIN Empenho E ON E.cdUnidadeGestora = a.cdUnidadeGestora"
                    strSQL = strSQL & "                     AND E.dtAnoEmissao = a.dtAnoEmissao"
                    strSQL = strSQL & "                     AND E.nrEmpenho = a.nrEmpenho"
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACODIGOAPLICACAO c ON c.idCodigoAplicacao = E.cdAplicacao"

                ElseIf blnGrupoC36_2018 Then
                    strSQL = strSQL & " INNER JOIN Movimento M ON M.cdUnidadeGestora = a.cdUnidadeGestora               "
                    strSQL = strSQL & "                       AND M.nrSequencia = a.nrSequencia                         "
                    strSQL = strSQL & " INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = M.cdContaContabil "
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACODIGOAPLICACAO c ON c.idCodigoAplicacao = CASE WHEN M.cdAplicacao = 0 THEN CC.cdAplicacao ELSE M.cdAplicacao END "


                ElseIf blnGrupoC22C23C24_SP_2020 Then
                    ' The convenio is matched from the movement's own convenio year and number,
                    ' and the application is taken from that convenio.
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAConvenioInicial CI ON A.dtAnoConvenio = CI.dtAnoConvenioInicial "
                    strSQL = strSQL & "                     AND A.nrConvenio = CI.nrConvenioInicial "
                    strSQL = strSQL & "                     AND A.cdUnidadeGestora = CI.cdUnidadeGestora "

                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACODIGOAPLICACAO c ON c.idCodigoAplicacao = CI.cdAplicacao "

                ElseIf strSQLwhere.ToString.Contains("cdAplicacao") Then
                    ' Generic case: application details come straight from the movement's
                    ' cdAplicacao. The join is LEFT, so unmatched codes become -1 through the
                    ' COALESCE.
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACODIGOAPLICACAO c ON c.idCodigoAplicacao = a.cdAplicacao "
                End If

                If blnGrupoC11_SC_2019 Then
                    ' The funded-debt row matches on either its current or non-current liability
                    ' account. It must belong to a unit group that contains the movement's unit.
                    strSQL = strSQL & " LEFT JOIN DATAVIEW_DIVIDA_FUNDADA DF ON (DF.cdContaContabilPassivoCirculante = a.cdContaContabil OR DF.cdContaContabilPassivoNaoCirculante = a.cdContaContabil) "
                    strSQL = strSQL & "                                     AND  DF.cdGrupoUnidadeGestora IN (SELECT cdGrupoUnidadeGestora FROM  DATAVIEW_GRUPO_UG_MAP GUP WHERE GUP.cdUnidadeGestora = a.cdUnidadeGestora) "
                    strSQL = strSQL & " LEFT JOIN QueryFornecedor F ON F.cdFornecedor = DF.cdcredor AND F.cdUnidadeGestora = " & glbCdUgCriacao
                End If

                ' Contract type is looked up by unit, contract year and number; a movement without
                ' a contract yields NULL.
                If blnGrupoC98_RS_2019 Then
                    strSQL = strSQL & " LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPAContratoInicial Contrato ON (Contrato.cdUnidadeGestora = a.cdUnidadeGestora"
                    strSQL = strSQL & "                                                                    AND Contrato.dtAnoContratoInicial = a.dtAnoContrato"
                    strSQL = strSQL & "                                                                    AND Contrato.nrContratoInicial = a.nrContrato)"
                End If

                ' The unit table is joined in comma style after the explicit joins; the WHERE
                ' below links it to the movement.
                strSQL = strSQL & " ,UnidadeGestora g"

                'MONTAR WHERE
                strSQL = strSQL & " WHERE g.cdUnidadeGestora = a.cdUnidadeGestora"
                ' Both filters are concatenated as integers, limiting the query to the origin unit
                ' and the ledger account being posted.
                strSQL = strSQL & "   And g.cdUnidadeGestora = " & parDadosTela.FieldByName("cdUGOrigem").AsInteger
                strSQL = strSQL & "   And a.cdContaContabil = " & parDadosTela.FieldByName("cdContaLancamento").AsInteger

                '(MSC)
                If parImplantarMSC Then
                    'Ganhos ja no Save da Mudança de MSC - refletem as mudanças ja com sinal invertido.
                    If glbExercicio = 2021 AndAlso parDadosTela.FieldByName("cdContaCorrenteMSC").AsInteger = 104 AndAlso parDadosTela.FieldByName("cdContaCorrenteMSCAnt").AsInteger = 102 AndAlso parDadosTela.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                        ' In 2021, MSC 104 coming from 102 with superávit "P" reads the balances
                        ' still stored under 102.
                        strSQL = strSQL & "   And a.cdContaCorrenteTCE = " & 102

                    ElseIf glbExercicio = 2021 AndAlso parDadosTela.FieldByName("cdContaCorrenteMSC").AsInteger = 101 AndAlso parDadosTela.FieldByName("cdContaCorrenteMSCAnt").AsInteger = 105 Then
                        ' In 2021, MSC 101 coming from 105 reads the rows stored under 105.
                        strSQL = strSQL & "   And a.cdContaCorrenteTCE = " & 105

                    Else
                        strSQL = strSQL & "   And a.cdContaCorrenteTCE = " & intcdContaCorrenteXXX
                    End If
                Else
                    ' TCE mode reads every movement coded below 100 for the account, whatever its
                    ' specific code.
                    strSQL = strSQL & "   And a.cdContaCorrenteTCE < 100 "
                End If

                ' Only "F" or "P" narrow the rows to one superávit side; any other value,
                ' including empty, keeps both.
                If parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "F" OrElse parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString = "P" Then
                    strSQL = strSQL & " And a.idSuperavitFinanceiro = '" & parDadosEngrenagem.FieldByName("idSuperavitFinanceiro").AsString & "'"
                End If

                'Replace para manter o codigo existente
                If strSQLwhere.ToString.Contains("cdAplicacao") Then
                    ' Aliases are valid in the SELECT but not in GROUP BY. They are stripped here,
                    ' after the SELECT text was already appended.
                    strSQLwhere = strSQLwhere.Replace(" AS cdAplicacao", "")
                    strSQLwhere = strSQLwhere.Replace(" AS cdFonteRecurso", "")
                End If

                If blnGrupoC09C27_SP_2019 Then
                    ' Same reason: the GROUP BY must repeat the COALESCE expressions without their
                    ' aliases.
                    strSQLwhere = strSQLwhere.Replace("COALESCE(ci.cdTipoConvenio, 0) AS cdTipoConvenio", "COALESCE(ci.cdTipoConvenio, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.cdFornecedor, 0) AS cdFornecedor", "COALESCE(e.cdFornecedor, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.cdTipoLicitacao, 0) AS cdTipoLicitacao", "COALESCE(e.cdTipoLicitacao, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.cdTipoEmpenho, 0) AS cdTipoEmpenho", "COALESCE(e.cdTipoEmpenho, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.dtEmissaoEmpenho, 0) AS dtEmissaoEmpenho", "COALESCE(e.dtEmissaoEmpenho, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.nrLicitacao, '') AS nrLicitacao", "COALESCE(e.nrLicitacao, '')")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.cdCatEmpenho, 0) AS cdCategoriaEmpenho", "COALESCE(e.cdCatEmpenho, 0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(e.dtAnoLicitacao, 0) AS dtAnoLicitacao", "COALESCE(e.dtAnoLicitacao, 0)")
                End If

                If blnGrupoC22C23C24_SP_2020 Then
                    strSQLwhere = strSQLwhere.Replace("COALESCE(CI.cdAplicacao,0) AS cdAplicacao", "COALESCE(CI.cdAplicacao,0)")
                    strSQLwhere = strSQLwhere.Replace("COALESCE(CI.cdFonteRecurso,0) AS cdFonteRecurso", "COALESCE(CI.cdFonteRecurso,0)")
                End If

                If blnGrupoC104_D19 Then
                    strSQLwhere = strSQLwhere.Replace("IIF(a.idSuperavitFinanceiro = 'P', NULL, a.ID_FONTEDESTINACAO) AS ID_FONTEDESTINACAO", "IIF(a.idSuperavitFinanceiro = 'P', NULL, a.ID_FONTEDESTINACAO)")
                End If

                ' The fixed group columns and the element expressions must match the inner
                ' SELECT's non-aggregated columns.
                strSQL = strSQL & " GROUP BY " & strSQLGroupBy & ", " & strSQLwhere.ToString
                strSQL = strSQL & ") a "
                ' Groups whose balance nets to zero are dropped, so nothing is posted for them.
                If blnGerarVencimentosCC Then 'GERAR VENCIMENTOS PELO CONTA CORRENTE
                    strSQL = strSQL & " WHERE a.vlSaldoVencimentos <> 0"
                Else
                    strSQL = strSQL & " WHERE a.vlSaldo <> 0"
                End If
            End If

            ' A query failure returns False without a message and without touching parRetorno.
            If Not rsMovPorEvento.LoadFromSQL(CStr(strSQL), modConstantesGerais.glbDatabaseMvtoODBC, 512, False) Then
                funImplantarSaldoContas2015 = False

                Exit Function
            End If

            ' An empty result posts nothing and still ends with True.
            If Not rsMovPorEvento.EOF Then
                ' The ledger posting is created only once per engine container. After the first
                ' call nrSequenciaDebito is non-zero, so later calls with the same container skip
                ' this step.
                If (parDadosEngrenagem.FieldByName("ImplantarPeloSaldoContabil").AsBoolean AndAlso parDadosEngrenagem.FieldByName("nrSequenciaDebito").AsInteger = 0) Then
                    Dim varSeqLancamento As Short
                    Dim strSeqLancamento As String

                    ' glbPermissaoUG is saved before the engine runs and restored on both the
                    ' failure and the success path.
                    varSeqLancamento = glbPermissaoUG
                    If Not parClasseMotorRegras.ExecutaDireto("LancamentoContabil", parDadosEngrenagem, parRetorno) Then
                        glbPermissaoUG = varSeqLancamento
                        Call subMostraMensagemMotorRegras(CType(parRetorno, clsContainer), parClasseMotorRegras.DescricaoErro, strMensagemMotor)
                        funImplantarSaldoContas2015 = False
                        Exit Function
                    End If
                    glbPermissaoUG = varSeqLancamento
                    ' The engine's Sequencia values are joined into one string. The first becomes
                    ' the debit sequence and the second the credit sequence; for example, "10,11"
                    ' gives debit 10 and credit 11.
                    strSeqLancamento = parRetorno.FieldByName("Sequencia").Join(",")
                    parDadosEngrenagem.FieldByName("nrSequenciaDebito").AsInteger = VB6Methods.Split6(strSeqLancamento, ",", -1, CompareMethod.Binary)(0)
                    parDadosEngrenagem.FieldByName("nrSequenciaCredito").AsInteger = VB6Methods.Split6(strSeqLancamento, ",", -1, CompareMethod.Binary)(1)
                End If

                Dim intcdContaCorrenteEndosso As enumContaCorrente
                ' Tells the grouped insert whether the rows belong to the MSC or the TCE current
                ' account.
                intcdContaCorrenteEndosso = If(parImplantarMSC, enumContaCorrente.MSC, enumContaCorrente.TCE)

                ' ES before 2018 uses the detailed insert, which also receives the revenue-nature
                ' mapping and the ES 2017 "P" flag.
                If glbUFPrefeitura = "ES" AndAlso glbExercicio < 2018 Then
                    If Not funInsereLancamentosImplantacaoContaCorrenteDetalhados(parClasseMotorRegras, parDadosEngrenagem, parDadosTela, _
                                                                                  parDatabaseNovoODBC, parDeParaNatReceita, rsMovPorEvento, _
                                                                                  blnGerarVencimentosCC, dtEstorno, blngrupoC97, parRetorno, parNatReceitaNaoRelacionada) Then
                        funImplantarSaldoContas2015 = False
                        Exit Function
                    End If

                Else

                    ' strParcelas is filled by the grouped insert with the installment details
                    ' that could not be posted.
                    If Not funInsereLancamentosImplantacaoContaCorrenteAgrupados(intcdContaCorrenteEndosso, parClasseMotorRegras, parDadosEngrenagem, parDadosTela,
                                                                                 parDatabaseNovoODBC, rsMovPorEvento, blnGerarVencimentosCC, dtEstorno, parRetorno, strParcelas) Then

                        ' The detail text is only shown when the insert reported some; otherwise
                        ' the failure is silent here.
                        If strParcelas <> String.Empty Then
                            modSULIB.supSMsgBox(String.Format("Não foi possível executar o lançamento de detalhamentos Do Conta Corrente.{0}{1}", vbNewLine, strParcelas), 64)
                        End If

                        funImplantarSaldoContas2015 = False
                        Exit Function
                    End If
                End If

            End If

            ' Reached when the rows were posted or when there was nothing to post.
            funImplantarSaldoContas2015 = True

        Catch ex As Exception

            ' Any exception discards the engine result. parRetorno becomes a single-field
            ' container with a message naming the debit and credit accounts and any installment
            ' details.
            parRetorno = New clsContainer
            parRetorno.AddField("Retorno", enuContainerDataType.tString)
            parRetorno("Retorno").asstring = String.Format("Não foi possível executar o lançamento ({0}) D x ({1}) C e os detalhamentos Do Conta Corrente.{2}. Processo Cancelado.", parDadosEngrenagem.FieldByName("cdContaContabil").Value, parDadosEngrenagem.FieldByName("cdContaContabil2").Value, strParcelas) & vbNewLine

            funImplantarSaldoContas2015 = False

        End Try

    End Function

End Class
