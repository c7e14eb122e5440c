''' <summary>
''' Describes the AF system through the clsSistemaAS contract: a fixed identifier string, a display
''' name, the iconAF resource, and enuSistemas.AF as its type.
''' </summary>
Public Class clsSistemaAF
    Inherits clsSistemaAS

    Public Overrides ReadOnly Property IdentificadorSistema() As String
        Get
            Return "AFcetil"
        End Get
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "GARMETIX AF"
        End Get
    End Property

    Public Overrides ReadOnly Property Icon() As Icon = My.Resources.iconAF

    Public Overrides ReadOnly Property Tipo() As enuSistemas
        Get
            Return enuSistemas.AF
        End Get
    End Property
End Class
