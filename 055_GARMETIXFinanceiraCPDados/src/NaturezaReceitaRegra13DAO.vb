''' <summary>
''' Builds SQL WHERE-clause fragments that pick out CDNATUREZARECEITA codes by LIKE prefix patterns,
''' one read-only property per member of INaturezaReceitaRegraDAO. Inicializar stores the year and
''' the table alias, and most properties then recompute their text from that alias on every read, so
''' the alias should be set before any filter is read. Most members are Private, which VB allows for
''' interface implementations, so callers reach them only through an INaturezaReceitaRegraDAO
''' reference. Several filters form a group and its complement, or a union of narrower siblings, and
''' a few return the always-false ( 1 = 2 ).
''' </summary>
Public Class NaturezaReceitaRegra13DAO
    Implements INaturezaReceitaRegraDAO

    ''' <summary>
    ''' Starts empty, so a filter read before Inicializar runs prepends nothing and produces a bare
    ''' CDNATUREZARECEITA reference. After Inicializar it holds either "NR." or the caller's
    ''' non-empty alias.
    ''' </summary>
    Private glfAliasCampoPPANaturezaReceita As String = ""
    ''' <summary>
    ''' Receives the year argument of Inicializar; none of the filter texts in this class embed it.
    ''' </summary>
    Private glfExercicio As Integer
    ''' <summary>
    ''' Reached through the interface only, because it is Private. It must run before the aliased
    ''' filters are read, because every aliased getter reads glfAliasCampoPPANaturezaReceita at the
    ''' moment it is called rather than caching its text.
    ''' </summary>
    Private Sub Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
        glfExercicio = parExercicio
        ' Sets the default first and replaces it only when the argument is non-empty. VB string
        ' comparison treats Nothing as equal to "", so both Nothing and "" keep "NR.". The alias
        ' is glued directly in front of the column name, so a caller's value needs its own
        ' trailing dot: "P." gives "P.CDNATUREZARECEITA", while "P" would give
        ' "PCDNATUREZARECEITA".
        glfAliasCampoPPANaturezaReceita = "NR."
        If parAliasCampoPPANaturezaReceita <> "" Then glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
    End Sub


    Private ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        Get
            ' With the default alias this returns " (NR.CDNATUREZARECEITA LIKE '1.1.1.3.05.01.%')
            ' ". The leading space lets a caller append it straight after AND or WHERE, and the
            ' parentheses keep it one operand. Because the pattern ends in a dot before %, a child
            ' such as 1.1.1.3.05.01.02 matches, but the bare code 1.1.1.3.05.01 does not.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.05.01.%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        Get
            ' Sibling branch .02 of the filter above. The two are disjoint, and both fall inside
            ' the broader 1.1.1.3.05% pattern used by the ISS filters further down.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.05.02.%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        Get
            ' Everything under 1.7.2.2.01 except the .04 branch, which the next property returns
            ' alone, so the two partition 1.7.2.2.01%. Example: 1.7.2.2.01.01.00 matches here
            ' only, and 1.7.2.2.01.04.00 matches only the next filter. The alias is repeated on
            ' the NOT term so both tests read the same column.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01%' AND NOT " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01.04%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        Get
            ' Exactly the branch removed above. The CotaParteIPI filter further down returns this
            ' same text.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01.04%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        Get
            ' Branch .04 under 1.7.2.1.01. The broad 1.7.2.1.01% filter and the bracketed 0[3|4]
            ' pattern of the FPM percentage filter also match it.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01.04%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            ' Requires a dot after 08, unlike the ImpostoTransmissaoInterVivos filter that uses
            ' '1.1.1.2.08%'. A bare 1.1.1.2.08 therefore matches there but not here, while every
            ' longer child matches both.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.08.%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        Get
            ' Has no dot after 01, so it covers every 1.7.2.1.01 branch (.01, .02, .04, .05 and
            ' others) that narrower filters in this class select one at a time.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        Get
            ' Three prefixes are ORed inside one pair of parentheses. The grouping matters: if a
            ' caller wrote "X = 1 AND" in front, AND would otherwise bind only to the first LIKE.
            ' Example: 1.3.2.6.01 matches here but not the bracketed OutraReceita filter, which
            ' reaches only the 4 and 5 branches.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.4%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.5%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
        Get
            ' Returns the same text as ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB. It is
            ' disjoint from the 1.7.2.4.02 complementation filter that follows.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.4.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        Get
            ' Sibling .02 under 1.7.2.4. It has the same text as
            ' ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.4.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.38%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            ' Counterpart at 1.9.1.3.11. Branches .12 and .13 follow, and
            ' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo excludes all three.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.11%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            ' Prefix 1.9.3.1.11, paired with .12 and .13 below.
            ' ObterSQLFiltroReceitaDividaAtivaTributaria removes these three from 1.9.3.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.11%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        Get
            ' Single prefix. Example: 1.1.1.2.02.00.00 matches, and 1.1.1.2.04.00.00 is left to
            ' the income-tax filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.02%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            ' Branch 39 of 1.9.1.1. It is also one of the five alternatives in
            ' ObterSQLFiltroReceitaMultaJuroMoraImposto.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.39%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            ' Branch .12 under 1.9.1.3. It is also covered by
            ' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.12%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            ' Branch .12 under 1.9.3.1. It is also one of the alternatives of
            ' ObterSQLFiltroReceitaDividaAtivaImposto.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.12%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        Get
            ' Has no dot after 08, so it matches the bare code 1.1.1.2.08 as well as every child.
            ' The earlier InterVivosBemImovel filter matches only the children.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.08%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.40%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.13%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.13%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        Get
            ' Whole 1.1.1.3.05 group, which includes both the .01 and .02 branches at the top of
            ' the class. The SemAdicional variant below returns identical text.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.05%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        Get
            ' Same pattern as the property above, so nothing under 1.1.1.3.05 is excluded here.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.05%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
        Get
            ' Same text as ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza and
            ' ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza. ObterSQLFiltroReceitaIRRF
            ' narrows it to two sub-branches.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.04%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.38%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.1.1.02%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.1.1.39%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.1.1.40%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.1.1.08%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.11%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.3.1.01%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.3.1.12%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.3.1.13%' " &
                " OR CDNATUREZARECEITA LIKE '1.9.3.1.04%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        Get
            ' Same text as ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural.
            ' ObterSQLFlitroIPTRMunicipioConveniadoPrincipal selects only its .01 child.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.11%' " &
                  " OR CDNATUREZARECEITA LIKE '1.9.1.3.02%' " &
                  " OR CDNATUREZARECEITA LIKE '1.9.1.3.12%' " &
                  " OR CDNATUREZARECEITA LIKE '1.9.1.3.13%' " &
                  " OR CDNATUREZARECEITA LIKE '1.9.1.3.08%')"
        End Get
    End Property
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        Get
            ' Identical to the 1.1.1.2.04 filters above and below.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.04%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
        Get
            ' Branch 02 of 1.9.1.1. It is one of the alternatives of
            ' ObterSQLFiltroReceitaMultaJuroMoraImposto and is not excluded by the
            ' MultaJuroMoraTributo remainder.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.02%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.02%') "
        End Get
    End Property
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
        Get
            ' Same text as ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
        Get
            ' Branch 08 of 1.9.1.1. Its .01 child is selected alone by
            ' ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.08%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3.08%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferencia() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        Get
            ' The broadest transfer prefix here. Every 1.7 filter in this class, including 1.7.2,
            ' 1.7.6 and their branches, selects a subset of what this matches.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        Get
            ' Same text as ObterSQLFiltroReceitaTransferenciaFUNDEB.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.4.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
        Get
            ' Same text as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.4.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaOutraReceita() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.[4|5]%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
        Get
            ' A deep single prefix that lies inside the 2.5 range of
            ' ObterSQLFiltroReceitaOutrasReceitasCapital and the 2.5.9 alternative of the DerOrig
            ' Anexo18 filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.5.9.0.00.00.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
        Get
            ' Each bracket picks one character, so the first term matches codes starting 1.7.2.2.
            ' or 1.7.6.2., and the second matches 2.4.2.2. or 2.4.7.2. The alias is repeated on
            ' the second term, and the closing parenthesis sits on its own concatenated piece.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.[2|6].2.%' " &
                        " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.[2|7].2.%' " &
                        " ) "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
        Get
            ' Two brackets give four combinations per term: 1.7.2.1., 1.7.2.4., 1.7.6.1. and
            ' 1.7.6.4. for the first, and the same pattern with 2.4. and 2 or 7 for the second.
            ' Example: 1.7.2.4.01 matches, and 1.7.2.2.01 is left to the Estado variant above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.[2|6].[1|4].%' " &
                        " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.[2|7].[1|4].%' " &
                        " ) "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
        Get
            ' Branch .02 under 1.7.2.1.01, disjoint from the .01 (FPE), .04 and .05 branches
            ' selected by neighbouring filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        Get
            ' String interpolation produces exactly the same text as
            ' ObterSQLFiltroReceitaCotaParteFPM, with the alias inserted where the braces stand.
            Return $" ({glfAliasCampoPPANaturezaReceita}CDNATUREZARECEITA LIKE '1.7.2.1.01.02%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        Get
            ' Branch .01 under 1.7.2.2.01. ObterSQLFiltroParticipacaoReceitaEstado includes it,
            ' because it excludes only .04.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Get
            ' Prefix 1.7.2.1.36, outside the 1.7.2.1.01 group, so the participation filters do not
            ' overlap it.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.36%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        Get
            ' Same text as ObterSQLFiltroReceitaCotaParteIPISobreExportacao.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01.04%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        Get
            ' Branch .05 under 1.7.2.1.01. The FPM percentage filter does not reach it, because
            ' its bracket admits only 03 and 04 after the zero.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01.05%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        Get
            ' Branch .02 under 1.7.2.2.01, included in ObterSQLFiltroParticipacaoReceitaEstado.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2.01.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        Get
            ' Third property that returns the 1.1.1.2.04 prefix.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.04%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
        Get
            ' All of 1.7.2.1. It is the first alternative of ObterSQLFiltroTransUniaoAnexo18,
            ' which adds 1.7.6.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.2%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
        Get
            ' Covers 2.5.2, taken by the CapitalSocial Anexo18 filter, and 2.5.3 to 2.5.9, taken
            ' by the DerOrig Anexo18 filter, in one prefix.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.5%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        Get
            ' Same text as ObterSQLFiltroReceitaOutrasReceitasCorrente. Both take the whole 1.9
            ' group, including every penalty and divida ativa branch filtered separately above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
        Get
            ' Identical to the property above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaIRRF() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        Get
            ' The bracket admits one character after the 3, so 1.1.1.2.04.31 and 1.1.1.2.04.34
            ' codes match, while 1.1.1.2.04.10 does not. Every match is also matched by the
            ' 1.1.1.2.04% filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.04.3[1|4]%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1.04%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
        Get
            ' The bracket makes the first term match 1.7.2.1.01.03 and 1.7.2.1.01.04, and the
            ' second term adds 1.7.2.1.01.32. Example: 1.7.2.1.01.04.00 matches, and
            ' 1.7.2.1.01.02.00 (the CotaParteFPM branch) does not.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01.0[3|4]%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.01.32%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1%' AND (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.1.38%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.1.39%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.1.40%')) "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3%' AND (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.3.11%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.3.12%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.1.3.13%')) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.9.1.2%' OR " &
                         glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.9.1.4%' OR " &
                         glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA  LIKE '1.9.1.5%' OR " &
                         glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA  LIKE '1.9.1.8%' OR " &
                         glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.9.1.9%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1%' AND (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.3.1.11%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.3.1.12%'  AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '1.9.3.1.13%') )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.2%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        Get
            ' Branch .01 of 1.7.2.1.35. The next three properties take .02, .03 and .04, and
            ' ObterSQLFiltroReceitaTransferenciaFNDE takes .99.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.1.35.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        Get
            ' Branch .02 of 1.7.2.1.35.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.35.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
        Get
            ' Branch .03 of 1.7.2.1.35.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.35.03%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        Get
            ' Branch .04 of 1.7.2.1.35.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.35.04%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
        Get
            ' Branch .99 of 1.7.2.1.35, so codes .05 to .98 fall into none of these five filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.35.99%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        Get
            ' Branch .05 under 1.3.2.5.01. It is disjoint from the .01, .02 and .03 filters and
            ' inside ObterSQLFiltroReceitaRemDepBancPrincipal.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5.01.05%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        Get
            ' Prefix 1.7.6.2.02. The SUS variant below uses the neighbouring 1.7.6.2.01.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.6.2.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        Get
            ' Prefix 1.7.6.3.02, the counterpart of the SUS filter at 1.7.6.3.01.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.6.3.02%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
        Get
            ' The 1.7.2.1.22 branches 11, 20, 30, 40, 50, 70 and 90 each have one filter here and
            ' below. They are mutually disjoint and all within
            ' ObterSQLFiltroReceitaTransferenciaUniao.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.11%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
        Get
            ' Branch 20 of 1.7.2.1.22.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.20%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        Get
            ' Branch 30 of 1.7.2.1.22.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.30%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        Get
            ' Branch 40 of 1.7.2.1.22.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.40%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
        Get
            ' Branch 50 of 1.7.2.1.22.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.50%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        Get
            ' Branch 70 of 1.7.2.1.22.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.70%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        Get
            ' Branch 90 of 1.7.2.1.22, the last of the seven siblings.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.22.90%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.2.22%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        Get
            ' Branch .01 of 1.3.2.5.01. ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb also keeps
            ' it, because it removes only .02.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5.01.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        Get
            ' Prefix 1.7.2.1.33, inside the union transfer range.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.33%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        Get
            ' Ends with a dot before %, so only children of 1.7.6.1.01 match and the bare code
            ' does not.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.6.1.01.%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        Get
            ' SUS branch .01 next to the .02 ConvenioEstado filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.6.2.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        Get
            ' SUS branch .01 next to the .02 ConvenioMunicipio filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.6.3.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.3.37%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaServicoSaude() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.6.0.0.05%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDepositoBancario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        Get
            ' Branch .03 of 1.3.2.5.01.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5.01.03%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        Get
            ' Takes 1.3.2.5.01 and drops its .02 branch, so it partitions 1.3.2.5.01 with the next
            ' property. Example: 1.3.2.5.01.03 matches here, and 1.3.2.5.01.02 only there.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5.01%' AND " _
                & " CDNATUREZARECEITA  NOT LIKE '1.3.2.5.01.02%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
        Get
            ' The .02 branch excluded above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5.01.02%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        Get
            ' Branch .01 under 1.7.2.1.01, disjoint from the .02 FPM branch.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.01.01%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.5%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.9.1.%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        Get
            ' Same match set as ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal, without the
            ' exclusions of ObterSQLFiltroReceitaDividaAtivaTributaria.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.9.3.1%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImposto() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.1.%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        Get
            ' Prefix 1.1.2, disjoint from the 1.1.1. filter above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.2%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        Get
            ' Prefix 1.1.3.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.3%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        Get
            ' Every child of 1.7.2.1.01, such as .01, .02, .04 and .05.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.1.01.%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        Get
            ' Every child of 1.7.2.2.01, including the .04 branch that the earlier Estado
            ' participation filter excludes.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.2.01.%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.3%')"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.3.1%' )"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTributaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        Get
            ' Children of 1.1, a superset of the 1.1.1, 1.1.2 and 1.1.3 filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.%' )"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaTributariaIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        Get
            ' The 7.1 group. Throughout this class the Intra variants mirror their base code with
            ' 1 replaced by 7 and 2 by 8.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.1%' )"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        Get
            ' ORs 2.1.2.1.01 and 2.1.2.2.01. The second alternative is also returned alone by
            ' ObterSQLFiltroOPCreditoMobiliariaExterno.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.1.01%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.2.01%')"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        Get
            ' Does not use the alias. It passes the bare column and a level number to the database
            ' function funRetornaNivel, then requires the level-1 result to equal 2 and the
            ' level-7 result to be one of 2, 4, 5, 6, 7, 8 or 9. The result therefore depends on
            ' that function, not on a LIKE prefix.
            Return " ( .dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 " & _
                    "And .dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        Get
            ' The union of ObterSQLFiltroOPCreditoContratualInterno (2.1.1.4.06) and
            ' ObterSQLFiltroOPCreditoContratualExterno (2.1.2.3.07).
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.4.06%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.3.07%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        Get
            ' Prefix 2.2.1. 2.2.2 follows, and both sit inside the 2.2 filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
        Get
            ' Intra counterpart of 2.2.1 under 8.2.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.2%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.8.05%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        Get
            ' Intra mirror of the 1.9.1.8.05 filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.1.8.05%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro() As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        Get
            ' The .01 child of the 1.9.1.1.08 IPTR penalty branch.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.1.1.08.01%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        Get
            ' The .01 child of 1.1.1.2.01.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.01%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        Get
            ' The 1.2.1.0.29 branches 01, 02, 07, 09 and 11 each get one filter here and below.
            ' All lie within ObterSQLFiltroConfins (1.2.1).
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.29.01%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        Get
            ' Branch 02 of 1.2.1.0.29.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.29.02%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        Get
            ' Branch 07 of 1.2.1.0.29.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.29.07%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        Get
            ' Branch 09 of 1.2.1.0.29.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.29.09%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        Get
            ' Branch 11 of 1.2.1.0.29.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.29.11%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServico() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        Get
            ' All of 1.6, including the 1.6.0.0.05 branch of ObterSQLFiltroReceitaServicoSaude.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.6%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        Get
            ' Prefix 1.9.2.2.10, outside every 1.9.1 and 1.9.3 filter, but inside the 1.9 filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.2.2.10%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBens() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        Get
            ' Same match set as ObterSQLFiltroAlienacaoBemAnexo18, which writes the column without
            ' the alias.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        Get
            ' Intra mirror of branch 01 under 7.2.1.0.29.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.29.01%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        Get
            ' Branch 13 under 7.2.1.0.29. No base-code filter in this class selects 1.2.1.0.29.13
            ' alone.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.29.13%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        Get
            ' The 7.6 group, with the same match set as ObterSQLFiltroReceitaServicoAnexo18Intra.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.6%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        Get
            ' Intra mirror of the 1.9.2.2.10 compensation filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.2.2.10%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        Get
            ' All of 8.2, containing the 8.2.1 and 8.2.2 Intra alienation filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroConfins() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        Get
            ' All of 1.2.1, covering each 1.2.1.0.29 contribution branch above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroConfinsIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        Get
            ' Intra mirror of 1.2.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDiversa() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        Get
            ' Prefix 9.9.9, which no other filter in this class touches.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '9.9.9%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        Get
            ' The Anexo18 filters from here to the CapitalRecebida pair write CDNATUREZARECEITA
            ' without glfAliasCampoPPANaturezaReceita. Their text is therefore fixed and
            ' unaffected by Inicializar, and the column resolves to whatever unqualified
            ' CDNATUREZARECEITA the caller's query exposes.
            Return " ( CDNATUREZARECEITA LIKE '1.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Get
            ' Intra counterpart of 1.1.
            Return " (CDNATUREZARECEITA LIKE '7.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        Get
            ' Prefix 1.2.
            Return " (CDNATUREZARECEITA LIKE '1.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.3%' AND " & _
                    " (CDNATUREZARECEITA  NOT LIKE '1.3.2.5%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.6%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.7%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.8%' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Get
            ' The same partition on the 7.3 Intra codes, paired with
            ' ObterSQLFiltroRemDispAnexo18Intra.
            Return " (CDNATUREZARECEITA LIKE '7.3%' AND " & _
                   " (CDNATUREZARECEITA  NOT LIKE '7.3.2.5%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.6%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.7%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.8%' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        Get
            ' Prefix 1.4.
            Return " (CDNATUREZARECEITA LIKE '1.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Get
            ' Prefix 7.4.
            Return " (CDNATUREZARECEITA LIKE '7.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        Get
            ' Prefix 1.5.
            Return " (CDNATUREZARECEITA LIKE '1.5%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Get
            ' Prefix 7.5.
            Return " (CDNATUREZARECEITA LIKE '7.5%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        Get
            ' Same match set as ObterSQLFiltroReceitaServico, but without the alias.
            Return " (CDNATUREZARECEITA LIKE '1.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        Get
            ' Prefix 7.6.
            Return " (CDNATUREZARECEITA LIKE '7.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        Get
            ' The four 1.3.2 branches (5 to 8) that ObterSQLFiltroReceitaPatrimonialAnexo18
            ' excludes. The OR chain spans two concatenated pieces inside one pair of parentheses.
            Return " (CDNATUREZARECEITA LIKE '1.3.2.5%' OR CDNATUREZARECEITA LIKE '1.3.2.6%' OR " & _
                    " CDNATUREZARECEITA LIKE '1.3.2.7%' OR CDNATUREZARECEITA LIKE '1.3.2.8%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        Get
            ' Intra complement of ObterSQLFiltroReceitaPatrimonialAnexo18Intra.
            Return " (CDNATUREZARECEITA LIKE '7.3.2.5%' OR CDNATUREZARECEITA LIKE '7.3.2.6%' OR " & _
                   " CDNATUREZARECEITA LIKE '7.3.2.7%' OR CDNATUREZARECEITA LIKE '7.3.2.8%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        Get
            ' ORs all of 1.9 with 2.5.3 to 2.5.9. The 2.5.2 branch goes to
            ' ObterSQLFiltroCapitalSocialanexo18 instead, so together they cover all of 2.5. The
            ' pieces end in "OR" and start with a space, which keeps the keywords separated once
            ' joined.
            Return " (CDNATUREZARECEITA LIKE '1.9%' OR CDNATUREZARECEITA LIKE '2.5.3%' OR" & _
                    " CDNATUREZARECEITA LIKE '2.5.4%' OR CDNATUREZARECEITA LIKE '2.5.5%' OR CDNATUREZARECEITA LIKE '2.5.6%' OR" & _
                    " CDNATUREZARECEITA LIKE '2.5.7%' OR CDNATUREZARECEITA LIKE '2.5.8%' OR CDNATUREZARECEITA LIKE '2.5.9%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Get
            ' Intra mirror: 7.9 plus 8.5.3 to 8.5.9, leaving 8.5.2 to the Intra capital-social
            ' filter.
            Return " (CDNATUREZARECEITA LIKE '7.9%' OR CDNATUREZARECEITA LIKE '8.5.3%' OR" & _
                  " CDNATUREZARECEITA LIKE '8.5.4%' OR CDNATUREZARECEITA LIKE '8.5.5%' OR CDNATUREZARECEITA LIKE '8.5.6%' OR" & _
                  " CDNATUREZARECEITA LIKE '8.5.7%' OR CDNATUREZARECEITA LIKE '8.5.8%' OR CDNATUREZARECEITA LIKE '8.5.9%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2.1%' OR CDNATUREZARECEITA LIKE '1.7.6.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        Get
            ' Intra mirror under 7.7.
            Return " (CDNATUREZARECEITA LIKE '7.7.2.1%' OR CDNATUREZARECEITA LIKE '7.7.6.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2.2%' OR CDNATUREZARECEITA LIKE '1.7.6.2%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        Get
            ' Intra mirror of the state pair.
            Return " (CDNATUREZARECEITA LIKE '7.7.2.2%' OR CDNATUREZARECEITA LIKE '7.7.6.2%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2.3%' OR CDNATUREZARECEITA LIKE '1.7.6.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        Get
            ' Intra mirror of the municipal pair.
            Return " (CDNATUREZARECEITA LIKE '7.7.2.3%' OR CDNATUREZARECEITA LIKE '7.7.6.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2.4%' OR CDNATUREZARECEITA LIKE '1.7.3%' OR" & _
                        " CDNATUREZARECEITA LIKE '1.7.4%' OR CDNATUREZARECEITA LIKE '1.7.5%' OR" & _
                        " CDNATUREZARECEITA LIKE '1.7.6.4%' OR CDNATUREZARECEITA LIKE '1.7.6.5%' OR" & _
                        " CDNATUREZARECEITA LIKE '1.7.7%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Get
            ' Same leftover set for the 7.7 Intra codes.
            Return " (CDNATUREZARECEITA LIKE '7.7.2.4%' OR CDNATUREZARECEITA LIKE '7.7.3%' OR" & _
            " CDNATUREZARECEITA LIKE '7.7.4%' OR CDNATUREZARECEITA LIKE '7.7.5%' OR" & _
            " CDNATUREZARECEITA LIKE '7.7.6.4%' OR CDNATUREZARECEITA LIKE '7.7.6.5%' OR" & _
            " CDNATUREZARECEITA LIKE '7.7.7%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        Get
            ' Prefix 2.2, identical in match set to the aliased ObterSQLFiltroAlienacaoBens.
            Return " (CDNATUREZARECEITA LIKE '2.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        Get
            ' Prefix 8.2.
            Return " (CDNATUREZARECEITA LIKE '8.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        Get
            ' Prefix 2.3.
            Return " (CDNATUREZARECEITA LIKE '2.3%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        Get
            ' Prefix 8.3.
            Return " (CDNATUREZARECEITA LIKE '8.3%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        Get
            ' Prefix 2.1. It contains both the refinancing and the credit-operation filters that
            ' use the alias.
            Return " (CDNATUREZARECEITA LIKE '2.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Get
            ' Prefix 8.1.
            Return " (CDNATUREZARECEITA LIKE '8.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        Get
            ' The 2.5.2 branch left out of the DerOrig Anexo18 list.
            Return " (CDNATUREZARECEITA LIKE '2.5.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        Get
            ' The 8.5.2 branch left out of the Intra DerOrig list.
            Return " (CDNATUREZARECEITA LIKE '8.5.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        Get
            ' Prefix 2.4. The second terms of the IntraGoverno filters (2.4.2 and 2.4.7) fall
            ' inside it.
            Return " (CDNATUREZARECEITA LIKE '2.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Get
            ' Prefix 8.4.
            Return " (CDNATUREZARECEITA LIKE '8.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
        Get
            ' Branch 2.1.1.1.01, which is not part of ObterSQLFiltroRefinanciamentoDividaPublica.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.1.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
        Get
            ' Also the second alternative of ObterSQLFiltroRefinanciamentoDividaPublica.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.2.01%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
        Get
            ' Also the first alternative of ObterSQLFiltroRefinanciamentoDividaContratual.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.4.06%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
        Get
            ' Also the second alternative of ObterSQLFiltroRefinanciamentoDividaContratual.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.3.07%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImobiliaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
        Get
            ' Prefix 1.3.1, inside the 1.3 patrimonial filters and disjoint from every 1.3.2
            ' filter.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.1%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
        Get
            ' Intra mirror of 1.3.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3.1%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra() As String
        Get
            ' The trailing dot after 7.1.1 mirrors the 1.1.1. filter, so the bare code 7.1.1 does
            ' not match.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.1.1.%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria() As String
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra() As String
        Get
            ' Intra mirror of 1.3.2.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3.2%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonial() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
        Get
            ' All of 1.3. It joins both halves of the Anexo18 patrimonial and RemDisp partition.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
        Get
            ' All of 7.3.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3%')"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
        Get
            ' 1 = 2 is false for every row. ANDed into a query, it returns nothing; ORed with
            ' other conditions, it changes nothing. The next five properties return the same text.
            Return " ( 1 = 2 )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS
        Get
            ' Always-false predicate, as above.
            Return " ( 1 = 2 )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN
        Get
            ' Always-false predicate.
            Return " ( 1 = 2 )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        Get
            ' Always-false predicate.
            Return " ( 1 = 2 )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        Get
            ' Always-false predicate.
            Return " ( 1 = 2 )"
        End Get
    End Property
    Private ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        Get
            ' Always-false predicate; unlike the five above, this member is Private.
            Return " ( 1 = 2 )"
        End Get
    End Property

End Class
