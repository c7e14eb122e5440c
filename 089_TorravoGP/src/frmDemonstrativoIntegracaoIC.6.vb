' Prints the lotação integration report and writes its fixed-width integration file, as one part
' of the frmDemonstrativoIntegracaoIC form. Per-level accumulators in locTabNiveis are reset by
' Inicializar_Array_De_Niveis from the current snpControleQuebra row. Imprimir_Totais_Por_Nivel
' prints them and raises locImprimeCabecalho and LocSaltarPagina, so the next
' ImprimeRelatorio1_VerificaCabecalho call repeats the header. MontaLinhaDetalhe builds one record
' for the entry LocIntegracaoLotacao(LocContadorInt) from the layout rows in snpFormatacaoArquivo,
' calling MontaDataProcessamento for the date field. LeituraNiveis fills LocNiveis with a chain of
' lotação codes found from a location.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase


    ''' <summary>
    ''' Emits the header only after a page break or when a totals block set locImprimeCabecalho; the
    ''' flag is cleared here, so each trigger gives one header. parImprimeLotacao is tested as a
    ''' number, so any nonzero value also prints the lotação line.
    ''' </summary>
    Private Sub ImprimeRelatorio1_VerificaCabecalho(ByVal parImprimeLotacao As Short)

        Dim Nome As String = ""

        Try
            If glbSaltouPagina Or locImprimeCabecalho Then

                ' A 132-character blank buffer in which supMontaLinha places each text at a fixed
                ' column.
                Nome = Space(132)
                locImprimeCabecalho = False
                ' Without a page break the header follows earlier output, so a blank separator
                ' line comes first.
                If glbSaltouPagina = False Then
                    supImprimeLinha(Nome, "")
                End If

                If glbSaltouPagina Then
                    ' The labels sit near columns 100 and 117, where Imprimir_Totais_Por_Nivel
                    ' right-aligns the amounts.
                    supMontaLinha(Nome, "R", 1, "D", 99)
                    supMontaLinha(Nome, "Débito", 15, "D", 101)
                    supMontaLinha(Nome, "Crédito", 15, "D", 118)
                    supImprimeLinha(Nome, "")

                End If

                If parImprimeLotacao Then
                    ' A cdLotacao of "0" prints the fixed general-level line with the "<N>" tag
                    ' instead of the lotação names.
                    If Trim(snpWork("cdLotacao").Value) <> "0" Then
                        ImprimeNomeLotacoes(dadosSelecaoFuncionario.nrNivelTotalizacao)
                    Else
                        Dim Texto As String
                        Texto = " 0-Nível Geral"
                        supImprimeLinha(Texto, "<N>")
                    End If
                End If
            End If

        Catch ex As Exception
            ' Errors are reported through supTrataErro rather than raised to the caller.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the totals block for one level, but only for levels up to nrNivelTotalizacao that
    ''' counted at least one record (reglidos nonzero); any other call does nothing.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

        Dim recTotal As String = ""
        Dim LinhaTotal As String

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If locTabNiveis(Nivel).reglidos Then

                ' A break at a level no deeper than nrNivelSaltoPagina requests a new page, unless
                ' a page break has already happened.
                If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
                    LocSaltarPagina = True
                End If

                ' Forces the header through ImprimeRelatorio1_VerificaCabecalho again before the
                ' next detail line.
                locImprimeCabecalho = True

                If locImprimeTotal Then
                    LinhaTotal = ""
                    supImprimeLinha(LinhaTotal, "")
                    locImprimeTotal = False
                End If


                ' A blank line, then the total line: the level name cut to 130 characters, ValAnt
                ' right-aligned at column 100 and ValAtu at column 117, both 16 wide.
                recTotal = Space(132)
                supImprimeLinha(recTotal, "")
                supMontaLinha(recTotal, Strings.Left("Total " & locTabNiveis(Nivel).nome, 130), 130, "E", 2)
                supMontaLinha(recTotal, Format6(locTabNiveis(Nivel).ValAnt, "#########,##0.00", 0, 0), 16, "D", 100)
                supMontaLinha(recTotal, Format6(locTabNiveis(Nivel).ValAtu, "#########,##0.00", 0, 0), 16, "D", 117)
                supImprimeLinha(recTotal, "")

                ' LocContadorInt is a class field that MontaLinhaDetalhe also reads as its entry
                ' index, so this loop leaves it changed.
                For LocContadorInt = 1 To UBound6(LocTipoObrigacao, 2)
                    ' Row 2 of LocTipoObrigacao is the label and row 3 the Valor slot of the debit
                    ' amount, with the credit in the next slot. E.g. an index of 5 prints Valor(5)
                    ' at column 100 if positive, otherwise Valor(6) at column 117. If both are
                    ' positive, only Valor(5) appears; zero or negative pairs print nothing.
                    If locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) > 0 Then
                        supMontaLinha(recTotal, LocTipoObrigacao(2, LocContadorInt) & " " & String6(7, "."), 38, "E", 2)
                        supMontaLinha(recTotal, Format6(locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt))), "#########,##0.00", 0, 0), 16, "D", 100)
                        supImprimeLinha(recTotal, "")
                    ElseIf locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) > 0 Then
                        supMontaLinha(recTotal, LocTipoObrigacao(2, LocContadorInt) & " " & String6(7, "."), 38, "E", 2)
                        supMontaLinha(recTotal, Format6(locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1), "#########,##0.00", 0, 0), 16, "D", 117)
                        supImprimeLinha(recTotal, "")
                    End If
                Next

                locImprimeCabecalho = True


            End If
        End If

    End Sub
    ''' <summary>
    ''' Prepares slot Nivel of locTabNiveis for a new group. With ZeraNivel nonzero the slot has no
    ''' lotação; otherwise it takes the code and name from the current snpControleQuebra row. Either
    ''' way ValAnt, ValAtu, Valor(1) to Valor(18) and reglidos are zeroed, so
    ''' Imprimir_Totais_Por_Nivel prints nothing for it until records are counted again.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)

        Dim rnd As Short

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' LocMascara must hold the lotação mask when this runs; MontaLinhaDetalhe overwrites
            ' it with date and time masks.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        locTabNiveis(Nivel).ValAnt = 0
        locTabNiveis(Nivel).ValAtu = 0

        For rnd = 1 To 18
            locTabNiveis(Nivel).Valor(rnd) = 0
        Next

        locTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Fills LocNiveis from the first Lotacao row of the given location in the current
    ''' snpOrganograma, then follows codes derived with supDesceNivelMascara. LocNiveis(0) is
    ''' unused; if the location has no lotação, only that element remains.
    ''' </summary>
    Private Sub LeituraNiveis(ByVal PLocal As Short, ByVal POrganograma As Short)

        Dim rs As DAORecordset
        Dim Niveis As String
        Dim NivelSt As String
        Dim NivelInt As Short

        Niveis = ""
        NivelSt = ""
        ReDim LocNiveis(0)

        glbSQL = "Select * from Lotacao where CdOrganograma = " & snpOrganograma("cdOrganograma").Value & " and cdLocal = " & PLocal

        ' Negating the result and comparing with 0 runs the block when the recordset was created.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs)) = 0 Then

            If rs.EOF Then
                rs.Close()
                Exit Sub
            End If

            ReDim LocNiveis(1)
            NivelSt = supEditaMascara(rs("cdLotacao").Value, snpOrganograma("dsMascara").Value)
            ' The first entry is the location's code with the mask stripped by supTiraMascara.
            LocNiveis(1) = supTiraMascara(NivelSt, NivelInt)

            Do
                ' Each pass derives a code from the current row and looks it up; apostrophes are
                ' doubled so the code stays inside the SQL string literal.
                Niveis = supDesceNivelMascara(rs("cdLotacao").Value, snpOrganograma("dsMascara").Value)
                glbSQL = "Select * from Lotacao where CdOrganograma = " & snpOrganograma("cdOrganograma").Value & " and cdLotacao ='" & Replace(Niveis, "'", "''") & "'"

                ' Without a target recordset the result lands in glbSnapShot, which is cloned into
                ' rs and closed, so only rs stays open.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                rs.Close()
                rs = glbSnapShot.Clone()
                glbSnapShot.Close()

                ' A derived code with no Lotacao row ends the chain.
                If rs.EOF Then
                    Exit Do
                End If

                Niveis = rs("cdLotacao").Value
                ' The loop goes on while the row read has nrNivel above 1; a row with nrNivel 1 is
                ' still appended, then the loop stops. E.g. rows read at levels 3, 2 and 1 append
                ' three codes after the first.
                NivelInt = rs("nrNivel").Value

                ' ReDim Preserve grows the array by one and keeps the codes already stored.
                ReDim Preserve LocNiveis(UBound6(LocNiveis, 1) + 1)
                LocNiveis(UBound6(LocNiveis, 1)) = rs("cdLotacao").Value

            Loop While NivelInt > 1

            rs.Close()
        End If


    End Sub

    ''' <summary>
    ''' Sets locData to today plus locNrDiasUteis days, then moves it forward past weekends and
    ''' dates found in Feriado.
    ''' </summary>
    Private Sub MontaDataProcessamento()

        locData = Format6(Now, "dd/mm/yyyy", 0, 0)
        locData = DateAdd6("d", locNrDiasUteis, locData)

        Do

            ' With Sunday as day 1, a Sunday moves one day and a Saturday two, both landing on
            ' Monday.
            Select Case Weekday6(locData, 1)
                Case 1
                    locData = DateAdd6("d", 1, locData)
                Case 7
                    locData = DateAdd6("d", 2, locData)
            End Select

            ' A date with no Feriado row ends the loop. A holiday moves one day and the loop
            ' repeats, including the weekend test; e.g. a Saturday whose Monday is a holiday ends
            ' on Tuesday.
            glbSQL = "SELECT dtFeriado FROM Feriado WHERE dtFeriado = " & locData
            ' If the query cannot be run the method exits, leaving locData at the last date
            ' reached.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFeriado) Then Exit Sub

            If snpFeriado.EOF Then
                snpFeriado.Close()
                Exit Sub
            End If

            locData = DateAdd6("d", 1, locData)
            snpFeriado.Close()

        Loop

    End Sub

    ''' <summary>
    ''' Builds one fixed-width record for LocIntegracaoLotacao(LocContadorInt) and writes it to file
    ''' number 1, which must already be open. Each layout row gives a field code, start column
    ''' (nrColuna), width (nrTamanhoCampo) and type (tpCampo).
    ''' </summary>
    Private Sub MontaLinhaDetalhe()

        Dim locPosicao As Short
        Dim locPosicaoCampoTrabalho As Short
        Dim locContaPosicao As Short


        ' One string slot per character position, 0 to locNrBytesRegistro, rebuilt on each call.
        ReDim LinhaTrabalho(locNrBytesRegistro)

        ' The layout is read from its first row on every call.
        snpFormatacaoArquivo.MoveFirst()

        Do While Not snpFormatacaoArquivo.EOF

            ' Codes below 9000 only produce a value in locCampoTrabalho, laid out after the Select
            ' by tpCampo; codes 9000 and above write their characters directly.
            Select Case snpFormatacaoArquivo("cdCampo").Value
                Case 120
                    locCampoTrabalho = Trim(Str6(LocIntegracaoLotacao(LocContadorInt).cdverba))
                Case 124
                    ' A zero amount skips the rest of the layout and the write, so no record is
                    ' produced for this entry.
                    If LocIntegracaoLotacao(LocContadorInt).vlLotacao = 0 Then GoTo Fim
                    locCampoTrabalho = Trim(Str6(LocIntegracaoLotacao(LocContadorInt).vlLotacao))
                Case 201
                    ' The lotação code becomes the value; being below 9000, it is also laid out by
                    ' tpCampo from nrColuna after the Select.
                    locCampoTrabalho = LocIntegracaoLotacao(LocContadorInt).cdLotacao

                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        If Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicao Then
                            LinhaTrabalho(locPosicaoCampoTrabalho) = " "
                        Else
                            locContaPosicao = locContaPosicao + 1
                            LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locContaPosicao, 1)
                        End If
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next

                Case 9001 ' Data da Integracao

                    ' The processing date is recomputed for each record that carries this field.
                    MontaDataProcessamento()

                    ' LocMascara is reused here, so it loses its earlier mask after a date or time
                    ' field.
                    LocMascara = funTiraMascaraData(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    locData = Format6(locData, LocMascara, 0, 0)

                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value

                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        ' The formatted date is copied left to right over the field width.
                        LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locData, locPosicao, 1)
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next
                Case 9002 ' Hora da Integracao

                    LocMascara = funTiraMascaraHora(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value))
                    locDataGravacao = Format6(Now, LocMascara, 0, 0)
                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value

                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locDataGravacao, locPosicao, 1)
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next

                Case 9003 ' Zeros
                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value

                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoCampoTrabalho) = "0"
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next

                Case 9004 ' Espacos
                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value
                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoCampoTrabalho) = " "
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next

                Case 9006 ' Numero Sequencial
                    ' The counter persists across calls, so each record with this field gets the
                    ' next number.
                    locNumeroSequencial += 1
                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value
                    locCampoTrabalho = Trim(Str6(locNumeroSequencial))
                    locContaPosicao = 0

                    ' Right-aligned with zero padding: a position takes a digit only once the
                    ' remaining width fits the number. E.g. number 7, width 5: positions 1 to 4
                    ' get "0" and position 5 gets "7", giving "00007". A number longer than the
                    ' width keeps its leftmost digits.
                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        If Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicao Then
                            LinhaTrabalho(locPosicaoCampoTrabalho) = "0"
                        Else
                            locContaPosicao = locContaPosicao + 1
                            LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locContaPosicao, 1)
                        End If
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next

                Case 9999 ' Texto Constante

                    locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
                    locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
                    locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value
                    For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                        LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(snpFormatacaoArquivo("dsCampo").Value, locPosicao, 1)
                        locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                    Next
                Case Else
                    ' Any other code is looked up by funBuscaCampo, with a where clause on this
                    ' entry's lotação (apostrophes doubled) and verba.
                    locchave = " where cdLotacao = " & "'" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
                    locchave += " and cdVerba = " & LocIntegracaoLotacao(LocContadorInt).cdverba

                    locCampoTrabalho = funBuscaCampo(snpFormatacaoArquivo("cdCampo").Value, locchave)

            End Select

            ' tpCampo sets the alignment: "A" is left-aligned and space-padded, while "N", "D" and
            ' "H" are right-aligned and zero-padded like the sequence number above.
            If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
                locPosicaoCampoTrabalho = snpFormatacaoArquivo("nrColuna").Value
                Select Case snpFormatacaoArquivo("tpCampo").Value
                    Case "A"
                        For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            ' E.g. "AB" in a width of 4 gives "AB  ", and "ABCDE" gives "ABCD".
                            If locPosicao > Len6(locCampoTrabalho) Then
                                LinhaTrabalho(locPosicaoCampoTrabalho) = " "
                            Else
                                LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locPosicao, 1)
                            End If
                            locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                        Next
                    Case "N"
                        locContaPosicao = 0
                        For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicao Then
                                LinhaTrabalho(locPosicaoCampoTrabalho) = "0"
                            Else
                                locContaPosicao = locContaPosicao + 1
                                LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locContaPosicao, 1)
                            End If
                            locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                        Next
                    Case "D"
                        locContaPosicao = 0
                        For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicao Then
                                LinhaTrabalho(locPosicaoCampoTrabalho) = "0"
                            Else
                                locContaPosicao = locContaPosicao + 1
                                LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locContaPosicao, 1)
                            End If
                            locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                        Next
                    Case "H"
                        locContaPosicao = 0
                        For locPosicao = 1 To snpFormatacaoArquivo("nrTamanhoCampo").Value
                            If Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - locPosicao Then
                                LinhaTrabalho(locPosicaoCampoTrabalho) = "0"
                            Else
                                locContaPosicao = locContaPosicao + 1
                                LinhaTrabalho(locPosicaoCampoTrabalho) = Mid(locCampoTrabalho, locContaPosicao, 1)
                            End If
                            locPosicaoCampoTrabalho = locPosicaoCampoTrabalho + 1
                        Next

                End Select
            End If

            snpFormatacaoArquivo.MoveNext()
        Loop

        LinhaBordero = ""

        ' All slots, position 0 included, are joined into the record text.
        For locPosicao = 0 To locNrBytesRegistro
            LinhaBordero = LinhaBordero & LinhaTrabalho(locPosicao)
        Next


        ' FilePrintLine6 writes the record as one line to file number 1.
        FilePrintLine6(1, LinhaBordero)

' Target of the zero-amount jump, past the write.
Fim:
    End Sub

End Class
