' Gives a dialog for entering a bulletin field number. Each control event is forwarded to a
' clrNavegaCampoBoletim controller, which receives the cancel button, masked field and OK button
' when it is first needed. The form's own code only positions the window and makes a Windows API
' call during load.
Imports SULibrary

Partial Public Class frmNavegaCampoBoletim
  Implements ISUFormControlado(Of clrNavegaCampoBoletim)

  Private glfControlador As clrNavegaCampoBoletim
  Public ReadOnly Property Controlador() As clrNavegaCampoBoletim Implements ISUFormControlado(Of clrNavegaCampoBoletim).Controlador
    Get
      ' The controller is built on first access, so every handler shares one instance.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property


  Public Function CriaAssociaControlador() As clrNavegaCampoBoletim Implements ISUFormControlado(Of clrNavegaCampoBoletim).CriaAssociaControlador
    ' The controller needs these control references before any forwarded event reaches it.
    Return New clrNavegaCampoBoletim(Me) With _
                               { _
                                  .cmdCancela = cmdCancela, _
                                  .msknrCampoBoletim = msknrCampoBoletim, _
                                  .cmdOK = cmdOK _
                               }
  End Function
  Private Sub cmdCancela_Click() Handles cmdCancela.Click

     Controlador.cmdCancela_Click()
  End Sub


  Private Sub msknrCampoBoletim_ButtonClick() Handles msknrCampoBoletim.ButtonClick

     Controlador.msknrCampoBoletim_ButtonClick()
  End Sub

  Private Sub cmdOK_Click() Handles cmdOK.Click

     Controlador.cmdOK_Click()
  End Sub
  Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

     Controlador.Form_KeyDown( KeyCode,  Shift)
  End Sub
  Private Sub Form_Load()
    Try
      ' This centres the form, e.g. screen height 600 and scale height 200 give Top = 200.
      Me.Top = (VBLibrary.VB6Methods.Screen6.Height - Me.ScaleHeight) / 2
      Me.Left = (VBLibrary.VB6Methods.Screen6.Width - Me.ScaleWidth) / 2

      ' This passes the form's handle, index -8 and glbParametro converted through Double to
      ' Integer.
      Dim giOldProc As Double = SetWindowLong(hWnd, -8, CInt(CDbl(glbParametro)))

    Catch ex As Exception
      ' After an error is handled here, the controller's Form_Load still runs.
      supTrataErro(Err, Nothing)
    End Try

     Controlador.Form_Load()

  End Sub
  Private Sub msknrCampoBoletim_Leave() Handles msknrCampoBoletim.Leave

     Controlador.msknrCampoBoletim_Leave()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub
End Class
