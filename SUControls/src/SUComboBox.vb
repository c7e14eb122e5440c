Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

Public Interface ISUComboBox
    Property ListIndex As Integer
    ReadOnly Property ListCount As Integer
End Interface

''' <summary>VB6 ComboBox: AddItem with an ItemData number per item, ListIndex (-1 for none),
''' NewIndex, and Click raised whenever the selection changes.</summary>
Public Class SUComboBox
    Inherits ComboBox
    Implements ISUComboBox

    Private ReadOnly _itemData As New List(Of Integer)
    Private _newIndex As Integer = -1

    Public Shadows Event Click As EventHandler

    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
        If Index Is Nothing Then
            _newIndex = Items.Add(Item)
            _itemData.Add(0)
        Else
            _newIndex = CInt(Index)
            Items.Insert(_newIndex, Item)
            _itemData.Insert(_newIndex, 0)
        End If
    End Sub

    Public Sub RemoveItem(ByVal Index As Integer)
        Items.RemoveAt(Index)
        _itemData.RemoveAt(Index)
    End Sub

    Public Shadows Sub Clear()
        Items.Clear()
        _itemData.Clear()
        _newIndex = -1
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ItemData(ByVal Index As Integer) As Integer
        Get
            Return _itemData(Index)
        End Get
        Set(value As Integer)
            _itemData(Index) = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property List(ByVal Index As Integer) As String
        Get
            Return CStr(Items(Index))
        End Get
        Set(value As String)
            Items(Index) = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer Implements ISUComboBox.ListCount
        Get
            Return Items.Count
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListIndex As Integer Implements ISUComboBox.ListIndex
        Get
            Return SelectedIndex
        End Get
        Set(value As Integer)
            SelectedIndex = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property NewIndex As Integer
        Get
            Return _newIndex
        End Get
    End Property

    Public Property Style As VBRUN.ComboBoxConstants
        Get
            Select Case DropDownStyle
                Case ComboBoxStyle.DropDownList : Return VBRUN.ComboBoxConstants.vbComboDropdownList
                Case ComboBoxStyle.Simple : Return VBRUN.ComboBoxConstants.vbComboSimple
                Case Else : Return VBRUN.ComboBoxConstants.vbComboDropdown
            End Select
        End Get
        Set(value As VBRUN.ComboBoxConstants)
            Select Case value
                Case VBRUN.ComboBoxConstants.vbComboDropdownList : DropDownStyle = ComboBoxStyle.DropDownList
                Case VBRUN.ComboBoxConstants.vbComboSimple : DropDownStyle = ComboBoxStyle.Simple
                Case Else : DropDownStyle = ComboBoxStyle.DropDown
            End Select
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        RaiseEvent Click(Me, EventArgs.Empty)
    End Sub
End Class
