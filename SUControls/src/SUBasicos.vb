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

''' <summary>The framework's timer: VB6Timer's (Timer every Interval milliseconds while Enabled).</summary>
Public Class SUTimer
    Inherits VB6Timer

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    Public Property Name6 As String
    Public Property ParentForm As Control
End Class

''' <summary>A progress bar: VB6ProgressBar's Min/Max (Single), its own Align, and a Value that keeps
''' its fraction (steps of 0.83 add up as in VB6) and stays within Min..Max.</summary>
Public Class SUProgressBar
    Inherits VB6ProgressBar

    Private _valor As Single

    Public Property Align As VBRUN.AlignConstants = VBRUN.AlignConstants.vbAlignNone

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Value As Single
        Get
            Return If(CInt(_valor) = MyBase.Value, _valor, MyBase.Value)
        End Get
        Set(value As Single)
            _valor = Math.Max(Min, Math.Min(Max, value))
            MyBase.Value = _valor
        End Set
    End Property
End Class

''' <summary>A VB6 ImageList: VB6ImageList's (ListImages(i) 1-based over a Windows Forms ImageList).</summary>
Public Class SUImageList
    Inherits VB6ImageList
    Implements ISupportInitialize

    Public Property Name As String
    Public Property Name6 As String
    Public Property ParentForm As Control
    Public Property MaskColor As Color = Color.Magenta
    ''' <summary>VB6 BackColor of the list: the colour the pictures are drawn on.</summary>
    Public Property BackColor As Color = SystemColors.Window

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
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
