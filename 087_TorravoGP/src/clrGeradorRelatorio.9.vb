' Sets up the report generator screen and writes the header rows of a generated report. Form_Load
' fills in the reference month, the employee selection date range, the calculation-type and
' sequence combos and the output formats. Form_Unload raises glbRelatorioCancelado.
' ImprimeCabecalho walks ArrayCabecalho and fills a blank record line field by field. It hands
' each finished row to ImprimeLinha and shares page, sequence and level-total counters with the
' rest of the class. FormataConteudo builds a sample value of nines that fits a field's width,
' decimals and mask.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeradorRelatorio
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Any runtime error jumps to trataErro, so the rest of the setup is skipped once a step fails.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo trataErro
        modSULIB.supFormHeight(Form, 4660)

        ' In the desktop environment the warning panel is placed at a fixed spot, and the cancel
        ' button sits right after it on the same top line.
        If modSULIB.supAmbienteDesktop Then
            pnlAviso.Top = 3600
            pnlAviso.Left = 90
            CObj(cmdCancelaProcesso).Top = pnlAviso.Top
            CObj(cmdCancelaProcesso).Left = pnlAviso.Left + pnlAviso.Width
        End If

        glbTipoRelatorio = 8
        glbTipoFormatacao = 1
        ajustaPropriedadesPadrao(Form)
        locSelecionou = 0
        ' Both month masks start on the reference month, shown as month/year.
        mskDtRef.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy")
        mskDtAte.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy")

        dadosSelecaoFuncionario.dtDe = glbDtRef
        ' Adding one month and then subtracting one day gives the last day of the reference month,
        ' e.g. 01/03 becomes 01/04 and then 31/03.
        dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

        ' When the start date is not a valid date, it falls back to the same last-day-of-month
        ' value, formatted day/month/year.
        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        End If

        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
        End If

        ' The combo is filled before the index is set; locTipoCalculo is only overwritten with 9
        ' afterwards, so the loader sees the earlier value.
        cboTpCalculoCarregarTabela(cboTipoCalculo, locTipoCalculo, LocIndexFolhaMensal, False)

        cboTipoCalculo.ListIndex = LocIndexFolhaMensal
        locTipoCalculo = 9

        ' Prefixing "01/" to the month mask makes a day-first date for the first day of the
        ' reference month, which scopes the sequences loaded for calculation type 9.
        cboSqCalculoCarregarTabela(cboSqHabilitacao, locTipoCalculo, "01/" & mskDtRef.FormattedText)
        cboSqHabilitacao.ListIndex = 0

        HabilitaCheckboxInstalacaoFerias13(True)
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

        LeituraMascaraOrganograma()
        glbItemSelect = PesquisaGeradorUsuario(1, 0)
        mskCdFormatacao.Text = supRetiraRetorno()
        cbFormatoSaida.AddItem(FORMATO_SAIDA_TXT)
        cbFormatoSaida.AddItem(FORMATO_SAIDA_XLS)

        ' The filter array gets first-dimension indexes 0 to 10 and a single second-dimension
        ' slot, ready to be resized as filters are added.
        ReDim ArrayFiltroRel(10, 0)

        Exit Sub

trataErro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Errors are ignored so that setting the cancel flag always goes ahead; a report loop that
    ''' checks glbRelatorioCancelado can then stop.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Builds a string of nines as wide as the field and formats it with the mask, so the widest
    ''' value the mask can show is visible.
    ''' </summary>
    Private Function FormataConteudo(pvlTamanhoCampo As Short, pvlDecimaisCampo As Short, pMascaraCampo As String) As String

        Dim Conteudo As String
        Dim locTamanhoCampo As Short
        Conteudo = ""
        locTamanhoCampo = 0

        ' With decimals, the reserved width is the decimal digits plus one for the comma; a width
        ' of 10 with 2 decimals reserves 3.
        If pvlDecimaisCampo > 0 Then
            locTamanhoCampo = pvlDecimaisCampo + 1
        Else
            locTamanhoCampo = 0
        End If

        ' Without decimals, the mask's own separator part is reserved. For "999-9", the text from
        ' "-" on is "-9", so 2 characters are reserved. When "/" is present, it overrides the "-"
        ' result, since InStr returns a nonzero position that counts as true.
        If locTamanhoCampo = 0 Then
            If InStr(pMascaraCampo, "-") > 0 Then
                locTamanhoCampo = VB6Methods.Len6(Mid(pMascaraCampo, InStr(pMascaraCampo, "-")))
            End If

            If InStr(pMascaraCampo, "/") Then
                locTamanhoCampo = VB6Methods.Len6(Mid(pMascaraCampo, InStr(pMascaraCampo, "/")))
            End If
        End If

        ' Integer nines fill the width minus the reserved part. Width 10 with 2 decimals gives
        ' "9999999", then ",99" is appended, for 10 characters in total.
        Conteudo = VB6Methods.String6(pvlTamanhoCampo - locTamanhoCampo, "9")

        If pvlDecimaisCampo > 0 Then
            Conteudo = Conteudo & "," & VB6Methods.String6(pvlDecimaisCampo, "9")
        End If

        ' Fields wider than 15 are formatted from a numeric conversion reduced by 10 instead of
        ' from the raw string of nines.
        If pvlTamanhoCampo > 15 Then

            FormataConteudo = VB6Methods.Format6(Val(Conteudo) - 10, pMascaraCampo)
        Else
            FormataConteudo = VB6Methods.Format6(Conteudo, pMascaraCampo)
        End If

    End Function

    ''' <summary>
    ''' Prints the header block for a new page, building one record-width line per header row
    ''' number.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        Dim linha As String
        linha = ""

        ' Nothing is printed unless a page break was flagged and ArrayCabecalho has entries from
        ' index 1 on.
        If glbSaltouPagina = 0 OrElse VB6ArrayMethods.UBound6(ArrayCabecalho, 1) <= 0 Then Exit Sub

        ' The line starts as spaces as long as the record length, and fields are laid into it by
        ' column.
        locLinha = Space(snpGerador("nrTamanhoRegistro").Value)

        Dim locLinhaImp As Short
        locLinhaImp = ArrayCabecalho(1).nrLinha

        For x = 1 To VB6ArrayMethods.UBound6(ArrayCabecalho, 1)

            ' A change of nrLinha flushes the current line and starts a blank one, so entries for
            ' the same row must be adjacent in ArrayCabecalho.
            If locLinhaImp <> ArrayCabecalho(x).nrLinha Then
                ImprimeLinha(True, locLinha, "")
                locLinha = Space(snpGerador("nrTamanhoRegistro").Value)
                locLinhaImp = ArrayCabecalho(x).nrLinha
            End If

            ' Codes 700 to 702, 9017 to 9023 and 9999 print their stored text. 9014 and 9016 print
            ' nothing. 9001 prints the system date through the field mask.
            Select Case ArrayCabecalho(x).cdCampo
                Case 700 To 702
                    linha = ArrayCabecalho(x).dsCampo

                Case 9001       ' data do sistema
                    linha = locDataSistema
                    linha = VB6Methods.Format6(linha, ArrayCabecalho(x).dsMascaraCampo)
                Case 9014
                    linha = ""

                Case 9015       ' Folha
                    ' The page counter goes up each time a header containing this field is
                    ' printed.
                    locContaPagina = locContaPagina + 1
                    linha = VB6Methods.Format6(locContaPagina, ArrayCabecalho(x).dsMascaraCampo)
                Case 9016
                    linha = ""

                Case 9017 To 9023
                    linha = ArrayCabecalho(x).dsCampo

                Case 9999       'Fixos
                    linha = ArrayCabecalho(x).dsCampo

                Case 9006       ' Sequencial
                    ' A numeric sequence value is added to the level total for the current break
                    ' level, or to level 1 when there is no header level. It is also added to the
                    ' newest break total when header breaks are active.
                    locNroSequencial = locNroSequencial + 1
                    linha = VB6Methods.Format6(locNroSequencial, ArrayCabecalho(x).dsMascaraCampo)
                    If VB6Methods.IsNumeric6(linha) Then
                        If locNivelCabecalho > 0 Then
                            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) + linha
                        Else
                            locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If

                        If locTemQuebraCabecalho Then
                            locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) = locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If
                    End If
                Case 9007       ' Formula
                    ' Chr(99) passes "c" to the formula calculation for this header entry.
                    linha = VB6Methods.Format6(CalculaCampoFormula(x, Chr(99)), ArrayCabecalho(x).dsMascaraCampo)

                Case 9009       ' Sequencial Parcial
                    locNroSequencialParcial = locNroSequencialParcial + 1
                    linha = VB6Methods.Format6(locNroSequencialParcial, ArrayCabecalho(x).dsMascaraCampo)
                    If VB6Methods.IsNumeric6(linha) Then
                        If locNivelCabecalho > 0 Then
                            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) + linha
                        Else
                            locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If

                        If locTemQuebraCabecalho Then
                            locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) = locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If
                    End If
                Case 9010       ' Sequencial Registro
                    ' The record sequence is only read here, never incremented, so it shows the
                    ' current record count.
                    linha = VB6Methods.Format6(locNroSequencialRegistro, ArrayCabecalho(x).dsMascaraCampo)
                    If VB6Methods.IsNumeric6(linha) Then
                        If locNivelCabecalho > 0 Then
                            locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayCabecalho(x).nrIndice) + linha
                        Else
                            locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) = locTabNiveis(1).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If

                        If locTemQuebraCabecalho Then
                            locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) = locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayCabecalho(x).nrIndice) + linha
                        End If
                    End If

                Case Else
                    If ArrayCabecalho(x).nmTabela = "" Then
                        linha = ""
                    Else
                        If ArraySnapshot(0).EOF Then
                            linha = ""
                        Else
                            ' The column name is "c", the entry index, the table name and the
                            ' field code, cut to 30 characters; x=3, "FUNC", 120 gives
                            ' "c3FUNC120". No table, end of data or a null value all give an empty
                            ' string.
                            If IsNull(ArraySnapshot(0).Fields(Mid("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 30)).Value) Then
                                linha = ""
                            Else
                                linha = ArraySnapshot(0).Fields(Mid("c" & x & ArrayCabecalho(x).nmTabela & ArrayCabecalho(x).cdCampo, 1, 30)).Value
                            End If
                        End If
                    End If

                    ' For text fields, the mask name picks upper case, lower case or mixed case.
                    If ArrayCabecalho(x).tpCampo = "A" Then
                        Select Case ArrayCabecalho(x).dsMascaraCampo
                            Case "Maiúsculas"
                                linha = UCase(linha)
                            Case "Minúsculas"
                                linha = LCase(linha)
                            Case "Maiúsculas e Minúsculas"
                                linha = Converte_Texto(linha)
                        End Select
                    End If
                    If ArrayCabecalho(x).tpCampo = "N" Then
                        'Verifica se não está formatada
                        If ArrayCabecalho(x).dsMascaraCampo = "Nro. Não Formatado" Then
                            ' caso seja numerico
                            linha = CStr(CDbl(linha) * 100)
                            linha = VB6Methods.Format6(linha, VB6Methods.String6(ArrayCabecalho(x).nrTamanhoCampo, "0"))
                        Else
                            If ArrayCabecalho(x).dsMascaraCampo = "CPF" Then
                                linha = FormataCPF(linha)
                            Else
                                linha = VB6Methods.Format6(linha, ArrayCabecalho(x).dsMascaraCampo)
                            End If
                        End If
                    Else
                        If ArrayCabecalho(x).tpCampo = "D" Then
                            linha = VB6Methods.Format6(linha, ArrayCabecalho(x).dsMascaraCampo)
                        End If
                    End If
            End Select

            ' A field starting past the end of the line is dropped.
            If ArrayCabecalho(x).nrColuna > VB6Methods.Len6(locLinha) Then
                linha = ""
            Else
                ' A field wider than the whole line is cut to the space left from its column, e.g.
                ' column 5 on an 80-wide line keeps 76 characters.
                If ArrayCabecalho(x).nrTamanhoCampo > VB6Methods.Len6(locLinha) Then
                    If ArrayCabecalho(x).nrColuna = 1 Then
                        linha = Mid(linha, 1, VB6Methods.Len6(locLinha))
                    Else
                        linha = Mid(linha, 1, VB6Methods.Len6(locLinha) - ArrayCabecalho(x).nrColuna + 1)
                    End If
                    If ArrayCabecalho(x).inAlinhamento <> "N" Then
                        MontaLinha(locLinha, linha, ArrayCabecalho(x).nrTamanhoCampo, ArrayCabecalho(x).inAlinhamento, ArrayCabecalho(x).nrColuna)
                    End If
                Else
                    ' Alignment "N" places nothing. Otherwise, overlong text keeps its rightmost
                    ' characters for "D" and its leftmost for any other alignment, so width 5 "D"
                    ' turns "1234567" into "34567".
                    If ArrayCabecalho(x).inAlinhamento = "N" Then
                    Else
                        If VB6Methods.Len6(linha) > ArrayCabecalho(x).nrTamanhoCampo Then
                            Select Case ArrayCabecalho(x).inAlinhamento
                                Case "D"
                                    linha = Right(linha, ArrayCabecalho(x).nrTamanhoCampo)
                                Case Else
                                    linha = Left(linha, ArrayCabecalho(x).nrTamanhoCampo)
                            End Select
                        End If
                        ' Text that would run past the line end is not placed.
                        If ArrayCabecalho(x).nrColuna - 1 + VB6Methods.Len6(linha) > VB6Methods.Len6(locLinha) Then
                        Else
                            MontaLinha(locLinha, linha, ArrayCabecalho(x).nrTamanhoCampo, ArrayCabecalho(x).inAlinhamento, ArrayCabecalho(x).nrColuna)
                        End If
                    End If
                End If
            End If

        Next
        ' The last row is printed after the loop, and the last row's nrLinha is added to
        ' locContaCabecalho.
        ImprimeLinha(True, locLinha, "")
        locLinha = ""
        locContaCabecalho = locContaCabecalho + locLinhaImp
    End Sub
End Class
