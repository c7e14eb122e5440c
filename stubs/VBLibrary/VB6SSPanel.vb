' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>The 3D panel (SSPanel): a caption in a bevelled box, also a progress bar. With a
''' FloodType other than none it fills FloodPercent of itself with FloodColor (from the left, or
''' from the top when flooding down) and, with FloodShowPct, shows the percentage in place of the
''' caption. Alignment places the caption, BevelOuter draws the box raised, inset or flat.</summary>
<VB6Object("Threed.SSPanel")>
Public Class VB6SSPanel
    Inherits VB6Label

    Private _floodType As Threed.Constants_FloodType = Threed.Constants_FloodType.ssNone
    Private _floodPercent As Short
    Private _floodShowPct As Boolean
    Private _floodColor As Color = Color.Blue
    Private _alignment As Threed.Constants_Alignment = Threed.Constants_Alignment.ssCenterMiddle
    Private _bevelOuter As Threed.Constants_Bevel = Threed.Constants_Bevel.ssRaisedBevel

    Public Sub New()
        MyBase.New()
        TextAlign = ContentAlignment.MiddleCenter
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property FloodType As Threed.Constants_FloodType
        Get
            Return _floodType
        End Get
        Set(value As Threed.Constants_FloodType)
            _floodType = value
            Invalidate()
        End Set
    End Property

    ''' <summary>How much of the panel is filled (0 to 100).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FloodPercent As Short
        Get
            Return _floodPercent
        End Get
        Set(value As Short)
            _floodPercent = CShort(Math.Max(0, Math.Min(100, CInt(value))))
            Invalidate()
        End Set
    End Property

    Public Property FloodShowPct As Boolean
        Get
            Return _floodShowPct
        End Get
        Set(value As Boolean)
            _floodShowPct = value
            Invalidate()
        End Set
    End Property

    Public Property FloodColor As Color
        Get
            Return _floodColor
        End Get
        Set(value As Color)
            _floodColor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Where the caption sits: left, right or centre, at the top, middle or bottom.</summary>
    Public Property Alignment As Threed.Constants_Alignment
        Get
            Return _alignment
        End Get
        Set(value As Threed.Constants_Alignment)
            _alignment = value
            Select Case value
                Case Threed.Constants_Alignment.ssLeftTop : TextAlign = ContentAlignment.TopLeft
                Case Threed.Constants_Alignment.ssLeftMiddle : TextAlign = ContentAlignment.MiddleLeft
                Case Threed.Constants_Alignment.ssLeftBottom : TextAlign = ContentAlignment.BottomLeft
                Case Threed.Constants_Alignment.ssRightTop : TextAlign = ContentAlignment.TopRight
                Case Threed.Constants_Alignment.ssRightMiddle : TextAlign = ContentAlignment.MiddleRight
                Case Threed.Constants_Alignment.ssRightBottom : TextAlign = ContentAlignment.BottomRight
                Case Threed.Constants_Alignment.ssCenterTop : TextAlign = ContentAlignment.TopCenter
                Case Threed.Constants_Alignment.ssCenterBottom : TextAlign = ContentAlignment.BottomCenter
                Case Else : TextAlign = ContentAlignment.MiddleCenter
            End Select
        End Set
    End Property

    Public Property BevelOuter As Threed.Constants_Bevel
        Get
            Return _bevelOuter
        End Get
        Set(value As Threed.Constants_Bevel)
            _bevelOuter = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If _floodType = Threed.Constants_FloodType.ssNone Then
            MyBase.OnPaint(e)
        Else
            Dim r = ClientRectangle
            ' Every FloodType other than ssFloodDown is filled from the left edge here, unlike the
            ' Threed SSPanel, whose flood types can also fill from the right or from the bottom,
            ' or as a widening circle.
            Dim cheio = If(_floodType = Threed.Constants_FloodType.ssFloodDown,
                           New Rectangle(r.Left, r.Top, r.Width, r.Height * _floodPercent \ 100),
                           New Rectangle(r.Left, r.Top, r.Width * _floodPercent \ 100, r.Height))
            Using pincel As New SolidBrush(_floodColor)
                e.Graphics.FillRectangle(pincel, cheio)
            End Using
            Dim texto = If(_floodShowPct, _floodPercent & "%", Text)
            TextRenderer.DrawText(e.Graphics, texto, Font, r, ForeColor, FormatoTexto())
        End If
        ' Only BevelOuter is drawn, as a single thin system 3D border. The Threed SSPanel also
        ' draws a BevelInner and sizes its bevels by BevelWidth, which this stub does not do.
        Select Case _bevelOuter
            Case Threed.Constants_Bevel.ssRaisedBevel : ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.RaisedInner)
            Case Threed.Constants_Bevel.ssInsetBevel : ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.SunkenOuter)
        End Select
    End Sub

    Private Function FormatoTexto() As TextFormatFlags
        Dim f = TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
        Select Case TextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : f = f Or TextFormatFlags.Left
            Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : f = f Or TextFormatFlags.Right
            Case Else : f = f Or TextFormatFlags.HorizontalCenter
        End Select
        Select Case TextAlign
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : f = f Or TextFormatFlags.Top
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : f = f Or TextFormatFlags.Bottom
            Case Else : f = f Or TextFormatFlags.VerticalCenter
        End Select
        Return f
    End Function
End Class
