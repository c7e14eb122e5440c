' Extension methods on the framework's control interfaces (ISUButtonBar, ISUSSTab, ISUComboBox,
' ISUGrid), so every implementation gets them without code of its own. None keeps state: each
' passes its key or index through unchanged and leaves lookup and range handling to the property
' it wraps.
Imports System.Runtime.CompilerServices

''' <summary>
''' The property accessors that migrated code calls by their own names (obj.set_ButtonEnabled(key,
''' value) for obj.ButtonEnabled(key) = value): each goes to the property.
''' </summary>
Public Module SUAcessores
    ''' <summary>
    ''' On SUButtonBar a string key is matched case-insensitively, by button Text first and then by
    ''' Name; a number is a 1-based position; a key that finds no button is ignored.
    ''' </summary>
    <Extension()>
    Public Sub set_ButtonEnabled(ByVal Bar As ISUButtonBar, ByVal Key As Object, ByVal Value As Boolean)
        Bar.ButtonEnabled(Key) = Value
    End Sub

    ''' <summary>
    ''' SUButtonBar answers False both for a disabled button and for a key that finds none, so False
    ''' does not prove the button exists.
    ''' </summary>
    <Extension()>
    Public Function get_ButtonEnabled(ByVal Bar As ISUButtonBar, ByVal Key As Object) As Boolean
        Return Bar.ButtonEnabled(Key)
    End Function

    ''' <summary>
    ''' As with ButtonEnabled, hiding a button that the key does not find does nothing on
    ''' SUButtonBar.
    ''' </summary>
    <Extension()>
    Public Sub set_ButtonVisible(ByVal Bar As ISUButtonBar, ByVal Key As Object, ByVal Value As Boolean)
        Bar.ButtonVisible(Key) = Value
    End Sub

    ''' <summary>
    ''' The Short index goes through as given; fugRetornaIndiceUltimaAbaVisivel reads TabVisible
    ''' with indexes from 0 to Tabs - 1.
    ''' </summary>
    <Extension()>
    Public Sub set_TabVisible(ByVal Tab As ISUSSTab, ByVal Index As Short, ByVal Value As Boolean)
        Tab.TabVisible(Index) = Value
    End Sub

    <Extension()>
    Public Function get_TabVisible(ByVal Tab As ISUSSTab, ByVal Index As Short) As Boolean
        Return Tab.TabVisible(Index)
    End Function

    <Extension()>
    Public Sub set_TabCaption(ByVal Tab As ISUSSTab, ByVal Index As Short, ByVal Value As String)
        Tab.TabCaption(Index) = Value
    End Sub

    ''' <summary>
    ''' Value is an Object and is handed over as it is, with no conversion to a number.
    ''' </summary>
    <Extension()>
    Public Sub set_ItemData(ByVal Combo As ISUComboBox, ByVal Index As Integer, ByVal Value As Object)
        Combo.ItemData(Index) = Value
    End Sub

    ''' <summary>
    ''' Column getters and setters all pass the same Integer index, so a caller's index base must
    ''' match ISUGrid's own.
    ''' </summary>
    <Extension()>
    Public Function get_ColumnText(ByVal Grid As ISUGrid, ByVal Index As Integer) As String
        Return Grid.ColumnText(Index)
    End Function

    <Extension()>
    Public Sub set_ColumnText(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As String)
        Grid.ColumnText(Index) = Value
    End Sub

    <Extension()>
    Public Function get_ColumnVisible(ByVal Grid As ISUGrid, ByVal Index As Integer) As Boolean
        Return Grid.ColumnVisible(Index)
    End Function

    <Extension()>
    Public Sub set_ColumnVisible(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Boolean)
        Grid.ColumnVisible(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_ColumnWidth(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Short)
        Grid.ColumnWidth(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_ColumnEditable(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Boolean)
        Grid.ColumnEditable(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_ColumnButton(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Boolean)
        Grid.ColumnButton(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_ColumnLocked(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Boolean)
        Grid.ColumnLocked(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_ColumnStyle(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As Integer)
        Grid.ColumnStyle(Index) = Value
    End Sub

    ''' <summary>
    ''' The scroll bar kind is the SUGridScrollBar enumeration, not a plain number as in the other
    ''' column setters.
    ''' </summary>
    <Extension()>
    Public Sub set_ColumnScrollbar(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As SUGridScrollBar)
        Grid.ColumnScrollbar(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_VListData(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As String)
        Grid.VListData(Index) = Value
    End Sub

    <Extension()>
    Public Sub set_VListText(ByVal Grid As ISUGrid, ByVal Index As Integer, ByVal Value As String)
        Grid.VListText(Index) = Value
    End Sub
End Module
