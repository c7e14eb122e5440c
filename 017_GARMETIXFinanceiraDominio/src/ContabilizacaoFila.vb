' Models a queued accounting-posting entry that validates itself. The full constructor sets the
' identifying data (unit, dates, posting number, payload, accounting fact, fiscal year, log user)
' into read-only properties. Status, conclusion date and several auto-properties stay writable for
' later updates. EhValido is the entry point for validation. For an entry without Id it registers
' the FluentValidation rules through the Validar* methods, runs them against the instance and
' stores the result in ValidationResult. In every case it also requires the inherited Erros text
' to be empty.
Imports FluentValidation

Public Class ContabilizacaoFila
    Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of ContabilizacaoFila)
    '*************************************************
    'Construtor padrão sem parâmetros, para efeito de testes
    '*************************************************
    Public Sub New()
        ' The parameterless constructor only blanks dsUsuario, and Eventos stays Nothing here,
        ' unlike in the full constructor, so callers using it must assign Eventos before adding
        ' events.
        Me.dsUsuario = ""
    End Sub
    Public Sub New(ByVal unidadeGestora As Short, ByVal dataInclusao As Date, ByVal dataMovimento As Date, _
                   ByVal dataConclusao As Date, ByVal status As StatusContabilizacaoEnum, _
                   ByVal lancamento As Integer, ByVal dadosLancamento As String, ByVal fatoContabil As Integer, _
                   ByVal exercicio As Integer, ByVal UsuarioLog As Short)
        Me.dsUsuario = ""
        _UnidadeGestora = unidadeGestora
        _DataInclusao = dataInclusao
        _DataMovimento = dataMovimento
        Me.DataConclusao = dataConclusao
        Me.Status = status
        _Lancamento = lancamento
        _DadosLancamento = dadosLancamento
        _FatoContabil = fatoContabil
        _Exercicio = exercicio
        _UsuarioLog = UsuarioLog
        ' Starts with an empty, mutable list so events can be added right after construction.
        Me.Eventos = New List(Of ContabilizacaoEvento)
    End Sub

    '************************************
    '  Declarações das variaveis 
    '************************************
    Private _UnidadeGestora As Short
    Private _DataInclusao As Date
    Private _DataMovimento As Date
    Private _DataConclusao As Date
    Private _Status As StatusContabilizacaoEnum
    Private _Lancamento As Integer
    Private _Movimento As String
    Private _DadosLancamento As String
    Private _FatoContabil As Integer
    Private _DescricaoFatoContabil As String
    Private _Exercicio As Integer
    Private _UsuarioLog As Short
    Private _dsUsuario As String
    ''' <summary>
    ''' Nothing until assigned when the instance comes from the parameterless constructor.
    ''' </summary>
    Private _Eventos As ICollection(Of ContabilizacaoEvento)
    '*************************************************
    'Propriedades primarias
    '*************************************************
    Public ReadOnly Property UnidadeGestora() As Short
        Get
            Return Me._UnidadeGestora
        End Get
    End Property
    Public ReadOnly Property DataInclusao() As Date
        Get
            Return Me._DataInclusao
        End Get
    End Property
    Public ReadOnly Property DataMovimento() As Date
        Get
            Return Me._DataMovimento
        End Get
    End Property
    Public Property DataConclusao() As Date
        Get
            Return Me._DataConclusao
        End Get
        Set(ByVal value As Date)
            _DataConclusao = value
        End Set
    End Property
    Public Property Status() As StatusContabilizacaoEnum
        Get
            Return Me._Status
        End Get
        Set(ByVal value As StatusContabilizacaoEnum)
            _Status = value
        End Set
    End Property
    Public ReadOnly Property Lancamento() As Integer
        Get
            Return Me._Lancamento
        End Get
    End Property

    Public Property Movimento() As String
        Get
            Return Me._Movimento
        End Get
        Set(ByVal value As String)
            _Movimento = value
        End Set
    End Property

    Public ReadOnly Property DadosLancamento() As String
        Get
            Return Me._DadosLancamento
        End Get
    End Property
    Public ReadOnly Property FatoContabil() As Integer
        Get
            Return Me._FatoContabil
        End Get
    End Property
    Public Property DescricaoFatoContabil() As String
        Get
            Return Me._DescricaoFatoContabil
        End Get
        Set(ByVal value As String)
            Me._DescricaoFatoContabil = value
        End Set
    End Property
    Public ReadOnly Property Exercicio() As Integer
        Get
            Return Me._Exercicio
        End Get
    End Property
    Public ReadOnly Property UsuarioLog() As Short
        Get
            Return Me._UsuarioLog
        End Get
    End Property
    Public Property dsUsuario() As String
        Get
            Return Me._dsUsuario
        End Get
        Set(ByVal value As String)
            _dsUsuario = value
        End Set
    End Property
    Public Property Eventos() As ICollection(Of ContabilizacaoEvento)
        Get
            Return Me._Eventos
        End Get
        Set(ByVal value As ICollection(Of ContabilizacaoEvento))
            Me._Eventos = value
        End Set
    End Property
    Public Property IdSistema() As Integer
    Public Property Receita() As Integer
    Public Property Despesa() As Integer
    Public Property TipoEmpenho() As Short
    Public Property DtAnoEmissaoEmpenho() As Short
    Public Property Empenho() As String
    Public Property ValorMovimento() As Decimal
    Public Property ExecucaoSegundoPlano() As Integer

    ''' <summary>
    ''' Maps the IdSistema code to a label for the originating system. Codes 1 to 6 and 99 have
    ''' fixed texts, and any other value, including the default 0, gives an empty string; for
    ''' example, IdSistema = 4 yields the fourth TORRAVO label.
    ''' </summary>
    Public ReadOnly Property SistemaOrigem() As String
        Get
            Select Case IdSistema
                Case 1
                    Return "TORRAVO CP"
                Case 2
                    Return "TORRAVO AR"
                Case 3
                    Return "TORRAVO PP"
                Case 4
                    Return "TORRAVO GP"
                Case 5
                    Return "TORRAVO CM"
                Case 6
                    Return "TORRAVO LC"
                Case 99
                    Return "Terceiro"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property
    '********************************************************
    'Metodos de validação
    '********************************************************
    Private Sub ValidarDataInclusao()
        ' Date.MinValue is the default of a Date that was never set, so this rule catches a
        ' missing inclusion date.
        RuleFor(Function(x) x.DataInclusao).NotEqual(Date.MinValue).WithMessage("A data de inclusão deve ser informada.")
    End Sub
    Private Sub ValidarDataMovimento()
        RuleFor(Function(x) x.DataMovimento).NotEqual(Date.MinValue).WithMessage("A data do movimento deve ser informada.")
    End Sub
    Public Sub ValidarExercicio()
        ' The bound Date.Now.Year - 1 is computed when this method registers the rule, so with a
        ' clock year Y an Exercicio of Y-1 or later passes and Y-2 fails.
        RuleFor(Function(x) x.Exercicio).GreaterThanOrEqualTo(Date.Now.Year - 1).WithMessage("O exercício deve ser informado.")
    End Sub
    Public Sub ValidarLancamento()
        ' Zero (the Integer default) and negatives fail, so a posting number that was never
        ' supplied is rejected.
        RuleFor(Function(x) x.Lancamento).GreaterThan(0).WithMessage("O numero do lançamento deve ser informado.")
    End Sub
    Public Sub ValidarFatoContabil()
        RuleFor(Function(x) x.FatoContabil).GreaterThan(0).WithMessage("O fato contábil deve ser informado.")
    End Sub
    Private Sub ValidarDadosLancamento()
        RuleFor(Function(x) x.DadosLancamento).NotNull().WithMessage("Os dados do lançamento devem ser informados.")
        ' NotEmpty also rejects an empty or whitespace-only string such as "", which NotNull lets
        ' through.
        RuleFor(Function(x) x.DadosLancamento).NotEmpty().WithMessage("Os dados do lançamento devem ser informados.")
    End Sub
    Public Sub ValidarUsuario()
        ' UsuarioLog must be at least 1000: 999 fails, 1000 passes.
        RuleFor(Function(x) x.UsuarioLog).GreaterThan(999).WithMessage("O usuário deve ser informado.")
    End Sub
    Private Sub Validar()
        ValidarDataInclusao()
        ValidarDataMovimento()
        ValidarExercicio()
        ValidarLancamento()
        ValidarFatoContabil()
        ValidarDadosLancamento()
        ValidarUsuario()
        ' Every rule must be registered before Validate runs, since it evaluates only rules
        ' already added; callers read the messages from ValidationResult.
        Me.ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' An Id of 0 marks an entry not yet persisted, and only then are the field rules run; a
    ''' persisted entry is judged solely by Erros. And does not short-circuit, so both sides are
    ''' evaluated, and a failed rule or a non-empty Erros makes the result False.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        'Ao se tratar de uma nova contabilização
        If Me.Id = 0 Then
            Validar()

            Return Me.ValidationResult.IsValid And String.IsNullOrEmpty(Me.Erros)
        Else
            Return String.IsNullOrEmpty(Me.Erros)
        End If
    End Function

End Class
