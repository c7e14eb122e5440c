' Adds VB6-style members to the framework's basic WinForms controls so that ported VB6 code can
' keep calling them: FontBold, VB6 alignment and appearance constants, list accessors,
' MousePointer, Move and positions in twips. The SUFontes module holds helpers that several
' classes share: ComNegrito builds the bold or plain font behind every FontBold setter, MostraDica
' sets tooltips (SUMask's ToolTipText uses it), and AplicaTecla applies a KeyAscii value to a
' KeyPress. The partial interfaces declare members that the classes satisfy, often through private
' ISU_ members that only forward to the control's own property of the same name. The picture box's
' Left, Top, Width and Height take twips but are stored as the base control's whole pixels.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

' The VB6 members that the GP and CP forms and controllers use on the framework's basic
' controls: FontBold, Caption, SetFocus, hWnd, Alignment, positions in twips, and the like.

''' <summary>What the controls' VB6 looks share: FontBold and ToolTipText.</summary>
Friend Module SUFontes
    ''' <summary>The font with bold turned on or off.</summary>
    Friend Function ComNegrito(ByVal fonte As Font, ByVal negrito As Boolean) As Font
        ' Or adds the bold bit and And Not clears it, so italic, underline and strikeout stay as
        ' they were; for example, an Italic font with negrito True gives Bold Or Italic.
        Dim estilo = If(negrito, fonte.Style Or FontStyle.Bold, fonte.Style And Not FontStyle.Bold)
        ' When the style would not change, the same Font instance comes back, so setting FontBold
        ' to its current value creates no new Font; otherwise New Font(fonte, estilo) keeps the
        ' family and size and changes only the style.
        Return If(estilo = fonte.Style, fonte, New Font(fonte, estilo))
    End Function

    ''' <summary>What VB6's KeyPress handlers left in KeyAscii: 0 drops the key, another value types that one.</summary>
    Friend Sub AplicaTecla(ByVal e As KeyPressEventArgs, ByVal tecla As Short)
        If tecla = 0 Then
            ' Marking the key handled stops the control from inserting the character, which is
            ' what a KeyAscii of 0 means in VB6.
            e.Handled = True
        ElseIf tecla <> AscW(e.KeyChar) Then
            ' KeyChar is replaced only when the handler changed the code; for example, a handler
            ' that turned 97 into 65 makes the control receive "A" instead of "a".
            e.KeyChar = ChrW(tecla)
        End If
    End Sub

    ''' <summary>Shows a tip over a control (the control's ToolTip made on first use).</summary>
    Friend Sub MostraDica(ByVal controle As Control, ByRef dica As ToolTip, ByVal texto As String)
        ' dica is ByRef so that the caller's field keeps the ToolTip made here, and later calls
        ' reuse that one instead of creating a new ToolTip each time.
        If dica Is Nothing Then dica = New ToolTip()
        ' Setting the tip again for the same control replaces the earlier text.
        dica.SetToolTip(controle, texto)
    End Sub
End Module

Partial Public Interface ISUCheckBox
    Property Top As Single
    Property Alignment As VBRUN.AlignmentConstants
End Interface

Partial Public Interface ISUComboBox
    Property FontBold As Boolean
    Sub Refresh()
    Sub AddItemData(ByVal Value As Object)
End Interface

Partial Public Interface ISUCommandButton
    Property BackColor As Color
    Property Left As Single
    Property Top As Single
    Sub Refresh()
End Interface

Partial Public Interface ISUForm
    ''' <summary>
    ''' Controls6 and ActiveControl6 give VB6-style access to the form's controls; SUForm implements
    ''' them through the private ISU_ members at its end.
    ''' </summary>
    ReadOnly Property Controls6 As VB6FormControls
    ReadOnly Property ActiveControl6 As Control
    Property MdiParent As Form
End Interface

Partial Public Interface ISUFrame
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
End Interface

Partial Public Interface ISULabel
    Sub Refresh()
    Property FontBold As Boolean
    Property Left As Single
    Property Top As Single
    Property Height As Single
    Property ForeColor As Color
    Property BackStyle As VB6BackStyleConstants
End Interface

Partial Public Interface ISUPictureBox
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
    Property BorderStyle As VB6BorderStyleConstants
    Property Image As Image
    Property BackColor As Color
    ReadOnly Property Location As Point
    Property ScaleWidth As Single
    Property ScaleHeight As Single
    Property CurrentX As Single
    Property CurrentY As Single
    Property DrawMode As VBRUN.DrawModeConstants
    ''' <summary>
    ''' Single.MinValue is the marker for an argument left out; SUPictureBox.Move checks for it and
    ''' leaves that dimension unchanged.
    ''' </summary>
    Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.MinValue, Optional ByVal Width As Single = Single.MinValue, Optional ByVal Height As Single = Single.MinValue)
    Sub Scale(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
    Sub Line(ByVal Flags As VBRUN.GraphicsOptions, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, Optional ByVal Color As Integer = -1)
    Sub PrintLine(ByVal Text As String)
    Function TextWidth(ByVal Str As String) As Single
    Function TextHeight(ByVal Str As String) As Single
End Interface

Partial Public Class SUCheckBox
    ''' <summary>A graphical check box (Style vbButtonGraphical) shows Picture as a toggle button.</summary>
    Private _picture As Image

    Public Property UseMaskColor As Boolean
    ''' <summary>The designers' data-format string of a bound check box.</summary>
    Public Property DataFormatValues As String = ""

    Public Property FontBold As Boolean
        Get
            ' FontBold only reflects the current Font; setting it swaps the whole Font through
            ' ComNegrito.
            Return Font.Bold
        End Get
        Set(value As Boolean)
            Font = SUFontes.ComNegrito(Font, value)
        End Set
    End Property

    ''' <summary>VB6 Alignment: vbRightJustify puts the box to the right of its caption.</summary>
    Public Property Alignment As VBRUN.AlignmentConstants Implements ISUCheckBox.Alignment
        Get
            ' Only MiddleRight reads as vbRightJustify; every other CheckAlign, including the top
            ' and bottom alignments, reads as vbLeftJustify.
            Return If(CheckAlign = ContentAlignment.MiddleRight, VBRUN.AlignmentConstants.vbRightJustify, VBRUN.AlignmentConstants.vbLeftJustify)
        End Get
        Set(value As VBRUN.AlignmentConstants)
            ' vbCenter and any other value count as left: only vbRightJustify moves the box to the
            ' right.
            Dim direita = (value = VBRUN.AlignmentConstants.vbRightJustify)
            CheckAlign = If(direita, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
            ' The caption text is aligned to the same side as the box, as VB6 draws it.
            TextAlign = If(direita, ContentAlignment.MiddleRight, ContentAlignment.MiddleLeft)
        End Set
    End Property

    Public Property Style As VBRUN.ButtonConstants
        Get
            ' A check box drawn as a button is what VB6 calls vbButtonGraphical; Normal appearance
            ' reads as vbButtonStandard.
            Return If(Appearance = Windows.Forms.Appearance.Button, VBRUN.ButtonConstants.vbButtonGraphical, VBRUN.ButtonConstants.vbButtonStandard)
        End Get
        Set(value As VBRUN.ButtonConstants)
            Appearance = If(value = VBRUN.ButtonConstants.vbButtonGraphical, Windows.Forms.Appearance.Button, Windows.Forms.Appearance.Normal)
        End Set
    End Property

    Public Property Picture As Image
        Get
            Return _picture
        End Get
        Set(value As Image)
            ' The picture is kept in _picture and is also shown through the control's Image, so
            ' the getter returns exactly what was set.
            _picture = value
            Image = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            ' Reading Handle creates the window handle if the control does not have one yet.
            Return Handle.ToInt32()
        End Get
    End Property

    Public Sub SetFocus()
        ' VB6's SetFocus returns nothing, so the Boolean result of Focus is dropped.
        Focus()
    End Sub

    ''' <summary>
    ''' This is a private explicit implementation: callers that hold an ISUCheckBox reach the
    ''' control's own Top.
    ''' </summary>
    Private Property ISU_Top As Single Implements ISUCheckBox.Top
        Get
            Return Top
        End Get
        Set(value As Single)
            Top = value
        End Set
    End Property
End Class

Partial Public Class SUTextBox
    ''' <summary>VB6 Alignment of the text.</summary>
    Public Property Alignment As VBRUN.AlignmentConstants
        Get
            ' The nested If maps Right to vbRightJustify, Center to vbCenter and anything else to
            ' vbLeftJustify.
            Return If(TextAlign = HorizontalAlignment.Right, VBRUN.AlignmentConstants.vbRightJustify, If(TextAlign = HorizontalAlignment.Center, VBRUN.AlignmentConstants.vbCenter, VBRUN.AlignmentConstants.vbLeftJustify))
        End Get
        Set(value As VBRUN.AlignmentConstants)
            ' Any value other than right or center, including numbers outside VBRUN's constants,
            ' sets left alignment.
            Select Case value
                Case VBRUN.AlignmentConstants.vbRightJustify : TextAlign = HorizontalAlignment.Right
                Case VBRUN.AlignmentConstants.vbCenter : TextAlign = HorizontalAlignment.Center
                Case Else : TextAlign = HorizontalAlignment.Left
            End Select
        End Set
    End Property
End Class

Partial Public Class SUComboBox
    ''' <summary>
    ''' This is the same ComNegrito swap as the other FontBold setters; the other font styles are
    ''' kept.
    ''' </summary>
    Public Property FontBold As Boolean Implements ISUComboBox.FontBold
        Get
            Return Font.Bold
        End Get
        Set(value As Boolean)
            Font = SUFontes.ComNegrito(Font, value)
        End Set
    End Property

    ''' <summary>The number kept with the entry added last (ItemData of NewIndex).</summary>
    Public Sub AddItemData(ByVal Value As Object) Implements ISUComboBox.AddItemData
        ' This is meant to be called right after an item is added, while NewIndex still points to
        ' it; calling it after a later add stores the value against the later item.
        ItemData(NewIndex) = Value
    End Sub

    ''' <summary>VB6 SelStart: where the caret is in the edit part.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelStart As Integer
        Get
            Return SelectionStart
        End Get
        Set(value As Integer)
            ' The caret is placed in the combo's edit portion; the drop-down list selection is not
            ' changed.
            SelectionStart = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub

    ''' <summary>VB6 MousePointer (VBRUN's numbers; vbCustom, 99, keeps the combo's own cursor).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property MousePointer As Integer
        Get
            ' VB6Support translates the current Cursor back into VBRUN's MousePointer number.
            Return VB6Support.MousePointer6(Cursor)
        End Get
        Set(value As Integer)
            Dim c = VB6Support.Cursor6(value)
            ' When Cursor6 gives no cursor for the number, the combo's current Cursor is left
            ' unchanged.
            If c IsNot Nothing Then Cursor = c
        End Set
    End Property

    Private Property ISU_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    Private Sub ISU_Refresh() Implements ISUComboBox.Refresh
        Refresh()
    End Sub
End Class

Partial Public Class SUCommandButton
    ''' <summary>VB6 Value: set to True clicks the button.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Boolean
        Get
            ' The getter always returns False because VB6's Value acts as a one-off click, not as
            ' a latched state.
            Return False
        End Get
        Set(value As Boolean)
            ' Setting False does nothing; PerformClick raises Click only when the button can be
            ' selected, so a disabled or hidden button does not click.
            If value Then PerformClick()
        End Set
    End Property

    ''' <summary>VB6 MousePointer (VBRUN's numbers; vbCustom keeps the button's own cursor).</summary>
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

    ''' <summary>VB6 Appearance: flat or 3D.</summary>
    Public Property Appearance As VB6AppearanceConstants
        Get
            ' Only FlatStyle.Flat reads as vbFlat; Popup, Standard and System all read as vb3D.
            Return If(FlatStyle = FlatStyle.Flat, VB6AppearanceConstants.vbFlat, VB6AppearanceConstants.vb3D)
        End Get
        Set(value As VB6AppearanceConstants)
            ' vb3D and any other value choose Standard, so setting from Popup or System loses that
            ' style.
            FlatStyle = If(value = VB6AppearanceConstants.vbFlat, FlatStyle.Flat, FlatStyle.Standard)
        End Set
    End Property

    Private Property ISU_BackColor As Color Implements ISUCommandButton.BackColor
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property

    Private Property ISU_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property

    Private Sub ISU_Refresh() Implements ISUCommandButton.Refresh
        Refresh()
    End Sub
End Class

Partial Public Class SUDriveListBox
    ''' <summary>The drive at a 0-based position ("" past the end).</summary>
    <Browsable(False)>
    Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            ' An index out of range gives "" instead of an exception; for example, with 3 drives,
            ' List(3) and List(-1) are both "".
            Return If(Index >= 0 AndAlso Index < Items.Count, CStr(Items(Index)), "")
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(value As Integer)
            ' -1 clears the selection; other out-of-range values are rejected by the ListBox with
            ' an exception, unlike List.
            SelectedIndex = value
        End Set
    End Property
End Class

Partial Public Class SUFileListBox
    Public Property HelpContextID As Integer
    Public Property Appearance As VB6AppearanceConstants = VB6AppearanceConstants.vb3D

    <Browsable(False)>
    Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            ' The bounds check matches the drive list's: "" for any index outside 0 to ListCount -
            ' 1.
            Return If(Index >= 0 AndAlso Index < Items.Count, CStr(Items(Index)), "")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer
        Get
            ' Valid List and Selected indexes run from 0 to ListCount - 1.
            Return Items.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Selected(ByVal Index As Integer) As Boolean
        Get
            ' GetSelected and SetSelected throw for an index outside that range, unlike List,
            ' which returns "".
            Return GetSelected(Index)
        End Get
        Set(value As Boolean)
            SetSelected(Index, value)
        End Set
    End Property
End Class

Partial Public Class SUFrame
    Public Property HelpContextID As Integer
End Class

Partial Public Class SUImage
    ''' <summary>The data control the image is bound to (for the program's data).</summary>
    Public Property DataSource As VB6Data

    ''' <summary>VB6 Stretch: the picture fills the image's area.</summary>
    Public Property Stretch As Boolean
        Get
            ' Only StretchImage reads as True; Zoom, AutoSize and CenterImage read as False, and
            ' setting False replaces any of them with Normal.
            Return SizeMode = PictureBoxSizeMode.StretchImage
        End Get
        Set(value As Boolean)
            SizeMode = If(value, PictureBoxSizeMode.StretchImage, PictureBoxSizeMode.Normal)
        End Set
    End Property

    ''' <summary>VB6 Appearance: 3D draws a sunken border.</summary>
    Public Property Appearance As VB6AppearanceConstants
        Get
            Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D, VB6AppearanceConstants.vb3D, VB6AppearanceConstants.vbFlat)
        End Get
        Set(value As VB6AppearanceConstants)
            ' A borderless image stays borderless, so a BorderStyle of None wins over Appearance;
            ' the getter reads both None and FixedSingle as vbFlat.
            If MyBase.BorderStyle <> System.Windows.Forms.BorderStyle.None Then MyBase.BorderStyle = If(value = VB6AppearanceConstants.vb3D, System.Windows.Forms.BorderStyle.Fixed3D, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property
End Class

Partial Public Class SULabel
    ''' <summary>
    ''' Change is raised from OnTextChanged each time the caption's text changes.
    ''' </summary>
    Public Event Change()

    Public Property DragMode As VBRUN.DragModeConstants = VBRUN.DragModeConstants.vbManual

    Public Property FontBold As Boolean Implements ISULabel.FontBold
        Get
            Return Font.Bold
        End Get
        Set(value As Boolean)
            Font = SUFontes.ComNegrito(Font, value)
        End Set
    End Property

    ''' <summary>VB6 Appearance: 3D draws the border sunken.</summary>
    Public Property Appearance As VB6AppearanceConstants
        Get
            Return If(MyBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D, VB6AppearanceConstants.vb3D, VB6AppearanceConstants.vbFlat)
        End Get
        Set(value As VB6AppearanceConstants)
            ' As for SUImage, Appearance only switches between the sunken and single borders while
            ' the label has a border.
            If MyBase.BorderStyle <> System.Windows.Forms.BorderStyle.None Then MyBase.BorderStyle = If(value = VB6AppearanceConstants.vb3D, System.Windows.Forms.BorderStyle.Fixed3D, System.Windows.Forms.BorderStyle.FixedSingle)
        End Set
    End Property

    ''' <summary>Moves the label into another container, keeping its place on the screen.</summary>
    Public Sub SetParent(ByVal Container As Control)
        ' With no parent, Location is taken as already a screen point. For example, a label at
        ' (10,10) in a parent whose client origin is at screen (100,200) gives (110,210); a
        ' container whose origin is at (50,50) then places it at (60,160).
        Dim tela = If(Parent Is Nothing, Location, Parent.PointToScreen(Location))
        ' With Container Nothing, the label leaves its parent and its Location stays as it was.
        Parent = Container
        If Container IsNot Nothing Then Location = Container.PointToClient(tela)
    End Sub

    ''' <summary>Change: the caption changed.</summary>
    Protected Overrides Sub OnTextChanged(e As EventArgs)
        ' The base call comes first, so TextChanged handlers run before Change handlers.
        MyBase.OnTextChanged(e)
        RaiseEvent Change()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' In vbAutomatic mode only a left-button press starts a drag; right and middle presses
        ' pass through as ordinary mouse events.
        If DragMode = VBRUN.DragModeConstants.vbAutomatic AndAlso e.Button = MouseButtons.Left Then VB6Support.Drag6(Me)
    End Sub

    Private Sub ISU_Refresh() Implements ISULabel.Refresh
        Refresh()
    End Sub

    Private Property ISU_Left As Single Implements ISULabel.Left
        Get
            Return Left
        End Get
        Set(value As Single)
            Left = value
        End Set
    End Property

    Private Property ISU_Top As Single Implements ISULabel.Top
        Get
            Return Top
        End Get
        Set(value As Single)
            Top = value
        End Set
    End Property

    Private Property ISU_Height As Single Implements ISULabel.Height
        Get
            Return Height
        End Get
        Set(value As Single)
            Height = value
        End Set
    End Property

    Private Property ISU_ForeColor As Color Implements ISULabel.ForeColor
        Get
            Return ForeColor
        End Get
        Set(value As Color)
            ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the label's own BackStyle for code that holds an ISULabel.
    ''' </summary>
    Private Property ISU_BackStyle As VB6BackStyleConstants Implements ISULabel.BackStyle
        Get
            Return BackStyle
        End Get
        Set(value As VB6BackStyleConstants)
            BackStyle = value
        End Set
    End Property
End Class

Partial Public Class SUPictureBox
    Public Property HelpContextID As Integer
    ''' <summary>The designers' scaling setting (a picture box does not rescale its contents).</summary>
    Public Property AutoScaleMode As AutoScaleMode
    ''' <summary>The field of a data source the picture comes from (for the program's data).</summary>
    Public Property DataField As String = ""
    Public Property FillStyle As VBRUN.FillStyleConstants
    Public Property FillColor As Color = Color.Black
    ''' <summary>
    ''' VB6's defaults: one-pixel lines and a black fill colour.
    ''' </summary>
    Public Property DrawWidth As Short = 1
    ''' <summary>VB6 DrawStyle: vbInvisible (vbTransparent) draws no lines or box outlines; filled boxes still fill.</summary>
    Public Property DrawStyle As VBRUN.DrawStyleConstants = VBRUN.DrawStyleConstants.vbSolid

    ''' <summary>
    ''' Control.DoubleBuffered is Protected; shadowing it as Public lets forms and ported code set
    ''' it, while the value is still kept in the base property.
    ''' </summary>
    Public Shadows Property DoubleBuffered As Boolean
        Get
            Return MyBase.DoubleBuffered
        End Get
        Set(value As Boolean)
            MyBase.DoubleBuffered = value
        End Set
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub

    ''' <summary>VB6 ZOrder: 0 brings the picture to the front, 1 sends it back.</summary>
    Public Sub ZOrder(Optional ByVal Position As Integer = 0)
        ' Any Position other than 0, such as 2, sends the picture to the back.
        If Position = 0 Then BringToFront() Else SendToBack()
    End Sub

    ''' <summary>VB6 Move: Left, Top, Width, Height in twips; one left out (or Single.MinValue) stays.</summary>
    Public Sub Move(ByVal Left As Single, Optional ByVal Top As Single = Single.MinValue, Optional ByVal Width As Single = Single.MinValue, Optional ByVal Height As Single = Single.MinValue) Implements ISUPictureBox.Move
        ' Left has no default, so it is always set; each assignment goes through the twips setters
        ' below, so the arguments are twips (1440 to the inch).
        Me.Left = Left
        If Top <> Single.MinValue Then Me.Top = Top
        If Width <> Single.MinValue Then Me.Width = Width
        If Height <> Single.MinValue Then Me.Height = Height
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUPictureBox.Left
        Get
            ' The Shadows properties take twips only for code that sees an SUPictureBox; code that
            ' holds it as a plain Control still reads the base pixel values.
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            ' The base Left is a whole number of pixels, so a twips value set here can read back
            ' slightly different after the round trip.
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUPictureBox.Top
        Get
            ' The vertical conversions are used for Top and Height, the horizontal ones for Left
            ' and Width.
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Width As Single Implements ISUPictureBox.Width
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Height As Single Implements ISUPictureBox.Height
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Private Property ISU_BorderStyle As VB6BorderStyleConstants Implements ISUPictureBox.BorderStyle
        Get
            Return BorderStyle
        End Get
        Set(value As VB6BorderStyleConstants)
            ' Forwards to the picture box's own VB6 BorderStyle for code that holds an
            ' ISUPictureBox.
            BorderStyle = value
        End Set
    End Property

    Private Property ISU_Image As Image Implements ISUPictureBox.Image
        Get
            Return Image
        End Get
        Set(value As Image)
            Image = value
        End Set
    End Property

    Private Property ISU_BackColor As Color Implements ISUPictureBox.BackColor
        Get
            Return BackColor
        End Get
        Set(value As Color)
            BackColor = value
        End Set
    End Property

    Private Property ISU_ForeColor As Color Implements ISUPictureBox.ForeColor
        Get
            Return ForeColor
        End Get
        Set(value As Color)
            ForeColor = value
        End Set
    End Property

    Private ReadOnly Property ISU_Location As Point Implements ISUPictureBox.Location
        Get
            ' Location is the base control's point in pixels, unlike the twips Left and Top above.
            Return Location
        End Get
    End Property
End Class

Partial Public Class SUTabAssist
    ''' <summary>After turning the page, the focus goes to the page's first control.</summary>
    Public Property AutoSelectNextControl As Boolean = True
End Class

Partial Public Class SUForm
    Private ReadOnly Property ISU_Controls6 As VB6FormControls Implements ISUForm.Controls6
        Get
            ' This is a private explicit implementation that returns the form's own Controls6 to
            ' code holding an ISUForm.
            Return Controls6
        End Get
    End Property

    Private ReadOnly Property ISU_ActiveControl6 As Control Implements ISUForm.ActiveControl6
        Get
            Return ActiveControl6
        End Get
    End Property

    Private Property ISU_MdiParent As Form Implements ISUForm.MdiParent
        Get
            Return MdiParent
        End Get
        Set(value As Form)
            ' WinForms requires the form given here to be an MDI container, as SUMdiForm is after
            ' its constructor runs.
            MdiParent = value
        End Set
    End Property
End Class
