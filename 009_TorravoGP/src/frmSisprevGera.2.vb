' Generates a set of Sisprev CSV export files, one for each checked option, and manages the form
' state around that run. sbbButtonBar_Grava runs each checked generator in a fixed order and shows
' progress on a notice panel. It stops at the first failure or once the shared flag glfCancela is
' set, and then a common cleanup closes and deletes the open output file. Form_Load,
' sbbButtonBar_Limpa and cmdSeleciona_Click all take the displayed period from
' dadosSelecaoFuncionario, which is also what FunGeraPublico receives. The shared flags glfCancela
' and glfSelecionou are cleared at the start and at each exit of a run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBFileSystem = Microsoft.VisualBasic.FileSystem
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSisprevGera
    Inherits frmBase


    ''' <summary>
    ''' Runs the generators for the checked boxes in the fixed order below, and every block follows
    ''' the same pattern. A new export therefore needs its own block here and its own checkbox reset
    ''' in sbbButtonBar_Limpa. lgfGerou records whether any box was checked at all.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lgfGerou As Boolean
        lgfGerou = False
        ' The Gera button stays disabled during the run and is re-enabled by the failure messages
        ' and by the exits that follow them.
        Me.sbbButtonBar.ButtonEnabled("Gera") = False
        pnlAviso.Caption = "Aguarde... Gerando Arquivo Sisprev."
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        ' Both shared flags are cleared before any generator runs, so glfSelecionou can only be
        ' nonzero later if a generator sets it. That value then decides whether snfSisprevGera is
        ' closed.
        glfCancela = 0
        glfSelecionou = 0

        If chkOrgao.Value <> 0 Then

            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo ORGAOS"
            ' A False result with no pending cancel is reported as the CSV probably being open. If
            ' glfCancela is already set, no message is shown and the check after the block jumps
            ' to cleanup.
            If Not FunGeraOrgao Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo ORGAOS.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        ' This check sits between every block, so a cancel raised during one generator, for
        ' example by Escape in Form_KeyDown, keeps the remaining generators from starting.
        If glfCancela Then GoTo ErrorHandler

        If chkCargo.Value <> 0 Then

            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo CARGO"
            If Not FunGeraCargo Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo CARGO.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChKFontePagadora.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo FONTE PAGADORA"
            If Not FunGeraFontePagadora Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo FONTE_PAGADORA.CSV pode estar aberto !" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkUnidade.Value <> 0 Then

            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo UNIDADE"
            If Not FunGeraUnidade Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo UNIDADE.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkPessoas.Value <> 0 Then

            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo PESSOAS"
            If Not FunGeraPessoas Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo PESSOAS.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If chkPessoadependente.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo PESSOAS DEPENDENTES"
            If Not FunGeraPessoasDependentes Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo PESSOAS_DEPE.CSV pode estar aberto! " & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkSegurados.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo SEGURADOS"
            If Not FunGeraSegurados Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo SEGURADOS.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkDependentes.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Dependentes"
            If Not FunGeraDependentes Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo DEPENDENTES.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If chkPrivado.Value <> 0 Then

            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Privado"
            If Not FunGeraPrivado Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo PRIVADO.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkPublico.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Público"
            ' This is the only generator that receives the selection data, so the period chosen
            ' through frmSeleciona reaches this file directly.
            If Not FunGeraPublico(dadosSelecaoFuncionario) Then

                If Not glfCancela Then

                    Call supSMsgBox("O Arquivo PUBLICO.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler

                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkGratificacoes.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Gratificações"
            If Not FunGeraGratificacoes Then

                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo GRATIFICACOES.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkGratificacoesSegurados.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Gratificações Segurados"
            If Not FunGeraGratificacoesSegurados Then

                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo SEGGRATIF.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkRemuneracoes.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Remunerações"
            If Not FunGeraRemuneracoes Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo REMUNERACOES.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        If ChkBancos.Value <> 0 Then
            lgfGerou = True
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Bancos"
            If Not FunGeraBancos Then
                If Not glfCancela Then
                    Call supSMsgBox("O Arquivo BANCOS.CSV pode estar aberto!" & Chr(13) & "Processo Cancelado!", vbExclamation)
                    Me.sbbButtonBar.ButtonEnabled("Gera") = True
                    GoTo ErrorHandler
                End If
            End If
        End If

        If glfCancela Then GoTo ErrorHandler

        ' Reached only when every checked generator returned True and no cancel was raised.
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        ' With nothing checked no generator ran, so the user is asked to pick a file and the
        ' button is re-enabled without touching the file name fields.
        If Not lgfGerou Then
            Call supSMsgBox("Favor Selecionar um Arquivo para a Geração!" & Chr(13), vbInformation)
            Me.sbbButtonBar.ButtonEnabled("Gera") = True
            Exit Sub
        Else
            If (glfSelecionou) Then snfSisprevGera.Close()
            Call supSMsgBox("Processo concluído!" & Chr(13), vbInformation)
            ' Lets the form process pending messages after the dialog, before the fields are
            ' reset.
            VB6Methods.DoEvents6()
            glfTxtNomeArq = ""
            ' Restores the same default drive text that sbbButtonBar_Limpa uses.
            txtNMArquivo.Text = "c: [OSDisk]"
            glfSelecionou = 0
            glfCancela = 0
            Me.sbbButtonBar.ButtonEnabled("Gera") = True
            Exit Sub
        End If

' Shared exit for failures and cancels. It hides the progress controls, then closes file number
' glfNroArquivo and deletes the file named in glfNmArquivo.
ErrorHandler:
        If (glfSelecionou) Then snfSisprevGera.Close()
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' Errors from here on are ignored, so a file that is already closed or was never created
        ' does not stop the reset of the name fields and flags.
        On Error Resume Next

        VB6FileMethods.FileClose6(glfNroArquivo)
        Kill(glfNmArquivo)

        glfTxtNomeArq = ""
        txtNMArquivo.Text = ""
        glfSelecionou = 0
        glfCancela = 0

    End Sub

    ''' <summary>
    ''' Clears the controls, then puts back the period from dadosSelecaoFuncionario, so clearing the
    ''' form keeps the last selected period instead of blanking it.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Call LimpaFormNovo(Me)
            mskdtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            MskDtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            ' The period fields are read-only here and change only through cmdSeleciona_Click.
            mskdtDe.Enabled = False
            MskDtAte.Enabled = False

            glfTotalReg = 0
            glfTxtNomeArq = ""
            txtNMArquivo.Text = "c: [OSDisk]"

            Drive1.Drive = "c: [OSDisk]"
            glfSelecionou = 0

            ' These are the same fourteen options as the blocks in sbbButtonBar_Grava.
            chkOrgao.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkCargo.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChKFontePagadora.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkUnidade.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkPessoas.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkPessoadependente.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkSegurados.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkDependentes.Value = VBRUN.CheckBoxConstants.vbUnchecked
            chkPrivado.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkPublico.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkGratificacoes.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkGratificacoesSegurados.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkRemuneracoes.Value = VBRUN.CheckBoxConstants.vbUnchecked
            ChkBancos.Value = VBRUN.CheckBoxConstants.vbUnchecked

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the display options before each showing, so the selection form always opens like it
    ''' does after Form_Load. Demitidos, cedência, função and the other screens stay hidden, and
    ''' only the date range is offered.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Reads the dates back after the selection form returns and shows dtDe and dtAte as
            ' month and year only.
            mskdtDe.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            MskDtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If (KeyCode = System.Windows.Forms.Keys.Escape) Then
                ' Acts only while the notice panel has a caption and no cancel is pending. Setting
                ' glfCancela makes the checks between blocks in sbbButtonBar_Grava end the run.
                If (pnlAviso.Caption <> "") And Not glfCancela Then glfCancela = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)

            ' Builds a temporary table name from the timer value formatted to six digits, so a
            ' timer value of 36000 gives TMP036000.
            glfNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            ' The period starts at glbDtRef and ends one day before the same day of the following
            ' month. When glbDtRef is the first of March, dtAte is the last day of March.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

            ' Both masks show the month of glbDtRef, which matches dtAte whenever the period stays
            ' within one month.
            mskdtDe.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            MskDtAte.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy", 0, 0)
            ' The current directory is kept as the starting output directory and drive.
            glfNmDiretorio = VB6VariantMethods.CurDir6("")
            Drive1.Drive = VB6VariantMethods.CurDir6("")
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Pending events are processed before the form goes away. Errors are then ignored, so a
        ' failed close of snfSisprevGera cannot block the unload.
        VB6Methods.DoEvents6()

        On Error Resume Next

        If (snfSisprevGera Is Nothing) = False Then snfSisprevGera.Close()
    End Sub
End Class
