' Shows a month calendar as a popup next to the control that was active on the screen's active
' form, and trades a date with the caller through shared globals. Form_Load places the popup and
' preselects the date from glbdtCalendario. A double-click writes the chosen date back to
' glbdtCalendario as dd/mm/yyyy text and unloads the form. Escape, on the form or on the calendar,
' unloads it and leaves glbdtCalendario unchanged.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SUControls

Partial Public Class frmCalendario
	Inherits frmBase
	Dim NumAno As Short
	Dim NumMes As Short
	Dim NumDia As Short
	Dim locDataCalendario As Object

	Private Declare Function ClientToScreen Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
		Try
			If KeyCode = System.Windows.Forms.Keys.Escape Then
				VB6Methods.Unload6(Me)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	Private Sub Form_Load() Handles MyBase.Load
		Try
			Dim X As POINTAPI
			
			'----- coloca o calendario próximo a posição do último
			mvMensal.Top = 1
			mvMensal.Left = 1
			Me.Height = mvMensal.Height
			Me.Width = mvMensal.Width
			
			Dim objObj As Object = TryCast(VB6Methods.Screen6.ActiveForm, VBLibrary.VB6Form)?.ActiveControl6
			
			If Not objObj Is Nothing Then
				If TypeOf objObj Is SUGrid Then
					' For a grid, the anchor is the bottom-right corner of the current cell. For
					' other controls it is the control's own width and height, which is its
					' bottom-right corner in its client coordinates. Both are converted to pixels
					' because ClientToScreen works in pixels.
					X.X = Me.ScaleX(CSng(objObj.CellRectLeft + objObj.CellRectWidth), Me.ScaleMode, VBRUN.ScaleModeConstants.vbPixels)
					X.Y = Me.ScaleY(CSng(objObj.CellRectTop + objObj.CellRectHeight), Me.ScaleMode, VBRUN.ScaleModeConstants.vbPixels)
				Else
					X.X = Me.ScaleX(CSng(objObj.Width), Me.ScaleMode, VBRUN.ScaleModeConstants.vbPixels)
					X.Y = Me.ScaleY(CSng(objObj.Height), Me.ScaleMode, VBRUN.ScaleModeConstants.vbPixels)
				End If
				' ClientToScreen rewrites X in place with screen pixel coordinates, relative to
				' the control's window.
				Call ClientToScreen(objObj.hWnd, X)
				
				glbLeftCalendario = Me.ScaleX(X.X, VBRUN.ScaleModeConstants.vbPixels, Me.ScaleMode)
				glbTopCalendario = Me.ScaleY(X.Y, VBRUN.ScaleModeConstants.vbPixels, Me.ScaleMode)
				
				' If the popup would run past the bottom of the screen, it is moved up by its own
				' height so it opens above the anchor point. The check at 70 does the same for the
				' right edge.
				If glbTopCalendario + mvMensal.Height > VB6Methods.Screen6.Height Then
					glbTopCalendario = glbTopCalendario - mvMensal.Height
				End If
				
				If glbLeftCalendario + mvMensal.Width > VB6Methods.Screen6.Width Then
					glbLeftCalendario = glbLeftCalendario - mvMensal.Width
				End If
			End If

			' When there is no active control, the position stored in glbTopCalendario and
			' glbLeftCalendario by an earlier opening is reused.
			Me.Top = glbTopCalendario
			Me.Left = glbLeftCalendario
			'------- pegando o valor do campo, caso haja
			If VB6Methods.IsDate6(glbdtCalendario) Then
				locDataCalendario = glbdtCalendario
			Else
				locDataCalendario = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)
			End If

			If Not VB6Methods.IsDate6(locDataCalendario) Then
				locDataCalendario = Now
			End If

			' Earlier years are clamped; for example, a date in 1700 is shown as 01/01/1753.
			If Year(locDataCalendario) < 1753 Then
				locDataCalendario = VB6Methods.Format6("01/01/1753", "dd/mm/yyyy", 0, 0)
			End If

			NumDia = Day(locDataCalendario)
			NumMes = Month(locDataCalendario)
			NumAno = Year(locDataCalendario)
			
			mvMensal.Value = CDate(locDataCalendario)
			mvMensal.Month = Month(CDate(locDataCalendario))
			mvMensal.Year = Year(CDate(locDataCalendario))
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mvMensal_DateDblClick(ByVal DateDblClicked As Date) Handles mvMensal.DateDblClick
		Try
			glbdtCalendario = VB6Methods.Format6(DateDblClicked, "dd/mm/yyyy", 0, 0)
			
			'----- Descarrega a form do calendario
			VB6Methods.Unload6(Me)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mvMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mvMensal.KeyDown
		Try
			If KeyCode = System.Windows.Forms.Keys.Escape Then
				VB6Methods.Unload6(Me)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
End Class
