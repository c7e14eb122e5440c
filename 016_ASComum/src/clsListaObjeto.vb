''' <summary>
''' Keeps a list of objects in a container that has two fields, the object and its VB6 type name,
''' filled in by Adiciona. Callers move a cursor with Primeiro, Proximo, Anterior and Ultimo, check
''' TemRegistros (true until the cursor is past the end) and read Objeto at the current row. Remove
''' finds a row by type name, not by reference, so it can delete any row whose object has the same
''' type.
''' </summary>
Public Class clsListaObjeto

    Private glfLista As New SULibrary.clsContainer

    Public ReadOnly Property TemRegistros() As Boolean
        Get
            Return Not glfLista.EOF
        End Get
    End Property

    ReadOnly Property Objeto() As Object
        Get
            Return glfLista.FieldByName("Objeto").AsObject
        End Get
    End Property

    Public Sub Adiciona(ByVal parObjeto As Object)
        glfLista.Insert()
        glfLista.FieldByName("Objeto").AsObject = parObjeto
        glfLista.FieldByName("TipoObjeto").AsString = VBLibrary.VB6Methods.TypeName6(parObjeto)
    End Sub

    Public Sub Remove(ByVal parObjeto As Object)
        If glfLista.Locate("TipoObjeto", VBLibrary.VB6Methods.TypeName6(parObjeto)) Then
            glfLista.Delete()
        End If
    End Sub

    Public Sub RemoveTodos()
        glfLista.DeleteAll()
    End Sub

    Public Sub Primeiro()
        glfLista.MoveFirst()
    End Sub

    Public Sub Proximo()
        glfLista.MoveNext()
    End Sub

    Public Sub Anterior()
        glfLista.MovePrevious()
    End Sub

    Public Sub Ultimo()
        glfLista.MoveLast()
    End Sub

    Private Sub Class_Initialize_VB6()
        glfLista.AddField("Objeto", SULibrary.enuContainerDataType.CTOBJECT)
        glfLista.AddField("TipoObjeto", SULibrary.enuContainerDataType.CTSTRING)
    End Sub

    Public Sub New()
        MyBase.New()

        Class_Initialize_VB6()
    End Sub

End Class
