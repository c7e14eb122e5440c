' Holds one bank statement movement (statement id, type, status, number, date, amount,
' automatic-reconciliation and selection flags) plus slots for a FluentValidation result and
' cascade mode, and can be duplicated through ICloneable.
Imports FluentValidation.Results
Imports FluentValidation

Public Class MovimentacaoExtratoBancarioViewModel
    Implements ICloneable

    Public Property Id As Integer
    Public Property IdExtratoBancario As Integer
    Public Property Descricao As String
    Public Property Tipo As Char
    Public Property Situacao As Integer
    Public Property NumeroMovimentacao As Long
    Public Property DataMovimentacao As Date
    Public Property ValorMovimentacao As Decimal
    Public Property ConciliacaoAutomatica As Boolean
    Public Property Selecionado As Boolean

    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode

    ''' <summary>
    ''' Builds a shallow property-by-property copy; ValidationResult and CascadeMode are not copied,
    ''' so a clone starts with no validation result and the default cascade mode.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return New MovimentacaoExtratoBancarioViewModel With {
            .Id = Me.Id,
            .IdExtratoBancario = Me.IdExtratoBancario,
            .Descricao = Me.Descricao,
            .Tipo = Me.Tipo,
            .Situacao = Me.Situacao,
            .NumeroMovimentacao = Me.NumeroMovimentacao,
            .DataMovimentacao = Me.DataMovimentacao,
            .ValorMovimentacao = Me.ValorMovimentacao,
            .ConciliacaoAutomatica = Me.ConciliacaoAutomatica,
            .Selecionado = Me.Selecionado,
            .MultiVinculo = Me.MultiVinculo
            }
    End Function
    ''' <summary>
    ''' Declared after Clone but still copied by it, so duplicates keep this flag.
    ''' </summary>
    Public Property MultiVinculo As Boolean

End Class
