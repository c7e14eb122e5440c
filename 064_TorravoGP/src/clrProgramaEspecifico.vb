' Maintains the ProgramaEspecifico table, where each row pairs a numeric code (cdExecutavel) with
' a name, an executable path, a parameter string and a system flag, and lets the user look up,
' browse, save, delete and launch those programs. Form_Load clears the screen and proposes the
' lowest free code through sequencia. Typing a code, picking one from the lookup, or pressing a
' navigation button loads a row into the fields. Every read goes into the shared
' snpProgramaEspecifico, whose EOF state decides whether Grava inserts or updates and whether
' Exclui and Executa are offered. locEditou keeps those two buttons off until a row has been
' loaded.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports GP.DAO
Imports GP.Global

Public Class clrProgramaEspecifico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared recordset that holds the row loaded by Leitura or by a navigation button. sequencia
    ''' also overwrites it with its one-column result. Grava, Exclui and the button-state checks
    ''' read its EOF as "no stored row for the current code", so whichever query ran last decides
    ''' their behaviour.
    ''' </summary>
    Private snpProgramaEspecifico As DAORecordset

    Private locNumeroArquivo As Short
    Private locNomeArquivo As String = ""
    Private locNmDiretorio As String = ""
    Private locNmArquivo As String = ""
    Private locnmTabela As String = ""
    ''' <summary>
    ''' True from Form_Load until a row is loaded; Leitura, the navigation buttons and Grava set it
    ''' to False. Several Enabled expressions AND in Not locEditou, so Executa and Exclui stay off
    ''' while it is True.
    ''' </summary>
    Private locEditou As Boolean

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkSistema As SUControls.ISUCheckBox

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public WithEvents mskcdProgramaEspecifico As SUControls.ISUMask
    ''' <summary>
    ''' Re-evaluates the toolbar whenever focus returns to the code field.
    ''' </summary>
    Public Sub mskcdProgramaEspecifico_Enter()
        On Error GoTo L1

        Call ControlaBotoes()

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Exclui needs deletion permission, a loaded row (not EOF), a non-blank name and locEditou
    ''' False. Executa needs the same conditions except the permission check.
    ''' </summary>
    Private Sub ControlaBotoes()

        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False) And Not snpProgramaEspecifico.EOF And Trim(txtdsProgramaEspecifico.Text) <> "" And Not locEditou
        sbbButtonBar.Buttons.Item("Executa").Enabled = Not snpProgramaEspecifico.EOF And Trim(txtdsProgramaEspecifico.Text) <> "" And Not locEditou

    End Sub
    Public WithEvents txtdsProgramaEspecifico As SUControls.ISUMask
    Public Sub txtdsProgramaEspecifico_Change()
    End Sub
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    Public Sub txtNMArquivoIntegracao_Change()

    End Sub
    ''' <summary>
    ''' Opens the file dialog and copies the chosen path into the field, or empties the field when
    ''' selection fails or is cancelled.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()
        On Error GoTo L1
        Dim FLAGS As Integer
        Dim pResp As Short
        Dim pFilter As String
        Dim pFilename As String = ""
        Dim pDefaultExt As String = ""
        Dim pDialogTitle As String = ""
        Dim pFilterIndex As Short
        Dim pAction As Short
        Dim pFlags As Integer


        VB6Methods.DoEvents6()

        FLAGS = 2048

        pFilename = "Nome do Executável"

        pFilterIndex = 1

        pFilter = "Executável (*.Exe)|*.Exe " & "|Atalho(*.Pif)|*.Pif" & "|Todos(*.*)|*.*"

        pAction = 2

        ' The arguments are positional and fill Seleciona_Arquivo's parameters in order: flags,
        ' default extension, file name, dialog title, filter index, filter, action.
        pResp = Seleciona_Arquivo(FLAGS, "Exe", "*.Exe", pFilename, pFilterIndex, pFilter, pAction)

        ' Seleciona_Arquivo returns a Short, so True arrives as -1 and False as 0. Not -1 is 0,
        ' which takes the Else branch and reads cmd.FileName. Not 0 is -1, which clears the field.
        If Not pResp Then
            txtNMArquivoIntegracao.Clear()
        Else
            txtNMArquivoIntegracao.Text = cmd.FileName
        End If

        Call supVoltaCampo(txtNMArquivoIntegracao)

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Only the "Executa" toolbar event is handled here; any other event name is ignored. Errors
    ''' are shown as a translated critical message instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo L1

        Select Case parEvento
            Case "Executa"
                Call cmdExecuta_Click()

        End Select

        Exit Sub
L1:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Sub
    ''' <summary>
    ''' Fills the global lookup settings, then lets supConsultaTabela show the table; the selected
    ''' cdExecutavel comes back in glbItemSelect. The mouse pointer is reset on both exits.
    ''' </summary>
    Public Sub mskcdProgramaEspecifico_ButtonClick()

        On Error GoTo L1

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbTituloConsulta = "Programa Específico"
        glbNomeTabela = "ProgramaEspecifico"
        glbCampo = "[cdExecutavel][nmExecutavel]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdExecutavel"
        glbSQL = "Select * from ProgramaEspecifico order by cdExecutavel"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        Call supConsultaTabela("", Nothing)

        ' An empty glbItemSelect means the lookup closed without a choice, so the field is left as
        ' it was.
        If glbItemSelect <> "" Then
            mskcdProgramaEspecifico.Text = glbItemSelect
        Else
            Call supVoltaCampo(mskcdProgramaEspecifico)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If mskcdProgramaEspecifico.Text = "" Then
            Call supVoltaCampo(mskcdProgramaEspecifico)
        Else
            ' Loads the chosen row and locks the code field, then moves focus on to the name.
            Call Leitura()

            Call supVoltaCampo(txtdsProgramaEspecifico)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Deletes the loaded program and its menu entries inside one transaction. The first delete is
    ''' keyed on the loaded row's code, not on the text in the code field. A blank name, an EOF
    ''' recordset or a refused confirmation or authorization leaves the data untouched.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim lSeqMenuEspecifico As String = ""

        On Error GoTo L1

        If Trim(txtdsProgramaEspecifico.Text) = "" Then
            Call supVoltaCampo(txtdsProgramaEspecifico)
            Exit Sub
        End If

        If Not snpProgramaEspecifico.EOF Then

            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                Call supBeginTrans()

                glbSQL = "DELETE FROM ProgramaEspecifico WHERE "
                glbSQL = glbSQL & "cdExecutavel = " & snpProgramaEspecifico("cdExecutavel").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
                    GoTo L1
                End If

                ' Takes the file-name part of the path after the last backslash. Example:
                ' "C:\Sis\Folha.exe" has its last "\" at position 7, so Mid from 8 gives
                ' "Folha.exe". Without a backslash, InStrRev returns 0 and the whole text is used.
                lSeqMenuEspecifico = Mid(txtNMArquivoIntegracao.Text, InStrRev(txtNMArquivoIntegracao.Text, "\") + 1)

                'Deletando o programa especifico do menu, caso exista
                glbSQL = "DELETE FROM MenusEspecificos WHERE "
                ' The menu rows are matched on the upper-cased, trimmed file name ("FOLHA.EXE" in
                ' the example above), with single quotes doubled for the SQL literal.
                glbSQL = glbSQL & "nmExecutavel = '" & Replace(Trim(UCase(lSeqMenuEspecifico)), "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
                    GoTo L1
                End If

                Call supCommitTrans()

                Call supLimpaForm(Form)
            Else
                Call supVoltaCampo(txtdsProgramaEspecifico)
            End If
        End If
        Exit Sub
L1:
        ' supVerificaErro decides the recovery. Result 1 retries the statement that failed via
        ' Resume; result 2 clears the form and restores the pointer. Any other result simply ends
        ' the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' The name field doubles as the window title for FindWindow and AppActivate6. If a window with
    ''' that exact title is already open, it is brought forward instead of being started again.
    ''' </summary>
    Private Sub cmdExecuta_Click()
        Dim hWnd As Integer
        Dim executavel As String

        executavel = txtdsProgramaEspecifico.Text
        On Error GoTo L0

        ' A checked system flag sends the program through Chama_Modulo. An unchecked flag starts
        ' the executable directly with Shell.
        If chkSistema.Value <> 0 Then
            hWnd = FindWindow(vbNullString, executavel)

            If hWnd = 0 Then
                ' The module name passed in is the main window caption from character 18 onward,
                ' trimmed. If Verifica_Modulo_Ativo reports it active, execution is refused.
                If Verifica_Modulo_Ativo(Trim(Mid(mdiPrincipal.Caption, 18)), 0) = True Then
                    VB6Methods.MsgBox6("Feche todos os módulos antes de executar o programa específico.", MsgBoxStyle.Critical, Nothing)
                    Exit Sub
                End If

                ' MELVIREN and IAES are never launched here; the user is sent to another module
                ' instead.
                If (txtdsProgramaEspecifico.Text = "MELVIREN") Then
                    Call supSMsgBox("Este programa deve ser aberto através do módulo Rotinas Mensais/Tribunal de Contas/Gera Arquivos - SIM-AM 2013.", MsgBoxStyle.Exclamation)
                ElseIf (txtdsProgramaEspecifico.Text = "IAES") Then
                    Call supSMsgBox("Este programa deve ser aberto através do módulo Rotinas Mensais/Tribunal de Contas", MsgBoxStyle.Exclamation)
                Else
                    ' The path goes to Chama_Modulo as the program. The third argument is " - "
                    ' followed by the main caption from character 25 onward and the parameter
                    ' text.
                    Call Chama_Modulo(txtNMArquivoIntegracao.Text, "Específico", " - " & Trim(Trim(Mid(mdiPrincipal.Caption, 25)) & " " & txtParametro.Text), 0)
                End If

            Else
                VB6Methods.AppActivate6(executavel, False)
            End If
        Else
            hWnd = FindWindow(vbNullString, executavel)

            If hWnd = 0 Then
                ' Dir6 returns "" when no file matches the path, so a missing executable gets a
                ' message instead of a Shell call.
                If VB6Methods.Dir6(txtNMArquivoIntegracao.Text, FileAttribute.Normal) = "" Then
                    supSMsgBox("Não foi encontrado o executável " & txtNMArquivoIntegracao.Text, MsgBoxStyle.Critical)
                Else
                    Dim PID As Object
                    ' The parameter text is appended after a single space to form the command
                    ' line. The process id returned by Shell is stored but not used further.
                    PID = Shell(txtNMArquivoIntegracao.Text & " " & txtParametro.Text, AppWinStyle.NormalFocus, False, -1)
                End If
            Else
                VB6Methods.AppActivate6(executavel, False)
            End If
        End If

        Exit Sub
L0:
        ' Errors 53 and 76 are the runtime's file-not-found and path-not-found codes. They show
        ' the same message and resume at the next statement; any other error ends the routine
        ' without a message.
        If Err.Number = 53 Or Err.Number = 76 Then
            Call supSMsgBox("Não foi encontrado o executável " & txtNMArquivoIntegracao.Text, MsgBoxStyle.Critical)
            Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Saves the screen as one INSERT or UPDATE inside a transaction, then clears the form. The
    ''' name and the path are both required; the parameter and the flag are optional.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo L0

        If Trim(txtdsProgramaEspecifico.Text) = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(txtdsProgramaEspecifico)
            Exit Sub
        End If

        If Trim(txtNMArquivoIntegracao.Text) = "" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' locEditou is cleared before the authorization check, so it stays False even when
        ' authorization is refused.
        locEditou = False
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Call supBeginTrans()

        ' EOF means the last load found no row for this code, so a new row is inserted. Otherwise
        ' the loaded row is updated.
        If snpProgramaEspecifico.EOF Then
            glbSQL = "INSERT INTO ProgramaEspecifico ("
            glbSQL = glbSQL & "cdExecutavel, "
            glbSQL = glbSQL & "nmExecutavel, "
            glbSQL = glbSQL & "dsCaminho, "
            glbSQL = glbSQL & "dsParametro, "
            glbSQL = glbSQL & "inSistema) "
            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & mskcdProgramaEspecifico.Text
            ' Text values are wrapped in double quotes, with supDuplicaAspas applied to the field
            ' text first.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsProgramaEspecifico.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNMArquivoIntegracao.Text) & """"
            ' A blank parameter is stored as a single space. Leitura trims it back to empty on
            ' load.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(txtParametro.Text) = "", " ", txtParametro.Text)) & """"
            ' The flag is stored as -1 when checked and 0 when not. The loaders map -1 back to a
            ' checked box (1) and anything else to unchecked.
            glbSQL = glbSQL & ", " & If(chkSistema.Value <> 0, -1, 0)

            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE ProgramaEspecifico SET "
            glbSQL = glbSQL & "cdExecutavel = " & mskcdProgramaEspecifico.Text
            glbSQL = glbSQL & ", nmExecutavel = """ & supDuplicaAspas(txtdsProgramaEspecifico.Text) & """"
            glbSQL = glbSQL & ", dsCaminho = """ & supDuplicaAspas(txtNMArquivoIntegracao.Text) & """"
            glbSQL = glbSQL & ", dsParametro = """ & supDuplicaAspas(If(Trim(txtParametro.Text) = "", " ", txtParametro.Text)) & """"
            glbSQL = glbSQL & ", inSistema = " & If(chkSistema.Value <> 0, -1, 0)
            glbSQL = glbSQL & " WHERE "
            ' The WHERE clause uses the code of the row that was loaded, so the row being edited
            ' is the one updated.
            glbSQL = glbSQL & "cdExecutavel = " & snpProgramaEspecifico("cdExecutavel").Value
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenSnapshot, glbPlataforma) Then
            GoTo L0
        End If

        Call supCommitTrans()

        Call supLimpaForm(Form)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L0:
        ' Same recovery as in Exclui: 1 retries the failing statement, 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Resets the screen for a new entry: disables the three action buttons, clears the fields,
    ''' proposes the next free code and focuses the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo L1
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Executa").Enabled = False
        Call Limpa_Form()
        Call sequencia()
        Call supVoltaCampo(mskcdProgramaEspecifico)

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    Public WithEvents cmdPrimeiroProgramaEspecifico As SUControls.ISUCommandButton
    ''' <summary>
    ''' Loads the row with the lowest code. A failed query or an empty result both report "Tabela
    ''' Vazia".
    ''' </summary>
    Public Sub cmdPrimeiroProgramaEspecifico_Click()
        On Error GoTo L1

        ' The body runs only when this button actually holds focus. MskCdProgramaEspecifico_Leave
        ' skips its own lookup when focus moves to any of the four navigation buttons.
        If Form.ActiveControl6 Is cmdPrimeiroProgramaEspecifico Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select top 1 * from ProgramaEspecifico order by cdExecutavel"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) Then
                Call supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpProgramaEspecifico.EOF Then
                Call supSMsgBox("Tabela Vazia", MsgBoxStyle.OkOnly)
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' After a successful load, each navigation button fills the fields the same way,
            ' enables Grava, Exclui, Executa and Limpa by permission, locks the code field and
            ' clears locEditou.
            snpProgramaEspecifico.MoveFirst()

            mskcdProgramaEspecifico.Text = snpProgramaEspecifico("cdExecutavel").Value
            txtdsProgramaEspecifico.Text = snpProgramaEspecifico("nmExecutavel").Value
            txtNMArquivoIntegracao.Text = snpProgramaEspecifico("dsCaminho").Value
            txtParametro.Text = snpProgramaEspecifico("dsParametro").Value
            chkSistema.Value = If(snpProgramaEspecifico("InSistema").Value = -1, 1, 0)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> ""

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcdProgramaEspecifico.Enabled = False
            locEditou = False

            Call supVoltaCampo(txtdsProgramaEspecifico)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub

    Public WithEvents cmdProgramaEspecificoAnterior As SUControls.ISUCommandButton
    ''' <summary>
    ''' Moves to the nearest lower code. The query returns the codes below the current one, highest
    ''' first. Example: with codes 2, 5 and 9 and 9 on screen, the rows are 5 then 2. MovePrevious
    ''' steps to BOF, and the BOF check moves back to 5.
    ''' </summary>
    Public Sub cmdProgramaEspecificoAnterior_Click()
        On Error GoTo L1

        If Form.ActiveControl6 Is cmdProgramaEspecificoAnterior Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            If Form.ActiveControl6 Is cmdProgramaEspecificoAnterior Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glbSQL = "Select * from ProgramaEspecifico where cdExecutavel < " & Val(mskcdProgramaEspecifico.Text) & " order by cdExecutavel DESC"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' No lower code exists, so the screen keeps its current values and focus returns
                ' to whichever field is editable.
                If snpProgramaEspecifico.EOF Then
                    If mskcdProgramaEspecifico.Enabled Then
                        Call supVoltaCampo(mskcdProgramaEspecifico)
                    Else
                        Call supVoltaCampo(txtdsProgramaEspecifico)
                    End If

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' MoveLast is used only when the code field is empty. In this descending result,
                ' the last row is the lowest code in the result.
                If mskcdProgramaEspecifico.Text = "" Then
                    snpProgramaEspecifico.MoveLast(0)
                Else
                    snpProgramaEspecifico.MovePrevious()
                End If

                If snpProgramaEspecifico.BOF Then snpProgramaEspecifico.MoveFirst()


                mskcdProgramaEspecifico.Text = snpProgramaEspecifico("cdExecutavel").Value
                txtdsProgramaEspecifico.Text = snpProgramaEspecifico("nmExecutavel").Value
                txtNMArquivoIntegracao.Text = snpProgramaEspecifico("dsCaminho").Value
                txtParametro.Text = snpProgramaEspecifico("dsParametro").Value
                chkSistema.Value = If(snpProgramaEspecifico("InSistema").Value = -1, 1, 0)

                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

                sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> ""

                sbbButtonBar.Buttons.Item("Limpa").Enabled = True
                Me.mskcdProgramaEspecifico.Enabled = False
                locEditou = False

                Call supVoltaCampo(txtdsProgramaEspecifico)

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If

        End If
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    Public WithEvents cmdProximoProgramaEspecifico As SUControls.ISUCommandButton
    ''' <summary>
    ''' Moves to the next higher code. The query starts at the current code itself, so MoveNext
    ''' skips it. Example: with codes 2, 5 and 9 and 5 on screen, the rows are 5 and 9, and the move
    ''' lands on 9.
    ''' </summary>
    Public Sub cmdProximoProgramaEspecifico_Click()
        On Error GoTo L1

        If Form.ActiveControl6 Is cmdProximoProgramaEspecifico Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select * from ProgramaEspecifico where cdExecutavel >= " & Val(mskcdProgramaEspecifico.Text) & " order by cdExecutavel"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) Then
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpProgramaEspecifico.EOF Then
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' An empty field gives Val = 0, so the result starts at the smallest stored code,
            ' which becomes the first code shown.
            If mskcdProgramaEspecifico.Text = "" Then
                snpProgramaEspecifico.MoveFirst()
            Else
                snpProgramaEspecifico.MoveNext()
            End If

            ' Stepping past the end goes back to the last row. With 9 on screen, the rows are just
            ' 9, MoveNext reaches EOF, and 9 stays. The same happens for a code with no row of its
            ' own and one higher code after it.
            If snpProgramaEspecifico.EOF Then snpProgramaEspecifico.MoveLast(0)

            mskcdProgramaEspecifico.Text = snpProgramaEspecifico("cdExecutavel").Value
            txtdsProgramaEspecifico.Text = snpProgramaEspecifico("nmExecutavel").Value
            txtNMArquivoIntegracao.Text = snpProgramaEspecifico("dsCaminho").Value
            txtParametro.Text = snpProgramaEspecifico("dsParametro").Value
            chkSistema.Value = If(snpProgramaEspecifico("InSistema").Value = -1, 1, 0)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> ""

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcdProgramaEspecifico.Enabled = False
            locEditou = False

            Call supVoltaCampo(txtdsProgramaEspecifico)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    Public WithEvents cmdUltimoProgramaEspecifico As SUControls.ISUCommandButton
    ''' <summary>
    ''' Loads the row with the highest code by taking the first row of a descending query.
    ''' </summary>
    Public Sub cmdUltimoProgramaEspecifico_Click()
        On Error GoTo L1

        If Form.ActiveControl6 Is cmdUltimoProgramaEspecifico Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select top 1 * from ProgramaEspecifico order by cdExecutavel DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) Then
                Call supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpProgramaEspecifico.EOF Then
                Call supSMsgBox("Tabela Vazia", MsgBoxStyle.OkOnly)
                Call supVoltaCampo(mskcdProgramaEspecifico)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            mskcdProgramaEspecifico.Text = snpProgramaEspecifico("cdExecutavel").Value
            txtdsProgramaEspecifico.Text = snpProgramaEspecifico("nmExecutavel").Value
            txtNMArquivoIntegracao.Text = snpProgramaEspecifico("dsCaminho").Value
            txtParametro.Text = snpProgramaEspecifico("dsParametro").Value
            chkSistema.Value = If(snpProgramaEspecifico("InSistema").Value = -1, 1, 0)

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> ""

            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            Me.mskcdProgramaEspecifico.Enabled = False
            locEditou = False

            Call supVoltaCampo(txtdsProgramaEspecifico)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' locEditou is set before clearing, so Executa and Exclui stay disabled until a row is loaded.
    ''' sequencia then proposes a code for a new entry.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo L1

        Call modGPLIB.ajustaPropriedadesPadrao(Form)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        locEditou = True

        Call Limpa_Form()
        Call sequencia()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Any error while closing the recordset jumps straight to the end, so unload is never
    ''' interrupted.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo L1
        snpProgramaEspecifico.Close()
L1:
    End Sub
    ''' <summary>
    ''' Loads the row whose code matches the field, using Val so that non-numeric text becomes 0. If
    ''' the recordset cannot be created, nothing changes. Otherwise the code field is locked and
    ''' Grava is set by permission, even when no row exists, so that a new code can be saved.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = "Select * from ProgramaEspecifico where cdExecutavel = " & Val(mskcdProgramaEspecifico.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) Then
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            Me.mskcdProgramaEspecifico.Enabled = False

            If Not snpProgramaEspecifico.EOF Then
                txtdsProgramaEspecifico.Text = snpProgramaEspecifico("nmExecutavel").Value
                txtNMArquivoIntegracao.Text = snpProgramaEspecifico("dsCaminho").Value
                ' Trimming removes the single space Grava stores for an empty parameter.
                txtParametro.Text = Trim(snpProgramaEspecifico("dsParametro").Value)
                chkSistema.Value = If(snpProgramaEspecifico("InSistema").Value = -1, 1, 0)
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> ""
            End If

            locEditou = False
        End If
    End Sub
    ''' <summary>
    ''' Empties every input and disables Grava, Executa and Exclui. The system flag defaults to
    ''' checked and the code field is reopened for typing.
    ''' </summary>
    Private Sub Limpa_Form()
        On Error GoTo L1

        mskcdProgramaEspecifico.Clear()
        txtdsProgramaEspecifico.Clear()
        txtNMArquivoIntegracao.Clear()
        txtParametro.Clear()
        chkSistema.Value = 1

        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Executa").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        Me.mskcdProgramaEspecifico.Enabled = True


        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Looks up the typed code when the user leaves the field. An empty code or "0" is refused.
    ''' </summary>
    Public Sub MskCdProgramaEspecifico_Leave()
        On Error GoTo L1

        ' Leaving toward a navigation button skips the lookup, so that button's own query fills
        ' the screen.
        If Form.ActiveControl6 Is cmdProximoProgramaEspecifico Then Exit Sub
        If Form.ActiveControl6 Is cmdProgramaEspecificoAnterior Then Exit Sub
        If Form.ActiveControl6 Is cmdPrimeiroProgramaEspecifico Then Exit Sub
        If Form.ActiveControl6 Is cmdUltimoProgramaEspecifico Then Exit Sub

        If Not supValidaCampo(mskcdProgramaEspecifico) Then Exit Sub

        If mskcdProgramaEspecifico.Text = "" Or mskcdProgramaEspecifico.Text = "0" Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(mskcdProgramaEspecifico)
            Exit Sub
        End If

        Call Leitura()
        ' After a typed lookup, Exclui follows only whether a row was found, replacing the
        ' permission-based value set in Leitura. Executa is always turned off at this point.
        sbbButtonBar.Buttons.Item("Exclui").Enabled = Not snpProgramaEspecifico.EOF

        sbbButtonBar.Buttons.Item("Executa").Enabled = False
        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    Public WithEvents cmd As SUControls.SUCommonDialog
    ''' <summary>
    ''' Shows the dialog until the returned name contains "Exe" or "Pif" anywhere in the path,
    ''' ignoring case. Cancelling raises an error because CancelError is True; that error, or an
    ''' empty file name, returns False.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, ByVal pDefaultExt, ByVal pFilename, ByVal pDialogTitle, ByVal pFilterIndex, ByVal pFilter, ByVal pAction) As Short
        Seleciona_Arquivo = True
        Do
            ' Resume Next lets the dialog's cancel error fall through to the Err.Number test below
            ' instead of leaving the function.
            On Error Resume Next

            cmd.CancelError = True

            cmd.Flags = pFlags

            cmd.DefaultExt = pDefaultExt

            cmd.FileName = pFilename

            cmd.DialogTitle = pDialogTitle

            cmd.FilterIndex = pFilterIndex

            cmd.Filter = pFilter

            cmd.Action = pAction


            If Err.Number <> 0 Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            ' A name without either text shows a notice and loops, so the dialog opens again.
            If InStr(1, cmd.FileName, "Exe", CompareMethod.Text) <= 0 And InStr(1, cmd.FileName, "Pif", CompareMethod.Text) <= 0 Then
                Call supSMsgBox("Extensão do arquivo difere de .Exe ou .Pif", MsgBoxStyle.Information)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next

        ' The existence check runs only when pAction is not 2, so the current caller never has it
        ' applied.
        If pAction <> 2 Then

            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Seleciona_Arquivo = False
            End If

        End If

    End Function
    ''' <summary>
    ''' Proposes the lowest free code. The first SELECT yields 1 when stored rows exist but code 1
    ''' is unused. The second yields the smallest code whose successor is unused, plus one. Example:
    ''' codes 1, 2, 3 and 5 give 4. The first row is read; values above 999 are capped at "999", and
    ''' an empty result gives "1".
    ''' </summary>
    Private Sub sequencia()
        glbSQL = "Select 1 AS ProximoCodigo FROM ProgramaEspecifico WHERE NOT EXISTS (SELECT 1 FROM ProgramaEspecifico WHERE cdExecutavel = 1) UNION"
        glbSQL = glbSQL & " Select MIN(cdExecutavel)+1 as ProximoCodigo"
        glbSQL = glbSQL & " From ProgramaEspecifico H1"
        glbSQL = glbSQL & " Where Not Exists (Select 1 From ProgramaEspecifico H2 Where (H1.cdExecutavel+1) = H2.cdExecutavel)"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.DbOpenDynaset, glbPlataforma, snpProgramaEspecifico) = True Then
            If Not snpProgramaEspecifico.EOF Then
                If snpProgramaEspecifico("ProximoCodigo").Value <= 999 Then
                    mskcdProgramaEspecifico.Text = snpProgramaEspecifico("ProximoCodigo").Value
                Else
                    mskcdProgramaEspecifico.Text = "999"
                End If
            Else
                mskcdProgramaEspecifico.Text = "1"
            End If
        End If
    End Sub
    ''' <summary>
    ''' When the path is still empty, the three buttons are re-evaluated from permission, EOF and
    ''' locEditou. Once a path exists, Executa is enabled without those checks.
    ''' </summary>
    Public Sub txtdsProgramaEspecifico_Enter()
        On Error GoTo L1

        If txtNMArquivoIntegracao.Text = "" Then

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            sbbButtonBar.Buttons.Item("Executa").Enabled = Trim(txtdsProgramaEspecifico.Text) <> "" And Not snpProgramaEspecifico.EOF And Not locEditou
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False) And Not snpProgramaEspecifico.EOF

        End If

        If txtNMArquivoIntegracao.Text <> "" Then
            sbbButtonBar.Buttons.Item("Executa").Enabled = True
        End If

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Runs the field's validation and the required-content check. It adds no behaviour of its own
    ''' when either check fails.
    ''' </summary>
    Public Sub txtdsProgramaEspecifico_Leave()
        On Error GoTo L1

        If Not supValidaCampo(txtdsProgramaEspecifico) Then Exit Sub

        If Not supCampoPreenchido(txtdsProgramaEspecifico) Then Exit Sub

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Lets through only the listed key codes: 8, 9, 46, 48 to 58, 65 to 90, 92 and 97 to 122.
    ''' Setting keyascii to 0 discards any other key; for example, a space (32) is dropped.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_KeyPress(ByRef keyascii As Short)
        On Error GoTo L1

        Select Case keyascii
            Case 8, 9, 46, 48 To 58, 65 To 90, 92, 97 To 122

            Case Else
                keyascii = 0
        End Select

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Validates a typed path. The extension must be accepted, the file name must not start with a
    ''' dot, and the folder part must be found by Dir6. When all checks pass, Executa is re-enabled
    ''' under the usual conditions.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_Leave()
        Dim Dind As Short
        If Not supValidaCampo(txtNMArquivoIntegracao) Then Exit Sub
        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub

        ' The first test accepts ".exe" or ".Pif" anywhere in the text, ignoring case.
        If InStr(1, txtNMArquivoIntegracao.Text, ".exe", CompareMethod.Text) <= 0 And InStr(1, txtNMArquivoIntegracao.Text, ".Pif", CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de .exe ou .pif.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        ElseIf Right(txtNMArquivoIntegracao.Text, 4) <> ".exe" And Right(txtNMArquivoIntegracao.Text, 4) <> ".Pif" And Right(txtNMArquivoIntegracao.Text, 4) <> ".EXE" Then
            Call supSMsgBox("Extensão do arquivo difere de .exe ou .pif.", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        locNmDiretorio = ""
        locNmArquivo = ""

        ' Walking Dind down from the end, the first position where InStr finds a backslash at or
        ' after Dind is the last backslash in the path. Example: "C:\Sis\Folha.exe" (length 16)
        ' first hits at Dind 7, which gives directory "C:\Sis\" and file "Folha.exe".
        For Dind = VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(Dind, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                locNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(Dind, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                locNmArquivo = Mid(txtNMArquivoIntegracao.Text, VB6Methods.Len6(locNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next

        ' Without any backslash, the whole text is treated as the file name and the directory
        ' stays empty.
        If locNmArquivo = "" Then locNmArquivo = txtNMArquivoIntegracao.Text

        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            Call supSMsgBox("Nome do arquivo inválido.", MsgBoxStyle.Information)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        ' From here on, errors raised by Dir6 are ignored rather than reported.
        On Error Resume Next

        ' Dir6 on the directory part returns "" when nothing is found there, and the path is then
        ' rejected.
        If VB6Methods.Dir6(locNmDiretorio, FileAttribute.Normal) = "" Then
            Call supSMsgBox("O caminho informado é inválido!", MsgBoxStyle.Exclamation)
            Call supVoltaCampo(txtNMArquivoIntegracao)
        Else
            sbbButtonBar.Buttons.Item("Executa").Enabled = Not snpProgramaEspecifico.EOF And Trim(txtdsProgramaEspecifico.Text) <> "" And Not locEditou
        End If

    End Sub
    Public WithEvents txtParametro As SUControls.ISUMask
    Public Sub txtParametro_Change()
    End Sub
    ''' <summary>
    ''' Only the field validation runs. Its result is not checked, so leaving the field is never
    ''' blocked here.
    ''' </summary>
    Public Sub txtParametro_Leave()
        On Error GoTo L1
        supValidaCampo(txtParametro)

        Exit Sub
L1:
        Call modRotinas.supTrataErro(Err, Nothing)
    End Sub

End Class
