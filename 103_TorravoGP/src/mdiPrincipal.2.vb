' Main-form button handlers: the calculator and calendar handlers bring an open window with the
' matching caption to the front, or otherwise start the executable, and the exit handler unloads
' the form; each handler passes exceptions to supTrataErro.
Partial Friend Class mdiPrincipal
  Inherits SUControls.SUMdiForm

#Region "Métodos Privados"

  Private Sub cmdCalculadora_Click()

    Dim Cls As String
    Dim Caption As String
    Dim result As Integer

    Try

      Cls = vbNullString
      Caption = "Calculadora"

      ' The lookup passes no class name, so it matches on the caption alone.
      result = FindWindow(Cls, Caption)

      If (result > 0) Then

        VBLibrary.VB6Methods.AppActivate6("Calculadora", False)

        Exit Sub

      End If

      ' Dir6 returns an empty string for a missing file, so the Windows folder is tried first,
      ' then the system folder, and the message appears only when neither has Calc.exe.
      If VBLibrary.VB6Methods.Dir6(glbDiretorioWindows & "\Calc.exe", FileAttribute.Normal) <> "" Then
        Call Shell(glbDiretorioWindows & "\Calc.exe", AppWinStyle.NormalFocus)
      ElseIf VBLibrary.VB6Methods.Dir6(glbDiretorioSystem & "\Calc.exe", FileAttribute.Normal) <> "" Then
        Call Shell(glbDiretorioSystem & "\Calc.exe", AppWinStyle.NormalFocus)
      Else
        supSMsgBox("Não foi encontrado o utilitário Calc.exe", vbCritical)
      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Private Sub cmdCalendario_Click()

    Dim Cls As String
    Dim Caption As String
    Dim result As Integer
    Dim objRet As Object

    Try

      Cls = CStr(0)
      Caption = "Calendário"

      result = FindWindow(Cls, Caption)

      If (result <> 0) Then

        VBLibrary.VB6Methods.AppActivate6("Calendário", False)

        Exit Sub

      End If

      ' A development marker on the command line switches the launch to a fixed development path
      ' instead of the application folder.
      If InStr(Command(), "#DESENVOLVIMENTO#") > 0 Then

        objRet = supExecutaShell("c:\gpvb\Calendar.exe", AppWinStyle.NormalFocus)

      Else

        objRet = supExecutaShell(VBLibrary.VB6Methods.App6.Path & "\Calendar.exe", AppWinStyle.NormalFocus)

      End If

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

  Private Sub cmdSaida_Click()

    Try

      Call VBLibrary.VB6Methods.Unload6(Me)

    Catch ex As Exception

      supTrataErro(Err(), Nothing)

    End Try

  End Sub

#End Region

End Class
