' Holds the data of a service invoice for a supplier and a managing unit, including RPS and NFS-e
' numbers, dates, amounts and withheld taxes, and checks it with FluentValidation rules. EhValido
' is the entry point. It calls Validar, which registers each rule group through the inherited
' RuleFor and then runs the inherited Validate on the instance itself, storing the outcome in
' ValidationResult. The rules treat the RPS number and the invoice number as alternatives, so a
' record needs at least one of them, together with the series and dates that belong to it.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation

Public Class NotaFiscalServico
	Inherits EntidadeBase(Of NotaFiscalServico)

	Public Property CD_UNIDADE_GESTORA As Integer
	Public Property CD_FORNECEDOR As Integer
	''' <summary>
	''' Zero means no RPS was given, and the RPS series, type, date and status rules in ValidarRPS
	''' apply only when this is greater than zero.
	''' </summary>
	Public Property NR_RPS As Double
	Public Property SERIE_RPS As String
	Public Property TIPO_RPS As Integer
	Public Property DT_EMISSAO_RPS As Date
	Public Property STATUS_RPS As Integer
	Public Property NR_RPS_SUBS As Double
	Public Property SERIE_RPS_SUBS As String
	Public Property TIPO_RPS_SUBS As Integer
	''' <summary>
	''' Kept as text but converted with CLng in several rule conditions, so a non-numeric value
	''' makes those conditions throw instead of producing a validation message.
	''' </summary>
	Public Property NR_NFSE As String
	Public Property CD_VERIFICACAO As String
	Public Property DT_EMISSAO_NFSE As Date
	Public Property NR_NFSE_SUBS As String
	Public Property VL_BASE_CALCULO As Decimal
	Public Property VL_ALIQUOTA As Decimal
	Public Property VL_ISS_NFSE As Decimal
	Public Property VL_LIQUIDO_NFSE As Decimal
	Public Property VL_CREDITO As Decimal
	Public Property CD_MUNICIPIO_PRESTADOR As Double
	Public Property CD_MUNICIPIO_GERADOR As Double
	Public Property CD_TIPO_SERVICO As String
	Public Property DS_SERVICO As String
	Public Property VL_BRUTO As Decimal
	Public Property DT_COMPETENCIA As Date
	Public Property VL_DEDUCOES As Decimal
	Public Property VL_PIS As Decimal
	Public Property VL_COFINS As Decimal
	Public Property VL_INSS As Decimal
	Public Property VL_IR As Decimal
	Public Property VL_CSLL As Decimal
	Public Property VL_OUTRAS_DEDUCOES As Decimal
	Public Property VL_ISS_SERVICO As Decimal
	Public Property VL_ALIQUOTA_SERVICO As Decimal
	Public Property VL_DESC_INCONDICIONADO As Decimal
	Public Property VL_DESC_CONDICIONADO As Decimal
	Public Property CD_ITEM_SERVICO As String
	Public Property CD_CNAE As Double
	Public Property CD_MUNICIPIO_PRESTSERV As Double
	Public Property CD_MUNICIPIO_INCIDENCIA As Double

	Public Property ID_CPRB As Byte
	Public Property SERIE_NFSE As String
	Public Property ID_CONSTCIVIL As Byte

	Public Property nmFornecedor As String

	Public Property ID_CNO As Double

	Private Sub ValidarUnidadeGestora()
		RuleFor(Function(x) x.CD_UNIDADE_GESTORA).NotNull().WithMessage("O código da Unidade Gestora deve ser informado.")
	End Sub

	Private Sub ValidarFornecedor()
		RuleFor(Function(x) x.CD_FORNECEDOR).NotNull().WithMessage("O código do Fornecedor deve ser informado.")
	End Sub

	Private Sub ValidarRpsNotaFiscal()
		' Example: NR_RPS = 0 with NR_NFSE = "123" skips this check because the Unless condition
		' holds, while NR_RPS = 0 with an empty NR_NFSE fails it.
		RuleFor(Function(x) x.NR_RPS).GreaterThan(0).Unless(Function(x) Not String.IsNullOrEmpty(x.NR_NFSE) AndAlso CLng(x.NR_NFSE) > 0).WithMessage("Deve ser informado os dados de RPS ou Nota Fiscal.")
	End Sub

	Private Sub ValidarRPS()
		' Uses the same condition as ValidarRpsNotaFiscal with a more specific message, so a
		' record with neither number receives both errors.
		RuleFor(Function(x) x.NR_RPS).GreaterThan(0).Unless(Function(x) Not String.IsNullOrEmpty(x.NR_NFSE) AndAlso CLng(x.NR_NFSE) > 0).WithMessage("O Número do RPS deve ser informado.")
		' The remaining RPS fields are checked only once an RPS number is present.
		RuleFor(Function(x) x.SERIE_RPS).NotEmpty().When(Function(x) x.NR_RPS > 0).WithMessage("O Número de Série do RPS deve ser informado.")
		' Accepts zero, so only a negative type fails this rule.
		RuleFor(Function(x) x.TIPO_RPS).GreaterThanOrEqualTo(0).When(Function(x) x.NR_RPS > 0).WithMessage("O Tipo do RPS deve ser informado.")
		' Date.MinValue is the default of an unassigned Date, so this catches an emission date
		' that was never set.
		RuleFor(Function(x) x.DT_EMISSAO_RPS).NotEqual(Date.MinValue).When(Function(x) x.NR_RPS > 0).WithMessage("A Data de Emissão do RPS deve ser informado.")
		RuleFor(Function(x) x.STATUS_RPS).GreaterThanOrEqualTo(0).When(Function(x) x.NR_RPS > 0).WithMessage("O Status do RPS deve ser informado.")
	End Sub

	Private Sub ValidarNotaFiscal()
		' Applies only when there is no RPS, and the string "0" is rejected just like an empty
		' one.
		RuleFor(Function(x) x.NR_NFSE).NotEmpty().NotEqual("0").When(Function(x) x.NR_RPS = 0).WithMessage("O Número da Nota Fiscal deve ser informado.")
		' The series and emission date of the invoice are required only when NR_NFSE converts to a
		' number above zero.
		RuleFor(Function(x) x.SERIE_NFSE).NotEmpty().When(Function(x) Not String.IsNullOrEmpty(x.NR_NFSE) AndAlso CLng(x.NR_NFSE) > 0).WithMessage("O Número de Série da Nota Fiscal deve ser informado.")
		RuleFor(Function(x) x.DT_EMISSAO_NFSE).NotEqual(Date.MinValue).When(Function(x) Not String.IsNullOrEmpty(x.NR_NFSE) AndAlso CLng(x.NR_NFSE) > 0).WithMessage("A Data de Emissão da Nota Fiscal deve ser informado.")
	End Sub

	Private Sub ValidarBaseCalculo()
		RuleFor(Function(x) x.VL_BASE_CALCULO).GreaterThan(0D).WithMessage("O Valor da Base de Cálculo deve ser informado.")
	End Sub

	Private Sub ValidarValorBruto()
		RuleFor(Function(x) x.VL_BRUTO).GreaterThan(0D).WithMessage("O Valor Bruto deve ser informado.")
	End Sub

	Private Sub ValidarTipoServico()
		RuleFor(Function(x) x.CD_TIPO_SERVICO).NotEmpty().WithMessage("O Tipo de Serviço deve ser informado.")
		RuleFor(Function(x) x.DT_COMPETENCIA).NotEqual(Date.MinValue).WithMessage("A Data da Competência deve ser informada.")
		RuleFor(Function(x) x.DS_SERVICO).NotEmpty().WithMessage("A Descrição do Servico deve ser informado.")
	End Sub

	Private Sub Validar()
		ValidarUnidadeGestora()
		ValidarFornecedor()
		ValidarRpsNotaFiscal()
		ValidarRPS()
		ValidarNotaFiscal()
		ValidarBaseCalculo()
		ValidarValorBruto()
		ValidarTipoServico()

		' Runs every rule registered above against this same instance, and ValidationResult keeps
		' the outcome for callers after EhValido returns.
		ValidationResult = Me.Validate(Me)
	End Sub

	''' <summary>
	''' Runs Validar first, so the rules are registered and applied before IsValid is read.
	''' </summary>
	Public Overrides Function EhValido() As Boolean
		Validar()

		Return ValidationResult.IsValid
	End Function
End Class
