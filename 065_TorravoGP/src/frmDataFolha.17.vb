' Runs the monthly payroll rollover as a resumable chain of numbered steps, driven by an
' interruption marker that ViradaMensal_Ler_Interrupcao reads and ViradaMensal_Grava_Interrupcao
' writes. Before any data changes it waits until no other user is connected, loads the
' installation recordsets, validates a fresh run with ViradaMensal_Criticas and, on platform 1,
' requires a database save. It then confirms an open calculation exists for the competence in
' mskDataCompetencia. Each ViradaMensal_Processo_N runs in its own transaction, so a failure rolls
' back only that step. Every exit path passes through the Finally block, which releases the
' rollover process.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class frmDataFolha
    Inherits frmBase


    ''' <summary>
    ''' Every Exit Sub, GoTo Finaliza and unhandled exception still leaves through the Finally
    ''' block, so LiberarProcessoViradaMensal runs after each call to
    ''' InformarProcessoDeViradaMensal.
    ''' </summary>
    Private Sub ViradaMensal()
        Try
            ' Este método é chamado sempre que a Virada Mensal é iniciada, mas:
            ' Se na última execução não conseguiu finalizar, deve continuar de onde parou;
            ' Em geral, começa com 0 (zero).
            Dim pntProcesso As Short = ViradaMensal_Ler_Interrupcao()

            ' Registered before the user check and undone only in Finally, so this stays paired
            ' with LiberarProcessoViradaMensal even when the method is abandoned at the prompt.
            InformarProcessoDeViradaMensal()

            'Valida quais usuários estão conectados no sistema
            Dim descricaoUsuariosConectados As String
            ' Each entry is a pair: Item1 is the listed station and Item2 is an optional detail.
            ' The list is fetched again at the end of every pass, so the loop ends only once it
            ' comes back empty.
            Dim usuariosConectados = UsuariosAtivos()
            While usuariosConectados.Any()
                ' The message is rebuilt from scratch on every pass, so it always reflects the
                ' latest connected list rather than piling up old stations.
                descricaoUsuariosConectados = "Existem usuários conectados à base de dados." & vbNewLine & vbNewLine &
                "    Estações:" & vbNewLine & "    "
                For Each conex In usuariosConectados
                    ' Item2 is appended in parentheses only when it is not blank, for example "  -
                    ' station" versus "  - station (detail)".
                    descricaoUsuariosConectados += $"  - {conex.Item1}{If(String.IsNullOrWhiteSpace(conex.Item2), "", $" ({conex.Item2})")}{vbNewLine}"
                Next

                descricaoUsuariosConectados +=
                $"É necessário que nenhum outro usuário esteja conectado para continuar com o processo de virada mensal,{If(pntProcesso > 0, " e o processo está interrompido.", ".")}"

                ' Only a fresh run (marker zero) offers a retry question; an interrupted run gets
                ' no question because it is closed below.
                If pntProcesso <= 0 Then descricaoUsuariosConectados += vbNewLine & vbNewLine &
                  "                Tentar novamente?"

                ' The default cursor is restored here because a message box or application exit
                ' follows.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                ' When resuming an interrupted rollover with users still connected, the
                ' application is closed rather than left waiting.
                If pntProcesso > 0 Then
                    ' Está parado, essa mensagem não tem jeito de continuar;
                    ' Deve abortar.
                    ApplicationExit6()
                    ' Leaving here skips the Finaliza label, so the form is not re-enabled, but
                    ' Finally still releases the process.
                    Exit Sub
                Else
                    ' Ainda é a primeira vez, não iniciou o processamento; e não é possível prosseguir pois há usuários conectados.
                    If supFMsgBox(descricaoUsuariosConectados, vbYesNo + vbQuestion, 0) = vbNo Then Exit Sub
                End If

                ' Reached only after the user answers Yes. The check is repeated before the next
                ' pass.
                usuariosConectados = UsuariosAtivos()
            End While

            ' Essas duas novas instâncias de progresso devem ser sempre as primeiras a serem instanciadas após o usuário clicar em "Virada Mensal".
            InstanciaProgressoCria("Processando Virada Mensal", 1, False, " ", " ", " ", " ", False)

            ' Loads the company and installation settings as a single joined recordset into
            ' snpInstalacaoGeral. The later steps rely on it, and it stays open until the chain
            ' finishes.
            glbSQL = "SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao"

            ' A failed query jumps to Finaliza before any transaction is open, so there is nothing
            ' to roll back.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacaoGeral) Then
                GoTo Finaliza
            End If

            glbSQL = "SELECT * FROM Instalacao14Salario"
            ' The 14th-salary settings go into a separate recordset, which is closed together with
            ' snpInstalacaoGeral after the final step.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpInstalacao14s) Then
                GoTo Finaliza
            End If

            Dim snp As DAORecordset

            ' Choose 1 - To Resume, 0 - To Start
            If (pntProcesso = 0) Then
                ' The checks run only on a fresh start. A resumed run goes straight on from its
                ' recorded step.
                If Not ViradaMensal_Criticas(pntProcesso) Then
                    ' Não é possível prosseguir com o processo.
                    If pntProcesso > 0 Then
                        ' This message appears only when the marker is above zero once the checks
                        ' have returned.
                        supSMsgBox("Ocorreram críticas no processo de virada mensal interrompido. Será necessário restaurar a base de dados.", vbExclamation)
                    End If

                    GoTo Finaliza
                End If
            End If

            ' Intolerância a falha de banco de dado
            InstanciaProgressoDestroi()
            ' Lets the UI repaint after the progress window is destroyed and before the save loop
            ' builds its own.
            DoEvents6()

            ' Entered only on a fresh start and only when glbPlataforma is 1. The loop leaves
            ' normally only once SalvaBaseDados ends with glbErro non-zero. Otherwise the user
            ' must agree to a backup, which repeats the save, or cancel the whole rollover.
            Do While pntProcesso = 0 AndAlso glbPlataforma = 1

                InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                InstanciaProgressoAtualiza("", "Salvando", "Base de Dados", " ", 0)
                DoEvents6()
                ' Wrapped in its own short-lived progress window, which is destroyed before
                ' glbErro is checked.
                Call SalvaBaseDados()
                InstanciaProgressoDestroi()
                DoEvents6()

                If glbErro <> 0 Then
                    Exit Do
                Else
                    supSMsgBox("É necessário efetuar o Backup para continuar o processo de Virada Mensal.", vbExclamation)
                    If supFMsgBox("Deseja fazer o Backup?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        supSMsgBox("O processo de Virada Mensal será cancelado.", vbOKOnly + vbExclamation)
                        HabilitaForm()
                        ' A cancel here re-enables the form itself, because this exit does not
                        ' pass through Finaliza.
                        Exit Sub
                    End If
                End If
            Loop

            ' The form stays disabled for the rest of the chain and is re-enabled only at
            ' Finaliza.
            DesabilitaForm()

            ' Essas duas novas instâncias de progresso devem ser sempre as primeiras a serem instanciadas após o usuário clicar em "Virada Mensal".
            If pntProcesso = 0 Then
                InstanciaProgressoCria("Processando Virada Mensal", 1, False, " ", " ", " ", " ", False)
            Else
                InstanciaProgressoCria("Continuando Virada Mensal Interrompida", 1, False, " ", " ", " ", " ", False)
            End If
            DoEvents6()

            ' Marks the last entry of locArrayHabilitacaoCalculo as closed. UBound6 picks the
            ' highest index in the first dimension.
            locArrayHabilitacaoCalculo(UBound6(locArrayHabilitacaoCalculo, 1)).campo4 = "Encerrado(Total)"

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' This first transaction covers only the reset of the SegurancaVerba flags and the
            ' check for an open calculation. The flags are reset only if a calculation exists to
            ' close.
            Call supBeginTrans()

            glbSQL = "UPDATE SegurancaVerba SET inViradaOk = 0, inViradaErro = 0 "

            ' Operation 4 executes the UPDATE without returning a recordset, unlike the SELECT
            ' calls that pass operation 2 and a target recordset.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                GoTo Finaliza
            End If

            InstanciaProgressoAtualiza("", "Atualizando", "Habilitação de Cálculo", " ", 0)
            DoEvents6()

            ' Builds a literal between # signs from "01/" plus the masked competence in mm/yyyy
            ' form. It is formatted as mm/dd/yyyy, so it names the first day of the competence
            ' month. Rows with inSituacao 'E' are left out.
            glbSQL = "SELECT * FROM HabilitacaoCalculo WHERE dtCompetencia = #" & Format6("01/" + mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "# " & "And inSituacao <> 'E'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then
                GoTo Finaliza
            End If

            ' With no open calculation, the flag reset above is rolled back and nothing else runs.
            If snp.EOF Then
                Call supSMsgBox("Não existe cálculo para encerrar.", vbOKOnly + vbExclamation)
                Call supRollback()
                GoTo Finaliza
            End If

            ' The recordset is used only to test for existence, so it is closed right away.
            snp.Close()

            ' Committing here makes the flag reset permanent before any numbered step starts.
            Call supCommitTrans()

            ' COMO AQUI É CALCULO! Não há problema em usar a função Rollback
            ' SEMIPROTEGER
            '..Fechamento do Calculo - Folha
            If pntProcesso <= 1 Then
                ' Each step below runs when the recorded marker is at or below its number. A
                ' resumed run therefore skips the steps that completed and repeats the step that
                ' was interrupted. For example, a marker of 5 skips steps 1 to 4 and runs step 5
                ' onward.
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "1", 0)

                ' The marker is saved before the step's transaction begins. If the step fails or
                ' the program stops, the next call resumes at this step, and the rollback leaves
                ' the step's own changes undone.
                ViradaMensal_Grava_Interrupcao(1)

                Call supBeginTrans()
                ' Set only while a step's transaction is open and cleared after each step block,
                ' even a skipped one. This suppresses the nested-transaction message while the
                ' step runs.
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_1() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            ' Cleared unconditionally so the flag never carries over into the next step or into
            ' code after the chain.
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 2 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "2", 0)

                ViradaMensal_Grava_Interrupcao(2)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_2() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 3 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "3", 0)

                ViradaMensal_Grava_Interrupcao(3)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_3() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 4 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "4", 0)

                ViradaMensal_Grava_Interrupcao(4)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_4() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 5 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "5", 0)

                ViradaMensal_Grava_Interrupcao(5)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_5() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 6 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "6", 0)

                ViradaMensal_Grava_Interrupcao(6)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_6() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 7 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "7", 0)

                ViradaMensal_Grava_Interrupcao(7)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_7() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 8 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "8", 0)

                ViradaMensal_Grava_Interrupcao(8)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_8() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            ' Pulei a Etapa 09, que já foi implementada e estava funcionando
            ' Váriáveis Virada mensal da instalação (Salário 13°)
            If pntProcesso <= 10 Then
                ' The step numbers used as gates here are not consecutive. No step 9 or 13 runs in
                ' this method, so a marker of 9 resumes at step 10 and 13 resumes at step 14.
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "10", 0)

                ViradaMensal_Grava_Interrupcao(10)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_10() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            ' REDEFINIÇÃO DE CÁLCULO DA FOLHA ATUAL --> 11
            ' Marca todos os itens que estão cadastrados em Historico de forma limpa, para que no próximo cálculo,
            ' o sistema comece a considerar o que estiver cadastrado em Finanças Variáveis também.
            ' Ao fazer o Unique Index do Cálculo (Matricula, Competência), o sistema perdeu a habilidade de recalcular corretamente,
            ' porque ignora o que estiver cadastrado nas finanças variáveis, apenas no que estiver cadastrado no Histórico.
            '....Redimensiona array de Free-Lance
            If pntProcesso <= 11 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "11", 0)

                ViradaMensal_Grava_Interrupcao(11)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_11() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            ' ***************************************************************************
            ' MOVIMENTAÇÃO DA PROVISÃO DE RECONHECIMENTO CONTÁBIL
            ' ***************************************************************************
            ' Todos os itens para reconhecimento são movidos para o histórico... e assim vão para o abono antigo.
            'Abono somente se não for a última virada do ano
            If pntProcesso <= 12 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "12", 0)

                ViradaMensal_Grava_Interrupcao(12)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_12() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 14 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "14", 0)

                ViradaMensal_Grava_Interrupcao(14)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                Try
                    ' Step 14 runs with glbDtRef moved one month ahead. The Finally block moves it
                    ' back even on failure or GoTo Finaliza, so the later steps see the original
                    ' reference date.
                    glbDtRef = DateAdd6("m", 1, glbDtRef)

                    If ViradaMensal_Processo_14() Then
                        Call supCommitTrans()
                    Else
                        Call supRollback()
                        GoTo Finaliza
                    End If
                Finally
                    ' Subtracting one month undoes the earlier addition, so glbDtRef ends where it
                    ' started for the following steps.
                    glbDtRef = DateAdd6("m", -1, glbDtRef)
                End Try
            End If

            glbIgnoraMensagemTransacoesAninhadas = False

            ' The progress window is replaced here, so the remaining steps show under a new
            ' "Processando" title.
            InstanciaProgressoDestroi()
            InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

            If pntProcesso <= 15 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "15", 0)

                ViradaMensal_Grava_Interrupcao(15)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_15() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 16 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "16", 0)

                ViradaMensal_Grava_Interrupcao(16)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_16() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            If pntProcesso <= 17 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "17", 0)

                ViradaMensal_Grava_Interrupcao(17)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_17() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            '...Processamento onde a data referência não é atualizada ainda

            If pntProcesso <= 9990 Then
                ' 9990 sits after every numbered step and before the final stage. A marker
                ' recorded there repeats only the last two stages.
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "9990", 0)

                ViradaMensal_Grava_Interrupcao(9990)

                Call supBeginTrans()
                glbIgnoraMensagemTransacoesAninhadas = True

                If ViradaMensal_Processo_9990() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If
            glbIgnoraMensagemTransacoesAninhadas = False

            '...Atualização de Percentagem e Situação  9999
            If pntProcesso <= 9999 Then
                InstanciaProgressoAtualiza("", "Atualizando", "Processo", "Finaliza", 0)

                ' Marker 9999 marks the final stage. A failure here resumes directly at
                ' ViradaMensal_Processo_Final on the next call.
                ViradaMensal_Grava_Interrupcao(9999)

                ' Unlike the numbered steps, the nested-transaction flag is not set for this
                ' transaction.
                Call supBeginTrans()

                ' Once this commits the chain is complete, and only cleanup and the status bar
                ' update remain.
                If ViradaMensal_Processo_Final() Then
                    Call supCommitTrans()
                Else
                    Call supRollback()
                    GoTo Finaliza
                End If
            End If

            ' Both recordsets opened at the start are closed only on success. Failure paths jump
            ' past this to Finaliza.
            snpInstalacao14s.Close()

            'em 02/11/2011 alteramos a ordem dos registro para gerar o VB3 e VB4.
            snpInstalacaoGeral.Close()

            ' The default cursor is restored before the completion message so the user can
            ' interact with it.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Registra data da virada mensal na barra de status da
            'tela principal
            mdiPrincipal.stbMDI.Panels("DataRef").Text = Format6(glbDtRef, "mm/yyyy", 0, 0)

            ' The progress window and the hourglass are cleared before the completion message is
            ' shown.
            InstanciaProgressoDestroi()
            DoEvents6()

            ' Shown only after every step has committed. Failure paths never reach this message.
            supSMsgBox("Término da Virada Mensal.", vbInformation)
            ' This window is destroyed almost at once by the Finaliza block that follows.
            InstanciaProgressoCria("Finalizando", 1, False, " ", " ", " ", " ", False)

' Shared by the success path and by every failed query or step, so this cleanup runs once for each
' outcome that reaches it.
Finaliza:
            ' Cleared again here because a failed step jumps to this label while the flag is still
            ' set.
            glbIgnoraMensagemTransacoesAninhadas = False
            InstanciaProgressoDestroi()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Re-enables the form that was disabled before the chain began.
            HabilitaForm()
            DoEvents6()
        Finally
            ' Runs on every exit, including the early Exit Sub paths at the connected-users prompt
            ' and the backup prompt, and any exception.
            LiberarProcessoViradaMensal()
        End Try
    End Sub

End Class
