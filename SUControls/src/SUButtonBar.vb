Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>
''' The framework's button bar: a row of buttons at the top (or bottom) of a form. A button's
''' Text names what it does: clicking "Grava", "Exclui", "Limpa", "Imprime" or "Consulta" raises
''' the event of that name, any other raises OutrosEventos with the text. Alt+AccessKey clicks a
''' button; a button with CausesValidation first validates the control that has the focus (and
''' does nothing when that validation fails). Set as the form's CancelButton, Esc clicks "Limpa".
''' </summary>
Partial Public Class SUButtonBar
    Inherits VB6UserControl
    Implements ISUButtonBar, IButtonControl

    Private ReadOnly _buttons As SUButtonBarButtons
    Private ReadOnly _faixa As FlowLayoutPanel
    Private _active As SUButtonBarButton
    Private _inicializando As Boolean

    Public Event Grava() Implements ISUButtonBar.Grava
    Public Event Exclui() Implements ISUButtonBar.Exclui
    Public Event Limpa() Implements ISUButtonBar.Limpa
    Public Event Imprime() Implements ISUButtonBar.Imprime
    Public Event Consulta()
    Public Event OutrosEventos(ByVal parEvento As String) Implements ISUButtonBar.OutrosEventos

    ''' <summary>Grava, Exclui, Limpa and Imprime under the names some forms handle them by.</summary>
    Public Custom Event GravaClick As ISUButtonBar.GravaEventHandler
        AddHandler(value As ISUButtonBar.GravaEventHandler)
            AddHandler Grava, value
        End AddHandler
        RemoveHandler(value As ISUButtonBar.GravaEventHandler)
            RemoveHandler Grava, value
        End RemoveHandler
        RaiseEvent()
            RaiseEvent Grava()
        End RaiseEvent
    End Event

    Public Custom Event ExcluiClick As ISUButtonBar.ExcluiEventHandler
        AddHandler(value As ISUButtonBar.ExcluiEventHandler)
            AddHandler Exclui, value
        End AddHandler
        RemoveHandler(value As ISUButtonBar.ExcluiEventHandler)
            RemoveHandler Exclui, value
        End RemoveHandler
        RaiseEvent()
            RaiseEvent Exclui()
        End RaiseEvent
    End Event

    Public Custom Event LimpaClick As ISUButtonBar.LimpaEventHandler
        AddHandler(value As ISUButtonBar.LimpaEventHandler)
            AddHandler Limpa, value
        End AddHandler
        RemoveHandler(value As ISUButtonBar.LimpaEventHandler)
            RemoveHandler Limpa, value
        End RemoveHandler
        RaiseEvent()
            RaiseEvent Limpa()
        End RaiseEvent
    End Event

    Public Custom Event ImprimeClick As ISUButtonBar.ImprimeEventHandler
        AddHandler(value As ISUButtonBar.ImprimeEventHandler)
            AddHandler Imprime, value
        End AddHandler
        RemoveHandler(value As ISUButtonBar.ImprimeEventHandler)
            RemoveHandler Imprime, value
        End RemoveHandler
        RaiseEvent()
            RaiseEvent Imprime()
        End RaiseEvent
    End Event

    Public Sub New()
        MyBase.New()
        _buttons = New SUButtonBarButtons(Me)
        _faixa = New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoSize = False, .Padding = New Padding(2)}
        Controls.Add(_faixa)
        Height = 39
        Dock = DockStyle.Top
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
    Public ReadOnly Property Buttons As SUButtonBarButtons Implements ISUButtonBar.Buttons
        Get
            Return _buttons
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Menu As Object Implements ISUButtonBar.Menu

    ''' <summary>Enabled state of the button with that text (or 1-based position).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ButtonEnabled(ByVal Key As Object) As Boolean Implements ISUButtonBar.ButtonEnabled
        Get
            Dim b = _buttons.Find(Key)
            Return b IsNot Nothing AndAlso b.Enabled
        End Get
        Set(value As Boolean)
            Dim b = _buttons.Find(Key)
            If b IsNot Nothing Then b.Enabled = value
        End Set
    End Property

    ''' <summary>Visibility of the button with that text (or 1-based position).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ButtonVisible(ByVal Key As Object) As Boolean Implements ISUButtonBar.ButtonVisible
        Get
            Dim b = _buttons.Find(Key)
            Return b IsNot Nothing AndAlso b.Visible
        End Get
        Set(value As Boolean)
            Dim b = _buttons.Find(Key)
            If b IsNot Nothing Then b.Visible = value
        End Set
    End Property

    ''' <summary>The designers' setting for a message on closing the form.</summary>
    Public Property ClosingMessage As Boolean = True

    Private _posiciona As Boolean = True

    ''' <summary>False: the bar stays where the designer put it instead of lining the form's edge.</summary>
    Public Property PositioningBar As Boolean
        Get
            Return _posiciona
        End Get
        Set(value As Boolean)
            _posiciona = value
            If Not value Then Dock = DockStyle.None
        End Set
    End Property

    ''' <summary>Centres the bar's form on the screen (in the main window when it opens inside it).</summary>
    Public Sub CenterForm()
        Dim f = FindForm()
        If f Is Nothing Then Exit Sub
        Dim area = If(f.MdiParent IsNot Nothing, f.MdiParent.ClientRectangle, Screen.FromControl(f).WorkingArea)
        f.Location = New Point(area.Left + Math.Max(0, (area.Width - f.Width) \ 2), area.Top + Math.Max(0, (area.Height - f.Height) \ 2))
    End Sub

    Private Property ISU_Enabled As Boolean Implements ISUButtonBar.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Tag As Object Implements ISUButtonBar.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    ''' <summary>The button whose event is being raised (or was raised last).</summary>
    <Browsable(False)>
    Public ReadOnly Property ActiveButton As SUButtonBarButton Implements ISUButtonBar.ActiveButton
        Get
            Return _active
        End Get
    End Property

    ''' <summary>Clicks the button with that text, as the user would (when it is enabled and visible).</summary>
    Public Sub ButtonExecute(ByVal Key As Object) Implements ISUButtonBar.ButtonExecute
        Dim b = _buttons.Find(Key)
        If b IsNot Nothing Then Executa(b)
    End Sub

    ''' <summary>Runs a button: validation of the focused control first when the button asks for it.</summary>
    Friend Sub Executa(ByVal b As SUButtonBarButton)
        If Not b.Enabled OrElse Not b.Visible OrElse Not Enabled Then Exit Sub
        If b.CausesValidation Then
            Dim f = FindForm()
            If f IsNot Nothing AndAlso Not f.Validate() Then Exit Sub
        End If
        _active = b
        Dim executava = b.IsExecuting
        b.IsExecuting = True
        Try
            Select Case b.Text
                Case "Grava" : RaiseEvent Grava()
                Case "Exclui" : RaiseEvent Exclui()
                Case "Limpa" : RaiseEvent Limpa()
                Case "Imprime" : RaiseEvent Imprime()
                Case "Consulta" : RaiseEvent Consulta()
                Case Else : RaiseEvent OutrosEventos(b.Text)
            End Select
        Finally
            b.IsExecuting = executava
        End Try
    End Sub

    ''' <summary>Builds the visible buttons again from the collection.</summary>
    Friend Sub Reconstroi()
        If _inicializando Then Exit Sub
        _faixa.SuspendLayout()
        For Each c In _faixa.Controls.Cast(Of Control)().ToList()
            _faixa.Controls.Remove(c)
            c.Dispose()
        Next
        For Each b In _buttons
            Dim botao As New Button With {.Text = b.Text, .Name = b.Name, .Enabled = b.Enabled, .Visible = b.Visible,
                                          .AutoSize = True, .Height = Math.Max(23, ClientSize.Height - 6), .CausesValidation = False,
                                          .TabStop = False, .Font = Font, .Tag = b}
            If b.Picture IsNot Nothing Then botao.Image = b.Picture : botao.TextImageRelation = TextImageRelation.ImageAboveText
            If b.SeparatorAfter Then botao.Margin = New Padding(3, 3, 12, 3)
            TamanhoFixo(botao, b)
            AddHandler botao.MouseDown, Sub(s, e) GuardaControleAtivo()
            AddHandler botao.Click, Sub(s, e) Executa(CType(CType(s, Control).Tag, SUButtonBarButton))
            b.Botao = botao
            _faixa.Controls.Add(botao)
        Next
        _faixa.ResumeLayout()
    End Sub

    ''' <summary>Alt+AccessKey clicks the button (as does the key of an underlined letter).</summary>
    Protected Overrides Function ProcessMnemonic(charCode As Char) As Boolean
        If (ModifierKeys And Keys.Alt) = Keys.Alt Then
            GuardaControleAtivo()
            For Each b In _buttons
                If b.AccessKey <> "" AndAlso String.Equals(b.AccessKey, charCode.ToString(), StringComparison.OrdinalIgnoreCase) AndAlso b.Enabled AndAlso b.Visible Then
                    Executa(b)
                    Return True
                End If
            Next
        End If
        Return MyBase.ProcessMnemonic(charCode)
    End Function

    Public Overrides Sub BeginInit()
        _inicializando = True
    End Sub

    Public Overrides Sub EndInit()
        _inicializando = False
        Reconstroi()
    End Sub

    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        Reconstroi()
    End Sub

#Region "IButtonControl: the form's CancelButton (Esc) clears the form"
    Public Property DialogResult As DialogResult Implements IButtonControl.DialogResult

    Public Sub NotifyDefault(value As Boolean) Implements IButtonControl.NotifyDefault
    End Sub

    Public Sub PerformClick() Implements IButtonControl.PerformClick
        Dim b = _buttons.Find("Limpa")
        If b IsNot Nothing Then Executa(b)
    End Sub
#End Region
End Class

''' <summary>One button of an SUButtonBar; its Text says which event it raises.</summary>
<DesignTimeVisible(False), ToolboxItem(False)>
Public Class SUButtonBarButton
    Inherits Component

    Private _enabled As Boolean = True
    Private _visible As Boolean = True
    Private _text As String = ""
    Friend Bar As SUButtonBar
    Friend Botao As Button

    Public Property Name As String = ""
    Public Property AccessKey As String = ""
    Public Property CausesValidation As Boolean = True
    Public Property [Default] As Boolean
    Public Property Tag As Object = ""
    Public Property Picture As Image

    Public Property Text As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = If(value, "")
            If Botao IsNot Nothing Then Botao.Text = _text
        End Set
    End Property

    ''' <summary>A wider gap after the button (set on a bar already built, it moves the buttons after it).</summary>
    Public Property SeparatorAfter As Boolean
        Get
            Return _separador
        End Get
        Set(value As Boolean)
            _separador = value
            If Botao IsNot Nothing Then Botao.Margin = If(value, New Padding(3, 3, 12, 3), New Padding(3))
        End Set
    End Property

    Private _separador As Boolean

    Public Property Enabled As Boolean
        Get
            Return _enabled
        End Get
        Set(value As Boolean)
            _enabled = value
            If Botao IsNot Nothing Then Botao.Enabled = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If Botao IsNot Nothing Then Botao.Visible = value
        End Set
    End Property

    ''' <summary>True while the event of the button's click runs.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IsExecuting As Boolean
        Get
            Return _executando
        End Get
        Friend Set(value As Boolean)
            _executando = value
        End Set
    End Property

    Private _executando As Boolean

    ''' <summary>Clicks the button, as the user would.</summary>
    Public Sub PerformClick()
        If Bar IsNot Nothing Then Bar.Executa(Me)
    End Sub

    ''' <summary>The same as PerformClick.</summary>
    Public Sub Execute()
        PerformClick()
    End Sub
End Class

''' <summary>The buttons of a bar, by 1-based position or by text (or name).</summary>
Public Class SUButtonBarButtons
    Implements IEnumerable(Of SUButtonBarButton)

    Private ReadOnly _bar As SUButtonBar
    Private ReadOnly _lista As New List(Of SUButtonBarButton)

    Friend Sub New(ByVal bar As SUButtonBar)
        _bar = bar
    End Sub

    Public Sub Add(ByVal Button As SUButtonBarButton)
        Button.Bar = _bar
        _lista.Add(Button)
        _bar.Reconstroi()
    End Sub

    ''' <summary>Adds a button made of these settings (found later by its Text or Name; Key
    ''' names it when Name is empty) and hands it back.</summary>
    Public Function Add(ByVal Text As String, ByVal Key As String, ByVal [Default] As Boolean, ByVal Enabled As Boolean, ByVal Visible As Boolean,
                        ByVal Picture As Image, ByVal Name As String, ByVal SeparatorAfter As Boolean) As SUButtonBarButton
        Dim b As New SUButtonBarButton With {.Text = Text, .Name = If(String.IsNullOrEmpty(Name), If(Key, ""), Name), .Default = [Default],
                                             .Enabled = Enabled, .Visible = Visible, .Picture = Picture, .SeparatorAfter = SeparatorAfter}
        Add(b)
        Return b
    End Function

    Public Sub AddRange(ByVal Buttons As SUButtonBarButton())
        For Each b In Buttons
            b.Bar = _bar
            _lista.Add(b)
        Next
        _bar.Reconstroi()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    ''' <summary>The button with that text or name (a number: its 1-based position); Nothing if none.</summary>
    Friend Function Find(ByVal Key As Object) As SUButtonBarButton
        If Key Is Nothing Then Return Nothing
        If TypeOf Key Is String Then
            Dim k = CStr(Key)
            Return If(_lista.FirstOrDefault(Function(b) String.Equals(b.Text, k, StringComparison.OrdinalIgnoreCase)),
                      _lista.FirstOrDefault(Function(b) String.Equals(b.Name, k, StringComparison.OrdinalIgnoreCase)))
        End If
        Dim i = CInt(Key)
        Return If(i >= 1 AndAlso i <= _lista.Count, _lista(i - 1), Nothing)
    End Function

    Default Public ReadOnly Property Item(ByVal Key As Object) As SUButtonBarButton
        Get
            Dim b = Find(Key)
            If b Is Nothing Then Throw New ArgumentException("Botão inexistente na barra: " & CStr(Key))
            Return b
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of SUButtonBarButton) Implements IEnumerable(Of SUButtonBarButton).GetEnumerator
        Return _lista.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class
