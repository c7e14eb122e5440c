' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>VB6 ListBox: AddItem (an Index below 0 or past the end appends), List ("" out of
''' range), ListCount and Clear.</summary>
Public Class VB6ListBox
    Inherits ListBox

    Public Sub AddItem(ByVal Item As String, Optional ByVal Index As Object = Nothing)
        Dim i = If(Index Is Nothing, -1, CInt(Index))
        If i < 0 OrElse i >= Items.Count Then
            Items.Add(If(Item, ""))
        Else
            Items.Insert(i, If(Item, ""))
        End If
    End Sub

    Public Shadows Sub Clear()
        Items.Clear()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            Return If(Index >= 0 AndAlso Index < Items.Count, CStr(Items(Index)), "")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer
        Get
            Return Items.Count
        End Get
    End Property
End Class
