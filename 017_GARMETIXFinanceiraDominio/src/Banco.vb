' Holds a bank's identifying data and its settings for remittance and return file exchange, and
' checks the identifying part with FluentValidation rules. Every property is a plain wrapper over
' its private field, and some carry DataMember names that differ from the property name for
' serialization. EhValido calls Validar, which registers the rules for the BACEN code, both names
' and the CNPJ number, then runs Validate on this same instance and stores the outcome in
' ValidationResult before IsValid is read. Only those four values are checked; the file and
' account settings are not validated here.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

''' <summary>
''' Modelo referente ao conceito Banco do domínio do negócio
''' </summary>
Public Class Banco
    Inherits EntidadeBase(Of Banco)

#Region "ATRIBUTOS"
    ''' <summary>
    ''' Short, so zero is both the default value and the value the BACEN rule rejects.
    ''' </summary>
    Private _CodigoBacen As Short
    Private _NomeReduzido As String
    Private _NomeCompleto As String
    Private _Ativo As Boolean
    Private _Cnpj As Cnpj
    Private _nmArquivoRemessa As String
    Private _nmArquivoRetorno As String
    Private _nrBytesRegistro As Short
    Private _cdConvenioEmpBanco As Integer
    Private _nrBytesDvCtaCorrente As Short
    Private _idTipoDigito As String
    Private _idRemeteVlrOutrosBancos As String
    Private _nrSequenciaArquivo As Integer
    Private _nmDiretorioArquivoRetorno As String
    Private _nrDiasUteisLancto As Short
    Private _nrTamanhoContaCorrente As Short
    Private _Importado As Boolean
#End Region

#Region "PROPRIEDADES"
    ''' <summary>
    ''' Serialized as cdBanco rather than CodigoBacen, so renaming the DataMember changes the
    ''' external name of this value.
    ''' </summary>
    <DataMember(Name:="cdBanco")>
    Public Property CodigoBacen As Short
        Get
            Return _CodigoBacen
        End Get

        Set(value As Short)
            _CodigoBacen = value
        End Set
    End Property

    <DataMember(Name:="nmBanco")>
    Public Property NomeReduzido As String
        Get
            Return _NomeReduzido
        End Get

        Set(value As String)
            _NomeReduzido = value
        End Set
    End Property

    <DataMember(Name:="NM_COMPLETO")>
    Public Property NomeCompleto As String
        Get
            Return _NomeCompleto
        End Get

        Set(value As String)
            _NomeCompleto = value
        End Set
    End Property

    Public Property Ativo As Boolean
        Get
            Return _Ativo
        End Get

        Set(value As Boolean)
            _Ativo = value
        End Set
    End Property

    Public Property Cnpj As Cnpj
        Get
            Return _Cnpj
        End Get

        Set(value As Cnpj)
            _Cnpj = value
        End Set
    End Property
    Public Property nmArquivoRemessa As String
        Get
            Return _nmArquivoRemessa
        End Get
        Set(value As String)
            _nmArquivoRemessa = value
        End Set
    End Property

    Public Property nmArquivoRetorno As String
        Get
            Return _nmArquivoRetorno
        End Get
        Set(value As String)
            _nmArquivoRetorno = value
        End Set
    End Property

    Public Property nrBytesRegistro As Short
        Get
            Return _nrBytesRegistro
        End Get
        Set(value As Short)
            _nrBytesRegistro = value
        End Set
    End Property

    Public Property cdConvenioEmpBanco As Integer
        Get
            Return _cdConvenioEmpBanco
        End Get
        Set(value As Integer)
            _cdConvenioEmpBanco = value
        End Set
    End Property

    Public Property nrBytesDvCtaCorrente As Short
        Get
            Return _nrBytesDvCtaCorrente
        End Get
        Set(value As Short)
            _nrBytesDvCtaCorrente = value
        End Set
    End Property

    Public Property idTipoDigito As String
        Get
            Return _idTipoDigito
        End Get
        Set(value As String)
            _idTipoDigito = value
        End Set
    End Property

    Public Property idRemeteVlrOutrosBancos As String

        Get
            Return _idRemeteVlrOutrosBancos
        End Get
        Set(value As String)
            _idRemeteVlrOutrosBancos = value
        End Set
    End Property

    Public Property nrSequenciaArquivo As Integer
        Get
            Return _nrSequenciaArquivo
        End Get
        Set(value As Integer)
            _nrSequenciaArquivo = value
        End Set
    End Property
    Public Property nmDiretorioArquivoRetorno As String
        Get
            Return _nmDiretorioArquivoRetorno
        End Get
        Set(value As String)
            _nmDiretorioArquivoRetorno = value
        End Set
    End Property
    Public Property nrDiasUteisLancto As Short
        Get
            Return _nrDiasUteisLancto
        End Get
        Set(value As Short)
            _nrDiasUteisLancto = value
        End Set
    End Property
    Public Property nrTamanhoContaCorrente As Short
        Get
            Return _nrTamanhoContaCorrente
        End Get
        Set(value As Short)
            _nrTamanhoContaCorrente = value
        End Set
    End Property
    Public Property Importado As Boolean
        Get
            Return _Importado
        End Get
        Set(value As Boolean)
            _Importado = value
        End Set
    End Property
#End Region

#Region "CONSTRUTORES"
    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Construtor completo
    ''' </summary>
    ''' <param name="codigoBacen"></param>
    ''' <param name="nomeCompleto"></param>
    ''' <param name="nomeReduzido"></param>
    ''' <param name="numeroCNPJ"></param>
    Public Sub New(codigoBacen As Short, nomeCompleto As String, nomeReduzido As String, numeroCNPJ As String)
        Me.CodigoBacen = codigoBacen
        Me.NomeCompleto = nomeCompleto
        Me.NomeReduzido = nomeReduzido
        ' The CNPJ text is wrapped in a Cnpj object here, and the validation rule later reads it
        ' back through Cnpj.Numero.
        Me.Cnpj = New Cnpj(numeroCNPJ)
    End Sub
#End Region

#Region "VALIDAÇÕES"
    ''' <summary>
    ''' Validações associadas ao código do Bacen
    ''' </summary>
    Private Sub ValidacaoCodigoBACEN()
        ' NotEqual(0) makes zero mean "not informed": a Banco built with the parameterless
        ' constructor keeps CodigoBacen at 0 and fails with this message.
        RuleFor(Function(x) x.CodigoBacen) _
             .NotEqual(0) _
             .WithMessage("O código do BACEN é obrigatório.")

    End Sub

    ''' <summary>
    ''' Validações associadas à propriedade que representa o nome reduzido da UG
    ''' </summary>
    Private Sub ValidacaoNomeReduzido()

        ' NotEmpty fails for Nothing, an empty string or whitespace only, so a blank name is
        ' reported by this rule rather than by the length rule.
        RuleFor(Function(x) x.NomeReduzido) _
             .NotEmpty() _
             .WithMessage("O nome reduzido é obrigatório.")

        ' The length in the message is computed when the rule is registered, from the current
        ' value, and If(..., String.Empty) keeps a null name from throwing. Example: a
        ' 120-character name fails MaximumLength(100) and the message reports 120.
        RuleFor(Function(x) x.NomeReduzido) _
           .MaximumLength(100) _
           .WithMessage($"O nome reduzido tem tamanho máximo de 100 caracteres e foi repassado com o tamanho de {If(NomeReduzido, String.Empty).Length}.")

    End Sub

    ''' <summary>
    ''' Validações associadas à propriedade que representa o nome completo da UG
    ''' </summary>
    Private Sub ValidacaoNomeCompleto()

        RuleFor(Function(x) x.NomeCompleto) _
             .NotEmpty() _
             .WithMessage("O nome completo é obrigatório.")

        ' Same pattern as the short name, with a 200-character limit.
        RuleFor(Function(x) x.NomeCompleto) _
             .MaximumLength(200) _
             .WithMessage($"O nome completo tem tamanho máximo de 200 caracteres e foi repassado com o tamanho de {If(NomeCompleto, String.Empty).Length}.")

    End Sub

    Private Sub ValidacaoCNPJ()
        ' ValidarNumeroCnpj applies to the number held inside the Cnpj object, not to the object
        ' itself.
        RuleFor(Function(x) x.Cnpj.Numero).ValidarNumeroCnpj()
    End Sub
#End Region

#Region "FUNÇÕES"
    Private Sub Validar()
        ValidacaoCodigoBACEN()
        ValidacaoNomeReduzido()
        ValidacaoNomeCompleto()
        ValidacaoCNPJ()

        ' Validate runs the rules registered above against this instance, and the result is kept
        ' in ValidationResult so callers can read the error messages after EhValido returns.
        ValidationResult = Me.Validate(Me)
    End Sub

    ''' <summary>
    ''' Validates again on every call, so the answer reflects the property values at the moment of
    ''' the call.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
#End Region

End Class
