Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The framework's 3D panel, VB6SSPanel's (a caption in a bevelled box, used for notices
''' ("Aguarde...") and as a progress bar: FloodType, FloodPercent, FloodColor, FloodShowPct,
''' Alignment, BevelOuter). Its own: BackStyle transparent lets the container show through,
''' VB6 MouseMove, Move in twips; Drag (or DragMode automatic) drags it VB6-style.
''' </summary>
Public Class SUSSPanel
    Inherits VB6SSPanel

    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    Public Property PictureBackgroundStyle As Threed.Constants_PictureBackgroundStyle
    Public Property DragMode As VBRUN.DragModeConstants = VBRUN.DragModeConstants.vbManual

    Public Shadows Property BackStyle As Threed.Constants_BackStyle
        Get
            Return If(MyBase.BackStyle = VB6BackStyleConstants.vb6bsTransparent, Threed.Constants_BackStyle.ssTransparent, Threed.Constants_BackStyle.ssOpaque)
        End Get
        Set(value As Threed.Constants_BackStyle)
            MyBase.BackStyle = If(value = Threed.Constants_BackStyle.ssTransparent, VB6BackStyleConstants.vb6bsTransparent, VB6BackStyleConstants.vb6bsOpaque)
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If DragMode = VBRUN.DragModeConstants.vbAutomatic AndAlso e.Button = MouseButtons.Left Then Drag()
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
    End Sub
End Class
