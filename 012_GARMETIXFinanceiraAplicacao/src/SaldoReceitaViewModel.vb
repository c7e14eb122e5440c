''' <summary>
''' Carries one revenue balance record keyed by management unit, revenue code and an Int16 month
''' value. It holds the forecast, assessed, collected and target amounts, seven actual deduction
''' amounts and seven forecast deduction amounts, along with the user code, movement timestamp and
''' log text. It has no parameterless constructor, so every instance comes from one of two argument
''' lists. The short list sets only the forecast figures, while the long list sets every amount.
''' Like the expense record, it also carries FluentValidation result and mode properties that other
''' code fills in.
''' </summary>
Public Class SaldoReceitaViewModel

    ''' <summary>
    ''' Sets only the forecast revenue and the seven vlPrevDed forecast deductions.
    ''' vlReceitaLancada, vlReceitaArrecadada, vlMeta and all vlDed actual deductions keep their
    ''' Decimal default of 0, so a record built this way reports zero collection even if money was
    ''' received.
    ''' </summary>
    Public Sub New(ByVal cdUnidadeGestora As System.Int16, ByVal cdReceita As System.Int32, ByVal dtMesMovimento As System.Int16, ByVal vlReceitaPrevista As System.Decimal, ByVal vlPrevDedRenuncia As System.Decimal, ByVal vlPrevDedRestituicao As System.Decimal, ByVal vlPrevDedDescontoConcedido As System.Decimal, ByVal vlPrevDedCompensacao As System.Decimal, ByVal vlPrevDedOutrasDeducoes As System.Decimal, ByVal vlPrevDedFUNDEB As System.Decimal, ByVal vlPrevDedRetificacao As System.Decimal, ByVal cdUsuario As System.Int32, ByVal dtMovimento As System.DateTime, ByVal DescricaoLog As String)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.cdReceita = cdReceita
        Me.dtMesMovimento = dtMesMovimento
        Me.vlReceitaPrevista = vlReceitaPrevista
        Me.vlPrevDedRenuncia = vlPrevDedRenuncia
        Me.vlPrevDedRestituicao = vlPrevDedRestituicao
        Me.vlPrevDedDescontoConcedido = vlPrevDedDescontoConcedido
        Me.vlPrevDedCompensacao = vlPrevDedCompensacao
        Me.vlPrevDedOutrasDeducoes = vlPrevDedOutrasDeducoes
        Me.vlPrevDedFUNDEB = vlPrevDedFUNDEB
        Me.vlPrevDedRetificacao = vlPrevDedRetificacao
        Me.cdUsuario = cdUsuario
        Me.dtMovimento = dtMovimento
        ' As in the expense record, a Nothing argument overrides the empty-string default of
        ' DescricaoLog.
        Me.DescricaoLog = DescricaoLog
    End Sub

    ''' <summary>
    ''' Sets every amount. Argument order matters: the actual vlDed deductions come before the
    ''' vlPrevDed forecast ones in the same seven-item sequence. Because every value is a Decimal,
    ''' swapping the two groups compiles without error and silently exchanges actual and forecast
    ''' figures.
    ''' </summary>
    Public Sub New(ByVal cdUnidadeGestora As System.Int16, ByVal cdReceita As System.Int32, ByVal dtMesMovimento As System.Int16, ByVal vlReceitaPrevista As System.Decimal, ByVal vlReceitaLancada As System.Decimal, ByVal vlReceitaArrecadada As System.Decimal, ByVal vlMeta As System.Decimal, ByVal vlDedRenuncia As System.Decimal, ByVal vlDedRestituicao As System.Decimal, ByVal vlDedDescontoConcedido As System.Decimal, ByVal vlDedCompensacao As System.Decimal, ByVal vlDedOutrasDeducoes As System.Decimal, ByVal vlDedFUNDEB As System.Decimal, ByVal vlDedRetificacao As System.Decimal, ByVal vlPrevDedRenuncia As System.Decimal, ByVal vlPrevDedRestituicao As System.Decimal, ByVal vlPrevDedDescontoConcedido As System.Decimal, ByVal vlPrevDedCompensacao As System.Decimal, ByVal vlPrevDedOutrasDeducoes As System.Decimal, ByVal vlPrevDedFUNDEB As System.Decimal, ByVal vlPrevDedRetificacao As System.Decimal, ByVal cdUsuario As System.Int32, ByVal dtMovimento As System.DateTime, ByVal DescricaoLog As String)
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
        Me.cdUsuario = cdUsuario
        Me.dtMovimento = dtMovimento
        Me.DescricaoLog = DescricaoLog
    End Sub

    Public Property cdUnidadeGestora As System.Int16
    Public Property cdReceita As System.Int32
    ''' <summary>
    ''' This is an Int16 count, not a date, despite its prefix.
    ''' </summary>
    Public Property dtMesMovimento As System.Int16
    Public Property vlReceitaPrevista As System.Decimal
    ''' <summary>
    ''' The first constructor leaves this at zero, as it does vlReceitaArrecadada, vlMeta and the
    ''' vlDed fields that follow.
    ''' </summary>
    Public Property vlReceitaLancada As System.Decimal
    Public Property vlReceitaArrecadada As System.Decimal
    Public Property vlMeta As System.Decimal
    Public Property vlDedRenuncia As System.Decimal
    Public Property vlDedRestituicao As System.Decimal
    Public Property vlDedDescontoConcedido As System.Decimal
    Public Property vlDedCompensacao As System.Decimal
    Public Property vlDedOutrasDeducoes As System.Decimal
    Public Property vlDedFUNDEB As System.Decimal
    Public Property vlDedRetificacao As System.Decimal
    ''' <summary>
    ''' These forecast deduction fields are the only deductions that both constructors set.
    ''' </summary>
    Public Property vlPrevDedRenuncia As System.Decimal
    Public Property vlPrevDedRestituicao As System.Decimal
    Public Property vlPrevDedDescontoConcedido As System.Decimal
    Public Property vlPrevDedCompensacao As System.Decimal
    Public Property vlPrevDedOutrasDeducoes As System.Decimal
    Public Property vlPrevDedFUNDEB As System.Decimal
    Public Property vlPrevDedRetificacao As System.Decimal
    ''' <summary>
    ''' Integer and Date are the same types as Int32 and DateTime, so this matches the expense
    ''' record's user code and timestamp.
    ''' </summary>
    Public Property cdUsuario As Integer
    Public Property dtMovimento As Date

    Public Property DescricaoLog As String = ""
    ''' <summary>
    ''' Stays Nothing until code outside this class assigns a validation outcome.
    ''' </summary>
    Public Property ValidationResult As FluentValidation.Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode
End Class
