' Writes revenue lines of a spreadsheet report from the recordset snpRelatorio, one row at a time,
' through the subXLS helpers, with locLinhaXLS as the shared current row. ReceitaCorrenteIntra
' prints one revenue line per call and keeps running sums for the current level-1 category in
' locvlPrevisto and locvlArrecadado. When the category changes, it closes the previous one with
' Total, deduction and Soma lines and folds the sums into the grand totals locvlTotalPrevisto and
' locvlTotalArrecadado. ImprimeDeducao queries and prints the deduction line, and
' ImprimeComentarioFinal appends up to three free-text lines after the table.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods


Imports Microsoft.Office.Interop

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao

Imports CP.ExportadorStimulsoft
Imports SULibrary.modSUString

Partial Public Module modAnexo12

    'Variaveis usadas nas Receitas

    Private Sub ReceitaCorrenteIntra()
        ' Clears the per-line amounts so that an early exit leaves no values from the previous
        ' row.
        locRecArrecadada = 0
        locRecPrevista = 0
        locRecArrecadada = 0

        ' Rows whose forecast and collected amounts are both zero print nothing and add nothing to
        ' the sums.
        If (snpRelatorio("RecPrevista").Value = 0 AndAlso snpRelatorio("RecArrecad").Value = 0) Then
            Exit Sub
        End If

        ' A change in the level-1 code closes the category held in locCatReceita before the new
        ' row is printed.
        If locCatReceita <> snpRelatorio("cdCategoriaNivel1").Value Then
            'imprime total da categoria anterior
            subXLSImprimeCelula("   Total.......", locLinhaXLS, 1)
            Call TotalReceita()
            'Soma Deducao somente quando NAOIMPRIMINDO DEDUCAO

            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado

                locSubArrecadado = locvlArrecadado
                locSubPrevisto = locvlPrevisto

                locvlPrevisto = 0
                locvlArrecadado = 0

                ImprimeDeducaoSTN(locCatReceita)
                ' If anything was added, it is printed as its own Total line and taken back out of
                ' the grand totals. Soma then shows the category sum minus that amount, for
                ' example 1000 - 150 = 850.
                If locvlPrevisto <> 0 Or locvlArrecadado <> 0 Then
                    subXLSImprimeCelula("   Total.......", locLinhaXLS, 1)
                    Call TotalReceita()

                    locvlTotalPrevisto = locvlTotalPrevisto - locvlPrevisto
                    locvlTotalArrecadado = locvlTotalArrecadado - locvlArrecadado

                    locRecPrevista = locvlPrevisto
                    locRecArrecadada = locvlArrecadado

                    locvlArrecadado = locSubArrecadado - locvlArrecadado
                    locvlPrevisto = locSubPrevisto - locvlPrevisto

                    subXLSImprimeCelula("   Soma........", locLinhaXLS, 1)
                    Call TotalReceita()

                    locSubArrecadado = locSubArrecadado - locRecArrecadada
                    locSubPrevisto = locSubPrevisto - locRecPrevista

                    locRecPrevista = 0
                    locRecArrecadada = 0
                End If
            Else

                ' The deduction line is printed at most once, guarded by locImprimiuDeducao.
                ' Whatever ImprimeDeducao adds to locvl* is included in the Soma line and in the
                ' grand totals below.
                If locImprimiuDeducao = False Then Call ImprimeDeducao()
                subXLSImprimeCelula("   Soma........", locLinhaXLS, 1)
                Call TotalReceita()
                locvlTotalPrevisto = locvlTotalPrevisto + locvlPrevisto
                locvlTotalArrecadado = locvlTotalArrecadado + locvlArrecadado
            End If

            ' Resets the category sums and records the new category, so the next change is
            ' detected against it.
            locvlPrevisto = 0
            locvlArrecadado = 0
            locCatReceita = snpRelatorio("cdCategoriaNivel1").Value
        End If

        subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & _
                            funBuscaCatEconomica(snpRelatorio("cdCategoriaNivel1").Value _
                                                , snpRelatorio("cdCategoriaNivel2").Value _
                                                , snpRelatorio("cdCategoriaNivel3").Value _
                                                , snpRelatorio("cdCategoriaNivel4").Value _
                                                , snpRelatorio("cdCategoriaNivel5").Value _
                                                , snpRelatorio("cdCategoriaNivel6").Value _
                                                , snpRelatorio("cdCategoriaNivel7").Value _
                                                , snpRelatorio("cdCategoriaNivel8").Value) _
                            , locLinhaXLS, 1)
        ' Null amounts are read as zero.
        locRecPrevista = CType(If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value), Decimal)
        locRecArrecadada = CType(If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value), Decimal)
        ' Looks ahead one row. A following row with the same level-1 code and a level-2 code equal
        ' to locCategoria is merged into this printed line. Otherwise the cursor steps back, so
        ' the recordset is left on the last row used.
        snpRelatorio.MoveNext()

        If snpRelatorio.EOF = False Then
            If snpRelatorio("cdCategoriaNivel1").Value = locCatReceita And snpRelatorio("cdCategoriaNivel2").Value = locCategoria Then
                locRecPrevista = locRecPrevista + If(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
                locRecArrecadada = locRecArrecadada + If(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)
            Else
                snpRelatorio.MovePrevious()
            End If
        Else
            snpRelatorio.MovePrevious()
        End If

        ' Amounts are divided by locValor before printing, so the sheet shows them in that unit.
        subXLSImprimeCelula(locRecPrevista / locValor, locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
        subXLSImprimeCelula(locRecArrecadada / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)
        locvlDiferenca = locRecPrevista - locRecArrecadada
        subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)

        ' The percentage columns show forecast as a share of locvlTotPrevisao, collected as a
        ' share of locvlTotExecucao, and the difference as a share of this line's forecast. For
        ' example, 200 of 1000 prints 20.00. A zero divisor or a zero amount prints 0.
        If glfPercentual Then
            If Val(locvlTotPrevisao) <> 0 And locRecPrevista <> 0 Then
                subXLSImprimeCelula(Format6(locRecPrevista / locvlTotPrevisao * 100, "##0.00"), locLinhaXLS, 3, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
            End If
            If Val(locvlTotExecucao) <> 0 And locRecArrecadada <> 0 Then
                subXLSImprimeCelula(Format6(locRecArrecadada / locvlTotExecucao * 100, "##0.00"), locLinhaXLS, 5, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
            End If
            If Val(locRecPrevista) <> 0 And locvlDiferenca <> 0 Then
                subXLSImprimeCelula(Format6(locvlDiferenca / locRecPrevista * 100, "##0.00"), locLinhaXLS, 7, "D")
            Else
                subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
            End If
        Else
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
            subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)

        End If
        subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7)
        subXLSPulaLinha(1, locLinhaXLS)
        ' Only rows whose level-2 code is 0 add to the category sums, so detail lines are not
        ' counted twice. The test uses the row the cursor is on after the look-ahead.
        If snpRelatorio("cdCategoriaNivel2").Value = 0 Then
            locvlPrevisto = locvlPrevisto + locRecPrevista
            locvlArrecadado = locvlArrecadado + locRecArrecadada
        End If
    End Sub

    Public Sub ImprimeDeducao()

        ' Forecast is summed from month 1 to the end month, and collected from the start month to
        ' the end month. For a March to June range, forecast covers months 1 to 6 and collected
        ' covers months 3 to 6.
        glbSQL = " SELECT SUM(IIF(dtMesMovimento between 1 And " & (Month(glfDataFinal)) & ", vlReceitaPrevista, 0)) As RecPrevista,"
        glbSQL += " SUM(IIF(dtMesMovimento Between " & Val(Month(glfDataInicial))
        glbSQL += " AND " & (Val(Month(glfDataFinal))) & ",vlReceitaArrecadada,0)) As RecArrecad"

        glbSQL += " FROM Receita, SaldoReceita"
        glbSQL += " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL += " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        ' Only revenues with idContaRedutora = 2 are summed. Unless the report is consolidated,
        ' they are limited to the selected group of management units.
        glbSQL += " AND Receita.idContaRedutora = 2"
        If clsGrupoUnidadeGestora.Consolidado = False Then
            glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' When Not of the call's result equals 0 (a True Boolean result), the single aggregate row
        ' is read from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, , glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.enuRecordsetSnapShotSomenteLeitura, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF = False Then
                subXLSImprimeCelula("  (-) Dedução para o FUNDEB", locLinhaXLS, 1)
                locRecPrevista = CType(If(IsNull(glbSnapShot("RecPrevista").Value), 0, glbSnapShot("RecPrevista").Value), Decimal)
                locRecArrecadada = CType(If(IsNull(glbSnapShot("RecArrecad").Value), 0, glbSnapShot("RecArrecad").Value), Decimal)

                subXLSImprimeCelula((locRecPrevista / locValor), locLinhaXLS, 2, "D", locFonteXLS, , , , , "D", locMascara)
                subXLSImprimeCelula((locRecArrecadada / locValor), locLinhaXLS, 4, "D", locFonteXLS, , , , , "D", locMascara)

                locvlDiferenca = locRecPrevista - locRecArrecadada
                subXLSImprimeCelula(locvlDiferenca / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "D", locMascara)
                If glfPercentual Then
                    If Val(locvlTotPrevisao) <> 0 And locRecPrevista <> 0 Then
                        subXLSImprimeCelula(Format6(locRecPrevista / locvlTotPrevisao * 100, "##0.00"), locLinhaXLS, 3, "D")
                    Else
                        subXLSImprimeCelula(0, locLinhaXLS, 3, "D", , , , , , , locMascara)
                    End If
                    If Val(locvlTotExecucao) <> 0 And locRecArrecadada <> 0 Then
                        subXLSImprimeCelula(Format6(locRecArrecadada / locvlTotExecucao * 100, "##0.00"), locLinhaXLS, 5, "D")
                    Else
                        subXLSImprimeCelula(0, locLinhaXLS, 5, "D", , , , , , , locMascara)
                    End If
                    If Val(locRecPrevista) <> 0 And locvlDiferenca <> 0 Then
                        subXLSImprimeCelula(Format6(locvlDiferenca / locRecPrevista * 100, "##0.00"), locLinhaXLS, 7, "D")
                    Else
                        subXLSImprimeCelula(0, locLinhaXLS, 7, "D", , , , , , , locMascara)
                    End If
                Else
                    subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)
                    subXLSAgrupaCelulas(locLinhaXLS, 4, locLinhaXLS, 5)
                    subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)

                End If
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 7)
                subXLSPulaLinha(1, locLinhaXLS)

                ' Adds the deduction to the current category sums, so the caller's Soma line
                ' includes it.
                locvlPrevisto = locvlPrevisto + locRecPrevista
                locvlArrecadado = locvlArrecadado + locRecArrecadada
            End If
            glbSnapShot.Close()
            ' The flag is set even when no row came back, so a failed attempt is not retried for
            ' later categories.
            locImprimiuDeducao = True
        End If

    End Sub

    Private Sub ImprimeComentarioFinal()
        'Verificar se Existe Algum Comentário
        Try

            ' With all three comments blank, nothing is written, not even the gap lines.
            If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then
                Exit Sub
            End If

            Dim i As Short
            'Salto da tabela
            For i = 1 To locnrSaltoLinhas
                subXLSPulaLinha(1, locLinhaXLS)
            Next i

            ' Each non-blank comment goes on its own row, merged across columns 1 to 6. Blank ones
            ' leave no empty row.
            If Trim(locdsComentario1) <> "" Then
                subXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, , locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                subXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario2) <> "" Then
                subXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, , locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                subXLSPulaLinha(1, locLinhaXLS)
            End If

            If Trim(locdsComentario3) <> "" Then
                subXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, , locFonteXLS)
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 6)
                subXLSPulaLinha(1, locLinhaXLS)
            End If

        Catch ex As Exception
            ' Any error is shown to the user with its translated message and, when known, the line
            ' number from Erl. The sub then returns normally.
            supSMsgBox("O seguinte erro aconteceu na Sub: ImprimeComentarioFinal" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)
        End Try

    End Sub

End Module
