' Carries one movement record of the GP integration, with accounting, supplier, funding, budget
' and social-security codes and amounts, and checks a small part of it before use. EhValido calls
' Validar, which registers rules for the movement type, date and amount and then runs them on this
' instance. The outcome is kept in ValidationResult, so callers can read its errors after EhValido
' returns false. No other property is validated here.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Entidade que representa o movimento da integração com GP.
''' </summary>
Public Class MovimentoIntegracaoGP
	Inherits EntidadeBase(Of MovimentoIntegracaoGP)

#Region " Parâmetros "
	''' <summary>
	''' The serialized names do not always match the property names: Situacao maps to idAtualizacao,
	''' TipoMovimento to idMovimento and CodigoCredor to cdFornecedor, so any external contract must
	''' use the DataMember names.
	''' </summary>
	<DataMember(Name:="idAtualizacao")>
	Public Property Situacao As Short
	<DataMember(Name:="idMovimento")>
	Public Property TipoMovimento As TipoMovimentoIntegracaoGP
	<DataMember(Name:="cdContaContabil")>
	Public Property CodigoContaContabil As Integer
	<DataMember(Name:="dtMovimento")>
	Public Property DataMovimento As Date
	<DataMember(Name:="cdDespesa")>
	Public Property CodigoDespesa As Integer
	<DataMember(Name:="nrEmpenho")>
	Public Property NumeroEmpenho As String
	<DataMember(Name:="cdFornecedor")>
	Public Property CodigoCredor As Integer
	<DataMember(Name:="cdUnidadeFinanceira")>
	Public Property CodigoUnidadeFinanceira As Integer
	<DataMember(Name:="cdObjetoDespesa")>
	Public Property CodigoObjetoDespesa As Integer
	<DataMember(Name:="idTipoLancamento")>
	Public Property TipoLancamento As Short
	<DataMember(Name:="cdContaExercicioAPagar")>
	Public Property CodigoContaExercicioAPagar As Integer
	<DataMember(Name:="cdBancoCaixa")>
	Public Property CodigoBancoCaixa As Integer
	<DataMember(Name:="vlMovimento")>
	Public Property ValorMovimento As Decimal
	<DataMember(Name:="cdFonteRecurso")>
	Public Property CodigoFonteRecurso As Integer
	<DataMember(Name:="cdContraFonteRecurso")>
	Public Property CodigoContraPartidaFonteRecurso As Integer
	<DataMember(Name:="cdCentroCusto")>
	Public Property CodigoCentroCusto As Integer
	<DataMember(Name:="cdUnidadeGestora")>
	Public Property CodigoUnidadeGestora As Short
	<DataMember(Name:="cdFornecedorRetencao")>
	Public Property CodigoCredorRetencao As Integer
	<DataMember(Name:="cdConvenio")>
	Public Property NumeroConvenio As String
	<DataMember(Name:="nrContrato")>
	Public Property NumeroContrato As String
	<DataMember(Name:="idEducacao")>
	Public Property TipoEducacao As Integer
	<DataMember(Name:="cdAplicacao")>
	Public Property CodigoAplicacao As Integer
	<DataMember(Name:="cdTCE")>
	Public Property CodigoTCE As Integer
	<DataMember(Name:="cdTipoRegimePrevidenciario")>
	Public Property TipoRegimePrevidenciario As Integer
	<DataMember(Name:="cdTipoContribuicaoPrevidenciaria")>
	Public Property TipoContribuicaoPrevidenciaria As Integer
	<DataMember(Name:="vlPercentualContribuicao")>
	Public Property ValorPercentualContribuicao As Decimal
	<DataMember(Name:="vlBasedeCalculo")>
	Public Property ValorBasedeCalculo As Decimal
	<DataMember(Name:="CD_INTEGRACAO_GP_APROPRIACAO")>
	Public Property CodigoIntegracaoApropriacao As Integer

	<DataMember(Name:="NR_LANCAMENTO")>
	Public Property NumeroLancamento As Integer

	<DataMember(Name:="NR_ID_VINCULADO")>
	Public Property Numero_IdVinculado As Integer
#End Region

#Region "Métodos de Estado"
	Private Sub ValidarTipoMovimento()
		' Rejects any numeric value that has no named member in TipoMovimentoIntegracaoGP, which
		' can happen when the field is filled from a raw number.
		RuleFor(Function(p) p.TipoMovimento).IsInEnum().WithMessage("O tipo de movimento não é válido.")
	End Sub

	Private Sub ValidarDataMovimento()
		' An unset Date defaults to Date.MinValue, so this rule fails exactly when no date was
		' supplied, and any later date passes.
		RuleFor(Function(p) p.DataMovimento).GreaterThan(Date.MinValue).WithMessage("A data de movimento é obrigatória.")
	End Sub

	Private Sub ValidarValorMovimento()
		' Zero and negative amounts both fail, for example 0 or -15.50, while 0.01 is the smallest
		' two-decimal value accepted.
		RuleFor(Function(p) p.ValorMovimento).GreaterThan(0).WithMessage("O valor do lançamento deve ser maior que zero.")
	End Sub

	''' <summary>
	''' Executa todas as validações da entidade.
	''' </summary>
	Private Sub Validar()

		ValidarTipoMovimento()
		ValidarDataMovimento()
		ValidarValorMovimento()

		' This runs only after the three rule methods have registered their rules, because
		' Validate applies whatever rules exist at that moment.
		ValidationResult = Validate(Me)
	End Sub

	''' <summary>
	''' Valida todas as propriedades.
	''' </summary>
	''' <returns>Devolve um valor booleano(Falso/Verdadeiro) sobre a validação.</returns>
	Public Overrides Function EhValido() As Boolean
		Validar()

		Return ValidationResult.IsValid
	End Function
#End Region
End Class
