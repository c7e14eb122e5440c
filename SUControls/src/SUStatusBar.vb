Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The status bar of the framework's main windows: a row of named panels, each with a picture
''' and/or a text. Panels are laid from the left in order, those RightOriented from the right;
''' an AutoSize panel is as wide as its picture and text, another is Width twips wide. Clicking
''' an enabled panel raises PanelClick with its name; resting the mouse on a panel shows its
''' ToolTipText (after Interval milliseconds).
''' </summary>
Public Class SUStatusBar
    Inherits UserControl
    Implements ISupportInitialize

    Private ReadOnly _panels As SUStatusBarPanels
    Private ReadOnly _toolTip As New ToolTip()
    Private _align As VBRUN.AlignConstants = VBRUN.AlignConstants.vbAlignBottom
    Private _inicializando As Boolean
    Private _dicaAtual As SUStatusBarPanel

    Public Event PanelClick(ByVal parPanelName As String)

    Public Sub New()
        MyBase.New()
        _panels = New SUStatusBarPanels(Me)
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Dock = DockStyle.Bottom
        Height = 21
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Panels As SUStatusBarPanels
        Get
            Return _panels
        End Get
    End Property

    ''' <summary>The tooltip that shows the panels' ToolTipText.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ToolTip1 As ToolTip
        Get
            Return _toolTip
        End Get
    End Property

    ''' <summary>The name of the user signed in, as the program gives it to the bar.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property UserName As String = ""

    ''' <summary>Milliseconds the mouse rests on a panel before its tooltip shows.</summary>
    Public Property Interval As Integer
        Get
            Return _toolTip.InitialDelay
        End Get
        Set(value As Integer)
            _toolTip.InitialDelay = Math.Max(0, value)
        End Set
    End Property

    ''' <summary>VB6 AutoRedraw: the bar repaints itself from its panels in any case.</summary>
    Public Property AutoRedraw As Boolean = True

    Public Property Align As VBRUN.AlignConstants
        Get
            Return _align
        End Get
        Set(value As VBRUN.AlignConstants)
            _align = value
            Select Case value
                Case VBRUN.AlignConstants.vbAlignTop : Dock = DockStyle.Top
                Case VBRUN.AlignConstants.vbAlignLeft : Dock = DockStyle.Left
                Case VBRUN.AlignConstants.vbAlignRight : Dock = DockStyle.Right
                Case VBRUN.AlignConstants.vbAlignNone : Dock = DockStyle.None
                Case Else : Dock = DockStyle.Bottom
            End Select
        End Set
    End Property

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _inicializando = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _inicializando = False
        Redesenha()
    End Sub

    Friend Sub Redesenha()
        If Not _inicializando Then Invalidate()
    End Sub

    ''' <summary>Width in pixels of a panel: its picture and text when AutoSize, else Width twips.</summary>
    Private Function Largura(ByVal p As SUStatusBarPanel) As Integer
        If Not p.AutoSize Then Return VB6Support.TwipsToPixelsX(p.Width)
        Dim w = 6
        If p.Picture IsNot Nothing Then w += p.Picture.Width + 2
        If p.Text <> "" Then w += TextRenderer.MeasureText(p.Text, Font).Width
        Return w
    End Function

    ''' <summary>Where each visible panel lies: the left ones from the left edge, the
    ''' RightOriented ones (in their order) ending at the right edge.</summary>
    Private Function Areas() As List(Of KeyValuePair(Of SUStatusBarPanel, Rectangle))
        Dim areasPaineis As New List(Of KeyValuePair(Of SUStatusBarPanel, Rectangle))
        Dim visiveis = _panels.Where(Function(p) p.Visible).ToList()
        Dim x = 0
        For Each p In visiveis.Where(Function(v) Not v.RightOriented)
            Dim w = Largura(p)
            areasPaineis.Add(New KeyValuePair(Of SUStatusBarPanel, Rectangle)(p, New Rectangle(x, 0, w, ClientSize.Height)))
            x += w + 2
        Next
        Dim direita = visiveis.Where(Function(v) v.RightOriented).ToList()
        x = ClientSize.Width - direita.Sum(Function(p) Largura(p) + 2)
        For Each p In direita
            Dim w = Largura(p)
            areasPaineis.Add(New KeyValuePair(Of SUStatusBarPanel, Rectangle)(p, New Rectangle(x, 0, w, ClientSize.Height)))
            x += w + 2
        Next
        Return areasPaineis
    End Function

    ''' <summary>The visible panel at a point (Nothing over no panel).</summary>
    Private Function PanelAt(ByVal x As Integer, ByVal y As Integer) As SUStatusBarPanel
        For Each a In Areas()
            If a.Value.Contains(x, y) Then Return a.Key
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        For Each a In Areas()
            Dim p = a.Key, r = a.Value
            If p.HasBorder Then ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.SunkenOuter)
            Dim x = r.Left + 3
            If p.Picture IsNot Nothing Then
                If p.Enabled Then
                    e.Graphics.DrawImage(p.Picture, x, r.Top + (r.Height - p.Picture.Height) \ 2, p.Picture.Width, p.Picture.Height)
                Else
                    ControlPaint.DrawImageDisabled(e.Graphics, p.Picture, x, r.Top + (r.Height - p.Picture.Height) \ 2, BackColor)
                End If
                x += p.Picture.Width + 2
            End If
            If p.Text <> "" Then
                TextRenderer.DrawText(e.Graphics, p.Text, Font, New Rectangle(x, r.Top, r.Right - x, r.Height),
                                      If(p.Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.EndEllipsis)
            End If
        Next
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim p = PanelAt(e.X, e.Y)
        If p IsNot Nothing AndAlso p.Enabled Then RaiseEvent PanelClick(p.Name)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim p = PanelAt(e.X, e.Y)
        If p Is _dicaAtual Then Exit Sub
        _dicaAtual = p
        _toolTip.SetToolTip(Me, If(p Is Nothing, "", p.ToolTipText))
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        _dicaAtual = Nothing
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then _toolTip.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class

''' <summary>One panel of an SUStatusBar; setting any property repaints the bar.</summary>
<DesignTimeVisible(False), ToolboxItem(False)>
Public Class SUStatusBarPanel
    Inherits Component

    Friend Bar As SUStatusBar
    Private _name As String = ""
    Private _text As String = ""
    Private _toolTipText As String = ""
    Private _picture As Image
    Private _visible As Boolean = True
    Private _enabled As Boolean = True
    Private _autoSize As Boolean
    Private _hasBorder As Boolean = True
    Private _rightOriented As Boolean
    Private _width As Single = 1440

    Private Sub Muda()
        If Bar IsNot Nothing Then Bar.Redesenha()
    End Sub

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = If(value, "")
        End Set
    End Property

    Public Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = If(value, "")
            Muda()
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return _toolTipText
        End Get
        Set(value As String)
            _toolTipText = If(value, "")
        End Set
    End Property

    Public Property Picture As Image
        Get
            Return _picture
        End Get
        Set(value As Image)
            _picture = value
            Muda()
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            Muda()
        End Set
    End Property

    ''' <summary>A disabled panel is drawn grey and raises no PanelClick.</summary>
    Public Property Enabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
            Muda()
        End Set
    End Property

    ''' <summary>As wide as its picture and text (Width is then not used).</summary>
    Public Property AutoSize As Boolean
        Get
            Return _autoSize
        End Get
        Set(value As Boolean)
            _autoSize = value
            Muda()
        End Set
    End Property

    Public Property HasBorder As Boolean
        Get
            Return _hasBorder
        End Get
        Set(value As Boolean)
            _hasBorder = value
            Muda()
        End Set
    End Property

    ''' <summary>Laid out from the right edge of the bar.</summary>
    Public Property RightOriented As Boolean
        Get
            Return _rightOriented
        End Get
        Set(value As Boolean)
            _rightOriented = value
            Muda()
        End Set
    End Property

    ''' <summary>Width in twips.</summary>
    Public Property Width As Single
        Get
            Return _width
        End Get
        Set(value As Single)
            _width = Math.Max(0, value)
            Muda()
        End Set
    End Property
End Class

''' <summary>The panels of a bar, by 1-based position or by name.</summary>
Public Class SUStatusBarPanels
    Implements IEnumerable(Of SUStatusBarPanel)

    Private ReadOnly _bar As SUStatusBar
    Private ReadOnly _lista As New List(Of SUStatusBarPanel)

    Friend Sub New(ByVal bar As SUStatusBar)
        _bar = bar
    End Sub

    Public Sub Add(ByVal Panel As SUStatusBarPanel)
        Panel.Bar = _bar
        _lista.Add(Panel)
        _bar.Redesenha()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    ''' <summary>The panel of that name (a number: its 1-based position).</summary>
    Default Public ReadOnly Property Item(ByVal Key As Object) As SUStatusBarPanel
        Get
            Dim p As SUStatusBarPanel = Nothing
            If TypeOf Key Is String Then
                p = _lista.FirstOrDefault(Function(x) String.Equals(x.Name, CStr(Key), StringComparison.OrdinalIgnoreCase))
            ElseIf Key IsNot Nothing AndAlso CInt(Key) >= 1 AndAlso CInt(Key) <= _lista.Count Then
                p = _lista(CInt(Key) - 1)
            End If
            If p Is Nothing Then Throw New ArgumentException("Painel inexistente na barra de status: " & CStr(Key))
            Return p
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of SUStatusBarPanel) Implements IEnumerable(Of SUStatusBarPanel).GetEnumerator
        Return _lista.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
