''' <summary>
''' Maps names to arbitrary objects. A container with one Nome column holds the names, and a
''' parallel array holds each object at its name's row index, so a lookup locates the name and then
''' reads the array at the container's current index.
''' </summary>
Public Class clsObjetosVinculados
    Private locObjetos() As Object
    Private locCampos As SULibrary.clsContainer
#Region "PROPRIEDADES"
    Public ReadOnly Property Count() As Short
        Get
            Return locCampos.Count
        End Get
    End Property
    Public ReadOnly Property Objetos() As SULibrary.clsContainer
        Get
            Return locCampos
        End Get
    End Property
#End Region
#Region "MÉTODOS"
    Public Sub Assign(ByVal parNomeCampo As String, ByVal parObjeto As Object)
        ' An existing name keeps its row and gets its object replaced; otherwise a row is appended
        ' and the array grows to match.
        If locCampos.Locate("Nome", parNomeCampo) Then
        Else
            locCampos.Insert()
            ReDim Preserve locObjetos(locCampos.Count)
        End If
        locCampos.FieldByName("Nome").AsString = parNomeCampo
        locObjetos(locCampos.index) = parObjeto
    End Sub
    Public Function Objeto(ByVal parNomeCampo As String) As Object
        Objeto = Nothing
        If locCampos.Locate("Nome", parNomeCampo) Then
            Objeto = locObjetos(locCampos.index)
        End If
    End Function
#End Region
#Region "EVENTOS"
    Private Sub Class_Initialize_VB6()
        locCampos.AddField("Nome", SULibrary.enuContainerDataType.String)
    End Sub
#End Region
    Public Sub New()
        MyBase.New()
        ' The container must exist before Class_Initialize_VB6 adds the Nome field to it.
        locCampos = New SULibrary.clsContainer
        Class_Initialize_VB6()
    End Sub
End Class
