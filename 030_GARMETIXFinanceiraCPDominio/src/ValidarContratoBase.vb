' Validates a Contrato with FluentValidation. The two-argument constructor stores Exercicio and
' ParametrosMovimento in private properties and then registers the rules shared by every subclass,
' and several of those rule predicates read that stored state. The parameterless constructor
' registers nothing and leaves both properties unset. Subclasses add their own rules in
' ObterRegras, which neither constructor calls.
Imports GARMETIX.Financeira.Dominio
Imports FluentValidation

Public MustInherit Class ValidarContratoBase
    Inherits AbstractValidator(Of Contrato)

#Region "Propriedade"

    ''' <summary>
    ''' Read only by PermiteContratoComValorZerado, and it stays 0 when the parameterless
    ''' constructor is used.
    ''' </summary>
    Private Property Exercicio As Integer
    Private Property ParametrosMovimento As ParametrosMovimento

#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    Public Sub New(parExercicio As Integer, parametrosMovimento As ParametrosMovimento)

        Me.Exercicio = parExercicio
        Me.ParametrosMovimento = parametrosMovimento

        ' This rule validates the whole object because it compares two members. It reads
        ' Fornecedor and TipoContratacao, so both must be set.
        RuleFor(Function(x) x).Must(AddressOf ValidarTipoContracaoEhValidaParaFornecedor).WithMessage("Para os Tipos de Contratação 11 e 12 o Tipo do Fornecedor deve ser Pessoa Jurídica.")
        ' The message text is built once, here, so it shows DataMovimento as it was at
        ' construction. ParametrosMovimento must not be Nothing when this constructor runs.
        RuleFor(Function(x) x.DataAssinatura).Must(AddressOf ValidarDataAssinatura).WithMessage($"Data da Assinatura do Contrato não pode ser maior que a Data de Movimento ({Me.ParametrosMovimento.DataMovimento.ToString("dd/MM/yyyy")}).")
        RuleFor(Function(x) x.vlContratoInicial).Must(AddressOf PermiteContratoComValorZerado).WithMessage("Valor do Contrato é obrigatório.")

        ' Contract types are restricted only for contracts coming from STAFE. SIAFI contracts skip
        ' this check.
        RuleFor(Function(x) x.TipoContratacao).
           Must(AddressOf EhTipoContratacaoValidaIntegracao).
           When(Function(x) x.SistemaOrigem = enumSistemaOrigem.STAFE).
           WithMessage("O Tipo de Contratação informado não é permitido.")

        'VALIDAR SISTEMA DE ORIGEM 
        RuleFor(Function(x) x).
              Must(Function(x) x.SistemaOrigem = enumSistemaOrigem.SIAFI OrElse x.SistemaOrigem = enumSistemaOrigem.STAFE).
              WithMessage("O Sistema de Origem informado é inválido.")

        ' VALIDAR ORIGEM
        RuleFor(Function(x) x).
             Must(Function(x) [Enum].IsDefined(GetType(enumSistemaOrigem), x.SistemaOrigem)).
             WithMessage("A Origem do Contrato é Obrigatório.")


        'SISTEMA DE ORIGEM SIAFI
        RuleFor(Function(w) w.DataPublicacao).
           NotEmpty().
           When(Function(w) w.SistemaOrigem = enumSistemaOrigem.SIAFI).
           WithMessage("A Data de Publicação é obrigatória.").
           WithName("Data de Publicação")

        ' This runs only when a publication date is set, because an unset one equals
        ' DateTime.MinValue. A publication on 10/05/2020 with a signature on 12/05/2020 fails.
        RuleFor(Function(x) x.DataPublicacao).
            GreaterThanOrEqualTo(Function(x) x.DataAssinatura).
            When(Function(w) w.DataPublicacao > DateTime.MinValue).
            WithMessage("A Data de Publicação não pode ser menor que a Data de Assinatura.").
            WithName("Data de Publicação")

    End Sub

#End Region

#Region "Métodos Privados"

    Private Function ValidarTipoContracaoEhValidaParaFornecedor(contrato As Contrato) As Boolean
        ' Any supplier type other than 2, combined with contract code 11 or 12, fails. Type 2, or
        ' any other code, passes.
        If (contrato.Fornecedor.idTipoFornecedor <> 2) Then
            If (contrato.TipoContratacao.Codigo = 11 OrElse contrato.TipoContratacao.Codigo = 12) Then
                Return False
            End If
        End If

        Return True
    End Function


    Private Function PermiteContratoComValorZerado(vlContratoInicial As Decimal) As Boolean

        If (vlContratoInicial > Decimal.Zero) Then
            Return True
        End If

        ' Zero or negative values fail only when Exercicio is 2016 or later and the flag is 0.
        ' Value 0 with Exercicio 2015 passes, with Exercicio 2017 and flag 0 it fails, and with
        ' flag 1 it passes.
        If (Exercicio >= 2016 AndAlso ParametrosMovimento.PermiteContratoZerado = 0) Then
            Return False
        End If

        Return True
    End Function

    Private Function ValidarDataAssinatura(dataAssinatura As Date) As Boolean
        ' An unset movement date turns the check off, so any signature date passes.
        If (ParametrosMovimento.DataMovimento.Equals(Date.MinValue)) Then
            Return True
        End If

        If (dataAssinatura > ParametrosMovimento.DataMovimento) Then
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Métodos Virtuais"

    Public MustOverride Sub ObterRegras()

#End Region

#Region "Método Protegido Virtual"

    ''' <summary>
    ''' Subclasses can override this to change the accepted codes. Codigo is converted with CInt
    ''' before the lookup.
    ''' </summary>
    Protected Overridable Function EhTipoContratacaoValidaIntegracao(tipoContratacao As TipoContratacao) As Boolean

        ' Lista tipos de contratação permitidas para a integração com UASG,Orgão e Licitação
        Dim listaTipoContratacaoPermitida As Integer() = New Integer() {1, 2, 3, 4, 11, 12, 17, 18, 99}

        Return listaTipoContratacaoPermitida.Contains(CInt(tipoContratacao.Codigo))
    End Function
#End Region
End Class
