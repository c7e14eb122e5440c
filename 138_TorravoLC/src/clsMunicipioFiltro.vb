''' <summary>
''' Holds one municipality choice for a filter as an ID and a name.
''' clsOpcaoFiltroMunicipio.Adicionar places the ID in the IN list and shows the name as the
''' description.
''' </summary>
Public Class clsMunicipioFiltro
#Region "Declaracoes"
    Private _ID As Int32
    Private _NomeMunicipio As String

#End Region

#Region "Construtores"

    Public Sub New(ByVal ID As Int32, ByVal NomeMunicipio As String)
        Me.ID = ID
        Me.NomeMunicipio = NomeMunicipio
    End Sub

#End Region

#Region "Propriedades"

    Public Property ID() As Int32
        Get
            Return _ID
        End Get
        Set(ByVal value As Int32)
            _ID = value
        End Set
    End Property

    Public Property NomeMunicipio() As String
        Get
            Return _NomeMunicipio
        End Get
        Set(ByVal value As String)
            _NomeMunicipio = value
        End Set
    End Property

#End Region


End Class
