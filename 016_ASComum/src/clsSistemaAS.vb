''' <summary>
''' Abstract descriptor for a system; every subclass supplies a fixed identifier, name, icon and
''' enuSistemas value.
''' </summary>
Public MustInherit Class clsSistemaAS

#Region "IDs dos sistemas"

    Public MustOverride ReadOnly Property IdentificadorSistema() As String
    Public MustOverride ReadOnly Property Nome() As String
    Public MustOverride ReadOnly Property Icon() As Icon
    Public MustOverride ReadOnly Property Tipo() As enuSistemas

#End Region

End Class
