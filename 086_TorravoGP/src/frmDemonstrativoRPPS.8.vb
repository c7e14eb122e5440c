' Builds a 132-column text report of RPPS contributions for a reference month and a pension fund
' code, split into Ativo, Inativo and Pensionista sections. Form_Load sets selection defaults and
' fills cboTipoCalculo, whose ItemData code (9, 6 or 0 for "Ambos") decides which amount lines are
' printed. The Leave handlers validate the fund code and keep the combo's last valid index in
' glfSalvaTipoCalculo. sbbButtonBar_Imprime validates the input, starts the report, calls
' funImprimeRelatorio for each selected situation and prints a general summary when more than one
' section ran. Every printed line is assembled in the shared locLinha by supMontaLinha and sent by
' supImprimeLinha, while glbLinhasRestantes drives page breaks.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    'NOME DAS TABELAS TEMPORÁRIAS
    'Variaveis Globais do Form

    Public WithEvents sbbButtonBar As SUButtonBar

    ''' <summary>
    ''' Prints one section: the header, then a block per record of glfRelacaoContribuintes, then
    ''' totals. A block needs 3 lines for code 6 (data, 13º, blank) and 5 for code 0 (data, Folha,
    ''' Férias, 13º, blank); 4 lines are reserved for code 9. Example: with code 0 and
    ''' glbLinhasRestantes = 4, a new page starts before the block.
    ''' </summary>
    Private Sub subImprimeRelacaoContribuintes(parinSituacaoFuncional As SituacaoFuncional)
        Dim locLinhasPorContribuinte As Byte

        'Se nº 9 = Apenas 13º
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
            locLinhasPorContribuinte = 4
            'Se nº 6 = Apenas FU e FE
        ElseIf cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
            locLinhasPorContribuinte = 3
        Else
            locLinhasPorContribuinte = 5
        End If

        Call subImprimeCabecalho(parinSituacaoFuncional)

        glfRelacaoContribuintes.MoveFirst()

        Do While Not glfRelacaoContribuintes.EOF

            If glbLinhasRestantes < locLinhasPorContribuinte Then
                Call supNovaPagina()
            End If

            ' Data line: matricula/contrato, the name padded with spaces and cut to 33 characters,
            ' the admission date as DD/MM/YYYY, the dependents as two digits, and the cargo
            ' description.
            Call supMontaLinha(locLinha, glfRelacaoContribuintes.FieldByName("cdmatricula").AsString & "/" & glfRelacaoContribuintes.FieldByName("sqContrato").AsString, 10, "D", 2)
            Call supMontaLinha(locLinha, Strings.Left(glfRelacaoContribuintes.FieldByName("nmFuncionario").AsString & Space(33), 33), 35, "E", 14)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("dtAdmissao").AsDate, "DD/MM/YYYY", 0, 0), 10, "E", 46) 'Ref. Início
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("nrDependentes").AsInteger, "00", 0, 0), 2, "d", 58)
            ' The cargo description returned by BuscaDescricao is cut to 20 characters so it fits
            ' the 20-wide field.
            Call supMontaLinha(locLinha, Strings.Left(BuscaDescricao("Cargo", glfRelacaoContribuintes.FieldByName("cdCargo").AsString & Space(20), "cdCargo", "dsCargo", ""), 20), 20, "E", 64)

            Call supImprimeLinha(locLinha, "")

            ' Folha and Férias lines are printed only for code 0 ("Ambos") or 9. Each line starts
            ' from 132 blanks, and the three amounts use FORMATO_DE_VALOR_MONETARIO in 12-wide
            ' right-aligned fields.
            If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
                'Linha de FOLHA
                locLinha = Space(132)
                Call supMontaLinha(locLinha, "Folha..............:", 20, "E", 64)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_VlProventos").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_VlBaseRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_vlContribuicaoRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
                Call supImprimeLinha(locLinha, "")

                'Linha de FÉRIAS
                locLinha = Space(132)
                Call supMontaLinha(locLinha, "Férias.............:", 20, "E", 64)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_VlProventos").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_VlBaseRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_vlContribuicaoRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
                Call supImprimeLinha(locLinha, "")

            End If

            ' The 13º line is printed when any of its three amounts is nonzero or when the code is
            ' 0 or 6. Under code 9, a contributor whose 13º amounts are all zero gets no 13º line.
            If glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency <> 0 Or glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency <> 0 Or glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency <> 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then

                'Linha de 13º SALÁRIO
                locLinha = Space(132)
                Call supMontaLinha(locLinha, "13º Salário........:", 20, "E", 64)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_VlProventos").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
                Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").AsCurrency, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
                Call supImprimeLinha(locLinha, "")

            End If

            ' A blank line separates one contributor's block from the next.
            Call supImprimeLinha("", "")

            ' The loop stops at EOF. An empty container therefore prints only the header, the
            ' separators and totals with a count of zero.
            glfRelacaoContribuintes.MoveNext()
        Loop

        'Linha de Total
        Call supMontaLinha(locLinha, "-------------------------------------------", 43, "E", 1)
        Call supMontaLinha(locLinha, "-----", 6, "E", 57)
        Call supMontaLinha(locLinha, "--------------", 15, "E", 87)
        Call supMontaLinha(locLinha, "------------", 12, "E", 104)
        Call supMontaLinha(locLinha, "------------", 12, "E", 120)
        ' The dashed separator sits under the data columns and the three amount columns.
        Call supImprimeLinha(locLinha, "")
        locLinha = Space(132)
        ' Totals come from the container's Count and per-field Sum, so they cover every record,
        ' including those whose 13º line was skipped. Example: 37 records print as "(0037)", and
        ' the dependents sum is padded to five digits.
        Call supMontaLinha(locLinha, " TOTAL: Contribuintes..............(" & VB6Methods.Format6(glfRelacaoContribuintes.Count, "0000", 0, 0) & ")", 60, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("nrDependentes").Sum, "00000", 0, 0), 5, "E", 57)

        ' The Folha total is added to the same line as the TOTAL label, using the same code rule
        ' as the detail lines.
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 9 Then
            'Linha de FOLHA
            Call supMontaLinha(locLinha, "Folha..............:", 20, "E", 64)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Folha_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
            Call supImprimeLinha(locLinha, "")

            'Linha de FÉRIAS
            locLinha = Space(132)
            Call supMontaLinha(locLinha, "Férias.............:", 20, "E", 64)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("Ferias_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
            Call supImprimeLinha(locLinha, "")

        End If

        ' Unlike the detail lines, the 13º total depends only on the code (0 or 6). Under code 9
        ' it is not printed, even when some contributors had 13º amounts.
        If cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 0 Or cboTipoCalculo.ItemData(cboTipoCalculo.ListIndex) = 6 Then
            'Linha de 13º SALÁRIO
            Call supMontaLinha(locLinha, "13º Salário........:", 20, "E", 64)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_VlProventos").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 89)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_VlBaseRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 104)
            Call supMontaLinha(locLinha, VB6Methods.Format6(glfRelacaoContribuintes.FieldByName("13_vlContribuicaoRPPS").Sum, FORMATO_DE_VALOR_MONETARIO, 0, 0), 12, "D", 120)
            Call supImprimeLinha(locLinha, "")

        End If

        ' A trailing blank line closes the section.
        Call supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Saves the combo index only when the field passes validation and is filled.
    ''' mskcdFundoPrevidencia_Leave later restores the combo to this saved index.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave

        Try
            If Not supValidaCampo(cboTipoCalculo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboTipoCalculo) Then
                Exit Sub
            End If

            glfSalvaTipoCalculo = cboTipoCalculo.ListIndex

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the glb* lookup globals (title, table, column headers, fields, widths, return column,
    ''' SQL ordered by code) that supConsultaTabela reads, so they must be assigned before that
    ''' call. A selected code fills the field and its description, and a TAB moves focus on.
    ''' </summary>
    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Fundo de Previdência"
            glbNomeTabela = "TipoFundoPrevidencia"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
            glbTamanhoColunas = "7 50"
            glbRetorno = "cdFundoPrevidencia"
            glbSQL = "SELECT * FROM TipoFundoPrevidencia"
            glbSQL = glbSQL & " ORDER BY cdFundoPrevidencia "
            glbNomeDatabase = ""
            ' The lookup uses the company database's ODBC connection.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)
            Call supVoltaCampo(mskcdFundoPrevidencia)

            If glbItemSelect <> "" Then
                mskcdFundoPrevidencia.Text = glbItemSelect
                mskcdFundoPrevidencia.Description = BuscaDescricao("TipoFundoPrevidencia", glbItemSelect, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
                modRotinas.SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the fund field, a value that is valid and filled is checked against
    ''' Tipofundoprevidencia. The field text goes through Val, so text such as "12a" is queried as
    ''' 12.
    ''' </summary>
    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave

        Try

            If supValidaCampo(mskcdFundoPrevidencia) Then
                If supCampoPreenchido(mskcdFundoPrevidencia) Then

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    Dim clsVerifica As clsContainer
                    Dim locSQL As String
                    locSQL = "SELECT TOP 1 " & _
                             "   Dsfundoprevidencia" & _
                             " FROM" & _
                             "   Tipofundoprevidencia" & _
                             " WHERE Cdfundoprevidencia = " & Val(mskcdFundoPrevidencia.Text)

                    clsVerifica = New clsContainer
                    Call CarregaSQL_GPEmpresa(locSQL, clsVerifica)

                    ' No row means the fund does not exist: an exclamation-style message (48) is
                    ' shown and focus returns to the field.
                    If clsVerifica.EOF Then
                        supSMsgBox("Fundo de Previdência não cadastrado.", 48)
                        Call supVoltaCampo(mskcdFundoPrevidencia)
                    Else
                        mskcdFundoPrevidencia.Description = clsVerifica.FieldByName("dsfundoprevidencia").AsString
                        ' For an existing fund, the description is shown and the report parameters
                        ' are revalidated. Focus returns to the field if they fail.
                        If Not funValidaParametrosRelatorio() Then
                            Call supVoltaCampo(mskcdFundoPrevidencia)
                        End If
                    End If

                    clsVerifica = Nothing
                End If
            End If
            ' Runs on every leave, whatever the validation result. It puts the combo back to the
            ' index saved by its own Leave handler.
            If cboTipoCalculo.ListIndex <> glfSalvaTipoCalculo Then
                cboTipoCalculo.ListIndex = glfSalvaTipoCalculo
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Only the "Seleciona" event is handled, and it opens the selection screen. Any other event
    ''' name is ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        Dim locOpcao As String
        Try

            locOpcao = parEvento

            Select Case locOpcao
                Case "Seleciona"
                    Call cmdSeleciona_Click()
            End Select

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    ''' <summary>
    ''' Uses labelled error handling. L0 finalizes the report, L1 restores the mouse pointer and
    ''' exits, and L2 handles errors. At L2, a supVerificaErro result of 1 retries the failing
    ''' statement, and 2 clears the form and re-enables Imprime and Limpa.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        On Error GoTo L2

        ' The analytic flag from the selection data chooses between analytic and synthetic report
        ' types.
        glfTipoRelatorio = If(dadosSelecaoFuncionario.inAnalitico, TipoRelatorioRPPS.enutiporelatorioanalitico, TipoRelatorioRPPS.enuTipoRelatorioSintetico)

        ' At least one situation must be selected. If none is, the selection screen opens and the
        ' run ends at L1 without starting a report.
        If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) = 0 And dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Inativo) = 0 And dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Pensionista) = 0 Then
            supSMsgBox("Selecione ao menos uma opção (Ativos, Inativos ou Pensionistas) para a Situação Funcional!", 48)

            sbbButtonBar.ButtonExecute("Seleciona")
            supVoltaCampo(sbbButtonBar.PreviousActiveControl)
            GoTo L1
        End If

        If Not supNumericoPreenchido(mskcdFundoPrevidencia, False) Then
            Exit Sub
        End If

        ' The selected calculation types are stored before funValidaParametrosRelatorio and
        ' funidExistemDados run.
        glfTiposCalculoSelecionados = funRetornaTiposCalculoSelecionados()
        If Not funValidaParametrosRelatorio() Then
            Call supVoltaCampo(mskcdFundoPrevidencia)
            GoTo L1
        End If

        If Not funidExistemDados() Then
            supSMsgBox("Não existem dados para impressão.", 48)
        Else

            ' Output settings are set before supInicializaRelatorio: the template name, a
            ' "#PROTEGE#" tag and portrait orientation on the configuration form, and locLinha set
            ' to 132 blanks.
            Call supParametrosConfiguracaoRelatorio("C", 0, "demonstrativoRPPS@@@.rel", -1, -1, 1)

            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
            frmConfiguracoesRelatorio.optImprimeRetrato.Value = True
            locLinha = Space(132)

            ' Each header segment is wrapped in <@ @>: the company, the title, the month as
            ' mm/yyyy and a blank segment. If initialization fails, the run jumps to L1, so the
            ' report is not finalized and the form is not cleared.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & _
                                               "<@DEMONSTRATIVO RPPS (Regime Próprio de Previdência Social)@>" & _
                                               "<@" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/yyyy", 0, 0) & "@>" & _
                                               "<@  @>", Nothing) Then
                Call supVoltaCampo(sbbButtonBar.PreviousActiveControl)
                GoTo L1
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The counter and both general containers are cleared on every run, so the summary
            ' never carries data from an earlier print.
            glfNrSituacoesSelecionadas = 0
            glfRelacaoContribuintes_Geral.DeleteAll()
            glfRelacaoSalarioMaternidade_Geral.DeleteAll()

            ' Sections print in the order Ativo, Inativo, Pensionista, with a page break when an
            ' earlier section was selected. Example: with Ativo and Pensionista selected, one page
            ' break is made, the counter reaches 2 and the summary prints. A False result from
            ' funImprimeRelatorio jumps to L0, skipping the summary and the table drops.
            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) Then
                If Not funImprimeRelatorio(SituacaoFuncional.Ativo) Then GoTo L0
                glfNrSituacoesSelecionadas += 1
            End If

            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Inativo) Then
                If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) Then
                    Call supNovaPagina()
                End If
                If Not funImprimeRelatorio(SituacaoFuncional.Inativo) Then GoTo L0
                glfNrSituacoesSelecionadas += 1
            End If

            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Pensionista) Then
                If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) Or dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Inativo) Then
                    Call supNovaPagina()
                End If
                If Not funImprimeRelatorio(SituacaoFuncional.Pensionista) Then GoTo L0
                glfNrSituacoesSelecionadas += 1
            End If

            ' The general summary is printed only when more than one situation produced a section.
            If glfNrSituacoesSelecionadas > 1 Then
                Call subImprimeResumoGeral(True, -1)
            End If

            ' Drops the two work tables named in locTabelaWorkTemp and locTabelaWorkVerifica from
            ' the work database.
            glbSQL = "Drop Table " & locTabelaWorkTemp
            Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

            glbSQL = "Drop Table " & locTabelaWorkVerifica
            Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

L0:
            Call supFinalizaRelatorio(Nothing)
        End If

        ' Reached after finalization or after the "no data" message. Paths that jump straight to
        ' L1 leave the form as it is.
        Call sbbButtonBar_Limpa()
L1:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L2:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                sbbButtonBar.ButtonEnabled("Imprime") = True
                sbbButtonBar.ButtonEnabled("Limpa") = True
        End Select

    End Sub

    ''' <summary>
    ''' Clears the form and returns focus to the fund code field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Call subLimpaForm()
            Call supVoltaCampo(mskcdFundoPrevidencia)
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the date-range inputs before showing the selection form with the shared
    ''' dadosSelecaoFuncionario. The chosen dtDe is then copied back as MM/YYYY.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MM/YYYY", 0, 0)

        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection defaults: analytic mode, all three situations, dismissed employees
    ''' included, and the month taken from glbDtRef. locPrimeira = -1 marks the first paint so
    ''' Form_Paint clears the form once.
    ''' </summary>
    Private Sub Form_Load()

        Dim rsTabela As DAORecordset = Nothing
        Try

            Call ajustaPropriedadesPadrao(Me)
            mskcdFundoPrevidencia.Text = "0"
            mskcdFundoPrevidencia.Description = "Todos"
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            locPrimeira = -1

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inAnalitico = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(glb_SituacoesFuncionarioSelecionado.Ativo) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(glb_SituacoesFuncionarioSelecionado.Inativo) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(glb_SituacoesFuncionarioSelecionado.Pensionista) = -1
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe

            ' The UNION ALL returns code 9, then code 6, then a built-in row 0 "Ambos", in that
            ' order. A code missing from tipocalculo leaves out its row.
            glbSQL = "SELECT TOP 1 cdTipoCalculo, dsTipoCalculo from tipocalculo where cdtipoCalculo = 9"
            glbSQL = glbSQL & " UNION ALL "
            glbSQL = glbSQL & "SELECT TOP 1 cdTipoCalculo, dsTipoCalculo from tipocalculo where cdtipoCalculo = 6"
            glbSQL = glbSQL & " UNION ALL "
            glbSQL = glbSQL & "SELECT 0 AS CDTIPOCALCULO, 'Ambos' as dsTipoCalculo"

            ' The block runs only when supCreateRecordset returns True (-1), because Not then
            ' gives 0. Each combo item's ItemData stores its code for use while printing.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rsTabela)) = 0 Then

                cboTipoCalculo.Clear()

                Do While Not rsTabela.EOF
                    cboTipoCalculo.AddItem(rsTabela("dsTipoCalculo").Value, -1)
                    cboTipoCalculo.ItemData(cboTipoCalculo.NewIndex) = rsTabela("cdTipoCalculo").Value
                    rsTabela.MoveNext()
                Loop
                rsTabela.Close()

                ' The parametrization container is configured only after the combo has been filled
                ' successfully.
                Call subConfiguraContainerParametrizacao()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    ''' <summary>
    ''' On the first paint only, the flag is reset and the form is cleared. Later paints do nothing.
    ''' </summary>
    Private Sub Form_Paint()
        Try
            If locPrimeira = -1 Then
                locPrimeira = 0
                supLimpaForm(Me)
            End If
        Catch e As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
