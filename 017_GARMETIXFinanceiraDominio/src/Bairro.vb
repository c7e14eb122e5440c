' Carries a Bairro's code, name and municipality id under the data-member names shown. EhValido
' returns True with no checks, so any instance counts as valid.
Imports System.Runtime.Serialization

Public Class Bairro
    Inherits Core.EntidadeBase(Of Bairro)

    <DataMember(Name:="cdBairro")> _
    Public Property Codigo As Integer 'int 
    <DataMember(Name:="nmBairro")> _
    Public Property Nome As String 'varchar 80 mais 1
    <DataMember(Name:="ID_PPAMUNICIPIOIBGE")> _
    Public Property ID_MUNICIPIO As Integer 'int 

    Public Overrides Function EhValido() As Boolean
        Return True
    End Function

End Class
