''' <summary>
''' Describes the PP system through the clsSistemaAS contract: a fixed identifier string, a display
''' name, the iconPP resource, and enuSistemas.PP as its type.
''' </summary>
Public Class clsSistemaPP
    Inherits clsSistemaAS

    Public Overrides ReadOnly Property IdentificadorSistema() As String
        Get
            Return "PPcetil"
        End Get
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "GARMETIX PP"
        End Get
    End Property

    Public Overrides ReadOnly Property Icon() As Icon = My.Resources.iconPP

    Public Overrides ReadOnly Property Tipo() As enuSistemas
        Get
            Return enuSistemas.PP
        End Get
    End Property
End Class
