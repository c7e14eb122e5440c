' Supports filling a printed note form, working from form-layout records and module-level
' variables. It reads an annulled amount from the movement database and writes an amount in words,
' split and padded with asterisks across the field widths configured in snpConfigFormulario. It
' also wraps free text into at most four lines of locDsComplHistorico, and picks a debit or credit
' account text for a field code. MontaVlrExtenso must be called with snpConfigFormulario on the
' first amount-in-words record. It reads to EOF, and for each record it first sets locTamanho and
' then calls CompletaValorExtenso, which depends on that value.
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Aplicacao

Partial Public Module modImpNota

    ''' <summary>
    ''' Returns vlAnulado from the first matching row, or the Decimal default 0 when the query fails
    ''' or finds no row. COALESCE also turns a NULL column into 0. The query is built in the shared
    ''' glbSQL, which overwrites any earlier text there.
    ''' </summary>
    Private Function funRetornaValorAnulado(ByVal parCdUnidadeGestora As Short, ByVal paridEmpenho As Short, ByVal parnrEmpenho As String, ByVal parDtAnoEmissao As Short, ByVal parnrSubEmpenho As Short) As Decimal

        glbSQL = "SELECT COALESCE(vlAnulado,0) as vlAnulado"
        ' An paridEmpenho of 1 reads ValoresEmpenho, and any other value reads
        ' ValoresEmpenhoExtra.
        If paridEmpenho = 1 Then
            glbSQL = glbSQL & " FROM ValoresEmpenho"
        Else
            glbSQL = glbSQL & " FROM ValoresEmpenhoExtra"
        End If

        glbSQL = glbSQL & " WHERE nrEmpenho = " & funSQLAjustaString(parnrEmpenho)
        glbSQL = glbSQL & "   AND dtAnoEmissao = " & parDtAnoEmissao
        glbSQL = glbSQL & "   AND cdUnidadeGestora = " & parCdUnidadeGestora

        ' Only the ValoresEmpenho query filters on the sub-empenho sequence, so parnrSubEmpenho is
        ' ignored for the other table.
        If paridEmpenho = 1 Then glbSQL = glbSQL & "   AND nrSequenciaSubempenho = " & parnrSubEmpenho

        Dim snpTemp As DAORecordset = Nothing

        ' Only the first row is read, and the recordset is closed only when supConsultaSQL
        ' reported success.
        If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, snpTemp) Then
            If Not snpTemp.EOF Then
                funRetornaValorAnulado = CDec(snpTemp.Item("vlAnulado").Value)
            End If
            snpTemp.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds the amount in words and fits it to the chain of configured fields. It always returns
    ''' True and leaves snpConfigFormulario at EOF.
    ''' </summary>
    Public Function MontaVlrExtenso(ByVal parValor As Decimal) As Boolean
        Dim locFlagEntrou As Short

        ' These are shared with CompletaValorExtenso, so they are reset first to keep one call's
        ' widths from carrying into the next.
        locCalculo = 0
        locTamanho = 0
        locI = 0

        ' Only the record current on entry decides the target. Codes 300 to 303 fill locvlExtenso,
        ' and any other code fills locVlExtensoLiquido.
        If Not snpConfigFormulario.EOF Then
            If (snpConfigFormulario.Item("cdCampoGerador").Value >= 300 And snpConfigFormulario.Item("cdCampoGerador").Value <= 303) Then
                locvlExtenso = glbGenericas.NumeroPorExtensoParaCheque(parValor)
            Else
                locVlExtensoLiquido = glbGenericas.NumeroPorExtensoParaCheque(parValor)
            End If
        End If

        '300 - Bruto Por Extenso
        '301 - Desconto Por Extenso
        '302 - Multa/Mora Por Extenso
        '303 - Liquido Por Extenso
        '411 - Bruto Por Extenso
        '412 - Desconto Por Extenso
        '413 - Multa/Mora Por Extenso
        '414 - Liquido Por Extenso

        locFlagEntrou = 0
        ' Field widths build up across records. For example, code 300 with size 50 followed by 301
        ' with size 40 gives locTamanho 50 and then 90. CompletaValorExtenso therefore works on
        ' each field boundary in turn.
        Do While Not snpConfigFormulario.EOF
            If (snpConfigFormulario.Item("cdCampoGerador").Value = 300 Or snpConfigFormulario.Item("cdCampoGerador").Value = 411) Then

                ' The flag is -1 once any code from 300 to 303 is met. It makes the final padding
                ' apply to locvlExtenso instead of locVlExtensoLiquido.
                If snpConfigFormulario.Item("cdCampoGerador").Value = 300 Then locFlagEntrou = -1

                locTamanho = snpConfigFormulario.Item("nrTamanhoCampo").Value

                CompletaValorExtenso()

            ElseIf snpConfigFormulario.Item("cdCampoGerador").Value = 301 Or snpConfigFormulario.Item("cdCampoGerador").Value = 412 Then

                If snpConfigFormulario.Item("cdCampoGerador").Value = 301 Then locFlagEntrou = -1

                locTamanho = locTamanho + snpConfigFormulario.Item("nrTamanhoCampo").Value

                CompletaValorExtenso()

            ElseIf snpConfigFormulario.Item("cdCampoGerador").Value = 302 Or snpConfigFormulario.Item("cdCampoGerador").Value = 413 Then

                If snpConfigFormulario.Item("cdCampoGerador").Value = 302 Then locFlagEntrou = -1

                locTamanho = locTamanho + snpConfigFormulario.Item("nrTamanhoCampo").Value

                CompletaValorExtenso()

            ElseIf snpConfigFormulario.Item("cdCampoGerador").Value = 303 Or snpConfigFormulario.Item("cdCampoGerador").Value = 414 Then

                If snpConfigFormulario.Item("cdCampoGerador").Value = 303 Then locFlagEntrou = -1

                locTamanho = locTamanho + snpConfigFormulario.Item("nrTamanhoCampo").Value

                CompletaValorExtenso()

            End If

            snpConfigFormulario.MoveNext()

        Loop

        ' Fills the chosen text with asterisks out to the total width. For example, 40 characters
        ' with locTamanho 60 gain 20 asterisks.
        If locFlagEntrou = -1 And locvlExtenso <> "" Then
            locCalculo = VB6Methods.Len6(locvlExtenso)

            If locCalculo < locTamanho Then
                locExtenso = locvlExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locvlExtenso), "*")
                locvlExtenso = locExtenso
            End If 'If locCalculo < locTamanho Then
        ElseIf locVlExtensoLiquido <> "" Then
            locCalculo = VB6Methods.Len6(locVlExtensoLiquido)

            If locCalculo < locTamanho Then
                locExtenso = locVlExtensoLiquido & VB6Methods.String6(locTamanho - VB6Methods.Len6(locVlExtensoLiquido), "*")
                locVlExtensoLiquido = locExtenso
            End If 'If locCalculo < locTamanho Then
        End If 'ElseIf locVlExtensoLiquido <> "" Then

        Return True

    End Function

    ''' <summary>
    ''' Splits pString into rows of at most pTamanho characters and stores them from index 1 in
    ''' locDsComplHistorico. It returns the number of rows written, which is never more than 4.
    ''' </summary>
    Public Function funWordWrapString(ByVal pString As String, ByVal pTamanho As Short) As Short

        ' Any runtime error jumps to L0, where Resume runs the failing statement again.
        On Error GoTo L0

        Dim locTrecho As String = ""
        Dim locLinha As String = ""
        Dim locAchouEspaco As Short
        Dim i As Short
        Dim locLine As Short = 0

        While pString <> ""

            ' A carriage return ends a source line. A CR in the first position yields a line of
            ' one space, so a blank row is still written.
            If InStr(pString, Chr(13)) > 0 Then

                If InStr(pString, Chr(13)) = 1 Then
                    locLinha = " "
                Else
                    locLinha = Microsoft.VisualBasic.Left(pString, InStr(pString, Chr(13)) - 1)
                End If

                ' This drops the CR and one more character, the LF of a CRLF pair. For example,
                ' "AB" & vbCrLf & "CD" has length 6 with the CR at 3, so Right keeps 6-3-1 = 2
                ' characters, "CD".
                pString = Microsoft.VisualBasic.Right(pString, VB6Methods.Len6(pString) - InStr(pString, Chr(13)) - 1)
            Else
                locLinha = pString
                pString = ""
            End If

            While locLinha <> ""

                If VB6Methods.Len6(locLinha) > pTamanho Then
                    locAchouEspaco = 0
                    If InStr(locLinha, " ") > 0 Then
                        ' Scans from the end and keeps the latest space found, stopping at the
                        ' first one at or before pTamanho. With width 10 and "PAGAMENTO DE NOTA
                        ' FISCAL", it passes spaces at 18 and 13 and stops at 10. This gives
                        ' "PAGAMENTO " and leaves "DE NOTA FISCAL".
                        For i = VB6Methods.Len6(locLinha) To 1 Step -1
                            If Mid(locLinha, i, 1) = " " Then
                                locAchouEspaco = i
                                If i <= pTamanho Then Exit For
                            End If
                        Next
                        ' If the only spaces lie beyond the width, no break point exists, and the
                        ' hard cut below is used.
                        If locAchouEspaco > pTamanho Then locAchouEspaco = 0
                    End If

                    If locAchouEspaco > 0 Then

                        locTrecho = Microsoft.VisualBasic.Left(locLinha, locAchouEspaco)
                        locLinha = Microsoft.VisualBasic.Right(locLinha, VB6Methods.Len6(locLinha) - locAchouEspaco)
                        ' The piece includes its trailing space, and it is passed with the width
                        ' to fugWordWrapCompletaBrancos before being stored.
                        locTrecho = fugWordWrapCompletaBrancos(locTrecho, pTamanho)

                    Else
                        ' When a word has no usable space, it is cut at exactly pTamanho
                        ' characters.
                        locTrecho = Microsoft.VisualBasic.Left(locLinha, pTamanho)
                        locLinha = Microsoft.VisualBasic.Right(locLinha, VB6Methods.Len6(locLinha) - pTamanho)

                    End If

                Else

                    locTrecho = locLinha
                    locLinha = ""

                End If

                ' Only trailing spaces are removed from the rest, so a remainder made only of
                ' spaces ends the inner loop.
                locLinha = RTrim(locLinha)

                locLine = locLine + 1

                ' Rows past the fourth are discarded, and the function returns as soon as row 4 is
                ' stored.
                locDsComplHistorico(locLine) = locTrecho
                If locLine = 4 Then Return locLine

            End While

        End While

        Return locLine

L0:
        Resume

    End Function

    ''' <summary>
    ''' Keeps a word from being split across the boundary at locTamanho. It does this by padding
    ''' with asterisks from the last space in the window, so the cut word begins the next field.
    ''' Codes 300 to 303 on the current record select locvlExtenso, and any other code selects
    ''' locVlExtensoLiquido.
    ''' </summary>
    Public Sub CompletaValorExtenso()

        If snpConfigFormulario.Item("cdCampoGerador").Value >= 300 And snpConfigFormulario.Item("cdCampoGerador").Value <= 303 Then
            locCalculo = VB6Methods.Len6(locvlExtenso)

            ' Nothing changes while the text fits in the width built up so far.
            If locCalculo > locTamanho Then
                locExtenso = Mid(locvlExtenso, 1, locTamanho)
                locCalculo = 0

                locI = VB6Methods.Len6(locExtenso)
                ' Counts the non-space characters at the end of the window, back to the last
                ' space. If the window ends on a space, the count is 0.
                Do While locI >= 1

                    If Mid(locExtenso, locI, 1) = " " Then Exit Do

                    locCalculo = locCalculo + 1

                    locI = locI - 1
                Loop 'Do While locI >= 1

                ' A count of 0 or 1 leaves the text unchanged. For example, "UM MIL REAIS" with
                ' width 9 has the window "UM MIL RE" and a count of 2, so locI becomes 7 and the
                ' prefix is "UM MIL ".
                If locCalculo > 1 Then
                    locI = locTamanho - locCalculo
                    locExtenso = Mid(locvlExtenso, 1, locI)

                    If Trim(Mid(locVlExtensoLiquido, locI + 1, locTamanho)) = "" Then
                        locExtenso = locExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locExtenso), "*")
                    End If

                    ' The rest is appended from position locI+1, so no characters are lost. In the
                    ' example, two asterisks give "UM MIL **REAIS", and "REAIS" now starts at
                    ' position 10. Without the asterisks, the rebuilt text is the same as before.
                    locI = locI + 1

                    locCalculo = VB6Methods.Len6(locvlExtenso)
                    locExtenso = locExtenso & Mid(locvlExtenso, locI, locCalculo)
                    locvlExtenso = locExtenso

                End If 'If locCalculo > 1 Then

            End If 'If locCalculo > locTamanho Then
        Else
            ' This follows the same steps as above, applied to locVlExtensoLiquido.
            locCalculo = VB6Methods.Len6(locVlExtensoLiquido)

            If locCalculo > locTamanho Then
                locExtenso = Mid(locVlExtensoLiquido, 1, locTamanho)
                locCalculo = 0

                locI = VB6Methods.Len6(locExtenso)
                Do While locI >= 1

                    If Mid(locExtenso, locI, 1) = " " Then Exit Do

                    locCalculo = locCalculo + 1

                    locI = locI - 1
                Loop 'Do While locI >= 1

                If locCalculo > 1 Then

                    locI = locTamanho - locCalculo
                    locExtenso = Mid(locVlExtensoLiquido, 1, locI)

                    If Trim(Mid(locVlExtensoLiquido, locI + 1, locTamanho)) = "" Then
                        locExtenso = locExtenso & VB6Methods.String6(locTamanho - VB6Methods.Len6(locExtenso), "*")
                    End If

                    locI = locI + 1

                    locCalculo = VB6Methods.Len6(locVlExtensoLiquido)
                    locExtenso = locExtenso & Mid(locVlExtensoLiquido, locI, locCalculo)
                    locVlExtensoLiquido = locExtenso
                End If 'If locCalculo > 1 Then
            End If 'If locCalculo > locTamanho Then
        End If 'If snpConfigFormulario.Item("cdCampoGerador").Value >= 300 And snpConfigFormulario.Item("cdCampoGerador").Value <= 303 Then
    End Sub

    ''' <summary>
    ''' Sets locDsConstante from the account arrays according to the current
    ''' snpConfiguracaoFormulario code. Codes 500 to 509 map to debit entries 1 to 10, and codes 510
    ''' to 519 map to credit entries 1 to 10.
    ''' </summary>
    Public Function MontaDadosContasEvento() As Boolean

        Dim locFlagValorNulo As Boolean = False

        If snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 500 Then
            ' A blank entry leaves locDsConstante with its previous value. A non-blank entry is
            ' stored with trailing spaces removed.
            If Trim(locContaLanctoDebito(1)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(1))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 501 Then
            If Trim(locContaLanctoDebito(2)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(2))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 502 Then
            If Trim(locContaLanctoDebito(3)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(3))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 503 Then
            If Trim(locContaLanctoDebito(4)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(4))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 504 Then
            If Trim(locContaLanctoDebito(5)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(5))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 505 Then
            If Trim(locContaLanctoDebito(6)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(6))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 506 Then
            If Trim(locContaLanctoDebito(7)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(7))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 507 Then
            If Trim(locContaLanctoDebito(8)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(8))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 508 Then
            If Trim(locContaLanctoDebito(9)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(9))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 509 Then
            If Trim(locContaLanctoDebito(10)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoDebito(10))
            End If

            '***********************Contas Credito

        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 510 Then
            ' For example, code 513 reads locContaLanctoCredito(4). Codes outside 500 to 519
            ' change nothing.
            If Trim(locContaLanctoCredito(1)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(1))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 511 Then
            If Trim(locContaLanctoCredito(2)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(2))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 512 Then
            If Trim(locContaLanctoCredito(3)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(3))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 513 Then
            If Trim(locContaLanctoCredito(4)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(4))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 514 Then
            If Trim(locContaLanctoCredito(5)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(5))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 515 Then
            If Trim(locContaLanctoCredito(6)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(6))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 516 Then
            If Trim(locContaLanctoCredito(7)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(7))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 517 Then
            If Trim(locContaLanctoCredito(8)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(8))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 518 Then
            If Trim(locContaLanctoCredito(9)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(9))
            End If
        ElseIf snpConfiguracaoFormulario.Item("cdCampoGerador").Value = 519 Then
            If Trim(locContaLanctoCredito(10)) = "" Then
                locFlagValorNulo = True
            Else
                locDsConstante = RTrim(locContaLanctoCredito(10))
            End If
        End If

        ' The result is True for every code, blank or not.
        Return True

    End Function

End Module
