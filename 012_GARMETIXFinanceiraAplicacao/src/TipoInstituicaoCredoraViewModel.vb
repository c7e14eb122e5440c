' Holds one id and description pair, with FluentValidation result and cascade-mode slots; it has
' no constructor or logic beyond the auto-properties.
Imports SULib.Extensao
Imports System.ComponentModel.DataAnnotations
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Base

Public Class TipoInstituicaoCredoraViewModel

    Public Property Id As Int32

    Public Property Descricao As String

    Public Property ValidationResult As FluentValidation.Results.ValidationResult

    Public Property CascadeMode As FluentValidation.CascadeMode

End Class
