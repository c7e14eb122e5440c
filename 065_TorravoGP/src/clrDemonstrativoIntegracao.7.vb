' Prints per-level totals for a 132-column report, resets the level totals table from the current
' break row, computes a processing date pushed past weekends and holidays, and writes one
' fixed-width detail record of an integration file. Totals and resets share locTabNiveis, whose
' entry for a level must be loaded by Inicializar_Array_De_Niveis and have reglidos counted before
' Imprimir_Totais_Por_Nivel prints it. MontaLinhaDetalhe walks the layout rows in
' snpFormatacaoArquivo and fills LinhaTrabalho for the entry LocIntegracaoLotacao(LocContadorInt).
' LocContadorInt is a class field that Imprimir_Totais_Por_Nivel also uses as its loop counter.
Imports SULibrary
Imports VBLibrary
Partial Public Class clrDemonstrativoIntegracao
Inherits SUControlador

''' <summary>
''' Prints the total lines for one break level, but only if the level is within nrNivelTotalizacao
''' and at least one record was counted into it.
''' </summary>
Private Sub Imprimir_Totais_Por_Nivel(Nivel As Short)
    Dim LinhaImprimir As String
    LinhaImprimir = ""
    If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
        If locTabNiveis(Nivel).reglidos <> 0 Then
            ' -1 is VB True, so this asks for a page skip when the current break level is at or
            ' above the skip threshold and no skip has happened yet.
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not (glbSaltouPagina) Then
                LocSaltarPagina = -1
            End If
            locImprimeCabecalho = -1
            ' The blank separator line is printed at most once, because the flag is cleared right
            ' after.
            If locImprimeTotal Then
                supImprimeLinha("", "")
                locImprimeTotal = 0
            End If
            LinhaImprimir = Space(132)
            ' The label is padded with dots and cut to 38 characters at column 2, so long names
            ' are truncated rather than pushed into the value columns.
            supMontaLinha(LinhaImprimir, Left("Total " & locTabNiveis(Nivel).nome & " " & VB6Methods.String6(38, "."), 38), 38, "E", 2)
            ' The previous-period value goes right-aligned in 16 characters at column 100, and the
            ' current value at column 117.
            supMontaLinha(LinhaImprimir, (VB6Methods.Format6(locTabNiveis(Nivel).ValAnt, "#########,##0.00", 0, 0)), 16, "D", 100)
            supMontaLinha(LinhaImprimir, (VB6Methods.Format6(locTabNiveis(Nivel).ValAtu, "#########,##0.00", 0, 0)), 16, "D", 117)
            supImprimeLinha(LinhaImprimir, "")
            ' Walks the second dimension of LocTipoObrigacao, where row 2 holds the label and row
            ' 3 the base index into Valor. The shared field LocContadorInt is overwritten here.
            For LocContadorInt = 1 To VB6ArrayMethods.UBound6(LocTipoObrigacao, 2)

                ' Valor(k) prints under the column-100 heading and Valor(k+1) under column 117,
                ' and only one of them is printed. For example, with k=3, Valor(3)=0 and
                ' Valor(4)=50, the line shows 50 at column 117. When both are zero, no line is
                ' printed.
                If locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt))) > 0 Then
                    supMontaLinha(LinhaImprimir, LocTipoObrigacao(2, LocContadorInt) & " " & VB6Methods.String6(7, "."), 38, "E", 2)
                    supMontaLinha(LinhaImprimir, (VB6Methods.Format6(locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt))), "#########,##0.00", 0, 0)), 16, "D", 100)
                    supImprimeLinha(LinhaImprimir, "")
                Else
                    If locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1) > 0 Then
                        supMontaLinha(LinhaImprimir, LocTipoObrigacao(2, LocContadorInt) & " " & VB6Methods.String6(7, "."), 38, "E", 2)
                        supMontaLinha(LinhaImprimir, (VB6Methods.Format6(locTabNiveis(Nivel).Valor(Val(LocTipoObrigacao(3, LocContadorInt)) + 1), "#########,##0.00", 0, 0)), 16, "D", 117)
                        supImprimeLinha(LinhaImprimir, "")
                    End If
                End If
            Next LocContadorInt
            locImprimeCabecalho = -1
        End If
    End If
End Sub

''' <summary>
''' Resets one level entry. A nonzero ZeraNivel blanks its identity, and otherwise the identity
''' comes from the current snpControleQuebra row. The totals are zeroed in both cases.
''' </summary>
Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
    If ZeraNivel Then
        locTabNiveis(Nivel).Nivel = 0
        locTabNiveis(Nivel).cdLotacao = ""
        locTabNiveis(Nivel).nome = ""
    Else
        locTabNiveis(Nivel).Nivel = Nivel
        locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
        ' The displayed name is the masked cdLotacao followed by "-" and nmLotacao.
        locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), CStr(LocMascara)) & "-" & snpControleQuebra("nmLotacao").Value
    End If
    locTabNiveis(Nivel).ValAnt = 0
    locTabNiveis(Nivel).ValAtu = 0
    ' Only indices 1 to 18 are cleared, so every index read from LocTipoObrigacao row 3, plus one,
    ' must fall in that range.
    For Flag As Short = 1 To 18
        locTabNiveis(Nivel).Valor(Flag) = 0
    Next Flag
    ' With reglidos at zero, Imprimir_Totais_Por_Nivel skips this level until records are counted
    ' again.
    locTabNiveis(Nivel).reglidos = 0
End Sub

''' <summary>
''' Sets locData to today plus locNrDiasUteis days, then moves it forward off Saturdays, Sundays and
''' dates found in the Feriado table.
''' </summary>
Private Sub MontaDataProcessamento()

    locData = Now
    locData = VB6Methods.Format6(locData, "dd/mm/yyyy", 0, 0)
    ' The offset is added as calendar days in one step, and only the resulting date is adjusted.
    locData = VB6VariantMethods.DateAdd6("d", locNrDiasUteis, locData)

    Do While True

        ' Saturday jumps 2 days and Sunday 1 day, so both land on Monday.
        Select Case VB6Support.Weekday6(locData, 1)
        Case vbSunday
            locData = VB6VariantMethods.DateAdd6("d", 1, locData)
        Case vbSaturday
            locData = VB6VariantMethods.DateAdd6("d", 2, locData)
        End Select

        ' The formatted date is concatenated straight into the query. If the recordset cannot be
        ' created, the sub exits and leaves locData as it stands.
        If Not supCreateRecordset("SELECT dtFeriado FROM Feriado WHERE dtFeriado = " & locData, 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpFeriado) Then
            Exit Sub
        End If

        ' No matching row ends the search. A holiday advances one day and loops back, so the
        ' weekend check runs again. For example, a Friday holiday becomes Saturday, then Monday.
        If snpFeriado.EOF Then
            snpFeriado.Close()
            Exit Do
        End If

        'Encontrou feriado.
        locData = VB6VariantMethods.DateAdd6("d", 1, locData)
        snpFeriado.Close()
    Loop
End Sub
''' <summary>
''' Builds one record from the layout rows, where each row places one field at nrColuna with width
''' nrTamanhoCampo, and appends it to file number 1.
''' </summary>
Private Sub MontaLinhaDetalhe()

    Dim locValor As String
    Dim locPosAtualLinha As Short
    Dim ContadorBytes As Short
    Dim locPosAtualRegistro As Short
    ' Positions 0 through locNrBytesRegistro exist, and nrColuna values index this array directly.
    ReDim LinhaTrabalho(locNrBytesRegistro)

    snpFormatacaoArquivo.MoveFirst()

    Do While Not snpFormatacaoArquivo.EOF

        Select Case snpFormatacaoArquivo("cdCampo").Value
        Case 120
            locCampoTrabalho = Trim$(VB6Methods.Str6(LocIntegracaoLotacao(LocContadorInt).cdVerba))
        Case 124
            ' A zero amount abandons the record with nothing written. A 9006 field earlier in the
            ' layout will already have advanced locNumeroSequencial.
            If LocIntegracaoLotacao(LocContadorInt).vlLotacao = 0 Then
                Exit Sub
            End If
            locCampoTrabalho = Trim$(VB6Methods.Str6(LocIntegracaoLotacao(LocContadorInt).vlLotacao))
        ' This loop writes from the current position, but because 201 is below 9000 the type block
        ' further down writes the value again starting at nrColuna.
        Case 201
            locCampoTrabalho = LocIntegracaoLotacao(LocContadorInt).cdLotacao
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - ContadorBytes Then
                    LinhaTrabalho(locPosAtualRegistro) = " "
                Else
                    locPosAtualLinha = locPosAtualLinha + 1
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, locPosAtualLinha, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1

            Next ContadorBytes

        ' 9001 writes the processing date computed by MontaDataProcessamento, in the layout's
        ' mask, character by character.
        Case 9001
            MontaDataProcessamento()
            LocMascara = funTiraMascaraData(CStr(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value)))
            locData = VB6Methods.Format6(locData, LocMascara, 0, 0)
            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                LinhaTrabalho(locPosAtualRegistro) = Mid$(locData, ContadorBytes, 1)
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        ' 9002 writes the current time, formatted with the layout's mask.
        Case 9002
            LocMascara = funTiraMascaraHora(CStr(UCase(snpFormatacaoArquivo("dsMascaraCampo").Value)))
            locDataGravacao = VB6Methods.Format6(Now, LocMascara, 0, 0)
            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                LinhaTrabalho(locPosAtualRegistro) = Mid$(locDataGravacao, ContadorBytes, 1)
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        ' 9003 fills the field with zeros and 9004 fills it with spaces.
        Case 9003

            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                LinhaTrabalho(locPosAtualRegistro) = "0"
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        Case 9004
            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                LinhaTrabalho(locPosAtualRegistro) = " "
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes

        Case 9006
            ' The counter lives in the class, so each record that reaches this field gets the next
            ' number, zero-padded on the left. For example, 7 in a 6-wide field becomes "000007".
            locNumeroSequencial += 1
            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            locCampoTrabalho = Trim$(VB6Methods.Str6(locNumeroSequencial))
            locPosAtualLinha = 0
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - ContadorBytes Then
                    LinhaTrabalho(locPosAtualRegistro) = "0"
                Else
                    locPosAtualLinha = locPosAtualLinha + 1
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, locPosAtualLinha, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1

            Next ContadorBytes
        ' The characters written come from dsCampo as stored, one per position up to the field
        ' width.
        Case 9999
            locCampoTrabalho = Trim(UCase(snpFormatacaoArquivo("dsCampo").Value))
            'Tira acentuação do asciiTXT
            locCampoTrabalho = funTiraAcentuacao(locCampoTrabalho)
            locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                LinhaTrabalho(locPosAtualRegistro) = Mid$(CStr(snpFormatacaoArquivo("dsCampo").Value), ContadorBytes, 1)
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        Case Else
            'Buscar Campo
            locchave = " WHERE cdLotacao = '" & Replace(LocIntegracaoLotacao(LocContadorInt).cdLotacao, "'", "''") & "'"
            locchave += "  AND cdVerba   = " & CStr(LocIntegracaoLotacao(LocContadorInt).cdVerba)
            locCampoTrabalho = funBuscaCampo(CShort(snpFormatacaoArquivo("cdCampo").Value), locchave)
    End Select

    '   Move para a linha
    '   Se o código_movimento for maior que 9000 não é trabalho
    If snpFormatacaoArquivo("cdCampo").Value < 9000 Then
        ' Codes below 9000 are data fields and are laid out according to tpCampo.
        locPosAtualRegistro = CShort(snpFormatacaoArquivo("nrColuna").Value)
        Select Case snpFormatacaoArquivo("tpCampo").Value
        ' Alphanumeric fields are left-aligned and space-padded, and a value longer than the width
        ' keeps only its first characters.
        Case "A"
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If ContadorBytes > VB6Methods.Len6(locCampoTrabalho) Then
                    LinhaTrabalho(locPosAtualRegistro) = " "
                Else
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, ContadorBytes, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        ' Numeric fields are right-aligned with leading zeros. For example, "42" in width 5 gives
        ' "00042". A longer value keeps its leftmost characters, so "12345" in width 3 gives
        ' "123".
        Case "N"
            locPosAtualLinha = 0
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - ContadorBytes Then
                    LinhaTrabalho(locPosAtualRegistro) = "0"
                Else
                    locPosAtualLinha = locPosAtualLinha + 1
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, locPosAtualLinha, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        ' Date fields use the same right-aligned, zero-padded rule as numeric fields.
        Case "D"
            locPosAtualLinha = 0
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - ContadorBytes Then
                    LinhaTrabalho(locPosAtualRegistro) = "0"
                Else
                    locPosAtualLinha = locPosAtualLinha + 1
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, locPosAtualLinha, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        ' Hour fields use the same right-aligned, zero-padded rule as numeric fields.
        Case "H"
            locPosAtualLinha = 0
            For ContadorBytes = 1 To CShort(snpFormatacaoArquivo("nrTamanhoCampo").Value)
                If VB6Methods.Len6(locCampoTrabalho) - 1 < snpFormatacaoArquivo("nrTamanhoCampo").Value - ContadorBytes Then
                    LinhaTrabalho(locPosAtualRegistro) = "0"
                Else
                    locPosAtualLinha = locPosAtualLinha + 1
                    LinhaTrabalho(locPosAtualRegistro) = Mid$(locCampoTrabalho, locPosAtualLinha, 1)
                End If
                locPosAtualRegistro = locPosAtualRegistro + 1
            Next ContadorBytes
        End Select
    End If
    snpFormatacaoArquivo.MoveNext()
Loop

' Joins positions 0 through locNrBytesRegistro into the final line.
LinhaBordero = ""
For locPosAtualLinha = 0 To CShort(locNrBytesRegistro)
    LinhaBordero = LinhaBordero & LinhaTrabalho(locPosAtualLinha)
Next locPosAtualLinha

' Writes to file number 1, which must already be open for output.
VB6FileMethods.FilePrintLine6(1, LinhaBordero)

End Sub
End Class
