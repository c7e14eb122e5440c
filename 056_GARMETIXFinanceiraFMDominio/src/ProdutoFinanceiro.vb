Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
''' EhValido checks only Codigo, Descricao, Tipo and DataAbertura. DataEncerramento and the id and
''' code fields have no rule, and they are not compared with DataAbertura.
''' </summary>
Public Class ProdutoFinanceiro
    Inherits EntidadeBase(Of ProdutoFinanceiro)

#Region "Propriedades"

    ''' <summary>
    ''' Código do produto financeiro
    ''' </summary>
    Public Property Codigo() As Integer

    ''' <summary>
    ''' Descrição do produto finaceiro
    ''' </summary>
    Public Property Descricao() As String

    ''' <summary>
    ''' Tipo do produto Financeiro
    ''' </summary>
    Public Property Tipo() As TipoProdutoFinanceiro

    ''' <summary>
    ''' Data de Abertura da Conta do TR
    ''' </summary>
    <DataMember(Name:="DT_ABERTURA")>
    Public Property DataAbertura() As Date

    ''' <summary>
    ''' Data de Encerramento da Conta do TR
    ''' </summary>
    <DataMember(Name:="DT_ENCERRAMENTO")>
    Public Property DataEncerramento() As Date

    ''' <summary>
    ''' Identificação do tipo de conta corrente
    ''' </summary>
    <DataMember(Name:="TIPO_CONTA_CORRENTE")>
    Public Property TipoContaCorrente() As Short

    ''' <summary>
    ''' Identificador do complemento bancário
    ''' </summary>
    <DataMember(Name:="ID_TIPO_COMPLEMENTO_BANCARIO")>
    Public Property IdTipoComplementoBancario As Integer

    ''' <summary>
    ''' Identificador do tipo da aplicação do financeiro
    ''' </summary>
    <DataMember(Name:="ID_TIPO_APLICACAO_FINANCEIRA")>
    Public Property IdTipoAplicacaoFinanceiro As Integer

    ''' <summary>
    ''' Código do Fundo de Investimento
    ''' </summary>
    <DataMember(Name:="CD_FUNDO_INVESTIMENTO")>
    Public Property CodigoFundoInvestimento As Integer

    ''' <summary>
    ''' Identificador da conta bancária
    ''' </summary>
    <DataMember(Name:="ID_CONTA_BANCARIA")>
    Public Property IdContaBancaria As Integer

    ''' <summary>
    ''' Identificador Tipo conta TCE PPA
    ''' </summary>
    <DataMember(Name:="ID_PPATIPOCONTATCE")>
    Public Property IdTipoContaTCE As Integer

    ''' <summary>
    ''' Código Tipo conta Tesouro Contabilidade
    ''' </summary>
    <DataMember(Name:="CD_TIPOCONTATC")>
    Public Property CodigoTipoContaTC As Integer

    ''' <summary>
    ''' Saldo da conta encontra-se aplicado
    ''' </summary>
    <DataMember(Name:="SALDO_EXTRATO_APLICADO")>
    Public Property SaldoExtratoAplicado As Boolean

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Validar o codigo 
    ''' </summary>
    Private Sub ValidarCodigo()

        RuleFor(Function(x) x.Codigo).GreaterThan(0).WithMessage("O 'Código' deve ser informado.")

    End Sub

    ''' <summary>
    ''' Validar a descrição
    ''' </summary>
    Private Sub ValidarDescricao()

        RuleFor(Function(x) x.Descricao).NotNull().WithMessage("A 'Descrição' deve ser informada.")
        RuleFor(Function(x) x.Descricao).NotEmpty().WithMessage("A 'Descrição' deve ser informada.")
        ' The description must be 250 characters or fewer.
        RuleFor(Function(x) x.Descricao).Length(1, 250).WithMessage("A 'Descrição' precisa ter entre 1 e 250 caracteres.")

    End Sub

    ''' <summary>
    ''' Validar o tipo
    ''' </summary>
    Private Sub ValidarTipo()

        ' IsInEnum checks only that the value is a defined member of TipoProdutoFinanceiro. Any
        ' number outside that set fails.
        RuleFor(Function(x) x.Tipo).IsInEnum.WithMessage("O 'Tipo' deve ser informado.")

    End Sub

    ''' <summary>
    ''' Validar a data da abertura
    ''' </summary>
    Private Sub ValidarDataAbertura()

        ' Date.MinValue would pass the next rule, so this separate check is what rejects an unset
        ' date.
        RuleFor(Function(x) x.DataAbertura).NotEqual(Date.MinValue).WithMessage("A 'Data de Abertura' deve ser informada.")
        ' Date.Now is read when the rule is built, so each call to EhValido uses a fresh value
        ' that includes the time of day. For example, at 10:00 an opening date of today 00:00
        ' passes, but today 23:00 fails.
        RuleFor(Function(x) x.DataAbertura).LessThanOrEqualTo(Date.Now).WithMessage("A 'Data de Abertura' deve ser igual ou menor a data de hoje.")

    End Sub

    ''' <summary>
    ''' Validações
    ''' </summary>
    Private Sub Validar()

        ValidarCodigo()
        ValidarDescricao()
        ValidarTipo()
        ValidarDataAbertura()

        ValidationResult = Validate(Me)

    End Sub

    ''' <summary>
    ''' Each call re-registers the rules and overwrites ValidationResult before reading IsValid.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean

        Validar()
        Return ValidationResult.IsValid

    End Function

#End Region

End Class
