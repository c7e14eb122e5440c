' Fills one generated field of a printed note with a date, or with a date's day, month, year or
' month name, chosen by the field's generator code in snpConfiguracaoFormulario. MontaDatas reads
' module-wide recordsets (snpMovimento, snpEmpenho, snpSubempenho, snpOrdemPagto, snpReservaSaldo,
' snpParametrosMovimento) that the caller must already have opened and positioned on the current
' rows. It writes its result into the shared outputs locdtCampo, locvlCampo and locDsConstante
' rather than returning it. For due-date codes it may first query installment rows into
' glbSnapShot, or earlier movements into a local recordset. The function returns False only when
' one of those queries cannot be opened.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' Returns True once the field is handled, including when no branch matches or a branch writes
    ''' nothing. In those cases the outputs keep the values they had before the call, so the caller
    ''' must reset them between fields if stale values matter. paridFormulario selects form-specific
    ''' rules: 3 prefers the payment-order dates, and 12 prefers the commitment issue date or the
    ''' installment due date.
    ''' </summary>
    Public Function MontaDatas(ByVal paridFormulario As Short) As Boolean
        ' Output recordset for the fallback query over earlier movements of types 445 and 453; it
        ' is opened only on that path.
        Dim snpAux As VBLibrary.DAORecordset
        ' Due date found in the installments, used by codes 325 to 329 and 333 to 337. If no
        ' lookup assigns it, it keeps the Date default, which fails every later "> #12/30/1899#"
        ' test, so those branches are skipped.
        Dim dtVencimentoOP As Date
        ' Starts as False so that every early Exit Function, all taken after a failed query,
        ' reports failure to the caller.
        MontaDatas = False

        ' The due date is looked up only for movement type 443, or for type 440 on form 12, and
        ' only when the field is one of the due-date codes. This keeps the database queries off
        ' the path of every other field.
        If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And InInt(CShort(snpConfiguracaoFormulario("cdCampoGerador").Value), "325,326,327,328,329,333,334,335,336,337") Then
            If glbUsaVencimento Then
                ' With glbUsaVencimento set, the due date comes from funDataVencimentoLiquidacao,
                ' keyed by the movement's management unit and sequence number, instead of from the
                ' installment table.
                dtVencimentoOP = funDataVencimentoLiquidacao(snpMovimento("cdUnidadeGestora").Value, snpMovimento("nrSequencia").Value)
            Else
                ' Looks for an installment of the same commitment, restricted to sequence 0, whose
                ' value equals the movement value and whose due date is on or after the movement
                ' date. The value is written in American number format and the date as
                ' #mm/dd/yyyy#, as this SQL dialect expects. Quotes in nrEmpenho are doubled so
                ' the string literal stays intact. The rows land in glbSnapShot.
                If Not supCreateRecordset("Select dtVencimento From Parcelas Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & " AND idEmpenho = " & snpMovimento("idEmpenho").Value & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "' AND nrSequenciaSubempenho = 0 AND vlParcela = " & supConverteNumeroFormatoAmericano(snpMovimento("vlMovimento").Value) & " AND dtVencimento >= #" & VB6Methods.Format6(snpMovimento("dtMovimento").Value, "mm/dd/yyyy", 0, 0) & "#", 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma) Then
                    Exit Function
                End If

                ' If no installment matches both value and date, the query is widened to every
                ' installment of the commitment, sorted by due date descending. The first row is
                ' then the latest due date. Example: installments due in March and June give June.
                If glbSnapShot.EOF Then
                    If Not supCreateRecordset("Select dtVencimento From Parcelas Where cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & " And dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & " AND idEmpenho = " & snpMovimento("idEmpenho").Value & " AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "' AND nrSequenciaSubempenho = 0 Order by dtVencimento DESC", 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma) Then
                        Exit Function
                    End If
                    ' An empty result or a null due date leaves dtVencimentoOP at its default, so
                    ' the later due-date branches fall back to their other sources.
                    If Not glbSnapShot.EOF Then
                        If Not IsNull(glbSnapShot("dtVencimento").Value) Then
                            dtVencimentoOP = CDate(glbSnapShot("dtVencimento").Value)
                        End If
                    End If
                Else
                    If Not IsNull(glbSnapShot("dtVencimento").Value) Then
                        dtVencimentoOP = CDate(glbSnapShot("dtVencimento").Value)
                    End If
                End If

                ' Both branches above leave a recordset in glbSnapShot, so it is closed once here,
                ' after the date has been copied out.
                glbSnapShot.Close()
            End If
        End If

        ' A reissue for one of the three listed copy serial numbers overrides codes 320 to 323.
        ' These take their parts from glbdtMovimentoArcos and return at once, skipping the general
        ' chain below. Any other code still falls through to that chain.
        If glbVeioReemissaoArcos And ((glbGenericas.NumeroSerieCopia = 9852000739 Or glbGenericas.NumeroSerieCopia = 9852002473 Or glbGenericas.NumeroSerieCopia = 9852000153)) Then
            If snpConfiguracaoFormulario("cdCampoGerador").Value = 320 And (glbGenericas.NumeroSerieCopia = 9852000739 Or glbGenericas.NumeroSerieCopia = 9852002473 Or glbGenericas.NumeroSerieCopia = 9852000153) Then
                ' For the full date, the numeric output is cleared and the text output set to a
                ' single space, so only locdtCampo carries the value.
                locvlCampo = Nothing
                locDsConstante = " "
                locdtCampo = glbdtMovimentoArcos
                MontaDatas = True
                Exit Function
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 321 And (glbGenericas.NumeroSerieCopia = 9852000739 Or glbGenericas.NumeroSerieCopia = 9852002473 Or glbGenericas.NumeroSerieCopia = 9852000153) Then
                ' The day is formatted as two digits and then converted to a decimal, so the
                ' leading zero is lost in the value. Example: day 5 becomes "05" and then 5.
                locvlCampo = CDec(VB6Methods.Format6(Day(CDate(glbdtMovimentoArcos)), "00", 0, 0))
                locDsConstante = " "
                MontaDatas = True
                Exit Function
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 322 And (glbGenericas.NumeroSerieCopia = 9852000739 Or glbGenericas.NumeroSerieCopia = 9852002473 Or glbGenericas.NumeroSerieCopia = 9852000153) Then
                locvlCampo = CDec(VB6Methods.Format6(Month(CDate(glbdtMovimentoArcos)), "00", 0, 0))
                locDsConstante = " "
                MontaDatas = True
                Exit Function
            ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 323 And (glbGenericas.NumeroSerieCopia = 9852000739 Or glbGenericas.NumeroSerieCopia = 9852002473 Or glbGenericas.NumeroSerieCopia = 9852000153) Then
                ' A two-digit field takes the 3rd and 4th characters of the four-digit year.
                ' Example: 2024 becomes "24" and then 24. Any other size keeps the whole year.
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(CDate(glbdtMovimentoArcos))), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(CDate(glbdtMovimentoArcos)), "0000", 0, 0))
                End If
                MontaDatas = True
                Exit Function
            End If
        End If

        ' General chain, keyed by generator code. The pairs 320/343, 321/344, 322/345, 323/346 and
        ' 324/347 give the full date, day, month, year and month name. In each pair only the lower
        ' code switches to the commitment issue date, for type 443 on form 12. The higher code
        ' always uses the movement date.
        If snpConfiguracaoFormulario("cdCampoGerador").Value = 320 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 343 Then
            ' On form 3 the payment-order issue date is used only if the order recordset was
            ' opened and is on a row. Otherwise the movement date is used.
            If snpConfiguracaoFormulario("cdCampoGerador").Value = 320 And paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        locdtCampo = snpOrdemPagto("dtEmissaoOP").Value
                    Else
                        locdtCampo = snpMovimento("dtMovimento").Value
                    End If
                Else
                    locdtCampo = snpMovimento("dtMovimento").Value
                End If
            ElseIf snpMovimento("cdTipoMovimento").Value = 443 And paridFormulario = 12 And snpConfiguracaoFormulario("cdCampoGerador").Value = 320 Then
                ' Here the issue date is stored as dd/mm/yyyy text, while the other branches of
                ' this pair copy the movement date value as it is.
                locdtCampo = VB6Methods.Format6(snpEmpenho("dtEmissaoEmpenho").Value, "dd/mm/yyyy", 0, 0)
            Else
                locdtCampo = snpMovimento("dtMovimento").Value
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 321 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 344 Then
            ' The day is padded to two digits and then converted to a decimal, so only the numeric
            ' value reaches locvlCampo.
            If snpMovimento("cdTipoMovimento").Value = 443 And paridFormulario = 12 And snpConfiguracaoFormulario("cdCampoGerador").Value = 321 Then
                locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpEmpenho("dtEmissaoEmpenho").Value)), "00", 0, 0))
            Else
                locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 322 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 345 Then
            If snpMovimento("cdTipoMovimento").Value = 443 And paridFormulario = 12 And snpConfiguracaoFormulario("cdCampoGerador").Value = 322 Then
                locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpEmpenho("dtEmissaoEmpenho").Value)), "00", 0, 0))
            Else
                locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 323 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 346 Then
            If snpMovimento("cdTipoMovimento").Value = 443 And paridFormulario = 12 And snpConfiguracaoFormulario("cdCampoGerador").Value = 323 Then
                ' nrTamanhoCampo decides between a two-digit and a four-digit year, in the same
                ' way for both date sources below.
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(CDate(snpEmpenho("dtEmissaoEmpenho").Value))), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpEmpenho("dtEmissaoEmpenho").Value)), "0000", 0, 0))
                End If
            Else
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(CDate(snpMovimento("dtMovimento").Value))), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpMovimento("dtMovimento").Value)), "0000", 0, 0))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 324 Or snpConfiguracaoFormulario("cdCampoGerador").Value = 347 Then
            If snpMovimento("cdTipoMovimento").Value = 443 And paridFormulario = 12 And snpConfiguracaoFormulario("cdCampoGerador").Value = 324 Then
                ' funMesExtenso turns the month number into its name, and Trim removes any padding
                ' around it before it is printed as text.
                locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpEmpenho("dtEmissaoEmpenho").Value)))))
            Else
                locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpMovimento("dtMovimento").Value)))))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 325 Then
            If paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        ' A null payment-order due date writes nothing, so the field keeps its
                        ' previous value instead of falling back to the movement date.
                        If Not IsNull(snpOrdemPagto("dtVencimentoOP").Value) Then
                            locdtCampo = VB6Methods.Format6(snpOrdemPagto("dtVencimentoOP").Value, "dd/mm/yyyy", 0, 0)
                        End If
                    Else
                        locdtCampo = VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0)
                    End If
                Else
                    locdtCampo = VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd/mm/yyyy", 0, 0)
                End If
            ElseIf (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 451 Then
                ' When idDataVenctoEmpenho is 2, the commitment due date is not printed and the
                ' output is left untouched.
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locdtCampo = VB6Methods.Format6(snpEmpenho("dtVencimento").Value, "dd/mm/yyyy", 0, 0)
                End If
            ElseIf paridFormulario = 12 And dtVencimentoOP > #12/30/1899# Then
                locdtCampo = VB6Methods.Format6(dtVencimentoOP, "dd/mm/yyyy", 0, 0)
            ElseIf snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locdtCampo = VB6Methods.Format6(snpSubempenho("dtVencimento").Value, "dd/mm/yyyy", 0, 0)
                End If
            Else
                ' Searches movements of types 445 and 453 for the same unit, commitment number and
                ' issue year. Only the dtMovimento of the first row returned is used. If no row
                ' comes back, the field is left unchanged.
                If Not supCreateRecordset("SELECT max(nrsequencia), dtMovimento " & _
                                    "  FROM Movimento " & _
                                    " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                    "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                    "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & _
                                    "   AND cdTipoMovimento in (445,453)" & _
                                    " GROUP BY dtMovimento ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma, snpAux) Then
                    Exit Function
                End If
                If Not snpAux.EOF Then
                    locdtCampo = VB6Methods.Format6(snpAux("dtMovimento").Value, "dd/mm/yyyy", 0, 0)
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 326 Then
            If paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        If Not IsNull(snpOrdemPagto("dtVencimentoOP").Value) Then
                            locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpOrdemPagto("dtVencimentoOP").Value)), "00", 0, 0))
                        End If
                    Else
                        locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
                    End If
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
                End If
            ElseIf (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 451 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    ' IsDate6 guards CDate: a commitment due date that is not a valid date clears
                    ' the numeric output instead of raising a conversion error.
                    If VB6Methods.IsDate6(snpEmpenho("dtVencimento").Value) Then
                        locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpEmpenho("dtVencimento").Value)), "00", 0, 0))
                    Else
                        locvlCampo = Nothing
                    End If
                End If
            ElseIf paridFormulario = 12 And dtVencimentoOP > #12/30/1899# Then
                ' dtVencimentoOP is already a Date, so no conversion is needed before taking the
                ' day.
                locvlCampo = CDec(VB6Methods.Format6(Day(dtVencimentoOP), "00", 0, 0))
            ElseIf snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpSubempenho("dtVencimento").Value)), "00", 0, 0))
                End If
            Else
                ' The same 445/453 lookup as for code 325; only the day of the returned movement
                ' date is kept.
                If Not supCreateRecordset("SELECT max(nrsequencia), dtMovimento " & _
                                    "  FROM Movimento " & _
                                    " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                    "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                    "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & _
                                    "   AND cdTipoMovimento in (445,453)" & _
                                    " GROUP BY dtMovimento ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma, snpAux) Then
                    Exit Function
                End If
                If Not snpAux.EOF Then
                    locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpAux("dtMovimento").Value)), "00", 0, 0))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 327 Then
            If paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        If Not IsNull(snpOrdemPagto("dtVencimentoOP").Value) Then
                            ' As with the day, a null payment-order due date leaves locvlCampo as
                            ' it was.
                            locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpOrdemPagto("dtVencimentoOP").Value)), "00", 0, 0))
                        End If
                    Else
                        locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
                    End If
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpMovimento("dtMovimento").Value)), "00", 0, 0))
                End If
            ElseIf (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 451 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    If VB6Methods.IsDate6(snpEmpenho("dtVencimento").Value) Then
                        locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpEmpenho("dtVencimento").Value)), "00", 0, 0))
                    Else
                        locvlCampo = Nothing
                    End If
                End If
            ElseIf paridFormulario = 12 And dtVencimentoOP > #12/30/1899# Then
                locvlCampo = CDec(VB6Methods.Format6(Month(dtVencimentoOP), "00", 0, 0))
            ElseIf snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpSubempenho("dtVencimento").Value)), "00", 0, 0))
                End If
            Else
                ' The same lookup again, here for the month; a failure to open it ends the
                ' function with False.
                If Not supCreateRecordset("SELECT max(nrsequencia), dtMovimento " & _
                                    "  FROM Movimento " & _
                                    " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                    "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                    "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & _
                                    "   AND cdTipoMovimento in (445,453)" & _
                                    " GROUP BY dtMovimento ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma, snpAux) Then
                    Exit Function
                End If
                If Not snpAux.EOF Then
                    locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpAux("dtMovimento").Value)), "00", 0, 0))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 328 Then
            If paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        If Not IsNull(snpOrdemPagto("dtVencimentoOP").Value) Then
                            ' Each source of code 328 repeats the two-digit or four-digit year
                            ' choice made by nrTamanhoCampo.
                            If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                                locvlCampo = CDec(Mid(CStr(Year(CDate(snpOrdemPagto("dtVencimentoOP").Value))), 3, 2))
                            Else
                                ' The four-digit year is assigned straight from Year, without the
                                ' "0000" formatting. The numeric result is the same, because a
                                ' decimal keeps no leading zeros.
                                locvlCampo = Year(CDate(snpOrdemPagto("dtVencimentoOP").Value))
                            End If
                        End If
                    Else
                        If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                            locvlCampo = CDec(Mid(CStr(Year(CDate(snpMovimento("dtMovimento").Value))), 3, 2))
                        Else
                            locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpMovimento("dtMovimento").Value)), "0000", 0, 0))
                        End If
                    End If
                Else
                    If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                        locvlCampo = CDec(Mid(CStr(Year(CDate(snpMovimento("dtMovimento").Value))), 3, 2))
                    Else
                        locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpMovimento("dtMovimento").Value)), "0000", 0, 0))
                    End If
                End If
            ElseIf (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 451 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                        ' The date check is repeated inside each size branch, so an invalid
                        ' commitment due date clears the field whatever its size.
                        If VB6Methods.IsDate6(snpEmpenho("dtVencimento").Value) Then
                            locvlCampo = CDec(Mid(CStr(Year(CDate(snpEmpenho("dtVencimento").Value))), 3, 2))
                        Else
                            locvlCampo = Nothing
                        End If
                    Else
                        If VB6Methods.IsDate6(snpEmpenho("dtVencimento").Value) Then
                            locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpEmpenho("dtVencimento").Value)), "0000", 0, 0))
                        Else
                            locvlCampo = Nothing
                        End If
                    End If
                End If
            ElseIf paridFormulario = 12 And dtVencimentoOP > #12/30/1899# Then
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(dtVencimentoOP)), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(dtVencimentoOP), "0000", 0, 0))
                End If
            ElseIf snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                        locvlCampo = CDec(Mid(CStr(Year(CDate(snpSubempenho("dtVencimento").Value))), 3, 2))
                    Else
                        locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpSubempenho("dtVencimento").Value)), "0000", 0, 0))
                    End If
                End If
            Else
                ' Fallback for the year of the latest 445/453 movement; the size rule applies to
                ' the date that comes back.
                If Not supCreateRecordset("SELECT max(nrsequencia), dtMovimento " & _
                                    "  FROM Movimento " & _
                                    " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                    "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                    "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & _
                                    "   AND cdTipoMovimento in (445,453)" & _
                                    " GROUP BY dtMovimento ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma, snpAux) Then
                    Exit Function
                End If
                If Not snpAux.EOF Then
                    If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                        locvlCampo = CDec(Mid(CStr(Year(CDate(snpAux("dtMovimento").Value))), 3, 2))
                    Else
                        locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpAux("dtMovimento").Value)), "0000", 0, 0))
                    End If
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 329 Then
            If paridFormulario = 3 Then
                If locAbriuOrdemPagto Then
                    If Not snpOrdemPagto.EOF Then
                        If Not IsNull(snpOrdemPagto("dtVencimentoOP").Value) Then
                            ' The month name comes from the payment-order due date; a null due
                            ' date leaves locDsConstante unchanged.
                            locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpOrdemPagto("dtVencimentoOP").Value)))))
                        End If
                    Else
                        locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpMovimento("dtMovimento").Value)))))
                    End If
                Else
                    locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpMovimento("dtMovimento").Value)))))
                End If
            ElseIf (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or snpMovimento("cdTipoMovimento").Value = 450 Or snpMovimento("cdTipoMovimento").Value = 451 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    ' Unlike codes 326 to 328, this branch converts the commitment due date
                    ' without an IsDate6 check first.
                    locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpEmpenho("dtVencimento").Value)))))
                End If
            ElseIf paridFormulario = 12 And dtVencimentoOP > #12/30/1899# Then
                locDsConstante = Trim(funMesExtenso(CShort(Month(dtVencimentoOP))))
            ElseIf snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpSubempenho("dtVencimento").Value)))))
                End If
            Else
                ' Same 445/453 lookup, producing the month name of the returned movement date.
                If Not supCreateRecordset("SELECT max(nrsequencia), dtMovimento " & _
                                    "  FROM Movimento " & _
                                    " WHERE cdUnidadeGestora = " & snpMovimento("cdUnidadeGestora").Value & _
                                    "   AND nrEmpenho = '" & Replace(snpMovimento("nrEmpenho").Value & "", "'", "''") & "'" & _
                                    "   AND dtAnoEmissao = " & snpMovimento("dtAnoEmissao").Value & _
                                    "   AND cdTipoMovimento in (445,453)" & _
                                    " GROUP BY dtMovimento ", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbConsistente, glbPlataforma, snpAux) Then
                    Exit Function
                End If
                If Not snpAux.EOF Then
                    locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpAux("dtMovimento").Value)))))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 330 Then
            ' Codes 330 and 331 ignore the movement and print the current date as dd/mm/yyyy and
            ' the current time as hh:mm.
            locdtCampo = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 331 Then
            locDsConstante = VB6Methods.Format6(Now, "hh:mm", 0, 0)
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 332 Then
            ' The approval date is read only for types 430 to 433 and for 440, 443, 445, 450 and
            ' 451. For other types the field is left untouched. A null approval date is stored as
            ' the VB6-style Null so it stays distinct from a real date.
            If (snpMovimento("cdTipoMovimento").Value >= 430 And snpMovimento("cdTipoMovimento").Value <= 433) Or InInt(CShort(snpMovimento("cdTipoMovimento").Value), "440,443,445,450,451") Then
                If IsNull(snpEmpenho("dtHomologacao").Value) Then
                    locdtCampo = VB6VariantMethods.Null6
                Else
                    locdtCampo = snpEmpenho("dtHomologacao").Value
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 333 Then
            ' Codes 333 to 337 run two independent steps in order. The subcommitment due date is
            ' written first, then overwritten by the installment due date when one was found for
            ' type 443, or for 440 on form 12. The second assignment wins.
            If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    locdtCampo = VB6Methods.Format6(snpSubempenho("dtVencimento").Value, "dd/mm/yyyy", 0, 0)
                End If
            End If
            ' The same condition as the lookup at the top of the function, plus the check that a
            ' date was actually found.
            If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And dtVencimentoOP > #12/30/1899# Then
                locdtCampo = VB6Methods.Format6(dtVencimentoOP, "dd/mm/yyyy", 0, 0)
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 334 Then
            If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    ' Day of the subcommitment due date, used unless idDataVenctoEmpenho is 2; it
                    ' may be replaced by the installment day below.
                    locvlCampo = CDec(VB6Methods.Format6(Day(CDate(snpSubempenho("dtVencimento").Value)), "00", 0, 0))
                End If
            End If
            If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And dtVencimentoOP > #12/30/1899# Then
                locvlCampo = CDec(VB6Methods.Format6(Day(dtVencimentoOP), "00", 0, 0))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 335 Then
            If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpParametrosMovimento("idDataVenctoEmpenho").Value <> 2 Then
                    ' Month of the subcommitment due date, subject to the same parameter check and
                    ' later override as the day.
                    locvlCampo = CDec(VB6Methods.Format6(Month(CDate(snpSubempenho("dtVencimento").Value)), "00", 0, 0))
                End If
            End If
            If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And dtVencimentoOP > #12/30/1899# Then
                locvlCampo = CDec(VB6Methods.Format6(Month(dtVencimentoOP), "00", 0, 0))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 336 Then
            ' Codes 336 and 337 read the subcommitment due date for types 440 and 441 without
            ' consulting idDataVenctoEmpenho.
            If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(CDate(snpSubempenho("dtVencimento").Value))), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(CDate(snpSubempenho("dtVencimento").Value)), "0000", 0, 0))
                End If
            End If
            If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And dtVencimentoOP > #12/30/1899# Then
                ' The two-digit or four-digit year choice also applies to the installment due date
                ' that overrides the subcommitment year.
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(dtVencimentoOP)), 3, 2))
                Else
                    locvlCampo = CDec(VB6Methods.Format6(Year(dtVencimentoOP), "0000", 0, 0))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 337 Then
            If snpMovimento("cdTipoMovimento").Value = 440 Or snpMovimento("cdTipoMovimento").Value = 441 Then
                locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpSubempenho("dtVencimento").Value)))))
            End If
            If (snpMovimento("cdTipoMovimento").Value = 443 Or (snpMovimento("cdTipoMovimento").Value = 440 And paridFormulario = 12)) And dtVencimentoOP > #12/30/1899# Then
                ' The installment month name replaces any subcommitment month name written just
                ' above.
                locDsConstante = Trim(funMesExtenso(CShort(Month(dtVencimentoOP))))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 338 Then
            ' Codes 338 to 342 use the balance-reservation date only when the movement carries a
            ' reservation note number greater than zero. Zero or negative leaves the outputs
            ' unchanged.
            If snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                locdtCampo = snpReservaSaldo("dtReservaSaldo").Value
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 339 Then
            If snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                ' Day and month are taken without two-digit formatting, which gives the same
                ' decimal value as the padded form used elsewhere.
                locvlCampo = CDec(Day(CDate(snpReservaSaldo("dtReservaSaldo").Value)))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 340 Then
            If snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                locvlCampo = CDec(Month(CDate(snpReservaSaldo("dtReservaSaldo").Value)))
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 341 Then
            If snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                ' A two-digit size keeps the last two digits of the reservation year; any other
                ' size keeps all four.
                If snpConfiguracaoFormulario("nrTamanhoCampo").Value = 2 Then
                    locvlCampo = CDec(Mid(CStr(Year(CDate(snpReservaSaldo("dtReservaSaldo").Value))), 3, 2))
                Else
                    locvlCampo = CDec(Year(CDate(snpReservaSaldo("dtReservaSaldo").Value)))
                End If
            End If
        ElseIf snpConfiguracaoFormulario("cdCampoGerador").Value = 342 Then
            If snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                ' Month name of the reservation date, trimmed like every other month name this
                ' function produces.
                locDsConstante = Trim(funMesExtenso(CShort(Month(CDate(snpReservaSaldo("dtReservaSaldo").Value)))))
            End If
        End If

        ' Reached by every path that did not leave early, including codes that match no branch, so
        ' True means no query failed.
        MontaDatas = True
    End Function


End Module
