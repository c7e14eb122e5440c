' Gives a report screen for bulletin data with three check boxes and a button bar. Key, print,
' clear, load and paint events are all forwarded to one clrRelManBoletim controller. The
' controller is created on first use and given references to the four controls, so the form itself
' keeps no report state.
Imports SULibrary

Partial Public Class frmRelManBoletim
  Implements ISUFormControlado(Of clrRelManBoletim)

  ''' <summary>
  ''' This is set on first use of Controlador and reused afterwards.
  ''' </summary>
  Private glfControlador As clrRelManBoletim
  Public ReadOnly Property Controlador() As clrRelManBoletim Implements ISUFormControlado(Of clrRelManBoletim).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property


  Public Function CriaAssociaControlador() As clrRelManBoletim Implements ISUFormControlado(Of clrRelManBoletim).CriaAssociaControlador
    ' The controller works on these same control instances, not copies of their values.
    Return New clrRelManBoletim(Me) With _
                               { _
                                  .chkCampoBoletim = chkCampoBoletim, _
                                  .chkTabelasCampo = chkTabelasCampo, _
                                  .chkTiposCadastro = chkTiposCadastro, _
                                  .sbbButtonBar = sbbButtonBar _
                               }
  End Function
  ''' <summary>
  ''' KeyCode and Shift are ByRef, so changes the controller makes reach the caller.
  ''' </summary>
  Private Sub chkCampoBoletim_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkCampoBoletim.KeyDown

     Controlador.chkCampoBoletim_KeyDown( KeyCode,  Shift)
  End Sub


  Private Sub chkTabelasCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkTabelasCampo.KeyDown

     Controlador.chkTabelasCampo_KeyDown( KeyCode,  Shift)
  End Sub


  Private Sub chkTiposCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkTiposCadastro.KeyDown

     Controlador.chkTiposCadastro_KeyDown( KeyCode,  Shift)
  End Sub

  ''' <summary>
  ''' Printing and clearing come from the button bar's own Imprime and Limpa events.
  ''' </summary>
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

     Controlador.sbbButtonBar_Imprime()
  End Sub


  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

     Controlador.sbbButtonBar_Limpa()
  End Sub
  ''' <summary>
  ''' Load and paint run through Controlador, which creates the controller if it does not yet exist.
  ''' </summary>
  Private Sub Form_Load()

     Controlador.Form_Load()
  End Sub
  Private Sub Form_Paint()

     Controlador.Form_Paint()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub
End Class
