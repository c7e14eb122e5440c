''' <summary>
''' Holds program-wide structure instances whose members are filled with fixed name strings, so
''' other code can refer to field and control names through members instead of repeating literals.
''' The variables are public module state shared by the whole program. They hold nothing useful
''' until InicializarTabelas assigns them, so that Sub must run before any member is read. Each With
''' block fills one instance. Most members receive a string equal to their own name apart from
''' letter case. Several do not, and those exceptions are exactly what callers get back.
''' </summary>
Public Module modTabelas

    ''' <summary>
    ''' Each of these public fields is shared by every caller in the program. Assigning one of their
    ''' members anywhere changes the string all other code reads from then on, so treat them as
    ''' read-only after initialization.
    ''' </summary>
    Public PPANaturezaReceitaVigencia As typPPANaturezaReceitaVigencia
    Public PPANaturezaReceitaNivel As typPPANaturezaReceitaNivel
    Public PPANaturezaReceitaOcorrencia As typPPANaturezaReceitaOcorrencia
    Public PPANaturezaReceita As typPPANaturezaReceita
    Public PPANaturezaReceitaGrupos As typPPANaturezaReceitaGrupos
    Public PPANaturezaDespesaVigencia As typPPANaturezaDespesaVigencia
    Public PPANaturezaDespesaNivel As typPPANaturezaDespesaNivel
    Public PPANaturezaDespesaOcorrencia As typPPANaturezaDespesaOcorrencia
    Public PPANaturezaDespesa As typPPANaturezaDespesa
    Public PPANaturezaDespesaGrupos As typPPANaturezaDespesaGrupos
    Public PPAPlanoConta As typPPAPlanoConta
    Public PPAHierarquiaPlanoConta As typPPAHierarquiaPlanoConta
    Public PPAHierarquiaPlanoContaNivel As typPPAHierarquiaPlanoContaNivel
    Public PPAPlanoContaNivel As typPPAPlanoContaNivel
    Public PPAPlanoContaOcorrencia As typPPAPlanoContaOcorrencia
    Public PPAPlanoContaVigencia As typPPAPlanoContaVigencia
    Public PPAPlanoContaGrupos As typPPAPlanoContaGrupos
    ''' <summary>
    ''' ParametrosPL is declared with type typParametrosPPA and is filled by the block with the same
    ''' name further down. Search for it by this field name, not by the type's prefix.
    ''' </summary>
    Public ParametrosPL As typParametrosPPA
    Public PPAFonteRecurso As typPPAFonteRecurso
    ''' <summary>
    ''' PPACodigoAplicacao has type typDetalhamentoFonteCA, so code that works with that type
    ''' reaches the names set in the PPACodigoAplicacao block through this field.
    ''' </summary>
    Public PPACodigoAplicacao As typDetalhamentoFonteCA
    Public TabReceita As typReceita

    ''' <summary>
    ''' Assigns every listed member of each module field from string literals only; nothing here
    ''' reads a database or a form. Calling it again writes the same values, so repeated calls leave
    ''' the state unchanged. Members of a type that are not assigned here keep their type's default
    ''' value, so a new member must get a line here before callers can rely on it.
    ''' </summary>
    Public Sub InicializarTabelas()

        'modTabelas
        With PPANaturezaReceitaVigencia
            ' The member is DtReferencia with a capital D, but the stored value is "dtReferencia".
            ' Callers receive the value, not the member name, so any comparison elsewhere must use
            ' the lower-case form.
            .DtReferencia = "dtReferencia"
            .dsNaturezaReceitaVigencia = "dsNaturezaReceitaVigencia"
            .idNaturezaReceitaVigencia = "idNaturezaReceitaVigencia"
            .botaoBuscaVigencia = "botaoBuscaVigencia"
            .dsMascaraNivel = "dsMascaraNivel"
        End With

        ' Uses the same six names (nrNivel, dsNivel, tamanhoMascara, tipoMascara, mascaraAteNivel,
        ' dsMascaraNivel) as the PPANaturezaDespesaNivel and PPAPlanoContaNivel blocks. Code
        ' handling any of these level structures therefore reads identical strings for them.
        With PPANaturezaReceitaNivel
            .NrNivel = "nrNivel"
            .dsNivel = "dsNivel"
            .tamanhoMascara = "tamanhoMascara"
            .tipoMascara = "tipoMascara"
            .mascaraAteNivel = "mascaraAteNivel"
            .dsMascaraNivel = "dsMascaraNivel"

            .idNaturezaReceitaNivel = "idNaturezaReceitaNivel"
            .idNaturezaReceitaVigencia = "idNaturezaReceitaVigencia"
        End With

        With PPANaturezaReceita
            .idNaturezaReceita = "idNaturezaReceita"
            .idNaturezaReceitaPai = "idNaturezaReceitaPai"
            .idNaturezaReceitaNivel = "idNaturezaReceitaNivel"
            .idNaturezaReceitaVigencia = "idNaturezaReceitaVigencia"
            .idTipo = "idTipo"
            .cdNaturezaReceita = "cdNaturezaReceita"
            ' Here botaoBuscaVigencia receives "cmdBuscaVigencias". The vigência and ocorrência
            ' blocks give the same member "botaoBuscaVigencia". Code reading this member from
            ' PPANaturezaReceita therefore gets the cmd name.
            .botaoBuscaVigencia = "cmdBuscaVigencias"
            .dtAlteracao = "dtAlteracao"
        End With

        ' optDescricao stores "OptDescricao" with a capital O, and descricaoCodigo stores
        ' "descricaCodigo" without the o. Callers get these exact strings, so any name matched
        ' against them must use the same spelling.
        With PPANaturezaReceitaGrupos
            .idNaturezaReceitaGrupo = "idNaturezaReceitaGrupo"
            .cdNaturezaReceitaGrupo = "cdNaturezaReceitaGrupo"
            .idNaturezaReceitaVigencia = "idNaturezaReceitaVigencia"
            .idGrupoAssunto = "idGrupoAssunto"
            .dtAlteracao = "dtAlteracao"
            .idSituacao = "idSituacao"
            .chkSomenteVinculados = "chkSomenteVinculados"
            .optCodigo = "optCodigo"
            .optDescricao = "OptDescricao"
            .descricaoCodigo = "descricaCodigo"
        End With

        With PPANaturezaReceitaOcorrencia
            .idNaturezaReceitaOcorrencia = "idNaturezaReceitaOcorrencia"
            .idNaturezaReceita = "idNaturezaReceita"
            .dsOcorrencia = "dsOcorrencia"
            .dsNaturezaReceita = "dsNaturezaReceita"
            .dsDetalhadaNaturezaReceita = "dsDetalhadaNaturezaReceita"
            .inAplicacaoFinanceira = "inAplicacaoFinanceira"
            .dsLegislacaoReceita = "dsLegislacaoReceita"
            .idSituacao = "idSituacao"
            .idTipo = "idTipo"
            .lblSituacao = "lblSituacao"
            .lblTipo = "lblTipo"
            .dtAlteracao = "dtAlteracao"
            ' OrigemNatureza stores "idOrigemNatureza", with an id prefix that the member name
            ' lacks.
            .OrigemNatureza = "idOrigemNatureza"
            .lblOrigem = "lblOrigem"
            .cdCategoriaRelacionada = "cdCategoriaRelacionada"
            .botaoBuscaVigencia = "botaoBuscaVigencia"
            .idExportaNaturezaEntidade = "idExportaNaturezaEntidade"
        End With

        ' Assigns PPANaturezaReceitaGrupos again with the same strings as the earlier block. This
        ' block runs later, so its values are the ones that remain. Changing only the earlier
        ' block would leave the final values as they are here.
        With PPANaturezaReceitaGrupos
            .idNaturezaReceitaGrupo = "idNaturezaReceitaGrupo"
            .cdNaturezaReceitaGrupo = "cdNaturezaReceitaGrupo"
            .idNaturezaReceitaVigencia = "idNaturezaReceitaVigencia"
            .idGrupoAssunto = "idGrupoAssunto"
            .dtAlteracao = "dtAlteracao"
            .idSituacao = "idSituacao"
            .chkSomenteVinculados = "chkSomenteVinculados"
            .optCodigo = "optCodigo"
            .optDescricao = "OptDescricao"
            .descricaoCodigo = "descricaCodigo"
        End With

        With PPANaturezaDespesaVigencia
            .DtReferencia = "dtReferencia"
            .dsNaturezaDespesaVigencia = "dsNaturezaDespesaVigencia"
            .idNaturezaDespesaVigencia = "idNaturezaDespesaVigencia"
            .botaoBuscaVigencia = "botaoBuscaVigencia"
            .dsMascaraNivel = "dsMascaraNivel"
        End With

        With PPANaturezaDespesaNivel
            .NrNivel = "nrNivel"
            .dsNivel = "dsNivel"
            .tamanhoMascara = "tamanhoMascara"
            .tipoMascara = "tipoMascara"
            .mascaraAteNivel = "mascaraAteNivel"
            .dsMascaraNivel = "dsMascaraNivel"

            .idNaturezaDespesaNivel = "idNaturezaDespesaNivel"
            .idNaturezaDespesaVigencia = "idNaturezaDespesaVigencia"
        End With

        With PPANaturezaDespesa
            .idNaturezaDespesa = "idNaturezaDespesa"
            .idNaturezaDespesaPai = "idNaturezaDespesaPai"
            .idNaturezaDespesaNivel = "idNaturezaDespesaNivel"
            .idNaturezaDespesaVigencia = "idNaturezaDespesaVigencia"
            .idTipo = "idTipo"
            .cdNaturezaDespesa = "cdNaturezaDespesa"
            .botaoBuscaVigencia = "cmdBuscaVigencias"
            .dtAlteracao = "dtAlteracao"
        End With

        With PPANaturezaDespesaOcorrencia
            .idNaturezaDespesaOcorrencia = "idNaturezaDespesaOcorrencia"
            .idNaturezaDespesa = "idNaturezaDespesa"
            .dsOcorrencia = "dsOcorrencia"
            .dsNaturezaDespesa = "dsNaturezaDespesa"
            .dsDetalhadaNaturezaDespesa = "dsDetalhadaNaturezaDespesa"
            .inAplicacaoFinanceira = "inAplicacaoFinanceira"
            .dsLegislacaoDespesa = "dsLegislacaoDespesa"
            .idSituacao = "idSituacao"
            .idTipo = "idTipo"
            .lblSituacao = "lblSituacao"
            .lblTipo = "lblTipo"
            .dtAlteracao = "dtAlteracao"
            ' As in the receita ocorrência block, OrigemNatureza yields "idOrigemNatureza". Code
            ' shared between the two structures sees the same string for this member.
            .OrigemNatureza = "idOrigemNatureza"
            .lblOrigem = "lblOrigem"
            .cdCategoriaRelacionada = "cdCategoriaRelacionada"
            .botaoBuscaVigencia = "botaoBuscaVigencia"
            .idExportaNaturezaEntidade = "idExportaNaturezaEntidade"
        End With

        ' Uses the same option and check names as PPANaturezaReceitaGrupos, including
        ' "OptDescricao" and "descricaCodigo", so screens that compare against these names see
        ' identical strings. Only the members listed here are set.
        With PPANaturezaDespesaGrupos
            .cdNaturezaDespesaGrupo = "cdNaturezaDespesaGrupo"
            .idNaturezaDespesaVigencia = "idNaturezaDespesaVigencia"
            .idGrupoAssunto = "idGrupoAssunto"
            .dtAlteracao = "dtAlteracao"
            .idSituacao = "idSituacao"
            .chkSomenteVinculados = "chkSomenteVinculados"
            .optCodigo = "optCodigo"
            .optDescricao = "OptDescricao"
            .descricaoCodigo = "descricaCodigo"
        End With

        'Plano de Contas

        With PPAPlanoConta
            ' Mixes names with id, cd and dt prefixes and names with lbl prefixes in one
            ' structure. The lbl members hold strings distinct from their id counterparts, for
            ' example lblTipoConta versus idTipoConta.
            .idPlanoConta = "idPlanoConta"
            .cdContaContabil = "cdContaContabil"
            .cdNivelContabil = "cdNivelContabil"
            .cdGrupoContabil = "cdGrupoContabil"
            .idPlanoContaPai = "idPlanoContaPai"
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .idPlanoContaNivel = "idPlanoContaNivel"
            .dtAlteracao = "dtAlteracao"
            .dtVigencia = "dtVigencia"
            .idTipoConta = "idTipoConta"
            .lblTipoConta = "lblTipoConta"
            .idTipoContaTC = "idTipoContaTC"
            .lblTipoContaTC = "lblTipoContaTC"
            .cdUGVinculada = "cdUGVinculada"
            .cdGrupoUG = "cdGrupoUG"
            ' The value "idSistemaConta " ends with a space. PPAPlanoContaOcorrencia stores the
            ' same member without it, so an exact string comparison between the two does not match
            ' unless one is trimmed.
            .idSistemaConta = "idSistemaConta "
            .lblContaVinculada = "lblContaVinculada"
            .idOrigemDestino = "idOrigemDestino"
            .cdElencoPadraoTC = "cdElencoPadraoTC"
            .cdOrgao = "cdOrgao"
            .idFundo = "idFundo"
            ' lblIdFundo gets "lblFundo" here, but PPAPlanoContaOcorrencia gives it "lblIdFundo".
            ' The two structures return different strings for the same member name.
            .lblIdFundo = "lblFundo"
            .idOrigemConta = "idOrigemConta"
            .idContaDeposito = "idContaDeposito"
            .cdFonteRecurso = "cdFonteRecurso"
            ' The value uses an upper-case T ("idSubTipoLancamento"), unlike the member name.
            ' PPAPlanoContaOcorrencia stores the same spelling.
            .idSubtipoLancamento = "idSubTipoLancamento"
        End With

        ' Largest block. Some members are assigned twice with the same string: cboContaRedutora
        ' and the four lblContaCorrente/lblDsContaCorrente TCE and MSC labels. The later line
        ' decides the final value, so an edit has to change both places or be overwritten by the
        ' second.
        With PPAPlanoContaOcorrencia
            .cdContaContabil = "cdContaContabil"
            .cdUnidadeGestora = "cdUnidadeGestora"
            .idPlanoContaOcorrencia = "idPlanoContaOcorrencia"
            .idPlanoConta = "idPlanoConta" 'Recebe o idPlanoContaVigencia, para poder obrigar a conta a estar no packcage
            .idSituacao = "idSituacao"
            .dsConta = "dsConta"
            .dsFuncao = "dsFuncao"
            .cdGrupoContabil = "cdGrupoContabil"
            .idSistemaConta = "idSistemaConta"
            .idSubSistemaConta = "idSubSistemaConta"
            .lblSubSistemaConta = "lblSubSistemaConta"
            .cboContaRedutora = "cboContaRedutora"

            .idNaturezaConta = "idNaturezaConta"
            .idNaturezaSaldo = "idNaturezaSaldo"
            .idInversaoSaldo = "idInversaoSaldo"
            .idInversaoSaldoCorrente = "idInversaoSaldoCorrente"
            .flagiIdInversaoSaldoCorrente = "flagiIdInversaoSaldoCorrente"
            .idEventoPadrao = "idEventoPadrao"
            .idContaRetificadora = "idContaRetificadora"
            .idContaTransito = "idContaTransito"
            .idContaDeposito = "idContaDeposito"
            .cdUGVinculada = "cdUGVinculada"

            .cdNivelContabil = "cdNivelContabil"
            .cdGrupoUG = "cdGrupoUG"
            .cdFonteRecurso = "cdFonteRecurso"
            .cdAplicacao = "cdAplicacao"
            .idTipoContaTC = "idTipoContaTC"
            .cdElencoPadraoTC = "cdElencoPadraoTC"
            .idOrigemConta = "idOrigemConta"
            .lblOrigemConta = "lblOrigemConta"
            ' tipoContaBancariaTCE stores "idTipoContaBancariaTCE", gaining an id prefix that the
            ' member lacks.
            .tipoContaBancariaTCE = "idTipoContaBancariaTCE"
            .dtAlteracao = "dtAlteracao"
            .dtVigencia = "dtVigencia"
            .guiaPadrao = "guiaPadrao"
            .guiaDados = "guiaDados"
            .cdOrgao = "cdOrgao"
            .idTipoConta = "idTipoConta"
            .idUtilizaFuncionamento = "idUtilizaFuncionamento"
            .cmdBuscaVigencia = "cmdBuscaVigencia"
            .idIndicadorSuperavit = "idIndicadorSuperavit"
            .lblIndicadorSuperavit = "lblIndicadorSuperavit"

            .cdBanco = "cdBanco"
            .cdAgencia = "cdAgencia"
            .dgAgencia = "dgAgencia"
            .cdAgenciaTC = "cdAgenciaTC"
            .cdContaCorrenteTC = "cdContaCorrenteTC"
            .idContaCorrente = "idContaCorrente"
            .cdContaCorrente = "cdContaCorrente"
            .dgContaCorrente = "dgContaCorrente"
            .contaVinculada = "contaVinculada"
            .tipoVinculo = "tipoVinculo"
            .lblTipoVinculo = "lblTipoVinculo"
            .formularioCheque = "formularioCheque"
            ' The values "sequenciaCheque " and "lblSequenciaCheque " each end with a space. That
            ' space is part of the string callers receive and must be matched exactly.
            .sequenciaCheque = "sequenciaCheque "
            .lblSequenciaCheque = "lblSequenciaCheque "
            .proximoCheque = "proximoCheque"
            .nroConvenio = "nroConvenio"
            .dtAberturaContaBancaria = "dtAberturaContaBancaria"
            .contaConvenio = "contaConvenio"
            .cdOrigemDestino = "cdOrigemDestino"
            ' These four label names are assigned again further down with identical strings. The
            ' later assignments are the ones that stand after the Sub finishes.
            .lblDsContaCorrenteTCE = "lblDsContaCorrenteTCE"
            .lblContaCorrenteTCE = "lblContaCorrenteTCE"
            .lblDsContaCorrenteMSC = "lblDsContaCorrenteMSC"
            .lblContaCorrenteMSC = "lblContaCorrenteMSC"

            .idSubtipoLancamento = "idSubTipoLancamento"

            .cdEncerramento = "cdEncerramento"
            .lblContaVinculada = "lblContaVinculada"
            .tipoContaCorrente = "tipoContaCorrente"
            .lblTipoContaCorrente = "lblTipoContaCorrente"
            .lblIdFundo = "lblIdFundo"
            .idFundo = "idFundo"
            .lblVariacaoSaldo = "lblVariacaoSaldo"
            .idVariacaoSaldo = "idVariacaoSaldo"
            .idTipoMovimentacao = "idTipoMovimentacao"
            .lblTipoMovimentacao = "lblTipoMovimentacao"
            .idFrequenciaMovimentacao = "idFrequenciaMovimentacao"
            .lblFrequenciaMovimentacao = "lblFrequenciaMovimentacao"

            .lblTipoContaTCE = "lblTipoContaTCE"

            .lblTipoConta = "lblTipoConta"
            .dsLegislacao = "dsLegislacao"
            .cdContaPassivoFinanceiro = "cdContaPassivoFinanceiro"

            .lblContaCorrenteTCE = "lblContaCorrenteTCE"
            .lblDsContaCorrenteTCE = "lblDsContaCorrenteTCE"
            .lblContaCorrenteMSC = "lblContaCorrenteMSC"
            .lblDsContaCorrenteMSC = "lblDsContaCorrenteMSC"
            .fraAudesp = "fraAudesp"

            .buttonBarConta = "buttonBarConta"
            .trgFuncionamento = "trgFuncionamento"
            .trgFuncionamentoExc = "trgFuncionamentoExc"
            .fraTiposConta = "fraTiposConta"
            .fraContaContabil = "fraContaContabil"
            .trvPrincipal = "trvPrincipal"
            .lblSituacao = "lblSituacao"
            .fraDefinicao = "fraDefinicao"
            .fraFonteRecurso = "fraFonteRecurso"
            .fraOutrosDados = "fraOutrosDados"
            .fraFuncionamento = "fraFuncionamento"
            .fraContaCorrente = "fraContaCorrente"
            .fraDadosTce = "fraDadosTce"
            .fraGrupoAssunto = "fraGrupoAssunto"
            .trgGrupoAssunto = "trgGrupoAssunto"
            .cdContaReduzida = "cdContaReduzida"
            .ContaReduzidaOrigem = "ContaReduzidaOrigem"
            .cboContaRedutora = "cboContaRedutora"

            .fraDadosBancariosES = "fraDadosBancariosES"
            ' From here some values are upper-case with underscores and no longer follow the
            ' member name. For example, tipoAplicacaoFinanceiraTCE yields
            ' "ID_TIPO_APLICACAO_FINANCEIRA". Code must take the string from the member rather
            ' than derive it from the member's name.
            .tipoAplicacaoFinanceiraTCE = "ID_TIPO_APLICACAO_FINANCEIRA"
            .FundoInvestimentoTCE = "ID_FUNDO_INVESTIMENTO"
            .lvwFonteRecurso = "lvwFonteRecurso"

            .ComplementoBancario = "ID_TIPO_COMPLEMENTO_BANCARIO"
            .ProdutoFinanceiro = "ID_PRODUTO_FINANCEIRO"
        End With

        ' Holds only four id names, all present in PPAPlanoConta with identical strings. Either
        ' structure gives the same value for those four members.
        With PPAHierarquiaPlanoConta
            .idPlanoConta = "idPlanoConta"
            .idPlanoContaPai = "idPlanoContaPai"
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .idPlanoContaNivel = "idPlanoContaNivel"
        End With

        ' Adds idPlanoContaNivelPai, which no other block assigns. The other two names match the
        ' PPAPlanoContaNivel strings.
        With PPAHierarquiaPlanoContaNivel
            .idPlanoContaNivel = "idPlanoContaNivel"
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .idPlanoContaNivelPai = "idPlanoContaNivelPai"
        End With

        With PPAPlanoContaNivel
            .idPlanoContaNivel = "idPlanoContaNivel"
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .NrNivel = "nrNivel"
            .dsNivel = "dsNivel"
            .tipoMascara = "tipoMascara"
            .tamanhoMascara = "tamanhoMascara"
            ' ehMascaraLegal is assigned only in this level block. The two natureza level blocks
            ' do not set it.
            .ehMascaraLegal = "ehMascaraLegal"
            .dsMascaraNivel = "dsMascaraNivel"
            .mascaraAteNivel = "mascaraAteNivel"
        End With

        With PPAPlanoContaVigencia
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .dsPlanoContaVigencia = "dsPlanoContaVigencia"
            .DtReferencia = "dtReferencia"
            .cdUnidadeGestora = "cdUnidadeGestora"
            .botaoBuscaVigencia = "botaoBuscaVigencia"
            .dsMascaraNivel = "dsMascaraNivel"
        End With

        ' Besides the option names shared with the natureza group blocks ("OptDescricao",
        ' "descricaCodigo"), this block adds four check names and uses the member
        ' cmdBuscaVigencias. The natureza vigência blocks expose botaoBuscaVigencia instead.
        With PPAPlanoContaGrupos
            .cdPlanoContaGrupos = "cdPlanoContaGrupos"
            .idPlanoContaVigencia = "idPlanoContaVigencia"
            .idGrupoAssunto = "idGrupoAssunto"
            .chkSomenteVinculados = "chkSomenteVinculados"
            .chkTodasAnaliticas = "chkTodasAnaliticas"
            .chkTodasSinteticas = "chkTodasSinteticas"
            .chkPadrao = "chkPadrao"
            .chkReplicarFilhas = "chkReplicarFilhas"
            .optCodigo = "optCodigo"
            .optDescricao = "OptDescricao"
            .descricaoCodigo = "descricaCodigo"
            .dtAlteracao = "dtAlteracao"
            .idSituacao = "idSituacao"
            .lblSituacao = "lblSituacao"
            .cmdBuscaVigencias = "cmdBuscaVigencias"
        End With

        ' Every value here equals its member name except Id, which stores the lower-case "id".
        With ParametrosPL
            .dtVigencia = "dtVigencia"
            .IdUsaDepartamento = "IdUsaDepartamento"
            .dsDepartamento = "dsDepartamento"
            .dsDeptoReduzido = "dsDeptoReduzido"
            .nrMascaraUnidade = "nrMascaraUnidade"
            .nrMascaraDepartamento = "nrMascaraDepartamento"
            .idUsaDestinacaoRecurso = "idUsaDestinacaoRecurso"
            .Id = "id"
            .dsMascaraFR = "dsMascaraFR"
            .dsMascaraDFFixo = "dsMascaraDFFixo"
            .dsMascaraDFVariavel = "dsMascaraDFVariavel"
        End With
        ' Every member here receives a string equal to its own name. cdFonteRecurso gives the same
        ' value as the cdFonteRecurso members of PPAPlanoConta, PPAPlanoContaOcorrencia and
        ' TabReceita.
        With PPAFonteRecurso
            .cdFonteRecurso = "cdFonteRecurso"
            .dsFonteRecurso = "dsFonteRecurso"
            .idTipoVinculo = "idTipoVinculo"
            .dsFinalidade = "dsFinalidade"
            .cdFonteRecursoTC = "cdFonteRecursoTC"
            .cdConvenio = "cdConvenio"
            .idSituacao = "idSituacao"
            .dtVigencia = "dtVigencia"
            .dtAnoCriacao = "dtAnoCriacao"
            .dtMesCriacao = "dtMesCriacao"
            .cdIdentificadorUso = "cdIdentificadorUso"
            .cdGrupoDestRecurso = "cdGrupoDestRecurso"
            .cdEspecifDestRecurso = "cdEspecifDestRecurso"
        End With
        With PPACodigoAplicacao
            .cdAplicacao = "cdAplicacao"
            ' cdDetalhamento is given "cdAplicacao", the same string as cdAplicacao. Both members
            ' therefore resolve to one name, but they remain separate, so reassigning one does not
            ' change the other.
            .cdDetalhamento = "cdAplicacao"
            .dtAnoExercicio = "dtAnoExercicio"
            .idAplicacao = "idAplicacao"
            .nmAplicacao = "nmAplicacao"
            .idVariavel = "idVariavel"
            .idOperacao = "idOperacao"
            .cdDetalhamentoTC = "cdDetalhamentoTC"
            .cdGrupoUnidadeGestora = "cdGrupoUnidadeGestora"
            .idCodigoAplicacao = "idCodigoAplicacao"
            .idSituacao = "idSituacao"
        End With
        ' Shares the strings cdElencoPadraoTC, cdFonteRecurso and cdAplicacao with
        ' PPAPlanoContaOcorrencia, so code reading either structure gets identical names for these
        ' members.
        With TabReceita

            .cdUnidadeGestora = "cdUnidadeGestora"
            .cdReceita = "cdReceita"
            ' Eight numbered members, from cdCategoriaNivel1 to cdCategoriaNivel8. Each string
            ' ends with the same digit as its member, so the mapping stays one to one across all
            ' eight.
            .cdCategoriaNivel1 = "cdCategoriaNivel1"
            .cdCategoriaNivel2 = "cdCategoriaNivel2"
            .cdCategoriaNivel3 = "cdCategoriaNivel3"
            .cdCategoriaNivel4 = "cdCategoriaNivel4"
            .cdCategoriaNivel5 = "cdCategoriaNivel5"
            .cdCategoriaNivel6 = "cdCategoriaNivel6"
            .cdCategoriaNivel7 = "cdCategoriaNivel7"
            .cdCategoriaNivel8 = "cdCategoriaNivel8"
            .idDividaAtiva = "idDividaAtiva"
            ' The four pc members carry names for the second to fifth exercício, so no pc member
            ' is assigned for the first.
            .pcSegExercicio = "pcSegExercicio"
            .pcTerExercicio = "pcTerExercicio"
            .pcQuaExercicio = "pcQuaExercicio"
            .pcQuiExercicio = "pcQuiExercicio"
            .idRendaLocal = "idRendaLocal"
            .idOrigemTributaria = "idOrigemTributaria"
            .cdElencoPadraoTC = "cdElencoPadraoTC"
            .idContaRedutora = "idContaRedutora"
            .cdFonteRecurso = "cdFonteRecurso"
            .cdAplicacao = "cdAplicacao"
            .idVinculoContrato = "idVinculoContrato"
            .idNaturezaReceita = "idNaturezaReceita"
        End With

    End Sub

End Module
