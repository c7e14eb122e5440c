' Validates a liquidation document record by acting as its own FluentValidation validator: the
' class holds the document's fields and also inherits AbstractValidator over itself. Each public
' Validar method registers one or more rules through a private helper, then runs Validate on the
' instance and stores the outcome in ValidationResult, which Erros turns into text. Registered
' rules stay on the object, so every Validate call checks all rules added so far, and calling the
' same method twice registers its rules twice. Several limits are obtained from
' DocumentoLiquidacaoServico when a rule is registered, not when it is checked.
Imports FluentValidation
Imports [AS].Componente
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

Public Class DocumentoLiquidacaoViewModel
  Inherits AbstractValidator(Of DocumentoLiquidacaoViewModel)

  ''' <summary>
  ''' Suffix appended to the retention and rural contribution messages so the user is pointed to the
  ''' REINF guidance.
  ''' </summary>
  Private Const MSG_RETENCAO As String = "Dúvidas, consultar o manual da REINF."

  Public Property ID() As Integer
  Public Property cdUnidadeGestora() As Integer

  Public Property dtAnoEmissao() As Integer

  Public Property nrEmpenho() As String

  Public Property nrSequenciaSubempenho() As Integer

  Public Property nrSequencia() As Integer

  Public Property tpDocumento() As Integer

  Public Property nrDocumento() As String

  Public Property nrSerie() As String

  Public Property vlDocumento() As Decimal

  Public Property idEstorno() As String

  Public Property nrSequenciaSistema() As Integer

  Public Property dtEmissaoDocto() As DateTime

  Public Property vlLiquidacao() As Decimal

  Public Property dtLiquidacao() As Date

  Public Property dtAnoLiquidacao() As Integer

  Public Property qtCombustivel() As Decimal

  Public Property nrModeloNF() As String

  Public Property nrAutorizacaoNF() As String

  Public Property tpDoctoRestos() As Decimal

  Public Property nrDoctoRestos() As String

  Public Property cdPessoaResponsavel() As Integer

  Public Property dsSerie() As String

  Public Property qtPneus() As Integer

  Public Property cdTipoObjeto() As Integer

  Public Property dtVencimento() As Date

  Public Property nrAIDF() As String

  Public Property nrNotaFiscalEletronica() As String

  Public Property dtAnoProcessoPagamento() As Integer

  Public Property nrProcessoPagamento() As String

  Public Property ID_ARQUIVO_ANEXADO() As Integer

  Public Property nmPessoa() As String

  Public Property vlICMSDestacado() As Decimal

  Public Property vlICMSRetido() As Decimal

  Public Property nrSerieSeloSEFA() As String

  Public Property nrSeloSEFA() As String

  Public Property cdCST() As Integer

  Public Property CD_TIPO_SERVICO() As Integer

  Public Property VL_BASE() As Decimal

  Public Property VL_RETENCAO() As Decimal

  Public Property VL_SERVICOS20() As Decimal

  Public Property VL_SERVICOS25() As Decimal

  Public Property VL_SERVICOS15() As Decimal

  Public Property VL_RETENCAOSUB() As Decimal

  Public Property VL_ADICIONALRET() As Decimal

  Public Property VL_ADICIONALRETNR() As Decimal

  Public Property VL_RETENCAOPRINNE() As Decimal

  Public Property dtMovimento() As Date

  Public Property ContribuinteCPRB() As Boolean

  Public Property ID_NOTA_FISCAL_SERVICO() As Integer

  Public Property TipoRepasse() As TipoRepasseReinf
  Public Property DescricaoRecursoRepassado() As String
  Public Property IdProcesso() As Integer
  Public Property ST_CONTRIB_PREVID_FOLHAPGTO() As String
  Public Property CD_INDICATIVO_AQUISICAO() As Integer
  Public Property VL_BRUTO() As Decimal
  Public Property VL_CONTRIB_PREVID() As Decimal
  Public Property VL_GILRAT() As Decimal
  Public Property VL_SENAR() As Decimal
  Public Property VL_CONTRIB_PREVID_NAORETIDO() As Decimal
  Public Property VL_GILRAT_NAORETIDO() As Decimal
  Public Property VL_SENAR_NAORETIDO() As Decimal
  Public Property EhAtividadeAssociacaoDesportiva() As Boolean
  Public Property cdFornecedor() As Integer
  Public Property EhSuspensaoDiferente92() As Boolean
  Public Property EhAtividadeProdutorRural() As Boolean

  ''' <summary>
  ''' Overwritten by every Validar method and Nothing until the first of them runs.
  ''' </summary>
  Public Property ValidationResult() As Results.ValidationResult
  Public ReadOnly Property Erros As String
    Get
      ' Yields an empty string both before any validation has run and when the last run passed;
      ' otherwise each failure message in order, separated by a blank line (two newlines).
      If ValidationResult IsNot Nothing AndAlso Not ValidationResult.IsValid Then
        Return String.Join(Environment.NewLine & Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
      Else
        Return String.Empty
      End If
    End Get
  End Property

  ''' <summary>
  ''' Runs the groups in this order, each adding rules and validating, but only the final Validate
  ''' result counts, since it covers every rule registered on the instance. ValidarValorBruto,
  ''' ValidarContribPrevidenciaria, ValidarContribSENAR and ValidarcontribGILRAT are not called
  ''' here, so their rules apply only when a caller invokes them directly.
  ''' </summary>
  Public Function EhValido() As Boolean
    ValidarNumero()
    ValidarValor()
    ValidarNumeroModeloNF()
    ValidarNumeroAutorizacaoNF()
    ValidarDataEmissao()
    ValidarNumeroSerie()
    ValidarRepasseAssociacaoDesportiva()
    ValidarRetencaoREINF()
    ValidarAquisicaoProducaoRural()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  ''' <summary>
  ''' Same pattern as every public Validar method: add the rule, then validate the whole object, so
  ''' the returned flag also reflects rules registered earlier on this instance.
  ''' </summary>
  Public Function ValidarNumero() As Boolean
    ValidarNumeroEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValor() As Boolean
    ValidarValorEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarNumeroModeloNF() As Boolean
    ValidarNumeroModeloNFEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarNumeroAutorizacaoNF() As Boolean
    ValidarNumeroAutorizacaoNFEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarDataEmissao() As Boolean
    ValidarDataEmissaoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarNumeroSerie() As Boolean
    ValidarNumeroSerieEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Private Sub ValidarNumeroEhValido()
    ' NotEmpty rejects Nothing, an empty string and a string of only whitespace.
    RuleFor(Function(x) x.nrDocumento).NotEmpty().WithMessage("O Número do Documento não é válido.")
  End Sub

  Private Sub ValidarValorEhValido()
    ' Zero and negative amounts fail; for example 0.00 fails while 0.01 passes.
    RuleFor(Function(x) x.vlDocumento).GreaterThan(0).WithMessage("O Valor do Documento não é válido.")
  End Sub

  Private Sub ValidarNumeroModeloNFEhValido()
    ' The When lambda captures this service instance, so EhUf_PA_RO runs at each validation with
    ' the UFPrefeitura value current at that moment.
    Dim obj As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico(False)
    ' The field is required only when tpDocumento is 0 and EhUf_PA_RO returns True; in every other
    ' case it may be left empty.
    RuleFor(Function(x) x.nrModeloNF).NotEmpty().
                                      [When](Function(x) x.tpDocumento = 0 AndAlso obj.EhUf_PA_RO(ParametrosSistema.UFPrefeitura)).
                                      WithMessage("O Número do Modelo da Nota Fiscal não é válido.")
  End Sub

  Private Sub ValidarNumeroAutorizacaoNFEhValido()
    Dim obj As DocumentoLiquidacaoServico = New DocumentoLiquidacaoServico(False)
    ' Same condition as the model number rule, so both fields become required together.
    RuleFor(Function(x) x.nrAutorizacaoNF).NotEmpty().
                                           [When](Function(x) x.tpDocumento = 0 AndAlso obj.EhUf_PA_RO(ParametrosSistema.UFPrefeitura)).
                                           WithMessage("O Número de Autorização da Nota Fiscal não é válido.")
  End Sub

  Private Sub ValidarDataEmissaoEhValida()
    ' New Date() is DateTime.MinValue, so both checks only reject the unset default value; any
    ' date actually assigned passes, with no upper limit.
    RuleFor(Function(x) x.dtEmissaoDocto).NotEmpty().GreaterThan(New Date()).WithMessage("A Data de Emissão do Documento não é válida.")
  End Sub

  Private Sub ValidarNumeroSerieEhValido()
    ' The condition is re-read at each Validate, so the series is required only while
    ' ParametrosSistema.UFPrefeitura equals "PR" exactly, compared case-sensitively.
    RuleFor(Function(x) x.nrSerie).NotEmpty().
                                  [When](Function(x) ParametrosSistema.UFPrefeitura.Equals("PR")).
                                  WithMessage("O Número de Série do Documento não é válido.")
  End Sub

  ''' <summary>
  ''' Each sub-method also validates on its own; ValidarValorBase is registered last, so its
  ''' messages follow the other retention messages in Erros.
  ''' </summary>
  Public Function ValidarRetencaoREINF() As Boolean
    ValidarValorRetencao()
    ValidarValorServicoPrestado()
    ValidarValorRetencaoSubContratado()
    ValidarValorAdicionalRetencao()
    ValidarValorAdicionalRetencaoNR()
    ValidarValorRetencaoPrincipalNaoEfetuada()
    ValidarValorBase()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorBase() As Boolean
    ValidarValorBaseEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorRetencao() As Boolean
    ValidarValorRetencaoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorServicoPrestado() As Boolean
    ValidarValorServicoPrestadoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorRetencaoSubContratado() As Boolean
    ValidarValorRetencaoSubContratadoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorAdicionalRetencao() As Boolean
    ValidarValorAdicionalRetencaoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorAdicionalRetencaoNR() As Boolean
    ValidarValorAdicionalRetencaoNREhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorRetencaoPrincipalNaoEfetuada() As Boolean
    ValidarValorRetencaoPrincipalNaoEfetuadaEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Private Sub ValidarValorRetencaoEhValida()
    ' The maximum is computed once, here, from VL_BASE and ContribuinteCPRB; if either changes
    ' after this method ran, the registered rule still compares against the old maximum.
    Dim valorMaximoRetencao As Decimal
    With New DocumentoLiquidacaoServico(False)
      valorMaximoRetencao = .ObterValorMaximoRetencao(VL_BASE, ContribuinteCPRB)
    End With

    ' The flag is read at registration. For associations the limit always applies; otherwise only
    ' when ID_NOTA_FISCAL_SERVICO is above 0 at validation. Example: a maximum of 110 with
    ' VL_RETENCAO 120 fails, but with ID_NOTA_FISCAL_SERVICO 0 on a non-association it passes.
    If EhAtividadeAssociacaoDesportiva Then
      RuleFor(Function() valorMaximoRetencao).GreaterThanOrEqualTo(Function(x) x.VL_RETENCAO).WithMessage($"O Valor de Retenção ultrapassa o valor máximo permitido. {MSG_RETENCAO}")
    Else
      RuleFor(Function() valorMaximoRetencao).GreaterThanOrEqualTo(Function(x) x.VL_RETENCAO).WithMessage($"O Valor de Retenção ultrapassa o valor máximo permitido. {MSG_RETENCAO}").
                                             [When](Function(x) x.ID_NOTA_FISCAL_SERVICO > 0)
    End If

  End Sub

  Private Sub ValidarValorServicoPrestadoEhValida()
    ' Example: with VL_BASE 1000 and services 300 + 400 + 400 = 1100 the rule fails; a sum equal
    ' to the base passes.
    RuleFor(Function(x) x.VL_BASE).GreaterThanOrEqualTo(Function(x) x.VL_SERVICOS15 + x.VL_SERVICOS20 + x.VL_SERVICOS25).WithMessage($"Soma dos valores de serviços prestados não pode ser maior que o Valor Base. {MSG_RETENCAO}")
  End Sub

  Private Sub ValidarValorRetencaoSubContratadoEhValida()
    ' When VL_RETENCAO is 0 the check is skipped, so any subcontracted value passes here; that
    ' value still counts toward the limit checked in
    ' ValidarValorRetencaoPrincipalNaoEfetuadaEhValida.
    RuleFor(Function(x) x.VL_RETENCAOSUB).LessThanOrEqualTo(Function(x) x.VL_RETENCAO).WithMessage($"Valor de Retenção Subcontratado não pode ser maior que o Valor de Retenção. {MSG_RETENCAO}").
                                         [When](Function(x) x.VL_RETENCAO > 0)
  End Sub

  Private Sub ValidarValorAdicionalRetencaoEhValida()
    ' Maximum derived from the three service amounts and fixed at registration time.
    Dim valorMaximoRetencaoAdicional As Decimal
    With New DocumentoLiquidacaoServico(False)
      valorMaximoRetencaoAdicional = .ObterValorMaximoRetencaoAdicional(VL_SERVICOS15, VL_SERVICOS20, VL_SERVICOS25)
    End With

    RuleFor(Function() valorMaximoRetencaoAdicional).GreaterThanOrEqualTo(Function(x) x.VL_ADICIONALRET).WithMessage($"Valor Adicional de Retenção excede o valor permitido. {MSG_RETENCAO}")
  End Sub

  Private Sub ValidarValorAdicionalRetencaoNREhValida()
    ' Same maximum as the previous rule, so each additional amount is checked against it
    ' separately rather than as a sum.
    Dim valorMaximoRetencaoAdicional As Decimal
    With New DocumentoLiquidacaoServico(False)
      valorMaximoRetencaoAdicional = .ObterValorMaximoRetencaoAdicional(VL_SERVICOS15, VL_SERVICOS20, VL_SERVICOS25)
    End With

    RuleFor(Function() valorMaximoRetencaoAdicional).GreaterThanOrEqualTo(Function(x) x.VL_ADICIONALRETNR).WithMessage($"Valor Adicional de Retenção Não Retido excede o valor permitido. {MSG_RETENCAO}")
  End Sub

  Private Sub ValidarValorRetencaoPrincipalNaoEfetuadaEhValida()
    Dim valorMaximoRetencaoNaoEfetuada As Decimal
    With New DocumentoLiquidacaoServico(False)
      ' The association flag is read at registration: associations get a limit from VL_BASE alone,
      ' others reuse the same maximum as the main retention rule.
      If EhAtividadeAssociacaoDesportiva Then
        valorMaximoRetencaoNaoEfetuada = .ObterValorMaximoRetencaoNaoEfetuada(VL_BASE)
      Else
        valorMaximoRetencaoNaoEfetuada = .ObterValorMaximoRetencao(VL_BASE, ContribuinteCPRB)
      End If
    End With

    ' The limit covers the two amounts together. Example: a maximum of 110 with VL_RETENCAOPRINNE
    ' 80 and VL_RETENCAOSUB 40 gives 120 and fails.
    RuleFor(Function() valorMaximoRetencaoNaoEfetuada).GreaterThanOrEqualTo(Function(x) x.VL_RETENCAOPRINNE + x.VL_RETENCAOSUB).WithMessage($"Valor de Retenção Principal Não Efetuada excede o valor permitido. {MSG_RETENCAO}")
  End Sub

  Private Sub ValidarValorBaseEhValida()
    ' The first rule always applies; for example vlDocumento 500 with VL_BASE 600 fails. The
    ' second applies only to associations, so others may leave VL_BASE at 0.
    RuleFor(Function(x) x.VL_BASE).LessThanOrEqualTo(Function(x) x.vlDocumento).WithMessage($"O Valor Base não pode ser maior que o valor da Nota Fiscal.")
    RuleFor(Function(x) x.VL_BASE).GreaterThan(0).WithMessage("O Valor Base não pode ser igual a zero.").
                                  [When](Function(x) x.EhAtividadeAssociacaoDesportiva)
  End Sub

#Region "validacao do Repasse tipo da Associacao Desportiva"

  ''' <summary>
  ''' Registers both rules; each of them is conditioned on EhAtividadeAssociacaoDesportiva except
  ''' the description length limit.
  ''' </summary>
  Public Function ValidarRepasseAssociacaoDesportiva() As Boolean
    ValidarTipoRepasse()
    ValidarDescricaoRecursoRepassado()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarTipoRepasse() As Boolean
    ValidarTipoRepasseEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarDescricaoRecursoRepassado() As Boolean
    ValidarDescricaoRecursoRepassadoEhValido()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Private Sub ValidarTipoRepasseEhValido()
    ' IsInEnum accepts only values defined in TipoRepasseReinf, so an integer cast outside those
    ' members fails, checked only for associations.
    RuleFor(Function(x) x.TipoRepasse).IsInEnum().WithMessage($"Tipo de Repasse é inválido.").
                                        [When](Function(x) x.EhAtividadeAssociacaoDesportiva)
  End Sub

  Private Sub ValidarDescricaoRecursoRepassadoEhValido()
    ' The length limit applies to every document; FluentValidation's length check lets Nothing
    ' pass, so a missing description fails only through the NotEmpty rule for associations.
    RuleFor(Function(x) x.DescricaoRecursoRepassado).MaximumLength(20).WithMessage($"A Descrição do Recurso Repassado pode ter no máximo 20 caracteres.")
    RuleFor(Function(x) x.DescricaoRecursoRepassado).NotEmpty().WithMessage("A Descrição do Recurso Repassado deve ser preenchida.").
                                                     [When](Function(x) x.EhAtividadeAssociacaoDesportiva)
  End Sub

#End Region

#Region "validacao da Aquisicao Produtor Rural"

  ''' <summary>
  ''' Covers only the three not-withheld amounts; each helper adds its rule only when
  ''' CD_INDICATIVO_AQUISICAO is 3 or less at that moment.
  ''' </summary>
  Public Function ValidarAquisicaoProducaoRural() As Boolean
    ValidarContribPrevidNaoRetida()
    ValidarContribPrevidGILRATNaoRetida()
    ValidarContribPrevidSENARNaoRetida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarContribPrevidNaoRetida() As Boolean
    ValorContribPrevidNaoRetidaEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarContribPrevidGILRATNaoRetida() As Boolean
    ValorGilRatNaoRetidaEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarContribPrevidSENARNaoRetida() As Boolean
    ValorSENARNaoRetidaEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarValorBruto() As Boolean
    ValorBrutoEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarContribPrevidenciaria() As Boolean
    ValorContribPrevidEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarContribSENAR() As Boolean
    ValorSENAREhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Public Function ValidarcontribGILRAT() As Boolean
    ValorGilRatEhValida()
    ValidationResult = Me.Validate(Me)
    Return ValidationResult.IsValid
  End Function

  Private Sub ValorContribPrevidNaoRetidaEhValida()
    Dim valorMaximoContribNaoRetida As Decimal

    With New DocumentoLiquidacaoServico(False)
      ' The indicator is read now, at registration; for values above 3 no rule is added and the
      ' caller just validates the existing rules. EhSuspensaoDiferente92 is read later, at
      ' validation.
      If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ

        ' The maximum depends on VL_BRUTO and the indicator as they stand now and is not
        ' recomputed when the rule is checked.
        valorMaximoContribNaoRetida = .ObterValorMaximoContribuicao(VL_BRUTO, Me.CD_INDICATIVO_AQUISICAO)
        RuleFor(Function() valorMaximoContribNaoRetida).GreaterThanOrEqualTo(Function(x) x.VL_CONTRIB_PREVID_NAORETIDO).WithMessage($"Valor de Contribuição não pode exceder 1,2% do valor Bruto. {MSG_RETENCAO}").
                                                        [When](Function(x) x.EhSuspensaoDiferente92)
      End If
    End With

  End Sub

  Private Sub ValorGilRatNaoRetidaEhValida()
    Dim valorMaximoGilratNaoRetida As Decimal

    With New DocumentoLiquidacaoServico(False)
      If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ

        ' Unlike the contribution maximum, this one depends only on VL_BRUTO, fixed at
        ' registration.
        valorMaximoGilratNaoRetida = .ObterValorMaximoContribuicaoGILRAT(Me.VL_BRUTO)
        RuleFor(Function() valorMaximoGilratNaoRetida).GreaterThanOrEqualTo(Function(x) x.VL_GILRAT_NAORETIDO).WithMessage($"Valor de Contribuição GILRAT não pode exceder 0,1% do valor Bruto. {MSG_RETENCAO}").
                                                       [When](Function(x) x.EhSuspensaoDiferente92)
      End If
    End With

  End Sub

  Private Sub ValorSENARNaoRetidaEhValida()
    Dim valorMaximoSENARNaoRetida As Decimal

    With New DocumentoLiquidacaoServico(False)
      If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ
        ' Maximum from VL_BRUTO alone, fixed at registration like the GILRAT one.
        valorMaximoSENARNaoRetida = .ObterValorMaximoContribuicaoSENAR(Me.VL_BRUTO)
        RuleFor(Function() valorMaximoSENARNaoRetida).GreaterThanOrEqualTo(Function(x) x.VL_SENAR_NAORETIDO).WithMessage($"Valor de Contribuição SENAR não pode exceder 0,1% do valor Bruto. {MSG_RETENCAO}").
                                                      [When](Function(x) x.EhSuspensaoDiferente92)
      End If
    End With

  End Sub

  Private Sub ValorBrutoEhValida()
    ' Same registration-time indicator check; the gross value must be positive only when
    ' EhAtividadeProdutorRural is True at validation.
    If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ
      RuleFor(Function(x) x.VL_BRUTO).GreaterThan(0).WithMessage($"O Valor Bruto não pode ser igual a zero. {MSG_RETENCAO}").
                                                     [When](Function(x) x.EhAtividadeProdutorRural)
    End If
  End Sub

  Private Sub ValorContribPrevidEhValida()
    ' Same pattern: registered only for indicators up to 3, enforced only for rural producer
    ' activity.
    If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ
      RuleFor(Function(x) x.VL_CONTRIB_PREVID).GreaterThan(0).WithMessage($"O Valor de Contribuição Previdenciária não pode ser igual a zero. {MSG_RETENCAO}").
                                                              [When](Function(x) x.EhAtividadeProdutorRural)
    End If
  End Sub

  Private Sub ValorSENAREhValida()
    ' Registered and enforced under the same indicator and rural producer conditions as the gross
    ' value rule.
    If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ
      RuleFor(Function(x) x.VL_SENAR).GreaterThan(0).WithMessage($"O Valor SENAR não pode ser igual a zero. {MSG_RETENCAO}").
                                                     [When](Function(x) x.EhAtividadeProdutorRural)
    End If
  End Sub

  Private Sub ValorGilRatEhValida()
    ' Registered and enforced under the same indicator and rural producer conditions as the gross
    ' value rule.
    If (Me.CD_INDICATIVO_AQUISICAO <= 3) Then 'Origem na PJ
      RuleFor(Function(x) x.VL_GILRAT).GreaterThan(0).WithMessage($"O Valor GILRAT não pode ser igual a zero. {MSG_RETENCAO}").
                                                     [When](Function(x) x.EhAtividadeProdutorRural)
    End If
  End Sub

#End Region

End Class
