' Forwards every button-bar, grid and form lifecycle event to a controller object, which does the
' real work. The controller is built lazily on first access through the Controlador property and
' is then reused by every later forward. When it is built, it receives references to the grid, the
' button bar and the warning panel, so it acts on this form's own control instances.
Partial Public Class frmEmpresaVTVerba
	Implements SULibrary.ISUFormControlado(Of clrEmpresaVTVerba)

	Public ReadOnly Property Controlador As clrEmpresaVTVerba Implements SULibrary.ISUFormControlado(Of clrEmpresaVTVerba).Controlador
		Get
			' Only the first access builds a controller; calling CriaAssociaControlador directly
			' returns a new instance that is not stored in glfControlador.
			If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador
			Return glfControlador
		End Get
	End Property
	Private glfControlador As clrEmpresaVTVerba = Nothing

	Public Function CriaAssociaControlador() As clrEmpresaVTVerba Implements SULibrary.ISUFormControlado(Of clrEmpresaVTVerba).CriaAssociaControlador
		CriaAssociaControlador = New clrEmpresaVTVerba(Me)

		CriaAssociaControlador.trgEmpresa = trgEmpresa
		CriaAssociaControlador.sbbButtonBar = sbbButtonBar
		CriaAssociaControlador.pnlAviso = pnlAviso
	End Function

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()

		Me.ObjectIsInitializing = True

		Me.InitializeComponent()

		Me.ObjectIsInitializing = False

	End Sub

#Region "Eventos do Formulário"

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		Controlador.sbbButtonBar_Imprime()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	''' <summary>
	''' Cancel is passed ByRef, so a value the controller sets reaches this method's caller.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		Controlador.Form_Unload(Cancel)
	End Sub

	Private Sub trgEmpresa_CellChange() Handles trgEmpresa.CellChange
		Controlador.trgEmpresa_CellChange()
	End Sub

	Private Sub trgEmpresa_Click() Handles trgEmpresa.Click
		Controlador.trgEmpresa_Click()
	End Sub

	Private Sub trgEmpresa_ButtonClick() Handles trgEmpresa.ButtonClick
		Controlador.trgEmpresa_ButtonClick()
	End Sub

	Private Sub trgEmpresa_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
		Controlador.trgEmpresa_Fetch(Row, col, Value)
	End Sub

	Private Sub trgEmpresa_Enter() Handles trgEmpresa.Enter
		Controlador.trgEmpresa_Enter()
	End Sub

	''' <summary>
	''' Value and Cancel are ByRef, so the controller can change the cell text or reject the edit
	''' for the caller.
	''' </summary>
	Private Sub trgEmpresa_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		Controlador.trgEmpresa_CellValidate(Row, col, Value, Cancel)
	End Sub

#End Region

End Class
