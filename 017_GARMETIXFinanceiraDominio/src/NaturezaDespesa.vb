' Describes an expense nature with a numeric Id, a string code, short and detailed descriptions,
' and a level number, each tagged with its external field name.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class NaturezaDespesa
    Inherits EntidadeBase(Of NaturezaDespesa)

    <DataMember(Name:="idNaturezaDespesa")>
    Public Property Id As Integer
    <DataMember(Name:="cdNaturezaDespesa")>
    Public Property Codigo As String
    <DataMember(Name:="dsNaturezaDespesa")>
    Public Property Descricao As String
    <DataMember(Name:="dsDetalhadaNaturezaDespesa")>
    Public Property DescricaoDetalhada As String
    <DataMember(Name:="nrNivelDespesa")>
    Public Property NumeroNivel As Short
End Class
