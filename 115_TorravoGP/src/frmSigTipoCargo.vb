' Keeps no logic of its own: the form builds a single clrSigTipoCargo controller on first use,
' gives it references to its own controls, and forwards each control and form event to the method
' of the same name on that controller. Because the controller is created lazily, whichever handler
' fires first, usually Form_Load, creates it.
Partial Class frmSigTipoCargo
    Implements SULibrary.ISUFormControlado(Of clrSigTipoCargo)

    Private glfControlador As clrSigTipoCargo
	Public ReadOnly Property Controlador() As clrSigTipoCargo Implements SULibrary.ISUFormControlado(Of clrSigTipoCargo).Controlador
		Get
			' Created only on the first read; later reads return the same instance.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property
	
	Public Function CriaAssociaControlador() As clrSigTipoCargo Implements SULibrary.ISUFormControlado(Of clrSigTipoCargo).CriaAssociaControlador
		
		' The control references are copied when the controller is built, so the controls must
		' already exist by the first read of Controlador.
		Return New clrSigTipoCargo(Me) With {.cmdAnterior = cmdAnterior, .mskcd = mskcd, .txtDs = txtDs, .sbbButtonBar = sbbButtonBar, .cmdPrimeiro = cmdPrimeiro, .cmdProximo = cmdProximo, .cmdUltimo = cmdUltimo}
	End Function

	''' <summary>
	''' Handlers take no parameters, so sender and event arguments are dropped and never reach the
	''' controller.
	''' </summary>
	Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
		Controlador.cmdAnterior_Click()
	End Sub

	Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
		Controlador.mskcd_ButtonClick()
	End Sub
	''' <summary>
	''' Exclui, Grava and Limpa are events of the button bar, forwarded unchanged.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
		Controlador.cmdPrimeiro_Click()
	End Sub
	Private Sub cmdProximo_Click() Handles cmdProximo.Click
		Controlador.cmdProximo_Click()
	End Sub
	Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
		Controlador.cmdUltimo_Click()
	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		Controlador.Form_Load()
	End Sub

	Private Sub Form_Paint() Handles MyBase.Paint
		Controlador.Form_Paint()
	End Sub
    ''' <summary>
    ''' The Leave events forward focus loss on the code and description fields.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave
        Controlador.mskcd_Leave()
    End Sub
    Private Sub txtDs_Leave() Handles txtDs.Leave
        Controlador.txtDs_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
