' Adds picture and VB6 mouse behaviour to the framework's command button. Setting Picture,
' DisabledPicture or UseMaskColor, and any change of Enabled, all pass through MostraImagem, which
' picks one stored image, masks a copy when asked and writes it to the Windows Forms Image. The
' mouse overrides turn each Windows Forms mouse event into VB6 terms with the shared helpers
' Botao6 and Shift6 and a pixel-to-twip conversion, then raise the shadowing VB6 events.
' SUFocusButton and SUFocuslessButton reuse all of this and differ only in focus handling.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>A command button with VB6CommandButton's members (Caption, ToolTipText, positions in
''' twips) and its own Picture, shown whatever the Style (and DisabledPicture shown while disabled),
''' and VB6 mouse events.</summary>
Partial Public Class SUCommandButton
    Inherits VB6CommandButton
    Implements ISUCommandButton

    ''' <summary>
    ''' The images are kept as set; the shown Image is derived from them, so Picture reads back
    ''' unmasked.
    ''' </summary>
    Private _picture As Image
    Private _disabledPicture As Image

    ''' <summary>
    ''' Button and Shift arrive as VB6 bitmasks, x and y in twips. A handler's changes to these
    ''' ByRef values affect nothing after the event.
    ''' </summary>
    Public Shadows Event MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    ''' <summary>VB6 Style, kept apart from VB6CommandButton's: this button shows its Picture in either style.</summary>
    Public Shadows Property Style As VBRUN.ButtonConstants = VBRUN.ButtonConstants.vbButtonStandard
    Public Property MaskColor As Color = Color.Magenta

    Private _useMaskColor As Boolean

    ''' <summary>The Picture's MaskColor shows as transparent.</summary>
    Public Property UseMaskColor As Boolean
        Get
            Return _useMaskColor
        End Get
        Set(value As Boolean)
            _useMaskColor = value
            ' Changing the setting redraws the current picture at once.
            MostraImagem()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            ' Reading Handle creates the window handle when it does not exist yet.
            Return Handle.ToInt32()
        End Get
    End Property

    Public Shadows Property Picture As Image
        Get
            Return _picture
        End Get
        Set(value As Image)
            _picture = value
            MostraImagem()
        End Set
    End Property

    Public Property DisabledPicture As Image
        Get
            Return _disabledPicture
        End Get
        Set(value As Image)
            _disabledPicture = value
            MostraImagem()
        End Set
    End Property

    Private Sub MostraImagem()
        ' DisabledPicture is used only while disabled and when one is set; for example, with
        ' Enabled False and no DisabledPicture, Picture is shown.
        Dim img = If(Not Enabled AndAlso _disabledPicture IsNot Nothing, _disabledPicture, _picture)
        If img IsNot Nothing AndAlso _useMaskColor Then
            ' Masking works on a new bitmap, so the caller's image keeps its MaskColor pixels.
            Dim b As New Bitmap(img)
            b.MakeTransparent(MaskColor)
            img = b
        End If
        ' With no image to show, Image keeps what it had, so setting Picture to Nothing leaves the
        ' last picture visible.
        If img IsNot Nothing Then Image = img
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' The base raises EnabledChanged first; then the picture switches between DisabledPicture
        ' and Picture.
        MostraImagem()
    End Sub

    Private Property ISU_ToolTipText As String Implements ISUCommandButton.ToolTipText
        Get
            Return ToolTipText
        End Get
        Set(value As String)
            ToolTipText = value
        End Set
    End Property

    ''' <summary>Moves the button into another container (VB6's Container).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Container As Control
        Get
            Return Parent
        End Get
        Set(value As Control)
            Parent = value
        End Set
    End Property

    Friend Shared Function Shift6() As Short
        Dim s As Short = 0
        ' Reads the keys held now, not those of the event: Shift 1, Ctrl 2, Alt 4, so Shift with
        ' Alt gives 5.
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then s = s Or 1S
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then s = s Or 2S
        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then s = s Or 4S
        Return s
    End Function

    Friend Shared Function Botao6(ByVal b As MouseButtons) As Short
        Dim r As Short = 0
        ' Left 1, Right 2, Middle 4, so Left and Right together give 3; the extra X buttons give
        ' 0.
        If (b And MouseButtons.Left) = MouseButtons.Left Then r = r Or 1S
        If (b And MouseButtons.Right) = MouseButtons.Right Then r = r Or 2S
        If (b And MouseButtons.Middle) = MouseButtons.Middle Then r = r Or 4S
        Return r
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' The point is converted from client-area pixels, so x and y are twips from the button's
        ' own corner.
        Dim b = Botao6(e.Button), s = Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseDown(b, s, x, y)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim b = Botao6(e.Button), s = Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseMove(b, s, x, y)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim b = Botao6(e.Button), s = Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseUp(b, s, x, y)
    End Sub

    Private Property ISU_Left As Single Implements ISUCommandButton.Left
        Get
            Return Left
        End Get
        Set(value As Single)
            Left = value
        End Set
    End Property

    Private Property ISU_Top As Single Implements ISUCommandButton.Top
        Get
            Return Top
        End Get
        Set(value As Single)
            Top = value
        End Set
    End Property
End Class

Public Interface ISUCommandButton
    Property ToolTipText As String
End Interface

''' <summary>A button that takes the focus when clicked (and by Tab).</summary>
Public Class SUFocusButton
    Inherits SUCommandButton
End Class

''' <summary>A button that never takes the focus: clicking it leaves the focus where it was.</summary>
Public Class SUFocuslessButton
    Inherits SUCommandButton

    Public Sub New()
        MyBase.New()
        ' Without Selectable, a click leaves the focus where it was and Tab skips the button;
        ' TabStop False also takes it out of the tab order.
        SetStyle(ControlStyles.Selectable, False)
        TabStop = False
    End Sub
End Class
