' Lets the user choose and check the output file name for a bank credit file, using three name
' fields that depend on the bank picked in cboInBanco. When a field gets focus, its Enter handler
' fills in a default name for that bank and records which field is active. The browse button on
' fields 2 and 3 opens a save dialog and splits the chosen path into folder and file name. Leave
' handlers check the name and extension, detect an existing file and offer to delete it, then
' enable the Gera and Seleciona buttons. The fields locnmDir and locNmArquivo carry the current
' folder and name between these handlers.
#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports GP
Imports GP.ClassesGlobais
Imports SULibrary.SUConstantes
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary

#End Region

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

#Region "Controles"

#End Region

#Region "Membros Privados"

    Private dadosSelecaoFuncionario As New Seleciona
    Dim LocMascara As String = ""
    Dim locRegistro As String = ""
    Dim locCtaCorrente As String = ""
    ''' <summary>
    ''' Fixed-length string of 45 characters.
    ''' </summary>
    Dim locNome As New VB6FixedString(45)
    Dim LocStringNova As String = ""
    Dim locLinha As String = ""
    Dim LocTabelaLiquidoTemp As String = ""
    Dim locAviso As String = ""
    ''' <summary>
    ''' Set to 1, 2 or 3 by the Enter handlers, recording which of the three name fields last got
    ''' focus.
    ''' </summary>
    Dim locIndexnmArquivo As Short
    Dim locLinhaErro As String = ""

    ''' <summary>
    ''' Folder part of the last chosen path, including its trailing backslash; the browse handlers
    ''' split the path into this field and locNmArquivo and reuse them as the dialog's starting
    ''' folder and name.
    ''' </summary>
    Dim locnmDir As String = ""
    Dim locNmArquivo As String = ""
    Dim glflocUF As String = ""
    Dim glfFilialProcessada As String = ""
    Dim glfFilialNaoProcessada As String = ""


#End Region

#Region "Construtor"

    ''' <summary>
    ''' Hands the owning form to the base controller, which exposes its controls (cboInBanco,
    ''' txtNmArquivo_00x, sbbButtonBar) to the handlers below.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

#Region "Métodos de ButtonClick"

    ''' <summary>
    ''' Browse button for field 2: shows a save dialog and then splits the field's text into folder
    ''' and file name, as traced below.
    ''' </summary>
    Public Sub txtNmArquivo_002_ButtonClick()
        On Error Resume Next
        cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
        cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        ' With CancelError set, pressing Cancel raises an error; On Error Resume Next absorbs it,
        ' and the Err.Number check below leaves the field's text unchanged.
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt;.rem"
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, VB6VariantMethods.CurDir6(""))
        cmdAchaArquivo.FileName = locNmArquivo
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        ' Action 2 opens the dialog in Save mode.
        cmdAchaArquivo.Action = 2
        If Err.Number = 0 Then txtNmArquivo_002.Text = cmdAchaArquivo.FileName
        ' Both parts are reset to a single space, so they keep that value when the text has no
        ' backslash and the trimmed checks further down then take over.
        locnmDir = " "
        locNmArquivo = " "
        ' Scans from the end. InStr(i, …) searches from position i onward, so the first i that
        ' finds a backslash is the last backslash's position. For "C:\REM\CEF.TXT" (14 characters)
        ' this happens at i = 7, giving locnmDir = "C:\REM\" and locNmArquivo = Mid(text, 8, 14) =
        ' "CEF.TXT".
        For i As Short = VB6Methods.Len6(txtNmArquivo_002.Text) To 1 Step -1
            If InStr(i, txtNmArquivo_002.Text, "\", vbTextCompare) > 0 Then
                locnmDir = Mid(txtNmArquivo_002.Text, 1, InStr(i, txtNmArquivo_002.Text, "\", vbTextCompare))
                locNmArquivo = Mid(txtNmArquivo_002.Text, VB6Methods.Len6(locnmDir) + 1, VB6Methods.Len6(txtNmArquivo_002.Text))
                Exit For
            End If
        Next
        ' Only an empty remainder reaches this branch, as when the text ends in a backslash; the
        ' whole text is then taken as the name.
        If locNmArquivo = "" Then
            locNmArquivo = txtNmArquivo_002.Text
        End If
        ' Rejects names that start with a dot, and returns focus to the field without filling in
        ' the defaults below.
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbCritical)
            supVoltaCampo(txtNmArquivo_002)
            Exit Sub
        End If
        ' A path without a backslash leaves only the placeholder space, so the current directory
        ' is used as the folder and the whole text as the name.
        If Trim(locnmDir) = "" Then locnmDir = VB6VariantMethods.CurDir6("")
        If Trim(locNmArquivo) = "" Then locNmArquivo = txtNmArquivo_002.Text
        supVoltaCampo(txtNmArquivo_002)
    End Sub

    ''' <summary>
    ''' Same steps as the field 2 browse button, applied to field 3.
    ''' </summary>
    Public Sub txtNmArquivo_003_ButtonClick()
        On Error Resume Next
        cmdAchaArquivo.FileName = If(locNmArquivo <> "", locNmArquivo, "*.TXT")
        cmdAchaArquivo.Filter = "Arq. créd. Banc. (*.TXT)|*.TXT|Arq. créd. Banc. (*.REM)|*.REM|Todos os arquivos (*.*)|*.*"
        cmdAchaArquivo.FilterIndex = 1
        cmdAchaArquivo.CancelError = True
        cmdAchaArquivo.DefaultExt = ".txt;.rem"
        cmdAchaArquivo.InitDir = If(locnmDir <> "", locnmDir, VB6VariantMethods.CurDir6(""))
        cmdAchaArquivo.FileName = locNmArquivo
        cmdAchaArquivo.DialogTitle = "Salvar Como"
        cmdAchaArquivo.Action = 2
        If Err.Number = 0 Then txtNmArquivo_003.Text = cmdAchaArquivo.FileName
        locnmDir = " "
        locNmArquivo = " "
        For i As Short = VB6Methods.Len6(txtNmArquivo_003.Text) To 1 Step -1
            If InStr(i, txtNmArquivo_003.Text, "\", vbTextCompare) > 0 Then
                locnmDir = Mid(txtNmArquivo_003.Text, 1, InStr(i, txtNmArquivo_003.Text, "\", vbTextCompare))
                locNmArquivo = Mid(txtNmArquivo_003.Text, VB6Methods.Len6(locnmDir) + 1, VB6Methods.Len6(txtNmArquivo_003.Text))
                Exit For
            End If
        Next
        If locNmArquivo = "" Then
            locNmArquivo = txtNmArquivo_003.Text
        End If
        If Left(locNmArquivo, 1) = "." Or Left(locNmArquivo, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", vbCritical)
            supVoltaCampo(txtNmArquivo_003)
            Exit Sub
        End If
        If Trim(locnmDir) = "" Then locnmDir = VB6VariantMethods.CurDir6("")
        If Trim(locNmArquivo) = "" Then locNmArquivo = txtNmArquivo_003.Text
        supVoltaCampo(txtNmArquivo_003)
    End Sub

#End Region

#Region "Métodos de Enter"

    ''' <summary>
    ''' Default names per bank index: 0, 1, 2, 5, 6 and 7 each have a fixed name, while indexes 3
    ''' and 4 leave the field's current text in place. The chosen name is stored in locNmArquivo,
    ''' and any exception is passed to supTrataErro.
    ''' </summary>
    Public Sub txtNmArquivo_001_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If cboInBanco.ListIndex = 0 Then txtNmArquivo_001.Text = "BANESTAD.TXT"
            If cboInBanco.ListIndex = 1 Then txtNmArquivo_001.Text = "OBN600.TXT"
            If cboInBanco.ListIndex = 2 Then txtNmArquivo_001.Text = "CEF.TXT"
            If cboInBanco.ListIndex = 5 Then txtNmArquivo_001.Text = "BANESTES.TXT"
            If cboInBanco.ListIndex = 6 Then txtNmArquivo_001.Text = "BANCOOB.TXT"
            If cboInBanco.ListIndex = 7 Then txtNmArquivo_001.Text = "BANESTESOBM.TXT"
            locNmArquivo = txtNmArquivo_001.Text
            locIndexnmArquivo = 1
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same fixed defaults as field 1. Bank index 3 instead builds the name from the posting code
    ''' and the credit date.
    ''' </summary>
    Public Sub txtNmArquivo_002_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If cboInBanco.ListIndex = 0 Then txtNmArquivo_002.Text = "BANESTAD.TXT"
            If cboInBanco.ListIndex = 1 Then txtNmArquivo_002.Text = "OBN600.TXT"
            If cboInBanco.ListIndex = 2 Then txtNmArquivo_002.Text = "CEF.TXT"
            If cboInBanco.ListIndex = 5 Then txtNmArquivo_002.Text = "BANESTES.TXT"
            If cboInBanco.ListIndex = 6 Then txtNmArquivo_002.Text = "BANCOOB.TXT"
            If cboInBanco.ListIndex = 7 Then txtNmArquivo_002.Text = "BANESTESOBM.TXT"
            ' glbSQL is used only as a scratch buffer here. The three-digit code from the first
            ' three characters of txtcdLancamento is followed by the two-digit day and a
            ' Portuguese month abbreviation. For example, code "7" with a credit date on day 5 of
            ' March gives "007" & "05" & "MAR" = "00705MAR.TXT".
            If cboInBanco.ListIndex = 3 Then
                locData = mskDtCredito.FormattedText
                glbSQL = VB6Methods.Format6(Val(Mid(txtcdLancamento.Text, 1, 3)), "000", 0, 0) & VB6Methods.Format6(mskDtCredito.Text, "dd", 0, 0)
                ' CDate reads the masked text; an invalid date throws, and the Catch below sends
                ' the error to supTrataErro, leaving the name unchanged.
                If Month(CDate(mskDtCredito.Text)) = 1 Then
                    glbSQL = glbSQL & "JAN"
                ElseIf Month(CDate(mskDtCredito.Text)) = 2 Then
                    glbSQL = glbSQL & "FEV"
                ElseIf Month(CDate(mskDtCredito.Text)) = 3 Then
                    glbSQL = glbSQL & "MAR"
                ElseIf Month(CDate(mskDtCredito.Text)) = 4 Then
                    glbSQL = glbSQL & "ABR"
                ElseIf Month(CDate(mskDtCredito.Text)) = 5 Then
                    glbSQL = glbSQL & "MAI"
                ElseIf Month(CDate(mskDtCredito.Text)) = 6 Then
                    glbSQL = glbSQL & "JUN"
                ElseIf Month(CDate(mskDtCredito.Text)) = 7 Then
                    glbSQL = glbSQL & "JUL"
                ElseIf Month(CDate(mskDtCredito.Text)) = 8 Then
                    glbSQL = glbSQL & "AGO"
                ElseIf Month(CDate(mskDtCredito.Text)) = 9 Then
                    glbSQL = glbSQL & "SET"
                ElseIf Month(CDate(mskDtCredito.Text)) = 10 Then
                    glbSQL = glbSQL & "OUT"
                ElseIf Month(CDate(mskDtCredito.Text)) = 11 Then
                    glbSQL = glbSQL & "NOV"
                ElseIf Month(CDate(mskDtCredito.Text)) = 12 Then
                    glbSQL = glbSQL & "DEZ"
                End If
                txtNmArquivo_002.Text = glbSQL & ".TXT"
            End If
            locNmArquivo = txtNmArquivo_002.Text
            locIndexnmArquivo = 2
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same fixed defaults as field 1. When no bank default applies and the field is still empty,
    ''' the name is built from the agreement number.
    ''' </summary>
    Public Sub txtNmArquivo_003_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If cboInBanco.ListIndex = 0 Then txtNmArquivo_003.Text = "BANESTAD.TXT"
            If cboInBanco.ListIndex = 1 Then txtNmArquivo_003.Text = "OBN600.TXT"
            If cboInBanco.ListIndex = 2 Then txtNmArquivo_003.Text = "CEF.TXT"
            If cboInBanco.ListIndex = 5 Then txtNmArquivo_003.Text = "BANESTES.TXT"
            If cboInBanco.ListIndex = 6 Then txtNmArquivo_003.Text = "BANCOOB.TXT"
            If cboInBanco.ListIndex = 7 Then txtNmArquivo_003.Text = "BANESTESOBM.TXT"
            ' Val of the first four characters, padded to at least three digits: "12" gives
            ' "CSE012.TXT" and "1234" gives "CSE1234.TXT".
            If txtNmArquivo_003.Text = "" Then txtNmArquivo_003.Text = "CSE" & VB6Methods.Format6(Val(Mid(mskNrConvenioBandepe.Text, 1, 4)), "000", 0, 0) & ".TXT"
            locNmArquivo = txtNmArquivo_003.Text
            locIndexnmArquivo = 3
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Métodos de Leave"

    ''' <summary>
    ''' Validates field 1 on exit. On success it enables the Gera and Seleciona buttons and, unlike
    ''' fields 2 and 3, does not move focus elsewhere.
    ''' </summary>
    Public Sub txtNmArquivo_001_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Moving to the bank combo skips validation, so the user can change banks without being
        ' blocked by the current name.
        If MyBase.Form.ActiveControl6 Is cboInBanco Then Exit Sub
        If supValidaCampo(txtNmArquivo_001) = False Then
            Exit Sub
        End If
        ' Counts the characters after the first dot. "CEF.TXT" gives 7 − 4 = 3, which passes;
        ' "ARQ.TEXT" gives 8 − 4 = 4, which is rejected. With no dot InStr returns 0, so any name
        ' longer than three characters fails here.
        If VB6Methods.Len6(Trim(txtNmArquivo_001.Text)) - InStr(txtNmArquivo_001.Text, ".") > 3 Then
            supSMsgBox("Extensão do Arquivo inválida", vbExclamation)
            supVoltaCampo(txtNmArquivo_001)
            Exit Sub
        End If
        If Trim(txtNmArquivo_001.Text) = "" Then
            supSMsgBox("Nome do Arquivo inválido", vbExclamation)
            supVoltaCampo(txtNmArquivo_001)
            Exit Sub
        End If
        ' From here on, errors are not raised; opening for Input is used only as a probe, and
        ' Err.Number = 0 afterwards means the file exists.
        On Error Resume Next
        Err.Number = 0
        ' Takes a free file number and closes it first, so the probe starts on an unused channel.
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileClose6(locNumeroArquivo)
        VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_001.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' The user either agrees to replace the file, in which case it is closed and deleted with
        ' Kill, or declines, in which case focus returns to the field and the buttons stay as they
        ' were.
        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & Trim(txtNmArquivo_001.Text) & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Kill(Trim(txtNmArquivo_001.Text))
                VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_001.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Else
                supVoltaCampo(txtNmArquivo_001)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Exit Sub
            End If
        End If
        ' Reached when the file does not exist or was deleted; closes the probe channel before
        ' generation is enabled.
        VB6FileMethods.FileClose6(locNumeroArquivo)
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
    End Sub

    ''' <summary>
    ''' Same checks as field 1 for field 2; on success focus moves on to the posting code field,
    ''' which the index 3 name is built from.
    ''' </summary>
    Public Sub txtNmArquivo_002_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        If MyBase.Form.ActiveControl6 Is cboInBanco Then Exit Sub
        If supValidaCampo(txtNmArquivo_002) = False Then
            Exit Sub
        End If
        If VB6Methods.Len6(Trim(txtNmArquivo_002.Text)) - InStr(txtNmArquivo_002.Text, ".") > 3 Then
            supSMsgBox("Extensão do Arquivo inválida", vbExclamation)
            supVoltaCampo(txtNmArquivo_002)
            Exit Sub
        End If
        If Trim(txtNmArquivo_002.Text) = "" Then
            supSMsgBox("Nome do Arquivo inválido", vbExclamation)
            supVoltaCampo(txtNmArquivo_002)
            Exit Sub
        End If
        On Error Resume Next
        Err.Number = 0
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileClose6(locNumeroArquivo)
        VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_002.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & Trim(txtNmArquivo_002.Text) & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Kill(Trim(txtNmArquivo_002.Text))
                VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_002.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Else
                supVoltaCampo(txtNmArquivo_002)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Exit Sub
            End If
        End If
        VB6FileMethods.FileClose6(locNumeroArquivo)
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        supVoltaCampo(txtcdLancamento)
    End Sub

    ''' <summary>
    ''' Same checks as field 1 for field 3; on success focus moves to the agreement number field
    ''' used by its default name.
    ''' </summary>
    Public Sub txtNmArquivo_003_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        If MyBase.Form.ActiveControl6 Is cboInBanco Then Exit Sub
        If supValidaCampo(txtNmArquivo_003) = False Then
            Exit Sub
        End If
        If VB6Methods.Len6(Trim(txtNmArquivo_003.Text)) - InStr(txtNmArquivo_003.Text, ".") > 3 Then
            supSMsgBox("Extensão do Arquivo inválida", vbExclamation)
            supVoltaCampo(txtNmArquivo_003)
            Exit Sub
        End If
        If Trim(txtNmArquivo_003.Text) = "" Then
            supSMsgBox("Nome do Arquivo inválido", vbExclamation)
            supVoltaCampo(txtNmArquivo_003)
            Exit Sub
        End If
        On Error Resume Next
        Err.Number = 0
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileClose6(locNumeroArquivo)
        VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_003.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number = 0 Then
            If supFMsgBox("Arquivo: " & Trim(txtNmArquivo_003.Text) & " já existe. Deseja substituí-lo?", vbYesNo + vbQuestion, 0) = vbYes Then
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Kill(Trim(txtNmArquivo_003.Text))
                VB6FileMethods.FileOpen6(locNumeroArquivo, Trim(txtNmArquivo_003.Text), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Else
                supVoltaCampo(txtNmArquivo_003)
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Exit Sub
            End If
        End If
        VB6FileMethods.FileClose6(locNumeroArquivo)
        sbbButtonBar.Buttons("Gera").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = True
        supVoltaCampo(mskNrConvenioBandepe)
    End Sub

#End Region

End Class
