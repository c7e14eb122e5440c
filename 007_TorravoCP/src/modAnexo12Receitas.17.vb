' Builds the data for a health-spending annex in module-level containers: it fills a revenue
' container and a health-expense container, derives percentages and subtotal rows, and copies the
' revenue rows into the glfQUADRO_1 grid. subRecalculaDespesaSaudeLiquidaMod12 drives the
' sequence. It loads the revenue, expense and non-computed expense containers, moves
' glfReceitaApuracaoSaude and glfDespesaSaudeNaoComp to their last rows, and then derives the
' minimum percentage and the difference value from those positions. Revenue amounts come from SQL
' that repeats one aggregate query per report line and joins the copies with UNION ALL. Expense
' rows follow a fixed nine-row layout filled by locating category pairs in a query result, and
' each routine here catches its own exceptions and shows them through supSMsgBox.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary

Partial Module modAnexo12Receitas


    ''' <summary>
    ''' Copies each row of glfReceitaApuracaoSaude into the glfQUADRO_1 grid. The description goes
    ''' in column 0 and the two forecasts, the realized amount and the percentage go in columns 3 to
    ''' 6; columns 1 and 2 are not written here.
    ''' </summary>
    Private Sub subGerarContainer_Quadro1()

        Try
            Dim wnrRegistro As Integer
            ' SaveIndex runs before MoveFirst, so what it records reflects the position before the
            ' call, and LoadIndex after the loop gives that back. An exception inside the loop
            ' jumps to the Catch and skips LoadIndex.
            glfReceitaApuracaoSaude.SaveIndex()
            glfReceitaApuracaoSaude.MoveFirst()
            Do Until glfReceitaApuracaoSaude.EOF
                ' Grid rows sit two below the container line number: nrLinha 11 lands on row 13
                ' and nrLinha 17 on row 19.
                wnrRegistro = glfReceitaApuracaoSaude.FieldByName("nrLinha").AsInteger + 2
                ' The text column is passed with True and every amount column with False.
                Call subSetaValores(glfQUADRO_1, 0, wnrRegistro, glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString, True)
                Call subSetaValores(glfQUADRO_1, 3, wnrRegistro, glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency, False)
                Call subSetaValores(glfQUADRO_1, 4, wnrRegistro, glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency, False)
                Call subSetaValores(glfQUADRO_1, 5, wnrRegistro, glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency, False)
                ' Column 6 shows whatever PercBA holds, which
                ' subRecalculaPercentuaisReceitaAplicacao recomputes from VlRealizadaAte and
                ' vlPrevisaoAtualizada.
                Call subSetaValores(glfQUADRO_1, 6, wnrRegistro, glfReceitaApuracaoSaude.FieldByName("PercBA").AsCurrency, False)

                glfReceitaApuracaoSaude.MoveNext()
            Loop
            glfReceitaApuracaoSaude.LoadIndex()
        Catch ex As Exception
            ' The routine returns normally after the message, so the grid may be left partly
            ' filled.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    Private Function funRetornaSQLReceitaTransferenciasContitucionais() As String
        Dim wSQL As String
        ' Holds the shared body so it can be prefixed and filtered six times below.
        Dim wSQLContaCorrente As String = ""

        ' The column list starts without SELECT because the prefix added later supplies SELECT and
        ' the nrLinha column ahead of these three sums. COALESCE turns the null SUM of an empty
        ' match into 0.
        wSQL = "   COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlOI_ReceitaTotalLiquido + DATAVIEW_SALDO_RECEITA.vlOI_DedFUNDEBMenosEstorno),0) AS vlPrevistaInicial, "
        wSQL &= "   COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlReceitaPrevistaLiquida + DATAVIEW_SALDO_RECEITA.vlPrevDedFUNDEB),0)   AS vlPrevistaAtualizada, "
        wSQL &= "   COALESCE(SUM (DATAVIEW_SALDO_RECEITA.vlReceitaArrecadadaBruta), 0) AS vlRealizada "


        ' A balance row counts only if it passes both inner joins: its revenue nature must be
        ' reached through the analytic mapping, and its revenue code must be listed in
        ' RelLRFGastosSaude with idTipo 1. A revenue missing from either is left out of every
        ' line.
        wSQL &= " FROM DATAVIEW_SALDO_RECEITA "
        wSQL &= "   INNER JOIN RECEITA"
        wSQL &= "     ON RECEITA.cdUnidadeGestora = DATAVIEW_SALDO_RECEITA.cdUnidadeGestora"
        wSQL &= "        AND RECEITA.cdReceita = DATAVIEW_SALDO_RECEITA.cdReceita"
        wSQL &= "   INNER JOIN "
        ' The derived table lists (cdConta, idNaturezaReceita) pairs. Each mapping row is matched
        ' to a PPA nature and then expanded to the hierarchy rows under it, so the exposed
        ' idNaturezaReceita is the child side. DISTINCT keeps one revenue from being joined, and
        ' summed, more than once when several mapping rows reach the same pair.
        wSQL &= "     (SELECT"
        wSQL &= "        DISTINCT "
        wSQL &= "        RelLRFRCLAnalitica.cdConta"
        wSQL &= "        ,PPAHierarquiaNaturezaReceita.idNaturezaReceita"
        wSQL &= "      FROM"
        wSQL &= "        RelLRFRCLAnalitica"
        wSQL &= "        INNER JOIN "
        wSQL &= "          (SELECT"
        wSQL &= "             PPANaturezaReceita.idNaturezaReceita,"
        wSQL &= "             PPANaturezaReceita.cdNaturezaReceita"
        wSQL &= "           FROM"
        ' Tables with glbPrefixoPPA are named by inserting the prefix as plain text in front of
        ' the ppa database name.
        wSQL &= String.Format("              {0}ppa.dbo.PPANaturezaReceita as PPANaturezaReceita", glbPrefixoPPA)
        ' Only natures of one vigência take part: TOP 1 picks a row among those whose reference
        ' year is at most glbExercicio.
        wSQL &= "           WHERE  idNaturezaReceitaVigencia = (SELECT TOP 1"
        wSQL &= "                                                 idNaturezaReceitavigencia"
        wSQL &= "                                               FROM"
        wSQL &= String.Format("                                                 {0}ppa.DBO.PPANaturezaReceitaVigencia AS", glbPrefixoPPA)
        wSQL &= "                                                 PPANaturezaReceitaVigencia"
        wSQL &= String.Format("                                               WHERE  Year(PPANaturezaReceitaVigencia.dtReferencia) <= {0})", glbExercicio)
        wSQL &= "          ) AS PPANaturezaReceita"
        ' A mapping row matches a nature only when all eight levels agree. cdNivel is first
        ' reformatted with glbMascaraReceita through Fc_editamascara, and both sides then pass
        ' through Funretornanivel with the same level number, 1 through 8.
        wSQL &= String.Format("          ON   dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 1) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 1) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 2) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 2) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 3) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 3) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 4) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 4) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 5) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 5) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 6) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 6) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 7) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 7) ", glbPrefixoPPA, glbMascaraReceita)
        wSQL &= String.Format("          AND  dbo.Funretornanivel(PPANaturezaReceita.cdNaturezaReceita, 8) = dbo.Funretornanivel ({0}ppa.dbo.Fc_editamascara (RelLRFRCLAnalitica.cdNivel, '{1}'), 8) ", glbPrefixoPPA, glbMascaraReceita)
        ' This Format call has no placeholder, so it only adds blank padding.
        wSQL &= String.Format("      ", glbPrefixoPPA)
        wSQL &= String.Format("        INNER JOIN {0}ppa.dbo.PPAHierarquiaNaturezaReceita AS PPAHierarquiaNaturezaReceita", glbPrefixoPPA)
        ' Links the matched nature, as parent, to every hierarchy row beneath it.
        wSQL &= "          ON PPAHierarquiaNaturezaReceita.idNaturezaReceitaPai = PPANaturezaReceita.idNaturezaReceita"
        wSQL &= "      "
        ' Only mapping rows with idTipo 2 feed the match.
        wSQL &= "      WHERE  RelLRFRCLAnalitica.idTipo = 2"
        wSQL &= "     ) AS RelLRFRCLAnalitica"
        wSQL &= "     ON RelLRFRCLAnalitica.idNaturezaReceita = Receita.idNaturezaReceita"

        wSQL &= "   INNER JOIN (SELECT"
        wSQL &= "                 *"
        wSQL &= "               FROM"
        wSQL &= "                 RelLRFGastosSaude"
        ' Only rows with idTipo 1 are kept, and their cdReduzido is compared with the revenue code
        ' of the balance row.
        wSQL &= "               WHERE  RelLRFGastosSaude.idTipo = 1"
        wSQL &= "              ) AS RelLRFGastosSaude"
        wSQL &= "     ON RelLRFGastosSaude.cdReduzido = DATAVIEW_SALDO_RECEITA.cdReceita"

        ' The body ends in an open WHERE so each branch can append AND cdConta = n. With
        ' glfnrMesFinal = 6, movements dated in months 1 to 6 are summed.
        wSQL &= String.Format(" WHERE Month (dtMovimento) <= {0}", glfnrMesFinal)
        wSQLContaCorrente = wSQL
        ' Each branch is an aggregate without GROUP BY, so it returns exactly one row even when
        ' nothing matches. The result therefore always has six rows, with zeros where there is no
        ' movement.
        wSQL = "SELECT "
        ' Line numbers map to accounts as 11→1, 12→7, 13→3, 14→2, 15→9 and 17→8; nrLinha 16 is not
        ' produced by this query.
        wSQL &= " 11 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 1 "
        wSQL &= " UNION ALL "
        wSQL &= "SELECT "
        wSQL &= " 12 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 7 "
        wSQL &= " UNION ALL "
        wSQL &= "SELECT "
        wSQL &= " 13 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 3"
        wSQL &= " UNION ALL "
        wSQL &= "SELECT "
        wSQL &= " 14 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 2"
        wSQL &= " UNION ALL "
        wSQL &= "SELECT "
        wSQL &= " 15 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 9"
        wSQL &= " UNION ALL "
        wSQL &= "SELECT "
        ' To change a mapping, edit the nrLinha literal and the cdConta filter of the same branch
        ' together.
        wSQL &= " 17 as nrLinha, " & wSQLContaCorrente
        wSQL &= " AND cdConta = 8"


        Return wSQL

    End Function
    ''' <summary>
    ''' Recomputes percBA on every revenue row as VlRealizadaAte divided by vlPrevisaoAtualizada
    ''' times 100, passed to funArredondarPerc with 2. For example, 750 realized against 1,000
    ''' forecast gives 75.
    ''' </summary>
    Private Sub subRecalculaPercentuaisReceitaAplicacao()

        Try
            ' Same SaveIndex/LoadIndex bracket as in subGerarContainer_Quadro1; an exception skips
            ' LoadIndex.
            glfReceitaApuracaoSaude.SaveIndex()
            glfReceitaApuracaoSaude.MoveFirst()
            Do Until glfReceitaApuracaoSaude.EOF
                ' An updated forecast of zero or below sets the percentage to 0, so the division
                ' never runs on a zero divisor.
                If glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency > 0 Then
                    glfReceitaApuracaoSaude.FieldByName("percBA").AsCurrency = funArredondarPerc((glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency / glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency) * 100, 2)
                Else
                    glfReceitaApuracaoSaude.FieldByName("percBA").AsCurrency = 0
                End If

                glfReceitaApuracaoSaude.MoveNext()
            Loop
            glfReceitaApuracaoSaude.LoadIndex()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the percentage points above 15 in glfPercentualLimiteConstitucional to
    ''' VlRealizadaAte of the row glfReceitaApuracaoSaude currently sits on, then truncates with
    ''' funTruncaDecimal and 2. For 18.5 and 1,000,000 the factor is 0.035 and the result is 35,000;
    ''' a percentage below 15 gives a negative value.
    ''' </summary>
    Private Function funRetornaVlDifExecutadoLimiteMinConst() As Decimal 'QUESTOES 2.1 e 3
        Dim wVlPercDespesa As Decimal

        ' glfPercentualLimiteConstitucional must already be assigned;
        ' subRecalculaDespesaSaudeLiquidaMod12 sets it immediately before calling here.
        wVlPercDespesa = (glfPercentualLimiteConstitucional - 15) / 100

        ' The cursor is not moved here, so the caller's MoveLast decides which revenue row
        ' supplies VlRealizadaAte.
        funRetornaVlDifExecutadoLimiteMinConst = funTruncaDecimal(wVlPercDespesa * glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency, 2)

    End Function
    ''' <summary>
    ''' Runs the full recalculation and passes the same optional database to every loader, Nothing
    ''' included. It then stores the minimum percentage and the difference value in module fields,
    ''' and the step order matters because each derived value reads values or positions left by the
    ''' steps before it.
    ''' </summary>
    Public Sub subRecalculaDespesaSaudeLiquidaMod12(Optional ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase = Nothing)


        Try

            ' The loads come first because the MoveLast calls below position the cursors on the
            ' rows these loads leave behind.
            subAlimentaContainerReceitasAplicacao(parDatabaseMvtoODBC)
            subAlimentaContainerDespesasSaude(parDatabaseMvtoODBC)
            subAlimentaContainerDespesasSaudeNaoComp(parDatabaseMvtoODBC)


            glfDespesaSaudeNaoComp.MoveLast() 'PARA GERAR O TOTAL GERAL QUE E DETERMINANTE NO PRESENTE ARQUIVO
            ' With the revenue cursor on its last row, funRetornaVlDifExecutadoLimiteMinConst
            ' reads VlRealizadaAte from that row.
            glfReceitaApuracaoSaude.MoveLast()

            ' Assigned before the next line because funRetornaVlDifExecutadoLimiteMinConst reads
            ' this field. Swapping the two lines would compute the difference from the percentage
            ' left by the previous run.
            glfPercentualLimiteConstitucional = funRetornaPercentualMinimoSaude()


            glfVlDifExecutadoLimiteMinConst = funRetornaVlDifExecutadoLimiteMinConst()


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds glfDespesaSaude as nine rows: two title rows (idGrupo 1), three current-expense
    ''' details (idGrupo 2), three capital details (idGrupo 3) and a total row (idGrupo 0,
    ''' idTotalGeral -1). Details are copied from the query result by category pair, each title row
    ''' gets the sum of its group, the total gets the sum of the title rows, and percentages are
    ''' recalculated last.
    ''' </summary>
    Private Sub subAlimentaContainerDespesasSaude(Optional ByVal parDatabaseMvtoODBC As VBLibrary.DAODatabase = Nothing)

        Try

            'DESPESA COM SAUDE
            glfDespesaSaude = New clsContainer
            glfDespesaSaude.AddField("Nrlinha", enuContainerDataType.cteInteger)
            glfDespesaSaude.AddField("idGrupo", enuContainerDataType.cteInteger)
            glfDespesaSaude.AddField("idTitulo", enuContainerDataType.cteString)
            glfDespesaSaude.AddField("idTotalGeral", enuContainerDataType.cteString)
            glfDespesaSaude.AddField("dsLinha", enuContainerDataType.cteVariableString)
            glfDespesaSaude.AddField("vlOrcado", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("vlOrcadoAtualizado_E", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("vlDespesaEmpenhada_F", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("PercFE", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("vlDespesaLiquidada_G", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("vlInscricaoRP", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("vlDespesaLiquidada_H", enuContainerDataType.cteCurrency)
            glfDespesaSaude.AddField("PercGE", enuContainerDataType.cteCurrency)
            glfDespesaSaude.DeleteAll()

            ' Numbers rows 1 to 9 in insertion order. The subtotal step relies on rows 1 and 5
            ' being the two title rows.
            Dim wnrLinhaDespesas As Short = 0

            ' The source query depends only on the final month and glfGrupoUnidadeGestora, and is
            ' run through funExecRecordSetContainer against the movement database named by the
            ' enum.
            Dim wSQLDespesasSaude As String = modLRFFuncoes.fugMontaSQLDespesasComSaude(glfnrMesFinal, glfGrupoUnidadeGestora)
            Dim wClsDadosDeParaSaude As New clsContainer

            ' If the query fails, nothing is inserted, so glfDespesaSaude keeps its fields with no
            ' rows and no percentages are recalculated.
            If funExecRecordSetContainer(wSQLDespesasSaude, wClsDadosDeParaSaude, parDatabaseMvtoODBC, enuBancoFinanceira.cteMVTO_2018) Then

                'DESPESAS CORRENTES

                wnrLinhaDespesas += 1

                ' Title rows start at zero in the four main amounts; their real values come from
                ' the subtotal step below.
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 1
                glfDespesaSaude.FieldByName("dsLinha").AsString = "DESPESAS CORRENTES"
                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = 0

                'PESSOAL
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 2
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Pessoal e Encargos Sociais"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=3 AND cdCategoriaNivel2=1", True) Then

                    ' vlOrcadoAtualizado, vlEmpenhado and vlLiquidado land in the _E, _F and _G
                    ' columns. vlDespesaLiquidada_H is never copied from the query for any detail
                    ' row.
                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency

                End If
                'JUROS E ENCARGOS
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 2
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Juros e Encargos da Dívida"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=3 AND cdCategoriaNivel2=2", True) Then

                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency
                End If
                'OUTRAS DESPESAS
                wnrLinhaDespesas += 1

                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 2
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Outras Despesas Correntes"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=3 AND cdCategoriaNivel2=3", True) Then

                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency
                End If

                'DESPESAS CAPITAL
                wnrLinhaDespesas += 1

                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 1
                glfDespesaSaude.FieldByName("dsLinha").AsString = "DESPESAS DE CAPITAL"
                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = 0

                'INVESTIMENTOS
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 3
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Investimentos"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=4 AND cdCategoriaNivel2=4", True) Then

                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency

                End If

                'INVERSOES FINANCEIRAS
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 3
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Inversões Financeiras"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=4 AND cdCategoriaNivel2=5", True) Then

                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency

                End If

                'AMORTIZACAO
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 3
                glfDespesaSaude.FieldByName("dsLinha").AsString = "  Amortização da Dívida"

                'BUSCAR DADOS NO OUTRO CONTAINER PARA ALIMENTAR 

                If wClsDadosDeParaSaude.LocateWhere("cdCategoriaNivel1=4 AND cdCategoriaNivel2=6", True) Then

                    glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcado").AsCurrency
                    glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlOrcadoAtualizado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlEmpenhado").AsCurrency
                    glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlLiquidado").AsCurrency
                    glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsDadosDeParaSaude.FieldByName("vlInscricaoRP").AsCurrency


                End If

                'TOTAL
                wnrLinhaDespesas += 1
                glfDespesaSaude.Insert()
                glfDespesaSaude.FieldByName("nrLinha").AsInteger = wnrLinhaDespesas
                glfDespesaSaude.FieldByName("idTitulo").AsInteger = -1
                glfDespesaSaude.FieldByName("idGrupo").AsInteger = 0
                ' This is the only row with idGrupo 0 and idTotalGeral -1, so none of the subtotal
                ' filters below pick it up.
                glfDespesaSaude.FieldByName("IDtOTALgERAL").AsInteger = -1
                glfDespesaSaude.FieldByName("dsLinha").AsString = "TOTAL DAS DESPESAS COM SAÚDE (IV)"
                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = 0
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = 0


                glfDespesaSaude.MoveFirst()


                '*****************SUBTOTAL DESPESAS CORRENTES
                Dim wClsContainer As New clsContainer
                ' Clearing rows and fields leaves the copy with a structure that comes only from
                ' LoadFromContainer.
                wClsContainer.DeleteAll()
                wClsContainer.DeleteFields()

                wClsContainer.LoadFromContainer(glfDespesaSaude, "", False)
                wClsContainer.FilterApplyWhere("idGrupo=2")
                ' Index 1 here and Index 5 below match the nrLinha of the two title rows, so
                ' inserting or reordering rows above them means changing these numbers.
                glfDespesaSaude.Index = 1
                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsContainer.FieldByName("vlOrcado").Sum
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsContainer.FieldByName("vlOrcadoAtualizado_E").Sum
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsContainer.FieldByName("vlDespesaEmpenhada_F").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_G").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_H").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_H").Sum
                ' The subtotals also write _H and vlInscricaoRP, which the title rows never set
                ' themselves.
                glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsContainer.FieldByName("vlInscricaoRP").Sum

                wClsContainer = Nothing

                '*****************SUBTOTAL DESPESAS DE CAPITAL
                glfDespesaSaude.MoveFirst()

                wClsContainer = New clsContainer
                wClsContainer.DeleteAll()
                wClsContainer.DeleteFields()

                ' The snapshot is taken again after the current-expense subtotal was written; the
                ' idGrupo 3 rows are unaffected by that write.
                wClsContainer.LoadFromContainer(glfDespesaSaude, "", False)
                wClsContainer.FilterApplyWhere("idGrupo=3")
                glfDespesaSaude.Index = 5
                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsContainer.FieldByName("vlOrcado").Sum
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsContainer.FieldByName("vlOrcadoAtualizado_E").Sum
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsContainer.FieldByName("vlDespesaEmpenhada_F").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_G").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_H").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_H").Sum
                glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsContainer.FieldByName("vlInscricaoRP").Sum

                wClsContainer = Nothing


                '*****************TOTAL DESPESAS CNS
                glfDespesaSaude.MoveFirst()

                wClsContainer = New clsContainer
                wClsContainer.DeleteAll()
                wClsContainer.DeleteFields()

                ' This snapshot must follow both subtotal writes, because the idGrupo 1 filter
                ' sums the two title rows. Detail rows are excluded, so nothing is counted twice:
                ' current 150 plus capital 60 gives 210.
                wClsContainer.LoadFromContainer(glfDespesaSaude, "", False)
                wClsContainer.FilterApplyWhere("idGrupo=1")
                ' The total row was inserted last, so MoveLast lands on it.
                glfDespesaSaude.MoveLast()

                glfDespesaSaude.FieldByName("vlOrcado").AsCurrency = wClsContainer.FieldByName("vlOrcado").Sum
                glfDespesaSaude.FieldByName("vlOrcadoAtualizado_E").AsCurrency = wClsContainer.FieldByName("vlOrcadoAtualizado_E").Sum
                glfDespesaSaude.FieldByName("vlDespesaEmpenhada_F").AsCurrency = wClsContainer.FieldByName("vlDespesaEmpenhada_F").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_G").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_G").Sum
                glfDespesaSaude.FieldByName("vlDespesaLiquidada_H").AsCurrency = wClsContainer.FieldByName("vlDespesaLiquidada_H").Sum
                glfDespesaSaude.FieldByName("vlInscricaoRP").AsCurrency = wClsContainer.FieldByName("vlInscricaoRP").Sum

                wClsContainer = Nothing

                ' Percentages are recalculated only after every amount, the subtotals included, is
                ' in place.
                subRecalculaPercentuaisDespesaSaude()

            End If

            wClsDadosDeParaSaude = Nothing


        Catch ex As Exception
            ' An exception leaves glfDespesaSaude holding the rows built up to that point.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
