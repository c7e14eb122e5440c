' Exposes, as read-only properties, the SQL text pieces built by one NaturezaReceitaRegraServico
' instance, so callers in this project reach them through a single object. A caller first creates
' the object and then calls Inicializar. Inicializar resolves the fiscal exercise, using
' modConstantesGerais.glbExercicio when none is given, then creates and initializes the service
' held in glfNaturezaReceitaRegraServico. Every property and the one function then read that
' instance on each call and return its text unchanged, except ObterSQLBaseReceitaImposto, which
' joins the base query and the tax filter itself. Reading any member before Inicializar throws a
' NullReferenceException, because the field is still Nothing.
Imports GARMETIX.Financeira.CP.Aplicacao

''' <summary>
''' The only state this class keeps is the service reference. The SQL itself is produced by the
''' service, so a change to the text of a query has to be made there, not in the forwarding
''' properties below.
''' </summary>
Public Class NaturezaReceitaRegraSRV

    ''' <summary>
    ''' Stays Nothing from construction until Inicializar runs. Every member below dereferences it
    ''' with no null check, so Inicializar must be called first. Each call to Inicializar replaces
    ''' the instance, and later reads see only the newest one.
    ''' </summary>
    Private glfNaturezaReceitaRegraServico As NaturezaReceitaRegraServico

    ''' <summary>
    ''' Does no setup, so a freshly constructed object cannot answer any property yet. The service
    ''' is created only by Inicializar, which keeps all setup arguments in one place.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The validity date, base prefix and table alias are passed on without any check or change
    ''' here. Only the exercise gets special handling: the Optional default of 0 means "not given",
    ''' so a caller cannot ask for a literal exercise 0 through this method.
    ''' </summary>
    Public Sub Inicializar(parvigencia As Date, parPrefixoBasePPA As String, parAliasTabelaPPANaturezaReceita As String, Optional parExercicio As Integer = 0)

        ' Kept as a local so the parameter itself is never reassigned, and the resolved value is
        ' what reaches the service.
        Dim lexercicio As Integer

        lexercicio = parExercicio
        ' This fallback is what makes the parameter optional. When it is omitted, 0 becomes the
        ' global exercise. Any nonzero value, even a negative one, is passed through unchanged,
        ' because only exactly 0 triggers the global value.
        If lexercicio = 0 Then lexercicio = modConstantesGerais.glbExercicio

        ' A brand-new service is built on every call instead of reusing the old one. Calling
        ' Inicializar again with another date or exercise fully resets what every property
        ' returns. Nothing from the previous configuration is carried over.
        glfNaturezaReceitaRegraServico = New NaturezaReceitaRegraServico
        ' The service takes the exercise first, then the date, prefix and alias, which is a
        ' different order from this method's own parameters. If a parameter is added or reordered
        ' here, this call has to be kept in step.
        glfNaturezaReceitaRegraServico.Inicializar(lexercicio, parvigencia, parPrefixoBasePPA, parAliasTabelaPPANaturezaReceita)

    End Sub

    ''' <summary>
    ''' This base text is also the first half of ObterSQLBaseReceitaImposto. A change in the
    ''' service's ObterSQLBase therefore changes both properties at once.
    ''' </summary>
    Public ReadOnly Property ObterSQLBase As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBase
        End Get
    End Property
    ''' <summary>
    ''' This property has no As clause, so its type is Object. That compiles only where Option
    ''' Strict is Off, and callers that store it in a String rely on a late-bound conversion. Its
    ''' name differs from ObterSQLBaseReceitaReceitaValorMobiliario, and each reads a separate
    ''' service member, so the two are not known to be equal.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaValorMobiliariario
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaValorMobiliariario
        End Get
    End Property
    ''' <summary>
    ''' Forwards a separate service member from ObterSQLBaseReceitaRemuneracaoDepositoBancario and
    ''' ObterSQLBaseReceitaRemDepositoBancario. Nothing here ties the three together, so changing
    ''' one on the service leaves the others as they were.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaValorMobiliarioRemuneracaoDeposito As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaValorMobiliarioRemuneracaoDeposito
        End Get
    End Property
    ''' <summary>
    ''' Like every forwarding getter, this one calls the service each time it is read. This class
    ''' keeps no cached copy, so the text always reflects the service built by the latest
    ''' Inicializar.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFUNDEB As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaFUNDEB
        End Get

    End Property
    ''' <summary>
    ''' Paired with ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB further down. This
    ''' layer keeps no link between a Base property and the Filtro property of the same name; any
    ''' link exists only inside the service.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaComplementacaoUniaoFUNDEB As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaComplementacaoUniaoFUNDEB
        End Get

    End Property
    ''' <summary>
    ''' The IPTU group runs from here to
    ''' ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana, with matching Filtro members
    ''' in the FILTROS region. Each name maps one-to-one onto a service member of exactly the same
    ''' name.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraIPTU As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraIPTU
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaIPTU As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaIPTU
        End Get
    End Property

    ''' <summary>
    ''' The doubled "ReceitaReceita" in the name is kept as it stands, because the service member it
    ''' reads has the same spelling. Renaming it here alone would break the call.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaIPTU As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaReceitaDividaAtivaIPTU
        End Get
    End Property

    ''' <summary>
    ''' Returns the service's text unchanged. The only place in this class where a base query is
    ''' merged with a filter is ObterSQLBaseReceitaImposto.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoPropriedadePredialTerritorialUrbana
        End Get
    End Property
    ''' <summary>
    ''' The ITBI group mirrors the IPTU group above member for member. Each property still reads its
    ''' own service member, so the groups do not share text through this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraITBI As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraITBI
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaITBI As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaITBI
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaITBI As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaReceitaDividaAtivaITBI
        End Get
    End Property
    ''' <summary>
    ''' Read separately from ObterSQLBaseReceitaImpostoTransmissaoInterVivos and
    ''' ObterSQLBaseImpostoTransmissaoBemImovel, which are declared later. No equality between these
    ''' three is shown here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreTransmissaoInterVivosBensImoveisDireitosReaisImoveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobreTransmissaoInterVivosBensImoveisDireitosReaisImoveis
        End Get
    End Property
    ''' <summary>
    ''' The ISS group follows the same three-part pattern as IPTU and ITBI: interest and fines,
    ''' interest and fines on active debt, and active debt. Each part has its own service member.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraISS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraISS
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISS
        End Get

    End Property

    ''' <summary>
    ''' Like the other String-typed properties, this returns whatever the service produces. If the
    ''' service returned Nothing, this getter would pass Nothing through without substituting an
    ''' empty string.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaISS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaReceitaDividaAtivaISS
        End Get
    End Property
    ''' <summary>
    ''' Has a variant ObterSQLBaseReceitaImpostoSobreServicosQualquerNaturezaSemAdicional near the
    ''' end of the class. Each reads its own service member, so a change to one does not alter the
    ''' other.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreServicosQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobreServicosQualquerNatureza
        End Get
    End Property
    ''' <summary>
    ''' A similar name, ObterSQLBaseReceitaImpostoRendaProventoQualquerNatureza, appears further
    ''' down with slightly different wording. It calls a different service member, so the two should
    ''' not be swapped for each other.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreRendaProventosQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobreRendaProventosQualquerNatureza
        End Get
    End Property
    ''' <summary>
    ''' ISQN has its own interest and fines members, kept apart from the ISS ones above. Each
    ''' returns a different service member.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraISQN As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraISQN
        End Get
    End Property
    ''' <summary>
    ''' Despite the similar wording, this reads a different service member from
    ''' ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISQN just below.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaReceitaDividaAtivaMultaJuroMoraISQN As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaReceitaDividaAtivaMultaJuroMoraISQN
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISQN As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaISQN
        End Get
    End Property
    ''' <summary>
    ''' Rural property tax members begin here. More IPTR entry points follow later
    ''' (ObterSQLBaseReceitaIPTRTodas, ObterSQLBaseReceitaDividaAtivaIPTR,
    ''' ObterSQLBaseImpostoIPTRMunicipio), each mapped to its own service member.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobrePropriedadeTerritorialRural As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobrePropriedadeTerritorialRural
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural
        End Get
    End Property
    ''' <summary>
    ''' The combined name suggests several taxes in one query. This class does not join the
    ''' individual tax queries to build it; it forwards a single service member as is.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaIPTUISSISQNITBIIPTRTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIPTUISSISQNITBIIPTRTodas
        End Get
    End Property
    ''' <summary>
    ''' The general transfer query is separate from the Uniao, Estado, Intergovernamental and FUNDEB
    ''' variants around it. Each variant is read from its own service member rather than derived
    ''' from this one.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTransferencia As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferencia
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaIntergovernamental As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaIntergovernamental
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaRecursoFUNDEB As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaRecursoFUNDEB
        End Get
    End Property

    ''' <summary>
    ''' This is the String-typed counterpart to the Object-typed
    ''' ObterSQLBaseReceitaValorMobiliariario near the top. Callers that need a String without
    ''' conversion should use this one.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaReceitaValorMobiliario As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaReceitaValorMobiliario
        End Get
    End Property


    ''' <summary>
    ''' The three convenio properties here differ only in the service member they read. The combined
    ''' EstadoUniao one is not assembled from the other two in this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioEstado As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioEstado
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioUniao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernamentalConvenioUniao
        End Get
    End Property
    ''' <summary>
    ''' Its name uses "IntraGoverno" where the two above use "IntraGovernamental", and it reads a
    ''' service member spelled the same way. Any rename on the service has to be matched here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernoConvenioEstadoUniao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaCorrenteCapitalIntraGovernoConvenioEstadoUniao
        End Get
    End Property


    ''' <summary>
    ''' The cota-parte family (FPM, CFRH, CFEM, Royalties, FEP, Todas) is spread across the class.
    ''' Each member forwards independently, so no cota-parte text is derived from another here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCotaParte As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParte
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteFPM As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteFPM
        End Get
    End Property
    ''' <summary>
    ''' The FiltroReceita counterpart just below also forwards. This class does not append it to the
    ''' base, unlike the tax pair handled by ObterSQLBaseReceitaImposto.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoRendaProventoQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoRendaProventoQualquerNatureza
        End Get
    End Property

    ''' <summary>
    ''' A Filtro member. ObterSQLBaseReceitaImposto shows how one such fragment is used with the
    ''' base in this class: it goes inside " AND (" and ") ". Other filters are handed to callers,
    ''' who do the combining themselves.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        End Get
    End Property

    ''' <summary>
    ''' Has no As clause, so it is Object-typed. Like the other untyped getters, it needs Option
    ''' Strict Off to compile, and callers doing string work on it go through late binding.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCorrenteCapitalReceitaCorrenteCapitalIntraOrcamentaria
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCorrenteCapitalReceitaCorrenteCapitalIntraOrcamentaria
        End Get
    End Property

    ''' <summary>
    ''' Another untyped Filtro getter. Its value still comes from the service as is, and only the
    ''' declared type differs from the String-typed filters.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        End Get
    End Property
    ''' <summary>
    ''' Untyped like the two above. The corrente and intra-budget variants are separate service
    ''' members and are not derived from this one.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCorrenteCapital
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCorrenteCapital
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaUniao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaUniao
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaEstado As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaEstado
        End Get
    End Property

    ''' <summary>
    ''' The plural ObterSQLBaseReceitaImpostos forwards a service member. The singular
    ''' ObterSQLBaseReceitaImposto further down is built here from ObterSQLBase plus
    ''' ObterSQLFiltroReceitaImposto. No shown code makes the two equal, so they should not be
    ''' treated as interchangeable.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostos
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostos
        End Get
    End Property
    ''' <summary>
    ''' Object-typed, as is ObterSQLFiltroTransferenciaCorrente just below. Both depend on Option
    ''' Strict Off.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseTransferenciaCorrente
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaCorrente
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransferenciaCorrente
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransferenciaCorrente
        End Get
    End Property
    ''' <summary>
    ''' The three "outras receitas" members (capital, apenas, corrente) each read their own service
    ''' member. No subset relationship between them is enforced here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaOutrasReceitasCapital As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaOutrasReceitasCapital
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaApenasOutrasReceitas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaApenasOutrasReceitas
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaOutrasReceitasCorrente As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaOutrasReceitasCorrente
        End Get
    End Property

    ''' <summary>
    ''' The "Todas" properties for IPTR, IPTU, ITBI and ISS forward service members. They are not
    ''' built here by joining the per-category properties declared above.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaIPTRTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIPTRTodas
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaIPTUTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIPTUTodas
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaITBITodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaITBITodas
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaISSTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaISSTodas
        End Get
    End Property

    ''' <summary>
    ''' IRRF has both this base member and ObterSQLFiltroReceitaIRRF, as well as
    ''' ObterSQLBaseReceitaImpostoSobreRendaRetidoNaFonte near the end. All three read separate
    ''' service members.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaIRRF As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIRRF
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaIPTR As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaIPTR
        End Get
    End Property

    ''' <summary>
    ''' A separate service member from ObterSQLBaseReceitaCotaParteFPM. The percentage handling, if
    ''' any, lives in the service, because this getter applies no arithmetic or text change.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteFPMPorcento As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteFPMPorcento
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaIPTRTodasDividaAtiva As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIPTRTodasDividaAtiva
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteTodas
        End Get
    End Property
    ''' <summary>
    ''' The Tributo interest and fines members have "Principal" variants further down, such as
    ''' ObterSQLBaseReceitaMultaJuroMoraTributoPrincipal. Each pair reads two distinct service
    ''' members.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTributo As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraTributo
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributo As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributo
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaDemaisMultaJuroMora As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDemaisMultaJuroMora
        End Get
    End Property
    ''' <summary>
    ''' The tributary and non-tributary active debt members each have a Filtro twin in the FILTROS
    ''' region. This class passes both through without combining them.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTributaria As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaTributaria
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaNaoTributaria As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaNaoTributaria
        End Get
    End Property
    ''' <summary>
    ''' The education transfer members (Salario Educacao, PDDE, PNAE, PNATE, FNDE) are independent
    ''' getters. None of them is composed from ObterSQLBaseReceitaTransferenciaFNDE here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaSalarioEducacao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaSalarioEducacao
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPDDE As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaPDDE
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPNAE As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaPNAE
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaPNATE As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaPNATE
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFNDE As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaFNDE
        End Get
    End Property
    ''' <summary>
    ''' Three differently named deposit remuneration members exist in this class: this one,
    ''' ObterSQLBaseReceitaRemDepositoBancario, and
    ''' ObterSQLBaseReceitaValorMobiliarioRemuneracaoDeposito. Each calls a separately named service
    ''' member.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaRemuneracaoDepositoBancario As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaRemuneracaoDepositoBancario
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaConvenioEstado As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaConvenioEstado
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaConvenioMunicipio As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaConvenioMunicipio
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteCFRH As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteCFRH
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteCFEM As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteCFEM
        End Get
    End Property

    ''' <summary>
    ''' The royalties members (compensacao, excedente and the general
    ''' ObterSQLBaseReceitaCotaParteRoyalties) forward separately. The general one is not formed
    ''' here from the two parts.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyaltiesCompensacao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteRoyaltiesCompensacao
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyaltiesExcedente As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteRoyaltiesExcedente
        End Get
    End Property

    ''' <summary>
    ''' Declared with empty parentheses and no As clause, so it is an Object-typed parameterless
    ''' property. The "Itra" spelling matches the service member and has to stay as it is while the
    ''' service keeps that name.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCorrenteReceitaCorrenteItraOrcamentaria()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCorrenteReceitaCorrenteItraOrcamentaria
        End Get
    End Property

    ''' <summary>
    ''' Untyped like the getter above, so these corrente filters are returned as Object.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCorrente()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCorrente
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCorrenteIntraOrcamentaria()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCorrenteIntraOrcamentaria
        End Get
    End Property
    ''' <summary>
    ''' Unlike the untyped getters just above, this one returns String, so callers get typed text
    ''' without conversion.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteRoyalties As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteRoyalties
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaCotaParteFEP As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaCotaParteFEP
        End Get
    End Property
    ''' <summary>
    ''' The FEP and outras transferencias members each have Filtro counterparts later in the FILTROS
    ''' region. The pairing exists only by name; this code does not link them.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaOutrasTransferenciaFinanceira As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaOutrasTransferenciaFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaCotaParteFinanceira As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaCotaParteFinanceira
        End Get
    End Property
    ''' <summary>
    ''' Returns a different service member from ObterSQLBaseReceitaRemuneracaoDepositoBancario even
    ''' though the names are close. The choice between them is the caller's.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaRemDepositoBancario As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaRemDepositoBancario
        End Get
    End Property

#Region " FILTROS "

    ''' <summary>
    ''' The FILTROS region holds fragments rather than full queries, judging by how
    ''' ObterSQLFiltroReceitaImposto is wrapped in parentheses and appended after " AND " further
    ''' down. Most entries here are String-typed, but several are Object.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaIRRF As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaIRRF
        End Get
    End Property
    ''' <summary>
    ''' The interest and fines filters from here to ObterSQLFiltroReceitaMultaJuroMoraTributo have
    ''' no As clause, so each is Object-typed and compiles only with Option Strict Off.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraITBI
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraISS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraTributo
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        End Get
    End Property
    ''' <summary>
    ''' Empty parentheses plus no type again make this an Object property. Its value is whatever the
    ''' service member returns.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDemaisMultaJuroMora
        End Get

    End Property
    ''' <summary>
    ''' These three active debt filters per tax are untyped. Their String-typed general sibling,
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria, is declared further down in this region.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        End Get
    End Property

    ''' <summary>
    ''' Tributary and non-tributary filters are both Object-typed. Each reads its own service
    ''' member, and neither is derived from the other here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDividaAtivaTributaria
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        End Get
    End Property

    ''' <summary>
    ''' The SUS transfer filters down to ObterSQLFiltroReceitaServicoSaude are String-typed and
    ''' forward one to one. This class does no OR-joining of them.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        End Get
    End Property

    ''' <summary>
    ''' Returns the service's health services filter untouched. The existing note inside the getter
    ''' marks it, but the behavior is the same forwarding as every other filter.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaServicoSaude As String
        Get
            'ACERTO RIU-2018-17899
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaServicoSaude
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDepositoBancario As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDepositoBancario
        End Get
    End Property

    ''' <summary>
    ''' This FPM filter and ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas below read different
    ''' service members. Which one includes all subdivisions is decided in the service, not here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteFPM
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        End Get
    End Property

    ''' <summary>
    ''' The ICMS, IPI, IPTR and IPVA cota-parte filters from here on are untyped. A caller doing
    ''' string concatenation with them works because of late binding.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteICMS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteIPI
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteIPTR
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteIPVA
        End Get
    End Property
    ''' <summary>
    ''' From this point the cota-parte filters are String-typed again. They mirror the String base
    ''' members of the same names declared earlier.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteCFRH
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteCFEM
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteRoyalties
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteFEP
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaRemDepositoBancario
        End Get
    End Property
    ''' <summary>
    ''' Has a companion ObterSQLFiltroReceitaDepBancFundeb just below. Each is a separate service
    ''' member, and this class performs no subtraction between them despite the name.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDepBancFundeb
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteFPE
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaRemDepBancPrincipal
        End Get
    End Property

    ''' <summary>
    ''' The FUNDEB filters match the two FUNDEB base members near the top of the class. Only the
    ''' service decides whether base and filter agree.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaFUNDEB
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        End Get

    End Property
    ''' <summary>
    ''' This is a general interest and fines filter, next to the per-tax ones earlier in the region.
    ''' Each reads a separate service member and none is built here from the others.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaMultaJuroMora
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        End Get
    End Property
    ''' <summary>
    ''' The per-tax filters from here to the end of the region share their names with base members
    ''' declared earlier. A caller can pair each with ObterSQLBase the same way
    ''' ObterSQLBaseReceitaImposto does.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        End Get
    End Property

#End Region

    Public ReadOnly Property ObterSQLBaseReceitaImposto As String
        Get
            ' Builds the query here instead of forwarding, using ObterSQLBase & " AND (" & filter
            ' & ") ". The parentheses keep any OR inside the filter from binding to the base
            ' conditions. For example, a filter "a OR b" becomes "... AND (a OR b) " rather than
            ' "... AND a OR b". The trailing space lets callers append more clauses directly. This
            ' assumes the base text ends where an AND condition can follow.
            Return glfNaturezaReceitaRegraServico.ObterSQLBase & " AND (" & glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImposto & ") "
        End Get

    End Property
    ''' <summary>
    ''' Exposes the same filter the property above embeds. Callers that build their own query from
    ''' it get the same text the composed property uses.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImposto As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaImposto
        End Get

    End Property
    ''' <summary>
    ''' The tax group members from here to ObterSQLBaseReceitaParticipacaoReceitaEstado all forward
    ''' without composition.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoPatrimonioRenda As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoPatrimonioRenda
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaImpostoProducaoCirculacao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoProducaoCirculacao
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaParticipacaoReceitaUniao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaParticipacaoReceitaUniao
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaParticipacaoReceitaEstado As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaParticipacaoReceitaEstado
        End Get
    End Property
    ''' <summary>
    ''' The Principal variants of the interest, fines and active debt members read service members
    ''' separate from their non-Principal counterparts earlier in the class.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTributoPrincipal As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraTributoPrincipal
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributoPrincipal As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTributariaPrincipal As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaTributariaPrincipal
        End Get
    End Property


    ''' <summary>
    ''' Has no As clause, so callers receive Object. Any string use of it depends on Option Strict
    ''' Off at the call site as well as here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaArrecadacaoMunicipal
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaArrecadacaoMunicipal
        End Get

    End Property

    ''' <summary>
    ''' An Object-typed property declared with empty parentheses. Its filter counterpart,
    ''' ObterSQLFiltroReceitaTransferenciaFinanceiraICMS, is untyped too.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTransferenciaFinanceiraICMS()
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTransferenciaFinanceiraICMS
        End Get
    End Property

    ''' <summary>
    ''' The tributary base and its Intra variant each forward their own service member. The Intra
    ''' text is not derived here from the non-Intra one.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaTributaria As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTributaria
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaTributariaIntra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaTributariaIntra
        End Get

    End Property
    ''' <summary>
    ''' The "Todas" aggregates for interest and fines and for active debt forward service members.
    ''' This class does not join per-tax texts to form them.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraTodas
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaTodas
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaTodas
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaImpostoTransmissaoInterVivos As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoTransmissaoInterVivos
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTransferenciaUniaoEstadoEspecifica
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCapital As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaCapital
        End Get
    End Property
    ''' <summary>
    ''' The Anexo01RREO family (this one, CorrecaoOrc, Exclusao and CreditoRefinanciamento) forwards
    ''' four separate service members. They are not built from one another here.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseAnexo01RREO As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAnexo01RREO
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitasRecursosArrecadadosExerciciosAnteriores As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitasRecursosArrecadadosExerciciosAnteriores
        End Get

    End Property
    ''' <summary>
    ''' The Intra base member is independent of ObterSQLBase. Callers that need intra-budget rows
    ''' must choose this one explicitly, because ObterSQLBaseReceitaImposto always starts from
    ''' ObterSQLBase.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaIntra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaIntra
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseTransferenciaUniao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaUniao
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseReceitaOperacaoCreditoMercadoInterno As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaOperacaoCreditoMercadoInterno
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseAnexo01RREOCorrecaoOrc As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAnexo01RREOCorrecaoOrc
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseAnexo01RREOExclusao As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAnexo01RREOExclusao
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseAnexo01RREOCreditoRefinanciamento As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAnexo01RREOCreditoRefinanciamento
        End Get

    End Property
    ''' <summary>
    ''' The asset sale members from here to ObterSQLBaseAlienacaoBensImoveis each read a separate
    ''' service member. The general ObterSQLBaseAlienacaoBens is not assembled here from the
    ''' movable, immovable and intangible parts.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseAlienacaoOutrosBensImoveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoOutrosBensImoveis
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseAlienacaoBensImoveisMoveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveisMoveis
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseAlienacaoBens As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoBens
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseAlienacaoBensMoveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoBensMoveis
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseAlienacaoBensIntangiveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoBensIntangiveis
        End Get

    End Property
    Public ReadOnly Property ObterSQLBaseAlienacaoBensImoveis As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseAlienacaoBensImoveis
        End Get

    End Property

    ''' <summary>
    ''' The Orc and OrcIntra variants read distinct service members, like the other intra-budget
    ''' pairs in this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseOperacaoCreditoOrcIntra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseOperacaoCreditoOrcIntra
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseTransferenciaUniaoOrc As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseTransferenciaUniaoOrc
        End Get

    End Property

    Public ReadOnly Property ObterSQLBaseImpostoTransmissaoBemImovel As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseImpostoTransmissaoBemImovel
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseImpostoServicoQualquerNatureza As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseImpostoServicoQualquerNatureza
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseImpostoIPTRMunicipio As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseImpostoIPTRMunicipio
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseParticipacaoReceitaCotaParte As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseParticipacaoReceitaCotaParte
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseIPTU As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseIPTU
        End Get
    End Property
    ''' <summary>
    ''' Forwards the service member under its exact spelling. Any rename on the service has to be
    ''' repeated here, or the call fails to compile.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseConfinsOrcIntra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseConfinsOrcIntra
        End Get
    End Property
    Public ReadOnly Property ObterSQLBaseReceitaDiversa As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDiversa
        End Get
    End Property
    ''' <summary>
    ''' The only Function in the class. It is called like a method, but it does the same forwarding
    ''' as the properties, and it also throws if Inicializar has not run.
    ''' </summary>
    Public Function ObterSQLNaturezasdeContribuicaoparaRPPS() As String
        Return glfNaturezaReceitaRegraServico.ObterSQLNaturezasdeContribuicaoparaRPPS
    End Function
    ''' <summary>
    ''' The Anexo18 filters from here down come in pairs, a plain one and an Intra one. Each of the
    ''' two reads its own service member, so a caller wanting both has to request and combine them.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTributariaAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaTributariaAnexo18Intra
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaContribuicaoAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaPatrimonialAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaAgropecuariaAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaIndustrialAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaServicoAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaServicoAnexo18Intra
        End Get

    End Property
    ''' <summary>
    ''' The RemDisp pair follows the same plain and Intra pattern as the other Anexo18 filters and
    ''' forwards without change.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroRemDispAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroRemDispAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroRemDispAnexo18Intra
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDerOrigAnexo18
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        End Get

    End Property
    ''' <summary>
    ''' The three transfer filters, for Uniao, Estado and Municipio, each with an Intra twin, are
    ''' independent getters. No combined transfer filter is produced by this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransUniaoAnexo18
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransUniaoAnexo18Intra
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransEstadoAnexo18
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransEstadoAnexo18Intra
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransMunicipioAnexo18
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransMunicipioAnexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        End Get
    End Property


    ''' <summary>
    ''' Asset sale, loan amortization and credit operation filters for Anexo18 follow, each in plain
    ''' and Intra form, all forwarded from the service.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroAlienacaoBemAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroAlienacaoBemAnexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOperacaoCreditoAnexo18
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        End Get
    End Property

    ''' <summary>
    ''' The lowercase "anexo18" in this pair is part of the service member names and has to match
    ''' them exactly.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroCapitalSocialanexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroCapitalSocialanexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18 As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroCapitalRecebidaAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        End Get
    End Property

    ''' <summary>
    ''' The four credit operation filters split into securities and contract types, each internal or
    ''' external. Each is a separate service member, and none is derived from another here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOPCreditoMobiliariaInterno
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOPCreditoMobiliariaExterno
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOPCreditoContratualInterno
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroOPCreditoContratualExterno
        End Get
    End Property

    ''' <summary>
    ''' The patrimonial filter and its Intra variant are separate from the Anexo18 patrimonial pair
    ''' declared above. Each calls a different service member.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonial As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaPatrimonial
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLFiltroReceitaPatrimonialIntra
        End Get
    End Property
    ''' <summary>
    ''' Declared with empty parentheses and As String, so unlike the untyped getters it returns
    ''' typed text. It reads a service member separate from
    ''' ObterSQLBaseReceitaImpostoSobreServicosQualquerNatureza.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        End Get
    End Property


    ''' <summary>
    ''' The abbreviated name matches the service member exactly. It has no link in this class to the
    ''' IPTR members declared earlier.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaImpostoProprTerrRuralMunConv() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoProprTerrRuralMunConv
        End Get
    End Property

    ''' <summary>
    ''' The Imposto-level interest, fines and active debt members here are separate service reads.
    ''' They are not built here from the per-tax members above.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraImposto() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraImposto
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaImpostoSobreRendaRetidoNaFonte() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaImpostoSobreRendaRetidoNaFonte
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaDividaAtivaImposto() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaDividaAtivaImposto
        End Get
    End Property

    Public ReadOnly Property ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImposto() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaMultaJuroMoraDividaAtivaImposto
        End Get
    End Property

    ''' <summary>
    ''' The last forwarding getter. Like every member after Inicializar, it reads the current
    ''' service instance each time it is accessed.
    ''' </summary>
    Public ReadOnly Property ObterSQLBaseReceitaRendimentosAplicacoesFinanceiras() As String
        Get
            Return glfNaturezaReceitaRegraServico.ObterSQLBaseReceitaRendimentosAplicacoesFinanceiras
        End Get
    End Property

End Class
