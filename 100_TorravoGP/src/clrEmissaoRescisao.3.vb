' A form controller that issues termination (rescisão) forms and prints them in the Agaprint
' layout. Form_Load opens the installation recordset, sets up the grids, model and
' calculation-type combos, and saves the default printer's parameters. Form_Unload restores those
' parameters and drops the temporary tables. ImpressaoAgaprint walks SnpRelatorio one employee at
' a time. For each record it works out the salary, pension percentage and observation, then prints
' the header, verbas, footer and observation blocks in that order. The printer name and parameters
' saved on load are the state that unload depends on.
Imports Core
Imports SUCadastro.Componentes
Imports System.Data.SqlClient
Imports GP.Comum
Imports GP.Rotinas
Imports SUComboBox
Imports GP.Dominio
Imports System.IO.File
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrEmissaoRescisao
    Inherits SUControlador


#Region "Layout"

#End Region

#Region "Form"

    ''' <summary>
    ''' Steps run in a fixed order: the installation recordset must be open before InModeloRescisao
    ''' is read to preselect a model, and any exception is passed to supTrataErro instead of
    ''' propagating.
    ''' </summary>
    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            glbSQL = "InstalacaoRescisao"

            ' If the recordset cannot be created, loading stops here, so the combos, grid setup
            ' and printer parameters below are never set.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, SnpInstalacaoRescisao) Then
                Exit Sub
            End If
            ' With no installation row, Ctrl+F4 is queued to close the window; SendKeys does not
            ' wait, so the rest of Form_Load still runs.
            If SnpInstalacaoRescisao.RecordCount = 0 Then
                SendKeys("^{F4}", False)
            End If

            'LIMPAR AS ESTRUTURAS

            locVerba174 = 0

            ' Reset first so locVerba174 stays 0 if the lookup throws before assigning.
            locVerba174 = funVerbaPersonalizada("P", "174", "V")

            'Preenche a Grid
            trgmatricula.Visible = True

            ' Only on the desktop platform, trgDataControl is given exactly the same bounds as
            ' trgmatricula, so it sits in the same place.
            If supAmbienteDesktop() Then 'E-Social
                CObj(trgDataControl).Top = CObj(trgmatricula).Top 'escondendo o control
                CObj(trgDataControl).Left = CObj(trgmatricula).Left 'escondendo o control
                CObj(trgDataControl).Width = CObj(trgmatricula).Width 'escondendo o control
                CObj(trgDataControl).Height = CObj(trgmatricula).Height 'escondendo o control
            End If

            ' Grid columns are numbered from 1 up to and including Columns.
            For i As Short = 1 To trgDataControl.Columns
                trgDataControl.Column(i).FetchAttributes = True
            Next

            trgDataControl.ColumnVisible(1) = True
            trgDataControl.ColumnVisible(2) = True
            trgDataControl.ColumnVisible(3) = True
            trgDataControl.ColumnVisible(4) = True
            trgDataControl.ColumnVisible(5) = True

            ' ItemData holds codes 0, 1 and 5, not list positions, so code reading the chosen
            ' model must use ItemData; for example "Termo de Exoneração" sits at index 2 but
            ' carries code 5.
            CmbModelo.AddItem("Especial", -1)
            CmbModelo.ItemData(CmbModelo.ListCount - 1) = 0

            CmbModelo.AddItem("Especial (Portaria nº 302)", -1)
            CmbModelo.ItemData(CmbModelo.ListCount - 1) = 1

            CmbModelo.AddItem("Termo de Exoneração", -1)
            CmbModelo.ItemData(CmbModelo.ListCount - 1) = 5

            ' Installation value 1 preselects "Especial (Portaria nº 302)" and value 2 preselects
            ' "Especial"; any other value leaves the selection untouched.
            If SnpInstalacaoRescisao![InModeloRescisao].Value = 1 Then
                CmbModelo.ListIndex = 1
            ElseIf SnpInstalacaoRescisao![InModeloRescisao].Value = 2 Then
                CmbModelo.ListIndex = 0
            End If

            'Tipo do Cálculo
            CboTipoCalculo.AddItem("Rescisão", -1)
            CboTipoCalculo.AddItem("Rescisão Complementar", -1)
            CboTipoCalculo.ListIndex = 0

            trgmatricula.Column(1).HelpButton = True

            ' Runs after both combos are filled, so it sees the populated lists.
            LimpaForm()

            ' The default printer's name and parameters are kept in locnmImpressoraPadrao and
            ' locParametrosImpressoraPadrao for Form_Unload to restore; if either step fails, the
            ' mouse pointer reset and the inOrganogramaQuebra flag are skipped.
            If Not supNomeImpressoraPadrao(locnmImpressoraPadrao) Then Exit Sub

            If Not supSalvaParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Set while the form is open; Form_Unload sets it back to False.
            dadosSelecaoFuncionario.inOrganogramaQuebra = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Printer parameters are restored first, so this also happens on the early-exit path. When
    ''' there is no installation row, the user is warned and the window is closed again, and the
    ''' flag reset and temp-table cleanup are skipped.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        supRestauraParametrosImpressora(locnmImpressoraPadrao, locParametrosImpressoraPadrao)

        If SnpInstalacaoRescisao.RecordCount = 0 Then
            supSMsgBox("Falta a instalação da rescisão!", vbExclamation)
            SnpInstalacaoRescisao.Close()
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        ' Errors from here on are ignored so that a failing Close still lets the flag reset and
        ' TabelaTempDestroi run.
        On Error Resume Next
        SnpInstalacaoRescisao.Close()
        dadosSelecaoFuncionario.inOrganogramaQuebra = False

        TabelaTempDestroi()

    End Sub

#End Region

#Region "Impressão"

    ''' <summary>
    ''' Prints the "- continua -" marker starting at column 120, followed by two blank lines, and
    ''' adds one to locQtLinhas.
    ''' </summary>
    Private Sub ImpNormalContinua302TermoExoneracao()
        supImprimeLinha(VB6Methods.String6(119, " ") & "- continua -", "")
        supImprimeLinha("", "")
        supImprimeLinha("", "")
        locQtLinhas += 1
    End Sub

    ''' <summary>
    ''' Printing runs only if both printer attributes are written and the report initialises;
    ''' otherwise nothing prints and supFinalizaRelatorio is not called.
    ''' </summary>
    Private Sub ImpressaoAgaprint()
        If supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 4, 2100) AndAlso
           supGravaUnicoAtributoImpressora(locnmImpressoraPadrao, 8, 3050) AndAlso
           supInicializaRelatorio(76, "<SR><1/6><NDL>", Nothing) Then

            ' Column header for the two side-by-side verba columns, printed as the last line of
            ' every header block.
            locCabecalho.Value = "DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR      DESCRIÇÃO (PROVENTOS) ---------------------- R         VALOR"

            Do While Not SnpRelatorio.EOF
                ' Cancellation is checked before each record; leaving the loop still ejects the
                ' page and finalises the report.
                If glbRelatorioCancelado Then Exit Do

                PreparaVariaveis()

                ' Used by the header to pad the notice date to 10 columns; a null date gives 0, so
                ' ten spaces fill the empty field.
                If IsNull(SnpRelatorio![dtAvisoPrevio].Value) Then
                    locLenDtAviso = 0
                Else
                    locLenDtAviso = VB6Methods.Len6(CStr(SnpRelatorio![dtAvisoPrevio].Value))
                End If

                ' Salary is resolved in order: Busca174, then BuscaSalario with -1 for the first
                ' day of the termination month ("01/mm/yyyy"), then again with 0, and finally the
                ' faixa salary. For example, fixed 0 and faixa 1500 prints 1500.
                locSlrFixo = Busca174()
                If locSlrFixo = 0 Then
                    BuscaSalario(CStr(SnpRelatorio![cdMatricula].Value), CStr(SnpRelatorio![Sqcontrato].Value), CStr(SnpRelatorio![cdEscalaTrabalho].Value), -1,
                                 "01/" & VB6Methods.Format6(locdtFichaRescisao, "mm/yyyy", 0, 0),
                                 locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes,
                                 0, 0, 0, 0, 0, 0, 0, 0)
                    If locSlrFixo = 0 Then
                        BuscaSalario(CStr(SnpRelatorio![cdMatricula].Value), CStr(SnpRelatorio![Sqcontrato].Value), CStr(SnpRelatorio![cdEscalaTrabalho].Value), 0,
                                     "01/" & VB6Methods.Format6(locdtFichaRescisao, "mm/yyyy", 0, 0),
                                     locTpPagto, locSlrFixo, locSlrFaixa, locDiasMes, locDiasSlrFixo, locDiasSlrFaixa, locDiasValidade, glbSlrFixoFaixaMes,
                                     0, 0, 0, 0, 0, 0, 0, 0)
                    End If
                    If locSlrFixo = 0 Then
                        locSlrFixo = locSlrFaixa
                    End If
                End If

                ' Reset for each record so the previous employee's pension or observation does not
                ' carry over.
                locPcPensao = 0
                locobs.Value = " "
                For LocX = 1 To VB6ArrayMethods.UBound6(locEmissao, 1)
                    If Trim(locEmissao(LocX).cdMatricula) <> "" Then
                        ' Builds a number from the matrícula by dropping its last two characters
                        ' and appending the final one, e.g. "12345-6" gives "12345" & "6" =
                        ' 123456. This number is compared with Val(LoccdMatricula) plus the
                        ' contract; if several entries match, the last one wins.
                        Loccdpessoa = CDbl(Mid(locEmissao(LocX).cdMatricula, 1, VB6Methods.Len6(locEmissao(LocX).cdMatricula) - 2) &
                                           Mid(locEmissao(LocX).cdMatricula, VB6Methods.Len6(locEmissao(LocX).cdMatricula), 1))
                        If Loccdpessoa = Val(LoccdMatricula) And locEmissao(LocX).Sqcontrato = CStr(locSqcontrato) Then
                            ' An empty percentage leaves locPcPensao at 0.
                            If locEmissao(LocX).PcPensaoAlimenticia <> "" Then
                                locPcPensao = CDbl(locEmissao(LocX).PcPensaoAlimenticia)
                            End If
                            locobs.Value = locEmissao(LocX).DsObservacao
                        End If
                    End If
                Next

                ' Called before the print blocks, which then run in this fixed order for each
                ' employee.
                Letipo()
                leIntervalo()
                ImpressaoAgaprintCabecalho()
                ImpressaoAgaprintVerbas()
                ImpressaoAgaprintRodape()
                ImpressaoAgaprintOBS()
                SnpRelatorio.MoveNext()
            Loop

            ' Chr(12) is a form feed that ejects the last page.
            supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
            supFinalizaRelatorio(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Every field is cut with Mid and padded with Space to a fixed width so the columns line up;
    ''' e.g. a 10-character city in a 26-wide field gets 16 spaces. When chkImprimeCarimbo is
    ''' ticked, stamp text is printed from column 89 onward.
    ''' </summary>
    Private Sub ImpressaoAgaprintCabecalho()
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")

        If chkImprimeCarimbo.Value = 1 Then
            supImprimeLinha(VB6Methods.String6(88, " ") & Mid(LocCGC.Value, 1, 36) & Space(36 - VB6Methods.Len6(Mid(LocCGC.Value, 1, 36))), "")
        Else
            supImprimeLinha(" ", "")
        End If

        If chkImprimeCarimbo.Value = 1 Then
            ' With the stamp enabled, this line goes out with the "<CR>" option and the following
            ' line carries the company name at column 89.
            supImprimeLinha("  " & Mid(LocNmEmpresa, 1, 69) & Space(69 - VB6Methods.Len6(Mid(LocNmEmpresa, 1, 69))) &
                            Mid(locNrContaFgts, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locNrContaFgts, 1, 14))), "<CR>")
            supImprimeLinha(VB6Methods.String6(88, " ") & LocNmEmpresa, "")
        Else
            supImprimeLinha("  " & Mid(LocNmEmpresa, 1, 69) & Space(69 - VB6Methods.Len6(Mid(LocNmEmpresa, 1, 69))) &
                            Mid(locNrContaFgts, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locNrContaFgts, 1, 14))), "")
        End If

        If chkImprimeCarimbo.Value = 1 Then
            supImprimeLinha(VB6Methods.String6(88, " ") & locDsEnderecoFilial, "")
        Else
            supImprimeLinha(" ", "")
        End If

        If chkImprimeCarimbo.Value = 1 Then
            supImprimeLinha("  " & Mid(locDsEnderecoFilial, 1, 83) & Space(83 - VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 83))), "<CR>")
            supImprimeLinha(VB6Methods.String6(88, " ") & Mid(locNmBairroFilial, 1, 26) & Space(26 - VB6Methods.Len6(Mid(locNmBairroFilial, 1, 26))) &
                            Mid(locCdCepFilial, 1, 9) & Space(9 - VB6Methods.Len6(Mid(locCdCepFilial, 1, 9))), "")
        Else
            supImprimeLinha("  " & Mid(locDsEnderecoFilial, 1, 83) & Space(83 - VB6Methods.Len6(Mid(locDsEnderecoFilial, 1, 83))), "")
        End If

        If chkImprimeCarimbo.Value = 1 Then
            supImprimeLinha(VB6Methods.String6(88, " ") & Mid(LocNmCidade, 1, 26) & Space(26 - VB6Methods.Len6(Mid(LocNmCidade, 1, 26))) &
                            Mid(locUF, 1, 2) & Space(2 - VB6Methods.Len6(Mid(locUF, 1, 2))), "")
        Else
            supImprimeLinha(" ", "")
        End If

        supImprimeLinha("  " & Mid(locCdCepFilial, 1, 14) & Space(14 - VB6Methods.Len6(Mid(locCdCepFilial, 1, 14))) &
                        Mid(locNmBairroFilial, 1, 28) & Space(28 - VB6Methods.Len6(Mid(locNmBairroFilial, 1, 28))) &
                        Mid(LocNmCidade, 1, 34) & Space(34 - VB6Methods.Len6(Mid(LocNmCidade, 1, 34))) &
                        Mid(locUF, 1, 2) & Space(2 - VB6Methods.Len6(Mid(locUF, 1, 2))), "")
        supImprimeLinha(" ", "")

        ' A single-space option flag prints the fixed text "NÃO OPTANTE" with a blank agency;
        ' otherwise the bank and agency names are looked up from their numbers. Both branches
        ' print the same layout.
        If SnpRelatorio![InOpcaoFgts].Value = " " Then
            LocnmBanco.Value = "NÃO OPTANTE"
            locNmAgencia.Value = " "
            supImprimeLinha("  " & Mid(LocnmBanco.Value, 1, 29) & Space(29 - VB6Methods.Len6(Mid(LocnmBanco.Value, 1, 29))) &
                            Mid(locNmAgencia.Value, 1, 46) & Space(46 - VB6Methods.Len6(Mid(locNmAgencia.Value, 1, 46))) &
                            Mid(SnpRelatorio![nrAgenciaContaFgts].Value, 1, 4) & Space(4 - VB6Methods.Len6(Mid(SnpRelatorio![nrAgenciaContaFgts].Value, 1, 4))) &
                            "/" & Mid(locDgAgencia, 1, 1) & Space(1 - VB6Methods.Len6(Mid(locDgAgencia, 1, 1))), "")
        Else
            LocnmBanco.Value = LeBanco(SnpRelatorio![nrBancoContaFgts].Value)
            locNmAgencia.Value = LeituraAgencia(SnpRelatorio![nrBancoContaFgts].Value, SnpRelatorio![nrAgenciaContaFgts].Value)
            supImprimeLinha("  " & Mid(LocnmBanco.Value, 1, 29) & Space(29 - VB6Methods.Len6(Mid(LocnmBanco.Value, 1, 29))) &
                            Mid(locNmAgencia.Value, 1, 46) & Space(46 - VB6Methods.Len6(Mid(locNmAgencia.Value, 1, 46))) &
                            Mid(SnpRelatorio![nrAgenciaContaFgts].Value, 1, 4) & Space(4 - VB6Methods.Len6(Mid(SnpRelatorio![nrAgenciaContaFgts].Value, 1, 4))) &
                            "/" & Mid(locDgAgencia, 1, 1) & Space(1 - VB6Methods.Len6(Mid(locDgAgencia, 1, 1))), "")
        End If

        supImprimeLinha(" ", "")
        supImprimeLinha("  " & Mid(SnpRelatorio![NmPessoa].Value, 1, 87) & Space(87 - VB6Methods.Len6(Mid(SnpRelatorio![NmPessoa].Value, 1, 87))) &
                        Mid(SnpRelatorio![NrCarteiraProf].Value, 1, 13) & Space(13 - VB6Methods.Len6(Mid(SnpRelatorio![NrCarteiraProf].Value, 1, 13))) &
                        Mid(SnpRelatorio![nrseriecarteiraprof].Value, 1, 5) & Space(5 - VB6Methods.Len6(Mid(SnpRelatorio![nrseriecarteiraprof].Value, 1, 5))) &
                        Mid(SnpRelatorio![sgEstadoCarteira].Value, 1, 2) & Space(2 - VB6Methods.Len6(Mid(SnpRelatorio![sgEstadoCarteira].Value, 1, 2))), "")
        supImprimeLinha(" ", "")
        ' The PIS number is right-aligned in 11 characters by the @ mask, then padded against 33
        ' minus its length.
        supImprimeLinha("   " & VB6Methods.Format6(SnpRelatorio![nrPis].Value, "@@@@@@@@@@@", 0, 0) & Space(33 - VB6Methods.Len6(Mid(SnpRelatorio![nrPis].Value, 1, 11))) &
                        Mid(SnpRelatorio![NrContaFgts].Value, 1, 26) & Space(26 - VB6Methods.Len6(Mid(SnpRelatorio![NrContaFgts].Value, 1, 26))) &
                        VB6Methods.Format6(SnpRelatorio![dtNascimento].Value, "dd/mm/yyyy", 0, 0) & "      " &
                        VB6Methods.Format6(SnpRelatorio![DtOpcaoFgts].Value, "dd/mm/yyyy", 0, 0) & "       " &
                        VB6Methods.Format6(LocDtEmissaoTermo, "dd/mm/yyyy", 0, 0) & Space(10 - VB6Methods.Len6(LocDtEmissaoTermo)), "")
        supImprimeLinha(" ", "")
        ' Salary is formatted with thousands separators and two decimals, then right-aligned to 18
        ' characters; the pension percentage is right-aligned to 5 characters.
        supImprimeLinha("  " & VB6Methods.Format6(VB6Methods.Format6(locSlrFixo, "###,###,###,##0.00", 0, 0), "@@@@@@@@@@@@@@@@@@", 0, 0) & "          " &
                        VB6Methods.Format6(SnpRelatorio![dtAvisoPrevio].Value, "dd/mm/yyyy", 0, 0) & Space(10 - locLenDtAviso) & "        " &
                        VB6Methods.Format6(VB6Methods.Format6(locPcPensao, "#0.00", 0, 0), "@@@@@", 0, 0) & "         " &
                        Mid(locDsMotivo, 1, 32) & Space(32 - VB6Methods.Len6(Mid(locDsMotivo, 1, 32))) & "                  " &
                        Mid(LocCdSaqueFgts, 1, 2) & Space(2 - VB6Methods.Len6(Mid(LocCdSaqueFgts, 1, 2))), "")
        supImprimeLinha(" ", "")
        supImprimeLinha(" ", "")
        supImprimeLinha(locCabecalho.Value, "")
    End Sub

    ''' <summary>
    ''' Prints "continua ..." from column 113, then a form feed to start a new page.
    ''' </summary>
    Private Sub ImpressaoAgaprintContinua()
        supImprimeLinha(VB6Methods.String6(112, " ") & "continua ...", "")
        supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")
    End Sub

#End Region

End Class
