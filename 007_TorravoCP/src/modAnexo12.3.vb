' Writes the expense block of a forecast-versus-execution sheet through the subXLS* helpers, one
' row at a time, with locLinhaXLS as the shared row cursor that subXLSPulaLinha moves down.
' Despesa queries Despesa joined to DataView_Saldo_Despesa. It runs CalculaEmpenhadoEspecial and
' then CalculaEmpenhadoExtra while snpOrcado holds the special and then the extraordinary credit
' recordset. It then prints rows for ordinary, special and extraordinary credits, optional
' financial transfers, a subtotal, a balancing superávit row and the final total. Running totals
' live in the module fields locvlPrevisto and locvlArrecadado, and the superávit step compares
' them with locvlTotalPrevisto and locvlTotalArrecadado, which this routine reads but never
' assigns.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.CP.Aplicacao
Partial Public Module modAnexo12

#Region "Exportação para Office"  '*****************************************************************************************************************
    ''' <summary>
    ''' Expects the module state to be ready before the call: locLinhaXLS on the first free row,
    ''' locValor set because every money cell is written as value / locValor, locMascara and
    ''' locFonteXLS set, and locvlTotPrevisao, locvlTotExecucao, locvlTotalPrevisto and
    ''' locvlTotalArrecadado holding the sheet-wide figures. A failed query jumps to TrataErro, and
    ''' the routine returns with the rows written so far left in place.
    ''' </summary>
    Private Sub Despesa()
        '########################################################################################
        'Objetivo: imprimir a parte de despesas 
        '########################################################################################
        Dim locVlOrcado As Decimal = 0 'primeiro orçado

        ' Resets the empenhado accumulators read by the execution rows and the running totals, so
        ' a repeated call starts from zero instead of adding to the previous figures.
        locvlEmpenhadoEsp = 0
        locvlEmpenhadoSupl = 0
        locvlEmpenhadoExtra = 0
        locvlEmpenhadoExtraSup = 0
        locvlPrevisto = 0
        locvlArrecadado = 0
        locImprimeSuperavit = False

        ' In the first header row, column 1 is left for labels and columns 2, 4 and 6 carry the
        ' group titles. With glfPercentual, column 7 gets its own % heading; otherwise each pair
        ' (2-3, 4-5, 6-7) is merged into one wide cell.
        subXLSImprimeCelula("Previsão/Fixação", locLinhaXLS, 2, "C")
        subXLSImprimeCelula("Execução", locLinhaXLS, 4, "C")
        subXLSImprimeCelula("Diferenças", locLinhaXLS, 6, "C")
        If glfPercentual Then
            subXLSImprimeCelula("%", locLinhaXLS, 7, "C")
        Else
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        ' Left, right and top borders open the frame. The body rows continue it with left and
        ' right borders only, and the total row closes it with a bottom border.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita + XL_BORDAEXTERNA.xlSuperior, 2, 0)
        subXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, enuIndiceCores.xlCinza)

        subXLSPulaLinha(1, locLinhaXLS)

        '####################################################
        'cabeçalho
        subXLSImprimeCelula("Despesas", locLinhaXLS, 1, "E")
        ' (a), (b) and (c) label forecast, execution and difference. In percentage mode, columns 3
        ' and 5 hold shares of the sheet totals and column 7 holds execution as a percentage of
        ' forecast.
        subXLSImprimeCelula("(a)", locLinhaXLS, 2, "C")
        subXLSImprimeCelula("(b)", locLinhaXLS, 4, "C")
        subXLSImprimeCelula("(c)", locLinhaXLS, 6, "C")
        If glfPercentual Then
            subXLSImprimeCelula("%", locLinhaXLS, 3, "C")
            subXLSImprimeCelula("%", locLinhaXLS, 5, "C")
            subXLSImprimeCelula("(b*100/a)", locLinhaXLS, 7, "C")
        Else
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita + XL_BORDAEXTERNA.xlInferior, 2, 0)
        subXLSPintaCelulas(locLinhaXLS, 1, locLinhaXLS, 7, enuIndiceCores.xlCinza)

        subXLSPulaLinha(1, locLinhaXLS)

        '##################################################
        If Not glfPercentual Then
            ' Empty spacer row, merged and side-bordered like the data rows so the frame stays
            ' continuous.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' '**********************************************************************************************
        ' '***************pega o valor da despesa credito orçamentario e suplementares*******************
        ' '**********************************************************************************************
        glbSQL = ""
        ' The ordinary forecast sums every credit component net of reversals and subtracts
        ' reductions, e.g. 1000 budgeted + 200 supplementary + 50 special + 30 extraordinary − 80
        ' reduced = 1200.
        glbSQL = glbSQL & " SELECT Sum (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS Orcado, "
        glbSQL = glbSQL & "        Sum (vlReducaoOrcamentariaMenosEstorno) AS Reducao "
        glbSQL = glbSQL & " FROM   Despesa "
        glbSQL = glbSQL & "        INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa On Despesa.cdDespesa = SaldoDespesa.cdDespesa AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        ' Forecast queries run from 1 January of glbExercicio up to glfDataFinal, while the
        ' execution and transfer queries below start at glfDataInicial.
        glbSQL = glbSQL & " WHERE dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        ' When the unit group is not consolidated, inGrupoUnidadeGestora is appended directly
        ' after IN, so it must already be a complete parenthesised list. The same filter is
        ' repeated in every query of this routine.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpOrcado) Then GoTo TrataErro

        ' An aggregate without GROUP BY returns exactly one row, so this loop runs once and takes
        ' that single Orcado value.
        locVlCalculo = 0
        While Not snpOrcado.EOF
            locVlCalculo = locVlCalculo + snpOrcado("Orcado").Value
            snpOrcado.MoveNext()
        End While
        snpOrcado.Close()

        'credito inicial
        subXLSImprimeCelula("  Créditos Orçamentários e Suplementares", locLinhaXLS, 1, "E")
        ' Column 2 shows the forecast scaled by locValor, while locVlOrcado keeps the unscaled
        ' figure for the difference.
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        locVlOrcado = locVlCalculo
        If glfPercentual Then
            ' Share of the sheet's total forecast, e.g. 1200 of 4800 prints 25.00. When either
            ' side is zero, a plain 0 is written instead of dividing.
            If Val(locvlTotPrevisao) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locvlTotPrevisao) * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
            End If
        End If

        '**********************************************************************************************
        '****************pega a parte de credito especial da despesa***********************************
        '**********************************************************************************************
        glbSQL = " SELECT Despesa.cdDespesa, SUM(vlCreditoEspecial) As Especial "
        ' Special credits (idTipoDotacao 2 and 4), one row per cdDespesa. The recordset stays open
        ' in snpOrcado while CalculaEmpenhadoEspecial runs and is closed only afterwards.
        glbSQL = glbSQL & " FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        'Tipos de Crédito Especial
        glbSQL = glbSQL & " AND idTipoDotacao IN (2,4) "
        glbSQL = glbSQL & " AND dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)

        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora "
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa "

        ' CalculaEmpenhadoEspecial and CalculaEmpenhadoExtra run before the execution rows because
        ' locvlEmpenhadoEsp, locvlEmpenhadoSupl, locvlEmpenhadoExtra and locvlEmpenhadoExtraSup
        ' were zeroed at the top and are read next. Moving the calls later would leave those rows
        ' with the reset values.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpOrcado) Then GoTo TrataErro

        'credito especial
        Call CalculaEmpenhadoEspecial()
        snpOrcado.Close()

        '####################################################################################
        '************pega a parte de credito extraordinario da despesa***************************
        '####################################################################################
        glbSQL = " SELECT Despesa.cdDespesa, SUM(vlCreditoExtraordinario) As Extraord "
        ' Same shape for extraordinary credits (types 3 and 5), which CalculaEmpenhadoExtra reads
        ' through snpOrcado before the close below.
        glbSQL = glbSQL & " FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND idTipoDotacao IN (3,5)"
        glbSQL = glbSQL & " AND dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        glbSQL = glbSQL & " GROUP BY Despesa.cdDespesa"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpOrcado) Then GoTo TrataErro

        'credito extraordinário
        Call CalculaEmpenhadoExtra()
        snpOrcado.Close()

        '################################################################################
        '########parte do empenhado**************************************************
        '################################################################################
        glbSQL = " SELECT SUM(vlEmpenhadoLiquido) As Empenhado "
        ' Ordinary execution takes the net committed amount for idTipoDotacao 1 only, over
        ' glfDataInicial to glfDataFinal.
        glbSQL = glbSQL & " FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND idTipoDotacao = 1"
        glbSQL = glbSQL & " AND dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal)
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpDespesa) Then GoTo TrataErro

        ' SUM over no matching rows yields Null, so this branch builds the execution figure from
        ' the two supplementary accumulators alone.
        If IsNull(snpDespesa("Empenhado").Value) Then
            locVlCalculo = locvlEmpenhadoSupl + locvlEmpenhadoExtraSup

            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
            If glfPercentual Then
                If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
                    subXLSImprimeCelula(Format6((locVlCalculo / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If
            End If
            'imprime a diferença
            locvlDiferenca = locVlOrcado - locVlCalculo
            ' Column 6 is forecast minus execution, using the unscaled values before dividing by
            ' locValor.
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            ' Here column 7 is left blank rather than zeroed when execution is zero.
            If glfPercentual And locVlCalculo <> 0 Then
                If Val(locVlOrcado) <> 0 Then
                    subXLSImprimeCelula(Format6((locVlCalculo / locVlOrcado) * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                End If
            End If
        Else
            'imprime valor empenhado
            locVlCalculo = (snpDespesa("Empenhado").Value + locvlEmpenhadoSupl + locvlEmpenhadoExtraSup)
            ' Execution is the type-1 committed amount plus the parts of special and extraordinary
            ' commitments counted as supplementary, e.g. 900 + 40 + 10 = 950. Column 6 is then
            ' 1200 − 950 = 250, and column 7 is 950 / 1200 × 100 = 79.17.
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
            If glfPercentual Then
                If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
                    subXLSImprimeCelula(Format6((locVlCalculo / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If
            End If
            'imprime a diferença
            locvlDiferenca = locVlOrcado - locVlCalculo
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            If glfPercentual And locVlCalculo <> 0 Then
                If Val(locVlOrcado) <> 0 Then
                    subXLSImprimeCelula(Format6((locVlCalculo / locVlOrcado) * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                End If
            End If
            ' The running execution total takes only the raw committed amount here; the
            ' supplementary parts are added once below, outside the If.
            locvlPrevisto = locvlPrevisto + locVlOrcado
            locvlArrecadado = locvlArrecadado + snpDespesa("Empenhado").Value
        End If
        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If
        ' Adding the supplementary parts outside the If puts them in the execution total in both
        ' branches. With the example above, locvlArrecadado grows by 900 and then by 50.
        locvlArrecadado = locvlArrecadado + (locvlEmpenhadoSupl + locvlEmpenhadoExtraSup)

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        snpDespesa.Close()

        '###############################################################################
        'primeira linha credito especial
        glbSQL = " SELECT SUM(vlCreditoEspecial-vlreducaoOrcamentaria) As Especial "
        ' Special-credit forecast net of reductions. Unlike the grouped query used for
        ' CalculaEmpenhadoEspecial, this one returns a single row.
        glbSQL = glbSQL & " FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
        glbSQL = glbSQL & " WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND idTipoDotacao IN (2,4)"
        glbSQL = glbSQL & " AND dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpOrcado) Then GoTo TrataErro

        locVlCalculo = 0
        ' A Null SUM (no matching rows) becomes 0, so the row prints zeros instead of failing on
        ' the division.
        locVlCalculo = If(IsNull(snpOrcado("Especial").Value), 0, snpOrcado("Especial").Value)
        locVlOrcado = locVlCalculo
        subXLSImprimeCelula("  Créditos Especiais", locLinhaXLS, 1, "E")
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        If glfPercentual Then
            If Val(locvlTotPrevisao) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locvlTotPrevisao) * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
            End If
        End If

        'parte do empenhado credito especial
        locVlCalculo = locvlEmpenhadoEsp - locvlEmpenhadoSupl
        ' Special-credit execution subtracts locvlEmpenhadoSupl, which row one already shows, so
        ' the two rows together count it once. For example, special commitments of 300 with a
        ' supplementary part of 40 print 260 here, and the 40 appears in row one.
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
        If glfPercentual Then
            If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
            End If
        End If
        locvlDiferenca = locVlOrcado - locVlCalculo
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)

        If glfPercentual And locVlCalculo <> 0 Then
            If Val(locVlOrcado) <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locVlOrcado) * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
            End If
        End If

        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        ' Both running totals are fed from this row, which keeps the subtotal equal to the sum of
        ' the printed credit rows.
        locvlPrevisto = locvlPrevisto + locVlOrcado
        locvlArrecadado = locvlArrecadado + locVlCalculo

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ''**********************************************************************************
        ''terceira linha
        snpOrcado.Close()
        ' The special-credit recordset was closed just above, so snpOrcado is reused here for the
        ' extraordinary forecast (types 3 and 5) net of reductions.
        glbSQL = "SELECT SUM(vlCreditoExtraordinario - vlreducaoOrcamentaria) As Extraord "
        glbSQL = glbSQL & "FROM Despesa, DataView_Saldo_Despesa SaldoDespesa "
        glbSQL = glbSQL & "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        glbSQL = glbSQL & " AND idTipoDotacao IN (3,5) "
        glbSQL = glbSQL & " AND dtMovimento BETWEEN '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal)
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma, snpOrcado) Then GoTo TrataErro

        locVlCalculo = 0
        ' As in the special row, a Null SUM is mapped to 0 before the value is printed and
        ' accumulated.
        locVlCalculo = If(IsNull(snpOrcado("Extraord").Value), 0, snpOrcado("Extraord").Value)
        locVlOrcado = locVlCalculo
        subXLSImprimeCelula("  Créditos Extraordinários", locLinhaXLS, 1, "E")
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        If glfPercentual Then
            If Val(locvlTotPrevisao) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locvlTotPrevisao) * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
            End If
        End If

        'parte do empenhado credito extraordinario
        locVlCalculo = locvlEmpenhadoExtra - locvlEmpenhadoExtraSup
        ' Execution subtracts locvlEmpenhadoExtraSup for the same reason as the special row: that
        ' part is already shown in row one.
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
        If glfPercentual Then
            If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
            End If
        End If
        locvlDiferenca = locVlOrcado - locVlCalculo
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
        ' In this row, column 7 gets 0 whenever forecast or execution is zero, whereas the rows
        ' above leave it blank when execution is zero.
        If glfPercentual Then
            If Val(locVlOrcado) <> 0 And locVlCalculo <> 0 Then
                subXLSImprimeCelula(Format6((locVlCalculo / locVlOrcado) * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
            End If
        End If

        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        locvlPrevisto = locvlPrevisto + locVlOrcado
        locvlArrecadado = locvlArrecadado + locVlCalculo

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        snpOrcado.Close()

        ' Spacer row between the credit rows and the transfer row or subtotal.
        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        ' Transfers are optional. When glfTransferencias is off, the subtotal follows the spacer
        ' directly and locvlArrecadado holds only the three credit rows.
        If glfTransferencias Then
            '#################################################################################################
            'parte de transferências
            locVlCalculo = 0
            'Soma das contas que são dos grupos 4 e 43
            glbSQL = ""
            ' Net debit minus credit over glfDataInicial to glfDataFinal, for accounts in subject
            ' groups 4 or 43 whose counterpart account is in group 1, 2 or 13. COALESCE turns an
            ' empty result into 0, so the read below needs no Null check.
            glbSQL = glbSQL & "SELECT COALESCE(SUM(SCC.vlDebitoLiquido - SCC.vlCreditoLiquido), 0) AS vlTransferenciaFinanceiraConcedida"
            glbSQL = glbSQL & "  FROM DATAVIEW_SALDO_CONTA_CONTABIL SCC"
            glbSQL = glbSQL & "  JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = SCC.cdContaContabil"
            glbSQL = glbSQL & " WHERE EXISTS (SELECT TOP 1 1"
            glbSQL = glbSQL & "                 FROM DATAVIEW_GRUPO_ASSUNTO GA"
            glbSQL = glbSQL & "                WHERE GA.cdContaContabil = CC.cdContaContabil"
            glbSQL = glbSQL & "                  AND GA.cdGrupoAssunto IN (" & 4 & "," & 43 & "))"
            glbSQL = glbSQL & "   AND EXISTS (SELECT TOP 1 1"
            glbSQL = glbSQL & "                 FROM DATAVIEW_GRUPO_ASSUNTO GA"
            glbSQL = glbSQL & "                WHERE GA.cdContaContabil = SCC.cdContrapartida"
            glbSQL = glbSQL & "                  AND GA.cdGrupoAssunto IN (1,2,13))"
            glbSQL = glbSQL & "   AND SCC.dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal)
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND SCC.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                ' Non-consolidated runs also keep only accounts linked to a unit in the group, or
                ' accounts whose cdUGVinculada is 9999 and whose cdUnidadeGestora equals
                ' glbCdUgCriacao.
                glbSQL = glbSQL & " AND (CC.cdUGVinculada IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                glbSQL = glbSQL & " OR (CC.cdUGVinculada = 9999"
                glbSQL = glbSQL & " AND CC.cdUnidadeGestora = " & Val(glbCdUgCriacao) & "))"
            End If

            ' No recordset argument is passed, so the result is read from glbSnapShot, which is
            ' closed right after the value is taken.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enumSnapShot, glbPlataforma) Then GoTo TrataErro

            locVlCalculo = glbSnapShot("vlTransferenciaFinanceiraConcedida").Value
            glbSnapShot.Close()

            ' Transfers count toward execution only. locvlPrevisto is untouched, so they widen the
            ' subtotal's difference by their full amount.
            locvlArrecadado = locvlArrecadado + locVlCalculo

            subXLSImprimeCelula("  Transferências Financeiras Concedidas", locLinhaXLS, 1, "E")
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
            If glfPercentual Then
                If Val(locvlTotExecucao) <> 0 And locVlCalculo <> 0 Then
                    subXLSImprimeCelula(Format6((locVlCalculo / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If
            End If
            ' With no forecast, the difference is just the negated execution, e.g. 500 transferred
            ' prints −500 in column 6. Column 7 is a fixed 0 in percentage mode.
            locvlDiferenca = (locVlCalculo * -1) 'como é despesa, inverte o sinal
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            If glfPercentual Then
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
            End If

            If Not glfPercentual Then
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If

            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            ' Spacer row after the transfer line, framed like the others.
            If Not glfPercentual Then
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If

            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)
            subXLSPulaLinha(1, locLinhaXLS)
        End If
        '#################################################################################################

        subXLSImprimeCelula("  Soma ..........", locLinhaXLS, 1, "E")
        ' Subtotal row with no percentage cells: forecast, execution and their difference, e.g.
        ' 9200 − 8700 = 500.
        subXLSImprimeCelula(locvlPrevisto / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        subXLSImprimeCelula(locvlArrecadado / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
        locvlDiferenca = locvlPrevisto - locvlArrecadado
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)

        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        '##########################################################################################
        'imprime totais.....
        '*********************************************
        If Not glfPercentual Then
            ' Spacer row separating the subtotal from the balancing and total rows.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)

        subXLSPulaLinha(1, locLinhaXLS)

        '|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||

        'imprime a diferença entre totais do balanço e detalhados......começo
        locVlCalculo = 0
        ' Both work values are cleared because the superávit branches below read locVlCalculo as
        ' the forecast gap, which must be 0 if the first branch is skipped.
        locvlDiferenca = 0

        ' If the sheet's overall forecast exceeds what these rows add up to, the gap is printed in
        ' columns 2 and 6 and added to locvlPrevisto, so the total row matches the overall figure.
        ' locVlCalculo keeps the gap for the execution branch.
        If locvlTotalPrevisto > locvlPrevisto Then
            subXLSImprimeCelula("   Superávit ......", locLinhaXLS, 1, "E")
            locvlDiferenca = locvlTotalPrevisto - locvlPrevisto
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            locvlPrevisto = locvlPrevisto + locvlDiferenca
            locVlCalculo = locvlDiferenca
            locImprimeSuperavit = True
        End If

        ' Same check for execution. This branch writes the same label to the same cell and then
        ' rewrites column 6 as the execution gap minus the forecast gap. Example: totals of 10000
        ' and 9500 against rows of 9200 and 8700 give gaps of 800 and 800, so column 6 ends at 0.
        If locvlTotalArrecadado > locvlArrecadado Then
            subXLSImprimeCelula("   Superávit ......", locLinhaXLS, 1, "E")
            locvlDiferenca = locvlTotalArrecadado - locvlArrecadado
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
            locvlArrecadado = locvlArrecadado + locvlDiferenca
            locVlCalculo = locvlDiferenca - locVlCalculo
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            locImprimeSuperavit = True
        End If

        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        'imprime borda superávit.......começo .................................
        If locImprimeSuperavit Then
            ' The balancing row is framed and followed by a spacer only when a superávit was
            ' printed. Otherwise no line is advanced, and the total row is written on the current
            ' line.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            If Not glfPercentual Then
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita, 2, 0)
            subXLSPulaLinha(1, locLinhaXLS)

        End If
        'imprime borda superávit.......final   .................................
        '|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||

        'imprime totais .................
        subXLSImprimeCelula(" Total das Despesas", locLinhaXLS, 1, "E")
        ' The final total uses the running totals, which after the superávit step equal the
        ' overall totals whenever those were larger.
        subXLSImprimeCelula(locvlPrevisto / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        subXLSImprimeCelula(locvlArrecadado / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
        locvlDiferenca = locvlPrevisto - locvlArrecadado
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)

        If Not glfPercentual Then
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
        End If

        ' The bottom border closes the frame opened by the first header row.
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7, XL_BORDAEXTERNA.xlEsquerda + XL_BORDAEXTERNA.xlDireita + XL_BORDAEXTERNA.xlInferior, 2, 0)
        subXLSPulaLinha(1, locLinhaXLS)

' Reached only by the GoTo after a failed query. Nothing follows the label, so the sheet stops at
' the last row written.
TrataErro:
    End Sub
#End Region

End Module
