Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>A command button with VB6's members: a Picture (and DisabledPicture shown while
''' disabled), a tooltip, VB6 mouse events and positions in twips.</summary>
Partial Public Class SUCommandButton
    Inherits Button
    Implements ISUCommandButton

    Private _picture As Image
    Private _disabledPicture As Image
    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    Public Shadows Event MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    Public Property Style As VBRUN.ButtonConstants = VBRUN.ButtonConstants.vbButtonStandard
    Public Property MaskColor As Color = Color.Magenta

    Private _useMaskColor As Boolean

    ''' <summary>The Picture's MaskColor shows as transparent.</summary>
    Public Property UseMaskColor As Boolean
        Get
            Return _useMaskColor
        End Get
        Set(value As Boolean)
            _useMaskColor = value
            MostraImagem()
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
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
        Dim img = If(Not Enabled AndAlso _disabledPicture IsNot Nothing, _disabledPicture, _picture)
        If img IsNot Nothing AndAlso _useMaskColor Then
            Dim b As New Bitmap(img)
            b.MakeTransparent(MaskColor)
            img = b
        End If
        If img IsNot Nothing Then Image = img
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        MostraImagem()
    End Sub

    Public Property ToolTipText As String Implements ISUCommandButton.ToolTipText
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            SUFontes.MostraDica(Me, _toolTip, _toolTipText)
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
        If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then s = s Or 1S
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then s = s Or 2S
        If (Control.ModifierKeys And Keys.Alt) = Keys.Alt Then s = s Or 4S
        Return s
    End Function

    Friend Shared Function Botao6(ByVal b As MouseButtons) As Short
        Dim r As Short = 0
        If (b And MouseButtons.Left) = MouseButtons.Left Then r = r Or 1S
        If (b And MouseButtons.Right) = MouseButtons.Right Then r = r Or 2S
        If (b And MouseButtons.Middle) = MouseButtons.Middle Then r = r Or 4S
        Return r
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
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

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUCommandButton.Left
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUCommandButton.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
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
        SetStyle(ControlStyles.Selectable, False)
        TabStop = False
    End Sub
End Class
