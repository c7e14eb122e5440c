' Keeps what is drawn on an off-screen bitmap (Surface): Line, PrintLine and Cls draw into it, and
' OnPaint copies it to the screen. A user scale, set by Scale or by assigning
' ScaleWidth/ScaleHeight, maps scale units to pixels through PX/PY. ToScaleX/ToScaleY map pixels
' back to scale units for mouse events. CurrentX/CurrentY carry the pen position in scale units
' from one drawing call to the next. Call Scale before drawing, because each call converts its
' coordinates with the scale in force at that moment, and the pixels already drawn are not
' remapped.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' VB6 PictureBox: a persistent drawing surface (what is drawn stays until Cls) with a user
''' scale (Scale), CurrentX/CurrentY, Line (line, box or filled box; XorPen inverts), PrintLine,
''' text measures in scale units, a Picture and a tooltip.
''' </summary>
Partial Public Class SUPictureBox
    Inherits VB6PictureBox

    ''' <summary>
    ''' Stays Nothing until something first reads Surface, so OnPaint draws nothing before the first
    ''' drawing call.
    ''' </summary>
    Private _superficie As Bitmap
    Private _scaleLeft As Single = 0, _scaleTop As Single = 0
    ''' <summary>
    ''' In user mode a zero here means no size was set, so ScaleWidth/ScaleHeight fall back to the
    ''' client size in pixels.
    ''' </summary>
    Private _scaleWidth As Single = 0, _scaleHeight As Single = 0
    ''' <summary>
    ''' In the default twips mode the offsets are 0 and ScaleWidth is the client width in twips, so
    ''' PX turns twips into pixels.
    ''' </summary>
    Private _scaleMode As VBRUN.ScaleModeConstants = VBRUN.ScaleModeConstants.vbTwips
    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    ''' <summary>VB6 MouseMove: button and shift state, position in scale units.</summary>
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Example: after Scale(0, 0, 100, 100) on a control 200 pixels wide, e.X = 50 gives x = 0
        ' + 50 * 100 / 200 = 25.
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = ToScaleX(e.X), y = ToScaleY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
    End Sub

    ''' <summary>A mouse move that the control holding this picture box saw over it.</summary>
    Friend Sub MoveMouse(ByVal e As MouseEventArgs)
        ' Goes through OnMouseMove so that the forwarded move gets the same scale conversion and
        ' the same VB6 MouseMove event.
        OnMouseMove(e)
    End Sub

    Public Property AutoRedraw As Boolean = True
    Public Property DrawMode As VBRUN.DrawModeConstants = VBRUN.DrawModeConstants.VbCopyPen Implements ISUPictureBox.DrawMode
    Public Property CurrentX As Single Implements ISUPictureBox.CurrentX
    Public Property CurrentY As Single Implements ISUPictureBox.CurrentY

    Public Property Picture As Image
        Get
            Return Image
        End Get
        Set(value As Image)
            Image = value
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            ' Nothing becomes "" so that the getter never returns Nothing.
            _toolTipText = If(value, "")
            SUFontes.MostraDica(Me, _toolTip, _toolTipText)
        End Set
    End Property

    Public Shadows Property BorderStyle As VB6BorderStyleConstants
        Get
            ' Any border style other than None reads back as FixedSingle.
            Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None, VB6BorderStyleConstants.VB6None, VB6BorderStyleConstants.VB6FixedSingle)
        End Get
        Set(value As VB6BorderStyleConstants)
            MyBase.BorderStyle = If(value = VB6BorderStyleConstants.VB6None, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property

    Public Property ScaleMode As VBRUN.ScaleModeConstants
        Get
            Return _scaleMode
        End Get
        Set(value As VBRUN.ScaleModeConstants)
            ' Only the mode changes; the stored origin and size are kept, so switching back to
            ' VbUser restores the last Scale.
            _scaleMode = value
        End Set
    End Property

    ''' <summary>Width of the drawing area in scale units.</summary>
    Public Property ScaleWidth As Single Implements ISUPictureBox.ScaleWidth
        Get
            Select Case _scaleMode
                ' Example: in user mode with no width set, a 200-pixel control reports 200, so one
                ' unit is one pixel.
                Case VBRUN.ScaleModeConstants.VbUser : Return If(_scaleWidth = 0, ClientSize.Width, _scaleWidth)
                Case VBRUN.ScaleModeConstants.vbPixels : Return ClientSize.Width
                ' Every mode other than user and pixels, including twips, reports the client width
                ' in twips.
                Case Else : Return VB6Support.PixelsToTwipsX(ClientSize.Width)
            End Select
        End Get
        Set(value As Single)
            ' The origin keeps its earlier value, 0 when Scale was never called.
            _scaleMode = VBRUN.ScaleModeConstants.VbUser
            _scaleWidth = value
        End Set
    End Property

    Public Property ScaleHeight As Single Implements ISUPictureBox.ScaleHeight
        Get
            Select Case _scaleMode
                Case VBRUN.ScaleModeConstants.VbUser : Return If(_scaleHeight = 0, ClientSize.Height, _scaleHeight)
                Case VBRUN.ScaleModeConstants.vbPixels : Return ClientSize.Height
                Case Else : Return VB6Support.PixelsToTwipsY(ClientSize.Height)
            End Select
        End Get
        Set(value As Single)
            _scaleMode = VBRUN.ScaleModeConstants.VbUser
            _scaleHeight = value
        End Set
    End Property

    ''' <summary>Like VB6's PictureBox, it takes the focus (click or Tab) and so its keys.</summary>
    Public Sub New()
        MyBase.New()
        ' Selectable together with TabStop lets the control take focus by Tab or click, and so
        ' receive key events.
        SetStyle(ControlStyles.Selectable, True)
        TabStop = True
        AllowDrop = True
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' Focus is taken before the base raises MouseDown, so handlers already see this control
        ' focused.
        If CanFocus AndAlso Not ContainsFocus Then Focus()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>Scale with the corners as one array: {x1, y1, x2, y2}.</summary>
    Public Sub Scale(ByVal Coordenadas As Single())
        ' The array needs at least four elements, otherwise an index error is thrown.
        Scale(Coordenadas(0), Coordenadas(1), Coordenadas(2), Coordenadas(3))
    End Sub

    ''' <summary>Sets a user scale: (x1, y1) is the top-left corner, (x2, y2) the bottom-right.</summary>
    Public Sub Scale(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) Implements ISUPictureBox.Scale
        _scaleMode = VBRUN.ScaleModeConstants.VbUser
        _scaleLeft = x1 : _scaleTop = y1
        ' If x2 < x1 or y2 < y1 the size is negative and the axis flips. Example: Scale(0, 100,
        ' 100, 0) on 200 pixels of height gives PY(100) = 0 and PY(0) = 200, so y grows upward.
        _scaleWidth = x2 - x1 : _scaleHeight = y2 - y1
    End Sub

    Private Function PX(ByVal x As Single) As Single
        ' Subtracts the user origin, then multiplies by pixels per scale unit (client width /
        ' ScaleWidth).
        Return (x - If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleLeft, 0)) * ClientSize.Width / ScaleWidth
    End Function

    Private Function PY(ByVal y As Single) As Single
        Return (y - If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleTop, 0)) * ClientSize.Height / ScaleHeight
    End Function

    ''' <summary>The scale position of a pixel point (for mouse events).</summary>
    Public Function ToScaleX(ByVal pixel As Integer) As Single
        ' Math.Max keeps the division defined when the client area has zero width.
        Return If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleLeft, 0) + pixel * ScaleWidth / Math.Max(1, ClientSize.Width)
    End Function

    Public Function ToScaleY(ByVal pixel As Integer) As Single
        Return If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleTop, 0) + pixel * ScaleHeight / Math.Max(1, ClientSize.Height)
    End Function

    ''' <summary>The persistent drawing surface.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Surface As Bitmap
        Get
            ' A Bitmap cannot be 0 by 0, so a collapsed control still gets a 1 by 1 surface.
            Dim w = Math.Max(1, ClientSize.Width), h = Math.Max(1, ClientSize.Height)
            If _superficie Is Nothing OrElse _superficie.Width <> w OrElse _superficie.Height <> h Then
                Dim nova As New Bitmap(w, h)
                Using g = Graphics.FromImage(nova)
                    g.Clear(BackColor)
                    ' On a resize the old content is copied unscaled at the top-left: shrinking
                    ' crops it, and growing fills the new area with BackColor.
                    If _superficie IsNot Nothing Then g.DrawImageUnscaled(_superficie, 0, 0)
                End Using
                _superficie = nova
            End If
            Return _superficie
        End Get
    End Property

    ''' <summary>Clears what was drawn; CurrentX/CurrentY go back to the origin.</summary>
    Public Sub Cls() Implements ISUPictureBox.Cls
        Using g = Graphics.FromImage(Surface)
            g.Clear(BackColor)
        End Using
        ' The position goes back to the scale origin, (ScaleLeft, ScaleTop) in user mode and 0
        ' otherwise.
        CurrentX = If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleLeft, 0)
        CurrentY = If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleTop, 0)
        Invalidate()
    End Sub

    ''' <summary>Draws a line, a box or a filled box between two scale points, in the colour
    ''' given (the ForeColor when -1); with DrawMode XorPen the pixels are inverted instead.</summary>
    Public Sub Line(ByVal Flags As VBRUN.GraphicsOptions, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal Color As Integer = -1) Implements ISUPictureBox.Line
        ' -1 selects ForeColor; any other value is taken as an OLE colour.
        Dim cor = If(Color = -1, ForeColor, VB6Support.FromOleColor6(Color))
        Dim bmp = Surface
        ' The rectangle is normalised, so the two corners may come in any order; pixel coordinates
        ' are rounded by CInt.
        Dim r = Rectangle.FromLTRB(CInt(Math.Min(PX(x1), PX(x2))), CInt(Math.Min(PY(y1), PY(y2))), CInt(Math.Max(PX(x1), PX(x2))), CInt(Math.Max(PY(y1), PY(y2))))
        ' Only a filled box uses XOR; a line or outline box under XorPen is drawn with the
        ' ordinary pen.
        If DrawMode = VBRUN.DrawModeConstants.VbXorPen AndAlso Flags = VBRUN.GraphicsOptions.BoxFilled Then
            ' Alpha is dropped and the result is forced opaque, so XOR-ing the same box twice
            ' restores the original pixels.
            Dim rgb = cor.ToArgb() And &HFFFFFF
            ' The loops are clamped to the bitmap; Right and Bottom are exclusive, hence the -1.
            For x = Math.Max(0, r.Left) To Math.Min(bmp.Width - 1, r.Right - 1)
                For y = Math.Max(0, r.Top) To Math.Min(bmp.Height - 1, r.Bottom - 1)
                    Dim p = bmp.GetPixel(x, y).ToArgb() And &HFFFFFF
                    bmp.SetPixel(x, y, Drawing.Color.FromArgb(&HFF000000 Or (p Xor rgb)))
                Next
            Next
        Else
            Using g = Graphics.FromImage(bmp), caneta As New Pen(cor), pincel As New SolidBrush(cor)
                Select Case Flags
                    Case VBRUN.GraphicsOptions.BoxFilled : g.FillRectangle(pincel, r)
                    ' vbInvisible suppresses outlines and lines, but a filled box is still
                    ' painted.
                    Case VBRUN.GraphicsOptions.Box : If DrawStyle <> VBRUN.DrawStyleConstants.vbInvisible Then g.DrawRectangle(caneta, r)
                    Case Else : If DrawStyle <> VBRUN.DrawStyleConstants.vbInvisible Then g.DrawLine(caneta, PX(x1), PY(y1), PX(x2), PY(y2))
                End Select
            End Using
        End If
        ' The pen ends on the second point, in scale units, for any flags or draw mode.
        CurrentX = x2 : CurrentY = y2
        Invalidate()
    End Sub

    ''' <summary>Writes text at CurrentX/CurrentY and moves to the start of the next line.</summary>
    Public Sub PrintLine(ByVal Text As String) Implements ISUPictureBox.PrintLine
        Using g = Graphics.FromImage(Surface), pincel As New SolidBrush(ForeColor)
            g.DrawString(If(Text, ""), Font, pincel, PX(CurrentX), PY(CurrentY))
        End Using
        CurrentX = If(_scaleMode = VBRUN.ScaleModeConstants.VbUser, _scaleLeft, 0)
        ' Empty or Nothing text is measured as "M", so a blank PrintLine still moves down one line
        ' height.
        CurrentY += TextHeight(Text)
        Invalidate()
    End Sub

    Public Function TextWidth(ByVal Str As String) As Single Implements ISUPictureBox.TextWidth
        ' The pixel width is converted to scale units with the same ratio that ToScaleX uses.
        Return TextRenderer.MeasureText(If(Str, ""), Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width * ScaleWidth / Math.Max(1, ClientSize.Width)
    End Function

    Public Function TextHeight(ByVal Str As String) As Single Implements ISUPictureBox.TextHeight
        Return TextRenderer.MeasureText(If(String.IsNullOrEmpty(Str), "M", Str), Font).Height * ScaleHeight / Math.Max(1, ClientSize.Height)
    End Function

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        ' The surface is painted first; the base paint and any Paint handlers draw after it, on
        ' top.
        If _superficie IsNot Nothing Then pe.Graphics.DrawImageUnscaled(_superficie, 0, 0)
        MyBase.OnPaint(pe)
    End Sub
End Class
