''' <summary>
''' Holds the controls for editing a calculation incidence and forwards each control event to one
''' controller object, keeping no logic of its own. The controller is built lazily the first time
''' Controlador is read. At that point it receives the form plus references to the lists, labels,
''' checkboxes, masked fields, navigation buttons and button bar. Every event handler goes through
''' Controlador, so the first event to fire creates the controller and all later events reach that
''' same instance. ByRef arguments such as key codes, mouse buttons, coordinates, drag sources and
''' Cancel are handed on as received.
''' </summary>
Public Class frmIncidenciaCalculo
	Implements SULibrary.ISUFormControlado(Of clrIncidenciaCalculo)
	' Assinatura do Controlador do Formulário
	Private glfControlador As clrIncidenciaCalculo
	''' <summary>
	''' Returns the controller cached in glfControlador, creating it on first access. Calling
	''' CriaAssociaControlador directly builds a new controller that is not stored here, so the
	''' form's events would keep going to the cached one.
	''' </summary>
	Public ReadOnly Property Controlador As clrIncidenciaCalculo Implements SULibrary.ISUFormControlado(Of clrIncidenciaCalculo).Controlador
		Get
			' The Nothing check means CriaAssociaControlador runs once per form instance through
			' this property, however many events fire.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	' Cria o relacionamento entre o formulário e o controlador, associando os controles
	Public Function CriaAssociaControlador() As clrIncidenciaCalculo Implements ISUFormControlado(Of clrIncidenciaCalculo).CriaAssociaControlador
		' The object initializer copies each control reference into a controller member right
		' after the constructor runs, so the constructor itself cannot rely on these members yet.
		' A control added to the form that the controller needs must also be listed here, or its
		' member stays unassigned.
		Return New clrIncidenciaCalculo(Me) With {.lstVerbaIncidenciaPositivo = lstVerbaIncidenciaPositivo, .lstVerbaIncidenciaNegativo = lstVerbaIncidenciaNegativo, .lstIncidencia = lstIncidencia, .lblVerbasDesprezar = lblVerbasDesprezar, .lstVerbaDesprezarRetificacao = lstVerbaDesprezarRetificacao, .lblPositivo = lblPositivo, .lblNegativo = lblNegativo, .lblIncidencia = lblIncidencia, .cboValor = cboValor, .chkinAvosProporcional13 = chkinAvosProporcional13, .pnlAviso = pnlAviso, .mskcdIncidenciaCalculo = mskcdIncidenciaCalculo, .sbbButtonBar = sbbButtonBar, .chkinGravaFicha = chkinGravaFicha, .chkinValorPessoa = chkinValorPessoa, .chkRetificacao = chkRetificacao, .chkRetificacaoMovComplementar = chkRetificacaoMovComplementar, .mskcdVerba = mskcdVerba, .txtdsIncidenciaCalculo = txtdsIncidenciaCalculo, .cboSituacaoNegativo = cboSituacaoNegativo, .cmdIncidenciaCalculoAnterior = cmdIncidenciaCalculoAnterior, .Label5 = Label5, .cmdPrimeiroIncidenciaCalculo = cmdPrimeiroIncidenciaCalculo, .cmdProximoIncidenciaCalculo = cmdProximoIncidenciaCalculo, .cmdUltimoIncidenciaCalculo = cmdUltimoIncidenciaCalculo}
	End Function

	' Eventos do Formulário
	Private Sub cboValor_Leave() Handles cboValor.Leave
		' Leave handlers fire when focus moves off a control, which lets the controller act on a
		' finished entry rather than on each keystroke.
		Controlador.cboValor_Leave()
	End Sub
	Private Sub chkinAvosProporcional13_Leave() Handles chkinAvosProporcional13.Leave
		Controlador.chkinAvosProporcional13_Leave()
	End Sub
	Private Sub chkinGravaFicha_Leave() Handles chkinGravaFicha.Leave
		Controlador.chkinGravaFicha_Leave()
	End Sub
	Private Sub chkinValorPessoa_Leave() Handles chkinValorPessoa.Leave
		Controlador.chkinValorPessoa_Leave()
	End Sub
	Private Sub chkRetificacao_Leave() Handles chkRetificacao.Leave
		Controlador.chkRetificacao_Leave()
	End Sub
	''' <summary>
	''' chkRetificacao forwards both Click and Leave, so the controller can react to the toggle at
	''' once and again when focus leaves.
	''' </summary>
	Private Sub chkRetificacao_Click() Handles chkRetificacao.Click
		Controlador.chkRetificacao_Click()
	End Sub
	Private Sub chkRetificacaoMovComplementar_Click() Handles chkRetificacaoMovComplementar.Click
		Controlador.chkRetificacaoMovComplementar_Click()
	End Sub
	''' <summary>
	''' ButtonClick comes from the masked field's own button, separate from typing in the field,
	''' which is handled on Leave.
	''' </summary>
	Private Sub mskcdIncidenciaCalculo_ButtonClick() Handles mskcdIncidenciaCalculo.ButtonClick
		Controlador.mskcdIncidenciaCalculo_ButtonClick()
	End Sub
	Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
		Controlador.mskcdVerba_ButtonClick()
	End Sub
	''' <summary>
	''' KeyCode and Shift are ByRef and passed on as received, so any change the controller makes to
	''' them can reach the control's key handling.
	''' </summary>
	Private Sub mskcdVerba_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdVerba.KeyDown
		Controlador.mskcdVerba_KeyDown(KeyCode, Shift)
	End Sub
	''' <summary>
	''' Delete, save, print and clear on the button bar are all handled by the controller. The form
	''' only relays which action was chosen.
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
	''' <summary>
	''' The four navigation buttons (first, previous, next, last) each map to their own controller
	''' method rather than to one shared handler.
	''' </summary>
	Private Sub cmdIncidenciaCalculoAnterior_Click() Handles cmdIncidenciaCalculoAnterior.Click
		Controlador.cmdIncidenciaCalculoAnterior_Click()
	End Sub
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub
	Private Sub cmdPrimeiroIncidenciaCalculo_Click() Handles cmdPrimeiroIncidenciaCalculo.Click
		Controlador.cmdPrimeiroIncidenciaCalculo_Click()
	End Sub
	Private Sub cmdProximoIncidenciaCalculo_Click() Handles cmdProximoIncidenciaCalculo.Click
		Controlador.cmdProximoIncidenciaCalculo_Click()
	End Sub
	Private Sub cmdUltimoIncidenciaCalculo_Click() Handles cmdUltimoIncidenciaCalculo.Click
		Controlador.cmdUltimoIncidenciaCalculo_Click()
	End Sub
	''' <summary>
	''' Form_Load and Form_Unload carry no Handles clause, unlike the other handlers. They run only
	''' where something calls them by name.
	''' </summary>
	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub
	''' <summary>
	''' Cancel is ByRef and passed on as received, so a value the controller sets can reach the
	''' caller that decides whether unloading goes ahead.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		Controlador.Form_Unload(Cancel)
	End Sub
	Private Sub lstIncidencia_Click() Handles lstIncidencia.Click
		Controlador.lstIncidencia_Click()
	End Sub
	Private Sub lstIncidencia_DblClick() Handles lstIncidencia.DblClick
		Controlador.lstIncidencia_DblClick()
	End Sub
	''' <summary>
	''' Source is the control being dragged. The lists forward MouseDown, MouseMove and MouseUp,
	''' which lets the controller start a drag from one list and receive the drop on another.
	''' </summary>
	Private Sub lstIncidencia_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.DragDrop
		Controlador.lstIncidencia_DragDrop(Source, x, Y)
	End Sub
	Private Sub lstIncidencia_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstIncidencia.KeyUp
		Controlador.lstIncidencia_KeyUp(KeyCode, Shift)
	End Sub
	Private Sub lstIncidencia_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseDown
		Controlador.lstIncidencia_MouseDown(Button, Shift, x, Y)
	End Sub
	Private Sub lstIncidencia_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseMove
		Controlador.lstIncidencia_MouseMove(Button, Shift, x, Y)
	End Sub
	Private Sub lstIncidencia_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseUp
		Controlador.lstIncidencia_MouseUp(Button, Shift, x, Y)
	End Sub
	''' <summary>
	''' The negative-verba list receives the same set of events as the positive list: click, double
	''' click, drag-drop, key-up and the three mouse events.
	''' </summary>
	Private Sub lstVerbaIncidenciaNegativo_Click() Handles lstVerbaIncidenciaNegativo.Click
		Controlador.lstVerbaIncidenciaNegativo_Click()
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_DblClick() Handles lstVerbaIncidenciaNegativo.DblClick
		Controlador.lstVerbaIncidenciaNegativo_DblClick()
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.DragDrop
		Controlador.lstVerbaIncidenciaNegativo_DragDrop(Source, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstVerbaIncidenciaNegativo.KeyUp
		Controlador.lstVerbaIncidenciaNegativo_KeyUp(KeyCode, Shift)
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseDown
		Controlador.lstVerbaIncidenciaNegativo_MouseDown(Button, Shift, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseMove
		Controlador.lstVerbaIncidenciaNegativo_MouseMove(Button, Shift, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaNegativo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaNegativo.MouseUp
		Controlador.lstVerbaIncidenciaNegativo_MouseUp(Button, Shift, x, Y)
	End Sub
	''' <summary>
	''' This list forwards only DblClick, DragDrop and KeyUp. It can receive drops, but this form
	''' relays no mouse events from it for starting a drag.
	''' </summary>
	Private Sub lstVerbaDesprezarRetificacao_DblClick() Handles lstVerbaDesprezarRetificacao.DblClick
		Controlador.lstVerbaDesprezarRetificacao_DblClick()
	End Sub
	Private Sub lstVerbaDesprezarRetificacao_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstVerbaDesprezarRetificacao.DragDrop
		Controlador.lstVerbaDesprezarRetificacao_DragDrop(Source, x, Y)
	End Sub
	Private Sub lstVerbaDesprezarRetificacao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstVerbaDesprezarRetificacao.KeyUp
		Controlador.lstVerbaDesprezarRetificacao_KeyUp(KeyCode, Shift)
	End Sub
	''' <summary>
	''' Positive-verba events mirror the negative list, each going to its own controller method.
	''' </summary>
	Private Sub lstVerbaIncidenciaPositivo_Click() Handles lstVerbaIncidenciaPositivo.Click
		Controlador.lstVerbaIncidenciaPositivo_Click()
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_DblClick() Handles lstVerbaIncidenciaPositivo.DblClick
		Controlador.lstVerbaIncidenciaPositivo_DblClick()
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.DragDrop
		Controlador.lstVerbaIncidenciaPositivo_DragDrop(Source, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstVerbaIncidenciaPositivo.KeyUp
		Controlador.lstVerbaIncidenciaPositivo_KeyUp(KeyCode, Shift)
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseDown
		Controlador.lstVerbaIncidenciaPositivo_MouseDown(Button, Shift, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseMove
		Controlador.lstVerbaIncidenciaPositivo_MouseMove(Button, Shift, x, Y)
	End Sub
	Private Sub lstVerbaIncidenciaPositivo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstVerbaIncidenciaPositivo.MouseUp
		Controlador.lstVerbaIncidenciaPositivo_MouseUp(Button, Shift, x, Y)
	End Sub
	''' <summary>
	''' These Leave handlers finish the relay for the two masked code fields and the description
	''' text box. The controller reads their values only after focus has left them.
	''' </summary>
	Private Sub MskCdIncidenciaCalculo_Leave() Handles mskcdIncidenciaCalculo.Leave
		Controlador.MskCdIncidenciaCalculo_Leave()
	End Sub
	Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
		Controlador.mskCdVerba_Leave()
	End Sub
	Private Sub txtdsIncidenciaCalculo_Leave() Handles txtdsIncidenciaCalculo.Leave
		' The call has no parentheses, which Visual Basic allows for a Sub with no arguments. It
		' behaves the same as the other forwarding calls.
		Controlador.txtdsIncidenciaCalculo_Leave
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
End Class
