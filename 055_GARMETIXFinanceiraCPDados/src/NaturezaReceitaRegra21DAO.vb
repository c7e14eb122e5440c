''' <summary>
''' Builds SQL condition fragments that select revenue rows by the dotted code in the
''' CDNATUREZARECEITA column, one read-only property per category, most of them implementing
''' INaturezaReceitaRegraDAO. Inicializar has to run first, because it stores the table alias that
''' many getters put in front of the column name, and it falls back to "NR." when the caller passes
''' an empty value. Each getter builds its text from constants and, in many cases, that alias, so
''' nothing is cached, no database is contacted, and the alias is the only outside value that
''' reaches the SQL. Codes are matched in one of two ways: LIKE with a trailing % as a prefix test,
''' or SUBSTRING(code,1,14) compared with an IN list of complete 14-character codes such as
''' '1.1.1.8.02.4.1'. Many properties repeat or combine the code sets of others, so editing one list
''' leaves the others as they are.
''' </summary>
Public Class NaturezaReceitaRegra21DAO
    Implements INaturezaReceitaRegraDAO

    ''' <summary>
    ''' Holds the alias text that goes directly before CDNATUREZARECEITA. Nothing adds a dot, so the
    ''' value must carry its own, as "NR." does. It starts as "", so a getter read before
    ''' Inicializar emits the bare column name, for example " (CDNATUREZARECEITA LIKE '1.7%') " for
    ''' the transfer filter.
    ''' </summary>
    Private glfAliasCampoPPANaturezaReceita As String = ""

    ''' <summary>
    ''' Getters read the field each time they run rather than keeping a copy, so this call must come
    ''' before any filter is requested. A second call changes the alias for every later read on the
    ''' same instance.
    ''' </summary>
    Private Sub INaturezaReceitaRegraDAO_Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
        ' The default is set first so that an empty argument still produces a qualified column.
        ' Inicializar followed by ObterSQLFiltroReceitaImposto, with "" as the alias, yields "
        ' (NR.CDNATUREZARECEITA  LIKE '1.1.1.%')".
        glfAliasCampoPPANaturezaReceita = "NR."
        ' VB's <> on strings treats Nothing as equal to "", so a Nothing alias also keeps "NR."
        ' instead of throwing. A non-empty value is used exactly as given: "R." produces
        ' "R.CDNATUREZARECEITA", while "R" would produce "RCDNATUREZARECEITA".
        If (parAliasCampoPPANaturezaReceita <> "") Then
            glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
        End If
    End Sub

    ''' <summary>
    ''' Prefix test: any stored code whose text begins with '1.1.1.8.02.3.1' passes, so
    ''' '1.1.1.8.02.3.1.01' matches and '1.1.1.8.02.3.2' does not. The leading space and outer
    ''' parentheses let a caller append the result straight after AND or WHERE.
    ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional returns the same
    ''' condition, and editing one of them does not change the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Compares the first 14 characters of the code with eight fixed codes, '1.1.1.8.02.4.1'
    ''' through '1.1.1.8.02.4.8'. For a 14-character code this selects the same rows as LIKE
    ''' 'code%', and one IN list holds many codes at once. A stored '1.1.1.8.02.4.3.01' is cut to
    ''' '1.1.1.8.02.4.3' and matches. '1.1.1.8.02.4.9' is not listed and stays out, although
    ''' ObterSQLFiltroReceitaISSTodas includes it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        Get
            Return " ( " &
              "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
             "('1.1.1.8.02.4.1', " &
             "'1.1.1.8.02.4.2', " &
             "'1.1.1.8.02.4.3', " &
             "'1.1.1.8.02.4.4', " &
             "'1.1.1.8.02.4.5', " &
             "'1.1.1.8.02.4.6', " &
             "'1.1.1.8.02.4.7'," &
             "'1.1.1.8.02.4.8')) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix test on the whole 14-character code '1.7.2.8.01.0.0', so only that code and codes
    ''' that extend it match. A sibling such as '1.7.2.8.01.1.1' is not selected here.
    ''' ObterSQLFiltroReceitaParticipacaoReceitaEstado selects it, because its list holds six codes
    ''' from '1.7.2.8.01.0.0' through '1.7.2.8.01.5.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.0.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Matches codes that start with '1.7.2.8.01.3.1'. ObterSQLFiltroReceitaCotaParteIPI uses the
    ''' shorter prefix '1.7.2.8.01.3', so every row selected here is also selected there, but not
    ''' the reverse: '1.7.2.8.01.3.2' passes only the shorter test.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' The pattern ends in '.%', so the stored code must go on with a dot after '1.7.1.8.01.4.1'.
    ''' '1.7.1.8.01.4.1.01' matches, but a value that is exactly '1.7.1.8.01.4.1' does not.
    ''' ObterSQLFiltroReceitaCotaParteFPMPorcento uses the same stem without the dot and so also
    ''' accepts the bare 14-character code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1.%') "
        End Get
    End Property

    ''' <summary>
    ''' Two prefixes joined by OR inside one pair of parentheses, so the fragment stays a single
    ''' condition when the caller ANDs it with others. The second prefix, '1.1.1.8.01.4', covers
    ''' every code under it, including the rows that the ITBI principal, fines and active-debt
    ''' filters below pick out one by one. The trailing underscore is VB's explicit line
    ''' continuation; lines ending in &amp; alone use implicit continuation, and both build the same
    ''' string.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            Return " (" & _
            glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & _
            glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4%') "
        End Get
    End Property


    ''' <summary>
    ''' With no dot after '01', the prefix takes every code whose text starts with '1.7.1.8.01'.
    ''' That includes the rows selected by the CotaParteFPM, CotaParteFPE, CotaParteIPTR and
    ''' CotaParteMunicipioMesJulho filters. ObterSQLFiltroReceitaParticipacaoReceitaUniao writes
    ''' '1.7.1.8.01.%' against the unqualified column instead.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01%') "
        End Get
    End Property


    ''' <summary>
    ''' Union of two sibling prefixes, '1.3.2.1.00.1.1' and '1.3.2.1.00.2.1'. The first is also the
    ''' whole condition of the deposit-remuneration filters further down, such as
    ''' ObterSQLFiltroReceitaRemuneracaoDepositoBancario, so every row those select is selected here
    ''' too.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Produces the same text as ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB. They are separate
    ''' interface members, so a change to this code does not carry over to the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Produces the same text as ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB. Its
    ''' prefix differs from the FUNDEB filter above only in the sixth segment, 2 instead of 1, so no
    ''' row can satisfy both.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes on the stem '1.1.1.8.01.1' with last segments 2, 5 and 6. The same three
    ''' endings recur on other stems in the ITBI, ISS, ISQN and IPTR fines filters.
    ''' ObterSQLFiltroReceitaMultaJuroMoraImposto repeats these three prefixes as its first
    ''' alternatives.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            Return " (" &
                 glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Same stem as the IPTU fines filter, with last segments 4, 7 and 8. Together with the
    ''' principal (ending 1), fines (2, 5, 6) and active-debt (3) filters, this accounts for endings
    ''' 1 to 8 under '1.1.1.8.01.1'. Ending 9 is what ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
    ''' selects.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Single prefix with last segment 3. The same code is one of the six alternatives of
    ''' ObterSQLFiltroReceitaDividaAtivaImposto. It is also a value in
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria and
    ''' ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal, so those filters pick up these rows as
    ''' well.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segment 1 under '1.1.1.8.01.1'. The same 14 characters appear as '1.1.1.8.01.1.1' in
    ''' the IN list of ObterSQLFiltroReceitaTributaria, where the SUBSTRING comparison selects the
    ''' same rows as this prefix test.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        Get
            Return " (" &
                    glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the IPTU fines filter on the stem '1.1.1.8.01.4', with last segments 2, 5 and 6. The
    ''' ITBI filters that follow split this stem the same way the IPTU ones split '1.1.1.8.01.1': 3
    ''' for active debt, 4/7/8 for its fines and 1 for the principal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " &
                "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " &
                "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segments 4, 7 and 8 under '1.1.1.8.01.4'.
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto lists these three plus
    ''' '1.1.1.8.01.4.9', so it selects every row chosen here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segment 3 under '1.1.1.8.01.4'. It is the second alternative of
    ''' ObterSQLFiltroReceitaDividaAtivaImposto and a value in the 20-code tributária active-debt
    ''' lists.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segment 1 under '1.1.1.8.01.4'. ObterSQLFiltroReceitaTributaria lists the same 14
    ''' characters, and ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel covers it
    ''' through the shorter prefix '1.1.1.8.01.4'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Each pattern ends in '.%', so a code must go on with a dot after its 14 characters.
    ''' '1.1.1.8.02.3.2.01' is selected, but a bare '1.1.1.8.02.3.2' is not.
    ''' ObterSQLFiltroReceitaMultaJuroMoraImposto uses the same three codes without the trailing dot
    ''' and accepts both.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2.%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5.%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6.%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segments 4, 7 and 8 under '1.1.1.8.02.3', again requiring a further dot-separated
    ''' segment after them. ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto uses these prefixes
    ''' without the dot and adds ending 9.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4.%' OR " &
                "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7.%' OR " &
                "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8.%') "
        End Get
    End Property

    ''' <summary>
    ''' Last segment 3 under '1.1.1.8.02.3', with the trailing dot rule described above.
    ''' ObterSQLFiltroReceitaDividaAtivaImposto tests '1.1.1.8.02.3.3%', which also accepts the bare
    ''' 14-character code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3.%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes: endings 0 and 1 of '1.1.1.8.02.3', and ending 1 of '1.1.1.8.02.4'.
    ''' '1.1.1.8.02.3.1' is the whole of ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal, so
    ''' every row that filter selects is selected here too. '1.1.1.8.02.4.1' is also the first code
    ''' of the ISS fund list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.0%' OR " &
                 " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same condition as ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal. It equals the
    ''' second of the three alternatives in
    ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza, so it selects a subset of that
    ''' filter's rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.1.1.2.01.1.1'. It is also the first of the eight '1.1.1.2.01.1' prefixes shared by
    ''' both IPTRMunicipioConveniado filters and by the two IPTR active-debt filters, so a row here
    ''' passes all of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Two prefixes that differ only in the sixth segment, 1 or 4. ObterSQLFiltroReceitaIRRF
    ''' targets the same two codes with one bracketed LIKE pattern. ObterSQLFiltroReceitaTributaria
    ''' lists both codes in its IN form.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%' OR " &
                "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Six prefixes, all ending in 3: the IPTU, ITBI and ISS active-debt prefixes used individually
    ''' above, plus '1.1.1.3.03.1.3', '1.1.1.3.03.4.3' and '1.1.1.2.01.1.3'. A row matches when its
    ''' code starts with any one of them, for example '1.1.1.2.01.1.3' through the last alternative.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.3%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.3%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Eighteen prefixes: six stems, each with endings 2, 5 and 6. The first nine repeat the IPTU,
    ''' ITBI and ISS fines filters (the ISS ones without their trailing dot), so this filter selects
    ''' every row those three select. It adds the rows for the stems '1.1.1.3.03.1', '1.1.1.3.03.4'
    ''' and '1.1.1.2.01.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.6%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.6%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%')"
        End Get
    End Property

    ''' <summary>
    ''' Twenty-four prefixes: the same six stems as the fines filter above, each with endings 4, 7,
    ''' 8 and 9. Ending 9 on '1.1.1.8.01.1', '1.1.1.8.02.3' and '1.1.1.3.03.1' gives the codes that
    ''' the three AtualizacaoMonetaria filters near the end of the class select one at a time.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.9%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.9%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' OR " &
                 "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.9%')"
        End Get
    End Property

    ''' <summary>
    ''' IN list compared with the first 14 characters. It contains '1.1.1.3.00.0.0', whose later
    ''' segments are zero, alongside codes under 1.1.1.3.01, 1.1.1.3.02 and 1.1.1.3.03, so a row
    ''' booked at either depth is selected.
    ''' ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza returns exactly the same text.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.00.0.0'," &
                "'1.1.1.3.01.1.1'," &
                "'1.1.1.3.01.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.03.1.1'," &
                "'1.1.1.3.03.2.1'," &
                "'1.1.1.3.03.3.1'," &
                "'1.1.1.3.03.4.1'," &
                "'1.1.1.3.03.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Nine codes: the stems '1.1.1.3.01.1', '1.1.1.3.03.1' and '1.1.1.3.02.1', each with endings
    ''' 2, 5 and 6. The same nine values appear in ObterSQLFiltroReceitaMultaJuroMoraTributo,
    ''' ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal and ObterSQLFiltroReceitaMultaJuroMora.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
        Get
            Return " ( " &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.01.1.2', " &
                " '1.1.1.3.01.1.5', " &
                " '1.1.1.3.01.1.6', " &
                " '1.1.1.3.03.1.2', " &
                " '1.1.1.3.03.1.5', " &
                " '1.1.1.3.03.1.6', " &
                " '1.1.1.3.02.1.2', " &
                " '1.1.1.3.02.1.5', " &
                " '1.1.1.3.02.1.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Only the three codes ending in 3 on the ISQN stems, the same three that open the tributária
    ''' active-debt lists. A stored '1.1.1.3.02.1.3.01' is cut to '1.1.1.3.02.1.3' and matches.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.01.1.3', " &
                " '1.1.1.3.02.1.3', " &
                " '1.1.1.3.03.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Endings 4, 7 and 8 on the three ISQN stems. '1.1.1.3.03.1.9' is not in this list;
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaISQN selects that code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.01.1.4', " &
                " '1.1.1.3.01.1.7', " &
                " '1.1.1.3.01.1.8', " &
                " '1.1.1.3.02.1.4', " &
                " '1.1.1.3.02.1.7', " &
                " '1.1.1.3.02.1.8', " &
                " '1.1.1.3.03.1.4', " &
                " '1.1.1.3.03.1.7', " &
                " '1.1.1.3.03.1.8')) "
        End Get
    End Property

    ''' <summary>
    ''' Three codes under '1.1.1.2.01'. Because only the first 14 characters are compared, each also
    ''' takes the deeper codes that start with it. '1.1.1.2.01.1.2' is not listed and is left to the
    ''' IPTR fines filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.2.01.0.0'," &
                "'1.1.1.2.01.1.1'," &
                "'1.1.1.2.01.2.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Two stems, '1.1.1.2.01.1' and '1.1.1.2.01.2', each with endings 2, 5 and 6.
    ''' ObterSQLFiltroReceitaMultaJuroMoraTributo lists these same six values among its triples.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                 "('1.1.1.2.01.1.2', " &
                 "'1.1.1.2.01.1.5', " &
                 "'1.1.1.2.01.1.6', " &
                 "'1.1.1.2.01.2.2', " &
                 "'1.1.1.2.01.2.5', " &
                 "'1.1.1.2.01.2.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Eleven prefixes: endings 4, 7 and 8 of '1.1.1.2.01.2', and endings 1 through 8 of
    ''' '1.1.1.2.01.1'. The latter eight are the same prefixes the IPTRMunicipioConveniado filters
    ''' use, so every row those select is selected here too.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE  '1.1.1.2.01.2.4%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.2.7%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.2.8%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Broadest transfer test: any code whose text begins with '1.7'. That takes in every code
    ''' listed by the intergovernmental, Union and State transfer filters below, and also the
    ''' agreement codes such as '1.7.2.8.10.2.1' that those lists do not contain.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferencia As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7%') "
        End Get
    End Property

    ''' <summary>
    ''' Fifty-three codes compared on their first 14 characters: the thirty '1.7.1' codes of
    ''' ObterSQLFiltroReceitaTransferenciaUniao, the sixteen '1.7.2' codes of
    ''' ObterSQLFiltroReceitaTransferenciaEstado, four '1.7.3' codes and three '1.7.5' codes. A code
    ''' that is not listed, such as '1.7.2.8.10.2.1', is not selected even though it starts with
    ''' '1.7'. The space before '1.7.1.8.01.8.1' lies outside the quotes and does not affect
    ''' matching.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.7.1.0.00.0.0'," &
                "'1.7.1.8.01.0.0'," &
                "'1.7.1.8.01.1.1'," &
                "'1.7.1.8.01.2.1'," &
                "'1.7.1.8.01.3.1'," &
                "'1.7.1.8.01.4.1'," &
                "'1.7.1.8.01.5.1'," &
                "'1.7.1.8.01.6.1'," &
                "'1.7.1.8.01.7.1'," &
                " '1.7.1.8.01.8.1'," &
                "'1.7.1.8.02.0.0'," &
                "'1.7.1.8.02.1.1'," &
                "'1.7.1.8.02.2.1'," &
                "'1.7.1.8.02.3.1'," &
                "'1.7.1.8.02.4.1'," &
                "'1.7.1.8.02.5.1'," &
                "'1.7.1.8.02.6.1'," &
                "'1.7.1.8.02.9.1'," &
                "'1.7.1.8.03.1.1'," &
                "'1.7.1.8.04.1.1'," &
                "'1.7.1.8.05.0.0'," &
                "'1.7.1.8.05.1.1'," &
                "'1.7.1.8.05.2.1'," &
                "'1.7.1.8.05.3.1'," &
                "'1.7.1.8.05.4.1'," &
                "'1.7.1.8.05.9.1'," &
                "'1.7.1.8.06.1.1'," &
                "'1.7.1.8.07.1.1'," &
                "'1.7.1.8.08.1.1'," &
                "'1.7.1.8.99.1.1'," &
                "'1.7.2.0.00.0.0'," &
                "'1.7.2.8.01.0.0'," &
                "'1.7.2.8.01.1.1'," &
                "'1.7.2.8.01.2.1'," &
                "'1.7.2.8.01.3.1'," &
                "'1.7.2.8.01.4.1'," &
                "'1.7.2.8.01.5.1'," &
                "'1.7.2.8.01.9.1'," &
                "'1.7.2.8.02.0.0'," &
                "'1.7.2.8.02.1.1'," &
                "'1.7.2.8.02.2.1'," &
                "'1.7.2.8.02.3.1'," &
                "'1.7.2.8.02.9.1'," &
                "'1.7.2.8.03.1.1'," &
                "'1.7.2.8.04.1.1'," &
                "'1.7.2.8.99.1.1'," &
                "'1.7.3.0.00.0.0'," &
                "'1.7.3.8.01.1.1'," &
                "'1.7.3.8.02.1.1'," &
                "'1.7.3.8.99.1.1'," &
                "'1.7.5.8.01.1.1'," &
                "'1.7.5.8.01.2.1'," &
                "'1.7.5.8.99.1.1') )"
        End Get
    End Property

    ''' <summary>
    ''' Covers every code under '1.1.1.8.02.3.' and '1.1.1.8.02.4.'. It therefore includes what the
    ''' ISS fines, ISS active-debt, AtualizacaoMonetariaISS and ISS fund filters select. The dot
    ''' comes before the wildcard, so a bare 14-character code such as '1.1.1.8.02.4.9' still
    ''' matches.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaISSTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.%'  OR " &
                 glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.%'  ) "

        End Get
    End Property

    ''' <summary>
    ''' Same output as ObterSQLFiltroReceitaTransferenciaFUNDEB. The code '1.7.5.8.01.1.1' is also
    ''' one of the three '1.7.5' entries of the intergovernmental list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        Get
            Return " (" &
                    glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same output as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB. Its
    ''' '1.7.5.8.01.2.1' falls within the '1.7.5.8.01.' prefix of
    ''' ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
        Get
            Return " (" &
                 glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same condition as the deposit-remuneration filters further down. This one qualifies the
    ''' column with the alias, while several of those write the bare column name.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutraReceita As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.9.9.0.00.1.1'. The same 14 characters close the IN list of
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital, so rows selected here are selected there as
    ''' well.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.9.9.0.00.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Both prefixes end in a dot, so they need a further segment after '1.7.2' or '2.4.2'.
    ''' ObterSQLFiltroTransEstadoAnexo18 tests '1.7.2%' and '2.4.2%' on the bare column and accepts
    ''' the same codes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
        Get
            Return " (" &
                 glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.%'  OR " &
                  glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.2.%'  ) "
        End Get
    End Property

    ''' <summary>
    ''' Four prefixes, each qualified separately: all of '1.7.1.', the two narrower '1.7.5' stems,
    ''' and '2.4.1.'. Keywords are case-insensitive in SQL, so the lower-case Like in the last
    ''' clause behaves like the others. ObterSQLFiltroTransUniaoAnexo18 has the '1.7.1' and '2.4.1'
    ''' parts but not the '1.7.5' ones.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
        Get
            Return " (" &
                  glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.%' OR " &
                      glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.1.50.%' OR " &
                      glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.%' OR " &
                      glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA Like '2.4.1.%' ) "
        End Get
    End Property


    ''' <summary>
    ''' String.Format puts the alias where {0} stands. With "NR." the result is "
    ''' (NR.CDNATUREZARECEITA LIKE '1.7.1.8.01.2%') ". The prefix stops after the sixth segment, so
    ''' '1.7.1.8.01.2.1' and any longer code under it match.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property
    ''' <summary>
    ''' Each placeholder takes one argument, so the alias is passed three times, once for each of
    ''' {0}, {1} and {2}. The first alternative is the whole of ObterSQLFiltroReceitaCotaParteFPM.
    ''' The third, '1.7.1.8.01.4', takes in the codes of the CotaParteMunicipioMesJulho filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.8.01.3%' OR {2}CDNATUREZARECEITA LIKE '1.7.1.8.01.4%') ", _
                                 glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.2.8.01.1', built with String.Format like the FPM filter above. It covers
    ''' '1.7.2.8.01.1.1' from the State transfer list and anything longer under it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.1%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.06.1', which covers '1.7.1.8.06.1.1' from the Union transfer list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.06.1%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property


    ''' <summary>
    ''' Shorter prefix than ObterSQLFiltroReceitaCotaParteIPISobreExportacao, so every row that
    ''' filter selects is also selected here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.3%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.01.5'. It lies inside the '1.7.1.8.01' prefix of
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.5%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.2.8.01.2'. It sits next to the ICMS ('.1') and IPI ('.3') prefixes in the sixth
    ''' segment, so no row matches two of these three filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.2%') ", glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Returns exactly the same text as
    ''' ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza. They are separate interface
    ''' members, so a change to one list does not reach the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.00.0.0'," &
                "'1.1.1.3.01.1.1'," &
                "'1.1.1.3.01.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.02.1.1'," &
                "'1.1.1.3.03.1.1'," &
                "'1.1.1.3.03.2.1'," &
                "'1.1.1.3.03.3.1'," &
                "'1.1.1.3.03.4.1'," &
                "'1.1.1.3.03.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Thirty codes, every one starting with '1.7.1', compared on the first 14 characters. They are
    ''' the same thirty values that open the intergovernmental list. The last '))' closes both the
    ''' IN list and the outer parenthesis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
        Get
            Return " (" &
            "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN (" &
            "'1.7.1.0.00.0.0'," &
            "'1.7.1.8.01.0.0'," &
            "'1.7.1.8.01.1.1'," &
            "'1.7.1.8.01.2.1'," &
            "'1.7.1.8.01.3.1'," &
            "'1.7.1.8.01.4.1'," &
            "'1.7.1.8.01.5.1'," &
            "'1.7.1.8.01.6.1'," &
            "'1.7.1.8.01.7.1'," &
            "'1.7.1.8.01.8.1'," &
            "'1.7.1.8.02.0.0'," &
            "'1.7.1.8.02.1.1'," &
            "'1.7.1.8.02.2.1'," &
            "'1.7.1.8.02.3.1'," &
            "'1.7.1.8.02.4.1'," &
            "'1.7.1.8.02.5.1'," &
            "'1.7.1.8.02.6.1'," &
            "'1.7.1.8.02.9.1'," &
            "'1.7.1.8.03.1.1'," &
            "'1.7.1.8.04.1.1'," &
            "'1.7.1.8.05.0.0'," &
            "'1.7.1.8.05.1.1'," &
            "'1.7.1.8.05.2.1'," &
            "'1.7.1.8.05.3.1'," &
            "'1.7.1.8.05.4.1'," &
            "'1.7.1.8.05.9.1'," &
            "'1.7.1.8.06.1.1'," &
            "'1.7.1.8.07.1.1'," &
            "'1.7.1.8.08.1.1'," &
            "'1.7.1.8.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Sixteen codes written in one literal, identical to the '1.7.2' block of the
    ''' intergovernmental list. '1.7.2.8.10.1.1' and '1.7.2.8.10.2.1', which the SUS and agreement
    ''' filters use, are not among them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1'))"
        End Get
    End Property


    ''' <summary>
    ''' Eleven codes, mostly under '2.9', plus '2.2.1.2.04.1.3'. That code is the one
    ''' ObterSQLFiltroAlienacaoBens removes from its '2.2' range, so the row lands here rather than
    ''' there. '2.9.9.0.00.1.1' is also the prefix of ObterSQLFiltroReceitaReceitaValorMobiliario.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('2.9.0.0.00.0.0'," &
                "'2.9.1.0.00.1.0'," &
                "'2.9.1.0.00.1.1'," &
                "'2.9.2.0.00.0.0'," &
                "'2.9.2.0.00.1.1'," &
                "'2.9.2.0.00.2.1'," &
                "'2.9.3.0.00.1.1'," &
                "'2.2.1.2.04.1.3'," &
                "'2.9.4.0.00.1.1'," &
                "'2.9.9.8.01.1.1'," &
                "'2.9.9.0.00.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.9'. The same test is the final OR alternative of
    ''' ObterSQLFiltroReceitaOutrasReceitasCorrente, so every row selected here is selected there.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "
        End Get
    End Property

    ''' <summary>
    ''' Two alternatives inside one pair of parentheses: the first 14 characters in a long IN list,
    ''' or a code starting with '1.9'. Most entries are triples on a shared stem with endings 2, 5,
    ''' 6 or 4, 7, 8, followed by single codes ending in 3 and finally '1.6.3.0.02.2.1', which
    ''' ObterSQLFiltroReceitaDiversa also lists. '1.2.1.0.07.3.5' passes through the list.
    ''' '1.9.9.0.12.1.1' is not listed but passes through '1.9%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
        Get
            Return " (" & "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
            "('1.1.1.1.01.1.2', " &
            "'1.1.1.1.01.1.5', '1.1.1.1.01.1.6',  " &
            "'1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6',  " &
            "'1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6',  " &
            "'1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6',  " &
            "'1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6',  " &
            "'1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6',  " &
            "'1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6',  " &
            "'1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6',  " &
            "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6',  " &
            "'1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6',  " &
            "'1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6',  " &
            "'1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6',  " &
            "'1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6',  " &
            "'1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6',  " &
            "'1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6',  " &
            "'1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6',  " &
            "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6',  " &
            "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6',  " &
            "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6',  " &
            "'1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6',  " &
            "'1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6',  " &
            "'1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6',  " &
            "'1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6',  " &
            "'1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6',  " &
            "'1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6',  " &
            "'1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6',  " &
            "'1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6',  " &
            "'1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6',  " &
            "'1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6',  " &
            "'1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6',  " &
            "'1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6',  " &
            "'1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6',  " &
            "'1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6',  " &
            "'1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6',  " &
            "'1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6',  " &
            "'1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6',  " &
            "'1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6',  " &
            "'1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6',  " &
            "'1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6',  " &
            "'1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6',  " &
            "'1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6',  " &
            "'1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6',  " &
            "'1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8',  " &
            "'1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8',  " &
            "'1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8',  " &
            "'1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8',  " &
            "'1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8',  " &
            "'1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8',  " &
            "'1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8',  " &
            "'1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8',  " &
            "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8',  " &
            "'1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8',  " &
            "'1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8',  " &
            "'1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8',  " &
            "'1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8',  " &
            "'1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8',  " &
            "'1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8',  " &
            "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8',  " &
            "'1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8',  " &
            "'1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8',  " &
            "'1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8',  " &
            "'1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8',  " &
            "'1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8',  " &
            "'1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8',  " &
            "'1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8',  " &
            "'1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8',  " &
            "'1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8',  " &
            "'1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8',  " &
            "'1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8',  " &
            "'1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8',  " &
            "'1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8',  " &
            "'1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8',  " &
            "'1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8',  " &
            "'1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8',  " &
            "'1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8',  " &
            "'1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8',  " &
            "'1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8',  " &
            "'1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8',  " &
            "'1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8',  " &
            "'1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8',  " &
            "'1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8',  " &
            "'1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8',  " &
            "'1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8',  " &
            "'1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8',  " &
            "'1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8',  " &
            "'1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8',  " &
            "'1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8',  " &
            "'1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8',  " &
            "'1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8',  " &
            "'1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8',  " &
            "'1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8',  " &
            "'1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6',  " &
            "'1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6',  " &
            "'1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6',  " &
            "'1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6',  " &
            "'1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6',  " &
            "'1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6',  " &
            "'1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6',  " &
            "'1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6',  " &
            "'1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6',  " &
            "'1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6',  " &
            "'1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6',  " &
            "'1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6',  " &
            "'1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6',  " &
            "'1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6',  " &
            "'1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6',  " &
            "'1.1.1.3.01.1.3', '1.1.1.3.02.1.3', '1.1.1.3.03.1.3', " &
            "'1.1.1.4.01.5.3', '1.1.1.5.01.2.3', " &
            "'1.1.1.2.01.1.3', '1.1.1.2.01.2.3', '1.1.1.1.01.1.3', " &
            "'1.1.1.1.02.1.3',  " &
            "'1.1.2.2.01.1.3', '1.1.2.1.02.1.3', " &
            "'1.1.2.1.02.2.3', '1.1.2.1.01.1.3', '1.1.1.8.01.1.3', " &
            "'1.1.1.8.01.4.3', '1.1.1.8.02.3.3', '1.1.1.8.01.2.3', " &
            "'1.1.1.8.02.1.3',  " &
            "'1.1.1.8.01.3.3', '1.1.3.0.00.1.3', '1.2.1.0.03.1.3', " &
            "'1.2.1.0.01.1.3', '1.2.1.0.12.1.3', " &
            "'1.2.1.0.18.1.3', '1.2.1.0.09.1.3', '1.2.1.0.02.1.3', " &
            "'1.2.1.0.07.1.3',  " &
            "'1.2.1.0.07.2.3', '1.2.1.0.07.3.3', '1.2.1.0.07.4.3', " &
            "'1.2.1.0.07.5.3', " &
            "'1.2.2.0.05.1.3', '1.2.2.0.03.1.3', '1.3.1.0.01.1.3', " &
            "'1.3.1.0.01.2.3', " &
            "'1.2.2.0.09.1.3',  " &
            "'1.2.2.0.10.1.3', '1.2.1.0.11.1.3', '1.2.1.0.11.2.3', " &
            "'1.2.2.0.08.2.3', " &
            "'1.3.4.4.02.1.3', '1.3.4.4.01.1.3', '1.6.1.0.03.1.3', " &
            "'1.3.4.5.01.1.3', " &
            "'1.3.3.3.00.1.3',  " &
            "'1.3.3.3.00.3.3', '1.3.3.3.00.4.3', '1.3.3.3.00.6.3', " &
            "'1.3.3.3.00.5.3', " &
            "'1.3.3.3.00.9.3', '1.2.2.0.04.1.3', '1.3.4.5.03.2.3', " &
            "'1.6.9.0.99.1.3', " &
            " '1.6.3.0.02.2.1'" &
                                            ")" &
            " OR (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%'))"
        End Get

    End Property

    ''' <summary>
    ''' In a T-SQL LIKE pattern, a bracket expression matches one character taken from the set
    ''' inside it, here including 1 and 4. So '1.1.1.3.03.4.1' and '1.1.1.3.03.1.1' match, and
    ''' '1.1.1.3.03.2.1' does not. These are the two prefixes
    ''' ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte spells out separately.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIRRF As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        Get
            Return " (" &
            glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.03.[1|4].1%') "
        End Get
    End Property

    ''' <summary>
    ''' Nine prefixes: ending 3 of '1.1.1.2.01.2', and endings 1 through 8 of '1.1.1.2.01.1'. The
    ''' eight '1.1.1.2.01.1' prefixes match those of
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR and the IPTRMunicipioConveniado filters,
    ''' so a row under '1.1.1.2.01.1.5' is selected by all of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
        Get
            Return " (" &
                         glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.3%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " &
                         " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes under '1.7.1.8.01' with sixth segments 3, 4 and 8, each qualified with the
    ''' alias. Without a trailing dot, '1.7.1.8.01.4.1%' also accepts the bare 14-character code
    ''' that the MesJulho filter rejects.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.3.1%' OR " & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1%' OR " & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.8.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Triples of codes with endings 2, 5 and 6 on tax stems, compared on the first 14 characters.
    ''' Unlike ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal, it has no entries for the stems
    ''' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3', which the IPTU, ITBI and ISS fines
    ''' filters cover.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            Return " (" &
                     "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                     "('1.1.1.1.01.1.2', " &
                     "'1.1.1.1.01.1.5', " &
                     "'1.1.1.1.01.1.6', " & _
                     " '1.1.1.3.01.1.2', " &
                     "'1.1.1.3.01.1.5', " &
                     "'1.1.1.3.01.1.6', " & _
                     " '1.1.1.3.02.1.2', " &
                     "'1.1.1.3.02.1.5', " &
                     "'1.1.1.3.02.1.6', " & _
                     " '1.1.1.3.03.1.2', " &
                     "'1.1.1.3.03.1.5', " &
                     "'1.1.1.3.03.1.6', " & _
                     " '1.1.1.4.01.5.2', " &
                     "'1.1.1.4.01.5.5', " &
                     "'1.1.1.4.01.5.6', " & _
                     " '1.1.1.5.01.2.2', " &
                     "'1.1.1.5.01.2.5', " &
                     "'1.1.1.5.01.2.6', " & _
                     " '1.1.1.1.02.1.2', " &
                     "'1.1.1.1.02.1.5', " &
                     "'1.1.1.1.02.1.6', " & _
                     " '1.1.1.2.01.1.2', " &
                     "'1.1.1.2.01.1.5', " &
                     "'1.1.1.2.01.1.6', " & _
                     " '1.1.1.2.01.2.2', " &
                     "'1.1.1.2.01.2.5', " &
                     "'1.1.1.2.01.2.6', " & _
                     " '1.1.1.8.01.3.2', " &
                     "'1.1.1.8.01.3.5', " &
                     "'1.1.1.8.01.3.6', " & _
                     " '1.1.2.1.02.1.2', " &
                     "'1.1.2.1.02.1.5', " &
                     "'1.1.2.1.02.1.6', " & _
                     " '1.1.2.1.02.2.2', " &
                     "'1.1.2.1.02.2.5', " &
                     "'1.1.2.1.02.2.6', " & _
                     " '1.1.2.1.01.1.2', " &
                     "'1.1.2.1.01.1.5', " &
                     "'1.1.2.1.01.1.6', " & _
                     " '1.1.1.8.01.2.2', " &
                     "'1.1.1.8.01.2.5', " &
                     "'1.1.1.8.01.2.6', " & _
                     " '1.1.1.8.02.1.2', " &
                     "'1.1.1.8.02.1.5', " &
                     "'1.1.1.8.02.1.6', " & _
                     " '1.1.3.0.00.1.2', " &
                     "'1.1.1.8.02.1.5', " &
                     "'1.1.1.8.02.1.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Same tax stems as the fines list above, with endings 4, 7 and 8, plus the stem
    ''' '1.1.2.2.01.1'. ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal holds all of
    ''' these and adds the '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' triples.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        Get
            Return " (" &
                                   "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                                   "('1.1.1.1.01.1.4', " &
                                     "'1.1.1.1.01.1.7', " &
                                     "'1.1.1.1.01.1.8', " & _
                                     " '1.1.1.3.01.1.4', " &
                                     "'1.1.1.3.01.1.7', " &
                                     "'1.1.1.3.01.1.8', " & _
                                     " '1.1.1.3.02.1.4', " &
                                     "'1.1.1.3.02.1.7', " &
                                     "'1.1.1.3.02.1.8', " & _
                                     " '1.1.1.3.03.1.4', " &
                                     "'1.1.1.3.03.1.7', " &
                                     "'1.1.1.3.03.1.8', " & _
                                     " '1.1.1.4.01.5.4', " &
                                     "'1.1.1.4.01.5.7', " &
                                     "'1.1.1.4.01.5.8', " & _
                                     " '1.1.1.5.01.2.4', " &
                                     "'1.1.1.5.01.2.7', " &
                                     "'1.1.1.5.01.2.8', " & _
                                     " '1.1.1.1.02.1.4', " &
                                     "'1.1.1.1.02.1.7', " &
                                     "'1.1.1.1.02.1.8', " & _
                                     " '1.1.1.2.01.1.4', " &
                                     "'1.1.1.2.01.1.7', " &
                                     "'1.1.1.2.01.1.8', " & _
                                     " '1.1.1.2.01.2.4', " &
                                     "'1.1.1.2.01.2.7', " &
                                     "'1.1.1.2.01.2.8', " & _
                                     " '1.1.2.1.02.1.4', " &
                                     "'1.1.2.1.02.1.7', " &
                                     "'1.1.2.1.02.1.8', " & _
                                     " '1.1.2.1.02.2.4', " &
                                     "'1.1.2.1.02.2.7', " &
                                     "'1.1.2.1.02.2.8', " & _
                                     " '1.1.2.1.01.1.4', " &
                                     "'1.1.2.1.01.1.7', " &
                                     "'1.1.2.1.01.1.8', " & _
                                     " '1.1.1.8.01.2.4', " &
                                     "'1.1.1.8.01.2.7', " &
                                     "'1.1.1.8.01.2.8', " & _
                                     " '1.1.1.8.02.1.4', " &
                                     "'1.1.1.8.02.1.7', " &
                                     "'1.1.1.8.02.1.8', " & _
                                     " '1.1.2.2.01.1.4', " &
                                     "'1.1.2.2.01.1.7', " &
                                     "'1.1.2.2.01.1.8', " & _
                                     " '1.1.1.8.01.3.4', " &
                                     "'1.1.1.8.01.3.7', " &
                                     "'1.1.1.8.01.3.8', " & _
                                     " '1.1.3.0.00.1.4', " &
                                     "'1.1.3.0.00.1.7', " &
                                     "'1.1.3.0.00.1.8')) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
        Get
            Return " (" &
          "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
          "('1.2.1.0.01.1.2', " &
            "'1.2.1.0.01.1.5', " &
            "'1.2.1.0.01.1.6', " & _
            " '1.2.1.0.12.1.2', " &
            "'1.2.1.0.12.1.5', " &
            "'1.2.1.0.12.1.6', " & _
            " '1.2.2.0.08.2.2', " &
            "'1.2.2.0.08.2.5', " &
            "'1.2.2.0.08.2.6', " & _
            " '1.2.1.0.18.1.2', " &
            "'1.2.1.0.18.1.5', " &
            "'1.2.1.0.18.1.6', " & _
            " '1.2.2.0.09.1.2', " &
            "'1.2.2.0.09.1.5', " &
            "'1.2.2.0.09.1.6', " & _
            " '1.2.2.0.10.1.2', " &
            "'1.2.2.0.10.1.5', " &
            "'1.2.2.0.10.1.6', " & _
            " '1.2.1.0.04.1.2', " &
            "'1.2.1.0.04.1.5', " &
            "'1.2.1.0.04.1.6', " & _
            " '1.2.1.0.04.2.2', " &
            "'1.2.1.0.04.2.5', " &
            "'1.2.1.0.04.2.6', " & _
            " '1.2.1.0.03.1.2', " &
            "'1.2.1.0.03.1.5', " &
            "'1.2.1.0.03.1.6', " & _
            " '1.2.1.0.09.1.2', " &
            "'1.2.1.0.09.1.5', " &
            "'1.2.1.0.09.1.6', " & _
            " '1.2.1.0.02.1.2', " &
            "'1.2.1.0.02.1.5', " &
            "'1.2.1.0.02.1.6', " & _
            " '1.2.1.0.07.1.2', " &
            "'1.2.1.0.07.1.5', " &
            "'1.2.1.0.07.1.6', " & _
            " '1.2.1.0.07.2.2', " &
            "'1.2.1.0.07.2.5', " &
            "'1.2.1.0.07.2.6', " & _
            " '1.2.1.0.07.3.2', " &
            "'1.2.1.0.07.3.5', " &
            "'1.2.1.0.07.3.6', " & _
            " '1.2.1.0.07.4.2', " &
            "'1.2.1.0.07.4.5', " &
            "'1.2.1.0.07.4.6', " & _
            " '1.2.1.0.07.5.2', " &
            "'1.2.1.0.07.5.5', " &
            "'1.2.1.0.07.5.6', " & _
            " '1.9.3.0.04.1.2', " &
            "'1.9.3.0.04.1.5', " &
            "'1.9.3.0.04.1.6', " & _
            " '1.2.2.0.06.1.2', " &
            "'1.2.2.0.06.1.5', " &
            "'1.2.2.0.06.1.6', " & _
            " '1.2.1.0.10.1.2', " &
            "'1.2.1.0.10.1.5', " &
            "'1.2.1.0.10.1.6', " & _
            " '1.2.1.0.08.1.2', " &
            "'1.2.1.0.08.1.5', " &
            "'1.2.1.0.08.1.6', " & _
            " '1.2.2.0.03.1.2', " &
            "'1.2.2.0.03.1.5', " &
            "'1.2.2.0.03.1.6', " & _
            " '1.2.2.0.05.1.2', " &
            "'1.2.2.0.05.1.5', " &
            "'1.2.2.0.05.1.6', " & _
            " '1.2.1.0.11.1.2', " &
            "'1.2.1.0.11.1.5', " &
            "'1.2.1.0.11.1.6', " & _
            " '1.2.1.0.11.2.2', " &
            "'1.2.1.0.11.2.5', " &
            "'1.2.1.0.11.2.6', " & _
            " '1.9.9.0.03.1.2', " &
            "'1.9.9.0.03.1.5', " &
            "'1.9.9.0.03.1.6', " & _
            " '1.2.1.0.01.1.4', " &
            "'1.2.1.0.01.1.7', " &
            "'1.2.1.0.01.1.8', " & _
            " '1.2.1.0.12.1.4', " &
            "'1.2.1.0.12.1.7', " &
            "'1.2.1.0.12.1.8', " & _
            " '1.2.1.0.18.1.4', " &
            "'1.2.1.0.18.1.7', " &
            "'1.2.1.0.18.1.8', " & _
            " '1.2.1.0.03.1.4', " &
            "'1.2.1.0.03.1.7', " &
            "'1.2.1.0.03.1.8', " & _
            " '1.2.1.0.09.1.4', " &
            "'1.2.1.0.09.1.7', " &
            "'1.2.1.0.09.1.8', " & _
            " '1.2.1.0.02.1.4', " &
            "'1.2.1.0.02.1.7', " &
            "'1.2.1.0.02.1.8', " & _
            " '1.2.1.0.07.1.4', " &
            "'1.2.1.0.07.1.7', " &
            "'1.2.1.0.07.1.8', " & _
            " '1.2.1.0.07.2.4', " &
            "'1.2.1.0.07.2.7', " &
            "'1.2.1.0.07.2.8', " & _
            " '1.2.1.0.07.3.4', " &
            "'1.2.1.0.07.3.7', " &
            "'1.2.1.0.07.3.8', " & _
            " '1.2.1.0.07.4.4', " &
            "'1.2.1.0.07.4.7', " &
            "'1.2.1.0.07.4.8', " & _
            " '1.2.1.0.07.5.4', " &
            "'1.2.1.0.07.5.7', " &
            "'1.2.1.0.07.5.8', " & _
            " '1.9.3.0.04.1.4', " &
            "'1.9.3.0.04.1.7', " &
            "'1.9.3.0.04.1.8', " & _
            " '1.2.1.0.11.1.4', " &
            "'1.2.1.0.11.1.7', " &
            "'1.2.1.0.11.1.8', " & _
            " '1.2.1.0.11.2.4', " &
            "'1.2.1.0.11.2.7', " &
            "'1.2.1.0.11.2.8', " & _
            " '1.2.2.0.05.1.4', " &
            "'1.2.2.0.05.1.7', " &
            "'1.2.2.0.05.1.8', " & _
            " '1.2.2.0.08.2.4', " &
            "'1.2.2.0.08.2.7', " &
            "'1.2.2.0.08.2.8', " & _
            " '1.2.2.0.09.1.4', " &
            "'1.2.2.0.09.1.7', " &
            "'1.2.2.0.09.1.8', " & _
            " '1.2.2.0.10.1.4', " &
            "'1.2.2.0.10.1.7', " &
            "'1.2.2.0.10.1.8', " & _
            " '1.9.1.0.01.1.4', " &
            "'1.9.1.0.01.1.7', " &
            "'1.9.1.0.01.1.8', " & _
            " '1.3.4.4.02.1.4', " &
            "'1.3.4.4.02.1.7', " &
            "'1.3.4.4.02.1.8', " & _
            " '1.3.4.4.01.1.4', " &
            "'1.3.4.4.01.1.7', " &
            "'1.3.4.4.01.1.8', " & _
            " '1.6.1.0.03.1.4', " &
            "'1.6.1.0.03.1.7', " &
            "'1.6.1.0.03.1.8', " & _
            " '1.3.4.5.01.1.4', " &
            "'1.3.4.5.01.1.7', " &
            "'1.3.4.5.01.1.8', " & _
            " '1.9.1.0.02.1.4', " &
            "'1.9.1.0.02.1.7', " &
            "'1.9.1.0.02.1.8', " & _
            " '1.3.3.3.00.1.4', " &
            "'1.3.3.3.00.1.7', " &
            "'1.3.3.3.00.1.8', " & _
            " '1.3.3.3.00.3.4', " &
            "'1.3.3.3.00.3.7', " &
            "'1.3.3.3.00.3.8', " & _
            " '1.3.3.3.00.4.4', " &
            "'1.3.3.3.00.4.7', " &
            "'1.3.3.3.00.4.8', " & _
            " '1.3.3.3.00.6.4', " &
            "'1.3.3.3.00.6.7', " &
            "'1.3.3.3.00.6.8', " & _
            " '1.3.3.3.00.5.4', " &
            "'1.3.3.3.00.5.7', " &
            "'1.3.3.3.00.5.8', " & _
            " '1.3.3.3.00.9.4', " &
            "'1.3.3.3.00.9.7', " &
            "'1.3.3.3.00.9.8', " & _
            " '1.2.2.0.04.1.4', " &
            "'1.2.2.0.04.1.7', " &
            "'1.2.2.0.04.1.8', " & _
            " '1.9.2.2.10.2.4', " &
            "'1.9.2.2.10.2.7', " &
            "'1.9.2.2.10.2.8', " & _
            " '1.3.4.5.03.2.4', " &
            "'1.3.4.5.03.2.7', " &
            "'1.3.4.5.03.2.8', " & _
            " '1.9.1.0.05.1.4', " &
            "'1.9.1.0.05.1.7', " &
            "'1.9.1.0.05.1.8', " & _
            " '1.1.2.1.01.1.4', " &
            "'1.1.2.1.01.1.7', " &
            "'1.1.2.1.01.1.8', " & _
            " '1.9.9.0.03.1.4', " &
            "'1.9.9.0.03.1.7', " &
            "'1.9.9.0.03.1.8', " & _
            " '1.9.1.0.10.1.4', " &
            "'1.9.1.0.10.1.7', " &
            "'1.9.1.0.10.1.8', " & _
            " '1.9.9.0.99.1.4', " &
            "'1.9.9.0.99.1.7', " &
            "'1.9.9.0.99.1.8', " & _
            " '1.3.1.0.01.1.2', " &
            "'1.3.1.0.01.1.5', " &
            "'1.3.1.0.01.1.6', " & _
            " '1.3.1.0.01.2.2', " &
            "'1.3.1.0.01.2.5', " &
            "'1.3.1.0.01.2.6', " & _
            " '2.2.2.0.00.1.2', " &
            "'2.2.2.0.00.1.5', " &
            "'2.2.2.0.00.1.6', " & _
            " '1.3.2.2.00.1.2', " &
            "'1.3.2.2.00.1.5', " &
            "'1.3.2.2.00.1.6', " & _
            " '1.3.2.3.00.1.2', " &
            "'1.3.2.3.00.1.5', " &
            "'1.3.2.3.00.1.6', " & _
            " '1.9.9.0.05.1.2', " &
            "'1.9.9.0.05.1.5', " &
            "'1.9.9.0.05.1.6', " & _
            " '1.9.3.0.02.1.2', " &
            "'1.9.3.0.02.1.5', " &
            "'1.9.3.0.02.1.6', " & _
            " '1.3.4.4.02.1.2', " &
            "'1.3.4.4.02.1.5', " &
            "'1.3.4.4.02.1.6', " & _
            " '1.3.4.4.01.1.2', " &
            "'1.3.4.4.01.1.5', " &
            "'1.3.4.4.01.1.6', " & _
            " '1.3.4.6.01.1.2', " &
            "'1.3.4.6.01.1.5', " &
            "'1.3.4.6.01.1.6', " & _
            " '1.3.1.0.02.1.2', " &
            "'1.3.1.0.02.1.5', " &
            "'1.3.1.0.02.1.6', " & _
            " '1.9.2.1.02.1.2', " &
            "'1.9.2.1.02.1.5', " &
            "'1.9.2.1.02.1.6', " & _
            " '1.9.1.0.10.1.2', " &
            "'1.9.1.0.10.1.5', " &
            "'1.9.1.0.10.1.6', " & _
            " '1.9.9.0.99.1.2', " &
            "'1.9.9.0.99.1.5', " &
            "'1.9.9.0.99.1.6', " & _
            " '1.9.2.3.04.1.2', " &
            "'1.9.2.3.04.1.5', " &
            "'1.9.2.3.04.1.6', " & _
            " '1.9.2.2.09.1.2', " &
            "'1.9.2.2.09.1.5', " &
            "'1.9.2.2.09.1.6', " & _
            " '1.3.3.3.00.1.2', " &
            "'1.3.3.3.00.1.5', " &
            "'1.3.3.3.00.1.6', " & _
            " '1.3.3.3.00.3.2', " &
            "'1.3.3.3.00.3.5', " &
            "'1.3.3.3.00.3.6', " & _
            " '1.3.3.3.00.4.2', " &
            "'1.3.3.3.00.4.5', " &
            "'1.3.3.3.00.4.6', " & _
            " '1.3.3.3.00.6.2', " &
            "'1.3.3.3.00.6.5', " &
            "'1.3.3.3.00.6.6', " & _
            " '1.3.3.3.00.5.2', " &
            "'1.3.3.3.00.5.5', " &
            "'1.3.3.3.00.5.6', " & _
            " '1.3.3.3.00.9.2', " &
            "'1.3.3.3.00.9.5', " &
            "'1.3.3.3.00.9.6', " & _
            " '1.9.1.0.02.1.2', " &
            "'1.9.1.0.02.1.5', " &
            "'1.9.1.0.02.1.6', " & _
            " '1.9.1.0.01.1.2', " &
            "'1.9.1.0.01.1.5', " &
            "'1.9.1.0.01.1.6', " & _
            " '1.6.1.0.03.1.2', " &
            "'1.6.1.0.03.1.5', " &
            "'1.6.1.0.03.1.6', " & _
            " '1.9.9.0.99.2.2', " &
            "'1.9.9.0.99.2.5', " &
            "'1.9.9.0.99.2.6', " & _
            " '1.9.1.0.01.1.1'," &
            " '1.9.1.0.02.1.1'," &
            " '1.9.1.0.03.1.1'," &
            " '1.9.1.0.04.1.1'," &
            " '1.9.1.0.09.1.1'," &
            " '1.9.1.0.08.1.1', " &
            " '1.9.1.0.05.1.1'," &
            " '1.9.1.0.06.0.0', '1.9.1.0.06.1.1', '1.9.1.0.06.2.1'," &
            " '1.9.1.0.07.1.1'," &
            " '1.9.1.0.10.1.1'," &
            " '1.9.1.0.11.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Seventeen codes, all ending in 3. ObterSQLFiltroReceitaReceitaDividaAtivaTributaria and
    ''' ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal hold these plus '1.1.1.8.01.1.3',
    ''' '1.1.1.8.01.4.3' and '1.1.1.8.02.3.3', the IPTU, ITBI and ISS active-debt codes. Those three
    ''' are therefore selected by the other two filters but not here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
        Get
            Return " (" &
                 "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
           "('1.1.1.3.01.1.3'," &
           "'1.1.1.3.02.1.3'," &
           "'1.1.1.3.03.1.3'," &
            "'1.1.1.4.01.5.3'," &
            "'1.1.1.5.01.2.3'," &
           "'1.1.1.2.01.1.3'," & _
           "'1.1.1.2.01.2.3'," &
            "'1.1.1.1.01.1.3'," &
           "'1.1.1.1.02.1.3'," &
           "'1.1.2.2.01.1.3'," &
           "'1.1.2.1.02.1.3'," &
           "'1.1.2.1.02.2.3'," &
           "'1.1.2.1.01.1.3'," &
           "'1.1.1.8.01.2.3'," &
           "'1.1.1.8.02.1.3'," &
           "'1.1.1.8.01.3.3'," &
           "'1.1.3.0.00.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Codes ending in 3 under 1.2, 1.3, 1.6 and 1.9, plus '1.1.2.1.01.1.3', which the tributária
    ''' active-debt lists also contain, so that row passes both kinds of filter. '1.9.1.0.02.1.3' is
    ''' split across two VB strings, with its opening quote ending the previous piece. The joined
    ''' text still reads '1.3.4.5.01.1.3','1.9.1.0.02.1.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        Get
            Return " (" & "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
            "('1.2.1.0.03.1.3'," &
            "'1.2.1.0.01.1.3'," & _
            "'1.2.1.0.12.1.3','1.2.1.0.18.1.3'," & _
            "'1.2.1.0.09.1.3'," &
            "'1.2.1.0.02.1.3'," &
            "'1.2.1.0.07.1.3'," & _
            "'1.2.1.0.07.2.3'," &
            "'1.2.1.0.07.3.3', '1.2.1.0.07.4.3'," & _
            "'1.2.1.0.07.5.3'," &
            "'1.9.3.0.04.1.3'," &
            "'1.9.1.0.01.1.3'," &
            "'1.2.2.0.05.1.3'," &
            "'1.2.2.0.03.1.3'," &
            "'1.3.1.0.01.1.3'," &
            "'1.3.1.0.01.2.3'," &
            "'1.2.2.0.09.1.3'," &
            "'1.2.2.0.10.1.3'," & _
            "'1.2.1.0.11.1.3'," &
            "'1.2.1.0.11.2.3'," &
            "'1.2.2.0.08.2.3'," & _
            "'1.3.4.4.02.1.3'," &
            "'1.3.4.4.01.1.3'," &
            "'1.6.1.0.03.1.3'," &
            "'1.3.4.5.01.1.3','" &
            "1.9.1.0.02.1.3'," &
            "'1.3.3.3.00.1.3'," &
            "'1.3.3.3.00.3.3'," &
            "'1.3.3.3.00.4.3'," & _
            "'1.3.3.3.00.6.3'," &
            "'1.3.3.3.00.5.3'," &
            "'1.3.3.3.00.9.3'," &
            "'1.2.2.0.04.1.3'," &
            "'1.9.2.2.10.2.3'," & _
            "'1.3.4.5.03.2.3'," &
            "'1.9.1.0.05.1.3'," &
            "'1.1.2.1.01.1.3'," & _
            "'1.9.9.0.03.1.3'," &
            "'1.9.1.0.09.1.3'," & _
            "'1.9.9.0.99.1.3'," &
            "'1.9.2.3.99.1.3'," &
            "'1.9.2.3.01.1.3'," &
            "'1.9.1.0.10.1.3'," &
            "'1.6.9.0.99.1.3'," &
            "'1.9.1.0.08.1.3' ))  "
        End Get
    End Property

    ''' <summary>
    ''' The five filters from here through ObterSQLFiltroReceitaTransferenciaFNDE share the stem
    ''' '1.7.1.8.05' and differ only in the sixth segment (1, 2, 3, 4, 9), so no row matches two of
    ''' them. Each of their codes is also in the Union transfer list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.05.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' The alias and column end the first piece, and the second piece begins with a space before
    ''' LIKE. The doubled space that results is ordinary SQL whitespace.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.05.2.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Sixth segment 3 of the '1.7.1.8.05' group. It is built the same way as the filter above.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.05.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 4 of the '1.7.1.8.05' group.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.05.4.1%') "
        End Get
    End Property



    ''' <summary>
    ''' Sixth segment 9 of the '1.7.1.8.05' group. It matches '1.7.1.8.05.9.1' from the Union
    ''' transfer list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.05.9.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaOutraReceita and the other deposit filters below. It
    ''' keeps the alias, while most of the later ones do not.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' The code '1.7.2.8.10.2.1' is not in the State transfer list, so rows selected here are not
    ''' picked up by ObterSQLFiltroReceitaTransferenciaEstado. They still fall under '1.7%' and
    ''' '1.7.2.%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.2.8.10.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.3.8.10.2.1'. It is not among the four '1.7.3' codes of the intergovernmental
    ''' list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & _
                " LIKE '1.7.3.8.10.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' This filter and every one from here through ObterSQLFiltroReceitaRemDepBancPrincipal write
    ''' the bare column name, so Inicializar's alias has no effect on them. SQL Server rejects an
    ''' unqualified column that exists in more than one joined table, so these filters need a query
    ''' where CDNATUREZARECEITA is unambiguous.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.2.1', one of the Union transfer codes. It is unqualified, like the others
    ''' in this run.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.3.1'. The royalties filters that follow use sixth segments 4 and 5 of the
    ''' same stem, so no row matches two of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.4.1', a Union transfer code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.5.1', a Union transfer code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.5.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.6.1', a Union transfer code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.6.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.02.9.1', the last '1.7.1.8.02' code in the Union transfer list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.02.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix of the full code '1.7.2.8.02.0.0', so siblings such as '1.7.2.8.02.1.1' are not
    ''' selected; only that code and longer codes starting with it are.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.2.8.02.0.0%') "
        End Get
    End Property


    ''' <summary>
    ''' Same condition as ObterSQLFiltroReceitaRemuneracaoDepositoBancario, but with the bare column
    ''' name.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Prefix '1.7.1.8.03.1.1', which appears in both the Union and intergovernmental lists.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.03.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.10.1.1' is not in the Union transfer list. It is reached by the '1.7.1.' prefix of
    ''' the IntraGovernoUniao filter and by ObterSQLFiltroTransUniaoAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.10.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' State counterpart of the SUS agreement filter above. It differs from
    ''' ObterSQLFiltroReceitaTransferenciaConvenioEstado only in the sixth segment (1 instead of 2).
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.2.8.10.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Municipal counterpart with sixth segment 1.
    ''' ObterSQLFiltroReceitaTransferenciaConvenioMunicipio uses 2 on the same stem.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.3.8.10.1.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Prefix '1.7.3.8.02.1.1', one of the four '1.7.3' codes of the intergovernmental list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.7.3.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix of the full code '1.6.3.0.01.1.0'. It falls inside '1.6%', the prefix of
    ''' ObterSQLFiltroReceitaServicoAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoSaude As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.6.3.0.01.1.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Unqualified copy of the deposit-remuneration condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        Get
            Return " (CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Unqualified copy of the deposit-remuneration condition. It selects exactly what
    ''' ObterSQLFiltroReceitaDepBancFundeb selects, so the two differ only in the interface member
    ''' that returns them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        Get
            Return " ( CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Same text as the filter above, apart from nothing: both return " ( CDNATUREZARECEITA  LIKE
    ''' '1.3.2.1.00.1.1%' )".
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
        Get
            Return " ( CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.01.1.1'. It lies inside '1.7.1.8.01' and so is also selected by
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        Get
            Return " ( CDNATUREZARECEITA " & _
                " LIKE '1.7.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Unqualified deposit-remuneration condition, ending the run of bare-column filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
        Get
            Return " ( CDNATUREZARECEITA " & _
                " LIKE '1.3.2.1.00.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' The set of codes here is exactly the union of
    ''' ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal (endings 2, 5, 6),
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal (endings 4, 7, 8) and
    ''' ObterSQLFiltroReceitaDemaisMultaJuroMora. A code added to one of those lists is not added
    ''' here automatically.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.1.1.1.01.1.2', " & _
                "'1.1.1.1.01.1.5', " & _
                "'1.1.1.1.01.1.6'," & _
                 "'1.1.1.3.01.1.2', " & _
                "'1.1.1.3.01.1.5', " & _
                "'1.1.1.3.01.1.6'," & _
                 "'1.1.1.3.02.1.2', " & _
                "'1.1.1.3.02.1.5', " & _
                "'1.1.1.3.02.1.6'," & _
                "'1.1.1.3.03.1.2', " & _
                "'1.1.1.3.03.1.5', " & _
                "'1.1.1.3.03.1.6'," & _
                 "'1.1.1.4.01.5.2', " & _
                "'1.1.1.4.01.5.5', " & _
                "'1.1.1.4.01.5.6'," & _
                 "'1.1.1.5.01.2.2', " & _
                "'1.1.1.5.01.2.5', " & _
                "'1.1.1.5.01.2.6'," & _
                 "'1.1.1.1.02.1.2', " & _
                "'1.1.1.1.02.1.5', " & _
                "'1.1.1.1.02.1.6'," & _
                 "'1.1.1.2.01.1.2', " & _
                "'1.1.1.2.01.1.5', " & _
                "'1.1.1.2.01.1.6'," & _
                 "'1.1.1.2.01.2.2', " & _
                "'1.1.1.2.01.2.5', " & _
                "'1.1.1.2.01.2.6'," & _
                 "'1.1.1.8.01.3.2', " & _
                "'1.1.1.8.01.3.5', " & _
                "'1.1.1.8.01.3.6'," & _
                 "'1.1.2.1.02.1.2', " & _
                "'1.1.2.1.02.1.5', " & _
                "'1.1.2.1.02.1.6'," & _
                 "'1.1.2.1.02.2.2', " & _
                "'1.1.2.1.02.2.5', " & _
                "'1.1.2.1.02.2.6'," & _
                 "'1.1.2.1.01.1.2', " & _
                "'1.1.2.1.01.1.5', " & _
                "'1.1.2.1.01.1.6'," & _
                 "'1.1.1.8.01.1.2', " & _
                "'1.1.1.8.01.1.5', " & _
                "'1.1.1.8.01.1.6'," & _
                 "'1.1.1.8.01.4.2', " & _
                "'1.1.1.8.01.4.5', " & _
                "'1.1.1.8.01.4.6'," & _
                 "'1.1.1.8.02.3.2', " & _
                "'1.1.1.8.02.3.5', " & _
                "'1.1.1.8.02.3.6'," & _
                 "'1.1.1.8.01.2.2', " & _
                "'1.1.1.8.01.2.5', " & _
                "'1.1.1.8.01.2.6'," & _
                 "'1.1.1.8.02.1.2', " & _
                "'1.1.1.8.02.1.5', " & _
                "'1.1.1.8.02.1.6'," & _
                 "'1.1.3.0.00.1.2', " & _
                "'1.1.3.0.00.1.5', " & _
                "'1.1.3.0.00.1.6'," & _
                 "'1.2.1.0.01.1.2', " & _
                "'1.2.1.0.01.1.5', " & _
                "'1.2.1.0.01.1.6'," & _
                 "'1.2.1.0.12.1.2', " & _
                "'1.2.1.0.12.1.5', " & _
                "'1.2.1.0.12.1.6'," & _
                 "'1.2.2.0.08.2.2', " & _
                "'1.2.2.0.08.2.5', " & _
                "'1.2.2.0.08.2.6'," & _
                 "'1.2.1.0.18.1.2', " & _
                "'1.2.1.0.18.1.5', " & _
                "'1.2.1.0.18.1.6'," & _
                 "'1.2.2.0.09.1.2', " & _
                "'1.2.2.0.09.1.5', " & _
                "'1.2.2.0.09.1.6'," & _
                 "'1.2.2.0.10.1.2', " & _
                "'1.2.2.0.10.1.5', " & _
                "'1.2.2.0.10.1.6'," & _
                 "'1.2.1.0.04.1.2', " & _
                "'1.2.1.0.04.1.5', " & _
                "'1.2.1.0.04.1.6'," & _
                 "'1.2.1.0.04.2.2', " & _
                "'1.2.1.0.04.2.5', " & _
                "'1.2.1.0.04.2.6'," & _
                 "'1.2.1.0.03.1.2', " & _
                "'1.2.1.0.03.1.5', " & _
                "'1.2.1.0.03.1.6'," & _
                 "'1.2.1.0.09.1.2', " & _
                "'1.2.1.0.09.1.5', " & _
                "'1.2.1.0.09.1.6'," & _
                 "'1.2.1.0.02.1.2', " & _
                "'1.2.1.0.02.1.5', " & _
                "'1.2.1.0.02.1.6'," & _
                 "'1.2.1.0.07.1.2', " & _
                "'1.2.1.0.07.1.5', " & _
                "'1.2.1.0.07.1.6'," & _
                 "'1.2.1.0.07.2.2', " & _
                "'1.2.1.0.07.2.5', " & _
                "'1.2.1.0.07.2.6'," & _
                 "'1.2.1.0.07.3.2', " & _
                "'1.2.1.0.07.3.5', " & _
                "'1.2.1.0.07.3.6'," & _
                 "'1.2.1.0.07.4.2', " & _
                "'1.2.1.0.07.4.5', " & _
                "'1.2.1.0.07.4.6'," & _
                 "'1.2.1.0.07.5.2', " & _
                "'1.2.1.0.07.5.5', " & _
                "'1.2.1.0.07.5.6'," & _
                 "'1.9.3.0.04.1.2', " & _
                "'1.9.3.0.04.1.5', " & _
                "'1.9.3.0.04.1.6'," & _
                 "'1.2.2.0.06.1.2', " & _
                "'1.2.2.0.06.1.5', " & _
                "'1.2.2.0.06.1.6'," & _
                 "'1.2.1.0.10.1.2', " & _
                "'1.2.1.0.10.1.5', " & _
                "'1.2.1.0.10.1.6'," & _
                 "'1.2.1.0.08.1.2', " & _
                "'1.2.1.0.08.1.5', " & _
                "'1.2.1.0.08.1.6'," & _
                 "'1.2.2.0.03.1.2', " & _
                "'1.2.2.0.03.1.5', " & _
                "'1.2.2.0.03.1.6'," & _
                 "'1.2.2.0.05.1.2', " & _
                "'1.2.2.0.05.1.5', " & _
                "'1.2.2.0.05.1.6'," & _
                 "'1.2.1.0.11.1.2', " & _
                "'1.2.1.0.11.1.5', " & _
                "'1.2.1.0.11.1.6'," & _
                 "'1.2.1.0.11.2.2', " & _
                "'1.2.1.0.11.2.5', " & _
                "'1.2.1.0.11.2.6'," & _
                 "'1.9.9.0.03.1.2', " & _
                "'1.9.9.0.03.1.5', " & _
                "'1.9.9.0.03.1.6'," & _
                 "'1.1.1.1.01.1.4', " & _
                "'1.1.1.1.01.1.7', " & _
                "'1.1.1.1.01.1.8'," & _
                 "'1.1.1.3.01.1.4', " & _
                "'1.1.1.3.01.1.7', " & _
                "'1.1.1.3.01.1.8'," & _
                 "'1.1.1.3.02.1.4', " & _
                "'1.1.1.3.02.1.7', " & _
                "'1.1.1.3.02.1.8'," & _
                 "'1.1.1.3.03.1.4', " & _
                "'1.1.1.3.03.1.7', " & _
                "'1.1.1.3.03.1.8'," & _
                 "'1.1.1.4.01.5.4', " & _
                "'1.1.1.4.01.5.7', " & _
                "'1.1.1.4.01.5.8'," & _
                 "'1.1.1.5.01.2.4', " & _
                "'1.1.1.5.01.2.7', " & _
                "'1.1.1.5.01.2.8'," & _
                 "'1.1.1.1.02.1.4', " & _
                "'1.1.1.1.02.1.7', " & _
                "'1.1.1.1.02.1.8'," & _
                 "'1.1.1.2.01.1.4', " & _
                "'1.1.1.2.01.1.7', " & _
                "'1.1.1.2.01.1.8'," & _
                 "'1.1.1.2.01.2.4', " & _
                "'1.1.1.2.01.2.7', " & _
                "'1.1.1.2.01.2.8'," & _
                 "'1.1.2.1.02.1.4', " & _
                "'1.1.2.1.02.1.7', " & _
                "'1.1.2.1.02.1.8'," & _
                 "'1.1.2.1.02.2.4', " & _
                "'1.1.2.1.02.2.7', " & _
                "'1.1.2.1.02.2.8'," & _
                 "'1.1.2.1.01.1.4', " & _
                "'1.1.2.1.01.1.7', " & _
                "'1.1.2.1.01.1.8'," & _
                 "'1.1.1.8.01.1.4', " & _
                "'1.1.1.8.01.1.7', " & _
                "'1.1.1.8.01.1.8'," & _
                 "'1.1.1.8.01.4.4', " & _
                "'1.1.1.8.01.4.7', " & _
                "'1.1.1.8.01.4.8'," & _
                 "'1.1.1.8.02.3.4', " & _
                "'1.1.1.8.02.3.7', " & _
                "'1.1.1.8.02.3.8'," & _
                 "'1.1.1.8.01.2.4', " & _
                "'1.1.1.8.01.2.7', " & _
                "'1.1.1.8.01.2.8'," & _
                 "'1.1.1.8.02.1.4', " & _
                "'1.1.1.8.02.1.7', " & _
                "'1.1.1.8.02.1.8'," & _
                 "'1.1.2.2.01.1.4', " & _
                "'1.1.2.2.01.1.7', " & _
                "'1.1.2.2.01.1.8'," & _
                 "'1.1.1.8.01.3.4', " & _
                "'1.1.1.8.01.3.7', " & _
                "'1.1.1.8.01.3.8'," & _
                 "'1.1.3.0.00.1.4', " & _
                "'1.1.3.0.00.1.7', " & _
                "'1.1.3.0.00.1.8'," & _
                 "'1.2.1.0.01.1.4', " & _
                "'1.2.1.0.01.1.7', " & _
                "'1.2.1.0.01.1.8'," & _
                 "'1.2.1.0.12.1.4', " & _
                "'1.2.1.0.12.1.7', " & _
                "'1.2.1.0.12.1.8'," & _
                 "'1.2.1.0.18.1.4', " & _
                "'1.2.1.0.18.1.7', " & _
                "'1.2.1.0.18.1.8'," & _
                 "'1.2.1.0.03.1.4', " & _
                "'1.2.1.0.03.1.7', " & _
                "'1.2.1.0.03.1.8'," & _
                 "'1.2.1.0.09.1.4', " & _
                "'1.2.1.0.09.1.7', " & _
                "'1.2.1.0.09.1.8'," & _
                 "'1.2.1.0.02.1.4', " & _
                "'1.2.1.0.02.1.7', " & _
                "'1.2.1.0.02.1.8'," & _
                 "'1.2.1.0.07.1.4', " & _
                "'1.2.1.0.07.1.7', " & _
                "'1.2.1.0.07.1.8'," & _
                 "'1.2.1.0.07.2.4', " & _
                "'1.2.1.0.07.2.7', " & _
                "'1.2.1.0.07.2.8'," & _
                 "'1.2.1.0.07.3.4', " & _
                "'1.2.1.0.07.3.7', " & _
                "'1.2.1.0.07.3.8'," & _
                 "'1.2.1.0.07.4.4', " & _
                "'1.2.1.0.07.4.7', " & _
                "'1.2.1.0.07.4.8'," & _
                 "'1.2.1.0.07.5.4', " & _
                "'1.2.1.0.07.5.7', " & _
                "'1.2.1.0.07.5.8'," & _
                 "'1.9.3.0.04.1.4', " & _
                "'1.9.3.0.04.1.7', " & _
                "'1.9.3.0.04.1.8'," & _
                 "'1.2.1.0.11.1.4', " & _
                "'1.2.1.0.11.1.7', " & _
                "'1.2.1.0.11.1.8'," & _
                 "'1.2.1.0.11.2.4', " & _
                "'1.2.1.0.11.2.7', " & _
                "'1.2.1.0.11.2.8'," & _
                 "'1.2.2.0.05.1.4', " & _
                "'1.2.2.0.05.1.7', " & _
                "'1.2.2.0.05.1.8'," & _
                 "'1.2.2.0.08.2.4', " & _
                "'1.2.2.0.08.2.7', " & _
                "'1.2.2.0.08.2.8'," & _
                 "'1.2.2.0.09.1.4', " & _
                "'1.2.2.0.09.1.7', " & _
                "'1.2.2.0.09.1.8'," & _
                 "'1.2.2.0.10.1.4', " & _
                "'1.2.2.0.10.1.7', " & _
                "'1.2.2.0.10.1.8'," & _
                 "'1.9.1.0.01.1.4', " & _
                "'1.9.1.0.01.1.7', " & _
                "'1.9.1.0.01.1.8'," & _
                 "'1.3.4.4.02.1.4', " & _
                "'1.3.4.4.02.1.7', " & _
                "'1.3.4.4.02.1.8'," & _
                 "'1.3.4.4.01.1.4', " & _
                "'1.3.4.4.01.1.7', " & _
                "'1.3.4.4.01.1.8'," & _
                 "'1.6.1.0.03.1.4', " & _
                "'1.6.1.0.03.1.7', " & _
                "'1.6.1.0.03.1.8'," & _
                 "'1.3.4.5.01.1.4', " & _
                "'1.3.4.5.01.1.7', " & _
                "'1.3.4.5.01.1.8'," & _
                 "'1.9.1.0.02.1.4', " & _
                "'1.9.1.0.02.1.7', " & _
                "'1.9.1.0.02.1.8'," & _
                 "'1.3.3.3.00.1.4', " & _
                "'1.3.3.3.00.1.7', " & _
                "'1.3.3.3.00.1.8'," & _
                 "'1.3.3.3.00.3.4', " & _
                "'1.3.3.3.00.3.7', " & _
                "'1.3.3.3.00.3.8'," & _
                 "'1.3.3.3.00.4.4', " & _
                "'1.3.3.3.00.4.7', " & _
                "'1.3.3.3.00.4.8'," & _
                 "'1.3.3.3.00.6.4', " & _
                "'1.3.3.3.00.6.7', " & _
                "'1.3.3.3.00.6.8'," & _
                 "'1.3.3.3.00.5.4', " & _
                "'1.3.3.3.00.5.7', " & _
                "'1.3.3.3.00.5.8'," & _
                 "'1.3.3.3.00.9.4', " & _
                "'1.3.3.3.00.9.7', " & _
                "'1.3.3.3.00.9.8'," & _
                 "'1.2.2.0.04.1.4', " & _
                "'1.2.2.0.04.1.7', " & _
                "'1.2.2.0.04.1.8'," & _
                 "'1.9.2.2.10.2.4', " & _
                "'1.9.2.2.10.2.7', " & _
                "'1.9.2.2.10.2.8'," & _
                 "'1.3.4.5.03.2.4', " & _
                "'1.3.4.5.03.2.7', " & _
                "'1.3.4.5.03.2.8'," & _
                 "'1.9.1.0.05.1.4', " & _
                "'1.9.1.0.05.1.7', " & _
                "'1.9.1.0.05.1.8'," & _
                 "'1.9.9.0.03.1.4', " & _
                "'1.9.9.0.03.1.7', " & _
                "'1.9.9.0.03.1.8'," & _
                 "'1.9.1.0.10.1.4', " & _
                "'1.9.1.0.10.1.7', " & _
                "'1.9.1.0.10.1.8'," & _
                 "'1.9.9.0.99.1.4', " & _
                "'1.9.9.0.99.1.7', " & _
                "'1.9.9.0.99.1.8'," & _
                 "'1.3.1.0.01.1.2', " & _
                "'1.3.1.0.01.1.5', " & _
                "'1.3.1.0.01.1.6'," & _
                 "'1.3.1.0.01.2.2', " & _
                "'1.3.1.0.01.2.5', " & _
                "'1.3.1.0.01.2.6'," & _
                 "'2.2.2.0.00.1.2', " & _
                "'2.2.2.0.00.1.5', " & _
                "'2.2.2.0.00.1.6'," & _
                 "'1.3.2.2.00.1.2', " & _
                "'1.3.2.2.00.1.5', " & _
                "'1.3.2.2.00.1.6'," & _
                 "'1.3.2.3.00.1.2', " & _
                "'1.3.2.3.00.1.5', " & _
                "'1.3.2.3.00.1.6'," & _
                 "'1.9.9.0.05.1.2', " & _
                "'1.9.9.0.05.1.5', " & _
                "'1.9.9.0.05.1.6'," & _
                 "'1.9.3.0.02.1.2', " & _
                "'1.9.3.0.02.1.5', " & _
                "'1.9.3.0.02.1.6'," & _
                 "'1.3.4.4.02.1.2', " & _
                "'1.3.4.4.02.1.5', " & _
                "'1.3.4.4.02.1.6'," & _
                 "'1.3.4.4.01.1.2', " & _
                "'1.3.4.4.01.1.5', " & _
                "'1.3.4.4.01.1.6'," & _
                 "'1.3.4.6.01.1.2', " & _
                "'1.3.4.6.01.1.5', " & _
                "'1.3.4.6.01.1.6'," & _
                 "'1.3.1.0.02.1.2', " & _
                "'1.3.1.0.02.1.5', " & _
                "'1.3.1.0.02.1.6'," & _
                 "'1.9.2.1.02.1.2', " & _
                "'1.9.2.1.02.1.5', " & _
                "'1.9.2.1.02.1.6'," & _
                 "'1.9.1.0.10.1.2', " & _
                "'1.9.1.0.10.1.5', " & _
                "'1.9.1.0.10.1.6'," & _
                 "'1.9.9.0.99.1.2', " & _
                "'1.9.9.0.99.1.5', " & _
                "'1.9.9.0.99.1.6'," & _
                 "'1.9.2.3.04.1.2', " & _
                "'1.9.2.3.04.1.5', " & _
                "'1.9.2.3.04.1.6'," & _
                 "'1.9.2.2.09.1.2', " & _
                "'1.9.2.2.09.1.5', " & _
                "'1.9.2.2.09.1.6'," & _
                 "'1.3.3.3.00.1.2', " & _
                "'1.3.3.3.00.1.5', " & _
                "'1.3.3.3.00.1.6'," & _
                 "'1.3.3.3.00.3.2', " & _
                "'1.3.3.3.00.3.5', " & _
                "'1.3.3.3.00.3.6'," & _
                 "'1.3.3.3.00.4.2', " & _
                "'1.3.3.3.00.4.5', " & _
                "'1.3.3.3.00.4.6'," & _
                 "'1.3.3.3.00.6.2', " & _
                "'1.3.3.3.00.6.5', " & _
                "'1.3.3.3.00.6.6'," & _
                 "'1.3.3.3.00.5.2', " & _
                "'1.3.3.3.00.5.5', " & _
                "'1.3.3.3.00.5.6'," & _
                 "'1.3.3.3.00.9.2', " & _
                "'1.3.3.3.00.9.5', " & _
                "'1.3.3.3.00.9.6'," & _
                 "'1.9.1.0.02.1.2', " & _
                "'1.9.1.0.02.1.5', " & _
                "'1.9.1.0.02.1.6'," & _
                 "'1.9.1.0.01.1.2', " & _
                "'1.9.1.0.01.1.5', " & _
                "'1.9.1.0.01.1.6'," & _
                 "'1.6.1.0.03.1.2', " & _
                "'1.6.1.0.03.1.5', " & _
                "'1.6.1.0.03.1.6'," & _
                 "'1.9.9.0.99.2.2', " & _
                "'1.9.9.0.99.2.5', " & _
                "'1.9.9.0.99.2.6'," & _
                "'1.9.1.0.01.1.1'," & _
                "'1.9.1.0.02.1.1'," & _
                "'1.9.1.0.03.1.1'," & _
                "'1.9.1.0.04.1.1'," & _
                "'1.9.1.0.09.1.1'," & _
                "'1.9.1.0.08.1.1'," & _
                "'1.9.1.0.05.1.1'," & _
                "'1.9.1.0.06.0.0'," & _
                "'1.9.1.0.06.1.1', " & _
                "'1.9.1.0.06.2.1', " & _
                "'1.9.1.0.07.1.1'," & _
                "'1.9.1.0.10.1.1'," & _
                "'1.9.1.0.11.1.1'))  "
        End Get
    End Property

    ''' <summary>
    ''' Twenty codes ending in 3, identical to ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal.
    ''' The spaces after '))' are outside the condition and change nothing.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.1.1.3.01.1.3'," & _
                "'1.1.1.3.02.1.3'," & _
                "'1.1.1.3.03.1.3'," & _
                "'1.1.1.4.01.5.3'," & _
                "'1.1.1.5.01.2.3'," & _
                "'1.1.1.2.01.1.3'," & _
                "'1.1.1.2.01.2.3'," & _
                "'1.1.1.1.01.1.3'," & _
                "'1.1.1.1.02.1.3'," & _
                "'1.1.2.2.01.1.3'," & _
                "'1.1.2.1.02.1.3'," & _
                "'1.1.2.1.02.2.3'," & _
                "'1.1.2.1.01.1.3'," & _
                "'1.1.1.8.01.1.3'," & _
                "'1.1.1.8.01.4.3'," & _
                "'1.1.1.8.02.3.3'," & _
                "'1.1.1.8.01.2.3'," & _
                "'1.1.1.8.02.1.3'," & _
                "'1.1.1.8.01.3.3'," & _
                "'1.1.3.0.00.1.3'))                  "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.1.1.'. The trailing dot excludes the '1.1.2' codes that
    ''' ObterSQLFiltroReceitaImpostoPatrimonioRenda selects.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.1.%')"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.1.2'. Together with '1.1.1.' above, it covers the two halves of the '1.1%' test
    ''' used by ObterSQLFiltroReceitaTributariaAnexo18.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.2%')"
        End Get
    End Property


    ''' <summary>
    ''' Prefix '1.2', the same test that ObterSQLFiltroReceitaContribuicaoAnexo18 applies to the
    ''' bare column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        Get
            Return " (" &
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.2%')"
        End Get
    End Property


    ''' <summary>
    ''' Uses the bare column despite the opening " (", so the alias plays no part. The '.%' requires
    ''' a further segment after '1.7.1.8.01', which every listed Union participation code has.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        Get
            Return " (" &
                " CDNATUREZARECEITA  LIKE '1.7.1.8.01.%')"
        End Get

    End Property

    ''' <summary>
    ''' Six codes from '1.7.2.8.01.0.0' to '1.7.2.8.01.5.1'. It omits '1.7.2.8.01.9.1', which the
    ''' State transfer list includes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.7.2.8.01.0.0'," &
                "'1.7.2.8.01.1.1'," &
                "'1.7.2.8.01.2.1'," &
                "'1.7.2.8.01.3.1'," &
                "'1.7.2.8.01.4.1'," &
                "'1.7.2.8.01.5.1'))"
        End Get

    End Property

    ''' <summary>
    ''' Nineteen triples with endings 2, 5 and 6, including the IPTU, ITBI and ISS stems that
    ''' ObterSQLFiltroReceitaMultaJuroMoraTributo leaves out. Its values form the first block of
    ''' ObterSQLFiltroReceitaMultaJuroMora.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.1.01.1.2', " &
                "'1.1.1.1.01.1.5', " &
                "'1.1.1.1.01.1.6'," &
                 "'1.1.1.3.01.1.2', " &
                "'1.1.1.3.01.1.5', " &
                "'1.1.1.3.01.1.6'," &
                 "'1.1.1.3.02.1.2', " &
                "'1.1.1.3.02.1.5', " &
                "'1.1.1.3.02.1.6'," &
                "'1.1.1.3.03.1.2', " &
                "'1.1.1.3.03.1.5', " &
                "'1.1.1.3.03.1.6'," &
                 "'1.1.1.4.01.5.2', " &
                "'1.1.1.4.01.5.5', " &
                "'1.1.1.4.01.5.6'," &
                 "'1.1.1.5.01.2.2', " &
                "'1.1.1.5.01.2.5', " &
                "'1.1.1.5.01.2.6'," &
                 "'1.1.1.1.02.1.2', " &
                "'1.1.1.1.02.1.5', " &
                "'1.1.1.1.02.1.6'," &
                 "'1.1.1.2.01.1.2', " &
                "'1.1.1.2.01.1.5', " &
                "'1.1.1.2.01.1.6', " &
                 "'1.1.1.2.01.2.2', " &
                "'1.1.1.2.01.2.5', " &
                "'1.1.1.2.01.2.6'," &
                 "'1.1.1.8.01.3.2', " &
                "'1.1.1.8.01.3.5', " &
                "'1.1.1.8.01.3.6'," &
                 "'1.1.2.1.02.1.2', " &
                "'1.1.2.1.02.1.5', " &
                "'1.1.2.1.02.1.6'," &
                 "'1.1.2.1.02.2.2', " &
                "'1.1.2.1.02.2.5', " &
                "'1.1.2.1.02.2.6'," &
                 "'1.1.2.1.01.1.2', " &
                "'1.1.2.1.01.1.5', " &
                "'1.1.2.1.01.1.6'," &
                 "'1.1.1.8.01.1.2', " &
                "'1.1.1.8.01.1.5', " &
                "'1.1.1.8.01.1.6'," &
                 "'1.1.1.8.01.4.2', " &
                "'1.1.1.8.01.4.5', " &
                "'1.1.1.8.01.4.6'," &
                 "'1.1.1.8.02.3.2', " &
                "'1.1.1.8.02.3.5', " &
                "'1.1.1.8.02.3.6', " &
                 "'1.1.1.8.01.2.2', " &
                "'1.1.1.8.01.2.5', " &
                "'1.1.1.8.01.2.6'," &
                 "'1.1.1.8.02.1.2', " &
                "'1.1.1.8.02.1.5', " &
                "'1.1.1.8.02.1.6'," &
                 "'1.1.3.0.00.1.2', " &
                "'1.1.3.0.00.1.5','1.1.3.0.00.1.6'))"
        End Get
    End Property

    ''' <summary>
    ''' Twenty triples with endings 4, 7 and 8. It holds everything in
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo plus the '1.1.1.8.01.1', '1.1.1.8.01.4'
    ''' and '1.1.1.8.02.3' triples. Ending 9 is not included, unlike in
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.1.01.1.4', " &
                "'1.1.1.1.01.1.7', " &
                "'1.1.1.1.01.1.8'," &
                 "'1.1.1.3.01.1.4', " &
                "'1.1.1.3.01.1.7', " &
                "'1.1.1.3.01.1.8'," &
                 "'1.1.1.3.02.1.4', " &
                "'1.1.1.3.02.1.7', " &
                "'1.1.1.3.02.1.8'," &
                 "'1.1.1.3.03.1.4', " &
                "'1.1.1.3.03.1.7', " &
                "'1.1.1.3.03.1.8'," &
                 "'1.1.1.4.01.5.4', " &
                "'1.1.1.4.01.5.7', " &
                "'1.1.1.4.01.5.8'," &
                 "'1.1.1.5.01.2.4', " &
                "'1.1.1.5.01.2.7', " &
                "'1.1.1.5.01.2.8'," &
                 "'1.1.1.1.02.1.4', " &
                "'1.1.1.1.02.1.7', " &
                "'1.1.1.1.02.1.8'," &
                 "'1.1.1.2.01.1.4', " &
                "'1.1.1.2.01.1.7', " &
                "'1.1.1.2.01.1.8', " &
                 "'1.1.1.2.01.2.4', " &
                "'1.1.1.2.01.2.7', " &
                "'1.1.1.2.01.2.8'," &
                 "'1.1.2.1.02.1.4', " &
                "'1.1.2.1.02.1.7', " &
                "'1.1.2.1.02.1.8'," &
                 "'1.1.2.1.02.2.4', " &
                "'1.1.2.1.02.2.7', " &
                "'1.1.2.1.02.2.8'," &
                 "'1.1.2.1.01.1.4', " &
                "'1.1.2.1.01.1.7', " &
                "'1.1.2.1.01.1.8'," &
                 "'1.1.1.8.01.1.4', " &
                "'1.1.1.8.01.1.7', " &
                "'1.1.1.8.01.1.8'," &
                 "'1.1.1.8.01.4.4', " &
                "'1.1.1.8.01.4.7', " &
                "'1.1.1.8.01.4.8'," &
                 "'1.1.1.8.02.3.4', " &
                "'1.1.1.8.02.3.7', " &
                "'1.1.1.8.02.3.8'," &
                 "'1.1.1.8.01.2.4', " &
                "'1.1.1.8.01.2.7', " &
                "'1.1.1.8.01.2.8', " &
                 "'1.1.1.8.02.1.4', " &
                "'1.1.1.8.02.1.7', " &
                "'1.1.1.8.02.1.8'," &
                 "'1.1.2.2.01.1.4', " &
                "'1.1.2.2.01.1.7', " &
                "'1.1.2.2.01.1.8'," &
                 "'1.1.1.8.01.3.4', " &
                "'1.1.1.8.01.3.7', " &
                "'1.1.1.8.01.3.8'," &
                 "'1.1.3.0.00.1.4', " &
                "'1.1.3.0.00.1.7', " &
                "'1.1.3.0.00.1.8'))"
        End Get
    End Property

    ''' <summary>
    ''' Same twenty codes as ObterSQLFiltroReceitaReceitaDividaAtivaTributaria. Codes are compared
    ''' as 14-character prefixes, so '1.1.1.8.01.1.3.01' matches through '1.1.1.8.01.1.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        Get
            Return " (" &
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " &
                "('1.1.1.3.01.1.3'," &
                "'1.1.1.3.02.1.3'," &
                "'1.1.1.3.03.1.3'," &
                "'1.1.1.4.01.5.3'," &
                "'1.1.1.5.01.2.3'," &
                "'1.1.1.2.01.1.3'," &
                "'1.1.1.2.01.2.3'," &
                "'1.1.1.1.01.1.3', " &
                "'1.1.1.1.02.1.3'," &
                "'1.1.2.2.01.1.3'," &
                "'1.1.2.1.02.1.3'," &
                "'1.1.2.1.02.2.3'," &
                "'1.1.2.1.01.1.3'," &
                "'1.1.1.8.01.1.3'," &
                "'1.1.1.8.01.4.3'," &
                "'1.1.1.8.02.3.3', " &
                "'1.1.1.8.01.2.3'," &
                "'1.1.1.8.02.1.3'," &
                "'1.1.1.8.01.3.3'," &
                "'1.1.3.0.00.1.3'))"
        End Get
    End Property

    ''' <summary>
    ''' Codes under 1.1, plus '1.6.1.0.01.1.1' and '1.3.3.2.01.2.1'. Entries ending in zeros, such
    ''' as '1.1.1.0.00.0.0', match only stored codes whose first 14 characters are exactly those,
    ''' not every code below them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.1.0.0.00.0.0'," & _
               "'1.1.1.0.00.0.0'," & _
               "'1.1.1.1.00.0.0'," & _
               "'1.1.1.1.01.1.0'," & _
               "'1.1.1.1.01.1.1'," & _
               "'1.1.1.1.02.1.0'," & _
               "'1.1.1.1.02.1.1'," & _
               "'1.1.1.2.00.0.0'," & _
               "'1.1.1.2.01.0.0'," & _
               "'1.1.1.2.01.1.1'," & _
               "'1.1.1.2.01.2.1'," & _
               "'1.1.1.8.01.1.1'," & _
               "'1.1.1.3.00.0.0'," & _
               "'1.1.1.3.01.1.1'," & _
               "'1.1.1.3.02.1.1'," & _
               "'1.1.1.3.03.1.1'," & _
               "'1.1.1.3.03.2.1'," & _
               "'1.1.1.3.03.3.1'," & _
               "'1.1.1.3.03.4.1'," & _
               "'1.1.1.8.01.2.0'," & _
               "'1.1.1.8.01.3.0'," & _
               "'1.1.1.8.01.4.1'," & _
               "'1.1.1.4.00.0.0'," & _
               "'1.1.1.4.01.0.0'," & _
               "'1.1.1.4.01.1.1'," & _
               "'1.1.1.4.01.2.1'," & _
               "'1.1.1.4.01.3.1'," & _
               "'1.1.1.4.01.4.1'," & _
               "'1.1.1.4.01.5.1'," & _
               "'1.1.1.8.02.1.0'," & _
               "'1.1.1.8.02.2.0'," & _
               "'1.1.1.5.00.0.0'," & _
               "'1.1.1.5.01.1.0'," & _
               "'1.1.1.5.01.1.1'," & _
               "'1.1.1.5.01.2.1'," & _
               "'1.1.1.8.02.3.0'," & _
               "'1.1.1.8.02.3.1'," & _
               "'1.1.1.8.02.4.1'," & _
               "'1.1.2.0.00.0.0'," & _
               "'1.1.2.1.00.0.0'," & _
               "'1.1.2.1.01.1.1'," & _
               "'1.1.2.1.02.0.0'," & _
               "'1.1.2.1.02.1.1'," & _
               "'1.1.2.1.02.2.1'," & _
               "'1.1.2.1.03.1.1'," & _
               "'1.1.2.1.04.1.1'," & _
               "'1.1.2.2.00.0.0'," & _
               "'1.1.2.2.01.1.1'," & _
               "'1.1.2.2.02.1.1'," & _
               "'1.6.1.0.01.1.1'," & _
               "'1.1.2.1.05.1.1'," & _
               "'1.1.3.0.00.1.1'," & _
               "'1.1.3.8.01.1.1'," & _
               "'1.1.3.8.02.1.1'," & _
               "'1.1.3.8.03.1.1'," & _
               "'1.1.3.8.04.1.1'," & _
               "'1.1.3.8.99.1.1'," & _
               "'1.3.3.2.01.2.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Mirrors ObterSQLFiltroReceitaTributaria entry for entry, with the first digit 1 replaced by
    ''' 7, including '7.6.1.0.01.1.1' and '7.3.3.2.01.2.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('7.1.0.0.00.0.0'," & _
               "'7.1.1.0.00.0.0'," & _
               "'7.1.1.1.00.0.0'," & _
               "'7.1.1.1.01.1.0'," & _
               "'7.1.1.1.01.1.1'," & _
               "'7.1.1.1.02.1.0'," & _
               "'7.1.1.1.02.1.1'," & _
               "'7.1.1.2.00.0.0'," & _
               "'7.1.1.2.01.0.0'," & _
               "'7.1.1.2.01.1.1'," & _
               "'7.1.1.2.01.2.1'," & _
               "'7.1.1.8.01.1.1'," & _
               "'7.1.1.3.00.0.0'," & _
               "'7.1.1.3.01.1.1'," & _
               "'7.1.1.3.02.1.1'," & _
               "'7.1.1.3.03.1.1'," & _
               "'7.1.1.3.03.2.1'," & _
               "'7.1.1.3.03.3.1'," & _
               "'7.1.1.3.03.4.1'," & _
               "'7.1.1.8.01.2.0'," & _
               "'7.1.1.8.01.3.0'," & _
               "'7.1.1.8.01.4.1'," & _
               "'7.1.1.4.00.0.0'," & _
               "'7.1.1.4.01.0.0'," & _
               "'7.1.1.4.01.1.1'," & _
               "'7.1.1.4.01.2.1'," & _
               "'7.1.1.4.01.3.1'," & _
               "'7.1.1.4.01.4.1'," & _
               "'7.1.1.4.01.5.1'," & _
               "'7.1.1.8.02.1.0'," & _
               "'7.1.1.8.02.2.0'," & _
               "'7.1.1.5.00.0.0'," & _
               "'7.1.1.5.01.1.0'," & _
               "'7.1.1.5.01.1.1'," & _
               "'7.1.1.5.01.2.1'," & _
               "'7.1.1.8.02.3.0'," & _
               "'7.1.1.8.02.3.1'," & _
               "'7.1.1.8.02.4.1'," & _
               "'7.1.2.0.00.0.0'," & _
               "'7.1.2.1.00.0.0'," & _
               "'7.1.2.1.01.1.1'," & _
               "'7.1.2.1.02.0.0'," & _
               "'7.1.2.1.02.1.1'," & _
               "'7.1.2.1.02.2.1'," & _
               "'7.1.2.1.03.1.1'," & _
               "'7.1.2.1.04.1.1'," & _
               "'7.1.2.2.00.0.0'," & _
               "'7.1.2.2.01.1.1'," & _
               "'7.1.2.2.02.1.1'," & _
               "'7.6.1.0.01.1.1'," & _
               "'7.1.2.1.05.1.1'," & _
               "'7.1.3.0.00.1.1'," & _
               "'7.1.3.8.01.1.1'," & _
               "'7.1.3.8.02.1.1'," & _
               "'7.1.3.8.03.1.1'," & _
               "'7.1.3.8.04.1.1'," & _
               "'7.1.3.8.99.1.1'," & _
               "'7.3.3.2.01.2.1'))"
        End Get
    End Property

    ''' <summary>
    ''' The bracket is a T-SQL LIKE character class that matches one character from its set, here 1
    ''' or 2. So codes under '2.1.1.1.00.2.' and '2.1.2.1.00.2.' both pass, provided a dot follows
    ''' the '.2' segment. The Mobiliaria Interno and Externo filters test the same two stems
    ''' separately, without that dot.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        Get
            Return " (" & _
            "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[1|2].1.00.2." & "%' )"
        End Get
    End Property

    ''' <summary>
    ''' The test is done by the database function funRetornaNivel, called twice per row with the
    ''' column and the numbers 1 and 7. A row passes when the first call returns 2 and the second
    ''' returns one of 2, 4, 5, 6, 7, 8 or 9, so 1 or 3 from the second call excludes it. The column
    ''' is unqualified, and the text has no leading space.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        Get
            Return "(.dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 And " & _
                            ".dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"
        End Get
    End Property

    ''' <summary>
    ''' Same character-class technique, with the set written as [2|1]. It covers the '2.1.1.8.01.6.'
    ''' and '2.1.2.8.01.6.' stems that the Contratual Interno and Externo filters test one at a
    ''' time.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        Get
            Return " (" & _
            "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[2|1].8.01.6." & "%' )"
        End Get
    End Property
    ''' <summary>
    ''' The text starts with "(" rather than " (", so the caller must supply the space or keyword
    ''' before it. Prefix '2.2.1', which includes the '2.2.1.2.04.1.3' code excluded by
    ''' ObterSQLFiltroAlienacaoBens.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        Get
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.2.2'. It contains the three codes of ObterSQLFiltroAlienacaoOutrosBensIMoveis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2%' )"
        End Get
    End Property

    ''' <summary>
    ''' Like the movables filter, this returns text with no leading space. Prefix '2.2.3'.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        Get
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.3%' )"
        End Get
    End Property


    ''' <summary>
    ''' Intra counterpart of the movables filter, using prefix '8.2.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '8.2.2'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.2%' )"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '8.2.3'.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.3%' )"
        End Get
    End Property


    ''' <summary>
    ''' Endings 2, 5 and 6 of '2.2.2.0.00.1'. They lie inside ObterSQLFiltroAlienacaoBensIMoveis and
    ''' are also listed in ObterSQLFiltroReceitaDemaisMultaJuroMora and
    ''' ObterSQLFiltroReceitaMultaJuroMora.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.2%' OR " & _
                        "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.5%' OR " & _
                        "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.6%' )"
        End Get
    End Property

    ''' <summary>
    ''' Endings 2, 5 and 6 of '7.2.2.0.00.1', with the same three-prefix shape as the non-intra
    ''' filter above.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.2%' OR " & _
                        "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.5%' OR " & _
                        "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.6%' )"
        End Get
    End Property

    ''' <summary>
    ''' Eight prefixes, endings 1 through 8 of '1.1.1.2.01.1'.
    ''' ObterSQLFlitroIPTRMunicipioConveniadoPrincipal returns the same text, so the two select
    ''' identical rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%'  OR " & _
                                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Identical output to the MultaJuro variant above. A change to either leaves the other as it
    ''' is.
    ''' </summary>
    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%'  OR " & _
                                                       "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.2.1.0.04.1.1'. That code is in the ObterSQLFiltroConfins list, so rows selected
    ''' here also pass that filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.2.1.8.02.1.1', also listed in ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.8.02.1.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Sixth segment 2 of '1.2.1.0.04'. The civil contribution filters use 1 to 4 on this stem, so
    ''' no row matches two of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.2.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Sixth segment 3 of '1.2.1.0.04'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.3.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Sixth segment 4 of '1.2.1.0.04', also listed in ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.4.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Returns an empty string, so this object supplies no condition text for this member.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServico As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        Get
            Return ""
        End Get
    End Property


    ''' <summary>
    ''' Prefix '1.9.9.0.03.1.1'. The fines triples on the same stem, endings 2 to 8, are listed in
    ''' ObterSQLFiltroReceitaDemaisMultaJuroMora instead.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.9.0.03.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' The exclusion comes after the closing parenthesis, so the text is two conditions joined by
    ''' AND, and AND binds tighter than any OR a caller places around it. '2.2.1.2.04.1.1' passes,
    ''' while '2.2.1.2.04.1.3' and anything starting with it are removed. The removed code appears
    ''' in ObterSQLFiltroReceitaOutrasReceitasCapital.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBens As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2%' ) AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.2.1.2.04.1.3') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart of the patronal civil contribution, prefix '7.2.1.0.04.1.1', which
    ''' ObterSQLFiltroConfinsIntra also lists.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.04.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '7.2.1.8.01.1.1', also in the ObterSQLFiltroConfinsIntra list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.8.01.1.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Returns an empty string, like its non-intra counterpart.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart of the compensation filter, with prefix '7.9.9.0.03.1.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.9.0.03.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Here the NOT clause sits inside the parentheses, so the whole fragment is one parenthesised
    ''' condition, unlike ObterSQLFiltroAlienacaoBens. '8.2.1.2.04.1.3' is removed from the '8.2'
    ''' range.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2%' AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.2.1.2.04.1.3') ) "
        End Get
    End Property

    ''' <summary>
    ''' Every code starts with '1.2.1' or '1.2.3', except '1.9.3.0.04.1.1'. Entries ending in zeros,
    ''' such as '1.2.1.0.00.0.0', match only when the first 14 characters are exactly that, not the
    ''' codes below it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroConfins As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.00.0.0','1.2.1.0.01.1.0','1.2.1.0.01.1.1','1.2.1.0.12.1.1','1.2.1.0.10.1.1','1.2.1.0.13.1.1','1.2.1.0.14.1.1','1.2.1.0.15.1.1','1.2.1.0.18.1.0','1.2.1.0.18.1.1','1.2.1.0.05.1.1','1.2.1.0.08.1.1','1.2.1.0.07.0.0','1.2.1.0.07.1.1','1.2.1.0.07.2.1','1.2.1.0.07.3.1','1.2.1.0.07.4.1','1.2.1.0.07.5.1','1.9.3.0.04.1.1','1.2.1.0.07.6.1','1.2.1.0.04.0.0','1.2.1.0.04.1.1','1.2.1.8.02.1.1','1.2.1.0.04.2.1','1.2.1.8.02.2.1','1.2.1.0.04.3.1','1.2.1.8.02.3.1','1.2.1.0.04.4.1','1.2.1.8.02.4.1','1.2.1.8.01.1.1','1.2.1.8.01.2.1','1.2.1.8.01.3.1','1.2.1.0.04.5.1','1.2.1.0.04.6.1','1.2.1.0.04.7.1','1.2.1.0.04.8.1','1.2.1.0.03.1.0','1.2.1.0.03.1.1','1.2.1.0.06.0.0','1.2.1.0.06.1.1','1.2.1.0.06.2.1','1.2.1.0.16.1.1','1.2.1.0.17.1.1','1.2.3.0.01.1.1','1.2.1.0.09.1.1','1.2.1.0.02.1.1','1.2.1.0.11.1.1','1.2.1.0.11.2.1','1.2.1.0.99.1.1' ))"
        End Get
    End Property

    ''' <summary>
    ''' Mirrors ObterSQLFiltroConfins entry for entry, with the first digit 1 replaced by 7,
    ''' including '7.9.3.0.04.1.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroConfinsIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.2.1.0.00.0.0','7.2.1.0.01.1.0','7.2.1.0.01.1.1','7.2.1.0.12.1.1','7.2.1.0.10.1.1','7.2.1.0.13.1.1','7.2.1.0.14.1.1','7.2.1.0.15.1.1','7.2.1.0.18.1.0','7.2.1.0.18.1.1','7.2.1.0.05.1.1','7.2.1.0.08.1.1','7.2.1.0.07.0.0','7.2.1.0.07.1.1','7.2.1.0.07.2.1','7.2.1.0.07.3.1','7.2.1.0.07.4.1','7.2.1.0.07.5.1','7.9.3.0.04.1.1','7.2.1.0.07.6.1','7.2.1.0.04.0.0','7.2.1.0.04.1.1','7.2.1.8.02.1.1','7.2.1.0.04.2.1','7.2.1.8.02.2.1','7.2.1.0.04.3.1','7.2.1.8.02.3.1','7.2.1.0.04.4.1','7.2.1.8.02.4.1','7.2.1.8.01.1.1','7.2.1.8.01.2.1','7.2.1.8.01.3.1','7.2.1.0.04.5.1','7.2.1.0.04.6.1','7.2.1.0.04.7.1','7.2.1.0.04.8.1','7.2.1.0.03.1.0','7.2.1.0.03.1.1','7.2.1.0.06.0.0','7.2.1.0.06.1.1','7.2.1.0.06.2.1','7.2.1.0.16.1.1','7.2.1.0.17.1.1','7.2.3.0.01.1.1','7.2.1.0.09.1.1','7.2.1.0.02.1.1','7.2.1.0.11.1.1','7.2.1.0.11.2.1','7.2.1.0.99.1.1' ))"
        End Get
    End Property


    ''' <summary>
    ''' Codes under 1.9.9, 1.9.3 and 1.9.2, plus '1.6.3.0.02.2.1', which also closes the IN list of
    ''' ObterSQLFiltroReceitaOutrasReceitasCorrente. Rows selected here are also selected by
    ''' ObterSQLFiltroReceitaApenasOutrasReceitas, except the '1.6.3' one.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDiversa As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.9.9.0.00.0.0','1.9.9.0.99.1.1','1.9.9.0.12.0.0','1.9.9.0.12.1.1','1.9.9.0.12.2.1','1.9.3.0.02.0.0','1.9.3.0.02.1.1','1.9.3.0.02.2.1','1.9.3.0.03.1.1','1.9.3.0.01.1.1','1.9.2.3.03.1.1','1.9.2.2.10.0.0','1.9.2.2.10.1.1','1.9.2.2.10.2.1','1.9.9.0.05.1.1','1.9.9.0.08.1.1','1.9.9.0.10.1.1','1.6.3.0.02.2.1','1.9.9.0.04.1.1','1.9.2.1.03.1.1','1.9.9.0.09.1.1','1.9.9.0.07.1.1','1.9.9.0.06.1.1','1.9.9.0.11.1.1','1.9.9.0.99.0.0','1.9.9.0.99.2.1' ))"
        End Get
    End Property

    ''' <summary>
    ''' Like the other Anexo18 filters, it uses the bare column name. Prefix '1.1' covers both the
    ''' '1.1.1.' rows of ObterSQLFiltroReceitaImposto and the '1.1.2' rows of
    ''' ObterSQLFiltroReceitaImpostoPatrimonioRenda.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        Get
            Return " ( CDNATUREZARECEITA LIKE '1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Every intra variant in the Anexo18 group mirrors its counterpart. A leading 1 becomes 7 for
    ''' the 1.x codes, and a leading 2 becomes 8 for the 2.x codes, so '1.1%' here becomes '7.1%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.2', the same test as ObterSQLFiltroReceitaImpostoProducaoCirculacao but without
    ''' the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '7.2'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.2%') "
        End Get
    End Property

    ''' <summary>
    ''' All codes under 1.3, except the six prefixes that ObterSQLFiltroRemDispAnexo18 selects. The
    ''' two filters therefore split the 1.3 codes with no overlap: '1.3.2.1.00.1.1' goes to RemDisp,
    ''' '1.3.2.1.00.6.1' stays here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.3%' AND  " & _
                " (CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.1%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.2%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.3%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.4%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.5%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '1.3.2.9.00.1%' ))"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart that splits the 7.3 codes against ObterSQLFiltroRemDispAnexo18Intra the
    ''' same way.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.3%' AND  " & _
                " (CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.1%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.2%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.3%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.4%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.5%' AND " & _
                    "CDNATUREZARECEITA  NOT LIKE '7.3.2.9.00.1%' ))"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.4'; no other filter in this class tests a 1.4 code.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '7.4'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.5'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.5%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '7.5'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.5%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.6'. It covers the SUS service code '1.6.3.0.01.1.0' and '1.6.1.0.01.1.1' from the
    ''' tributária list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '7.6'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.6%') "
        End Get
    End Property

    ''' <summary>
    ''' The six prefixes excluded by ObterSQLFiltroReceitaPatrimonialAnexo18.
    ''' ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras tests these six plus '1.3.2.1.00.6'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1%' OR " & _
                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.2%' OR " & _
                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.3%' OR " & _
                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.4%' OR " & _
                     "CDNATUREZARECEITA  LIKE '1.3.2.1.00.5%' OR " & _
                     "CDNATUREZARECEITA  LIKE '1.3.2.9.00.1%' ) "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart of the six remuneration prefixes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA  LIKE '7.3.2.1.00.1%' OR " & _
                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.2%' OR " & _
                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.3%' OR " & _
                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.4%' OR " & _
                     "CDNATUREZARECEITA  LIKE '7.3.2.1.00.5%' OR " & _
                     "CDNATUREZARECEITA  LIKE '7.3.2.9.00.1%' ) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.9' and the 2.9 groups 2, 3, 4 and 9. '2.9.1' is the prefix of
    ''' ObterSQLFiltroCapitalSocialanexo18 instead, so no row passes both.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.9%' OR " & _
                "CDNATUREZARECEITA LIKE '2.9.2%' OR " & _
                "CDNATUREZARECEITA LIKE '2.9.3%' OR " & _
                "CDNATUREZARECEITA LIKE '2.9.4%' OR " & _
                "CDNATUREZARECEITA LIKE '2.9.9%' ) "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart: '7.9' and the '8.9' groups 2, 3, 4 and 9.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.9%' OR " & _
                "CDNATUREZARECEITA LIKE '8.9.2%' OR " & _
                "CDNATUREZARECEITA LIKE '8.9.3%' OR " & _
                "CDNATUREZARECEITA LIKE '8.9.4%' OR " & _
                "CDNATUREZARECEITA LIKE '8.9.9%' ) "
        End Get
    End Property

    ''' <summary>
    ''' Current ('1.7.1') and capital ('2.4.1') Union transfers on the bare column. This filter, the
    ''' Estado and Municipio filters below, and ObterSQLFiltroTransCorrenteRecebidaAnexo18 place
    ''' each code starting with '1.7.' or '2.4.' in exactly one of the four.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.1%' OR CDNATUREZARECEITA LIKE '2.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using '7.7.1' and '8.4.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.1%' OR CDNATUREZARECEITA LIKE '8.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' State transfers: '1.7.2' and '2.4.2'. The text has no space after the closing parenthesis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2%' OR CDNATUREZARECEITA LIKE '2.4.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using '7.7.2' and '8.4.2'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.2%' OR CDNATUREZARECEITA LIKE '8.4.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Municipal transfers: '1.7.3' and '2.4.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.3%' OR CDNATUREZARECEITA LIKE '2.4.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using '7.7.3' and '8.4.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.3%' OR CDNATUREZARECEITA LIKE '8.4.3%')"
        End Get
    End Property

    ''' <summary>
    ''' The complement of the three filters above within '1.7.' and '2.4.'. For example,
    ''' '1.7.5.8.01.1.1' passes, while '1.7.1.8.01.2.1' is excluded. The vbCrLf and the spaces after
    ''' it are whitespace inside the SQL and do not change the condition.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        Get
            Return " ((CDNATUREZARECEITA LIKE '1.7.%' AND " & _
               "(CDNATUREZARECEITA NOT LIKE '1.7.1%' AND CDNATUREZARECEITA NOT LIKE '1.7.2%' AND CDNATUREZARECEITA NOT LIKE '1.7.3%')) " & vbCrLf & _
               "                   OR (CDNATUREZARECEITA LIKE '2.4.%' AND (CDNATUREZARECEITA NOT LIKE '2.4.1%' AND CDNATUREZARECEITA NOT LIKE '2.4.2%' AND CDNATUREZARECEITA NOT LIKE '2.4.3%'))) "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart that excludes '7.7.1' to '7.7.3' and '8.4.1' to '8.4.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Get
            Return " ((CDNATUREZARECEITA LIKE '7.7.%' AND " & _
                        "(CDNATUREZARECEITA NOT LIKE '7.7.1%' AND CDNATUREZARECEITA NOT LIKE '7.7.2%' AND CDNATUREZARECEITA NOT LIKE '7.7.3%')) " & vbCrLf & _
                        "                   OR (CDNATUREZARECEITA LIKE '8.4.%' AND (CDNATUREZARECEITA NOT LIKE '8.4.1%' AND CDNATUREZARECEITA NOT LIKE '8.4.2%' AND CDNATUREZARECEITA NOT LIKE '8.4.3%'))) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.2' with no exclusion, unlike ObterSQLFiltroAlienacaoBens, so '2.2.1.2.04.1.3' is
    ''' included here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart with prefix '8.2' and no exclusion.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.3%') "
        End Get
    End Property


    ''' <summary>
    ''' Intra counterpart with prefix '8.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.3%') "
        End Get
    End Property


    ''' <summary>
    ''' Prefix '2.1'. It covers both refinancing filters and the four OPCredito filters below.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart with prefix '8.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.9.1', which ObterSQLFiltroReceitaDerOrigAnexo18 leaves out of its 2.9 groups.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart with prefix '8.9.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.4'. It covers the capital-transfer halves of the Uniao, Estado, Municipio and
    ''' TransCorrente Anexo18 filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart with prefix '8.4'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified prefix '2.1.1.1.00.2'. ObterSQLFiltroRefinanciamentoDividaPublica covers it as
    ''' well, but requires a dot after it.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified prefix '2.1.2.1.00.2', the external member of the same pair.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.1.00.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified prefix '2.1.1.8.01.6'. It falls within
    ''' ObterSQLFiltroRefinanciamentoDividaContratual when a dot follows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.8.01.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified prefix '2.1.2.8.01.6'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
        Get
            Return " (" & _
                glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.8.01.6%') "
        End Get
    End Property

    ''' <summary>
    ''' This member is Private and has no Implements clause, so it can be read through its name only
    ''' from inside this class. Each of its codes, from '7.1.1.0.00.0.0' to '7.1.1.8.02.4.1', also
    ''' appears in ObterSQLFiltroReceitaTributariaIntra. That list additionally holds
    ''' '7.1.0.0.00.0.0' and the '7.1.2', '7.1.3' and other entries.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('7.1.1.0.00.0.0'," & _
                 "'7.1.1.1.00.0.0'," & _
                 "'7.1.1.1.01.1.0'," & _
                 "'7.1.1.1.01.1.1'," & _
                 "'7.1.1.1.02.1.0'," & _
                 "'7.1.1.1.02.1.1'," & _
                 "'7.1.1.2.00.0.0'," & _
                 "'7.1.1.2.01.0.0'," & _
                 "'7.1.1.2.01.1.1'," & _
                 "'7.1.1.2.01.2.1'," & _
                 "'7.1.1.8.01.1.1'," & _
                 "'7.1.1.3.00.0.0'," & _
                 "'7.1.1.3.01.1.1'," & _
                 "'7.1.1.3.02.1.1'," & _
                 "'7.1.1.3.03.1.1'," & _
                 "'7.1.1.3.03.2.1'," & _
                 "'7.1.1.3.03.3.1'," & _
                 "'7.1.1.3.03.4.1'," & _
                 "'7.1.1.8.01.2.0'," & _
                 "'7.1.1.8.01.3.0'," & _
                 "'7.1.1.8.01.4.1'," & _
                 "'7.1.1.4.00.0.0'," & _
                 "'7.1.1.4.01.0.0'," & _
                 "'7.1.1.4.01.1.1'," & _
                 "'7.1.1.4.01.2.1'," & _
                 "'7.1.1.4.01.3.1'," & _
                 "'7.1.1.4.01.4.1'," & _
                 "'7.1.1.4.01.5.1'," & _
                 "'7.1.1.8.02.1.0'," & _
                 "'7.1.1.8.02.2.0'," & _
                 "'7.1.1.5.00.0.0'," & _
                 "'7.1.1.5.01.1.0'," & _
                 "'7.1.1.5.01.1.1'," & _
                 "'7.1.1.5.01.2.1'," & _
                 "'7.1.1.8.02.3.0'," & _
                 "'7.1.1.8.02.3.1'," & _
                 "'7.1.1.8.02.4.1' ))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRendaIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
               "('7.1.1.2.00.0.0'," & _
               "'7.1.1.2.01.0.0'," & _
               "'7.1.1.2.01.1.1'," & _
               "'7.1.1.2.01.2.1'," & _
               "'7.1.1.8.01.1.0'," & _
               "'7.1.1.3.00.0.0'," & _
               "'7.1.1.3.01.1.1'," & _
               "'7.1.1.3.02.1.1'," & _
               "'7.1.1.3.03.1.1'," & _
               "'7.1.1.3.03.2.1'," & _
               "'7.1.1.3.03.3.1'," & _
               "'7.1.1.3.03.4.1'," & _
               "'7.1.1.8.01.2.0'," & _
               "'7.1.1.8.01.3.0'," & _
               "'7.1.1.8.01.4.0'," & _
               "'7.1.2.0.00.0.0'," & _
               "'7.1.2.1.00.0.0'," & _
               "'7.1.2.1.01.1.1'," & _
               "'7.1.2.1.02.0.0'," & _
               "'7.1.2.1.02.1.1'," & _
               "'7.1.2.1.02.2.1'," & _
               "'7.1.2.1.03.1.1'," & _
               "'7.1.2.1.04.1.1'," & _
               "'7.1.2.2.00.0.0'," & _
               "'7.1.2.2.01.1.1'," & _
               "'7.1.2.2.02.1.1'," & _
               "'7.6.1.0.01.1.1'," & _
               "'7.1.2.1.05.1.1'))"

        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacaoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
               "('7.1.1.4.00.0.0'," & _
               "'7.1.1.4.01.0.0'," & _
               "'7.1.1.4.01.1.1'," & _
               "'7.1.1.4.01.2.1'," & _
               "'7.1.1.4.01.3.1'," & _
               "'7.1.1.4.01.4.1'," & _
               "'7.1.1.4.01.5.1'," & _
               "'7.1.1.8.02.1.0'," & _
               "'7.1.1.8.02.2.0'," & _
               "'7.1.1.5.00.0.0'," & _
               "'7.1.1.5.01.1.0'," & _
               "'7.1.1.5.01.1.1'," & _
               "'7.1.1.5.01.2.1'," & _
               "'7.1.1.8.02.3.0'," & _
               "'7.1.1.8.02.3.1'," & _
               "'7.1.1.8.02.4.0'," & _
               "'7.1.3.0.00.1.1'," & _
               "'7.1.3.8.01.1.1'," & _
               "'7.1.3.8.02.1.1'," & _
               "'7.1.3.8.03.1.1'," & _
               "'7.1.3.8.04.1.1'," & _
               "'7.1.3.8.99.1.1'," & _
               "'7.3.3.2.01.2.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Nineteen codes, all under '1.2.2', compared on their first 14 characters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPIN As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
               "('1.2.2.0.00.0.0'," & _
                 "'1.2.2.0.01.1.1'," & _
                 "'1.2.2.0.01.2.1'," & _
                 "'1.2.2.0.02.1.1'," & _
                 "'1.2.2.0.03.1.1'," & _
                 "'1.2.2.0.04.1.0'," & _
                 "'1.2.2.0.04.1.1'," & _
                 "'1.2.2.0.05.1.1'," & _
                 "'1.2.2.0.06.1.1'," & _
                 "'1.2.2.0.07.1.1'," & _
                 "'1.2.2.0.08.0.0'," & _
                 "'1.2.2.0.08.1.1'," & _
                 "'1.2.2.0.08.2.1'," & _
                 "'1.2.2.0.09.0.0'," & _
                 "'1.2.2.0.09.1.1'," & _
                 "'1.2.2.0.09.2.1'," & _
                 "'1.2.2.0.10.1.1'," & _
                 "'1.2.2.0.99.1.0'," & _
                 "'1.2.2.0.99.1.1'))"
        End Get
    End Property


    ''' <summary>
    ''' Mirrors the list above entry for entry, with the first digit 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPINIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
               "('7.2.2.0.00.0.0'," & _
                "'7.2.2.0.01.1.1'," & _
                "'7.2.2.0.01.2.1'," & _
                "'7.2.2.0.02.1.1'," & _
                "'7.2.2.0.03.1.1'," & _
                "'7.2.2.0.04.1.0'," & _
                "'7.2.2.0.04.1.1'," & _
                "'7.2.2.0.05.1.1'," & _
                "'7.2.2.0.06.1.1'," & _
                "'7.2.2.0.07.1.1'," & _
                "'7.2.2.0.08.0.0'," & _
                "'7.2.2.0.08.1.1'," & _
                "'7.2.2.0.08.2.1'," & _
                "'7.2.2.0.09.0.0'," & _
                "'7.2.2.0.09.1.1'," & _
                "'7.2.2.0.09.2.1'," & _
                "'7.2.2.0.10.1.1'," & _
                "'7.2.2.0.99.1.0'," & _
                "'7.2.2.0.99.1.1'))"
        End Get
    End Property


    ''' <summary>
    ''' Matches only codes beginning with '99.99.99'. The intra member below returns exactly the
    ''' same text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublica As String
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"
        End Get
    End Property

    ''' <summary>
    ''' Same text as the non-intra member above.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublicaIntra As String
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.3' on the qualified column. Unlike ObterSQLFiltroReceitaPatrimonialAnexo18, it
    ''' keeps the '1.3.2.1.00' and '1.3.2.9.00.1' codes.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonial As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart using prefix '7.3'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImobiliaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.3.1.0.00.0.0'," & _
                "'1.3.1.0.01.1.1'," & _
                "'1.3.1.0.01.2.1'," & _
                "'1.3.1.0.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the four codes above, with 7 as the first digit.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('7.3.1.0.00.0.0'," & _
                "'7.3.1.0.01.1.1'," & _
                "'7.3.1.0.01.2.1'," & _
                "'7.3.1.0.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Ten codes under '1.3.2'. It includes '1.3.2.1.00.1.1', the deposit-remuneration code several
    ''' other filters test by prefix. It has no Implements clause.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria As String
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.3.2.0.00.0.0'," & _
                "'1.3.2.1.00.1.1'," & _
                "'1.3.2.1.00.2.1'," & _
                "'1.3.2.1.00.3.1'," & _
                "'1.3.2.1.00.4.1'," & _
                "'1.3.2.1.00.5.1'," & _
                "'1.3.2.1.00.6.1'," & _
                "'1.3.2.2.00.1.1'," & _
                "'1.3.2.3.00.1.1'," & _
                "'1.3.2.9.00.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the ten codes above, with 7 as the first digit.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra As String
        Get
            Return " (" & _
               "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
               "('7.3.2.0.00.0.0'," & _
               "'7.3.2.1.00.1.1'," & _
               "'7.3.2.1.00.2.1'," & _
               "'7.3.2.1.00.3.1'," & _
               "'7.3.2.1.00.4.1'," & _
               "'7.3.2.1.00.5.1'," & _
               "'7.3.2.1.00.6.1'," & _
               "'7.3.2.2.00.1.1'," & _
               "'7.3.2.3.00.1.1'," & _
               "'7.3.2.9.00.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublico As String
        Get
            Return " (" & _
               "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.3.1.0.02.1.1'," & _
                 "'1.3.3.0.00.0.0'," & _
                 "'1.3.3.1.00.0.0'," & _
                 "'1.3.3.1.01.1.1'," & _
                 "'1.3.3.1.02.1.1'," & _
                 "'1.3.3.1.03.1.1'," & _
                 "'1.3.3.1.04.1.1'," & _
                 "'1.3.3.2.01.1.1'," & _
                 "'1.3.3.2.01.2.1'," & _
                 "'1.3.3.2.04.1.1'," & _
                 "'1.3.3.3.00.0.0'," & _
                 "'1.3.3.3.00.1.1'," & _
                 "'1.3.3.3.00.3.1'," & _
                 "'1.3.3.3.00.4.1'," & _
                 "'1.3.3.3.00.5.1'," & _
                 "'1.3.3.3.00.6.1'," & _
                 "'1.3.3.3.00.7.1'," & _
                 "'1.3.3.3.00.9.1'," & _
                 "'1.3.3.9.99.1.1'," & _
                 "'1.3.4.0.00.0.0'," & _
                 "'1.3.4.1.01.0.0'," & _
                 "'1.3.4.1.01.1.1'," & _
                 "'1.3.4.1.01.2.1'," & _
                 "'1.3.4.3.01.1.1'," & _
                 "'1.3.4.4.01.1.1'," & _
                 "'1.3.4.5.01.1.1'," & _
                 "'1.3.4.5.02.1.1'," & _
                 "'1.3.4.6.00.0.0'," & _
                 "'1.3.4.6.01.1.1'," & _
                 "'1.3.4.6.01.2.1'," & _
                 "'1.3.4.6.02.1.1'," & _
                 "'1.3.4.6.02.2.1'," & _
                 "'1.3.4.6.99.1.1'," & _
                 "'1.3.4.6.99.2.1'," & _
                 "'1.3.4.9.99.1.1'," & _
                 "'1.3.5.0.01.1.1'," & _
                 "'1.3.5.0.02.1.1'))"
        End Get
    End Property


    ''' <summary>
    ''' Mirrors the list above entry for entry, with the first digit 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublicoIntra As String
        Get
            Return " (" & _
                "SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('7.3.1.0.02.1.1'," & _
                 "'7.3.3.0.00.0.0'," & _
                 "'7.3.3.1.00.0.0'," & _
                 "'7.3.3.1.01.1.1'," & _
                 "'7.3.3.1.02.1.1'," & _
                 "'7.3.3.1.03.1.1'," & _
                 "'7.3.3.1.04.1.1'," & _
                 "'7.3.3.2.01.1.1'," & _
                 "'7.3.3.2.01.2.1'," & _
                 "'7.3.3.2.04.1.1'," & _
                 "'7.3.3.3.00.0.0'," & _
                 "'7.3.3.3.00.1.1'," & _
                 "'7.3.3.3.00.3.1'," & _
                 "'7.3.3.3.00.4.1'," & _
                 "'7.3.3.3.00.5.1'," & _
                 "'7.3.3.3.00.6.1'," & _
                 "'7.3.3.3.00.7.1'," & _
                 "'7.3.3.3.00.9.1'," & _
                 "'7.3.3.9.99.1.1'," & _
                 "'7.3.4.0.00.0.0'," & _
                 "'7.3.4.1.01.0.0'," & _
                 "'7.3.4.1.01.1.1'," & _
                 "'7.3.4.1.01.2.1'," & _
                 "'7.3.4.3.01.1.1'," & _
                 "'7.3.4.4.01.1.1'," & _
                 "'7.3.4.5.01.1.1'," & _
                 "'7.3.4.5.02.1.1'," & _
                 "'7.3.4.6.00.0.0'," & _
                 "'7.3.4.6.01.1.1'," & _
                 "'7.3.4.6.01.2.1'," & _
                 "'7.3.4.6.02.1.1'," & _
                 "'7.3.4.6.02.2.1'," & _
                 "'7.3.4.6.99.1.1'," & _
                 "'7.3.4.6.99.2.1'," & _
                 "'7.3.4.9.99.1.1'," & _
                 "'7.3.5.0.01.1.1'," & _
                 "'7.3.5.0.02.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessao
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.3.4.1.00.0.0'," & _
                 "'1.3.4.1.02.0.0'," & _
                 "'1.3.4.1.02.1.1'," & _
                 "'1.3.4.1.02.2.1'," & _
                 "'1.3.4.1.02.3.1'," & _
                 "'1.3.4.1.02.4.1'," & _
                 "'1.3.4.1.03.0.0'," & _
                 "'1.3.4.1.03.1.1'," & _
                 "'1.3.4.1.03.2.1'," & _
                 "'1.3.4.1.03.3.1'," & _
                 "'1.3.4.1.03.4.1'," & _
                 "'1.3.4.1.04.0.0'," & _
                 "'1.3.4.1.04.1.1'," & _
                 "'1.3.4.1.04.2.1'," & _
                 "'1.3.4.1.04.3.1'," & _
                 "'1.3.4.1.04.4.1'," & _
                 "'1.3.4.2.00.0.0'," & _
                 "'1.3.4.2.02.0.0'," & _
                 "'1.3.4.2.02.1.1'," & _
                 "'1.3.4.2.02.4.0'," & _
                 "'1.3.4.2.02.4.1'," & _
                 "'1.3.4.2.03.0.0'," & _
                 "'1.3.4.2.03.1.1'," & _
                 "'1.3.4.2.03.4.0'," & _
                 "'1.3.4.2.03.4.1'," & _
                 "'1.3.4.4.02.1.1'," & _
                 "'1.3.4.5.03.1.1'," & _
                 "'1.3.4.5.03.2.1'," & _
                 "'1.3.4.6.99.3.1'," & _
                 "'1.3.4.9.01.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Mirrors the thirty codes above, with 7 as the first digit. It is also typed Object.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessaoIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                 "('7.3.4.1.00.0.0'," & _
                  "'7.3.4.1.02.0.0'," & _
                  "'7.3.4.1.02.1.1'," & _
                  "'7.3.4.1.02.2.1'," & _
                  "'7.3.4.1.02.3.1'," & _
                  "'7.3.4.1.02.4.1'," & _
                  "'7.3.4.1.03.0.0'," & _
                  "'7.3.4.1.03.1.1'," & _
                  "'7.3.4.1.03.2.1'," & _
                  "'7.3.4.1.03.3.1'," & _
                  "'7.3.4.1.03.4.1'," & _
                  "'7.3.4.1.04.0.0'," & _
                  "'7.3.4.1.04.1.1'," & _
                  "'7.3.4.1.04.2.1'," & _
                  "'7.3.4.1.04.3.1'," & _
                  "'7.3.4.1.04.4.1'," & _
                  "'7.3.4.2.00.0.0'," & _
                  "'7.3.4.2.02.0.0'," & _
                  "'7.3.4.2.02.1.1'," & _
                  "'7.3.4.2.02.4.0'," & _
                  "'7.3.4.2.02.4.1'," & _
                  "'7.3.4.2.03.0.0'," & _
                  "'7.3.4.2.03.1.1'," & _
                  "'7.3.4.2.03.4.0'," & _
                  "'7.3.4.2.03.4.1'," & _
                  "'7.3.4.4.02.1.1'," & _
                  "'7.3.4.5.03.1.1'," & _
                  "'7.3.4.5.03.2.1'," & _
                  "'7.3.4.6.99.3.1'," & _
                  "'7.3.4.9.01.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Single code '1.3.5.0.03.1.1', compared on the first 14 characters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivel
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('1.3.5.0.03.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Besides '7.3.5.0.03.1.1', this list holds '7.3.9.0.00.1.1', which is also the prefix of the
    ''' OutraReceitaPatrimonialIntra member, so such rows pass both.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivelIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('7.3.5.0.03.1.1','7.3.9.0.00.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.3.9.0.00.1.1'. It has no Implements clause, and its type is Object.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonial
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.9.0.00.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Intra counterpart with prefix '7.3.9.0.00.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3.9.0.00.1.1%')"
        End Get
    End Property


    ''' <summary>
    ''' Codes under '2.4.1', '2.4.2' and '2.4.3'. Most end in '.1.0', so '2.4.1.8.01.1.0' matches
    ''' only that 14-character start, while '2.4.1.8.03.1.1' ends in '.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('2.4.1.0.00.0.0'," & _
                 "'2.4.1.8.01.1.0'," & _
                 "'2.4.1.8.03.1.1'," & _
                 "'2.4.1.8.05.1.0'," & _
                 "'2.4.1.8.99.1.0'," & _
                 "'2.4.2.0.00.0.0'," & _
                 "'2.4.2.8.01.1.0'," & _
                 "'2.4.2.8.03.1.0'," & _
                 "'2.4.2.8.05.1.0'," & _
                 "'2.4.2.8.99.1.0'," & _
                 "'2.4.3.0.00.0.0'," & _
                 "'2.4.3.8.01.1.0'," & _
                 "'2.4.3.8.99.1.0'))"
        End Get
    End Property
    ''' <summary>
    ''' Mirrors the thirteen codes above, with 8 replacing the leading 2.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                "('8.4.1.0.00.0.0'," & _
                 "'8.4.1.8.01.1.0'," & _
                 "'8.4.1.8.03.1.1'," & _
                 "'8.4.1.8.05.1.0'," & _
                 "'8.4.1.8.99.1.0'," & _
                 "'8.4.2.0.00.0.0'," & _
                 "'8.4.2.8.01.1.0'," & _
                 "'8.4.2.8.03.1.0'," & _
                 "'8.4.2.8.05.1.0'," & _
                 "'8.4.2.8.99.1.0'," & _
                 "'8.4.3.0.00.0.0'," & _
                 "'8.4.3.8.01.1.0'," & _
                 "'8.4.3.8.99.1.0'))"
        End Get
    End Property
    ''' <summary>
    ''' A one-value IN on the 14-character prefix, equivalent to LIKE '1.1.1.8.01.1.9%'. This is the
    ''' ending-9 code that ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto also includes.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.01.1.9'))"
        End Get
    End Property
    ''' <summary>
    ''' One-value IN for '1.1.1.8.02.3.9'. ObterSQLFiltroReceitaISSTodas and
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto select this code as well.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.3.9'))"
        End Get
    End Property

    ''' <summary>
    ''' One-value IN for '1.1.1.3.03.1.9'. The ISQN active-debt fines list stops at ending 8, so
    ''' this filter is the one in the ISQN group that selects it.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.03.1.9'))"
        End Get
    End Property

    ''' <summary>
    ''' Every alternative carries the alias, giving seven prefixes: the six of
    ''' ObterSQLFiltroRemDispAnexo18 plus '1.3.2.1.00.6'. With "NR.", the first reads
    ''' "NR.CDNATUREZARECEITA LIKE '1.3.2.1.00.1%'", which also covers the deposit-remuneration code
    ''' '1.3.2.1.00.1.1'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.3%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.4%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.5%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.6%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.9.00.1%') "
        End Get
    End Property

End Class
