' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 UpDown (spin buttons): two arrows, one above the other. A press on the upper one
''' moves Value one step towards Max and raises UpClick; on the lower one, towards Min and raises
''' DownClick (at the limit Value stays, the event is raised all the same). Positions in twips.</summary>
Public Class VB6UpDown
    Inherits Control
    Implements ISupportInitialize

    Public Event UpClick()
    Public Event DownClick()

    Private _premida As ScrollButton = CType(-1, ScrollButton)

    Public Property Min As Integer = 0
    Public Property Max As Integer = 10
    Public Property Value As Integer

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Private Function Metade(ByVal seta As ScrollButton) As Rectangle
        Dim alto = ClientSize.Height \ 2
        Return If(seta = ScrollButton.Up, New Rectangle(0, 0, ClientSize.Width, alto), New Rectangle(0, alto, ClientSize.Width, ClientSize.Height - alto))
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        For Each seta In {ScrollButton.Up, ScrollButton.Down}
            Dim r = Metade(seta)
            If r.Width > 0 AndAlso r.Height > 0 Then
                ControlPaint.DrawScrollButton(e.Graphics, r, seta, If(Not Enabled, ButtonState.Inactive, If(seta = _premida, ButtonState.Pushed, ButtonState.Normal)))
            End If
        Next
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' Each press moves Value by 1 and raises one event. The VB6 UpDown instead steps by its
        ' Increment, can wrap at Min and Max, repeats while an arrow is held, and also raises
        ' Change.
        _premida = If(e.Y < ClientSize.Height \ 2, ScrollButton.Up, ScrollButton.Down)
        Invalidate()
        If _premida = ScrollButton.Up Then
            If Value < Max Then Value += 1
            RaiseEvent UpClick()
        Else
            If Value > Min Then Value -= 1
            RaiseEvent DownClick()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        _premida = CType(-1, ScrollButton)
        Invalidate()
    End Sub

    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        Invalidate()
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

    ''' <summary>
    ''' Only Left, Top and Width are shadowed, so Height stays the Windows Forms height in pixels,
    ''' where VB6 gives it in the container's scale.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single
        Get
            Return WidthTw(Me)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>VB6 ProgressBar (MSComctlLib): Min, Max and Value as VB6 has them (Single; a Value out of
''' Min..Max is refused), Move and positions in twips.</summary>
<VB6Object("MSComctlLib.ProgCtrl.2")>
Public Class VB6ProgressBar
    Inherits ProgressBar

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Min As Single
        Get
            Return Minimum
        End Get
        Set(value As Single)
            ' CInt rounds to a whole number, so a Min of 2.5 becomes 2, whereas the VB6
            ' ProgressBar keeps Min, Max and Value as fractional Singles.
            Minimum = CInt(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Max As Single
        Get
            Return Maximum
        End Get
        Set(value As Single)
            Maximum = CInt(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Value As Single
        Get
            Return MyBase.Value
        End Get
        Set(value As Single)
            MyBase.Value = CInt(value)
        End Set
    End Property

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

''' <summary>VB6 ImageList over a Windows Forms ImageList: ListImages, 1-based, by index or key.</summary>
Public Class VB6ImageList
    Inherits Component

    Private _imageList As ImageList

    Public Property ImageList As ImageList
        Get
            If _imageList Is Nothing Then _imageList = New ImageList()
            Return _imageList
        End Get
        Set(value As ImageList)
            _imageList = value
        End Set
    End Property

    Public ReadOnly Property ListImages As VB6ListImages
        Get
            Return New VB6ListImages(ImageList)
        End Get
    End Property
End Class

''' <summary>The images of a VB6ImageList, 1-based, by index or key.</summary>
Public Class VB6ListImages
    Private ReadOnly _lista As ImageList

    Friend Sub New(ByVal lista As ImageList)
        _lista = lista
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As VB6ListImage
        Get
            If TypeOf Index Is String Then
                Dim k = CStr(Index)
                ' An unknown key gives no picture and Index 0 here, because IndexOfKey returns -1,
                ' where VB6 raises an element-not-found error.
                Return New VB6ListImage(_lista.Images(k), k, _lista.Images.IndexOfKey(k) + 1)
            End If
            Return New VB6ListImage(_lista.Images(CInt(Index) - 1), _lista.Images.Keys(CInt(Index) - 1), CInt(Index))
        End Get
    End Property

    ''' <summary>Adds a picture (Index -1 or missing: at the end) and returns it as stored.</summary>
    Public Function Add(Optional ByVal Index As Object = Nothing, Optional ByVal Key As Object = Nothing, Optional ByVal Picture As Image = Nothing) As VB6ListImage
        ' Index is ignored, so the picture always goes at the end, where VB6 inserts it at that
        ' position.
        Dim k = If(Key Is Nothing, "", CStr(Key))
        If k <> "" Then _lista.Images.Add(k, Picture) Else _lista.Images.Add(Picture)
        Return Item(_lista.Images.Count)
    End Function

    Public Sub Clear()
        _lista.Images.Clear()
    End Sub
End Class
