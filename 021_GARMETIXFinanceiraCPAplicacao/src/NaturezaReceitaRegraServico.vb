''' <summary>
''' Builds SQL text that selects revenue natures by category. Every string comes from the
''' Dados.NaturezaReceitaRegraDAO held in glfNaturezaReceitaRegraDAO. Most properties join the DAO's
''' base query with " AND " to one or more of its filter fragments. The ObterSQLFiltro properties
''' instead return a fragment unchanged for the caller to combine. Inicializar must run first: the
''' empty constructor leaves the DAO field Nothing, so any property read before then throws a
''' NullReferenceException. Nothing is cached, so every Get rebuilds its text from the DAO, and only
''' ObterSQLBaseAnexo01RREO reads the stored exercise year.
''' </summary>
Public Class NaturezaReceitaRegraServico

	''' <summary>
	''' Single source of every SQL piece this class returns. It is set only by Inicializar, and a
	''' repeated Inicializar replaces it with a fresh instance.
	''' </summary>
	Private glfNaturezaReceitaRegraDAO As Dados.NaturezaReceitaRegraDAO
	''' <summary>
	''' Exercise year kept here so ObterSQLBaseAnexo01RREO can compare it with 2019. It is the
	''' Integer default 0 until Inicializar runs, which means that comparison is false before setup.
	''' </summary>
	Private glfExercicio As Integer

	''' <summary>
	''' Constructs an object that is not yet usable; setup happens in the separate Inicializar call,
	''' which must come before any property is read.
	''' </summary>
	Public Sub New()

	End Sub

	''' <summary>
	''' Prepares the instance for one exercise. The year is both stored and forwarded, while the
	''' validity date, PPA base prefix and table alias go only to the DAO, which decides how they
	''' shape the base query and filters. Calling it again discards the old DAO, so text built
	''' afterwards reflects only the newest arguments.
	''' </summary>
	Public Sub Inicializar(parExercicio As Integer, parvigencia As Date, parPrefixoBasePPA As String,
						parAliasTabelaPPANaturezaReceita As String)
		glfExercicio = parExercicio
		' The field is assigned before the DAO's own Inicializar runs, so if that call throws, the
		' field still holds the new, partly prepared instance.
		glfNaturezaReceitaRegraDAO = New Dados.NaturezaReceitaRegraDAO()
		glfNaturezaReceitaRegraDAO.Inicializar(parExercicio, parvigencia,
			parPrefixoBasePPA, parAliasTabelaPPANaturezaReceita)
	End Sub

	''' <summary>
	''' Base query with no category filter. Every ObterSQLBase property starts from this same text,
	''' so a change to the DAO's base affects all of them at once.
	''' </summary>
	Public ReadOnly Property ObterSQLBase As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase
		End Get
	End Property

	''' <summary>
	''' Appends ObterSQLFiltroReceitaValorMobiliario after " AND " with no parentheses of its own,
	''' so the fragment combines with the base exactly as the DAO wrote it. With no As clause the
	''' property is typed Object, though the value built is the concatenated string.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaValorMobiliariario
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliario
		End Get
	End Property

	''' <summary>
	''' Same unwrapped pattern: base + " AND " + one DAO fragment. The base must end where another
	''' condition may follow, because " AND " is appended directly.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaValorMobiliarioRemuneracaoDeposito As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
		End Get
	End Property

	''' <summary>
	''' Uses the FUNDEB fragment alone; ObterSQLBaseReceitaTransferenciaRecursoFUNDEB draws on two
	''' different DAO members instead.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFUNDEB As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
		End Get
	End Property

	''' <summary>
	''' The complementation fragment alone, unwrapped; it is not combined here with the transfer
	''' fragment above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaComplementacaoUniaoFUNDEB As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
		End Get
	End Property

	''' <summary>
	''' First of four IPTU pieces (this one, the two below and
	''' ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana); ObterSQLBaseIPTU joins the
	''' same four DAO fragments with OR.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraIPTU As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
		End Get
	End Property

	''' <summary>
	''' The same fragment is one of the five alternatives in
	''' ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaIPTU As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
		End Get
	End Property

	''' <summary>
	''' The same fragment is one of the five alternatives in ObterSQLBaseReceitaDividaAtivaTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaIPTU As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
		End Get
	End Property

	''' <summary>
	''' Principal IPTU fragment, also the first alternative of ObterSQLBaseIPTU.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
		End Get
	End Property

	''' <summary>
	''' The ITBI fragment here and the two below are also used by
	''' ObterSQLBaseImpostoTransmissaoBemImovel.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraITBI As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas and
	''' ObterSQLBaseImpostoTransmissaoBemImovel.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaITBI As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaDividaAtivaTodas and
	''' ObterSQLBaseImpostoTransmissaoBemImovel.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaITBI As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
		End Get
	End Property

	''' <summary>
	''' Uses a different principal fragment from ObterSQLBaseImpostoTransmissaoBemImovel, which
	''' reads ObterSQLFiltroReceitaImpostoTransmissaoInterVivos; the two can therefore match
	''' different rows.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreTransmissaoInterVivosBensImoveisDireitosReaisImoveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreTransmissaoInterVivosBensImoveisDireitosReaisImoveis
		End Get
	End Property

	''' <summary>
	''' The ISS fragment here and the two below are the last three alternatives of
	''' ObterSQLBaseImpostoServicoQualquerNatureza.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraISS As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISS As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaDividaAtivaTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaISS As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
		End Get
	End Property

	''' <summary>
	''' Uses ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza, not the Principal fragment
	''' that ObterSQLBaseImpostoServicoQualquerNatureza reads, and not the SemAdicional fragment of
	''' the property near the end of the class.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreServicosQualquerNatureza As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza;
	''' ObterSQLBaseReceitaImpostoRendaProventoQualquerNatureza reads a differently named DAO member
	''' and wraps it in parentheses.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreRendaProventosQualquerNatureza As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
		End Get
	End Property

	''' <summary>
	''' ISQN counterpart, also an alternative in ObterSQLBaseReceitaMultaJuroMoraTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraISQN As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
		End Get
	End Property

	''' <summary>
	''' This fragment, not ObterSQLFiltroReceitaReceitaDividaAtivaISQN, is what
	''' ObterSQLBaseReceitaDividaAtivaTodas uses for its ISQN alternative.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaMultaJuroMoraISQN As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISQN As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
		End Get
	End Property

	''' <summary>
	''' Principal fragment alone; the two properties below add the multa/juro variants as separate
	''' queries rather than ORing them in.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobrePropriedadeTerritorialRural As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
		End Get
	End Property

	''' <summary>
	''' Also an alternative in ObterSQLBaseReceitaMultaJuroMoraTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural
		End Get
	End Property

	''' <summary>
	''' Also used by ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas and
	''' ObterSQLBaseImpostoIPTRMunicipio.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural
		End Get
	End Property

	''' <summary>
	''' ORs five Todas fragments inside one pair of parentheses. The parentheses keep the whole
	''' alternative set under the base's AND: for a base ending in condition C and fragments A and
	''' B, C AND (A OR B) keeps only C rows, whereas C AND A OR B would be read as (C AND A) OR B
	''' and also return B rows outside C.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIPTUISSISQNITBIIPTRTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas + " OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas + " OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas + ")"
		End Get
	End Property

	''' <summary>
	''' Single fragment appended without parentheses.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferencia As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia()
		End Get
	End Property

	''' <summary>
	''' Same unwrapped pattern with the intergovernmental transfer fragment.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaIntergovernamental As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental()
		End Get
	End Property


	''' <summary>
	''' Two alternatives inside parentheses, so a row matches if either fragment holds while the
	''' base still applies.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaRecursoFUNDEB() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB() + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB() +
				")"
		End Get
	End Property

	''' <summary>
	''' ORs ObterSQLFiltroReceitaOutraReceita with ObterSQLFiltroReceitaReceitaValorMobiliario, a
	''' different DAO member from the one ObterSQLBaseReceitaValorMobiliariario uses.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaReceitaValorMobiliario() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario +
				")"
		End Get
	End Property
	''' <summary>
	''' The property name says IntraGovernamentalConvenio while the DAO member it reads is
	''' IntraGovernoEstado; the DAO member is what decides the rows.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioEstado As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado

		End Get
	End Property

	''' <summary>
	''' Uniao counterpart of the property above, also unwrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioUniao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao

		End Get
	End Property


	''' <summary>
	''' ORs the Uniao and Estado fragments of the two properties above inside parentheses; their
	''' order has no effect on the rows, since OR is symmetric.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernoConvenioEstadoUniao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND ( " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao + " OR " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado + " ) "

		End Get
	End Property

	''' <summary>
	''' Six cota-parte alternatives. ObterSQLBaseReceitaCotaParteTodas has the same six plus
	''' ObterSQLFiltroReceitaCotaParteFPMPorcento, so the two can return different totals.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParte As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA + ")"
		End Get

	End Property

	''' <summary>
	''' FPM fragment alone, wrapped in parentheses so any OR inside it stays bound to the base.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteFPM As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM + ")"
		End Get

	End Property


	''' <summary>
	''' Wrapped form of the fragment that the next property returns raw.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoRendaProventoQualquerNatureza As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza + ")"
		End Get

	End Property

	''' <summary>
	''' Raw fragment for callers that assemble their own WHERE clause; it carries no leading AND and
	''' no parentheses.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String
		Get
			Return Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
		End Get
	End Property

	''' <summary>
	''' Three alternatives: CorrenteCapital plus both intra-budget fragments. It has no As clause,
	''' so its type is Object.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCorrenteCapitalReceitaCorrenteCapitalIntraOrcamentaria
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteCapital() + " OR " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria() + " OR " +
			Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCapitalIntraOrcamentaria() + ") "
		End Get

	End Property

	''' <summary>
	''' Raw pass-through with no As clause, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
		End Get
	End Property


	''' <summary>
	''' CorrenteCapital alone in parentheses; the property above adds both intra fragments to it.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCorrenteCapital
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteCapital() +
				") "
		End Get

	End Property

	''' <summary>
	''' Union transfer fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaUniao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao + ")"
		End Get

	End Property

	''' <summary>
	''' State counterpart of the property above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaEstado As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado + ")"
		End Get

	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaImpostos (plural), a different DAO member from the
	''' ObterSQLFiltroReceitaImposto used by ObterSQLBaseReceitaImposto.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostos
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostos() +
				") "
		End Get

	End Property

	''' <summary>
	''' Wrapped form of the fragment that the next property returns raw.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaCorrente
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrente +
				") "
		End Get

	End Property

	''' <summary>
	''' Raw fragment with no As clause, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroTransferenciaCorrente
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrente()
		End Get

	End Property

	''' <summary>
	''' Capital-side "outras receitas" fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaOutrasReceitasCapital As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital() +
				") "
		End Get
	End Property

	''' <summary>
	''' "Apenas" fragment, also one of the five alternatives of
	''' ObterSQLBaseReceitaArrecadacaoMunicipal.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaApenasOutrasReceitas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas +
				") "
		End Get
	End Property

	''' <summary>
	''' Current-side counterpart of the capital property above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaOutrasReceitasCorrente As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente +
				") "
		End Get
	End Property


	''' <summary>
	''' IPTR Todas alone; ObterSQLBaseReceitaIPTRTodasDividaAtiva adds the dívida ativa fragment to
	''' it.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIPTRTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas +
				") "
		End Get
	End Property

	''' <summary>
	''' IPTU Todas alone; it also appears as an alternative in
	''' ObterSQLBaseReceitaIPTUISSISQNITBIIPTRTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIPTUTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas +
				") "
		End Get
	End Property

	''' <summary>
	''' ITBI Todas alone, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaITBITodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas +
				") "
		End Get
	End Property

	''' <summary>
	''' ISS Todas alone, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaISSTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas +
				") "
		End Get
	End Property

	''' <summary>
	''' IRRF fragment, wrapped; ObterSQLFiltroReceitaIRRF returns the same fragment raw.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIRRF As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF +
				") "
		End Get
	End Property

	''' <summary>
	''' Dívida ativa IPTR fragment, reused by ObterSQLBaseReceitaDividaAtivaTodas and
	''' ObterSQLBaseImpostoIPTRMunicipio.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaIPTR As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR +
				") "
		End Get
	End Property

	''' <summary>
	''' FPMPorcento fragment alone; only ObterSQLBaseReceitaCotaParteTodas also includes it.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteFPMPorcento As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento +
				") "
		End Get
	End Property

	''' <summary>
	''' ORs the two IPTR fragments of the properties above into one wrapped group.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIPTRTodasDividaAtiva As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR +
				") "
		End Get
	End Property

	''' <summary>
	''' Seven alternatives, one more than ObterSQLBaseReceitaCotaParte:
	''' ObterSQLFiltroReceitaCotaParteFPMPorcento sits between the IPTR and IPVA fragments.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA +
				")"
		End Get
	End Property

	''' <summary>
	''' Tributo-level multa/juro fragment; ObterSQLBaseReceitaMultaJuroMoraTributoPrincipal reads a
	''' separate Principal member.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTributo As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo +
				") "
		End Get
	End Property

	''' <summary>
	''' Dívida ativa counterpart of the property above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributo As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo +
				") "
		End Get
	End Property

	''' <summary>
	''' "Demais" multa/juro fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDemaisMultaJuroMora As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora +
				") "
		End Get
	End Property


	''' <summary>
	''' Tributária dívida ativa; ObterSQLBaseReceitaDividaAtivaTributariaPrincipal reads a separate
	''' Principal member.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTributaria As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria +
				") "
		End Get
	End Property

	''' <summary>
	''' Non-tributária counterpart of the property above, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaNaoTributaria As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria +
				") "
		End Get
	End Property

	''' <summary>
	''' Single education-transfer fragment; this and the next four each wrap one DAO fragment and
	''' combine with no others.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaSalarioEducacao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao +
				") "
		End Get
	End Property
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPDDE As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE +
				") "
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPNAE As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE +
				") "
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPNATE As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE +
				") "
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFNDE As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE +
				") "
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaRemuneracaoDepositoBancario;
	''' ObterSQLBaseReceitaRemDepositoBancario reads a differently named DAO member.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaRemuneracaoDepositoBancario As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario +
				") "
		End Get
	End Property

	''' <summary>
	''' Estado convênio fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaConvenioEstado As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado +
				") "
		End Get
	End Property

	''' <summary>
	''' Município counterpart of the property above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaConvenioMunicipio As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio +
				") "
		End Get
	End Property

	''' <summary>
	''' Single cota-parte fragment; none of these royalties or compensation fragments appear in
	''' ObterSQLBaseReceitaCotaParte or ObterSQLBaseReceitaCotaParteTodas.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteCFRH As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH +
				") "
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaCotaParteCFEM As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM +
				") "
		End Get
	End Property

	''' <summary>
	''' The compensation and excedente fragments each have their own property;
	''' ObterSQLBaseReceitaCotaParteRoyalties reads a third DAO member rather than ORing these two.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyaltiesCompensacao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao +
				") "
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyaltiesExcedente As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente +
				") "
		End Get
	End Property

	''' <summary>
	''' Corrente OR CorrenteIntraOrcamentaria inside parentheses; the name is used as it stands. It
	''' has no As clause, so its type is Object.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCorrenteReceitaCorrenteItraOrcamentaria
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrente() + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria() + ")"
		End Get
	End Property

	''' <summary>
	''' Raw pass-through typed Object; callers add their own AND and parentheses.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCorrente
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrente
		End Get
	End Property
	''' <summary>
	''' Raw intra-budget fragment, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCorrenteIntraOrcamentaria
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria
		End Get
	End Property

	''' <summary>
	''' Royalties fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyalties As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties +
				") "
		End Get
	End Property

	''' <summary>
	''' FEP cota-parte fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaCotaParteFEP As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP +
				") "
		End Get
	End Property

	''' <summary>
	''' Outras transferências financeiras fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaOutrasTransferenciaFinanceira As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira +
				") "
		End Get
	End Property

	''' <summary>
	''' Transferência cota-parte financeira fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaCotaParteFinanceira As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira +
				") "
		End Get
	End Property

	''' <summary>
	''' The DAO member used here differs from the one in
	''' ObterSQLBaseReceitaRemuneracaoDepositoBancario.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaRemDepositoBancario As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario +
				") "
		End Get
	End Property

	''' <summary>
	''' Start of raw pass-throughs: each returns the DAO fragment unchanged, with no base, no AND
	''' and no parentheses, so a caller combining it with other conditions must add parentheses if
	''' the fragment contains OR.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaIRRF As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
		End Get
	End Property


	''' <summary>
	''' Same fragment as the first alternative of ObterSQLBaseReceitaMultaJuroMoraTodas; no As
	''' clause, so typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
		End Get
	End Property


	''' <summary>
	''' Raw tributo-level fragment, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
		End Get
	End Property


	''' <summary>
	''' Raw dívida ativa tributo fragment, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
		End Get
	End Property


	''' <summary>
	''' Raw "demais" fragment, typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
		End Get
	End Property


	''' <summary>
	''' Raw form of the fragment wrapped by ObterSQLBaseReceitaDividaAtivaTributaria.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
		End Get
	End Property

	''' <summary>
	''' Start of the SUS-related raw fragments; none has a wrapped ObterSQLBase counterpart in this
	''' class.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS()
		End Get
	End Property

	''' <summary>
	''' Raw health-service fragment, typed String.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaServicoSaude As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaDepositoBancario, yet another deposit-related DAO member distinct
	''' from the RemDepositoBancario and RemuneracaoDepositoBancario ones.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaDepositoBancario() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
		End Get
	End Property

	''' <summary>
	''' Raw FPM fragment, typed Object, used in several OR groups of this class.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
		End Get
	End Property

	''' <summary>
	''' Separate DAO member from the plain FPM fragment above; the name is used as it stands.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP()
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira()
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario()
		End Get
	End Property

	''' <summary>
	''' The two DepBanc fragments here and below are only exposed raw; no property in this class
	''' combines them.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
		End Get
	End Property

	''' <summary>
	''' Raw FPE fragment; ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica reads the same DAO
	''' member.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
		End Get
	End Property

	''' <summary>
	''' Raw forms of the two fragments behind ObterSQLBaseReceitaTransferenciaFUNDEB and its
	''' complementation counterpart.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaMultaJuroMora with no tax suffix, a DAO member not used by any OR
	''' group here.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
		End Get
	End Property

	''' <summary>
	''' Raw fragment that ObterSQLBaseReceitaImpostoTransmissaoInterVivos and
	''' ObterSQLBaseImpostoTransmissaoBemImovel both wrap.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
		End Get
	End Property

	''' <summary>
	''' Singular Imposto fragment, also the first alternative of
	''' ObterSQLBaseReceitaArrecadacaoMunicipal.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImposto() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto +
				") "
		End Get
	End Property

	''' <summary>
	''' Raw form of the fragment above.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaImposto() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto()
		End Get
	End Property

	''' <summary>
	''' Patrimônio/renda fragment, also in ObterSQLBaseReceitaArrecadacaoMunicipal.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoPatrimonioRenda() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda() +
				") "
		End Get
	End Property

	''' <summary>
	''' Produção/circulação fragment, also in ObterSQLBaseReceitaArrecadacaoMunicipal.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoProducaoCirculacao() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao() +
				") "
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas, whereas
	''' ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica reads
	''' ObterSQLFiltroReceitaParticipacaoReceitaUniao; the two are separate DAO members.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaParticipacaoReceitaUniao() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas +
				") "
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaParticipacaoReceitaEstado, distinct from the
	''' ObterSQLFiltroParticipacaoReceitaEstado used in
	''' ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaParticipacaoReceitaEstado() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado() +
				") "
		End Get
	End Property

	''' <summary>
	''' Principal variant of the tributo multa/juro query, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTributoPrincipal() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal() +
				") "
		End Get
	End Property

	''' <summary>
	''' Principal variant of the dívida ativa multa/juro query, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributoPrincipal() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal() +
				") "
		End Get
	End Property

	''' <summary>
	''' Principal variant of the dívida ativa tributária query, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTributariaPrincipal() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal() +
				") "
		End Get
	End Property

	''' <summary>
	''' Five alternatives in one group: Imposto, ImpostoPatrimonioRenda, ImpostoProducaoCirculacao,
	''' Transferencia and ApenasOutrasReceitas. A row matching several of them is still selected
	''' once, since the OR only filters rows. No As clause, so typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaArrecadacaoMunicipal
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto() +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda() +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao() +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia() +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas +
				")"
		End Get
	End Property

	''' <summary>
	''' Wrapped ICMS financial-transfer fragment; typed Object.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFinanceiraICMS
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS() +
				") "
		End Get
	End Property

	''' <summary>
	''' Tributária fragment alone; the intra counterpart below is a separate query, and no property
	''' ORs the two.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaTributaria As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria +
				")"
		End Get
	End Property

	Public ReadOnly Property ObterSQLBaseReceitaTributariaIntra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' One multa/juro fragment per tax (IPTU, ISQN, ITBI, ISS, IPTR), ORed inside one group.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural +
				")"
		End Get
	End Property

	''' <summary>
	''' Five dívida ativa alternatives. ISQN enters through
	''' ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN and IPTR through
	''' ObterSQLFiltroReceitaDividaAtivaIPTR, so matching this set means checking those members, not
	''' the same-named ones.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR +
				")"
		End Get
	End Property

	''' <summary>
	''' Five multa/juro dívida ativa alternatives, one per tax, in the same tax order as the two
	''' groups above.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural +
				")"
		End Get
	End Property

	''' <summary>
	''' Wrapped form of the raw ObterSQLFiltroReceitaImpostoTransmissaoInterVivos.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoTransmissaoInterVivos As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " +
				"(" + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() +
				")"
		End Get
	End Property

	''' <summary>
	''' Raw export IPI fragment; ObterSQLBaseParticipacaoReceitaCotaParte uses it in place of the
	''' plain IPI fragment.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
		End Get
	End Property

	''' <summary>
	''' The only multi-fragment property with no base query: it returns ten ORed alternatives
	''' wrapped in " ( " and " ) ". The caller supplies its own AND, and the wrapping keeps all ten
	''' bound to it.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica() As String
		Get
			Return " ( " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA + " OR " +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI +
				" ) "
		End Get
	End Property

	''' <summary>
	''' Raw capital fragment.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaCapital As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCapital
		End Get
	End Property

	''' <summary>
	''' Anexo 01 RREO group. Five alternatives are always present, and a sixth
	''' (ObterSQLFiltroReceitasJurosMultas) is added only from exercise 2019. Example: with
	''' glfExercicio = 2018 the group holds 5 ORed fragments, and with 2019 or later it holds 6.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAnexo01RREO As String
		Get
			' Collects the pieces in order. The text is only complete after the closing
			' parenthesis is appended.
			Dim lvOperacaoCredito As New VBLibrary.AutoStringBuilder
			' Opens the group that the final Append closes; the optional fragment added for later
			' years must stay inside it.
			lvOperacaoCredito.Append(glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (")
			'20230605 - WI250872 - 020.010.130-AFD/FPE/FPM-Juros-multas-Reprocessamento
			lvOperacaoCredito.Append(glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica)
			' Every later piece starts with " OR ", so the first fragment inside the group must be
			' appended without one.
			lvOperacaoCredito.Append(" OR " + glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria +
									" OR " + glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCapitalIntraOrcamentaria +
									" OR " + glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRecursosArrecadadosEmExerciciosAnteriores +
									" OR " + glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual)
			' Uses the year stored by Inicializar. Before that call glfExercicio is 0, but the DAO
			' field would already be Nothing and fail earlier in this Get.
			If glfExercicio >= 2019 Then
				lvOperacaoCredito.Append(" OR " + glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas)
			End If
			' Closes the group opened after the base; without it the SQL would be unbalanced.
			lvOperacaoCredito.Append(")")
			' Returns the builder through the String-typed property, so callers receive whatever
			' that type yields when converted to String.
			Return lvOperacaoCredito
		End Get
	End Property


	''' <summary>
	''' Prior-exercise collections alone, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitasRecursosArrecadadosExerciciosAnteriores As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRecursosArrecadadosEmExerciciosAnteriores + ")"
		End Get
	End Property

	''' <summary>
	''' Both intra-budget fragments with no CorrenteCapital part, unlike the three-way group with
	''' the same intra fragments.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaIntra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCapitalIntraOrcamentaria +
				")"
		End Get
	End Property

	''' <summary>
	''' Two Union transfer fragments; ObterSQLBaseTransferenciaUniaoOrc keeps only the first.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaUniao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaUniao + " OR " +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaUniaoEntidade + ")"
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaOperacaoCreditoMercadoInterno, a different DAO member from the
	''' ObterSQLFiltroOperacaoCreditoMercadoInterno used by the two Anexo01RREO groups below.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaOperacaoCreditoMercadoInterno As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOperacaoCreditoMercadoInterno() + ")"
		End Get
	End Property

	''' <summary>
	''' Only the two refinancing fragments, both of which also appear in ObterSQLBaseAnexo01RREO.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAnexo01RREOCorrecaoOrc As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual +
				")"
		End Get
	End Property

	''' <summary>
	''' Four alternatives: the mercado interno credit fragment, both intra fragments and public-debt
	''' refinancing.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAnexo01RREOExclusao As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoMercadoInterno +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCapitalIntraOrcamentaria +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica +
				")"
		End Get
	End Property

	''' <summary>
	''' Credit and public-debt refinancing alternatives only.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAnexo01RREOCreditoRefinanciamento As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoMercadoInterno() +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica +
				")"
		End Get
	End Property

	''' <summary>
	''' Outros bens imóveis, together with its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoOutrosBensImoveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Six alternatives: móveis, imóveis and intangíveis, each with its intra twin. The outros bens
	''' imóveis pair is left out.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoBensImoveisMoveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' All eight alienation fragments: the six above plus the outros bens imóveis pair; listing
	''' order does not affect the match.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoBens As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Móveis and its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoBensMoveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Intangíveis and its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoBensIntangiveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Four imóveis alternatives: outros bens and plain bens imóveis, each with its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseAlienacaoBensImoveis As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Operação de crédito with its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseOperacaoCreditoOrcIntra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCredito +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Only the first of the two fragments used by ObterSQLBaseTransferenciaUniao.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseTransferenciaUniaoOrc As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaUniao +
				")"
		End Get
	End Property

	''' <summary>
	''' Four ITBI pieces: principal, multa/juro, multa/juro dívida ativa and dívida ativa.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseImpostoTransmissaoBemImovel As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI +
				")"
		End Get
	End Property

	''' <summary>
	''' Five ISS pieces: the Principal fragment, the fund fragment (name used as it stands) and
	''' three multa/juro/dívida ativa fragments.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseImpostoServicoQualquerNatureza As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
					Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS +
				" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS +
				")"
		End Get
	End Property

	''' <summary>
	''' Two ObterSQLFlitro members (names as they stand) plus the two IPTR dívida ativa fragments,
	''' four in all.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseImpostoIPTRMunicipio As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
					Me.glfNaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR +
				" ) "
		End Get
	End Property

	''' <summary>
	''' Six alternatives, like ObterSQLBaseReceitaCotaParte except that export IPI replaces plain
	''' IPI.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseParticipacaoReceitaCotaParte As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
					Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao +
				" ) "
		End Get
	End Property

	''' <summary>
	''' The same four fragments as the IPTU properties near the top, joined into one wrapped group.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseIPTU As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
					Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU +
					" OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU +
				" ) "
		End Get
	End Property

	''' <summary>
	''' Confins fragment with its intra twin.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseConfinsOrcIntra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroConfins +
				 " OR " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra +
				")"
		End Get
	End Property

	''' <summary>
	''' Single diversa fragment, wrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDiversa As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
				Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa +
				")"
		End Get
	End Property

	''' <summary>
	''' A Function rather than a property, but built the same way: base plus one wrapped DAO
	''' fragment.
	''' </summary>
	Public Function ObterSQLNaturezasdeContribuicaoparaRPPS() As String
		Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND (" +
   Me.glfNaturezaReceitaRegraDAO.ObterSQLNaturezasdeContribuicaoparaRPPS +
   ")"
	End Function

	''' <summary>
	''' Start of the Anexo 18 pairs. Each category has a plain and an Intra raw fragment, and none
	''' are combined here, so a caller needing both must OR them itself.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
		End Get
	End Property

	''' <summary>
	''' Remuneração de disponibilidades pair, raw.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroRemDispAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
		End Get
	End Property

	''' <summary>
	''' Transfer pairs by origin: Union, state, município, then the received current transfers.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
		End Get
	End Property


	Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
		End Get
	End Property

	''' <summary>
	''' Capital-side Anexo 18 pairs follow: alienation, amortization, credit, capital social and
	''' received capital.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18 As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
		End Get
	End Property

	''' <summary>
	''' Four credit-operation fragments covering mobiliária or contratual, each interno or externo;
	''' all are returned raw.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
		End Get
	End Property

	''' <summary>
	''' Patrimonial pair outside Anexo 18, separate DAO members from the Anexo18 ones above.
	''' </summary>
	Public ReadOnly Property ObterSQLFiltroReceitaPatrimonial() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
		End Get
	End Property

	Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
		End Get
	End Property

	''' <summary>
	''' From here to the end each property appends one DAO fragment after " AND " with no
	''' parentheses, so any OR inside the fragment combines with the base as written.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
		End Get
	End Property

	''' <summary>
	''' IPTR fragment for municípios conveniados, read from the ObterSQLFiltroReceita member, not
	''' the ObterSQLFlitro pair used by ObterSQLBaseImpostoIPTRMunicipio.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoProprTerrRuralMunConv() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
		End Get
	End Property

	''' <summary>
	''' Imposto-level multa/juro fragment, distinct from the tributo-level one.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraImposto() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
		End Get
	End Property

	''' <summary>
	''' Reads ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte, a DAO member separate from the
	''' IRRF fragment.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreRendaRetidoNaFonte() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
		End Get
	End Property

	''' <summary>
	''' Imposto-level dívida ativa fragment, unwrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaImposto() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
		End Get
	End Property

	''' <summary>
	''' Imposto-level multa/juro dívida ativa fragment, unwrapped.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImposto() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
		End Get
	End Property

	''' <summary>
	''' Rendimentos de aplicações financeiras fragment, unwrapped, separate from the deposit-related
	''' members.
	''' </summary>
	Public ReadOnly Property ObterSQLBaseReceitaRendimentosAplicacoesFinanceiras() As String
		Get
			Return glfNaturezaReceitaRegraDAO.ObterSQLBase + " AND " + Me.glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
		End Get
	End Property

End Class
