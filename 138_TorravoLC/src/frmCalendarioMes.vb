' Shows a month calendar as a small popup beside the focused control and returns the chosen day
' through the shared glbDtCalendario value. On load the form sizes itself to the calendar, takes
' its screen position from the active control or the current grid cell, and opens on the date in
' glbDtCalendario, or on today when that is not a date. Double-clicking a day stores it and closes
' the form, while Escape closes it and leaves glbDtCalendario unchanged.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports VBLibrary.VB6Methods
Partial Public Class frmCalendarioMes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Converts a point from a window's client coordinates to screen coordinates, both in pixels,
    ''' so the point is built in pixel units first.
    ''' </summary>
    Private Declare Function ClientToScreen Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer

    Private NumAno As Short
    Private NumMes As Short
    Private NumDia As Short
    Private locDataCalendario As Object

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Key code 27 is Escape, which closes the form without storing a date.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        If KeyCode = 27 Then Unload6(Me)
    End Sub

    Private Sub Form_Load()
        mvMensal.Top = 1
        mvMensal.Left = 1

        Me.Height = mvMensal.Height
        Me.Width = mvMensal.Width

        ' With no active control, the form keeps the last glbTopCalendario and glbLeftCalendario
        ' position.
        If (Screen6.ActiveControl Is Nothing) = False Then
            Dim locPosControle As POINTAPI
            ' A grid anchors the popup at the bottom-right corner of its current cell, and any
            ' other control at its own bottom-right corner; ScaleMode 3 means pixels.
            If TypeOf (Screen6.ActiveControl) Is SUControls.SUGrid Then
                locPosControle.X = Me.ScaleX(CType(CType(Screen6.ActiveControl, Object).CellRectLeft + CType(Screen6.ActiveControl, Object).CellRectWidth, Single), Me.ScaleMode, 3)
                locPosControle.Y = Me.ScaleY(CType(CType(Screen6.ActiveControl, Object).CellRectTop + CType(Screen6.ActiveControl, Object).CellRectHeight, Single), Me.ScaleMode, 3)
            Else
                locPosControle.X = Me.ScaleX(CType(CType(Screen6.ActiveControl, Object).Width, Single), Me.ScaleMode, 3)
                locPosControle.Y = Me.ScaleY(CType(CType(Screen6.ActiveControl, Object).Height, Single), Me.ScaleMode, 3)
            End If
            ClientToScreen(CType(Screen6.ActiveControl, Object).hwnd, locPosControle)
            glbLeftCalendario = CType(Me.ScaleX(CType(locPosControle.X, Single), 3, Me.ScaleMode), Integer)
            glbTopCalendario = CType(Me.ScaleY(CType(locPosControle.Y, Single), 3, Me.ScaleMode), Integer)
            ' When the popup would run past the screen edge, it moves above or to the left of the
            ' anchor. For example, a top of 9000 with a 2500-high calendar on a 10000-high screen
            ' becomes 6500.
            If ((glbTopCalendario + mvMensal.Height) > Screen6.Height) Then
                glbTopCalendario = glbTopCalendario - mvMensal.Height
            End If
            If ((glbLeftCalendario + mvMensal.Width) > Screen6.Width) Then
                glbLeftCalendario = glbLeftCalendario - mvMensal.Width
            End If
        End If
        Me.Top = glbTopCalendario
        Me.Left = glbLeftCalendario
        If IsDate6(glbDtCalendario) Then
            locDataCalendario = CType(glbDtCalendario, Object)
        Else
            locDataCalendario = Format6(Now, "dd/mm/yyyy", 0, 0)
        End If
        ' Dates before 1753 open the calendar on 01/01/1753 instead.
        If Year(CType(locDataCalendario, DateTime)) < 1753 Then
            locDataCalendario = Format6("01/01/1753", "dd/mm/yyyy", 0, 0)
        End If
        If locDataCalendario = "0" Then
            locDataCalendario = Now
        End If
        NumDia = CType(DateAndTime.Day(CType(locDataCalendario, DateTime)), Short)
        NumMes = CType(Month(CType(locDataCalendario, DateTime)), Short)
        NumAno = CType(Year(CType(locDataCalendario, DateTime)), Short)

        mvMensal.Value = CType(locDataCalendario, DateTime)
        mvMensal.Month = CType(Month(CType(locDataCalendario, DateTime)), VBLibrary.MSComCtl2.MonthConstants)
        mvMensal.Year = CType(Year(CType(locDataCalendario, DateTime)), Short)
    End Sub

    Private Sub mvMensal_DateDblClick(ByVal DateDblClicked As Date) Handles mvMensal.DateDblClick
        ' glbDtCalendario is the form's only output and is written only here, as a dd/mm/yyyy
        ' string.
        glbDtCalendario = Format6(CType(DateDblClicked, Object), "dd/mm/yyyy", 0, 0)
        Unload6(Me)
    End Sub

    Private Sub mvMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mvMensal.KeyDown
        If KeyCode = 27 Then Unload6(Me)
    End Sub
End Class
