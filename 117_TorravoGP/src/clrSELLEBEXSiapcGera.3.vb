' Drives the screen that writes the SIAPC text files for TCE integration from payroll data. The
' Gera button reaches sbbButtonBar_Grava through sbbButtonBar_OutrosEventos. sbbButtonBar_Grava
' validates the selections and builds a fixed-width header from the cadastro snapshot that
' LeCadastroSIAPC loads. It then runs the cadastro, folha, funcionário and verbas generators in
' that order. The shared flag locCancela, set by the cancel button or by Escape, is checked
' between stages and sends the run to the FIM cleanup. Seleciona fills the competence fields and
' dadosSelecaoFuncionario, which the header and the checks read.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports Torravo.GP.Dominio
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Its value is copied to locoptTodas when generation starts, and when it is set the run asks
    ''' for an extra confirmation.
    ''' </summary>
    Public WithEvents optTodos As SUControls.ISUOptionButton
    ''' <summary>
    ''' When the file picker succeeds, this dialog's FileName becomes the text of txtNMArquivo.
    ''' </summary>
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' These are calculation-type filters: when the folha or funcionário file is requested, at
    ''' least one of them or chkCalculoOutros must be checked.
    ''' </summary>
    Public WithEvents chkCalculo1 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo3 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo6 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo9 As SUControls.ISUCheckBox
    Public WithEvents chkCalculo10 As SUControls.ISUCheckBox

    '########################################################
    '#    1) VARIÁVEIS DO FORMULÁRIO                        #
    '########################################################

    '##########################################################################
    '##########################################################################

    '########################################################
    '#    2) CONSISTÊNCIA AO ENTRAR NOS CAMPOS              #
    '########################################################

    Public Sub optTodos_Leave()
        Try
            ' Runs the framework's field validation when focus leaves the option, and any
            ' exception goes to the shared error handler.
            supValidaCampo(optTodos)
        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub txtNMArquivo_ButtonClick()
        Dim intFlags As Integer
        Dim strDftExt As String
        Dim strDftFile As String
        Dim strDlgTitle As String
        Dim intFilterIndex As Short
        Dim strFilter As String
        Dim intFlagsMultiselect As Short

        Try
            Call VB6Methods.DoEvents6()
            ' The flags, default extension, file name, title and filter are passed together to
            ' Seleciona_Arquivo, which shows the cmd dialog.
            intFlags = &H800

            strDftExt = "TXT"
            ' Both the suggested name and locTxtNomeArq are cut to their first eight characters,
            ' and the suggestion gets .TXT; for example, ABCDEFGHIJ becomes ABCDEFGH, with a
            ' default file of ABCDEFGH.TXT.
            strDftFile = Mid(locTxtNomeArq, 1, 8) & ".TXT"
            locTxtNomeArq = Mid(locTxtNomeArq, 1, 8)
            strDlgTitle = "Nome do Arquivo para Integração TCE"
            intFilterIndex = 1
            strFilter = "Arq. p/Integração TCE (*.TXT)"
            intFlagsMultiselect = 1

            ' A cancelled or failed choice clears the path instead of keeping the older one.
            If Not Seleciona_Arquivo(intFlags, strDftExt, strDftFile, strDlgTitle, intFilterIndex, strFilter, intFlagsMultiselect) Then
                txtNMArquivo.Clear()
            Else
                txtNMArquivo.Text = cmd.FileName
            End If
            ' Focus returns to the field, and a TAB keystroke then moves on as if the user had
            ' tabbed out.
            supVoltaCampo(txtNMArquivo)
            modRotinas.SendKeys("{TAB}", False)
        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)
        Try
            ' Routes the named button-bar events; any name not listed here is ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Cancela"
                    cmdCancela_Click()
                Case "Gera"
                    sbbButtonBar_Grava()
            End Select
        Catch objException As Exception
            ' Any exception from the dispatched action calls supRollback before the translated
            ' error is shown.
            supRollback()
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    '########################################################
    '#    9) CLICOU EM CANCELAR        #
    '########################################################

    Private Sub cmdCancela_Click()
        Try
            ' Only raises the flag; sbbButtonBar_Grava checks locCancela after each generation
            ' stage and then jumps to its FIM cleanup.
            locCancela = True
        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '########################################################
    '#    10) CLICOU EM GRAVAR        #
    '########################################################

    Public Sub sbbButtonBar_Grava()
        Dim objRelCriticaRS As New clsRelatorioCriticaRS
        Dim objCriticasRS As New clsCriticasRS
        Dim strSQL As String = ""

        ' The folha, funcionário and verbas generators add their criticisms to objCriticasRS, and
        ' the set is printed after generation.
        objCriticasRS.Inicializa()

        ' At least one output file must be chosen.
        If chkCadastro_1.Value = vbChecked Or chkFolha_2.Value = vbChecked Or chkFuncionario_3.Value = vbChecked Or chkVerbas_4.Value = vbChecked Then
            'Segue normalmente
        Else
            supSMsgBox("Falta indicar o arquivo para geração!", vbExclamation)
            supVoltaCampo(chkCadastro_1)
            Exit Sub
        End If

        ' Calculation types matter only for the folha and funcionário files, so choosing only
        ' cadastro or verbas passes without one.
        If chkCalculo1.Value = vbChecked Or chkCalculo3.Value = vbChecked Or chkCalculo6.Value = vbChecked Or chkCalculo9.Value = vbChecked Or chkCalculo10.Value = vbChecked Or chkCalculoOutros.Value = vbChecked Then
            'Segue normalmente
        Else
            If chkFolha_2.Value = vbChecked Or chkFuncionario_3.Value = vbChecked Then
                supSMsgBox("É necessário selecionar pelo menos um Tipo de Cálculo para a geração dos arquivos.", vbExclamation)
                supVoltaCampo(chkCalculo1)
                Exit Sub
            End If
        End If

        ' Updating the send history is refused when only new occurrences are requested.
        If optNovas.Value = True Then
            If chkAtualiza.Value = vbChecked Then
                supSMsgBox("A opção Atualiza Histórico de Envio não é permitida junto com a opção Novas Ocorrências!", vbExclamation)
                supVoltaCampo(chkAtualiza)
                Exit Sub
            End If
        End If

        ' Loads snpCadastro, which the validation chain and the header below read.
        LeCadastroSIAPC()

        ' ConsisteData returns True or False as a Short, and the routine stops when that result
        ' equals LocTemErro.
        If LocTemErro = ConsisteData("mskDtCompetenciaDe") Then Exit Sub
        ' The competence is the first day of the month typed as mm/yyyy; for example, 03/2017
        ' produces the string 01/03/2017.
        locDtCompetencia = VB6Methods.CDate6("01/" & mskDtCompetenciaDe.FormattedText)

        If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub
        If Not supCampoPreenchido(mskCdcadastro) Then Exit Sub
        If Not supCampoPreenchido(txtnmRemessa) Then Exit Sub


        ' An empty description means the code was not found in SelleBexSiapcCadastro.
        mskCdcadastro.Description = BuscaDescricao("SelleBexSiapcCadastro", mskCdcadastro.Text, "Cdcadastro", "nmCadastro", "")
        ' The conditions are checked in order: the first one that fails shows its message and
        ' returns focus, so generation starts only when all of them pass.
        If Trim(mskCdcadastro.Description) = "" Then
            supSMsgBox("Cadastro inválido!", vbExclamation)
            supVoltaCampo(mskCdcadastro)
        ElseIf Trim(mskcdRemessa.Text) = "" Then
            supSMsgBox("Nr. Remessa inválido!", vbExclamation)
            supVoltaCampo(mskcdRemessa)
        ElseIf snpCadastro.EOF Then
            supSMsgBox("Cadastro inválido!", vbExclamation)
            supVoltaCampo(mskCdcadastro)
        ElseIf IsNull(snpCadastro("nmEntidade").Value) Then
            supSMsgBox("Cadastro inválido, nome Entidade não informado!", vbExclamation)
            supVoltaCampo(mskCdcadastro)
        Else

            'ROTINA PARA VERIFICAR SE EXISTE DADOS CADASTRADOS NA TABELA SelleBexSiapcCadastro

            If chkCadastro_1.Value = vbChecked Then

                ' An empty table only produces a warning and generation continues, while a failed
                ' query restores the cursor and aborts.
                strSQL = "Select *  FROM  SelleBexSiapcCadastro"
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If glbSnapShot.EOF Then
                    supSMsgBox("Não existem dados no Cadastro, as informações geradas podem não sairem corretas!", vbExclamation)
                End If
                glbSnapShot.Close()
            End If

            'FIM DA ROTINA PARA VERIFICAR SE EXISTE DADOS CADASTRADOS NA TABELA SelleBexSiapcCadastro 

            If VB6Methods.CDate6(locDtCompetencia) >= VB6Methods.CDate6(glbDtRef) Then
                ' Competences on or after glbDtRef need explicit confirmation.
                If supFMsgBox("Confirma Processo de Geração para o período maior ou igual à Data de Competência da Folha?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub
            End If

            If chkAtualiza.Value = vbChecked Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" Then
                    supSMsgBox("A opção Atualiza Histórico de Envio só funcionara corretamente se a opção para seleção no seleciona estiver indicado como TODOS!", vbExclamation)
                    supVoltaCampo(chkAtualiza)
                    Exit Sub
                End If
            End If

            If optTodos.Value = True Then
                ' Both broad options ask for confirmation, and answering No aborts before anything
                ' is written.
                If supFMsgBox("A opção Todas as Ocorrências foi selecionada. Confirma processo?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub
            End If
            If chkAtualiza.Value = vbChecked Then
                If supFMsgBox("A opção Atualiza Histórico de Envio foi selecionada. Confirma processo?", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub
            End If

            If chkFolha_2.Value = vbChecked Or chkFuncionario_3.Value = vbChecked Then
                ' For competences before 2018, earnings that VerificaVerbasSIAPC finds unmapped
                ' must either be filled in through GravaVerbaSIAPC or the run is abandoned.
                If VB6Methods.IsDate6("01/" & mskDtCompetenciaDe.FormattedText) Then
                    If Year(CDate("01/" & mskDtCompetenciaDe.FormattedText)) < 2018 Then
                        If VerificaVerbasSIAPC() Then
                            If supFMsgBox("Foram encontradas verbas na Ficha Financeira e Não parametrizadas no SIAPC, deseja preencher as Verbas do GP com as Verbas do SIAPC correspondentes?", vbQuestion + vbYesNo, 0) = vbYes Then
                                GravaVerbaSIAPC()
                            Else
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            glfTipoSelecaoAgrupada = ""

            locNome = ""

            If Not snpCadastro.EOF Then
                ' The entity name is stripped of accents, upper-cased, trimmed and cut to 80
                ' characters.
                locNome = funTiraAcentuacao(snpCadastro("nmEntidade").Value)
                locNome = UCase(Trim(Left(locNome, 80)))
            End If

            ' Builds a fixed-width header of 130 characters: the CNPJ zero-padded to 14 digits,
            ' the period start, period end and today's date as ddmmyyyy, the name right-padded
            ' with spaces to 80, and the remessa zero-padded to 12. For example, CNPJ 123 becomes
            ' 00000000000123 and remessa 5 becomes 000000000005.
            locCabecalho = VB6Methods.Format6(VB6Methods.Format6(snpCadastro("nrCNPJ").Value, "00000000000000", 0, 0), "@@@@@@@@@@@@@@", 0, 0) & _
                VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0) & _
                VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "ddmmyyyy", 0, 0) & _
                VB6Methods.Format6(Now, "ddmmyyyy", 0, 0) & _
                locNome & Space(80 - VB6Methods.Len6(Mid(locNome, 1, 80))) & _
            VB6Methods.Format6(VB6Methods.Format6(mskcdRemessa.Text, "000000000000", 0, 0), "@@@@@@@@@@@@", 0, 0)


            ' TiraEnter works on locRegistro, so the header is copied in and read back after it
            ' runs.
            locRegistro = locCabecalho
            TiraEnter()
            locCabecalho = locRegistro

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The checkbox and option states are copied into fields, and the counters and cancel
            ' flag are reset, before the run begins.
            locchkAtualiza = chkAtualiza.Value
            locoptTodas = optTodos.Value
            LocPcProgresso = 0
            LocCdContador = 0
            locCancela = False

            ' Gera and Seleciona are disabled so that the selection cannot change during the run,
            ' and both the AFINAL and FIM paths enable them again.
            sbbButtonBar.Buttons("Gera").Enabled = False
            sbbButtonBar.Buttons("Seleciona").Enabled = False

            lblPnlAviso.Text = "Aguarde... Gerando Arquivo "
            pnlAviso.Visible = True
            lblPnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            ' Focus moves to the cancel button so it can be pressed during the run.
            supVoltaCampo(cmdCancelaProcesso)
            locCancela = False

            locProcessando = True

            '*******************************************
            '*** GERA ARQUIVO DO CADASTRO ***************
            '*******************************************

            If chkCadastro_1.Value = vbChecked Then
                lblPnlAviso.Text = "Aguarde... Gerando Cadastro."
                ' Every stage follows the same pattern. A False result without cancellation
                ' reports the error and jumps to AFINAL, which skips the parameter update and the
                ' later stages but still runs the comparison and the criticism report. A
                ' cancellation jumps to FIM instead.
                If Not GeraCadastro_1() Then
                    If Not locCancela Then
                        supSMsgBox("Ocorreu erro na geração Cadastro!" & vbCr & "Processo Cancelado!", vbExclamation)
                        GoTo AFINAL
                    End If
                End If
            End If

            If locCancela Then GoTo FIM

            '*******************************************
            '*** GERA ARQUIVO COM AS FOLHAS *************
            '*******************************************

            If chkFolha_2.Value = vbChecked Then
                lblPnlAviso.Text = "Aguarde... Gerando Folha Pagamento / Pagamento Pós."
                If Not GeraFolha_2(objCriticasRS) Then
                    If Not locCancela Then
                        supSMsgBox("Ocorreu erro na geração de Folha Pagamento / Pagamento Pós." & vbCr & "Processo Cancelado!", vbExclamation)
                        GoTo AFINAL
                    End If
                End If
            End If

            If locCancela Then GoTo FIM

            '*******************************************
            '*** GERA ARQUIVO DE FUNCIONARIOS ***********
            '*******************************************

            If chkFuncionario_3.Value = vbChecked Then
                lblPnlAviso.Text = "Aguarde... Gerando Cadastro Funcionário."
                If Not GeraCadastroFuncionario_3(objCriticasRS) Then
                    If Not locCancela Then
                        supSMsgBox("Ocorreu erro na geração de Cadastro Funcionário. Processo Cancelado.", vbExclamation)
                        GoTo AFINAL
                    End If
                End If
            End If

            If locCancela Then GoTo FIM

            '*******************************************
            '*** GERA ARQUIVO DE VERBAS *****************
            '*******************************************

            If chkVerbas_4.Value = vbChecked Then
                lblPnlAviso.Text = "Aguarde... Gerando Verbas."
                If Not GeraVerbas_4(objCriticasRS) Then
                    If Not locCancela Then
                        supSMsgBox("Ocorreu erro na geração de Verbas!" & vbCr & "Processo Cancelado!", vbExclamation)
                        GoTo AFINAL
                    End If
                End If
            End If

            If locCancela Then GoTo FIM

            ' Stores the cadastro, the remessa, the remessa name with single quotes doubled, and
            ' the setor-governo combo index in every row of SelleBexSiapcParametro. Val turns
            ' non-numeric text into 0.
            strSQL = "update  SelleBexSiapcParametro set cdCadastro = " & Val(mskCdcadastro.Text) & ", " & _
            " cdRemessa = " & Val(mskcdRemessa.Text) & ", " & _
            " nmRemessa = '" & Replace(txtnmRemessa.Text, "'", "''") & "', " & _
            " inSetorGoverno = " & cboSetorGoverno.ListIndex

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.WorkTable, glbPlataforma) Then
            End If

            If locCancela Then GoTo FIM

            pnlAviso.Visible = False
            lblPnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            VB6Methods.DoEvents6()

            ' When locRegProcesso is positive, the full path is rebuilt from LocNmDiretorio and
            ' locTxtNomeArq. It defaults to the current directory and adds .TXT and a backslash
            ' only when they are missing; for example, C:\Saida plus ARQ gives C:\Saida\ARQ.TXT.
            If locRegProcesso > 0 Then

                If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then locTxtNomeArq += ".TXT"

                If LocNmDiretorio = vbNullString Then LocNmDiretorio = VB6VariantMethods.CurDir6("")
                If Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If
                If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
                    glbNomeArquivoDisco = txtNMArquivo.Text
                    supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                    supVoltaCampo(chkCadastro_1)
                End If
            Else
                ' When nothing was produced, a positive locSegSelecionado means records were
                ' selected but none had changed since the last update.
                If locSegSelecionado > 0 Then
                    supSMsgBox("Arquivo não gerado, não existe diferença desde a última atualização!", vbCritical)
                Else
                    supSMsgBox("Não existem dados para geração!", vbExclamation)
                End If
            End If
            locProcessando = False

' Reached both by normal completion and after a stage error, so the comparison, criticism report
' and cleanup below run in both cases.
AFINAL:

            '***********************************************************
            '*** COMPARA ARQUIVO DE FOLHAS COM ARQUIVO DE CADASTRO *****
            '***********************************************************

            If chkFolha_2.Value = vbChecked And chkFuncionario_3.Value = vbChecked Then
                ' The folha and funcionário files are compared only when both were requested, and
                ' the cancel button stays hidden so this step cannot be cancelled.
                pnlAviso.Visible = True
                lblPnlAviso.Visible = True
                cmdCancelaProcesso.Visible = False
                lblPnlAviso.Text = "Aguarde... Compara arquivo 4810 vs 4820."
                If ComparaArquivo4810vs4820() Then
                    ' The comparison report is written to CRITICA_4810vs4820.TXT in the same
                    ' directory, and its path replaces the one in txtNMArquivo.
                    locTxtNomeArq = "CRITICA_4810vs4820.TXT"
                    If InStr(1, locTxtNomeArq, ".TXT", vbTextCompare) <= 0 Then locTxtNomeArq += ".TXT"

                    If LocNmDiretorio = vbNullString Then LocNmDiretorio = VB6VariantMethods.CurDir6("")
                    If Right(LocNmDiretorio, 1) = "\" Then
                        txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                    Else
                        txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                    End If
                    If supFMsgBox("Ocorreram críticas entre os arquivos Folha Pagamento e Cadastro de Funcionário. Deseja visualizar o arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then
                        glbNomeArquivoDisco = txtNMArquivo.Text
                        supVisualizacaoRelatorio(True, glbNomeArquivoDisco)
                        supVoltaCampo(chkCadastro_1)
                    End If
                End If
                pnlAviso.Visible = False
                lblPnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
            End If

            '***********************************************************
            '*** IMPRIMI CRITICAS **************************************
            '***********************************************************

            If objCriticasRS.PossuiCriticas() Then
                ' The criticisms gathered during generation are printed through
                ' clsRelatorioCriticaRS.
                supSMsgBox("Ocorreram críticas. Verifique.", vbExclamation)

                objRelCriticaRS.Imprime(objCriticasRS)
            End If

            ' The work table is dropped unless it is the Funcionario table itself.
            If locTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWork)

            ' Reloads snpCadastro so the next run starts from current data.
            LeCadastroSIAPC()

            sbbButtonBar.Buttons("Gera").Enabled = True
            sbbButtonBar.Buttons("Seleciona").Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            locProcessando = False

            ' Pairs with the Inicializa call made at the start of the routine.
            objCriticasRS.Finaliza()

        End If

        ' Leaves before the FIM label so the cancellation cleanup runs only when it is reached by
        ' GoTo.
        Exit Sub

FIM:

        ' Reached only after locCancela was set; the company database is reopened before the
        ' cleanup begins.
        Call AbreDatabaseEmpresa(glbCdEmpresa)

        locProcessando = False

        pnlAviso.Visible = False
        lblPnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        ' Errors are ignored from here on, so every cleanup step is attempted even when an earlier
        ' one fails.
        On Error Resume Next

        VB6FileMethods.FileClose6(1)

        ' History updates made during the run are rolled back only when updating was requested,
        ' and then the partly written file locNmArquivo is deleted.
        If chkAtualiza.Value = vbChecked Then supRollback()
        Kill(locNmArquivo.Value)
        If locTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWork)

        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If Not locCancela Then
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    Resume Next
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Form)
        End If
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    '########################################################
    '#    21) SELECIONA        #
    '########################################################

    Private Sub cmdSeleciona_Click()
        Try
            ' Shows the selection form over dadosSelecaoFuncionario and then copies its period
            ' into the competence fields as mm/yyyy; for example, 15/03/2017 becomes 03/2017. When
            ' Gera runs, locDtCompetencia is set again from mskDtCompetenciaDe.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskDtCompetenciaDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            locDtCompetencia = dadosSelecaoFuncionario.dtAte
            mskDtCompetenciaAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every SelleBexSiapcCadastro row into snpCadastro and warns when the table is empty;
    ''' sbbButtonBar_Grava reads nmEntidade and nrCNPJ from the current row.
    ''' </summary>
    Public Sub LeCadastroSIAPC()

        'Le o Cadastro do Siapc

        Const strSQL = "SELECT * FROM SelleBexSiapcCadastro"


        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpCadastro) Then
        Else
            If snpCadastro.EOF Then
                supSMsgBox("O Cadastro da Parametrização do SIAPC não foi encontrado ou está inválido, verifique!", vbExclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True or False as a Short, that is -1 or 0. It validates mskDtCompetenciaDe by
    ''' putting day 01 in front of its mm/yyyy text, and on failure it warns and moves focus to
    ''' Seleciona, which fills that field.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short
        ConsisteData = True

        If Not VB6Methods.IsDate6("01/" & mskDtCompetenciaDe.FormattedText) Then
            supSMsgBox("Data Competência inválida!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        ElseIf Val(Mid(mskDtCompetenciaDe.FormattedText, 1, 2)) > 13 Then
            supSMsgBox("Mes Competência fora do limite!", vbExclamation)
            ConsisteData = False
            supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
        End If
    End Function

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Pressing Escape while the progress panel is visible raises the same cancel flag as
            ' the cancel button, and pressing it again does nothing more.
            If KeyCode = vbKeyEscape AndAlso (pnlAviso.Visible And Not locCancela) Then
                locCancela = True
            End If
        Catch objException As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
