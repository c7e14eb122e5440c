' Records one event for an accounting queue entry, identified through IdContabilizacaoFila, with
' its date, status and message. Values are assigned after the parameterless construction.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class ContabilizacaoEventoViewModel

    Public Property Id As Integer
    Public Property IdContabilizacaoFila As Integer
    Public Property DataInclusao As Date
    Public Property Status As StatusContabilizacaoEnum
    Public Property Mensagem As String

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode

    Public Sub New()
    End Sub

End Class
