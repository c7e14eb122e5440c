''' <summary>
''' Describes the LC system through the clsSistemaAS contract: a fixed identifier string, a display
''' name, the iconLC resource, and enuSistemas.LC as its type.
''' </summary>
Public Class clsSistemaLC
    Inherits clsSistemaAS

    Public Overrides ReadOnly Property IdentificadorSistema() As String
        Get
            Return "LCcetil"
        End Get
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "GARMETIX LC"
        End Get
    End Property

    Public Overrides ReadOnly Property Icon() As Icon = My.Resources.iconLC

    Public Overrides ReadOnly Property Tipo() As enuSistemas
        Get
            Return enuSistemas.LC
        End Get
    End Property
End Class
