' Builds the text lines of a report that lists payments grouped by bank, source of funds, unit,
' month and day, and handles input on its filter fields. Each subtotal routine prints its
' accumulator at fixed columns and resets it. It then reads the current row of snpRelatorio and of
' snpEmpenhoAcumulado to print the heading of the next group. Whenever glbSaltouPagina is nonzero
' after a line is printed, ImprimeCabecalho is called again. ListaItensEmpenho splits long item
' descriptions into fixed-width lines, and the event handlers check the category list and the
' application-code field.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Partial Public Class frmRelacaoPagamentoPorData

    Inherits SUForm

    ''' <summary>
    ''' Prints the bank subtotal and optionally a retention summary sorted by account, then the
    ''' heading of the next bank; it leaves locResumoRetencao holding only the unused slot 0 so the
    ''' next bank starts an empty summary.
    ''' </summary>
    Private Sub ImprimeTotalBanco()
        ' LocControle is set to -1 only around the ImprimeCabecalho calls below and is 0 the rest
        ' of the time.
        LocControle = 0

        supMontaLinha(locLinha, "Total do Banco: ", 16, "E", 63)
        supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalBanco, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        supImprimeLinha(locLinha, "")

        locVlTotalBanco = 0

        Dim AUX As Object
        Dim X As Object
        Dim Y As Object
        Dim locContBanco As Object

        ' The summary prints only when optQuebra(3) is checked and at least one retention sits at
        ' index 1 or above.
        If optQuebra(3).Value And VB6ArrayMethods.UBound6(locResumoRetencao, 1) > 0 Then

            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "----------------------- Resumo das Retenções -----------------------", 70, "E", 20)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina <> 0 Then
                LocControle = -1
                ImprimeCabecalho()
                LocControle = 0
            End If
            ' Exchange sort, ascending by the numeric value of cdConta; for example "200003" is
            ' moved after "100020" because 200003 > 100020.
            locContBanco = VB6ArrayMethods.UBound6(locResumoRetencao, 1)
            For X = 1 To locContBanco - 1
                For Y = X + 1 To locContBanco
                    If CDbl(locResumoRetencao(X).cdConta) > CDbl(locResumoRetencao(Y).cdConta) Then
                        ' The swap packs X's fields into one string and unpacks it by position, so
                        ' it relies on cdConta being exactly six characters and cdUG exactly four;
                        ' vlRetencao takes whatever follows from character 11.
                        AUX = locResumoRetencao(X).cdConta & locResumoRetencao(X).cdUG & locResumoRetencao(X).vlRetencao
                        locResumoRetencao(X).cdConta = locResumoRetencao(Y).cdConta
                        locResumoRetencao(X).cdUG = locResumoRetencao(Y).cdUG
                        locResumoRetencao(X).vlRetencao = locResumoRetencao(Y).vlRetencao
                        locResumoRetencao(Y).cdConta = Microsoft.VisualBasic.Left(AUX, 6)
                        locResumoRetencao(Y).cdUG = Mid(AUX, 7, 4)
                        locResumoRetencao(Y).vlRetencao = Mid(AUX, 11)
                    End If
                Next Y
            Next X
            For locContador = 1 To VB6ArrayMethods.UBound6(locResumoRetencao, 1)
                ' Characters 2 to 6 of cdConta hold the account number, so "100015" prints as 15.
                supMontaLinha(locLinha, Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)), 5, "D", 20)
                ' A leading digit of 1 marks a ledger account, whose description comes from
                ' funBuscaContaContabil; any other leading digit looks the code up with
                ' funBuscadsReceita; both descriptions are cut to 40 characters.
                If Val(Mid(locResumoRetencao(locContador).cdConta, 1, 1)) = 1 Then
                    supMontaLinha(locLinha, Mid(funBuscaContaContabil(Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)), 9999, False, #12/30/1899#, False), 1, 40), 40, "E", 26)
                Else
                    supMontaLinha(locLinha, Mid(funBuscadsReceita(Val(Mid(locResumoRetencao(locContador).cdConta, 2, 5)), 9999, False), 1, 40), 40, "E", 26)
                End If
                supMontaLinha(locLinha, VB6Methods.Format6(locResumoRetencao(locContador).vlRetencao, "#,###,###,###,##0.00", 0, 0), 20, "D", 68)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina <> 0 Then
                    LocControle = -1
                    ImprimeCabecalho()
                    LocControle = 0
                End If
            Next

        End If

        ' The next bank heading uses the recordset whose current account is lower; on a tie the
        ' snpEmpenhoAcumulado account is used, and if only one recordset still has rows, that one
        ' supplies it.
        If snpRelatorio.EOF = False Then
            If snpEmpenhoAcumulado.EOF = False Then
                If snpRelatorio("cdContaContabil").Value < snpEmpenhoAcumulado("cdContaContabil").Value Then
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Banco ....:", 12, "E", 1)
                    supMontaLinha(locLinha, snpRelatorio("cdContaContabil").Value, 5, "D", 14)
                    supMontaLinha(locLinha, funBuscaContaContabil(snpRelatorio("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 80, "E", 20)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina <> 0 Then ImprimeCabecalho()
                Else
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "Banco ....:", 12, "E", 1)
                    supMontaLinha(locLinha, snpEmpenhoAcumulado("cdContaContabil").Value, 5, "D", 14)
                    supMontaLinha(locLinha, funBuscaContaContabil(snpEmpenhoAcumulado("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 80, "E", 20)
                    supImprimeLinha(locLinha, "")
                    If glbSaltouPagina <> 0 Then ImprimeCabecalho()
                End If
            Else
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Banco ....:", 12, "E", 1)
                supMontaLinha(locLinha, snpRelatorio("cdContaContabil").Value, 5, "D", 14)
                supMontaLinha(locLinha, funBuscaContaContabil(snpRelatorio("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 80, "E", 20)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina <> 0 Then ImprimeCabecalho()
            End If
        End If

        If snpRelatorio.EOF = True Then
            If snpEmpenhoAcumulado.EOF = False Then
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Banco ....:", 12, "E", 1)
                supMontaLinha(locLinha, snpEmpenhoAcumulado("cdContaContabil").Value, 5, "D", 14)
                supMontaLinha(locLinha, funBuscaContaContabil(snpEmpenhoAcumulado("cdContaContabil").Value, 9999, False, #12/30/1899#, False), 80, "E", 20)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina <> 0 Then ImprimeCabecalho()
            End If
        End If

        ' Resets the array to a single element, so UBound6 returns 0 and the summary block is
        ' skipped until new retentions are added.
        ReDim locResumoRetencao(0)

    End Sub

    ''' <summary>
    ''' Prints the day subtotal after a blank line and zeroes locvlDia for the next day.
    ''' </summary>
    Private Sub ImprimeTotalDia()

        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 63)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlDia, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        supImprimeLinha(locLinha, "")

        locvlDia = 0

    End Sub

    ''' <summary>
    ''' Prints the source-of-funds subtotal, which is taken from locVlTotalOrgao, the same
    ''' accumulator the unit subtotal uses, then zeroes it.
    ''' </summary>
    Private Sub ImprimeTotalFonte()

        supMontaLinha(locLinha, "Total da Fonte: ", 16, "E", 63)
        supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalOrgao, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        supImprimeLinha(locLinha, "")

        locVlTotalOrgao = 0

        ' Unlike the bank heading, each recordset that is not at EOF prints its own next-source
        ' heading, so both can appear.
        If snpRelatorio.EOF = False Then
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Fonte ....:", 12, "E", 1)
            supMontaLinha(locLinha, snpRelatorio("cdFonteRecurso").Value, 5, "D", 14)
            ' Descriptions longer than 110 characters go to supWordWrapString with width 110 at
            ' column 20 after the current line is ended; shorter ones are printed on the heading
            ' line itself.
            If VB6Methods.Len6(funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False, False, 0, "")) > 110 Then
                supImprimeLinha(locLinha, "<CR>")
                If supWordWrapString(funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False, False, 0, ""), 110, 20, True) > 0 Then
                End If
            Else
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpRelatorio("cdFonteRecurso").Value, False, False, 0, ""), 1, 110), 110, "E", 20)
                supImprimeLinha(locLinha, "")
            End If
        End If

        If snpEmpenhoAcumulado.EOF = False Then
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Fonte ....:", 12, "E", 1)
            supMontaLinha(locLinha, snpEmpenhoAcumulado("cdFonteRecurso").Value, 5, "D", 14)
            If VB6Methods.Len6(funBuscaFonteRecurso(snpEmpenhoAcumulado("cdFonteRecurso").Value, False, False, 0, "")) > 110 Then
                supImprimeLinha(locLinha, "<CR>")
                supWordWrapString(funBuscaFonteRecurso(snpEmpenhoAcumulado("cdFonteRecurso").Value, False, False, 0, ""), 110, 20, True)
            Else
                supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpEmpenhoAcumulado("cdFonteRecurso").Value, False, False, 0, ""), 1, 110), 110, "E", 20)
                supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the month subtotal into locvlTotal before zeroing locvlMes; swapping these two steps
    ''' would drop the month from the grand total.
    ''' </summary>
    Private Sub ImprimeTotalMes()

        supMontaLinha(locLinha, "Total do Mes : ", 15, "E", 63)
        supMontaLinha(locLinha, VB6Methods.Format6(locvlMes, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        supImprimeLinha(locLinha, "")

        locvlTotal += locvlMes
        locvlMes = 0

    End Sub

    ''' <summary>
    ''' Prints the unit subtotal, zeroes the shared locVlTotalOrgao, then prints the header line of
    ''' the next unit from each recordset that still has rows.
    ''' </summary>
    Private Sub ImprimeTotalOrgao()

        supMontaLinha(locLinha, "Total do Órgão: ", 16, "E", 63)
        supMontaLinha(locLinha, VB6Methods.Format6(locVlTotalOrgao, "####,###,###,##0.00", 0, 0), 19, "D", 78)
        supImprimeLinha(locLinha, "")

        locVlTotalOrgao = 0

        If snpRelatorio.EOF = False Then
            supImprimeLinha(locLinha, "")
            ' If the blank line caused a page break, the full page header is printed in place of
            ' the unit header line for snpRelatorio.
            If glbSaltouPagina <> 0 Then
                ImprimeCabecalho()
            Else
                supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpRelatorio("cdOrgao").Value, 0, 0, 9999, False), 132, "E", 1)
                supImprimeLinha(locLinha, "")
            End If
        End If

        If snpEmpenhoAcumulado.EOF = False Then
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, snpEmpenhoAcumulado("cdOrgao").Value, 0, 0, 9999, False), 132, "E", 1)
            supImprimeLinha(locLinha, "")
        End If

        ' Checked again because the snpEmpenhoAcumulado lines above can also cause a page break.
        If glbSaltouPagina <> 0 Then
            ImprimeCabecalho()
        End If

    End Sub

    ''' <summary>
    ''' Prints the description of every row left in snpItensEmpenho at column 40, split into pieces
    ''' of locnrEspecificacao characters, and stops early once glbRelatorioCancelado is set.
    ''' </summary>
    Private Sub ListaItensEmpenho()

        Dim locInicio As Short

        Do While snpItensEmpenho.EOF = False

            If glbRelatorioCancelado = True Then
                Exit Do
            End If

            locInicio = 0

            If locnrEspecificacao < 46 Then

                ' The first piece is characters 1 to locnrEspecificacao; the loop below prints the
                ' rest.
                supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 40)
                supImprimeLinha(locLinha, "")

                If VB6Methods.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then

                    ' With Step 0 the counter moves only through the addition at the end of each
                    ' pass, and the loop ends once locInicio passes the description length.
                    For locInicio = locnrEspecificacao To VB6Methods.Len6(snpItensEmpenho("dsItem").Value) Step 0

                        ' On the first pass the start moves one character past the first piece;
                        ' with width 30 and length 70 the pieces are 31-60, then 61-70, and the
                        ' loop ends at 91.
                        If locInicio = locnrEspecificacao Then
                            locInicio = locInicio + 1
                        End If

                        If Mid(snpItensEmpenho("dsItem").Value, locInicio, locnrEspecificacao) <> "" Then

                            ' After a page break, the commitment identification (unit when mskcdUG
                            ' is 9000 or more, sub-commitment sequence or else issue year, then
                            ' number) and the "Itens de Empenho :" label are printed again so
                            ' continued lines keep their context.
                            If glbSaltouPagina <> 0 Then
                                ImprimeCabecalho()
                                If Val(mskcdUG.Text) >= 9000 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 5)
                                End If
                                If snpRelatorio("SequenciaSubempenho").Value <> 0 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("SequenciaSubempenho").Value, "0000", 0, 0), 4, "D", 10)
                                Else
                                    supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 10)
                                End If
                                supMontaLinha(locLinha, "/", 1, "E", 14)
                                supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 15)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                                supImprimeLinha(locLinha, "<CR>")
                            End If
                            supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, locInicio, locnrEspecificacao), locnrEspecificacao, "E", 40)
                            supImprimeLinha(locLinha, "")
                        End If
                        locInicio = locInicio + locnrEspecificacao

                    Next

                End If

            Else

                ' Same splitting and page-break handling as above, used when locnrEspecificacao is
                ' 46 or more.
                supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, 1, locnrEspecificacao), locnrEspecificacao, "E", 40)
                supImprimeLinha(locLinha, "")

                If VB6Methods.Len6(snpItensEmpenho("dsItem").Value) > locnrEspecificacao Then

                    For locInicio = locnrEspecificacao To VB6Methods.Len6(snpItensEmpenho("dsItem").Value) Step 0

                        If locInicio = locnrEspecificacao Then
                            locInicio = locInicio + 1
                        End If

                        If Mid(snpItensEmpenho("dsItem").Value, locInicio, locnrEspecificacao) <> "" Then

                            If glbSaltouPagina <> 0 Then
                                ImprimeCabecalho()
                                If Val(mskcdUG.Text) >= 9000 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 5)
                                End If
                                If snpRelatorio("SequenciaSubempenho").Value <> 0 Then
                                    supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("SequenciaSubempenho").Value, "0000", 0, 0), 4, "D", 10)
                                Else
                                    supMontaLinha(locLinha, snpRelatorio("dtAnoEmissao").Value, 4, "D", 10)
                                End If
                                supMontaLinha(locLinha, "/", 1, "E", 14)
                                supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 15)
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, "Itens de Empenho :", 18, "E", 21)
                                supImprimeLinha(locLinha, "<CR>")
                            End If
                            supMontaLinha(locLinha, Mid(snpItensEmpenho("dsItem").Value, locInicio, locnrEspecificacao), locnrEspecificacao, "E", 40)
                            supImprimeLinha(locLinha, "")
                        End If
                        locInicio = locInicio + locnrEspecificacao

                    Next

                End If

            End If

            ' Advancing here also moves past rows skipped by cancellation only when the loop is
            ' not exited.
            snpItensEmpenho.MoveNext()

        Loop

        supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Leaving the category list with nothing selected shows a warning and puts focus back on the
    ''' list.
    ''' </summary>
    Private Sub lstCategoriaEmpenho_Leave() Handles lstCategoriaEmpenho.Leave
        If lstCategoriaEmpenho.SelCount = 0 Then
            supSMsgBox("M1698 - Nenhuma Categoria de Empenho selecionada!", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            supVoltaCampo(lstCategoriaEmpenho)
        End If
    End Sub

    ''' <summary>
    ''' Opens the lookup for application codes filtered to idAplicacao = 1; a non-empty
    ''' glbItemSelect means the user chose a row.
    ''' </summary>
    Private Sub mskcdAplicacao_ButtonClick() Handles mskcdAplicacao.ButtonClick
        Dim locNomeCampo As String

        glbWhere = "idAplicacao = 1"
        locNomeCampo = "CodigoAplicacao"
        Call funConsultaTabela(locNomeCampo, True)
        If glbItemSelect <> "" Then
            mskcdAplicacao.Text = glbItemSelect
            ' glbItemSelect is cleared so a later lookup does not pick up this selection.
            glbItemSelect = VB6VariantMethods.Null6
            supVoltaCampo(mskcdAplicacao)
            ' Focus is put back on the field and TAB moves it on, so the field's Leave handler
            ' validates the chosen code.
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' The mask is applied first; afterwards any key outside the codes of "0" through ":" (48 to
    ''' 58), other than backspace (8), is discarded by setting KeyAscii to 0.
    ''' </summary>
    Private Sub mskcdAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskcdAplicacao.KeyPress

        supDigitaMascara(mskcdAplicacao, KeyAscii, glbMascaraAplicacao)
        If (KeyAscii < Asc("0") Or KeyAscii > Asc(":")) And KeyAscii <> 8 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Validates the typed application code, shows its description, and stores the id for it in
    ''' glfIdCodigoAplicacao; the checks exit early on failure, so the id is left unchanged.
    ''' </summary>
    Private Sub mskcdAplicacao_Leave() Handles mskcdAplicacao.Leave

        If supValidaCampo(mskcdAplicacao) = False Then Exit Sub
        ' A result above zero from the code check stops processing before the description and id
        ' are updated.
        If funTrataLostFocusCdAplicacao(mskcdAplicacao, lblDescricao, -1, 1, 1, locCodigoAplicacao, False, True, True) > 0 Then Exit Sub
        mskcdAplicacao.Description = lblDescricao.Caption
        If Val(mskcdFonteRecurso.Text) = glfTodasFonteRecurso Then
            mskcdAplicacao.Text = glfTodosCodigoAplicacao
            mskcdAplicacao.Description = "Todos"
        End If
        glfIdCodigoAplicacao = fugRetornaidCdAplicacao(locCodigoAplicacao, 0)
    End Sub

End Class
