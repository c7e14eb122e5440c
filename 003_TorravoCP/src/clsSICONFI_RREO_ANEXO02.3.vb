' Builds the expense report by function and program. GerarRelatorio copies its arguments into
' class fields, resets the running totals and reads layout settings from ConfiguracaoRelatorio. It
' then fills expense containers by SQL and subtracts initial-budget corrections matched on
' function and program. Next it sums the columns into class-level totals and derives each row's
' share of the combined totals before printing. Results pass between steps through shared
' container and total fields, so the order matters: containers must be loaded before they are
' adjusted or summed, and totals must exist before percentages.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class clsSICONFI_RREO_ANEXO02

    ''' <summary>
    ''' Loads per-function and per-program values into Container_DespesaSomenteIntra from two
    ''' sources joined by UNION ALL: balances of expenses whose cdCategoriaNivel3 is 91, and rows of
    ''' RelLRFBalancoOrcamentario. The outer query sums both branches per key, so a function/program
    ''' found in both gives one row. Example with parMesInicial 3 and parMesFinal 4: the Bim columns
    ''' cover months 3 to 4, and the Ano columns cover months 1 to 4.
    ''' </summary>
    Private Sub ObterValorDespesa_SomenteIntra(parUnidadeGestora As String, parDataMovimento As Date, parMesInicial As Short, parMesFinal As Short)
        Dim parSQL As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder()

        parSQL = " SELECT t.cdFuncao,											 "
        parSQL = parSQL & "       t.cdPrograma,										 "
        parSQL = parSQL & "       Sum(vlOrcadoInicial)       AS vlOrcadoInicial,		 "
        parSQL = parSQL & "       Sum(vlOrcadoAno)           AS vlOrcadoAno,			 "
        parSQL = parSQL & "       Sum(vlEmpenhadoBim)        AS vlEmpenhadoBim,		 "
        parSQL = parSQL & "       Sum(vlEmpenhadoAno)        AS vlEmpenhadoAno,		 "
        parSQL = parSQL & "       Sum(percentualEmpenhadoAno)AS percentualEmpenhadoAno, "
        parSQL = parSQL & "       Sum(vlLiquidadoBim)        AS vlLiquidadoBim,		 "
        parSQL = parSQL & "       Sum(vlLiquidadoAno)        AS vlLiquidadoAno,		 "
        parSQL = parSQL & "       Sum(percentualLiquidadoAno)AS percentualLiquidadoAno  "

        ' vlNaoProcessado is added only when the range ends in month 12. The same condition guards
        ' this column in both inner branches, and all three must stay in step or the UNION and the
        ' outer select disagree on column count.
        If VB.Val(parMesFinal) = 12 Then
            parSQL = parSQL & ", SUM(vlNaoProcessado) AS vlNaoProcessado "
        End If

        parSQL = parSQL & "FROM ( "

        ' Rows with cdCategoriaNivel1 7, or 9 together with program 997, are reported under
        ' function 779. The GROUP BY repeats this expression, and the correction query uses the
        ' same one so keys line up during adjustment.
        parSQL = parSQL & "SELECT " & "IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, Despesa.cdFuncao) AS cdFuncao, "
        parSQL = parSQL & " cdPrograma, SUM(IIF(month(dtMovimento) <= " & parMesFinal & ",vlOrcado,0)) AS vlOrcadoInicial, "
        parSQL = parSQL & " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
        parSQL = parSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & VB.Val(parMesInicial) & " AND " & VB.Val(parMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
        ' Percentage columns are zero placeholders here; they are filled later from the grand
        ' totals.
        parSQL = parSQL & " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, 0 AS percentualEmpenhadoAno, "
        parSQL = parSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & VB.Val(parMesInicial) & " AND " & VB.Val(parMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
        parSQL = parSQL & " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, 0 AS percentualLiquidadoAno"

        If VB.Val(parMesFinal) = 12 Then
            parSQL = parSQL & ", SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "
        End If

        parSQL = parSQL & " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
        parSQL = parSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        parSQL = parSQL & " AND Despesa.cdCategoriaNivel3 = 91"
        parSQL = parSQL & funFiltroReservaRPPS()

        ' A unit code of 9999 leaves the unit unfiltered; any other value restricts rows to that
        ' cdUnidadeGestora.
        If VB.Val(parUnidadeGestora) <> 9999 Then
            parSQL = parSQL & " AND SaldoDespesa.cdUnidadeGestora = " & VB.Val(parUnidadeGestora)
        End If

        parSQL = parSQL & " GROUP BY IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, Despesa.cdFuncao), cdPrograma "

        ' Second branch reads RelLRFBalancoOrcamentario for the year of parDataMovimento. The
        ' initial amount comes only from month 1 and the updated amount only from the final month.
        ' Committed and realized amounts are summed over the bimester, or from the start of the
        ' year up to the final month.
        parSQL = parSQL & " UNION ALL SELECT cdFuncao, cdPrograma, SUM(IIF(dtAno = " & VB.Year(parDataMovimento) & " AND dtMes = 1, vlInicialIntra,0)) AS vlOrcadoInicial, "
        parSQL = parSQL & " SUM(IIF(dtAno =" & VB.Year(parDataMovimento) & ", IIF(dtMes = " & parMesFinal & ",vlAtualizadointra,0),0)) As vlOrcadoAno, "
        parSQL = parSQL & " SUM(IIF(dtAno =" & VB.Year(parDataMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(parMesInicial) & " AND " & VB.Val(parMesFinal) & ",vlEmpenhadointra,0),0)) AS vlEmpenhadoBim, "
        parSQL = parSQL & " SUM(IIF(dtAno = " & VB.Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",vlEmpenhadointra,0),0)) AS vlEmpenhadoAno, 0 AS percentualEmpenhadoAno, "
        parSQL = parSQL & " SUM(IIF(dtAno = " & VB.Year(parDataMovimento) & ",IIF(dtMes BETWEEN " & VB.Val(parMesInicial) & " AND " & VB.Val(parMesFinal) & ",vlRealizadointra,0),0)) AS vlLiquidadoBim, "
        parSQL = parSQL & " SUM(IIF(dtAno = " & VB.Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",vlRealizadointra,0),0)) AS vlLiquidadoAno, 0 AS percentualLiquidadoAno"

        If VB.Val(parMesFinal) = 12 Then
            parSQL = parSQL & ", SUM(IIF(dtAno = " & VB.Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",(vlEmpenhadointra - vlRealizadointra),0),0)) AS vlNaoProcessado "
        End If

        parSQL = parSQL & " FROM RelLRFBalancoOrcamentario "
        ' QueryEntidadeLRF is added only when a unit filter applies, together with the join
        ' condition below, so the unfiltered case has no unjoined second table multiplying rows.
        If VB.Val(parUnidadeGestora) <> 9999 Then parSQL = parSQL & ", QueryEntidadeLRF "
        parSQL = parSQL & " WHERE cdFuncao <> 0 AND cdPrograma <> 0"
        parSQL = parSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica = 0 "
        parSQL = parSQL & funFiltroReservaRPPSRelLRF()

        If VB.Val(parUnidadeGestora) <> 9999 Then
            parSQL = parSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
            parSQL = parSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & VB.Val(parUnidadeGestora)
        End If

        ' Only entities with code below 100 enter this branch.
        parSQL = parSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        parSQL = parSQL & " GROUP BY cdFuncao, cdPrograma"
        parSQL = parSQL & " )T "
        parSQL = parSQL & " GROUP BY cdFuncao, cdPrograma"
        parSQL = parSQL & " ORDER BY cdFuncao, cdPrograma"

        ' A new container is created on every call, replacing any earlier result.
        Container_DespesaSomenteIntra = New SULibrary.clsContainer
        Call Container_DespesaSomenteIntra.LoadFromSQL(parSQL, modConstantesGerais.glbDatabaseMvtoODBC, 512, False)
    End Sub

    ''' <summary>
    ''' Sums movement amounts with cdHistoricoSistema 551 or 552 up to parMesFinal for expenses
    ''' whose cdCategoriaNivel3 is 91. The results go into Container_DespesaCorrecaoSomenteIntra,
    ''' keyed by the same remapped function and program as ObterValorDespesa_SomenteIntra, so they
    ''' can later be subtracted from vlOrcadoInicial.
    ''' </summary>
    Private Sub ObterValorCorrecaoOrcadoInicial_SomenteIntra(parUnidadeGestora As String, parMesFinal As Short)
        Dim parSQL As VBLibrary.AutoStringBuilder = New VBLibrary.AutoStringBuilder()

        parSQL = "SELECT IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, cdFuncao) AS cdFuncao, "
        parSQL = parSQL & "cdPrograma, SUM(vlMovimento) AS vlCorrecao "
        parSQL = parSQL & "FROM Despesa, Movimento "
        parSQL = parSQL & "WHERE Despesa.cdDespesa = Movimento.cdDespesa"

        parSQL = parSQL & " AND MONTH(dtMovimento) <= " & VB.Val(parMesFinal)
        parSQL = parSQL & " AND cdHistoricoSistema IN(551,552)"
        parSQL = parSQL & " AND Despesa.cdCategoriaNivel3 = 91"
        parSQL = parSQL & funFiltroReservaRPPS()

        If VB.Val(parUnidadeGestora) <> 9999 Then
            parSQL = parSQL & " AND Movimento.cdUnidadeGestora = " & VB.Val(parUnidadeGestora)
        End If

        parSQL = parSQL & " GROUP BY IIF((cdCategoriaNivel1 = 7) or (cdCategoriaNivel1 = 9 and cdPrograma = 997), 779, cdFuncao), cdPrograma"
        parSQL = parSQL & " ORDER BY cdFuncao, cdPrograma"

        Container_DespesaCorrecaoSomenteIntra = New SULibrary.clsContainer
        Call Container_DespesaCorrecaoSomenteIntra.LoadFromSQL(parSQL, modConstantesGerais.glbDatabaseMvtoODBC, 512, False)
    End Sub

    ''' <summary>
    ''' Subtracts vlCorrecao from the first container's vlOrcadoInicial for every row of the second
    ''' container with equal cdFuncao and cdPrograma. The whole second container is rescanned for
    ''' each row of the first, so no sort order is needed, and duplicate keys are each subtracted.
    ''' Example: a row (779, 997) holding 1000 and one correction row (779, 997) of 150 ends at 850.
    ''' The first container is left at EOF.
    ''' </summary>
    Private Sub AjustarValorOrcadoInicial_Container(parContainerDespesa As SULibrary.clsContainer, parContainerDespesaCorrecao As SULibrary.clsContainer)
        ' Nothing happens when either container is Nothing or empty.
        If ((parContainerDespesaCorrecao IsNot Nothing) AndAlso (parContainerDespesa IsNot Nothing) AndAlso (parContainerDespesaCorrecao.EOF = False) AndAlso (parContainerDespesa.EOF = False)) Then
            Call parContainerDespesaCorrecao.MoveFirst()
            Call parContainerDespesa.MoveFirst()

            While (parContainerDespesa.EOF = False)
                While (parContainerDespesaCorrecao.EOF = False)
                    If ((parContainerDespesa.FieldByName("cdFuncao").Value = parContainerDespesaCorrecao.FieldByName("cdFuncao").Value) And (parContainerDespesa.FieldByName("cdPrograma").Value = parContainerDespesaCorrecao.Fields("cdPrograma").Value)) Then
                        parContainerDespesa.FieldByName("vlOrcadoInicial").Value -= parContainerDespesaCorrecao.FieldByName("vlCorrecao").Value
                    End If
                    Call parContainerDespesaCorrecao.MoveNext()
                End While
                ' Rewinds the correction cursor so the next outer row scans it from the start.
                Call parContainerDespesaCorrecao.MoveFirst()
                Call parContainerDespesa.MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Runs four steps on Container_DespesaExcetoIntra and the snf recordsets: base values,
    ''' initial-budget correction, values from ObterValorDespesa_ExcetoIntra_Prefeitura applied
    ''' through AjustarValores_Container, and the reduction correction. The snf recordsets passed
    ''' here are closed at the end of GerarRelatorio.
    ''' </summary>
    Private Sub Despesas_SomenteIntraOrcamentarias(ByVal parUnidadeGestora As String, ByVal parDataMovimento As Date, ByVal parMesInicial As Short, ByVal parMesFinal As Short)
        Call ObterValorDespesa_ExcetoIntra(parUnidadeGestora, parDataMovimento, parMesInicial, parMesFinal)
        Call CarregarContainerDespesa_ExcetoIntra(snfDespesa)

        Call ObterValorCorrecaoOrcadoInicial_ExcetoIntra(parUnidadeGestora, parMesFinal)
        Call AjustarValorOrcadoInicial_Container(snfDespesaCorrecao, Container_DespesaExcetoIntra)

        Call ObterValorDespesa_ExcetoIntra_Prefeitura(parUnidadeGestora, parMesInicial, parMesFinal)
        Call AjustarValores_Container(snfDespesaReduz, Container_DespesaExcetoIntra)

        Call ObterValorReducaoDespesa_ExcetoIntra_Prefeitura(parUnidadeGestora, parMesFinal)
        Call AjustarValorOrcadoInicial_Container(snfDespesaReduzCorrecao, Container_DespesaExcetoIntra)
    End Sub

    ''' <summary>
    ''' Fills Container_DespesaSomenteIntra and its correction container, then subtracts the
    ''' corrections from vlOrcadoInicial. Both queries must run before the adjustment.
    ''' </summary>
    Private Sub Despesas_ExcetoIntraOrcamentarias(ByVal parUnidadeGestora As String, ByVal parDataMovimento As Date, ByVal parMesInicial As Short, ByVal parMesFinal As Short)
        Call ObterValorDespesa_SomenteIntra(parUnidadeGestora, parDataMovimento, parMesInicial, parMesFinal)
        Call ObterValorCorrecaoOrcadoInicial_SomenteIntra(parUnidadeGestora, parMesFinal)
        Call AjustarValorOrcadoInicial_Container(Container_DespesaSomenteIntra, Container_DespesaCorrecaoSomenteIntra)
    End Sub

    ''' <summary>
    ''' Entry point. It copies arguments into class fields, clears totals, sets scale and mask, logs
    ''' the query, reads layout settings, then runs the loading, totalling, percentage and printing
    ''' steps in order. It returns without printing when logging fails or the settings recordset
    ''' cannot be opened. Exceptions go to sugTrataMensagensSistema.
    ''' </summary>
    Public Sub GerarRelatorio(ByVal parCdRelatorio As Short, ByVal parCdUG As Integer, ByVal parDsUG As String, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parDsMeCaption As String, ByVal parChkMilharesValue As Short, ByVal parNrSerie As String, ByVal parGeracaoRelatorio As Boolean, Optional ByVal parFuncoesOrcamentarias As SULibrary.clsContainer = Nothing, Optional ByVal parFuncoesINTRA As SULibrary.clsContainer = Nothing)
        Dim rsConfiguracaoRelatorio As VBLibrary.DAORecordset

        Try
            Dim parPeriodo As New VBLibrary.VB6FixedString(30)

            glfDtMesInicial = pardtMesInicial
            glfDtMesFinal = pardtMesFinal
            glfChkMilharesValue = parChkMilharesValue
            glfCdRelatorio = parCdRelatorio
            glfCdUG = parCdUG
            glfNrSerie.Value = parNrSerie
            glfDsUG = parDsUG
            glfGeracaoRelatorio = parGeracaoRelatorio
            glfProgramaReservaRPPS = 997
            glfFuncoesOrcamentarias = parFuncoesOrcamentarias
            glfFuncoesINTRA = parFuncoesINTRA

            ' Missing containers are replaced by empty ones, so later steps never receive Nothing.
            If (glfFuncoesOrcamentarias Is Nothing) Then
                glfFuncoesOrcamentarias = New SULibrary.clsContainer
            End If

            If (glfFuncoesINTRA Is Nothing) Then
                glfFuncoesINTRA = New SULibrary.clsContainer
            End If

            ' Totals are reset because these fields keep their values from any earlier call on the
            ' same instance.
            glfTotalOrcadoIni = 0
            glfTotalOrcadoAno = 0
            glfTotalEmpenhadoBim = 0
            glfTotalEmpenhadoAno = 0
            glfTotalLiquidadoBim = 0
            glfTotalLiquidadoAno = 0
            glfVlOrcadoIniIntra = 0
            glfVlOrcadoAnoIntra = 0
            glfVlEmpenhadoBimIntra = 0
            glfVlEmpenhadoAnoIntra = 0
            glfVlLiquidadoBimIntra = 0
            glfVlLiquidadoAnoIntra = 0
            glfVlNaoProcessado = 0
            glfVlNaoProcessadoIntra = 0
            glfVlNaoProcessadoR = 0
            glfTotalNaoProcessado = 0
            glfNrSaltoLinhas = 0
            glfDsComentario1 = ""
            glfDsComentario2 = ""
            glfDsComentario3 = ""
            glfIdImprimeRodape = "S"

            ' With the thousands option, glfMilhares becomes 1000 and the mask drops decimals.
            ' Otherwise the scale is 1 and the mask shows two decimals.
            If glfChkMilharesValue = 1 Then
                glfMilhares = 1000
                glfMascara.Value = "###,###,###,##0"
            Else
                glfMilhares = 1
                glfMascara.Value = "###,###,###,##0.00"
            End If

            parPeriodo.Value = modIAFinanceiro.funPeriodoExtenso(glfDtMesInicial, glfDtMesFinal, "de")

            glbFuncao = parDsMeCaption
            glbServico = "Relatório: " & parPeriodo.Value

            ' If the log entry cannot be written, the report is not generated.
            If (funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False) Then Exit Sub

            SULibrary.modSULIB.glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE cdRelatorio = " & CStr(glfCdRelatorio)

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, CShort(0), SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsConfiguracaoRelatorio) Then
                Exit Sub
            End If

            '### Processamento #######################################################

            If rsConfiguracaoRelatorio.EOF = False Then
                ' Without a configuration row, the defaults set above remain: no line skip, empty
                ' comments and the footer printed.
                glfNrSaltoLinhas = rsConfiguracaoRelatorio("nrLinhasSalto").Value
                glfDsComentario1 = rsConfiguracaoRelatorio("dsComentario1").Value
                glfDsComentario2 = rsConfiguracaoRelatorio("dsComentario2").Value
                glfDsComentario3 = rsConfiguracaoRelatorio("dsComentario3").Value
                ' idRodape 1 maps to S; any other value maps to N.
                glfIdImprimeRodape = If(rsConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
            End If

            rsConfiguracaoRelatorio.Close()

            ' Both containers must be loaded before TotalizarVariaveisGlobais, whose grand totals
            ' feed the percentage steps that follow.
            Call Despesas_SomenteIntraOrcamentarias(glfCdUG, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, Me.glfDtMesInicial, Me.glfDtMesFinal)
            Call Despesas_ExcetoIntraOrcamentarias(glfCdUG, GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, Me.glfDtMesInicial, Me.glfDtMesFinal)
            Call TotalizarVariaveisGlobais()
            Call CalcularPercentual_ExcetoIntra()
            Call CalcularPercentual_SomenteIntra()
            Call ImprimirRelatorio()

            snfDespesa.Close()
            snfDespesaCorrecao.Close()

            ' snfDespesaReduz and snfDespesaReduzCorrecao are closed only for institution type 1.
            If (glbTipoInstituicao = 1) Then
                snfDespesaReduz.Close()
                snfDespesaReduzCorrecao.Close()
            End If
        Catch ex As Exception
            Call sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When glfGeracaoRelatorio is False, the container is built first and the 2015 layout is
    ''' always used. Otherwise the layout follows glbExercicio, with years after 2014 using the 2015
    ''' layout.
    ''' </summary>
    Private Sub ImprimirRelatorio()
        If (glfGeracaoRelatorio = False) Then
            Call subMontaContainer_RREO_Anexo02()
        End If

        If (glbExercicio > 2014) Or (glfGeracaoRelatorio = False) Then
            Call ImprimeRelatorioXLS2015()
        Else
            Call ImprimeRelatorioXLS()
        End If
    End Sub

    Private Function FunBuscaProgramaAnexo2(parCdPrograma As Short) As String
        ' From exercise 2021, program 845 is labelled Transferências; every other case uses the
        ' general program lookup.
        If glbExercicio >= 2021 AndAlso parCdPrograma = 845 Then
            FunBuscaProgramaAnexo2 = "Transferências"
        Else
            FunBuscaProgramaAnexo2 = modIAFinanceiro.funBuscaPrograma(parCdPrograma, False)
        End If
    End Function

    ''' <summary>
    ''' Sums each value column over all rows of Container_DespesaExcetoIntra into the class totals.
    ''' vlNaoProcessado exists in the container only when the final month is 12, so it is read only
    ''' then.
    ''' </summary>
    Private Sub TotalizarVariaveisGlobaisDespesa_ExcetoIntra()
        glfTotalOrcadoIni = Container_DespesaExcetoIntra.FieldByName("vlOrcadoInicial").Sum
        glfTotalOrcadoAno = Container_DespesaExcetoIntra.FieldByName("VlOrcadoAno").Sum
        glfTotalEmpenhadoBim = Container_DespesaExcetoIntra.FieldByName("vlEmpenhadoBim").Sum
        glfTotalEmpenhadoAno = Container_DespesaExcetoIntra.FieldByName("vlEmpenhadoAno").Sum
        glfTotalLiquidadoBim = Container_DespesaExcetoIntra.FieldByName("vlLiquidadoBim").Sum
        glfTotalLiquidadoAno = Container_DespesaExcetoIntra.FieldByName("vlLiquidadoAno").Sum
        If (VB.Val(glfDtMesFinal) = 12) Then
            glfTotalNaoProcessado = Container_DespesaExcetoIntra.FieldByName("vlNaoProcessado").Sum
        End If
    End Sub

    Private Sub TotalizarVariaveisGlobaisDespesa_SomenteIntra()
        ' Same column sums as the ExcetoIntra totals, taken from Container_DespesaSomenteIntra
        ' into the Intra fields.
        glfVlOrcadoIniIntra = Container_DespesaSomenteIntra.FieldByName("vlOrcadoInicial").Sum
        glfVlOrcadoAnoIntra = Container_DespesaSomenteIntra.FieldByName("VlOrcadoAno").Sum
        glfVlEmpenhadoBimIntra = Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoBim").Sum
        glfVlEmpenhadoAnoIntra = Container_DespesaSomenteIntra.FieldByName("vlEmpenhadoAno").Sum
        glfVlLiquidadoBimIntra = Container_DespesaSomenteIntra.FieldByName("vlLiquidadoBim").Sum
        glfVlLiquidadoAnoIntra = Container_DespesaSomenteIntra.FieldByName("vlLiquidadoAno").Sum

        If (VB.Val(glfDtMesFinal) = 12) Then
            glfTotalNaoProcessado = Container_DespesaSomenteIntra.FieldByName("vlNaoProcessado").Sum
        End If
    End Sub

    Private Sub TotalizarVariaveisGlobais()
        Call TotalizarVariaveisGlobaisDespesa_ExcetoIntra()
        Call TotalizarVariaveisGlobaisDespesa_SomenteIntra()

        ' Grand totals combine both groups. Each row's percentage is computed against them, so
        ' they must be set before the percentage steps run.
        glfTotalGeralEmpenhadoAno = glfTotalEmpenhadoAno + glfVlEmpenhadoAnoIntra
        glfTotalGeralLiquidadoAno = glfTotalLiquidadoAno + glfVlLiquidadoAnoIntra
    End Sub

    ''' <summary>
    ''' Writes each row's share of the grand committed and liquidated totals, rounded to two places
    ''' by funArredondarPerc. Example: vlEmpenhadoAno 250 against a grand total of 1000 gives 25.00.
    ''' A zero total is replaced by 1 to avoid division by zero. Errors go to
    ''' sugTrataMensagensSistema instead of reaching GerarRelatorio.
    ''' </summary>
    Private Sub CalcularPercentual_ExcetoIntra()
        Dim vlEmpenhado As Decimal
        Dim vlLiquidado As Decimal

        Try
            ' Rewinds first, since earlier passes may leave the cursor away from the first row.
            Container_DespesaExcetoIntra.MoveFirst()

            Do While Not Container_DespesaExcetoIntra.EOF
                vlEmpenhado = CDec(Container_DespesaExcetoIntra.FieldByName("vlEmpenhadoAno").Value)
                vlLiquidado = CDec(Container_DespesaExcetoIntra.FieldByName("vlLiquidadoAno").Value)

                Container_DespesaExcetoIntra.FieldByName("percentualEmpenhadoAno").Value = funArredondarPerc(((vlEmpenhado / VB.IIf(glfTotalGeralEmpenhadoAno = 0, 1, glfTotalGeralEmpenhadoAno)) * 100), 2)
                Container_DespesaExcetoIntra.FieldByName("percentualLiquidadoAno").Value = funArredondarPerc(((vlLiquidado / VB.IIf(glfTotalGeralLiquidadoAno = 0, 1, glfTotalGeralLiquidadoAno)) * 100), 2)

                Container_DespesaExcetoIntra.MoveNext()
            Loop
        Catch ex As Exception
            sugTrataMensagensSistema(ex)
        End Try
    End Sub

End Class
