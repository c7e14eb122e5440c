Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>How an SUMask aligns its text.</summary>
Public Enum SUMaskAlignment
    Left = 0
    Right = 1
    Center = 2
    maLeft = Left
    RightJustify = Right
    suRight = Right
    suRightJustify = Right
    sutRight = Right
End Enum

''' <summary>The scroll bars of a multi-line SUMask.</summary>
Public Enum SUMaskScrollbars
    None = 0
    Horizontal = 1
    Vertical = 2
    Both = 3
    ''' <summary>As the system gives a multi-line box: vertical.</summary>
    System = Vertical
    ssNone = None
    suScrollbarNone = None
    sutNone = None
    ssbHorizontal = Horizontal
    suVertical = Vertical
End Enum

''' <summary>What an SUMask selects when it gets the focus.</summary>
Public Enum SUMaskSelectionMode
    ''' <summary>The caret goes to the end of the text.</summary>
    None = 0
    ''' <summary>The whole text is selected.</summary>
    Line = 1
End Enum

Partial Public Interface ISUMask
    Inherits ISUControl
    Property Caption As String
    Property Description As String
    ReadOnly Property FormattedText As String
    Property MaxLength As Integer
    Sub Clear()
    Event ButtonClick()
    Event Leave As EventHandler
End Interface

''' <summary>
''' The caption, help button and description of an SUMask: Caption is drawn to the left of the
''' box, a HelpButton ("...") to its right raises ButtonClick (as F2 does in the box), and the
''' Description is shown after it, DescriptionLength characters wide.
''' </summary>
Partial Public Class SUMask
    Implements ISupportInitialize

    Private _rotulo As Label
    Private _botao As Button
    Private _descricao As Label
    Private _descriptionLength As Integer
    Private _alignment As SUMaskAlignment = SUMaskAlignment.Left
    Private _scrollbars As SUMaskScrollbars = SUMaskScrollbars.None

    Public Event ButtonClick() Implements ISUMask.ButtonClick

    Public Property HelpContextID As Integer
    ''' <summary>Write a numeric value with thousands separators when leaving.</summary>
    Public Property ThousandDelimiter As Boolean
    ''' <summary>A numeric mask whose text is a code: kept as typed (leading zeros too).</summary>
    Public Property ConsiderNumberAsString As Boolean
    Public Property SelectionMode As SUMaskSelectionMode = SUMaskSelectionMode.None

    Public Property Caption As String Implements ISUMask.Caption
        Get
            Return If(_rotulo Is Nothing, "", _rotulo.Text)
        End Get
        Set(value As String)
            If _rotulo Is Nothing Then
                _rotulo = New Label With {.Dock = DockStyle.Left, .AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(0, 3, 3, 0)}
                Controls.Add(_rotulo)
            End If
            _rotulo.Text = If(value, "")
            _rotulo.Visible = _rotulo.Text <> ""
        End Set
    End Property

    ''' <summary>Shows the "..." button that raises ButtonClick.</summary>
    Public Property HelpButton As Boolean
        Get
            Return _botao IsNot Nothing AndAlso _botao.Visible
        End Get
        Set(value As Boolean)
            If value AndAlso _botao Is Nothing Then
                _botao = New Button With {.Text = "...", .Dock = DockStyle.Right, .Width = 20, .TabStop = False, .CausesValidation = False, .FlatStyle = FlatStyle.System}
                AddHandler _botao.Click, Sub(s, e)
                                             If Enabled AndAlso Not Locked6 Then RaiseEvent ButtonClick()
                                         End Sub
                Controls.Add(_botao)
                _botao.BringToFront()
                TextBox.BringToFront()
            End If
            If _botao IsNot Nothing Then _botao.Visible = value
        End Set
    End Property

    ''' <summary>Width, in characters, of the description shown after the box (0: none).</summary>
    Public Property DescriptionLength As Integer
        Get
            Return _descriptionLength
        End Get
        Set(value As Integer)
            _descriptionLength = Math.Max(0, value)
            If _descriptionLength > 0 Then
                CriaDescricao()
                _descricao.Width = TextRenderer.MeasureText(New String("X"c, _descriptionLength), Font).Width
            End If
        End Set
    End Property

    Private Sub CriaDescricao()
        If _descricao IsNot Nothing Then Exit Sub
        _descricao = New Label With {.Dock = DockStyle.Right, .AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft,
                                     .BorderStyle = BorderStyle.Fixed3D, .AutoEllipsis = True}
        Controls.Add(_descricao)
        _descricao.BringToFront()
        TextBox.BringToFront()
    End Sub

    ''' <summary>The description shown after the box (e.g. the name of the code typed).</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Description As String Implements ISUMask.Description
        Get
            Return If(_descricao Is Nothing, "", _descricao.Text)
        End Get
        Set(value As String)
            CriaDescricao()
            _descricao.Text = If(value, "")
        End Set
    End Property

    Public Property Alignment As SUMaskAlignment
        Get
            Return _alignment
        End Get
        Set(value As SUMaskAlignment)
            _alignment = value
            Select Case value
                Case SUMaskAlignment.Right : TextBox.TextAlign = HorizontalAlignment.Right
                Case SUMaskAlignment.Center : TextBox.TextAlign = HorizontalAlignment.Center
                Case Else : TextBox.TextAlign = HorizontalAlignment.Left
            End Select
        End Set
    End Property

    Public Property Scrollbars As SUMaskScrollbars
        Get
            Return _scrollbars
        End Get
        Set(value As SUMaskScrollbars)
            _scrollbars = value
            If TextBox.Multiline Then TextBox.ScrollBars = CType(CInt(value), ScrollBars)
        End Set
    End Property

    Public Property PasswordChar As Char
        Get
            Return TextBox.PasswordChar
        End Get
        Set(value As Char)
            TextBox.PasswordChar = value
        End Set
    End Property

    ''' <summary>The text as the mask shows it: a date as dd/mm/yyyy, a number with its mask
    ''' (and thousands separators when asked), else the text itself.</summary>
    <Browsable(False)>
    Public ReadOnly Property FormattedText As String Implements ISUMask.FormattedText
        Get
            Dim t = Text.Trim()
            Select Case DataType
                Case SUMaskDataType.uscDate
                    Dim d As Date
                    If Date.TryParseExact(t, {"dd/MM/yyyy", "d/M/yyyy", "dd/MM/yy"}, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                    Return t
                Case SUMaskDataType.uscNumeric
                    If t = "" OrElse ConsiderNumberAsString OrElse Not IsNumeric(t) Then Return t
                    If Mask <> "" Then Return VB6Methods.Format6(CDec(t), Mask)
                    If ThousandDelimiter Then Return CDec(t).ToString("#,##0.##########", CultureInfo.GetCultureInfo("pt-BR"))
                    Return t
                Case Else
                    Return Text
            End Select
        End Get
    End Property

    Private Sub SUMask_KeyDownF2(sender As Object, e As KeyEventArgs) Handles _caixa.KeyDown
        If e.KeyCode = Keys.F2 AndAlso HelpButton AndAlso Not e.Handled AndAlso Not Locked6 Then
            e.Handled = True
            RaiseEvent ButtonClick()
        End If
    End Sub

    Private Sub SUMask_EnterSelecao(sender As Object, e As EventArgs) Handles _caixa.Enter
        If SelectionMode = SUMaskSelectionMode.Line Then
            TextBox.SelectAll()
        Else
            TextBox.SelectionStart = TextBox.TextLength
        End If
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        If TextBox.Multiline Then TextBox.ScrollBars = CType(CInt(_scrollbars), ScrollBars)
        If ThousandDelimiter AndAlso DataType = SUMaskDataType.uscNumeric Then AddHandler Leave, Sub(s, e) AplicaMilhar()
    End Sub

    Private Sub AplicaMilhar()
        Dim t = Text.Trim()
        If t <> "" AndAlso Mask = "" AndAlso IsNumeric(t) Then Text = FormattedText
    End Sub

#Region "ISUControl"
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

    Private Property ISU_MaxLength As Integer Implements ISUMask.MaxLength
        Get
            Return MaxLength
        End Get
        Set(value As Integer)
            MaxLength = value
        End Set
    End Property

    Private Sub ISU_Clear() Implements ISUMask.Clear
        Clear()
    End Sub

    Private Custom Event ISU_Leave As EventHandler Implements ISUMask.Leave
        AddHandler(value As EventHandler)
            AddHandler Leave, value
        End AddHandler
        RemoveHandler(value As EventHandler)
            RemoveHandler Leave, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
        End RaiseEvent
    End Event
#End Region
End Class
