' Holds one link between a teaching type of this system, given by its ID, and a TipoEnsinoSiope
' object, with its own record ID.
Imports SULibrary.clsContainer

Public Class RelacEnsinoTorravoSiope

    Private glfId As Integer
    Public Property Id As Integer
        Get
            Return glfId
        End Get
        Set(ByVal value As Integer)
            glfId = value
        End Set
    End Property

    Private glfIdTipoEnsinoTorravo As Integer
    Public Property IdTipoEnsinoTorravo As Integer
        Get
            Return glfIdTipoEnsinoTorravo
        End Get
        Set(ByVal value As Integer)
            glfIdTipoEnsinoTorravo = value
        End Set
    End Property

    ''' <summary>
    ''' Starts with a new TipoEnsinoSiope, so reading the property gives an object even before it is
    ''' set.
    ''' </summary>
    Private glfTipoEnsinoSiope As TipoEnsinoSiope = New TipoEnsinoSiope
    Public Property TipoEnsinoSiope As TipoEnsinoSiope
        Get
            Return glfTipoEnsinoSiope
        End Get
        Set(ByVal value As TipoEnsinoSiope)
            glfTipoEnsinoSiope = value
        End Set
    End Property

End Class
