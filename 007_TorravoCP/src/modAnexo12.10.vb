' Builds the deduction rows of a spreadsheet report and provides two text helpers used for report
' labels. ImprimeDeducaoSTN queries the summed forecast and executed deduction amounts for one
' revenue category, then hands each pair to ImprimeItemDeducao. ImprimeItemDeducao writes the row
' at locLinhaXLS, advances it, and adds into module-level totals that ImprimeDeducaoSTN zeroes
' first. funAlgarismosRomanos converts an integer to Roman numerals, and funPeriodoPorExtenso
' names a month range using the year of glbDtMovimento.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modAnexo12

    '----------------------------------------------------------------

    '----------------------------------------------------------------

    Private Sub ImprimeDeducaoSTN(parCategoriaNivel1 As Short)
        Try
            Dim Recordset As DAORecordset

            ' These four module-level totals are zeroed here, so after this call they hold only
            ' the sums printed by this call's ImprimeItemDeducao rows.
            locDedArrecadado = 0
            locDedPrevisto = 0
            locvlPrevisto = 0
            locvlArrecadado = 0

            glbSQL = ""

            ' Each deduction kind gets two columns. The "Prev" forecast sums every movement up to
            ' the final date, while the executed sum counts only movements between the initial and
            ' final dates. COALESCE turns an empty match into 0 instead of NULL.
            glbSQL = glbSQL & " SELECT COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedRenuncia ELSE 0 END) , 0 ) AS PrevRenuncia, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedRenuncia ELSE 0 END) , 0 ) AS Renuncia, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedRestituicao ELSE 0 END) , 0 ) AS PrevRestituicao, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedRestituicao ELSE 0 END) , 0 ) AS Restituicao, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedDescontoConcedido ELSE 0 END) , 0 ) AS PrevDescConcedido, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedDescontoConcedido ELSE 0 END) , 0 ) AS DescConcedido, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedCompensacao ELSE 0 END) , 0 ) AS PrevCompensacao, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedCompensacao ELSE 0 END) , 0 ) AS Compensacao, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedOutrasDeducoes ELSE 0 END) , 0 ) AS PrevOutrasDeducoes, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedOutrasDeducoes ELSE 0 END) , 0 ) AS OutrasDeducoes, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedFUNDEB ELSE 0 END) , 0 ) AS PrevFUNDEB, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedFUNDEB ELSE 0 END) , 0 ) AS FUNDEB, "

            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento <= " & funSQLAjustaData(glfDataFinal) & " THEN vlPrevDedRetificacao ELSE 0 END) , 0 ) AS PrevRetificacao, "
            glbSQL = glbSQL & "        COALESCE(Sum (CASE WHEN dtMovimento BETWEEN " & funSQLAjustaData(glfDataInicial) & " AND " & funSQLAjustaData(glfDataFinal) & " THEN vlDedRetificacao ELSE 0 END) , 0 ) AS Retificacao "
            glbSQL = glbSQL & " FROM   " & enuTabela.Receita & ", "
            glbSQL = glbSQL & "        " & enuView.DataView_Saldo_Receita & " SaldoReceita "
            ' Receita and the balance view are joined on both the revenue code and the managing
            ' unit, so a revenue code shared by several units is not cross-matched.
            glbSQL = glbSQL & " WHERE  Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "        AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
            glbSQL = glbSQL & "        AND Receita.cdCategoriaNivel1 IN (" & parCategoriaNivel1 & ") "
            ' When the report is not consolidated, rows are limited to the selected unit group.
            ' Otherwise every unit is summed.
            If Not (clsGrupoUnidadeGestora.Consolidado) Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            ' Only when the check on the creation result passes are the seven rows printed and the
            ' recordset closed.
            If (Not supCreateRecordset(glbSQL, glbCreateDynaset, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTipoRecordset.BDR, glbPlataforma, Recordset)) = 0 Then
                ' The print order differs from the SELECT column order: FUNDEB comes fourth here.
                ' Rows whose two values are both zero are skipped by ImprimeItemDeducao.
                Call ImprimeItemDeducao("(-) Dedução - Renúncia", Recordset("PrevRenuncia").Value, Recordset("Renuncia").Value)
                Call ImprimeItemDeducao("(-) Dedução - Restituições", Recordset("PrevRestituicao").Value, Recordset("Restituicao").Value)
                Call ImprimeItemDeducao("(-) Dedução - Descontos Concedidos", Recordset("PrevDescConcedido").Value, Recordset("DescConcedido").Value)
                Call ImprimeItemDeducao("(-) Dedução para o FUNDEB", Recordset("PrevFUNDEB").Value, Recordset("FUNDEB").Value)
                Call ImprimeItemDeducao("(-) Dedução - Compensações", Recordset("PrevCompensacao").Value, Recordset("Compensacao").Value)
                Call ImprimeItemDeducao("(-) Dedução - Retificações", Recordset("PrevRetificacao").Value, Recordset("Retificacao").Value)
                Call ImprimeItemDeducao("(-) Dedução - Outras Deduções", Recordset("PrevOutrasDeducoes").Value, Recordset("OutrasDeducoes").Value)
                Recordset.Close()
            End If
        Catch ex As Exception
            ' Any error is reported in a critical message box with the category code and, when Erl
            ' is nonzero, the line number. The report then continues without the deduction rows.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeDeducaoSTN(" & parCategoriaNivel1 & ") " & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one deduction row across columns 1 to 7 and adds its values into the running totals.
    ''' </summary>
    Private Sub ImprimeItemDeducao(parMensagem As String, parPrevisao As Decimal, parValor As Decimal)
        ' A row with zero forecast and zero executed value prints nothing and leaves every total
        ' unchanged.
        If Not (parValor = 0 And parPrevisao = 0) Then
            subXLSImprimeCelula("  " & parMensagem, locLinhaXLS, 1, "E", 0)
            ' Amounts are divided by locValor before printing, so the difference and the totals
            ' are kept unscaled.
            subXLSImprimeCelula(parPrevisao / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
            subXLSImprimeCelula(parValor / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
            ' The difference is forecast minus executed. For example, forecast 200 and executed
            ' 150 give 50.
            locvlDiferenca = parPrevisao - parValor
            subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
            ' With percentages on, columns 3, 5 and 7 show shares. With forecast 200 against a
            ' total forecast of 1000, column 3 gets "20.00". The difference of 50 against forecast
            ' 200 puts "25.00" in column 7. Zero divisors print 0 instead of dividing.
            If glfPercentual Then
                If Val(locvlTotPrevisao) <> 0 And parPrevisao <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6((parPrevisao / locvlTotPrevisao) * 100, "##0.00", 0, 0), locLinhaXLS, 3, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
                End If
                If Val(locvlTotExecucao) <> 0 And parValor <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6((parValor / locvlTotExecucao) * 100, "##0.00", 0, 0), locLinhaXLS, 5, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                End If
                If Val(parPrevisao) <> 0 And locvlDiferenca <> 0 Then
                    subXLSImprimeCelula(VB6Methods.Format6((locvlDiferenca / parPrevisao) * 100, "##0.00", 0, 0), locLinhaXLS, 7, "D")
                Else
                    subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                End If
            Else
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7)
            ' The row pointer moves down only after a row is actually printed.
            subXLSPulaLinha(1, locLinhaXLS)

            ' Both pairs of totals receive the same amounts.
            locvlPrevisto = locvlPrevisto + parPrevisao
            locvlArrecadado = locvlArrecadado + parValor

            locDedPrevisto = locDedPrevisto + parPrevisao
            locDedArrecadado = locDedArrecadado + parValor

        End If
    End Sub

    ''' <summary>
    ''' Greedy conversion: starting from 1000, it subtracts the largest value that still fits and
    ''' appends its symbol. For 1994 this gives M, CM, XC and IV, so "MCMXCIV". Zero or negative
    ''' input returns "". Values of 4000 and above repeat M without limit.
    ''' </summary>
    Public Function funAlgarismosRomanos(parDecimal As Integer) As String
        Dim locRomano As String = ""
        Dim locRomano1() As Object = VB6Methods.Array6("I", "IV", "V", "IX", "X", "XL", "L", "XC", "C", "CD", "D", "CM", "M")
        Dim locInteiro() As Object = VB6Methods.Array6(1, 4, 5, 9, 10, 40, 50, 90, 100, 400, 500, 900, 1000)
        Dim locIdx As Short

        ' Index 12 is the last entry of both arrays, whose positions correspond one to one.
        locIdx = 12

        While locIdx >= 0
            If parDecimal >= locInteiro(locIdx) Then
                parDecimal = parDecimal - locInteiro(locIdx)
                locRomano = locRomano & locRomano1(locIdx)
            Else
                ' The index only decreases once the current value no longer fits, so a symbol can
                ' repeat, as in III.
                locIdx = locIdx - 1
            End If
        End While

        funAlgarismosRomanos = locRomano

    End Function

    ''' <summary>
    ''' The year always comes from glbDtMovimento, never from the month arguments.
    ''' </summary>
    Public Function funPeriodoPorExtenso(parMesInicial As Short, parMesFinal As Short) As String
        ' Equal months are tested first, so 1 to 1 gives the month name, not a quarter.
        If Val(parMesInicial) = Val(parMesFinal) Then
            funPeriodoPorExtenso = Trim$(funMesExtenso(Val(parMesFinal))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(parMesInicial) = 1 And Val(parMesFinal) = 12 Then
            funPeriodoPorExtenso = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(parMesInicial) = 1 And Val(parMesFinal) = 3 Then
            funPeriodoPorExtenso = "1º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(parMesInicial) = 4 And Val(parMesFinal) = 6 Then
            funPeriodoPorExtenso = "2º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(parMesInicial) = 7 And Val(parMesFinal) = 9 Then
            funPeriodoPorExtenso = "3º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf Val(parMesInicial) = 10 And Val(parMesFinal) = 12 Then
            funPeriodoPorExtenso = "4º Trimestre de " & Year(VariaveisGlobais.glbDtMovimento)
        Else
            ' Ranges that are neither a full year nor a calendar quarter fall through here. For
            ' example, 2 and 5 give "Meses 2-5 de" plus the year.
            funPeriodoPorExtenso = "Meses " & parMesInicial & "-" & parMesFinal & " de " & Year(VariaveisGlobais.glbDtMovimento)
        End If
    End Function

End Module
