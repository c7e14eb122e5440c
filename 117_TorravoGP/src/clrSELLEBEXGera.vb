' Generates a semicolon-separated personnel-movement text file from the company database. The file
' has a placeholder header line, up to one admission line and one termination line per selected
' employee contract whose act falls in the chosen competence months, and a closing FINALIZADOR
' line. Form_Load and CarregaVariaveis load the selection defaults, the state code, the organ
' identifier and the batch number. The file-name handlers split the typed or picked path into
' glfNmDiretorio and glfNmArquivo, and txtNMArquivo_Leave enables Gera once the directory checks
' out. sbbButtonBar_Grava runs ValidaTela and then GeraMovimentacao, which opens the file through
' AbreArquivo, writes the lines, closes the file and calls GeraHeader to fill in the totals. Most
' state passes between methods through class fields, so each step relies on the fields the step
' before it has set.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary

Public Class clrSELLEBEXGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared recordset fields: CarregaVariaveis uses snpWk for the Empresa/Filial row, and
    ''' GeraMovimentacao reuses snpWk for the employee's MovimentoAtoLegal row and snpWk2 for the
    ''' matching DocumentoLegal row. Each detail line reads both while they are open, and they are
    ''' closed after the line is written.
    ''' </summary>
    Private snpWk As DAORecordset
    Private snpWk2 As DAORecordset
    ''' <summary>
    ''' Selection criteria shared with the frmSeleciona dialog: Form_Load and cmdSeleciona_Click set
    ''' its flags and date range, the dialog edits it, and GeraMovimentacao reads the organogram,
    ''' levels, dates, situation flags and the inCedencia and inFuncao switches from it to build and
    ''' filter the employee query.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Buffer for the line being built: GeraMovimentacao appends fields to it, TiraEnter strips
    ''' control characters from it in place, and GeraHeader reuses it for the header text. Its
    ''' content is only meaningful right after the step that filled it.
    ''' </summary>
    Private glfRegistro As String = ""
    ''' <summary>
    ''' Directory part of the chosen path, including its trailing backslash. The path-splitting
    ''' loops reset it to a single space first, so it keeps that space when the text holds no
    ''' backslash.
    ''' </summary>
    Private glfNmDiretorio As String = ""
    ''' <summary>
    ''' File part after the last backslash; after AbreArquivo it holds the full path instead, and
    ''' sbbButtonBar_Grava deletes the file by this value on cancel or error.
    ''' </summary>
    Private glfNmArquivo As String = ""
    ''' <summary>
    ''' File name without its directory, defaulting to Massa.txt when empty. AbreArquivo builds the
    ''' full path from glfNmDiretorio plus this name, and GeraHeader reopens the file by this name
    ''' alone.
    ''' </summary>
    Private glfTxtNomeArq As String = ""
    ''' <summary>
    ''' One-character field separator, set to a semicolon in Form_Load; each field of the header and
    ''' detail lines is followed by it.
    ''' </summary>
    Private glfSeparador As New VB6FixedString(1)
    ''' <summary>
    ''' Two-letter state code that CarregaVariaveis reads from UnidadeFederacao for the country and
    ''' state of the first Empresa/Filial row.
    ''' </summary>
    Private glfSgUF As New VB6FixedString(2)
    ''' <summary>
    ''' Cleared for each employee before the transfer history is checked.
    ''' </summary>
    Private glfInTransfer As String = ""
    ''' <summary>
    ''' Takes the larger of the totalization and page-break levels in GeraMovimentacao;
    ''' glfTamanhoMascara then gets the length of the Monta_Lotacao text for that level, or stays 0
    ''' when the level is 0.
    ''' </summary>
    Private glfNivelCabecalho As Short
    Private glfTamanhoMascara As Short
    ''' <summary>
    ''' Cancel flag, 0 or -1: cmdCancelaProcesso_Click stores a Boolean answer in this Short, so
    ''' True becomes -1. Tests such as Not glfCancela are bitwise on Short and give the expected
    ''' result only while the value is 0 or -1; a value of 1 would give Not 1 = -2, which still
    ''' counts as true.
    ''' </summary>
    Private glfCancela As Short
    ''' <summary>
    ''' Count of detail lines written. It is reset at the start of each run, raised just before each
    ''' detail line is printed, and written twice into the header by GeraHeader.
    ''' </summary>
    Private glfTotalReg As Short
    ''' <summary>
    ''' Scratch code reused within one line: the regime, termination-type and discipline lookups
    ''' each overwrite it in turn.
    ''' </summary>
    Private glfCdAux As Short
    ''' <summary>
    ''' Read from SELLEBEXInstalacao.nrLote, written into the header, and saved back after a successful
    ''' run when chkAtualizarLote is ticked.
    ''' </summary>
    Private glfNrLote As Short
    ''' <summary>
    ''' File number returned by AbreArquivo, or -1 when the file could not be opened;
    ''' GeraMovimentacao closes this number and passes it to GeraHeader for the Random-mode reopen.
    ''' </summary>
    Private glfNroArquivo As Short
    ''' <summary>
    ''' First-paint flag for Form_Paint: 0 until the first paint sets it to True, which is stored as
    ''' -1.
    ''' </summary>
    Private glfPrivez As Short
    ''' <summary>
    ''' Read from SELLEBEXInstalacao.idOrgao. The header writes it as six digits, and detail lines write
    ''' it as it stands.
    ''' </summary>
    Private glfIdentificador As Double
    ''' <summary>
    ''' Selection start and end as dd/mm/yyyy text, refreshed for each employee and used as the
    ''' window for the transfer-history checks.
    ''' </summary>
    Private glfDtInicio As String = ""
    Private glfDtFim As String = ""
    ''' <summary>
    ''' Untyped competence bounds: Form_Load and cmdSeleciona_Click store text of the form
    ''' 01/mm/yyyy, ValidaTela replaces the start with a Date, and GeraMovimentacao compares both as
    ''' yyyy/mm to decide which admissions and terminations belong to the run.
    ''' </summary>
    Private glfDtCompetencia
    Private glfDtCompetenciaAte
    ''' <summary>
    ''' Drive letter and colon taken from the current directory, for example C: from C:\dados;
    ''' refreshed when a file is picked or the form is cleared.
    ''' </summary>
    Private glfDrive As String = ""

    ''' <summary>
    ''' Hands the form to the SUControlador base constructor. No local state is set here, so the
    ''' starting values come from the field initializers and Form_Load.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "SUForms"
    ''' <summary>
    ''' Controls the handlers act on: txtNMArquivo holds the full output path, cmd is the file
    ''' dialog driven by Seleciona_Arquivo, the two masks show the competence range as mm/yyyy, and
    ''' pnlAviso with lblAviso shows progress during a run.
    ''' </summary>
    Public WithEvents txtNMArquivo As SUControls.ISUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
    Public WithEvents fraSelecao As SUControls.ISUFrame
    Public WithEvents chkAtualizarLote As SUControls.ISUCheckBox
    Public WithEvents pnlAviso As SUControls.ISUPictureBox
    Public WithEvents lblAviso As SUControls.ISULabel
#End Region

    ''' <summary>
    ''' Builds the full output path from glfNmDiretorio and glfTxtNomeArq, checks the directory,
    ''' deletes any existing file of that name and opens a fresh one for sequential output. Returns
    ''' the new file number, or -1 when the directory check or the open fails, after a message to
    ''' the user.
    ''' </summary>
    Private Function AbreArquivo(ByVal Parquivo) As Short
        Dim NrArquivo As Short
        Dim x As Short
        ' -1 is the failure result; every early Exit Function leaves it in place, and only the
        ' last line replaces it with the file number.
        AbreArquivo = -1

        ' From here runtime errors do not raise. The open is followed by an explicit Err.Number
        ' check, and any other failing step simply continues with the next line.
        On Error Resume Next

        NrArquivo = FreeFile6(0)
        ' Falls back to Massa.txt and the current directory when nothing was chosen, so a path can
        ' be built even if the file-name box was never used.
        If glfTxtNomeArq = "" Then
            glfTxtNomeArq = "Massa.txt"
        End If

        If glfNmDiretorio = "" Then
            glfNmDiretorio = CurDir6("")
        End If

        ' Joins directory and name with exactly one backslash: C:\dados with saida.txt and
        ' C:\dados\ with saida.txt both give C:\dados\saida.txt.
        If Right(glfNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = glfNmDiretorio & Trim(glfTxtNomeArq)
        Else
            txtNMArquivo.Text = glfNmDiretorio & "\" & Trim(glfTxtNomeArq)
        End If

        ' The .txt test looks at the whole path, but the suffix is added to glfTxtNomeArq and the
        ' path is then rebuilt so the box shows it. The match ignores case, so SAIDA.TXT gets no
        ' second suffix.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            glfTxtNomeArq &= ".txt"
        End If

        If Right(glfNmDiretorio, 1) = "\" Then
            txtNMArquivo.Text = glfNmDiretorio & Trim(glfTxtNomeArq)
        Else
            txtNMArquivo.Text = glfNmDiretorio & "\" & Trim(glfTxtNomeArq)
        End If

        ' Resets the split fields to one space; if the loop finds no backslash they keep that
        ' value.
        glfNmDiretorio = " "
        glfNmArquivo = " "

        ' Scans start positions from the end. InStr(x, ..., "\") finds a backslash at or after x,
        ' so the first x that finds one yields the last backslash. For C:\dados\saida.txt the
        ' directory becomes C:\dados\ and the file saida.txt.
        For x = Len6(txtNMArquivo.Text) To 1 Step -1

            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If

        Next x

        ' An empty Dir6 result on the directory part counts as an invalid path, and the method
        ' returns -1 before anything is deleted.
        If Dir6(glfNmDiretorio, FileAttribute.Normal) = "" Then

            Call supSMsgBox("O caminho informado é inválido!", vbExclamation)
            Exit Function
        End If

        ' From here glfNmArquivo holds the full path, and the Kill, the open and the later cleanup
        ' in sbbButtonBar_Grava all use it.
        glfNmArquivo = txtNMArquivo.Text

        ' Deletes any previous file first, so the Output open starts from an empty file.
        If Dir6(glfNmArquivo, FileAttribute.Normal) <> "" Then

            Kill(glfNmArquivo)

        End If

        ' The last argument -1 is passed as the record length; any failure of this open is caught
        ' by the Err check below, which shows a message and returns -1.
        FileOpen6(NrArquivo, glfNmArquivo, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Criação do Arquivo " & glfNmArquivo & "!", vbExclamation)

            Exit Function

        End If

        AbreArquivo = NrArquivo
    End Function
    ''' <summary>
    ''' Returns the dsFuncao text for a cargo code and a function code from CargoFuncao, or an empty
    ''' string when the query cannot be created or finds no row.
    ''' </summary>
    Private Function BuscaFuncao(ByVal pCargo, ByVal pFuncao) As String
        Dim wrkFuncao As DAORecordset

        ' CdCargo is inserted as a bare number, while cdFuncao is compared as a double-quoted
        ' string after supDuplicaAspas doubles any quotes in it.
        If Not supCreateRecordset(String.Format("SELECT DISTINCT " & vbCrLf & _
            "                dsFuncao " & vbCrLf & _
            "            FROM CargoFuncao " & vbCrLf & _
            "            WHERE CdCargo = {0}" & vbCrLf & _
            "            AND cdFuncao = ""{1}"" ", pCargo, supDuplicaAspas(pFuncao & "")), _
                               0, _
                               glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, glbPlataforma, _
                        wrkFuncao) Then
            Return ""
        End If
        With wrkFuncao
            Try
                ' Only the first row is read, and the Finally closes the recordset on both the
                ' found and the EOF path.
                If Not .EOF Then
                    Return !dsFuncao.Value
                End If
            Finally
                .Close()
            End Try
        End With
        Return ""
    End Function
    ''' <summary>
    ''' Loads the run constants: the state code from the first Empresa/Filial row, then the organ
    ''' identifier and batch number from SELLEBEXInstalacao. Both Form_Load and sbbButtonBar_Limpa
    ''' call it, so clearing the form also rereads a batch number saved by the previous run.
    ''' </summary>
    Private Sub CarregaVariaveis()
        Dim snpTmp As DAORecordset
        Dim lcl_Wrk_CTL As DAORecordset

        ' Joins Empresa to its Filial; only the first row is read, and its cdPais and cdUF select
        ' the state.
        If Not supCreateRecordset("SELECT * " & vbCrLf & _
                 "            FROM Empresa, Filial " & vbCrLf & _
                 "            WHERE Filial.cdFilial = Empresa.cdFilial", _
                               0, _
                               glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, glbPlataforma, _
                               snpWk) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpTmp.Close()
            Exit Sub
        End If

        With snpWk
            Try
                If Not .EOF Then
                    ' UnidadeFederacao is read from glbDatabase, while the other queries in this
                    ' method use the company database.
                    If Not supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                                          "                    FROM UnidadeFederacao " & vbCrLf & _
                                          "                    WHERE cdPais = {0}" & vbCrLf & _
                                          "                        AND cdUF = {1}", !cdPais.Value, !cdUF.Value), _
                                          0, _
                                        glbDatabase, _
                                         glbDataBaseODBC, _
                                          TipoRecordset.Snapshot, _
                                        glbPlataforma, snpTmp) Then
                        Exit Sub
                    End If

                    With snpTmp
                        Try
                            ' When the state row is missing, the user is told and SendKeys queues
                            ' Ctrl+F4 so the window can close after the message; the same happens
                            ' below when Empresa/Filial has no row.
                            If Not .EOF Then
                                glfSgUF.Value = !sgUF.Value
                            Else
                                Call supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbCritical)
                                SendKeys("^{F4}", False)
                            End If
                        Finally
                            .Close()
                        End Try
                    End With
                Else
                    Call supSMsgBox("Falta Cadastrar a Filial Matriz!", vbCritical)
                    SendKeys("^{F4}", False)
                End If
            Finally
                .Close()
            End Try
        End With

        ' supCreateRecordset returns True on success, Not True is False, and False compares equal
        ' to 0, so this block runs when the recordset was created and is skipped when it failed.
        If (Not supCreateRecordset("SELECT * FROM SELLEBEXInstalacao", _
                               0, _
                               glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, _
                               TipoRecordset.Snapshot, _
                                glbPlataforma, _
                                lcl_Wrk_CTL)) = 0 Then
            With lcl_Wrk_CTL
                ' glfIdentificador is reset to 0 before reading, while glfNrLote is not, so a Null
                ' idOrgao leaves the batch number from the earlier read in place.
                glfIdentificador = 0
                Try
                    If Not .EOF Then
                        If Not IsNull(!idOrgao.Value) Then
                            glfIdentificador = !idOrgao.Value
                            glfNrLote = !nrLote.Value
                        End If
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If
    End Sub
    ''' <summary>
    ''' Opens the file dialog through Seleciona_Arquivo and rebuilds txtNMArquivo and the name
    ''' fields from the chosen path; a cancelled or failed dialog clears the box and the name
    ''' instead. It ends by returning focus to the box and sending Tab so the normal validation runs
    ''' on the new text.
    ''' </summary>
    Public Sub txtNMArquivo_ButtonClick()
        Dim x As Short
        Dim rc As Short
        Dim pFlags As Integer
        Dim pDefaultExt As String
        Dim pFilename As String
        Dim pDialogTitle As String
        Dim pFilterIndex As Short
        Dim pFilter As String
        Dim pAction As Short

        Try

            ' Lets pending window messages run before the dialog opens.
            DoEvents6()

            pFlags = 2048
            pDefaultExt = "txt"
            ' Proposes the first eight characters of the current name plus .txt. The cut counts
            ' the extension too, so saida.txt becomes saida.tx.txt, and an empty name gives just
            ' .txt.
            pFilename = Mid(glfTxtNomeArq, 1, 8) & ".txt"
            pDialogTitle = "Nome do Arquivo para Integração "
            pFilterIndex = 1
            pFilter = "Arq. p/Integração (*.TXT)"
            pAction = 1 '1-Abertura/2-Gravação

            ' Records drive and directory before the dialog; Seleciona_Arquivo records them again
            ' after a successful pick.
            glfDrive = Left(CurDir6(""), 2)
            glfNmDiretorio = CurDir6("")
            rc = Seleciona_Arquivo(pFlags, _
                                   pDefaultExt, _
                                   pFilename, _
                                   pDialogTitle, _
                                   pFilterIndex, _
                                   pFilter, _
                                   pAction)

            ' Seleciona_Arquivo returns 0 for failure and -1 for success. Not 0 is -1, which is
            ' true, and Not -1 is 0, so only the failure result takes the clearing branch.
            If Not rc Then
                Call txtNMArquivo.Clear()
                glfTxtNomeArq = ""
            Else

                ' The dialog's FileName is the full path; it is split below by the same
                ' last-backslash scan as in AbreArquivo.
                txtNMArquivo.Text = cmd.FileName

                glfNmDiretorio = " "
                glfNmArquivo = " "

                For x = Len6(txtNMArquivo.Text) To 1 Step -1

                    If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        glfNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If

                Next x

                glfTxtNomeArq = glfNmArquivo

                If glfNmDiretorio = "" Then
                    glfNmDiretorio = CurDir6("")
                End If

                ' The name is given a .txt suffix before the box is rebuilt, so the text checked
                ' when focus leaves already carries it.
                If InStr(1, glfTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    glfTxtNomeArq &= ".txt"
                End If

                If Right(glfNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = glfNmDiretorio & Trim(glfTxtNomeArq)
                Else
                    txtNMArquivo.Text = glfNmDiretorio & "\" & Trim(glfTxtNomeArq)
                End If
            End If

            ' Focus goes back to the box first, so the Tab sent next leaves it and triggers
            ' validation.
            Call supVoltaCampo(txtNMArquivo)
            SendKeys("{TAB}", False) '//Espera o Tab para disparar o Validate
        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Routes toolbar event names: Seleciona opens the employee selection and Gera starts the file
    ''' generation; any other name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case (parEvento)
                Case "Seleciona"
                  cmdSeleciona_Click()
                Case "Gera"
                  sbbButtonBar_Grava()
            End Select
        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation and stores the answer in glfCancela. GeraMovimentacao checks it at the
    ''' top of each employee row, so a run stops before the next row rather than in the middle of a
    ''' line; the DoEvents6 call in that loop is what lets this click be handled during a run.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try
            glfCancela = (supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes)

            Exit Sub


        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one generation: validates the competence and the file path, shows the progress panel
    ''' and the cancel button, calls GeraMovimentacao, then reports success or goes to fim, which
    ''' deletes the file. Both exits clear the form and put the selection's date range back into the
    ''' competence masks.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        ' ValidaTela must run first: it turns glfDtCompetencia into the Date that GeraHeader and
        ' the employee filters read.
        If Not ValidaTela() Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivo) Then
            Exit Sub
        End If

        ' Appends .txt when the text lacks it anywhere, ignoring case.
        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            txtNMArquivo.Text &= ".txt"
        End If

        glfNmDiretorio = " "
        glfNmArquivo = " "

        ' Same last-backslash split as the other handlers, written here as a Do loop over x.
        x = Len6(txtNMArquivo.Text)

        Do While x >= 1

            If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                glfNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit Do
            End If
            x = x - 1
        Loop

        If InStr(1, glfNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
            glfNmArquivo &= ".txt"
        End If

        ' Five characters is the length of one character plus .txt: after the append above, a name
        ' of just .txt fails this test while a.txt passes.
        If Len6(glfNmArquivo) < 5 Then
            supSMsgBox("nome arquivo não informado!", 48)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        ' Rechecks the directory before anything is written; a failure returns focus to the box
        ' without starting the run.
        If Dir6(glfNmDiretorio, FileAttribute.Normal) = "" Then
            Call supSMsgBox("O caminho informado é inválido!", vbExclamation)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If

        lblAviso.Caption = "Aguarde... Gerando Arquivo "
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True

        ' Gera stays disabled for the rest of the run, and focus moves to the cancel button so it
        ' can be clicked. glfCancela is reset so a cancel confirmed in an earlier run does not
        ' stop this one.
        sbbButtonBar.Buttons("Gera").Enabled = False
        supVoltaCampo(cmdCancelaProcesso)
        glfCancela = 0

        lblAviso.Caption = "Aguarde... Gerando Movimentação Pessoal."
        ' A False result with glfCancela still 0 is reported as an error and leads to fim. A
        ' cancelled run also returns False, skips the message, and is caught by the test below.
        If Not GeraMovimentacao() Then
            If Not glfCancela Then
                Call supSMsgBox("Ocorreu erro na geração de Movimentação Pessoal !" & Chr(13) & _
                       "Processo Cancelado!", vbExclamation)
                GoTo fim
            End If
        End If
        ' CBool turns -1 into True, so a cancel confirmed during the run ends at fim and the file
        ' is deleted.
        If CBool(glfCancela) Then
            GoTo fim
        End If

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False

        Call supSMsgBox("Processo de geração concluído!", vbInformation)

        ' After success, supLimpaForm clears the fields and the masks are refilled from
        ' dadosSelecaoFuncionario, so the next run starts from the same range.
        Call supLimpaForm(Me.Form)
        mskdtCompetencia.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        mskdtCompetenciaAte.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
        Exit Sub
' Cancel and error path: hides the progress controls, deletes the output file, then resets the
' form the same way as the success path.
fim:
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        ' Errors are ignored from here, so a Kill on a file that does not exist does not stop the
        ' cleanup.
        On Error Resume Next
        Kill(glfNmArquivo)
        Call supLimpaForm(Me.Form)
        mskdtCompetencia.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        mskdtCompetenciaAte.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Resets the form for a new run: reloads the run constants, shows the month of glbDtRef in
    ''' both competence masks and locks them, clears the name and the count, and makes the company
    ''' folder the current directory. Gera is disabled here, and txtNMArquivo_Leave enables it again
    ''' once a file name is accepted.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            LimpaFormNovo(Me.Form)
            CarregaVariaveis()
            mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            mskdtCompetenciaAte.Enabled = False
            glfTotalReg = 0
            glfTxtNomeArq = ""
            ' The company folder is glbPathDatabase plus the company code padded to four digits,
            ' with exactly one backslash between them: code 7 under C:\base gives C:\base\0007.
            ' Later CurDir6 calls return this folder.
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))
            glfNmDiretorio = CurDir6("")
            glfDrive = Left(CurDir6(""), 2)

            sbbButtonBar.Buttons("Gera").Enabled = False
            fraSelecao.Enabled = True

            Exit Sub

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Prepares the selection criteria, opens frmSeleciona with them, then copies the chosen range
    ''' into the competence masks and into glfDtCompetencia and glfDtCompetenciaAte as 01/mm/yyyy
    ''' text.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            ' The flags are set to fixed S or N values each time, so anything left in the object
            ' from a previous dialog is overridden before it opens.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            ' GeraMovimentacao skips rows whose inSituacaoFuncional matches a flag set False here;
            ' with these defaults situation 4 is the one excluded, unless the dialog changes it.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            ' A valid start date is kept; only a missing or invalid one is replaced, by day 01 of
            ' glbDtRef's month.
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            ' An invalid end date becomes the day before the same day one month after glbDtRef,
            ' which is that month's last day when glbDtRef is a first: day 1 of month 4 goes to
            ' day 1 of month 5, then back to day 30 of month 4.
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            ' After the dialog returns, the masks show the chosen range as mm/yyyy and the
            ' competence fields get the 01/ prefix; a range ending in month 6 makes the upper
            ' field 01/06/yyyy.
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskdtCompetencia.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
            glfDtCompetencia = "01/" & mskdtCompetencia.FormattedText
            glfDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the hourglass, applies the standard form properties, seeds the selection with
    ''' glbDtRef's month, loads the run constants and sets the separator to a semicolon. The
    ''' separator is assigned only here in this class, so the lines depend on Form_Load having run
    ''' before a generation.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me.Form)
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = True
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = False
            ' dtDe takes glbDtRef as it stands here, while cmdSeleciona_Click builds day 01 of its
            ' month; the IsDate6 checks below replace either bound only when it is not a valid
            ' date.
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If
            ' glfDtCompetencia holds glbDtRef only until the lines below overwrite it with the
            ' 01/mm/yyyy text built from the mask.
            glfDtCompetencia = glbDtRef

            CarregaVariaveis()
            mskdtCompetencia.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

            glfDtCompetencia = "01/" & mskdtCompetencia.FormattedText
            glfDtCompetenciaAte = "01/" & mskdtCompetenciaAte.FormattedText
            glfTxtNomeArq = ""

            glfSeparador.Value = ";"

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the form on the first paint only. glfPrivez starts at 0 and Not 0 is -1; once it
    ''' holds True (-1), Not -1 is 0 and later paints skip the clear.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Not glfPrivez Then  '' isto deve ser a primeira coisa no paint
                glfPrivez = True
                Call supLimpaForm(Me.Form)
            End If
            Exit Sub
        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the header text and writes it over the start of the file. The file is reopened in
    ''' Random mode with the 131-character buffer length as record length, and the header goes into
    ''' record 1. The loop then reads the following records and, at the first one that starts with
    ''' HEADER, writes the header text over its start and stops.
    ''' </summary>
    Private Sub GeraHeader(ByVal Parquivo)
        Dim vRegistro As New VB6FixedString(131)
        Dim conta As Object = Nothing
        Dim tConta As Object = Nothing
        Dim Arq As Integer = Parquivo

        Dim x As Integer

        ' Organ code padded to six digits: 4512 becomes 004512.
        glfRegistro = Format6(glfIdentificador, "000000", 0, 0) & glfSeparador.Value              'codigo do orgao
        ' ValidaTela has set glfDtCompetencia to the first day of the competence month, so this
        ' date field starts with 01.
        glfRegistro &= Format6(CDate6(glfDtCompetencia), "ddmmyyyy", 0, 0) & glfSeparador.Value    'data competencia
        glfRegistro &= glfNrLote & glfSeparador.Value                                      'numero do lote
        ' The same count is written as total records and as total beneficiaries; the seven
        ' category totals that follow are fixed at 0.
        glfRegistro &= glfTotalReg & glfSeparador.Value                                    'total de registros
        glfRegistro &= glfTotalReg & glfSeparador.Value                                    'total de beneficiarios
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de trabalhadores/servidores
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de aposentados/pensionistas
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de bolsistas
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de estagiarios
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de cedidos
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de CI
        glfRegistro &= "0" & glfSeparador.Value                                            'Total de assit. estudante
        glfRegistro &= "01" & glfSeparador.Value                                           'Codigo de Versao do manual

        ' Loading the text into the 131-character buffer fixes the record length used for the
        ' Random reopen below.
        vRegistro.Value = glfRegistro

        Err.Number = 0

        ' Reuses the number that GeraMovimentacao just closed and opens the file by glfTxtNomeArq
        ' for read-write record access.
        FileOpen6(Arq, Trim(glfTxtNomeArq), OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Default, Len6(vRegistro.Value))

        If Err.Number <> 0 Then
            supSMsgBox("Erro na reabertura de arquivo regravação " & Trim(glfTxtNomeArq) & "!", vbCritical)
            FileClose6(Arq)
            Exit Sub
        End If

        ' RecordNumber -1 writes at the current record, which right after opening is record 1, so
        ' the header text replaces the first 131 bytes of the file.
        FilePut6(Arq, vRegistro, -1, False, False)

        ' The file length of file number 1 divided by the 131-byte record length: 1310 bytes give
        ' 10 passes at most.
        tConta = LOF6(1) / Len6(vRegistro.Value)

        For conta = 1 To tConta
            FileGet6(Arq, vRegistro, -1, False, False)
            ' Loc6 gives the number of the record just read, and seeking back to it makes the next
            ' FilePut6 rewrite that same record.
            x = Loc6(Arq)

            If Mid(vRegistro.Value, 1, 6) = "HEADER" Then
                Mid(vRegistro.Value, 1, Len6(glfRegistro)) = glfRegistro
                FileSeek6(Arq, x)
                FilePut6(Arq, vRegistro, -1, False, False)
                ' Setting conta to tConta and the GoTo both end the loop after the first match.
                conta = tConta
                GoTo fimHeader
            End If
        Next conta
fimHeader:

        FileClose6(Arq)

    End Sub
    ''' <summary>
    ''' Writes the file body and returns True when the run finished without a cancel. It opens the
    ''' output, writes a placeholder header line, selects employees and filters each row by
    ''' situation, dates and transfer history. A remaining row gets an admission line when admitted
    ''' inside the competence range and not terminated, or a termination line when terminated inside
    ''' it. It then writes the FINALIZADOR line, closes the file, lets GeraHeader fill in the header
    ''' and saves the batch number.
    ''' </summary>
    Private Function GeraMovimentacao() As Boolean
        Dim snpFuncionario As DAORecordset
        Dim NumConc As Short
        Dim cdMovimento As Short
        Dim wrk_Work As String
        Dim sqlTmp As String
        Dim wrkHistorico As DAORecordset

        lblAviso.Caption = "Aguarde... Gerando Movimentação."

        If glfTxtNomeArq = "" Then
            glfTxtNomeArq = "Massa.txt"
        End If
        glfNroArquivo = AbreArquivo(glfTxtNomeArq)

        ' -1 from AbreArquivo means the directory check or the open failed and the user has
        ' already seen a message, so the run stops with False.
        If glfNroArquivo = -1 Then
            Return False
        End If

        ' The batch number is raised only in memory here. It is saved to SELLEBEXInstalacao at the
        ' end, and only when the run was not cancelled.
        If chkAtualizarLote.Value <> 0 Then
            glfNrLote += 1
        End If
        ' The count starts at 0 for each run, and GeraHeader writes whatever value it reaches.
        glfTotalReg = 0

        ' An organogram code of 0 means none was picked, so the one from BuscaOrganogramaPrincipal
        ' is used for the Lotacao filter below.
        If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
            Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        ' Takes the larger of the two levels: totalization 3 and page break 2 give 3.
        glfNivelCabecalho = If(Me.dadosSelecaoFuncionario.nrNivelTotalizacao > Me.dadosSelecaoFuncionario.nrNivelSaltoPagina, Me.dadosSelecaoFuncionario.nrNivelTotalizacao, Me.dadosSelecaoFuncionario.nrNivelSaltoPagina)
        glfTamanhoMascara = 0
        If glfNivelCabecalho > 0 Then
            glfTamanhoMascara = Len6(Monta_Lotacao(Me.dadosSelecaoFuncionario.cdOrganograma, glfNivelCabecalho))
        End If

        lblAviso.Caption = "Aguarde... Selecionando Funcionários."

        wrk_Work = "Funcionario"

        ' The Funcionario table is queried directly only when dtAte falls in glbDtRef's month and
        ' both inCedencia and inFuncao are off; otherwise a work table is built for the selection
        ' and the query is rewritten by subTabWorkFuncionarioSubstituicao to use it.
        If (Format6(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
           Me.dadosSelecaoFuncionario.inCedencia Or
           Me.dadosSelecaoFuncionario.inFuncao Then
            ' The work table name is Work plus the Timer6 seconds as six digits: 3725.4 seconds
            ' give Work003725.
            wrk_Work = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(wrk_Work, Me.dadosSelecaoFuncionario, False, False, False)
        End If

        ' Placeholder line of HEADER followed by 129 spaces, written through file number 1 before
        ' any detail line; GeraHeader later writes the real header over the start of the file.
        FilePrintLine6(1, "HEADER" & Space(129))

        sqlTmp = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        sqlTmp &= "Funcionario.*, "
        sqlTmp &= " Lotacao.cdOrganograma, "
        sqlTmp &= " Lotacao.CdLotacao, "
        sqlTmp &= " Lotacao.NrNivel "
        sqlTmp &= " FROM Funcionario, Pessoa , Lotacao "
        sqlTmp &= " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        sqlTmp &= " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        ' Restricts the rows to the chosen organogram, then appends the selection filters from
        ' funSQLSelecao, which receives the working table name.
        sqlTmp &= " AND Lotacao.cdOrganograma = " & Me.dadosSelecaoFuncionario.cdOrganograma
        sqlTmp &= funSQLSelecao(wrk_Work, Me.dadosSelecaoFuncionario)

        ' Sorting by NrCPF, then cdMatricula and sqcontrato, keeps the lines for the same NrCPF
        ' together in the file.
        sqlTmp &= " order by NrCPF, cdMatricula, sqcontrato "

        If wrk_Work <> "Funcionario" Then
            sqlTmp = subTabWorkFuncionarioSubstituicao(wrk_Work, sqlTmp)
        End If

        If Not supCreateRecordset(sqlTmp, _
                          0, _
                          glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, _
                          TipoRecordset.Snapshot, _
                          glbPlataforma, _
                          snpFuncionario) Then
            Return False
        End If

        With snpFuncionario
            Try
                ' Each pass handles one employee contract row, and the skip paths jump to Prox_fcn
                ' so the row still advances.
                Do While (.EOF = False)
                    ' Cancel is checked once per row, before any output for it. A cancelled run
                    ' leaves the loop and still writes the FINALIZADOR line and the header before
                    ' returning False.
                    If glfCancela Then
                        Exit Do
                    End If

                    ' DoEvents6 keeps the window responsive and lets a click on cmdCancelaProcesso
                    ' set glfCancela between rows; the label shows how many lines have been
                    ' written so far.
                    DoEvents6()
                    lblAviso.Caption = "Aguarde...Gerando Movimentação " & glfTotalReg

                    ' The empty branches act as skips: when a situation flag in the selection is
                    ' False and the row has that situation code, no branch body runs and the row
                    ' falls through to Prox_fcn. Otherwise the row is handled only if its
                    ' admission is on or before dtAte, compared as yyyy/mm/dd text, which sorts
                    ' the same way as the dates.
                    If (Not dadosSelecaoFuncionario.inSituacaoFuncional(1)) AndAlso
                       (!inSituacaoFuncional.Value = 1) Then
                    ElseIf (Not dadosSelecaoFuncionario.inSituacaoFuncional(2)) AndAlso
                           (!inSituacaoFuncional.Value = 2) Then
                    ElseIf (Not dadosSelecaoFuncionario.inSituacaoFuncional(3)) AndAlso
                           (!inSituacaoFuncional.Value = 3) Then
                    ElseIf (Not dadosSelecaoFuncionario.inSituacaoFuncional(4)) AndAlso
                           (!inSituacaoFuncional.Value = 4) Then
                    ElseIf Format6(CDate6(!dtAdmissao.Value), "yyyy/mm/dd", 0, 0) <= Format6(CDate6(Me.dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                        ' A termination before dtDe skips the row; a row without a valid
                        ' dtRescisao passes this test.
                        If IsDate6(!dtRescisao.Value) Then
                            If Format6(CDate6(!dtRescisao.Value), "yyyy/mm/dd", 0, 0) < Format6(CDate6(Me.dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then
                                GoTo Prox_fcn
                            End If
                        End If
                        ' The selection bounds are copied as dd/mm/yyyy text for the transfer
                        ' checks below, which compare only years and months.
                        glfDtInicio = Format6(Me.dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                        glfDtFim = Format6(Me.dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                        glfInTransfer = ""
                        ' Fetches this contract's transfers to another company in the start year,
                        ' limited to TpTransferencia E and inServico L; cdMatricula and Sqcontrato
                        ' are inserted as bare numbers, and each row returned is tested against
                        ' the period below.
                        sqlTmp = "SELECT  DtTransferencia, inTransferencia "

                        sqlTmp &= " FROM HistoricoLotacao "
                        sqlTmp &= " WHERE HistoricoLotacao.cdmatricula = " & !cdMatricula.Value
                        sqlTmp &= " AND HistoricoLotacao.sqContrato = " & !Sqcontrato.Value
                        sqlTmp = sqlTmp & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(glfDtInicio))
                        sqlTmp = sqlTmp & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                        sqlTmp &= " AND HistoricoLotacao.TpTransferencia = ""E"""
                        sqlTmp &= " AND HistoricoLotacao.inServico = ""L"""
                        ' A failed history query ends the whole run with False; the outer Finally
                        ' still closes the employee recordset on the way out.
                        If Not supCreateRecordset(sqlTmp, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, _
                                              TipoRecordset.Snapshot, _
                                                glbPlataforma, _
                                                wrkHistorico) Then
                            Return False
                        End If

                        With wrkHistorico
                            Try
                                Do While (.EOF = False)
                                    ' A single history row that fails its test skips the whole
                                    ' employee, and jumping out of the Try still runs its Finally,
                                    ' which closes the history recordset. A D row skips when its
                                    ' year is before the start year, or in the start year with a
                                    ' later month, and again when its year is after the end year,
                                    ' or in the end year with a later month. Start and end in
                                    ' month 3 with a transfer in month 5 of that year: 5 > 3, so
                                    ' the row is skipped.
                                    If !inTransferencia.Value = "D" Then
                                        If Year(CDate6(!DtTransferencia.Value)) <= Year(CDate6(glfDtInicio)) Then
                                            If Year(CDate6(!DtTransferencia.Value)) < Year(CDate6(glfDtInicio)) Then
                                                GoTo Prox_fcn
                                            ElseIf Month(CDate6(!DtTransferencia.Value)) > Month(CDate6(glfDtInicio)) Then
                                                GoTo Prox_fcn
                                            End If
                                        End If
                                        If Year(CDate6(!DtTransferencia.Value)) > Year(CDate6(glfDtFim)) Then
                                            GoTo Prox_fcn
                                        ElseIf Year(CDate6(!DtTransferencia.Value)) < Year(CDate6(glfDtFim)) Then

                                            '' deixado sem condição proposital

                                        ElseIf Month(CDate6(!DtTransferencia.Value)) <= Month(CDate6(glfDtFim)) Then

                                            '' deixado sem condição proposital

                                        Else
                                            GoTo Prox_fcn
                                        End If
                                    ElseIf !inTransferencia.Value = "O" Then
                                        If Year(CDate6(glfDtInicio)) <= Year(CDate6(!DtTransferencia.Value)) Then
                                            If Year(CDate6(glfDtInicio)) < Year(CDate6(!DtTransferencia.Value)) Then
                                                GoTo Prox_fcn
                                            ElseIf Month(CDate6(glfDtInicio)) < Month(CDate6(!DtTransferencia.Value)) Then
                                                GoTo Prox_fcn
                                            End If
                                        End If
                                        If Year(CDate6(glfDtFim)) <= Year(CDate6(!DtTransferencia.Value)) Then
                                            If Year(CDate6(glfDtFim)) < Year(CDate6(!DtTransferencia.Value)) Then
                                                GoTo Prox_fcn
                                            ElseIf Month(CDate6(glfDtFim)) < Month(CDate6(!DtTransferencia.Value)) Then
                                                GoTo Prox_fcn
                                            End If
                                        End If
                                    End If
                                    .MoveNext()
                                Loop
                            Finally
                                .Close()
                            End Try
                        End With

                        ' NumConc is reset for each row, so a concurso number from the previous
                        ' employee is not reused.
                        NumConc = 0

                        ' An admission line needs dtAdmissao's month inside glfDtCompetencia to
                        ' glfDtCompetenciaAte, compared as yyyy/mm text, and no termination date.
                        ' An admission outside that range writes no admission line, and the
                        ' termination block below is still checked.
                        If (Format6(CDate6(!dtAdmissao.Value), "yyyy/mm", 0, 0) < Format6(CDate6(Me.glfDtCompetencia), "yyyy/mm", 0, 0)) Or
                                   (Format6(CDate6(!dtAdmissao.Value), "yyyy/mm", 0, 0) > Format6(CDate6(Me.glfDtCompetenciaAte), "yyyy/mm", 0, 0)) Then
                        ElseIf Not IsDate6(!dtRescisao.Value) Then
                            ' Only the first act of type 1 is used, taken in order of document
                            ' type, year and number; with no such act, no admission line is
                            ' written.
                            sqlTmp = "Select * from MovimentoAtoLegal where CdMatricula = " & !cdMatricula.Value & " And SqContrato = " & !Sqcontrato.Value
                            sqlTmp &= " and cdTipoMovimentoAto = 1 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                            If Not supCreateRecordset(sqlTmp, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDatabaseEmpresaODBC, _
                                                       TipoRecordset.Snapshot, glbPlataforma, _
                                                       snpWk) Then
                                Return False
                            End If

                            ' An act without a matching legal document also writes no line; both
                            ' recordsets are closed after the block.
                            If Not snpWk.EOF Then
                                ' Looks up the legal document by the act's type, year and number,
                                ' the number being double-quoted after supDuplicaAspas and
                                ' compared with LIKE.
                                sqlTmp = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " AND NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & """"

                                If Not supCreateRecordset(sqlTmp, 0, _
                                                        glbDataBaseEmpresa, _
                                                        glbDatabaseEmpresaODBC, _
                                                            TipoRecordset.Snapshot, glbPlataforma, _
                                                            snpWk2) Then
                                    Return False
                                End If

                                If Not snpWk2.EOF Then
                                    ' Each detail line starts with the document as number/year, so
                                    ' number 15 gives 15/ followed by its year.
                                    glfRegistro = snpWk2("NrDocumentoLegal").Value & "/" & snpWk2("DtAnoDocumentoLegal").Value & glfSeparador.Value

                                    glfRegistro &= "I" & glfSeparador.Value              'status
                                    glfRegistro &= glfIdentificador & glfSeparador.Value  'codigo do orgao
                                    ' Val("") is 0, so an act with no mapping in
                                    ' SELLEBEXMovtoAtoPessoal yields movement code 0 and falls into
                                    ' the Case Else date below.
                                    cdMovimento = Val(BuscaDescricao("SELLEBEXMovtoAtoPessoal", snpWk("cdAtoPessoal").Value, "CdAtoPessoal", "cdMovtoPessoal", ""))
                                    glfRegistro &= cdMovimento & glfSeparador.Value     'cd movimentação

                                    ' Maps cdVinculoEmpregaticio through SELLEBEXRegimeJuridicoTC:
                                    ' regime 1 writes C, 2 writes E, and any other value,
                                    ' including 0 when there is no mapping, writes A.
                                    glfCdAux = Val(BuscaDescricao("SELLEBEXRegimeJuridicoTC", !cdVinculoEmpregaticio.Value, "cdVinculo", "cdRegime", ""))
                                    Select Case glfCdAux
                                        Case 1
                                            glfRegistro &= "C" & glfSeparador.Value     'cd regime juridico
                                        Case 2
                                            glfRegistro &= "E" & glfSeparador.Value     'cd regime juridico
                                        Case Else
                                            glfRegistro &= "A" & glfSeparador.Value     'cd regime juridico
                                    End Select

                                    ' Four fields left empty; each of these lines appends only the
                                    ' separator.
                                    glfRegistro &= glfSeparador.Value                   'codigo tipo vinculo
                                    glfRegistro &= glfSeparador.Value                   'funcao
                                    glfRegistro &= glfSeparador.Value                   'codigo funcionario
                                    glfRegistro &= glfSeparador.Value                   'codigo funcao

                                    ' The date field depends on the movement code: 2 writes
                                    ' dtFimContrato, 3 and 4 leave the field empty, and any other
                                    ' code, including 0 for an unmapped act, writes dtAdmissao as
                                    ' ddmmyyyy.
                                    Select Case cdMovimento

                                        Case 2
                                            glfRegistro &= Format6(!dtFimContrato.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value   'cod desligamento
                                        Case 3, 4
                                            glfRegistro &= glfSeparador.Value
                                        Case Else
                                            glfRegistro &= Format6(!dtAdmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value     'data admisao
                                    End Select

                                    glfRegistro &= glfSeparador.Value                                                      'causa de desligamento

                                    ' dtInicioValidade is taken from the MovimentoAtoLegal row in
                                    ' snpWk, not from the document in snpWk2.
                                    glfRegistro &= Format6(snpWk("dtInicioValidade").Value, "ddmmyyyy", 0, 0) & glfSeparador.Value   'data fim da alteracao
                                    'Ajustado para O TCE é horas por semana e não por dia

                                    glbItemSelect = CDbl(BuscaDescricao("Escala", !cdEscalaTrabalho.Value, "cdEscala", "nrHorasDia", ""))
                                    ' nrHorasDia times 6, written as two digits: 8 hours give 48,
                                    ' 7 give 42 and 4 give 24.
                                    If glbItemSelect > 0 Then
                                        glfRegistro &= Format6((glbItemSelect * 6), "00", 0, 0) & glfSeparador.Value      'total solicitação horas
                                    Else
                                        'Se não tem tabela de Escala põe default como 44 horas semanais
                                        glfRegistro &= "44" & glfSeparador.Value      'total solicitação horas
                                    End If

                                    glfRegistro &= 0 & glfSeparador.Value                                                  'Carga Horaria Outros Orgãos
                                    ' InConcurso is written as stored, followed by the cargo
                                    ' description from the Cargo table.
                                    glfRegistro &= !InConcurso.Value & glfSeparador.Value                        'classe de cargo

                                    glbItemSelect = BuscaDescricao("Cargo", !CdCargo.Value, "CdCargo", "dsCargo", "")

                                    glfRegistro &= glbItemSelect & glfSeparador.Value    'Codigo classe de cargo

                                    glbItemSelect = Val(BuscaDescricao("SELLEBEXEspecializacaoCargoTC", !CdCargo.Value, "CdCargo", "cdEspecializacao", ""))
                                    If IsNumeric6(glbItemSelect) Then
                                        glbItemSelect = Val(BuscaDescricao("SELLEBEXEspecializacao", glbItemSelect, "CdEspecializacao", "dsEspecializacao", ""))
                                        glfRegistro &= glbItemSelect & glfSeparador.Value    'Codigo classe de cargo
                                    Else
                                        glfRegistro &= glfSeparador.Value    'Codigo classe de cargo
                                    End If
                                    glfRegistro &= glfSeparador.Value                    'codigo if
                                    glfRegistro &= glfSeparador.Value                    'Codigo Ocupação
                                    ' cdMatricula is padded to seven digits and given a slash
                                    ' before its last digit, then followed by the contract as two
                                    ' digits: 45678 with contract 1 gives 004567/8-01.
                                    glfRegistro &= Format6(Format6(!cdMatricula.Value, "0000000", 0, 0), "000000/0", 0, 0) & "-" & Format6(!Sqcontrato.Value, "00", 0, 0) & glfSeparador.Value  'codigo funcionario, matricula e data nascimento
                                    glfRegistro &= !nmFuncionario.Value & glfSeparador.Value                        'Nome do funcionario
                                    ' Identity, CPF and electoral-title numbers are padded with
                                    ' zeros to eleven digits, so 1234567890 becomes 01234567890; a
                                    ' title number of 0 leaves its field empty.
                                    glfRegistro &= Format6(Format6(!NrIdentidade.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    glfRegistro &= Format6(Format6(!nrCPF.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    If !NrTituloEleitoral.Value > 0 Then
                                        glfRegistro &= Format6(Format6(!NrTituloEleitoral.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    Else
                                        glfRegistro &= glfSeparador.Value
                                    End If
                                    ' Birth date as ddmmyyyy, then tpSexo as stored.
                                    glfRegistro &= Format6(!DtNascimento.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value
                                    glfRegistro &= !tpSexo.Value & glfSeparador.Value

                                    glbItemSelect = BuscaDescricao("Nacionalidade", !CdNacionalidade.Value, "CdNacionalidade", "dsNacionalidade", "")

                                    glfRegistro &= glbItemSelect & glfSeparador.Value      'nacionalidade
                                    ' The field after the nationality text is filled from
                                    ' SgEstadoIdentidade as stored.
                                    glfRegistro &= !SgEstadoIdentidade.Value & glfSeparador.Value                  'Nome da Mãe
                                    glfRegistro &= glfSeparador.Value                      'Nome da pai

                                    ' Only movement code 1 fills the concurso fields, and any
                                    ' other code writes eight empty fields instead, so admission
                                    ' lines keep the same field count.
                                    If cdMovimento = 1 Then
                                        NumConc = 0
                                        ' The opening edital is looked up only when the document
                                        ' names one, by its type, number and year with inAbertura
                                        ' = -1; a found row supplies cdConcurso as NumConc and
                                        ' four fields, and a failed or empty lookup writes four
                                        ' empty fields.
                                        If snpWk2("nrDocumentoEdital").Value > 0 Then
                                            sqlTmp = "SELECT * FROM SELLEBEXDadosConcurso "
                                            sqlTmp &= " WHERE cdTipo = " & snpWk2("CdTipoDocumentoEdital").Value
                                            sqlTmp &= " AND cdNumero = " & snpWk2("nrDocumentoEdital").Value
                                            sqlTmp &= " AND Ano = " & snpWk2("DtAnoDocumentoEdital").Value
                                            sqlTmp &= " AND inAbertura = -1"

                                            If Not supCreateRecordset(sqlTmp, 0, _
                                                                glbDataBaseEmpresa, _
                                                                  glbDatabaseEmpresaODBC, _
                                                                  TipoRecordset.Snapshot, _
                                                                glbPlataforma, _
                                                                    wrkHistorico) Then
                                                glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                                glfRegistro &= glfSeparador.Value      'numero documento concurso
                                                glfRegistro &= glfSeparador.Value      'ano documento concurso
                                                glfRegistro &= glfSeparador.Value      'Data Entrada
                                            Else
                                                With wrkHistorico
                                                    Try
                                                        If Not .EOF Then
                                                            NumConc = !cdConcurso.Value
                                                            glfRegistro &= NumConc & glfSeparador.Value      'numero concurso
                                                            glfRegistro &= snpWk2("nrDocumentoEdital").Value & glfSeparador.Value      'tipo documento concurso
                                                            glfRegistro &= snpWk2("nrDocumentoEdital").Value & "/" & snpWk2("DtAnoDocumentoEdital").Value & glfSeparador.Value      'numero documento concurso
                                                            glfRegistro &= Format6(snpWk2("dtEmissao").Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'ano documento concurso
                                                        Else
                                                            glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                                            glfRegistro &= glfSeparador.Value      'numero documento concurso
                                                            glfRegistro &= glfSeparador.Value      'ano documento concurso
                                                            glfRegistro &= glfSeparador.Value      'Data Entrada
                                                        End If
                                                    Finally
                                                        .Close()
                                                    End Try
                                                End With
                                            End If
                                        Else

                                            glfRegistro &= glfSeparador.Value
                                            glfRegistro &= glfSeparador.Value
                                            glfRegistro &= glfSeparador.Value
                                            glfRegistro &= glfSeparador.Value

                                        End If

                                        ' With a concurso number, its row with inAbertura = 0
                                        ' fills the next four fields with cdNumero, cdNumero/Ano
                                        ' and dtEmissao twice; otherwise they stay empty.
                                        If NumConc > 0 Then
                                            sqlTmp = "SELECT * FROM SELLEBEXDadosConcurso "
                                            sqlTmp &= " WHERE cdConcurso = " & NumConc
                                            sqlTmp &= " AND inAbertura = 0"

                                            If Not supCreateRecordset(sqlTmp, 0, _
                                                                glbDataBaseEmpresa, _
                                                                  glbDatabaseEmpresaODBC, _
                                                                  TipoRecordset.Snapshot, _
                                                                glbPlataforma, _
                                                                    wrkHistorico) Then
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                                glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                            Else
                                                With wrkHistorico
                                                    Try
                                                        If Not .EOF Then
                                                            glfRegistro &= !cdNumero.Value & glfSeparador.Value      'edital de abertura de classificacao
                                                            glfRegistro &= !cdNumero.Value & "/" & !Ano.Value & glfSeparador.Value      'edital de abertura de inscricao
                                                            glfRegistro &= Format6(!dtEmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'edital de abertura de analista avaliador
                                                            glfRegistro &= Format6(!dtEmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'homologacao da  lista de inscricao
                                                        Else
                                                            glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                                            glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                                            glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                                            glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                                        End If
                                                    Finally
                                                        .Close()
                                                    End Try
                                                End With
                                            End If
                                        Else
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                            glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                        End If
                                    Else
                                        glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                        glfRegistro &= glfSeparador.Value      'numero documento concurso
                                        glfRegistro &= glfSeparador.Value      'ano documento concurso
                                        glfRegistro &= glfSeparador.Value      'Data Entrada
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                        glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                    End If

                                    ' NumConc stays 0 unless the opening edital was found; the
                                    ' description is cut to its first 15 characters by Mid, so a
                                    ' shorter one is written whole.
                                    glbItemSelect = BuscaDescricao("SELLEBEXConcurso", NumConc, "CdConcurso", "dsConcurso", "")
                                    glfRegistro &= Mid(glbItemSelect, 1, 15) & glfSeparador.Value      'descricao concurso
                                    glfRegistro &= glfSeparador.Value      'objeto do concurso
                                    glfRegistro &= glfSeparador.Value      'Nome da comssao organizadora
                                    glfRegistro &= glfSeparador.Value      'Data homologacao
                                    glfRegistro &= glfSeparador.Value      'Data Prorrogacao
                                    glfRegistro &= glfSeparador.Value      'Tipo de jornada
                                    glfRegistro &= glfSeparador.Value      'Tipo Provimento
                                    glfRegistro &= glfSeparador.Value      'Tipo Movimento
                                    glfRegistro &= glfSeparador.Value

                                    ' The discipline chain reuses glfCdAux: the cargo's discipline
                                    ' code gives the discipline text, that code gives the
                                    ' discipline type code and its text, and the type code gives
                                    ' the teaching area code. Each step runs only when the code
                                    ' from the step before is above 0, so a discipline with type
                                    ' code 0 leaves the area field empty.
                                    glfCdAux = Val(BuscaDescricao("SELLEBEXDisciplinaCargoTC", !CdCargo.Value, "cdCargo", "cdDisciplina", ""))
                                    If glfCdAux > 0 Then
                                        glbItemSelect = BuscaDescricao("SELLEBEXDisciplina", glfCdAux, "cdDisciplina", "dsDisciplina", "")
                                        glfRegistro &= glbItemSelect & glfSeparador.Value      'Codigo disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'Codigo disciplina
                                    End If

                                    'Nome da disciplina
                                    If glfCdAux > 0 Then
                                        glfCdAux = Val(BuscaDescricao("SELLEBEXDisciplina", glfCdAux, "cdDisciplina", "cdTipoDisciplina", ""))
                                        glbItemSelect = BuscaDescricao("SELLEBEXTipoDisciplina", glfCdAux, "cdTipoDisciplina", "dsTipoDisciplina", "")
                                        glfRegistro &= glbItemSelect & glfSeparador.Value      'Nome da disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'Nome da disciplina
                                    End If

                                    'area da disciplina
                                    If glfCdAux > 0 Then
                                        glfCdAux = Val(BuscaDescricao("SELLEBEXTipoDisciplina", glfCdAux, "cdTipoDisciplina", "cdAreaEnsino", ""))
                                        glfRegistro &= glfCdAux & glfSeparador.Value      'area da disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'area da disciplina
                                    End If

                                    ' Eight trailing empty fields close the line.
                                    glfRegistro &= glfSeparador.Value      'numero do I.S.S.
                                    glfRegistro &= glfSeparador.Value      'numero do I.N.S.S.
                                    glfRegistro &= glfSeparador.Value      'numero do I.P.R.E.S.
                                    glfRegistro &= glfSeparador.Value      'niveis dos dependentes
                                    glfRegistro &= glfSeparador.Value      'codigo causa desligamento
                                    glfRegistro &= glfSeparador.Value
                                    glfRegistro &= glfSeparador.Value
                                    glfRegistro &= glfSeparador.Value

                                    ' Removes CR, LF, backspace and tab from the finished line, so
                                    ' a database text holding a line break cannot split one record
                                    ' across two lines.
                                    Call TiraEnter()


                                    ' The count is raised just before the line is printed through
                                    ' file number 1; GeraHeader reports the final value.
                                    glfTotalReg += 1
                                    FilePrintLine6(1, glfRegistro)

                                End If

                                ' snpWk2 is closed inside the branch where it was opened, and
                                ' snpWk is closed after it.
                                snpWk2.Close()
                            End If
                            snpWk.Close()

                        End If
                        'TRATA DOCUMENTO LEGAL DE RESCISÃO (DESLIGAMENTO DEFINITIVO, EXCLUINDO DTRESCISAO)
                        If IsDate6(!dtRescisao.Value) Then
                            ' The termination block runs for any row with a valid dtRescisao whose
                            ' month lies inside the competence range. For these rows the admission
                            ' block wrote nothing, since it requires no termination date.
                            If (Format6(CDate6(!dtRescisao.Value), "yyyy/mm", 0, 0) < Format6(CDate6(Me.glfDtCompetencia), "yyyy/mm", 0, 0)) Or
                                    (Format6(CDate6(!dtRescisao.Value), "yyyy/mm", 0, 0) > Format6(CDate6(Me.glfDtCompetenciaAte), "yyyy/mm", 0, 0)) Then
                                GoTo Prox_fcn
                            End If
                            ' Uses the first act of type 2 or 4, in the same document order as for
                            ' admissions.
                            sqlTmp = "Select * from MovimentoAtoLegal where CdMatricula = " & !cdMatricula.Value & " And SqContrato = " & !Sqcontrato.Value
                            sqlTmp &= " and cdTipoMovimentoAto in (2,4) order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                            If Not supCreateRecordset(sqlTmp, 0, _
                                                       glbDataBaseEmpresa, _
                                                       glbDatabaseEmpresaODBC, _
                                                       TipoRecordset.Snapshot, glbPlataforma, _
                                                       snpWk) Then
                                Return False
                            End If

                            If Not snpWk.EOF Then
                                sqlTmp = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " AND NrDocumentoLegal LIKE " & """" & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & """"

                                If Not supCreateRecordset(sqlTmp, 0, _
                                                        glbDataBaseEmpresa, _
                                                        glbDatabaseEmpresaODBC, _
                                                            TipoRecordset.Snapshot, glbPlataforma, _
                                                            snpWk2) Then
                                    Return False
                                End If

                                ' A termination line keeps the admission layout field for field up
                                ' to the hours, except that the seventh field carries the
                                ' termination code and the field after the movement date carries
                                ' dtRescisao instead of being empty.
                                If Not snpWk2.EOF Then
                                    glfRegistro = snpWk2("NrDocumentoLegal").Value & "/" & snpWk2("DtAnoDocumentoLegal").Value & glfSeparador.Value

                                    glfRegistro &= "I" & glfSeparador.Value              'status
                                    glfRegistro &= glfIdentificador & glfSeparador.Value  'codigo do orgao
                                    cdMovimento = Val(BuscaDescricao("SELLEBEXMovtoAtoPessoal", snpWk("cdAtoPessoal").Value, "CdAtoPessoal", "cdMovtoPessoal", ""))
                                    glfRegistro &= cdMovimento & glfSeparador.Value     'cd movimentação
                                    glfCdAux = Val(BuscaDescricao("SELLEBEXRegimeJuridicoTC", !cdVinculoEmpregaticio.Value, "cdVinculo", "cdRegime", ""))
                                    Select Case glfCdAux
                                        Case 1
                                            glfRegistro &= "C" & glfSeparador.Value     'cd regime juridico
                                        Case 2
                                            glfRegistro &= "E" & glfSeparador.Value     'cd regime juridico
                                        Case Else
                                            glfRegistro &= "A" & glfSeparador.Value     'cd regime juridico
                                    End Select
                                    glfRegistro &= glfSeparador.Value                   'codigo tipo vinculo
                                    glfCdAux = Val(BuscaDescricao("SELLEBEXTipoDesligamentoTC", !cdDesligamento.Value, "cdDesligamento", "cdExtincao", ""))
                                    ' Termination code as two digits: an unmapped cdDesligamento
                                    ' gives 0 and is written as 00, and code 3 becomes 03.
                                    glfRegistro &= Format6(glfCdAux, "00", 0, 0) & glfSeparador.Value             'cod desligamento SOMENTE Desligamento Definido
                                    glfRegistro &= glfSeparador.Value                   'causa de desligamento se for DEmissao tem codigoCausa
                                    glfRegistro &= glfSeparador.Value                   'causa de desligamento se for DEmissao tem codigoCausa
                                    Select Case cdMovimento
                                        Case 2
                                            glfRegistro &= Format6(!dtFimContrato.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value   'cod desligamento
                                        Case 3, 4
                                            glfRegistro &= glfSeparador.Value
                                        Case Else
                                            glfRegistro &= Format6(!dtAdmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value     'data admisao
                                    End Select
                                    glfRegistro &= Format6(!dtRescisao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value     'data rescisao
                                    glfRegistro &= Format6(snpWk("dtInicioValidade").Value, "ddmmyyyy", 0, 0) & glfSeparador.Value   'data fim da alteracao
                                    'Ajustado para O TCE é horas por semana e não por dia

                                    glbItemSelect = CDbl(BuscaDescricao("Escala", !cdEscalaTrabalho.Value, "cdEscala", "nrHorasDia", ""))
                                    If glbItemSelect > 0 Then
                                        glfRegistro &= Format6((glbItemSelect * 6), "00", 0, 0) & glfSeparador.Value      'total solicitação horas
                                    Else
                                        'Se não tem tabela de Escala põe default como 44 horas semanais
                                        glfRegistro &= "44" & glfSeparador.Value      'total solicitação horas
                                    End If
                                    glfRegistro &= 0 & glfSeparador.Value                                                  'Carga Horaria Outros Orgãos
                                    glfRegistro &= !InConcurso.Value & glfSeparador.Value                        'classe de cargo

                                    glbItemSelect = BuscaDescricao("Cargo", !CdCargo.Value, "CdCargo", "dsCargo", "")
                                    glfRegistro &= glbItemSelect & glfSeparador.Value    'Codigo classe de cargo
                                    glbItemSelect = Val(BuscaDescricao("SELLEBEXEspecializacaoCargoTC", !CdCargo.Value, "CdCargo", "cdEspecializacao", ""))
                                    If IsNumeric6(glbItemSelect) Then
                                        glbItemSelect = Val(BuscaDescricao("SELLEBEXEspecializacao", glbItemSelect, "CdEspecializacao", "dsEspecializacao", ""))
                                        glfRegistro &= glbItemSelect & glfSeparador.Value    'Codigo classe de cargo
                                    Else
                                        glfRegistro &= glfSeparador.Value    'Codigo classe de cargo
                                    End If
                                    glfRegistro &= glfSeparador.Value                    'codigo if
                                    glfRegistro &= glfSeparador.Value                    'Codigo Ocupação

                                    glfRegistro &= Format6(Format6(!cdMatricula.Value, "0000000", 0, 0), "000000/0", 0, 0) & "-" & Format6(!Sqcontrato.Value, "00", 0, 0) & glfSeparador.Value  'codigo funcionario, matricula e data nascimento
                                    glfRegistro &= !nmFuncionario.Value & glfSeparador.Value                        'Nome do funcionario
                                    glfRegistro &= Format6(Format6(!NrIdentidade.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    glfRegistro &= Format6(Format6(!nrCPF.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    If !NrTituloEleitoral.Value > 0 Then
                                        glfRegistro &= Format6(Format6(!NrTituloEleitoral.Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0) & glfSeparador.Value
                                    Else
                                        glfRegistro &= glfSeparador.Value
                                    End If
                                    glfRegistro &= Format6(!DtNascimento.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value
                                    glfRegistro &= !tpSexo.Value & glfSeparador.Value

                                    glbItemSelect = BuscaDescricao("Nacionalidade", !CdNacionalidade.Value, "CdNacionalidade", "dsNacionalidade", "")

                                    glfRegistro &= glbItemSelect & glfSeparador.Value      'nacionalidade
                                    glfRegistro &= !SgEstadoIdentidade.Value & glfSeparador.Value                  'Nome da Mãe
                                    glfRegistro &= glfSeparador.Value                      'Nome da pai

                                    ' Same concurso lookups as in the admission line, keyed by
                                    ' this termination document's edital fields and made only for
                                    ' movement code 1.
                                    If cdMovimento = 1 Then
                                        NumConc = 0
                                        If snpWk2("nrDocumentoEdital").Value > 0 Then
                                            sqlTmp = "SELECT * FROM SELLEBEXDadosConcurso "
                                            sqlTmp &= " WHERE cdTipo = " & snpWk2("CdTipoDocumentoEdital").Value
                                            sqlTmp &= " AND cdNumero = " & snpWk2("nrDocumentoEdital").Value
                                            sqlTmp &= " AND Ano = " & snpWk2("DtAnoDocumentoEdital").Value
                                            sqlTmp &= " AND inAbertura = -1"

                                            If Not supCreateRecordset(sqlTmp, 0, _
                                                                glbDataBaseEmpresa, _
                                                                  glbDatabaseEmpresaODBC, _
                                                                  TipoRecordset.Snapshot, _
                                                                glbPlataforma, _
                                                                    wrkHistorico) Then
                                                glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                                glfRegistro &= glfSeparador.Value      'numero documento concurso
                                                glfRegistro &= glfSeparador.Value      'ano documento concurso
                                            Else
                                                With wrkHistorico
                                                    Try
                                                        If Not .EOF Then
                                                            NumConc = !cdConcurso.Value
                                                            glfRegistro &= NumConc & glfSeparador.Value      'numero concurso
                                                            glfRegistro &= snpWk2("nrDocumentoEdital").Value & glfSeparador.Value      'tipo documento concurso
                                                            glfRegistro &= snpWk2("nrDocumentoEdital").Value & "/" & snpWk2("DtAnoDocumentoEdital").Value & glfSeparador.Value      'numero documento concurso
                                                            glfRegistro &= Format6(snpWk2("dtEmissao").Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'ano documento concurso
                                                        Else
                                                            glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                                            glfRegistro &= glfSeparador.Value      'numero documento concurso
                                                            glfRegistro &= glfSeparador.Value      'ano documento concurso
                                                        End If
                                                    Finally
                                                        .Close()
                                                    End Try
                                                End With
                                            End If
                                        Else
                                            glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                            glfRegistro &= glfSeparador.Value      'numero documento concurso
                                            glfRegistro &= glfSeparador.Value      'ano documento concurso
                                        End If

                                        If NumConc > 0 Then
                                            sqlTmp = "SELECT * FROM SELLEBEXDadosConcurso "
                                            sqlTmp &= " WHERE cdConcurso = " & NumConc
                                            sqlTmp &= " AND inAbertura = 0"

                                            If Not supCreateRecordset(sqlTmp, 0, _
                                                                glbDataBaseEmpresa, _
                                                                  glbDatabaseEmpresaODBC, _
                                                                  TipoRecordset.Snapshot, _
                                                                glbPlataforma, _
                                                                    wrkHistorico) Then
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                                glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                                glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                            Else
                                                With wrkHistorico
                                                    If Not .EOF Then
                                                        glfRegistro &= !cdNumero.Value & glfSeparador.Value      'edital de abertura de classificacao
                                                        glfRegistro &= !cdNumero.Value & "/" & !Ano.Value & glfSeparador.Value      'edital de abertura de inscricao
                                                        glfRegistro &= Format6(!dtEmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'edital de abertura de analista avaliador
                                                        glfRegistro &= Format6(!dtEmissao.Value, "ddmmyyyy", 0, 0) & glfSeparador.Value      'homologacao da  lista de inscricao
                                                    Else
                                                        glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                                        glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                                        glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                                        glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                                    End If
                                                    .Close()
                                                End With
                                            End If
                                        Else
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                            glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                            glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                        End If
                                    Else
                                        glfRegistro &= glfSeparador.Value      'tipo documento concurso
                                        glfRegistro &= glfSeparador.Value      'numero documento concurso
                                        glfRegistro &= glfSeparador.Value      'ano documento concurso
                                        glfRegistro &= glfSeparador.Value      'Data Entrada
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de classificacao
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de inscricao
                                        glfRegistro &= glfSeparador.Value      'edital de abertura de analista avaliador
                                        glfRegistro &= glfSeparador.Value      'homologacao da  lista de inscricao
                                    End If

                                    glbItemSelect = BuscaDescricao("SELLEBEXConcurso", NumConc, "CdConcurso", "dsConcurso", "")
                                    glfRegistro &= Mid(glbItemSelect, 1, 15) & glfSeparador.Value      'descricao concurso
                                    glfRegistro &= glfSeparador.Value      'objeto do concurso
                                    glfRegistro &= glfSeparador.Value      'Nome da comssao organizadora
                                    glfRegistro &= glfSeparador.Value      'Data homologacao
                                    glfRegistro &= glfSeparador.Value      'Data Prorrogacao
                                    glfRegistro &= glfSeparador.Value      'Tipo de jornada
                                    glfRegistro &= glfSeparador.Value      'Tipo Provimento
                                    glfRegistro &= glfSeparador.Value      'Tipo Movimento
                                    glfRegistro &= glfSeparador.Value

                                    glfCdAux = Val(BuscaDescricao("SELLEBEXDisciplinaCargoTC", !CdCargo.Value, "cdCargo", "cdDisciplina", ""))
                                    If glfCdAux > 0 Then
                                        glbItemSelect = BuscaDescricao("SELLEBEXDisciplina", glfCdAux, "cdDisciplina", "dsDisciplina", "")
                                        glfRegistro &= glbItemSelect & glfSeparador.Value      'Codigo disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'Codigo disciplina
                                    End If

                                    'Nome da disciplina
                                    If glfCdAux > 0 Then
                                        glfCdAux = Val(BuscaDescricao("SELLEBEXDisciplina", glfCdAux, "cdDisciplina", "cdTipoDisciplina", ""))
                                        glbItemSelect = BuscaDescricao("SELLEBEXTipoDisciplina", glfCdAux, "cdTipoDisciplina", "dsTipoDisciplina", "")
                                        glfRegistro &= glbItemSelect & glfSeparador.Value      'Nome da disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'Nome da disciplina
                                    End If

                                    'area da disciplina
                                    If glfCdAux > 0 Then
                                        glfCdAux = Val(BuscaDescricao("SELLEBEXTipoDisciplina", glfCdAux, "cdTipoDisciplina", "cdAreaEnsino", ""))
                                        glfRegistro &= glfCdAux & glfSeparador.Value      'area da disciplina
                                    Else
                                        glfRegistro &= glfSeparador.Value      'area da disciplina
                                    End If

                                    glfRegistro &= glfSeparador.Value      'numero do I.S.S.
                                    glfRegistro &= glfSeparador.Value      'numero do I.N.S.S.
                                    glfRegistro &= glfSeparador.Value      'numero do I.P.R.E.S.
                                    glfRegistro &= glfSeparador.Value      'niveis dos dependentes
                                    glfRegistro &= glfSeparador.Value      'codigo causa desligamento
                                    glfRegistro &= glfSeparador.Value
                                    glfRegistro &= glfSeparador.Value
                                    glfRegistro &= glfSeparador.Value

                                    Call TiraEnter()


                                    glfTotalReg += 1
                                    FilePrintLine6(1, glfRegistro)

                                End If


                                snpWk2.Close()
                            End If
                            snpWk.Close()

                        End If
                    End If

' Each skip and the end of both blocks land here, so the employee recordset advances by one row
' for each pass.
Prox_fcn:
                    .MoveNext()
                Loop
            Finally
                .Close()
            End Try
        End With

        ' Trailer line of FINALIZADOR followed by ten zeros, written even when the loop stopped on
        ' a cancel.
        FilePrintLine6(1, "FINALIZADOR" & "0000000000")
        ' The sequential handle is closed before GeraHeader reopens the same file in Random mode,
        ' and the freed number is reused for that reopen.
        FileClose6(glfNroArquivo)
        GeraHeader(glfNroArquivo)
        ' Only a run that was not cancelled saves the batch number and returns True; a cancelled
        ' one returns False and sbbButtonBar_Grava deletes the file.
        If Not glfCancela Then
            If chkAtualizarLote.Value <> 0 Then
                ' The UPDATE has no WHERE clause, so every row of SELLEBEXInstalacao receives the new
                ' batch number.
                sqlTmp = "UPDATE SELLEBEXInstalacao SET nrLote = " & CStr(glfNrLote)
                ' No recordset argument is passed, since the statement returns no rows.
                supCreateRecordset(sqlTmp, 128, _
                                   glbDataBaseEmpresa, _
                                   glbDatabaseEmpresaODBC, _
                                                 TipoRecordset.Dynaset, _
                                  glbPlataforma)
            End If
            Return True
        End If

        Return False
    End Function
    ''' <summary>
    ''' Shows the common dialog with the given options and returns -1 when a file whose name
    ''' contains the default extension was chosen, or 0 when the dialog was cancelled, failed or
    ''' returned no name. A name without the extension shows a warning and reopens the dialog, so
    ''' the method ends only on such a pick or on a cancel or failure.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, _
                                           ByVal pDefaultExt, _
                                           ByVal pFilename, _
                                           ByVal pDialogTitle, _
                                           ByVal pFilterIndex, _
                                           ByVal pFilter, _
                                           ByVal pAction) As Short

        ' -1 stays as the result when the method reaches its end without an early Return 0.
        Seleciona_Arquivo = -1

LerNovamente:
        On Error Resume Next

        ' CancelError makes a Cancel click raise an error; with Resume Next active, it shows up as
        ' a non-zero Err.Number right after Action and becomes the 0 result.
        cmd.CancelError = True

        cmd.Flags = pFlags
        cmd.DefaultExt = pDefaultExt
        cmd.FileName = pFilename
        cmd.DialogTitle = pDialogTitle
        cmd.FilterIndex = pFilterIndex
        cmd.Filter = pFilter
        ' The dialog opens in the company folder, glbPathDatabase plus the four-digit company
        ' code, which is the same folder sbbButtonBar_Limpa makes current.
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
        cmd.Action = pAction

        If Err.Number <> 0 Then
            Return 0
        End If
        If cmd.FileName = "" Then
            Return 0
        End If

        ' The extension is matched anywhere in the returned name, ignoring case.
        If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", vbExclamation)
            GoTo LerNovamente
        End If
        On Error Resume Next

        ' The existence check runs only when pAction is above 1; txtNMArquivo_ButtonClick passes
        ' 1, so it is skipped there.
        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Return 0
            End If
        End If

        ' A successful pick refreshes glfDrive and glfNmDiretorio from the current directory.
        glfDrive = Left(CurDir6(""), 2)
        glfNmDiretorio = CurDir6("")

    End Function

    ''' <summary>
    ''' Rebuilds glfRegistro one character at a time, dropping CR, LF, backspace and tab: A, CR, LF,
    ''' B becomes AB. Every other character, separators included, is kept in order.
    ''' </summary>
    Private Sub TiraEnter()
        Dim x As Short
        Dim Registro As String
        Registro = ""
        For x = 1 To Len6(glfRegistro)
            If Mid(glfRegistro, x, 1) = vbCr Or Mid(glfRegistro, x, 1) = vbLf Or Mid(glfRegistro, x, 1) = vbBack Or Mid(glfRegistro, x, 1) = vbTab Then

            Else
                Registro &= Mid(glfRegistro, x, 1)
            End If
        Next x
        glfRegistro = Registro

        Exit Sub
    End Sub
    ''' <summary>
    ''' On entering the box, writes the default path into it: the current name or Massa.txt, given a
    ''' .txt suffix, under glfNmDiretorio or the current directory. Whatever the box held before is
    ''' replaced by this rebuilt path.
    ''' </summary>
    Public Sub txtnmArquivo_Enter()
        Try

            If glfTxtNomeArq = "" Then
                glfTxtNomeArq = "Massa.txt"
            End If

            If InStr(1, glfTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                glfTxtNomeArq &= ".txt"
            End If

            If glfNmDiretorio = "" Then
                glfNmDiretorio = CurDir6("")
            End If

            If Right(glfNmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = glfNmDiretorio & Trim(glfTxtNomeArq)
            Else
                txtNMArquivo.Text = glfNmDiretorio & "\" & Trim(glfTxtNomeArq)
            End If

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts only ASCII codes 8 (backspace), 9 (tab), 46 (period), 48 to 57 (digits), 58 (colon),
    ''' 65 to 90 and 97 to 122 (letters) and 92 (backslash); any other key is set to 0 and dropped.
    ''' A path with spaces, hyphens or underscores cannot be typed, though the dialog can still put
    ''' one into the box.
    ''' </summary>
    Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 8, 9, 46, _
                     48 To 57, _
                     58, _
                     65 To 90, _
                     92, _
                     97 To 122

                Case Else
                    KeyAscii = 0
            End Select

            Exit Sub

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the path when focus leaves the box: appends .txt, splits at the last backslash,
    ''' requires at least one character before .txt and an existing directory, then stores the bare
    ''' name in glfTxtNomeArq and enables Gera. A failed check shows a message and returns focus to
    ''' the box, leaving Gera as it was.
    ''' </summary>
    Public Sub txtNMArquivo_Leave()
        Try

            ' Ends quietly when supValidaCampo rejects the field or supCampoPreenchido finds it
            ' empty.
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text &= ".txt"
            End If

            glfNmDiretorio = " "
            glfNmArquivo = " "

            x = Len6(txtNMArquivo.Text)

            Do While x >= 1

                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    glfNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    glfNmArquivo = Mid(txtNMArquivo.Text, Len6(glfNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit Do
                End If
                x = x - 1
            Loop

            ' The suffix test is repeated on the name part, because the whole-path test above can
            ' also match .txt inside the directory.
            If InStr(1, glfNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                glfNmArquivo &= ".txt"
            End If

            If Len6(glfNmArquivo) < 5 Then
                supSMsgBox("nome arquivo não informado!", 48)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            If Dir6(glfNmDiretorio, FileAttribute.Normal) = "" Then

                Call supSMsgBox("O caminho informado é inválido!", vbExclamation)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If
            ' glfTxtNomeArq gets the bare name; AbreArquivo rebuilds the full path from it and
            ' GeraHeader reopens the file by it.
            glfTxtNomeArq = glfNmArquivo
            sbbButtonBar.Buttons("Gera").Enabled = True

            Exit Sub

        Catch excErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the competence mask into a Date for the first of that month and stores it in
    ''' glfDtCompetencia, replacing the 01/mm/yyyy text set earlier. Its single Return gives True,
    ''' stored in the Short result as -1, which the Not test in sbbButtonBar_Grava reads as success.
    ''' </summary>
    Private Function ValidaTela() As Short

        glfDtCompetencia = CDate6("01/" & mskdtCompetencia.FormattedText)

        Return True

    End Function
End Class
