Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The framework's check box: VB6 Value (0 unchecked, 1 checked, 2 grayed) and a Click
''' raised whenever the value changes, by the user or by code, as VB6 does.</summary>
Partial Public Class SUCheckBox
    Inherits CheckBox
    Implements ISUCheckBox, ISUControl

    Public Shadows Event Click() Implements ISUCheckBox.Click
    Public Shadows Event KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    ''' <summary>VB6 Validate: raised before the focus leaves the box; Cancel keeps it here.</summary>
    Public Shadows Event Validate(ByRef Cancel As Boolean)

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Dim cancela = e.Cancel
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub

    Public Property HelpContextID As Integer

    ''' <summary>VB6 Caption: the text.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Value As Short Implements ISUCheckBox.Value
        Get
            Select Case CheckState
                Case CheckState.Checked : Return 1
                Case CheckState.Indeterminate : Return 2
                Case Else : Return 0
            End Select
        End Get
        Set(value As Short)
            Select Case value
                Case 0 : CheckState = CheckState.Unchecked
                Case 1 : CheckState = CheckState.Checked
                Case 2 : CheckState = CheckState.Indeterminate
                Case Else : Throw New ArgumentException("Valor inválido para a propriedade Value.")
            End Select
        End Set
    End Property

    Protected Overrides Sub OnCheckStateChanged(e As EventArgs)
        MyBase.OnCheckStateChanged(e)
        RaiseEvent Click()
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim codigo As Short = CShort(e.KeyCode), shift = SUCommandButton.Shift6()
        RaiseEvent KeyDown(codigo, shift)
        If codigo = 0 Then e.Handled = True : e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim b = SUCommandButton.Botao6(e.Button), s = SUCommandButton.Shift6(), x = VB6Support.PixelsToTwipsX(e.X), y = VB6Support.PixelsToTwipsY(e.Y)
        RaiseEvent MouseUp(b, s, x, y)
    End Sub

    Private Property ISU_Enabled As Boolean Implements ISUCheckBox.Enabled, ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUCheckBox.Visible, ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
        End Set
    End Property

    Private Property ISU_Text As String Implements ISUCheckBox.Text, ISUControl.Text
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

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function
End Class

''' <summary>The framework's plain text box, with VB6's Change event.</summary>
Partial Public Class SUTextBox
    Inherits TextBox
    Implements ISUTextBox, ISUControl

    Public Event Change() Implements ISUTextBox.Change

    Public Property HelpContextID As Integer

    Public Property Appearance As VB6AppearanceConstants

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change()
    End Sub

    Private Property ISU_Text As String Implements ISUTextBox.Text, ISUControl.Text
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Private Property ISU_Enabled As Boolean Implements ISUTextBox.Enabled, ISUControl.Enabled
        Get
            Return Enabled
        End Get
        Set(value As Boolean)
            Enabled = value
        End Set
    End Property

    Private Property ISU_Visible As Boolean Implements ISUTextBox.Visible, ISUControl.Visible
        Get
            Return Visible
        End Get
        Set(value As Boolean)
            Visible = value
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

    Private Function ISU_Focus() As Boolean Implements ISUControl.Focus
        Return Focus()
    End Function
End Class

''' <summary>The framework's panel (a plain container).</summary>
Partial Public Class SUPanel
    Inherits Panel
End Class
