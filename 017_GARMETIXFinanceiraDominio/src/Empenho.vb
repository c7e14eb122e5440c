' Holds a record made of many code, number and date fields, and decides whether it is acceptable
' by registering FluentValidation rules over some of those fields and running them against the
' instance itself. EhValido is the entry point. It calls Validar, which runs each Validar helper
' to add rules and to fill defaults for blank optional text fields. Validar then stores the
' outcome of Validate(Me) in ValidationResult, and EhValido returns its IsValid flag. The defaults
' are written into the properties before the rules run, so a check that passes can still leave the
' entity changed.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class Empenho
    Inherits EntidadeBase(Of Empenho)

    ''' <summary>
    ''' Validar in this class checks nine of these properties, and the rest are not checked here.
    ''' Numeric properties start at 0 and Date properties start at Date.MinValue, and those are the
    ''' values the rules treat as missing.
    ''' </summary>
    Public Property cdUnidadeGestora As Short
    Public Property dtAnoEmissao As Short
    Public Property nrEmpenho As String
    Public Property cdDespesa As Integer
    Public Property cdDespesaSecundaria As Integer
    Public Property cdOrgaoRestos As Integer
    Public Property cdUnidadeRestos As Integer
    Public Property cdDepartamentoRestos As Integer
    Public Property idObrigacaoReconhecida As Integer
    Public Property cdTipoEmpenho As Short
    Public Property dtAnoContrato As Short
    Public Property nrContrato As String
    Public Property nrContratoSuperior As String
    Public Property cdConvenio As String
    Public Property idEducacao As Short
    Public Property cdTipoMeta As Short
    Public Property cdTipoLicitacao As Short
    Public Property dtAnoProcessoCompra As Short
    Public Property nrProcessoCompra As String
    Public Property cdFornecedor As Integer
    Public Property cdObjetoDespesa As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdAplicacao As Integer
    Public Property dtEmissaoEmpenho As Date
    Public Property cdCatEmpenho As Integer
    Public Property nrLicitacao As String
    Public Property nrSolicitacao As String
    Public Property COVID19 As String
    Public Property idIncorporacaoPatrimonial As String
    Public Property cdRestosNaoProcessados As Integer
    Public Property cdRestosProcessados As Integer
    Public Property idRecurso As Short
    Public Property cdUnidadeFinanceira As Short
    Public Property dtVencimento As String
    Public Property dtConvenio As Date
    Public Property nrMeta As String
    Public Property cdContaRecurso As Integer
    Public Property cdContaExercicioAPagar As Integer
    Public Property nrEmpenhoComplementado As String
    Public Property dtHomologacao As Date
    Public Property cdGrupoEvento As Integer
    Public Property idClasseEvento As Integer
    Public Property cdEvento As Integer
    Public Property cdFuncaoRestos As Integer
    Public Property cdProgramaRestos As Integer
    Public Property cdSubProgramaRestos As Integer
    Public Property cdProjetoAtividadeRestos As Integer
    Public Property cdCategoriaRestos As Decimal
    Public Property idPortaria42Restos As Integer
    Public Property cdContraFonteRecurso As Integer
    Public Property dtAnoLicitacao As Short
    Public Property idRateioAdiantamento As Short
    Public Property idIntervencaoObra As Integer
    Public Property cdCatEconomicaAtual As Decimal
    Public Property nrCNDINSS As String
    Public Property nrFGTS As String
    Public Property cdLicitacaoTipo As Short
    Public Property cdRestosNaoProcLiquidados As Integer
    Public Property dtMesCompetenciaDespesa As Short
    Public Property dtAnoCompetenciaDespesa As Short
    Public Property idRestabelecimento As Integer
    Public Property cdBemObrigacao As Integer
    Public Property idOperacao As String
    Public Property idGastosEducacao As Integer
    Public Property idDispFinanceira As Integer
    Public Property nrMatricObraINSS As String
    Public Property cdServicoMANAD As Integer
    Public Property cdTCE As Integer
    Public Property cdTipoDespesaFUNDEB As Integer
    Public Property nrConvenioSuperior As String
    Public Property idGastosSaude As Integer
    Public Property nrSubvencaoSocial As Integer
    Public Property dtAnoSubvencaoSocial As Integer
    Public Property idPrecatorio As Short
    Public Property inOrigemPrecatorio As Short
    Public Property idTipoEvento As Short
    Public Property cdRegraLancamentoEvento As Integer
    Public Property nrPrecatorio As String
    Public Property nrAcao As String
    Public Property idNaturezaDespesaRestos As Integer
    Public Property idConsorcioPublico As Integer
    Public Property cdDespesaFundeb As Integer
    Public Property idNaturezaDespesaRestosAnterior As Integer
    Public Property dtAnoProcessoAdministrativo As Short
    Public Property nrProcessoAdministrativo As String
    Public Property idTipoSaudeSUS As Short
    Public Property idAlienacaoAtivos As Short
    Public Property cdClasseControle As Integer
    Public Property cdContaAdiantamento As Integer
    Public Property cdUnidadeGestoraOriginal As Short
    Public Property codConObr As Integer
    Public Property ID_BASE_LEGAL_CONTRATACAO As Integer
    Public Property ID_IDENTIFICADOR_DESPESA_FUNCIONARIO As Integer
    Public Property ID_TIPO_INSTRUMENTO_CONTRATUAL As Integer
    Public Property CD_ORGAO_RESPONSAVEL As Integer
    Public Property CD_UNIDADE_RESPONSAVEL As Integer
    Public Property NR_CNPJ_RESPONSAVEL As Decimal
    Public Property idRegimePrecatorio As Integer
    Public Property LICITACAO_COMPARTILHADA As Integer
    Public Property CNPJ_ORGAO_GERENCIADOR_LICITACAO As Decimal
    Public Property MURAL_LICITACOES As String
    Public Property ID_ADM_REQUISICAO As Integer
    Public Property ID_ADM_PEDIDO_EMPENHO As Integer
    Public Property ID_CONVENIO As Integer
    Public Property CD_TIPO_DESPESA_RPPS As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS_DESPESA As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS As Short

    ''' <summary>
    ''' CShort(0) gives the comparison value the same Short type as the property, so a year left at
    ''' its default of 0 fails with the required-year message.
    ''' </summary>
    Private Sub ValidarAnoEmissao()
        RuleFor(Function(x) x.dtAnoEmissao).NotEqual(CShort(0)).WithMessage("O ano de emissão é obrigatório.")
    End Sub

    ''' <summary>
    ''' In FluentValidation, Length(6) means exactly six characters. The message is built now, when
    ''' the rule is registered, from the current value, so "12345" produces a message ending in 5.
    ''' </summary>
    Private Sub ValidarNumeroEmpenho()
        RuleFor(Function(x) x.nrEmpenho).Length(6).WithMessage("O número do empenho tem tamanho de 6 caracteres e foi repassado com o tamanho de " & nrEmpenho.Length & ".")
    End Sub

    ''' <summary>
    ''' A blank value (Nothing or empty) is replaced by "000000" and no rule is added, so that case
    ''' passes. Only a non-empty value must be exactly six characters, so "1234567" fails and
    ''' reports length 7.
    ''' </summary>
    Private Sub ValidarNumeroEmpenhoComplementar()
        If String.IsNullOrEmpty(nrEmpenhoComplementado) Then
            nrEmpenhoComplementado = "000000"
            Exit Sub
        End If

        RuleFor(Function(x) x.nrEmpenhoComplementado).Length(6).WithMessage("O número do empenho complementado tem tamanho de 6 caracteres e foi repassado com o tamanho de " & nrEmpenhoComplementado.Length & ".")
    End Sub

    ''' <summary>
    ''' Date is a value type whose default is Date.MinValue, so an emission date that was never
    ''' assigned is reported as missing.
    ''' </summary>
    Private Sub ValidarEmissao()
        RuleFor(Function(x) x.dtEmissaoEmpenho).NotEqual(Date.MinValue).WithMessage("A data de emissão é obrigatória.")
    End Sub

    Private Sub ValidarTipoEmpenho()
        RuleFor(Function(x) x.cdTipoEmpenho).NotEqual(CShort(0)).WithMessage("O tipo do empenho é obrigatório.")
    End Sub

    ''' <summary>
    ''' Zero is the default of the Integer code, so an unassigned supplier code fails here.
    ''' </summary>
    Private Sub ValidarFornecedor()
        RuleFor(Function(x) x.cdFornecedor).NotEqual(0).WithMessage("O fornecedor é obrigatório.")
    End Sub

    Private Sub ValidarCategoriaEmpenho()
        RuleFor(Function(x) x.cdCatEmpenho).NotEqual(0).WithMessage("A categoria é obrigatória.")
    End Sub

    ''' <summary>
    ''' A blank value becomes "N" and no rule is added. Any other value must be exactly one
    ''' character, so "SIM" fails and reports length 3.
    ''' </summary>
    Private Sub ValidarCOVID()
        If String.IsNullOrEmpty(COVID19) Then
            COVID19 = "N"
            Exit Sub
        End If
        RuleFor(Function(x) x.COVID19).Length(1).WithMessage("O campo COVID19 tem tamanho de 1 caracter e foi repassado com o tamanho de " & COVID19.Length & ".")
    End Sub

    ''' <summary>
    ''' Follows the same pattern as ValidarCOVID: a blank value becomes "N" without a rule, and
    ''' otherwise exactly one character is required.
    ''' </summary>
    Private Sub ValidarIncorporacaoPatrimonial()
        If String.IsNullOrEmpty(idIncorporacaoPatrimonial) Then
            idIncorporacaoPatrimonial = "N"
            Exit Sub
        End If

        RuleFor(Function(x) x.idIncorporacaoPatrimonial).Length(1).WithMessage("O campo de incorporação patrimonial tem tamanho de 1 caracter e foi repassado com o tamanho de " & idIncorporacaoPatrimonial.Length & ".")
    End Sub

    ''' <summary>
    ''' Every helper runs before Validate(Me), so the defaults written for blank optional fields are
    ''' already in place when the rules are evaluated. The lengths quoted in messages reflect the
    ''' values at this point.
    ''' </summary>
    Private Sub Validar()
        ValidarAnoEmissao()
        ValidarNumeroEmpenho()
        ValidarNumeroEmpenhoComplementar()
        ValidarEmissao()
        ValidarTipoEmpenho()
        ValidarFornecedor()
        ValidarCategoriaEmpenho()
        ValidarCOVID()
        ValidarIncorporacaoPatrimonial()

        ' All rules registered above are evaluated together against this same instance. The result
        ' is kept in ValidationResult so callers can read the individual error messages after
        ' EhValido returns.
        ValidationResult = Validate(Me)
    End Sub

    ''' <summary>
    ''' Runs rule registration and evaluation each time it is called and returns True when no rule
    ''' failed. A call can change nrEmpenhoComplementado, COVID19 and idIncorporacaoPatrimonial.
    ''' </summary>
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function

End Class
