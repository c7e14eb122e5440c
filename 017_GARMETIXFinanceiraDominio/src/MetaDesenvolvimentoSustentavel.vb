' Holds a MetaDesenvolvimentoSustentavel with its objective id, code and description. Only
' IdObjetivo carries a data-member name, ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL.
Imports System.Runtime.Serialization

Public Class MetaDesenvolvimentoSustentavel
    Inherits Core.EntidadeBase(Of MetaDesenvolvimentoSustentavel)

    <DataMember(Name:="ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL")> _
    Public Property IdObjetivo As Integer 'int 
    Public Property Codigo As Integer 'int 
    Public Property Descricao As String 'varchar - 1000 

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException()
    End Function

End Class
