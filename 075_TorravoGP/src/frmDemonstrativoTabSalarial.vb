''' <summary>
''' A form that holds no logic of its own and passes its load, resize, field and button-bar events
''' to a clrDemonstrativoTabSalarial controller. The controller is created on first access to
''' Controlador, receiving the form and its two masked code fields and button bar, so every handler
''' shares one instance.
''' </summary>
Public Class frmDemonstrativoTabSalarial
    Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrDemonstrativoTabSalarial)

	Dim glfControlador As clrDemonstrativoTabSalarial

	Public ReadOnly Property Controlador() As clrDemonstrativoTabSalarial Implements SULibrary.ISUFormControlado(Of clrDemonstrativoTabSalarial).Controlador
		Get
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If
			Return glfControlador
		End Get
	End Property

	Public Function CriaAssociaControlador() As clrDemonstrativoTabSalarial Implements SULibrary.ISUFormControlado(Of clrDemonstrativoTabSalarial).CriaAssociaControlador
		' The With initializer sets these members after the constructor returns, so the
		' constructor itself cannot rely on them being set.
		Return New clrDemonstrativoTabSalarial(Me) With { _
			.mskcdEstruturaSalarial = Me.mskcdEstruturaSalarial, _
			.mskcdGrupoFaixaSalarial = Me.mskcdGrupoFaixaSalarial, _
			.sbbButtonBar = Me.sbbButtonBar _
		}
	End Function



		''' <summary>
		''' Resize may be raised before Load, so whichever handler runs first creates the controller
		''' through the getter.
		''' </summary>
		Private Sub Form_Resize() Handles Me.Resize
			Me.Controlador.Form_Resize()
		End Sub

		Private Sub mskcdEstruturaSalarial_ButtonClick() Handles mskcdEstruturaSalarial.ButtonClick
			Me.Controlador.mskcdEstruturaSalarial_ButtonClick()
		End Sub

		Private Sub mskcdEstruturaSalarial_Leave() Handles mskcdEstruturaSalarial.Leave
			Me.Controlador.mskcdEstruturaSalarial_Leave()
		End Sub

		Private Sub mskcdGrupoFaixaSalarial_ButtonClick() Handles mskcdGrupoFaixaSalarial.ButtonClick
			Me.Controlador.mskcdGrupoFaixaSalarial_ButtonClick()
		End Sub

		Private Sub mskcdGrupoFaixaSalarial_Leave() Handles mskcdGrupoFaixaSalarial.Leave
			Me.Controlador.mskcdGrupoFaixaSalarial_Leave()
		End Sub

		''' <summary>
		''' The button bar's other actions arrive as a string, which is passed unchanged for the
		''' controller to interpret.
		''' </summary>
		Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
			Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
		End Sub

		Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
			Me.Controlador.sbbButtonBar_Imprime()
		End Sub

		Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
			Me.Controlador.sbbButtonBar_Limpa()
		End Sub

		Private Sub Form_Load() Handles Me.Load
			Me.Controlador.Form_Load()
		End Sub

		<System.Diagnostics.DebuggerNonUserCode()> _
		Protected Overrides Sub InitializeComponents()
			MyBase.ObjectIsInitializing = True
			InitializeComponent()
			MyBase.ObjectIsInitializing = False
		End Sub


End Class
