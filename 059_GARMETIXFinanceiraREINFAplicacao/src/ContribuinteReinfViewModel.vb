' Carries a REINF taxpayer registration and validates it with FluentValidation rules registered
' through the base class. The registration holds validity dates, the management unit, CNPJ
' numbers, the responsible person, classifications and contact data. EhValido registers five rule
' groups, runs Validate on this instance and keeps the outcome in ValidationResult.
' ValidarDataVigenciaContribuinte registers only the validity-date rule before validating.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

<Serializable()>
Public Class ContribuinteReinfViewModel
    Inherits ViewModelBase(Of ContribuinteReinfViewModel)

    Public Property Id() As Integer
    Public Property DataVigenciaContribuinte() As DateTime
    Public Property CodigoUnidadeGestora() As Integer
    Public Property NumeroCNPJ() As Double
    Public Property CPFResponsavel() As String
    Public Property NomeResponsavel() As String
    Public Property CodigoObrigatoriedadeECD() As CodigoObrigatoriedadeECD
    Public Property CodigoSituacao() As SituacaoContribuinteReinf
    Public Property TipoEnteFederativo() As EnteResponsavelEFR
    Public Property NumeroCNPJVinculado() As Double
    Public Property CodigoClassificacaoTributaria() As ClassificacaoTributariaReinf
    Public Property NomeContatoGARMETIX() As String
    Public Property NumeroTelefoneGARMETIX() As String
    Public Property EmailContatoGARMETIX() As String
    Public Property NumeroCelularResponsavel() As String
    Public Property CodigoNaturezaJuridica() As Short
    Public Property FormaEnvioConsolidada As FormaEnvioConsolidacaoReinf
    Public Property DataFinalVigenciaContribuinte As DateTime

    ''' <summary>
    ''' Returns True only when every registered rule passes. The failure messages stay in
    ''' ValidationResult for the caller to read.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        RulesForCodigoUnidadeGestora()
        RulesForDataVigenciaContribuinte()
        RulesForClassificacaoTributaria()
        RulesForNaturezaJuridica()
        RulesForFormadeEnvioConsolidacao()

        ValidationResult = Validate(Me)
        Return ValidationResult.IsValid
    End Function

    ''' <summary>
    ''' Registers just the start-of-validity rule and then validates, for callers that need only
    ''' that date checked.
    ''' </summary>
    Public Function ValidarDataVigenciaContribuinte() As Boolean
        RulesForDataVigenciaContribuinte()
        ValidationResult = Validate(Me)
        Return ValidationResult.IsValid
    End Function

    Private Sub RulesForDataVigenciaContribuinte()
        ' Date.MinValue is the default of an unset DateTime. A date that was never assigned
        ' therefore fails with this message, and any real date passes.
        RuleFor(Function(x) x.DataVigenciaContribuinte).GreaterThan(Date.MinValue).WithMessage("A data de vigência deve ser informada.")
    End Sub

    Private Sub RulesForCodigoUnidadeGestora()
        ' Zero is accepted, so only negative unit codes fail.
        RuleFor(Function(x) x.CodigoUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("O código da Unidade Gestora deve ser maior ou igual zero.")
    End Sub

    Private Sub RulesForClassificacaoTributaria()
        ' IsInEnum rejects numeric values that ClassificacaoTributariaReinf does not define, such
        ' as an out-of-range integer cast to the enum.
        RuleFor(Function(x) x.CodigoClassificacaoTributaria).IsInEnum().WithMessage("A classificação Tributraria deve ser informada.")
    End Sub

    Private Sub RulesForNaturezaJuridica()
        ' 0S is a Short literal, matching the property's type, so only negative codes fail.
        RuleFor(Function(x) x.CodigoNaturezaJuridica).GreaterThanOrEqualTo(0S).WithMessage("O código da Natureza Juridica deve ser maior ou igual zero.")
    End Sub

    Private Sub RulesForFormadeEnvioConsolidacao()
        ' Fails when FormaEnvioConsolidada holds a number that is not a defined member of its
        ' enum.
        RuleFor(Function(x) x.FormaEnvioConsolidada).IsInEnum().WithMessage("A forma de envio deve ser informada.")
    End Sub

End Class
