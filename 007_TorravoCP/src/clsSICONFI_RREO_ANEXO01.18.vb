' Builds the reserve row for subfunction 997 in this annex's spreadsheet. A single SQL query sums
' budget, commitment, liquidation and payment values for each category triple, and the loop folds
' each result row into shared glf fields. The month windows come from glfDtMesInicial and
' glfDtMesFinal, and the unit filter comes from glfCdUG. The result is opened through
' supCreateRecordset as a read-only server cursor. When printing, the cells of row glfLinhaXLS are
' first written as zero and then overwritten with each group's values, and the glfRPPS totals keep
' what the latest successful call accumulated.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dados

Imports VBLibrary
Imports VBLibrary.VB6

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsSULib
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports modConstantesGerais

Partial Public Class clsSICONFI_RREO_ANEXO01

    ''' <summary>
    ''' With parImprime False nothing is written to the sheet, but the glfRPPS totals are still
    ''' rebuilt from the query.
    ''' </summary>
    Private Sub TrataReservaRPPS2015(Optional ByVal parImprime As Boolean = True)

        Dim lobjDadosRS As DAORecordset
        Dim lvlCorrecao As Decimal

        ' These per-row accumulators are shared fields, so they are cleared first to drop whatever
        ' an earlier section of the report left in them.
        lvlCorrecao = 0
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

        glbSQL = "SELECT D.cdCategoriaNivel1 Nivel1, D.cdCategoriaNivel2 AS Nivel2, D.cdCategoriaNivel3 AS Nivel3,"
        glbSQL = glbSQL & " SUM(CASE"
        ' Columns filtered with "<= final month" are year-to-date. For example, with glfDtMesFinal
        ' 4 they sum January through April.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoInicial,"
        glbSQL = glbSQL & " SUM(CASE"
        ' Additional credits are supplementary plus special plus extraordinary credits, minus
        ' budget reductions, all net of reversals.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlCredAdic,"
        glbSQL = glbSQL & " SUM(CASE"
        ' The updated budget equals vlOrcadoInicial plus vlCredAdic for the same rows, so the two
        ' earlier columns add up to this one.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno "
        glbSQL = glbSQL & "                                          - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno "
        glbSQL = glbSQL & "                                          + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlOrcadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        ' Period columns use BETWEEN. With glfDtMesInicial 3 and glfDtMesFinal 4 they sum only
        ' March and April, while the year columns cover months 1 to 4.
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & Val(CStr(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoBim,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlEmpenhadoAno,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) BETWEEN " & Val(CStr(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoBim,"
        glbSQL = glbSQL & " SUM(CASE"
        glbSQL = glbSQL & "        WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "        ELSE 0"
        glbSQL = glbSQL & "     END)         AS vlLiquidadoAno"
        ' This column exists only from 2007 on and only in December. The reading loop tests the
        ' same condition, so the two tests must change together or the field lookup will fail.
        If Year(glbDtMovimento) >= 2007 And Val(CStr(glfDtMesFinal)) = 12 Then
            glbSQL = glbSQL & ", SUM(CASE"
            glbSQL = glbSQL & "       WHEN MONTH(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN (vlEmpenhadoBruto - (vlAnulado + vlLiquidadoMenosEstorno))"
            glbSQL = glbSQL & "       ELSE 0"
            glbSQL = glbSQL & "     END) AS vlNaoProcessado "
        End If
        ' Adicionado vl pagas
        glbSQL = glbSQL & " ,SUM(CASE WHEN SD.vlRetencaoMenosEstorno = 0 AND Month(dtMovimento) BETWEEN " & Val(CStr(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal)
        ' When the retention is zero and the month falls in the period, the paid amount is summed.
        ' Otherwise the retention amount is summed, and that branch does not test the month.
        glbSQL = glbSQL & "           THEN SD.vlPagoMenosEstorno ELSE SD.vlRetencaoMenosEstorno END) AS vlDespesasPagas "

        glbSQL = glbSQL & " FROM   Despesa D,"
        glbSQL = glbSQL & "        DATAVIEW_SALDO_DESPESA SD"
        glbSQL = glbSQL & " WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora"
        ' The code 9999 adds no unit filter, so every management unit joined with the balance view
        ' is included.
        If Val(CStr(glfCdUG)) <> 9999 Then
            glbSQL = glbSQL & " AND D.cdUnidadeGestora = " & Val(CStr(glfCdUG))
        End If
        glbSQL = glbSQL & "  AND D.cdDespesa = SD.cdDespesa"
        glbSQL = glbSQL & "  AND SD.cdSubFuncao IN (997)" 'RESERVA PARA O RPPS

        ''' Adicionado N3 na ultima versao, pois no clsRelFonteRecurso o N3 nao esta sendo considerado
        glbSQL = glbSQL & " GROUP BY D.cdCategoriaNivel1, D.cdCategoriaNivel2, D.cdCategoriaNivel3"
        ' A group is dropped only when all six tested sums are zero. Additional credits, paid
        ' amounts and unprocessed amounts are not tested, so a group holding only those values is
        ' left out.
        glbSQL = glbSQL & " HAVING SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlOrcadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN ( vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno "
        glbSQL = glbSQL & "                                                 - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno "
        glbSQL = glbSQL & "                                                 + vlCreditoExtraordinarioMenosEstorno )"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) BETWEEN " & Val(CStr(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlEmpenhadoLiquido"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) BETWEEN " & Val(CStr(glfDtMesInicial)) & " AND " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        glbSQL = glbSQL & "     OR SUM(CASE"
        glbSQL = glbSQL & "               WHEN Month(dtMovimento) <= " & CStr(glfDtMesFinal) & " THEN vlLiquidadoMenosEstorno"
        glbSQL = glbSQL & "               ELSE 0"
        glbSQL = glbSQL & "            END) <> 0"
        ' Groups come out with level 1 descending and level 2 ascending inside it. This is the
        ' order in which they are folded into the totals and written.
        glbSQL = glbSQL & " ORDER BY Nivel1 DESC, Nivel2"

        ' If the recordset cannot be opened, nothing is printed and the glfRPPS totals keep their
        ' values from before this call.
        If supCreateRecordset(glbSQL, eTipoLeituraRecordset.SOMENTE_LEITURA, glbDatabaseMvto, glbDatabaseMvtoODBC, eTipoCursorRecordset.SERVIDOR_SOMENTE_LEITURA, glbPlataforma, lobjDadosRS) = True Then

            If parImprime Then
                ' The label goes in column glfColuna and is bold only when that column is 1. The
                ' first three cells of the row are then merged.
                subXLSImprimeCelula("RESERVA DO RPPS", glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, eNegrito.eSim, eNegrito.eNao), "", 0, 0, "", 0, "", False, 0)
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                ' These zeros leave the row filled with 0 when the query returns no groups. Any
                ' returned group overwrites them in the loop.
                subXLSImprimeCelula(0, glfLinhaXLS, 4, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 5, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 6, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 7, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 8, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 9, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 10, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 11, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                subXLSImprimeCelula(0, glfLinhaXLS, 12, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                ' Column 13 is the unprocessed-amount column, so it is only filled for December,
                ' as it is in the loop.
                If Val(CStr(glfDtMesFinal)) = 12 Then
                    subXLSImprimeCelula(0, glfLinhaXLS, 13, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                End If
            End If
            ' The RPPS totals are reset only after the query opened. They collect every group's
            ' values across the loop.
            glfRPPSVlOrcadoIni = 0
            glfRPPSVlOrcadoAno = 0
            glfRPPSVlEmpenhadoBim = 0
            glfRPPSVlEmpenhadoAno = 0
            glfRPPSVlLiquidadoBim = 0
            glfRPPSVlLiquidadoAno = 0
            glfRPPSVlDespesasPagas = 0
            glfRPPSVlNaoProcessado = 0
            Do While Not lobjDadosRS.EOF
                ' A null sum counts as 0. Option Strict Off lets the Object field values be added
                ' to the numeric fields directly.
                glfVlOrcadoIni += If(IsNull(lobjDadosRS("vlOrcadoInicial").Value), 0, lobjDadosRS("vlOrcadoInicial").Value)
                glfVlCredAdic += If(IsNull(lobjDadosRS("vlCredAdic").Value), 0, lobjDadosRS("vlCredAdic").Value)
                ' The correction for this category triple moves an amount from the initial budget
                ' to additional credits. For example, an initial budget of 1000, credits of 200
                ' and a correction of 50 give 950 and 250.
                lvlCorrecao = funRetornaValorCorrecao(lobjDadosRS("Nivel1").Value, lobjDadosRS("Nivel2").Value, lobjDadosRS("Nivel3").Value, False)
                glfVlOrcadoIni -= lvlCorrecao
                glfVlCredAdic += lvlCorrecao

                glfVlOrcadoAno += If(IsNull(lobjDadosRS("VlOrcadoAno").Value), 0, lobjDadosRS("VlOrcadoAno").Value)
                glfVlEmpenhadoBim += If(IsNull(lobjDadosRS("vlEmpenhadoBim").Value), 0, lobjDadosRS("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno += If(IsNull(lobjDadosRS("vlEmpenhadoAno").Value), 0, lobjDadosRS("vlEmpenhadoAno").Value)
                glfVlLiquidadoBim += If(IsNull(lobjDadosRS("vlLiquidadoBim").Value), 0, lobjDadosRS("vlLiquidadoBim").Value)
                glfVlLiquidadoAno += If(IsNull(lobjDadosRS("vlLiquidadoAno").Value), 0, lobjDadosRS("vlLiquidadoAno").Value)
                glfVlDespesasPagas += If(IsNull(lobjDadosRS("vlDespesasPagas").Value), 0, lobjDadosRS("vlDespesasPagas").Value)
                ' This matches the condition that added vlNaoProcessado to the SELECT, so the
                ' field is only read when it exists.
                If Year(glbDtMovimento) >= 2007 And Val(CStr(glfDtMesFinal)) = 12 Then
                    glfVlNaoProcessado += If(IsNull(lobjDadosRS("vlNaoProcessado").Value), 0, lobjDadosRS("vlNaoProcessado").Value)
                End If

                ' Each group's values are added to the RPPS totals before the bottom of the loop
                ' clears the per-row fields.
                glfRPPSVlOrcadoIni += glfVlOrcadoIni
                glfRPPSVlOrcadoAno += glfVlOrcadoAno
                glfRPPSVlEmpenhadoBim += glfVlEmpenhadoBim
                glfRPPSVlEmpenhadoAno += glfVlEmpenhadoAno
                glfRPPSVlLiquidadoBim += glfVlLiquidadoBim
                glfRPPSVlLiquidadoAno += glfVlLiquidadoAno
                glfRPPSVlDespesasPagas += glfVlDespesasPagas
                glfRPPSVlNaoProcessado += glfVlNaoProcessado

                If parImprime Then
                    ' Values are divided by glfValor before writing. Every group writes into the
                    ' same row glfLinhaXLS, so with several groups the last one's figures are what
                    ' remain visible.
                    subXLSImprimeCelula(glfVlOrcadoIni / glfValor, glfLinhaXLS, 4, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlOrcadoAno / glfValor, glfLinhaXLS, 5, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlEmpenhadoBim / glfValor, glfLinhaXLS, 6, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlEmpenhadoAno / glfValor, glfLinhaXLS, 7, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    ' This is the balance still to commit. For example, an updated budget of 1200
                    ' and a year-to-date commitment of 900 give 300 in column 8.
                    glfVlCalculo = glfVlOrcadoAno - glfVlEmpenhadoAno
                    subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 8, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlLiquidadoBim / glfValor, glfLinhaXLS, 9, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlLiquidadoAno / glfValor, glfLinhaXLS, 10, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)

                    ' This is the balance still to liquidate: the updated budget minus
                    ' year-to-date liquidation, written to column 11.
                    glfVlCalculo = glfVlOrcadoAno - glfVlLiquidadoAno
                    subXLSImprimeCelula(glfVlCalculo / glfValor, glfLinhaXLS, 11, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    subXLSImprimeCelula(glfVlDespesasPagas / glfValor, glfLinhaXLS, 12, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    If Val(CStr(glfDtMesFinal)) = 12 Then
                        subXLSImprimeCelula(glfVlNaoProcessado / glfValor, glfLinhaXLS, 13, "D", glfFonteXLS, eNegrito.eSim, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    End If
                End If

                ' Clearing these makes the next group start from zero rather than adding onto this
                ' one. glfVlDespesasPagas is included here.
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
                glfVlDespesasPagas = 0
                lobjDadosRS.MoveNext()
            Loop
            If parImprime Then
                ' The row pointer moves past the filled row, so the borders below target
                ' glfLinhaXLS - 1. The last bordered column is 13 in December and 12 otherwise.
                subXLSPulaLinha(1, glfLinhaXLS)
                ' Exercises up to 2016 draw only horizontal inner borders starting at column 3.
                ' Later exercises border all outer edges starting at column 1.
                If glbExercicio <= 2016 Then
                    subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(Val(CStr(glfDtMesFinal)) = 12, 13, 12), XL_BORDAEXTERNA.Nenhuma, 0, 0, XL_BORDAINTERNA.Horizontal, -4138, 0, 0, 0)
                Else
                    subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, If(Val(CStr(glfDtMesFinal)) = 12, 13, 12), eBordaExterna.ebTodas, -4138, 0, eBordaInterna.ebHorizontal, -4138, 0, 0, 0)
                End If
            End If
            ' The recordset is closed only inside the success branch, after all rows have been
            ' read.
            lobjDadosRS.Close()
        End If

    End Sub

End Class
