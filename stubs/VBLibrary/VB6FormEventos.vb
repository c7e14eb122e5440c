' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 form life and keys: Form_Initialize when created, Activate when it becomes the
''' active form, QueryUnload(Cancel, UnloadMode) then Unload(Cancel) when closing (a non-zero Cancel
''' keeps it open, and a QueryUnload that cancels skips Unload), Form_Terminate when disposed,
''' KeyDown(KeyCode, Shift) VB6-style (KeyCode set to 0 swallows the key), MouseMove in twips, and
''' an MDIChild form opening inside the program's MDI window.</summary>
Partial Public Class VB6Form

    Private _terminado As Boolean
    ''' <summary>Set while Unload6 closes the form: the code unloads it (vbFormCode).</summary>
    Friend DescarregaPorCodigo As Boolean

    Public Shadows Event Activate()
    Public Event QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
    Public Event Unload(ByRef Cancel As Short)
    ''' <summary>VB6 MouseMove: Button 1 left, 2 right, 4 middle; Shift 1 Shift, 2 Ctrl, 4 Alt; X, Y in twips.</summary>
    Public Shadows Event MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)

    ''' <summary>VB6's Form_Initialize: runs once, when the form is created.</summary>
    Protected Overridable Sub Form_Initialize_VB6()
    End Sub

    ''' <summary>VB6's Form_Terminate: runs once, when the form is discarded.</summary>
    Protected Overridable Sub Form_Terminate_VB6()
    End Sub

    ''' <summary>The form opens inside the program's MDI window (when there is one).</summary>
    Public Property MDIChild As Boolean
    ''' <summary>The help topic F1 opens for the form.</summary>
    Public Property HelpContextID As Integer

    Public Property StartUpPosition As VBRUN.StartUpPositionConstants
        Get
            Select Case StartPosition
                Case FormStartPosition.CenterParent : Return VBRUN.StartUpPositionConstants.vbStartUpOwner
                Case FormStartPosition.CenterScreen : Return VBRUN.StartUpPositionConstants.vbStartUpScreen
                Case FormStartPosition.Manual : Return VBRUN.StartUpPositionConstants.vbStartUpManual
                Case Else : Return VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
            End Select
        End Get
        Set(value As VBRUN.StartUpPositionConstants)
            Select Case value
                Case VBRUN.StartUpPositionConstants.vbStartUpOwner : StartPosition = FormStartPosition.CenterParent
                Case VBRUN.StartUpPositionConstants.vbStartUpScreen : StartPosition = FormStartPosition.CenterScreen
                Case VBRUN.StartUpPositionConstants.vbStartUpManual : StartPosition = FormStartPosition.Manual
                Case Else : StartPosition = FormStartPosition.WindowsDefaultLocation
            End Select
        End Set
    End Property

    Protected Overrides Sub SetVisibleCore(value As Boolean)
        If value AndAlso MDIChild AndAlso MdiParent Is Nothing AndAlso Not Modal AndAlso Not IsHandleCreated Then
            Dim mdi = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer AndAlso f IsNot Me)
            If mdi IsNot Nothing Then MdiParent = mdi
        End If
        MyBase.SetVisibleCore(value)
    End Sub

    Private _ativado As Boolean

    ''' <summary>Whether the form has been activated (shown as the active form) at least once.</summary>
    <Browsable(False)>
    Public ReadOnly Property HasBeenActivated As Boolean
        Get
            Return _ativado
        End Get
    End Property

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        _ativado = True
        RaiseEvent Activate()
    End Sub

    ''' <summary>A form shown without being made active (no window manager under Xvfb) still gets
    ''' the Activate that VB6 raises after Load.</summary>
    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        If Not _ativado Then
            _ativado = True
            RaiseEvent Activate()
        End If
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        Dim cancela As Short = If(e.Cancel, -1S, 0S)
        Dim modo As Short = ModoDescarga(e.CloseReason)
        RaiseEvent QueryUnload(cancela, modo)
        If cancela = 0 Then RaiseEvent Unload(cancela)
        e.Cancel = (cancela <> 0)
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>VB6's UnloadMode: 0 the window's close box or menu, 1 the code (Unload), 2 Windows
    ''' ending, 3 the task manager, 4 the MDI window closing, 5 the owner form closing.</summary>
    Private Function ModoDescarga(ByVal motivo As CloseReason) As Short
        If DescarregaPorCodigo Then Return 1
        Select Case motivo
            Case CloseReason.UserClosing : Return 0
            Case CloseReason.WindowsShutDown : Return 2
            Case CloseReason.TaskManagerClosing : Return 3
            Case CloseReason.MdiFormClosing : Return 4
            Case CloseReason.FormOwnerClosing : Return 5
            Case Else : Return 1
        End Select
    End Function

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim botao As Short = CShort(If(e.Button.HasFlag(MouseButtons.Left), 1, 0) Or If(e.Button.HasFlag(MouseButtons.Right), 2, 0) Or If(e.Button.HasFlag(MouseButtons.Middle), 4, 0))
        Dim teclas = Control.ModifierKeys
        Dim shift As Short = CShort(If(teclas.HasFlag(Keys.Shift), 1, 0) Or If(teclas.HasFlag(Keys.Control), 2, 0) Or If(teclas.HasFlag(Keys.Alt), 4, 0))
        RaiseEvent MouseMove(botao, shift, VB6Support.PixelsToTwipsX(e.X), VB6Support.PixelsToTwipsY(e.Y))
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode)
        Dim shift As Short = CShort(If(e.Shift, VBRUN.ShiftConstants.vbShiftMask, 0) Or If(e.Control, VBRUN.ShiftConstants.vbCtrlMask, 0) Or If(e.Alt, VBRUN.ShiftConstants.vbAltMask, 0))
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim ascii As Short = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(ascii)
        If ascii = 0 Then
            e.Handled = True
        ElseIf ascii <> AscW(e.KeyChar) Then
            e.KeyChar = ChrW(ascii)
        End If
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>VB6 Caption: the form's title.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>VB6 ActiveControl: the control that has the focus (a framework control as a whole),
    ''' late-bound as VB6's (its Value, hWnd, ... are those of the control it is).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ActiveControl6 As Object
        Get
            Return ActiveControl
        End Get
    End Property

    ''' <summary>VB6 MousePointer (vbHourglass shows the wait cursor; vbCustom keeps the form's own).</summary>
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

    ''' <summary>VB6 Move: Left, and Top, Width and Height when given, in twips (an MDI child within the
    ''' MDI window's client area).</summary>
    Public Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.NaN, Optional ByVal Width As Single = Single.NaN, Optional ByVal Height As Single = Single.NaN)
        MoveTw(Me, Left, Top, Width, Height)
    End Sub

    ''' <summary>VB6 SetFocus of a form: makes it the active form.</summary>
    Public Sub SetFocus()
        MyBase.Activate()
    End Sub

    ''' <summary>VB6 PopupMenu: shows the menu's items at the mouse and returns when it is closed
    ''' (after the Click of the item chosen).</summary>
    Public Sub PopupMenu(ByVal Menu As VB6Menu)
        Dim lista = Menu.DropDown
        lista.Show(MousePosition)
        While lista.Visible
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The settings of the VB6 form's drawing methods (kept for them).</summary>
    Public Property FillStyle As VBRUN.FillStyleConstants = VBRUN.FillStyleConstants.vbFSTransparent
    Public Property DrawStyle As VBRUN.DrawStyleConstants = VBRUN.DrawStyleConstants.vbSolid
    Public Property DrawMode As VBRUN.DrawModeConstants = VBRUN.DrawModeConstants.VbCopyPen
    ''' <summary>VB6 OLEDropMode: whether the form takes OLE drops (kept; none are taken here).</summary>
    Public Property OLEDropMode As VBRUN.OLEDropConstants = VBRUN.OLEDropConstants.vbOLEDropNone

    Private _scaleMode As VBRUN.ScaleModeConstants = VBRUN.ScaleModeConstants.vbTwips
    Private _scaleWidth, _scaleHeight As Single

    ''' <summary>VB6 ScaleMode: the unit of ScaleWidth/ScaleHeight and ScaleX/ScaleY (twips unless set);
    ''' setting ScaleWidth or ScaleHeight makes it the user's scale (vbUser), the inner area then
    ''' measuring what was set however the form is sized.</summary>
    Public Property ScaleMode As VBRUN.ScaleModeConstants
        Get
            Return _scaleMode
        End Get
        Set(value As VBRUN.ScaleModeConstants)
            If value = VBRUN.ScaleModeConstants.VbUser AndAlso _scaleMode <> VBRUN.ScaleModeConstants.VbUser Then
                _scaleWidth = ScaleWidth
                _scaleHeight = ScaleHeight
            End If
            _scaleMode = value
        End Set
    End Property

    ''' <summary>Twips in one unit of the scale, across (horizontal) or down.</summary>
    Private Function TwipsPorUnidade(ByVal escala As VBRUN.ScaleModeConstants, ByVal horizontal As Boolean) As Double
        Select Case escala
            Case VBRUN.ScaleModeConstants.VbUser
                Dim tamanho = If(horizontal, _scaleWidth, _scaleHeight)
                Dim twips = If(horizontal, VB6Support.PixelsToTwipsX(ClientSize.Width), VB6Support.PixelsToTwipsY(ClientSize.Height))
                Return If(tamanho = 0, 1, twips / tamanho)
            Case VBRUN.ScaleModeConstants.vbPoints : Return 20
            Case VBRUN.ScaleModeConstants.vbPixels : Return If(horizontal, VB6Support.TwipsPerPixelX, VB6Support.TwipsPerPixelY)
            Case VBRUN.ScaleModeConstants.vbCharacters : Return If(horizontal, 120, 240)
            Case VBRUN.ScaleModeConstants.vbInches : Return 1440
            Case VBRUN.ScaleModeConstants.vbMillimeters : Return 1440 / 25.4
            Case VBRUN.ScaleModeConstants.vbCentimeters : Return 1440 / 2.54
            Case VBRUN.ScaleModeConstants.vbHimetric : Return 1440 / 2540
            Case Else : Return 1
        End Select
    End Function

    ''' <summary>VB6 ScaleX: a width from one scale into another (from HiMetric into the form's own
    ''' scale unless told).</summary>
    Public Function ScaleX(ByVal Width As Single, Optional ByVal FromScale As VBRUN.ScaleModeConstants = VBRUN.ScaleModeConstants.vbHimetric, Optional ByVal ToScale As Object = Nothing) As Single
        Return CSng(Width * TwipsPorUnidade(FromScale, True) / TwipsPorUnidade(If(ToScale Is Nothing, _scaleMode, CType(ToScale, VBRUN.ScaleModeConstants)), True))
    End Function

    ''' <summary>VB6 ScaleY: a height from one scale into another.</summary>
    Public Function ScaleY(ByVal Height As Single, Optional ByVal FromScale As VBRUN.ScaleModeConstants = VBRUN.ScaleModeConstants.vbHimetric, Optional ByVal ToScale As Object = Nothing) As Single
        Return CSng(Height * TwipsPorUnidade(FromScale, False) / TwipsPorUnidade(If(ToScale Is Nothing, _scaleMode, CType(ToScale, VBRUN.ScaleModeConstants)), False))
    End Function

    ''' <summary>Width of the form's inner area, in its scale (twips unless set).</summary>
    <Browsable(False)>
    Public Property ScaleWidth As Single
        Get
            Return CSng(VB6Support.PixelsToTwipsX(ClientSize.Width) / TwipsPorUnidade(_scaleMode, True))
        End Get
        Set(value As Single)
            ScaleMode = VBRUN.ScaleModeConstants.VbUser
            _scaleWidth = value
        End Set
    End Property

    ''' <summary>Height of the form's inner area, in its scale (twips unless set).</summary>
    <Browsable(False)>
    Public Property ScaleHeight As Single
        Get
            Return CSng(VB6Support.PixelsToTwipsY(ClientSize.Height) / TwipsPorUnidade(_scaleMode, False))
        End Get
        Set(value As Single)
            ScaleMode = VBRUN.ScaleModeConstants.VbUser
            _scaleHeight = value
        End Set
    End Property

    ''' <summary>Width of the text in the form's font, in twips.</summary>
    Public Function TextWidth(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsX(TextRenderer.MeasureText(If(Str, ""), Font, New Drawing.Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding).Width)
    End Function

    ''' <summary>Height of the text in the form's font, in twips.</summary>
    Public Function TextHeight(ByVal Str As String) As Single
        Return VB6Support.PixelsToTwipsY(TextRenderer.MeasureText(If(Str, ""), Font).Height)
    End Function

    ''' <summary>VB6 FillColor: the colour of the shapes drawn filled on the form (kept; nothing here draws them).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FillColor As Drawing.Color = Drawing.Color.Black

    ''' <summary>VB6 ZOrder: 0 brings the form to the front, 1 sends it back.</summary>
    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub

    Private _toolTip1 As ToolTip

    ''' <summary>The tooltip that shows the controls' VB6 ToolTipText.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ToolTip1 As ToolTip
        Get
            If _toolTip1 Is Nothing Then _toolTip1 = New ToolTip()
            Return _toolTip1
        End Get
    End Property

    Private _componentes As Container

    ''' <summary>The form's own container of components (timers made by code): they go with the form.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ComponentsNET As IContainer Implements IVB6ComponentContainer.ComponentsNET
        Get
            If _componentes Is Nothing Then _componentes = New Container()
            Return _componentes
        End Get
    End Property

    Private Sub Termina()
        If _terminado Then Exit Sub
        _terminado = True
        Form_Terminate_VB6()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            Termina()
            If _componentes IsNot Nothing Then _componentes.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>VB6's Controls: every control on the form, those inside containers too, in the
    ''' order they were added (by 0-based position or by name).</summary>
    Public ReadOnly Property Controls6 As VB6FormControls
        Get
            Return New VB6FormControls(Me)
        End Get
    End Property
End Class

''' <summary>The controls of a form as VB6's Controls collection lists them.</summary>
Public Class VB6FormControls
    Implements IEnumerable

    Private ReadOnly _lista As New List(Of Control)
    Private ReadOnly _form As Control

    Public Sub New(ByVal form As Control)
        _form = form
        Junta(form)
    End Sub

    ''' <summary>VB6 Controls.Add: a new control of the class that bears the ProgID (VB6Object), of
    ''' that name, in the container (the form when none); invisible until shown, as in VB6.</summary>
    Public Function Add(ByVal ProgID As String, ByVal Name As String, Optional ByVal Container As Object = Nothing) As Object
        If _lista.Exists(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase)) Then
            Throw New ArgumentException("Já existe um controle com o nome '" & Name & "'.")
        End If
        Dim tipo = VB6ObjectAttribute.FindType(ProgID)
        If tipo Is Nothing OrElse Not GetType(Control).IsAssignableFrom(tipo) Then
            Throw New ArgumentException("Cadeia de classe inválida: " & ProgID)
        End If
        Dim novo = CType(Activator.CreateInstance(tipo), Control)
        novo.Name = Name
        novo.Visible = False
        CType(If(Container, _form), Control).Controls.Add(novo)
        _lista.Add(novo)
        Return novo
    End Function

    Private Sub Junta(ByVal pai As Control)
        For Each c As Control In pai.Controls
            _lista.Add(c)
            ' A user control's own parts are not the form's controls.
            If Not TypeOf c Is UserControl Then Junta(c)
        Next
    End Sub

    ''' <summary>VB6 Controls.Remove: takes the control of that name (one Controls.Add made) off the form
    ''' and discards it.</summary>
    Public Sub Remove(ByVal Name As String)
        Dim achado = _lista.FirstOrDefault(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase))
        If achado Is Nothing Then Throw New ArgumentException("Controle não encontrado: " & Name)
        If achado.Parent IsNot Nothing Then achado.Parent.Controls.Remove(achado)
        _lista.Remove(achado)
        achado.Dispose()
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _lista.Count
        End Get
    End Property

    ''' <summary>The control at a 0-based position, or the one of the name given (case ignored).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            If TypeOf Index Is String Then
                Dim achado = _lista.FirstOrDefault(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If achado Is Nothing Then Throw New ArgumentException("Controle não encontrado: " & CStr(Index))
                Return achado
            End If
            Return _lista(CInt(Index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _lista.GetEnumerator()
    End Function
End Class
