' Prints the footer lines that close a field break in the generated report. If a pending total is
' flagged, it first emits a blank line, sending it through ImprimeLinha when an output file name
' is filled in and through supImprimeLinha otherwise. Then, when the break counted any records, it
' walks ArrayRodape and builds fixed-width lines of nrTamanhoRegistro characters, one per nrLinha
' value. Each field is filled from a special code, a break total or BuscaConteudo. After every
' printed line, a set glbSaltouPagina makes it reprint the header and clear that flag along with
' locImprimeCabecalho.
Imports VB = VBLibrary.VB6Methods
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador



    Private Sub ImprimeTotaisQuebraCampo(ByVal PIndiceCampo)
        Dim xStrTipoCampo As String
        Dim xInte As Short
        Dim locSequencial As Short

        ' Set to -1 on entry and cleared to 0 whenever this method reprints the header after a
        ' page skip.
        locImprimeCabecalho = -1

        If locImprimeTotal Then
            If Me.txtdsArquivo.Text <> "" Then
                ImprimeLinha("", True)
            Else
                Call supImprimeLinha("", "")
            End If

            locImprimeTotal = False
            If glbSaltouPagina = True Then
                ImprimeCabecalho()
                locImprimeCabecalho = 0
                glbSaltouPagina = 0
            End If

        End If

        ' The footer is printed only when the break has a nonzero read count, so an empty break
        ' produces no footer lines.
        If locTotalQuebraCampo(PIndiceCampo).reglidos Then
            xStrTipoCampo = ""
            ' ArrayRodape is walked from index 1, so an upper bound of 0 means no footer layout
            ' and nothing is printed.
            If VB6ArrayMethods.UBound6(ArrayRodape, 1) > 0 Then
                locLinha = Space(snpGerador("nrTamanhoRegistro").Value)
                ' xInte tracks the row being built. Entries must be grouped by nrLinha: for rows
                ' 1,1,2, the first two entries share a buffer that is printed when the third entry
                ' arrives.
                xInte = ArrayRodape(1).nrLinha

                For x = 1 To VB6ArrayMethods.UBound6(ArrayRodape, 1)

                    If xInte <> ArrayRodape(x).nrLinha Then
                        ImprimeLinha(True, locLinha, "")
                        If glbSaltouPagina = True Then
                            ImprimeCabecalho()
                            locImprimeCabecalho = 0
                            glbSaltouPagina = 0
                        End If
                        locLinha = Space(snpGerador("nrTamanhoRegistro").Value)
                        xInte = ArrayRodape(x).nrLinha
                    End If

                    locSequencial = ArrayRodape(x).cdCampo

                    ' Codes are taken as they stand. 611 and 463 format dates, 9001 formats
                    ' locDataSistema, and 9006 to 9016 format counters. Any other code falls to
                    ' Case Else.
                    Select Case locSequencial

                        Case 611
                            xStrTipoCampo = VB.Format6(glfDataPagamento_Totalizador, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        Case 463
                            xStrTipoCampo = VB.Format6(dadosSelecaoFuncionario.dtDe, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        Case 9001
                            xStrTipoCampo = locDataSistema
                            xStrTipoCampo = VB.Format6(xStrTipoCampo, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        Case 9006
                            ' This counter is incremented before formatting, so each footer field
                            ' with this code advances it by one.
                            locNroSequencial += 1
                            xStrTipoCampo = VB.Format6(locNroSequencial, ArrayRodape(x).dsMascaraCampo, 0, 0)
                            ' The value is added back to the totals only if it is still numeric
                            ' after masking. It goes to the level in snpControleQuebra("nrNivel")
                            ' when locNivelCabecalho is positive, otherwise to level 1. It is also
                            ' added to the last break slot when locTemQuebraCabecalho is set.
                            If VB.IsNumeric6(xStrTipoCampo) Then
                                If locNivelCabecalho > 0 Then
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                Else
                                    locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                                If locTemQuebraCabecalho Then
                                    locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                            End If
                        Case 9009
                            locNroSequencialParcial += 1
                            xStrTipoCampo = VB.Format6(locNroSequencialParcial, ArrayRodape(x).dsMascaraCampo, 0, 0)
                            If VB.IsNumeric6(xStrTipoCampo) Then
                                If locNivelCabecalho > 0 Then
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                Else
                                    locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                                If locTemQuebraCabecalho Then
                                    locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                            End If
                        Case 9010
                            ' Unlike 9006 and 9009, this code formats locNroSequencialRegistro
                            ' without incrementing it, then accumulates it in the same way.
                            xStrTipoCampo = VB.Format6(locNroSequencialRegistro, ArrayRodape(x).dsMascaraCampo, 0, 0)
                            If VB.IsNumeric6(xStrTipoCampo) Then
                                If locNivelCabecalho > 0 Then
                                    locTabNiveis(snpControleQuebra("nrNivel").Value).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                Else
                                    locTabNiveis(1).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                                If locTemQuebraCabecalho Then
                                    locTotalQuebraCampo(VB6ArrayMethods.UBound6(locTotalQuebraCampo, 1)).Valor(ArrayRodape(x).nrIndice) += CDbl(xStrTipoCampo)
                                End If
                            End If
                        Case 9014
                            xStrTipoCampo = VB.Format6(locTotalQuebraCampo(PIndiceCampo).reglidos, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        Case 9015
                            locContaRodape += 1
                            xStrTipoCampo = VB.Format6(locContaRodape, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        Case 9016
                            ' This adds the level's read count, the header count, the current row
                            ' and 2. For example, 10 + 3 + 1 + 2 gives 16.
                            xStrTipoCampo = VB.Format6(locTabNiveis(PIndiceCampo).reglidos + locContaCabecalho + xInte + 2, ArrayRodape(x).dsMascaraCampo, 0, 0)
                        ' These codes print the layout's literal text dsCampo.
                        Case 9017 To 9023, 9999
                            xStrTipoCampo = ArrayRodape(x).dsCampo
                        Case Else
                            ' A positive accumulator number prints the break total stored at
                            ' nrIndice for this break.
                            If ArrayRodape(x).nrCampoAcumulador > 0 Then
                                xStrTipoCampo = VB.Format6(locTotalQuebraCampo(PIndiceCampo).Valor(ArrayRodape(x).nrIndice), ArrayRodape(x).dsMascaraCampo, 0, 0)
                            Else
                                ' An entry with no table gives an empty value, which still
                                ' occupies its slot in the line.
                                If ArrayRodape(x).nmTabela = "" Then
                                    xStrTipoCampo = ""
                                Else
                                    xStrTipoCampo = BuscaConteudo(ArrayRodape(x).nmTabela, ArrayRodape(x).nmCampo, ArrayRodape(x).tpCampo, ArrayRodape(x).nrTamanhoCampo, ArrayRodape(x).nrDecimaisCampo, ArrayRodape(x).cdVerba, ArrayRodape(x).cdCampo, ArrayRodape(x).nrSeqCampoAcumulador, ArrayRodape(x).vlConteudo, ArrayRodape(x).dsFormula, 0, ArrayRodape(x).nrTabelaVariavel, 0, "", "", locTipoCalculo, cboSqHabilitacao.Text, dadosSelecaoFuncionario, "")
                                    ' The mask is applied only to non-empty results of type N or
                                    ' D. Other types keep BuscaConteudo's text unchanged.
                                    If xStrTipoCampo <> "" Then
                                        If ArrayRodape(x).tpCampo = "N" Then
                                            xStrTipoCampo = VB.Format6(xStrTipoCampo, ArrayRodape(x).dsMascaraCampo, 0, 0)
                                        ElseIf ArrayRodape(x).tpCampo = "D" Then
                                            xStrTipoCampo = VB.Format6(xStrTipoCampo, ArrayRodape(x).dsMascaraCampo, 0, 0)
                                        End If
                                    End If
                                End If
                            End If
                    End Select

                    ' A column past the line width drops the field, and MontaLinha is not called
                    ' for it.
                    If ArrayRodape(x).nrColuna > VB.Len6(locLinha) Then
                        xStrTipoCampo = ""
                    Else
                        ' A field wider than the whole line is cut to the space left from its
                        ' column. For example, with a line width of 80, column 71 and a field size
                        ' of 100, only 10 characters are kept.
                        If ArrayRodape(x).nrTamanhoCampo > VB.Len6(locLinha) Then
                            If ArrayRodape(x).nrColuna = 1 Then
                                xStrTipoCampo = Mid(xStrTipoCampo, 1, VB.Len6(locLinha))
                            Else
                                xStrTipoCampo = Mid(xStrTipoCampo, 1, CInt(VB.Len6(locLinha) - ArrayRodape(x).nrColuna + 1))
                            End If

                            ' Alignment "N" passes empty text, so the slot stays blank but still
                            ' uses the truncated length.
                            Call MontaLinha(locLinha, If(ArrayRodape(x).inAlinhamento <> "N", xStrTipoCampo, ""), CShort(VB.Len6(xStrTipoCampo)), ArrayRodape(x).inAlinhamento, CShort(ArrayRodape(x).nrColuna))
                        Else
                            Call MontaLinha(locLinha, If(ArrayRodape(x).inAlinhamento <> "N", xStrTipoCampo, ""), ArrayRodape(x).nrTamanhoCampo, ArrayRodape(x).inAlinhamento, CShort(ArrayRodape(x).nrColuna))
                        End If
                    End If
                Next
                ' The last row built in the loop is printed here, because rows are only flushed
                ' inside the loop when nrLinha changes.
                ImprimeLinha(True, locLinha, "")
                locLinha = ""

                If glbSaltouPagina = True Then
                    ImprimeCabecalho()
                    locImprimeCabecalho = 0
                    glbSaltouPagina = 0
                End If
            End If
        End If
    End Sub

End Class
