' Data carrier for one suspension entry of a process that holds both its field values and the
' outcome of validating them. ValidationResult is the FluentValidation result type, so a filled
' instance can hold per-field failures, while Erros holds plain text.
Imports FluentValidation.Results
Imports GARMETIX.Financeira.REINF.Dominio
Public Class ProcessoReinfSuspensaoViewModel

    Public Property Id As Integer

    Public Property IdProcesso As Integer

    ''' <summary>
    ''' Held as a Double, unlike the integer ids around it.
    ''' </summary>
    Public Property CdIndicativo As Double

    Public Property IdSuspensao As String

    Public Property DataDecisao As Date

    Public Property IdDeposito As String

    Public Property DataAlteracao As Date

    Public Property IdSituacao As String

    ''' <summary>
    ''' Typed with the domain's status enum rather than a raw code.
    ''' </summary>
    Public Property IdStatus As StatusProcessoReinfSuspensao

    Public Property Erros As String

    Public Property ValidationResult As ValidationResult

End Class
