Imports System.ComponentModel
Imports System.Windows.Forms
Imports VBLibrary

Public Interface ISUComboBox
    Property ListIndex As Integer
    ReadOnly Property ListCount As Integer
End Interface

''' <summary>The framework's combo box: a VB6 ComboBox (AddItem with ItemData, ListIndex -1 for
''' none, NewIndex, Click on every change of the selection).</summary>
Public Class SUComboBox
    Inherits VB6ComboBox
    Implements ISUComboBox

    Private _itemDataValues As String = ""

    ''' <summary>The entries the designer gives: text and ItemData in turn (see SUListas.LeItemDataValues).</summary>
    Public Property ItemDataValues As String
        Get
            Return _itemDataValues
        End Get
        Set(value As String)
            _itemDataValues = If(value, "")
            Clear()
            For Each e In SUListas.LeItemDataValues(_itemDataValues)
                AddItem(e.Key)
                ItemData(NewIndex) = e.Value
            Next
        End Set
    End Property

    Private Property ISU_ListIndex As Integer Implements ISUComboBox.ListIndex
        Get
            Return ListIndex
        End Get
        Set(value As Integer)
            ListIndex = value
        End Set
    End Property

    Private ReadOnly Property ISU_ListCount As Integer Implements ISUComboBox.ListCount
        Get
            Return ListCount
        End Get
    End Property
End Class
