' Holds one document-management integration record, keyed by management unit and sequence number,
' with its inclusion and cancellation dates, user, two status values, message, file name, key and
' parent key, and checks it against field rules. EhValido drives the checking: Validar registers
' one rule per validated field through RuleFor, then runs Validate on the instance and stores the
' outcome in ValidationResult, which EhValido reads.
Imports GARMETIX.Financeira.Dominio.Core

Public Class IntegracaoGestaoDocumentos
    Inherits EntidadeBase(Of IntegracaoGestaoDocumentos)

    Private _cdUnidadeGestora As Short

    ''' <summary>
    ''' DataMember gives each serialized property an uppercase column-style name, here
    ''' CD_UNIDADEGESTORA.
    ''' </summary>
    <System.Runtime.Serialization.DataMember(Name:="CD_UNIDADEGESTORA")>
    Public Property cdUnidadeGestora As Short
        Get
            Return _cdUnidadeGestora
        End Get
        Set(value As Short)
            _cdUnidadeGestora = value
        End Set
    End Property

    Private _nrSequencia As Integer

    <System.Runtime.Serialization.DataMember(Name:="NR_SEQUENCIA")>
    Public Property nrSequencia As Integer
        Get
            Return _nrSequencia
        End Get
        Set(value As Integer)
            _nrSequencia = value
        End Set
    End Property

    Private _dtInclusao As Date

    <System.Runtime.Serialization.DataMember(Name:="DT_INCLUSAO")>
    Public Property dtInclusao As Date
        Get
            Return _dtInclusao
        End Get
        Set(value As Date)
            _dtInclusao = value
        End Set
    End Property

    ''' <summary>
    ''' No rule checks this date, so it may stay at Date.MinValue, the default of an unset Date.
    ''' </summary>
    Private _dtCancelamento As Date

    <System.Runtime.Serialization.DataMember(Name:="DT_CANCELAMENTO")>
    Public Property dtCancelamento As Date
        Get
            Return _dtCancelamento
        End Get
        Set(value As Date)
            _dtCancelamento = value
        End Set
    End Property

    Private _cdUsuario As Short

    <System.Runtime.Serialization.DataMember(Name:="CD_USUARIO")>
    Public Property cdUsuario As Short
        Get
            Return _cdUsuario
        End Get
        Set(value As Short)
            _cdUsuario = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike StatusGD, this carries no DataMember attribute, so it has no serialized name here.
    ''' </summary>
    Private _Status As StatusIntegracaoGDEnum
    Public Property Status As StatusIntegracaoGDEnum
        Get
            Return _Status
        End Get
        Set(value As StatusIntegracaoGDEnum)
            _Status = value
        End Set
    End Property

    Private _StatusGD As StatusIntegracaoSiteGDEnum

    <System.Runtime.Serialization.DataMember(Name:="STATUS_GD")>
    Public Property StatusGD As StatusIntegracaoSiteGDEnum
        Get
            Return _StatusGD
        End Get
        Set(value As StatusIntegracaoSiteGDEnum)
            _StatusGD = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to an empty string, which passes the 250-character rule.
    ''' </summary>
    Private _Mensagem As String = ""
    Public Property Mensagem As String
        Get
            Return _Mensagem
        End Get
        Set(value As String)
            _Mensagem = value
        End Set
    End Property

    Private _nmArquivo As String

    <System.Runtime.Serialization.DataMember(Name:="NM_ARQUIVO")>
    Public Property nmArquivo As String
        Get
            Return _nmArquivo
        End Get
        Set(value As String)
            _nmArquivo = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to an empty string, which passes the 50-character rule.
    ''' </summary>
    Private _Chave As String = ""
    Public Property Chave As String
        Get
            Return _Chave
        End Get
        Set(value As String)
            _Chave = value
        End Set
    End Property

	''' <summary>
	''' Unlike Chave, this starts as Nothing.
	''' </summary>
	Private _ChavePai As String
	<System.Runtime.Serialization.DataMember(Name:="CHAVE_PAI")>
	Public Property ChavePai() As String
		Get
			Return _ChavePai
		End Get
		Set(ByVal value As String)
			_ChavePai = value
		End Set
	End Property

	Private Sub ValidarCdUnidadeGestora()
        ' Zero passes; only negative codes fail.
        RuleFor(Function(x) x.cdUnidadeGestora).
                    GreaterThanOrEqualTo(0).
                    WithMessage("O código da Unidade Gestora deve ser maior ou igual zero.")
    End Sub

    Private Sub ValidarnrSequencia()
        ' Only zero fails; a negative sequence passes this rule.
        RuleFor(Function(x) x.nrSequencia).
                    NotEqual(0).
                    WithMessage("O número da sequência é obrigatório.")

    End Sub

    Private Sub ValidardtInclusao()
        ' An unassigned Date holds Date.MinValue, so this rejects an inclusion date that was never
        ' set.
        RuleFor(Function(x) x.dtInclusao).
                    NotEqual(Date.MinValue).
                    WithMessage("A data de inclusão é obrigatória.")
    End Sub

    Private Sub ValidarcdUsuario()
        ' Only zero fails; negative user codes pass.
        RuleFor(Function(x) x.cdUsuario).
                    NotEqual(0).
                    WithMessage("O usuário é obrigatório.")
    End Sub

    Private Sub ValidarMensagem()
        ' A 250-character message passes; a 251-character one fails.
        RuleFor(Function(x) x.Mensagem).MaximumLength(250).WithMessage("A mensagem deve ter tamanho máximo de 250 caracteres.")
    End Sub

    Private Sub ValidarChave()
        RuleFor(Function(x) x.Chave).MaximumLength(50).WithMessage("A chave deve ter tamanho máximo de 50 caracteres.")
    End Sub

	Private Sub ValidarChavePai()
		' Uses the same 50-character limit and message as Chave.
		RuleFor(Function(x) x.ChavePai).MaximumLength(50).WithMessage("A chave deve ter tamanho máximo de 50 caracteres.")
	End Sub

	Private Sub ValidarnmArquivo()
        ' Fails when the file name is Nothing or empty.
        RuleFor(Function(x) x.nmArquivo).
                    NotEmpty().WithMessage("O nome do arquivo é obrigatório.")
    End Sub

    ''' <summary>
    ''' The rules are registered first so that the single Validate call at the end evaluates all of
    ''' them together.
    ''' </summary>
    Private Sub Validar()
        ValidarCdUnidadeGestora()
        ValidarnrSequencia()
        ValidardtInclusao()
        ValidarcdUsuario()
        ValidarMensagem()
        ValidarnmArquivo()
        ValidarChave()
		ValidarChavePai()
		' The result goes into the inherited ValidationResult, which EhValido and callers read for
		' the outcome and messages.
		ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    ''' Runs the full validation on each call, so the answer reflects the current property values.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()

        Return ValidationResult.IsValid
    End Function

End Class
