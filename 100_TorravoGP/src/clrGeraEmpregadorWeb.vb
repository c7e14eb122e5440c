' Builds a fixed-width Seguro Desemprego file from the company database for employees whose
' rescission date falls in a chosen period. The user ticks the checkbox, picks or types the output
' path and can narrow the employee set through the selection form. The Gera button then runs the
' parameter checks and writes a header, one record per employee and a trailer. If the user asks
' for it, a separate inconsistency report is written as well. The class fields carry the file-name
' parts, the open recordsets and the cancel and error flags between the UI handlers and the
' generation routine.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary

Imports SULibrary

Imports SUControls
Imports System.IO
Imports System.Math


''' <summary>
''' Screen controller for the Seguro Desemprego export, bound to its form through the ISUForm passed
''' to the constructor and driven by the control events below.
''' </summary>
Public Class clrGeraEmpregadorWeb
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria filled by the selection form in cmdSeleciona_Click and later used to
    ''' build the work table of chosen employees; its dtAte, inCedencia and inFuncao decide whether
    ''' that table is built at all.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Main recordset shared by the generation routine and its helpers: first the parameter row for
    ''' the header, then the employee rows that buscaEndereco, validaRegistro and preencheRelatorio
    ''' read at the current position.
    ''' </summary>
    Dim snpProcesso As DAORecordset
    ''' <summary>
    ''' Address recordset for the current employee, reopened by buscaEndereco on every loop pass and
    ''' closed again once the address fields are written.
    ''' </summary>
    Dim snpEndereco As DAORecordset
    ''' <summary>
    ''' File name without directory, kept with the extension appended by the name handlers.
    ''' </summary>
    Dim locTxtNomeArq As String = ""
    ''' <summary>
    ''' Directory part of the chosen path, including its trailing backslash when it was parsed from
    ''' a full path.
    ''' </summary>
    Dim locNmDiretorio As String = ""
    ''' <summary>
    ''' Expected extension with its leading dot (".SD" when the checkbox is ticked, otherwise
    ''' empty), set only by defineNomeArquivo.
    ''' </summary>
    Dim locExtArquivo As String = ""
    Dim locNmArquivo As String = ""
    Dim LocSelecionou As Short

    Dim LocDrive As String = ""
    ''' <summary>
    ''' Name of the table that limits the employee query: "Funcionario" when no selection was made,
    ''' otherwise a temporary work table that must be dropped when generation ends.
    ''' </summary>
    Dim locTabelaWork As String = ""

    ''' <summary>
    ''' Cancel flag set from the cancel button or from a "no" to the invalid-data question, and
    ''' polled on each record of the generation loop.
    ''' </summary>
    Dim locCancela As Boolean

    ''' <summary>
    ''' Set by retornaSalarios when the salary query throws, so that the generation loop can abort
    ''' right after the call.
    ''' </summary>
    Dim locGeraErroSalario As Boolean

    ''' <summary>
    ''' Tells cmdGera_Click whether to show the generic failure message; cleared when there was
    ''' simply no data, because that case has already been reported.
    ''' </summary>
    Dim glfExibirMensagemErro As Boolean

    ''' <summary>
    ''' Set only when the user chose to write the inconsistency report, which changes the final
    ''' success message.
    ''' </summary>
    Dim locPossuiIncosistencia As Boolean

    Public WithEvents txtNMArquivo As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkSeguroDesemprego As ISUCheckBox
    Public WithEvents cmdCancelaProcesso As ISUCommandButton
    Public WithEvents mskdtCompetencia As ISUMask
    Public WithEvents mskdtCompetenciaAte As ISUMask
    Friend WithEvents pnlAviso As SUSSPanel
    Friend WithEvents cmd As SUCommonDialog

    ''' <summary>
    ''' Enables Gera once a path is present; it never disables the button, which is left to
    ''' Form_Load, sbbButtonBar_Limpa and cmdGera_Click.
    ''' </summary>
    Private Sub verificaGera()

        If Me.txtNMArquivo.Text <> "" Then
            Me.sbbButtonBar.Buttons.Item("Gera").Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' When the box is ticked, the name and extension are reset and the default SeguroDesemprego.SD
    ''' path is shown in the current or last-used directory.
    ''' </summary>
    Public Sub chkSeguroDesemprego_Click()

        Try

            If chkSeguroDesemprego.Value <> 0 Then
                defineNomeArquivo()
                LostFocusCampos("SeguroDesemprego", ".SD")
            End If

            verificaGera()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only records the answer; the running generation loop sees it on its next record, because it
    ''' calls DoEvents and then checks locCancela.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()

        Try

            'confirma o cancelamento da validação
            If supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then
                ' A return of 6 from the confirmation box is taken as the user confirming the
                ' cancel.
                locCancela = True
            Else
                locCancela = False
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the form with Gera disabled and the period defaulted from glbDtRef.
    ''' </summary>
    Public Sub Form_Load()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me.Form)

            Me.sbbButtonBar.Buttons("Gera").Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            dadosSelecaoFuncionario.inFuncao = 0

            Me.mskdtCompetencia.Text = glbDtRef
            ' The end date is one month ahead minus one day: a glbDtRef on the first of a month
            ' gives the last day of that month, and the 15th gives the 14th of the next month.
            Me.mskdtCompetenciaAte.Text = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'MÉTODOS GENÉRICOS(PONTAPÉ INICIAL PARA NOVOS DESENVOLVIMENTOS)

    Public Sub sbbButtonBar_Limpa()


        Try
            ' Restores the form to its idle state after a run or on request, with the same default
            ' period as Form_Load and with the cancel flag cleared.
            chkSeguroDesemprego.Value = False
            locTxtNomeArq = ""

            txtNMArquivo.Clear()

            Me.sbbButtonBar.Buttons("Gera").Enabled = False
            Me.sbbButtonBar.Buttons("Seleciona").Enabled = True
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            Me.txtNMArquivo.Enabled = True
            Me.chkSeguroDesemprego.Enabled = True
            supVoltaCampo(chkSeguroDesemprego)

            Me.mskdtCompetencia.Text = glbDtRef
            Me.mskdtCompetenciaAte.Text = CStr(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)))


            Me.mskdtCompetencia.Enabled = False
            Me.mskdtCompetencia.Enabled = False

            locCancela = False

            ' The progress panel and the cancel button exist only in the desktop environment, so
            ' they are touched only there.
            If supAmbienteDesktop() = True Then
                Me.pnlAviso.Visible = False
                Me.cmdCancelaProcesso.Visible = False
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Dispatches button-bar events by key name; keys other than Seleciona and Gera are ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    cmdGera_Click()

            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file dialog, desktop only, and then rewrites the text box as directory plus file
    ''' name, forcing the expected extension.
    ''' </summary>
    Public Sub txtNmArquivo_ButtonClick()

        If supAmbienteDesktop() = False Then
            Exit Sub
        End If

        Dim flg As Integer
        Dim Fn As String = ""
        Dim defaultExt As String = ""
        Dim DlgT As String = ""
        Dim FIndex As Short
        Dim Filt As String = ""
        Dim ACT As Short
        Dim I As Short

        Try

            VB6Methods.DoEvents6()

            flg = 2048
            ' Refreshes locTxtNomeArq and locExtArquivo from the checkbox so that the dialog's
            ' default extension and name match it.
            defineNomeArquivo()


            If locExtArquivo = "" Then
                defaultExt = "txt"
            Else
                ' Drops the leading dot, so ".SD" becomes "SD"; with no checkbox the default is
                ' "txt".
                defaultExt = VB.Right(locExtArquivo, VB6Methods.Len6(locExtArquivo) - 1)
            End If

            Fn = locTxtNomeArq
            DlgT = "Nome do Arquivo para Geração "
            FIndex = 1
            Filt = "Arq. p/Integração"
            ACT = 1

            'Determina diretório
            LocDrive = VB.Left(CStr(VB6VariantMethods.CurDir6("")), 2)
            locNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))

            ' A return of -1 is the value of True in VB, so this branch runs only when the dialog
            ' returned a name with the right extension.
            If Seleciona_Arquivo(flg, defaultExt, Fn, DlgT, FIndex, Filt, ACT) = True Then
                txtNMArquivo.Text = cmd.FileName

                locNmDiretorio = " "
                locNmArquivo = " "

                ' Walks backwards until InStr, searching from position I, finds a backslash, which
                ' happens first at the last backslash: "C:\dados\arq.SD" splits into "C:\dados\"
                ' and "arq.SD".
                For I = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(I, txtNMArquivo.Text, "\", 1) > 0 Then
                        locNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", 1))
                        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next
                locTxtNomeArq = locNmArquivo
                If Trim(locNmDiretorio) = "" Then
                    locNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))
                End If

                ' A case-insensitive containment test; an empty extension always matches, because
                ' InStr with an empty search string returns the start position, so nothing is
                ' appended.
                If InStr(1, locTxtNomeArq, locExtArquivo, 1) <= 0 Then
                    locTxtNomeArq = locTxtNomeArq & locExtArquivo
                End If

                ' Avoids a doubled backslash when the directory already ends with one.
                If Right(locNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = locNmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = locNmDiretorio & "\" & Trim(locTxtNomeArq)
                End If

            End If
            supVoltaCampo(Me.txtNMArquivo)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub defineNomeArquivo()

        'monta nome do arquivo
        If chkSeguroDesemprego.Value <> False Then
            locTxtNomeArq = "SeguroDesemprego"
            locExtArquivo = ".SD"
        Else
            locTxtNomeArq = ""
            locExtArquivo = ""
        End If

    End Sub

    ''' <summary>
    ''' On entering the field with the checkbox ticked, the box is pre-filled with the default name
    ''' in the known or current directory; with nothing ticked it is left as typed.
    ''' </summary>
    Public Sub txtNMArquivo_Enter()

        Try

            defineNomeArquivo()

            If Trim(locTxtNomeArq) = "" Then
                Exit Sub
            End If

            If InStr(1, locTxtNomeArq, locExtArquivo, 1) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & locExtArquivo
            End If

            If locNmDiretorio = "" Then
                locNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))
            End If

            If Right(locNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = locNmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = locNmDiretorio & "\" & Trim(locTxtNomeArq)
            End If

            verificaGera()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Validates a typed path: it adds the extension, splits directory and name, and rejects names
    ''' under five characters or a path with no directory.
    ''' </summary>
    Public Sub txtNmArquivo_Leave()

        Try

            If supValidaCampo(Me.txtNMArquivo) = False Then
                Exit Sub
            End If

            If supCampoPreenchido(Me.txtNMArquivo) = False Then
                Exit Sub
            End If

            ' Appends the extension when the text does not already contain it anywhere, in any
            ' case.
            If InStr(1, txtNMArquivo.Text, locExtArquivo, 1) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & locExtArquivo
            End If

            ' The single spaces mark "not found" for the Trim tests below.
            locNmDiretorio = " "
            locNmArquivo = " "
            For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, "\", 1) > 0 Then
                    locNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", 1))
                    locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next
            ' Runs when no backslash was found: with a dot present the directory comes out empty
            ' and the whole text becomes the name, so "arq" with ".SD" becomes "arq.SD" and then
            ' fails the path check below.
            If Trim(locNmArquivo) = "" Then
                For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(x, txtNMArquivo.Text, ".", 1) > 0 Then
                        locNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", 1))
                        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next
            End If

            If InStr(1, locNmArquivo, locExtArquivo, 1) <= 0 Then
                locNmArquivo = locNmArquivo & locExtArquivo
            End If

            ' With ".SD" the shortest accepted name is five characters, such as "a1.SD"; "a.SD" is
            ' rejected as no name given.
            If VB6Methods.Len6(locNmArquivo) < 5 Then
                supSMsgBox("Nome do arquivo não informado.", MB_ICONHAND)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo

            ' A path without any backslash reaches this point with an empty directory and is
            ' rejected.
            If Trim(locNmDiretorio) = "" Then
                supSMsgBox("O caminho informado é inválido.", MB_ICONHAND)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            verificaGera()

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the whole export: it locks the UI, checks parameters, generates and reports, then
    ''' restores the UI. Every path through it ends by running sbbButtonBar_Limpa.
    ''' </summary>
    Private Sub cmdGera_Click()

        locCancela = False
        locGeraErroSalario = False
        locPossuiIncosistencia = False

        ' The flags are reset before this test so that a run that stops early starts the next one
        ' clean.
        If supCampoPreenchido(Me.txtNMArquivo) = False Then
            Exit Sub
        End If

        ' Unhandled errors from here on jump to the cleanup block at the end instead of raising.
        On Error GoTo GeraImpostoRendaArquivoSaida_Err


        ' Locks the inputs so that the path and options cannot change while the file is written.
        Me.sbbButtonBar.Enabled = False
        Me.sbbButtonBar.Buttons.Item("Gera").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        Me.sbbButtonBar.Buttons.Item("Limpa").Enabled = False

        Me.txtNMArquivo.Enabled = False
        Me.chkSeguroDesemprego.Enabled = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbArrow

        If supAmbienteDesktop() = True Then
            Me.cmdCancelaProcesso.Visible = True
            Me.pnlAviso.Visible = True
        End If

        If chkSeguroDesemprego.Value <> False Then
            If supAmbienteDesktop() = True Then
                pnlAviso.Caption = "Aguarde... Gerando Arquivo Seguro Desemprego (SD)"
            End If

            ' Generation starts only if the education-grade mapping, the three salary codes and
            ' the company registration type all pass.
            If VerificaParametrosSeguroDesemprego() = True Then
                ' A zero result means a failure or a cancel; a user cancel skips the error message
                ' and goes to the end label.
                If Not GeraArquivoSeguroDesemprego() Then
                    If locCancela Then
                        GoTo GeraImpostoRendaArquivoSaida_Fim
                    End If

                    If glfExibirMensagemErro Then
                        supSMsgBox("Ocorreu erro na geração do arquivo Seguro Desemprego." & Chr(13) & "Processo cancelado.", MB_ICONEXCLAMATION)
                    End If

                    ' The failure path skips the success block and goes straight to the shared
                    ' cleanup.
                    GoTo GeraImpostoRendaArquivoSaida_Err
                ElseIf Not locPossuiIncosistencia Then
                    supSMsgBox("O arquivo de Seguro Desemprego(SD) foi gerado com sucesso.", MB_ICONINFORMATION)
                Else
                    supSMsgBox("O arquivo de Seguro Desemprego(SD) foi gerado com registros inválidos.", MB_ICONINFORMATION)
                End If
            End If
        End If

' Reached on success or on cancel; with locCancela still True this block is skipped and the
' cleanup below resets the flag.
GeraImpostoRendaArquivoSaida_Fim:

        If locCancela = False Then
            locCancela = False

            If supAmbienteDesktop() = True Then
                Me.cmdCancelaProcesso.Visible = False
                Me.pnlAviso.Visible = False
            End If
            Me.sbbButtonBar.Enabled = True

            Call sbbButtonBar_Limpa()
        End If

' Execution that reaches the previous label always continues into this block, so it runs on
' success, cancel and error alike.
GeraImpostoRendaArquivoSaida_Err:

        If LocSelecionou <> 0 Then
            snpProcesso.Close()
            snpEndereco.Close()
        End If

        locCancela = False

        If supAmbienteDesktop() = True Then
            Me.cmdCancelaProcesso.Visible = False
            Me.pnlAviso.Visible = False
        End If
        Me.sbbButtonBar.Enabled = True

        Call sbbButtonBar_Limpa()

    End Sub

    ''' <summary>
    ''' Opens the employee selection form with dismissed employees included and the date range
    ''' shown, then copies the chosen range back into the period fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            ' The "S"/"N" flags are passed into the selection form as Value strings.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inFuncao = 0
            dadosSelecaoFuncionario.inCedencia = 0

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' dtDe and dtAte are also what decides, through dtAte, whether generation builds a
            ' work table.
            Me.mskdtCompetencia.Text = VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe)
            Me.mskdtCompetenciaAte.Text = VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the text box to the given default name plus extension inside the last directory, or
    ''' inside the current one when none is known yet.
    ''' </summary>
    Private Sub LostFocusCampos(ByVal parArquivo As String, ByVal parExt As String)

        locTxtNomeArq = parArquivo

        ' Adds the extension only when the name does not already contain it.
        If InStr(1, locTxtNomeArq, parExt, 1) <= 0 Then
            locTxtNomeArq = locTxtNomeArq & parExt
        End If

        If locNmDiretorio = "" Then
            locNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))
        End If

        If Right(locNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = locNmDiretorio & Trim(locTxtNomeArq)
        Else
            txtNMArquivo.Text = locNmDiretorio & "\" & Trim(locTxtNomeArq)
        End If

    End Sub

    ' Função Seleciona_Arquivo
    '
    ' Função que permite ao usuário selecionar um a um os arquivos disponíveis no disco
    ' Retorna o nome do arquivo selecionado pelo usuário
    ' Se nenhum arquivo foi selecionado, retorna uma string vazia
    '
    ' pFlags: Determina sobre quais tipos de arquivos a função é dirigida.
    ' pDefaultExt: Determina a extensão padrão dos arquivos a serem selecionados.
    ' (se não dada, utiliza extensão .TXT)
    ' pFileName: Intervalo inicial contendo o nome do arquivo.
    ' padrão *.TXT
    ' pDialogTitle: String a ser exibida na barra de título da Janela de seleção.

    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short

        ' Trata erro nessa rotina

        Seleciona_Arquivo = -1

        ' Shows the dialog repeatedly until the chosen name contains the default extension; a
        ' cancel, another error or an empty name leaves the function with 0.
        While True

            On Error Resume Next

            ' With CancelError on, pressing Cancel raises an error, which the Resume Next above
            ' turns into a nonzero Err.Number tested below.
            cmd.CancelError = True

            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog opens in a per-company folder named from the database path and the
            ' company code formatted as four digits.
            cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
            cmd.Action = pAction

            ' Processa erro, se houver

            If Err.Number <> 0 Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

            ' Nenhum arquivo selecionado ou um nome foi dado?

            If cmd.FileName = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

            ' Checa extensão do arquivo

            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then

                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", MB_ICONHAND)

            Else

                ' Leaves the loop with the return value still at its starting -1.
                Exit While

            End If

        End While

        On Error Resume Next

        ' The existence check applies only to Action values above 1; the caller passes 1, so it is
        ' skipped there.
        If pAction > 1 Then

            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = 0
                Exit Function
            End If

        End If

        ' The drive and directory are read from the current directory after the dialog closes; the
        ' caller then replaces them by parsing the chosen path.
        LocDrive = VB.Left(CStr(VB6VariantMethods.CurDir6("")), 2)
        locNmDiretorio = CStr(VB6VariantMethods.CurDir6(""))

    End Function

    ''' <summary>
    ''' Writes the SD file and returns -1 on success or 0 on failure or cancel, deleting partial
    ''' output. The sequence is header, detail loop, trailer; file number 1 is the SD file and file
    ''' number 2 the optional report.
    ''' </summary>
    Private Function GeraArquivoSeguroDesemprego() As Short

        Dim sSql As String = ""
        Dim X As Short
        Dim curloc As String = ""

        Dim cdV1 As String = ""
        Dim cdV2 As String = ""
        Dim cdV3 As String = ""

        Dim I As Short
        Dim PreencheuRelatorio As Boolean
        Dim incosistenciasRegistro As Boolean

        Dim nomeArquivoRelatorio As String = ""

        On Error GoTo GeraSeguroDesemprego_Arquivo_Err

        'Verificando se arquivo de Seguro Desemprego já existe
        If VB6Methods.Dir6(txtNMArquivo.Text, FileAttribute.Normal) <> "" Then
            ' Deletes any earlier file first, because the file is then opened for Output on file
            ' number 1.
            Kill(txtNMArquivo.Text)
        End If

        'Abertura do arquivo de Seguro Desemprego
        VB6FileMethods.FileOpen6(1, ForcarSDMaiusculo(txtNMArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' From here on, a failure is shown to the user unless the no-data branch clears this flag.
        glfExibirMensagemErro = True

        ' The report path is fixed inside the company directory; the cleanup block deletes this
        ' same path on failure.
        nomeArquivoRelatorio = RetornaDiretorioEmpresa() & "\" & "relatorio_seguro_desemprego.txt"

        incosistenciasRegistro = False
        PreencheuRelatorio = False

        If supAmbienteDesktop() = True Then
            pnlAviso.Caption = "Aguarde... Gerando Registro Header"
        End If

        ' A single-row read of the company registration and the three salary codes; the query
        ' names no join condition, so it relies on the parameter table holding one row.
        sSql = "SELECT tpInscricao, nrInscricao,cdEventoInstrucao,"
        sSql = sSql + " cdVerbaUltimoSalario, cdVerbaPenUltimoSalario, cdVerbaAntePenUltimoSalario"
        sSql = sSql + " FROM Empresa, InstalacaoSeguroDesemprego"

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, snpProcesso) Then
            Exit Function
        End If

        curloc = ""
        X = 0

        ' The header is written only when that row exists: "00", the registration type, the
        ' registration number left-padded with zeros to 14, "001", then 280 spaces.
        If snpProcesso.EOF = False Then

            cdV1 = CStr(snpProcesso("cdVerbaUltimoSalario").Value)
            cdV2 = CStr(snpProcesso("cdVerbaPenUltimoSalario").Value)
            cdV3 = CStr(snpProcesso("cdVerbaAntePenUltimoSalario").Value)

            Dim cdEvento As String = CStr(snpProcesso("cdEventoInstrucao").Value)

            curloc = "00"
            curloc = curloc & snpProcesso("tpInscricao").Value
            curloc = curloc & LimitaTexto(CStr(snpProcesso("nrInscricao").Value), 14, "0", False)
            curloc = curloc & "001" 'Codigo do Documento(Arquivo)
            curloc = curloc & Space(280)

            VB6FileMethods.FilePrintLine6(1, curloc)

            snpProcesso.Close()

        End If

        If supAmbienteDesktop() = True Then
            pnlAviso.Caption = "Aguarde... Gerando Registro de Requerimento"
        End If

        ' Without an organogram chosen in the selection, the main one is used for the work table.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        ' The default leaves the query unfiltered beyond the period.
        locTabelaWork = "Funcionario"

        ' A work table is built when a selection end date, a cedência or a function criterion is
        ' set; Form_Load and cmdSeleciona_Click set inFuncao to 0.
        If dadosSelecaoFuncionario.dtAte <> "" Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

            ' The table name comes from the seconds since midnight given by Timer, formatted to
            ' six digits, so at 10:00:00 it is Work036000.
            locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        sSql = "Select pessoa.cdPessoa, NrCpf, nmPessoa, cdPais, cdUF, cdMunicipio, cdLogradouro,"
        sSql = sSql & " nrSegmento, NrDDD, NrFone,nmMae, TpSexo, NrPis, NrCarteiraProf,"
        sSql = sSql & " NrSerieCarteiraProf, sgEstadoCarteira"
        sSql = sSql & " FROM Pessoa, Funcionario"
        sSql = sSql & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"

        ' Only employees with a rescission date qualify, and each row needs a matching row in
        ' every inner-joined table. Dates come back through CONVERT style 105 as dd-mm-yyyy, and
        ' weekly hours as nrHorasDia*30, cast to an integer and divided by 5, so 8 hours a day
        ' gives 48.
        sSql = "Select pessoa.DsComplLogradouro, pessoa.nrEndereco,funcionario.cdMatricula, funcionario.sqContrato, "
        sSql += " CboCargo.cdGrupoCboCargo, CboCargo.cdCboCargo,"
        sSql += " pessoa.cdPessoa, pessoa.NrCpf, pessoa.nmPessoa,"
        sSql += " pessoa.cdPais, pessoa.cdUF, pessoa.cdMunicipio,"
        sSql += " pessoa.cdLogradouro, pessoa.nrSegmento, pessoa.NrDDD,"
        sSql += " pessoa.NrFone,pessoa.nrTelefoneRecado,pessoa.nrCelular,"
        sSql += " pessoa.nmMae, pessoa.TpSexo, pessoa.NrPis,"
        sSql += " pessoa.NrCarteiraProf, pessoa.NrSerieCarteiraProf, pessoa.sgEstadoCarteira,"
        sSql += " CONVERT(VARCHAR(10), funcionario.DtAdmissao,105) as DtAdmissaoC,"
        sSql += " CONVERT(VARCHAR(10), funcionario.DtRescisao,105) as DtRescisaoC,"
        sSql += " EventoOcorrencia.cdOcorrencia,"
        sSql += " CONVERT(VARCHAR(10),DtNascimento,105) as DtNascimentoC,"
        sSql += " CAST(ESCALA.nrHorasDia*30 AS INTEGER)/5 AS hrsSemanais,"
        sSql += " HistoricoRescisao.tpAvisoPrevio, RaisGrauInstrucao.cdGrauInstrucaoRais"
        sSql += " FROM Pessoa"
        sSql += "  INNER JOIN FUNCIONARIO ON PESSOA.CdPessoa = FUNCIONARIO.CdPessoa"
        sSql += " INNER JOIN CARGO on CARGO.CdCargo =  FUNCIONARIO.CdCargo"
        sSql += " INNER JOIN CboCargo ON  (CboCargo.cdCboCargo = CARGO.cdCboCargo AND  CboCargo.cdGrupoCboCargo = CARGO.cdGrupoCboCargo)"
        sSql += " INNER JOIN EVENTOFUNCIONAL ON EVENTOFUNCIONAL.cdPessoa =  FUNCIONARIO.CdPessoa"
        sSql += " INNER JOIN EventoOcorrencia ON"
        sSql += " (EventoOcorrencia.cdOcorrencia = EVENTOFUNCIONAL.cdOcorrencia AND EventoOcorrencia.cdEvento = EVENTOFUNCIONAL.cdEvento)"
        sSql += "INNER JOIN RaisGrauInstrucao ON EventoOcorrencia.CDOcorrencia = RaisGrauInstrucao.cdGrauInstrucao"
        sSql += " INNER JOIN ESCALA ON ESCALA.CdEscala = FUNCIONARIO.CdEscalaTrabalho"
        sSql += " INNER JOIN HistoricoRescisao ON HistoricoRescisao.cdMatricula = funcionario.cdMatricula"
        sSql += " AND HistoricoRescisao.sqContrato = Funcionario.sqContrato"
        sSql += " AND HistoricoRescisao.dtRescisao = Funcionario.DtRescisao"
        sSql += " Where Pessoa.cdPessoa = Funcionario.cdPessoa and Funcionario.DtRescisao IS NOT NULL"

        'Parâmetros da consulta
        If mskdtCompetencia.Text <> "" Then
            ' Both period bounds are sent as #mm/dd/yyyy# literals and are added only when the
            ' fields are filled.
            sSql = sSql & " and Funcionario.DtRescisao >= #" & VB6Methods.Format6(mskdtCompetencia.Text, "mm/dd/yyyy", 0, 0) & "#"
        End If
        If mskdtCompetenciaAte.Text <> "" Then
            sSql = sSql & " and Funcionario.DtRescisao <= #" & VB6Methods.Format6(mskdtCompetenciaAte.Text, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If locTabelaWork <> "Funcionario" Then

            ' Membership in the work table is checked on the text key "matricula/contrato", so
            ' matricula 123 with contract 1 matches "123/1".
            sSql += " AND ( CAST(Funcionario.cdMatricula AS VARCHAR(10)) + '/' +"
            sSql += " CAST(FUNCIONARIO.SqContrato AS VARCHAR(5)) IN ("
            sSql += " SELECT CAST(cdMatricula AS VARCHAR(10)) + '/' +"
            sSql = sSql & " CAST(SqContrato AS VARCHAR(5)) From " & locTabelaWork & "))"

        End If

        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, snpProcesso) Then
            GoTo GeraSeguroDesemprego_Arquivo_Err
        End If

        ' The record count drives the progress text and also becomes the count written to the
        ' trailer.
        X = snpProcesso.RecordCount

        I = 0

        ' With no rows the user is told here, and the flag stops cmdGera_Click from adding a
        ' second error message.
        If X = 0 Then
            supSMsgBox("Não existem dados a serem gerados.", MB_ICONEXCLAMATION)
            glfExibirMensagemErro = False
            GoTo GeraSeguroDesemprego_Arquivo_Err
        End If

        Do While Not snpProcesso.EOF

            ' The cancel button is honored only between records; the DoEvents below lets its click
            ' run during the loop.
            If locCancela = True Then
                GoTo GeraSeguroDesemprego_Arquivo_Err
            End If

            VB6Methods.DoEvents6()
            I = I + 1


            If supAmbienteDesktop() = True Then
                pnlAviso.Caption = "Aguarde... Gerando " & I & " de " & X
            End If

            'Identificação do Registro (1 de 1)
            curloc = "01"

            ' The CPF is left-padded with zeros to 11, or cut to its first 11 characters if
            ' longer.
            curloc = curloc & LimitaTexto(CStr(snpProcesso("nrCPF").Value), 11, "0", False)

            'Nome do trabalhador
            curloc = curloc & LimitaTexto(NormalizarNomeCompleto(CStr(snpProcesso("NmPessoa").Value), 40), 40, " ", True)

            'Endereço completo - Classificação da estrutura do território e do local de domicílio do trabalhador (A), Tipo de logradouro (B), Nome do logradouro (C), Número ou outra identificação do local de domicílio do trabalhador (Ds)
            Call buscaEndereco()

            ' Validation runs only until the first invalid record; after the user agrees to
            ' continue, later records are no longer checked for this question.
            If incosistenciasRegistro = False Then

                ' Needs snpEndereco from buscaEndereco above, because the first test is on the
                ' address.
                If validaRegistro() = False Then

                    If supFMsgBox("Há registros com dados inválidos ou vazios, deseja continuar a gerar o arquivo?", 36, 0) <> 6 Then
                        locCancela = True
                        GoTo GeraSeguroDesemprego_Arquivo_Err
                    Else

                        ' Marks that the user accepted continuing, which suppresses any further
                        ' questions in this run.
                        incosistenciasRegistro = True

                        ' Answering yes opens the report on file number 2, with a stamped title
                        ' line, and turns on per-record reporting.
                        If supFMsgBox("Deseja criar um relatório com todos os registros inválidos?", 36, 0) = 6 Then

                            PreencheuRelatorio = True
                            locPossuiIncosistencia = True

                            If VB6Methods.Dir6(nomeArquivoRelatorio, FileAttribute.Normal) <> "" Then
                                Kill(nomeArquivoRelatorio)
                            End If

                            VB6FileMethods.FileOpen6(2, nomeArquivoRelatorio, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                            VB6FileMethods.FilePrintLine6(2, "Relatório - Seguro Desemprego - Gerado em: " & Now)

                        End If

                    End If
                End If

            End If

            ' Once the report is on, every record from this one onward is checked and listed, the
            ' valid ones included. Because CShort(I) is an expression, the ByRef increment inside
            ' does not change I.
            If PreencheuRelatorio Then
                preencheRelatorio(CShort(I))
            End If

            ' With no address rows, the street, CEP and UF fields are written as padding.
            curloc = curloc & LimitaTexto(CStr(If(snpEndereco.RecordCount <= 0, "", snpEndereco("NmLogradouro").Value)), 40, " ", True)
            ' Number and complement are joined with ", " and cut or space-padded to 16 characters.
            curloc = curloc & LimitaTexto(CStr(snpProcesso("NrEndereco").Value & ", " & snpProcesso("DsComplLogradouro").Value), 16, " ", True)

            ' The CEP is padded on the right with zeros up to 8 characters.
            curloc = curloc & LimitaTexto(CStr(If(snpEndereco.RecordCount <= 0, "", snpEndereco("cdCep").Value)), 8, "0", True)

            'UF(G)
            curloc = curloc & LimitaTexto(CStr(If(snpEndereco.RecordCount <= 0, "", snpEndereco("sgUF").Value)), 2, " ", True)

            'DDD(H)
            curloc = curloc & retornaFinalDireita(retornaNumeros(CStr(snpProcesso("NrDDD").Value)), 2, "0")

            'Telefone(I)
            curloc = curloc & retornaFinalDireita(retornaNumeros(retornaNumeroTelefone(snpProcesso)), 8, "0")

            'Nome da mãe(J)
            curloc = curloc & LimitaTexto(NormalizarNomeCompleto(CStr(snpProcesso("nmMae").Value), 40), 40, " ", True)

            'PIS(K)
            curloc = curloc & LimitaTexto(CStr(snpProcesso("nrPis").Value), 11, "0", False)

            'Número CTPS(L) OK
            curloc = curloc & LimitaTexto(retornaNumeros(CStr(snpProcesso("NrCarteiraProf").Value)), 8, "0", False)

            'Série CTPS(M) OK
            curloc = curloc & LimitaTexto(retornaNumeros(CStr(snpProcesso("nrseriecarteiraprof").Value)), 5, "0", False)

            'UF da CTPS(O)
            curloc = curloc & LimitaTexto(CStr(snpProcesso("sgEstadoCarteira").Value), 2, " ", True)

            ' Closed here because buscaEndereco opens a new address recordset on the next pass.
            snpEndereco.Close()

            'Ocupação - CBO (P)
            curloc = curloc & LimitaTexto(snpProcesso("cdGrupoCboCargo").Value & VB6Methods.Format6(snpProcesso("cdCboCargo").Value, "00", 0, 0), 6, "0", False)

            'Admissão (T)
            curloc = curloc & Replace(CStr(snpProcesso("DtAdmissaoC").Value), "-", "")

            'Desligamento (U)
            curloc = curloc & Replace(CStr(snpProcesso("DtRescisaoC").Value), "-", "")

            'Sexo - M ou H (W)
            curloc = curloc & If(snpProcesso("tpSexo").Value = "M", "1", "2") '1=masculino, 2=feminino

            'Grau de Instrução (Raís OBRIG. IR) (Y)
            curloc = curloc & LimitaTexto(CStr(snpProcesso("cdGrauInstrucaoRais").Value), 2, "0", False)

            '----------------CAMPOS APÓS RESCISÃO----------------

            'Data de Nascimento (AB)
            curloc = curloc & Replace(CStr(snpProcesso("DtNascimentoC").Value), "-", "")

            'Número de horas de trabalho semanal( Foi passado o número */5 visto que não concordamos com o governo que são 5 dias por semana e sim que o funcionário trabalha meio período durante 6 dias - que é o comum. Por isso foi inserida esta multiplicação.) (AD)
            curloc = curloc & LimitaTexto(CStr(snpProcesso("hrsSemanais").Value), 2, "0", False)

            'Salários (AE, AF e AG)
            curloc = curloc & retornaSalarios(CStr(snpProcesso("cdMatricula").Value), CStr(snpProcesso("sqContrato").Value), cdV1, cdV2, cdV3)

            ' A salary query failure aborts the whole file; the salary block is then empty,
            ' because retornaSalarios returned no value.
            If locGeraErroSalario Then
                GoTo GeraSeguroDesemprego_Arquivo_Err
            End If

            'Tipo de mês 1/2 (AH)(FORA DO PADRÃO ESOCIAL)
            curloc = curloc & "00"

            'Instrução (Grau de instrução) ESOCIAL (AI)
            curloc = curloc & "0"

            'Tipo do aviso prévio ESOCIAL (AJ)
            curloc = curloc & If(snpProcesso("tpAvisoPrevio").Value = "I", "1", "2")

            'Número de parcelas abonadas ESOCIAL (AL)
            curloc = curloc & "000"

            'Recebeu 13º integral ESOCIAL (AM)
            curloc = curloc & "0000"

            'É servidor público? ESOCIAL (AN)
            curloc = curloc & "0"

            ' Somente para Seguro Desemprego

            curloc = curloc & VB6Methods.String6(28, " ")

            ' Each detail line is 300 characters when all three dates are present: every other
            ' field is cut or padded to a fixed width, and the fixed filler fields and 28 trailing
            ' spaces complete it.
            VB6FileMethods.FilePrintLine6(1, curloc)

            ' The CBO field above joins the group code to the two-digit code, for example "7842"
            ' and 5 give "784205", and left-pads the result to six.
            snpProcesso.MoveNext()

        Loop

        ' After the loop the work table is dropped, so it does not outlive a successful run.
        snpProcesso.Close()

        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        'Gera Trailler
        If supAmbienteDesktop() = True Then
            pnlAviso.Caption = "Aguarde... Gerando Registro de TRAILLER"
        End If

        'Identificação do tipo de registro
        curloc = "99"

        'Número sequencial(B)
        curloc = curloc & LimitaTexto(CStr(X), 5, "0", False)

        ' The trailer is "99", the five-digit record count from RecordCount and 293 spaces,
        ' matching the 300-character header.
        curloc = curloc & Space(293)

        VB6FileMethods.FilePrint6(1, curloc)


        If supAmbienteDesktop() = True Then
            pnlAviso.Caption = "Aguarde... Salvando Arquivo"
        End If

        ' The SD file is closed before the return value is set and before the report is shown.
        VB6FileMethods.FileClose6(1)

        GeraArquivoSeguroDesemprego = -1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        If PreencheuRelatorio Then

            ' The report is closed before it is shown, so the viewer sees its complete contents.
            VB6FileMethods.FileClose6(2)

            'visualização do relatorio foi alterado, estava buscando um relatório com nome SDX001.ps
            supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\" & "relatorio_seguro_desemprego.txt")

        End If

        Exit Function

' The shared failure exit also serves user cancels: it closes both file numbers, deletes the SD
' file and the report, drops any work table, shows any pending error text and returns 0.
GeraSeguroDesemprego_Arquivo_Err:

        If supAmbienteDesktop() = True Then
            pnlAviso.Caption = "Aguarde... Cancelando processo"
        End If

        ' Cleared so that the next run does not abort on a stale salary error.
        locGeraErroSalario = False
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)

        If VB6Methods.Dir6(txtNMArquivo.Text, FileAttribute.Normal) <> "" Then
            Kill(txtNMArquivo.Text)
        End If

        If VB6Methods.Dir6(RetornaDiretorioEmpresa() & "\" & "relatorio_seguro_desemprego.txt", FileAttribute.Normal) <> "" Then
            Kill(RetornaDiretorioEmpresa() & "\" & "relatorio_seguro_desemprego.txt")
        End If

        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        ' A cancel or no-data exit carries no error description, so no box appears in those cases.
        If Err.Description <> "" Then
            VB6Methods.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        End If

        GeraArquivoSeguroDesemprego = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        snpProcesso.Close()
        Exit Function

    End Function

    ''' <summary>
    ''' Opens snpEndereco for the employee at the current snpProcesso row. With a registered street
    ''' code, the address comes from the street tables. Otherwise it comes from the person's
    ''' free-text address, and the neighborhood table is joined only when a neighborhood code
    ''' exists.
    ''' </summary>
    Private Sub buscaEndereco()

        Dim temp As String = ""

        'As linhas abaixo não são suficientes, dados de endereço podem estar vazios mas possuir bairro!

        If snpProcesso("cdLogradouro").Value = 0 Then

            ' This lookup exists only to decide whether EnderecoPessoa has a positive cdBairro,
            ' which picks one of the two queries below.
            temp = "Select * from EnderecoPessoa where cdPessoa = " & snpProcesso("cdPessoa").Value

            ' This call takes no recordset argument, and its result is read back through
            ' glbSnapShot.
            If Not supCreateRecordset(temp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma) Then
                temp = "N"
            Else
                ' No row, a null cdBairro or a value not above zero all choose the query without
                ' the neighborhood table.
                If glbSnapShot.EOF = False Then
                    'Coluna que representa o bairro preenchida
                    If modRotinas.IsNull(glbSnapShot("cdBairro").Value) Then
                        temp = "N"
                    ElseIf Val(glbSnapShot("cdBairro").Value) > 0 Then
                        temp = "S"
                    Else
                        temp = "N"
                    End If
                Else
                    temp = "N"
                End If
                glbSnapShot.Close()
            End If

            If temp = "N" Then

                ' The same column names are produced in both branches, with constants for the
                ' street fields, so that callers can read NmLogradouro, cdCep and sgUF whatever
                ' the source.
                temp = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco as naLogradouro, UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF, Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio, ' '  as nmBairro,  '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro "
                temp = temp & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio"
                temp = temp & " WHERE Pessoa.cdPessoa = " & snpProcesso("cdPessoa").Value
                temp = temp & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
                temp = temp & " and Pessoa.cdPais = Pais.cdPais"
                temp = temp & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                temp = temp & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                temp = temp & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                temp = temp & " and  Municipio.cdUF = Pessoa.cdUF"
                temp = temp & " and  Municipio.cdPais = Pessoa.cdPais)"

            Else
                ' Adds the Bairro join, which drops the row when no neighborhood matches the
                ' person's country, UF and municipality.
                temp = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco as naLogradouro,"
                temp = temp & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                temp = temp & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
                temp = temp & " Bairro.nmBairro, "
                temp = temp & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as naTipoLogradouro"
                temp = temp & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio, Bairro"
                temp = temp & " WHERE Pessoa.cdPessoa = " & snpProcesso("cdPessoa").Value
                temp = temp & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
                temp = temp & " and Pessoa.cdPais = Pais.cdPais"
                temp = temp & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                temp = temp & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"
                temp = temp & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                temp = temp & " and  Municipio.cdUF = Pessoa.cdUF"
                temp = temp & " and  Municipio.cdPais = Pessoa.cdPais)"
                temp = temp & " and (Bairro.cdPais = Pessoa.cdPais"
                temp = temp & " and  Bairro.cdUF = Pessoa.cdUF"
                temp = temp & " and  Bairro.cdMunicipio = Pessoa.cdMunicipio"
                temp = temp & " and  Bairro.cdBairro = EnderecoPessoa.cdBairro)"

            End If

        Else
            'Com Logradouro Cadastrado L#: Local de trabalho
            temp = "Select Pais.*, TipoLogradouro.*,"
            temp = temp & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
            temp = temp & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio, Municipio.sgMunicipio,"
            temp = temp & " Logradouro.cdLogradouro, Logradouro.nmLogradouro, Logradouro.naLogradouro,"
            temp = temp & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
            temp = temp & " Bairro.cdBairro, Bairro.nmBairro "
            temp = temp & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"

            ' Every key from the employee row is concatenated in as a number, so the query expects
            ' numeric values in these columns.
            temp = temp & " Where PosicaoLogradouro.cdPais = " & snpProcesso("cdPais").Value
            temp = temp & " and   PosicaoLogradouro.cdUF = " & snpProcesso("cdUF").Value
            temp = temp & " and   PosicaoLogradouro.cdMunicipio = " & snpProcesso("cdMunicipio").Value
            temp = temp & " and   PosicaoLogradouro.cdLogradouro = " & snpProcesso("cdLogradouro").Value
            temp = temp & " and   PosicaoLogradouro.nrSegmento = " & snpProcesso("nrSegmento").Value
            temp = temp & " and   Pais.cdPais = PosicaoLogradouro.cdPais"
            temp = temp & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
            temp = temp & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"
            temp = temp & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            temp = temp & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
            temp = temp & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"
            temp = temp & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            temp = temp & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
            temp = temp & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
            temp = temp & " and   Logradouro.cdLogradouro = " & snpProcesso("cdLogradouro").Value & ")"
            temp = temp & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"
            temp = temp & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
            temp = temp & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
            temp = temp & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
            temp = temp & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"

        End If

        ' On failure the global report-cancel flag is set and snpEndereco is left as it was.
        If Not supCreateRecordset(temp, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, snpEndereco) Then
            glbRelatorioCancelado = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Cuts the text to a fixed width and pads it with a character on the chosen side: ("123", 5,
    ''' "0", False) gives "00123" and ("ABCDEFG", 5, " ") gives "ABCDE".
    ''' </summary>
    Private Function LimitaTexto(ByVal texto As String, ByVal tamanho As Short, ByVal Resto As String, Optional ByVal finalDireita As Boolean = True) As String
        Dim Resultado As String
        'Desenvolvimento para não quebrar o texto
        Resultado = Left(texto, tamanho)

        ' Right padding by default; passing False pads on the left, which is what the numeric
        ' fields use.
        If finalDireita = True Then
            Resultado = Resultado & VB6Methods.String6(tamanho - VB6Methods.Len6(Resultado), Resto)
        Else
            Resultado = VB6Methods.String6(tamanho - VB6Methods.Len6(Resultado), Resto) & Resultado
        End If

        LimitaTexto = Resultado

    End Function

    ''' <summary>
    ''' The returned value is LimitaTexto with left padding, which keeps the first characters: a
    ''' nine-digit 987654321 at width 8 gives 98765432, and a seven-digit value gets one leading
    ''' zero.
    ''' </summary>
    Private Function retornaFinalDireita(ByVal texto As String, ByVal tamanho As Short, ByVal Resto As String) As String

        Dim Ret As String
        Ret = Right(texto, tamanho)
        Return LimitaTexto(texto, tamanho, Resto, False)

    End Function

    ''' <summary>
    ''' Keeps only the ASCII digits in order: "12.345-6" gives "123456", and empty input gives "".
    ''' </summary>
    Private Function retornaNumeros(ByVal Value As String) As String

        Dim I As Integer
        retornaNumeros = ""
        For I = 1 To VB6Methods.Len6(Value)
            If Mid(Value, I, 1) Like "[0-9]" Then
                retornaNumeros = retornaNumeros & Mid(Value, I, 1)
            End If
        Next

    End Function

    ''' <summary>
    ''' True when no character falls outside 0-9, so an empty string also counts as numeric.
    ''' </summary>
    Private Function ehNumerico(ByVal Value As String) As Boolean

        Dim I As Integer
        For I = 1 To VB6Methods.Len6(Value)
            If Mid(Value, I, 1) Like "[!0-9]" Then
                ehNumerico = False
                Exit Function
            End If
        Next
        ehNumerico = True

    End Function

    'Dois 00 ao final(-4), isto é retornado de forma estática pois não existe jeito de se extrair este dado do sistema neste momento, pois esta parte esta ligada ao seguro desemprego e não a quantidade de meses que foram trabalhados na empresa. (Exemplo: Trabalhou 10 meses, pegou 3 maiores salários destes 10 meses e calculou a média.)

    ''' <summary>
    '''  OBSERVAÇÃO: Neste caso a partir da competencia, devemos buscar 3 competencias antes desta. Verificar os 3 maiores salarios, tem que ser o ultimo salário("actual") e antes do mês anterior.
    '''   "cdEventoInstrucao,"
    '''    "cdVerbaUltimoSalario, cdVerbaPenUltimoSalario, cdVerbaAntePenUltimoSalario"
    '''   FROM Empresa, InstalacaoSeguroDesemprego
    ''' </summary>

    Private Function retornaSalarios(ByVal cdMatricula As String, ByVal sqContrato As String, ByVal cdV1 As String, ByVal cdV2 As String, ByVal cdV3 As String) As String

        ' Gives 30 digits: the third-latest, second-latest and latest salary, each as cents in ten
        ' digits. Slots with no row or a zero value stay all zeros.
        Dim sSql As String = ""
        Dim oConta As clsContainer
        Dim X As Short

        Dim ultimoSalario As String = ""
        Dim penultimoSalario As String = ""
        Dim antepenultimoSalario As String = ""

        Dim position As String = ""

        Try

            sSql = ""
            ' Takes rows of calculation type 9, or rows of type 1 only when no type-9 row exists
            ' for the same verba, matricula and competência. The latest three by competência are
            ' kept.
            sSql += " SELECT TOP 3 vlIntegral"
            sSql += " FROM FICHAFINANCEIRA FICHA  "
            sSql += " WHERE cdVerba in (" & cdV1 & "," & cdV2 & "," & cdV3 & ")"
            sSql += "   AND  "
            sSql += "   ( "
            sSql += "  tpCalculo = 9  "
            sSql += "  OR "
            sSql += "  (tpCalculo = 1 AND NOT EXISTS("
            sSql += "  SELECT 1 FROM FICHAFINANCEIRA IFICHA WHERE IFICHA.cdVerba=FICHA.cdVerba AND IFICHA.cdMatricula = FICHA.cdMatricula AND tpCalculo = 9 AND FICHA.DtCompetencia=IFICHA.DtCompetencia)) "
            sSql += "   ) "
            sSql += "   and cdMatricula = " & cdMatricula
            sSql += " ORDER BY dtCompetencia DESC "

            oConta = New clsContainer
            oConta.LoadFromSQL(sSql, glbDatabaseEmpresaODBC, 0, False)

            ' X counts every row, zero or not, so a zero value leaves its slot as zeros rather
            ' than moving a later salary into it.
            X = 1
            oConta.MoveFirst()

            antepenultimoSalario = "0000000000"
            penultimoSalario = "0000000000"
            ultimoSalario = "0000000000"

            Do While Not oConta.EOF

                If oConta.Fields("vlIntegral").AsDouble <> 0 Then

                    ' With a comma as decimal separator, 1234.5 becomes "1234,50", then "123450"
                    ' after the comma is removed, then "0000123450".
                    position = VB6Methods.Format6(oConta.Fields("vlIntegral").AsDouble, "0.00", 0, 0)
                    position = Replace(position, ",", "")

                    If X = 1 Then
                        ultimoSalario = VB6Methods.Format6(position, "0000000000", 0, 0)
                    ElseIf X = 2 Then
                        penultimoSalario = VB6Methods.Format6(position, "0000000000", 0, 0)
                    ElseIf X = 3 Then
                        antepenultimoSalario = VB6Methods.Format6(position, "0000000000", 0, 0)
                    End If
                End If

                X = X + 1
                oConta.MoveNext()
            Loop

            ' Oldest first: the third row fills the first ten digits and the newest row the last
            ' ten.
            retornaSalarios = antepenultimoSalario & penultimoSalario & ultimoSalario

        Catch ex As Exception

            ' No value is returned on this path; the caller tests the flag and aborts.
            locGeraErroSalario = True

        End Try

    End Function

    ''' <summary>
    ''' Stops at the first failing check: street name, mother's name, CTPS UF present and found in
    ''' UNIDADEFEDERACAO, then the CPF digits. It requires snpEndereco to be open for the current
    ''' employee.
    ''' </summary>
    Private Function validaRegistro() As Boolean

        Dim snp As DAORecordset
        validaRegistro = True

        ' OrElse stops the field read when the address recordset is empty.
        If snpEndereco.RecordCount <= 0 OrElse Trim(snpEndereco("NmLogradouro").Value) = "" Then
            validaRegistro = False
        ElseIf Trim(snpProcesso("nmMae").Value) = "" Then
            validaRegistro = False
        ElseIf Trim(snpProcesso("sgEstadoCarteira").Value) = "" Then
            validaRegistro = False
        ElseIf Not supCreateRecordset("select sgUF from UNIDADEFEDERACAO where sgUF = '" & Replace(Trim(snpProcesso("sgEstadoCarteira").Value), "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, supCursorForwardRO, glbPlataforma, snp) Then
            validaRegistro = False
        ElseIf snp.RecordCount = 0 Then
            snp.Close()
            validaRegistro = False
        Else
            snp.Close()
            If Trim(snpProcesso("sgEstadoCarteira").Value) = "" Then
                validaRegistro = False
            ElseIf supValidaCPFString(retornaNumeros(CStr(snpProcesso("nrCPF").Value))) = False Then
                validaRegistro = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Writes one report line per problem found in the current employee row, prefixed with the
    ''' output line number.
    ''' </summary>
    Private Sub preencheRelatorio(ByRef Linha As Short)

        Linha = Linha + 1

        If Trim(snpProcesso("NmPessoa").Value) = "" Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Nome deve ser informado.")
        End If

        If Trim(snpProcesso("DtNascimentoC").Value) = "" Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Data De Nascimento inválida.")
        End If

        ' Unlike validaRegistro, the CPF is checked after zero-padding to 11 characters, without
        ' stripping non-digits first.
        If supValidaCPFString(LimitaTexto(Trim(snpProcesso("nrCPF").Value), 11, "0", False)) = False Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Número de CPF inválido.")
        End If

        ' With no address row at all, all three address messages are written together.
        If snpEndereco.RecordCount <= 0 Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Logradouro deve ser informado.")
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - CEP deve ser informado.")
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - UF deve ser informado.")
        Else
            If Trim(snpEndereco("NmLogradouro").Value) = "" Then
                VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Logradouro deve ser informado.")
            End If
            If Trim(snpEndereco("cdCep").Value) = "" Then
                VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - CEP deve ser informado.")
            End If
            If Trim(snpEndereco("sgUF").Value) = "" Then
                VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - UF deve ser informado.")
            End If
        End If

        If Trim(snpProcesso("nmMae").Value) = "" Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Nome da Mãe deve ser informado.")
        End If

        If Trim(snpProcesso("sgEstadoCarteira").Value) = "" Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - A UF da CTPS deve ser informado.")
        End If

        Dim temp As DAORecordset

        ' The same UF lookup as in validaRegistro; the result is read whether or not the call
        ' succeeded.
        If Not supCreateRecordset("select sgUF from UNIDADEFEDERACAO where sgUF = '" & Replace(Trim(snpProcesso("sgEstadoCarteira").Value), "'", "''") & "'", 0, glbDatabase, glbDataBaseODBC, supCursorForwardRO, glbPlataforma, temp) Then
        End If
        If temp.RecordCount = 0 Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - A UF da CTPS deve ser uma UF válida.")
        End If
        temp.Close()

        ' The CTPS number must contain digits only; an empty value passes.
        If ehNumerico(CStr(snpProcesso("NrCarteiraProf").Value)) = False Then
            VB6FileMethods.FilePrintLine6(2, "(Linha " & Linha & ") - Número da CTPS inválido.")
        End If

    End Sub

    'Verificações para geração de SD

    Public Function ExisteGrauInstrucaoSemEquivalenteRais() As Boolean
        ' True when some education grade under event 1 has no RAIS equivalent; it also stays True
        ' when the query cannot be opened.
        Dim SQL As String
        SQL = "SELECT * FROM EventoOcorrencia WHERE cdEvento = 1 AND CDOcorrencia NOT IN(SELECT cdGrauInstrucao FROM RaisGrauInstrucao)"

        Dim dtoSnapBase As DAORecordset
        ExisteGrauInstrucaoSemEquivalenteRais = True

        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, dtoSnapBase) = True Then
            ExisteGrauInstrucaoSemEquivalenteRais = Not dtoSnapBase.EOF
        End If

    End Function

    ''' <summary>
    ''' Returns False only when the parameter row exists and all three salary verba codes are filled
    ''' and nonzero; a missing row or a failed query gives True.
    ''' </summary>
    Public Function ExisteVerbasRescisoriasNaoParametrizadas() As Boolean
        Dim SQL As String
        SQL = "SELECT * FROM InstalacaoSeguroDesemprego"

        Dim dtoSnapBase As DAORecordset
        ExisteVerbasRescisoriasNaoParametrizadas = True

        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, dtoSnapBase) = True Then
            If dtoSnapBase.EOF Then
                ExisteVerbasRescisoriasNaoParametrizadas = True
            ElseIf Trim(dtoSnapBase("cdVerbaUltimoSalario").Value) = "" Or
                dtoSnapBase("cdVerbaUltimoSalario").Value = 0 Or
                Trim(dtoSnapBase("cdVerbaPenUltimoSalario").Value) = "" Or
                dtoSnapBase("cdVerbaPenUltimoSalario").Value = 0 Or
                Trim(dtoSnapBase("cdVerbaAntePenUltimoSalario").Value) = "" Or
                dtoSnapBase("cdVerbaAntePenUltimoSalario").Value = 0 Then

                ExisteVerbasRescisoriasNaoParametrizadas = True
            Else
                ExisteVerbasRescisoriasNaoParametrizadas = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs the three checks in order; the first failure shows its guidance message and returns
    ''' False without running the rest.
    ''' </summary>
    Private Function VerificaParametrosSeguroDesemprego() As Boolean

        VerificaParametrosSeguroDesemprego = False

        If ExisteGrauInstrucaoSemEquivalenteRais() Then
            supSMsgBox("Existe Grau de Instrução sem equivalente parametrizado. Favor verifique no módulo ""Rotinas Anuais"", menu ""RAIS"", submenu ""Grau de Instrução"".", MB_ICONHAND)
            Exit Function
        End If

        If ExisteVerbasRescisoriasNaoParametrizadas() Then
            supSMsgBox("Existe verba rescisória não informada. Favor informe as verbas no módulo ""Formatador de Documentos"", menu ""Parametrização"", submenu ""Seguro Desemprego"".", MB_ICONHAND)
            Exit Function
        End If

        If Not EmpresaTipoCNPJouCEI() Then
            supSMsgBox("A geração só está disponível para empresas com inscrição CNPJ e CEI.", MB_ICONHAND)
            Exit Function
        End If

        VerificaParametrosSeguroDesemprego = True

    End Function

    ''' <summary>
    ''' Reads the first company row; registration types "3" and "4" are rejected, while any other
    ''' value or a failed query is accepted.
    ''' </summary>
    Private Function EmpresaTipoCNPJouCEI() As Boolean
        Dim SQL As String
        SQL = "SELECT tpInscricao from Empresa"

        Dim dtoSnapBase As DAORecordset
        EmpresaTipoCNPJouCEI = True

        If supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supCursorForwardRO, glbPlataforma, dtoSnapBase) = True Then
            If dtoSnapBase("tpInscricao").Value = "3" Or dtoSnapBase("tpInscricao").Value = "4" Then
                EmpresaTipoCNPJouCEI = False
            End If
        End If

    End Function

    ''' Normaliza nome do funcionario para 40 caracteres.
    Private Function NormalizarNomeCompleto(ByVal txtNome As String, ByVal tamanho As Short) As String
        ' Fits a name for a 40-character field: a space is first inserted after dots and
        ' apostrophes, then middle names are abbreviated while the name is still too long.
        Dim strNome As String = txtNome

        If InStr(1, strNome, ".") > 0 Or InStr(1, strNome, "'") > 0 Or InStr(1, strNome, "`") > 0 Then
            strNome = TratarPontosApostrofos(strNome)
        End If

        ' Only names longer than the limit are abbreviated; shorter ones come back with spacing
        ' fixed only.
        If VB6Methods.Len6(strNome) > tamanho Then
            strNome = CStr(AbreviaNome(strNome, tamanho, 1))
        End If

        Return strNome

    End Function


    ''' Tratar pontos e apostrofos
    Private Function TratarPontosApostrofos(ByVal strNome As String) As String
        ' Inserts a space after each dot, apostrophe or backtick that is followed by another
        ' character, for example "J.SILVA" becomes "J. SILVA"; a mark at the end of the name is
        ' left alone.
        Dim I As Short = 1
        Dim strRetorno As String = strNome

        'Pontos, apostrofos e acentos
        Dim listaChar(3) As String
        listaChar(0) = "."
        listaChar(1) = "'"
        listaChar(2) = "`"

        ' The array holds four slots, so stopping at UBound - 1 covers exactly the three marks set
        ' above.
        For II As Short = 0 To VB6ArrayMethods.UBound6(listaChar, 1) - 1
            Do While InStr(I, strRetorno, listaChar(II)) > 0
                I = InStr(I, strRetorno, listaChar(II))
                ' After an insertion, I + 1 points at the new space, so the next search starts
                ' past the handled mark.
                If I < VB6Methods.Len6(strRetorno) Then
                    If Mid(strRetorno, I + 1, 1) <> " " Then
                        strRetorno = AdicionaEspacoAposCaracter(strRetorno, I)
                    End If
                End If
                I = I + 1
            Loop

            ' The search position is reset for the next mark, because each mark is scanned from
            ' the start of the name.
            I = 1
        Next

        TratarPontosApostrofos = strRetorno

    End Function

    ''' Adicionar espaco apos um caractere
    Private Function AdicionaEspacoAposCaracter(ByVal strNome As String, ByVal posicao As Short) As String
        Dim strRetorno As String = strNome

        ' Splits at the position and joins with one space: ("J.SILVA", 2) gives "J. SILVA".
        strRetorno = Mid(strRetorno, 1, posicao) & " " & Mid(strRetorno, posicao + 1, VB6Methods.Len6(strRetorno) - posicao)
        AdicionaEspacoAposCaracter = strRetorno

    End Function

    ''' computa abreviação dos nomes
    Private Function AbreviaNome(ByVal strNome As String, ByVal tamanho As Short, ByVal indiceNome As Short) As Object
        ' Recursively reduces words to their initial, from the second word onward, until the
        ' trimmed name fits. "MARIA APARECIDA DOS SANTOS SILVA" at 20 ends as "MARIA A. D. S.
        ' SILVA".
        Dim strRetorno As String = strNome
        Dim arrNome() As String

        ' Splits on single spaces, so the word index depends on the exact spacing of the string
        ' passed in.
        arrNome = VB6Methods.Split6(strRetorno, " ", -1, CompareMethod.Binary)

        ' Words shorter than three characters, including initials already written as "A.", are
        ' skipped by moving to the next index.
        If VB6Methods.Len6(arrNome(indiceNome)) < 3 Then
            strRetorno = CStr(AbreviaNome(strRetorno, tamanho, indiceNome + 1))
        Else
            strRetorno = ""

            ' Rebuilds the whole name with a space before every word and only the chosen word
            ' abbreviated; the first word, index 0, is never abbreviated.
            For I As Short = 0 To VB6ArrayMethods.UBound6(arrNome, 1)
                strRetorno = strRetorno & " " & If(I = indiceNome, UCase(Mid(arrNome(I), 1, 1)) & ".", arrNome(I))
            Next

        End If

        ' Still too long, so the next word is tried; a name that fits is returned trimmed.
        If VB6Methods.Len6(Trim(strRetorno)) > tamanho Then
            Return AbreviaNome(strRetorno, tamanho, indiceNome + 1)
        Else
            Return Trim(strRetorno)

        End If

    End Function

    ''' <summary>
    ''' Picks the first phone that is neither empty nor "0", in the order landline, mobile, message
    ''' phone, and returns "" when none qualifies.
    ''' </summary>
    Private Function retornaNumeroTelefone(ByVal snpProcesso As DAORecordset) As String

        retornaNumeroTelefone = ""

        If snpProcesso("NrFone").Value = "" Or snpProcesso("NrFone").Value = "0" Then
            If snpProcesso("NrCelular").Value = "" Or snpProcesso("NrCelular").Value = "0" Then
                If snpProcesso("NrTelefoneRecado").Value = "" Or snpProcesso("NrTelefoneRecado").Value = "0" Then
                    retornaNumeroTelefone = ""
                Else
                    retornaNumeroTelefone = snpProcesso("NrTelefoneRecado").Value
                End If
            Else
                retornaNumeroTelefone = snpProcesso("NrCelular").Value
            End If
        Else
            retornaNumeroTelefone = snpProcesso("NrFone").Value
        End If

    End Function


    ''' <summary>
    ''' The result comes from the text box: when its last three characters are not exactly ".SD",
    ''' with case counted, they are replaced, so "arq.sd" becomes "arq.SD".
    ''' </summary>
    Public Function ForcarSDMaiusculo(ByVal Path As String) As String

        ForcarSDMaiusculo = txtNMArquivo.Text

        If Right(txtNMArquivo.Text, 3) <> ".SD" Then
            ForcarSDMaiusculo = Mid(txtNMArquivo.Text, 1, VB6Methods.Len6(txtNMArquivo.Text) - 3) & ".SD"
        End If

    End Function

    ''' <summary>
    ''' Hands the form to the base controller, which the Me.Form and control references above rely
    ''' on.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
