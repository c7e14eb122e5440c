' Holds a grouping of resource sources with an Integer code, effective date, status and
' description, each property tagged with the external name it is matched on.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class GrupoFonteRecurso
    Inherits EntidadeBase(Of GrupoFonteRecurso)

    <DataMember(Name:="cdGrupoFonteRecurso")>
    Public Property Codigo As Integer
    <DataMember(Name:="dtVigencia")>
    Public Property Vigencia As Date
    <DataMember(Name:="idSituacao")>
    Public Property Situacao As Short
    <DataMember(Name:="dsGrupoFonteRecurso")>
    Public Property Descricao As String

    Public Sub New()

    End Sub
End Class
