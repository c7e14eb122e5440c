''' <summary>
''' Holds three values, two integer identifiers and one string, each behind a read-write property
''' that stores and returns its private field unchanged; the string field _TipoCargoEmprego is read
''' and written through the property cl.
''' </summary>
Public Class TipoCargoEmprego
#Region "Atributos"
    Private _IdTipoCargoEmprego As Integer
    Private _CdCargo As Integer
    Private _TipoCargoEmprego As String

#End Region

#Region "Proriedades"
    Public Property IdTipoCargoEmprego As Integer
        Get
            Return _IdTipoCargoEmprego
        End Get
        Set(ByVal value As Integer)
            _IdTipoCargoEmprego = value
        End Set
    End Property

    Public Property CdCargo As Integer
        Get
            Return _CdCargo
        End Get
        Set(ByVal value As Integer)
            _CdCargo = value
        End Set
    End Property

    Public Property cl As String
        Get
            Return _TipoCargoEmprego
        End Get
        Set(ByVal value As String)
            _TipoCargoEmprego = value
        End Set
    End Property

#End Region

End Class
