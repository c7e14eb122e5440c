' Drives the closing step ("virada") of payroll calculations for a chosen competence date. The
' user picks the date with the lookup button or the previous-date button. cmdCalculoOK_Click then
' checks the last entry of locArrayHabilitacaoCalculo and runs the monthly, advance or
' complementary closing. Critica.txt stays open on file channel 1 while that closing runs, and its
' critiques are checked afterwards. When an interrupted closing is recorded, entering the date
' field resumes it without a prompt and then exits the application. ViradaMensal_Processo_3
' updates the fixed movements of calculation type 9 through the shared glbSQL string and snpWork
' recordset.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Partial Public Class frmDataFolha
    Inherits frmBase

    ''' <summary>
    ''' Applies at most one update to each MovimentoFixo row of TpCalculo 9. Suspended rows get
    ''' their end date moved one month ahead, and the other eligible rows get their occurrence
    ''' counter raised. Returns True only when the loop ends normally.
    ''' </summary>
    Private Function ViradaMensal_Processo_3() As Boolean

        ' Starts as False so that every jump to VirPro3Erro reports failure.
        ViradaMensal_Processo_3 = False

        glbSQL = "SELECT * FROM MovimentoFixo WHERE MovimentoFixo.TpCalculo=9"

        ' Fills the shared snpWork. If this fails, nothing is open yet, so the jump needs no
        ' Close.
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then GoTo VirPro3Erro

        Do While Not snpWork.EOF

            ' AbsolutePosition is zero-based, hence the +1. The third of 40 rows shows "(3 de
            ' 40)".
            Call InstanciaProgressoAtualiza("", "Atualizando", "Movimento Fixo", "Matrícula=" & snpWork("cdMatricula").Value & "/" & snpWork("Sqcontrato").Value & " (" & snpWork.AbsolutePosition + 1 & " de " & snpWork.RecordCount & ")", 0)
            ' Yields so the progress window repaints during a long loop.
            DoEvents6()

            'Verifica e Necessita cancelar as verbas

            If snpWork("inSuspenso").Value = "S" And Format(snpWork("DtFinalValidade").Value, "dd/MM/yyyy") <> Format(Date.MaxValue, "dd/MM/yyyy") Then
                ' Applies to suspended rows whose end date is not Date.MaxValue, which marks an
                ' open-ended validity. Both dates are compared as dd/MM/yyyy text, so the time
                ' part is ignored. An end of 15/03 becomes 15/04.
                glbSQL = "UPDATE MovimentoFixo SET "
                ' Jet date literals go between # and are written month-first, hence mm/dd/yyyy.
                glbSQL = glbSQL & "DtFinalValidade = #" & Format6(DateAdd6("m", 1, snpWork("DtFinalValidade").Value), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " WHERE "
                ' These five columns together pick out the row being read, so all of them must
                ' match the current record.
                glbSQL = glbSQL & "CdMatricula = " & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " AND CdVerba = " & snpWork("cdVerba").Value
                glbSQL = glbSQL & " AND TpCalculo = " & snpWork("tpCalculo").Value
                glbSQL = glbSQL & " AND dtInicioMovto =#" & Format6(snpWork("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"

                ' dbExecute runs the update without a recordset. On failure snpWork is closed here
                ' because the error label does not close it.
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    snpWork.Close()
                    GoTo VirPro3Erro
                End If

                ' Skips the occurrence rule, so a suspended row is never also counted.
                GoTo PeraProx
            End If

            ' Counts only while another occurrence remains after this one: 2 of 5 becomes 3, but 4
            ' of 5 is left alone. The "yyyy/mm" strings sort chronologically, so a start of
            ' 2023/11 passes for a reference month of 2024/02.
            If snpWork("NrOcorrido").Value + 1 < snpWork("nrOcorrencia").Value AndAlso Format6(snpWork("dtInicioValidade").Value, "yyyy/mm", 0, 0) <= Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                glbSQL = "UPDATE MovimentoFixo SET "
                ' The new count comes from the value already read, not from an increment done in
                ' SQL.
                glbSQL = glbSQL & "NrOcorrido = " & snpWork("NrOcorrido").Value + 1
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " CdMatricula = " & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpWork("Sqcontrato").Value
                glbSQL = glbSQL & " AND CdVerba = " & snpWork("cdVerba").Value
                glbSQL = glbSQL & " AND TpCalculo = " & snpWork("tpCalculo").Value
                glbSQL = glbSQL & " AND dtInicioMovto =#" & Format6(snpWork("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    snpWork.Close()
                    GoTo VirPro3Erro
                End If

                GoTo PeraProx

            End If

' Both update branches and the rows that match neither rule continue from here.
PeraProx:
            snpWork.MoveNext()

        Loop

        ' Reached only after the last row, so True means every update succeeded.
        snpWork.Close()
        ViradaMensal_Processo_3 = True

        Exit Function


' Leaves with the False set at the start.
VirPro3Erro:
    End Function



    ''' <summary>
    ''' Clears the form only on the first paint. Resetting locprivez keeps later repaints from
    ''' wiping what the user typed.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint

        On Error GoTo TrataErro

        If locprivez Then
            locprivez = False

            Call supLimpaForm(Me)
        End If

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' A positive value from ViradaMensal_Ler_Interrupcao means an interrupted closing is recorded,
    ''' so it is resumed here. locProcessando stops a second resume if Enter fires again while this
    ''' one runs.
    ''' </summary>
    Private Sub mskDataCompetencia_Enter() Handles mskDataCompetencia.Enter
        'Inicializa a Virada Mensal
        On Error GoTo TrataErro

        If ViradaMensal_Ler_Interrupcao() > 0 And locProcessando = False Then

            locProcessando = True

            mskDataCompetencia.SetFocus()
            ' Reloads the data for the date in the field. The TAB then moves focus out of it
            ' before the closing starts.
            Call ReabreArquivo()
            DoEvents6()
            modRotinas.SendKeys("{TAB}", False)
            Call cmdCalculoOK_Click()
            'CHAMA A VIRADA
            If ViradaMensal_Ler_Interrupcao() > 0 Then
                ' If the interruption is still recorded after the run, the application closes
                ' instead of staying open in that state.
                ApplicationExit6()
            End If
        End If
        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        On Error GoTo Trata_Erro
        On Error GoTo 0

        ' Only the "Cálculo OK" event is routed, and every other button bar event is ignored.
        Select Case parEvento
            Case "Cálculo OK"
                Call cmdCalculoOK_Click()
            Case Else
        End Select

        Exit Sub
Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub

    ''' <summary>
    ''' Each decision uses the last array entry. campo1 holds the calculation type (Mensal,
    ''' Adiantamento or Complementar), campo3 must not be blank, and campo4 holds the status text.
    ''' </summary>
    Private Sub cmdCalculoOK_Click()
        'Inicializa Variáveis
        Dim locNomeModulo As String
        Dim liExisteCalculo As Boolean
        Dim llControleViradaMensal As Boolean


        '---------------------------------------------------------------------------------------'
        '     Rotina relativa à rotina de baixa mensal conforme campo ControleMensal da tabela
        '     ParamCalculo. Caso o módulo esteja ativo, não permite iniciar a virada mensal.'
        '---------------------------------------------------------------------------------------'

        locNomeModulo = Mid(mdiPrincipal.Caption, InStr(mdiPrincipal.Caption, "-") + 1)
        ' Keeps the caption text after the second "-". "A - B - Folha" gives " Folha", which is
        ' trimmed before the module checks.
        locNomeModulo = Mid(locNomeModulo, InStr(locNomeModulo, "-") + 1)

        ' When the last closing was incomplete, the click only resets the interruption record to 0
        ' and stops there.
        If VerficaViradaMensalIncompleta() Then
            'Verifica se a última virada mensal foi incompleta
            ViradaMensal_Grava_Interrupcao(0)
        Else

            liExisteCalculo = False

            ' A single entry with a non-empty campo1 is enough to continue.
            For locContador = 0 To UBound6(locArrayHabilitacaoCalculo, 1)
                If locArrayHabilitacaoCalculo(locContador).campo1 <> "" Then
                    liExisteCalculo = True
                End If
            Next locContador

            If Not liExisteCalculo Then
                Call supSMsgBox("Não existe cálculo!", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'VERIFICADO PARA MODULOS RELATÓRIOS FÉRIAS E 13º SALÁRIO
            If Forms6.Count > 2 Then
                ' More than two loaded forms blocks the closing.
                Call supSMsgBox("Para executar a virada, você deve fechar todos os formulários!", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Cleared so that the advance branch can read the value ViradaAdiantamento leaves in
            ' it.
            glbErro = False

            ' Set to True only on the resumed monthly path, and it decides whether the application
            ' exits at the end.
            llControleViradaMensal = False

            'Manipula os tipos de cálculo
            '---------------------------------------------------------------------------------------'
            '    Caso o cálculo esteja com status ENCERRADO(TOTAL), a virada não prossegue
            '---------------------------------------------------------------------------------------'
            If locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado(Total)" Then
                ' The checks run in order: already closed, then a blank campo3, then still
                ' "Habilitado". Each one restores the pointer and stops.
                Call supSMsgBox("Cálculo já está encerrado.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            ElseIf Trim(locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo3) = "" Then
                Call supSMsgBox("Falta calcular esta habilitação.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
                '---------------------------------------------------------------------------------------'
                '    Caso o cálculo esteja com status HABILITADO , significa que nao foi rodado
                '---------------------------------------------------------------------------------------
            ElseIf Trim(locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4) = "Habilitado" Then
                Call supSMsgBox("Falta calcular esta habilitação.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                'Pacote 035 - vinculado tipo complementar ao módulo de folha
                If locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Complementar" And _
                        locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 <> "Encerrado(Total)" Then
                    'Verificação das Três regras
                    If Verifica_Modulo_Ativo(Trim(locNomeModulo), -1) = -1 Then
                        ' For complementary calculations, any of the three module checks returning
                        ' -1 stops the closing before the pointer and the file are touched.
                        MsgBox6("Feche todos os módulos, antes de efetuar a Virada!", vbCritical, Nothing)
                        Exit Sub
                    ElseIf Verifica_Modulo_Especifico(Trim(locNomeModulo)) = -1 Then
                        MsgBox6("Feche todos os módulos(Específicos), antes de efetuar a Virada!", vbCritical, Nothing)
                        Exit Sub
                    ElseIf Verifica_Modulo_Ed(Trim(locNomeModulo)) = -1 Then
                        MsgBox6("Feche todos os módulos(Educação), antes de efetuar a Virada!", vbCritical, Nothing)
                        Exit Sub
                    End If
                End If

                'Inicializa a tela
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                'Inicializa o arquivo de critica (será utilizado por vários programas)
                FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                ' From here channel 1 holds Critica.txt, emptied by Output mode. It stays open
                ' through whichever branch runs so those routines can write critiques, and it is
                ' closed after the grid refresh.
                If locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Mensal" And _
                locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 <> "Encerrado(Total)" Then
                    ' A resumed interruption runs the monthly closing without asking, and the flag
                    ' makes the click exit the application at the end.
                    If ViradaMensal_Ler_Interrupcao() > 0 Then
                        pnlAviso.Visible = True
                        'Pacote 035 - Mensal é feito automaticamente quando encerrar o ciclo
                        llControleViradaMensal = True
                        ViradaMensal()
                        pnlAviso.Visible = False
                    Else
                        ' An empty result means the generic confirmation is shown. Any other text
                        ' is itself the question put to the user.
                        glbParametro = eSocial_VerificaAlteracaoPARAMETROSCALCULO()
                        If glbParametro = "" Then

                            If supFMsgBox("Confirma a Virada Mensal?", vbYesNo + vbQuestion, 0) = vbYes Then
                                pnlAviso.Visible = True
                                'Pacote 035 - Virada do Mensal é feita automaticamente quando for encerrar o ciclo
                                llControleViradaMensal = False
                                'Pacote 035 APENAS Executa o processo de virada
                                ViradaMensal()
                                pnlAviso.Visible = False
                            End If
                        Else
                            If supFMsgBox(glbParametro, vbYesNo + vbQuestion, 0) = vbYes Then
                                pnlAviso.Visible = True
                                'Pacote 035 - Virada do Mensal é feita automaticamente quando for encerrar o ciclo
                                llControleViradaMensal = False
                                'Pacote 035 APENAS Executa o processo de virada
                                ViradaMensal()
                            End If
                        End If
                    End If

                ElseIf locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Adiantamento" And _
                    locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 <> "Encerrado(Total)" Then
                    'IMPLEMENTADO A CONSISTENCIA
                    'Consistência projeto 035
                    If supFMsgBox("Confirma o encerramento do Cálculo de Adiantamento?", vbQuestion + vbYesNo, 0) = 6 Then
                        ' The progress window exists only while ViradaAdiantamento runs.
                        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                        DoEvents6()
                        ViradaAdiantamento()
                        Call InstanciaProgressoDestroi()
                        DoEvents6()

                        ' Marks the last entry as closed only in the in-memory array.
                        If glbErro = True Then
                            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado(Total)"
                        End If
                    End If

                ElseIf locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1 = "Complementar" And _
                        locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 <> "Encerrado(Total)" Then

                    ''Pacote 035 -  ao abrir deve inicializar
                    Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                    DoEvents6()

                    ' The complementary closing runs without a confirmation prompt.
                    ViradaComplementar()
                    Call InstanciaProgressoDestroi()
                    DoEvents6()

                End If

                'Reinicializa o grid
                trgHabilitacaoCalculo.Refresh(0)
                ' Hides the notice and resets the form whichever branch ran, including when the
                ' user declined.
                pnlAviso.Visible = False
                Call supLimpaForm(Me)

                'Fecha o arquivo de critica
                FileClose6(1)

                'Executa a rotina de verificação das criticas
                Call VerificaCriticas(locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo1, locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo2, mskDataCompetencia.FormattedText, "")
                'llControleViradaMensal: se o encerramento foi via encerrar ciclo não cabe virada do mensal
                'feito dessa forma para não modificar o código acima, envolto todo em ifs

                'Inicializa a variável de Controle - Virada Mensal concluída
                glbSQL = "UPDATE SegurancaVerba SET inViradaOk = -1, inViradaErro = -1 "

                ' With no WHERE clause, every SegurancaVerba row gets both flags set to -1.
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbExecute, glbPlataforma) Then
                    Exit Sub
                End If

                ' From here on, errors are ignored so that reopening the recordset cannot stop the
                ' click.
                On Error Resume Next
                ' Reopens dynSegurancaVerba so it reflects the flags just written.
                dynSegurancaVerba = glbDataBaseEmpresa.OpenRecordset("SELECT * FROM SegurancaVerba", DAOEnums.RecordsetTypeEnum.dbOpenDynaset, 1S, Nothing)

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' Only the resumed monthly path ends the application here.
                If llControleViradaMensal Then
                    ApplicationExit6()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the globals that supConsultaTabela reads to build a lookup of competence dates, newest
    ''' first. The chosen value comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskDataCompetencia_ButtonClick() Handles mskDataCompetencia.ButtonClick

        On Error GoTo TrataErro

        'Inicializa a tela
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Seleciona as possibilidades (select)
        glbTituloConsulta = "Data de Competência"
        glbNomeTabela = "HabilitacaoCalculo"
        glbCampo = "@[dtCompetencia] [tpCalculo] [sqHabilitacao] [inSituacao]"
        glbNomeColunas = "[Data] [Tipo] [Sequência] [Situação]"
        glbTamanhoColunas = "12 8 10 8"
        glbRetorno = "dtCompetencia"
        glbSQL = "SELECT * FROM HabilitacaoCalculo ORDER BY dtCompetencia DESC"
        glbNomeDatabase = ""
        ' The lookup runs over the company ODBC connection.
        glbConnect = glbDatabaseEmpresaODBC.Connect

        '...abre tela de seleção de Data de Competência
        Call supConsultaTabela("", Nothing)

        '...coloca Data de Competência selecionada no campo
        If glbItemSelect <> "" Then
            ' The masked field takes month and year only, so the date becomes mmyyyy.
            mskDataCompetencia.Text = Format6(glbItemSelect, "mmyyyy", 0, 0)

            ' The TAB after returning focus lets the field's exit handling run for the new value.
            Call supVoltaCampo(mskDataCompetencia)

            'Caso seja alterado; não se abre CancelaCelula (desabilitar botões) corretamente SGQnP5-8631
            modRotinas.SendKeys("{TAB}", False)
        Else
            ' An empty selection returns focus to the field and leaves its content unchanged.
            Call supVoltaCampo(mskDataCompetencia)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Finaliza a tela
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Private Sub cmdDataCompetenciaAnterior_Click() Handles cmdDataCompetenciaAnterior.Click
        On Error GoTo Trata_Erro
        ''Caso o botão esteja enabled, o foco é setado para o mesmo(Correção de bug de click anterior atrasado)
        If GetFocus() <> cmdDataCompetenciaAnterior.hWnd Then
            ' Ignores a click that arrives when the button does not have focus, so a delayed click
            ' does not move the date.
            Exit Sub
        End If

        'Inicializa a tela
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' "01/" is added in front to form the first day of the month. If the field shows 03/2024,
        ' the query finds the latest competence before 03/01/2024.
        If mskDataCompetencia.Text <> "" Then
            '...monta SELECT coluna DataCompetencia da Data de Competência anterior
            glbSQL = "SELECT TOP 1 * FROM HabilitacaoCalculo WHERE dtCompetencia < #" & _
                    Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# ORDER BY dtCompetencia DESC"
        Else
            ''Caso o campo esteja em branco, exibe a primeira habilitação feita no sistema
            glbSQL = "SELECT TOP 1 * FROM HabilitacaoCalculo ORDER BY dtCompetencia"
        End If

        ' On failure the field is re-enabled and focused so the user can type a date.
        If Not supCreateRecordset(glbSQL, 0&, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpHabilitacaoCalculo) Then
            mskDataCompetencia.Enabled = True
            Call supVoltaCampo(mskDataCompetencia)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' EOF means there is no earlier competence, so the field is left as it was.
        If snpHabilitacaoCalculo.EOF Then
            'Se o campo estiver em branco, exibe para o primeiro registro(Abre no menor intervalo)
            mskDataCompetencia.Enabled = True
            Call supVoltaCampo(mskDataCompetencia)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        '...inicializa a data de competência com o primeiro registro selecionado
        If snpHabilitacaoCalculo.BOF Then snpHabilitacaoCalculo.MoveFirst()
        ' Loads the date found and reloads the data for it.
        mskDataCompetencia.Text = Format6(snpHabilitacaoCalculo("DtCompetencia").Value, "mmyyyy", 0, 0)
        Call ReabreArquivo()


        'Finaliza a tela
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

End Class
