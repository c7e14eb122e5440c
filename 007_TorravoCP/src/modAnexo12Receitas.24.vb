' Writes two blocks of a health-spending spreadsheet report and sets its column widths: a table of
' health expenses not counted toward the minimum percentage, and a table of revenues used to work
' out the health application. Each print routine first fills a shared recordset through its
' subAlimentaContainer call. It then writes one sheet row per detail record, advancing the shared
' row counter locLinhaXLS, until it reaches the first record whose idTotalGeral is nonzero. The
' total rows are printed from where the cursor stopped. Money fields are divided by locValor and
' formatted with locMascaraXLS, while percentage fields are written unscaled with format 3. Any
' exception is shown in a message box and leaves the sheet partly written.
Option Compare Text

Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Prints the non-computed health expense table, including its extra restos a pagar column when
    ''' the final month is 12, and leaves locLinhaXLS on the last total row.
    ''' </summary>
    Private Sub subImprimeDespesasSaudeNaoComputadas()
        Try

            ' A new page is started only for spreadsheet output, so XML and IA generation keep
            ' writing on the current row without a page break.
            If glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoXML And glfTipoGeracao <> enuAnexosTipoGeracao.eGeracaoIA Then
                supXLSNovaPagina(locLinhaXLS)
            End If

            ' The quadro marker is -1 while the header is printed and the container is filled, and
            ' it becomes 2 only once detail rows start.
            glfQuadroXML = -1
            subCabecalhoDespesa("DESPESAS COM SAÚDE NÃO COMPUTADAS PARA FINS DE APURAÇÃO DO PERCENTUAL MÍNIMO", "")
            subAlimentaContainerDespesasSaudeNaoComp(Nothing)
            glfQuadroXML = 2

            ' Detail rows come before the total rows in the container, so the loop stops at the
            ' first total record and leaves the cursor on it for the code after the loop.
            glfDespesaSaudeNaoComp.MoveFirst()
            Do While glfDespesaSaudeNaoComp.EOF = False
                If glfDespesaSaudeNaoComp.FieldByName("idTotalGeral").AsInteger <> 0 Then Exit Do

                ' For C1 sheets the description starts in column 2, and columns 1 to 3 are then
                ' merged so long texts get a wider cell.
                If glfidTipoPlanilha = TipoPlanilhaEnu.C1 Then
                    'linha mais larga no caso da planilha de aplicação minima em saúde com valores totais adicionados
                    subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "J", locFonteXLS, XL_ESTILO.codNenhum, "", , , "E")
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                Else
                    ' For other sheet types the description goes in column 1. For records at index
                    ' 2, 8, 9 and 10 a line break is inserted before the first match of a keyword;
                    ' Replace with start 1 and count 1 breaks only that first match, and compare
                    ' mode 1 ignores case. For example, at index 8 a text holding "... EXERCÍCIO
                    ' ..." prints as two lines, the second starting at "EXERCÍCIO".
                    subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
                    Select Case glfDespesaSaudeNaoComp.Index
                        Case 2 : glbItemSelect = Replace(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, "PRINCÍPIO", vbCrLf & "PRINCÍPIO", 1, 1)
                        Case 8 : glbItemSelect = Replace(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, "EXERCÍCIO", vbCrLf & "EXERCÍCIO", 1, 1)
                        Case 9 : glbItemSelect = Replace(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, "RESTOS", vbCrLf & "RESTOS", 1, 1)
                        Case 10 : glbItemSelect = Replace(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, "PERCENTUAL", vbCrLf & "PERCENTUAL", 1, 1)
                        Case Else : glbItemSelect = glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString
                    End Select
                    subXLSImprimeCelula(glbItemSelect, locLinhaXLS, 1, "J", locFonteXLS, XL_ESTILO.codNenhum, "", , , "E")
                End If


                ' Columns 4 to 9 hold budgeted, updated budget, committed, committed percentage,
                ' liquidated and liquidated percentage. Only the money values are divided by
                ' locValor, so the percentages keep their scale.
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", CType(locMascaraXLS, Short))
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", CType(locMascaraXLS, Short))
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_H").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", CType(locMascaraXLS, Short))
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("Perchf").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", 3)
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", CType(locMascaraXLS, Short))
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("PercIG").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.codNenhum, "", , , "", 3)

                ' Val turns the final month text into a number, so "12" and "012" both enable
                ' column 10. That column is merged with 11, and column 9 gets a right border to
                ' close the main grid.
                If Val(glfnrMesFinal) = 12 Then
                    subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency / locValor, locLinhaXLS, 10, "D", locFonteXLS, , "", , , "", CType(locMascaraXLS, Short))
                    subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
                    subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.codDireita, -4138)
                End If

                'tava ficando muito quebrado no caso das linhas mais compridas, então aumentei o tamanho das linhas que não cabiam nas 2 de baixo da planilha
                If glfidTipoPlanilha = TipoPlanilhaEnu.C1 Then
                    If InInt(CShort(glfDespesaSaudeNaoComp.Index), "10") Then
                        subXLSAjustaLinha(locLinhaXLS, 35)
                    ElseIf InInt(CShort(glfDespesaSaudeNaoComp.Index), "8,9") Then
                        subXLSAjustaLinha(locLinhaXLS, 21.3)
                    ElseIf glfDespesaSaudeNaoComp.Index = 2 Then
                        subXLSAjustaLinha(locLinhaXLS, 21.3)
                    Else
                        subXLSAjustaLinha(locLinhaXLS, 13)
                    End If
                End If

                ' Inner borders cover columns 3 to 9 only, because columns 1 and 2 are merged into
                ' the description cell.
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , XL_BORDAINTERNA.codTodas, -4138)
                subXLSPulaLinha(1, locLinhaXLS)

                glfDespesaSaudeNaoComp.MoveNext()
            Loop

            ' The cursor now sits on the first total record, which is printed in the total style
            ' with a fixed height of 20.
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS, XL_ESTILO.codEstiloTotal)
            subXLSAjustaLinha(locLinhaXLS, 20)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlOrcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_H").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("Perchf").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", 3)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", CType(locMascaraXLS, Short))
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("PercIG").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", 3)
            If Val(glfnrMesFinal) = 12 Then
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency / locValor, locLinhaXLS, 10, "D", locFonteXLS, , "", , , "", CType(locMascaraXLS, Short))
                subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
                subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.codDireita, -4138)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.codEsquerda, -4138)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.codSuperior, -4138)
            End If
            ' Outer left and top borders plus all inner borders frame the whole row from column 1
            ' to 9. Skipping two rows leaves a blank row before the second total.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.codEsquerda Or XL_BORDAEXTERNA.codSuperior, -4138, , XL_BORDAINTERNA.codTodas, -4138)
            subXLSPulaLinha(2, locLinhaXLS)

            ' The second total is the record right after the first one. Its description is printed
            ' one font size smaller, but its values use the normal size.
            glfDespesaSaudeNaoComp.MoveNext()
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS - 1, XL_ESTILO.codEstiloTotal)
            subXLSAjustaLinha(locLinhaXLS, 20)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlorcado").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlOrcadoAtualizado").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaEmpenhada_H").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("Perchf").AsCurrency, locLinhaXLS, 7, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", 3)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlDespesaLiquidada_I").AsCurrency / locValor, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", locMascaraXLS)
            subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("PercIG").AsCurrency, locLinhaXLS, 9, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, "", , , "", 3)
            If Val(glfnrMesFinal) = 12 Then
                subXLSImprimeCelula(glfDespesaSaudeNaoComp.FieldByName("vlInscricaoRP").AsCurrency / locValor, locLinhaXLS, 10, "D", locFonteXLS, , "", , , "", CType(locMascaraXLS, Short))
                subXLSAgrupaCelulas(locLinhaXLS, 10, locLinhaXLS, 11)
                subXLSPoeBordas(locLinhaXLS, 9, locLinhaXLS, 9, XL_BORDAEXTERNA.codDireita, -4138)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.codEsquerda, -4138)
                subXLSPoeBordas(locLinhaXLS, 10, locLinhaXLS, 11, XL_BORDAEXTERNA.codSuperior, -4138)
            End If
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.codEsquerda Or XL_BORDAEXTERNA.codSuperior, -4138, , XL_BORDAINTERNA.codTodas, -4138)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Sets the widths of columns 1 to 9 only; columns 10 and 11, used by the restos a pagar
    ''' column, are left unchanged. Columns 1 and 2 get width 1, so the description merged across 1
    ''' to 3 mostly uses column 3's width.
    ''' </summary>
    Private Sub subAjustaTamanhoColunas()
        Try
            Dim lC As Short
            ' C1 sheets use slightly narrower widths, 46.57 for the description and 11 for values,
            ' against 47 and 12 for other sheet types.
            If glfidTipoPlanilha = TipoPlanilhaEnu.C1 Then
                For lC = 1 To 9
                    If InInt(lC, "1,2") Then
                        subXLSAjustaColuna(lC, 1)
                    ElseIf lC = 3 Then
                        subXLSAjustaColuna(lC, 46.57)
                    Else
                        subXLSAjustaColuna(lC, 11)
                    End If
                Next lC
            Else
                For lC = 1 To 9
                    If InInt(lC, "1,2") Then
                        subXLSAjustaColuna(lC, 1)
                    ElseIf lC = 3 Then
                        subXLSAjustaColuna(lC, 47)
                    Else
                        subXLSAjustaColuna(lC, 12)
                    End If
                Next lC
            End If
        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the health revenue table. Unlike the expense table it starts no new page and sets the
    ''' quadro marker to 1 only after the container is filled.
    ''' </summary>
    Private Sub subImprimeReceitasApuracaoSaude()
        Try
            subCabecalhoReceita("RECEITAS PARA APURAÇÃO DA APLICAÇÃO EM AÇÕES E SERVIÇOS PÚBLICOS" & vbCrLf & "DE SAÚDE", 1)
            subAlimentaContainerReceitasAplicacao(Nothing)
            glfQuadroXML = 1

            glfReceitaApuracaoSaude.MoveFirst()
            Do While glfReceitaApuracaoSaude.EOF = False

                ' As in the expense table, detail printing stops at the first total record, and
                ' that record is printed after the loop.
                If glfReceitaApuracaoSaude.FieldByName("idTotalGeral").AsInteger <> 0 Then Exit Do

                ' The special case depends on the sheet row number, not on the record. If rows are
                ' added above this block, a different record gets the line break after
                ' "Transferências" and the 20.5 height.
                If locLinhaXLS = 27 Then
                    glbItemSelect = Replace(glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString, "Transferências", "Transferências" & vbCrLf, 1, 1)
                    subXLSImprimeCelula(glbItemSelect, locLinhaXLS, 2, "J", locFonteXLS, , , , , "C")
                    subXLSAjustaLinha(locLinhaXLS, 20.5)
                Else
                    subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 2, "E", locFonteXLS, , , , , "")
                End If
                ' Columns 1 to 3 are merged for every description, whether it started in column 2
                ' or was split across lines.
                subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)

                subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, , , , , "", CType(locMascaraXLS, Short))
                subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, , , , , "", CType(locMascaraXLS, Short))

                ' The realized value spans merged columns 6 and 7, and its percentage spans 8 and
                ' 9. This fits four value fields into the same nine-column grid the expense table
                ' uses.
                subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
                subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, , , , , "", CType(locMascaraXLS, Short))

                subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
                ' The percentage is written unscaled with format 3, while the money fields are
                ' divided by locValor.
                subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("PercBA").AsCurrency, locLinhaXLS, 8, "D", locFonteXLS, , , , , "", 3)
                subXLSPoeBordas(locLinhaXLS, 3, locLinhaXLS, 9, , , , XL_BORDAINTERNA.codTodas, -4138)
                subXLSPulaLinha(1, locLinhaXLS)
                glfReceitaApuracaoSaude.MoveNext()
            Loop
            ' Only one total row follows the revenue details, printed in the total style with a
            ' height of 25.
            subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("dsLinha").AsString, locLinhaXLS, 1, "J", locFonteXLS, XL_ESTILO.codEstiloTotal)
            subXLSAjustaLinha(locLinhaXLS, 25)
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 3)
            subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("vlPrevisao").AsCurrency / locValor, locLinhaXLS, 4, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, , , , "C", CType(locMascaraXLS, Short))
            subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("vlPrevisaoAtualizada").AsCurrency / locValor, locLinhaXLS, 5, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, , , , "C", CType(locMascaraXLS, Short))
            subXLSAgrupaCelulas(locLinhaXLS, 6, locLinhaXLS, 7)
            subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("VlRealizadaAte").AsCurrency / locValor, locLinhaXLS, 6, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, , , , "C", CType(locMascaraXLS, Short))
            subXLSAgrupaCelulas(locLinhaXLS, 8, locLinhaXLS, 9)
            subXLSImprimeCelula(glfReceitaApuracaoSaude.FieldByName("PercBA").AsCurrency, locLinhaXLS, 8, "D", locFonteXLS, XL_ESTILO.codEstiloTotal, , , , "C", 3)
            ' The frame on columns 1 to 9 matches the expense table's total rows. Skipping two
            ' rows leaves a blank gap before whatever block is printed next.
            subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 9, XL_BORDAEXTERNA.codEsquerda Or XL_BORDAEXTERNA.codSuperior, -4138, , XL_BORDAINTERNA.codTodas, -4138)
            subXLSPulaLinha(2, locLinhaXLS)

        Catch ex As Exception : supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
