' Flat record of integration movement fields that validates itself through the generic
' EntidadeBase, typed to this class. Nothing is checked when properties are set. Checking happens
' only when EhValido is called: it runs Validar, which asks the base to validate this instance and
' stores the outcome in the inherited ValidationResult. EhValido then reports IsValid from that
' stored result.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class MovimentoIntegracaoPedidoLCViewModel
	Inherits EntidadeBase(Of MovimentoIntegracaoPedidoLCViewModel)

	Public Sub New()
	End Sub

	Public Property cdUnidadeGestora As Short
	Public Property idAtualizacao As Short
	Public Property dtMovimento As DateTime
	Public Property nrPedidoEmpenho As Integer
	Public Property dtAnoProcesso As Short
	Public Property cdTipoProcesso As Short
	Public Property nrProcesso As Integer
	Public Property cdDespesa As Integer
	Public Property cdFornecedor As Integer
	Public Property idTipoLancamento As Short
	Public Property dtAnoEmpenho As Short
	Public Property nrEmpenho As String
	Public Property vlMovimento As Decimal
	Public Property nmFornecedor As String
	Public Property nrCgcCpf As Decimal
	Public Property vlReservado As Decimal
	Public Property dtHomologacao As Date
	Public Property dsMotivoDispensaas As String
	Public Property nrModalidade As Integer
	Public Property cdAplicacao As Integer
	Public Property nrSequencia As Short
	Public Property cdFonteRecurso As Integer
	Public Property nrPedidoEmpenhoCompl As Integer
	Public Property dtVencimento As Date
	Public Property nrReservaSaldoCP As Integer
	Public Property nrDocumentoEstrangeiro As String
	Public Property dtAnoProcessoAdministrativo As Short
	Public Property nrProcessoAdministrativo As Int32
	'Campos acrescentados conforme solicitado no RF048
	Public Property CD_ORGAO_REDUZIDO As Int32
	Public Property CD_ORGAO_RESPONSAVEL As Int16
	Public Property CD_UNIDADE_RESPONSAVEL As Int16
	Public Property NR_CNPJ_RESPONSAVEL As Int32
	Public Property DATA_EMISSAO_EMPENHO As Date

	''' <summary>
	''' Runs the base Validate against this instance and overwrites the inherited ValidationResult,
	''' so errors from an earlier check never linger.
	''' </summary>
	Private Sub Validar()
		MyBase.ValidationResult = MyBase.Validate(Me)
	End Sub

	''' <summary>
	''' Revalidates on every call, so edits made after a previous check are reflected; IsValid is
	''' then read from the freshly stored result.
	''' </summary>
	Public Overrides Function EhValido() As Boolean
		Validar()
		Return MyBase.ValidationResult.IsValid
	End Function

End Class
