Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>Base of the framework's user controls (VB6 UserControl semantics).</summary>
Public Class SUUserControl
    Inherits VB6UserControl
End Class

Partial Public Class SULabel
    Inherits VB6Label
End Class

Partial Public Class SUFrameNoBorder
    Inherits VB6FrameNoBorder
End Class

Public Class SUShape
    Inherits VB6Shape
End Class

Public Class SULine
    Inherits VB6Line
End Class

Partial Public Class SUImage
    Inherits VB6Image

    Private _toolTip As ToolTip
    Private _toolTipText As String = ""

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
            SUFontes.MostraDica(Me, _toolTip, _toolTipText)
        End Set
    End Property
End Class

''' <summary>A framed container with its caption drawn in the border: VB6Frame's (Caption,
''' twips), the one that Controls6.Add("suComCtl.ocxFrame", ...) creates.</summary>
<VB6Object("suComCtl.ocxFrame")>
Partial Public Class SUFrame
    Inherits VB6Frame

    Private _semBorda As Boolean

    ''' <summary>VB6 BorderStyle: none draws neither the frame's line nor its caption.</summary>
    Public Shadows Property BorderStyle As VB6BorderStyleConstants
        Get
            Return If(_semBorda, VB6BorderStyleConstants.VB6None, VB6BorderStyleConstants.VB6FixedSingle)
        End Get
        Set(value As VB6BorderStyleConstants)
            _semBorda = (value = VB6BorderStyleConstants.VB6None)
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If _semBorda Then Exit Sub
        MyBase.OnPaint(e)
    End Sub

    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub

    Private Property ISU_Left As Single Implements ISUFrame.Left
        Get
            Return Left
        End Get
        Set(value As Single)
            Left = value
        End Set
    End Property

    Private Property ISU_Top As Single Implements ISUFrame.Top
        Get
            Return Top
        End Get
        Set(value As Single)
            Top = value
        End Set
    End Property

    Private Property ISU_Width As Single Implements ISUFrame.Width
        Get
            Return Width
        End Get
        Set(value As Single)
            Width = value
        End Set
    End Property

    Private Property ISU_Height As Single Implements ISUFrame.Height
        Get
            Return Height
        End Get
        Set(value As Single)
            Height = value
        End Set
    End Property
End Class

''' <summary>VB6 Timer: raises Timer every Interval milliseconds while Enabled.</summary>
Public Class SUTimer
    Inherits Component

    Private WithEvents _timer As Timer
    Public Event Timer As EventHandler

    Public Sub New()
        _timer = New Timer()
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    Public Property Name6 As String
    Public Property ParentForm As Control

    Public Property Enabled As Boolean
        Get
            Return _timer.Enabled
        End Get
        Set(value As Boolean)
            _timer.Enabled = value AndAlso _timer.Interval > 0
        End Set
    End Property

    Public Property Interval As Integer
        Get
            Return _timer.Interval
        End Get
        Set(value As Integer)
            If value > 0 Then _timer.Interval = value Else _timer.Enabled = False
        End Set
    End Property

    Private Sub _timer_Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        RaiseEvent Timer(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _timer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>A progress bar with VB6's Min/Max/Value (Single) and Align.</summary>
Public Class SUProgressBar
    Inherits ProgressBar

    Public Property Align As VBRUN.AlignConstants = VBRUN.AlignConstants.vbAlignNone

    Public Property Min As Single
        Get
            Return Minimum
        End Get
        Set(value As Single)
            Minimum = CInt(value)
        End Set
    End Property

    Public Property Max As Single
        Get
            Return Maximum
        End Get
        Set(value As Single)
            Maximum = CInt(value)
        End Set
    End Property

    Public Shadows Property Value As Single
        Get
            Return MyBase.Value
        End Get
        Set(value As Single)
            MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, CInt(value)))
        End Set
    End Property
End Class

''' <summary>A VB6 ImageList over a Windows Forms ImageList: ListImages(i) is 1-based.</summary>
Public Class SUImageList
    Inherits Component
    Implements ISupportInitialize

    Private _imageList As ImageList

    Public Property Name As String
    Public Property Name6 As String
    Public Property ParentForm As Control
    Public Property MaskColor As Color = Color.Magenta
    ''' <summary>VB6 BackColor of the list: the colour the pictures are drawn on.</summary>
    Public Property BackColor As Color = SystemColors.Window

    Public Property ImageList As ImageList
        Get
            If _imageList Is Nothing Then _imageList = New ImageList()
            Return _imageList
        End Get
        Set(value As ImageList)
            _imageList = value
        End Set
    End Property

    Public ReadOnly Property ListImages As SUListImages
        Get
            Return New SUListImages(ImageList)
        End Get
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>The images of an SUImageList, 1-based, by index or key.</summary>
Public Class SUListImages
    Private ReadOnly _lista As ImageList

    Friend Sub New(ByVal lista As ImageList)
        _lista = lista
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As VB6ListImage
        Get
            If TypeOf Index Is String Then
                Dim k = CStr(Index)
                Return New VB6ListImage(_lista.Images(k), k, _lista.Images.IndexOfKey(k) + 1)
            End If
            Return New VB6ListImage(_lista.Images(CInt(Index) - 1), _lista.Images.Keys(CInt(Index) - 1), CInt(Index))
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Images.Count
        End Get
    End Property

    ''' <summary>Adds a picture (Index -1 or missing: at the end) and returns it as stored.</summary>
    Public Function Add(Optional ByVal Index As Object = Nothing, Optional ByVal Key As Object = Nothing, Optional ByVal Picture As Image = Nothing) As VB6ListImage
        Dim k = If(Key Is Nothing, "", CStr(Key))
        If k <> "" Then _lista.Images.Add(k, Picture) Else _lista.Images.Add(Picture)
        Return Item(_lista.Images.Count)
    End Function

    Public Sub Clear()
        _lista.Images.Clear()
    End Sub
End Class

''' <summary>The receiving side of a VB6 drag: the dragged control travels in the drag data as a
''' Control; a control that raises VB6 DragDrop accepts it.</summary>
Friend Module SUArrasto
    ''' <summary>The control being dragged (Nothing when the drag carries none).</summary>
    Friend Function Origem(ByVal e As DragEventArgs) As Control
        Return TryCast(e.Data.GetData(GetType(Control)), Control)
    End Function

    ''' <summary>Lets a dragged control be dropped here (as VB6 lets it on any control).</summary>
    Friend Sub Aceita(ByVal e As DragEventArgs)
        e.Effect = If(Origem(e) IsNot Nothing, DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Private _icone As Image
    Private _cursorIcone As Cursor

    ''' <summary>While a control with a DragIcon is dragged, the mouse shows that picture (the
    ''' cursor made from it is kept for the next drag of the same picture).</summary>
    Friend Sub MostraIcone(ByVal icone As Image, ByVal e As GiveFeedbackEventArgs)
        If icone Is Nothing Then Exit Sub
        If icone IsNot _icone Then
            Using b As New Bitmap(icone)
                _cursorIcone = New Cursor(b.GetHicon())
            End Using
            _icone = icone
        End If
        e.UseDefaultCursors = False
        Cursor.Current = _cursorIcone
    End Sub

    ''' <summary>Where the drop happened, in twips from the corner of the control.</summary>
    Friend Function PontoTwips(ByVal c As Control, ByVal e As DragEventArgs) As PointF
        Dim p = c.PointToClient(New Point(e.X, e.Y))
        Return New PointF(VB6Support.PixelsToTwipsX(p.X), VB6Support.PixelsToTwipsY(p.Y))
    End Function
End Module

Namespace Enumeracoes
    ''' <summary>The button that Enter answers in a question (supFMsgBox's parBotaoPadrao):
    ''' tDefaultNENHUM keeps the style's own default.</summary>
    Public Enum Tecla
        tDefaultNENHUM = 0
    End Enum
End Namespace
