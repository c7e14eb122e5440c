' Builds a fixed-layout text file of employee lines for a chosen management unit and competence
' month, driven by a form with a unit lookup, a file picker, an employee selection screen and a
' cancel button. cmdSeleciona_Click fills dadosSelecaoFuncionario and the competence fields.
' sbbButtonBar_Grava validates the unit and path, locks the form and calls GeraArquivo. Each
' GeraRegistro40 routine builds one "040" line in the shared locRegistro buffer and writes it to
' the open file number locNroArquivo. LocTotalReg and LocSeqFuncionario are counters raised once
' per written line, and locCancela carries the cancel choice back to sbbButtonBar_Grava, which
' deletes the output file on failure or cancel.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports SULibrary
Imports SUControls
Imports SUControls.SUConstantes
Imports SUControls.SUConstantesC

Partial Public Class clrTORSATECGera
    Inherits SUControlador

    Public WithEvents mskCdUG As SUControls.ISUMask
    Public WithEvents lblCdUG As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents Frame3D2 As SUControls.ISUFrame
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.ISUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel


    ''' <summary>
    ''' Writes one employee line from the current row of snpProcesso. The layout is "040", a
    ''' 10-digit line counter, a blank, a 5-digit employee sequence, an 11-digit CPF, a name padded
    ''' to 60, a sex digit, three ddmmyyyy dates, a blank, an 11-digit PIS and "*". With no Try
    ''' block, errors go to the caller.
    ''' </summary>
    Public Sub GeraRegistro40()


        locRegistro = "040"

        'tipo do registro
        LocTotalReg = LocTotalReg + 1

        ' The counter is raised before it is formatted, so after sbbButtonBar_Limpa resets it to 0
        ' the first line carries 0000000001, and a counter at 41 produces 0000000042.
        locRegistro = locRegistro & Format6(LocTotalReg, "0000000000", 0, 0)

        'brancos
        locRegistro = locRegistro & Space(1)

        'sequencial funcionário
        LocSeqFuncionario = LocSeqFuncionario + 1
        ' LocSeqFuncionario is not reset anywhere in this class, so it keeps counting across every
        ' line written while it lives.
        locRegistro = locRegistro & Format6(LocSeqFuncionario, "00000", 0, 0)

        'cpf
        locRegistro = locRegistro & Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0)

        'nome do funcionario
        locRegistro = locRegistro & Trim(snpProcesso("NmPessoa").Value) & Space(60 - Len6(Trim(snpProcesso("NmPessoa").Value)))

        'sexo
        If snpProcesso("tpSexo").Value = "M" Then
            ' Only an exact "M" yields 1; any other value, blank included, yields 2.
            locRegistro = locRegistro & "1"
        Else
            locRegistro = locRegistro & "2"
        End If

        'data de nascimento
        locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "ddmmyyyy", 0, 0)

        'data de admissao
        locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "ddmmyyyy", 0, 0)

        'data da exoneracao (demitidos)
        If IsDate6(snpProcesso("dtRescisao").Value) Then
            locRegistro = locRegistro & Format6(snpProcesso("dtRescisao").Value, "ddmmyyyy", 0, 0)
        Else
            ' Eight blanks stand in for a missing or invalid termination date so the PIS and the
            ' end marker keep their column positions.
            locRegistro = locRegistro & Space(8)
        End If

        'brancos
        locRegistro = locRegistro & Space(1)

        'nrPis
        locRegistro = locRegistro & Format6(snpProcesso("nrPis").Value, "00000000000", 0, 0)

        'caracter end line
        locRegistro = locRegistro & "*"

        TiraEnter()


        ' The whole line is upper-cased, name included, after TiraEnter has run on locRegistro.
        FilePrintLine6(locNroArquivo, UCase(locRegistro))

    End Sub

    ''' <summary>
    ''' Same line layout as GeraRegistro40, but it reads the current row of SnpPessoa instead of
    ''' snpProcesso and closes SnpPessoa after writing. Errors are reported through supTrataErro
    ''' instead of reaching the caller.
    ''' </summary>
    Public Sub GeraRegistro40_42()


        Try

            locRegistro = "040"

            'tipo do registro
            LocTotalReg = LocTotalReg + 1

            locRegistro = locRegistro & Format6(LocTotalReg, "0000000000", 0, 0)

            'brancos
            locRegistro = locRegistro & Space(1)

            'sequencial funcionário
            LocSeqFuncionario = LocSeqFuncionario + 1
            locRegistro = locRegistro & Format6(LocSeqFuncionario, "00000", 0, 0)

            'cpf
            locRegistro = locRegistro & Format6(SnpPessoa("nrCPF").Value, "00000000000", 0, 0)

            'nome do funcionario
            locRegistro = locRegistro & Trim(SnpPessoa("NmPessoa").Value) & Space(60 - Len6(Trim(SnpPessoa("NmPessoa").Value)))

            'sexo
            If SnpPessoa("tpSexo").Value = "M" Then
                locRegistro = locRegistro & "1"
            Else
                locRegistro = locRegistro & "2"
            End If

            'data de nascimento
            locRegistro = locRegistro & Format6(SnpPessoa("DtNascimento").Value, "ddmmyyyy", 0, 0)

            'data de admissao
            locRegistro = locRegistro & Format6(SnpPessoa("dtAdmissao").Value, "ddmmyyyy", 0, 0)

            'data da exoneracao (demitidos)
            If IsDate6(SnpPessoa("dtRescisao").Value) Then
                locRegistro = locRegistro & Format6(SnpPessoa("dtRescisao").Value, "ddmmyyyy", 0, 0)
            Else
                locRegistro = locRegistro & Space(8)
            End If

            'brancos
            locRegistro = locRegistro & Space(1)

            'nrPis
            locRegistro = locRegistro & Format6(SnpPessoa("nrPis").Value, "00000000000", 0, 0)

            'caracter end line
            locRegistro = locRegistro & "*"

            TiraEnter()

            FilePrintLine6(locNroArquivo, UCase(locRegistro))

            ' The recordset is closed only after a successful write, so the caller needs to reopen
            ' SnpPessoa before the next call.
            SnpPessoa.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try




    End Sub

    ''' <summary>
    ''' Opens the generic lookup for management units. The glb* values below are read by
    ''' supConsultaTabela, so they must all be set before it is called.
    ''' </summary>
    Public Sub mskcdUG_ButtonClick()
        Try

            DoEvents6()

            ' 11 is the VB6 hourglass pointer; it is reset to 0, the default, once the lookup
            ' closes.
            Screen6.MousePointer = 11

            glbTituloConsulta = "Unidade Gestora"

            glbNomeTabela = "TORSATECUnidadeGestora"

            glbCampo = "[cdUG][dsUG]"

            ' Column widths line up position by position with the two fields in glbCampo and the
            ' headers in glbNomeColunas.
            glbTamanhoColunas = "12 50"

            glbNomeColunas = "[Código UG][Descrição]"

            glbRetorno = "cdUG dsUG"

            glbSQL = "SELECT * FROM TORSATECUnidadeGestora"

            glbSQL = glbSQL & " ORDER BY cdUG"

            ' Only one data source is filled: the database name on desktop, the ODBC connect
            ' string otherwise, and the other is blanked.
            If glbPlataforma = ePlataforma.Desktop Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The first supRetiraRetorno result goes to the code field and the second to the
                ' label, in the cdUG dsUG order set in glbRetorno.
                mskCdUG.Text = supRetiraRetorno()
                lblCdUG.Caption = supRetiraRetorno()
            Else
                supVoltaCampo(mskCdUG)
            End If

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the unit code when focus leaves the field.
    ''' </summary>
    Public Sub mskcdUG_Leave()
        Try

            ' Nothing is checked while focus is still on the field itself.
            If Form.ActiveControl6 Is mskCdUG Then Exit Sub

            If Not supCampoPreenchido(mskCdUG) Then Exit Sub
            If Not supValidaCampo(mskCdUG) Then Exit Sub
            ' A zero code is accepted with an empty description instead of being looked up.
            If Val(mskCdUG.Text) = 0 Then
                lblCdUG.Caption = ""
                Exit Sub
            End If

            lblCdUG.Caption = BuscaDescricao("TORSATECUnidadeGestora", Val(mskCdUG.Text), "cdUG", "dsUG", "")
            ' An empty description means the code is not in TORSATECUnidadeGestora; 64 shows an
            ' information icon and focus goes back to the field.
            If lblCdUG.Caption = "" Then
                supSMsgBox("Unidade Gestora do TCM não cadastrada.", 64)
                supVoltaCampo(mskCdUG)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the output file, then normalizes the chosen text into directory plus a
    ''' name ending in .txt.
    ''' </summary>
    Public Sub txtNMArquivo_ButtonClick()

        Dim I As Short
        Dim LocOper As Integer
        Dim LocTitulo As String = ""
        Dim LocNomePadrao As String = ""
        Dim LocTitJanan As String = ""
        Dim locFiltro As Short
        Dim cdFiltro As String = ""


        Try
            DoEvents6()

            LocOper = &H800S
            LocTitulo = "txt"

            ' The suggested name is cut to 8 characters before ".txt" is added, so "Massa" becomes
            ' "Massa.txt".
            LocTxtNomeArq = "Massa"
            LocNomePadrao = Mid(LocTxtNomeArq, 1, 8) & ".txt"

            LocTitJanan = "Nome do Arquivo para Integração "
            locFiltro = 1
            cdFiltro = "Arq. p/Integração (*.TXT)"
            Dim locOpcao As Short = 1
            ' Keeps the drive letter and colon of the current directory, for example "C:".
            locDrive = Left(CurDir6(""), 2)

            LocNmDiretorio = CurDir6("")

            If Not Seleciona_Arquivo(LocOper, LocTitulo, LocNomePadrao, LocTitJanan, locFiltro, cdFiltro, locOpcao) Then

                txtNMArquivo.Clear()
                LocTxtNomeArq = ""
            Else

                If supAmbienteDesktop() Then txtNMArquivo.Text = cmd.FileName

                LocNmDiretorio = " "
                locNmArquivo = " "

                For I = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next I

                LocTxtNomeArq = locNmArquivo


                If LocNmDiretorio = "" Then
                    LocNmDiretorio = CurDir6("")
                End If

                ' The test ignores case and matches anywhere, so "a.TXT" or "a.txt.bak" is left
                ' unchanged while "Massa" becomes "Massa.txt".
                If InStr(1, LocTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    LocTxtNomeArq = LocTxtNomeArq & ".txt"
                End If

                If Right(LocNmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = LocNmDiretorio & Trim(LocTxtNomeArq)
                Else
                    txtNMArquivo.Text = LocNmDiretorio & "\" & Trim(LocTxtNomeArq)
                End If

            End If

            supVoltaCampo(txtNMArquivo)
            ' A Tab keystroke moves focus on past the field after focus has been returned to it.
            modRotinas.SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Routes the button bar's custom events by name; names other than "Seleciona" and "Gera" do
    ''' nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try


            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Gera"
                    GoTo Gera
            End Select
            Exit Sub

Gera:       sbbButtonBar_Grava()

        Catch ex As Exception
            ' Errors here are shown as a translated message with 16, the critical icon, instead of
            ' going through supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub

    Public Sub cmdCancelaProcesso_Click()
        Try


            ' 36 is Yes/No with a question icon and 6 is the Yes answer; locCancela then holds -1,
            ' which VB treats as True in the checks of sbbButtonBar_Grava.
            If supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then
                locCancela = -1
            Else
                locCancela = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Try

            ' Restores the default pointer while over the cancel button, so it does not show the
            ' hourglass during generation.
            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the whole generation: validation, locking the form, GeraArquivo, then either the
    ''' success path or the cleanup at Fim.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()


        If Not ValidaTela() Then Exit Sub

        If Not supCampoPreenchido(mskCdUG) Then Exit Sub

        If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

        Dim I As Integer

        If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
            txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
        End If

        LocNmDiretorio = " "
        locNmArquivo = " "

        For I = Len6(txtNMArquivo.Text) To 1 Step -1
            If InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(I, txtNMArquivo.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivo.Text, Len6(LocNmDiretorio) + 1, Len6(txtNMArquivo.Text))
                Exit For
            End If
        Next I


        If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
            locNmArquivo = locNmArquivo & ".txt"
        End If

        ' Only ".txt" is left when no name precedes the extension: "C:\dados\" becomes
        ' "C:\dados\.txt", the name ".txt" has 4 characters and is rejected.
        If Len6(locNmArquivo) < 5 Then
            supSMsgBox("Nome de arquivo não informado.", 48)
            supVoltaCampo(txtNMArquivo)
            Exit Sub
        End If


        ' The button bar, the frame and closing the form stay blocked until one of the two exits
        ' below restores them.
        sbbButtonBar.Enabled = False
        glfPodeFecharForm = False
        Frame3D2.Enabled = False

        'rescisoes de dezembro que estao parametrizado pra nao transitar
        glfRescisaoNaoTransita = False

        ' The flag is cleared first and then loaded from the installation table, so no value from
        ' an earlier run is carried over.
        glfRescisaoNaoTransita = BuscaInformacaoTabela("GP", "INSTALACAORESCISAO", "", "inNaoTransitaRescFolha")


        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo "
            pnlAviso.Visible = True
        End If

        cmdCancelaProcesso.Visible = True
        supVoltaCampo(cmdCancelaProcesso)

        locCancela = 0

        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde... Gerando Movimentação Pessoal."
        End If

        If Not GeraArquivo() Then
            If Not locCancela Then
                ' A false result with no cancel shows the generic error, unless glbParametro1
                ' holds the no-employees text.
                If glbParametro1 <> "Não foram Selecionados Funcionários para Geração" Then
                    supSMsgBox("Ocorreu erro na geração." & vbCr & "Processo cancelado!", 48)
                End If
                GoTo Fim
            End If
        End If

        If locCancela Then
            GoTo Fim
        End If

        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If

        cmdCancelaProcesso.Visible = False

        ' The recordset is closed only when locSelecionou says a selection was opened.
        If locSelecionou Then snpProcesso.Close()

        If supFMsgBox("Arquivo " & LocTxtNomeArq & " gerado com sucesso!" &
              vbCr & "Deseja visualizar o arquivo?", 4, 0) = 6 Then
            Screen6.MousePointer = 0
            supVisualizacaoRelatorio(True, LocTxtNomeArq)
        End If

        glfPodeFecharForm = True

        sbbButtonBar.Enabled = True
        Frame3D2.Enabled = True
        supLimpaForm(Form)
        ' The competence fields are refilled from dadosSelecaoFuncionario so the selected period
        ' survives supLimpaForm.
        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)
        Exit Sub
Fim:
        If locSelecionou Then snpProcesso.Close()
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If

        cmdCancelaProcesso.Visible = False

        glfPodeFecharForm = True
        sbbButtonBar.Enabled = True
        Frame3D2.Enabled = True
        ' From here errors are ignored, so Kill does not stop the cleanup when the file is absent.
        ' Kill gets only the file name, so it resolves against the current directory.
        On Error Resume Next

        Kill(locNmArquivo)
        supLimpaForm(Form)
        mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
        mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Resets the form to its starting state; the competence fields are filled from
            ' glbDtRef and stay disabled, since cmdSeleciona_Click is what changes them.
            LimpaFormNovo(Form)

            mskdtCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            mskdtCompetenciaAte.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
            mskdtCompetencia.Enabled = False
            mskdtCompetenciaAte.Enabled = False

            LocTotalReg = 0
            LocTxtNomeArq = ""
            ' Switches to the company folder under the database path, adding a backslash only when
            ' missing; path "D:\GP" and company 7 give "D:\GP\0007".
            ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0))
            LocNmDiretorio = CurDir6("")
            locDrive = Left(CurDir6(""), 2)

            supVoltaCampo(mskCdUG)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub



    ''' <summary>
    ''' Sets up and opens the employee selection screen, then derives the one-month competence
    ''' period from the start date chosen there.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try


            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            ' Situations 1 to 3 are switched on with -1 (True) and situation 4 is switched off
            ' with 0.
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1

            dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                ' With no valid start date, day 1 of the reference month is used.
                dadosSelecaoFuncionario.dtDe = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                ' The default end date is the reference date plus one month minus one day. This is
                ' the month's last day only when glbDtRef falls on day 1.
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = Format6(CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy", 0, 0)
            ' Any end date chosen on the selection screen is replaced: a start on the 1st of a
            ' 30-day month gives an end on the 30th of that month.
            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "dd/mm/yyyy", 0, 0)

            mskdtCompetenciaAte.Text = Format6(CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy", 0, 0)

            ' Keeps the selected start date for the generation that follows.
            locDtCompetencia = dadosSelecaoFuncionario.dtDe

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
