' Holds the monthly revenue balance of one budget unit and revenue code. It carries forecast,
' assessed and collected amounts, a target, and paired groups of actual (vlDed) and forecast
' (vlPrevDed) deduction amounts. Every value comes in through the constructor and stays freely
' settable afterwards. Validation follows the same path as the expense balance: EhValido calls
' Validar, which registers rules with RuleFor and then calls Validate(Me), saving the result to
' ValidationResult before returning IsValid.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class SaldoReceita
    Inherits EntidadeBase(Of SaldoReceita)

    ''' <summary>
    ''' Takes 21 values in declaration order: three codes followed by 18 Decimal amounts. Swapping
    ''' two adjacent Decimal arguments still compiles, so callers must match positions exactly.
    ''' </summary>
    Public Sub New(cdUnidadeGestora As Short, cdReceita As Integer, dtMesMovimento As Short, vlReceitaPrevista As Decimal, vlReceitaLancada As Decimal, vlReceitaArrecadada As Decimal, vlMeta As Decimal, vlDedRenuncia As Decimal, vlDedRestituicao As Decimal, vlDedDescontoConcedido As Decimal, vlDedCompensacao As Decimal, vlDedOutrasDeducoes As Decimal,
                    vlDedFUNDEB As Decimal, vlDedRetificacao As Decimal, vlPrevDedRenuncia As Decimal, vlPrevDedRestituicao As Decimal, vlPrevDedDescontoConcedido As Decimal, vlPrevDedCompensacao As Decimal, vlPrevDedOutrasDeducoes As Decimal, vlPrevDedFUNDEB As Decimal, vlPrevDedRetificacao As Decimal)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdReceita = cdReceita
        Me.dtMesMovimento = dtMesMovimento
        Me.vlReceitaPrevista = vlReceitaPrevista
        Me.vlReceitaLancada = vlReceitaLancada
        Me.vlReceitaArrecadada = vlReceitaArrecadada
        Me.vlMeta = vlMeta
        Me.vlDedRenuncia = vlDedRenuncia
        Me.vlDedRestituicao = vlDedRestituicao
        Me.vlDedDescontoConcedido = vlDedDescontoConcedido
        Me.vlDedCompensacao = vlDedCompensacao
        Me.vlDedOutrasDeducoes = vlDedOutrasDeducoes
        Me.vlDedFUNDEB = vlDedFUNDEB
        Me.vlDedRetificacao = vlDedRetificacao
        Me.vlPrevDedRenuncia = vlPrevDedRenuncia
        Me.vlPrevDedRestituicao = vlPrevDedRestituicao
        Me.vlPrevDedDescontoConcedido = vlPrevDedDescontoConcedido
        Me.vlPrevDedCompensacao = vlPrevDedCompensacao
        Me.vlPrevDedOutrasDeducoes = vlPrevDedOutrasDeducoes
        Me.vlPrevDedFUNDEB = vlPrevDedFUNDEB
        Me.vlPrevDedRetificacao = vlPrevDedRetificacao
    End Sub

    Public Property cdUnidadeGestora As Short

    Public Property cdReceita As Integer

    Public Property dtMesMovimento As Short

    Public Property vlReceitaPrevista As Decimal

    Public Property vlReceitaLancada As Decimal

    Public Property vlReceitaArrecadada As Decimal

    Public Property vlMeta As Decimal

    Public Property vlDedRenuncia As Decimal

    Public Property vlDedRestituicao As Decimal

    Public Property vlDedDescontoConcedido As Decimal

    Public Property vlDedCompensacao As Decimal

    Public Property vlDedOutrasDeducoes As Decimal

    Public Property vlDedFUNDEB As Decimal

    Public Property vlDedRetificacao As Decimal

    Public Property vlPrevDedRenuncia As Decimal

    Public Property vlPrevDedRestituicao As Decimal

    Public Property vlPrevDedDescontoConcedido As Decimal

    Public Property vlPrevDedCompensacao As Decimal

    Public Property vlPrevDedOutrasDeducoes As Decimal

    Public Property vlPrevDedFUNDEB As Decimal

    Public Property vlPrevDedRetificacao As Decimal

    ''' <summary>
    ''' Only cdReceita is required here. cdUnidadeGestora and all amounts have no rules, so any
    ''' Decimal, including a negative one, passes.
    ''' </summary>
    Private Sub ValidarcdReceita()
        RuleFor(Function(x) x.cdReceita).NotEqual(0).WithMessage("O campo cdReceita é obrigatório.")
    End Sub

    Private Sub ValidardtMesMovimento()
        RuleFor(Function(x) x.dtMesMovimento).NotEqual(0S).WithMessage("O campo dtMesMovimento é obrigatório.")
        RuleFor(Function(x) x.dtMesMovimento).LessThan(13S).WithMessage("O campo dtMesMovimento deve estar no intervalo de 1 à 12 e foi fornecido como " & dtMesMovimento & ".")
    End Sub

    ''' <summary>
    ''' The rules must be registered before Validate(Me) runs, because Validate evaluates whatever
    ''' rules exist at that moment.
    ''' </summary>
    Private Sub Validar()
        ValidarcdReceita()
        ValidardtMesMovimento()
        ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' ValidationResult is refreshed on each call, so read it only after EhValido. For example,
    ''' cdReceita = 0 with dtMesMovimento = 0 fails both NotEqual rules and returns False.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
