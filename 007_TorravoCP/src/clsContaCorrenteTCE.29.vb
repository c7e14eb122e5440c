' Builds and removes contas-correntes TCE rows for accounting postings by sending SQL text over
' the movimento ODBC database. funRetornaMultiplos101 starts from one posting and picks an
' account: the counterpart when the account's level code starts with one of five listed prefixes,
' otherwise the posting's own account. It then sums that account's signed CC values, grouped by
' every column from montaCamposCC101, and turns each group into a 464/D or 465/C line loaded into
' glfMovimentoMultiplos101CC. The two exclusion functions delete CC 101 or CC 107/109 rows tied to
' balance-adjustment postings, their matching counterpart adjustments and opening-balance
' postings. The remaining helpers look up a fonte/destinação id, a substitute account taken from a
' posting's counterpart, and whether an idFuncionalidade falls in a fixed range.
Imports GARMETIX.Financeira.Utils
Imports System.Text
Imports SULibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Calcula as multiplas visão (inclusao 101).
    ''' </summary>
    ''' <param name="parDadosLancamentoContabil"></param>
    ''' <param name="parCdContaCorrenteTCE"></param>
    ''' <param name="parNrSequencia"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' CC 101 - fundo de 101
    ''' </remarks>
    Private Function funRetornaMultiplos101(ByVal parDadosLancamentoContabil As clsContainer, ByVal parCdContaCorrenteTCE As Integer, ByVal parNrSequencia As Integer) As Boolean
        'CC 101 - fundo de 101
        'CC 104 - encontro contas (passivo e ativo)
        'CC 105 - (numérico)
        'CC 106 - PCASP
        Dim strMonteComando As String
        ' Reused for both queries: first it holds the header posting, then the grouped CC balances
        ' whose rows become the result.
        Dim objMovimentos101CC As clsContainer
        Dim cdNivelContabil As String
        Dim cdCodigoContaContabil As String
        Dim cdCodigoContaContabilContraPartida As String
        Dim idSuperavitFinanceiro As String
        ' Each entry is compared with the first 12 characters of the posting's cdnivelcontabil. A
        ' match switches the balance query to the counterpart account and reverses the sign rule
        ' in the loop.
        Dim hskDono101 As New HashSet(Of String)
        Dim conta_contabil As String
        hskDono101.Add("2.3.7.1.1.02") '--SISTEMA FINANCEIRO
        hskDono101.Add("2.3.7.1.2.02") '--PREVIDENCIÁRIO - RPPS
        hskDono101.Add("2.3.7.1.3.02") '--CAPITALIZAÇÃO - FUNDOS DE CAPITALIZAÇÃO
        hskDono101.Add("2.3.7.1.4.02") '--ESPECIAL PREVIDÊNCIA SOCIAL
        hskDono101.Add("2.3.7.1.5.02") '--PREVIDÊNCIA PRIVADA FECHADA
        Try
            ' The same StringBuilder is cleared and reused for the second query.
            Dim html As New Text.StringBuilder
            html.AppendLine("                                                                                                                                                    ")
            html.AppendLine("                                                                                                                                                    ")
            html.AppendLine("   Select                                                                                                                                           ")
            html.AppendLine("          Movimento.cdtipomovimento                                                                                                                 ")
            html.AppendLine("        , Movimento.cdContaContabil                                                                                                                 ")
            html.AppendLine("        , Movimento.idSuperavitFinanceiro                                                                                                           ")
            html.AppendLine("        , Movimento.cdcontrapartida                                                                                                                 ")
            html.AppendLine("        , Movimento.cdUnidadeGestora                                                                                                                                          ")
            html.AppendLine("        , Movimento.nrSequencia                                                                                                                                          ")
            html.AppendLine("        , contaContabil.cdnivelcontabil                                                                                            ")
            html.AppendLine("     from                                                                                                                                           ")
            html.AppendLine("          Movimento                                                                                                                                 ")
            html.AppendLine("     join                                                                                                                                           ")
            html.AppendLine("          DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO contaContabil                                                                                       ")
            html.AppendLine("                   ON contaContabil.cdContaContabil = Movimento.cdContaContabil                                                                     ")
            ' The unidade gestora is spliced into the SQL as its string form with no quotes, so it
            ' has to be numeric text for the command to parse.
            html.AppendLine(String.Format("    where Movimento.cdunidadegestora = {0}                                        ", parDadosLancamentoContabil.FieldByName("cdunidadegestora").AsString))
            html.AppendLine(String.Format("      and Movimento.nrSequencia = {0}                                                                                                  ", parNrSequencia))
            ' funSQLAjustaData turns the posting date into the date literal the SQL expects, and
            ' the filter keeps only movement rows on that exact date.
            html.AppendLine(String.Format("      and Movimento.dtMovimento = {0}                                  ", modFuncoesString.funSQLAjustaData(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)))
            html.AppendLine("                                                                                                                                                    ")
            html.AppendLine("                                                                                                                                                    ")
            strMonteComando = html.ToString()
            ' A new container is created for each query; LoadFromSQL runs the text on the
            ' movimento ODBC database.
            objMovimentos101CC = New clsContainer
            ' Fields are read below without stepping through the rows, so if several Movimento
            ' rows match this sequence and date, only the row the container is positioned on
            ' drives the rest.
            objMovimentos101CC.LoadFromSQL(strMonteComando, modConstantesGerais.glbDatabaseMvtoODBC, 1024, False)

            ' Header values are copied into locals here because objMovimentos101CC is replaced by
            ' the second query, and the loop still needs them.
            cdNivelContabil = objMovimentos101CC.FieldByName("cdnivelcontabil").AsString
            cdCodigoContaContabil = objMovimentos101CC.FieldByName("cdContaContabil").AsString
            cdCodigoContaContabilContraPartida = objMovimentos101CC.FieldByName("cdcontrapartida").AsString
            idSuperavitFinanceiro = objMovimentos101CC.FieldByName("idSuperavitFinanceiro").AsString

            ' Substring(0, 12) throws when the level code is shorter than 12 characters; the Catch
            ' then returns False. On a match the counterpart account is used, otherwise the
            ' posting's own account.
            If hskDono101.Contains(cdNivelContabil.Substring(0, 12)) Then
                conta_contabil = cdCodigoContaContabilContraPartida
            Else
                conta_contabil = cdCodigoContaContabil
            End If

            ' Clearing the buffer keeps the header query text from being prepended to the balance
            ' query.
            html.Clear()
            html.AppendLine("                                                                                              ")
            html.AppendLine("                                                                                              ")
            html.AppendLine("         Select                                                                               ")
            ' This is the same column list as the GROUP BY below, so each result row is one
            ' distinct combination of all CC columns. The list has to stay identical in both
            ' places.
            html.AppendLine(String.Format("                {0} ,                                                        ", montaCamposCC101()))
            ' Given the WHERE filter, types 460 and 463 add and 461 and 462 subtract. For example,
            ' a 460 of 300 plus a 461 of 500 gives saldo -200.
            html.AppendLine("                sum(case when cc.cdtipomovimento in (460,463)                                 ")
            html.AppendLine("                          then 1                                                              ")
            html.AppendLine("                     else -1                                                                  ")
            html.AppendLine("                end * cc.vlmovimento) saldo                                                   ")
            ' Constant placeholder columns give the container fields that the loop overwrites
            ' later. They are not grouped and carry nothing from the database.
            html.AppendLine("              , 0 cdtipomovimento                                                             ")
            html.AppendLine("              , '' idTipoValor                                                                ")
            html.AppendLine("              , 0 nrsequencia                                                                 ")
            html.AppendLine("              , 0 cdUsuario                                                                   ")
            html.AppendLine("              , getdate() dtAtual                                                             ")
            html.AppendLine("              , getdate() dtMovimento                                                         ")
            html.AppendLine("              , 0 idFuncionalidade                                                            ")
            html.AppendLine("              , 0.00 vlMovimento                                                              ")
            html.AppendLine("              , '' idBcteFinanceiro                                                           ")
            html.AppendLine("              , getDate() dtVencimento                                                        ")
            html.AppendLine("              , 0.0 vlVencimento                                                              ")
            html.AppendLine("              , ''idSuperavitFinanceiro                                                       ")
            html.AppendLine("           from                                                                               ")
            html.AppendLine("                Movimento  m                                                                  ")
            html.AppendLine("           join                                                                               ")
            html.AppendLine("                MovimentoCC_TCE cc                                                            ")
            html.AppendLine("             on m.cdunidadegestora = cc.cdunidadegestora                                      ")
            html.AppendLine("            and m.nrsequencia      = cc.nrsequencia                                           ")
            html.AppendLine("            and m.dtmovimento      = cc.dtmovimento                                           ")
            html.AppendLine("          where 1=1                                                                           ")
            ' The unidade gestora matches the header, but there is no sequence or date filter
            ' here. The balance spans every movement of the account with those four types.
            html.AppendLine(String.Format("            and m.cdunidadegestora = {0}", parDadosLancamentoContabil.FieldByName("cdunidadegestora").AsString))
            html.AppendLine("            and m.cdtipomovimento in (460,463,461,462)                                        ")
            ' This is the account chosen above, so a matching level code makes the balance come
            ' from the counterpart account instead of the posting's own.
            html.AppendLine(String.Format("            and m.cdcontacontabil = {0}                 ", conta_contabil.ToString))
            ' Only CC rows with a code above 100 count toward the balance.
            html.AppendLine("            and cc.cdcontacorrenteTCE > 100                                                   ")
            ' Apostrophes are doubled so a quote in the value stays inside the string literal.
            ' Only CC rows with the header posting's superávit flag are summed.
            html.AppendLine(String.Format("            and cc.idSuperavitFinanceiro ='{0}'                   ", Replace(idSuperavitFinanceiro, "'", "''")))
            html.AppendLine("     group by                                                                                 ")
            html.AppendLine(String.Format("             {0}                                                             ", montaCamposCC101()))
            html.AppendLine("                                                                                              ")
            html.AppendLine("                                                                                              ")
            html.AppendLine("                                                                                              ")
            strMonteComando = html.ToString()

            ' Replacing the container drops the header row; from here on it holds only the grouped
            ' balances.
            objMovimentos101CC = New clsContainer
            objMovimentos101CC.LoadFromSQL(strMonteComando, modConstantesGerais.glbDatabaseMvtoODBC, 1024, False)

            ' Each group becomes one output line, and the sign of saldo decides its movement type
            ' and D/C side.
            Do While objMovimentos101CC.EOF = False

                ' This test gives the same answer for every row because it uses the header's level
                ' code. It only decides which sign maps to 464/D and which to 465/C.
                If hskDono101.Contains(cdNivelContabil.Substring(0, 12)) Then
                    ' Zero counts as non-negative, so a group with saldo 0 gets 464/D in this
                    ' branch and 465/C in the other one.
                    If objMovimentos101CC.FieldByName("saldo").AsCurrency >= 0 Then
                        objMovimentos101CC.FieldByName("cdtipomovimento").AsInteger = 464
                        objMovimentos101CC.FieldByName("idTipoValor").AsString = "D"
                    Else
                        objMovimentos101CC.FieldByName("cdtipomovimento").AsInteger = 465
                        objMovimentos101CC.FieldByName("idTipoValor").AsString = "C"
                    End If
                Else
                    ' Mirror of the branch above: here saldo -200 writes type 464 with side D, and
                    ' saldo 0 writes 465 with side C.
                    If objMovimentos101CC.FieldByName("saldo").AsCurrency >= 0 Then
                        objMovimentos101CC.FieldByName("cdtipomovimento").AsInteger = 465
                        objMovimentos101CC.FieldByName("idTipoValor").AsString = "C"
                    Else
                        objMovimentos101CC.FieldByName("cdtipomovimento").AsInteger = 464
                        objMovimentos101CC.FieldByName("idTipoValor").AsString = "D"
                    End If
                End If

                ' The stored value is the magnitude, because the type and D/C side already carry
                ' the sign. A saldo of -200 gives vlMovimento 200.
                objMovimentos101CC.FieldByName("vlMovimento").AsCurrency = Math.Abs(objMovimentos101CC.FieldByName("saldo").AsCurrency)
                ' Writes the account used for the balance query over the grouped
                ' cc.cdContaContabil. The string local is converted to integer on assignment.
                objMovimentos101CC.FieldByName("cdContaContabil").AsInteger = conta_contabil

                ' Every line gets the caller's sequence and CC code, replacing the placeholder 0
                ' and the cdContaCorrenteTCE value that came from the grouped rows.
                objMovimentos101CC.FieldByName("nrsequencia").AsInteger = parNrSequencia
                objMovimentos101CC.FieldByName("cdcontacorrenteTCE").AsInteger = parCdContaCorrenteTCE

                ' Without MoveNext the loop would never reach EOF.
                objMovimentos101CC.MoveNext()
            Loop

            ' The field layout is loaded into the target first, then the rows, so the target has
            ' the placeholder columns the loop filled.
            glfMovimentoMultiplos101CC.LoadFieldsFromContainer(objMovimentos101CC)
            glfMovimentoMultiplos101CC.LoadFromContainer(objMovimentos101CC, "", False)

            ' The result is True when glfMovimentoMultiplos101CC holds at least one line after
            ' loading.
            funRetornaMultiplos101 = (glfMovimentoMultiplos101CC.Count > 0)
        Catch objException As Exception
            ' The exception goes to sugRepassaMensagemExcecao, and the caller gets False instead
            ' of the exception.
            TratamentoExcecoes.sugRepassaMensagemExcecao(objException)
            funRetornaMultiplos101 = False
        End Try
    End Function


    ''' <summary>
    ''' The list is constant, so the function can be Shared. funRetornaMultiplos101 uses it as both
    ''' the SELECT list and the GROUP BY. Any column added here splits the groups further and must
    ''' exist in MovimentoCC_TCE under the alias cc.
    ''' </summary>
    Private Shared Function montaCamposCC101() As String
        ' Columns are joined with leading commas, so the string starts with the first column and
        ' ends without a comma. The caller appends the comma before the sum itself.
        Return "cc.cdUnidadeGestora" _
                                & "  ,cc.cdContaCorrenteTCE" _
                                & "  ,cc.dtAlteracao" _
                                & "  ,cc.cdContaContabil" _
                                & "  ,cc.cdFonteRecurso" _
                                & "  ,cc.cdAplicacao" _
                                & "  ,cc.idNaturezaReceita" _
                                & "  ,cc.idNaturezaDespesa" _
                                & "  ,cc.cdBanco" _
                                & "  ,cc.cdAgencia" _
                                & "  ,cc.cdContaCorrente" _
                                & "  ,cc.cdFornecedor" _
                                & "  ,cc.cdTipoLicitacao" _
                                & "  ,cc.cdTipoEmpenho" _
                                & "  ,cc.cdUsuario" _
                                & "  ,cc.dtAtual" _
                                & "  ,cc.cdUnidadeOrcamentaria" _
                                & "  ,cc.cdUnidadeExecutora" _
                                & "  ,cc.cdNaturezaDespesaOriginal" _
                                & "  ,cc.cdFuncao" _
                                & "  ,cc.cdSubfuncao" _
                                & "  ,cc.cdPrograma" _
                                & "  ,cc.cdAcao" _
                                & "  ,cc.cdOrgao" _
                                & "  ,cc.cdGrupoDespesa" _
                                & "  ,cc.cdProjetoAtividade" _
                                & "  ,cc.cdCategoriaEmpenho" _
                                & "  ,cc.idNaturezaReceitaOriginal" _
                                & "  ,cc.idTipoDeducao" _
                                & "  ,cc.idTipoDotacao" _
                                & "  ,cc.idEmpenho" _
                                & "  ,cc.qtDiasAplicacao" _
                                & "  ,cc.nrSequenciaSubEmpenho" _
                                & "  ,cc.nrProcessoCompra" _
                                & "  ,cc.nrConvenio" _
                                & "  ,cc.nrEmpenho" _
                                & "  ,cc.nrLicitacao" _
                                & "  ,cc.nrContrato" _
                                & "  ,cc.dtMes" _
                                & "  ,cc.dtAnoEmissao" _
                                & "  ,cc.dtMovimento" _
                                & "  ,cc.dtEmissaoEmpenho" _
                                & "  ,cc.dtPublicacaoAto" _
                                & "  ,cc.dtAnulacao" _
                                & "  ,cc.dtPagamento" _
                                & "  ,cc.dtPrestacaoContas" _
                                & "  ,cc.dtInscricao" _
                                & "  ,cc.dtConcessao" _
                                & "  ,cc.dtQuitacao" _
                                & "  ,cc.dtVencimento" _
                                & "  ,cc.dtLiquidacao" _
                                & "  ,cc.dtCancelamento" _
                                & "  ,cc.dtDevolucao" _
                                & "  ,cc.dtRecebimento" _
                                & "  ,cc.vlVencimento" _
                                & "  ,cc.cdOrgaoConcessor" _
                                & "  ,cc.cdOrgaoRecebedor" _
                                & "  ,cc.cdUGConcessora" _
                                & "  ,cc.cdUGRecebedora" _
                                & "  ,cc.dtAnoConvenio" _
                                & "  ,cc.dtAnoContrato" _
                                & "  ,cc.idStatus" _
                                & "  ,cc.dsStatus" _
                                & "  ,cc.dtAnoLicitacao" _
                                & "  ,cc.idNaturezaDespesaRestosAnterior" _
                                & "  ,cc.cdEmenta" _
                                & "  ,cc.dtAnoProcessoCompra" _
                                & "  ,cc.inOrigemPrecatorio" _
                                & "  ,cc.idRegimePrecatorio" _
                                & "  ,cc.dtEmissaoEmpenhoOriginal" _
                                & "  ,cc.nrEmpenhoOriginal" _
                                & "  ,cc.cdUnidadeConcessora" _
                                & "  ,cc.cdUnidadeRecebedora" _
                                & "  ,cc.nrLeiAutorizativaDividaFundada" _
                                & "  ,cc.dtLeiAutorizativaDividaFundada" _
                                & "  ,cc.nrContratoDividaFundada" _
                                & "  ,cc.dtAssinaturaContratoDividaFundada" _
                                & "  ,cc.idBcteFinanceiro" _
                                & "  ,cc.idFundamentoLegal" _
                                & "  ,cc.nrFundamentoLegal" _
                                & "  ,cc.dtHomologacaoRevogacao" _
                                & "  ,cc.idSuperavitFinanceiro" _
                                & "  ,cc.dtAnoProcessoAdministrativo" _
                                & "  ,cc.nrProcessoAdministrativo" _
                                & "  ,cc.idTipoRecursoConsorcio" _
                                & "  ,cc.idDetSIOPESIOPS" _
                                & "  ,cc.dtanoCompetencia" _
                                & "  ,cc.dtmesCompetencia" _
                                & "  ,cc.cdUGDevedora" _
                                & "  ,cc.idSegregacaoMassa" _
                                & "  ,cc.cdTipoRegimePrevidenciario" _
                                & "  ,cc.cdTipoContribuicaoPrevidenciaria" _
                                & "  ,cc.pcContribuicao" _
                                & "  ,cc.vlBaseCalculoContribuicao" _
                                & "  ,cc.ID_FATO_GERADOR_CONTRIBUICAO" _
                                & "  ,cc.NUMERO_LIQUIDACAO" _
                                & "  ,cc.ID_NATUREZA_RECEITA" _
                                & "  ,cc.ID_NATUREZA_DESPESA" _
                                & "  ,cc.ID_FONTEDESTINACAO" _
                                & "  ,cc.PODER_ORGAO" _
                                & "  ,cc.DIVIDA_CONSOLIDADA"
    End Function


    ''' <summary>
    ''' Exclusão dos lançamentos de 101 dos ajustes com contrapartida.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora"></param>
    ''' <param name="parCodigoContaContabil"></param>
    ''' <param name="parSequencia"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' CC 101 - fundo de 101
    ''' </remarks>
    Private Shared Function excluirLancamentosExistesAjusteContrapartida101(ByVal parCodigoUnidadeGestora As Int16, ByVal parCodigoContaContabil As Int32, ByVal parSequencia As Int32) As Boolean
        ' Deletes MovimentoCC_TCE rows whose sequence is either the adjustment posting itself
        ' (first SELECT) or its counterpart adjustment (second SELECT). A counterpart is an
        ' adjustment in the same unidade gestora whose cdContrapartida is the adjustment's
        ' account, with the same value. It qualifies only when an opening-balance posting on the
        ' counterpart's account has a CC 101 row. Each SELECT also refers to the outer
        ' movimentocc_tce, so every row is tested against its own sequence and unidade gestora.
        ' The result is whatever supExecutaSQL returns.
        Return modSUSQL.supExecutaSQL("DELETE" _
            & " From movimentocc_tce" _
            & " WHERE nrsequencia IN (SELECT DISTINCT movimentoAjuste.nrsequencia " _
            & "                       FROM movimento movimentoAjuste" _
            & "                       INNER JOIN movimento movimentoContrapartidaAjuste ON (" _
            & "                             movimentoAjuste.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "                             AND movimentoAjuste.cdContaContabil = movimentoContrapartidaAjuste.cdContrapartida" _
            & "                             AND movimentoAjuste.vlMovimento = movimentoContrapartidaAjuste.vlMovimento" _
            & "                             )" _
            & "                       INNER JOIN movimento implantacaoSaldo ON (" _
            & "                             movimentoContrapartidaAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "                             AND movimentoContrapartidaAjuste.cdContaContabil = implantacaoSaldo.cdContaContabil" _
            & "                             )" _
            & "                       INNER JOIN movimentocc_tce cc ON (" _
            & "                             cc.nrSequencia = implantacaoSaldo.nrSequencia" _
            & "                             AND cc.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "                             )" _
            & "                       WHERE movimentoAjuste.cdUnidadeGestora = " & parCodigoUnidadeGestora _
            & "                         AND movimentoAjuste.cdContaContabil = " & parCodigoContaContabil _
            & "                         AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.ImplantacaoSaldo _
            & "                         AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "                         AND movimentoAjuste.nrSequencia =  " & parSequencia _
            & "                         AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "                         AND cc.cdContaCorrenteTCE = 101" _
            & "                         AND movimentoAjuste.nrsequencia = movimentocc_tce.nrSequencia" _
            & "                         AND movimentoAjuste.cdUnidadeGestora = movimentocc_tce.cdUnidadeGestora" _
            & "                       UNION" _
            & "                       SELECT DISTINCT movimentoContrapartidaAjuste.nrsequencia " _
            & "                       FROM movimento movimentoAjuste" _
            & "                       INNER JOIN movimento movimentoContrapartidaAjuste ON (" _
            & "                             movimentoAjuste.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "                             AND movimentoAjuste.cdContaContabil = movimentoContrapartidaAjuste.cdContrapartida" _
            & "                             AND movimentoAjuste.vlMovimento = movimentoContrapartidaAjuste.vlMovimento" _
            & "                             )" _
            & "                       INNER JOIN movimento implantacaoSaldo ON (" _
            & "                             movimentoContrapartidaAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "                             AND movimentoContrapartidaAjuste.cdContaContabil = implantacaoSaldo.cdContaContabil" _
            & "                             )" _
            & "                       INNER JOIN movimentocc_tce cc ON (" _
            & "                             cc.nrSequencia = implantacaoSaldo.nrSequencia" _
            & "                             AND cc.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "                             )" _
            & "                       WHERE movimentoAjuste.cdUnidadeGestora = " & parCodigoUnidadeGestora _
            & "                         AND movimentoAjuste.cdContaContabil = " & parCodigoContaContabil _
            & "                         AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.ImplantacaoSaldo _
            & "                         AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "                         AND movimentoAjuste.nrSequencia =  " & parSequencia _
            & "                         AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "                         AND cc.cdContaCorrenteTCE = 101" _
            & "                         AND movimentoContrapartidaAjuste.nrsequencia = movimentocc_tce.nrSequencia" _
            & "                         AND movimentoContrapartidaAjuste.cdUnidadeGestora = movimentocc_tce.cdUnidadeGestora" _
            & ")", 128, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Exclusão dos lançamentos de 107 e 109 dos ajustes com contrapartida.
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora"></param>
    ''' <param name="parCodigoContaContabil"></param>
    ''' <param name="parSequencia"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' CC 107 - registro de convênios a liberar
    ''' CC 109 - restos a pagar
    ''' </remarks>
    Private Shared Function funExcluirLancamentosExistesAjusteContrapartida107e109(ByVal parCodigoUnidadeGestora As Int16, ByVal parCodigoContaContabil As Int32, ByVal parSequencia As Int32) As Boolean
        ' Two DELETEs remove CC 107 and 109 rows of the counterpart adjustment's sequence, each
        ' correlated to the outer row by unidade gestora and nrSequenciaCC_TCE. In the first, the
        ' opening-balance posting sits on the adjustment's cdContrapartida with the same value,
        ' and the counterpart adjustment is on that account with the same value. In the second,
        ' the joins are reversed: the opening balance is on the adjustment's own account, and the
        ' counterpart names that account as its cdContrapartida.
        If Not modSUSQL.supExecutaSQL("DELETE " _
            & "FROM MovimentoCC_TCE " _
            & "WHERE nrSequenciaCC_TCE IN (" _
            & "SELECT cc.nrSequenciaCC_TCE" _
            & " FROM movimento movimentoAjuste" _
            & " INNER JOIN movimento implantacaoSaldo ON (" _
            & "       movimentoAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "       AND movimentoAjuste.cdContrapartida = implantacaoSaldo.cdContaContabil" _
            & "       AND movimentoAjuste.vlMovimento = implantacaoSaldo.vlMovimento" _
            & "       )" _
            & " INNER JOIN movimento movimentoContrapartidaAjuste ON (" _
            & "       implantacaoSaldo.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "       AND implantacaoSaldo.cdContaContabil = movimentoContrapartidaAjuste.cdContaContabil" _
            & "       AND implantacaoSaldo.vlMovimento = movimentoContrapartidaAjuste.vlMovimento" _
            & "       )" _
            & " INNER JOIN movimentocc_tce cc ON (" _
            & "       cc.nrSequencia = movimentoContrapartidaAjuste.nrSequencia" _
            & "       AND cc.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "       )" _
            & " WHERE movimentoAjuste.cdUnidadeGestora = " & parCodigoUnidadeGestora _
            & "   AND movimentoAjuste.cdContaContabil = " & parCodigoContaContabil _
            & "   AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.ImplantacaoSaldo _
            & "   AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "   AND movimentoAjuste.nrSequencia =  " & parSequencia _
            & "   AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "   AND cc.cdContaCorrenteTCE IN (107,109)" _
            & "   AND MovimentoCC_TCE.cdUnidadeGestora = cc.cdUnidadeGestora" _
            & "   AND MovimentoCC_TCE.nrSequenciaCC_TCE = cc.nrSequenciaCC_TCE)", 128, glbDatabaseMvtoODBC) Then
            ' If the first DELETE fails, the second is never run.
            Return False
        ElseIf Not modSUSQL.supExecutaSQL("DELETE " _
            & "FROM MovimentoCC_TCE " _
            & "WHERE nrSequenciaCC_TCE IN (" _
            & "SELECT cc.nrSequenciaCC_TCE" _
            & " FROM movimento movimentoAjuste" _
            & " INNER JOIN movimento implantacaoSaldo ON (" _
            & "       movimentoAjuste.cdUnidadeGestora = implantacaoSaldo.cdUnidadeGestora" _
            & "       AND movimentoAjuste.cdContaContabil = implantacaoSaldo.cdContaContabil" _
            & "       AND movimentoAjuste.vlMovimento = implantacaoSaldo.vlMovimento" _
            & "       )" _
            & " INNER JOIN movimento movimentoContrapartidaAjuste ON (" _
            & "       implantacaoSaldo.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "       AND implantacaoSaldo.cdContaContabil = movimentoContrapartidaAjuste.cdContrapartida" _
            & "       AND implantacaoSaldo.vlMovimento = movimentoContrapartidaAjuste.vlMovimento" _
            & "       )" _
            & " INNER JOIN movimentocc_tce cc ON (" _
            & "       cc.nrSequencia = movimentoContrapartidaAjuste.nrSequencia" _
            & "       AND cc.cdUnidadeGestora = movimentoContrapartidaAjuste.cdUnidadeGestora" _
            & "       )" _
            & " WHERE movimentoAjuste.cdUnidadeGestora = " & parCodigoUnidadeGestora _
            & "   AND movimentoAjuste.cdContaContabil = " & parCodigoContaContabil _
            & "   AND implantacaoSaldo.idFatoContabil = " & enuFatoContabil.ImplantacaoSaldo _
            & "   AND movimentoAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "   AND movimentoAjuste.nrSequencia =  " & parSequencia _
            & "   AND movimentoContrapartidaAjuste.idFatoContabil = " & enuFatoContabil.AjustesSaldoContabil _
            & "   AND cc.cdContaCorrenteTCE IN (107,109)" _
            & "   AND MovimentoCC_TCE.cdUnidadeGestora = cc.cdUnidadeGestora" _
            & "   AND MovimentoCC_TCE.nrSequenciaCC_TCE = cc.nrSequenciaCC_TCE)", 128, glbDatabaseMvtoODBC) Then
            ' Reached only after the first DELETE succeeded, so its deletions have already been
            ' executed when this returns False.
            Return False
        End If
        ' True only when both statements report success.
        Return True
    End Function


    ''' <summary>
    ''' Obtem o SQL de Fonte Destinação de Recurso conforme o Órgão.
    ''' </summary>
    ''' <param name="pardtMovimento"></param>
    ''' <remarks></remarks>
    ''' <returns></returns>
    Private Shared Function ObterSQL_FonteDestinacao_CC_MSC(ByVal pardtMovimento As Date) As String

        ' Inicializar has to run before ObterSQLMovimentoCC_MSC. Given the movement date and the
        ' CC_MSC origin, the service yields SQL text, not data, and the caller embeds it as a
        ' derived table.
        Dim objFonteDestinacao As New FonteDestinacaoServico
        With objFonteDestinacao
            .Inicializar(pardtMovimento, GARMETIX.Financeira.Dominio.enuOrigemFonteDestinacao.CC_MSC)
            Return .ObterSQLMovimentoCC_MSC()
        End With
    End Function


    ''' <summary>
    ''' Obtem a Fonte de Recurso e Destinação da Conta Contábil.
    ''' </summary>
    ''' <param name="pardtMovimento"></param>
    ''' <param name="parCdUnidadeGestora"></param>
    ''' <param name="parNrSequencia"></param>
    ''' <param name="parnrSequenciaSistema"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ObterSQL_FonteDestinacao_Conta_Movimento_CC_MSC(ByVal pardtMovimento As Date, ByVal parCdUnidadeGestora As Short, ByVal parNrSequencia As Integer, ByVal parnrSequenciaSistema As Integer) As Short
        ' The query finds the posting of a system sequence whose account's fonte de recurso and
        ' aplicação match a row of the fonte/destinação SQL, and returns its ID_FONTEDESTINACAO.
        Dim strMonteComando As String
        ' Stays 0 when the query fails or finds nothing, so callers get 0 rather than an error
        ' when there is no match.
        Dim intFonteDestinacao As Short = 0
        Dim rscRegistros As New RecordSetFinanceira

        strMonteComando = "SELECT TOP 1 FonteDestinacao.ID_FONTEDESTINACAO"
        strMonteComando &= " FROM Movimento, "
        strMonteComando &= "("
        strMonteComando &= ObterSQL_FonteDestinacao_CC_MSC(pardtMovimento)
        ' These are comma joins, so every join condition lives in the WHERE clause below.
        strMonteComando &= ") FonteDestinacao, QueryContaContabil Conta"
        strMonteComando &= "  WHERE Conta.cdFonteRecurso = FonteDestinacao.cdFonteRecurso"
        ' A null idCodigoAplicacao matches accounts whose cdAplicacao is 0.
        strMonteComando &= "    AND Conta.cdAplicacao = COALESCE(FonteDestinacao.idCodigoAplicacao, 0) "
        strMonteComando &= "    AND Movimento.cdContaContabil = Conta.cdContaContabil"
        strMonteComando &= "    AND Movimento.cdUnidadeGestora = " & parCdUnidadeGestora
        ' Filters by nrSequenciaSistema, not nrSequencia; parNrSequencia only takes part when the
        ' refazimento flag is set.
        strMonteComando &= "    AND Movimento.nrSequenciaSistema = " & parnrSequenciaSistema
        strMonteComando &= "    AND Movimento.dtMovimento = " & modFuncoesString.funSQLAjustaData(pardtMovimento)

        ' Esse parametro, para um refazimento sequencial
        If glfRefazMovimentoCC Then
            'Feito para quando for reprocessado não pegar o próprio registro sendo processado
            'Ela vai pegar apenas a seq anterior
            strMonteComando &= "   AND Movimento.nrSequencia < " & parNrSequencia
        End If

        ' Ascending order makes TOP 1 the lowest sequence. With rows 5 and 7 it returns 5's id.
        ' Under refazimento while processing 5, no row qualifies and 0 is returned.
        strMonteComando &= " ORDER BY Movimento.nrSequencia"

        ' AndAlso keeps EOF from being read when ExecSQL fails.
        If rscRegistros.ExecSQL(strMonteComando, enuBancoFinanceira.Movimento) AndAlso Not rscRegistros.EOF Then
            ' The id is stored in a Short, so the column value has to fit that range.
            intFonteDestinacao = rscRegistros("ID_FONTEDESTINACAO")
        End If
        rscRegistros = Nothing

        Return (intFonteDestinacao)
    End Function

    ''' <summary>
    ''' Returns the given account unless the funcionalidade and side call for a lookup. In that case
    ''' it returns the cdContrapartida of the matching posting in that sequence and account.
    ''' </summary>
    Private Function Obter_Conta_Contabil_FonteDestinacao(ByVal parCdUnidadeGestora As Short, ByVal parNrSequencia As Integer, ByVal parcdContaContabil As Integer, ByVal parTipoLancamento As String, ByVal paridFuncionalidade As Short) As Integer
        Dim strMonteComando As String = ""
        ' Default result, returned unchanged when no lookup runs or when the lookup finds no row.
        Dim cdContraPartida As Integer = parcdContaContabil


        ' VB's And binds tighter than Or, so this reads as (CC_21_71 with side D) or (CC_72_22
        ' with side C). Any other pair skips the query.
        If paridFuncionalidade = enuTipoLancamento.CC_21_71 And parTipoLancamento = "D" Or _
           paridFuncionalidade = enuTipoLancamento.CC_72_22 And parTipoLancamento = "C" Then

            Dim rscRegistros As New RecordSetFinanceira

            ' Looks up the counterpart recorded on the posting with the same unidade gestora,
            ' sequence and account.
            strMonteComando = "SELECT cdContrapartida"
            strMonteComando &= "  FROM Movimento"
            strMonteComando &= " WHERE Movimento.cdUnidadeGestora = " & parCdUnidadeGestora
            strMonteComando &= "   AND Movimento.nrSequencia = " & parNrSequencia
            strMonteComando &= "   AND Movimento.cdContaContabil = " & parcdContaContabil

            ' The funcionalidade picks the movement type to search: CC_21_71 looks for 464, the
            ' other case for 465.
            If paridFuncionalidade = enuTipoLancamento.CC_21_71 Then
                strMonteComando &= "   AND Movimento.cdTipoMovimento = 464" 'cd 464 - REGISTRO DE CONVÊNIOS A LIBERAR REGISTRO CONTÁBIL (111-2)
            Else
                strMonteComando &= "   AND Movimento.cdTipoMovimento = 465" 'cd 465 - VALORES DE RPNP (158/610)OU (153)
            End If

            ' If several postings match, only the first row's counterpart is used.
            If rscRegistros.ExecSQL(strMonteComando, enuBancoFinanceira.Movimento) AndAlso Not rscRegistros.EOF Then
                cdContraPartida = rscRegistros("cdContrapartida")
            End If
            rscRegistros = Nothing
        End If

        ' The result is either the input account or the counterpart found, never 0 unless one of
        ' those is 0.
        Return cdContraPartida

    End Function

    ''' <summary>
    ''' True for idFuncionalidade 138 through 153 inclusive: 138 and 153 give True, while 137 and
    ''' 154 give False.
    ''' </summary>
    Private Shared Function funRetornaEhMovimentoDividaFundada(ByVal paridFuncionalidade As enumEngrenagem) As Boolean
        ' CInt compares the enum's underlying number, so the range holds whichever enumEngrenagem
        ' members carry those values.
        Select Case CInt(paridFuncionalidade)
            Case 138 To 153
                Return True
            Case Else
                Return False
        End Select
    End Function


End Class
