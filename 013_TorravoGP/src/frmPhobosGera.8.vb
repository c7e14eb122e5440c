' Builds parts of an integration export file with the NEX extension and manages the text box that
' holds its path. funTiraAcentuacao turns text into unaccented uppercase printable ASCII.
' GravaHeader assembles a header record in the shared field locRegistro, strips control characters
' with TiraEnter, writes the record to file number locNroArquivo and updates the shared counters.
' The path box gets a default path on Enter, is filled through a file dialog (Seleciona_Arquivo)
' on its button, and is restricted on KeyPress. On Leave it is split into directory and name, the
' name is forced to INTEGRA.NEX, and the Gera button is enabled.
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Partial Friend Class frmPhobosGera
	Inherits frmBase
	
    ''' <summary>
    ''' Maps each character on its own. Accented vowels, ç, ñ, ý and ÿ become their base letters, º
    ''' becomes O and ª becomes A. Any other character outside codes 32 to 126 becomes a space, and
    ''' the whole result is uppercased. Example: "São João" gives "SAO JOAO", and a tab gives a
    ''' space. If an error occurs, a message is shown and the function returns Nothing.
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)
        Dim Ctr_Acentuacao As Short
        Dim LetraU As String = ""
        Dim LetraF As String = ""

        For Ctr_Acentuacao = 1 To Len6(pLinha) Step 1
            On Error GoTo RotErro
            LetraU = Mid(pLinha, Ctr_Acentuacao, 1)

            Select Case LetraU
                Case "á", "à", "â", "ä", "ã"
                    LetraU = "A"

                Case "Á", "À", "Â", "Ä", "Ã"
                    LetraU = "A"

                Case "é", "è", "ê", "ë"
                    LetraU = "E"

                Case "É", "È", "Ê", "Ë"
                    LetraU = "E"

                Case "í", "ì", "î", "ï"
                    LetraU = "I"

                Case "Í", "Ì", "Î", "Ï"
                    LetraU = "I"

                Case "ó", "ò", "ô", "ö", "õ"
                    LetraU = "O"

                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    LetraU = "O"

                Case "ú", "ù", "û", "ü"
                    LetraU = "U"

                Case "Ú", "Ù", "Û", "Ü"
                    LetraU = "U"
                Case "ý", "ÿ"
                    LetraU = "Y"

                Case "Ý"
                    LetraU = "Y"

                Case "ç"
                    LetraU = "C"

                Case "Ç"
                    LetraU = "C"

                Case "ñ"
                    LetraU = "N"

                Case "Ñ"
                    LetraU = "N"

                Case "º"
                    LetraU = "O"

                Case "ª"
                    LetraU = "A"

                Case Else
                    ' The empty Then branch keeps printable ASCII unchanged.
                    If Asc(LetraU) > 31 And Asc(LetraU) < 127 Then
                    Else
                        LetraU = " "
                    End If
            End Select

            LetraF = LetraF & LetraU
        Next

        funTiraAcentuacao = UCase(LetraF)
        Exit Function

RotErro:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbExclamation + vbOKOnly)
    End Function

    ''' <summary>
    ''' The header fields are, in order: "00", today's date as ddmmyy, "NEX", "250", 234 spaces and
    ''' "00", joined by LocSeparador. Errors are skipped silently, so both counters still advance
    ''' even if the write fails.
    ''' </summary>
    Private Sub GravaHeader()
        On Error Resume Next

        LocTotalArq += 1

        ' The record is rebuilt from scratch here, so any earlier content of locRegistro is
        ' discarded.
        locRegistro = "00" & LocSeparador

        locRegistro = locRegistro & Format6(Today, "ddmmyy", 0, 0) & LocSeparador
        locRegistro = locRegistro & "NEX" & LocSeparador
        locRegistro = locRegistro & "250" & LocSeparador
        locRegistro = locRegistro & Space(234) & LocSeparador
        locRegistro = locRegistro & "00"

        ' Must run before the write so that no CR, LF, backspace or tab from the separator or the
        ' fields splits the line.
        TiraEnter()
        FilePrintLine6(locNroArquivo, locRegistro)

        LocTotalReg = LocTotalReg + 1
    End Sub

    ''' <summary>
    ''' Rewrites locRegistro in place, dropping characters 13, 10, 8 and 9 and keeping all others in
    ''' order.
    ''' </summary>
    Private Sub TiraEnter()
        Dim x As Short
        Dim LinhaAux As String = ""

        For x = 1 To Len6(locRegistro)
            If Mid(locRegistro, x, 1) = Chr(13) Or Mid(locRegistro, x, 1) = Chr(10) Or Mid(locRegistro, x, 1) = Chr(8) Or Mid(locRegistro, x, 1) = Chr(9) Then
            Else
                LinhaAux = LinhaAux & Mid(locRegistro, x, 1)
            End If
        Next

        locRegistro = LinhaAux
    End Sub

    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim x As Short
        Dim Flags As Integer
        Dim DefExt As String = ""
        Dim FileName As String = ""
        Dim DialogTitle As String = ""
        Dim FilterIndex As Short
        Dim Filter As String = ""
        Dim Action As Short
        Dim Resp As Short

        Try
            Flags = &H800
            DefExt = "NEX"
            ' Suggests the first 8 characters of the current name followed by "NEX", with no dot
            ' added.
            FileName = Mid(locTxtNomeArq, 1, 8) & "NEX"
            DialogTitle = "Nome do Arquivo para Integração "
            FilterIndex = 1
            Filter = "Arq. p/Integração (*.NEX)"
            Action = 1

            locDrive = Strings.Left(CStr(CurDir6("")), 2)
            locnmDiretorio = CStr(CurDir6(""))

            ' Seleciona_Arquivo returns -1 on success and 0 when the dialog fails or is cancelled,
            ' so Not Resp is True only for 0.
            Resp = Seleciona_Arquivo(Flags, DefExt, FileName, DialogTitle, FilterIndex, Filter, Action)

            If Not Resp Then
                txtNMArquivo.Text = ""
                locTxtNomeArq = ""
            Else
                txtNMArquivo.Text = cmd.FileName

                locnmDiretorio = " "
                locNmArquivo = " "

                ' Walks backwards, and InStr from x finds the first backslash at or after x, so
                ' the first hit is the last backslash. Example: "C:\DADOS\INTEGRA.NEX" gives
                ' directory "C:\DADOS\" and name "INTEGRA.NEX".
                For x = Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next x

                locTxtNomeArq = locNmArquivo

                If locnmDiretorio = "" Then
                    locnmDiretorio = CStr(CurDir6(""))
                End If

                ' The check is case-insensitive, so ".nex" counts as present and is not appended
                ' again.
                If InStr(1, locTxtNomeArq, ".NEX", CompareMethod.Text) <= 0 Then
                    locTxtNomeArq = locTxtNomeArq & ".NEX"
                End If

                If Strings.Right(locnmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
                End If
            End If

            supVoltaCampo(txtNMArquivo)
            ' Moves focus past the box so its Leave validation runs.
            modRotinas.SendKeys("{TAB}", False)

            ' Gera is enabled whether or not a file was chosen.
            sbbButtonBar.ButtonEnabled("Gera") = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' CancelError makes a cancel raise an error. Under Resume Next that error is caught by the
    ''' Err.Number test, which leaves the function returning 0.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Dim Opc As Short = -1

SoLoopSeProgramadorCagar:
        On Error Resume Next

        cmd.CancelError = True
        cmd.Flags = CType(pFlags, Integer)
        cmd.DefaultExt = CType(pDefaultExt, String)
        cmd.FileName = CType(pFilename, String)
        cmd.DialogTitle = CType(pDialogTitle, String)
        cmd.FilterIndex = CType(pFilterIndex, Short)
        cmd.Filter = CType(pFilter, String)
        ' The start folder is the database path plus the company code padded to four digits, e.g.
        ' code 7 gives "\0007".
        cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
        cmd.Action = CType(pAction, Integer)

        If Err.Number Then
            Exit Function
        End If

        If cmd.FileName = "" Then
            Exit Function
        End If

        ' A name without the expected extension shows a message and reopens the dialog with the
        ' same settings, repeating until it matches or is cancelled.
        If InStr(1, cmd.FileName, CType(pDefaultExt, String), CompareMethod.Text) <= 0 Then
            Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation + vbOKOnly)
            GoTo SoLoopSeProgramadorCagar
        End If

        On Error Resume Next

        ' For actions above 1, a file that does not exist returns 0.
        If pAction > 1 Then
            If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Exit Function
            End If
        End If

        ' Records the directory left current after the dialog closes.
        locDrive = Strings.Left(CStr(CurDir6("")), 2)
        locnmDiretorio = CStr(CurDir6(""))

        Seleciona_Arquivo = Opc
    End Function

    ''' <summary>
    ''' Builds the full path in the box, defaulting the name to INTEGRA.NEX and adding a backslash
    ''' only when the directory lacks one.
    ''' </summary>
    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter
        Try
            If locTxtNomeArq = "" Then
                locTxtNomeArq = "INTEGRA.NEX"
            End If

            If InStr(1, locTxtNomeArq, ".NEX", CompareMethod.Text) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".NEX"
            End If

            If locnmDiretorio = "" Then
                locnmDiretorio = CStr(CurDir6(""))
            End If

            If Strings.Right(locnmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 cancels the key. Only digits, letters, backslash, colon, period and
    ''' the Back, Tab and Delete codes are let through.
    ''' </summary>
    Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivo.KeyPress
        Try
            Select Case KeyAscii
                Case 48 To 57
                Case 65 To 90
                Case 97 To 122
                Case Keys.Back
                Case Keys.Tab
                Case Keys.Delete
                Case 92
                Case Asc(":")
                Case Asc(".")

                Case Else
                    KeyAscii = 0
            End Select

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave
        Try
            ' Leaves without changes when validation fails or the box is empty.
            If Not supValidaCampo(txtNMArquivo) Then Exit Sub

            If Not supCampoPreenchido(txtNMArquivo) Then Exit Sub

            If InStr(1, txtNMArquivo.Text, ".NEX", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".NEX"
            End If

            locnmDiretorio = " "
            locNmArquivo = " "

            ' Same backward search as the button handler, splitting at the last backslash.
            For x = Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, Len6(locnmDiretorio) + 1, Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next x

            If InStr(1, locNmArquivo, ".NEX", CompareMethod.Text) <= 0 Then
                locNmArquivo = locNmArquivo & ".NEX"
            End If

            ' Any other name is rejected with a message and replaced by INTEGRA.NEX, and focus
            ' returns to the box.
            If locNmArquivo <> "INTEGRA.NEX" Then
                supSMsgBox("nome arquivo inválido.", vbExclamation + vbOKOnly)
                locNmArquivo = "INTEGRA.NEX"
                supVoltaCampo(txtNMArquivo)
            End If

            ' Fewer than 5 characters means no real name, since ".NEX" alone already has 4.
            If Len6(locNmArquivo) < 5 Then
                supSMsgBox("nome arquivo não informado.", vbExclamation + vbOKOnly)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo

            sbbButtonBar.ButtonEnabled("Gera") = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

#Region "Código gerado pelo Assistente para Windows Form"
    <DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()

        Me.Frame3D1 = New VBLibrary.VB6ControlArray(Of SUControls.SUFrame)(Me.Frame3D1_010, Me.Frame3D1_001)
        Me.chkArquivo = New VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)(Me.chkArquivo_000, Me.chkArquivo_007, Me.chkArquivo_006, Me.chkArquivo_005, Me.chkArquivo_002, Me.chkArquivo_003, Me.chkArquivo_012, Me.chkArquivo_011, Me.chkArquivo_010, Me.chkArquivo_009, Me.chkArquivo_008, Me.chkArquivo_004, Me.chkArquivo_001)
        Me.ObjectIsInitializing = False
    End Sub
    'Descartar substituições de formulário para limpar a lista de componentes.
    <DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        ' components is disposed only on explicit disposal, and the base Dispose runs in Finally
        ' even if that throws.
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region
End Class
