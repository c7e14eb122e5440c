' Represents a signer as a numeric code, a name, the code of the linked person record and the text
' of the signature line. Each of these is exposed as a plain property over a private field.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Public Class Assinante
    Inherits EntidadeBase(Of Assinante)

    ''' <summary>
    ''' Codigo identifies the signer itself, while CodigoPessoa separately holds the linked person's
    ''' code, so the two values can differ.
    ''' </summary>
    Private _Codigo As Integer
    Private _Nome As String
    Private _CodigoPessoa As Integer
    Private _LinhaAssinatura As String

    ''' <summary>
    ''' DataMember names map each property to a short prefixed key, such as cdAssinante here and
    ''' nmAssinante for the name.
    ''' </summary>
    <DataMember(Name:="cdAssinante")>
    Public Property Codigo() As Integer
        Get
            Return Me._Codigo
        End Get
        Set(ByVal [value] As Integer)
            Me._Codigo = value
        End Set
    End Property

    <DataMember(Name:="nmAssinante")>
    Public Property Nome() As String
        Get
            Return Me._Nome
        End Get
        Set(ByVal [value] As String)
            Me._Nome = value
        End Set
    End Property

    <DataMember(Name:="cdPessoa")>
    Public Property CodigoPessoa() As Integer
        Get
            Return Me._CodigoPessoa
        End Get
        Set(ByVal [value] As Integer)
            Me._CodigoPessoa = value
        End Set
    End Property

    <DataMember(Name:="dsLinhasAssinatura")>
    Public Property LinhaAssinatura() As String
        Get
            Return Me._LinhaAssinatura
        End Get
        Set(ByVal [value] As String)
            Me._LinhaAssinatura = value
        End Set
    End Property

    Public Overrides Function EhValido() As Boolean
        Throw New NotImplementedException()
    End Function
End Class
