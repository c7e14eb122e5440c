' Holds a calculation type's code, description, sort order and two boolean flags, with no
' behavior.
Namespace GP.Dominio.DataModels
    Public Class TipoCalculoModel
        Public Property CdTipoCalculo As Integer
        Public Property DsTipoCalculo As String
        Public Property Ordem As Integer
        Public Property TemSequencia As Boolean
        Public Property PermiteDigitacao As Boolean
    End Class
End Namespace
