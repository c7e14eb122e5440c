' Builds the revenue rows of a spreadsheet report. For each row it loads a record's amounts into
' shared module-level totals, then writes the description, value, percentage and balance cells at
' the current row. subReceita works on the revenue container alone. subReceitaEReceitaIndireta
' walks that container together with the indirect-revenue container, merging two code-ordered
' lists. Every row follows the same order: position the level, load the amounts, apply any
' correction, add the intra amounts, then print, because the printing routines read only the
' shared loc* totals.
Imports SULibrary
Imports SULibrary.Rotinas
Imports SULibrary.Utils
Imports VBLibrary
Partial Public Module modAnexo12

    'RECEITAS
    Dim glfReceita As clsContainer

    'Planilha


    Private Sub subImprimeSaldoReceita()
        ' There are two layouts. With percentages, the balances go in columns 8 and 10 and the
        ' bordered block ends at column 11. Without them, a single balance goes in column 7 and
        ' the block ends at column 8. Each amount is net of its R-suffixed counterpart and is
        ' divided by locValor before printing.
        If glfPercentual Then
            'Arrecadada / Prevista Ano / R /----------
            locVlCalculo = locVlArrecadadoAno - locVlArrecadadoAnoR
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 8, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
            'Arrecadada / ADA - (Arr. Superavit / Prev. Adic. Ano) - R /------
            locVlCalculo = (locVlArrecadadoAno - locVlArrecadadoAnoR) - (locVlPrevisaoAno - locVlPrevisaoAnoR)
            ' For example, annual collected 1000 with R 100 and annual forecast 900 with R 50
            ' gives (1000 - 100) - (900 - 50) = 50, which is then divided by locValor.
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 10, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
            ' Borders are drawn only while indirect revenues remain. The merge clears the flag
            ' after printing, so the row that exhausts the indirect container still gets its
            ' borders.
            If locPossuiReceitasIndiretas <> 0 Then
                ' A thin inner border goes on the previous row from column 3, and a thick outer
                ' border goes around the current row from column 1.
                subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 11, 0, 0, 0, XL_BORDAINTERNA.xlbiFina, 2, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 11, XL_BORDAEXTERNA.xlbeGrossa, 2, 0, 0, 0, 0, 0, 0)
            End If
        Else
            'Bimestre Anterior / Arrecadado Bim. Anterior / R) /
            locVlCalculo = (locVlArrecadadoBim - locVlArrecadadoBimR) - (locVlPrevisaoAno - locVlPrevisaoAnoR)
            ' The previous-bimester collection is set against the annual forecast, both net of R.
            ' For example, (400 - 0) - (900 - 50) gives -450.
            subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 7, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
            If locPossuiReceitasIndiretas <> 0 Then
                subXLSPoeBordas(locLinhaXLS - 1, 3, locLinhaXLS - 1, 8, 0, 0, 0, XL_BORDAINTERNA.xlbiFina, 2, 0, 0, 0)
                subXLSPoeBordas(locLinhaXLS, 1, locLinhaXLS, 8, XL_BORDAEXTERNA.xlbeGrossa, 2, 0, 0, 0, 0, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With parSomaValores False, the four totals are overwritten from the record. With True, they
    ''' are added to, so when two records are combined the overwrite call must come first. Null
    ''' fields count as zero in both forms.
    ''' </summary>
    Private Sub subSomaValorReceita(ByVal parContainer As clsContainer, Optional ByVal parSomaValores As Boolean = False)
        If parSomaValores Then
            locVlPrevisaoIni = locVlPrevisaoIni + If(IsNull(parContainer.FieldByName("vlPrevisaoInicial").AsCurrency), 0, parContainer.FieldByName("vlPrevisaoInicial").AsCurrency)
            locVlPrevisaoAno = locVlPrevisaoAno + If(IsNull(parContainer.FieldByName("vlPrevistaAno").AsCurrency), 0, parContainer.FieldByName("vlPrevistaAno").AsCurrency)
            locVlArrecadadoBim = locVlArrecadadoBim + If(IsNull(parContainer.FieldByName("vlArrecadadoBim").AsCurrency), 0, parContainer.FieldByName("vlArrecadadoBim").AsCurrency)
            locVlArrecadadoAno = locVlArrecadadoAno + If(IsNull(parContainer.FieldByName("vlArrecadadoAno").AsCurrency), 0, parContainer.FieldByName("vlArrecadadoAno").AsCurrency)
        Else
            locVlPrevisaoIni = If(IsNull(parContainer.FieldByName("vlPrevisaoInicial").AsCurrency), 0, parContainer.FieldByName("vlPrevisaoInicial").AsCurrency)
            locVlPrevisaoAno = If(IsNull(parContainer.FieldByName("vlPrevistaAno").AsCurrency), 0, parContainer.FieldByName("vlPrevistaAno").AsCurrency)
            locVlArrecadadoBim = If(IsNull(parContainer.FieldByName("vlArrecadadoBim").AsCurrency), 0, parContainer.FieldByName("vlArrecadadoBim").AsCurrency)
            locVlArrecadadoAno = If(IsNull(parContainer.FieldByName("vlArrecadadoAno").AsCurrency), 0, parContainer.FieldByName("vlArrecadadoAno").AsCurrency)
        End If
    End Sub

    Private Sub subImprimeDescricaoReceita(ByVal parContainer As clsContainer)
        'INDENTANDO A DESCRICAO DE ACORDO COM O SEU NIVEL
        If parContainer.FieldByName("Nivel1").AsInteger = 1 And parContainer.FieldByName("Nivel2").AsInteger = 0 Then
            subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & parContainer.FieldByName("dsCatEconomica").AsString & funCalculaIndice(False, 0), _
                                locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
        ElseIf parContainer.FieldByName("Nivel1").AsInteger = 2 And parContainer.FieldByName("Nivel2").AsInteger = 0 Then
            subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & parContainer.FieldByName("dsCatEconomica").AsString & funCalculaIndice(False, 0), _
                                locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
        ElseIf parContainer.FieldByName("Nivel1").AsInteger = 9 And parContainer.FieldByName("Nivel2").AsInteger = 9 And parContainer.FieldByName("Nivel3").AsInteger = 9 Then
            subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & "Recursos Arrecadados em Exercícios Anteriores" & funCalculaIndice(False, 0), _
                                locLinhaXLS, 1, "E", locFonteXLS, 1, "", 0, 0, "", 0, "", False, 0)
        Else
            ' Deeper levels are prefixed with the level break only when printing from column 2 or
            ' when glfUtilizaContainer is set.
            If locColuna = 2 Or glfUtilizaContainer Then
                subXLSImprimeCelula(funQuebraNivel(glfNivelImpressao) & parContainer.FieldByName("dsCatEconomica").AsString, _
                                    locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", 0, "", False, 0)
            Else
                ' Otherwise the text is printed unprefixed, and the print level is passed as the
                ' final argument with "J" in place of the prefix.
                subXLSImprimeCelula(parContainer.FieldByName("dsCatEconomica").AsString, _
                                    locLinhaXLS, locColuna, "E", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "J", 0, "", False, glfNivelImpressao)
            End If
        End If
    End Sub

    Private Sub subValorReceitaCorrecao(ByVal parExisteReceitaCorrecao As Boolean)
        ' The correction cursor advances only when its three levels match the current revenue
        ' record, so its rows must follow the same level order as glfReceita. This must run after
        ' subSomaValorReceita, because the overwrite form would erase the deduction from
        ' locVlPrevisaoIni.
        If parExisteReceitaCorrecao AndAlso Not snpReceitaCorrecao.EOF Then
            If glfReceita.FieldByName("Nivel1").AsInteger = snpReceitaCorrecao.Item("Nivel1").Value And _
               glfReceita.FieldByName("Nivel2").AsInteger = snpReceitaCorrecao.Item("Nivel2").Value And _
               glfReceita.FieldByName("Nivel3").AsInteger = snpReceitaCorrecao.Item("Nivel3").Value Then
                locVlPrevisaoIni = locVlPrevisaoIni - If(IsNull(snpReceitaCorrecao.Item("vlCorrecao").Value), 0, snpReceitaCorrecao.Item("vlCorrecao").Value)
                snpReceitaCorrecao.MoveNext()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the initial forecast, the updated annual forecast and the bimester collection into
    ''' columns 4, 5 and 6, each net of R and scaled by locValor.
    ''' </summary>
    Private Sub subImprimeValorReceita()
        'Prevista Ano / Inicial / R
        locVlCalculo = locVlPrevisaoIni - locVlPrevisaoIniR
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 4, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
        'Prevista Ano / ADA / R
        locVlCalculo = locVlPrevisaoAno - locVlPrevisaoAnoR
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 5, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
        'Bimestre Anterior / Arrecadado Bim. Anterior / R
        locVlCalculo = locVlArrecadadoBim - locVlArrecadadoBimR
        subXLSImprimeCelula(locVlCalculo / locValor, locLinhaXLS, 6, "D", locFonteXLS, If(locColuna = 1, 1, 0), "", 0, 0, "", locMascaraXLS, "", False, 0)
    End Sub

    Private Sub subReceitaEReceitaIndireta()
        Dim locCodigo As String, locCodIndireto As String
        ' The codes are the three levels concatenated as strings and compared as text. For
        ' example, "110" against "120" takes the lower branch, which prints the revenue alone and
        ' advances only glfReceita.
        locCodigo = glfReceita.FieldByName("Nivel1").AsString & glfReceita.FieldByName("Nivel2").AsString & glfReceita.FieldByName("Nivel3").AsString
        locCodIndireto = glfReceitaIndireta.FieldByName("Nivel1").AsString & glfReceitaIndireta.FieldByName("Nivel2").AsString & glfReceitaIndireta.FieldByName("Nivel3").AsString
        If locCodigo = locCodIndireto Then 'IGUAIS
            ' When the codes are equal, both records collapse into one row.
            Call SubPosicaoImpressaoDosNiveis(glfReceita)
            Call subSomaValorReceita(glfReceita)
            ' The revenue amounts are loaded first, overwriting the totals, and the indirect
            ' amounts are then added on top. Reversing these two calls would discard the revenue
            ' values.
            Call subSomaValorReceita(glfReceitaIndireta, True)
            Call subImprimeDescricaoReceita(glfReceita)
            ' The description cells are merged from the current column through column 3.
            subXLSAgrupaCelulas(locLinhaXLS, locColuna, locLinhaXLS, 3, 0, False)
            Call subValorReceitaCorrecao(glfExisteReceitaCorrecao)
            Call subSomarReceitasIntra()
            Call subImprimeValorReceita()
            Call subImprimePercentualReceita()
            Call subImprimeSaldoReceita()

            ' Both cursors advance so the next call compares the following pair.
            glfReceitaIndireta.MoveNext()
            glfReceita.MoveNext()

            If glfReceitaIndireta.EOF Then
                locPossuiReceitasIndiretas = 0
            End If
        ElseIf locCodigo < locCodIndireto Then 'LEI em INDIRETA
            ' The revenue code sorts first, so it is printed alone with its correction, and the
            ' indirect record waits for the next comparison.
            Call SubPosicaoImpressaoDosNiveis(glfReceita)
            Call subSomaValorReceita(glfReceita)
            Call subImprimeDescricaoReceita(glfReceita)
            Call subValorReceitaCorrecao(glfExisteReceitaCorrecao)
            Call subSomarReceitasIntra()
            Call subImprimeValorReceita()
            Call subImprimePercentualReceita()
            Call subImprimeSaldoReceita()
            glfReceita.MoveNext()
        ElseIf locCodigo > locCodIndireto Then 'LEI em INDIRETA
            ' The indirect code sorts first. Its row is printed from the indirect record alone,
            ' and no correction is applied because the correction cursor is matched against
            ' glfReceita.
            Call SubPosicaoImpressaoDosNiveis(glfReceitaIndireta)
            Call subSomaValorReceita(glfReceitaIndireta)
            Call subImprimeDescricaoReceita(glfReceitaIndireta)
            subXLSAgrupaCelulas(locLinhaXLS, locColuna, locLinhaXLS, 3, 0, False)
            Call subSomarReceitasIntra()
            Call subImprimeValorReceita()
            Call subImprimePercentualReceita()
            Call subImprimeSaldoReceita()

            glfReceitaIndireta.MoveNext()

            ' Once the indirect list is exhausted, clearing the flag stops the border drawing in
            ' subImprimeSaldoReceita.
            If glfReceitaIndireta.EOF Then
                locPossuiReceitasIndiretas = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints one revenue row with no indirect counterpart, following the same load, correct, add
    ''' intra and print sequence as the merge, then advances the revenue cursor.
    ''' </summary>
    Private Sub subReceita()
        Call SubPosicaoImpressaoDosNiveis(glfReceita)
        Call subSomaValorReceita(glfReceita)
        Call subValorReceitaCorrecao(glfExisteReceitaCorrecao)
        Call subImprimeDescricaoReceita(glfReceita)
        Call subSomarReceitasIntra()
        Call subImprimeValorReceita()
        Call subImprimePercentualReceita()
        Call subImprimeSaldoReceita()
        glfReceita.MoveNext()
    End Sub
End Module
