' Prints a detail report of budget, updated budget or balance expenses in one forward pass over
' the snpRelatorio recordset. Whenever the organ, unit, department, function, program, subprogram,
' destination/project or subproject code changes, it prints heading lines through the Procura*
' routines. Each row then gets a detail line with the expense code, its value columns and its
' description wrapped below. The loc* break keys and totals are form-level fields shared with
' those helper routines, and this method resets them at the start of each run. In budget mode a
' second cursor, snpDespesaCorrecao, is walked in step with the main one so that matching
' correction values can be subtracted. The run order is: reset state, build the title header,
' publish signers, start the report, loop over the rows, print the grand total, print the
' date-ranged additional information, then the footer and report finalisation.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDetalheOrcBalanco
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Expects snpRelatorio, and in budget mode snpDespesaCorrecao, to be open already and
    ''' positioned where printing should start. Both are only read forward with MoveNext and are
    ''' never reopened or rewound here.
    ''' </summary>
    Private Sub ImprimeRelatorio()

        Dim locDeParaDespesa As String, locCalculoVazio As String, locDescNatureza As String
        Dim locData As Date, locDataFinal As Date, locVersao As String, cdOrgao As Integer

        ' Val returns 0 for blank or non-numeric text, so an empty UG field sends organ 0 to
        ' signer publishing and to the additional-information call at the end.
        cdOrgao = CInt(Val(Me.mskcdUG.Text))

        ' The string break keys start empty, so the first row differs from them and sets off the
        ' organ, unit, function and program heading chains. locSubprograma and locSubprojSubativ
        ' start at 0, so their own break blocks only fire on the first row when its code is
        ' nonzero.
        locOrgao = ""
        locUnidade = ""
        locDepartamento = ""
        locFuncao = ""
        locPrograma = ""
        locSubprograma = 0
        locDestino = ""
        locProjetoAtividade = ""
        locSubprojSubativ = 0
        locVlCalculo = 0
        locNivel1 = ""
        locNivel2 = ""
        locNivel3 = ""

        ' These totals are zeroed here and read in this method only when the Total Geral line is
        ' built after the loop.
        locDepartamentoCorrentes = 0
        locDepartamentoCapital = 0
        locUnidadeCorrentes = 0
        locUnidadeCapital = 0
        locOrgaoCorrentes = 0
        locOrgaoCapital = 0
        locTotalCorrentes = 0
        locTotalCapital = 0

        ' The hourglass stays on for the whole run. Each early exit below resets the pointer to 0
        ' before leaving.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Option 0 titles the report as budget and option 1 as updated budget. Option 2 is tested
        ' separately below and sets its own title. If no option is selected, locExercicio keeps
        ' whatever value it had before.
        If CType(Me.optOpcao(0), VB6OptionButton).Value = True Then
            locExercicio = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento) & " - Orçamento"
        ElseIf CType(Me.optOpcao(1), VB6OptionButton).Value = True Then
            locExercicio = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento) & " - Orçamento Atualizado"
        End If

        If CType(Me.optOpcao(2), VB6OptionButton).Value = True Then    'Balanço do Exercício
            ' Final month 12 gives a full-year balance title. Any other month, for example 6,
            ' gives the trimmed month name from funMesExtenso, then " de " and the year, then " -
            ' Balanço". The year always comes from glbDtMovimento, not glbExercicio.
            If Val(Me.mskdtMesFinal.Text) = 12 Then
                locExercicio = "Exercício de " & Year(VariaveisGlobais.glbDtMovimento) & " - Balanço"
            Else
                locExercicio = Trim(funMesExtenso(CShort(Val(Me.mskdtMesFinal.Text)))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
                locExercicio = locExercicio & " - Balanço"
            End If
        End If

        ' Builds the tagged header string handed to both setup calls. Page number 7 becomes
        ' "<PAG:000007>" and a top margin of 3 becomes "<MS:03>". "<SR>" is appended only when
        ' ImprimeRodape is exactly "N".
        locVersao = "<@ " & [glbnmEstado] & "@><@ " & [glbnmPrefeitura] & "@><@ " & locExercicio & _
                    "@><PAG:" & Format6(Val(Me.mskNrPaginaInicial.Text), "000000", 0, 0) & _
                    "><MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & _
                    "><ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & _
                    "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If signer publishing fails, the report is never started and nothing is printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, cdOrgao, enuTipoSaidaRelatorio.enuTexto, locVersao) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Report initialisation must also succeed before any row is read, because the loop writes
        ' through the report started here.
        If Not supInicializaRelatorio(loccdRelatorio, locVersao, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The loop ends at EOF or as soon as glbRelatorioCancelado is set. Even after a cancel,
        ' the closing totals, additional information and footer below still run.
        While (Not snpRelatorio.EOF)
            If glbRelatorioCancelado Then
                Exit While
            End If

            ' Each row starts from a blank 132-character line, and supMontaLinha then places each
            ' field at a fixed column.
            locLinha = String6(132, " ")

            ' glbSaltouPagina is checked before every separator and detail line, so the page
            ' header is reprinted right after a page break.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If

            'Verifica e imprime o Código do Orgao e Unidade
            If locOrgao <> CStr(snpRelatorio("cdOrgao").Value) Then
                ' The organ, unit and department breaks print no separator line and rerun the
                ' whole heading chain from organ down. Subprogram lookup is skipped when the
                ' program code is 0, and subproject lookup when the subproject code is 0.
                ProcuraOrgaoUnidade()
                ProcuraFuncao()
                ProcuraPrograma()
                If snpRelatorio("cdPrograma").Value <> 0 Then
                    ProcuraSubPrograma()
                End If
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                ' Level headings are printed only when the listing checkbox is ticked and level 1
                ' is not 9. Level 2 needs a level setting above 2 and level 3 a setting above 3.
                ' Because this uses And rather than AndAlso, both conditions are always evaluated.
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Imprime código da Unidade e Orgao, somente quando houver quebra.
            If locUnidade <> CStr(snpRelatorio("cdUnidade").Value) Then
                ' This is the same chain as the organ break, fired when the unit code changes even
                ' though the organ stayed the same.
                ProcuraOrgaoUnidade()
                ProcuraFuncao()
                ProcuraPrograma()
                If snpRelatorio("cdPrograma").Value <> 0 Then
                    ProcuraSubPrograma()
                End If
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            If glbUsaDepartamento Then
                ' The department break is only considered when departments are in use, and only
                ' for rows whose department code is above 0. Rows with department 0 never trigger
                ' it.
                If locDepartamento <> CStr(snpRelatorio("cdDepartamento").Value) _
                                   And snpRelatorio("cdDepartamento").Value > 0 Then
                    ProcuraOrgaoUnidade()
                    ProcuraFuncao()
                    ProcuraPrograma()
                    If snpRelatorio("cdPrograma").Value <> 0 Then
                        ProcuraSubPrograma()
                    End If
                    ProcuraProjAtividade()
                    If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                        ProcuraSubprojSubativ()
                    End If
                    If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                        ProcuraNivel1()
                        If Val(Me.mskcdNivel.Text) > 2 Then
                            ProcuraNivel2()
                        End If
                        If Val(Me.mskcdNivel.Text) > 3 Then
                            ProcuraNivel3()
                        End If
                    End If
                End If
            End If

            'Imprime código da Função, somente quando houver quebra
            If locFuncao <> CStr(snpRelatorio("cdFuncao").Value) Then
                ' From the function level down, each break first prints a blank separator line and
                ' rechecks for a page break. The chain then starts at its own level instead of at
                ' the organ.
                supImprimeLinha(" ", "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ProcuraFuncao()
                ProcuraPrograma()
                If snpRelatorio("cdPrograma").Value <> 0 Then
                    ProcuraSubPrograma()
                End If
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Imprime código do Programa, somente quando houver quebra

            If locPrograma <> CStr(snpRelatorio("cdPrograma").Value) Then
                ' The program break starts the chain at ProcuraPrograma. The subprogram heading is
                ' still suppressed when the new program code is 0.
                supImprimeLinha(" ", "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ProcuraPrograma()
                If snpRelatorio("cdPrograma").Value <> 0 Then
                    ProcuraSubPrograma()
                End If
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Imprime código do subPrograma, somente quando houver quebra
            If locSubprograma <> snpRelatorio("cdSubprograma").Value Then
                ' The subprogram comparison is numeric, not by string. Unlike the higher breaks,
                ' ProcuraSubPrograma is called here whatever the program code is.
                supImprimeLinha(" ", "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ProcuraSubPrograma()
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Codigo de Destino
            If locDestino <> CStr(snpRelatorio("cdDestino").Value) Or _
                locProjetoAtividade <> CStr(snpRelatorio("cdProjetoAtividade").Value) Then
                ' A change in either the destination or the project/activity code is enough to
                ' reprint the project heading and everything below it.
                supImprimeLinha(" ", "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ProcuraProjAtividade()
                If snpRelatorio("cdSubprojetoSubatividade").Value <> 0 Then
                    ProcuraSubprojSubativ()
                End If
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Imprime "Projeto/Atividade" do Programa
            If locSubprojSubativ <> snpRelatorio("cdSubprojetoSubatividade").Value Then
                ' The subproject/subactivity break reprints that heading and then the level
                ' headings under it.
                supImprimeLinha(" ", "")
                If glbSaltouPagina Then
                    ImprimeCabecalho()
                End If
                ProcuraSubprojSubativ()
                If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                    ProcuraNivel1()
                    If Val(Me.mskcdNivel.Text) > 2 Then
                        ProcuraNivel2()
                    End If
                    If Val(Me.mskcdNivel.Text) > 3 Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            'Imprime linha do Nivel1
            If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And snpRelatorio("cdCategoriaNivel1").Value <> 9 Then
                ' Level headings are also reprinted on their own when only that level's code
                ' changed and no higher break occurred. Each level is compared against its own
                ' stored key.
                If locNivel1 <> CStr(snpRelatorio("cdCategoriaNivel1").Value) Then
                    ProcuraNivel1()
                End If
                If Val(Me.mskcdNivel.Text) > 2 Then
                    If locNivel2 <> CStr(snpRelatorio("cdCategoriaNivel2").Value) Then
                        ProcuraNivel2()
                    End If
                End If
                If Val(Me.mskcdNivel.Text) > 3 Then
                    If locNivel3 <> CStr(snpRelatorio("cdCategoriaNivel3").Value) Then
                        ProcuraNivel3()
                    End If
                End If
            End If

            ' The page break is rechecked just before the detail line is assembled, after all the
            ' headings have been printed.
            If glbSaltouPagina Then
                ImprimeCabecalho()
            End If
            locLinha = String6(132, " ")

            'Imprime os Nivel1 e Nivel2, quando houver quebra.
            If CType(Me.chkLista, VB6CheckBox).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                ' When either of the first two level codes changes, a blank line separates the
                ' groups. Both keys are stored here, so the next row with the same two codes
                ' prints no separator. This runs even for level-1 value 9.
                If locNivel1 <> CStr(snpRelatorio("cdCategoriaNivel1").Value) _
                    Or locNivel2 <> CStr(snpRelatorio("cdCategoriaNivel2").Value) Then
                    Call supImprimeLinha(" ", "")
                    If glbSaltouPagina Then
                        ImprimeCabecalho()
                    End If
                    locNivel1 = CStr(snpRelatorio("cdCategoriaNivel1").Value)
                    locNivel2 = CStr(snpRelatorio("cdCategoriaNivel2").Value)
                End If
            End If

            ' The code column is built from level 1 and level 2 concatenated without padding, then
            ' levels 3 to N as two digits each, zero-filled to twelve characters to match the
            ' mask. For example, level setting 3 with codes 3, 1 and 90 gives "31" + "90" +
            ' "00000000" = "319000000000", printed as "319000.00.00.00", 15 wide and left-aligned
            ' at column 4.
            If Val(Me.mskcdNivel.Text) = 7 Then
                supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                snpRelatorio("cdCategoriaNivel2").Value & _
                                                Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0), "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
            End If

            ' Setting 7 is handled by the separate If above, and this chain covers settings 6 down
            ' to 2. Any other setting puts no code in the column unless the level-9 rule below
            ' applies.
            If Val(Me.mskcdNivel.Text) = 6 Then
                supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                snpRelatorio("cdCategoriaNivel2").Value & _
                                                Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & "00", _
                                                "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
            Else
                If Val(Me.mskcdNivel.Text) = 5 Then
                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                    snpRelatorio("cdCategoriaNivel2").Value & _
                                                    Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                    Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                    Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & "0000", _
                                                    "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
                Else
                    If Val(Me.mskcdNivel.Text) = 4 Then
                        supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                        snpRelatorio("cdCategoriaNivel2").Value & _
                                                        Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                        Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                        "000000", _
                                                        "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
                    Else
                        If Val(Me.mskcdNivel.Text) = 3 Then
                            supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                            snpRelatorio("cdCategoriaNivel2").Value & _
                                                            Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                            "00000000", _
                                                            "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
                        Else
                            If Val(Me.mskcdNivel.Text) = 2 Then
                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                                snpRelatorio("cdCategoriaNivel2").Value & _
                                                                "0000000000", _
                                                                "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
                            End If
                        End If
                    End If
                End If
            End If

            ' For level-1 value 9 with a setting below 5, the code becomes levels 1 and 2 followed
            ' by "9999990000". It is written at the same column, so it overwrites any code the
            ' chain above placed there.
            If snpRelatorio("cdCategoriaNivel1").Value = 9 And Val(Me.mskcdNivel.Text) < 5 Then
                supMontaLinha(locLinha, Format6(snpRelatorio("cdCategoriaNivel1").Value & _
                                                snpRelatorio("cdCategoriaNivel2").Value & _
                                                "9999990000", _
                                                "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 4)
            End If

            'Imprime Despesas
            locDescNatureza = funRetornaDescricaoNaturezaDespesaNivel()
            ' An empty description from funRetornaDescricaoNaturezaDespesaNivel is replaced by a
            ' fixed placeholder, so the wrapped description line is never blank.
            If locDescNatureza = "" Then
                locDescNatureza = "Natureza inexistente"
            End If
            ' Budget mode subtracts a matching correction value from each row. The updated-budget
            ' and balance modes print the raw value in the Else branch.
            If CType(Me.optOpcao(0), VB6OptionButton).Value Then
                locVlCalculo = 0
                ' Rows with a zero value skip the correction lookup and the column 63/87 value.
                ' locVlCalculo stays 0 for them.
                If snpRelatorio("OrcadoEmpenhado").Value <> 0 Then
                    ' Both match keys start as levels 1 and 2, then are extended to the same depth
                    ' as the code column. At setting 2 only the first two levels are compared.
                    If Not snpDespesaCorrecao.EOF Then
                        locDeParaDespesa = CStr(snpRelatorio("cdCategoriaNivel1").Value & snpRelatorio("cdCategoriaNivel2").Value)
                        locCalculoVazio = CStr(snpDespesaCorrecao("cdCategoriaNivel1").Value & snpDespesaCorrecao("cdCategoriaNivel2").Value)
                        If Val(Me.mskcdNivel.Text) = 7 Then
                            locDeParaDespesa = locDeParaDespesa & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0) & _
                                                Format6(snpRelatorio("cdCategoriaNivel7").Value, "00", 0, 0)

                            locCalculoVazio = locCalculoVazio & Format6(snpDespesaCorrecao("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                Format6(snpDespesaCorrecao("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                Format6(snpDespesaCorrecao("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                Format6(snpDespesaCorrecao("cdCategoriaNivel6").Value, "00", 0, 0) & _
                                                Format6(snpDespesaCorrecao("cdCategoriaNivel7").Value, "00", 0, 0)

                        Else
                            If Val(Me.mskcdNivel.Text) = 6 Then
                                locDeParaDespesa = locDeParaDespesa & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                    Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                    Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                    Format6(snpRelatorio("cdCategoriaNivel6").Value, "00", 0, 0)

                                locCalculoVazio = locCalculoVazio & Format6(snpDespesaCorrecao("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                                    Format6(snpDespesaCorrecao("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                                    Format6(snpDespesaCorrecao("cdCategoriaNivel5").Value, "00", 0, 0) & _
                                                    Format6(snpDespesaCorrecao("cdCategoriaNivel6").Value, "00", 0, 0)
                            Else
                                If Val(Me.mskcdNivel.Text) = 5 Then
                                    locDeParaDespesa = locDeParaDespesa & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                        Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                        Format6(snpRelatorio("cdCategoriaNivel5").Value, "00", 0, 0)

                                    locCalculoVazio = locCalculoVazio & Format6(snpDespesaCorrecao("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                        Format6(snpDespesaCorrecao("cdCategoriaNivel4").Value, "00", 0, 0) & _
                                        Format6(snpDespesaCorrecao("cdCategoriaNivel5").Value, "00", 0, 0)
                                Else
                                    If Val(Me.mskcdNivel.Text) = 4 Then
                                        locDeParaDespesa = locDeParaDespesa & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                            Format6(snpRelatorio("cdCategoriaNivel4").Value, "00", 0, 0)

                                        locCalculoVazio = locCalculoVazio & Format6(snpDespesaCorrecao("cdCategoriaNivel3").Value, "00", 0, 0) & _
                                            Format6(snpDespesaCorrecao("cdCategoriaNivel4").Value, "00", 0, 0)
                                    Else
                                        If Val(Me.mskcdNivel.Text) = 3 Then
                                            locDeParaDespesa = locDeParaDespesa & Format6(snpRelatorio("cdCategoriaNivel3").Value, "00", 0, 0)

                                            locCalculoVazio = locCalculoVazio & Format6(snpDespesaCorrecao("cdCategoriaNivel3").Value, "00", 0, 0)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' A correction applies only when every hierarchy column and the level key
                        ' are equal. On a match, its value (Null treated as 0) is taken and the
                        ' correction cursor moves one row; on a mismatch it stays put. Both
                        ' recordsets therefore need the same sort order for later rows to line up.
                        ' Example: a main value of 1000.00 with a correction of 150.00 prints
                        ' 850.00.
                        If snpRelatorio("cdOrgao").Value = snpDespesaCorrecao("cdOrgao").Value _
                            And snpRelatorio("cdUnidade").Value = snpDespesaCorrecao("cdUnidade").Value _
                            And snpRelatorio("cdDepartamento").Value = snpDespesaCorrecao("cdDepartamento").Value _
                            And snpRelatorio("cdFuncao").Value = snpDespesaCorrecao("cdFuncao").Value _
                            And snpRelatorio("cdPrograma").Value = snpDespesaCorrecao("cdPrograma").Value _
                            And snpRelatorio("cdSubprograma").Value = snpDespesaCorrecao("cdSubprograma").Value _
                            And snpRelatorio("cdDestino").Value = snpDespesaCorrecao("cdDestino").Value _
                            And snpRelatorio("cdProjetoAtividade").Value = snpDespesaCorrecao("cdProjetoAtividade").Value _
                            And snpRelatorio("cdSubprojetoSubatividade").Value = snpDespesaCorrecao("cdSubprojetoSubatividade").Value _
                            And locDeParaDespesa = locCalculoVazio Then
                            locVlCalculo = CDec(If(IsNull(snpDespesaCorrecao("OrcadoEmpenhado").Value), 0, snpDespesaCorrecao("OrcadoEmpenhado").Value))
                            snpDespesaCorrecao.MoveNext()
                        End If
                    End If

                    ' Level-1 value 4 goes to column 87, the same column where Total Geral puts
                    ' locTotalCapital. Every other level-1 value goes to column 63, where
                    ' locTotalCorrentes is printed.
                    If snpRelatorio("cdCategoriaNivel1").Value = 4 Then
                        supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value - locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 87)
                    Else
                        supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value - locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 63)
                    End If

                End If
                If snpRelatorio("OrcadoEmpenhado").Value <> 0 Then
                    ' Column 111 receives the same net value. The unconditional call after this
                    ' one writes the same text in the same place, so column 111 is filled even
                    ' when the value is 0.
                    supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value - locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                End If
                supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value - locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                ' The assembled line is printed with the "<CR>" tag, then the description is
                ' wrapped at width 40 underneath it.
                supImprimeLinha(locLinha, "<CR>")

                If supWordWrapString(locDescNatureza, 40, 20, True) > 0 Then
                End If
            Else

                ' In updated-budget and balance modes, the raw value is printed in the same
                ' columns with no correction lookup, and snpDespesaCorrecao is not touched.
                If snpRelatorio("OrcadoEmpenhado").Value <> 0 Then
                    If snpRelatorio("cdCategoriaNivel1").Value = 4 Then
                        supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 87)
                    Else
                        supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 63)
                    End If
                End If
                If snpRelatorio("OrcadoEmpenhado").Value <> 0 Then
                    supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                End If
                supMontaLinha(locLinha, Format6(snpRelatorio("OrcadoEmpenhado").Value, "####,###,###,##0.00", 0, 0), 19, "D", 111)
                supImprimeLinha(locLinha, "<CR>")
                supWordWrapString(locDescNatureza, 40, 20, True)

            End If
            ' When the row itself is the level-3 aggregate, its level-3 code is stored after
            ' printing so the next row with that code does not repeat the level-3 heading. With a
            ' setting of 5 or more, that means levels 4 and 5 are both 0; with a setting of 4,
            ' that level 4 is 0. Settings of 3 or less never update it here.
            If Val(Me.mskcdNivel.Text) > 3 Then
                If Val(Me.mskcdNivel.Text) >= 5 Then
                    If snpRelatorio("cdCategoriaNivel4").Value = 0 And snpRelatorio("cdCategoriaNivel5").Value = 0 Then
                        locNivel3 = CStr(snpRelatorio("cdCategoriaNivel3").Value)
                    End If
                Else
                    If snpRelatorio("cdCategoriaNivel4").Value = 0 Then
                        locNivel3 = CStr(snpRelatorio("cdCategoriaNivel3").Value)
                    End If
                End If
            End If

            ' Only the main cursor advances on every pass. The correction cursor moves only on a
            ' match.
            Call snpRelatorio.MoveNext()
        End While

        ' Closing totals are skipped when the last stored level-1 key is 9. The department total
        ' also needs departments in use and a last department code above 0. The unit and organ
        ' totals follow in that order.
        If Val(locNivel1) <> 9 Then
            If glbUsaDepartamento And Val(locDepartamento) > 0 Then
                TotalDepartamento()
            End If
            TotalUnidade()
            TotalOrgao()
        End If

        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        ' A page-break check, a separator line and a second check run before the grand total, so
        ' the total line never lands directly under a page header without spacing.
        Call supImprimeLinha(" ", "")
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If
        locLinha = String6(132, " ")
        ' Each Total Geral amount is printed only when nonzero: current totals at 63, capital at
        ' 87, and their sum at 111. locVlCalculo is reused to hold the sum; for example 800.00 and
        ' 200.00 give 1,000.00.
        supMontaLinha(locLinha, "Total Geral      ", 20, "E", 25)
        If locTotalCorrentes <> 0 Then
            supMontaLinha(locLinha, Format6(locTotalCorrentes, "####,###,###,##0.00", 0, 0), 19, "D", 63)
        End If
        If locTotalCapital <> 0 Then
            supMontaLinha(locLinha, Format6(locTotalCapital, "####,###,###,##0.00", 0, 0), 19, "D", 87)
        End If
        locVlCalculo = locTotalCorrentes + locTotalCapital
        If locVlCalculo <> 0 Then
            supMontaLinha(locLinha, Format6(locVlCalculo, "####,###,###,##0.00", 0, 0), 19, "D", 111)
        End If

        supImprimeLinha(locLinha, "")

        ' The date range for the additional information is the whole year of glbExercicio in
        ' budget mode. Otherwise it runs from day 1 of the final month, built as a day/month/year
        ' string such as "01/06/" plus the year, to that month's last day from
        ' fugRetornaUltimoDiaMes.
        If CType(Me.optOpcao(0), VB6OptionButton).Value Then
            locData = CDate6("01/01/" & glbExercicio)
            locDataFinal = CDate6("31/12/" & glbExercicio)
        Else
            locData = CDate6("01" & "/" & Me.mskdtMesFinal.Text & "/" & glbExercicio)
            locDataFinal = fugRetornaUltimoDiaMes(locData)
        End If

        ' When this call returns False, ImprimeComentarioFinal prints the closing comment in place
        ' of the additional information.
        If Not fugImprimeInformacaoAdicionalRelatorio(cdOrgao, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, locData, locDataFinal, 0, 0, Nothing, 0, CType(1, SULibrary.enuOrientacao), False, 0, 0, #12/30/1899#) Then
            ImprimeComentarioFinal()
        End If

        'Código da versão de encerramento do relatório
        Call ImprimeRodapeRelatorioRel()
        ' Finalisation comes last, after the footer, so the footer lines are part of the finished
        ' output.
        supFinalizaRelatorio(Nothing)

    End Sub
End Class
