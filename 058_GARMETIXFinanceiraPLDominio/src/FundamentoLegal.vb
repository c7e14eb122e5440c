Imports System.Collections.Generic
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

''' <summary>
'''     Representa os fundamentos legais que influenciam o crédito orçamentário
''' </summary>
Public Class FundamentoLegal
    Inherits EntidadeBase(Of FundamentoLegal)

#Region "Propriedades"

    ''' <summary>
    ''' This is the only settable property, and the constructor does not fill it. When
    ''' UtilizaEmOutrasUG is True, it must be assigned before EhValido, or
    ''' ValidarListaUnidadeGestora fails.
    ''' </summary>
    Public Property ListaUnidadeGestora As ICollection(Of UnidadeGestora)

    ''' <summary>
    '''     Recupera a unidade gestora do fundamento
    ''' </summary>
    Public ReadOnly Property CdUnidadeGestora As Short

    ''' <summary>
    '''     Recupera o tipo de fundamento legal
    ''' </summary>
    Public ReadOnly Property Tipo As TipoFundamentoLegalEnum

    ''' <summary>
    '''     Descrição do Tipo do Fundamento Legal
    ''' </summary>
    ''' <remarks>
    '''     *Necessário no Java quando o Item é apresentado como OptionItem para preservar o conteúdo a só o Item
    '''     *
    ''' </remarks>
    Public ReadOnly Property DescricaoTipo As String

    ''' <summary>
    '''     Recupera o Nr. do Fundamento Legal
    ''' </summary>
    Public ReadOnly Property NrFundamentoLegal As String

    ''' <summary>
    '''     Recupera a ementa do fundamento
    ''' </summary>
    Public ReadOnly Property Ementa As Ementa

    ''' <summary>
    '''     Recupera a descrição do fundamento legal
    ''' </summary>
    Public ReadOnly Property Descricao As String

    ''' <summary>
    '''     Recupera o nr. do diário Oficial
    ''' </summary>
    Public ReadOnly Property NrDiarioOficial As Integer

    ''' <summary>
    '''     Recupera o nr. no legislativo
    ''' </summary>
    Public ReadOnly Property NrNoLegislativo As String

    ''' <summary>
    '''     Recupera o código da ext para valores de créditos
    ''' </summary>
    Public ReadOnly Property TipoCredito As Short

    ''' <summary>
    '''     Recupera o tipo de lei
    ''' </summary>
    Public ReadOnly Property TipoLei As Short

    ''' <summary>
    '''     Recupera o valor do crédito
    ''' </summary>
    Public ReadOnly Property VlCredito As Decimal

    ''' <summary>
    '''     Recupera o valor por Ementa
    ''' </summary>
    Public ReadOnly Property VlPorEmenta As Decimal

    Public ReadOnly Property DtCriacao As DateTime
    Public ReadOnly Property DtPublicacao As DateTime?
    Public ReadOnly Property DtInicioVigencia As DateTime?

    Private _DtTerminoVigencia As DateTime?

    ''' <summary>
    '''     Recupera o término da vigência legal
    ''' </summary>
    Public ReadOnly Property DtTerminoVigencia As DateTime?
        Get
            Return _DtTerminoVigencia
        End Get
    End Property

    Public ReadOnly Property Exercicio As Short
    Public ReadOnly Property cdUsuario As Int16
    Public ReadOnly Property UtilizaLimCreditoLOA As Boolean
    ''' <summary>
    '''     informa que o valor autorizado por esse fundamento legal pode ser utilizado por outras unidades gestoras?
    ''' </summary>
    Public ReadOnly Property UtilizaEmOutrasUG As Boolean

    Public ReadOnly Property IdLeiAutorizativa As Integer?

    Public ReadOnly Property CdControleExclusao As Integer?

    Public ReadOnly Property IdArquivoAnexado As Integer?

    Public ReadOnly Property ANO_CONTRATO As Short

    Public ReadOnly Property NUMERO_CONTRATO As String
#End Region

#Region "Métodos de Instância"

    ''' <summary>
    '''     Instancia um fundamento legal
    ''' </summary>
    ''' <param name="cdUnidadeGestora">Código da unidade gestora</param>
    ''' <param name="tipo">Tipo do fundamento legal</param>
    ''' <param name="nrFundamentoLegal">Número do fundamento legal</param>
    ''' <param name="ementa">Código da exterior de finanças</param>
    ''' <param name="descricao">Descrição do fundamento</param>
    ''' <param name="nrDiarioOficial">Número do diário oficial</param>
    ''' <param name="nrNoLegislativo">Número do legislativo</param>
    ''' <param name="tipoCredito">Código da ext para créditos</param>
    ''' <param name="tipoLei">Tipo de lei</param>
    ''' <param name="vlCredito">Valor do crédito</param>
    ''' <param name="vlPorEmenta">Valor por Ementa</param>
    ''' <param name="cdUsuario">Código do usuário</param>
    ''' <param name="dtCriacao">Data da criação</param>
    ''' <param name="dtPublicacao">Data da publicação</param>
    ''' <param name="dtInicioVigencia">Data do início da vigência</param>
    ''' <param name="dtTerminoVigencia">Data do término da vigência</param>
    ''' <param name="utilizaLimCreditoLOA">Informa que utiliza crédito LOA?</param>
    ''' <param name="utilizaEmOutrasUG">Informa que pode ser utilizado em outras UGs</param>
    '''<param name = "cdControleExclusao" > Controla a exclusao do fundamento legal, retorna nulo quando a exclusao é permitida e seu indice quando nao é permitido</param>
    Public Sub New(cdUnidadeGestora As Short, tipo As TipoFundamentoLegalEnum, nrFundamentoLegal As String,
                   ementa As Ementa, descricao As String, nrDiarioOficial As Integer,
                   nrNoLegislativo As String, tipoCredito As Short, tipoLei As Short, vlCredito As Decimal,
                   vlPorEmenta As Decimal, cdUsuario As Short, dtCriacao As DateTime, dtPublicacao As DateTime?,
                   dtInicioVigencia As DateTime?,
                   utilizaLimCreditoLOA As Boolean, utilizaEmOutrasUG As Boolean, idLeiAutorizativa As Integer?,
                   cdControleExclusao As Integer?, idArquivoAnexado As Integer?,
                   dtTerminoVigencia As DateTime, ANO_CONTRATO As Short, NUMERO_CONTRATO As String)

        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.Tipo = tipo
        ' The description is resolved once from the enum member's description. It stays the
        ' same because Tipo is read-only.
        Me.DescricaoTipo = EnumHelper.GetEnumDescription(tipo)
        Me.NrFundamentoLegal = nrFundamentoLegal
        Me.Ementa = ementa
        Me.Descricao = descricao
        Me.NrDiarioOficial = nrDiarioOficial
        Me.NrNoLegislativo = nrNoLegislativo
        Me.TipoCredito = tipoCredito
        Me.TipoLei = tipoLei
        Me.VlCredito = vlCredito
        Me.VlPorEmenta = vlPorEmenta
        Me.DtCriacao = dtCriacao
        Me.DtPublicacao = dtPublicacao
        Me.DtInicioVigencia = dtInicioVigencia
        ' The parameter is a plain DateTime, so this field is never Nothing. A term date that
        ' was not given arrives as New DateTime() and is treated as unset by
        ' ValidarDtTerminoVigencia.
        Me._DtTerminoVigencia = dtTerminoVigencia
        Me.UtilizaEmOutrasUG = utilizaEmOutrasUG
        Me.UtilizaLimCreditoLOA = utilizaLimCreditoLOA
        Me.IdLeiAutorizativa = idLeiAutorizativa
        Me.CdControleExclusao = cdControleExclusao
        Me.IdArquivoAnexado = idArquivoAnexado

        Me.cdUsuario = cdUsuario
        Me.ANO_CONTRATO = ANO_CONTRATO
        Me.NUMERO_CONTRATO = NUMERO_CONTRATO
        ' The fiscal year always comes from the creation year, never from the publication or
        ' validity dates. Any DateTime year is between 1 and 9999, so it fits in Int16.
        Me.Exercicio = CType(dtCriacao.Year, Int16)

    End Sub

#End Region

#Region "Validações"

    ''' <summary>
    '''     Validação da Unidade Gestora
    ''' </summary>
    Private Sub ValidarCdUnidadeGestora()
        ' Zero is accepted, so only a negative code fails this rule.
        RuleFor(Function(x) x.CdUnidadeGestora) _
            .GreaterThanOrEqualTo(CType(0, Int16)) _
            .WithMessage("A Unidade Gestora deve ser informada.")
    End Sub

    ''' <summary>
    '''     Validação do Número do Fundamento Legal
    ''' </summary>
    Private Sub ValidarNrFundamentoLegal()
        RuleFor(Function(x) x.NrFundamentoLegal) _
            .NotNull() _
            .WithMessage("O número do fundamento legal deve ser informado.")

        RuleFor(Function(x) x.NrFundamentoLegal) _
            .NotEmpty() _
            .WithMessage("O número do fundamento legal deve ser informado.")

        ' Nothing and empty values are already caught by the two rules above. This rule only
        ' caps the length at 32.
        RuleFor(Function(x) x.NrFundamentoLegal) _
            .Length(1, 32) _
            .WithMessage("O número do fundamento legal precisa ter entre 1 e 32 caracteres.")
    End Sub

    ''' <summary>
    '''     Validação do Tipo do Fundamento Legal
    ''' </summary>
    Private Sub ValidarTipo()
        ' For an enum, NotEmpty rejects the default value, the member equal to 0.
        RuleFor(Function(x) x.Tipo) _
            .NotEmpty() _
            .WithMessage("O Tipo deve ser informado.")
    End Sub

    ''' <summary>
    '''     Validação da Descrição
    ''' </summary>
    Private Sub ValidarDescricao()
        RuleFor(Function(x) x.Descricao) _
            .NotNull() _
            .WithMessage("A descrição deve ser informada.")

        RuleFor(Function(x) x.Descricao) _
            .NotEmpty() _
            .WithMessage("A descrição deve ser informada.")

        ' The same pattern applies: the earlier rules catch Nothing and empty values, and this
        ' rule caps the length at 500.
        RuleFor(Function(x) x.Descricao) _
            .Length(1, 500) _
            .WithMessage("A descrição precisa ter entre 1 e 500 caracteres.")
    End Sub

    ''' <summary>
    '''     Validação da Data de Criação
    ''' </summary>
    Private Sub ValidarDtCriacao()
        ' DtCriacao cannot be Nothing, so the unset case is the default New DateTime() and is
        ' rejected here.
        RuleFor(Function(x) x.DtCriacao) _
            .NotEqual(New DateTime()) _
            .WithMessage("A data de criação deve ser informada.")

        ' The bound is worked out once, from this instance's values, when the rule is
        ' registered. It is the publication date when one is set and later than the unset
        ' marker New DateTime(). Otherwise it is DtCriacao itself, so a missing publication
        ' date always passes.
        RuleFor(Function(x) x.DtCriacao) _
            .LessThanOrEqualTo(Convert.ToDateTime(IIf(DtPublicacao.HasValue AndAlso DtPublicacao.Value > New DateTime(), DtPublicacao, DtCriacao))) _
            .WithMessage(
                "Data de criação do fundamento legal não poderá ser posterior a data de publicação do fundamento legal!")
    End Sub

    ''' <summary>
    '''     Validação da Data de Publicação
    ''' </summary>
    Private Sub ValidarDtPublicacao()
        ' New DateTime() marks a date that was not informed. DecretoOrçamentario is exempt
        ' from both the marker check and the NotNull check below.
        RuleFor(Function(x) x.DtPublicacao) _
            .NotEqual(New DateTime?(New DateTime())) _
            .When(Function(x) x.Tipo <> TipoFundamentoLegalEnum.DecretoOrçamentario) _
            .WithMessage("A data de publicação deve ser informada.")

        RuleFor(Function(x) x.DtPublicacao) _
            .NotNull() _
            .When(Function(x) x.Tipo <> TipoFundamentoLegalEnum.DecretoOrçamentario) _
            .WithMessage("A data de publicação deve ser informada.")

        ' Nothing skips this rule. For DecretoOrçamentario it runs only on a real date, since
        ' that type may leave the marker. For other types it always runs, because the marker
        ' was already rejected above.
        RuleFor(Function(x) x.DtPublicacao) _
            .GreaterThanOrEqualTo(DtCriacao) _
            .When(Function(x) If(x.DtPublicacao Is Nothing, False,
                                 If(x.Tipo = TipoFundamentoLegalEnum.DecretoOrçamentario,
                                    x.DtPublicacao.Value > New DateTime(), True))) _
            .WithMessage(
                "Data de publicação do fundamento legal não poderá ser anterior a data de criação do fundamento legal!")
    End Sub

    ''' <summary>
    '''     Validação da Data de Início de Vigência
    ''' </summary>
    Private Sub ValidarDtInicioVigencia()
        ' Only the marker is rejected here. Nothing passes for every type, because there is no
        ' NotNull rule on the start date.
        RuleFor(Function(x) x.DtInicioVigencia) _
            .NotEqual(New DateTime?(New DateTime())) _
            .When(Function(x) x.Tipo <> TipoFundamentoLegalEnum.DecretoOrçamentario) _
            .WithMessage("A data início de vigência deve ser informada.")

        ' This comparison is skipped when the start date is Nothing or the marker, so an unset
        ' start never fails against DtCriacao.
        RuleFor(Function(x) x.DtInicioVigencia) _
            .GreaterThanOrEqualTo(DtCriacao) _
            .When(Function(x) x.DtInicioVigencia.HasValue AndAlso x.DtInicioVigencia.Value > New DateTime()) _
            .WithMessage(
                "Data de início da vigência do fundamento legal não poderá ser anterior a data de criação do fundamento legal!")
    End Sub

    ''' <summary>
    '''     Validação da Data de Término de Vigência
    ''' </summary>
    Private Sub ValidarDtTerminoVigencia()
        RuleFor(Function(x) x.DtTerminoVigencia) _
            .GreaterThanOrEqualTo(Me.DtInicioVigencia.GetValueOrDefault()) _
            .When(Function(x) x.DtTerminoVigencia.Value > New DateTime()) _
            .WithMessage(
                "Data de término da vigência do fundamento legal não poderá ser anterior a data de início da vigência.")
    End Sub

    ''' <summary>
    '''     Validação do Nr. no Legislativo
    ''' </summary>
    Private Sub ValidarNrNoLegislativo()
        ' The rule is registered only for a value that is not blank. Nothing, empty or
        ' whitespace-only values skip the length check, so the field is optional.
        If (Not (String.IsNullOrEmpty(Me.NrNoLegislativo))) And (Not String.IsNullOrWhiteSpace(Me.NrNoLegislativo)) Then
            RuleFor(Function(x) x.NrNoLegislativo) _
                .Length(1, 32) _
                .When(Function(x) Not String.IsNullOrEmpty(x.NrNoLegislativo) And Not String.IsNullOrWhiteSpace(x.NrNoLegislativo)) _
                .WithMessage("O número no legislativo precisa ter entre 1 e 32 caracteres.")
        End If
    End Sub

    ''' <summary>
    '''     Validação do Código da Ext para valor de crédito
    ''' </summary>
    Private Sub ValidarTipoCredito()
        ' Zero is rejected, so a credit type must be positive. DecretoOrçamentario may leave
        ' it at 0.
        RuleFor(Function(x) x.TipoCredito) _
            .GreaterThan(CType(0, Int16)) _
            .When(Function(x) x.Tipo <> TipoFundamentoLegalEnum.DecretoOrçamentario) _
            .WithMessage("O tipo de crédito deve ser informado.")
    End Sub

    ''' <summary>
    '''     Validação do Tipo de Lei
    ''' </summary>
    Private Sub ValidarTipoLei()
        ' Zero is accepted here as well. Only a negative TipoLei fails.
        RuleFor(Function(x) x.TipoLei) _
            .GreaterThanOrEqualTo(CType(0, Int16)) _
            .WithMessage("O tipo de lei deve ser informado.")
    End Sub

    ''' <summary>
    '''     Validação da Ementa
    ''' </summary>
    Private Sub ValidarEmenta()
        ' The ementa is optional for both DecretoOrçamentario and LeiAutorizativa. Every other
        ' type must carry one.
        RuleFor(Function(x) x.Ementa) _
            .NotNull() _
            .When(Function(x) (x.Tipo <> TipoFundamentoLegalEnum.DecretoOrçamentario) And (x.Tipo <> TipoFundamentoLegalEnum.LeiAutorizativa)) _
            .WithMessage("A ementa deve ser informada.")
    End Sub

    ''' <summary>
    '''     Validação da Ementa 99 no RJ
    ''' </summary>
    Private Sub ValidarEmentaRJ()
        ' The code 99 is rejected only when the ementa's Estado is "RJ". The IsNot Nothing
        ' guard on Ementa keeps x.Ementa.CdEmenta from being read on a missing ementa when
        ' this rule runs.
        If (Me.Ementa IsNot Nothing) AndAlso (Me.Ementa.Estado IsNot Nothing And Me.Ementa.Estado = "RJ") Then
            RuleFor(Function(x) x.Ementa.CdEmenta) _
                .NotEqual(CType(99, Int16)) _
                .WithMessage("O código da ementa é inválido.")
        End If
    End Sub

    ''' <summary>
    '''     Validação da Lista de Unidades Gestoras
    ''' </summary>
    Private Sub ValidarListaUnidadeGestora()
        ' Unit gestoras are required only when the credit can be used by other units.
        ' Otherwise the list may be Nothing or empty.
        If Me.UtilizaEmOutrasUG Then
            RuleFor(Function(x) x.ListaUnidadeGestora) _
                .NotNull _
                .WithMessage("Você deve informar a(s) Unidade(s) Gestora(s).")

            RuleFor(Function(x) x.ListaUnidadeGestora) _
                .NotEmpty() _
                .WithMessage("Você deve informar a(s) Unidade(s) Gestora(s).")
        End If

    End Sub

    ''' <summary>
    '''     Validação do Exercício
    ''' </summary>
    Private Sub ValidarExercicio()
        RuleFor(Function(x) x.Exercicio) _
            .GreaterThan(CType(0, Int16)) _
            .WithMessage("O exercício deve ser informado.")
    End Sub

    ''' <summary>
    '''     Validação do Usuário
    ''' </summary>
    Private Sub ValidarUsuario()
        RuleFor(Function(x) x.cdUsuario) _
            .GreaterThan(CType(0, Int16)) _
            .WithMessage("O usuário deve ser informado.")
    End Sub

    ''' <summary>
    '''     Validação da classe
    ''' </summary>
    Private Sub Validar()
        ValidarCdUnidadeGestora()
        ValidarNrFundamentoLegal()
        ValidarTipo()
        ValidarDescricao()
        ValidarDtCriacao()
        ValidarDtPublicacao()
        ValidarDtInicioVigencia()
        ValidarDtTerminoVigencia()
        ValidarNrNoLegislativo()
        ValidarTipoCredito()
        ValidarTipoLei()
        ValidarEmenta()
        ValidarEmentaRJ()
        ValidarListaUnidadeGestora()
        ValidarExercicio()
        ValidarUsuario()

        ' The result is kept in ValidationResult so callers can read the individual errors
        ' after EhValido returns False.
        ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    '''     Retorna se a instância é válida ou não
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function EhValido() As Boolean
        ' Each call runs Validar again, so the rules are rebuilt from the current property
        ' values before Validate runs.
        Validar()
        Return ValidationResult.IsValid
    End Function

#End Region
End Class
