' Checks a ContratoViewModel before it is included or changed. It looks up the contract's
' UnidadeGestora, tipo de contratação and fornecedor, and on inclusion also any existing contract
' with the same unit, year and number, through the injected repositories and the two databases.
' Each lookup runs right away and its result is captured in a FluentValidation rule.
' ValidateAndThrow then evaluates all the rules together and throws a ValidationException that
' lists every failing message. The contract is fixed at construction, so an instance validates
' only that one contract.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Public Class ValidarIntegridadeContrato
    Inherits AbstractValidator(Of ContratoViewModel)

#Region "Membros Privados"
    Private _ValidationResult As FluentValidation.Results.ValidationResult
    Private _repositorioUnidadeGestora As IUnidadeGestoraDao
    Private _repositorioFornecedor As IFornecedorDAO
    Private _repositorioTipoContratacao As ITipoContratacaoDAO
    Private _repositorioContrato As IContratoDAO
    Private _repositorioParametrosMovimento As IParametrosMovimentoDao
    Private _databasePPA As DAODatabase
    Private _databaseCPE As DAODatabase
    Private _contrato As ContratoViewModel

    Private Property ValidationResult As FluentValidation.Results.ValidationResult
        Get
            Return _ValidationResult
        End Get
        Set(value As FluentValidation.Results.ValidationResult)
            _ValidationResult = value
        End Set
    End Property
#End Region
#Region "Propriedades Publicas"
    ''' <summary>
    ''' Lista de erros encontrados
    ''' </summary>
    Public ReadOnly Property Erros As String
        Get
            ' Returns an empty string when no result is stored or the result is valid. Otherwise
            ' it joins each error message with Environment.NewLine, so two failures give two
            ' lines.
            If Not (Me.ValidationResult Is Nothing) AndAlso Not Me.ValidationResult.IsValid Then
                Return String.Join(Environment.NewLine, Me.ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
            Else
                Return String.Empty
            End If
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only stores the dependencies and the contract. No lookup runs until ValidarInclusao or
    ''' ValidarAlteracao is called.
    ''' </summary>
    Public Sub New(repositorioUnidadeGestora As IUnidadeGestoraDao, repositorioFornecedor As IFornecedorDAO, repositorioTipoContratacao As ITipoContratacaoDAO, repositorioContrato As IContratoDAO, repositorioParametroMovimento As IParametrosMovimentoDao, parcontrato As ContratoViewModel, parDatabasePPA As DAODatabase, parDatabaseCPE As DAODatabase)
        _repositorioContrato = repositorioContrato
        _repositorioFornecedor = repositorioFornecedor
        _repositorioUnidadeGestora = repositorioUnidadeGestora
        _repositorioTipoContratacao = repositorioTipoContratacao
        _repositorioParametrosMovimento = repositorioParametroMovimento
        _databasePPA = parDatabasePPA
        _databaseCPE = parDatabaseCPE
        _contrato = parcontrato
    End Sub

    ''' <summary>
    ''' Registers four rule groups and then validates once. The rules accumulate on the validator,
    ''' so calling this twice on the same instance adds them again and failing messages repeat.
    ''' </summary>
    Public Sub ValidarInclusao()
        Me.ValidarUnidadeGestoraEhValida()
        Me.ValidarTipoContratacaoEhValido()
        Me.ValidarFornecedorEhValido()
        Me.ValidarContratoDuplicado()

        MyBase.ValidateAndThrow(_contrato)
    End Sub

    ''' <summary>
    ''' Same as inclusion but without the duplicate lookup, so a contract being changed may keep its
    ''' own unit, year and number.
    ''' </summary>
    Public Sub ValidarAlteracao()
        Me.ValidarUnidadeGestoraEhValida()
        Me.ValidarTipoContratacaoEhValido()
        Me.ValidarFornecedorEhValido()

        MyBase.ValidateAndThrow(_contrato)
    End Sub

    Private Sub ValidarUnidadeGestoraEhValida()
        ' The lambdas ignore their argument and test this fetched value. A null unit fails both
        ' rules, because NotNull fails and TipoProcessamentoUnidadeGestoraEhValido returns False
        ' for Nothing, giving two messages.
        Dim unidadeGestora = Me._repositorioUnidadeGestora.Obter(_contrato.CodigoUnidadeGestora, _databaseCPE, False, False)
        MyBase.RuleFor(Function(a) unidadeGestora) _
            .NotNull() _
            .WithMessage("A Unidade Gestora é inválida.")

        MyBase.RuleFor(Function(a) unidadeGestora) _
            .Must(AddressOf TipoProcessamentoUnidadeGestoraEhValido) _
            .WithMessage("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada.")
    End Sub

    Private Sub ValidarFornecedorEhValido()
        ' The fornecedor is looked up under ParametrosSistema.UGCriacao, not the contract's own
        ' unit, and in the PPA database, while the unit lookup above uses CPE.
        Dim fornecedor = Me._repositorioFornecedor.Obter(ParametrosSistema.UGCriacao, _contrato.CodigoFornecedor, _databasePPA)
        MyBase.RuleFor(Function(a) fornecedor) _
            .NotNull() _
            .WithMessage("Fornecedor inválido.")
    End Sub

    Private Sub ValidarTipoContratacaoEhValido()
        Dim tipoContratacao = Me._repositorioTipoContratacao.Obter(_contrato.CodigoTipoContratacao, _databasePPA)
        MyBase.RuleFor(Function(a) tipoContratacao) _
            .NotNull() _
            .WithMessage("Tipo de Contração inválida.")
    End Sub

    Private Sub ValidarContratoDuplicado()
        Dim contratoExistente As Contrato
        ' Null() passes only when no contract with this unit, year and number is found in the PPA
        ' database.
        contratoExistente = _repositorioContrato.Obter(_contrato.CodigoUnidadeGestora, _contrato.Ano, _contrato.Numero, _databasePPA)
        MyBase.RuleFor(Function(c) contratoExistente) _
            .Null() _
            .WithMessage("O Contrato Informado já existe na base de dados.")
    End Sub

    ''' <summary>
    ''' Se União e UG diferente de Admin. retorna False
    ''' </summary>
    Private Function TipoProcessamentoUnidadeGestoraEhValido(unidadeGestora As UnidadeGestora) As Boolean
        ' Example: when TipoInstituicao is Uniao, a unit whose IdFormaContabilizacao is anything
        ' other than Administracao returns False. For any other institution type, every non-null
        ' unit passes.
        If unidadeGestora Is Nothing Then Return False
        If ParametrosSistema.TipoInstituicao = TipoInstituicaoEnum.Uniao Then
            If unidadeGestora.IdFormaContabilizacao <> enuTipoBaseDados.Administracao Then Return False
        End If
        Return True
    End Function

End Class
