' Writes the expense block of a spreadsheet report. When the movement year is 2007 or later, it
' first prints a total expense row from the accumulated glfTotal values. It then walks the
' snpDespesa recordset and writes a header row whenever the first or second digit of the record's
' two-level code changes. TotalizaNivel1Direta or TotalizaNivel2Direta runs before each new
' header, and ImprimeLinhaTituloXLS runs after it. These calls share class state (the row cursor
' glfLinhaXLS, glfColuna, the accumulators and glfImprimeLinha), so their order matters.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO01

    Private Sub ImprimeDespesaXLS()

        ' Holds the last two-character level code seen. Starting at "00" means a first record
        ' whose code begins with a nonzero digit opens both a level-1 and a level-2 break.
        Dim glfCodigo As VB6FixedString = New VB6FixedString(2)
        glfCodigo.Value = "00"

        ' The total expense row is printed only for movement years of 2007 and later.
        If Year(glbDtMovimento) >= 2007 Then

            ' Imprime Total da Despesa 
            subXLSImprimeCelula("DESPESAS (EXCETO INTRA-ORÇAMENTÁRIAS)(VIII)", glfLinhaXLS, 1, "E", 6, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PADRAO, "", False, 0)
            ' Merges columns 1 to 3 so the label spans the description area.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

            ' Each monetary cell is divided by glfValor before printing. The style is bold only
            ' when glfColuna is 1, which here is whatever value was left from earlier state.
            subXLSImprimeCelula((glfTotalOrcadoIni / CDec(glfValor)), glfLinhaXLS, CShort(4), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalCredAdic / CDec(glfValor)), glfLinhaXLS, CShort(5), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalOrcadoAno / CDec(glfValor)), glfLinhaXLS, CShort(6), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalEmpenhadoBim / CDec(glfValor)), glfLinhaXLS, CShort(7), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalEmpenhadoAno / CDec(glfValor)), glfLinhaXLS, CShort(8), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalLiquidadoBim / CDec(glfValor)), glfLinhaXLS, CShort(9), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            subXLSImprimeCelula((glfTotalLiquidadoAno / CDec(glfValor)), glfLinhaXLS, CShort(10), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            ' In month 12 an extra column 11 carries glfTotalNaoProcessado, which pushes the
            ' percentage and balance to columns 12 and 13. In other months they use columns 11 and
            ' 12.
            If Val(glfDtMesFinal) = 12 Then
                subXLSImprimeCelula((glfTotalNaoProcessado / CDec(glfValor)), glfLinhaXLS, CShort(11), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    ' The guard avoids dividing by zero. Example: budgeted 1000, settled 600 and
                    ' 100 not processed gives 70%, and the balance on the next line is 300.
                    glfPercen = ((glfTotalLiquidadoAno + glfTotalNaoProcessado) / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, CShort(12), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0)
                glfVlCalculo = glfTotalOrcadoAno - (glfTotalLiquidadoAno + glfTotalNaoProcessado)
                subXLSImprimeCelula((glfVlCalculo / CDec(glfValor)), glfLinhaXLS, CShort(13), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            Else
                glfPercen = 0
                If glfTotalOrcadoAno <> 0 Then
                    ' Example: budgeted 1000 and settled 600 gives 60%, leaving a balance of 400.
                    glfPercen = (glfTotalLiquidadoAno / glfTotalOrcadoAno) * 100
                End If
                subXLSImprimeCelula(glfPercen, glfLinhaXLS, CShort(11), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PERCENTUAL, "", False, 0)
                glfVlCalculo = glfTotalOrcadoAno - glfTotalLiquidadoAno
                subXLSImprimeCelula((glfVlCalculo / CDec(glfValor)), glfLinhaXLS, CShort(12), "D", glfFonteXLS, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", CType(glfMascaraXLS, XL_FORMATO), "", False, 0)
            End If

            ' Advances the row first, so the borders below apply to the row just written
            ' (glfLinhaXLS - 1), from column 3 up to the last value column.
            Call subXLSPulaLinha(1, glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS - 1, CShort(3), glfLinhaXLS - 1, CShort(If(Val(glfDtMesFinal) = 12, 13, 12)), XL_BORDAEXTERNA.XL_SEM_BORDA, 0, 0, XL_BORDAINTERNA.XL_SEM_BORDA, -4138, 0, enuIndiceCores.Automatico, enuIndiceCores.Automatico)
            ' Computes the page index of the current row and of the row three ahead, using
            ' glbnrLinhasPorPagina rows per page.
            glfLinhaAtualXLS = Int(glfLinhaXLS / glbnrLinhasPorPagina)
            glfLinhaProxXLS = Int((glfLinhaXLS + 3) / glbnrLinhasPorPagina)
        End If

        Do While Not snpDespesa.EOF

            ' Cancellation is checked once per record. Leaving here sets glfCancelado and writes
            ' nothing further.
            If glbRelatorioCancelado Then
                glfCancelado = True
                Exit Sub
            End If

            ' Zera todas as variaveis de totalização;
            glfVlOrcadoIni = 0 : glfVlOrcadoAno = 0 : glfVlEmpenhadoBim = 0 : glfVlEmpenhadoAno = 0 : glfVlLiquidadoBim = 0 : glfVlLiquidadoAno = 0
            ' The per-record values are cleared on every pass, including the R-suffixed set, so
            ' nothing carries over from the previous record.
            glfVlNaoProcessado = 0 : glfVlCalculo = 0 : glfPercen = 0 : glfVlOrcadoIniR = 0 : glfVlOrcadoAnoR = 0 : glfVlEmpenhadoBimR = 0
            glfVlEmpenhadoAnoR = 0 : glfVlLiquidadoBimR = 0 : glfVlLiquidadoAnoR = 0

            ' Alimenta as variveis com o resultado da SQL  
            glfNivel = snpDespesa("Nivel1").Value & snpDespesa("Nivel2").Value

            ' Quebra Nivel1: CATEGORIA ECONÔMICA 
            If Mid(CStr(glfNivel), 1, 1) <> Mid(glfCodigo.Value, 1, 1) Then

                ' Column 1 also makes the style expressions choose the bold variant.
                glfColuna = 1

                ' Totals for the group being closed are written before the new category header.
                TotalizaNivel1Direta()

                If snpDespesa("Nivel1").Value = 9 Then

                    subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PADRAO, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)

                Else
                    subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PADRAO, "", False, 0)
                    subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 3, 0, False)
                End If

                Call ImprimeLinhaTituloXLS()

                ' Example: code "31" after "00" sets this to "30", so the level-2 test below still
                ' fires because "1" differs from "0".
                glfCodigo.Value = Mid(CStr(glfNivel), 1, 1) & "0"

                ' A category whose Nivel1 is 9 ends the loop after its label and title rows, so no
                ' level-2 rows or later records are written.
                If snpDespesa("Nivel1").Value = 9 Then
                    Exit Do
                End If

            End If

            ' Quebra Nivel2: 
            If Mid(CStr(glfNivel), 2, 1) <> Mid(glfCodigo.Value, 2, 1) Then

                ' Column 2 selects the non-bold style and indents the label one column.
                glfColuna = 2

                ' Closes the previous level-2 group before its replacement header is written.
                TotalizaNivel2Direta()

                subXLSImprimeCelula(snpDespesa("dsCatEconomica"), glfLinhaXLS, glfColuna, "E", 6, If(glfColuna = 1, XL_ESTILO.XL_ESTILO_NUMERO_NEGRITO_BORDA, XL_ESTILO.XL_ESTILO_NUMERO_BORDA), "", enuIndiceCores.Automatico, enuIndiceCores.Automatico, "", XL_FORMATO.XL_FORMATO_PADRAO, "", False, 0)
                ' Merges only columns 2 to 3, since column 1 stays empty for indentation.
                subXLSAgrupaCelulas(glfLinhaXLS, 2, glfLinhaXLS, 3, 0, False)

                Call ImprimeLinhaTituloXLS()

                ' Example: after "30", the code "31" stores "31", so a later "32" breaks only at
                ' level 2.
                glfCodigo.Value = Mid(CStr(glfNivel), 1, 2)

                If Mid(CStr(glfNivel), 1, 2) = "46" Then
                End If
            End If

            ' The cursor advances before the print-line check, so it moves on whether or not a row
            ' is emitted.
            snpDespesa.MoveNext()

            ' glfImprimeLinha is not set in this method. When it is nonzero on entry to this step,
            ' the row advances and gets borders.
            If glfImprimeLinha Then
                subXLSPulaLinha(1, glfLinhaXLS)
                ' The last bordered column is 13 only when the year is 2007 or later and the final
                ' month is 12, which matches the extra column used in the total row.
                Call subXLSPoeBordas(glfLinhaXLS - 1, CShort(3), glfLinhaXLS - 1, CShort(If(Year(glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12, 13, 12)), XL_BORDAEXTERNA.XL_SEM_BORDA, 0, 0, XL_BORDAINTERNA.XL_SEM_BORDA, -4138, 0, enuIndiceCores.Automatico, enuIndiceCores.Automatico)
            End If

            ' Cleared on every pass, so a row is added only when glfImprimeLinha has been set
            ' again before the next check.
            glfImprimeLinha = 0


        Loop

    End Sub

End Class
