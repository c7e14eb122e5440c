' Holds a digital certificate record for a unit code, with its file, hash, password, validity
' dates and grantee data, and checks it with FluentValidation rules. EhValido calls Validar, which
' registers each rule group through RuleFor and then runs Validate(Me), storing the outcome in
' ValidationResult before IsValid is read. The file, hash and password rules depend on the A1
' certificate type. The grantee rules depend on the inscription type.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio

Public Class CertificadoDigital
	Inherits GARMETIX.Financeira.Dominio.Core.EntidadeBase(Of CertificadoDigital)

#Region "Propriedades e Validações"


	<DataMember(Name:="CD_UNIDADE_GESTORA")>
	Public Property CdUnidadeGestora As Integer

	<DataMember(Name:="ARQUIVO_TIPO")>
	Public Property ArquivoTipo As TipoCertificadoDigital

	Public Property Arquivo As Byte()

	<DataMember(Name:="ARQUIVO_HASH")>
	Public Property ArquivoHash As String

	<DataMember(Name:="ARQUIVO_SENHA")>
	Public Property ArquivoSenha As String

	<DataMember(Name:="ARQUIVO_INICIO_VALIDADE")>
	Public Property ArquivoInicioValidade As Date

	<DataMember(Name:="ARQUIVO_FIM_VALIDADE")>
	Public Property ArquivoFimValidade As Date

	<DataMember(Name:="OUTORGADO_TIPO_INSCRICAO")>
	Public Property OutorgadoTipoInscricao As TipoInscricaoOutorgado

	<DataMember(Name:="OUTORGADO_CARGO")>
	Public Property OutorgadoCargo As String

	<DataMember(Name:="OUTORGADO_INSCRICAO")>
	Public Property OutorgadoInscricao As Double

	<DataMember(Name:="DS_HASH")>
	Public Property DsHash As String


	''' <summary>
	''' A negative code fails with this message and zero passes. WithMessage attaches only to
	''' GreaterThanOrEqualTo, not to NotNull.
	''' </summary>
	Private Sub ValidarCodigoUnidadeGestora()
		RuleFor(Function(x) x.CdUnidadeGestora).NotNull().
			GreaterThanOrEqualTo(0).WithMessage("O 'Código da Unidade Gestora' deve ser preenchido.")
	End Sub

	Private Sub ValidarArquivo()
		' The file bytes are required only for A1 certificates. Other types may leave Arquivo null
		' or empty.
		RuleFor(Function(x) x.Arquivo).NotEmpty().
			When(Function(x) x.ArquivoTipo = TipoCertificadoDigital.A1).
			WithMessage("O 'Arquivo' não foi importado.")
	End Sub

	Private Sub ValidarArquivoHash()
		' When covers only the NotEmpty ahead of it in the chain, so MaximumLength(40) runs for
		' every certificate type. A 41-character hash fails even when the type is not A1.
		RuleFor(Function(x) x.ArquivoHash).NotEmpty().
			When(Function(x) x.ArquivoTipo = TipoCertificadoDigital.A1).
			WithMessage("Não foi possível obter o 'Hash' do arquivo.").
			MaximumLength(40).WithMessage("O 'Hash' do arquivo excedeu o máximo de caracteres(40).")
	End Sub

	Private Sub ValidarArquivoSenha()
		' As with the hash, only NotEmpty is tied to A1. The 20-character limit applies to every
		' type.
		RuleFor(Function(x) x.ArquivoSenha).NotEmpty().
			When(Function(x) x.ArquivoTipo = TipoCertificadoDigital.A1).
			WithMessage("A 'Senha' do arquivo não foi preenchida.").
			MaximumLength(20).WithMessage("A 'Senha' do arquivo excedeu o máximo de caracteres(20).")
	End Sub

	Private Sub ValidarOutorgadoCargo()
		' The cargo must be 1 to 100 characters whenever the inscription type is nonzero.
		RuleFor(Function(x) x.OutorgadoCargo).Length(1, 100).
			When(Function(x) x.OutorgadoTipoInscricao <> 0).
			WithMessage("O 'Cargo' do outorgado não foi preenchido.")
	End Sub

	Private Sub ValidarOutorgadoInscricao()
		' The Double is zero-padded to 14 digits before the CNPJ rule, so 191 becomes
		' "00000000000191". The CPF rule below pads to 11 digits, and only the branch matching the
		' inscription type runs.
		RuleFor(Function(x) Format(x.OutorgadoInscricao, "00000000000000")).ValidarNumeroCnpj().
			When(Function(x) x.OutorgadoTipoInscricao = TipoInscricaoOutorgado.E_CNPJ).
			WithMessage("O 'CNPJ' do outorgado não é válido.")
		RuleFor(Function(x) Format(x.OutorgadoInscricao, "00000000000")).ValidarNumeroCpf().
			When(Function(x) x.OutorgadoTipoInscricao = TipoInscricaoOutorgado.E_CPF).
			WithMessage("O 'CPF' do outorgado não é válido.")
	End Sub

	''' <summary>
	''' Rules are registered in this order, so their messages appear in ValidationResult in the same
	''' order.
	''' </summary>
	Private Sub Validar()
		ValidarCodigoUnidadeGestora()
		ValidarArquivo()
		ValidarArquivoHash()
		ValidarArquivoSenha()
		ValidarOutorgadoCargo()
		ValidarOutorgadoInscricao()
		ValidationResult = Validate(Me)
	End Sub

	''' <summary>
	''' Each call runs Validar again, so the result reflects the current property values.
	''' </summary>
	Public Overrides Function EhValido() As Boolean
		Validar()
		Return ValidationResult.IsValid
	End Function

#End Region

End Class
