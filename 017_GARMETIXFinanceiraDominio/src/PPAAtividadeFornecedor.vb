' Supplier activity record with a Short code, a description and an activity type, each tagged with
' an external field name.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class PPAAtividadeFornecedor
    Inherits EntidadeBase(Of PPAAtividadeFornecedor)

    <DataMember(Name:="cdAtividade")>
    Public Property Codigo As Int16
    <DataMember(Name:="dsAtividade")>
    Public Property Descricao As String
    <DataMember(Name:="CD_TIPO_ATIVIDADE")>
    Public Property TipoAtividade As TipoAtividadeFornecedor

    ''' <summary>
    ''' No rules are checked here, so EhValido returns True whatever the field values are.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Return True
    End Function
End Class
