' Builds the detail lines of a configurable report and prints the break headers for position and
' organizational levels. ImprimeDetalhe walks the field layout in ArrayDetalhe and writes each
' value into a fixed-width line buffer shared in locLinha. Whenever the layout's line number
' changes, it prints the buffer through ImprimeLinha. Numeric values are added into the per-level
' totals in locTabNiveis and the break totals in locTotalQuebraCampo. Every print path checks
' glbSaltouPagina afterwards, reprints the page header through ImprimeCabecalho and then clears
' the flag.
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.Sistema
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Partial Public Class clrGeradorRelatorio
    Inherits SULibrary.SUControlador

#Region "SUPRINT"

    ''' <summary>
    ''' Emits one record: each ArrayDetalhe entry is a field placed at nrLinha/nrColuna with width
    ''' nrTamanhoCampo. Consecutive entries that share an nrLinha build up one physical line. The
    ''' record-sequence counter and the level record counts advance once per call, and only when the
    ''' layout has entries.
    ''' </summary>
    Private Sub ImprimeDetalhe()

        Dim locResp As String

        locResp = ""
        ' locTemConteudo is passed to ImprimeLinha as a flag saying whether the current line holds
        ' real content. It restarts at 0 for each line, and fields below set it to True.
        locTemConteudo = 0
        ' The buffer starts as spaces, as long as the record length set for the report, so fields
        ' can be written into it by column position.
        locLinha = Space(snpGerador("nrTamanhoRegistro").Value)
        ' An upper bound of 0 means no detail fields are defined, and then nothing is printed or
        ' counted.
        If UBound6(ArrayDetalhe, 1) <> 0 Then

            Dim Z As Int16
            Dim locVal As Int16
            Dim locLinhaAtu As Int16

            ' Tracks the layout line currently being assembled, starting from the first field's
            ' line.
            locLinhaAtu = ArrayDetalhe(1).nrLinha
            locVal = 0
            ' Incremented once per record, before the loop, so code 9010 shows the same number on
            ' every field of this record.
            locNroSequencialRegistro += 1
            ' x is not declared in this method, so it is shared with the rest of the class, and
            ' the loop writes into that shared variable.
            For x = 1 To UBound6(ArrayDetalhe, 1)


                ' A new layout line begins. In analytic mode the finished buffer is printed, but
                ' only when some field so far was placed with an alignment other than "N". locVal
                ' is never reset inside the call, so once it is set, every later line of the
                ' record is printed too.
                If locLinhaAtu <> ArrayDetalhe(x).nrLinha Then
                    ' In non-analytic mode the buffer is simply discarded, and only the totals
                    ' gathered below remain.
                    If dadosSelecaoFuncionario.inAnalitico Then

                        If locVal Then
                            ImprimeLinha(CBool(locTemConteudo), locLinha, "")
                        End If
                        locLinha = ""

                        If glbSaltouPagina = True Then
                            ' The loop index is saved in Z and restored after the header is
                            ' printed, so the shared x still points at the current field even if
                            ' ImprimeCabecalho changes it.
                            Z = x
                            Call ImprimeCabecalho()
                            x = Z
                            locImprimeCabecalho = 0
                            glbSaltouPagina = False
                        End If

                    Else
                        locLinha = ""
                    End If



                    ' A fresh space-filled buffer is needed because the flush above set locLinha
                    ' to an empty string, and MontaLinha writes by column.
                    locLinha = Space(snpGerador("nrTamanhoRegistro").Value)
                    locLinhaAtu = ArrayDetalhe(x).nrLinha
                    locTemConteudo = 0
                End If

                ' Only fields with an alignment other than "N" are written into the line (see the
                ' checks further down). Such a field also makes the line eligible for printing.
                If ArrayDetalhe(x).inAlinhamento <> "N" Then
                    locVal = 1
                End If

                ' A field without repetitions always counts as content, except code 9004 in column
                ' 1. A repeating field only counts when its value is meaningful (see the Case Else
                ' block).
                If ArrayDetalhe(x).nrRepeticoes = 0 Then
                    If Not (ArrayDetalhe(x).nrColuna = 1 And ArrayDetalhe(x).cdCampo = 9004) Then

                        locTemConteudo = True
                    End If
                End If

                ' Codes from 9001 upward are computed fields. Any other code is read from the
                ' current row of the query snapshot.
                Select Case ArrayDetalhe(x).cdCampo
                    ' 9001 is the system date, formatted with the field's mask.
                    Case 9001
                        locResp = locDataSistema
                        locResp = Format6(locResp, ArrayDetalhe(x).dsMascaraCampo, 0, 0)

                    ' Codes 9014 to 9016 always produce an empty value.
                    Case 9014
                        locResp = ""

                    Case 9015
                        locResp = ""

                    Case 9016
                        locResp = ""

                    ' 9017 to 9023 take their value from the layout's dsCampo. When it is numeric,
                    ' it is added to the total at index nrIndice: the break level given by
                    ' snpControleQuebra when a break header is active, otherwise level 1. It is
                    ' also added to the last break-total entry when break totals are kept.
                    Case 9017 To 9023
                        locResp = ArrayDetalhe(x).dsCampo
                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If

                    ' 9999 is handled the same way as 9017 to 9023: a fixed value from dsCampo,
                    ' added to the totals when it is numeric.
                    Case 9999
                        locResp = ArrayDetalhe(x).dsCampo
                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If
                    ' 9006 is a running sequence number. It advances once per field occurrence and
                    ' is not reset in this method.
                    Case 9006
                        locNroSequencial = locNroSequencial + 1
                        locResp = Format6(locNroSequencial, ArrayDetalhe(x).dsMascaraCampo, 0, 0)

                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If

                    ' 9007 is a formula field computed by CalculaCampoFormula for the detail
                    ' section ("d"). It is totalled before the mask is applied, so the raw number
                    ' is what accumulates.
                    Case 9007
                        locResp = CalculaCampoFormula(x, "d")

                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If

                        locResp = Format6(locResp, ArrayDetalhe(x).dsMascaraCampo, 0, 0)

                    ' 9009 is a second sequence, kept separately from 9006 in
                    ' locNroSequencialParcial and advanced the same way.
                    Case 9009
                        locNroSequencialParcial = locNroSequencialParcial + 1
                        locResp = Format6(locNroSequencialParcial, ArrayDetalhe(x).dsMascaraCampo, 0, 0)
                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If

                    ' 9010 prints the record number incremented at the start of this method.
                    Case 9010
                        locResp = Format6(locNroSequencialRegistro, ArrayDetalhe(x).dsMascaraCampo, 0, 0)
                        If IsNumeric6(locResp) Then
                            If locNivelCabecalho > 0 Then
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                CDbl(locResp)
                            Else
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                            If locTemQuebraCabecalho Then
                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                            End If
                        End If

                    ' A database field: an empty table name yields an empty value. Otherwise the
                    ' snapshot column name is "d", the field position, the table name and the
                    ' field code, cut to 40 characters. For example, position 3, table FUNC and
                    ' code 12 give "d3FUNC12".
                    Case Else

                        If ArrayDetalhe(x).nmTabela = "" Then
                            locResp = ""
                        Else
                            If IsNull(ArraySnapshot(0).Fields(Mid("d" & CStr(x) & ArrayDetalhe(x).nmTabela & CStr(ArrayDetalhe(x).cdCampo), 1, 40)).Value) Then
                                locResp = ""
                            Else
                                locResp = ArraySnapshot(0).Fields(Mid("d" & CStr(x) & ArrayDetalhe(x).nmTabela & CStr(ArrayDetalhe(x).cdCampo), 1, 40)).Value
                            End If
                            ' An empty value skips both totalling and formatting, and leaves the
                            ' field blank.
                            If locResp <> "" Then
                                If IsNumeric6(locResp) Then
                                    If locNivelCabecalho > 0 Then
                                        locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) = _
                                        locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayDetalhe(x).nrIndice) + _
                                        CDbl(locResp)
                                    Else
                                        locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) = _
                                        locTabNiveis(1).Valor(ArrayDetalhe(x).nrIndice) + CDbl(locResp)
                                    End If

                                    If locTemQuebraCabecalho Then
                                        locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) = _
                                                                        locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayDetalhe(x).nrIndice) + _
                                        CDbl(locResp)

                                    End If

                                End If
                                ' Formatting depends on the field type: "A" is alphanumeric, "N"
                                ' numeric and "D" date. Other types are left as read.
                                Select Case ArrayDetalhe(x).tpCampo
                                    Case "A"

                                        ' The named masks change letter case, and an empty mask
                                        ' leaves the text unchanged. Any other mask is treated as
                                        ' a pattern for FormataAlfanumerico.
                                        Select Case Trim(ArrayDetalhe(x).dsMascaraCampo)
                                            Case "Maiúsculas"
                                                locResp = UCase$(locResp)
                                            Case "Minúsculas"
                                                locResp = LCase$(locResp)
                                            Case "Maiúsculas e Minúsculas"
                                                locResp = Converte_Texto(locResp)
                                            Case ""
                                            Case Else
                                                locResp = FormataAlfanumerico(locResp, ArrayDetalhe(x).dsMascaraCampo)
                                        End Select

                                    Case "N"
                                        Select Case ArrayDetalhe(x).dsMascaraCampo
                                            ' The unformatted-number mask drops the decimal point
                                            ' by scaling by 100 and zero-padding to the field
                                            ' width. For example, 12.34 with width 8 becomes
                                            ' "00001234".
                                            Case "Nro. Não Formatado"
                                                locResp = CDbl(locResp) * 100
                                                locResp = Format6(locResp, String6(ArrayDetalhe(x).nrTamanhoCampo, "0"), 0, 0)
                                            ' The CPF mask formats the value with FormataCPF, and
                                            ' any other mask goes to Format6 as a numeric pattern.
                                            Case "CPF"
                                                locResp = FormataCPF(locResp)
                                            Case Else
                                                locResp = Format6(locResp, ArrayDetalhe(x).dsMascaraCampo, 0, 0)
                                        End Select
                                    Case "D"
                                        Select Case ArrayDetalhe(x).dsMascaraCampo
                                            ' For dates, the unformatted mask gives eight digits,
                                            ' day, month, then year, with no separators.
                                            Case "Nro. Não Formatado"
                                                locResp = Format6(locResp, "ddmmyyyy", 0, 0)
                                            Case Else
                                                locResp = Format6(locResp, ArrayDetalhe(x).dsMascaraCampo, 0, 0)
                                        End Select
                                End Select
                            End If
                        End If

                        ' For repeating fields, content is flagged only when the value is a
                        ' positive number, a valid date or non-blank text. A line made only of
                        ' empty repetitions is therefore reported to ImprimeLinha as having no
                        ' content.
                        If ArrayDetalhe(x).nrRepeticoes > 0 Then
                            If Trim(locResp) <> "" Then
                                Select Case ArrayDetalhe(x).tpCampo
                                    Case "N"
                                        If CDbl(locResp) > 0 Then
                                            locTemConteudo = True
                                        End If
                                    Case "D"
                                        If IsDate6(locResp) Then
                                            locTemConteudo = True
                                        End If
                                    Case Else
                                        If Trim(locResp) <> "" Then
                                            locTemConteudo = True
                                        End If
                                End Select
                            End If
                        End If
                End Select

                ' A field starting past the end of the line is dropped entirely.
                If ArrayDetalhe(x).nrColuna > Len6(locLinha) Then
                    locResp = ""
                    GoTo Prox_Detalhe
                End If

                Dim Tam As Int16
                ' When the field is wider than the whole line, the value is cut to what fits from
                ' its column. For example, with an 80-character line and column 71, 80 - 71 + 1 =
                ' 10 characters are kept.
                If ArrayDetalhe(x).nrTamanhoCampo > Len6(locLinha) Then
                    ' pois é maior que linha e tambem o valor
                    If ArrayDetalhe(x).nrColuna = 1 Then
                        locResp = Mid$(locResp, 1, Len6(locLinha))
                    Else
                        locResp = Mid$(locResp, 1, Len6(locLinha) - ArrayDetalhe(x).nrColuna + 1)
                    End If
                    ' Only aligned fields are written, with their width taken as the length of the
                    ' trimmed value.
                    If ArrayDetalhe(x).inAlinhamento <> "N" Then
                        Tam = Len6(locResp)
                        MontaLinha(locLinha, locResp, Tam, ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)
                    End If
                    GoTo Prox_Detalhe
                End If

                ' From here on the field fits within the line width. Alignment "N" leaves the
                ' field out of the line, although its value was still totalled above.
                If ArrayDetalhe(x).inAlinhamento <> "N" Then
                    If Len6(locResp) > ArrayDetalhe(x).nrTamanhoCampo Then
                        ' An over-long value keeps its rightmost characters when right-aligned
                        ' ("D") and its leftmost characters for any other alignment.
                        Select Case ArrayDetalhe(x).inAlinhamento
                            Case "D"
                                locResp = Right(locResp, ArrayDetalhe(x).nrTamanhoCampo)
                            Case Else
                                locResp = Left(locResp, ArrayDetalhe(x).nrTamanhoCampo)
                        End Select
                        MontaLinha(locLinha, locResp, ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)
                    Else
                        If (ArrayDetalhe(x).nrTamanhoCampo - 1) + ArrayDetalhe(x).nrColuna > Len6(locLinha) Then
                            MontaLinha(locLinha, Mid(locResp, 1, Len6(locLinha) - ArrayDetalhe(x).nrColuna), ArrayDetalhe(x).nrTamanhoCampo - _
                                       ((ArrayDetalhe(x).nrTamanhoCampo + ArrayDetalhe(x).nrColuna) - Len6(locLinha)), ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)

                        ElseIf locXml = True Then
                            ' In XML mode accents are removed before the value is placed.
                            MontaLinha(locLinha, funTiraAcentuacao(locResp), (ArrayDetalhe(x).nrTamanhoCampo), ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)
                        Else

                            ' Formula fields (9007) are formatted again with their mask unless the
                            ' mask is a single space. Every other code is placed exactly as
                            ' computed above.
                            If ArrayDetalhe(x).dsMascaraCampo = " " Or ArrayDetalhe(x).cdCampo <> 9007 Then
                                MontaLinha(locLinha, locResp, ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)
                            Else
                                MontaLinha(locLinha, Format6(locResp, ArrayDetalhe(x).dsMascaraCampo, 0, 0), ArrayDetalhe(x).nrTamanhoCampo, ArrayDetalhe(x).inAlinhamento, ArrayDetalhe(x).nrColuna)
                            End If
                        End If
                    End If
                End If

Prox_Detalhe:

            Next
            ' Counts the record under the active break level. Without a break header the count
            ' goes to level 0, while the values above were totalled at level 1.
            If locNivelCabecalho > 0 Then
                locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos = locTabNiveis(snpControleQuebra("nrNivel").Value).reglidos + 1
            Else
                locTabNiveis(0).reglidos = locTabNiveis(0).reglidos + 1
            End If

            ' The record is also counted in the most recent break-total entry.
            If locTemQuebraCabecalho Then
                locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).reglidos = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).reglidos + 1
            End If
            ' Flushes the last line of the record, because the loop only prints a line when the
            ' next one begins. Then it reprints the header if that print crossed a page.
            If dadosSelecaoFuncionario.inAnalitico Then
                If locVal Then

                    ImprimeLinha(CBool(locTemConteudo), locLinha, "")
                End If

                locLinha = ""
                If glbSaltouPagina = True Then
                    Call ImprimeCabecalho()
                    locImprimeCabecalho = 0
                    glbSaltouPagina = False
                End If
            Else
                locLinha = ""
            End If
        End If


    End Sub

#End Region

    Private Sub ImprimeNomeCargo(ByVal parcdCargo As Int16, ByVal parDsCargo As String)
        ' glbSQL serves only as a temporary text buffer here. The line reads code, " - ",
        ' description, for example "12 - Analista".
        glbSQL = CStr(parcdCargo) & " - " & parDsCargo
        locLinha = glbSQL

        ' Imprime o nome do cargo
        ImprimeLinha(True, locLinha, "<N>")

        glbSQL = ""
        ' The trailing blank line is printed with the extra True argument when an output file name
        ' is filled in, and without it otherwise.
        If txtdsArquivo.Text <> "" Then
            ImprimeLinha("", True)
        Else
            ImprimeLinha("")
        End If
        ' Clearing locQuebrouCargo records that the pending position break has been printed.
        locQuebrouCargo = 0
    End Sub
    ''' <summary>
    ''' Prints the names of break levels 1 through parNivel, one line each. When parNivel is 0 or
    ''' negative, no names are printed, but the page-break check at the end still runs.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Int16)
        Dim i As Int16
        For i = 1 To parNivel
            ' Each name is indented by as many spaces as its level's Nivel value. For example,
            ' Nivel 2 and name "Vendas" give "  Vendas".
            glbSQL = String6(locTabNiveis(i).Nivel, " ") & locTabNiveis(i).nome
            locLinha = glbSQL

            ' Imprime o nome de cada nivel dentro do cabeçalho de quebra
            ImprimeLinha(True, locLinha, "<N>")

            glbSQL = ""
            ' The header is reprinted after each name line, so a page break in the middle of the
            ' list repeats the page header before the next level.
            If glbSaltouPagina = True Then
                Call ImprimeCabecalho()
                locImprimeCabecalho = 0
                glbSaltouPagina = False
            End If
        Next

        ' The blank separator line is added only while a break header level is active, using the
        ' same file/screen distinction as ImprimeNomeCargo.
        If locNivelCabecalho > 0 Then
            ' Caso haja o nome da Empresa imprime uma linha em branco após ele.
            If txtdsArquivo.Text <> "" Then
                ImprimeLinha("", True)
            Else
                ImprimeLinha("")
            End If
        End If

        ' The final blank line may itself cross a page, so the flag is checked once more before
        ' returning.
        If glbSaltouPagina = True Then
            Call ImprimeCabecalho()
            locImprimeCabecalho = 0
            glbSaltouPagina = False
        End If
    End Sub
End Class
