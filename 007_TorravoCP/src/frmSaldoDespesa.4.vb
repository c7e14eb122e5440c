' Builds the printed expense-balance report one 132-column text line at a time. Each line is reset
' to spaces, filled through supMontaLinha with a text, a width, an "E" or "D" flag and a start
' column, then passed to supImprimeLinha. When the expense code typed is 99999 the identifying
' fields come from snpUniaoDespesas, otherwise from snpDespesa, while locTipoDespesa and the
' optOpcao buttons choose which fields describe the account. Every amount is read from
' clsSaldoDespesa, so both recordsets must sit on the wanted row and clsSaldoDespesa must already
' hold its figures before the routine runs. locTipoDotacao is written while the account line is
' built and read again in the balance section, so the sections must keep their order.
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT

Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Prints the heading block (UG, account, órgão, unit, department, functional, project, nature,
    ''' source) and then the balance lines, reading only form controls, module globals, the two
    ''' recordsets and clsSaldoDespesa; besides printing it leaves values in locLinha, locString and
    ''' locTipoDotacao.
    ''' </summary>
    Private Sub MontaLinhasImpressao()

        locLinha = String6(132, " ")
        ' The Unidade Gestora heading is printed only for codes below 9998, so 9998, 9999 and
        ' higher skip it; Val of an empty or non-numeric mask gives 0, which still prints it.
        If Val(mskcdUG.Text) < 9998 Then
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
            ' The 16-character label starts at column 2 and so ends at 17, leaving the 50-wide
            ' description at column 19 one space clear.
            supMontaLinha(locLinha, funBuscaUG(mskcdUG.Text, False, ""), 50, "E", 19)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If

        supMontaLinha(locLinha, "Conta................. = ", 26, "D", 10)
        ' This test goes through Val while every later section compares the mask text with
        ' "99999", so the account line follows the numeric value and the remaining sections follow
        ' the exact text.
        If Val(mskCdDespesa.Text) <> 99999 Then
            ' A locTipoDespesa of 0 prints the account with its allocation type and link code; any
            ' other value prints it as a desdobramento and names its principal account at column
            ' 109.
            If locTipoDespesa = 0 Then
                supMontaLinha(locLinha, CStr(snpDespesa("cdDespesa").Value), 5, "D", 37)
                ' Kept because the balance section picks the Dotação Inicial, Crédito Especial or
                ' Crédito Extraordinário label from it; the desdobramento branch below leaves it
                ' as it was.
                locTipoDotacao = snpDespesa("idTipoDotacao").Value
                supMontaLinha(locLinha, fugBuscaTipoDotacao(snpDespesa("idTipoDotacao").Value, 3), 31, "E", 50)
                ' The link code takes the single column 83 and its description the 9 columns from
                ' 85.
                supMontaLinha(locLinha, CStr(snpDespesa("idTipoVinculo").Value), 1, "D", 83)
                supMontaLinha(locLinha, funMontaTpRecurso(snpDespesa("idTipoVinculo").Value), 9, "E", 85)
            Else
                supMontaLinha(locLinha, CStr(snpDespesa("cdDespesaSecundaria").Value), 5, "D", 37)
                supMontaLinha(locLinha, "Desdobramento da Despesa", 24, "E", 50)
                supMontaLinha(locLinha, "Despesa Principal:", 18, "E", 90)
                supMontaLinha(locLinha, CStr(snpDespesa("cdDespesa").Value), 5, "D", 109)
            End If
        ElseIf CType(optOpcao(0), VBLibrary.VB6OptionButton).Value Or CType(optOpcao(2), VBLibrary.VB6OptionButton).Value Then
            ' For the 99999 code, options 0 and 2 read the account from cdDespesa of the combined
            ' recordset.
            supMontaLinha(locLinha, CStr(snpUniaoDespesas("cdDespesa").Value), 5, "D", 37)
            ' An idTipoDotacao of 99 marks a desdobramento row: the caption replaces the
            ' allocation type and locTipoDotacao keeps whatever value it already held.
            If snpUniaoDespesas("idTipoDotacao").Value = 99 Then
                supMontaLinha(locLinha, "Desdobramento da Despesa", 24, "E", 50)
            Else
                locTipoDotacao = snpUniaoDespesas("idTipoDotacao").Value
                supMontaLinha(locLinha, fugBuscaTipoDotacao(snpUniaoDespesas("idTipoDotacao").Value, 3), 31, "E", 50)
                supMontaLinha(locLinha, CStr(snpUniaoDespesas("idTipoVinculo").Value), 1, "D", 83)
                supMontaLinha(locLinha, funMontaTpRecurso(snpUniaoDespesas("idTipoVinculo").Value), 9, "E", 85)
            End If
        ElseIf CType(optOpcao(1), VBLibrary.VB6OptionButton).Value Then
            ' Option 1 lists desdobramentos, so the principal code comes from cdPrincipal instead
            ' of cdDespesa.
            supMontaLinha(locLinha, CStr(snpUniaoDespesas("cdDespesaSecundaria").Value), 5, "D", 37)
            supMontaLinha(locLinha, "Desdobramento da Despesa", 24, "E", 50)
            supMontaLinha(locLinha, "Despesa Principal:", 18, "E", 90)
            supMontaLinha(locLinha, CStr(snpUniaoDespesas("cdPrincipal").Value), 5, "D", 109)
        End If
        ' When the code is 99999 and none of options 0, 1 or 2 is set, the account line is printed
        ' with its label only.
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Órgão................. = ", 26, "D", 10)
        If mskCdDespesa.Text <> "99999" Then
            ' The órgão code is padded to two digits, so 3 prints as "03".
            supMontaLinha(locLinha, Format6(snpDespesa("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
            ' Same lookup as the unit line below, called with unit 0 and 9999 in place of the UG
            ' code.
            supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, 0, 9999, False), 40, "E", 50)
        Else
            supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
            supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpUniaoDespesas("cdOrgao").Value, 0, 9999, False), 40, "E", 50)
        End If
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Orçamentária.. = ", 26, "D", 10)
        If mskCdDespesa.Text <> "99999" Then
            supMontaLinha(locLinha, Format6(snpDespesa("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
            supMontaLinha(locLinha, ".", 1, "E", 39)
            ' The unit is padded to two digits when glbTamMascaraUnidade is 2 and to three for any
            ' other size, giving for example "03.005" with órgão at 37-38, the dot at 39 and the
            ' unit from 40.
            supMontaLinha(locLinha, Format6(snpDespesa("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
            ' Unlike the órgão line, this lookup passes the UG mask text as its third argument.
            supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, mskcdUG.Text, False), 40, "E", 50)
        Else
            supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
            supMontaLinha(locLinha, ".", 1, "E", 39)
            supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
            supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpUniaoDespesas("cdOrgao").Value, snpUniaoDespesas("cdUnidade").Value, mskcdUG.Text, False), 40, "E", 50)
        End If
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        If glbUsaDepartamento Then
            ' Rebuilds the department caption for the dotted column: all but the last three
            ' characters, then ".. ", then those three with ":" turned into "="; "ABCDEF:" becomes
            ' "ABCD.. EF=". The caption needs at least three characters for the Left length to
            ' stay non-negative.
            locString = Strings.Left(glbDesCabDepartamento.Value, Len6(glbDesCabDepartamento.Value) - 3) & ".. " & Replace(Strings.Right(glbDesCabDepartamento.Value, 3), ":", "=")
            ' Written at column 11 with its own length, not in the 26-wide field at column 10 the
            ' other captions use.
            supMontaLinha(locLinha, locString, Len6(locString), "E", 11)
            If mskCdDespesa.Text <> "99999" Then
                supMontaLinha(locLinha, Format6(snpDespesa("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
                supMontaLinha(locLinha, ".", 1, "E", 39)
                supMontaLinha(locLinha, Format6(snpDespesa("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
                ' The dot and the department code shift with the unit size: with a 2-digit unit
                ' the dot lands at 42 and the department starts at 43, with 3 digits at 43 and 44.
                supMontaLinha(locLinha, ".", 1, "E", 40 + glbTamMascaraUnidade)
                ' The department is padded to two digits for mask size 2, three for size 3 and
                ' four for any other size.
                supMontaLinha(locLinha, Format6(snpDespesa("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 41 + glbTamMascaraUnidade)
                ' A department code of 0 prints the zero-padded code without any description.
                If Val(snpDespesa("cdDepartamento").Value) > 0 Then
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, snpDespesa("cdDepartamento").Value, 9999, False), 40, "E", 50)
                End If
            Else
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
                supMontaLinha(locLinha, ".", 1, "E", 39)
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdUnidade").Value, If(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
                supMontaLinha(locLinha, ".", 1, "E", 40 + glbTamMascaraUnidade)
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdDepartamento").Value, If(glbTamMascaraDepartamento = 2, "00", If(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 41 + glbTamMascaraUnidade)
                If Val(snpUniaoDespesas("cdDepartamento").Value) > 0 Then
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(snpUniaoDespesas("cdOrgao").Value, snpUniaoDespesas("cdUnidade").Value, snpUniaoDespesas("cdDepartamento").Value, 9999, False), 40, "E", 50)
                End If
            End If
            ' The line is printed and the buffer reset only when departments are in use; otherwise
            ' the buffer reset before the check is reused for the Funcional line.
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
        End If

        supMontaLinha(locLinha, "Funcional............. = ", 26, "D", 10)
        If mskCdDespesa.Text <> "99999" Then
            ' Layout 1 joins função, programa and subprograma as 2+2+3 digits (função 4, programa
            ' 12, subprograma 45 gives "0412045"); layout 2 uses 2+3+4 digits in a 9-wide field;
            ' any other value prints no code.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, Format6(snpDespesa("cdFuncao").Value, "00", 0, 0) & Format6(snpDespesa("cdPrograma").Value, "00", 0, 0) & Format6(snpDespesa("cdSubprograma").Value, "000", 0, 0), 7, "E", 37)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, Format6(snpDespesa("cdFuncao").Value, "00", 0, 0) & Format6(snpDespesa("cdPrograma").Value, "000", 0, 0) & Format6(snpDespesa("cdSubprograma").Value, "0000", 0, 0), 9, "E", 37)
            End If
            ' The função description is printed whatever the layout.
            supMontaLinha(locLinha, funBuscaFuncao(snpDespesa("cdFuncao").Value, False), 40, "E", 50)
        Else
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdFuncao").Value, "00", 0, 0) & Format6(snpUniaoDespesas("cdPrograma").Value, "00", 0, 0) & Format6(snpUniaoDespesas("cdSubprograma").Value, "000", 0, 0), 7, "E", 37)
            ElseIf glbPortaria42 = 2 Then
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdFuncao").Value, "00", 0, 0) & Format6(snpUniaoDespesas("cdPrograma").Value, "000", 0, 0) & Format6(snpUniaoDespesas("cdSubprograma").Value, "0000", 0, 0), 9, "E", 37)
            End If
            supMontaLinha(locLinha, funBuscaFuncao(snpUniaoDespesas("cdFuncao").Value, False), 40, "E", 50)
        End If
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Projeto/Atividade..... = ", 26, "D", 10)
        Dim i As Short
        If mskCdDespesa.Text <> "99999" Then
            ' The project code is cdDestino followed by two 3-digit parts in a 7-wide field, so
            ' destino 1, projeto 23 and subprojeto 4 give "1023004".
            supMontaLinha(locLinha, snpDespesa("cdDestino").Value & Format6(snpDespesa("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpDespesa("cdSubprojetoSubatividade").Value, "000", 0, 0), 7, "E", 37)
            ' A description under 70 characters after trimming fits on one line and is cut to 69
            ' characters at column 50; longer ones are split at a space.
            If Len6(Trim$(funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False))) < 70 Then
                supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False), 69), 69, "E", 50)
            Else
                ' Scans back from position 72 to the last space at or before it, leaving its
                ' position in i for the split.
                For i = 72 To 1 Step -1
                    If Mid$(funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False), i, 1) = " " Then
                        Exit For
                    End If
                Next
                ' The first line takes the i-1 characters before that space.
                supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False), i - 1), i - 1, "E", 50)
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")
                ' The next line resumes after the space and stops at position 81: a space at 65
                ' prints 64 characters first, then characters 66 to 81, and any text past 81 is
                ' not printed.
                supMontaLinha(locLinha, Mid$(funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False), i + 1, 81 - i), 81 - i, "E", 50)
            End If
        Else
            ' Same code layout and wrapping rule as above, fed from snpUniaoDespesas.
            supMontaLinha(locLinha, snpUniaoDespesas("cdDestino").Value & Format6(snpUniaoDespesas("cdProjetoAtividade").Value, "000", 0, 0) & Format6(snpUniaoDespesas("cdSubprojetoSubatividade").Value, "000", 0, 0), 7, "E", 37)
            If Len6(Trim$(funBuscaProjetoAtiv(snpUniaoDespesas("cdDestino").Value, snpUniaoDespesas("cdProjetoAtividade").Value, snpUniaoDespesas("cdSubprojetoSubatividade").Value, False))) < 70 Then
                supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpUniaoDespesas("cdDestino").Value, snpUniaoDespesas("cdProjetoAtividade").Value, snpUniaoDespesas("cdSubprojetoSubatividade").Value, False), 69), 69, "E", 50)
            Else
                For i = 72 To 1 Step -1
                    If Mid$(funBuscaProjetoAtiv(snpUniaoDespesas("cdDestino").Value, snpUniaoDespesas("cdProjetoAtividade").Value, snpUniaoDespesas("cdSubprojetoSubatividade").Value, False), i, 1) = " " Then
                        Exit For
                    End If
                Next
                supMontaLinha(locLinha, Strings.Left(funBuscaProjetoAtiv(snpUniaoDespesas("cdDestino").Value, snpUniaoDespesas("cdProjetoAtividade").Value, snpUniaoDespesas("cdSubprojetoSubatividade").Value, False), i - 1), i - 1, "E", 50)
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Mid$(funBuscaProjetoAtiv(snpUniaoDespesas("cdDestino").Value, snpUniaoDespesas("cdProjetoAtividade").Value, snpUniaoDespesas("cdSubprojetoSubatividade").Value, False), i + 1, 81 - i), 81 - i, "E", 50)
            End If
        End If
        ' Prints the project line, or the second half of a wrapped description.
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Natureza da Despesa... = ", 26, "D", 10)
        If mskCdDespesa.Text <> "99999" Then
            ' The nature code is printed as stored, with no mask, in 18 columns; its description
            ' is cut to 50 characters starting at column 56.
            supMontaLinha(locLinha, CStr(snpDespesa("cdNaturezaDespesa").Value), 18, "E", 37)
            supMontaLinha(locLinha, Mid$(CStr(snpDespesa("dsNaturezaDespesa").Value), 1, 50), 50, "E", 56)
        Else
            supMontaLinha(locLinha, CStr(snpUniaoDespesas("cdNaturezaDespesa").Value), 18, "E", 37)
            supMontaLinha(locLinha, Mid$(CStr(snpUniaoDespesas("dsNaturezaDespesa").Value), 1, 50), 50, "E", 56)
        End If
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        If mskCdDespesa.Text <> "99999" Then
            ' A negative source code skips both the source line and the application line.
            If snpDespesa("cdFonteRecurso").Value >= 0 Then
                supMontaLinha(locLinha, "Fonte de Recursos..... = ", 26, "D", 10)
                ' The code is formatted with glbMascaraFonteRecurso but always placed in a 5-wide
                ' field, and its description is cut to 40 characters.
                supMontaLinha(locLinha, Format6(snpDespesa("cdFonteRecurso").Value, glbMascaraFonteRecurso, 0, 0), 5, "E", 37)
                supMontaLinha(locLinha, Mid$(funBuscaFonteRecurso(snpDespesa("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 50)
                supImprimeLinha(locLinha, "")
                ' The application line is printed only when an application mask is set; the
                ' caption depends on whether glbidUtilizaAplicacao is Utiliza_Cadastro, and the
                ' code field is as wide as the mask.
                If glbMascaraAplicacao <> "" Then
                    If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.Utiliza_Cadastro Then
                        supMontaLinha(locLinha, "Código de Aplicação... = ", 26, "D", 10)
                    Else
                        supMontaLinha(locLinha, "Detalhamento da Fonte. = ", 26, "D", 10)
                    End If
                    supMontaLinha(locLinha, funEditaCodigoAplicacao(CStr(snpDespesa("cdAplicacao").Value)), Len6(glbMascaraAplicacao), "E", 37)
                    supMontaLinha(locLinha, Mid$(funBuscaCodigoAplicacao(snpDespesa("cdAplicacao").Value, False, 0, 0, 0), 1, 40), 40, "E", 50)
                    supImprimeLinha(locLinha, "")
                End If
            End If
        Else
            ' Same source and application rules as above, fed from snpUniaoDespesas.
            If snpUniaoDespesas("cdFonteRecurso").Value >= 0 Then
                supMontaLinha(locLinha, "Fonte de Recursos..... = ", 26, "D", 10)
                supMontaLinha(locLinha, Format6(snpUniaoDespesas("cdFonteRecurso").Value, glbMascaraFonteRecurso, 0, 0), 5, "E", 37)
                supMontaLinha(locLinha, Mid$(funBuscaFonteRecurso(snpUniaoDespesas("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 50)
                supImprimeLinha(locLinha, "")
                If glbMascaraAplicacao <> "" Then
                    If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.Utiliza_Cadastro Then
                        supMontaLinha(locLinha, "Código de Aplicação... = ", 26, "D", 10)
                    Else
                        supMontaLinha(locLinha, "Detalhamento da Fonte. = ", 26, "D", 10)
                    End If
                    supMontaLinha(locLinha, funEditaCodigoAplicacao(CStr(snpUniaoDespesas("cdAplicacao").Value)), Len6(glbMascaraAplicacao), "E", 37)
                    supMontaLinha(locLinha, Mid$(funBuscaCodigoAplicacao(snpUniaoDespesas("cdAplicacao").Value, False, 0, 0, 0), 1, 40), 40, "E", 50)
                    supImprimeLinha(locLinha, "")
                End If
            End If
        End If
        ' This print runs whether or not the source block printed anything.
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Saldos de ", 10, "E", 30)
        ' The period is taken from the masked date fields' text as typed, not from parsed dates.
        supMontaLinha(locLinha, mskdtInicial.Text & " até " & mskdtFinal.Text, 25, "E", 40)
        supImprimeLinha(locLinha, "")

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        ' Allocation lines belong only to the principal account (locTipoDespesa 0); desdobramentos
        ' go straight to the movement figures.
        If locTipoDespesa = 0 Then
            ' Type 1 shows the initial allocation, 2 or 4 the special credit and 3 or 5 the
            ' extraordinary credit; any other type writes neither caption nor amount here, and the
            ' print below still runs.
            If locTipoDotacao = 1 Then
                supMontaLinha(locLinha, "Dotação Inicial......... = ", 28, "D", 10)
                ' Every amount uses a 20-wide field at column 38, right after the 28-wide caption
                ' that starts at column 10, with two decimals and thousand grouping from the
                ' format pattern.
                supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlOrcadoMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            ElseIf locTipoDotacao = 2 Or locTipoDotacao = 4 Then
                supMontaLinha(locLinha, "Crédito Especial........ = ", 28, "D", 10)
                supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlCreditoEspecialMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            ElseIf locTipoDotacao = 3 Or locTipoDotacao = 5 Then
                supMontaLinha(locLinha, "Crédito Extraordinário. = ", 28, "D", 10)
                supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlCreditoExtraordinarioMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            End If
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Crédito Suplementar..... = ", 28, "D", 10)
            supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlCreditoSuplementarMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            supMontaLinha(locLinha, "Redução Orcamentária.... = ", 28, "D", 10)
            supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlReducaoOrcamentariaMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
        End If
        ' The period and accumulated movement lines are printed for every expense type.
        supMontaLinha(locLinha, "Empenhado no Período.... = ", 28, "D", 10)
        ' Unlike its neighbours, the period commitment uses the gross figure rather than one net
        ' of reversals.
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlEmpenhadoBrutoPeriodo, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Liquidado no Período.... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlLiquidadoMenosEstornoPeriodo, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Anulado no Período...... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlAnuladoMenosEstornoPeriodo, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Pago no Período......... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlPagoMenosEstornoPeriodo, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' The "até o Período" lines read the accumulated fields while the lines above read the
        ' period fields.
        supMontaLinha(locLinha, "Empenhado até o Período. = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlEmpenhadoLiquidoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Liquidado até o Período. = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlLiquidadoMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Pago até o Período...... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlPagoMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' The payable lines show processed, unprocessed and total amounts as clsSaldoDespesa holds
        ' them; none is added up here.
        supMontaLinha(locLinha, "A Pagar Processado...... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlAPagarProcessadoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "A Pagar não Processado.. = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlAPagarNaoProcessadoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Total a Pagar........... = ", 28, "D", 10)
        supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlTotalAPagarAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        ' Blocked, reserved and available balances are printed only for the principal account.
        If locTipoDespesa = 0 Then
            supMontaLinha(locLinha, "Saldo Bloqueado......... = ", 28, "D", 10)
            supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlBloqueadoMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Saldo Reservado......... = ", 28, "D", 10)
            supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlReservaDeDotacaoMenosEstornoAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            supImprimeLinha(locLinha, "")
            locLinha = String6(132, " ")
            ' The available balance line is left out when clsSaldoDespesa holds a negative value,
            ' so only zero or positive balances appear.
            If clsSaldoDespesa.vlSaldoDisponivelAcumulado >= 0 Then
                supMontaLinha(locLinha, "Saldo Disponivel........ = ", 28, "D", 10)
                supMontaLinha(locLinha, Format6(clsSaldoDespesa.vlSaldoDisponivelAcumulado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
                supImprimeLinha(locLinha, "")
                locLinha = String6(132, " ")
            End If
        End If

    End Sub

End Class
