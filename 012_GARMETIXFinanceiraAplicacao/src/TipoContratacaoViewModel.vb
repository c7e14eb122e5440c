''' <summary>
''' Serializable data holder for a Short code, name, validity date and Int32 status.
''' </summary>
<Serializable()>
Public Class TipoContratacaoViewModel

    Public Property Codigo As Int16

    Public Property Nome As String

    Public Property Vigencia As DateTime

    Public Property Situacao As Int32

End Class
