' Gives a data-entry form with three grids, a button bar, a competence date field and a tab
' control, and hands all of its behaviour to a separate controller object. The controller is
' created on first use of the Controlador property, receiving the form itself and references to
' those controls. Each event handler below only forwards its arguments to the matching controller
' method, so any logic change belongs in the controller, not here.
#Region " Imports "

Imports VB = Microsoft.VisualBasic


#End Region

Partial Public Class frmParametrizacaoVerbasT
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrParametrizacaoVerbasT)

#Region " Construtor "

	''' <summary>
	''' The constructor goes through the InitializeComponents override so that ObjectIsInitializing
	''' stays True while the designer-built controls are being set up and becomes False afterwards.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and is then reused for
    ''' the life of the form.
    ''' </summary>
    Private glfControlador As clrParametrizacaoVerbasT
	Public ReadOnly Property Controlador() As clrParametrizacaoVerbasT Implements SULibrary.ISUFormControlado(Of clrParametrizacaoVerbasT).Controlador
		Get

			' Lazy creation means whichever event fires first, such as Load or Paint, builds the
			' controller; the control references it copies are only valid once InitializeComponent
			' has run.
			If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
			Controlador = glfControlador
		End Get
	End Property

	''' <summary>
	''' Each call builds a new controller bound to this form and these controls; a direct call
	''' returns a separate instance that is not stored in glfControlador, so handlers keep using the
	''' cached one.
	''' </summary>
	Public Function CriaAssociaControlador() As clrParametrizacaoVerbasT Implements SULibrary.ISUFormControlado(Of clrParametrizacaoVerbasT).CriaAssociaControlador
		Return New clrParametrizacaoVerbasT(Me) With {.TrueGrid1 = Me.TrueGrid1,
													  .TrueGrid2 = Me.TrueGrid2,
													  .TrueGrid3 = Me.TrueGrid3,
													  .sbbButtonBar = Me.sbbButtonBar,
													  .mskDtCompetencia = Me.mskDtCompetencia,
													  .tab1 = Me.tab1}

	End Function

#End Region

#Region " Métodos Friend "

	Private Sub Form_Paint() Handles Me.Paint
		Controlador.Form_Paint()
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	Private Sub Form_Load() Handles Me.Load
		Controlador.Form_Load()
	End Sub

	Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
		Controlador.mskDtCompetencia_ButtonClick()
	End Sub

	Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave
		Controlador.mskDtCompetencia_Leave()
	End Sub

	''' <summary>
	''' PreviousTab is passed by reference, so a value the controller assigns to it reaches the tab
	''' control's event.
	''' </summary>
	Private Sub tab1_Click(ByRef PreviousTab As Short) Handles tab1.Click
		Controlador.tab1_Click(PreviousTab)
	End Sub

	Private Sub TrueGrid2_ButtonClick() Handles TrueGrid2.ButtonClick
		Controlador.TrueGrid2_ButtonClick()
	End Sub

	''' <summary>
	''' Value is passed by reference, so the text the controller puts into it for the given Row and
	''' col is what TrueGrid2 receives back.
	''' </summary>
	Private Sub TrueGrid2_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrueGrid2.Fetch
		Controlador.TrueGrid2_Fetch(Row, col, Value)
	End Sub

	Private Sub TrueGrid2_Enter() Handles TrueGrid2.Enter
		Controlador.TrueGrid2_Enter()
	End Sub

	Private Sub TrueGrid2_RowInsert(ByVal Row As Integer) Handles TrueGrid2.RowInsert
		Controlador.TrueGrid2_RowInsert(Row)
	End Sub

	Private Sub TrueGrid2_RowDelete(ByVal Row As Integer) Handles TrueGrid2.RowDelete
		Controlador.TrueGrid2_RowDelete(Row)
	End Sub

	Private Sub TrueGrid2_Leave() Handles TrueGrid2.Leave
		Controlador.TrueGrid2_Leave()
	End Sub

	''' <summary>
	''' Value and Cancel go through by reference, so a controller that edits the value or sets
	''' Cancel to True changes the outcome of the cell validation in TrueGrid2.
	''' </summary>
	Private Sub TrueGrid2_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrueGrid2.CellValidate
		Controlador.TrueGrid2_CellValidate(Row, col, Value, Cancel)
	End Sub

	Private Sub TrueGrid3_ButtonClick() Handles TrueGrid3.ButtonClick
		Controlador.TrueGrid3_ButtonClick()
	End Sub

	''' <summary>
	''' Same by-reference pattern as the TrueGrid2 Fetch handler, applied to TrueGrid3.
	''' </summary>
	Private Sub TrueGrid3_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrueGrid3.Fetch
		Controlador.TrueGrid3_Fetch(Row, col, Value)
	End Sub

	Private Sub TrueGrid3_Enter() Handles TrueGrid3.Enter
		Controlador.TrueGrid3_Enter()
	End Sub

	Private Sub TrueGrid3_RowInsert(ByVal Row As Integer) Handles TrueGrid3.RowInsert
		Controlador.TrueGrid3_RowInsert(Row)
	End Sub

	Private Sub TrueGrid3_RowDelete(ByVal Row As Integer) Handles TrueGrid3.RowDelete
		Controlador.TrueGrid3_RowDelete(Row)
	End Sub

	Private Sub TrueGrid3_Leave() Handles TrueGrid3.Leave
		Controlador.TrueGrid3_Leave()
	End Sub

	Private Sub TrueGrid3_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrueGrid3.CellValidate
		Controlador.TrueGrid3_CellValidate(Row, col, Value, Cancel)
	End Sub

	Private Sub TrueGrid1_ButtonClick() Handles TrueGrid1.ButtonClick
		Controlador.TrueGrid1_ButtonClick()
	End Sub

	Private Sub TrueGrid1_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrueGrid1.Fetch
		Controlador.TrueGrid1_Fetch(Row, col, Value)
	End Sub

	Private Sub TrueGrid1_Enter() Handles TrueGrid1.Enter
		Controlador.TrueGrid1_Enter()
	End Sub

	Private Sub TrueGrid1_RowInsert(ByVal Row As Integer) Handles TrueGrid1.RowInsert
		Controlador.TrueGrid1_RowInsert(Row)
	End Sub

	Private Sub TrueGrid1_RowDelete(ByVal Row As Integer) Handles TrueGrid1.RowDelete
		Controlador.TrueGrid1_RowDelete(Row)
	End Sub

	Private Sub TrueGrid1_Leave() Handles TrueGrid1.Leave
		Controlador.TrueGrid1_Leave()
	End Sub

	''' <summary>
	''' As for the other grids, the controller's changes to Value or Cancel are returned to
	''' TrueGrid1 by reference.
	''' </summary>
	Private Sub TrueGrid1_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrueGrid1.CellValidate
		Controlador.TrueGrid1_CellValidate(Row, col, Value, Cancel)
	End Sub

#End Region

End Class
