' Runs a dialog that records where the CPODBC.INI and IAES.EXE files are and which exercise year
' to use, then checks the year against the database connection that the INI opens. Callers set
' nmArquivoCPODBC and nmArquivoIAESEXE before Form_Load, which derives the two directories from
' those names. OK and Cancel set validaSaida and CliclouEmCancelar, and Form_Unload reads them to
' decide whether to clear the stored names and year or to prompt about missing paths. The two
' editing flags come from the property setters and steer what Cancel leaves in validaSaida.
Imports VBLibrary
Imports System.DirectoryServices
Imports SULibrary
Imports MelroNex
Imports TorravoTextoLegal

Public Class clrConfiguracao_TCEES
    Inherits SUControlador

    Public Property mskMaskAno As SUControls.ISUMask
    Public Property cmdCancela As SUControls.ISUCommandButton
    Public Property cmdOK As SUControls.ISUCommandButton
    Public Property lblNmBanco As SUControls.ISULabel
    Public Property lblIaesExe As SUControls.ISULabel
    Public Property lblInfo As SUControls.ISULabel

    Public Property dirDiretorioCPODBCPath As String
    Public Property glfIntegradoCP As Boolean
    Public Property glfNomeArquivoCPODBC As String
    Public Property locCaminhoIni As String
    Public Property DirDiretorioIAESEXEPath As String

    Public glfAnoExercicio As Short
    Dim validaSaida As Boolean
    Dim CliclouEmCancelar As Boolean

    Dim glfEstaEditandoCPODBC As Boolean
    Dim glfEstaEditandoIAESEXE As Boolean

    Const CPODBC_INI As String = "CPODBC.INI"
    Const IAES_EXE As String = "IAES.EXE"

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.new(parForm)
    End Sub

    ''' <summary>
    ''' A directory is filled only when the stored file name points to an existing file; otherwise
    ''' the previous directory value is kept.
    ''' </summary>
    Public Sub subDefineOCaminhoNoFileSystemObject()
        Dim fs As New VB6FileSystemObject
        If fs.FileExists(glfNomeArquivoCPODBC) Then
            dirDiretorioCPODBCPath = fs.GetParentFolderName(glfNomeArquivoCPODBC)
        End If
        If fs.FileExists(glfNomeArquivoIAESEXE) Then
            DirDiretorioIAESEXEPath = fs.GetParentFolderName(glfNomeArquivoIAESEXE)
        End If
        fs = Nothing
    End Sub

    Public Sub Form_Load()
        Try
            ' Fills the {0} placeholder in the label's design text; once the placeholder has been
            ' replaced, a second call changes nothing.
            lblInfo.Text = String.Format(lblInfo.Text, "GARMETIX CP")
            Call subInicializaForm(Form)
            Call supCentralizaForm(Form)
            validaSaida = False
            CliclouEmCancelar = False
            Call subDefineOCaminhoNoFileSystemObject()

            ' Shows 0 when no year was passed in.
            mskMaskAno.Text = CStr(glfAnoExercicio)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cmdCancela_Click()
        Try
            ' When a full path was supplied through either property, Cancel leaves validaSaida
            ' False, so Form_Unload clears the names and year; otherwise unload runs the
            ' missing-path prompts.
            If glfEstaEditandoCPODBC Then
                validaSaida = False
            ElseIf glfEstaEditandoIAESEXE Then
                validaSaida = False
            Else
                validaSaida = True
            End If
            CliclouEmCancelar = True
            ' Lets pending UI messages run before the form closes.
            VB6Methods.DoEvents6()
            Call supFechaForm()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Sub cmdOK_Click()
        On Error GoTo TrataErro
        VB6Methods.DoEvents6()
        Dim iArquivoCPODBC As String = ""
        Dim iArquivoIAESEXE As String = ""
        Dim oDSQLCP As DAODatabase
        ' Until On Error GoTo 0, runtime errors do not jump to TrataErro; execution continues with
        ' the next statement.
        On Error Resume Next
        ' Adds a backslash only when the directory lacks one; "C:\Dados" and "C:\Dados\" both give
        ' "C:\Dados\" followed by the caption.
        iArquivoCPODBC = dirDiretorioCPODBCPath & If(Right(dirDiretorioCPODBCPath, 1) = "\", "", "\") & Trim(lblNmBanco.Caption)
        If FileLen(iArquivoCPODBC) = 0 Then
            Call supSMsgBox("O Arquivo informado " & iArquivoCPODBC & " não existe.", 48)
            Exit Sub
        End If

        iArquivoIAESEXE = DirDiretorioIAESEXEPath & If(Right(DirDiretorioIAESEXEPath, 1) = "\", "", "\") & Trim(lblIaesExe.Caption)
        If FileLen(iArquivoIAESEXE) = 0 Then
            Call supSMsgBox("O Arquivo informado " & iArquivoIAESEXE & " não existe.", 48)
            Exit Sub
        End If

        ' A year of 0 is rejected; 48 shows the warning icon, 16 the error icon.
        If CShort(mskMaskAno.FormattedText) = 0 Then
            Call supSMsgBox("Informe o Ano do Exercício do CPODBC.INI.", 48)
            Call supVoltaCampo(mskMaskAno)
            Exit Sub
        End If

        On Error GoTo 0

        ' The exit is marked valid before the database check, so a failed open leaves the form
        ' open with validaSaida already True.
        validaSaida = True
        CliclouEmCancelar = False

        ' The stored names use the fixed file names, not the label captions that were checked
        ' above.
        glfNomeArquivoIAESEXE = DirDiretorioIAESEXEPath & If(Right(DirDiretorioIAESEXEPath, 1) = "\", "", "\") & IAES_EXE

        glfNomeArquivoCPODBC = dirDiretorioCPODBCPath & If(Right(dirDiretorioCPODBCPath, 1) = "\", "", "\") & CPODBC_INI
        glfAnoExercicio = CShort(mskMaskAno.FormattedText)


        ' An empty directory falls back to the bare INI name; if the open reports failure, the
        ' form stays open.
        If supAbreBancoDadosODBC(If(dirDiretorioCPODBCPath = "", CPODBC_INI, dirDiretorioCPODBCPath & "\CPODBC.INI"), _
                                 "ODBC32", oDSQLCP) Then

            ' Only the last two digits of the year must appear anywhere in the connection string;
            ' for 2024, any Connect text containing "24" passes.
            If InStr(oDSQLCP.Connect, Right(CStr(glfAnoExercicio), 2)) = 0 Then
                Call supSMsgBox(String.Format("O Ano do Exercício não corresponde ao exercício da base de dados do {0} informada (cpODBC.INI).", "GARMETIX CP"), 48)
                Exit Sub
            End If
            oDSQLCP.Close()
            Call supFechaForm()
        End If
        Exit Sub
TrataErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Sub

    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            Select Case KeyCode
                Case 13
                    ' Enter triggers OK only when focus is not on either button, since a focused
                    ' button already handles the key itself; Esc always cancels.
                    If Form.ActiveControl6 IsNot cmdCancela AndAlso Form.ActiveControl6 IsNot cmdOK Then
                        Call cmdOK_Click()
                    End If
                Case 27
                    Call cmdCancela_Click()
            End Select
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

    Public Property nmArquivoCPODBC As String
        Get
            Try
                nmArquivoCPODBC = glfNomeArquivoCPODBC
            Catch ex As Exception
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                glfNomeArquivoCPODBC = Value
                ' Marks editing only for a real path; "" or the bare "CPODBC.INI" give False,
                ' "C:\CP\CPODBC.INI" gives True.
                If "" <> Value And CPODBC_INI <> Value Then
                    glfEstaEditandoCPODBC = True
                Else
                    glfEstaEditandoCPODBC = False
                End If
            Catch ex As Exception
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Backing field for nmArquivoIAESEXE; it is also read by subDefineOCaminhoNoFileSystemObject
    ''' and rewritten by cmdOK_Click.
    ''' </summary>
    Dim glfNomeArquivoIAESEXE As String = ""
    Public Property nmArquivoIAESEXE As String
        Get
            Try
                nmArquivoIAESEXE = glfNomeArquivoIAESEXE
            Catch ex As Exception
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                glfNomeArquivoIAESEXE = Value
                ' Same rule as the CPODBC setter: only a value other than "" or the bare
                ' "IAES.EXE" sets the editing flag.
                If "" <> Value And IAES_EXE <> Value Then
                    glfEstaEditandoIAESEXE = True
                Else
                    glfEstaEditandoIAESEXE = False
                End If
            Catch ex As Exception
                Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
        End Set
    End Property

    Public Sub Form_Unload(ByRef Cancel As Short)

        ' Outside the desktop environment no prompts appear; an unconfirmed exit simply clears the
        ' integration state.
        If Not supAmbienteDesktop() Then
            If Not validaSaida Then
                glfIntegradoCP = False
                glfNomeArquivoCPODBC = ""
                glfNomeArquivoIAESEXE = ""
                glfAnoExercicio = 0
                Exit Sub
            End If
        Else

            Try
                ' The first check warns when the name is exactly empty; the Trim check also
                ' catches blanks and asks for confirmation (36 is a Yes/No question). Yes leaves
                ' the handler with Cancel untouched, and any other answer falls through to the
                ' next checks.
                If validaSaida And Not glfIntegradoCP Then
                    If glfNomeArquivoCPODBC = vbNullString Then
                        Call supSMsgBox("Deve ser informado o caminho do arquivo CPODBC.INI", 48)
                    End If
                    If Trim(glfNomeArquivoCPODBC) = vbNullString Then
                        If supFMsgBox("Não será possível a geração da Prestação de Contas enquanto não for informada a localização do arquivo " & lblNmBanco.Caption _
                                      & "." & vbCr & "Deseja realmente sair?", 36, 0) = vbYes Then
                            Exit Sub
                        End If
                    End If
                End If

                If validaSaida Then
                    If glfNomeArquivoIAESEXE = vbNullString Then
                        Call supSMsgBox("Deve ser informado o caminho do arquivo IAES.EXE", 48)
                    End If
                    If Trim(glfNomeArquivoIAESEXE) = vbNullString Then
                        If supFMsgBox("Não será possível a abertura do módulo Prestação de Contas enquanto enquanto não for informada a localização do arquivo " & lblIaesExe.Caption _
                                      & "." & vbCr & "Deseja realmente sair?", 36, 0) = vbYes Then
                            Exit Sub
                        End If
                    End If
                End If

                ' An unconfirmed exit clears the integration state. A confirmed exit that came
                ' from Cancel sets a non-zero Cancel, which by the unload convention stops the
                ' close.
                If Not validaSaida Then
                    glfIntegradoCP = False
                    glfNomeArquivoCPODBC = ""
                    glfNomeArquivoIAESEXE = ""
                    glfAnoExercicio = 0
                ElseIf CliclouEmCancelar = True Then
                    Cancel = -1
                End If
            Catch ex As Exception
                If supAmbienteDesktop() Then
                    Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
                End If
            End Try
        End If
    End Sub

    Public Sub mskMaskAno_Leave()
        Try
            ' Range checks run only after the shared field validation passes and the field holds a
            ' value.
            If Not supValidaCampo(mskMaskAno) Then Exit Sub
            If Not supCampoPreenchido(mskMaskAno) Then Exit Sub

            ' Text is compared as a number; in a given year Y, accepted years run from 1753 to Y +
            ' 500.
            If mskMaskAno.Text < 1753 Then
                Call supSMsgBox("O ano não pode ser menor que 1753.", 48)
                Call supVoltaCampo(mskMaskAno) : Exit Sub
            ElseIf mskMaskAno.Text > Year(Today) + 500 Then
                Call supSMsgBox("O ano não pode ser maior que " & Year(Today) + 500 & ".", 48)
                Call supVoltaCampo(mskMaskAno) : Exit Sub
            End If

            ' Val reads the leading digits of the text. OK is enabled only after a year passes
            ' these checks.
            locCaminhoIni = funVerificaCaminhoDeIntegracaoComCP(CShort(Val(mskMaskAno.Text)))
            cmdOK.Enabled = True
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

End Class
