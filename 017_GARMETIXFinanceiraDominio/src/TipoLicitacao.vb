' Bidding-type record with code, description, creation year, effective date, status and ordering
' value; AnoCriacao is a Short even though its external name is dtAnoCriacao.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class TipoLicitacao
    Inherits EntidadeBase(Of TipoLicitacao)

    <DataMember(Name:="cdTipoLicitacao")>
    Public Property Codigo As Integer
    <DataMember(Name:="dsTipoLicitacao")>
    Public Property Descricao As String
    <DataMember(Name:="dtAnoCriacao")>
    Public Property AnoCriacao As Short
    <DataMember(Name:="dtVigencia")>
    Public Property Vigencia As Date
    <DataMember(Name:="idSituacao")>
    Public Property Situacao As Short
    ''' <summary>
    ''' Ordem's external name is cdTipoLicitacaoOrdem.
    ''' </summary>
    <DataMember(Name:="cdTipoLicitacaoOrdem")>
    Public Property Ordem As Short
End Class
