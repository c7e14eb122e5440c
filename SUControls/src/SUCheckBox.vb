Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

''' <summary>The framework's check box: VB6CheckBox's Value (0 unchecked, 1 checked, 2 grayed) and a Click
''' raised whenever the value changes, by the user or by code, as VB6 does.</summary>
Partial Public Class SUCheckBox
    Inherits VB6CheckBox
    Implements ISUCheckBox, ISUControl

    Public Shadows Event Click() Implements ISUCheckBox.Click
    Public Shadows Event MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
    ''' <summary>VB6 Validate: raised before the focus leaves the box; Cancel keeps it here.</summary>
    Public Shadows Event Validate(ByRef Cancel As Boolean)

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        Dim cancela = e.Cancel
        RaiseEvent Validate(cancela)
        e.Cancel = cancela
        MyBase.OnValidating(e)
    End Sub

    Private Property ISU_Value As Short Implements ISUCheckBox.Value
        Get
            Return CShort(Value)
        End Get
        Set(value As Short)
            Me.Value = value
        End Set
    End Property

    Protected Overrides Sub OnCheckStateChanged(e As EventArgs)
        MyBase.OnCheckStateChanged(e)
        RaiseEvent Click()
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

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

''' <summary>The framework's plain text box, with VB6's Change event.</summary>
Partial Public Class SUTextBox
    Inherits TextBox
    Implements ISUTextBox, ISUControl

    Public Event Change() Implements ISUTextBox.Change
    ''' <summary>VB6 KeyPress: KeyAscii set to 0 drops the key, another value types that one.</summary>
    Public Shadows Event KeyPress(ByRef KeyAscii As Short)

    Public Property HelpContextID As Integer

    Public Property Appearance As VB6AppearanceConstants

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        RaiseEvent Change()
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        Dim tecla = CShort(AscW(e.KeyChar))
        RaiseEvent KeyPress(tecla)
        SUFontes.AplicaTecla(e, tecla)
        MyBase.OnKeyPress(e)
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

    Private Property ISUC_Tag As Object Implements ISUControl.Tag
        Get
            Return Tag
        End Get
        Set(value As Object)
            Tag = value
        End Set
    End Property
End Class

''' <summary>The framework's panel (a plain container).</summary>
Partial Public Class SUPanel
    Inherits Panel
End Class

''' <summary>A check box's Value under the names some forms compare it with.</summary>
Public Enum SymPbTrueFalse
    SymFalse = 0
    SymTrue = 1
End Enum

''' <summary>A checked box's Value under the names other forms compare it with.</summary>
Public Enum Srchk2
    Checked = 1
End Enum

''' <summary>An unchecked box's Value as some controllers set it.</summary>
Public Enum RetornoPadraoCheckBox
    chkDesligado = 0
End Enum

''' <summary>A checked box's Value (1) as some controllers compare it.</summary>
Public Enum enuValor
    enuSim = 1
End Enum
