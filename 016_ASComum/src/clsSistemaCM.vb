''' <summary>
''' Describes the CM system through the clsSistemaAS contract: a fixed identifier string, a display
''' name, the iconCM resource, and enuSistemas.CM as its type.
''' </summary>
Public Class clsSistemaCM
    Inherits clsSistemaAS

    Public Overrides ReadOnly Property IdentificadorSistema() As String
        Get
            Return "CMcetil"
        End Get
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "GARMETIX CM"
        End Get
    End Property

    Public Overrides ReadOnly Property Icon() As Icon = My.Resources.iconCM

    Public Overrides ReadOnly Property Tipo() As enuSistemas
        Get
            Return enuSistemas.CM
        End Get
    End Property
End Class
