Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The framework's tabbed panel (VB6 SSTab over a TabControl): Tab is the current page
''' (0-based), TabCaption/TabVisible/TabEnabled work by page index, and Click(PreviousTab) is
''' raised after the page changes. A hidden page keeps its index: it is only taken out of the
''' strip until it is shown again.
''' </summary>
Public Class SUTab
    Inherits VB6SSTab
    Implements ISUSSTab, ISUControl, ISupportInitialize

    Private ReadOnly _paginas As New List(Of TabPage)
    Private ReadOnly _ocultas As New HashSet(Of TabPage)
    Private ReadOnly _desabilitadas As New HashSet(Of TabPage)
    Private _anterior As Short
    Private _mudando As Boolean

    Public Shadows Event Click(ByRef PreviousTab As Short) Implements ISUSSTab.Click
    ''' <summary>Raised before another page is shown (by the user or by code): Cancel keeps the
    ''' current one.</summary>
    Public Event Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

    Public Property TabCaptionAlignment As StringAlignment = StringAlignment.Center
    Public Property TabMaxWidth As Single
    Public Property HelpContextID As Integer

    Private _iniciando As Boolean
    Private _tabInicial As Short = -1

    ''' <summary>The designer sets the properties before the pages come in: the current page
    ''' named then is chosen when the set-up ends.</summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        _iniciando = True
        SuspendLayout()
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        _iniciando = False
        ResumeLayout()
        If _tabInicial >= 0 AndAlso _tabInicial < _paginas.Count Then Tab = _tabInicial
        _tabInicial = -1
    End Sub

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        MyBase.OnControlAdded(e)
        Dim p = TryCast(e.Control, TabPage)
        If p IsNot Nothing AndAlso Not _paginas.Contains(p) Then _paginas.Add(p)
    End Sub

    Private Function Pagina(ByVal Index As Short) As TabPage
        If Index < 0 OrElse Index >= _paginas.Count Then Throw New ArgumentOutOfRangeException("Index", "Guia inexistente: " & Index)
        Return _paginas(Index)
    End Function

    ''' <summary>The current page by its index among all pages (hidden ones included).</summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property Tab As Short Implements ISUSSTab.Tab
        Get
            If SelectedTab Is Nothing Then Return 0
            Return CShort(_paginas.IndexOf(SelectedTab))
        End Get
        Set(value As Short)
            If _iniciando Then _tabInicial = value : Exit Property
            If _paginas.Count = 0 Then Exit Property
            Dim p = Pagina(value)
            If _ocultas.Contains(p) Then Exit Property
            SelectedTab = p
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabCaption(ByVal Index As Short) As String Implements ISUSSTab.TabCaption
        Get
            Return Pagina(Index).Text
        End Get
        Set(value As String)
            Pagina(Index).Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabVisible(ByVal Index As Short) As Boolean Implements ISUSSTab.TabVisible
        Get
            Return Not _ocultas.Contains(Pagina(Index))
        End Get
        Set(value As Boolean)
            Dim p = Pagina(Index)
            If value = Not _ocultas.Contains(p) Then Exit Property
            _mudando = True
            Try
                If value Then
                    _ocultas.Remove(p)
                    ' Put it back after the visible pages that come before it.
                    Dim pos = _paginas.Take(Index).Count(Function(x) Not _ocultas.Contains(x))
                    TabPages.Insert(pos, p)
                Else
                    _ocultas.Add(p)
                    TabPages.Remove(p)
                End If
            Finally
                _mudando = False
            End Try
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabEnabled(ByVal Index As Short) As Boolean Implements ISUSSTab.TabEnabled
        Get
            Return Not _desabilitadas.Contains(Pagina(Index))
        End Get
        Set(value As Boolean)
            Dim p = Pagina(Index)
            If value Then _desabilitadas.Remove(p) Else _desabilitadas.Add(p)
            p.Enabled = value
        End Set
    End Property

    Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
        If Not _mudando AndAlso e.TabPage IsNot Nothing AndAlso _desabilitadas.Contains(e.TabPage) Then e.Cancel = True
        ' The page shown until now is _anterior (SelectedTab may already name the next one).
        If Not _mudando AndAlso Not _iniciando AndAlso Not e.Cancel AndAlso e.TabPage IsNot Nothing AndAlso _paginas.IndexOf(e.TabPage) <> _anterior Then
            Dim proxima = CShort(_paginas.IndexOf(e.TabPage)), cancela = False
            RaiseEvent Changing(proxima, cancela)
            e.Cancel = cancela
        End If
        MyBase.OnSelecting(e)
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        If _mudando Then Exit Sub
        Dim anterior = _anterior
        _anterior = Tab
        RaiseEvent Click(anterior)
    End Sub

    Private Property ISU_Text As String Implements ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISU_Name As String Implements ISUControl.Name
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function

    ''' <summary>VB6 Tabs: how many pages there are; a larger number adds pages (captioned
    ''' "Tab n"), a smaller one removes the last ones.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Tabs As Short
        Get
            Return CShort(_paginas.Count)
        End Get
        Set(value As Short)
            While _paginas.Count < value
                Dim p As New TabPage("Tab " & _paginas.Count) With {.UseVisualStyleBackColor = True}
                TabPages.Add(p)
            End While
            While _paginas.Count > Math.Max(0, CInt(value))
                Dim p = _paginas(_paginas.Count - 1)
                _paginas.Remove(p) : _ocultas.Remove(p) : _desabilitadas.Remove(p)
                TabPages.Remove(p)
                p.Dispose()
            End While
        End Set
    End Property

    Private _tabsPerRow As Short

    ''' <summary>VB6 TabsPerRow: the tabs share the width, that many to a row.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TabsPerRow As Short
        Get
            Return _tabsPerRow
        End Get
        Set(value As Short)
            _tabsPerRow = value
            If value <= 0 Then Exit Property
            SizeMode = TabSizeMode.Fixed
            ItemSize = New Size(Math.Max(1, MyBase.Width \ value - 2), ItemSize.Height)
        End Set
    End Property

    ''' <summary>VB6 Caption: the caption of the current page.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return If(SelectedTab Is Nothing, "", SelectedTab.Text)
        End Get
        Set(value As String)
            If SelectedTab IsNot Nothing Then SelectedTab.Text = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUSSTab.Left
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUSSTab.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single Implements ISUSSTab.Width
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single Implements ISUSSTab.Height
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

''' <summary>The tabbed panel under the name the CP forms give it (SSTab): the same control.</summary>
Public Class SUSSTab
    Inherits SUTab
End Class

''' <summary>
''' The tab assistant: a small stop at the end of a page's tab order. When the focus reaches it
''' (by Tab), it turns the tab control named TabObject to page TabPage and gives the focus to
''' that page's first control, so typing runs on from one page to the next.
''' </summary>
Partial Public Class SUTabAssist
    Inherits Control

    Public Property TabObject As String = ""
    Public Property TabPage As Short

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.Selectable, True)
        TabStop = True
    End Sub

    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        Dim f = FindForm()
        If f Is Nothing OrElse TabObject = "" Then Exit Sub
        Dim achados = f.Controls.Find(TabObject, True)
        Dim guia = If(achados.Length > 0, TryCast(achados(0), SUTab), Nothing)
        If guia Is Nothing Then Exit Sub
        If Not guia.TabVisible(TabPage) OrElse Not guia.TabEnabled(TabPage) Then Exit Sub
        guia.Tab = TabPage
        If Not AutoSelectNextControl Then Exit Sub
        Dim pagina = guia.SelectedTab
        If pagina IsNot Nothing Then
            BeginInvoke(New MethodInvoker(Sub() pagina.SelectNextControl(Nothing, True, True, True, True)))
        End If
    End Sub
End Class
