' Prints one page of a note from a recordset of field rows, where each row carries a line and
' column, a width, an alignment, a mask kind and a text, number or date value. ImprimirNovaPagina
' increments the page number, opens the page query and passes the open recordset to
' PularNovaPagina. ImprimirLinhas then walks the rows, assembling a fixed-width text line and
' printing it whenever the row's line number changes, and ImprimirUltimaLinhaConfigurada prints
' the line still pending at the end. The line buffer and the previous line number are shared ByRef
' between these calls. parRetorno tells the caller how the page ended.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports Microsoft.Office.Interop
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Module modImpNota

    ''' <summary>
    ''' Consumes the recordset from its current row to EOF, or until glbRelatorioCancelado is set.
    ''' Each field is placed into parLinha through supMontaLinha, and the buffer goes out through
    ''' supImprimeLinha only when a row's line number differs from parLinhaAnterior. The last
    ''' assembled line stays unprinted in parLinha for the caller to flush. The function returns
    ''' False only when ImprimirFigura fails.
    ''' </summary>
    Private Function ImprimirLinhas(ByVal parColunaFormulario As Short,
                                    ByVal parContadorVias As Short,
                                    ByVal parSaidaImpressora As Short,
                                    ByVal parNrSerie As String,
                                    ByRef parLinha As String,
                                    ByRef parLinhaAnterior As Short,
                                    ByRef snpNotaAImprimir As VBLibrary.DAORecordset) As Boolean
        Dim locTamanhoCampo As Short
        Dim locContadorPosicoes As Short
        Dim locNumeroDecimais As Short
        Dim locLinhasDePula As Short

        Dim locStrMascara As String = ""
        Dim locStrMascaraReais As String = ""
        Dim locStrValorCampoReais As String = ""
        Dim locAlinhamento As String = ""
        Dim locValorCampoTemp As String = ""

        Try
            LogExecucaoFuncoes.AbrirBloco("ImprimirLinhas")

            While Not snpNotaAImprimir.EOF
                If glbRelatorioCancelado Then Exit While
                locNumeroDecimais = snpNotaAImprimir!nrDecimaisCampo.Value

                If snpNotaAImprimir!NRLINHACAMPOGERADOR.Value <> parLinhaAnterior Then
                    If Trim(parLinha) = "" Then
                        supImprimeLinha("", "")
                    Else
                        supImprimeLinha(parLinha, "")
                    End If
                    parLinha = String6(parColunaFormulario, " ")
                    locLinhasDePula = snpNotaAImprimir!NRLINHACAMPOGERADOR.Value - parLinhaAnterior - 1

                    If locLinhasDePula > 0 Then
                        For locContadorPosicoes = 1 To locLinhasDePula
                            supImprimeLinha("", "")
                        Next
                    End If

                    parLinhaAnterior = snpNotaAImprimir!NRLINHACAMPOGERADOR.Value
                End If

                ' Rows with cdCampoGerador 358 are handed to ImprimirFigura instead of being
                ' placed as text, and a failure there aborts the whole page.
                If snpNotaAImprimir!cdCampoGerador.Value = 358 Then
                    If Not ImprimirFigura(parSaidaImpressora, snpNotaAImprimir) Then
                        Return (False)
                    End If

                Else
                    ' A null alignment defaults to "D" for kind 2 rows (those read from VlCampo)
                    ' and to "E" otherwise. "J" is printed as "E", and any other stored value is
                    ' passed to supMontaLinha unchanged.
                    If IsNull(snpNotaAImprimir!Alinhamento.Value) Then
                        If snpNotaAImprimir!idCampoGerador.Value = 2 Then
                            locAlinhamento = "D"
                        Else
                            locAlinhamento = "E"
                        End If
                    ElseIf snpNotaAImprimir!Alinhamento.Value = "J" Then
                        locAlinhamento = "E"
                    Else
                        locAlinhamento = snpNotaAImprimir!Alinhamento.Value
                    End If

                    ' Kind 1 rows print text from dsConstante, or the current copy counter
                    ' parContadorVias when cdCampoGerador is 24. The text is cut to nrTamanhoCampo
                    ' characters, and empty text becomes a single space.
                    If snpNotaAImprimir!idCampoGerador.Value = 1 Then
                        locTamanhoCampo = snpNotaAImprimir!nrTamanhoCampo.Value

                        ' Clips the width so the field stops at the form edge. Example: width 10
                        ' at column 75 on an 80-column form gives 85 > 81, so the width becomes 10
                        ' - (85 - 80) = 5. Width 6 at column 75 gives 81 > 81, which is false, so
                        ' it stays 6.
                        If locTamanhoCampo + snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value > parColunaFormulario + 1 Then
                            locTamanhoCampo = locTamanhoCampo - (locTamanhoCampo + snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value - parColunaFormulario)
                        End If

                        If snpNotaAImprimir!cdCampoGerador.Value = 24 Then
                            supMontaLinha(parLinha, If(RTrim(CStr(parContadorVias)) = "", " ", Left(RTrim(CStr(parContadorVias)), snpNotaAImprimir!nrTamanhoCampo.Value)), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        Else
                            supMontaLinha(parLinha, If(RTrim(snpNotaAImprimir!dsConstante.Value) = "", " ", Left(RTrim(snpNotaAImprimir!dsConstante.Value), snpNotaAImprimir!nrTamanhoCampo.Value)), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        End If
                    ElseIf snpNotaAImprimir!idCampoGerador.Value = 2 Then
                        ' For this series only, code 15 is formatted to four digits and split with
                        ' a dot into a fixed width of 5. Example: VlCampo 125 becomes "0125" and
                        ' prints as "01.25".
                        If parNrSerie = "09852000037" AndAlso snpNotaAImprimir!cdCampoGerador.Value = 15 Then
                            'Martelado. Quebra de 100% foi definido que precisa ser apresentado X.xx
                            locValorCampoTemp = Format6(snpNotaAImprimir!VlCampo.Value, "0000", 0, 0)
                            supMontaLinha(parLinha, Left(locValorCampoTemp, 2) & "." & Right(locValorCampoTemp, 2), 5, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        ElseIf snpNotaAImprimir!cdCampoGerador.Value = 15 AndAlso snpNotaAImprimir!VlCampo.Value < 0 Then
                            supMontaLinha(parLinha, "", snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        ElseIf snpNotaAImprimir!cdCampoGerador.Value = 26 AndAlso snpNotaAImprimir!VlCampo.Value = 0 Then
                            supMontaLinha(parLinha, "", snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        ElseIf locNumeroDecimais = 0 Then   'para o caso de reajuste
                            If snpNotaAImprimir!idMascaraCampo.Value = 1 Then
                                If snpNotaAImprimir!cdCampoGerador.Value = 26 AndAlso snpNotaAImprimir!VlCampo.Value = 0 Then
                                    supMontaLinha(parLinha, "", snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                                Else
                                    supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), "###,###,##0", 0, 0), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                                End If
                            ElseIf snpNotaAImprimir!idMascaraCampo.Value = 2 Then
                                ' Mask 2 formats with character placeholders and trims the result.
                                ' If that result begins with ".", the dot and the spaces after it
                                ' are removed before the text is cut to the field width.
                                locStrMascara = Trim(Format6(snpNotaAImprimir!VlCampo.Value, "@@@@@@.@@@", 0, 0))

                                locStrMascaraReais = If(Mid(locStrMascara, 1, 1) = ".", Trim(Mid(locStrMascara, 2, Len6(locStrMascara))), locStrMascara)

                                supMontaLinha(parLinha, Left(locStrMascaraReais, snpNotaAImprimir!nrTamanhoCampo.Value), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            ElseIf snpNotaAImprimir!idMascaraCampo.Value = 3 Then
                                ' Builds one "#" per width position followed by "0". Example:
                                ' width 4 gives "####0", so a zero value prints as "0" rather than
                                ' blank.
                                locStrMascaraReais = "0"
                                For locContadorPosicoes = 1 To snpNotaAImprimir!nrTamanhoCampo.Value
                                    locStrMascaraReais = "#" & locStrMascaraReais
                                Next

                                supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), locStrMascaraReais, 0, 0), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            ElseIf snpNotaAImprimir!idMascaraCampo.Value = 4 Then

                                supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), "###,###,###", 0, 0), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            ElseIf snpNotaAImprimir!idMascaraCampo.Value = 5 Then
                                supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), "#", 0, 0), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            ElseIf snpNotaAImprimir!idMascaraCampo.Value = 6 Then
                                ' A single-character value uses "#". Otherwise a zero mask is
                                ' built right to left, and every third position adds ",0" instead
                                ' of "0". Example: width 5 goes "0", "00", ",000", "0,000",
                                ' "00,000". The loop reuses locTamanhoCampo as its counter, and
                                ' the width passed is the length of the full formatted value.
                                If Len6(snpNotaAImprimir!VlCampo.Value) = 1 Then
                                    locStrMascaraReais = "#"
                                Else
                                    locContadorPosicoes = 0
                                    locStrMascaraReais = ""
                                    For locTamanhoCampo = snpNotaAImprimir!nrTamanhoCampo.Value To 1 Step -1
                                        locContadorPosicoes = locContadorPosicoes + 1
                                        If locContadorPosicoes = 3 Then
                                            locStrMascaraReais = ",0" & locStrMascaraReais
                                            locContadorPosicoes = 0
                                        Else
                                            locStrMascaraReais = "0" & locStrMascaraReais
                                        End If
                                    Next
                                End If

                                supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), locStrMascaraReais, 0, 0), Len6(Format6(snpNotaAImprimir!VlCampo.Value, locStrMascaraReais, 0, 0)), locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            Else
                                ' Any other mask pads with nrTamanhoCampo zeros. Example: width 3
                                ' gives "000", so 7 prints as "007". A zero code 25 value is not
                                ' placed at all, which leaves the buffer's spaces in its place.
                                locStrMascaraReais = ""
                                For locContadorPosicoes = 1 To snpNotaAImprimir!nrTamanhoCampo.Value
                                    locStrMascaraReais = locStrMascaraReais & "0"
                                Next

                                If Not (snpNotaAImprimir!cdCampoGerador.Value = 25 AndAlso snpNotaAImprimir!VlCampo.Value = 0) Then
                                    supMontaLinha(parLinha, Format6(Left(snpNotaAImprimir!VlCampo.Value, snpNotaAImprimir!nrTamanhoCampo.Value), locStrMascaraReais, 0, 0), snpNotaAImprimir!nrTamanhoCampo.Value, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                                End If
                            End If
                        Else
                            ' Decimal values take their mask from idMascaraCampo, with
                            ' locNumeroDecimais places. Masks 1–3 always show the decimals, 4–5
                            ' use "#" so trailing decimals drop, and 6–7 zero-pad the integer
                            ' part. A mask id outside 1–7 keeps whatever mask an earlier row left
                            ' in locStrMascaraReais.
                            locTamanhoCampo = snpNotaAImprimir!nrTamanhoCampo.Value
                            Select Case snpNotaAImprimir!idMascaraCampo.Value
                                Case 1
                                    locStrMascaraReais = "##,###,###,##0." & String6(locNumeroDecimais, "0")
                                Case 2
                                    locStrMascaraReais = "##########,##0." & String6(locNumeroDecimais, "0")
                                Case 3
                                    locStrMascaraReais = "#############0." & String6(locNumeroDecimais, "0")
                                Case 4
                                    locStrMascaraReais = "##,###,###,###." & String6(locNumeroDecimais, "#")
                                Case 5
                                    locStrMascaraReais = "##############." & String6(locNumeroDecimais, "#")
                                Case 6
                                    locStrMascaraReais = "00,000,000,000." & String6(locNumeroDecimais, "0")
                                Case 7
                                    locStrMascaraReais = "00000000000000." & String6(locNumeroDecimais, "0")
                            End Select


                            ' For masks 4 and 5, a whole value has its decimal point replaced by
                            ' "#". Example: 12.00 then prints as "12" with no trailing point.
                            If snpNotaAImprimir!idMascaraCampo.Value = 4 OrElse snpNotaAImprimir!idMascaraCampo.Value = 5 Then
                                If snpNotaAImprimir!VlCampo.Value - Round6(snpNotaAImprimir!VlCampo.Value, 0) = 0 Then
                                    locStrMascaraReais = Replace(locStrMascaraReais, ".", "#")
                                End If
                            End If

                            ' Right keeps the rightmost locTamanhoCampo characters, so an overlong
                            ' value loses its leading digits. Example: "1,234.56" at width 6
                            ' prints as "234.56".
                            locStrValorCampoReais = Right(Format6(snpNotaAImprimir!VlCampo.Value, locStrMascaraReais, 0, 0), locTamanhoCampo)

                            supMontaLinha(parLinha, locStrValorCampoReais, locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        End If

                    Else

                        ' The remaining rows are dates from dtCampo. Masks 1 and 2 use dots, mask
                        ' 3 uses slashes with a two-digit year, and every other mask uses slashes
                        ' with a four-digit year.
                        locTamanhoCampo = snpNotaAImprimir!nrTamanhoCampo.Value

                        Select Case snpNotaAImprimir!idMascaraCampo.Value
                            Case 1
                                supMontaLinha(parLinha, Format6((snpNotaAImprimir!dtCampo.Value), "dd.mm.yy", 0, 0), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            Case 2
                                supMontaLinha(parLinha, Format6((snpNotaAImprimir!dtCampo.Value), "dd.mm.yyyy", 0, 0), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            Case 3
                                supMontaLinha(parLinha, Format6((snpNotaAImprimir!dtCampo.Value), "dd/mm/yy", 0, 0), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                            Case Else
                                supMontaLinha(parLinha, Format6((snpNotaAImprimir!dtCampo.Value), "dd/mm/yyyy", 0, 0), locTamanhoCampo, locAlinhamento, snpNotaAImprimir!NRcolunaCAMPOGERADOR.Value)
                        End Select

                    End If
                End If

                ' Advances to the next row. The caller's recordset is left at EOF unless the loop
                ' was cancelled or stopped by a figure failure.
                snpNotaAImprimir.MoveNext()
            End While
            ' A loop ended by glbRelatorioCancelado also returns True.
            Return (True)

        Finally
            ' Closes the log block on every exit, including the early False return.
            LogExecucaoFuncoes.FecharBloco()
        End Try

    End Function

    ''' <summary>
    ''' Returns False when any step fails, and True otherwise with parRetorno set to 1, 2, 3 or 4.
    ''' parNumeroPagina is incremented before the query, so the caller passes in the last page
    ''' already handled.
    ''' </summary>
    Private Function ImprimirNovaPagina(ByVal parCdRelatorio As Short,
                                        ByVal parContadorVias As Short,
                                        ByVal par1Via As Short,
                                        ByVal parNrVias As Short,
                                        ByVal parVerificouVia As Short,
                                        ByVal parSaidaImpressora As Short,
                                        ByVal parColunaFormulario As Short,
                                        ByVal parNrSerie As String,
                                        ByVal parNotaPCL As Short,
                                        ByVal parNmImpressora As String,
                                        ByVal parSaidaPrimeiraVez As Short,
                                        ByRef parNumeroPagina As Short,
                                        ByRef parFechouRelatorio As Short,
                                        ByRef parFinalizou As Short,
                                        ByRef parnrCopias As Short,
                                        ByRef parPaginaAnterior As Short,
                                        ByRef parNrViaAnterior As Short,
                                        ByRef parRetorno As Integer) As Boolean


        Dim locLinha As String = ""

        Dim locLinhaAnterior As Short
        Dim locNotaAImprimir As VBLibrary.DAORecordset

        Try
            LogExecucaoFuncoes.AbrirBloco("ImprimirNovaPagina")

            ' Cleared first so that a False return from any later step leaves parRetorno at 0.
            parRetorno = 0

            parNumeroPagina = parNumeroPagina + 1

            If Not AbrirConsultaImprimirNovaPagina(parContadorVias, _
                                                   par1Via, _
                                                   parNrVias, _
                                                   parVerificouVia, _
                                                   parNumeroPagina, _
                                                   locNotaAImprimir) Then _
                     Return (False)

            ' Both flags are reset before the EOF check, so only the no-data branches below set
            ' them to -1.
            parFechouRelatorio = 0
            parFinalizou = 0
            If locNotaAImprimir.EOF Then
                ' The three Short flags are combined with bitwise And. The test holds only when
                ' they share a set bit, as when all three are -1 (True).
                If (parSaidaImpressora And _
                    glbTesteImpressao And _
                    parVerificouVia) Then
                    Call SugFinalizaRelatorioModal(False)
                    parFechouRelatorio = -1
                    parFinalizou = -1
                    parRetorno = 2          'ira finalizar o teste
                    Return (True)
                Else
                    ' parFechouRelatorio was set to 0 just above, so this test always passes. An
                    ' empty page that is not the finished test therefore always returns 3.
                    If Not parFechouRelatorio Then
                        parFechouRelatorio = -1
                        'não desencadeia SOCORRO AO USUÁRIO 

                        parRetorno = 3      'Não há dados para impressão
                        Return (True)
                    End If
                End If
            End If


            ' PularNovaPagina receives the open recordset together with the line buffer and
            ' previous-line variables that ImprimirLinhas continues from.
            If Not PularNovaPagina(parCdRelatorio, _
                                   parColunaFormulario, _
                                   parNotaPCL, _
                                   parNmImpressora, _
                                   parSaidaPrimeiraVez, _
                                   parNumeroPagina, _
                                   parContadorVias, _
                                   locNotaAImprimir, _
                                   locLinhaAnterior, _
                                   parFinalizou, _
                                   parnrCopias, _
                                   parSaidaImpressora, _
                                   locLinha, _
                                   parPaginaAnterior, _
                                   parNrViaAnterior, _
                                   parRetorno) Then _
                    Return (False)

            ' A parRetorno of 4 from PularNovaPagina ends the page here without printing any rows.
            If parRetorno = 4 Then Return (True)

            ' When this call returns, locLinha holds the last assembled line, which still has to
            ' be flushed below.
            If Not ImprimirLinhas(parColunaFormulario, _
                                  parContadorVias, _
                                  parSaidaImpressora, _
                                  parNrSerie, _
                                  locLinha, _
                                  locLinhaAnterior, _
                                  locNotaAImprimir) Then _
                Return (False)

            'Ultima linha da página
            If Not ImprimirUltimaLinhaConfigurada(parColunaFormulario, locLinha) Then Return (False)

            ' 1 reports that the page's rows were printed in full.
            parRetorno = 1

            Return (True)


        Finally
            LogExecucaoFuncoes.FecharBloco()

            ' Closes the page recordset on every path, including the no-data returns. The test
            ' skips the close when the query never assigned the recordset.
            If Not locNotaAImprimir Is Nothing Then
                locNotaAImprimir.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Calls supTornaImpressoraPadrao only when the name differs from locNmImpressoraPadrao. A
    ''' matching name returns True without changing anything, and locNmImpressoraPadrao itself is
    ''' not updated here.
    ''' </summary>
    Private Function TornaImpressoraPadrao(ByVal parNmImpressora As String) As Boolean
        Try
            LogExecucaoFuncoes.AbrirBloco("TornaImpressoraPadrao")

            If parNmImpressora <> locNmImpressoraPadrao Then
                If Not supTornaImpressoraPadrao(parNmImpressora) Then
                    Return False
                End If
            End If

            Return True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try
    End Function

    ''' <summary>
    ''' Prints the pending buffer as-is, even when it is only spaces, unlike the flush inside
    ''' ImprimirLinhas, which prints a blank buffer as an empty string. It then resets the buffer to
    ''' parColunaFormulario spaces, so the next page starts from an empty form-width line.
    ''' </summary>
    Private Function ImprimirUltimaLinhaConfigurada(ByVal parColunaFormulario As Short,
                                                    ByRef parLinha As String) As Boolean
        Try
            LogExecucaoFuncoes.AbrirBloco("ImprimirUltimaLinhaConfigurada")

            supImprimeLinha(parLinha, "")
            parLinha = String6(parColunaFormulario, " ")

            Return True
        Finally
            LogExecucaoFuncoes.FecharBloco()
        End Try
    End Function

End Module
