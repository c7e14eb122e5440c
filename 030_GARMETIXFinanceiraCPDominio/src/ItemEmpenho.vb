' Item of a commitment (empenho), tied to it by managing unit, emission year, number and
' sub-number, with quantity, unit price, unit and description. EhValido registers two
' FluentValidation rules, validates the instance and returns the result kept in the base
' ValidationResult.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class ItemEmpenho
	Inherits EntidadeBase(Of ItemEmpenho)

#Region "propriedades"
	<DataMember(Name:="cdUnidadeGestora")>
	Public Property CodigoUnidadeGestora As Short

	<DataMember(Name:="dtAnoEmissao")>
	Public Property AnoEmissao As String

	<DataMember(Name:="nrEmpenho")>
	Public Property NumeroEmpenho As String

	Public Property idEmpenho As Short

	<DataMember(Name:="SubEmpenho")>
	Public Property SubEmpenho As Short

	<DataMember(Name:="nrSequenciaItens")>
	Public Property NumeroSequenciaItem As Integer

	<DataMember(Name:="nrSequenciaMovimento")>
	Public Property NumeroSequenciaMovimento As Integer

	<DataMember(Name:="idItem")>
	Public Property Identificador As Integer

	<DataMember(Name:="nrItem")>
	Public Property ItemEmpenho As Integer

	<DataMember(Name:="qtItem")>
	Public Property Quantidade As Decimal

	<DataMember(Name:="vlUnitarioItem")>
	Public Property ValorUnitario As Decimal

	<DataMember(Name:="unItem")>
	Public Property Unidade As String

	<DataMember(Name:="dsItem")>
	Public Property Descricao As String

#End Region

#Region "validações"

	Private Sub ValidarAnoEmissao()
		'Verificação com 0 e "0" porque o AnoEmissao pode ser informado como int ou string, dependendo da procedure
		RuleFor(Function(x) Me.AnoEmissao).NotEqual(0).When(Function(x) Me.NumeroEmpenho <> "000000").WithMessage("O ano de emissão é obrigatório.")
	End Sub

	Private Sub ValidarNumeroEmpenho()
		' Length(6) demands exactly six characters. For example, "12345" fails with a message
		' ending "tamanho de 5". The message reads NumeroEmpenho.Length while the rule is being
		' registered, so a Nothing number throws there, before validation runs.
		RuleFor(Function(x) Me.NumeroEmpenho).Length(6).WithMessage($"O número do empenho tem tamanho de 6 caracteres e foi repassado com o tamanho de {NumeroEmpenho.Length}.")
	End Sub

	Private Sub Validar()
		Me.ValidarAnoEmissao()
		Me.ValidarNumeroEmpenho()
		MyBase.ValidationResult = MyBase.Validate(Me)
	End Sub
	Public Overrides Function EhValido() As Boolean
		Me.Validar()
		Return MyBase.ValidationResult.IsValid
	End Function

#End Region

End Class
