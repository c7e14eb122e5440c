' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>Twips helpers: VB6 code places controls in twips; Windows Forms in pixels.</summary>
Friend Module modTwips
    Friend Function LeftTw(ByVal c As Control) As Single
        Return VB6Support.PixelsToTwipsX(c.Left)
    End Function
    Friend Function TopTw(ByVal c As Control) As Single
        Return VB6Support.PixelsToTwipsY(c.Top)
    End Function
    Friend Function WidthTw(ByVal c As Control) As Single
        Return VB6Support.PixelsToTwipsX(c.Width)
    End Function
    Friend Function HeightTw(ByVal c As Control) As Single
        Return VB6Support.PixelsToTwipsY(c.Height)
    End Function

    ''' <summary>VB6 Move: Left, and Top, Width and Height when given, in twips.</summary>
    Friend Sub MoveTw(ByVal c As Control, ByVal Left As Single, ByVal Top As Single, ByVal Width As Single, ByVal Height As Single)
        c.SetBounds(VB6Support.TwipsToPixelsX(Left),
                    If(Single.IsNaN(Top), c.Top, VB6Support.TwipsToPixelsY(Top)),
                    If(Single.IsNaN(Width), c.Width, VB6Support.TwipsToPixelsX(Width)),
                    If(Single.IsNaN(Height), c.Height, VB6Support.TwipsToPixelsY(Height)))
    End Sub
End Module

''' <summary>VB6 Label: Caption, transparent back style, positions in twips.</summary>
<VB6Object("VB.Label")>
Public Class VB6Label
    Inherits Label

    Private _backStyle As VB6BackStyleConstants = VB6BackStyleConstants.vb6bsOpaque
    Private _opaqueBackColor As Color = SystemColors.Control

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>VB6 Alignment: the caption to the left, right or centre.</summary>
    Public Property Alignment As VBRUN.AlignmentConstants
        Get
            Select Case TextAlign
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : Return VBRUN.AlignmentConstants.vbRightJustify
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter : Return VBRUN.AlignmentConstants.vbCenter
                Case Else : Return VBRUN.AlignmentConstants.vbLeftJustify
            End Select
        End Get
        Set(value As VBRUN.AlignmentConstants)
            Select Case value
                Case VBRUN.AlignmentConstants.vbRightJustify : TextAlign = ContentAlignment.TopRight
                Case VBRUN.AlignmentConstants.vbCenter : TextAlign = ContentAlignment.TopCenter
                Case Else : TextAlign = ContentAlignment.TopLeft
            End Select
        End Set
    End Property

    Public Property BackStyle As VB6BackStyleConstants
        Get
            Return _backStyle
        End Get
        Set(value As VB6BackStyleConstants)
            _backStyle = value
            If value = VB6BackStyleConstants.vb6bsTransparent Then
                If MyBase.BackColor <> Color.Transparent Then _opaqueBackColor = MyBase.BackColor
                MyBase.BackColor = Color.Transparent
            Else
                MyBase.BackColor = _opaqueBackColor
            End If
        End Set
    End Property

    Public Overrides Property BackColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            _opaqueBackColor = value
            If _backStyle <> VB6BackStyleConstants.vb6bsTransparent Then MyBase.BackColor = value
        End Set
    End Property

    Public Shadows Property BorderStyle As VB6BorderStyleConstants
        Get
            Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.None, VB6BorderStyleConstants.VB6None, VB6BorderStyleConstants.VB6FixedSingle)
        End Get
        Set(value As VB6BorderStyleConstants)
            MyBase.BorderStyle = If(value = VB6BorderStyleConstants.VB6None, System.Windows.Forms.BorderStyle.None, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property

    ''' <summary>VB6 Drag: vbBeginDrag drags the label (see VB6Support.Drag6).</summary>
    Public Sub Drag(Optional ByVal Action As Integer = VBRUN.DragConstants.vbBeginDrag)
        VB6Support.Drag6(Me, Action)
    End Sub

    Public Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.NaN, Optional ByVal Width As Single = Single.NaN, Optional ByVal Height As Single = Single.NaN)
        MoveTw(Me, Left, Top, Width, Height)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

''' <summary>VB6 CheckBox: Value 0 unchecked, 1 checked, 2 grayed. Setting Value from code
''' does not raise Click; a user's click toggles Value, then raises Click.</summary>
<VB6Object("VB.CheckBox")>
Public Class VB6CheckBox
    Inherits CheckBox

    Public Property HelpContextID As Integer

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>VB6 Alignment: the box left of the caption (vbLeftJustify) or right of it (vbRightJustify).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Alignment As VBRUN.AlignmentConstants
        Get
            Return If(CheckAlign = ContentAlignment.MiddleRight, VBRUN.AlignmentConstants.vbRightJustify, VBRUN.AlignmentConstants.vbLeftJustify)
        End Get
        Set(value As VBRUN.AlignmentConstants)
            CheckAlign = If(value = VBRUN.AlignmentConstants.vbRightJustify, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        End Set
    End Property

    ''' <summary>VB6 KeyDown: KeyCode set to 0 swallows the key; Shift is 1 Shift, 2 Ctrl, 4 Alt.</summary>
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo = CShort(e.KeyCode), shift = VB6ComboBox.ShiftVB6(e)
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Integer
        Get
            Select Case CheckState
                Case CheckState.Checked : Return 1
                Case CheckState.Indeterminate : Return 2
                Case Else : Return 0
            End Select
        End Get
        Set(value As Integer)
            Select Case value
                Case 0 : CheckState = CheckState.Unchecked
                Case 1 : CheckState = CheckState.Checked
                Case 2 : CheckState = CheckState.Indeterminate
                Case Else : Throw New ArgumentException("Valor inválido para a propriedade Value.")
            End Select
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

''' <summary>VB6 CommandButton: Caption, ToolTipText, Picture shown when Style is graphical,
''' positions and sizes in twips.</summary>
<VB6Object("VB.CommandButton")>
Public Class VB6CommandButton
    Inherits Button

    Private _picture As Image
    Private _style As VBRUN.ButtonConstants = VBRUN.ButtonConstants.vbButtonStandard
    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' In VB6 a CommandButton's Style is read-only at run time. In this stub it can be set at any
    ''' time, and each set calls MostraImagem, which shows or hides Picture at once.
    ''' </summary>
    Public Property Style As VBRUN.ButtonConstants
        Get
            Return _style
        End Get
        Set(value As VBRUN.ButtonConstants)
            _style = value
            MostraImagem()
        End Set
    End Property

    Public Property Picture As Image
        Get
            Return _picture
        End Get
        Set(value As Image)
            _picture = value
            MostraImagem()
        End Set
    End Property

    Private Sub MostraImagem()
        Image = If(_style = VBRUN.ButtonConstants.vbButtonGraphical, _picture, Nothing)
    End Sub

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            If _toolTip Is Nothing Then _toolTip = New ToolTip()
            _toolTip.SetToolTip(Me, _toolTipText)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

''' <summary>VB6 MaskEdBox (MSMask): a masked text box whose Mask is written as VB6's ("#" a digit,
''' "?" a letter, "A" a letter or digit, "&amp;" any character; the rest literals).</summary>
<VB6Object("MSMask.MaskEdBox")>
Public Class VB6MaskEdBox
    Inherits MaskedTextBox

    Private _mascara As String = ""

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Mask As String
        Get
            Return _mascara
        End Get
        Set(value As String)
            _mascara = If(value, "")
            Dim m As New System.Text.StringBuilder
            For Each c In _mascara
                Select Case c
                    Case "#"c : m.Append("0"c)
                    Case "?"c : m.Append("L"c)
                    Case "A"c : m.Append("A"c)
                    Case "&"c : m.Append("&"c)
                    ' In this stub these characters become escaped literals. In the MSMask
                    ' MaskEdBox, "9", "a" and "C" are optional digit, alphanumeric and
                    ' character-or-space placeholders, "<" and ">" change case, and "\" makes the
                    ' next character a literal. So a VB6 mask "\#" shows a literal "#" there, but
                    ' here it becomes "\\0": a literal backslash followed by a required digit.
                    Case "0"c, "9"c, "L"c, "a"c, "C"c, "<"c, ">"c, "|"c, "\"c : m.Append("\"c).Append(c)
                    Case Else : m.Append(c)
                End Select
            Next
            MyBase.Mask = m.ToString()
        End Set
    End Property
End Class

''' <summary>VB6 TextBox: SelStart, SetFocus; Change when the text changes (typed or set by code)
''' and KeyDown with VB6's arguments.</summary>
<VB6Object("VB.TextBox")>
Public Class VB6TextBox
    Inherits TextBox

    Public Event Change()
    ''' <summary>VB6 KeyDown: KeyCode set to 0 swallows the key; Shift is 1 Shift, 2 Ctrl, 4 Alt.</summary>
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo = CShort(e.KeyCode), shift = VB6ComboBox.ShiftVB6(e)
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelStart As Integer
        Get
            Return SelectionStart
        End Get
        Set(value As Integer)
            SelectionStart = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelLength As Integer
        Get
            Return SelectionLength
        End Get
        Set(value As Integer)
            SelectionLength = value
        End Set
    End Property

    ''' <summary>VB6 hWnd: the text box's window handle.</summary>
    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    ''' <summary>VB6 SelText: the selected text; set, it replaces the selection.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelText As String
        Get
            Return SelectedText
        End Get
        Set(value As String)
            SelectedText = value
        End Set
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub
End Class

''' <summary>The 3D check box (SSCheck): a VB6 check box.</summary>
Public Class VB6SSCheck
    Inherits VB6CheckBox
End Class

''' <summary>The 3D command button (SSCommand): a VB6 command button that always shows its Picture.</summary>
<VB6Object("Threed.SSCommand")>
Public Class VB6SSCommand
    Inherits VB6CommandButton

    Public Sub New()
        Style = VBRUN.ButtonConstants.vbButtonGraphical
    End Sub
End Class

''' <summary>Stands where the migration put no control in place of a VB6 one: an empty area of the
''' size the form gave it.</summary>
Public Class VB6Placeholder
    Inherits Panel
End Class

''' <summary>A frame without border (a plain container); positions in twips.</summary>
Public Class VB6FrameNoBorder
    Inherits Panel

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    ''' <summary>The frame's caption; a borderless frame does not draw it.</summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            MyBase.Text = value
        End Set
    End Property

    Public Property Appearance As VB6AppearanceConstants = VB6AppearanceConstants.VB6Flat

    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

''' <summary>VB6 Image: a picture that can be clicked; positions in twips.</summary>
Public Class VB6Image
    Inherits PictureBox

    Public Property Picture As Image
        Get
            Return Image
        End Get
        Set(value As Image)
            Image = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return LeftTw(Me)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
        Get
            Return TopTw(Me)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return HeightTw(Me)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property
End Class

''' <summary>Base of the windowless VB6 graphics (Line, Shape): a component that paints on its
''' Container's surface, in twips.</summary>
Public MustInherit Class VB6GraphicControl
    Inherits Component
    Implements ISupportInitialize

    Private _container As Control
    Private _visible As Boolean = True
    Private _initializing As Boolean

    Public Property Name As String
    Public Property Name6 As String
    Public Property ParentForm As Control
    Public Property BorderColor As Color = SystemColors.WindowText
    Public Property BorderWidth As Integer = 1

    <Browsable(False)>
    Public Shadows Property Container As Control
        Get
            Return _container
        End Get
        Set(value As Control)
            If _container IsNot Nothing Then RemoveHandler _container.Paint, AddressOf PintaContainer
            _container = value
            If _container IsNot Nothing Then AddHandler _container.Paint, AddressOf PintaContainer
            Redesenha()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            Redesenha()
        End Set
    End Property

    Protected Sub Redesenha()
        If Not _initializing AndAlso _container IsNot Nothing Then _container.Invalidate()
    End Sub

    Private Sub PintaContainer(ByVal sender As Object, ByVal e As PaintEventArgs)
        If _visible Then Desenha(e.Graphics)
    End Sub

    Protected MustOverride Sub Desenha(ByVal g As Graphics)

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _initializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _initializing = False
        Redesenha()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _container IsNot Nothing Then RemoveHandler _container.Paint, AddressOf PintaContainer
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>VB6 Line from (X1, Y1) to (X2, Y2), in twips of its container.</summary>
Public Class VB6Line
    Inherits VB6GraphicControl

    Private _x1, _x2, _y1, _y2 As Single

    Public Property X1 As Single
        Get
            Return _x1
        End Get
        Set(value As Single)
            _x1 = value : Redesenha()
        End Set
    End Property
    Public Property X2 As Single
        Get
            Return _x2
        End Get
        Set(value As Single)
            _x2 = value : Redesenha()
        End Set
    End Property
    Public Property Y1 As Single
        Get
            Return _y1
        End Get
        Set(value As Single)
            _y1 = value : Redesenha()
        End Set
    End Property
    Public Property Y2 As Single
        Get
            Return _y2
        End Get
        Set(value As Single)
            _y2 = value : Redesenha()
        End Set
    End Property

    Protected Overrides Sub Desenha(g As Graphics)
        Using p As New Pen(BorderColor, BorderWidth)
            g.DrawLine(p, VB6Support.TwipsToPixelsX(_x1), VB6Support.TwipsToPixelsY(_y1), VB6Support.TwipsToPixelsX(_x2), VB6Support.TwipsToPixelsY(_y2))
        End Using
    End Sub
End Class

''' <summary>VB6 Shape (a rectangle outline, optionally filled), in twips of its container.</summary>
Public Class VB6Shape
    Inherits VB6GraphicControl

    Private _left, _top, _width, _height As Single

    Public Property FillColor As Color = Color.Black
    Public Property FillStyle As VBRUN.FillStyleConstants = VBRUN.FillStyleConstants.vbFSTransparent
    Public Property BackColor As Color = SystemColors.Window
    Public Property BackStyle As VB6BackStyleConstants = VB6BackStyleConstants.vb6bsTransparent

    Private _shape As VBRUN.ShapeConstants = VBRUN.ShapeConstants.vbShapeRectangle

    ''' <summary>The figure drawn: rectangle, square, oval, circle, rounded rectangle or square (a
    ''' square or circle is centred in the control's area, its side the shorter one).</summary>
    Public Property Shape As VBRUN.ShapeConstants
        Get
            Return _shape
        End Get
        Set(value As VBRUN.ShapeConstants)
            _shape = value : Redesenha()
        End Set
    End Property

    Public Property Left As Single
        Get
            Return _left
        End Get
        Set(value As Single)
            _left = value : Redesenha()
        End Set
    End Property
    Public Property Top As Single
        Get
            Return _top
        End Get
        Set(value As Single)
            _top = value : Redesenha()
        End Set
    End Property
    Public Property Width As Single
        Get
            Return _width
        End Get
        Set(value As Single)
            _width = value : Redesenha()
        End Set
    End Property
    Public Property Height As Single
        Get
            Return _height
        End Get
        Set(value As Single)
            _height = value : Redesenha()
        End Set
    End Property

    Protected Overrides Sub Desenha(g As Graphics)
        Dim r As New Rectangle(VB6Support.TwipsToPixelsX(_left), VB6Support.TwipsToPixelsY(_top), Math.Max(0, VB6Support.TwipsToPixelsX(_width) - 1), Math.Max(0, VB6Support.TwipsToPixelsY(_height) - 1))
        If _shape = VBRUN.ShapeConstants.vbShapeSquare OrElse _shape = VBRUN.ShapeConstants.vbShapeCircle OrElse _shape = VBRUN.ShapeConstants.vbShapeRoundedSquare Then
            Dim lado = Math.Min(r.Width, r.Height)
            r = New Rectangle(r.X + (r.Width - lado) \ 2, r.Y + (r.Height - lado) \ 2, lado, lado)
        End If
        Using figura As New Drawing2D.GraphicsPath()
            Select Case _shape
                Case VBRUN.ShapeConstants.vbShapeOval, VBRUN.ShapeConstants.vbShapeCircle
                    figura.AddEllipse(r)
                Case VBRUN.ShapeConstants.vbShapeRoundedRectangle, VBRUN.ShapeConstants.vbShapeRoundedSquare
                    Dim raio = Math.Max(1, Math.Min(r.Width, r.Height) \ 4)
                    figura.AddArc(r.X, r.Y, raio * 2, raio * 2, 180, 90)
                    figura.AddArc(r.Right - raio * 2, r.Y, raio * 2, raio * 2, 270, 90)
                    figura.AddArc(r.Right - raio * 2, r.Bottom - raio * 2, raio * 2, raio * 2, 0, 90)
                    figura.AddArc(r.X, r.Bottom - raio * 2, raio * 2, raio * 2, 90, 90)
                    figura.CloseFigure()
                Case Else
                    figura.AddRectangle(r)
            End Select
            If BackStyle = VB6BackStyleConstants.vb6bsOpaque Then
                Using b As New SolidBrush(BackColor)
                    g.FillPath(b, figura)
                End Using
            End If
            ' Only vbFSSolid fills in this stub. VB6's line and cross fill styles (2 to 7) hatch
            ' the shape in FillColor, but here they draw no fill, so only BackColor (when opaque)
            ' and the border show.
            If FillStyle = VBRUN.FillStyleConstants.vbFSSolid Then
                Using b As New SolidBrush(FillColor)
                    g.FillPath(b, figura)
                End Using
            End If
            Using p As New Pen(BorderColor, BorderWidth)
                g.DrawPath(p, figura)
            End Using
        End Using
    End Sub
End Class

''' <summary>VB6 Timer: raises Timer every Interval milliseconds while Enabled; an Interval of 0
''' (as a new one has) keeps it from running, Enabled or not.</summary>
Public Class VB6Timer
    Inherits Component

    Private WithEvents _relogio As New Timer()
    Private _enabled As Boolean = True
    Private _interval As Integer

    ''' <summary>
    ''' This event passes a sender and EventArgs. VB6's Timer event takes no arguments, so handlers
    ''' written for it need this signature here.
    ''' </summary>
    Public Event Timer As EventHandler

    Public Sub New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    Public Property Enabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
            Acerta()
        End Set
    End Property

    Public Property Interval As Integer
        Get
            Return _interval
        End Get
        Set(value As Integer)
            _interval = value
            Acerta()
        End Set
    End Property

    Private Sub Acerta()
        If _interval > 0 Then _relogio.Interval = _interval
        _relogio.Enabled = _enabled AndAlso _interval > 0
    End Sub

    Private Sub Passou(sender As Object, e As EventArgs) Handles _relogio.Tick
        RaiseEvent Timer(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _relogio.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
