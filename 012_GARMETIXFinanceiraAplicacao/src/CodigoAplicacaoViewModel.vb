' Holds an application code with its fiscal year and description, plus a FluentValidation result
' slot. It has no clone support.
Imports FluentValidation
Imports FluentValidation.Results

Imports GARMETIX.Financeira.Dominio

Public Class CodigoAplicacaoViewModel
    Public Property ID As Integer
    Public Property Codigo As Integer
    Public Property Exercicio As Short
    Public Property Descricao As String

#Region "IDataErrorInfo"
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
#End Region 'IDataErrorInfo

End Class
