' Writes one spreadsheet row of a bimonthly expense table from totals held in shared class fields.
' Each column takes an accumulated amount, subtracts its matching R-suffixed amount, divides by
' glfValor and writes the result at row glfLinhaXLS. If any of columns 4 to 12 is nonzero, the row
' is kept: the row pointer moves down and borders are drawn on it. All accumulators are then
' zeroed, so the caller must fill the totals again before the next call.
Imports SULibrary.Utils
Imports SUControls
Imports VBLibrary
Imports SULibrary.TelaAEGeneric


Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' Uses glfLinhaXLS, glfValor, glfColuna, glfFonteXLS, glfMascaraXLS and glfDtMesFinal as set
    ''' by the caller, and writes the row in bold only when glfColuna is 1.
    ''' </summary>
    Private Sub ImprimeLinhaTituloXLS2015()

        Dim mlfVlOrcadoIni As Decimal
        Dim mlfVlOrcadoAno As Decimal
        Dim mlfVlEmpenhadoBim As Decimal
        Dim mlfVlEmpenhadoAno As Decimal
        Dim mlfVlLiquidadoBim As Decimal
        Dim mlfVlLiquidadoAno As Decimal
        Dim mlfVlDespesasPagas As Decimal
        Dim mlfVlNaoProcessado As Decimal


        ' These local copies feed every column below, while the shared fields are cleared at the
        ' end.
        mlfVlOrcadoIni = glfVlOrcadoIni
        mlfVlOrcadoAno = glfVlOrcadoAno
        mlfVlEmpenhadoBim = glfVlEmpenhadoBim
        mlfVlEmpenhadoAno = glfVlEmpenhadoAno
        mlfVlLiquidadoBim = glfVlLiquidadoBim
        mlfVlLiquidadoAno = glfVlLiquidadoAno
        mlfVlDespesasPagas = glfVlDespesasPagas
        mlfVlNaoProcessado = glfVlNaoProcessado

        ' Works as a flag: it becomes -1 once a checked value is nonzero and stays 0 when the
        ' whole row is zero.
        glfImprimeLinha = 0

        'coluna "Dotação Inicial (a)"
        glfVlCalculo = mlfVlOrcadoIni - glfVlOrcadoIniR
        ' Each cell shows the net value divided by glfValor, so 2500 minus 500 with glfValor 1000
        ' shows 2.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Dotação Atualizada (b)"
        glfVlCalculo = mlfVlOrcadoAno - glfVlOrcadoAnoR
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Despesas Empenhadas Decorrentes  no Bimestre (c)"
        glfVlCalculo = mlfVlEmpenhadoBim - glfVlEmpenhadoBimR
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Despesas Empenhadas Decorrentes  até o Bimestre (d)"
        glfVlCalculo = mlfVlEmpenhadoAno - glfVlEmpenhadoAnoR
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Saldo de Empenho"
        glfVlCalculo = (mlfVlOrcadoAno - glfVlOrcadoAnoR) - (mlfVlEmpenhadoAno - glfVlEmpenhadoAnoR)
        ' This is the remaining commitment balance: an updated budget of 1000 less 200 and
        ' commitments of 500 less 100 give (800) - (400) = 400 before scaling.
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Despesas Liquidadadas Decorrentes  no Bimestre (e)"
        glfVlCalculo = mlfVlLiquidadoBim - glfVlLiquidadoBimR
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Despesas Liquidades Decorrentes  até o Bimestre (f)"
        glfVlCalculo = mlfVlLiquidadoAno - glfVlLiquidadoAnoR
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Saldo de Liquidação"
        glfVlCalculo = (mlfVlOrcadoAno - glfVlOrcadoAnoR) - (mlfVlLiquidadoAno - glfVlLiquidadoAnoR)
        subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Despesas Pagas  até o Bimestre (g)
        glfVlCalculo = mlfVlDespesasPagas
        ' Paid expenses have no R counterpart here, so the accumulated value is written as it is.
        Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        If glfVlCalculo <> 0 Then
            glfImprimeLinha = -1
        End If

        'coluna "Restos à Pagar NP"
        If Val(glfDtMesFinal) = 12 Then
            glfVlCalculo = (mlfVlNaoProcessado - glfVlNaoProcessadoR)
            Call subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, If(glfColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", glfMascaraXLS, "", False, 0)
        End If

        ' When every checked value was zero, the row pointer stays where it is, so the next call
        ' writes on this same row.
        If glfImprimeLinha <> 0 Then
            subXLSPulaLinha(1, glfLinhaXLS)
            ' After the skip, glfLinhaXLS - 1 is the row just written, and borders span columns 3
            ' to 13 when the final month is 12, otherwise 3 to 12.
            Call subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, CShort(If(Val(glfDtMesFinal) = 12, 13, 12)), 0, 0, 0, 1, -4138, 0, 0, 0)
        End If

        ' Resetting here means each call uses its totals once. glfVlCredAdic and glfPercen are
        ' cleared as well, although this row does not print them.
        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfPercen = 0

        ' glfVlDespesasPagas is cleared together with the R-suffixed amounts, which completes the
        ' reset of every value read above.
        glfVlOrcadoIniR = 0
        glfVlCredAdicR = 0
        glfVlOrcadoAnoR = 0
        glfVlEmpenhadoBimR = 0
        glfVlEmpenhadoAnoR = 0
        glfVlLiquidadoBimR = 0
        glfVlLiquidadoAnoR = 0
        glfVlNaoProcessadoR = 0
        glfVlDespesasPagas = 0
        glfImprimeLinha = 0

    End Sub


End Class
