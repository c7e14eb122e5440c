' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>VB6 UserControl: Initialize/Show/Terminate, Ambient.UserMode, the Extender (the
''' control as its container sees it, in twips), sizes in twips and text measures in twips.</summary>
Public Class VB6UserControl
    Inherits UserControl
    Implements ISupportInitialize

    Private _shown As Boolean
    Private _ambient As VB6AmbientProperties
    Private _extender As VB6Extender
    Private _initialized As Boolean

    ''' <summary>Raised once, the first time the control becomes visible on a shown parent.</summary>
    Public Shadows Event Show As EventHandler
    ' VB6's Resize: raised, without arguments, whenever the size changes.
    Public Shadows Event Resize()

    Protected Overrides Sub OnResize(e As EventArgs)
        MyBase.OnResize(e)
        RaiseEvent Resize()
    End Sub

    Public Sub New()
        MyBase.New()
        _ambient = New VB6AmbientProperties(Me)
        _extender = New VB6Extender(Me)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ObjectIsInitializing As Boolean

    ''' <summary>Builds the children (InitializeComponent) and then runs Initialize.</summary>
    Protected Overridable Sub InitializeComponents()
    End Sub

    ''' <summary>VB6's UserControl_Initialize.</summary>
    Protected Overridable Sub UserControl_Initialize_VB6()
    End Sub

    ''' <summary>VB6's UserControl_Terminate.</summary>
    Protected Overridable Sub UserControl_Terminate_VB6()
    End Sub

    Private Sub RunInitialize()
        If Not _initialized Then
            _initialized = True
            UserControl_Initialize_VB6()
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        RunInitialize()
        MyBase.OnCreateControl()
    End Sub

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        RunInitialize()
    End Sub

    Protected Overrides Sub OnVisibleChanged(e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Not _shown AndAlso Visible AndAlso Parent IsNot Nothing AndAlso IsHandleCreated Then
            _shown = True
            RaiseEvent Show(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        If Not _shown AndAlso Visible AndAlso Parent IsNot Nothing Then
            _shown = True
            RaiseEvent Show(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso _initialized Then
            _initialized = False
            UserControl_Terminate_VB6()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Ambient As VB6AmbientProperties
        Get
            Return _ambient
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Extender As VB6Extender
        Get
            Return _extender
        End Get
    End Property

    ''' <summary>The container, late-bound as VB6 code reads it.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows ReadOnly Property Parent As Object
        Get
            Return MyBase.Parent
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property HeightTwips As Single
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property WidthTwips As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    Public Property AutoRedraw As Boolean
    Public Property FillStyle As VBRUN.FillStyleConstants = VBRUN.FillStyleConstants.vbFSTransparent

    Private _toolTip1 As ToolTip

    ''' <summary>The tooltip that shows the children's VB6 ToolTipText.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ToolTip1 As ToolTip
        Get
            If _toolTip1 Is Nothing Then _toolTip1 = New ToolTip()
            Return _toolTip1
        End Get
    End Property

    ''' <summary>With KeyPreview the control sees the keys (KeyDown) before the child that has the focus.</summary>
    Public Property KeyPreview As Boolean

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        Const WM_KEYDOWN As Integer = &H100
        If KeyPreview AndAlso msg.Msg = WM_KEYDOWN AndAlso ContainsFocus AndAlso Not Focused Then
            Dim e As New KeyEventArgs(keyData)
            OnKeyDown(e)
            If e.Handled Then Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Public Property HelpContextID As Integer

    ''' <summary>VB6 Align: an alignable control docked at the top, bottom, left or right of its
    ''' form (vbAlignNone: where it was put).</summary>
    Public Property Align As VBRUN.AlignConstants
        Get
            Select Case Dock
                Case DockStyle.Top : Return VBRUN.AlignConstants.vbAlignTop
                Case DockStyle.Bottom : Return VBRUN.AlignConstants.vbAlignBottom
                Case DockStyle.Left : Return VBRUN.AlignConstants.vbAlignLeft
                Case DockStyle.Right : Return VBRUN.AlignConstants.vbAlignRight
                Case Else : Return VBRUN.AlignConstants.vbAlignNone
            End Select
        End Get
        Set(value As VBRUN.AlignConstants)
            Select Case value
                Case VBRUN.AlignConstants.vbAlignTop : Dock = DockStyle.Top
                Case VBRUN.AlignConstants.vbAlignBottom : Dock = DockStyle.Bottom
                Case VBRUN.AlignConstants.vbAlignLeft : Dock = DockStyle.Left
                Case VBRUN.AlignConstants.vbAlignRight : Dock = DockStyle.Right
                Case Else : Dock = DockStyle.None
            End Select
        End Set
    End Property

    ''' <summary>VB6 MousePointer (vbHourglass shows the wait cursor; vbCustom keeps the control's own).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MousePointer As Integer
        Get
            Return VB6Support.MousePointer6(Cursor)
        End Get
        Set(value As Integer)
            Dim c = VB6Support.Cursor6(value)
            If c IsNot Nothing Then Cursor = c
        End Set
    End Property

    ''' <summary>Raised by PropertyChanged: a persisted property of the control changed.</summary>
    Public Event PropertyValueChanged(ByVal PropertyName As String)

    ''' <summary>VB6 PropertyChanged: tells the host that a property changed (and repaints).</summary>
    Public Sub PropertyChanged(Optional ByVal PropertyName As String = "")
        RaiseEvent PropertyValueChanged(PropertyName)
        Invalidate()
    End Sub

    ''' <summary>Height of the text in the control's font, in twips.</summary>
    Public Function TextHeight(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsY(TextRenderer.MeasureText(If(Str, ""), Font).Height)
    End Function

    ''' <summary>Width of the text in the control's font, in twips.</summary>
    Public Function TextWidth(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsX(TextRenderer.MeasureText(If(Str, ""), Font, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width)
    End Function

    Public Overridable Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Overridable Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub
End Class

''' <summary>VB6 Ambient: UserMode is False while a designer hosts the control.</summary>
Public Class VB6AmbientProperties
    Private ReadOnly _owner As Control

    Friend Sub New(ByVal owner As Control)
        _owner = owner
    End Sub

    Public ReadOnly Property UserMode As Boolean
        Get
            Dim c As Control = _owner
            While c IsNot Nothing
                If c.Site IsNot Nothing AndAlso c.Site.DesignMode Then Return False
                c = c.Parent
            End While
            Return True
        End Get
    End Property
End Class

''' <summary>VB6 Extender: the control's place in its container, in twips.</summary>
Public Class VB6Extender
    Private ReadOnly _owner As Control

    Friend Sub New(ByVal owner As Control)
        _owner = owner
    End Sub

    Public Property Left As Single
        Get
            Return VB6Support.PixelsToTwipsX(_owner.Left)
        End Get
        Set(value As Single)
            _owner.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    Public Property Top As Single
        Get
            Return VB6Support.PixelsToTwipsY(_owner.Top)
        End Get
        Set(value As Single)
            _owner.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Public Property Width As Single
        Get
            Return VB6Support.PixelsToTwipsX(_owner.Width)
        End Get
        Set(value As Single)
            _owner.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    Public Property Height As Single
        Get
            Return VB6Support.PixelsToTwipsY(_owner.Height)
        End Get
        Set(value As Single)
            _owner.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _owner.Visible
        End Get
        Set(value As Boolean)
            _owner.Visible = value
        End Set
    End Property

    Public ReadOnly Property Name As String
        Get
            Return _owner.Name
        End Get
    End Property
End Class

''' <summary>VB6 Form: a Windows Forms form with VB6's hWnd and twips sizes. It builds its
''' controls (InitializeComponents) when created, runs Form_Load when it loads, wires its control
''' arrays' Name_Event(Index, ...) procedures, and Show(1) shows it modal.</summary>
Partial Public Class VB6Form
    Inherits Form
    Implements IVB6ComponentContainer

    Private _inicializando As Boolean
    Private _montaMatrizes As Boolean
    Private ReadOnly _matrizesLigadas As New HashSet(Of Object)

    ''' <summary>Builds the controls unless the form's own New does: when it calls
    ''' InitializeComponents, that builds them all; when it calls only InitializeComponent (the
    ''' compiler's New of a designer form), the control arrays are made from the controls
    ''' named Name_NNN as those controls come in.</summary>
    Public Sub New()
        MyBase.New()
        Select Case VB6EventWiring.ConstrucaoPropria(Me.GetType())
            Case "InitializeComponents"
            Case "InitializeComponent"
                _montaMatrizes = True
            Case Else
                InitializeComponents()
                VB6EventWiring.LigaMatrizes(Me, _matrizesLigadas)
        End Select
        Form_Initialize_VB6()
    End Sub

    ''' <summary>Builds the form's controls (the designer's InitializeComponent) and its control
    ''' arrays.</summary>
    Protected Overridable Sub InitializeComponents()
    End Sub

    ''' <summary>True while InitializeComponents builds the controls; when it ends, the control
    ''' arrays' event procedures are wired.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ObjectIsInitializing As Boolean
        Get
            Return _inicializando
        End Get
        Set(value As Boolean)
            If Not value AndAlso _inicializando Then VB6EventWiring.LigaMatrizes(Me, _matrizesLigadas)
            _inicializando = value
        End Set
    End Property

    Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
        If _montaMatrizes Then
            _montaMatrizes = False
            VB6EventWiring.MontaMatrizes(Me)
            VB6EventWiring.LigaMatrizes(Me, _matrizesLigadas)
        End If
        MyBase.OnControlAdded(e)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        VB6EventWiring.ChamaProcedimento(Me, "Form_Load", If(ChaveEventoLoad Is Nothing, Nothing, Events(ChaveEventoLoad)))
    End Sub

    ''' <summary>The key under which Form keeps its Load handlers (named per runtime).</summary>
    Private Shared ReadOnly ChaveEventoLoad As Object =
        (From nome In {"EVENT_LOAD", "LoadEvent"}
         Let campo = GetType(Form).GetField(nome, Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
         Where campo IsNot Nothing
         Select campo.GetValue(Nothing)).FirstOrDefault()

    ''' <summary>VB6 Show: Modal 1 (vbModal) waits until the form is closed.</summary>
    Public Overloads Sub Show(ByVal Modal As Integer, Optional ByVal OwnerForm As Object = Nothing)
        If Modal = 1 Then
            ShowDialog(TryCast(OwnerForm, IWin32Window))
        Else
            Show(TryCast(OwnerForm, IWin32Window))
        End If
    End Sub

    ''' <summary>VB6 AutoRedraw: what is drawn on the form persists (Windows Forms repaints).</summary>
    Public Property AutoRedraw As Boolean

    ''' <summary>VB6 DDE settings of a form (no DDE conversation is held here).</summary>
    Public Property LinkMode As Short
    Public Property LinkTopic As String = ""

    Public Property MaxButton As Boolean
        Get
            Return MaximizeBox
        End Get
        Set(value As Boolean)
            MaximizeBox = value
        End Set
    End Property

    Public Property MinButton As Boolean
        Get
            Return MinimizeBox
        End Get
        Set(value As Boolean)
            MinimizeBox = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    ''' <summary>VB6 BorderStyle of a form.</summary>
    Public Shadows Property BorderStyle As VBRUN.FormBorderStyleConstants
        Get
            Select Case FormBorderStyle
                Case FormBorderStyle.None : Return VBRUN.FormBorderStyleConstants.None
                Case FormBorderStyle.FixedSingle : Return VBRUN.FormBorderStyleConstants.FixedSingle
                Case FormBorderStyle.FixedDialog : Return VBRUN.FormBorderStyleConstants.FixedDialog
                Case FormBorderStyle.FixedToolWindow : Return VBRUN.FormBorderStyleConstants.FixedToolWindow
                Case FormBorderStyle.SizableToolWindow : Return VBRUN.FormBorderStyleConstants.SizableToolWindow
                Case Else : Return VBRUN.FormBorderStyleConstants.Sizable
            End Select
        End Get
        Set(value As VBRUN.FormBorderStyleConstants)
            Select Case value
                Case VBRUN.FormBorderStyleConstants.None : FormBorderStyle = FormBorderStyle.None
                Case VBRUN.FormBorderStyleConstants.FixedSingle : FormBorderStyle = FormBorderStyle.FixedSingle
                Case VBRUN.FormBorderStyleConstants.FixedDialog : FormBorderStyle = FormBorderStyle.FixedDialog
                Case VBRUN.FormBorderStyleConstants.FixedToolWindow : FormBorderStyle = FormBorderStyle.FixedToolWindow
                Case VBRUN.FormBorderStyleConstants.SizableToolWindow : FormBorderStyle = FormBorderStyle.SizableToolWindow
                Case Else : FormBorderStyle = FormBorderStyle.Sizable
            End Select
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single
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

''' <summary>VB6 control array: element 0 comes from the designer; Load(i) creates element i as
''' a copy of element 0 in the same container (hidden, as VB6 does). Its elements may also be the
''' windowless graphics (lines, shapes), which raise no events.</summary>
Public Class VB6ControlArray(Of T As Class)
    Implements IEnumerable(Of T), IVB6ControlArray

    Private ReadOnly _items As New SortedDictionary(Of Integer, T)
    Private ReadOnly _aoCarregar As New List(Of Action(Of Integer, Control))

    ''' <summary>Runs the action on each element now and on each one that Load adds later.</summary>
    Private Sub AoCarregar(ByVal acao As Action(Of Integer, Control)) Implements IVB6ControlArray.AoCarregar
        _aoCarregar.Add(acao)
        For Each par In _items.ToList()
            If TypeOf par.Value Is Control Then acao(par.Key, CType(CObj(par.Value), Control))
        Next
    End Sub

    Public Sub New(ParamArray controls As T())
        For i = 0 To controls.Length - 1
            If controls(i) IsNot Nothing Then _items(i) = controls(i)
        Next
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As T
        Get
            Dim c As T = Nothing
            If Not _items.TryGetValue(Index, c) Then Throw New IndexOutOfRangeException("Control array element '" & Index & "' doesn't exist")
            Return c
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Public Function UBound() As Integer
        Return If(_items.Count = 0, -1, _items.Keys.Max())
    End Function

    Public Function LBound() As Integer
        Return If(_items.Count = 0, 0, _items.Keys.Min())
    End Function

    Public Function Exists(ByVal Index As Integer) As Boolean
        Return _items.ContainsKey(Index)
    End Function

    Public Sub Load(ByVal Index As Integer)
        If _items.ContainsKey(Index) Then Throw New InvalidOperationException("Object already loaded")
        Dim modelo = CType(CObj(_items(_items.Keys.Min())), Control)
        Dim novo = CType(Activator.CreateInstance(modelo.GetType()), Control)
        novo.Name = modelo.Name.Split("_"c)(0) & "_" & Index.ToString("000")
        novo.Size = modelo.Size
        novo.Location = modelo.Location
        novo.Font = modelo.Font
        novo.BackColor = modelo.BackColor
        novo.ForeColor = modelo.ForeColor
        novo.Visible = False
        If modelo.Parent IsNot Nothing Then modelo.Parent.Controls.Add(novo)
        _items(Index) = CType(CObj(novo), T)
        For Each acao In _aoCarregar
            acao(Index, novo)
        Next
    End Sub

    Public Sub Unload(ByVal Index As Integer)
        Dim elemento As T = Nothing
        If _items.TryGetValue(Index, elemento) Then
            _items.Remove(Index)
            Dim c = CType(CObj(elemento), Control)
            If c.Parent IsNot Nothing Then c.Parent.Controls.Remove(c)
            c.Dispose()
        End If
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return _items.Values.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
