' Produces fragments of SQL WHERE conditions that pick revenue classification codes from the
' CDNATUREZARECEITA column, one read-only property per revenue grouping; callers splice the text
' into their own queries, and nothing here runs a query. Inicializar has to run before the
' properties are read, because it stores the exercise year and the table alias that most
' properties place directly in front of the column name. The properties that use these two fields
' read them on every evaluation, so a later Inicializar call changes the text they return. Codes
' are dotted strings of seven levels such as '1.1.1.8.02.3.1'. The filters select them either with
' LIKE prefixes, where only the percent sign and bracket classes are wildcards and the dots are
' literal, or by comparing the first 14 characters, which is exactly one seven-level code, against
' an IN list. The year affects only the two refinancing filters, which lengthen their prefix for
' exercises before 2019.
Imports VBLibrary

''' <summary>
''' Implements INaturezaReceitaRegraDAO with members that are mostly declared Private, so callers
''' reach them through an interface reference; the few Public members can also be read on the class
''' itself. The only state is the alias and year fields. Each getter builds its string afresh from
''' those fields, so no SQL is cached and the result follows the most recent Inicializar call.
''' </summary>
Public Class NaturezaReceitaRegra20DAO
    Implements INaturezaReceitaRegraDAO

    ''' <summary>
    ''' This text is concatenated directly in front of the column name, so it must carry its own
    ''' separator: "NR." gives NR.CDNATUREZARECEITA, while a value with no trailing dot would fuse
    ''' into a single identifier. The field starts empty, so a property read before Inicializar
    ''' emits the bare column name.
    ''' </summary>
    Dim glfAliasCampoPPANaturezaReceita As String = ""
    ''' <summary>
    ''' The exercise year is read by only two filters here, the refinancing filters, which compare
    ''' it with 2019. Until Inicializar runs it holds the Integer default of 0, which takes their
    ''' pre-2019 branch.
    ''' </summary>
    Dim glfExercicio As Integer

    ''' <summary>
    ''' Sets both fields and must run before the filters are read; calling it again replaces both
    ''' values. An empty alias argument keeps the default "NR.". Visual Basic string comparison
    ''' treats Nothing as equal to an empty string, so passing Nothing also keeps "NR.". Example:
    ''' (2020, "P.") makes the FUNDEB filter return " (P.CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%')
    ''' ", and (2020, "") returns the same text with NR. in place of P..
    ''' </summary>
    Private Sub INaturezaReceitaRegra_Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
        glfExercicio = parExercicio
        ' The default is assigned first so the empty-argument case needs no Else branch; the test
        ' below can only override it with a non-empty value.
        glfAliasCampoPPANaturezaReceita = "NR."

        If (parAliasCampoPPANaturezaReceita <> "") Then
            glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
        End If
    End Sub

    ''' <summary>
    ''' A single prefix test. Percent is the only wildcard in this pattern and the dots are literal,
    ''' so '1.1.1.8.02.3.1' and longer codes that start with it, such as '1.1.1.8.02.3.1.01', match,
    ''' while '1.1.1.8.02.3.2' does not. The text is identical to
    ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the first 14 characters, which is exactly one seven-level code, and requires an exact
    ''' match with one of the eight listed codes, .4.1 to .4.8. A longer code such as
    ''' '1.1.1.8.02.4.3.05' is cut to '1.1.1.8.02.4.3' and matches. A code shorter than 14
    ''' characters is compared whole. '1.1.1.8.02.4.9' fails here, although the '1.1.1.8.02.4.'
    ''' prefix of ObterSQLFiltroReceitaISSTodas accepts it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.4.1', '1.1.1.8.02.4.2', '1.1.1.8.02.4.3', '1.1.1.8.02.4.4', '1.1.1.8.02.4.5', '1.1.1.8.02.4.6', '1.1.1.8.02.4.7','1.1.1.8.02.4.8')) "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Matches codes that start with the header '1.7.2.8.01.0.0'.
    ''' ObterSQLFiltroReceitaParticipacaoReceitaEstado is a separate member that lists this code
    ''' plus items .1.1 to .5.1 of the same group, so the two similarly named filters select
    ''' different rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.0.0%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' This is a seven-level prefix for the .3.1 item. ObterSQLFiltroReceitaCotaParteIPI uses the
    ''' six-level prefix '1.7.2.8.01.3', which also admits codes such as '1.7.2.8.01.3.2' that this
    ''' filter excludes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.3.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The pattern has a dot after the seventh level before the percent sign, so a code must
    ''' continue past '1.7.1.8.01.4.1' to match. '1.7.1.8.01.4.1.01' qualifies; the bare
    ''' 14-character '1.7.1.8.01.4.1' does not.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1.%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Two prefix tests joined by OR inside one pair of parentheses, each qualified with the alias.
    ''' The second prefix, '1.1.1.8.01.4', stops at six levels, so it accepts every code that the
    ''' ITBI filters below select, whose seventh-level digits run from 1 to 8.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' There is no dot after '01', so the pattern accepts any code whose text continues straight on
    ''' from '1.7.1.8.01'. ObterSQLFiltroReceitaParticipacaoReceitaUniao uses '1.7.1.8.01.' and
    ''' therefore requires the separator.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Accepts either the .1.1 or the .2.1 item under '1.3.2.1.00'. The first prefix is the same
    ''' one that the bank-deposit filters further down use on its own.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The pattern text is the same as in ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB. The two
    ''' are separate literals, so a change to one does not reach the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The pattern text is the same as in
    ''' ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB, kept as a separate literal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes seventh-level digits 2, 5 and 6 under '1.1.1.8.01.1'. The IPTU filters split that
    ''' group by its last digit: 1 in
    ''' ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana; 3 in the active-debt
    ''' principal filter; 4, 7 and 8 in the active-debt fines filter; and 9 in
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU. A code such as '1.1.1.8.01.1.5' therefore
    ''' falls in this filter and in none of the other four.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes digits 4, 7 and 8 of the '1.1.1.8.01.1' group. Digit 9 belongs to
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU.
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto, by contrast, includes digit 9 in its
    ''' own list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digit 3 of the '1.1.1.8.01.1' group. The same prefix is one of the six terms of
    ''' ObterSQLFiltroReceitaDividaAtivaImposto.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digit 1 of the group. Because this is a prefix test, a longer code such as
    ''' '1.1.1.8.01.1.1.02' matches as well.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Same layout as the IPTU fines filter, with the sixth level changed from 1 to 4: digits 2, 5
    ''' and 6 under '1.1.1.8.01.4'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes digits 4, 7 and 8 under '1.1.1.8.01.4'. '1.1.1.8.01.4.9' is accepted by
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto but not here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digit 3 under '1.1.1.8.01.4', the ITBI counterpart of
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaIPTU.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes digit 1 under '1.1.1.8.01.4'.
    ''' ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel also accepts these codes
    ''' through its six-level '1.1.1.8.01.4' term.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the ISS fines, digits 2, 5 and 6 under '1.1.1.8.02.3'. Each pattern ends with a dot
    ''' before the percent sign, so the code must continue past the seventh level:
    ''' '1.1.1.8.02.3.2.01' qualifies, but '1.1.1.8.02.3.2' alone does not.
    ''' ObterSQLFiltroReceitaMultaJuroMoraImposto writes the same codes without that dot and accepts
    ''' both.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2.%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5.%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6.%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes digits 4, 7 and 8 under the same trailing-dot rule. Digit 9 of this group is selected
    ''' by ObterSQLFiltroReceitaAtualizacaoMonetariaISS instead.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4.%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7.%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8.%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digit 3 with the trailing dot, so '1.1.1.8.02.3.3' on its own is not matched.
    ''' ObterSQLFiltroReceitaDividaAtivaImposto accepts that code through '1.1.1.8.02.3.3%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3.%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes: '.3.0', '.3.1' and '.4.1'.
    ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional keeps only '.3.1', so
    ''' this filter adds the '.3.0' codes and the '.4.1' code, which
    ''' ObterSQLFiltroISSFundoMunicipalCombateProbreza also lists.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.0%' OR  CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' One prefix, '1.1.1.8.02.3.1'. The text is identical to
    ''' ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal, so both names select the same rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digit 1 under '1.1.1.2.01.1'. The same prefix is the first of the eight used by
    ''' ObterSQLFlitroIPTRMunicipioConveniadoPrincipal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%')"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Accepts the '1.1.1.3.03.1.1' or '1.1.1.3.03.4.1' prefixes. ObterSQLFiltroReceitaIRRF
    ''' expresses the same two prefixes with a single bracketed pattern.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%')"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the active-debt principal, seventh-level digit 3, for six code groups: '1.1.1.8.01.1',
    ''' '1.1.1.8.01.4', '1.1.1.8.02.3', '1.1.1.3.03.1', '1.1.1.3.03.4' and '1.1.1.2.01.1'. As
    ''' prefixes without a trailing dot, the first three cover the codes chosen by the single-tax
    ''' active-debt filters for IPTU, ITBI and ISS.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.3%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.3%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%')"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Eighteen prefixes: digits 2, 5 and 6 for each of the six groups used by
    ''' ObterSQLFiltroReceitaDividaAtivaImposto. A code such as '1.1.1.3.03.4.5' matches here,
    ''' although none of the IPTU, ITBI or ISS fines filters covers the '1.1.1.3.03.4' group.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.5%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.6%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.2%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.5%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.6%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%')"
            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Twenty-four prefixes: digits 4, 7, 8 and 9 for the same six groups. Including 9 makes this
    ''' filter wider than the per-tax active-debt fines filters, which stop at 8. For example,
    ''' '1.1.1.8.01.1.9' matches here and in ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU, but not
    ''' in ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.7%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.8%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.9%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.4%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.7%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.8%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.9%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.9%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' An exact 14-character comparison against the listed income-tax codes, including the level
    ''' header '1.1.1.3.00.0.0'. The list text is identical to
    ''' ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza; the two are separate literals.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Nine codes: digits 2, 5 and 6 for the '1.1.1.3.01.1', '1.1.1.3.03.1' and '1.1.1.3.02.1'
    ''' groups. The list is assembled from adjacent literals joined with &amp;, which yields one
    ''' string. Every piece except the last ends with a comma, so the IN list stays continuous.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.2', " & " '1.1.1.3.01.1.5', " & " '1.1.1.3.01.1.6', " & " '1.1.1.3.03.1.2', " & " '1.1.1.3.03.1.5', " & " '1.1.1.3.03.1.6', " & " '1.1.1.3.02.1.2', " & " '1.1.1.3.02.1.5', " & " '1.1.1.3.02.1.6')) "
            Return vlSQLFiltro
        End Get
    End Property
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        Get
            Dim vlSQLFiltro As String = ""
            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3', " & " '1.1.1.3.02.1.3', " & " '1.1.1.3.03.1.3')) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes digits 4, 7 and 8 for the three groups. '1.1.1.3.03.1.9' is handled separately by
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaISQN.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.4', " & " '1.1.1.3.01.1.7', " & " '1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', " & " '1.1.1.3.02.1.7', " & " '1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', " & " '1.1.1.3.03.1.7', " & " '1.1.1.3.03.1.8')) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Three exact codes: the '1.1.1.2.01.0.0' header and the '.1.1' and '.2.1' items beneath it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1')) "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes digits 2, 5 and 6 for both '1.1.1.2.01.1' and '1.1.1.2.01.2', giving six exact codes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.1.2'," & " '1.1.1.2.01.1.5'," & " '1.1.1.2.01.1.6'," & " '1.1.1.2.01.2.2'," & " '1.1.1.2.01.2.5'," & " '1.1.1.2.01.2.6')) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Eleven prefixes: digits 4, 7 and 8 under '1.1.1.2.01.2', then each digit from 1 to 8 under
    ''' '1.1.1.2.01.1'. Those last eight are the same prefixes that
    ''' ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro and
    ''' ObterSQLFlitroIPTRMunicipioConveniadoPrincipal return.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE  '1.1.1.2.01.2.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.2.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.2.8%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The broadest transfer filter: any code whose text begins with '1.7'. It therefore contains
    ''' every code selected by the more specific '1.7' filters in this class.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferencia As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Fifty-three exact codes. The first thirty repeat the list of
    ''' ObterSQLFiltroReceitaTransferenciaUniao and the next sixteen the list of
    ''' ObterSQLFiltroReceitaTransferenciaEstado. Four '1.7.3' codes and three '1.7.5' codes follow.
    ''' These are separate literals, so a code added to either of those filters does not appear
    ''' here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
        Get
            Dim vlSQLFiltro As String = ""
            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1', '1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1','1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1','1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1','1.7.3.0.00.0.0','1.7.3.8.01.1.1','1.7.3.8.02.1.1','1.7.3.8.99.1.1','1.7.5.8.01.1.1','1.7.5.8.01.2.1','1.7.5.8.99.1.1') )"
            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Two prefixes ending in a dot, so codes under '1.1.1.8.02.3' or '1.1.1.8.02.4' match at any
    ''' seventh-level digit, for example '1.1.1.8.02.4.9'. Both terms carry the alias. The filter
    ''' contains every code chosen by the ISS filters above it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaISSTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.%' " & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.%' " & " ) "
            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as ObterSQLFiltroReceitaTransferenciaFUNDEB, written as its own literal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '1.3.2.1.00.1.1' is shared by the bank-deposit filters further down. This one
    ''' puts the alias in front of the column, so its text follows Inicializar.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutraReceita As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' A single capital-side prefix under '2.9.9.0.00'. The same code appears as an exact entry in
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.9.9.0.00.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.%' " & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.2.8.%' " & " ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Three terms. The first is '1.7.1.8.'. The second is '1.7.[4|5].8.', where the brackets form
    ''' a SQL Server LIKE character class, so a third level of 4 or 5 matches. The third is
    ''' '2.4.[1|4].8.'. Example: the FUNDEB code '1.7.5.8.01.1.1' is accepted by the second term,
    ''' and '2.4.1.8.03.1.1' by the third.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.%' " & "OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.[4|5].8.%' " & "OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.[1|4].8.%' " & " ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A six-level prefix, so every item under '1.7.1.8.01.2' matches, for example
    ''' '1.7.1.8.01.2.1'. ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas repeats this term and adds
    ''' two sibling ranges.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Widens ObterSQLFiltroReceitaCotaParteFPM to the '.3' and '.4' items of the same group. All
    ''' three placeholders receive the same alias argument, so the terms are qualified identically.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.8.01.3%' OR {2}CDNATUREZARECEITA LIKE '1.7.1.8.01.4%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A six-level prefix, '1.7.2.8.01.1', covering every item under it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.1%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A prefix on '1.7.1.8.06.1'. ObterSQLFiltroReceitaTransferenciaUniao lists the single exact
    ''' code '1.7.1.8.06.1.1' from this range.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.06.1%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A six-level prefix, '1.7.2.8.01.3'. It includes the '1.7.2.8.01.3.1' codes that
    ''' ObterSQLFiltroReceitaCotaParteIPISobreExportacao selects, as well as any sibling items.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.3%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A six-level prefix under '1.7.1.8.01.5'. The exact code '1.7.1.8.01.5.1' is also listed by
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.5%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' A six-level prefix under '1.7.2.8.01.2'. Its '.1' item is listed exactly in
    ''' ObterSQLFiltroReceitaTransferenciaEstado.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.2%') ", glfAliasCampoPPANaturezaReceita)

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Same list text as ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza, kept as
    ''' its own literal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Thirty exact codes from the '1.7.1' branch, including header codes that end in '.0.0'.
    ''' ObterSQLFiltroTransUniaoAnexo18 uses the prefix '1.7.1' and admits any code under that
    ''' branch. This filter does not: a code absent from the list, such as '1.7.1.8.10.1.1' from
    ''' ObterSQLFiltroReceitaTransferenciaConvenioSUS, is not selected.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1','1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1','1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1'))"
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Sixteen exact codes from the '1.7.2' branch. The convention codes '1.7.2.8.10.1.1' and
    ''' '1.7.2.8.10.2.1', selected by the state convention filters below, are not in this list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1'))"
            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' Eleven exact codes, mostly under '2.9'. The list also includes '2.2.1.2.04.1.3', the code
    ''' that ObterSQLFiltroAlienacaoBens removes from its '2.2' prefix.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.9.0.0.00.0.0','2.9.1.0.00.1.0','2.9.1.0.00.1.1','2.9.2.0.00.0.0','2.9.2.0.00.1.1','2.9.2.0.00.2.1','2.9.3.0.00.1.1','2.2.1.2.04.1.3','2.9.4.0.00.1.1','2.9.9.8.01.1.1','2.9.9.0.00.1.1')) "
            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Tests the prefix '1.9' alone. ObterSQLFiltroReceitaOutrasReceitasCorrente ORs the same
    ''' prefix onto its exact-code list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Exact codes for fines (seventh-level digits 2, 5 and 6), active-debt fines (4, 7 and 8) and
    ''' active-debt principal (3) across tax, contribution, patrimonial and service groups, plus
    ''' '1.6.3.0.02.2.1'. These are ORed with any code starting with '1.9'. A '1.9' code qualifies
    ''' whatever its later levels are; any other code must equal a listed entry in its first 14
    ''' characters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
        Get
            ' The result has the shape ' (SUBSTRING(...) IN (...) OR (<alias>CDNATUREZARECEITA
            ' LIKE '1.9%'))'. The final '))' closes the '1.9' term and the outer group, so both
            ' alternatives stay together when a caller combines the text with AND.
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6', " & " '1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6', " & " '1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6', " & " '1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6', " & " '1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6', " & " '1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6', " & " '1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6', " & " '1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & " '1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6', " & " '1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6', " & " '1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6', " & " '1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6', " & " '1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6', " & " '1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6', " & " '1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6', " & " '1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6', " & " '1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6', " & " '1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6', " & " '1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6', " & " '1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6', " & " '1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6', " & " '1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6', " & " '1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6', " & " '1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6', " & " '1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6', " & " '1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6', " & " '1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6', " & " '1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6', " & " '1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6', " & " '1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6', " & " '1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6', " & " '1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6', " & " '1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6', " & " '1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6', " & " '1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6', " & " '1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6', " & " '1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6', " & " '1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6', " & " '1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6', " & " '1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6', " & " '1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6', " & " '1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6', " & " '1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8', " & " '1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8', " & " '1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8', " & " '1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8', " & " '1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8', " & " '1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & " '1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8', " & " '1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8', " & " '1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8', " & " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & " '1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8', " & " '1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8', " & " '1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8', " & " '1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', " & " '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8', " & " '1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8', " & " '1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8', " & " '1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8', " & " '1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8', " & " '1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8', " & " '1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8', " & " '1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8', " & " '1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8', " & " '1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8', " & " '1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8', " & " '1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8', " & " '1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8', " & " '1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8', " & " '1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8', " & " '1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8', " & " '1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8', " & " '1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8', " & " '1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8', " & " '1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8', " & " '1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8', " & " '1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8', " & " '1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8', " & " '1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8', " & " '1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8', " & " '1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8', " & " '1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8', " & " '1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8', " & " '1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8', " & " '1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8', " & " '1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8', " & " '1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8', " & " '1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8', " & " '1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6', " & " '1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6', " & " '1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6', " & " '1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6', " & " '1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6', " & " '1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6', " & " '1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6', " & " '1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6', " & " '1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6', " & " '1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6', " & " '1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6', " & " '1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6', " & " '1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6', " & " '1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6', " & " '1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6', " & " '1.1.1.3.01.1.3', '1.1.1.3.02.1.3', '1.1.1.3.03.1.3', '1.1.1.4.01.5.3', '1.1.1.5.01.2.3', '1.1.1.2.01.1.3', '1.1.1.2.01.2.3', '1.1.1.1.01.1.3', '1.1.1.1.02.1.3', " & " '1.1.2.2.01.1.3', '1.1.2.1.02.1.3', '1.1.2.1.02.2.3', '1.1.2.1.01.1.3', '1.1.1.8.01.1.3', '1.1.1.8.01.4.3', '1.1.1.8.02.3.3', '1.1.1.8.01.2.3', '1.1.1.8.02.1.3', " & " '1.1.1.8.01.3.3', '1.1.3.0.00.1.3', '1.2.1.0.03.1.3', '1.2.1.0.01.1.3', '1.2.1.0.12.1.3', '1.2.1.0.18.1.3', '1.2.1.0.09.1.3', '1.2.1.0.02.1.3', '1.2.1.0.07.1.3', " & " '1.2.1.0.07.2.3', '1.2.1.0.07.3.3', '1.2.1.0.07.4.3', '1.2.1.0.07.5.3', '1.2.2.0.05.1.3', '1.2.2.0.03.1.3', '1.3.1.0.01.1.3', '1.3.1.0.01.2.3', '1.2.2.0.09.1.3', " & " '1.2.2.0.10.1.3', '1.2.1.0.11.1.3', '1.2.1.0.11.2.3', '1.2.2.0.08.2.3', '1.3.4.4.02.1.3', '1.3.4.4.01.1.3', '1.6.1.0.03.1.3', '1.3.4.5.01.1.3', '1.3.3.3.00.1.3', " & " '1.3.3.3.00.3.3', '1.3.3.3.00.4.3', '1.3.3.3.00.6.3', '1.3.3.3.00.5.3', '1.3.3.3.00.9.3', '1.2.2.0.04.1.3', '1.3.4.5.03.2.3', '1.6.9.0.99.1.3', " & " '1.6.3.0.02.2.1') OR (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The bracket class allows the sixth level to be 1 or 4. This one pattern therefore selects
    ''' the same '1.1.1.3.03.1.1' and '1.1.1.3.03.4.1' prefixes as
    ''' ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIRRF As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.03.[1|4].1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Digit 3 under '1.1.1.2.01.2', followed by each digit from 1 to 8 under '1.1.1.2.01.1'. It
    ''' shares those eight prefixes with ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR. The two
    ''' filters differ only in their '1.1.1.2.01.2' terms: digit 3 here, digits 4, 7 and 8 there.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes three FPM items, .3.1, .4.1 and .8.1, under '1.7.1.8.01', each term qualified with the
    ''' alias. The expression continues across lines with trailing &amp; operators.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.3.1%' " &
                                               "OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1%' " &
                                               "OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.8.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Fine codes (digits 2, 5 and 6) for the general tax groups, compared on the first 14
    ''' characters. ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal also covers the
    ''' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' groups, which this list does not contain.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6', " & " '1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6', " & " '1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6', " & " '1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6', " & " '1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6', " & " '1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6', " & " '1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6', " & " '1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & " '1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6', " & " '1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6', " & " '1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6', " & " '1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6', " & " '1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6', " & " '1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6', " & " '1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6', " & " '1.1.3.0.00.1.2', '1.1.1.8.02.1.5', " & " '1.1.1.8.02.1.6')) "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Active-debt fines (digits 4, 7 and 8) for the tax groups, including '1.1.2.2.01.1'.
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal also holds the '1.1.1.8.01.1',
    ''' '1.1.1.8.01.4' and '1.1.1.8.02.3' groups.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8', " & " '1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8', " & " '1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8', " & " '1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8', " & " '1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8', " & " '1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & " '1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8', " & " '1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8', " & " '1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8', " & " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & " '1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', " & " '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8', " & " '1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8', " & " '1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8', " & " '1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8')) "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Fines and active-debt fines for the non-tax groups under '1.2', '1.3', '1.6', '1.9' and
    ''' '2.2.2', plus digits 4, 7 and 8 of '1.1.2.1.01.1'. The list ends with thirteen principal
    ''' codes from the '1.9.1' branch. The same thirteen codes close the list built by
    ''' ObterSQLFiltroReceitaMultaJuroMora.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6', " & " '1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6', " & " '1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6', " & " '1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6', " & " '1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6', " & " '1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6', " & " '1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6', " & " '1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6', " & " '1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6', " & " '1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6', " & " '1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6', " & " '1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6', " & " '1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6', " & " '1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6', " & " '1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6', " & " '1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6', " & " '1.9.3.0.04.1.2', '1.9.3.0.04.1.5', '1.9.3.0.04.1.6', " & " '1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6', " & " '1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6', " & " '1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6', " & " '1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6', " & " '1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6', " & " '1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6', " & " '1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6', " & " '1.9.9.0.03.1.2', '1.9.9.0.03.1.5', '1.9.9.0.03.1.6', " & " '1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8', " & " '1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8', " & " '1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8', " & " '1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8', " & " '1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8', " & " '1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8', " & " '1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8', " & " '1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8', " & " '1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8', " & " '1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8', " & " '1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8', " & " '1.9.3.0.04.1.4', '1.9.3.0.04.1.7', '1.9.3.0.04.1.8', " & " '1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8', " & " '1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8', " & " '1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8', " & " '1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8', " & " '1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8', " & " '1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8', " & " '1.9.1.0.01.1.4', '1.9.1.0.01.1.7', '1.9.1.0.01.1.8', " & " '1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8', " & " '1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8', " & " '1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8', " & " '1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8', " & " '1.9.1.0.02.1.4', '1.9.1.0.02.1.7', '1.9.1.0.02.1.8', " & " '1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8', " & " '1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8', " & " '1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8', " & " '1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8', " & " '1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8', " & " '1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8', " & " '1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8', " & " '1.9.2.2.10.2.4', '1.9.2.2.10.2.7', '1.9.2.2.10.2.8', " & " '1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8', " & " '1.9.1.0.05.1.4', '1.9.1.0.05.1.7', '1.9.1.0.05.1.8', " & " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & " '1.9.9.0.03.1.4', '1.9.9.0.03.1.7', '1.9.9.0.03.1.8', " & " '1.9.1.0.10.1.4', '1.9.1.0.10.1.7', '1.9.1.0.10.1.8', " & " '1.9.9.0.99.1.4', '1.9.9.0.99.1.7', '1.9.9.0.99.1.8', " & " '1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6', " & " '1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6', " & " '2.2.2.0.00.1.2', '2.2.2.0.00.1.5', '2.2.2.0.00.1.6', " & " '1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6', " & " '1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6', " & " '1.9.9.0.05.1.2', '1.9.9.0.05.1.5', '1.9.9.0.05.1.6', " & " '1.9.3.0.02.1.2', '1.9.3.0.02.1.5', '1.9.3.0.02.1.6', " & " '1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6', " & " '1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6', " & " '1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6', " & " '1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6', " & " '1.9.2.1.02.1.2', '1.9.2.1.02.1.5', '1.9.2.1.02.1.6', " & " '1.9.1.0.10.1.2', '1.9.1.0.10.1.5', '1.9.1.0.10.1.6', " & " '1.9.9.0.99.1.2', '1.9.9.0.99.1.5', '1.9.9.0.99.1.6', " & " '1.9.2.3.04.1.2', '1.9.2.3.04.1.5', '1.9.2.3.04.1.6', " & " '1.9.2.2.09.1.2', '1.9.2.2.09.1.5', '1.9.2.2.09.1.6', " & " '1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6', " & " '1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6', " & " '1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6', " & " '1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6', " & " '1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6', " & " '1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6', " & " '1.9.1.0.02.1.2', '1.9.1.0.02.1.5', '1.9.1.0.02.1.6', " & " '1.9.1.0.01.1.2', '1.9.1.0.01.1.5', '1.9.1.0.01.1.6', " & " '1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6', " & " '1.9.9.0.99.2.2', '1.9.9.0.99.2.5', '1.9.9.0.99.2.6', " & " '1.9.1.0.01.1.1', '1.9.1.0.02.1.1', '1.9.1.0.03.1.1', '1.9.1.0.04.1.1', '1.9.1.0.09.1.1', '1.9.1.0.08.1.1', " & " '1.9.1.0.05.1.1', '1.9.1.0.06.0.0', '1.9.1.0.06.1.1', '1.9.1.0.06.2.1', '1.9.1.0.07.1.1', '1.9.1.0.10.1.1', '1.9.1.0.11.1.1')) "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Seventeen active-debt principal codes (digit 3) across the tax groups.
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria and
    ''' ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal hold these codes plus '1.1.1.8.01.1.3',
    ''' '1.1.1.8.01.4.3' and '1.1.1.8.02.3.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3')) "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Active-debt principal codes (digit 3) for the non-tax groups under '1.2', '1.3', '1.6' and
    ''' '1.9', plus '1.1.2.1.01.1.3'. The trailing spaces after the closing parentheses do not
    ''' affect the condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.03.1.3','1.2.1.0.01.1.3','1.2.1.0.12.1.3','1.2.1.0.18.1.3','1.2.1.0.09.1.3','1.2.1.0.02.1.3','1.2.1.0.07.1.3','1.2.1.0.07.2.3','1.2.1.0.07.3.3', '1.2.1.0.07.4.3','1.2.1.0.07.5.3','1.9.3.0.04.1.3','1.9.1.0.01.1.3','1.2.2.0.05.1.3','1.2.2.0.03.1.3','1.3.1.0.01.1.3','1.3.1.0.01.2.3','1.2.2.0.09.1.3','1.2.2.0.10.1.3','1.2.1.0.11.1.3','1.2.1.0.11.2.3','1.2.2.0.08.2.3','1.3.4.4.02.1.3','1.3.4.4.01.1.3','1.6.1.0.03.1.3','1.3.4.5.01.1.3','1.9.1.0.02.1.3','1.3.3.3.00.1.3','1.3.3.3.00.3.3','1.3.3.3.00.4.3','1.3.3.3.00.6.3','1.3.3.3.00.5.3','1.3.3.3.00.9.3','1.2.2.0.04.1.3','1.9.2.2.10.2.3','1.3.4.5.03.2.3','1.9.1.0.05.1.3','1.1.2.1.01.1.3','1.9.9.0.03.1.3','1.9.1.0.09.1.3','1.9.9.0.99.1.3','1.9.2.3.99.1.3','1.9.2.3.01.1.3','1.9.1.0.10.1.3','1.6.9.0.99.1.3','1.9.1.0.08.1.3' ))  "
            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' A prefix under '1.7.1.8.05'. This filter and the next four take the .1.1, .2.1, .3.1, .4.1
    ''' and .9.1 items, which are the five '1.7.1.8.05' item codes also listed in
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.05.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the .2.1 item of '1.7.1.8.05'. The double space before LIKE is only whitespace in the
    ''' SQL text.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the .3.1 item of the '1.7.1.8.05' group, qualified with the alias like its neighbours.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.3.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .4.1 item of the '1.7.1.8.05' group.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .9.1 item, the last of the five '1.7.1.8.05' item filters. The '1.7.1.8.05.0.0'
    ''' header is matched by none of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.9.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaOutraReceita, also qualified with the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the state convention item '1.7.2.8.10.2.1'.
    ''' ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS takes the '.1.1' sibling under
    ''' '1.7.2.8.10'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.8.10.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The municipal counterpart, with third level 3 instead of 2. Its SUS sibling,
    ''' '1.7.3.8.10.1.1', is selected by ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.3.8.10.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' From this member through ObterSQLFiltroReceitaRemDepBancPrincipal, the pattern names
    ''' CDNATUREZARECEITA without the alias field, so the returned text is the same whatever
    ''' Inicializar stored. The seven filters on the '1.7.1.8.02' items .1.1, .2.1, .3.1, .4.1,
    ''' .5.1, .6.1 and .9.1 correspond to the seven '02' item codes of
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .2.1 item of '1.7.1.8.02'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.2.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .3.1 item of '1.7.1.8.02'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.3.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .4.1 item of '1.7.1.8.02'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .5.1 item of '1.7.1.8.02'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.5.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .6.1 item of '1.7.1.8.02'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.6.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Takes the .9.1 item, the last of the seven '1.7.1.8.02' item filters. The '1.7.1.8.02.0.0'
    ''' header is not matched by any of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.9.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Matches codes that start with the header '1.7.2.8.02.0.0'. Item codes such as
    ''' '1.7.2.8.02.1.1' do not begin with that text, so they do not match.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.2.8.02.0.0%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The bank-deposit prefix again, without the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.03.1.1' is also one of the exact codes listed in
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.03.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The three SUS convention filters differ only in the third level: 1 here, 2 in
    ''' ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS and 3 in
    ''' ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS. That is the same digit that
    ''' separates ObterSQLFiltroTransUniaoAnexo18, ObterSQLFiltroTransEstadoAnexo18 and
    ''' ObterSQLFiltroTransMunicipioAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.1.8.10.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Third level 2 of the SUS convention item; the code is not among the exact codes of
    ''' ObterSQLFiltroReceitaTransferenciaEstado.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.2.8.10.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Third level 3 of the SUS convention item.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.3.8.10.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' '1.7.3.8.02.1.1' is also in the exact list of
    ''' ObterSQLFiltroReceitaTransferenciaIntergovernamental.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.7.3.8.02.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix ends at seventh-level digit 0, so it takes '1.6.3.0.01.1.0' and codes that extend
    ''' it. '1.6.3.0.01.1.1' does not start with that text and is excluded.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoSaude As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.6.3.0.01.1.0%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaRemDepositoBancario; the text differs only in spacing.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        Get
            Dim vlSQLFiltro As String = " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The text is identical to ObterSQLFiltroReceitaDepBancFundeb. The different names do not
    ''' change the pattern.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        Get
            Dim vlSQLFiltro As String = " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Identical text to ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
        Get
            Dim vlSQLFiltro As String = " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the .1.1 item of '1.7.1.8.01', written without the alias like the neighbouring
    ''' filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        Get
            Dim vlSQLFiltro As String = " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The last of the bank-deposit variants: same prefix, no alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
        Get
            Dim vlSQLFiltro As String = " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Builds one long IN list over six concatenation steps. The steps must keep the list
    ''' syntactically closed: each appended piece ends with a comma, and only the final piece ends
    ''' with '))', which closes the IN list and the outer group. A missing comma between pieces
    ''' would put two quoted codes side by side, and SQL would read them as one literal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6'," & "'1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6'," & "'1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6'," & "'1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6',"
            ' Appends fines for the remaining '1.1.1' and '1.1.2' tax groups, including
            ' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' codes such as '1.1.1.8.02.3.5'.
            vlSQLFiltro = vlSQLFiltro & "'1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6'," & "'1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6'," & "'1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6'," & "'1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6'," & "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6'," & "'1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6'," & "'1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6'," & "'1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6'," & "'1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6'," & "'1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6'," & "'1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6'," & "'1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6'," & "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6'," & "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6',"
            ' Appends fines for '1.1.3.0.00.1' and the contribution groups under '1.2', plus
            ' '1.9.3.0.04.1'.
            vlSQLFiltro = vlSQLFiltro & "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6'," & "'1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6'," & "'1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6'," & "'1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6'," & "'1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6'," & "'1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6'," & "'1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6'," & "'1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6'," & "'1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6'," & "'1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6'," & "'1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6'," & "'1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6'," & "'1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6'," & "'1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6'," & "'1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6'," & "'1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6'," & "'1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6'," & "'1.9.3.0.04.1.2', '1.9.3.0.04.1.5', '1.9.3.0.04.1.6'," & "'1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6'," & "'1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6'," & "'1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6'," & "'1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6'," & "'1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6'," & "'1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6'," & "'1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6',"
            ' Appends the '1.9.9.0.03.1' fines, then active-debt fines (digits 4, 7 and 8) for the
            ' tax groups.
            vlSQLFiltro = vlSQLFiltro & "'1.9.9.0.03.1.2', '1.9.9.0.03.1.5', '1.9.9.0.03.1.6'," & "'1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8'," & "'1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8'," & "'1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8'," & "'1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8'," & "'1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8'," & "'1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8'," & "'1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8'," & "'1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8'," & "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8'," & "'1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8'," & "'1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8'," & "'1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8'," & "'1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8'," & "'1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8'," & "'1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8'," & "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8'," & "'1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8'," & "'1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8'," & "'1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8',"
            'Retirado o código '1.1.1.4.014' pois o mesmo pertence a Receita imobiliária, portanto não é de multa, juros e atualização monetária.
            vlSQLFiltro = vlSQLFiltro & "'1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8'," & "'1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8'," & "'1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8'," & "'1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8'," & "'1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8'," & "'1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8'," & "'1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8'," & "'1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8'," & "'1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8'," & "'1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8'," & "'1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8'," & "'1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8'," & "'1.9.3.0.04.1.4', '1.9.3.0.04.1.7', '1.9.3.0.04.1.8'," & "'1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8'," & "'1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8'," & "'1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8'," & "'1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8'," & "'1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8'," & "'1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8'," & "'1.9.1.0.01.1.4', '1.9.1.0.01.1.7', '1.9.1.0.01.1.8'," & "'1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8'," & "'1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8'," & "'1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8'," & "'1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8'," & "'1.9.1.0.02.1.4', '1.9.1.0.02.1.7', '1.9.1.0.02.1.8',"
            ' Appends active-debt fines for the '1.3.3.3.00' items and for several '1.2', '1.3'
            ' and '1.9' groups.
            vlSQLFiltro = vlSQLFiltro & "'1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8'," & "'1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8'," & "'1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8'," & "'1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8'," & "'1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8'," & "'1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8'," & "'1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8'," & "'1.9.2.2.10.2.4', '1.9.2.2.10.2.7', '1.9.2.2.10.2.8'," & "'1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8'," & "'1.9.1.0.05.1.4', '1.9.1.0.05.1.7', '1.9.1.0.05.1.8'," & "'1.9.9.0.03.1.4', '1.9.9.0.03.1.7', '1.9.9.0.03.1.8'," & "'1.9.1.0.10.1.4', '1.9.1.0.10.1.7', '1.9.1.0.10.1.8'," & "'1.9.9.0.99.1.4', '1.9.9.0.99.1.7', '1.9.9.0.99.1.8',"
            ' Appends fines for patrimonial groups under '1.3', for '2.2.2.0.00.1' and for several
            ' '1.9' groups.
            vlSQLFiltro = vlSQLFiltro & "'1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6'," & "'1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6'," & "'2.2.2.0.00.1.2', '2.2.2.0.00.1.5', '2.2.2.0.00.1.6'," & "'1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6'," & "'1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6'," & "'1.9.9.0.05.1.2', '1.9.9.0.05.1.5', '1.9.9.0.05.1.6'," & "'1.9.3.0.02.1.2', '1.9.3.0.02.1.5', '1.9.3.0.02.1.6'," & "'1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6'," & "'1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6'," & "'1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6'," & "'1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6'," & "'1.9.2.1.02.1.2', '1.9.2.1.02.1.5', '1.9.2.1.02.1.6'," & "'1.9.1.0.10.1.2', '1.9.1.0.10.1.5', '1.9.1.0.10.1.6'," & "'1.9.9.0.99.1.2', '1.9.9.0.99.1.5', '1.9.9.0.99.1.6'," & "'1.9.2.3.04.1.2', '1.9.2.3.04.1.5', '1.9.2.3.04.1.6'," & "'1.9.2.2.09.1.2', '1.9.2.2.09.1.5', '1.9.2.2.09.1.6',"
            ' The final piece: the remaining fines plus thirteen '1.9.1' principal codes, then
            ' '))' to close the list and the group. The two trailing spaces are only whitespace.
            vlSQLFiltro = vlSQLFiltro & "'1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6'," & "'1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6'," & "'1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6'," & "'1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6'," & "'1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6'," & "'1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6'," & "'1.9.1.0.02.1.2', '1.9.1.0.02.1.5', '1.9.1.0.02.1.6'," & "'1.9.1.0.01.1.2', '1.9.1.0.01.1.5', '1.9.1.0.01.1.6'," & "'1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6'," & "'1.9.9.0.99.2.2', '1.9.9.0.99.2.5', '1.9.9.0.99.2.6'," & "'1.9.1.0.01.1.1','1.9.1.0.02.1.1','1.9.1.0.03.1.1','1.9.1.0.04.1.1','1.9.1.0.09.1.1','1.9.1.0.08.1.1'," & "'1.9.1.0.05.1.1','1.9.1.0.06.0.0','1.9.1.0.06.1.1', '1.9.1.0.06.2.1', '1.9.1.0.07.1.1','1.9.1.0.10.1.1','1.9.1.0.11.1.1'))  "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Twenty active-debt principal codes (digit 3). The same twenty codes appear in a different
    ''' order in ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal. The trailing spaces here do
    ''' not change the condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))                  "
            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix ends in a dot, so codes starting '1.1.1.' match, for example '1.1.1.8.01.1.1'.
    ''' '1.1.2.1.01.1.1' falls under ObterSQLFiltroReceitaImpostoPatrimonioRenda instead.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.1.%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '1.1.2', without a trailing dot.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.2%')"

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' The prefix '1.2', the whole contribution-side branch.
    ''' ObterSQLFiltroReceitaContribuicaoAnexo18 returns the same condition without the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.2%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' No alias is used. The dot after '01' requires the separator, unlike
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        Get
            Dim vlSQLFiltro As String = " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.%')"


            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Six exact codes: the '1.7.2.8.01.0.0' header and items .1.1 to .5.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1'))"


            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Fines (digits 2, 5 and 6) across the tax groups, including '1.1.1.8.01.1', '1.1.1.8.01.4'
    ''' and '1.1.1.8.02.3'. Example: '1.1.1.8.01.4.5.01' is cut to '1.1.1.8.01.4.5' and matches
    ''' here, while ObterSQLFiltroReceitaMultaJuroMoraTributo rejects it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6'," & "'1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6'," & "'1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6'," & "'1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6'," & "'1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6'," & "'1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6'," & "'1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6'," & "'1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6'," & "'1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6'," & "'1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6'," & "'1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6'," & "'1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6'," & "'1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6'," & "'1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6'," & "'1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6', " & "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6'," & "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6'," & "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5','1.1.3.0.00.1.6'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The active-debt fines counterpart: digits 4, 7 and 8 for the same groups plus
    ''' '1.1.2.2.01.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8'," & "'1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8'," & "'1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8'," & "'1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8'," & "'1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8'," & "'1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8'," & "'1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8'," & "'1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8'," & "'1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8'," & "'1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8'," & "'1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8'," & "'1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8'," & "'1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8'," & "'1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8'," & "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8'," & " '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8'," & "'1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8'," & "'1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8'," & "'1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Twenty digit-3 codes spread over three concatenated pieces. Each piece except the last ends
    ''' with a comma, so the IN list stays a single list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3', " & "'1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3', " & "'1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))"

            Return vlSQLFiltro
        End Get
    End Property



    ''' <summary>
    ''' Exact codes of the tax branch, from the '1.1.0.0.00.0.0' header down to item codes, built
    ''' across several lines with trailing &amp;. The list also includes '1.6.1.0.01.1.1' and
    ''' '1.3.3.2.01.2.1', which lie outside '1.1'. So it differs from the '1.1' prefix of
    ''' ObterSQLFiltroReceitaTributariaAnexo18, and a '1.1' code missing from the list is not
    ''' selected.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.0.0.00.0.0','1.1.1.0.00.0.0','1.1.1.1.00.0.0'," &
                "'1.1.1.1.01.1.0','1.1.1.1.01.1.1','1.1.1.1.02.1.0','1.1.1.1.02.1.1','1.1.1.2.00.0.0','1.1.1.2.01.0.0','1.1.1.2.01.1.1'," &
                "'1.1.1.2.01.2.1','1.1.1.8.01.1.1','1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1'," &
                "'1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.8.01.2.0','1.1.1.8.01.3.0','1.1.1.8.01.4.1','1.1.1.4.00.0.0','1.1.1.4.01.0.0'," &
                "'1.1.1.4.01.1.1','1.1.1.4.01.2.1','1.1.1.4.01.3.1','1.1.1.4.01.4.1','1.1.1.4.01.5.1','1.1.1.8.02.1.0','1.1.1.8.02.2.0'," &
                "'1.1.1.5.00.0.0','1.1.1.5.01.1.0','1.1.1.5.01.1.1','1.1.1.5.01.2.1','1.1.1.8.02.3.0','1.1.1.8.02.3.1','1.1.1.8.02.4.1'," &
                "'1.1.2.0.00.0.0','1.1.2.1.00.0.0','1.1.2.1.01.1.1','1.1.2.1.02.0.0','1.1.2.1.02.1.1','1.1.2.1.02.2.1','1.1.2.1.03.1.1'," &
                "'1.1.2.1.04.1.1','1.1.2.2.00.0.0','1.1.2.2.01.1.1','1.1.2.2.02.1.1','1.6.1.0.01.1.1','1.1.2.1.05.1.1','1.1.3.0.00.1.1'," &
                "'1.1.3.8.01.1.1','1.1.3.8.02.1.1','1.1.3.8.03.1.1','1.1.3.8.04.1.1','1.1.3.8.99.1.1','1.3.3.2.01.2.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Mirrors ObterSQLFiltroReceitaTributaria entry for entry, with the leading level changed from
    ''' 1 to 7. Nothing links the two literals, so a change to one list is not reflected in the
    ''' other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        Get
            Dim vlSQLFiltro As String = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.0.0.00.0.0','7.1.1.0.00.0.0','7.1.1.1.00.0.0'," &
                "'7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1'," &
                "'7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1'," &
                "'7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0'," &
                "'7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0'," &
                "'7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1'," &
                "'7.1.2.0.00.0.0','7.1.2.1.00.0.0','7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1'," &
                "'7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1','7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1','7.1.3.0.00.1.1'," &
                "'7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' A prefix for refinancing codes under '2.1.1.1.00.2' or '2.1.2.1.00.2'; the bracket class
    ''' lets the third level be 1 or 2. For exercises before 2019 the prefix is one digit longer.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        Get
            ' An AutoStringBuilder is assigned a string here, extended with &= below, and returned
            ' as the property's String.
            Dim vlSQLFiltro As New AutoStringBuilder

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[1|2].1.00.2."
            ' Worked example with alias "NR.": year 2018 gives ' (NR.CDNATUREZARECEITA LIKE
            ' '2.1.[1|2].1.00.2.1%' )'. Year 2019 or later gives the same text ending
            ' '2.1.[1|2].1.00.2.%' )', which accepts any seventh-level digit. If Inicializar has
            ' not run, the year is 0 and the pre-2019 form is produced.
            If (glfExercicio < 2019) Then
                vlSQLFiltro &= "1"
            End If
            vlSQLFiltro &= "%' )"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' A Public member that does not use the alias. It calls funRetornaNivel through
    ''' '.dbo.funRetornaNivel', a name with the database part left empty, which SQL Server resolves
    ''' in the current database. It keeps rows where the result for argument 1 is 2 and the result
    ''' for argument 7 is one of 2, 4, 5, 6, 7, 8 or 9.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        Get
            Dim vlSQLFiltro As String = "(.dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 And .dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Same construction as ObterSQLFiltroRefinanciamentoDividaPublica, for the '2.1.x.8.01.6'
    ''' codes; the class '[2|1]' lets a third level of 1 or 2 match. Year 2018 yields
    ''' '2.1.[2|1].8.01.6.1%', and year 2019 yields '2.1.[2|1].8.01.6.%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        Get
            Dim vlSQLFiltro As New AutoStringBuilder

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[2|1].8.01.6."
            If (glfExercicio < 2019) Then
                vlSQLFiltro &= "1"
            End If
            vlSQLFiltro &= "%' )"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The prefix '2.2.1'. This filter, ObterSQLFiltroAlienacaoBensIMoveis and
    ''' ObterSQLFiltroAlienacaoBensIntangiveis take third levels 1, 2 and 3 of the '2.2' branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        Get
            Dim vlSQLFiltro As String = "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '2.2.2'. It contains the three '2.2.2.0.00.1' prefixes of
    ''' ObterSQLFiltroAlienacaoOutrosBensIMoveis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A Public member, so it can be read from the class directly as well as through the interface;
    ''' it takes the prefix '2.2.3'.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        Get
            Dim vlSQLFiltro As String = "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.3%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Intra variants of the three alienation filters change the leading '2' to '8', giving
    ''' '8.2.1', '8.2.2' and '8.2.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '8.2.2', the Intra twin of the '2.2.2' filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.2%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A Public member with the prefix '8.2.3', the Intra twin of
    ''' ObterSQLFiltroAlienacaoBensIntangiveis.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.3%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes: digits 2, 5 and 6 under '2.2.2.0.00.1'. All three lie within the '2.2.2'
    ''' prefix of ObterSQLFiltroAlienacaoBensIMoveis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita &
                                         "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.2%' OR " &
                                         "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.5%' OR " &
                                         "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.6%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The counterpart uses the '7.2.2.0.00.1' prefixes, not the '8.2' branch used by the other
    ''' Intra alienation filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita &
                                         "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.2%' OR " &
                                         "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.5%' OR " &
                                         "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.6%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Eight prefixes, digits 1 to 8 under '1.1.1.2.01.1'. The text is identical to
    ''' ObterSQLFlitroIPTRMunicipioConveniadoPrincipal, so the two names select the same rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro() As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The same eight prefixes as the MultaJuro variant; digit 9 of the group is not among them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the item '1.2.1.0.04.1.1'. This code and the other contribution codes here
    ''' ('1.2.1.8.02.1.1', '1.2.1.0.04.2.1', '.3.1' and '.4.1') also appear in the exact list of
    ''' ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the '1.2.1.8.02.1.1' item; its siblings .2.1 to .4.1 under '1.2.1.8.02' appear only in
    ''' ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.8.02.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the '.2.1' item under '1.2.1.0.04'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.2.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the '.3.1' item under '1.2.1.0.04'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.3.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the '.4.1' item under '1.2.1.0.04'. Items .5.1 to .8.1 of that group are listed only
    ''' by ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.4.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServico As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        Get
            Dim vlSQLFiltro As String = ""

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '1.9.9.0.03.1.1'. Codes with the same first six levels but seventh digits 2 and 4
    ''' to 8 appear in ObterSQLFiltroReceitaMultaJuroMora instead.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.9.0.03.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes the '2.2' prefix and removes the single code '2.2.1.2.04.1.3', compared on its first
    ''' 14 characters. The exclusion sits outside the parentheses around the LIKE, so the text is
    ''' two conditions joined by AND at top level. AND binds tighter than OR in SQL, which matters
    ''' if a caller appends OR terms. Example: '2.2.1.2.04.1.3' is rejected, '2.2.1.2.04.1.1'
    ''' accepted.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBens As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        Get
            'Não considerar ATIVO IMOBILIZADO EM ANDAMENTO Excesso de Arrecadacao (CI 2018 de 26/06/2020)
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2%' ) AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.2.1.2.04.1.3') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Intra contribution item '7.2.1.0.04.1.1', the twin of
    ''' ObterSQLFiltroContribuicaoPatronalAtivoCivil.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.04.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '7.2.1.8.01.1.1'. It appears in the exact list of ObterSQLFiltroConfinsIntra as
    ''' well.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.8.01.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        Get
            Dim vlSQLFiltro As String = ""

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Intra counterpart of ObterSQLFiltroCompensacaoFinanceiraRPPS, with leading level 7.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        Get
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.9.0.03.1.1%' )"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Intra version of ObterSQLFiltroAlienacaoBens on '8.2'. Here the exclusion of
    ''' '8.2.1.2.04.1.3' sits inside the same parentheses as the LIKE, so the result behaves as one
    ''' grouped condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        Get
            'Não considerar ATIVO IMOBILIZADO EM ANDAMENTO Excesso de Arrecadacao
            Dim vlSQLFiltro As String = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2%' AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.2.1.2.04.1.3') ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' An exact list of contribution codes under '1.2.1' and '1.2.3', plus '1.9.3.0.04.1.1',
    ''' including headers such as '1.2.1.0.07.0.0'. ObterSQLFiltroConfinsIntra mirrors it with
    ''' leading level 7.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroConfins As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.00.0.0','1.2.1.0.01.1.0','1.2.1.0.01.1.1','1.2.1.0.12.1.1','1.2.1.0.10.1.1','1.2.1.0.13.1.1','1.2.1.0.14.1.1','1.2.1.0.15.1.1','1.2.1.0.18.1.0','1.2.1.0.18.1.1','1.2.1.0.05.1.1','1.2.1.0.08.1.1','1.2.1.0.07.0.0','1.2.1.0.07.1.1','1.2.1.0.07.2.1','1.2.1.0.07.3.1','1.2.1.0.07.4.1','1.2.1.0.07.5.1','1.9.3.0.04.1.1','1.2.1.0.07.6.1','1.2.1.0.04.0.0','1.2.1.0.04.1.1','1.2.1.8.02.1.1','1.2.1.0.04.2.1','1.2.1.8.02.2.1','1.2.1.0.04.3.1','1.2.1.8.02.3.1','1.2.1.0.04.4.1','1.2.1.8.02.4.1','1.2.1.8.01.1.1','1.2.1.8.01.2.1','1.2.1.8.01.3.1','1.2.1.0.04.5.1','1.2.1.0.04.6.1','1.2.1.0.04.7.1','1.2.1.0.04.8.1','1.2.1.0.03.1.0','1.2.1.0.03.1.1','1.2.1.0.06.0.0','1.2.1.0.06.1.1','1.2.1.0.06.2.1','1.2.1.0.16.1.1','1.2.1.0.17.1.1','1.2.3.0.01.1.1','1.2.1.0.09.1.1','1.2.1.0.02.1.1','1.2.1.0.11.1.1','1.2.1.0.11.2.1','1.2.1.0.99.1.1' ))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Mirrors ObterSQLFiltroConfins with first level 7, including '7.9.3.0.04.1.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroConfinsIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.2.1.0.00.0.0','7.2.1.0.01.1.0','7.2.1.0.01.1.1','7.2.1.0.12.1.1','7.2.1.0.10.1.1','7.2.1.0.13.1.1','7.2.1.0.14.1.1','7.2.1.0.15.1.1','7.2.1.0.18.1.0','7.2.1.0.18.1.1','7.2.1.0.05.1.1','7.2.1.0.08.1.1','7.2.1.0.07.0.0','7.2.1.0.07.1.1','7.2.1.0.07.2.1','7.2.1.0.07.3.1','7.2.1.0.07.4.1','7.2.1.0.07.5.1','7.9.3.0.04.1.1','7.2.1.0.07.6.1','7.2.1.0.04.0.0','7.2.1.0.04.1.1','7.2.1.8.02.1.1','7.2.1.0.04.2.1','7.2.1.8.02.2.1','7.2.1.0.04.3.1','7.2.1.8.02.3.1','7.2.1.0.04.4.1','7.2.1.8.02.4.1','7.2.1.8.01.1.1','7.2.1.8.01.2.1','7.2.1.8.01.3.1','7.2.1.0.04.5.1','7.2.1.0.04.6.1','7.2.1.0.04.7.1','7.2.1.0.04.8.1','7.2.1.0.03.1.0','7.2.1.0.03.1.1','7.2.1.0.06.0.0','7.2.1.0.06.1.1','7.2.1.0.06.2.1','7.2.1.0.16.1.1','7.2.1.0.17.1.1','7.2.3.0.01.1.1','7.2.1.0.09.1.1','7.2.1.0.02.1.1','7.2.1.0.11.1.1','7.2.1.0.11.2.1','7.2.1.0.99.1.1' ))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Twenty-six exact codes, mostly '1.9.9', '1.9.3' and '1.9.2' items, plus '1.6.3.0.02.2.1',
    ''' which ObterSQLFiltroReceitaOutrasReceitasCorrente also lists.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDiversa As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        Get
            Dim vlSQLFiltro As String = ""
            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.9.9.0.00.0.0','1.9.9.0.99.1.1','1.9.9.0.12.0.0','1.9.9.0.12.1.1','1.9.9.0.12.2.1','1.9.3.0.02.0.0','1.9.3.0.02.1.1','1.9.3.0.02.2.1','1.9.3.0.03.1.1','1.9.3.0.01.1.1','1.9.2.3.03.1.1','1.9.2.2.10.0.0','1.9.2.2.10.1.1','1.9.2.2.10.2.1','1.9.9.0.05.1.1','1.9.9.0.08.1.1','1.9.9.0.10.1.1','1.6.3.0.02.2.1','1.9.9.0.04.1.1','1.9.2.1.03.1.1','1.9.9.0.09.1.1','1.9.9.0.07.1.1','1.9.9.0.06.1.1','1.9.9.0.11.1.1','1.9.9.0.99.0.0','1.9.9.0.99.2.1' ))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Anexo18 filters that follow write the column without the alias and come in pairs. Each
    ''' current-revenue prefix starting with 1 has an Intra twin starting with 7, and each capital
    ''' prefix starting with 2 has one starting with 8. This filter takes the whole '1.1' branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " ( CDNATUREZARECEITA LIKE '1.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.1' twin of ObterSQLFiltroReceitaTributariaAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The whole '1.2' branch, the same prefix as ObterSQLFiltroReceitaImpostoProducaoCirculacao
    ''' but without the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.2%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The '7.2' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.2%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '1.3' branch minus six financial-yield prefixes: '1.3.2.1.00.1' to '.5' and
    ''' '1.3.2.9.00.1'. ObterSQLFiltroRemDispAnexo18 selects exactly those six prefixes, so each
    ''' '1.3' code falls in one of the two filters and none falls in both. '1.3.2.1.00.6.1', for
    ''' instance, stays here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.3%' AND " & " (CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.9.00.1%' ))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The same split on '7.3', paired with ObterSQLFiltroRemDispAnexo18Intra.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.3%' AND " & " (CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.9.00.1%' ))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '1.4' branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.4%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.4' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.4%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '1.5' branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.5%') "

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The '7.5' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.5%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '1.6' branch. It contains the '1.6.3.0.01.1.0' prefix of
    ''' ObterSQLFiltroReceitaServicoSaude.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.6%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.6' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.6%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The six prefixes excluded by ObterSQLFiltroReceitaPatrimonialAnexo18.
    ''' ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras adds '1.3.2.1.00.6' to this set.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1%' OR " &
                                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.2%' OR " &
                                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.3%' OR " &
                                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.4%' OR " &
                                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.5%' OR " &
                                     "CDNATUREZARECEITA  LIKE '1.3.2.9.00.1%' ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The same six prefixes with leading level 7, the complement of
    ''' ObterSQLFiltroReceitaPatrimonialAnexo18Intra within '7.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA  LIKE '7.3.2.1.00.1%' OR " &
                                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.2%' OR " &
                                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.3%' OR " &
                                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.4%' OR " &
                                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.5%' OR " &
                                     "CDNATUREZARECEITA  LIKE '7.3.2.9.00.1%' ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes '1.9' plus the capital prefixes '2.9.2', '2.9.3', '2.9.4' and '2.9.9'. '2.9.1' goes to
    ''' ObterSQLFiltroCapitalSocialanexo18 instead, so the two filters do not overlap.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.9%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.9.2%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.9.3%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.9.4%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.9.9%' ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The Intra twin on '7.9' and '8.9.x', paired with ObterSQLFiltroCapitalSocialanexo18Intra's
    ''' '8.9.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.9%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.9.2%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.9.3%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.9.4%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.9.9%' ) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Takes third level 1 in both the current '1.7' branch and the capital '2.4' branch.
    ''' ObterSQLFiltroTransEstadoAnexo18 and ObterSQLFiltroTransMunicipioAnexo18 take third levels 2
    ''' and 3, and ObterSQLFiltroTransCorrenteRecebidaAnexo18 takes what remains.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.7.1%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.7.1' and '8.4.1' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.7.1%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.4.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Third level 2 of both branches.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.7.2%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.4.2%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.7.2' and '8.4.2' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.7.2%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.4.2%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Third level 3 of both branches.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '1.7.3%' OR " &
                                    "CDNATUREZARECEITA LIKE '2.4.3%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.7.3' and '8.4.3' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '7.7.3%' OR " &
                                    "CDNATUREZARECEITA LIKE '8.4.3%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Everything under '1.7.' or '2.4.' except third levels 1, 2 and 3, that is, the codes the
    ''' three Trans...Anexo18 filters leave out. Example: '1.7.5.8.01.1.1' is accepted and
    ''' '1.7.2.8.01.1.1' rejected. The vbCrLf only breaks the SQL text across lines; it does not
    ''' change the condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " ((CDNATUREZARECEITA LIKE '1.7.%' AND " &
                                    "(CDNATUREZARECEITA NOT LIKE '1.7.1%' AND CDNATUREZARECEITA NOT LIKE '1.7.2%' AND CDNATUREZARECEITA NOT LIKE '1.7.3%')) " &
                                    vbCrLf & "                   OR (CDNATUREZARECEITA LIKE '2.4.%' AND " &
                                    "(CDNATUREZARECEITA NOT LIKE '2.4.1%' AND CDNATUREZARECEITA NOT LIKE '2.4.2%' AND CDNATUREZARECEITA NOT LIKE '2.4.3%'))) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The same construction on '7.7.' and '8.4.'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " ((CDNATUREZARECEITA LIKE '7.7.%' AND " &
                                    "(CDNATUREZARECEITA NOT LIKE '7.7.1%' AND CDNATUREZARECEITA NOT LIKE '7.7.2%' AND CDNATUREZARECEITA NOT LIKE '7.7.3%')) " &
                                    vbCrLf & "                   OR (CDNATUREZARECEITA LIKE '8.4.%' AND " &
                                    "(CDNATUREZARECEITA NOT LIKE '8.4.1%' AND CDNATUREZARECEITA NOT LIKE '8.4.2%' AND CDNATUREZARECEITA NOT LIKE '8.4.3%'))) "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '2.2' prefix with no exclusion, unlike ObterSQLFiltroAlienacaoBens, which drops
    ''' '2.2.1.2.04.1.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '2.2%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '8.2' twin, also with no exclusion.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '8.2%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '2.3' branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '2.3%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '8.3' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '8.3%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The whole '2.1' branch. It contains the four ObterSQLFiltroOPCredito... ranges and both
    ''' refinancing patterns.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '2.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '8.1' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '8.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '2.9.1', the capital-side range that ObterSQLFiltroReceitaDerOrigAnexo18 leaves
    ''' out.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '2.9.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '8.9.1' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '8.9.1%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The whole '2.4' branch, so it includes the capital codes also taken by the '2.4.1', '2.4.2'
    ''' and '2.4.3' terms of the Trans...Anexo18 filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '2.4%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '8.4' twin.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (CDNATUREZARECEITA LIKE '8.4%') "

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' Third level 1 of '2.1.x.1.00.2'. ObterSQLFiltroRefinanciamentoDividaPublica works inside the
    ''' same range: for an exercise before 2019 it narrows to seventh-level digit 1, while this
    ''' filter accepts any digit.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
        Get
            Dim vlSQLFiltro As String

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') "

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' Third level 2 of the same '2.1.x.1.00.2' range.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
        Get
            Dim vlSQLFiltro As String

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.1.00.2%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Third level 1 of '2.1.x.8.01.6'. ObterSQLFiltroRefinanciamentoDividaContratual covers this
    ''' range and the level-2 range below in one bracketed pattern.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
        Get
            Dim vlSQLFiltro As String

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.8.01.6%') "

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' Third level 2 of '2.1.x.8.01.6'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
        Get
            Dim vlSQLFiltro As String

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.8.01.6%') "

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Exact codes of the '7.1.1' branch, headers included.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1' ))"

            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRendaIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.0','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.0','7.1.2.0.00.0.0','7.1.2.1.00.0.0','7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1','7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacaoIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.0','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Nineteen exact codes of the '1.2.2' branch, headers such as '1.2.2.0.08.0.0' included.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPIN As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.2.0.00.0.0','1.2.2.0.01.1.1','1.2.2.0.01.2.1','1.2.2.0.02.1.1','1.2.2.0.03.1.1','1.2.2.0.04.1.0','1.2.2.0.04.1.1','1.2.2.0.05.1.1','1.2.2.0.06.1.1','1.2.2.0.07.1.1','1.2.2.0.08.0.0','1.2.2.0.08.1.1','1.2.2.0.08.2.1','1.2.2.0.09.0.0','1.2.2.0.09.1.1','1.2.2.0.09.2.1','1.2.2.0.10.1.1','1.2.2.0.99.1.0','1.2.2.0.99.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The same list with leading level 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPINIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.2.2.0.00.0.0','7.2.2.0.01.1.1','7.2.2.0.01.2.1','7.2.2.0.02.1.1','7.2.2.0.03.1.1','7.2.2.0.04.1.0','7.2.2.0.04.1.1','7.2.2.0.05.1.1','7.2.2.0.06.1.1','7.2.2.0.07.1.1','7.2.2.0.08.0.0','7.2.2.0.08.1.1','7.2.2.0.08.2.1','7.2.2.0.09.0.0','7.2.2.0.09.1.1','7.2.2.0.09.2.1','7.2.2.0.10.1.1','7.2.2.0.99.1.0','7.2.2.0.99.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Uses the fixed prefix '99.99.99'. The Intra variant below returns identical text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublica As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"

            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublicaIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The whole '1.3' branch with the alias, including the financial-yield codes that
    ''' ObterSQLFiltroReceitaPatrimonialAnexo18 excludes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonial As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.3' counterpart, with the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3%')"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Four exact '1.3.1' codes: the header plus items .01.1.1, .01.2.1 and .99.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImobiliaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.00.0.0','1.3.1.0.01.1.1','1.3.1.0.01.2.1','1.3.1.0.99.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' The '7.3.1' mirror.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.00.0.0','7.3.1.0.01.1.1','7.3.1.0.01.2.1','7.3.1.0.99.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Ten exact '1.3.2' codes, including '1.3.2.1.00.6.1'. ObterSQLFiltroRemDispAnexo18 does not
    ''' match that code, but ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras does.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.2.0.00.0.0','1.3.2.1.00.1.1','1.3.2.1.00.2.1','1.3.2.1.00.3.1','1.3.2.1.00.4.1','1.3.2.1.00.5.1','1.3.2.1.00.6.1','1.3.2.2.00.1.1','1.3.2.3.00.1.1','1.3.2.9.00.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.3.2' mirror.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.2.0.00.0.0','7.3.2.1.00.1.1','7.3.2.1.00.2.1','7.3.2.1.00.3.1','7.3.2.1.00.4.1','7.3.2.1.00.5.1','7.3.2.1.00.6.1','7.3.2.2.00.1.1','7.3.2.3.00.1.1','7.3.2.9.00.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Thirty-seven exact codes from the '1.3.1.0.02', '1.3.3', '1.3.4' and '1.3.5' ranges.
    ''' '1.3.3.2.01.2.1' is also listed by ObterSQLFiltroReceitaTributaria.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublico As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.02.1.1','1.3.3.0.00.0.0','1.3.3.1.00.0.0','1.3.3.1.01.1.1','1.3.3.1.02.1.1','1.3.3.1.03.1.1','1.3.3.1.04.1.1','1.3.3.2.01.1.1','1.3.3.2.01.2.1','1.3.3.2.04.1.1','1.3.3.3.00.0.0','1.3.3.3.00.1.1','1.3.3.3.00.3.1','1.3.3.3.00.4.1','1.3.3.3.00.5.1','1.3.3.3.00.6.1','1.3.3.3.00.7.1','1.3.3.3.00.9.1','1.3.3.9.99.1.1','1.3.4.0.00.0.0','1.3.4.1.01.0.0','1.3.4.1.01.1.1','1.3.4.1.01.2.1','1.3.4.3.01.1.1','1.3.4.4.01.1.1','1.3.4.5.01.1.1','1.3.4.5.02.1.1','1.3.4.6.00.0.0','1.3.4.6.01.1.1','1.3.4.6.01.2.1','1.3.4.6.02.1.1','1.3.4.6.02.2.1','1.3.4.6.99.1.1','1.3.4.6.99.2.1','1.3.4.9.99.1.1','1.3.5.0.01.1.1','1.3.5.0.02.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' The same list with leading level 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublicoIntra As String
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.02.1.1','7.3.3.0.00.0.0','7.3.3.1.00.0.0','7.3.3.1.01.1.1','7.3.3.1.02.1.1','7.3.3.1.03.1.1','7.3.3.1.04.1.1','7.3.3.2.01.1.1','7.3.3.2.01.2.1','7.3.3.2.04.1.1','7.3.3.3.00.0.0','7.3.3.3.00.1.1','7.3.3.3.00.3.1','7.3.3.3.00.4.1','7.3.3.3.00.5.1','7.3.3.3.00.6.1','7.3.3.3.00.7.1','7.3.3.3.00.9.1','7.3.3.9.99.1.1','7.3.4.0.00.0.0','7.3.4.1.01.0.0','7.3.4.1.01.1.1','7.3.4.1.01.2.1','7.3.4.3.01.1.1','7.3.4.4.01.1.1','7.3.4.5.01.1.1','7.3.4.5.02.1.1','7.3.4.6.00.0.0','7.3.4.6.01.1.1','7.3.4.6.01.2.1','7.3.4.6.02.1.1','7.3.4.6.02.2.1','7.3.4.6.99.1.1','7.3.4.6.99.2.1','7.3.4.9.99.1.1','7.3.5.0.01.1.1','7.3.5.0.02.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Thirty exact codes under '1.3.4'. The property is typed Object, so callers receive the
    ''' String as an Object.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessao As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.4.1.00.0.0','1.3.4.1.02.0.0','1.3.4.1.02.1.1','1.3.4.1.02.2.1','1.3.4.1.02.3.1','1.3.4.1.02.4.1','1.3.4.1.03.0.0','1.3.4.1.03.1.1','1.3.4.1.03.2.1','1.3.4.1.03.3.1','1.3.4.1.03.4.1','1.3.4.1.04.0.0','1.3.4.1.04.1.1','1.3.4.1.04.2.1','1.3.4.1.04.3.1','1.3.4.1.04.4.1','1.3.4.2.00.0.0','1.3.4.2.02.0.0','1.3.4.2.02.1.1','1.3.4.2.02.4.0','1.3.4.2.02.4.1','1.3.4.2.03.0.0','1.3.4.2.03.1.1','1.3.4.2.03.4.0','1.3.4.2.03.4.1','1.3.4.4.02.1.1','1.3.4.5.03.1.1','1.3.4.5.03.2.1','1.3.4.6.99.3.1','1.3.4.9.01.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The '7.3.4' mirror, also typed Object.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessaoIntra As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.4.1.00.0.0','7.3.4.1.02.0.0','7.3.4.1.02.1.1','7.3.4.1.02.2.1','7.3.4.1.02.3.1','7.3.4.1.02.4.1','7.3.4.1.03.0.0','7.3.4.1.03.1.1','7.3.4.1.03.2.1','7.3.4.1.03.3.1','7.3.4.1.03.4.1','7.3.4.1.04.0.0','7.3.4.1.04.1.1','7.3.4.1.04.2.1','7.3.4.1.04.3.1','7.3.4.1.04.4.1','7.3.4.2.00.0.0','7.3.4.2.02.0.0','7.3.4.2.02.1.1','7.3.4.2.02.4.0','7.3.4.2.02.4.1','7.3.4.2.03.0.0','7.3.4.2.03.1.1','7.3.4.2.03.4.0','7.3.4.2.03.4.1','7.3.4.4.02.1.1','7.3.4.5.03.1.1','7.3.4.5.03.2.1','7.3.4.6.99.3.1','7.3.4.9.01.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A one-element IN list. The Intra variant adds '7.3.9.0.00.1.1', which
    ''' INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra tests as a prefix.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivel As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.5.0.03.1.1'))"


            Return vlSQLFiltro
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivelIntra As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.5.0.03.1.1','7.3.9.0.00.1.1'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '1.3.9.0.00.1.1', typed Object like its neighbours.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonial As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.9.0.00.1.1%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' The prefix '7.3.9.0.00.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3.9.0.00.1.1%')"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Thirteen exact capital-transfer codes spanning the '2.4.1', '2.4.2' and '2.4.3' branches.
    ''' ObterSQLFiltroTransUniaoAnexo18 instead takes every code under '2.4.1' and '1.7.1' by
    ''' prefix.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.4.1.0.00.0.0','2.4.1.8.01.1.0','2.4.1.8.03.1.1','2.4.1.8.05.1.0','2.4.1.8.99.1.0','2.4.2.0.00.0.0','2.4.2.8.01.1.0','2.4.2.8.03.1.0','2.4.2.8.05.1.0','2.4.2.8.99.1.0','2.4.3.0.00.0.0','2.4.3.8.01.1.0','2.4.3.8.99.1.0'))"

            Return vlSQLFiltro
        End Get
    End Property


    ''' <summary>
    ''' The same thirteen entries under '8.4'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoIntra As Object
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.4.1.0.00.0.0','8.4.1.8.01.1.0','8.4.1.8.03.1.1','8.4.1.8.05.1.0','8.4.1.8.99.1.0','8.4.2.0.00.0.0','8.4.2.8.01.1.0','8.4.2.8.03.1.0','8.4.2.8.05.1.0','8.4.2.8.99.1.0','8.4.3.0.00.0.0','8.4.3.8.01.1.0','8.4.3.8.99.1.0'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' A one-element IN list, equivalent to requiring the first 14 characters to equal
    ''' '1.1.1.8.01.1.9'. This digit-9 code falls outside the IPTU-specific filters above but inside
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU

        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.01.1.9'))"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Matches '1.1.1.8.02.3.9' exactly. The code also satisfies the '1.1.1.8.02.3.' prefix of
    ''' ObterSQLFiltroReceitaISSTodas and the ISS digit-9 term of
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS

        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.3.9'))"

            Return vlSQLFiltro
        End Get
    End Property

    ''' <summary>
    ''' Matches '1.1.1.3.03.1.9' exactly. ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN stops at
    ''' digit 8 for this group.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN

        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.03.1.9'))"

            Return vlSQLFiltro
        End Get
    End Property
    ''' <summary>
    ''' Seven prefixes, each qualified with the alias: '1.3.2.1.00.1' through '.6' and
    ''' '1.3.2.9.00.1'. That is the ObterSQLFiltroRemDispAnexo18 set plus '1.3.2.1.00.6', so
    ''' '1.3.2.1.00.6.1' is counted here but remains in ObterSQLFiltroReceitaPatrimonialAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        Get
            Dim vlSQLFiltro As String = ""

            vlSQLFiltro = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.3%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.4%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.5%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.6%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.9.00.1%') "

            Return vlSQLFiltro
        End Get
    End Property


End Class
