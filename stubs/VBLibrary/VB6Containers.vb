' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 SSTab: a tabbed panel (its pages as a TabControl's): Tab is the current one (from
''' 0), Tabs how many (more adds pages, fewer drops the last), TabCaption each one's title.</summary>
Public Class VB6SSTab
    Inherits TabControl

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Tab As Integer
        Get
            Return If(_paginas Is Nothing, SelectedIndex, _paginas.IndexOf(SelectedTab))
        End Get
        Set(value As Integer)
            If _paginas Is Nothing Then SelectedIndex = value Else SelectedTab = _paginas(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Tabs As Integer
        Get
            Return TabPages.Count
        End Get
        Set(value As Integer)
            While TabPages.Count > value
                TabPages.RemoveAt(TabPages.Count - 1)
            End While
            While TabPages.Count < value
                TabPages.Add("Tab " & TabPages.Count)
            End While
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabCaption(ByVal Index As Integer) As String
        Get
            Return Pagina(Index).Text
        End Get
        Set(value As String)
            Pagina(Index).Text = value
        End Set
    End Property

    Private _tabsPorLinha As Integer

    ''' <summary>VB6 TabsPerRow: how many tabs a row holds; fewer than the tabs puts them in rows.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabsPerRow As Integer
        Get
            Return If(_tabsPorLinha = 0, TabPages.Count, _tabsPorLinha)
        End Get
        Set(value As Integer)
            _tabsPorLinha = value
            Multiline = value < TabPages.Count
        End Set
    End Property

    ''' <summary>Every page in its VB6 place, hidden ones too (Nothing while none was hidden).</summary>
    Private _paginas As List(Of TabPage)

    Private Function Pagina(ByVal Index As Integer) As TabPage
        Return If(_paginas Is Nothing, TabPages(Index), _paginas(Index))
    End Function

    ''' <summary>VB6 TabVisible: a hidden tab leaves the strip; the others keep their numbers.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabVisible(ByVal Index As Integer) As Boolean
        Get
            Return TabPages.Contains(Pagina(Index))
        End Get
        Set(value As Boolean)
            If _paginas Is Nothing Then _paginas = TabPages.Cast(Of TabPage)().ToList()
            Dim p = _paginas(Index)
            If value = TabPages.Contains(p) Then Exit Property
            If value Then
                TabPages.Insert(_paginas.Take(Index).Count(Function(o) TabPages.Contains(o)), p)
            Else
                TabPages.Remove(p)
            End If
        End Set
    End Property
End Class

''' <summary>VB6 PictureBox as a container: ActiveControl is the control inside it that has the focus.
''' It draws as VB6's does, in twips, onto a picture it keeps (so what is drawn stays): Line (a line,
''' a box or a filled box), PrintLine at CurrentX/CurrentY, TextWidth, and the font's FontName,
''' FontSize and FontBold.</summary>
Public Class VB6PictureBox
    Inherits PictureBox

    Private _desenho As Bitmap

    ''' <summary>VB6 AutoRedraw: what is drawn is kept (here it always is).</summary>
    Public Property AutoRedraw As Boolean

    ''' <summary>Where the next PrintLine writes, in twips.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrentX As Single
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrentY As Single

    Private _dc As Graphics

    ''' <summary>VB6 Picture: the picture shown (setting it replaces what was drawn).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Picture As Image
        Get
            LiberaDC()
            Return Image
        End Get
        Set(value As Image)
            LiberaDC()
            _desenho = Nothing
            Image = value
        End Set
    End Property

    ''' <summary>VB6 hDC: a device context on the picture being drawn, for the Windows drawing
    ''' calls; it is given back when the picture is next drawn, read or painted.</summary>
    <Browsable(False)>
    Public ReadOnly Property hDC As Integer
        Get
            Tela().Dispose()
            _dc = Graphics.FromImage(_desenho)
            Return _dc.GetHdc().ToInt32()
        End Get
    End Property

    Private Sub LiberaDC()
        If _dc Is Nothing Then Exit Sub
        _dc.ReleaseHdc()
        _dc.Dispose()
        _dc = Nothing
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(pe As PaintEventArgs)
        LiberaDC()
        MyBase.OnPaint(pe)
    End Sub

    Private Function Tela() As Graphics
        LiberaDC()
        Dim largura = Math.Max(1, ClientSize.Width), altura = Math.Max(1, ClientSize.Height)
        If _desenho Is Nothing OrElse _desenho.Width < largura OrElse _desenho.Height < altura Then
            Dim novo As New Bitmap(largura, altura)
            Using g = Graphics.FromImage(novo)
                g.Clear(BackColor)
                If _desenho IsNot Nothing Then g.DrawImage(_desenho, 0, 0)
            End Using
            _desenho = novo
            Image = _desenho
        End If
        Return Graphics.FromImage(_desenho)
    End Function

    Private Shared Function Cor(ByVal valor As Object, ByVal padrao As Color) As Color
        If valor Is Nothing Then Return padrao
        If TypeOf valor Is Color Then Return CType(valor, Color)
        Return VB6Support.FromOleColor6(CInt(valor))
    End Function

    ''' <summary>VB6 Line (X1, Y1)-(X2, Y2), Color, [B|BF]: in twips; a box or filled box with Flags.</summary>
    Public Sub Line(ByVal Flags As VBRUN.GraphicsOptions, ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, Optional ByVal Color As Object = Nothing)
        Dim a As New Point(VB6Support.TwipsToPixelsX(X1), VB6Support.TwipsToPixelsY(Y1))
        Dim b As New Point(VB6Support.TwipsToPixelsX(X2), VB6Support.TwipsToPixelsY(Y2))
        Dim c = Cor(Color, ForeColor)
        Using g = Tela()
            Dim r = Rectangle.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
            Select Case Flags
                Case VBRUN.GraphicsOptions.BoxFilled
                    Using pincel As New SolidBrush(c)
                        g.FillRectangle(pincel, r.X, r.Y, r.Width + 1, r.Height + 1)
                    End Using
                Case VBRUN.GraphicsOptions.Box
                    Using caneta As New Pen(c)
                        g.DrawRectangle(caneta, r)
                    End Using
                Case Else
                    Using caneta As New Pen(c)
                        g.DrawLine(caneta, a, b)
                    End Using
            End Select
        End Using
        CurrentX = X2
        CurrentY = Y2
        Invalidate()
    End Sub

    ''' <summary>VB6 Print: writes the texts at CurrentX/CurrentY, then goes to the next line.</summary>
    Public Sub PrintLine(ParamArray Output As Object())
        Dim texto = String.Concat(Output.Select(Function(o) If(o Is Nothing, "", CStr(o))))
        Using g = Tela()
            TextRenderer.DrawText(g, texto, Font, New Point(VB6Support.TwipsToPixelsX(CurrentX), VB6Support.TwipsToPixelsY(CurrentY)), ForeColor)
        End Using
        CurrentX = 0
        CurrentY += VB6Support.PixelsToTwipsY(Font.Height)
        Invalidate()
    End Sub

    ''' <summary>Width of the text in the box's font, in twips.</summary>
    Public Function TextWidth(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsX(TextRenderer.MeasureText(If(Str, ""), Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width)
    End Function

    ''' <summary>VB6 Move: Left, and Top, Width and Height when given, in twips.</summary>
    Public Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.NaN, Optional ByVal Width As Single = Single.NaN, Optional ByVal Height As Single = Single.NaN)
        MoveTw(Me, Left, Top, Width, Height)
    End Sub

    ''' <summary>VB6 TextHeight: the height of the text in the box's font, in twips.</summary>
    Public Function TextHeight(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsY(TextRenderer.MeasureText(If(Str, ""), Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Height)
    End Function

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FontName As String
        Get
            Return Font.Name
        End Get
        Set(value As String)
            Font = New Font(value, Font.Size, Font.Style)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FontSize As Single
        Get
            Return Font.SizeInPoints
        End Get
        Set(value As Single)
            Font = New Font(Font.FontFamily, value, Font.Style)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FontBold As Boolean
        Get
            Return Font.Bold
        End Get
        Set(value As Boolean)
            Font = New Font(Font, If(value, Font.Style Or FontStyle.Bold, Font.Style And Not FontStyle.Bold))
        End Set
    End Property

    Public ReadOnly Property ActiveControl As Control
        Get
            Dim f = FindForm()
            Dim ativo = If(f Is Nothing, Nothing, f.ActiveControl)
            While TypeOf ativo Is ContainerControl AndAlso CType(ativo, ContainerControl).ActiveControl IsNot Nothing AndAlso Not Contains(ativo)
                ativo = CType(ativo, ContainerControl).ActiveControl
            End While
            Return If(ativo IsNot Nothing AndAlso Contains(ativo), ativo, Nothing)
        End Get
    End Property
End Class

''' <summary>VB6 Frame: a captioned frame holding controls; positions and sizes in twips.</summary>
<VB6Object("VB.Frame")>
Public Class VB6Frame
    Inherits GroupBox

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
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
