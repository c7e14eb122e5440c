Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The view of an option button that a controller holds.</summary>
Public Interface ISUOptionButton
    Inherits ISUControl
    Property Value As Boolean
    Property Checked As Boolean
    Property HelpContextID As Integer
    Property Top As Single
    Property Left As Single
    Property Font As Drawing.Font
End Interface

''' <summary>
''' The framework's option button: VB6OptionButton's, over a RadioButton. Value (or Checked) is
''' True for the chosen one of its container; Click is raised when it becomes the chosen one, by
''' the user or by code, as VB6 does, but not for the value the form is built with. Caption is the
''' text, Alignment puts the button on the right, Left/Top are in twips.
''' </summary>
Public Class SUOptionButton
    Inherits VB6OptionButton
    Implements ISUOptionButton

    Public Shadows Event Click As EventHandler
    Public Shadows Event MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)

    Public Property HelpContextID As Integer Implements ISUOptionButton.HelpContextID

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

    <Browsable(False)>
    Public ReadOnly Property hWnd As Integer
        Get
            Return Handle.ToInt32()
        End Get
    End Property

    Private Property ISU_Value As Boolean Implements ISUOptionButton.Value
        Get
            Return Value
        End Get
        Set(value As Boolean)
            Me.Value = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>VB6 Alignment: vbRightJustify puts the button to the right of its caption.</summary>
    Public Property Alignment As VBRUN.AlignmentConstants
        Get
            Return If(CheckAlign = Drawing.ContentAlignment.MiddleRight, VBRUN.AlignmentConstants.vbRightJustify, VBRUN.AlignmentConstants.vbLeftJustify)
        End Get
        Set(value As VBRUN.AlignmentConstants)
            Dim direita = (value = VBRUN.AlignmentConstants.vbRightJustify)
            CheckAlign = If(direita, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.MiddleLeft)
            TextAlign = If(direita, Drawing.ContentAlignment.MiddleRight, Drawing.ContentAlignment.MiddleLeft)
        End Set
    End Property

    ''' <summary>Click when the option becomes the chosen one; while the form is being built (the
    ''' button not yet on a form) the designer's value raises nothing.</summary>
    Protected Overrides Sub OnCheckedChanged(e As EventArgs)
        MyBase.OnCheckedChanged(e)
        If Checked AndAlso FindForm() IsNot Nothing Then RaiseEvent Click(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseDown(b, s, x, y)
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Left As Single Implements ISUOptionButton.Left
        Get
            Return VB6Support.PixelsToTwipsX(MyBase.Left)
        End Get
        Set(value As Single)
            MyBase.Left = VB6Support.TwipsToPixelsX(value)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property Top As Single Implements ISUOptionButton.Top
        Get
            Return VB6Support.PixelsToTwipsY(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = VB6Support.TwipsToPixelsY(value)
        End Set
    End Property

    Private Property ISU_Font As Drawing.Font Implements ISUOptionButton.Font
        Get
            Return Font
        End Get
        Set(value As Drawing.Font)
            Font = value
        End Set
    End Property

    Private Property ISU_Checked As Boolean Implements ISUOptionButton.Checked
        Get
            Return Checked
        End Get
        Set(value As Boolean)
            Checked = value
        End Set
    End Property

    Private Property ISU_Text As String Implements ISUOptionButton.Text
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

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class
