' Handles the checkboxes, the file-name field and the button bar of a form that builds an
' integration text file from whichever checkboxes are ticked. Ticking a box, or leaving some of
' them, passes that box's own .txt name to LostFocusCampos. The file picker and sbbButtonBar_Grava
' both split the typed path at its last backslash into LocNmDiretorio and locNmArquivo and force a
' .txt extension. Grava then locks the form and runs the Gera* function for each ticked box in a
' fixed order, checking locCancela after every step; cmdCancelaProcesso_Click sets that flag. Both
' the normal end and the SAIDA label unlock the form and close snpProcesso when locSelecionou is
' set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6InfoMethods
Imports VBLibrary.VB6DialogMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' A click that leaves the box checked passes this box's .txt name to LostFocusCampos.
    ''' subTestaMarcaTodos runs on every click, checked or not, so unchecking still updates it.
    ''' </summary>
    Private Sub chkRecebimentoDisposicao_Click() Handles chkRecebimentoDisposicao.Click
        Try
            If chkRecebimentoDisposicao.Value <> 0 Then
                Call LostFocusCampos("RecebimentoDisposicao.txt")
            End If

            Call subTestaMarcaTodos(chkRecebimentoDisposicao)
        Catch ex As Exception
            ' Inside a VB.NET Catch the Err object already holds the caught exception, so
            ' supTrataErro receives it without using ex.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkReenquadramento_Click() Handles chkReenquadramento.Click
        Try
            If chkReenquadramento.Value <> 0 Then
                Call LostFocusCampos("Reenquadramento.txt")
            End If

            Call subTestaMarcaTodos(chkReenquadramento)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the box runs supValidaCampo first. If validation fails, the handler returns before
    ''' LostFocusCampos, so no text file is passed for it.
    ''' </summary>
    Private Sub chkReenquadramento_Leave() Handles chkReenquadramento.Leave
        Try
            If Not supValidaCampo(chkTextoJuridico) Then
                Exit Sub
            End If

            If chkReenquadramento.Value <> 0 Then
                Call LostFocusCampos("Reenquadramento.txt")
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkResponsavel_Click() Handles chkResponsavel.Click
        Try
            If chkResponsavel.Value <> 0 Then
                Call LostFocusCampos("Responsavel.txt")
            End If

            Call subTestaMarcaTodos(chkResponsavel)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkResultadoConcurso_Click() Handles chkResultadoConcurso.Click
        Try
            If chkResultadoConcurso.Value <> 0 Then
                Call LostFocusCampos("ResultadoConcurso.txt")
            End If

            Call subTestaMarcaTodos(chkResultadoConcurso)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkServidor_Click() Handles chkServidor.Click
        Try
            If chkServidor.Value <> 0 Then
                Call LostFocusCampos("Servidor.txt")
            End If

            Call subTestaMarcaTodos(chkServidor)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the click handler, but the box must pass supValidaCampo before its .txt name
    ''' is passed on.
    ''' </summary>
    Private Sub chkServidor_Leave() Handles chkServidor.Leave
        Try
            If Not supValidaCampo(chkServidor) Then
                Exit Sub
            End If

            If chkServidor.Value <> 0 Then
                Call LostFocusCampos("Servidor.txt")
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub chkTextoJuridico_Click() Handles chkTextoJuridico.Click
        Try
            If chkTextoJuridico.Value <> 0 Then
                Call LostFocusCampos("TextoJuridico.txt")
            End If

            Call subTestaMarcaTodos(chkTextoJuridico)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On leave the field must validate before LostFocusCampos runs. Leaving an unchecked box does
    ''' nothing after validation.
    ''' </summary>
    Private Sub chkTextoJuridico_Leave() Handles chkTextoJuridico.Leave
        Try
            If Not supValidaCampo(chkTextoJuridico) Then
                Exit Sub
            End If

            If chkTextoJuridico.Value <> 0 Then
                Call LostFocusCampos("TextoJuridico.txt")
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file dialog and rebuilds txtNMArquivo as the chosen directory plus a file name
    ''' that ends in .txt. The name is also kept in locTxtNomeArq as the dialog's default for the
    ''' next time it opens.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim Posicao As Short
        Dim Resposta As Short
        Dim Tipos As Integer
        Dim Extensao As String = ""
        Dim Nome_File As String = ""
        Dim Titulo_Janela As String = ""
        Dim Mostra_Leitura As Short
        Dim Filter_Descr As String = ""
        Dim Ok_Press As Short

        Try
            ' Lets pending window messages run before the dialog opens.
            DoEvents6()
            Tipos = 2048
            Extensao = "txt"
            Nome_File = locTxtNomeArq
            Titulo_Janela = "Nome do Arquivo para Integração "
            Mostra_Leitura = 1
            Filter_Descr = "Arq. p/Integração (*.TXT)"
            Ok_Press = 1

            ' Keeps the first two characters of the current directory, for example "C:" from
            ' "C:\trab", and seeds LocNmDiretorio with that directory before the dialog changes
            ' anything.
            locDrive = VB.Left(CurDir6(""), 2)
            LocNmDiretorio = CurDir6("")

            Resposta = Seleciona_Arquivo(Tipos, Extensao, Nome_File, Titulo_Janela, Mostra_Leitura, Filter_Descr, Ok_Press)

            ' Not on a Short is bitwise, so this branch runs for every result except -1 (VB True).
            ' A result of 0 gives Not 0 = -1, which counts as true.
            If Not Resposta Then

                txtNMArquivo.Text = cmd.FileName
                ' A single space marks "not found". If the path has no backslash, both values keep
                ' that space after the loop.
                LocNmDiretorio = " "
                locNmArquivo = " "

                ' Walks back from the end and stops at the first position whose InStr hit is
                ' non-zero, which is the last backslash. For "C:\dados\arq.txt" (16 chars) the hit
                ' is at 9, so the directory is "C:\dados\" and the name is "arq.txt".
                For Posicao = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(Posicao, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(Posicao, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next Posicao

                locTxtNomeArq = locNmArquivo

                ' A path with no backslash leaves the directory as a space, so the current
                ' directory is used instead.
                If Trim(LocNmDiretorio) = "" Then
                    LocNmDiretorio = CurDir6("")
                End If

                ' The test is case-insensitive and matches anywhere in the name, so "arq.TXT" is
                ' left as it is.
                If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    locTxtNomeArq += ".txt"
                End If

                ' Avoids a doubled backslash when the directory already ends with one, as in the
                ' split above.
                If VB.Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If

            End If
            ' Focus goes back to the field whether or not a file was chosen.
            Call supVoltaCampo(txtNMArquivo)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes named toolbar events: "Gera" runs the same code as the Grava event, and names not
    ''' listed here are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    Call cmdSeleciona_Click()

                Case "Gera"
                    Call sbbButtonBar_Grava()
            End Select
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Answering No clears locCancela, so a cancel requested earlier is withdrawn. Grava reads the
    ''' flag only between steps.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Try
            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                locCancela = True
            Else
                locCancela = False
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the pointer back to the default while it is over the cancel button.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The checks before On Error simply return with the form untouched. From 237 on, any runtime
    ''' error jumps to SAIDA, which unlocks the form and deletes the output file.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If Not ValidaTela() Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivo) Then
            Exit Sub
        End If

        On Error GoTo SAIDA

        ' The extension is appended to the field itself, so the user sees it and the split below
        ' always finds a dot.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            txtNMArquivo.Text &= ".txt"
        End If

        LocNmDiretorio = " "
        locNmArquivo = " "

        ' Same last-backslash split as the file picker. For "C:\dados\arq.txt" it gives
        ' "C:\dados\" and "arq.txt".
        For x = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next x

        ' This runs only when no backslash was found. It stops at the last dot, but InStr for "\"
        ' then returns 0, so Mid(...,1,0) makes the directory empty and the whole text becomes the
        ' name. That empty directory is rejected below.
        If Trim(locNmArquivo) = "" Then
            For x = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, ".", CompareMethod.Text) > 0 Then
                    LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next x
        End If

        If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
            locNmArquivo &= ".txt"
        End If

        ' Anything shorter than a letter plus ".txt" is refused. For example, "C:\dados\" becomes
        ' "C:\dados\.txt" at 239, and splits to the name ".txt", which has length 4.
        If Len6(locNmArquivo) < 5 Then
            supSMsgBox("Nome do arquivo não informado!", vbCritical)
            Call supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        locTxtNomeArq = locNmArquivo

        If Trim(LocNmDiretorio) = "" Then
            supSMsgBox("O caminho informado é inválido.", vbCritical)
            Call supVoltaCampo(txtNMArquivo)
            Exit Sub
        Else
            ' The typed directory must be found by Dir6 with the Directory attribute. An empty
            ' result is treated as an invalid path.
            If Dir6(LocNmDiretorio, FileAttribute.Directory) = "" Then
                supSMsgBox("O caminho informado é inválido.", vbCritical)
                Call supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
        End If

        ' Locks the toolbar, buttons and frames and clears glfPodeFecharForm for the length of the
        ' run. Both the success path and SAIDA undo every one of these settings.
        sbbButtonBar.Enabled = False
        glfPodeFecharForm = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbArrow

        pnlAviso.Caption = "Aguarde... Gerando Arquivo "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        sbbButtonBar.ButtonEnabled("Gera") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Limpa") = False
        fraArquivos.Enabled = False
        FraReferencia.Enabled = False
        FraDestino.Enabled = False
        ' Cleared before any step runs, so a step that fills it starts from empty on every
        ' generation.
        LocNomeTabelaCargoTexto = ""
        supVoltaCampo(cmdCancelaProcesso)
        ' Resets the cancel flag that cmdCancelaProcesso_Click sets. Only the cancel button gets
        ' focus during the run.
        locCancela = 0

        ' Each ticked step runs in the fixed order below. If a step fails while locCancela is
        ' false, it shows its own message and jumps to SAIDA. If it fails because of a cancel,
        ' there is no message: the locCancela test right after it makes the jump.
        If chkQuadroVagas.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Quadro de Vagas."
            If Not GeraQuadroVagas() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do quadro de vagas!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        ' This check repeats after every step, so a cancel accepted while a step succeeds still
        ' stops the run before the next step.
        If locCancela Then
            GoTo SAIDA
        End If
        If chkServidor.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Servidor."
            If Not GeraServidor() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de servidor!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkAposentadoria.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Aposentadoria."
            If Not GeraAposentadoria() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de aposentadoria!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkAdmissao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Admissão por Nomeação."
            If Not GeraAdmissaoNomeacao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de admissão por nomeação!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        ' Cargo uses GeraCargoAtual. Its place here, after admission and before the
        ' leave-of-absence steps, is part of the fixed output order.
        If chkCargo.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Cargo."
            If Not GeraCargoAtual() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de cargo!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkAfastamentoDisposicao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando afastamento por disposição."
            If Not GeraAfastamentoDisposicao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de afastamento por disposição!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkAfastamentoLicenca.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando afastamento por licença."
            If Not GeraAfastamentoLicenca() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de afastamento por licença!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkRecebimentoDisposicao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando recebimento por disposição."
            If Not GeraRecebimentoDisposicao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração recebimento por disposição!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkContratacao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Contratação."
            If Not GeraContratacao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de contratação!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        ' Legal text is generated after hiring and before dismissal. Reordering these blocks
        ' changes the order in which the steps run.
        If chkTextoJuridico.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando texto juridico."
            If Not GeraTextoJuridico() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do texto juridico!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkDemissaoExoneracao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Demissão/Exoneração."
            If Not GeraDemissaoExoneracao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de demissão/exoneração!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkFalecimento.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Falecimento."
            If Not GeraFalecimento() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos falecimentos!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkPensao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Pensão."
            If Not GeraPensao() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração dos pensões!" & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkReenquadramento.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Reenquadramento."
            If Not GeraReenquadramento() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração de Reenquadramentos." & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkConcurso.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Concurso."
            If Not GeraConcurso() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do arquivo de Concurso." & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkEspecialidade.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Especialidade."
            If Not GeraEspecialidade() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do arquivo de Especialidade." & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        If chkResultadoConcurso.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Resultado de Concurso."
            If Not GeraResultadoConcurso() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do arquivo de Resultado de Concurso." & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        ' Last step in the chain. Reaching the check after it means every ticked step returned
        ' True and no cancel was accepted.
        If chkDesistenciaPosse.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Desistência de Posse."
            If Not GeraDesistenciaPosse() Then
                If Not locCancela Then
                    supSMsgBox("Ocorreu erro na geração do arquivo de Desistência de Posse." & vbCr & "Processo cancelado!", vbExclamation)
                    GoTo SAIDA
                End If
            End If
        End If
        If locCancela Then
            GoTo SAIDA
        End If
        '-----------------------------------------------------------------
        pnlAviso.Visible = False
        ' snpProcesso is closed only when locSelecionou is set. The same rule is repeated at
        ' SAIDA, so either exit closes it.
        cmdCancelaProcesso.Visible = False
        If locSelecionou Then
            snpProcesso.Close()
        End If
        ' An empty locUltimoGerado at this point is reported as "no data", even though every step
        ' succeeded. Otherwise the user may view that file, and the value is then cleared.
        If locUltimoGerado <> "" Then
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' The viewer reads its file name from the shared glbNomeArquivoDisco, so that
                ' value is set before supVisualizacaoRelatorio is called.
                SULibrary.modSUPRINT.glbNomeArquivoDisco = locUltimoGerado
                supVisualizacaoRelatorio(True, SULibrary.modSUPRINT.glbNomeArquivoDisco)
            End If
            locUltimoGerado = ""
        Else
            supSMsgBox("Não foram encontrados dados para a geração.", vbExclamation)
        End If
        ' Undoes every lock set at 288 and returns without reaching SAIDA, so the generated file
        ' is kept.
        glfPodeFecharForm = True
        sbbButtonBar.Enabled = True
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        fraArquivos.Enabled = True
        FraReferencia.Enabled = True
        FraDestino.Enabled = True
        Exit Sub

' Reached by a cancel, by a failed step, or by any runtime error after 237. The form is unlocked
' first, so the UI returns even if the cleanup below fails.
SAIDA:
        If locSelecionou Then
            snpProcesso.Close()
        End If
        glfPodeFecharForm = True
        sbbButtonBar.Enabled = True
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        fraArquivos.Enabled = True
        FraReferencia.Enabled = True
        FraDestino.Enabled = True
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        ' Errors are ignored from here on, so closing a file number that is not open, or deleting
        ' a file that does not exist, cannot stop the cleanup.
        On Error Resume Next

        ' Closes file number 1 and deletes the file named by locNmArquivo. It then clears
        ' locTxtNomeArq and locUltimoGerado, so the picker and the next run do not reuse them.
        FileClose6(1)
        Kill(locNmArquivo)
        locTxtNomeArq = ""
        locUltimoGerado = ""

    End Sub

End Class
