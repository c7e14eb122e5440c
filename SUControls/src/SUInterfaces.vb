Imports System.Drawing
Imports System.Windows.Forms

' The views of the framework's controls that a controller (SUControlador) holds: a controller
' reaches the form's controls only through these interfaces.

Public Interface ISUControl
    Property Name As String
    Property Text As String
    Property Enabled As Boolean
    Property Visible As Boolean
    Function Focus() As Boolean
    ''' <summary>The control's (or the form's) Tag.</summary>
    Property Tag As Object
End Interface

Public Interface ISUButtonBar
    ReadOnly Property Buttons As SUButtonBarButtons
    ''' <summary>The menu item that opened the form: authorisation and the change log name it.</summary>
    Property Menu As Object
    Property ButtonEnabled(ByVal Key As Object) As Boolean
    Sub ButtonExecute(ByVal Key As Object)
    ReadOnly Property ActiveButton As SUButtonBarButton
    Event Grava()
    Event Exclui()
    Event Limpa()
    Event Imprime()
    Event OutrosEventos(ByVal parEvento As String)
    Property ButtonVisible(ByVal Key As Object) As Boolean
    Property Enabled As Boolean
    Property Tag As Object
End Interface

Public Interface ISUCheckBox
    Property Value As Short
    Property Enabled As Boolean
    Property Visible As Boolean
    Property Text As String
    Event Click()
End Interface

Public Interface ISUTextBox
    Property Text As String
    Property Enabled As Boolean
    Property Visible As Boolean
    Event Change()
End Interface

Public Interface ISUSSTab
    Property Tab As Short
    Property TabCaption(ByVal Index As Short) As String
    Property TabVisible(ByVal Index As Short) As Boolean
    Property TabEnabled(ByVal Index As Short) As Boolean
    Event Click(ByRef PreviousTab As Short)
End Interface

Public Interface ISUPictureBox
    Property Enabled As Boolean
    Property Visible As Boolean
    Property Picture As Image
    Property ForeColor As Color
    Sub Cls()
End Interface

Public Interface ISUFrame
    Property Enabled As Boolean
    Property Visible As Boolean
    Property Text As String
End Interface

Partial Public Interface ISUComboBox
    Inherits ISUControl
    Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
    Sub RemoveItem(ByVal Index As Integer)
    Sub Clear()
    Property ItemData(ByVal Index As Integer) As Object
    Property List(ByVal Index As Integer) As String
    ReadOnly Property NewIndex As Integer
End Interface

Partial Public Interface ISUCommandButton
    Inherits ISUControl
End Interface

Partial Public Interface ISULabel
    Inherits ISUControl
End Interface

Partial Public Interface ISUSSTab
    Inherits ISUControl
    Property Left As Single
    Property Top As Single
    Property Width As Single
    Property Height As Single
End Interface

Partial Public Interface ISUCheckBox
    Property Checked As Boolean
End Interface

Partial Public Interface ISUGrid
    Property Columns As Integer
    Property ColumnWidth(ByVal Index As Integer) As Short
    Property DataMode As Integer
    Property Recordset As Object
    Default ReadOnly Property Item(ByVal Row As Integer, ByVal Col As Integer) As String
End Interface

Public Interface ISUImage
    Property Picture As Image
    Property Width As Single
    Property Height As Single
End Interface

''' <summary>The view of a panel that a controller holds.</summary>
Public Interface ISUPanel
    Inherits ISUControl
End Interface

''' <summary>Marks a controller's member that stands for a control of its form (the form hands
''' the control over when it creates the controller).</summary>
<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property, AllowMultiple:=False)>
Public NotInheritable Class SUControlAttribute
    Inherits Attribute
End Class
