' Prints the footer and totals block for one grouping level of a report and clears a level's
' accumulator entry between groups. Imprimir_Totais_Por_Nivel reads the level's name, record count
' and accumulated values from locTabNiveis. It builds each footer line from the ArrayRodape field
' definitions and sends it through ImprimeLinha when txtdsArquivo holds a file name, or otherwise
' through the shared SUPRINT printer. After any print that sets glbSaltouPagina, the header is
' reprinted and the flag is cleared. The two Inicializar routines reset a level so its totals
' start from zero for the next group.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports SUControls
Imports SULibrary

Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class clrGeradorRelatorio
    Inherits SULibrary.SUControlador


    'Recordset referente ao gerador de relatorio



#Region "Function do Relatorio "


    ''' <summary>
    ''' Prints nothing unless Nivel is within the configured totalization depth and the level has
    ''' read at least one record. Footer fields that feed sequence numbers back into the
    ''' accumulators (9006, 9009, 9010) change locTabNiveis and locTotalQuebraCampo as a side
    ''' effect.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        ' Text of the footer field currently being placed; it is reused for every field.
        Dim e As String

        ' Line number of the footer line being assembled; a change in nrLinha between consecutive
        ' fields flushes the line. Field 9016 also uses it.
        Dim j As Short

        ' Saved loop position while the header is reprinted in the middle of the footer.
        Dim a As Short
        Dim CodigoCat As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then

            If locTabNiveis(Nivel).reglidos <> 0 Then

                ' Requests a page break for the next group when the break level is at or above the
                ' page-skip level, unless a page jump has just happened.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
                    locSaltarDePagina = True
                End If
                'Imprimindo Totais
                locImprimeCabecalho = True
                ' A pending total from an earlier level is separated by a blank line before this
                ' level's block.
                If locImprimeTotal Then
                    'Imprimindo Rodape
                    If txtdsArquivo.Text <> "" Then
                        ImprimeLinha("", True)
                    Else
                        SULibrary.modSUPRINT.supImprimeLinha("", "")
                    End If
                    locImprimeTotal = False

                    ' Header handling after a page jump: reprint it, then clear both the header
                    ' request and the jump flag so it is not printed twice.
                    If SULibrary.modSUPRINT.glbSaltouPagina = True Then
                        ImprimeCabecalho()
                        locImprimeCabecalho = 0
                        SULibrary.modSUPRINT.glbSaltouPagina = 0
                    End If
                End If
                locLinha = locTabNiveis(Nivel).nome
                If txtdsArquivo.Text <> "" Then
                    ' When writing to a file, the level-0 line is skipped if it is named "Total
                    ' Geral" or is blank.
                    If (Not (Nivel = 0 And locTabNiveis(Nivel).nome = "Total Geral")) Then
                        If (Not (Nivel = 0 And Trim(locTabNiveis(Nivel).nome) = "")) Then
                            ImprimeLinha(False, "", "")
                        End If

                    End If
                Else
                    SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
                End If

                e = ""

                ' Footer lines start as spaces of the record width, so MontaLinha can place fields
                ' at fixed columns.
                If UBound6(ArrayRodape, 1) > 0 Then
                    locLinha = VB.Space(snpGerador("nrTamanhoRegistro").Value)
                    j = ArrayRodape(1).nrLinha
                    For x = 1 To UBound6(ArrayRodape, 1)
                        ' With totalization active, level 0 and no header fields, the line is
                        ' emptied. Every field then falls into the nrColuna > Len6(locLinha)
                        ' branch below and is dropped.
                        If dadosSelecaoFuncionario.nrNivelTotalizacao <> 0 And Nivel = 0 And UBound6(ArrayCabecalho, 1) = 0 Then
                            locLinha = ""
                        End If
                        ' ArrayRodape is expected to be ordered by nrLinha. When the line number
                        ' changes, the finished line is printed and a fresh blank line is started
                        ' for the current field.
                        If j <> ArrayRodape(x).nrLinha Then
                            ImprimeLinha(True, locLinha, "")
                            If SULibrary.modSUPRINT.glbSaltouPagina = True Then
                                ' x is restored after ImprimeCabecalho, so the loop continues at
                                ' the same footer element.
                                a = x
                                ImprimeCabecalho()
                                x = a
                                locImprimeCabecalho = 0
                                SULibrary.modSUPRINT.glbSaltouPagina = 0
                            End If
                            locLinha = VB.Space(snpGerador("nrTamanhoRegistro").Value)
                            j = ArrayRodape(x).nrLinha
                        End If

                        ' cdCampo picks the source of the field: fixed codes for dates, counters
                        ' and literal text, and any other code for an accumulated value or a table
                        ' lookup.
                        Select Case ArrayRodape(x).cdCampo

                            Case 9001

                                e = CType(locDataSistema, String)
                                e = Format6(e, ArrayRodape(x).dsMascaraCampo)

                            Case 611

                                e = Format6(glfDataPagamento_Totalizador, ArrayRodape(x).dsMascaraCampo)

                            Case 463

                                e = Format6(dadosSelecaoFuncionario.dtDe, ArrayRodape(x).dsMascaraCampo)

                            ' Running sequence number across the whole report; it is incremented
                            ' each time this footer field is printed. When the formatted value is
                            ' numeric, it is added to the accumulator at nrIndice, either for the
                            ' current break level or for level 1, and to the latest header-break
                            ' total.
                            Case 9006

                                locNroSequencial = locNroSequencial + 1
                                e = Format6(locNroSequencial, ArrayRodape(x).dsMascaraCampo)
                                If IsNumeric6(e) Then
                                    If locNivelCabecalho > 0 Then
                                        locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) + e
                                    Else
                                        locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                    If locTemQuebraCabecalho Then
                                        locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                End If

                            ' Same accumulation as 9006, using the partial counter that
                            ' Inicializar_Array_De_Niveis resets to zero.
                            Case 9009
                                locNroSequencialParcial = locNroSequencialParcial + 1
                                e = Format6(locNroSequencialParcial, ArrayRodape(x).dsMascaraCampo)
                                If IsNumeric6(e) Then
                                    If locNivelCabecalho > 0 Then
                                        locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) + e
                                    Else
                                        locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                    If locTemQuebraCabecalho Then
                                        locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                End If

                            ' Uses the current record sequence as it stands, without incrementing
                            ' it.
                            Case 9010

                                e = Format6(locNroSequencialRegistro, ArrayRodape(x).dsMascaraCampo)
                                If IsNumeric6(e) Then
                                    If locNivelCabecalho > 0 Then
                                        locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(CInt(snpControleQuebra("nrNivel").Value)).Valor(ArrayRodape(x).nrIndice) + e
                                    Else
                                        locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) = locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                    If locTemQuebraCabecalho Then
                                        locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) = locTotalQuebraCampo(UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) + e
                                    End If
                                End If

                            Case 9014

                                e = Format6(locTabNiveis(Nivel).reglidos, ArrayRodape(x).dsMascaraCampo)

                            ' Counts footer fields of this kind printed so far; it is not reset
                            ' here.
                            Case 9015

                                locContaRodape = locContaRodape + 1
                                e = Format6(locContaRodape, ArrayRodape(x).dsMascaraCampo)

                            ' Records read plus header lines plus current footer line plus 2. For
                            ' example, reglidos 10, locContaCabecalho 3 and j 1 give 16.
                            Case 9016

                                e = Format6(locTabNiveis(Nivel).reglidos + locContaCabecalho + j + 2, ArrayRodape(x).dsMascaraCampo)

                            Case 9017 To 9023
                                e = ArrayRodape(x).dsCampo
                            Case 9999
                                e = ArrayRodape(x).dsCampo
                            Case Else

                                ' Accumulator fields take the level's running total at nrIndice.
                                If ArrayRodape(x).nrCampoAcumulador > 0 Then
                                    ' The value is scaled by 100 and formatted with a mask of
                                    ' nrTamanhoCampo zeros. For example, 12.5 becomes 1250 with
                                    ' mask "000000" when the size is 6.
                                    If ArrayRodape(x).dsMascaraCampo = "Nro. Não Formatado" Then
                                        e = locTabNiveis(Nivel).Valor(ArrayRodape(x).nrIndice)
                                        e = e * 100
                                        e = Format6(e, String6(ArrayRodape(x).nrTamanhoCampo, "0"))
                                    ElseIf ArrayRodape(x).dsMascaraCampo = "CPF" Then
                                        e = FormataCPF(locTabNiveis(Nivel).Valor(ArrayRodape(x).nrIndice))
                                    Else
                                        e = Format6(locTabNiveis(Nivel).Valor(ArrayRodape(x).nrIndice), ArrayRodape(x).dsMascaraCampo)
                                    End If
                                Else
                                    ' Other fields are fetched through BuscaConteudo from the
                                    ' configured table; with no table name, the field prints
                                    ' empty.
                                    If ArrayRodape(x).nmTabela <> "" Then

                                        e = BuscaConteudo(ArrayRodape(x).nmTabela, _
                                                          ArrayRodape(x).nmCampo, ArrayRodape(x).tpCampo, _
                                                          ArrayRodape(x).nrTamanhoCampo, _
                                                          ArrayRodape(x).nrDecimaisCampo, _
                                                          ArrayRodape(x).cdVerba, _
                                                          ArrayRodape(x).cdCampo, ArrayRodape(x).nrSeqCampoAcumulador, _
                                                          ArrayRodape(x).vlConteudo, ArrayRodape(x).dsFormula, 0, _
                                                          ArrayRodape(x).nrTabelaVariavel, 0, "", "", _
                                                          locTipoCalculo, cboSqHabilitacao.Text, Me.dadosSelecaoFuncionario, _
                                                          "")


                                        'Tratando possiveis formatacoes
                                        If e <> "" Then
                                            ' Alphanumeric values may be changed to upper, lower
                                            ' or mixed case according to the mask name.
                                            If ArrayRodape(x).tpCampo = "A" Then
                                                CodigoCat = ArrayRodape(x).dsMascaraCampo
                                                Select Case CodigoCat
                                                    Case "Maiúsculas"
                                                        e = UCase(e)
                                                    Case "Minúsculas"
                                                        e = LCase(e)
                                                    Case "Maiúsculas e Minúsculas"
                                                        e = Converte_Texto((e))
                                                End Select
                                            End If
                                            ' Numeric values get the same ×100 zero-padded
                                            ' treatment as accumulators; the CPF branch and the
                                            ' other branch both apply the mask through Format6.
                                            If ArrayRodape(x).tpCampo = "N" Then
                                                If ArrayRodape(x).dsMascaraCampo = "Nro. Não Formatado" Then
                                                    e = e * 100
                                                    e = Format6(e, String6(ArrayRodape(x).nrTamanhoCampo, "0"))
                                                ElseIf ArrayRodape(x).dsMascaraCampo = "CPF" Then
                                                    e = Format6(e, ArrayRodape(x).dsMascaraCampo)
                                                Else
                                                    e = Format6(e, ArrayRodape(x).dsMascaraCampo)
                                                End If
                                            Else
                                                If ArrayRodape(x).tpCampo = "D" Then
                                                    e = Format6(e, ArrayRodape(x).dsMascaraCampo)
                                                End If
                                            End If
                                        End If
                                    Else
                                        e = ""
                                    End If
                                End If
                        End Select

                        ' A field whose column lies past the end of the line is dropped.
                        If ArrayRodape(x).nrColuna > Len6(locLinha) Then
                            e = ""
                        Else
                            ' A field wider than the whole line is cut to the space left from its
                            ' column. For example, with a line of 80 and column 71, it keeps 80 −
                            ' 71 + 1 = 10 characters.
                            If ArrayRodape(x).nrTamanhoCampo > Len6(locLinha) Then
                                If ArrayRodape(x).nrColuna = 1 Then
                                    e = VB.Mid(e, 1, CInt(Len6(locLinha)))
                                Else
                                    e = VB.Mid(e, 1, CInt(Len6(locLinha) - ArrayRodape(x).nrColuna + 1))
                                End If
                                ' Alignment "N" means the field is computed but never placed on
                                ' the line.
                                If ArrayRodape(x).inAlinhamento <> "N" Then
                                    MontaLinha(locLinha, e, Len6(e), ArrayRodape(x).inAlinhamento, CInt(ArrayRodape(x).nrColuna))
                                End If
                            Else
                                If ArrayRodape(x).inAlinhamento <> "N" Then
                                    Select Case ArrayRodape(x).inAlinhamento
                                        ' Right-aligned fields keep their rightmost nrTamanhoCampo
                                        ' characters; all other alignments keep the leftmost.
                                        Case "D"
                                            e = VB.Right(e, ArrayRodape(x).nrTamanhoCampo)
                                        Case Else
                                            e = VB.Left(e, ArrayRodape(x).nrTamanhoCampo)
                                    End Select
                                    MontaLinha(locLinha, e, ArrayRodape(x).nrTamanhoCampo, ArrayRodape(x).inAlinhamento, ArrayRodape(x).nrColuna)

                                End If
                            End If
                        End If
                    Next
                    ' Prints the last footer line, which the loop never flushes, and then clears
                    ' the buffer.
                    ImprimeLinha(True, locLinha, "")
                    locLinha = ""

                    If SULibrary.modSUPRINT.glbSaltouPagina = True Then
                        ImprimeCabecalho()
                        locImprimeCabecalho = 0
                        SULibrary.modSUPRINT.glbSaltouPagina = 0
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Resets one entry of locTabNiveis for a new group. ZeraNivel is a Short used as a flag, so
    ''' any nonzero value clears the entry's identity. Otherwise the identity is filled from the
    ''' current snpControleQuebra row, so that recordset must already be positioned on the group.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        ' Resetting here restarts the 9009 footer sequence at every level initialization.
        locNroSequencialParcial = 0

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = CStr(snpControleQuebra("cdLotacao").Value)
            ' The display name is the code formatted with locMascara, then "-", then nmLotacao;
            ' Imprimir_Totais_Por_Nivel prints it as the level title.
            locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), locMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).reglidos = 0
        ' Valor is cleared from index 1 upward, so any index 0 entry keeps its value.
        For x = 1 To UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(x) = 0
        Next

    End Sub


    ''' <summary>
    ''' Like Inicializar_Array_De_Niveis, but it leaves locNroSequencialParcial alone. When not
    ''' clearing, it sets only the level number and keeps the existing cdLotacao and nome.
    ''' </summary>
    Private Sub Inicializar_Array_De_NiveisCampo(ByVal Nivel As Short, ByVal ZeraNivel As Short)


        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel

        End If
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).reglidos = 0
        For x = 1 To UBound6(locTabNiveis(Nivel).Valor, 1)
            locTabNiveis(Nivel).Valor(x) = 0
        Next

    End Sub
#End Region


End Class
