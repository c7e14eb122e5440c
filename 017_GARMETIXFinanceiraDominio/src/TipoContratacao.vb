' Contracting-type record with code, name, effective date and status, tagged with external field
' names, whose Situacao starts at 0.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core

Imports FluentValidation

Public Class TipoContratacao
    Inherits EntidadeBase(Of TipoContratacao)

    Public Sub New()
        Me.Situacao = 0
    End Sub

    <DataMember(Name:="cdTipoContratacao")>
    Public Property Codigo As Int16
    <DataMember(Name:="nmTipoContratacao")>
    Public Property Nome As String
    <DataMember(Name:="dtVigencia")>
    Public Property DataVigencia As Date
    <DataMember(Name:="idSituacao")>
    Public Property Situacao As Integer

    ''' <summary>
    ''' Adds no rules here; Validate runs on this instance and EhValido returns the stored result's
    ''' IsValid.
    ''' </summary>
    Private Sub Validar()
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
