' Describes a REINF taxpayer record for a unit code over a validity period, with CNPJ numbers, ECD
' obligation, situation, tax classification, contact and sending-mode data. EhValido calls
' Validar, which registers rules for the unit code, start date, ECD obligation and CNPJ, then runs
' Validate(Me) into ValidationResult. The other fields carry no rules here.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio

Public Class ContribuinteReinf
	Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of ContribuinteReinf)

	<DataMember(Name:="DT_VIGENCIA")>
	Public Property DataVigenciaContribuinte As DateTime

	<DataMember(Name:="CD_UNIDADE_GESTORA")>
	Public Property CodigoUnidadeGestora As Integer

	''' <summary>
	''' Because the CNPJ is stored as a Double, leading zeros are lost. ValidacaoCNPJ restores them
	''' when it formats the number.
	''' </summary>
	<DataMember(Name:="NR_CNPJ_CONTRIBUINTE")>
	Public Property NumeroCNPJ As Double

	<DataMember(Name:="CD_OBRIGATORIEDADE_ECD")>
	Public Property CodigoObrigatoriedadeECD As CodigoObrigatoriedadeECD

	<DataMember(Name:="CD_SITUACAO_CONTRIBUINTE")>
	Public Property CodigoSituacao As SituacaoContribuinteReinf

	<DataMember(Name:="TIPO_ENTE_FEDERATIVO")>
	Public Property TipoEnteFederativo As EnteResponsavelEFR

	<DataMember(Name:="NR_CNPJ_VINCULADO")>
	Public Property NumeroCNPJVinculado As Double

	<DataMember(Name:="CD_CLASSIFICACAO_TRIBUTARIA")>
	Public Property CodigoClassificacaoTributaria As ClassificacaoTributariaReinf

	<DataMember(Name:="NOME_CONTATO_GARMETIX")>
	Public Property NomeContatoGARMETIX As String

	<DataMember(Name:="NR_TELEFONE_GARMETIX")>
	Public Property NumeroTelefoneGARMETIX As String

	<DataMember(Name:="EMAIL_CONTATO_GARMETIX")>
	Public Property EmailContatoGARMETIX As String

	<DataMember(Name:="CD_NATUREZA_JURIDICA")>
	Public Property CodigoNaturezaJuridica As Short

	<DataMember(Name:="ID_FORMA_ENVIO")>
	Public Property FormaEnvioConsolidada As FormaEnvioConsolidacaoReinf

	<DataMember(Name:="DT_FINAL_VIGENCIA")>
	Public Property DataFinalVigenciaContribuinte As DateTime

	Public Overrides Function EhValido() As Boolean
		Validar()
		Return ValidationResult.IsValid
	End Function

#Region "Validações do DT_VIGENCIA"
	Private Sub ValidarDataVigenciaContribuinte()
		' An unset DateTime equals DateTime.MinValue, so a record without a start date fails this
		' rule.
		RuleFor(Function(x) x.DataVigenciaContribuinte).GreaterThan(DateTime.MinValue).WithMessage("A data de vigência deve ser informada")
	End Sub
#End Region

#Region "Validações do CD_UNIDADE_GESTORA"
	Private Sub ValidarCdUnidadeGestora()
		' Zero is accepted and only negative codes fail.
		RuleFor(Function(x) x.CodigoUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("O código da Unidade Gestora deve ser maior ou igual zero")
	End Sub
#End Region

	Private Sub ValidarCodigoObrigaECD()
		' IsInEnum rejects any value that is not a defined member of CodigoObrigatoriedadeECD.
		RuleFor(Function(x) x.CodigoObrigatoriedadeECD).IsInEnum.WithMessage("A obrigatóriedade do ECD deve ser informada")
	End Sub

	Private Sub ValidacaoCNPJ()
		' The number is masked before the check, so 191 becomes "00.000.000/0001-91", and the
		' backslashes keep the separators literal. No WithMessage is set, so the failure text
		' comes from ValidarNumeroCnpj or the library default.
		RuleFor(Function(x) x.NumeroCNPJ.ToString("00\.000\.000\/0000\-00")).ValidarNumeroCnpj
	End Sub

	Private Sub Validar()
		' Rules are registered in this order, so a failing unit code is reported ahead of a
		' missing start date.
		ValidarCdUnidadeGestora()
		ValidarDataVigenciaContribuinte()
		ValidarCodigoObrigaECD()
		ValidacaoCNPJ()
		ValidationResult = Validate(Me)
	End Sub
End Class
