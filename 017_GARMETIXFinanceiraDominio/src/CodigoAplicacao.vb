' Holds a CodigoAplicacao entry with its Id, code, Exercicio year and description. Each property
' is exposed under the data-member name declared on it, such as idCodigoAplicacao for Id.
Imports System.Runtime.Serialization

Public Class CodigoAplicacao
    Inherits Core.EntidadeBase(Of CodigoAplicacao)

    <DataMember(Name:="idCodigoAplicacao")> _
    Public Property Id As Integer 'int
    <DataMember(Name:="cdAplicacao")> _
    Public Property Codigo As Integer 'int
    <DataMember(Name:="dtAnoExercicio")> _
    Public Property Exercicio As Short 'smallint
    <DataMember(Name:="nmAplicacao")> _
    Public Property Descricao As String 'varchar, 200

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException()
    End Function
End Class
