' Declares the contract for an object that first receives an exercise year and a field alias
' through Inicializar, and then exposes a long list of read-only String properties. Each property
' name begins with ObterSQLFiltro followed by a revenue category. No property accepts arguments,
' so the year and the alias can reach an implementation only through Inicializar. A caller is
' therefore expected to call Inicializar before reading any property, but the interface itself
' cannot enforce that order. Callers choose the string they need by member name alone.
Imports System
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary

''' <summary>
''' Every implementing class must supply each member declared below. Adding, removing or renaming a
''' member breaks every implementer until it is updated. Interface members are implicitly public, so
''' any holder of the interface can read every string.
''' </summary>
Public Interface INaturezaReceitaRegraDAO
    ''' <summary>
    ''' This is the only member that takes input. Any property value that depends on the Integer
    ''' year or on the alias can get it only from here, because the properties take no arguments.
    ''' Calling it again is the only way the contract offers to switch to another year or alias.
    ''' </summary>
    Sub Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String)
    ''' <summary>
    ''' This is the first of several remuneração and depósito members.
    ''' ObterSQLFiltroReceitaRemuneracaoDepositoBancario, ObterSQLFiltroReceitaRemDepositoBancario
    ''' and ObterSQLFiltroReceitaDepositoBancario further down are distinct members, and an
    ''' implementation must fill each one separately.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU() As String
    ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana() As String
    ''' <summary>
    ''' The members ending in Todas (IPTU here, and later ITBI, ISS, ISQN and IPTR) are independent
    ''' properties. Nothing in the contract ties a Todas string to its narrower siblings, so
    ''' changing one leaves the others as they were.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String
    ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI() As String
    ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() As String
    ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS() As String
    ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS() As String
    ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza() As String
    ''' <summary>
    ''' This is a separate member from the plain ISS property just above it. An implementation
    ''' returns two independent strings for them, and callers pick one by name.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte() As String
    ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto() As String
    ''' <summary>
    ''' ISSTodas sits after the imposto and dívida ativa members rather than beside the other ISS
    ''' members. Order inside an interface has no effect on implementers or callers.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaISSTodas() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN() As String
    ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN() As String
    ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferencia() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental() As String
    ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String
    ''' <summary>
    ''' TransferenciaRecursoFUNDEB and TransferenciaRecursoComplementacaoFUNDEB are separate from
    ''' the TransferenciaFUNDEB and TransferenciaComplementacaoUniaoFUNDEB members at the top of the
    ''' list. Merging or renaming any of them requires changes in every implementer and every
    ''' caller.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB() As String
    ReadOnly Property ObterSQLFiltroReceitaOutraReceita() As String
    'parte 2
    ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario() As String
    ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado() As String
    ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao() As String
    ''' <summary>
    ''' There are three FPM members: this one, ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas just
    ''' below, and ObterSQLFiltroReceitaCotaParteFPMPorcento further down. Each has its own
    ''' implementation and is chosen by exact name.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA() As String
    ''' <summary>
    ''' This is distinct from ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
    ''' declared earlier. The two names differ only in wording, so a caller must reference the exact
    ''' one it needs.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado() As String
    ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital() As String
    ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas() As String
    ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente() As String
    ''' <summary>
    ''' This is a separate member from ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte declared
    ''' earlier. Editing one implementation does not change the other.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaIRRF() As String
    ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN() As String
    ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo() As String
    ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora() As String
    ''' <summary>
    ''' This name and ObterSQLFiltroReceitaReceitaDividaAtivaTributaria further down differ only by
    ''' a repeated Receita. They are two members, each implemented on its own.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria() As String
    ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE() As String
    ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM() As String
    ''' <summary>
    ''' Compensacao, Excedente and the unqualified CotaParteRoyalties are three separate properties.
    ''' The contract does not state whether the unqualified one covers the other two.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP() As String
    ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira() As String
    ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario() As String
    ''' <summary>
    ''' This begins a run of SUS members: repasse fundo a fundo and convênios with the SUS, with the
    ''' Estado, with a Município, and with a consórcio. Each is a separate read-only string.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS() As String
    ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS() As String
    ReadOnly Property ObterSQLFiltroReceitaServicoSaude() As String
    ReadOnly Property ObterSQLFiltroReceitaDepositoBancario() As String
    ''' <summary>
    ''' DepBancEducacaoMenosFundeb and DepBancFundeb are separate properties. The contract expresses
    ''' no arithmetic between them, so any relationship lives inside each implementation.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb() As String
    ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE() As String
    ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora() As String
    ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria() As String
    ReadOnly Property ObterSQLFiltroReceitaImposto() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda() As String
    ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao() As String
    ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao() As String
    ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas() As String
    ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado() As String
    ''' <summary>
    ''' The three Principal members mirror ObterSQLFiltroReceitaMultaJuroMoraTributo,
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo and
    ''' ObterSQLFiltroReceitaDividaAtivaTributaria. Each pair is declared independently.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal() As String
    ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal() As String
    ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal() As String
    ReadOnly Property ObterSQLFiltroReceitaTributaria() As String
    ''' <summary>
    ''' From here on, many members come in pairs whose second name ends in Intra. The pairing exists
    ''' by name only, so an implementer can change one half without the other and the code still
    ''' compiles.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaTributariaIntra() As String
    ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica() As String
    ReadOnly Property ObterSQLFiltroReceitasJurosMultas() As String
    ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra() As String
    ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis() As String
    ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra() As String
    ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao() As String
    ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho() As String
    ''' <summary>
    ''' This differs from ObterSQLFiltroReceitaParticipacaoReceitaEstado only by the missing leading
    ''' Receita. They are two distinct members, so callers must use the exact name they mean.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado() As String
    ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal() As String
    ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza() As String
    ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal() As String
    ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro() As String
    ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil() As String
    ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar() As String
    ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil() As String
    ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil() As String
    ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil() As String
    ReadOnly Property ObterSQLFiltroReceitaServico() As String
    ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBens() As String
    ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra() As String
    ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra() As String
    ReadOnly Property ObterSQLFiltroReceitaServicoIntra() As String
    ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBensIntra() As String
    ReadOnly Property ObterSQLFiltroConfins() As String
    ReadOnly Property ObterSQLFiltroConfinsIntra() As String
    ReadOnly Property ObterSQLFiltroReceitaDiversa() As String
    ''' <summary>
    ''' The Anexo18 members also pair each base name with an Intra variant, and every half is
    ''' implemented separately.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroRemDispAnexo18() As String
    ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18() As String
    ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroTransUniaoAnexo18() As String
    ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroTransEstadoAnexo18() As String
    ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18() As String
    ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18() As String
    ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18() As String
    ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18() As String
    ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18() As String
    ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra() As String
    ReadOnly Property ObterSQLFiltroCapitalSocialanexo18() As String
    ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra() As String
    ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18() As String
    ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra() As String
    ''' <summary>
    ''' These four members form a two-by-two grid of operação de crédito names: Mobiliaria or
    ''' Contratual, each with Interno or Externo. Each combination is its own property.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno() As String
    ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno() As String
    ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno() As String
    ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno() As String
    ReadOnly Property ObterSQLFiltroReceitaPatrimonial() As String
    ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra() As String
    ReadOnly Property ObterSQLFiltroReceitaImobiliaria() As String
    ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra() As String
    ''' <summary>
    ''' This is the last member. ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras stands apart
    ''' from the remuneração and depósito members above.
    ''' </summary>
    ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras() As String

End Interface
