' Holds the LC integration parameters and validates them with FluentValidation before saving.
' EhValido calls Validar, which registers the rules through RuleFor, runs Validate on the instance
' and stores the outcome in ValidationResult. The contract integration status lives in
' StatusIntegracaoContratos: AlterarStatusIntegracaoContrato can set it to inactive, and
' IntegracaoContratoEhAtiva reads it.
Imports GARMETIX.Financeira.Dominio.Core
Imports FluentValidation
Imports System.Runtime.Serialization


Public Class ParametrosIntegracaoLC

    Inherits EntidadeBase(Of ParametrosIntegracaoLC)

    Public Property cdUnidadeGestora() As Short
	Public Property idIntegracao() As Short
    Public Property dsCaminho() As String
    Public Property dsBancoDadosLC() As String
    Public Property nrVersao() As Integer
    Public Property idLancaReserva() As Short
    Public Property dtAnoExercicio() As Short
    Public Property HASH() As String

    <DataMember(Name:="STATUS_INTEGRACAO_CONTRATOS")>
    Public Property StatusIntegracaoContratos() As StatusIntegracaoContrato

	''' <summary>
	''' Starting dsCaminho and HASH as empty strings lets the Trim calls in ValidarCaminho and
	''' ValidarHash run on a fresh instance; the empty values still fail NotEmpty.
	''' </summary>
	Public Sub New()
		dsCaminho = ""
        HASH = ""
    End Sub

    ''' <summary>
    ''' For these numeric fields, zero means the value is missing. NotEqual rejects only exactly
    ''' zero, so negative values pass.
    ''' </summary>
    Private Sub ValidarAnoExercicio()
        RuleFor(Function(x) x.dtAnoExercicio).NotEqual(0S) _
                                         .WithMessage("O exercício é obrigatório.")
    End Sub

    Private Sub ValidarFormaIntegracao()
        RuleFor(Function(x) x.idIntegracao).NotEqual(0S) _
                                  .WithMessage("A forma de integração é obrigatória.")
    End Sub

    Private Sub ValidarReservaSaldo()
        RuleFor(Function(x) x.idLancaReserva).NotEqual(0S) _
                                        .WithMessage("A forma de efetuar o lançamento da reserva de saldo é obrigatório.")
    End Sub

    Private Sub ValidarVersao()
        RuleFor(Function(x) x.nrVersao).NotEqual(0) _
                                        .WithMessage("O número da versão é obrigatório.")
    End Sub

    Private Sub ValidarCaminho()
        RuleFor(Function(x) x.dsCaminho).NotEmpty().NotNull() _
                                  .WithMessage("O caminho é obrigatório.")
        ' Length is measured after trimming, so "  abc  " counts as 3 characters. The length
        ' quoted in the message is taken from dsCaminho when Validar runs.
        RuleFor(Function(x) x.dsCaminho.Trim).MaximumLength(60) _
                                  .WithMessage("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de " & dsCaminho.Trim.Length)
    End Sub

    Private Sub ValidarHash()
        RuleFor(Function(x) x.HASH).NotEmpty().NotNull() _
                                  .WithMessage("A chave de hash é obrigatória.")
        RuleFor(Function(x) x.HASH.Trim).MaximumLength(40) _
                                  .WithMessage("A chave de hash tem tamanho máximo de 40 caracteres e foi repassado com o tamanho de " & HASH.Trim.Length)
    End Sub

    ''' <summary>
    ''' The rules must be registered before Validate runs, so the call that sets ValidationResult
    ''' comes last.
    ''' </summary>
    Private Sub Validar()
        ValidarAnoExercicio()
        ValidarFormaIntegracao()
        ValidarReservaSaldo()
        ValidarVersao()
        ValidarCaminho()
        ValidarHash()

        ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

	''' <summary>
	''' Only idIntegracao = 1 changes the status; any other value leaves it unchanged, and this
	''' method never sets it to active.
	''' </summary>
	Public Sub AlterarStatusIntegracaoContrato()
		If idIntegracao = 1 Then
            StatusIntegracaoContratos = StatusIntegracaoContrato.Inativa
        End If

    End Sub

    Public Function IntegracaoContratoEhAtiva() As Boolean
		Return StatusIntegracaoContratos = StatusIntegracaoContrato.Ativa

	End Function
End Class
