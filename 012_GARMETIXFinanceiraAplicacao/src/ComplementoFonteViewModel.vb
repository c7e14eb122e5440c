' Carries a complement record's id, code and description between layers, with slots for a
' FluentValidation result and cascade mode.
Imports SULib.Extensao
Imports System.ComponentModel.DataAnnotations
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Base

Public Class ComplementoFonteViewModel

    Public Property Id As Int32

    Public Property cdComplemento As Int32


    Public Property Descricao As String

    Public Property ValidationResult As FluentValidation.Results.ValidationResult

    Public Property CascadeMode As FluentValidation.CascadeMode

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Id and cdComplemento are both Int32, so swapped arguments still compile; neither constructor
    ''' sets the validation properties.
    ''' </summary>
    Public Sub New(Id As Int32, cdComplemento As Int32, Descricao As String)
        Me.Id = Id
        Me.cdComplemento = cdComplemento
        Me.Descricao = Descricao
    End Sub

End Class
