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

''' <summary>VB6 DirListBox: the open folder (Path) on the first line, its folders under it; as VB6
''' numbers them, the open folder is List(-1) and its folders List(0) to List(ListCount - 1),
''' ListIndex -1 while the open folder (or nothing) is selected. Double-clicking a folder opens it
''' (Path changes and Change is raised).</summary>
<VB6Object("VB.DirListBox")>
Public Class VB6DirListBox
    Inherits ListBox

    Private _path As String = ""

    Public Event Change()

    Public Sub New()
        _path = IO.Directory.GetCurrentDirectory()
        Lista()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Path As String
        Get
            Return _path
        End Get
        Set(value As String)
            Dim caminho = If(IO.Path.DirectorySeparatorChar = "/"c, If(value, "").Replace("\"c, "/"c), If(value, ""))
            If Not IO.Directory.Exists(caminho) Then Err.Raise(76, , "Path not found")
            If String.Equals(_path, caminho, StringComparison.Ordinal) Then Exit Property
            _path = caminho
            Lista()
            RaiseEvent Change()
        End Set
    End Property

    Private Sub Lista()
        BeginUpdate()
        Items.Clear()
        Items.Add(_path)
        Try
            For Each d In IO.Directory.GetDirectories(_path).OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
                Items.Add(d)
            Next
        Catch ex As UnauthorizedAccessException
        End Try
        EndUpdate()
    End Sub

    ''' <summary>The folder at that VB6 index (-1 the open one); "" past the end.</summary>
    <Browsable(False)>
    Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            Return If(Index + 1 >= 0 AndAlso Index + 1 < Items.Count, CStr(Items(Index + 1)), "")
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property ListCount As Integer
        Get
            Return Items.Count - 1
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ListIndex As Integer
        Get
            Return If(SelectedIndex < 0, -1, SelectedIndex - 1)
        End Get
        Set(value As Integer)
            SelectedIndex = value + 1
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(e As EventArgs)
        MyBase.OnDoubleClick(e)
        If SelectedItem IsNot Nothing Then Path = CStr(SelectedItem)
    End Sub
End Class
