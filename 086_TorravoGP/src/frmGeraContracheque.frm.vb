' Generates a fixed-layout pay-slip output file from the employees picked on the selection screen.
' Tabs 1 to 3 hand off to GeraBRADESCO, GeraCEF and GeraSB, and tab 0 builds the file itself. For
' tab 0, cmdGrava_Click checks the inputs, builds the employee list (possibly from a temporary
' work table) and loads indicator data into another temporary table. It then reads each employee's
' ledger and packs pay slips side by side into the locLinha grid, writing header, extract lines
' and trailer through the Gera* helpers. The helpers share module-level state (locLinha,
' locXOcorrencia, locArquivoSaida, snpSelecao), so the order of calls inside the employee loop
' matters.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

#Region " Controles de array "
#End Region

#Region " Controles "
#End Region

#Region " Variáveis Locais para o form "
#End Region

#Region "  "

    ''' <summary>
    ''' Validates the form, then either calls the tab's generator or, for tab 0, runs the whole
    ''' generation. It also cleans up the work and indicator tables and saves the credit
    ''' installation.
    ''' </summary>
    Private Sub cmdGrava_Click()
        On Error GoTo Err_cmdGrava_Click

        Dim locnrQuantidade As Double
        Dim locnrColuna As Short

        ' Turns the chosen tab's "mm/yyyy" competence mask into the first day of that month, e.g.
        ' "05/yyyy" becomes "01/05/yyyy".
        If picTabs.Tab = 0 Then LocDtInicio = "01/" & mskDataCompetencia(0).FormattedText
        If picTabs.Tab = 1 Then LocDtInicio = "01/" & mskDataCompetencia(1).FormattedText
        If picTabs.Tab = 2 Then LocDtInicio = "01/" & mskDataCompetencia(2).FormattedText
        If picTabs.Tab = 3 Then LocDtInicio = "01/" & mskDataCompetencia(3).FormattedText

        Call VB6Support.DateToDouble6(TimeOfDay)


        If Not supCampoPreenchido(txtNmArquivo) Then
            Exit Sub
        End If
        ' locNrLinhaCcheque later sizes locLinha and bounds the print loops, so the report-code
        ' leave handler runs first whenever it is still 0.
        If locNrLinhaCcheque = 0 Then mskcdRelatorio_Leave()

        ' Errors from the existence checks and deletions below are ignored rather than sent to
        ' Err_cmdGrava_Click.
        On Error Resume Next
        If Trim$(txtNmArquivo.Text) = "" Then
            supSMsgBox("Falta informar o arquivo de saída.", vbExclamation)
            supVoltaCampo(txtNmArquivo)
            Exit Sub
        Else
            If Trim$(txtNmArquivo.Text) <> "" Then
                ' A non-empty Dir6 result means the file already exists. The user must confirm
                ' before it is deleted, or focus goes back to the file name field.
                If VB6Methods.Dir6(txtNmArquivo.Text, FileAttribute.Normal) <> "" Then
                    If supFMsgBox("Arquivo " & txtNmArquivo.Text & " existente. Deseja recriar?", vbYesNo + vbQuestion, 0) = vbNo Then
                        supVoltaCampo(txtNmArquivo)
                        Exit Sub
                    Else
                        Kill(Trim$(txtNmArquivo.Text))
                    End If
                End If
            End If
        End If

        On Error Resume Next
        ' Closes any handle left open on locArquivoSaida by an earlier run before the file may be
        ' deleted.
        VB6FileMethods.FileClose6(locArquivoSaida)
        If Trim$(txtNmArquivo.Text) <> "" Then
            If VB6Methods.Dir6(txtNmArquivo.Text, FileAttribute.Directory) <> "" Then
                If supFMsgBox("Arquivo " & txtNmArquivo.Text & " existente. Substituir?", vbYesNo + vbQuestion, 0) = vbNo Then
                    supVoltaCampo(txtNmArquivo)
                    Exit Sub
                Else
                    VB6FileMethods.FileClose6(locArquivoSaida)
                    Kill(Trim$(txtNmArquivo.Text))
                End If
            End If
        End If

        ' Turns error handling off entirely, so from here on a runtime error leaves the Sub
        ' instead of reaching Err_cmdGrava_Click.
        On Error GoTo 0

        If picTabs.Tab = 1 Then
            Call GeraBRADESCO()
        ElseIf picTabs.Tab = 2 Then
            Call GeraCEF()
        ElseIf picTabs.Tab = 3 Then
            Call GeraSB()
        Else
            If cboTpCalculo(0).ListIndex = -1 Then
                supSMsgBox("", vbExclamation)
                supVoltaCampoComSSTab(picTabs, cboTpCalculo(0))
                Exit Sub
            End If


            On Error GoTo 0

            locData = mskDtCredito(0).FormattedText
            If Not VB6Methods.IsDate6(locData) Then
                supSMsgBox("Data de crédito inválida.", vbExclamation)
                supVoltaCampoComSSTab(picTabs, mskDtCredito(0))
                Exit Sub
            End If


            ' Passes when both lists are empty or when lstPrioridade has at least as many entries
            ' as lstMensagem. Fewer priorities than messages stops the run.
            If lstPrioridade(0).ListCount = 0 And lstMensagem(0).ListCount = 0 Then
                'segue
            ElseIf lstPrioridade(0).ListCount < lstMensagem(0).ListCount Then
                supSMsgBox("Selecione todas as Mensagens para prioridade.", vbExclamation)
                supVoltaCampoComSSTab(picTabs, lstMensagem(0))
                Exit Sub
            Else
                'segue
            End If


            ' Each required tab-0 field is checked in turn, and the first empty one stops the run.
            If Not supCampoPreenchidoTab(txtNrAgencia, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(txtNrConta, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(txtNrContrato, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(txtCdModalidade, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(txtCdProduto, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(txtNrSqArquivo, picTabs) Then
                Exit Sub
            End If
            If Not supCampoPreenchidoTab(mskCdRelatorio, picTabs) Then
                Exit Sub
            End If


            Call subMoveParametrosBoletimForm()

            glbSQL = "Select * from InstalacaoFolha"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            End If
            ' If InstalacaoFolha has no row, LocinImprimeCChDemitidos keeps whatever value it
            ' already had.
            If Not glbSnapShot.EOF Then
                LocinImprimeCChDemitidos = CShort(glbSnapShot!inImprimeCChDemitidos.Value)
            End If
            glbSnapShot.Close()

            glbSQL = "Select * from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEmpresa) Then
                Exit Sub
            End If

            ' Clears the cancel flag that the employee loop polls, and from here Seleciona and
            ' Gera are disabled while cmdCancela is enabled.
            glbRelatorioCancelado = False

            sbbButtonBar.ButtonEnabled("Seleciona") = False
            sbbButtonBar.ButtonEnabled("Gera") = False
            cmdCancela.Visible = True
            cmdCancela.Enabled = True
            supVoltaCampo(cmdCancela)
            pnlAviso.Visible = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo ContraCheque para B. Brasil"
            pnlAviso.Refresh()


            ReDim LocArrayFaixa(0)

            locTabelaWork = "Funcionario"
            ' The plain Funcionario table is used only when the selection ends in the glbDtRef
            ' month and neither inCedencia nor inFuncao is set. Otherwise a work table named from
            ' the timer is built, e.g. a timer value of 3723.2 gives "Work003723".
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or
                            dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            locSqlCadastro = funMontaSQLCadastro()

            If locTabelaWork <> "Funcionario" Then
                ' Rewrites the cadastre SQL so it reads the work table instead of Funcionario.
                locSqlCadastro = subTabWorkFuncionarioSubstituicao(CStr(locTabelaWork), locSqlCadastro)
            End If


            If Not supCreateRecordset(locSqlCadastro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then
                supSMsgBox("Não existem dados para impressão.", vbExclamation)
            Else
                If snpFuncionario.EOF Then
                    supSMsgBox("Não existem dados para geração.", vbExclamation)
                Else

                    '*** carga de indicadores
                    If VB6ArrayMethods.UBound6(LocIndicadores, 1) > 0 Then
                        locTabelaIndicador = "WorkIndicador1" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")

                        glbSQL = "Select * into " & locTabelaIndicador & " from IndicadorFuncionalFuncionario WITH(NOLOCK) "
                        glbSQL &= " where cdMatricula = -1"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Exit Sub
                        End If

                        ' Index 0 of LocIndicadores is skipped, and only entries 1 to UBound are
                        ' processed.
                        For locnrColuna = 1 To VB6ArrayMethods.UBound6(LocIndicadores, 1)
                            Dim locTabelaIndAuxiliar As String
                            locTabelaIndAuxiliar = "WorkIndicador" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
                            ' The comparison uses "yyyy/mm" so that string order follows time
                            ' order across years. When the selection ends before the reference
                            ' month, that month's first and last days are passed, the last day
                            ' being the first day plus one month minus one day.
                            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm") < VB6Methods.Format6(glbDtRef, "yyyy/mm") Then

                                If Not GeraMovimentoIndicador("", locTabelaIndAuxiliar, locTabelaWork, LocIndicadores(locnrColuna), True, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy"), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")))) Then
                                End If
                            Else
                                If Not GeraMovimentoIndicador("", locTabelaIndAuxiliar, locTabelaWork, LocIndicadores(locnrColuna), False, "", "") Then
                                    'Continua
                                End If
                            End If

                            ' Copies only the current indicator's rows from the auxiliary table,
                            ' then drops the auxiliary table so each pass gets a fresh name.
                            glbSQL = "Insert Into " & locTabelaIndicador
                            glbSQL = glbSQL & " Select * from " & locTabelaIndAuxiliar
                            glbSQL = glbSQL & " where cdIndicador = " & Val(LocIndicadores(locnrColuna))
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                Exit Sub
                            End If

                            glbSQL = "Drop Table " & locTabelaIndAuxiliar
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                                Exit Sub
                            End If
                        Next
                    End If


                    On Error GoTo 0


                    If Trim$(txtNmArquivo.Text) <> "" Then
                        ' Opens the output file in Output mode on a free file number, so the file
                        ' starts empty. Later LOF6 checks rely on that to decide when the header
                        ' goes out.
                        locArquivoSaida = CShort(VB6FileMethods.FreeFile6(0))
                        VB6FileMethods.FileOpen6(locArquivoSaida, txtNmArquivo.Text, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                    End If

                    If glbPlataforma = 2 Then
                        Call Cria_Stored_ProcedureFichaCC()
                    End If

                    LocnrCChequeImp = 0
                    locnrSequencia = 0

                    Call VerificaVerbasEspecificas()

                    Call AbreEnderecoFilial()

                    locXOcorrencia = 0
                    ' locLinha is a grid of occurrence by line. Each column holds one pay slip,
                    ' and locXOcorrencia counts how many slips are buffered.
                    ReDim locLinha(locnrOcorrenciaCcheque, locNrLinhaCcheque)

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    Do While Not snpFuncionario.EOF

                        ' Lets pending UI events, such as a click on cmdCancela, run so that
                        ' glbRelatorioCancelado can stop the loop.
                        VB6Methods.DoEvents6()

                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' An employee terminated in the competence month is skipped when printing
                        ' of dismissed employees is off and VerificaLiquido0 returns True. The
                        ' jump to Próximo still counts them in the progress text.
                        If VB6Methods.IsDate6(snpFuncionario!dtRescisao.Value) Then
                            If VB6Methods.Format6(snpFuncionario!dtRescisao.Value, "mm/yyyy") = mskDataCompetencia(0).FormattedText Then
                                If Not LocinImprimeCChDemitidos Then
                                    If VerificaLiquido0(snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value) Then
                                        GoTo Próximo
                                    End If
                                End If
                            End If
                        End If

                        locSQL = funSqlFichaFinanceira(snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value)

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpSelecao) Then
                            Exit Sub
                        End If

                        ' Resets the extract buffer per employee, so GeraDestinatario only runs
                        ' when this employee added entries.
                        ReDim locExtrato(0)

                        If Not snpSelecao.EOF Then

                            ' Both the current and the "next" position start at the first ledger
                            ' row, including a copied bookmark, for TrataCchequeSequencial to
                            ' compare against.
                            locnrSequencia += 1
                            locMatricula = snpSelecao!cdMatricula.Value
                            locSqcontrato = snpSelecao!sqContrato.Value
                            locBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
                            loccdVerba = snpSelecao!cdVerba.Value
                            locidRetificacao = snpSelecao!inRetificacao.Value

                            locProximaMatricula = snpSelecao!cdMatricula.Value
                            locProximasqContrato = snpSelecao!sqContrato.Value
                            locProximoBookMark = VB6Support.CloneArray6(snpSelecao.Bookmark, False)
                            locProximaVerba = snpSelecao!cdVerba.Value
                            locProximaRetificacao = snpSelecao!inRetificacao.Value

                            If LocUsaEndereco Then
                                Call LeituraEndereco()
                            End If

                            If locTipoContraCheque = "P" Then
                                Call MontaProventoDescontoVantagem()
                            End If

                            locTemRepeticao = True

                            If LocVerbasEspec <> "" Then
                                Call SelecionaVerbasEspecificas()
                            End If

                            locXOcorrencia += 1
                            ' Nothing in this loop moves snpSelecao, so it depends on
                            ' TrataCchequeSequencial advancing the recordset to reach EOF.
                            Do While Not snpSelecao.EOF
                                If snpSelecao.EOF Then
                                    Exit Do
                                End If
                                Call TrataCchequeSequencial()
                            Loop

                            ' Once the grid holds locnrOcorrenciaCcheque slips, each line is built
                            ' from every column padded or cut to locnrColunaCcheque characters.
                            ' For example, with width 40 and 2 occurrences, "ABC" fills 40
                            ' characters and the line is 80 long.
                            If locXOcorrencia = locnrOcorrenciaCcheque Then
                                For locXlinha = 1 To locNrLinhaCcheque
                                    locLinhaImpressao = ""
                                    For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                        locLinhaImpressao &= Mid$(locLinha(locXOcorrencia, locXlinha) & Space$(locnrColunaCcheque), 1, locnrColunaCcheque)
                                    Next
                                    If Trim$(locLinhaImpressao) <> "" Then
                                        ' The header is written only while the output file is
                                        ' still empty, so it appears once before the first extract
                                        ' line.
                                        If VB6FileMethods.LOF6(locArquivoSaida) = 0 Then
                                            Call GeraHeader()
                                        End If
                                        Call GeraExtrato()
                                    End If
                                Next
                                For locXlinha = 1 To locNrLinhaCcheque
                                    For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                        locLinha(locXOcorrencia, locXlinha) = ""
                                    Next
                                Next
                                ' The For loops above leave locXOcorrencia past the last column,
                                ' so it is reset to 0 to start the next group.
                                locXOcorrencia = 0
                            End If

                            snpSelecao.Close()

                            If LocVerbasEspec <> "" Then
                                snpVerbasEspec.Close()
                            End If

                            If VB6ArrayMethods.UBound6(locExtrato, 1) > 0 Then
                                Call GeraDestinatario()
                            End If
                        End If
Próximo:
                        locnrQuantidade += 1
                        ' Progress text shows the registration number as "######-#", e.g. 12345
                        ' becomes "1234-5", followed by the contract, name and count out of
                        ' RecordCount.
                        pnlAviso.Caption = VB6Methods.Format6(snpFuncionario!cdMatricula.Value, "######-#") & "/" & snpFuncionario!sqContrato.Value & "-" & snpFuncionario!nmFuncionario.Value & " (" & locnrQuantidade & " de " & snpFuncionario.RecordCount & ")"
                        snpFuncionario.MoveNext()
                    Loop

                    snpFuncionario.Close()

                    If Not glbRelatorioCancelado Then
                        ' Flushes a partly filled group left after the last employee, clearing
                        ' each cell as its line is built.
                        If locXOcorrencia > 0 Then
                            For locXlinha = 1 To locNrLinhaCcheque
                                locLinhaImpressao = ""
                                For locXOcorrencia = 1 To locnrOcorrenciaCcheque
                                    locLinhaImpressao &= Mid$(locLinha(locXOcorrencia, locXlinha) & Space$(locnrColunaCcheque), 1, locnrColunaCcheque)
                                    locLinha(locXOcorrencia, locXlinha) = ""
                                Next
                                If Trim$(locLinhaImpressao) <> "" Then
                                    If VB6FileMethods.LOF6(locArquivoSaida) = 0 Then
                                        Call GeraHeader()
                                    End If
                                    Call GeraExtrato()
                                End If
                            Next
                        End If
                    End If

                    snpEnderecoFilial.Close()
                    snpLogradouroFilial.Close()
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    ' The trailer is written only if something went into the file.
                    If VB6FileMethods.LOF6(locArquivoSaida) > 0 Then
                        Call GeraTrailer()
                    End If

                    VB6FileMethods.FileClose6(locArquivoSaida)

                    If Not glbRelatorioCancelado Then
                        supSMsgBox("Processo de geração concluído.", vbInformation)
                    Else
                        ' On cancel, the partly written file is deleted.
                        Kill(Trim$(txtNmArquivo.Text))
                        supSMsgBox("Processo de geração cancelado.", vbInformation)

                    End If

                    supLogAtualizacao(sbbButtonBar.Menu, "INC GERACCHEQBANCARIO-Opção:BBRASIL;dtCompetencia:" & mskDataCompetencia(0).Text)


                End If

                ' The temporary employee table is dropped only if one was created.
                If locTabelaWork <> "Funcionario" Then
                    Call subTabWorkFuncionarioDelecao(CStr(locTabelaWork))
                End If

            End If

            '*** delecao de indicadores
            If VB6ArrayMethods.UBound6(LocIndicadores, 1) > 0 And locTabelaIndicador <> "" Then
                glbSQL = "Drop Table " & locTabelaIndicador
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            snpEmpresa.Close()

            ' The credit installation record is saved only when the run was not cancelled.
            If Not glbRelatorioCancelado Then
                Call GravaInstalacaoCredito()
            End If

            pnlAviso.Visible = False
            cmdCancela.Visible = False
            sbbButtonBar.ButtonEnabled("Seleciona") = True
        End If


        Exit Sub

Err_cmdGrava_Click:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome. 1 retries the failing statement, 2 falls through to
        ' clear the form, and any other value leaves the Sub.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2
            Case Else : Exit Sub
        End Select
        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Clears the form, then puts focus on the credit-date field of the tab currently shown. Errors
    ''' are reported and execution continues with the next statement.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo Err_sbbButtonBar_Limpa

        Call LimpaForm()
        If picTabs.Tab = 0 Then supVoltaCampo(mskDtCredito(0))
        If picTabs.Tab = 1 Then supVoltaCampo(mskDtCredito(1))
        If picTabs.Tab = 2 Then supVoltaCampo(mskDtCredito(2))
        If picTabs.Tab = 3 Then supVoltaCampo(mskDtCredito(3))

        Exit Sub

Err_sbbButtonBar_Limpa:
        Call supTrataErro(Err, Nothing)
        Resume Next
    End Sub

#End Region

End Class
