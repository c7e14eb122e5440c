Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The framework's data control (a VB6 Data control over VB6Data) with the designers'
''' extras: Align docks it, ToolTipText, DragMode; RefreshPending stays True until the program
''' opens the records with Refresh; RecordPointer keeps the designer's value.</summary>
Public Class SUData
    Inherits VB6Data

    Private _align As VBRUN.AlignConstants = VBRUN.AlignConstants.vbAlignNone
    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    Public Property RefreshPending As Boolean
    Public Property RecordPointer As Integer
    Public Property DragMode As VBRUN.DragModeConstants = VBRUN.DragModeConstants.vbManual

    Public Property Align As VBRUN.AlignConstants
        Get
            Return _align
        End Get
        Set(value As VBRUN.AlignConstants)
            _align = value
            Select Case value
                Case VBRUN.AlignConstants.vbAlignTop : Dock = DockStyle.Top
                Case VBRUN.AlignConstants.vbAlignBottom : Dock = DockStyle.Bottom
                Case VBRUN.AlignConstants.vbAlignLeft : Dock = DockStyle.Left
                Case VBRUN.AlignConstants.vbAlignRight : Dock = DockStyle.Right
                Case Else : Dock = DockStyle.None
            End Select
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            SUFontes.MostraDica(Me, _toolTip, _toolTipText)
        End Set
    End Property

    ''' <summary>Opens the records (VB6Data.Refresh): the pending refresh is then done.</summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
        RefreshPending = False
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If DragMode = VBRUN.DragModeConstants.vbAutomatic AndAlso e.Button = MouseButtons.Left Then VB6Support.Drag6(Me)
    End Sub
End Class
