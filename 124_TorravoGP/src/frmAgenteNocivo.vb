' Forwards the form's events to a clrAgenteNocivo controller and exposes that controller through
' the Controlador property. The controller is built lazily on first access to Controlador and is
' given the form plus references to its masked edits, text boxes, navigation buttons and button
' bar, which it then works on directly. Each handler only calls the controller method of the same
' name, passing any ByRef arguments through. Controlador is read on every event, so whichever
' event fires first triggers creation, and every later event reuses the same cached instance.
Partial Class frmAgenteNocivo
   Implements SULibrary.ISUFormControlado(Of clrAgenteNocivo)

   ''' <summary>
   ''' Cached controller; stays Nothing until Controlador is first read, and after that it is never
   ''' replaced.
   ''' </summary>
   Private glfControlador As clrAgenteNocivo

   Public ReadOnly Property Controlador As clrAgenteNocivo Implements SULibrary.ISUFormControlado(Of clrAgenteNocivo).Controlador
      Get
         ' Lazy creation means one controller per form instance, as long as callers go through
         ' this property and not through CriaAssociaControlador directly.
         If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
         Controlador = glfControlador
      End Get
   End Property

   ''' <summary>
   ''' Each call builds a new controller without storing it, so calling this directly, rather than
   ''' through Controlador, gives an instance separate from the one the event handlers use.
   ''' </summary>
   Public Function CriaAssociaControlador() As clrAgenteNocivo Implements SULibrary.ISUFormControlado(Of clrAgenteNocivo).CriaAssociaControlador
      ' The initializer copies the form's current control references, so if this runs before the
      ' controls exist, the controller receives Nothing for them.
      CriaAssociaControlador = New clrAgenteNocivo(Me) With {
              .mskcdAgenteNocivo = mskcdAgenteNocivo,
              .cmdAgenteNocivoAnterior = cmdAgenteNocivoAnterior,
              .sbbButtonBar = sbbButtonBar,
              .mskcdVerbaInsalubridade = mskcdVerbaInsalubridade,
              .mskcdVerbaPericulosidade = mskcdVerbaPericulosidade,
              .mskGrauExpocicao = mskGrauExpocicao,
              .txtdsAgenteNocivo = txtdsAgenteNocivo,
              .txtpcPericulosidade = txtpcPericulosidade,
              .txtpcInsalubridade = txtpcInsalubridade,
              .txtPcSat = txtPcSat,
              .msknrAnosAposentHomem = msknrAnosAposentHomem,
              .msknrAnosAposentMulher = msknrAnosAposentMulher,
              .cmdPrimeiroAgenteNocivo = cmdPrimeiroAgenteNocivo,
              .cmdProximoAgenteNocivo = cmdProximoAgenteNocivo,
              .cmdUltimoAgenteNocivo = cmdUltimoAgenteNocivo
          }
   End Function

   ''' <summary>
   ''' Navigation and lookup-button handlers carry no logic of their own; behaviour lives entirely
   ''' in the controller.
   ''' </summary>
   Private Sub cmdAgenteNocivoAnterior_Click() Handles cmdAgenteNocivoAnterior.Click
      Controlador.cmdAgenteNocivoAnterior_Click()
   End Sub

   Private Sub mskcdAgenteNocivo_ButtonClick() Handles mskcdAgenteNocivo.ButtonClick
      Controlador.mskcdAgenteNocivo_ButtonClick()
   End Sub

   Private Sub mskcdVerbaInsalubridade_ButtonClick() Handles mskcdVerbaInsalubridade.ButtonClick
      Controlador.mskcdVerbaInsalubridade_ButtonClick()
   End Sub

   Private Sub mskcdVerbaPericulosidade_ButtonClick() Handles mskcdVerbaPericulosidade.ButtonClick
      Controlador.mskcdVerbaPericulosidade_ButtonClick()
   End Sub

   Private Sub mskGrauExpocicao_ButtonClick() Handles mskGrauExpocicao.ButtonClick
      Controlador.mskGrauExpocicao_ButtonClick()
   End Sub

   Private Sub mskGrauExpocicao_Leave() Handles mskGrauExpocicao.Leave
      Controlador.mskGrauExpocicao_Leave()
   End Sub
   ''' <summary>
   ''' Button bar actions (delete, save, print, clear) are each routed to the controller method with
   ''' the same name.
   ''' </summary>
   Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
      Controlador.sbbButtonBar_Exclui()
   End Sub
   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Controlador.sbbButtonBar_Grava()
   End Sub
   Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
      Controlador.sbbButtonBar_Imprime()
   End Sub
   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Controlador.sbbButtonBar_Limpa()
   End Sub
   Private Sub cmdPrimeiroAgenteNocivo_Click() Handles cmdPrimeiroAgenteNocivo.Click
      Controlador.cmdPrimeiroAgenteNocivo_Click()
   End Sub
   Private Sub cmdProximoAgenteNocivo_Click() Handles cmdProximoAgenteNocivo.Click
      Controlador.cmdProximoAgenteNocivo_Click()
   End Sub
   Private Sub cmdUltimoAgenteNocivo_Click() Handles cmdUltimoAgenteNocivo.Click
      Controlador.cmdUltimoAgenteNocivo_Click()
   End Sub
   Private Sub Form_Load()
      Controlador.Form_Load()
   End Sub
   ''' <summary>
   ''' Cancel is passed ByRef, so a value the controller assigns to it becomes visible to whoever
   ''' called this method.
   ''' </summary>
   Private Sub Form_Unload(ByRef Cancel As Short)
      Controlador.Form_Unload(Cancel)
   End Sub
   ''' <summary>
   ''' Leave handlers pass field exits to the controller, which receives no arguments and works from
   ''' the control references it holds.
   ''' </summary>
   Private Sub mskcdAgenteNocivo_Leave() Handles mskcdAgenteNocivo.Leave
      Controlador.mskcdAgenteNocivo_Leave()
   End Sub
   Private Sub mskcdVerbaInsalubridade_Leave() Handles mskcdVerbaInsalubridade.Leave
      Controlador.mskcdVerbaInsalubridade_Leave()
   End Sub
   Private Sub mskcdVerbaPericulosidade_Leave() Handles mskcdVerbaPericulosidade.Leave
      Controlador.mskcdVerbaPericulosidade_Leave()
   End Sub
   Private Sub msknrAnosAposentHomem_Leave() Handles msknrAnosAposentHomem.Leave
      Controlador.msknrAnosAposentHomem_Leave()
   End Sub
   Private Sub msknrAnosAposentMulher_Leave() Handles msknrAnosAposentMulher.Leave
      Controlador.msknrAnosAposentMulher_Leave()
   End Sub
   Private Sub txtdsAgenteNocivo_Leave() Handles txtdsAgenteNocivo.Leave
      Controlador.txtdsAgenteNocivo_Leave()
   End Sub
   Private Sub txtpcInsalubridade_Enter() Handles txtpcInsalubridade.Enter
      Controlador.txtpcInsalubridade_Enter()
   End Sub
   ''' <summary>
   ''' KeyCode and Shift are ByRef, so changes the controller makes to them flow back to this
   ''' handler's caller.
   ''' </summary>
   Private Sub txtpcInsalubridade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtpcInsalubridade.KeyDown
      Controlador.txtpcInsalubridade_KeyDown(KeyCode, Shift)
   End Sub
   Private Sub txtpcInsalubridade_Leave() Handles txtpcInsalubridade.Leave
      Controlador.txtpcInsalubridade_Leave()
   End Sub
   Private Sub txtpcPericulosidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtpcPericulosidade.KeyDown
      Controlador.txtpcPericulosidade_KeyDown(KeyCode, Shift)
   End Sub
   Private Sub txtpcPericulosidade_Leave() Handles txtpcPericulosidade.Leave
      Controlador.txtpcPericulosidade_Leave()
   End Sub
   ''' <summary>
   ''' Only the insalubridade and Sat fields forward Enter as well as KeyDown and Leave;
   ''' periculosidade forwards only KeyDown and Leave.
   ''' </summary>
   Private Sub txtPcSat_Enter() Handles txtPcSat.Enter
      Controlador.txtPcSat_Enter()
   End Sub
   Private Sub txtPcSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcSat.KeyDown
      Controlador.txtPcSat_KeyDown(KeyCode, Shift)
   End Sub
   Private Sub txtPcSat_Leave() Handles txtPcSat.Leave
      Controlador.txtPcSat_Leave()
   End Sub

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      ObjectIsInitializing = True
      InitializeComponent()
      ObjectIsInitializing = False
   End Sub
End Class
