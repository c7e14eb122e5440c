' Keeps the export file path in txtNMArquivo and the form fields locnmDiretorio, locNmArquivo and
' locTxtNomeArq in step with each other. On entering the box, a default name is picked from the
' checked chkArquivo entry and joined to the stored directory. The button opens a file dialog
' through Seleciona_Arquivo and splits the chosen path at its last backslash. Leaving the box
' re-splits whatever was typed, forces a .txt ending and enables the action buttons and the
' destination controls. The same split-and-join steps recur in all three handlers, so a change to
' the path format must be made in each of them.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmActRppsGera
    Inherits frmBase

    ''' <summary>
    ''' Fills the box from the dialog, then rebuilds the path from its directory and name with
    ''' exactly one backslash between them; the Gera button is enabled even when the dialog returns
    ''' 0.
    ''' </summary>
    Private Sub txtNMArquivo_ButtonClick() Handles txtNMArquivo.ButtonClick
        Dim z As Short
        Dim y As Integer
        Dim wDefaultExt As String = ""
        Dim wFilename As String = ""
        Dim wDialogTitle As String = ""
        Dim wFilter As String = ""
        Dim wFilterind As Short
        Dim wAction As Short

        Try
            y = &H800
            wDefaultExt = "TXT"
            wFilename = locTxtNomeArq
            wDialogTitle = "Nome do Arquivo para Integração "
            wFilterind = 1
            wFilter = "Arq. para geração (*.txt)"
            wAction = 1

            locDrive = VB.Left(VB6VariantMethods.CurDir6(""), 2)

            locnmDiretorio = VB6VariantMethods.CurDir6("")

            ' A nonzero result means a name containing TXT came back; the function returns -1 on
            ' that path because it assigns -1 up front.
            If Seleciona_Arquivo(y, wDefaultExt, wFilename, wDialogTitle, wFilterind, wFilter, wAction) Then
                '.Filename retorna o caminho com o arquivo
                txtNMArquivo.Text = cmd.FileName


                ' One-space placeholders keep the fields from staying empty when no backslash is
                ' found.
                locnmDiretorio = " "
                locNmArquivo = " "

                ' Scans backward from the end; InStr from position z finds a backslash at or after
                ' z, so the first hit is the last backslash. Example: C:\Dados\ActSal.txt gives
                ' directory C:\Dados\ and name ActSal.txt.
                For z = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(z, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                        locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(z, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locnmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next z

                locTxtNomeArq = locNmArquivo
                If locnmDiretorio = "" Then
                    locnmDiretorio = VB6VariantMethods.CurDir6("")
                End If

                ' The search ignores case and matches anywhere, so a name already holding .TXT is
                ' left as is.
                If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                    locTxtNomeArq = locTxtNomeArq & ".txt"
                End If
                If VB.Right(locnmDiretorio, 1) = "\" Then
                    txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
                Else
                    txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
                End If
            End If
            supVoltaCampo(txtNMArquivo)
            sbbButtonBar.set_ButtonEnabled("Gera", True)

        Catch excT As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the dialog again until the chosen name contains pDefaultExt. Returns 0 on any dialog
    ''' error or an empty name and -1 on success; with pAction above 1, the file must also exist
    ''' according to Dir6.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
        Seleciona_Arquivo = -1

        Do
            ' Errors from the dialog call stay in Err and are read just below instead of being
            ' thrown.
            On Error Resume Next

            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename 'NomeDefault
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter

            ' Starts in the database path plus the company code padded to four digits, e.g. code 7
            ' gives \0007.
            cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0) 'Raiz

            cmd.Action = pAction

            If Err.Number <> 0 Then
                Return 0
            End If

            'SE Usuario nao selecionou arquivo, sai.
            If cmd.FileName = "" Then
                Return 0
            End If

            'Verificando a extensão do nome do arquivo informado
            If InStr(1, cmd.FileName, CStr(pDefaultExt), CompareMethod.Text) <= 0 Then
                ' After this message the loop reopens the dialog; the extension test matches the
                ' text anywhere in the path, not only at its end.
                supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & ".", MsgBoxStyle.Critical)
            Else
                Exit Do
            End If
        Loop

        On Error Resume Next
        If pAction > 1 Then
            If VB6Methods.Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
                Return 0
            End If
        End If

        locDrive = VB.Left(VB6VariantMethods.CurDir6(""), 2)
        locnmDiretorio = VB6VariantMethods.CurDir6("")
    End Function

    ''' <summary>
    ''' Proposes a default name only when none is stored yet, taking the first checked of
    ''' chkArquivo(1) to (3); with none checked the box is left untouched.
    ''' </summary>
    Private Sub txtNMArquivo_Enter() Handles txtNMArquivo.Enter

        Try

            If locTxtNomeArq = "" Then

                If chkArquivo(1).Value Then
                    locTxtNomeArq = "ActSal.txt"
                ElseIf chkArquivo(2).Value Then
                    locTxtNomeArq = "ActSer.txt"
                ElseIf chkArquivo(3).Value Then
                    locTxtNomeArq = "ActDep.txt"
                Else
                    Exit Sub
                End If
            End If

            If Trim(locTxtNomeArq) = "" Then Exit Sub

            If InStr(1, locTxtNomeArq, ".txt", CompareMethod.Text) <= 0 Then
                locTxtNomeArq = locTxtNomeArq & ".txt"
            End If

            If locnmDiretorio = "" Then
                locnmDiretorio = VB6VariantMethods.CurDir6("")
            End If

            If VB.Right(locnmDiretorio, 1) = "\" Then
                txtNMArquivo.Text = locnmDiretorio & Trim(locTxtNomeArq)
            Else
                txtNMArquivo.Text = locnmDiretorio & "\" & Trim(locTxtNomeArq)
            End If

        Catch excT As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed path and splits it like the button handler. On any rejection, focus goes
    ''' back to the box and nothing is enabled.
    ''' </summary>
    Private Sub txtNMArquivo_Leave() Handles txtNMArquivo.Leave

        Try
            If Not supValidaCampo(txtNMArquivo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtNMArquivo) Then
                Exit Sub
            End If

            If InStr(1, txtNMArquivo.Text, ".txt", CompareMethod.Text) <= 0 Then
                txtNMArquivo.Text = txtNMArquivo.Text & ".txt"
            End If

            ' Space placeholders make Trim the test for whether each part was found.
            locnmDiretorio = " "
            locNmArquivo = " "

            For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                If InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text) > 0 Then
                    locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                    locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locnmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                    Exit For
                End If
            Next x

            ' Fallback when no backslash exists. Because .txt was appended, a dot is always found,
            ' and InStr for a backslash returns 0, so Mid with length 0 leaves the directory
            ' empty. Example: ActSal becomes ActSal.txt with an empty directory and is refused
            ' below as an invalid path.
            If Trim(locNmArquivo) = "" Then
                'not found.
                For x = VB6Methods.Len6(txtNMArquivo.Text) To 1 Step -1
                    If InStr(x, txtNMArquivo.Text, ".", CompareMethod.Text) > 0 Then
                        locnmDiretorio = Mid(txtNMArquivo.Text, 1, InStr(x, txtNMArquivo.Text, "\", CompareMethod.Text))
                        locNmArquivo = Mid(txtNMArquivo.Text, VB6Methods.Len6(locnmDiretorio) + 1, VB6Methods.Len6(txtNMArquivo.Text))
                        Exit For
                    End If
                Next x
            End If


            If InStr(1, locNmArquivo, ".txt", CompareMethod.Text) <= 0 Then
                locNmArquivo = locNmArquivo & ".txt"
            End If


            ' Five characters is the minimum, so a bare .txt with no name is refused.
            If VB6Methods.Len6(locNmArquivo) < 5 Then
                supSMsgBox("Nome do arquivo inválido.", MsgBoxStyle.Critical)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo


            If Trim(locnmDiretorio) = "" Then
                supSMsgBox("O caminho informado é inválido.", MsgBoxStyle.Critical)
                supVoltaCampo(txtNMArquivo)
                Exit Sub
            End If

            locTxtNomeArq = locNmArquivo
            ' Only after both a valid name and a valid directory are the Gera, Limpa and Seleciona
            ' buttons and the type and destination controls enabled.
            sbbButtonBar.set_ButtonEnabled("Gera", True)
            sbbButtonBar.set_ButtonEnabled("Limpa", True)
            sbbButtonBar.set_ButtonEnabled("Seleciona", True)

            cboTipoCalculo.Enabled = True
            frmDestino.Enabled = True
            frmArquivo.Enabled = True
        Catch excT As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        chkArquivo = New VB6ControlArray(Of SUControls.SUCheckBox)(New SUControls.SUCheckBox() {chkArquivo_007, chkArquivo_006, chkArquivo_005, chkArquivo_002, chkArquivo_003, chkArquivo_012, chkArquivo_011, chkArquivo_010, chkArquivo_009, chkArquivo_008, chkArquivo_001})
        Label7 = New VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label7_011})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Releases the designer's components container first; the base call sits in Finally, so it
    ''' still runs if that disposal throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
