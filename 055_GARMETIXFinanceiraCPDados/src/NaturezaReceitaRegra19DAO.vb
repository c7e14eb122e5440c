' Builds SQL condition fragments that pick revenue-nature rows by the dotted code in column
' CDNATUREZARECEITA. Each fragment is a read-only property of INaturezaReceitaRegraDAO, returned
' as text for a caller to splice into a WHERE clause. Inicializar has to run first, because each
' Get reads the stored column prefix, and two refinancing Gets also read the stored exercise, at
' the moment they are called. Codes are matched in one of two ways: by a LIKE prefix ending in %,
' or by cutting the first 14 characters and comparing them with an IN list of full codes. Most
' members are Private implementations, so callers reach them only through an interface reference.
Imports VBLibrary

Public Class NaturezaReceitaRegra19DAO
    Implements INaturezaReceitaRegraDAO

    ''' <summary>
    ''' Text pasted directly in front of CDNATUREZARECEITA in the generated SQL, including its
    ''' trailing dot. For example, NR. yields NR.CDNATUREZARECEITA. Until Inicializar assigns it,
    ''' the column reference carries no prefix at all.
    ''' </summary>
    Private glfAliasCampoPPANaturezaReceita As String = ""
    ''' <summary>
    ''' Exercise set by Inicializar. Only the two refinancing filters read it; they add a final 1 to
    ''' their LIKE pattern when it is below 2019. Before Inicializar runs it is 0, which also takes
    ''' that branch.
    ''' </summary>
    Private glfExercicio As Integer

    ''' <summary>
    ''' Has to be called before any filter is read, because every Get builds its text from the two
    ''' fields at call time rather than caching it. Calling it again with another alias changes the
    ''' text of every later read.
    ''' </summary>
    Private Sub Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
        glfExercicio = parExercicio
        ' NR. is the default prefix. The caller's alias replaces it only when it is not empty.
        ' VB's <> on strings treats Nothing as equal to an empty string, so passing Nothing also
        ' keeps NR.
        glfAliasCampoPPANaturezaReceita = "NR."
        ' The alias is concatenated as given, so it must carry its own trailing dot. T. gives
        ' T.CDNATUREZARECEITA, whereas T alone would give TCDNATUREZARECEITA.
        If parAliasCampoPPANaturezaReceita <> "" Then
            glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
        End If
    End Sub

    ''' <summary>
    ''' A single LIKE prefix. Any code that starts with 1.1.1.8.02.3.1 matches, whatever segments
    ''' follow, for example 1.1.1.8.02.3.1.05. The leading and trailing spaces let the text sit next
    ''' to AND, OR or WHERE without the caller adding separators.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' SUBSTRING(...,1,14) keeps exactly one full code, since 1.1.1.8.02.4.1 is 14 characters long.
    ''' A longer row code such as 1.1.1.8.02.4.3.02 is cut to 1.1.1.8.02.4.3 and matches. A code
    ''' shorter than 14 characters can never equal a listed value. The list covers the eight codes
    ''' of branch 1.1.1.8.02.4 ending in 1 through 8.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        Get
            Return " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.4.1', '1.1.1.8.02.4.2', '1.1.1.8.02.4.3', '1.1.1.8.02.4.4', '1.1.1.8.02.4.5', '1.1.1.8.02.4.6', '1.1.1.8.02.4.7','1.1.1.8.02.4.8')) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.01.0.0. Only codes whose last two segments are 0.0 match, so sibling codes
    ''' such as 1.7.2.8.01.1.1 are not selected here.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.0.0%') "
        End Get
    End Property
    ''' <summary>
    ''' Prefix 1.7.2.8.01.3.1. ObterSQLFiltroReceitaCotaParteIPI uses the shorter 1.7.2.8.01.3, so
    ''' it also selects these rows plus any other ending in that branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' The pattern puts a dot before %, so a row must carry at least one more segment after
    ''' 1.7.1.8.01.4.1. Thus 1.7.1.8.01.4.1.01 matches, but the bare 1.7.1.8.01.4.1 does not.
    ''' ObterSQLFiltroReceitaCotaParteFPMPorcento uses the same code without that dot.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1.%') "
        End Get
    End Property

    ''' <summary>
    ''' Two alias-qualified prefixes joined by OR. The outer parentheses keep the OR grouped when a
    ''' caller ANDs this text with other conditions. The first prefix, 1.3.2.1.00.1.1, is the one
    ''' ObterSQLFiltroReceitaOutraReceita uses alone. The second, 1.1.1.8.01.4, takes every code in
    ''' that branch, from 4.1 through the later endings.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.01 with no trailing dot, qualified with the alias.
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniao covers the same branch but appends a dot and
    ''' names the column without the alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01%') "
        End Get
    End Property

    ''' <summary>
    ''' Two alias-qualified prefixes that differ only in the second-to-last segment, 1 and 2, under
    ''' 1.3.2.1.00. A row passes when either prefix matches.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB. Because each
    ''' builds its own literal, editing one pattern leaves the other as it was.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB. It differs from
    ''' ObterSQLFiltroReceitaTransferenciaFUNDEB only in the second-to-last segment, 2 instead of 1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes under 1.1.1.8.01.1 ending in 2, 5 and 6, joined by OR inside one group.
    ''' ObterSQLFiltroReceitaMultaJuroMoraImposto repeats these three at the start of its own longer
    ''' list.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Endings 4, 7 and 8 under 1.1.1.8.01.1. Ending 9 of that branch is selected only by
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU and the broader imposto/dívida lists. Ending 3
    ''' goes to ObterSQLFiltroReceitaReceitaDividaAtivaIPTU.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Single prefix 1.1.1.8.01.1.3. The same prefix appears again among the six terms of
    ''' ObterSQLFiltroReceitaDividaAtivaImposto.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1.8.01.1.1. With the 2/5/6, 3 and 4/7/8 filters just above, the IPTU-named
    ''' filters cover endings 1 through 8 of branch 1.1.1.8.01.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same shape as the IPTU multa filter, but on branch 1.1.1.8.01.4 instead of 1.1.1.8.01.1,
    ''' with the same final digits 2, 5 and 6.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Endings 4, 7 and 8 under 1.1.1.8.01.4. ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
    ''' also includes 1.1.1.8.01.4.9, which none of the ITBI-named filters here select.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1.8.01.4.3. ObterSQLFiltroReceitaDividaAtivaImposto lists it as well.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1.8.01.4.1. ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel uses
    ''' the broader 1.1.1.8.01.4, which also takes the 2 through 9 endings of that branch.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Each pattern ends with a dot before %, so the matching code must have a segment after the
    ''' 14-character code. Thus 1.1.1.8.02.3.2.01 matches and 1.1.1.8.02.3.2 alone does not. The
    ''' IPTU and ITBI counterparts have no such dot and match both forms.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2.%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5.%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6.%') "
        End Get
    End Property

    ''' <summary>
    ''' Endings 4, 7 and 8 of branch 1.1.1.8.02.3, again with the trailing dot that requires a
    ''' further segment. Ending 9 is selected by ObterSQLFiltroReceitaAtualizacaoMonetariaISS
    ''' through an exact 14-character comparison.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4.%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7.%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8.%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1.8.02.3.3 followed by a dot. ObterSQLFiltroReceitaDividaAtivaImposto matches the
    ''' same code without the dot, so a row whose code ends exactly at 1.1.1.8.02.3.3 passes that
    ''' filter but not this one.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3.%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes: 1.1.1.8.02.3.0, 1.1.1.8.02.3.1 and 1.1.1.8.02.4.1. The first keeps every
    ''' code starting with 1.1.1.8.02.3.0, and the third keeps the first code of the branch that
    ''' ObterSQLFiltroISSFundoMunicipalCombateProbreza lists.
    ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional keeps only the middle
    ''' prefix.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.0%' OR  " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same prefix as ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal, so both return
    ''' equivalent conditions for the same alias.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1.2.01.1.1. ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural lists
    ''' this code as an exact value, next to 1.1.1.2.01.0.0 and 1.1.1.2.01.2.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Two prefixes that differ only in the sixth segment after 1.1.1.3.03, values 1 and 4.
    ''' ObterSQLFiltroReceitaIRRF expresses the same pair as one bracket-set pattern.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Six prefixes, all ending in 3. Three are the codes chosen by the IPTU, ITBI and ISS
    ''' ReceitaDividaAtiva filters. The other three are 1.1.1.3.03.1.3, 1.1.1.3.03.4.3 and
    ''' 1.1.1.2.01.1.3.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.3%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.3%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Eighteen prefixes in six groups of three. Each group shares its first twelve characters and
    ''' ends in 2, 5 and 6. The first nine repeat the IPTU, ITBI and ISS multa filters in that
    ''' order. The rest cover branches 1.1.1.3.03.1, 1.1.1.3.03.4 and 1.1.1.2.01.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.6%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.6%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%')"
        End Get
    End Property

    ''' <summary>
    ''' Twenty-four prefixes in six groups of four ending in 4, 7, 8 and 9, over the same six
    ''' branches as ObterSQLFiltroReceitaMultaJuroMoraImposto. Because the 9 endings are included,
    ''' it also selects the rows of the AtualizacaoMonetaria filters for IPTU, ISS and ISQN.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.9%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.9%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.9%')"
        End Get
    End Property

    ''' <summary>
    ''' Exact 14-character comparison against an IN list. IN tests membership, so a code written
    ''' twice in the list still matches once and the result is unchanged. The text is identical to
    ''' ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Nine exact codes, three for each of branches 1.1.1.3.01.1, 1.1.1.3.03.1 and 1.1.1.3.02.1,
    ''' each ending in 2, 5 and 6. The literal is assembled from pieces only for layout; the spaces
    ''' before each quoted code mean nothing to SQL.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
        Get
            Return " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.2', " & " '1.1.1.3.01.1.5', " & " '1.1.1.3.01.1.6', " & " '1.1.1.3.03.1.2', " & " '1.1.1.3.03.1.5', " & " '1.1.1.3.03.1.6', " & " '1.1.1.3.02.1.2', " & " '1.1.1.3.02.1.5', " & " '1.1.1.3.02.1.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Three exact codes ending in 3, one per branch: 1.1.1.3.01.1, 1.1.1.3.02.1 and 1.1.1.3.03.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3', " & " '1.1.1.3.02.1.3', " & " '1.1.1.3.03.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Nine exact codes ending in 4, 7 and 8 over the same three branches as the ISQN multa filter.
    ''' Among the ISQN-named filters, ending 9 of 1.1.1.3.03.1 is selected only by
    ''' ObterSQLFiltroReceitaAtualizacaoMonetariaISQN.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.4', " & " '1.1.1.3.01.1.7', " & " '1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', " & " '1.1.1.3.02.1.7', " & " '1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', " & " '1.1.1.3.03.1.7', " & " '1.1.1.3.03.1.8')) "
        End Get
    End Property

    ''' <summary>
    ''' Three exact codes. Unlike a LIKE prefix, this does not match a code such as 1.1.1.2.01.1.2,
    ''' even though it shares the branch of the listed 1.1.1.2.01.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Six exact codes ending in 2, 5 and 6, three under 1.1.1.2.01.1 and three under 1.1.1.2.01.2.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.1.2', " & "'1.1.1.2.01.1.5', " & "'1.1.1.2.01.1.6', " & "'1.1.1.2.01.2.2', " & "'1.1.1.2.01.2.5', " & "'1.1.1.2.01.2.6')) "
        End Get
    End Property

    ''' <summary>
    ''' OR of LIKE prefixes: endings 4, 7 and 8 under 1.1.1.2.01.2, and every ending from 1 to 8
    ''' under 1.1.1.2.01.1. So it also matches the rows that
    ''' ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv and the 1.1.1.2.01.1 part of the IPTR
    ''' multa filter select.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE  '1.1.1.2.01.2.4%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.7%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.8%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%'  OR " & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Every code under 1.7, with no further restriction. The more specific transfer filters each
    ''' select a subset of these rows.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferencia As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7%') "
        End Get
    End Property

    ''' <summary>
    ''' Exact-code list with three parts in order: the list of
    ''' ObterSQLFiltroReceitaTransferenciaUniao, then the list of
    ''' ObterSQLFiltroReceitaTransferenciaEstado, then codes under 1.7.3 and 1.7.5. Parent codes
    ''' ending in 0.0 are written out because IN matches only whole 14-character values. The two
    ''' string pieces join into one continuous list, since the first ends with a comma.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1', " & "'1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1','1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1','1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1','1.7.3.0.00.0.0','1.7.3.8.01.1.1','1.7.3.8.02.1.1','1.7.3.8.99.1.1','1.7.5.8.01.1.1','1.7.5.8.01.2.1','1.7.5.8.99.1.1') )"
        End Get
    End Property

    ''' <summary>
    ''' Two alias-qualified prefixes, each ending in a dot, so only codes with a further segment
    ''' after 1.1.1.8.02.3 or 1.1.1.8.02.4 match. All of branches 02.3 and 02.4 fall under it, from
    ''' ending 0 through 9.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaISSTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.%' " & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.%' " & " ) "
        End Get
    End Property

    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaTransferenciaFUNDEB. Either can be read for these rows,
    ''' but their literals are kept separately.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.3.2.1.00.1.1. The same prefix is returned by several deposit filters further down:
    ''' RemuneracaoDepositoBancario, RemDepositoBancario, DepositoBancario,
    ''' DepBancEducacaoMenosFundeb, DepBancFundeb and RemDepBancPrincipal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutraReceita As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Single prefix 2.9.9.0.00.1.1. That code is also the last entry in the exact list of
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.9.9.0.00.1.1%') "
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.%' " & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.2.8.%' " & " ) "
        End Get
    End Property

    ''' <summary>
    ''' The bracket sets are SQL Server LIKE character classes, each matching exactly one character
    ''' from the set. So '1.7.[4|5].8.%' admits 1.7.4.8.x and 1.7.5.8.x, and '2.4.[1|4].8.%' admits
    ''' 2.4.1.8.x and 2.4.4.8.x. The three alternatives are ORed inside one group.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.[4|5].8.%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.[1|4].8.%' " & " ) "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.01.2 with no further segment, so every code in that branch matches regardless
    ''' of its last digit.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.2%') "
        End Get
    End Property

    ''' <summary>
    ''' String.Format places the alias into each of the three placeholders. The result ORs prefixes
    ''' 1.7.1.8.01.2, .3 and .4, extending ObterSQLFiltroReceitaCotaParteFPM by two sibling
    ''' branches. With the default alias the first term reads NR.CDNATUREZARECEITA LIKE
    ''' '1.7.1.8.01.2%'.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.8.01.3%' OR {2}CDNATUREZARECEITA LIKE '1.7.1.8.01.4%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.01.1, any ending.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.1%') "
        End Get
    End Property
    ''' <summary>
    ''' Prefix 1.7.1.8.06.1. Its 1.7.1.8.06.1.1 code also appears in the exact list of
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.06.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.01.3. It includes the 1.7.2.8.01.3.1 rows that
    ''' ObterSQLFiltroReceitaCotaParteIPISobreExportacao selects on its own.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.01.5, one of the branches ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
    ''' also covers.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.5%') "
        End Get
    End Property
    ''' <summary>
    ''' Prefix 1.7.2.8.01.2, a sibling of the 1.7.2.8.01.1 branch in
    ''' ObterSQLFiltroReceitaCotaParteICMS.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Identical text to ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza. Each
    ''' holds its own copy of the list, so a code added to one does not reach the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
        End Get
    End Property


    ''' <summary>
    ''' Exact codes under 1.7.1 only. It repeats the first part of the list in
    ''' ObterSQLFiltroReceitaTransferenciaIntergovernamental, so a code added to one list is not
    ''' picked up by the other.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1','1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1','1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Exact codes under 1.7.2 only, the same entries that follow the 1.7.1 part in
    ''' ObterSQLFiltroReceitaTransferenciaIntergovernamental.
    ''' ObterSQLFiltroReceitaParticipacaoReceitaEstado uses the first six of them.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Exact codes mostly under 2.9. It also lists 2.2.1.2.04.1.3, the one code that
    ''' ObterSQLFiltroAlienacaoBens removes from its 2.2 prefix.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.9.0.0.00.0.0','2.9.1.0.00.1.0','2.9.1.0.00.1.1','2.9.2.0.00.0.0','2.9.2.0.00.1.1','2.9.2.0.00.2.1','2.9.3.0.00.1.1','2.2.1.2.04.1.3','2.9.4.0.00.1.1','2.9.9.8.01.1.1','2.9.9.0.00.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Every code under 1.9, alias-qualified.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "
        End Get
    End Property


    ''' <summary>
    ''' Two conditions ORed inside one outer group: an exact-code list, and a LIKE on prefix 1.9. A
    ''' row passing either is selected. The list is built from triples sharing twelve characters and
    ''' ending in 2, 5, 6 or 4, 7, 8, followed by single codes ending in 3 and a final
    ''' 1.6.3.0.02.2.1. The last two parentheses close the LIKE term and then the outer group.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', " & "'1.1.1.1.01.1.5', " & "'1.1.1.1.01.1.6', " & " '1.1.1.3.01.1.2', " & "'1.1.1.3.01.1.5', " & "'1.1.1.3.01.1.6', " & " '1.1.1.3.02.1.2', " & "'1.1.1.3.02.1.5', " & "'1.1.1.3.02.1.6', " & " '1.1.1.3.03.1.2', " & "'1.1.1.3.03.1.5', " & "'1.1.1.3.03.1.6', " & " '1.1.1.4.01.5.2', " & "'1.1.1.4.01.5.5', " & "'1.1.1.4.01.5.6', " & " '1.1.1.5.01.2.2', " & "'1.1.1.5.01.2.5', " & "'1.1.1.5.01.2.6', " & " '1.1.1.1.02.1.2', " & "'1.1.1.1.02.1.5', " & "'1.1.1.1.02.1.6', " & " '1.1.1.2.01.1.2', " & "'1.1.1.2.01.1.5', " & "'1.1.1.2.01.1.6', " & " '1.1.1.2.01.2.2', " & "'1.1.1.2.01.2.5', " & "'1.1.1.2.01.2.6', " & " '1.1.1.8.01.3.2', " & "'1.1.1.8.01.3.5', " & "'1.1.1.8.01.3.6', " & " '1.1.2.1.02.1.2', " & "'1.1.2.1.02.1.5', " & "'1.1.2.1.02.1.6', " & " '1.1.2.1.02.2.2', " & "'1.1.2.1.02.2.5', " & "'1.1.2.1.02.2.6', " & " '1.1.2.1.01.1.2', " & "'1.1.2.1.01.1.5', " & "'1.1.2.1.01.1.6', " & " '1.1.1.8.01.1.2', " & "'1.1.1.8.01.1.5', " & "'1.1.1.8.01.1.6', " & " '1.1.1.8.01.4.2', " & "'1.1.1.8.01.4.5', " & "'1.1.1.8.01.4.6', " & " '1.1.1.8.02.3.2', " & "'1.1.1.8.02.3.5', " & "'1.1.1.8.02.3.6', " & " '1.1.1.8.01.2.2', " & "'1.1.1.8.01.2.5', " & "'1.1.1.8.01.2.6', " & " '1.1.1.8.02.1.2', " & "'1.1.1.8.02.1.5', " & "'1.1.1.8.02.1.6', " & " '1.1.3.0.00.1.2', " & "'1.1.3.0.00.1.5', " & "'1.1.3.0.00.1.6', " & " '1.2.1.0.01.1.2', " & "'1.2.1.0.01.1.5', " & "'1.2.1.0.01.1.6', " & " '1.2.1.0.12.1.2', " & "'1.2.1.0.12.1.5', " & "'1.2.1.0.12.1.6', " & " '1.2.2.0.08.2.2', " & "'1.2.2.0.08.2.5', " & "'1.2.2.0.08.2.6', " & " '1.2.1.0.18.1.2', " & "'1.2.1.0.18.1.5', " & "'1.2.1.0.18.1.6', " & " '1.2.2.0.09.1.2', " & "'1.2.2.0.09.1.5', " & "'1.2.2.0.09.1.6', " & " '1.2.2.0.10.1.2', " & "'1.2.2.0.10.1.5', " & "'1.2.2.0.10.1.6', " & " '1.2.1.0.04.1.2', " & "'1.2.1.0.04.1.5', " & "'1.2.1.0.04.1.6', " & " '1.2.1.0.04.2.2', " & "'1.2.1.0.04.2.5', " & "'1.2.1.0.04.2.6', " & " '1.2.1.0.03.1.2', " & "'1.2.1.0.03.1.5', " & "'1.2.1.0.03.1.6', " & " '1.2.1.0.09.1.2', " & "'1.2.1.0.09.1.5', " & "'1.2.1.0.09.1.6', " & " '1.2.1.0.02.1.2', " & "'1.2.1.0.02.1.5', " & "'1.2.1.0.02.1.6', " & " '1.2.1.0.07.1.2', " & "'1.2.1.0.07.1.5', " & "'1.2.1.0.07.1.6', " & " '1.2.1.0.07.2.2', " & "'1.2.1.0.07.2.5', " & "'1.2.1.0.07.2.6', " & " '1.2.1.0.07.3.2', " & "'1.2.1.0.07.3.5', " & "'1.2.1.0.07.3.6', " & " '1.2.1.0.07.4.2', " & "'1.2.1.0.07.4.5', " & "'1.2.1.0.07.4.6', " & " '1.2.1.0.07.5.2', " & "'1.2.1.0.07.5.5', " & "'1.2.1.0.07.5.6', " & " '1.2.2.0.06.1.2', " & "'1.2.2.0.06.1.5', " & "'1.2.2.0.06.1.6', " & " '1.2.1.0.10.1.2', " & "'1.2.1.0.10.1.5', " & "'1.2.1.0.10.1.6', " & " '1.2.1.0.08.1.2', " & "'1.2.1.0.08.1.5', " & "'1.2.1.0.08.1.6', " & " '1.2.2.0.03.1.2', " & "'1.2.2.0.03.1.5', " & "'1.2.2.0.03.1.6', " & " '1.2.2.0.05.1.2', " & "'1.2.2.0.05.1.5', " & "'1.2.2.0.05.1.6', " & " '1.2.1.0.11.1.2', " & "'1.2.1.0.11.1.5', " & "'1.2.1.0.11.1.6', " & " '1.2.1.0.11.2.2', " & "'1.2.1.0.11.2.5', " & "'1.2.1.0.11.2.6', " & " '1.1.1.1.01.1.4', " & "'1.1.1.1.01.1.7', " & "'1.1.1.1.01.1.8', " & " '1.1.1.3.01.1.4', " & "'1.1.1.3.01.1.7', " & "'1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', " & "'1.1.1.3.02.1.7', " & "'1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', " & "'1.1.1.3.03.1.7', " & "'1.1.1.3.03.1.8', " & " '1.1.1.4.01.5.4', " & "'1.1.1.4.01.5.7', " & "'1.1.1.4.01.5.8', " & " '1.1.1.5.01.2.4', " & "'1.1.1.5.01.2.7', " & "'1.1.1.5.01.2.8', " & " '1.1.1.1.02.1.4', " & "'1.1.1.1.02.1.7', " & "'1.1.1.1.02.1.8', " & " '1.1.1.2.01.1.4', " & "'1.1.1.2.01.1.7', " & "'1.1.1.2.01.1.8', " & " '1.1.1.2.01.2.4', " & "'1.1.1.2.01.2.7', " & "'1.1.1.2.01.2.8', " & " '1.1.2.1.02.1.4', " & "'1.1.2.1.02.1.7', " & "'1.1.2.1.02.1.8', " & " '1.1.2.1.02.2.4', " & "'1.1.2.1.02.2.7', " & "'1.1.2.1.02.2.8', " & " '1.1.2.1.01.1.4', " & "'1.1.2.1.01.1.7', " & "'1.1.2.1.01.1.8', " & " '1.1.1.8.01.1.4', " & "'1.1.1.8.01.1.7', " & "'1.1.1.8.01.1.8', " & " '1.1.1.8.01.4.4', " & "'1.1.1.8.01.4.7', " & "'1.1.1.8.01.4.8', " & " '1.1.1.8.02.3.4', " & "'1.1.1.8.02.3.7', " & "'1.1.1.8.02.3.8', " & " '1.1.1.8.01.2.4', " & "'1.1.1.8.01.2.7', " & "'1.1.1.8.01.2.8', " & " '1.1.1.8.02.1.4', " & "'1.1.1.8.02.1.7', " & "'1.1.1.8.02.1.8', " & " '1.1.2.2.01.1.4', " & "'1.1.2.2.01.1.7', " & "'1.1.2.2.01.1.8', " & " '1.1.1.8.01.3.4', " & "'1.1.1.8.01.3.7', " & "'1.1.1.8.01.3.8', " & " '1.1.3.0.00.1.4', " & "'1.1.3.0.00.1.7', " & "'1.1.3.0.00.1.8', " & " '1.2.1.0.01.1.4', " & "'1.2.1.0.01.1.7', " & "'1.2.1.0.01.1.8', " & " '1.2.1.0.12.1.4', " & "'1.2.1.0.12.1.7', " & "'1.2.1.0.12.1.8', " & " '1.2.1.0.18.1.4', " & "'1.2.1.0.18.1.7', " & "'1.2.1.0.18.1.8', " & " '1.2.1.0.03.1.4', " & "'1.2.1.0.03.1.7', " & "'1.2.1.0.03.1.8', " & " '1.2.1.0.09.1.4', " & "'1.2.1.0.09.1.7', " & "'1.2.1.0.09.1.8', " & " '1.2.1.0.02.1.4', " & "'1.2.1.0.02.1.7', " & "'1.2.1.0.02.1.8', " & " '1.2.1.0.07.1.4', " & "'1.2.1.0.07.1.7', " & "'1.2.1.0.07.1.8', " & " '1.2.1.0.07.2.4', " & "'1.2.1.0.07.2.7', " & "'1.2.1.0.07.2.8', " & " '1.2.1.0.07.3.4', " & "'1.2.1.0.07.3.7', " & "'1.2.1.0.07.3.8', " & " '1.2.1.0.07.4.4', " & "'1.2.1.0.07.4.7', " & "'1.2.1.0.07.4.8', " & " '1.2.1.0.07.5.4', " & "'1.2.1.0.07.5.7', " & "'1.2.1.0.07.5.8', " & " '1.2.1.0.11.1.4', " & "'1.2.1.0.11.1.7', " & "'1.2.1.0.11.1.8', " & " '1.2.1.0.11.2.4', " & "'1.2.1.0.11.2.7', " & "'1.2.1.0.11.2.8', " & " '1.2.2.0.05.1.4', " & "'1.2.2.0.05.1.7', " & "'1.2.2.0.05.1.8', " & " '1.2.2.0.08.2.4', " & "'1.2.2.0.08.2.7', " & "'1.2.2.0.08.2.8', " & " '1.2.2.0.09.1.4', " & "'1.2.2.0.09.1.7', " & "'1.2.2.0.09.1.8', " & " '1.2.2.0.10.1.4', " & "'1.2.2.0.10.1.7', " & "'1.2.2.0.10.1.8', " & " '1.3.4.4.02.1.4', " & "'1.3.4.4.02.1.7', " & "'1.3.4.4.02.1.8', " & " '1.3.4.4.01.1.4', " & "'1.3.4.4.01.1.7', " & "'1.3.4.4.01.1.8', " & " '1.6.1.0.03.1.4', " & "'1.6.1.0.03.1.7', " & "'1.6.1.0.03.1.8', " & " '1.3.4.5.01.1.4', " & "'1.3.4.5.01.1.7', " & "'1.3.4.5.01.1.8', " & " '1.3.3.3.00.1.4', " & "'1.3.3.3.00.1.7', " & "'1.3.3.3.00.1.8', " & " '1.3.3.3.00.3.4', " & "'1.3.3.3.00.3.7', " & "'1.3.3.3.00.3.8', " & " '1.3.3.3.00.4.4', " & "'1.3.3.3.00.4.7', " & "'1.3.3.3.00.4.8', " & " '1.3.3.3.00.6.4', " & "'1.3.3.3.00.6.7', " & "'1.3.3.3.00.6.8', " & " '1.3.3.3.00.5.4', " & "'1.3.3.3.00.5.7', " & "'1.3.3.3.00.5.8', " & " '1.3.3.3.00.9.4', " & "'1.3.3.3.00.9.7', " & "'1.3.3.3.00.9.8', " & " '1.2.2.0.04.1.4', " & "'1.2.2.0.04.1.7', " & "'1.2.2.0.04.1.8', " & " '1.3.4.5.03.2.4', " & "'1.3.4.5.03.2.7', " & "'1.3.4.5.03.2.8', " & " '1.3.1.0.01.1.2', " & "'1.3.1.0.01.1.5', " & "'1.3.1.0.01.1.6', " & " '1.3.1.0.01.2.2', " & "'1.3.1.0.01.2.5', " & "'1.3.1.0.01.2.6', " & " '1.3.2.2.00.1.2', " & "'1.3.2.2.00.1.5', " & "'1.3.2.2.00.1.6', " & " '1.3.2.3.00.1.2', " & "'1.3.2.3.00.1.5', " & "'1.3.2.3.00.1.6', " & " '1.3.4.4.02.1.2', " & "'1.3.4.4.02.1.5', " & "'1.3.4.4.02.1.6', " & " '1.3.4.4.01.1.2', " & "'1.3.4.4.01.1.5', " & "'1.3.4.4.01.1.6', " & " '1.3.4.6.01.1.2', " & "'1.3.4.6.01.1.5', " & "'1.3.4.6.01.1.6', " & " '1.3.1.0.02.1.2', " & "'1.3.1.0.02.1.5', " & "'1.3.1.0.02.1.6', " & " '1.3.3.3.00.1.2', " & "'1.3.3.3.00.1.5', " & "'1.3.3.3.00.1.6', " & " '1.3.3.3.00.3.2', " & "'1.3.3.3.00.3.5', " & "'1.3.3.3.00.3.6', " & " '1.3.3.3.00.4.2', " & "'1.3.3.3.00.4.5', " & "'1.3.3.3.00.4.6', " & " '1.3.3.3.00.6.2', " & "'1.3.3.3.00.6.5', " & "'1.3.3.3.00.6.6', " & " '1.3.3.3.00.5.2', " & "'1.3.3.3.00.5.5', " & "'1.3.3.3.00.5.6', " & " '1.3.3.3.00.9.2', " & "'1.3.3.3.00.9.5', " & "'1.3.3.3.00.9.6', " & " '1.6.1.0.03.1.2', " & "'1.6.1.0.03.1.5', " & "'1.6.1.0.03.1.6', " & " '1.1.1.3.01.1.3', " & "'1.1.1.3.02.1.3', " & "'1.1.1.3.03.1.3', " & "'1.1.1.4.01.5.3', " & "'1.1.1.5.01.2.3', " & "'1.1.1.2.01.1.3', " & "'1.1.1.2.01.2.3', " & "'1.1.1.1.01.1.3', " & "'1.1.1.1.02.1.3', " & " '1.1.2.2.01.1.3', " & "'1.1.2.1.02.1.3', " & "'1.1.2.1.02.2.3', " & "'1.1.2.1.01.1.3', " & "'1.1.1.8.01.1.3', " & "'1.1.1.8.01.4.3', " & "'1.1.1.8.02.3.3', " & "'1.1.1.8.01.2.3', " & "'1.1.1.8.02.1.3', " & " '1.1.1.8.01.3.3', " & "'1.1.3.0.00.1.3', " & "'1.2.1.0.03.1.3', " & "'1.2.1.0.01.1.3', " & "'1.2.1.0.12.1.3', " & "'1.2.1.0.18.1.3', " & "'1.2.1.0.09.1.3', " & "'1.2.1.0.02.1.3', " & "'1.2.1.0.07.1.3', " & " '1.2.1.0.07.2.3', " & "'1.2.1.0.07.3.3', " & "'1.2.1.0.07.4.3', " & "'1.2.1.0.07.5.3', " & "'1.2.2.0.05.1.3', " & "'1.2.2.0.03.1.3', " & "'1.3.1.0.01.1.3', " & "'1.3.1.0.01.2.3', " & "'1.2.2.0.09.1.3', " & " '1.2.2.0.10.1.3', " & "'1.2.1.0.11.1.3', " & "'1.2.1.0.11.2.3', " & "'1.2.2.0.08.2.3', " & "'1.3.4.4.02.1.3', " & "'1.3.4.4.01.1.3', " & "'1.6.1.0.03.1.3', " & "'1.3.4.5.01.1.3', " & "'1.3.3.3.00.1.3', " & " '1.3.3.3.00.3.3', " & "'1.3.3.3.00.4.3', " & "'1.3.3.3.00.6.3', " & "'1.3.3.3.00.5.3', " & "'1.3.3.3.00.9.3', " & "'1.2.2.0.04.1.3', " & "'1.3.4.5.03.2.3', " & "'1.6.9.0.99.1.3', " & " '1.6.3.0.02.2.1') OR " & "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%'))"
        End Get
    End Property


    ''' <summary>
    ''' The bracket set [1|4] matches one character in that position. So both the 1.1.1.3.03.1.1 and
    ''' 1.1.1.3.03.4.1 prefixes are selected, the same pair that
    ''' ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte writes as two LIKE terms.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIRRF As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.03.[1|4].1%') "
        End Get
    End Property

    ''' <summary>
    ''' Nine prefixes joined by OR: 1.1.1.2.01.2.3, plus endings 1 to 8 of 1.1.1.2.01.1. The eight
    ''' 1.1.1.2.01.1 terms are the same ones that ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
    ''' returns.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    ''' <summary>
    ''' Three alias-qualified prefixes under 1.7.1.8.01: branches 3.1, 4.1 and 8.1. None has a
    ''' trailing dot, so the bare 14-character codes match as well as longer ones.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.3.1%'" & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1%'" & " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.8.1%'" & ") "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes in triples ending in 2, 5 and 6. Unlike
    ''' ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal, it contains no 1.1.1.8.01.1,
    ''' 1.1.1.8.01.4 or 1.1.1.8.02.3 codes; the IPTU, ITBI and ISS multa filters select those. IN
    ''' ignores repeated values, so a code listed twice still counts once.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', " & "'1.1.1.1.01.1.5', " & "'1.1.1.1.01.1.6', " & " '1.1.1.3.01.1.2', " & "'1.1.1.3.01.1.5', " & "'1.1.1.3.01.1.6', " & " '1.1.1.3.02.1.2', " & "'1.1.1.3.02.1.5', " & "'1.1.1.3.02.1.6', " & " '1.1.1.3.03.1.2', " & "'1.1.1.3.03.1.5', " & "'1.1.1.3.03.1.6', " & " '1.1.1.4.01.5.2', " & "'1.1.1.4.01.5.5', " & "'1.1.1.4.01.5.6', " & " '1.1.1.5.01.2.2', " & "'1.1.1.5.01.2.5', " & "'1.1.1.5.01.2.6', " & " '1.1.1.1.02.1.2', " & "'1.1.1.1.02.1.5', " & "'1.1.1.1.02.1.6', " & " '1.1.1.2.01.1.2', " & "'1.1.1.2.01.1.5', " & "'1.1.1.2.01.1.6', " & " '1.1.1.2.01.2.2', " & "'1.1.1.2.01.2.5', " & "'1.1.1.2.01.2.6', " & " '1.1.1.8.01.3.2', " & "'1.1.1.8.01.3.5', " & "'1.1.1.8.01.3.6', " & " '1.1.2.1.02.1.2', " & "'1.1.2.1.02.1.5', " & "'1.1.2.1.02.1.6', " & " '1.1.2.1.02.2.2', " & "'1.1.2.1.02.2.5', " & "'1.1.2.1.02.2.6', " & " '1.1.2.1.01.1.2', " & "'1.1.2.1.01.1.5', " & "'1.1.2.1.01.1.6', " & " '1.1.1.8.01.2.2', " & "'1.1.1.8.01.2.5', " & "'1.1.1.8.01.2.6', " & " '1.1.1.8.02.1.2', " & "'1.1.1.8.02.1.5', " & "'1.1.1.8.02.1.6', " & " '1.1.3.0.00.1.2', " & "'1.1.1.8.02.1.5', " & "'1.1.1.8.02.1.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Triples ending in 4, 7 and 8, over the branches of ObterSQLFiltroReceitaMultaJuroMoraTributo
    ''' plus 1.1.2.2.01.1. The 1.1.1.8.01.1, 1.1.1.8.01.4 and 1.1.1.8.02.3 triples appear only in
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4', " & "'1.1.1.1.01.1.7', " & "'1.1.1.1.01.1.8', " & " '1.1.1.3.01.1.4', " & "'1.1.1.3.01.1.7', " & "'1.1.1.3.01.1.8', " & " '1.1.1.3.02.1.4', " & "'1.1.1.3.02.1.7', " & "'1.1.1.3.02.1.8', " & " '1.1.1.3.03.1.4', " & "'1.1.1.3.03.1.7', " & "'1.1.1.3.03.1.8', " & " '1.1.1.4.01.5.4', " & "'1.1.1.4.01.5.7', " & "'1.1.1.4.01.5.8', " & " '1.1.1.5.01.2.4', " & "'1.1.1.5.01.2.7', " & "'1.1.1.5.01.2.8', " & " '1.1.1.1.02.1.4', " & "'1.1.1.1.02.1.7', " & "'1.1.1.1.02.1.8', " & " '1.1.1.2.01.1.4', " & "'1.1.1.2.01.1.7', " & "'1.1.1.2.01.1.8', " & " '1.1.1.2.01.2.4', " & "'1.1.1.2.01.2.7', " & "'1.1.1.2.01.2.8', " & " '1.1.2.1.02.1.4', " & "'1.1.2.1.02.1.7', " & "'1.1.2.1.02.1.8', " & " '1.1.2.1.02.2.4', " & "'1.1.2.1.02.2.7', " & "'1.1.2.1.02.2.8', " & " '1.1.2.1.01.1.4', " & "'1.1.2.1.01.1.7', " & "'1.1.2.1.01.1.8', " & " '1.1.1.8.01.2.4', " & "'1.1.1.8.01.2.7', " & "'1.1.1.8.01.2.8', " & " '1.1.1.8.02.1.4', " & "'1.1.1.8.02.1.7', " & "'1.1.1.8.02.1.8', " & " '1.1.2.2.01.1.4', " & "'1.1.2.2.01.1.7', " & "'1.1.2.2.01.1.8', " & " '1.1.1.8.01.3.4', " & "'1.1.1.8.01.3.7', " & "'1.1.1.8.01.3.8', " & " '1.1.3.0.00.1.4', " & "'1.1.3.0.00.1.7', " & "'1.1.3.0.00.1.8')) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.01.1.2', " & "'1.2.1.0.01.1.5', " & "'1.2.1.0.01.1.6', " & " '1.2.1.0.12.1.2', " & "'1.2.1.0.12.1.5', " & "'1.2.1.0.12.1.6', " & " '1.2.2.0.08.2.2', " & "'1.2.2.0.08.2.5', " & "'1.2.2.0.08.2.6', " & " '1.2.1.0.18.1.2', " & "'1.2.1.0.18.1.5', " & "'1.2.1.0.18.1.6', " & " '1.2.2.0.09.1.2', " & "'1.2.2.0.09.1.5', " & "'1.2.2.0.09.1.6', " & " '1.2.2.0.10.1.2', " & "'1.2.2.0.10.1.5', " & "'1.2.2.0.10.1.6', " & " '1.2.1.0.04.1.2', " & "'1.2.1.0.04.1.5', " & "'1.2.1.0.04.1.6', " & " '1.2.1.0.04.2.2', " & "'1.2.1.0.04.2.5', " & "'1.2.1.0.04.2.6', " & " '1.2.1.0.03.1.2', " & "'1.2.1.0.03.1.5', " & "'1.2.1.0.03.1.6', " & " '1.2.1.0.09.1.2', " & "'1.2.1.0.09.1.5', " & "'1.2.1.0.09.1.6', " & " '1.2.1.0.02.1.2', " & "'1.2.1.0.02.1.5', " & "'1.2.1.0.02.1.6', " & " '1.2.1.0.07.1.2', " & "'1.2.1.0.07.1.5', " & "'1.2.1.0.07.1.6', " & " '1.2.1.0.07.2.2', " & "'1.2.1.0.07.2.5', " & "'1.2.1.0.07.2.6', " & " '1.2.1.0.07.3.2', " & "'1.2.1.0.07.3.5', " & "'1.2.1.0.07.3.6', " & " '1.2.1.0.07.4.2', " & "'1.2.1.0.07.4.5', " & "'1.2.1.0.07.4.6', " & " '1.2.1.0.07.5.2', " & "'1.2.1.0.07.5.5', " & "'1.2.1.0.07.5.6', " & " '1.9.3.0.04.1.2', " & "'1.9.3.0.04.1.5', " & "'1.9.3.0.04.1.6', " & " '1.2.2.0.06.1.2', " & "'1.2.2.0.06.1.5', " & "'1.2.2.0.06.1.6', " & " '1.2.1.0.10.1.2', " & "'1.2.1.0.10.1.5', " & "'1.2.1.0.10.1.6', " & " '1.2.1.0.08.1.2', " & "'1.2.1.0.08.1.5', " & "'1.2.1.0.08.1.6', " & " '1.2.2.0.03.1.2', " & "'1.2.2.0.03.1.5', " & "'1.2.2.0.03.1.6', " & " '1.2.2.0.05.1.2', " & "'1.2.2.0.05.1.5', " & "'1.2.2.0.05.1.6', " & " '1.2.1.0.11.1.2', " & "'1.2.1.0.11.1.5', " & "'1.2.1.0.11.1.6', " & " '1.2.1.0.11.2.2', " & "'1.2.1.0.11.2.5', " & "'1.2.1.0.11.2.6', " & " '1.9.9.0.03.1.2', " & "'1.9.9.0.03.1.5', " & "'1.9.9.0.03.1.6', " & " '1.2.1.0.01.1.4', " & "'1.2.1.0.01.1.7', " & "'1.2.1.0.01.1.8', " & " '1.2.1.0.12.1.4', " & "'1.2.1.0.12.1.7', " & "'1.2.1.0.12.1.8', " & " '1.2.1.0.18.1.4', " & "'1.2.1.0.18.1.7', " & "'1.2.1.0.18.1.8', " & " '1.2.1.0.03.1.4', " & "'1.2.1.0.03.1.7', " & "'1.2.1.0.03.1.8', " & " '1.2.1.0.09.1.4', " & "'1.2.1.0.09.1.7', " & "'1.2.1.0.09.1.8', " & " '1.2.1.0.02.1.4', " & "'1.2.1.0.02.1.7', " & "'1.2.1.0.02.1.8', " & " '1.2.1.0.07.1.4', " & "'1.2.1.0.07.1.7', " & "'1.2.1.0.07.1.8', " & " '1.2.1.0.07.2.4', " & "'1.2.1.0.07.2.7', " & "'1.2.1.0.07.2.8', " & " '1.2.1.0.07.3.4', " & "'1.2.1.0.07.3.7', " & "'1.2.1.0.07.3.8', " & " '1.2.1.0.07.4.4', " & "'1.2.1.0.07.4.7', " & "'1.2.1.0.07.4.8', " & " '1.2.1.0.07.5.4', " & "'1.2.1.0.07.5.7', " & "'1.2.1.0.07.5.8', " & " '1.9.3.0.04.1.4', " & "'1.9.3.0.04.1.7', " & "'1.9.3.0.04.1.8', " & " '1.2.1.0.11.1.4', " & "'1.2.1.0.11.1.7', " & "'1.2.1.0.11.1.8', " & " '1.2.1.0.11.2.4', " & "'1.2.1.0.11.2.7', " & "'1.2.1.0.11.2.8', " & " '1.2.2.0.05.1.4', " & "'1.2.2.0.05.1.7', " & "'1.2.2.0.05.1.8', " & " '1.2.2.0.08.2.4', " & "'1.2.2.0.08.2.7', " & "'1.2.2.0.08.2.8', " & " '1.2.2.0.09.1.4', " & "'1.2.2.0.09.1.7', " & "'1.2.2.0.09.1.8', " & " '1.2.2.0.10.1.4', " & "'1.2.2.0.10.1.7', " & "'1.2.2.0.10.1.8', " & " '1.9.1.0.01.1.4', " & "'1.9.1.0.01.1.7', " & "'1.9.1.0.01.1.8', " & " '1.3.4.4.02.1.4', " & "'1.3.4.4.02.1.7', " & "'1.3.4.4.02.1.8', " & " '1.3.4.4.01.1.4', " & "'1.3.4.4.01.1.7', " & "'1.3.4.4.01.1.8', " & " '1.6.1.0.03.1.4', " & "'1.6.1.0.03.1.7', " & "'1.6.1.0.03.1.8', " & " '1.3.4.5.01.1.4', " & "'1.3.4.5.01.1.7', " & "'1.3.4.5.01.1.8', " & " '1.9.1.0.02.1.4', " & "'1.9.1.0.02.1.7', " & "'1.9.1.0.02.1.8', " & " '1.3.3.3.00.1.4', " & "'1.3.3.3.00.1.7', " & "'1.3.3.3.00.1.8', " & " '1.3.3.3.00.3.4', " & "'1.3.3.3.00.3.7', " & "'1.3.3.3.00.3.8', " & " '1.3.3.3.00.4.4', " & "'1.3.3.3.00.4.7', " & "'1.3.3.3.00.4.8', " & " '1.3.3.3.00.6.4', " & "'1.3.3.3.00.6.7', " & "'1.3.3.3.00.6.8', " & " '1.3.3.3.00.5.4', " & "'1.3.3.3.00.5.7', " & "'1.3.3.3.00.5.8', " & " '1.3.3.3.00.9.4', " & "'1.3.3.3.00.9.7', " & "'1.3.3.3.00.9.8', " & " '1.2.2.0.04.1.4', " & "'1.2.2.0.04.1.7', " & "'1.2.2.0.04.1.8', " & " '1.9.2.2.10.2.4', " & "'1.9.2.2.10.2.7', " & "'1.9.2.2.10.2.8', " & " '1.3.4.5.03.2.4', " & "'1.3.4.5.03.2.7', " & "'1.3.4.5.03.2.8', " & " '1.9.1.0.05.1.4', " & "'1.9.1.0.05.1.7', " & "'1.9.1.0.05.1.8', " & " '1.1.2.1.01.1.4', " & "'1.1.2.1.01.1.7', " & "'1.1.2.1.01.1.8', " & " '1.9.9.0.03.1.4', " & "'1.9.9.0.03.1.7', " & "'1.9.9.0.03.1.8', " & " '1.9.1.0.10.1.4', " & "'1.9.1.0.10.1.7', " & "'1.9.1.0.10.1.8', " & " '1.9.9.0.99.1.4', " & "'1.9.9.0.99.1.7', " & "'1.9.9.0.99.1.8', " & " '1.3.1.0.01.1.2', " & "'1.3.1.0.01.1.5', " & "'1.3.1.0.01.1.6', " & " '1.3.1.0.01.2.2', " & "'1.3.1.0.01.2.5', " & "'1.3.1.0.01.2.6', " & " '2.2.2.0.00.1.2', " & "'2.2.2.0.00.1.5', " & "'2.2.2.0.00.1.6', " & " '1.3.2.2.00.1.2', " & "'1.3.2.2.00.1.5', " & "'1.3.2.2.00.1.6', " & " '1.3.2.3.00.1.2', " & "'1.3.2.3.00.1.5', " & "'1.3.2.3.00.1.6', " & " '1.9.9.0.05.1.2', " & "'1.9.9.0.05.1.5', " & "'1.9.9.0.05.1.6', " & " '1.9.3.0.02.1.2', " & "'1.9.3.0.02.1.5', " & "'1.9.3.0.02.1.6', " & " '1.3.4.4.02.1.2', " & "'1.3.4.4.02.1.5', " & "'1.3.4.4.02.1.6', " & " '1.3.4.4.01.1.2', " & "'1.3.4.4.01.1.5', " & "'1.3.4.4.01.1.6', " & " '1.3.4.6.01.1.2', " & "'1.3.4.6.01.1.5', " & "'1.3.4.6.01.1.6', " & " '1.3.1.0.02.1.2', " & "'1.3.1.0.02.1.5', " & "'1.3.1.0.02.1.6', " & " '1.9.2.1.02.1.2', " & "'1.9.2.1.02.1.5', " & "'1.9.2.1.02.1.6', " & " '1.9.1.0.10.1.2', " & "'1.9.1.0.10.1.5', " & "'1.9.1.0.10.1.6', " & " '1.9.9.0.99.1.2', " & "'1.9.9.0.99.1.5', " & "'1.9.9.0.99.1.6', " & " '1.9.2.3.04.1.2', " & "'1.9.2.3.04.1.5', " & "'1.9.2.3.04.1.6', " & " '1.9.2.2.09.1.2', " & "'1.9.2.2.09.1.5', " & "'1.9.2.2.09.1.6', " & " '1.3.3.3.00.1.2', " & "'1.3.3.3.00.1.5', " & "'1.3.3.3.00.1.6', " & " '1.3.3.3.00.3.2', " & "'1.3.3.3.00.3.5', " & "'1.3.3.3.00.3.6', " & " '1.3.3.3.00.4.2', " & "'1.3.3.3.00.4.5', " & "'1.3.3.3.00.4.6', " & " '1.3.3.3.00.6.2', " & "'1.3.3.3.00.6.5', " & "'1.3.3.3.00.6.6', " & " '1.3.3.3.00.5.2', " & "'1.3.3.3.00.5.5', " & "'1.3.3.3.00.5.6', " & " '1.3.3.3.00.9.2', " & "'1.3.3.3.00.9.5', " & "'1.3.3.3.00.9.6', " & " '1.9.1.0.02.1.2', " & "'1.9.1.0.02.1.5', " & "'1.9.1.0.02.1.6', " & " '1.9.1.0.01.1.2', " & "'1.9.1.0.01.1.5', " & "'1.9.1.0.01.1.6', " & " '1.6.1.0.03.1.2', " & "'1.6.1.0.03.1.5', " & "'1.6.1.0.03.1.6', " & " '1.9.9.0.99.2.2', " & "'1.9.9.0.99.2.5', " & "'1.9.9.0.99.2.6', " & " '1.9.1.0.01.1.1', '1.9.1.0.02.1.1', '1.9.1.0.03.1.1', '1.9.1.0.04.1.1', " & "'1.9.1.0.09.1.1', '1.9.1.0.08.1.1',  '1.9.1.0.05.1.1', '1.9.1.0.06.0.0', '1.9.1.0.06.1.1', '1.9.1.0.06.2.1', " & "'1.9.1.0.07.1.1', '1.9.1.0.10.1.1', '1.9.1.0.11.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes ending in 3. It leaves out 1.1.1.8.01.1.3, 1.1.1.8.01.4.3 and 1.1.1.8.02.3.3,
    ''' which ObterSQLFiltroReceitaReceitaDividaAtivaTributaria and
    ''' ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal both include.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes ending in 3, under 1.2, 1.3, 1.6 and 1.9. It also lists 1.1.2.1.01.1.3, which
    ''' ObterSQLFiltroReceitaDividaAtivaTributaria lists too, so a row with that code passes both
    ''' filters.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.03.1.3','1.2.1.0.01.1.3','1.2.1.0.12.1.3','1.2.1.0.18.1.3','1.2.1.0.09.1.3','1.2.1.0.02.1.3','1.2.1.0.07.1.3','1.2.1.0.07.2.3','1.2.1.0.07.3.3', " & "'1.2.1.0.07.4.3','1.2.1.0.07.5.3','1.9.3.0.04.1.3','1.9.1.0.01.1.3','1.2.2.0.05.1.3','1.2.2.0.03.1.3','1.3.1.0.01.1.3','1.3.1.0.01.2.3','1.2.2.0.09.1.3','1.2.2.0.10.1.3','1.2.1.0.11.1.3','1.2.1.0.11.2.3','1.2.2.0.08.2.3','1.3.4.4.02.1.3','1.3.4.4.01.1.3','1.6.1.0.03.1.3','1.3.4.5.01.1.3','1.9.1.0.02.1.3','1.3.3.3.00.1.3','1.3.3.3.00.3.3','1.3.3.3.00.4.3','1.3.3.3.00.6.3','1.3.3.3.00.5.3','1.3.3.3.00.9.3','1.2.2.0.04.1.3','1.9.2.2.10.2.3','1.3.4.5.03.2.3','1.9.1.0.05.1.3','1.1.2.1.01.1.3','1.9.9.0.03.1.3','1.9.1.0.09.1.3','1.9.9.0.99.1.3','1.9.2.3.99.1.3','1.9.2.3.01.1.3','1.9.1.0.10.1.3','1.6.9.0.99.1.3','1.9.1.0.08.1.3' ))  "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.05.1.1. It and the PDDE, PNAE, PNATE and FNDE filters below differ only in
    ''' the sixth segment: 1, 2, 3, 4 and 9.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.05.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.05.2.1. Building the column and LIKE from two literals leaves a double space
    ''' before LIKE, which SQL ignores.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.1.8.05.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.05.3.1, alias-qualified.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.1.8.05.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.05.4.1, alias-qualified.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.1.8.05.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.05.9.1, alias-qualified. Every 1.7.1.8.05 code matched by this family also
    ''' appears in the exact list of ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.1.8.05.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.3.2.1.00.1.1, alias-qualified, the same code ObterSQLFiltroReceitaOutraReceita
    ''' selects.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.10.2.1. ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS selects the
    ''' neighbouring 1.7.2.8.10.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.2.8.10.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.3.8.10.2.1. ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS selects the
    ''' neighbouring 1.7.3.8.10.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.7.3.8.10.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Written without the alias, so Inicializar does not change this text, and the column resolves
    ''' through the enclosing query's own scope. Prefix 1.7.1.8.02.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.2.1, unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.3.1, unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.4.1, unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.5.1, unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.5.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.6.1, unqualified column. These 1.7.1.8.02 filters differ only in the sixth
    ''' segment, 1 to 6, with 9 handled by ObterSQLFiltroReceitaOutrasTransferenciaFinanceira.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.6.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.02.9.1, unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.02.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.02.0.0, so only codes whose segments after 1.7.2.8.02 begin with 0.0 match,
    ''' not 1.7.2.8.02.1.1 and its siblings.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.2.8.02.0.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Same prefix as ObterSQLFiltroReceitaRemuneracaoDepositoBancario, but with the column left
    ''' unqualified.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.03.1.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.03.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.10.1.1. The exact list of ObterSQLFiltroReceitaTransferenciaUniao has no
    ''' 1.7.1.8.10 entries, so rows matched here do not pass that filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.1.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.2.8.10.1.1, the sibling of ObterSQLFiltroReceitaTransferenciaConvenioEstado.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.2.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.3.8.10.1.1, the sibling of ObterSQLFiltroReceitaTransferenciaConvenioMunicipio.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.3.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.3.8.02.1.1. That code is also in the exact list of
    ''' ObterSQLFiltroReceitaTransferenciaIntergovernamental.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.7.3.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.6.3.0.01.1.0. It ends in 0, while most prefixes here end in 1, so codes continuing
    ''' 1.6.3.0.01.1.1 are not matched.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaServicoSaude As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.6.3.0.01.1.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.3.2.1.00.1.1 on the unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        Get
            Return " (CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Returns the same condition as ObterSQLFiltroReceitaDepBancFundeb and
    ''' ObterSQLFiltroReceitaDepositoBancario. The extra spaces inside the parentheses make no
    ''' difference to SQL.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        Get
            Return " ( CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
        Get
            Return " ( CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.01.1.1, unqualified. It lies inside the branch that
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas selects.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        Get
            Return " ( CDNATUREZARECEITA " & " LIKE '1.7.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.3.2.1.00.1.1 again, unqualified, with no trailing space after the closing
    ''' parenthesis.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
        Get
            Return " ( CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1.1%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6','1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6','1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6','1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6','1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6','1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6','1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6','1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6','1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6','1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6','1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6','1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6','1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6','1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6','1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6','1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6','1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6','1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6','1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6','1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6','1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6','1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6','1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6','1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6','1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6','1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6','1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6','1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6','1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6','1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6','1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6','1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6','1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6','1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6','1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6','1.9.3.0.04.1.2', '1.9.3.0.04.1.5', '1.9.3.0.04.1.6','1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6','1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6','1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6','1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6','1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6','1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6','1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6','1.9.9.0.03.1.2', '1.9.9.0.03.1.5', '1.9.9.0.03.1.6','1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8','1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8','1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8','1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8','1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8','1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8','1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8','1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8','1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8','1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8','1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8','1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8','1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8','1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8','1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8','1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8','1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8','1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8','1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8','1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8','1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8','1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8','1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8','1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8','1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8','1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8','1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8','1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8','1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8','1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8','1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8','1.9.3.0.04.1.4', '1.9.3.0.04.1.7', '1.9.3.0.04.1.8','1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8','1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8','1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8','1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8','1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8','1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8','1.9.1.0.01.1.4', '1.9.1.0.01.1.7', '1.9.1.0.01.1.8','1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8','1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8','1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8','1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8','1.9.1.0.02.1.4', '1.9.1.0.02.1.7', '1.9.1.0.02.1.8','1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8','1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8','1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8','1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8','1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8','1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8','1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8','1.9.2.2.10.2.4', '1.9.2.2.10.2.7', '1.9.2.2.10.2.8','1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8','1.9.1.0.05.1.4', '1.9.1.0.05.1.7', '1.9.1.0.05.1.8','1.9.9.0.03.1.4', '1.9.9.0.03.1.7', '1.9.9.0.03.1.8','1.9.1.0.10.1.4', '1.9.1.0.10.1.7', '1.9.1.0.10.1.8','1.9.9.0.99.1.4', '1.9.9.0.99.1.7', '1.9.9.0.99.1.8','1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6','1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6','2.2.2.0.00.1.2', '2.2.2.0.00.1.5', '2.2.2.0.00.1.6','1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6','1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6','1.9.9.0.05.1.2', '1.9.9.0.05.1.5', '1.9.9.0.05.1.6','1.9.3.0.02.1.2', '1.9.3.0.02.1.5', '1.9.3.0.02.1.6','1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6','1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6','1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6','1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6','1.9.2.1.02.1.2', '1.9.2.1.02.1.5', '1.9.2.1.02.1.6','1.9.1.0.10.1.2', '1.9.1.0.10.1.5', '1.9.1.0.10.1.6','1.9.9.0.99.1.2', '1.9.9.0.99.1.5', '1.9.9.0.99.1.6','1.9.2.3.04.1.2', '1.9.2.3.04.1.5', '1.9.2.3.04.1.6','1.9.2.2.09.1.2', '1.9.2.2.09.1.5', '1.9.2.2.09.1.6','1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6','1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6','1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6','1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6','1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6','1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6','1.9.1.0.02.1.2', '1.9.1.0.02.1.5', '1.9.1.0.02.1.6','1.9.1.0.01.1.2', '1.9.1.0.01.1.5', '1.9.1.0.01.1.6','1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6','1.9.9.0.99.2.2', '1.9.9.0.99.2.5', '1.9.9.0.99.2.6','1.9.1.0.01.1.1','1.9.1.0.02.1.1','1.9.1.0.03.1.1','1.9.1.0.04.1.1','1.9.1.0.09.1.1','1.9.1.0.08.1.1','1.9.1.0.05.1.1','1.9.1.0.06.0.0','1.9.1.0.06.1.1', '1.9.1.0.06.2.1', '1.9.1.0.07.1.1','1.9.1.0.10.1.1','1.9.1.0.11.1.1'))  "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes ending in 3: the list of ObterSQLFiltroReceitaDividaAtivaTributaria plus
    ''' 1.1.1.8.01.1.3, 1.1.1.8.01.4.3 and 1.1.1.8.02.3.3. The trailing spaces after the closing
    ''' parenthesis do not matter in SQL.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))                  "
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.1 followed by a dot, so only codes with at least one more segment match. The
    ''' double space before LIKE is harmless.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.1.%')"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.1.2 with no trailing dot, alias-qualified.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.2, alias-qualified. ObterSQLFiltroReceitaContribuicaoAnexo18 selects the same range
    ''' on the unqualified column.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.7.1.8.01 with a trailing dot and no alias.
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas is the alias-qualified form without the
    ''' dot.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        Get
            Return " ( CDNATUREZARECEITA " & " LIKE '1.7.1.8.01.%')"
        End Get
    End Property

    ''' <summary>
    ''' The first six exact codes of ObterSQLFiltroReceitaTransferenciaEstado: the 1.7.2.8.01 parent
    ''' and its 1.1 through 5.1 children.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Triples ending in 2, 5, 6 over the branches of ObterSQLFiltroReceitaMultaJuroMoraTributo,
    ''' plus 1.1.1.8.01.1, 1.1.1.8.01.4 and 1.1.1.8.02.3. The literal is split into several
    ''' concatenated pieces, and a comma always sits at each joint, so the joined list stays valid.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6','1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6','1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6','1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6','1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6','1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6','1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6','1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6','1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6','1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6','1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6','1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6','1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6','1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6','1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6', " & "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6'," & "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6'," & "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5','1.1.3.0.00.1.6'))"
        End Get
    End Property

    ''' <summary>
    ''' Triples ending in 4, 7, 8 over the branches of
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo, plus the 1.1.1.8.01.1, 1.1.1.8.01.4
    ''' and 1.1.1.8.02.3 triples. The pieces are joined the same way as in the 2/5/6 variant above.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8','1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8','1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8','1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8','1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8','1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8','1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8','1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8','1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8','1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8','1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8','1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8','1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8','1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8'," & "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8','1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8','1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8','1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8'))"
        End Get
    End Property

    ''' <summary>
    ''' Same set of codes as ObterSQLFiltroReceitaReceitaDividaAtivaTributaria; only the spacing
    ''' inside the list differs.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3', '1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3', '1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))"
        End Get
    End Property

    ''' <summary>
    ''' Exact list of codes under 1.1, including parent codes padded with zeros, plus 1.6.1.0.01.1.1
    ''' and 1.3.3.2.01.2.1. Each listed code ends in 0 or 1, so the 2 to 9 endings of the same
    ''' branches are not selected.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.0.0.00.0.0','1.1.1.0.00.0.0','1.1.1.1.00.0.0','1.1.1.1.01.1.0','1.1.1.1.01.1.1','1.1.1.1.02.1.0','1.1.1.1.02.1.1'," & "'1.1.1.2.00.0.0','1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1','1.1.1.8.01.1.1','1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.02.1.1'," & "'1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.8.01.2.0','1.1.1.8.01.3.0','1.1.1.8.01.4.1','1.1.1.4.00.0.0'," & "'1.1.1.4.01.0.0','1.1.1.4.01.1.1','1.1.1.4.01.2.1','1.1.1.4.01.3.1','1.1.1.4.01.4.1','1.1.1.4.01.5.1','1.1.1.8.02.1.0','1.1.1.8.02.2.0'," & "'1.1.1.5.00.0.0','1.1.1.5.01.1.0','1.1.1.5.01.1.1','1.1.1.5.01.2.1','1.1.1.8.02.3.0','1.1.1.8.02.3.1','1.1.1.8.02.4.1','1.1.2.0.00.0.0'," & "'1.1.2.1.00.0.0','1.1.2.1.01.1.1','1.1.2.1.02.0.0','1.1.2.1.02.1.1','1.1.2.1.02.2.1','1.1.2.1.03.1.1','1.1.2.1.04.1.1','1.1.2.2.00.0.0'," & "'1.1.2.2.01.1.1','1.1.2.2.02.1.1','1.6.1.0.01.1.1','1.1.2.1.05.1.1','1.1.3.0.00.1.1','1.1.3.8.01.1.1','1.1.3.8.02.1.1','1.1.3.8.03.1.1'," & "'1.1.3.8.04.1.1','1.1.3.8.99.1.1','1.3.3.2.01.2.1'))"
        End Get
    End Property

    ''' <summary>
    ''' The list of ObterSQLFiltroReceitaTributaria with each leading 1 replaced by 7, including
    ''' 7.6.1.0.01.1.1 and 7.3.3.2.01.2.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaTributariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.0.0.00.0.0','7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0'," & "'7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1'," & "'7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0'," & "'7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0'," & "'7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1','7.1.2.0.00.0.0','7.1.2.1.00.0.0'," & "'7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1'," & "'7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1'," & "'7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        Get
            ' msSQL is declared as AutoStringBuilder, yet it is assigned concatenated strings and
            ' returned as the property's String. The assignments and the Return rely on
            ' conversions that AutoStringBuilder defines to and from String.
            Dim msSQL As New AutoStringBuilder
            msSQL = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[1|2].1.00.2."
            ' Worked trace with alias NR. and exercise 2018 gives  (NR.CDNATUREZARECEITA LIKE
            ' '2.1.[1|2].1.00.2.1%' ). With 2019 or later the 1 is left out, giving
            ' '2.1.[1|2].1.00.2.%', which matches any code that continues past 2.1.x.1.00.2. In
            ' both cases [1|2] lets the third character group be 1 or 2.
            If glfExercicio < 2019 Then
                msSQL = msSQL & "1"
            End If
            msSQL = msSQL & "%' )"
            Return msSQL
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        Get
            Dim strSQLFiltro As String
            ' Uses neither the alias nor the exercise. It calls the database function
            ' funRetornaNivel on the column twice, and keeps rows where the call with argument 1
            ' returns 2 and the call with argument 7 returns one of 2, 4, 5, 6, 7, 8 or 9. The
            ' text has no leading space.
            strSQLFiltro = "(.dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 And .dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"
            Return strSQLFiltro
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        Get
            Dim msSQL As New AutoStringBuilder
            ' Same exercise switch as ObterSQLFiltroRefinanciamentoDividaPublica. For 2018 it
            ' gives '2.1.[2|1].8.01.6.1%'; for 2019 onward it gives '2.1.[2|1].8.01.6.%'. The set
            ' [2|1] admits either 1 or 2 in the third segment, the same as [1|2] does.
            msSQL = " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[2|1].8.01.6."
            If glfExercicio < 2019 Then
                msSQL = msSQL & "1"
            End If
            msSQL = msSQL & "%' )"
            Return msSQL
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        Get
            ' Prefix 2.2.1. Unlike most filters here, the text starts without a leading space, so
            ' the surrounding text has to supply any separator.
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
        Get
            ' Prefix 2.2.2. It includes the three codes that
            ' ObterSQLFiltroAlienacaoOutrosBensIMoveis selects.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2%' )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        Get
            ' Public, so besides the interface it can be read through a class reference. Prefix
            ' 2.2.3, with no leading space. ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
            ' selects the complement of this range.
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.3%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
        Get
            ' Prefix 8.2.1, the 8-range counterpart of ObterSQLFiltroAlienacaoBensMoveis.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
        Get
            ' Prefix 8.2.2.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.2%' )"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        Get
            ' Public like its non-Intra twin. Prefix 8.2.3, which
            ' ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras also excludes.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.3%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        Get
            ' Three prefixes under 2.2.2.0.00.1 ending in 2, 5 and 6. All of them fall inside the
            ' 2.2.2 prefix of ObterSQLFiltroAlienacaoBensIMoveis.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.2%' " & "OR CDNATUREZARECEITA LIKE '2.2.2.0.00.1.5%' " & "OR CDNATUREZARECEITA LIKE '2.2.2.0.00.1.6%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        Get
            ' Same three endings as the non-Intra version, but under 7.2.2.0.00.1. The other Intra
            ' alienation filters here use the 8.2 range.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.2%' " & "OR CDNATUREZARECEITA LIKE '7.2.2.0.00.1.5%' " & "OR CDNATUREZARECEITA LIKE '7.2.2.0.00.1.6%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        Get
            ' Returns exactly the same text as ObterSQLFlitroIPTRMunicipioConveniadoPrincipal:
            ' endings 1 through 8 under 1.1.1.2.01.1.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        Get
            ' Identical to the MultaJuro variant above. Each holds its own literal, so a change
            ' meant for one must be made in that one.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property


    ''' <summary>
    ''' Prefix 1.2.1.0.04.1.1. ObterSQLFiltroConfins also lists this code as an exact value.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.2.1.8.02.1.1, also an exact entry in ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.8.02.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.2.1.0.04.2.1, a sibling of the 1.2.1.0.04.1.1 prefix two filters above.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.2.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.2.1.0.04.3.1.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.3.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix 1.2.1.0.04.4.1. The four 1.2.1.0.04 contribution filters differ only in the sixth
    ''' segment, 1 to 4.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.4.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServico As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        Get
            ' Returns an empty string instead of a condition, so a caller that puts this between
            ' AND or WHERE gets no predicate from it.
            Return ""
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        Get
            ' Prefix 1.9.9.0.03.1.1. That code's 2/5/6 and 4/7/8 siblings appear in
            ' ObterSQLFiltroReceitaMultaJuroMora.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.9.0.03.1.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBens As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        Get
            ' Codes under 2.2 except 2.2.1.2.04.1.3. The NOT ... IN exclusion comes after the
            ' closing parenthesis, so the text is two ANDed terms rather than one group. SQL
            ' precedence (AND before OR) then applies if the caller ORs it with other text. A
            ' prefix match on 2.2.1.2.04.1.3.x is also excluded, because SUBSTRING cuts such a
            ' code to the listed value.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2%' ) AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.2.1.2.04.1.3') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        Get
            ' Prefix 7.2.1.0.04.1.1, the 7-range counterpart of
            ' ObterSQLFiltroContribuicaoPatronalAtivoCivil.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.04.1.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        Get
            ' Prefix 7.2.1.8.01.1.1. ObterSQLFiltroConfinsIntra lists it as an exact code.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.8.01.1.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        Get
            ' Also an empty string, like ObterSQLFiltroReceitaServico.
            Return ""
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        Get
            ' Prefix 7.9.9.0.03.1.1, the 7-range counterpart of
            ' ObterSQLFiltroCompensacaoFinanceiraRPPS.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.9.0.03.1.1%' )"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBensIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        Get
            ' Here the exclusion sits inside the outer parentheses, so the whole text is one
            ' group: codes under 8.2 other than 8.2.1.2.04.1.3 and its longer forms.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2%' AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.2.1.2.04.1.3') ) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroConfins As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        Get
            ' Exact list of codes mostly under 1.2.1, plus 1.2.3.0.01.1.1 and 1.9.3.0.04.1.1. It
            ' includes the codes of the five contribution filters above (PatronalAtivoCivil,
            ' PatronalAtivoMilitar, ServidorAtivoCivil, ServidorInativoCivil, PensionistaCivil).
            ' The pieces join into one list because each piece ends with a comma.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.00.0.0','1.2.1.0.01.1.0','1.2.1.0.01.1.1','1.2.1.0.12.1.1','1.2.1.0.10.1.1','1.2.1.0.13.1.1','1.2.1.0.14.1.1'," & "'1.2.1.0.15.1.1','1.2.1.0.18.1.0','1.2.1.0.18.1.1','1.2.1.0.05.1.1','1.2.1.0.08.1.1','1.2.1.0.07.0.0','1.2.1.0.07.1.1','1.2.1.0.07.2.1'," & "'1.2.1.0.07.3.1','1.2.1.0.07.4.1','1.2.1.0.07.5.1','1.9.3.0.04.1.1','1.2.1.0.07.6.1','1.2.1.0.04.0.0','1.2.1.0.04.1.1','1.2.1.8.02.1.1'," & "'1.2.1.0.04.2.1','1.2.1.8.02.2.1','1.2.1.0.04.3.1','1.2.1.8.02.3.1','1.2.1.0.04.4.1','1.2.1.8.02.4.1','1.2.1.8.01.1.1','1.2.1.8.01.2.1'," & "'1.2.1.8.01.3.1','1.2.1.0.04.5.1','1.2.1.0.04.6.1','1.2.1.0.04.7.1','1.2.1.0.04.8.1','1.2.1.0.03.1.0','1.2.1.0.03.1.1','1.2.1.0.06.0.0'," & "'1.2.1.0.06.1.1','1.2.1.0.06.2.1','1.2.1.0.16.1.1','1.2.1.0.17.1.1','1.2.3.0.01.1.1','1.2.1.0.09.1.1','1.2.1.0.02.1.1','1.2.1.0.11.1.1'," & "'1.2.1.0.11.2.1','1.2.1.0.99.1.1' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroConfinsIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        Get
            ' The list of ObterSQLFiltroConfins with each leading 1 replaced by 7.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.2.1.0.00.0.0','7.2.1.0.01.1.0','7.2.1.0.01.1.1','7.2.1.0.12.1.1','7.2.1.0.10.1.1','7.2.1.0.13.1.1','7.2.1.0.14.1.1'," & "'7.2.1.0.15.1.1','7.2.1.0.18.1.0','7.2.1.0.18.1.1','7.2.1.0.05.1.1','7.2.1.0.08.1.1','7.2.1.0.07.0.0','7.2.1.0.07.1.1','7.2.1.0.07.2.1'," & "'7.2.1.0.07.3.1','7.2.1.0.07.4.1','7.2.1.0.07.5.1','7.9.3.0.04.1.1','7.2.1.0.07.6.1','7.2.1.0.04.0.0','7.2.1.0.04.1.1','7.2.1.8.02.1.1'," & "'7.2.1.0.04.2.1','7.2.1.8.02.2.1','7.2.1.0.04.3.1','7.2.1.8.02.3.1','7.2.1.0.04.4.1','7.2.1.8.02.4.1','7.2.1.8.01.1.1','7.2.1.8.01.2.1'," & "'7.2.1.8.01.3.1','7.2.1.0.04.5.1','7.2.1.0.04.6.1','7.2.1.0.04.7.1','7.2.1.0.04.8.1','7.2.1.0.03.1.0','7.2.1.0.03.1.1','7.2.1.0.06.0.0'," & "'7.2.1.0.06.1.1','7.2.1.0.06.2.1','7.2.1.0.16.1.1','7.2.1.0.17.1.1','7.2.3.0.01.1.1','7.2.1.0.09.1.1','7.2.1.0.02.1.1','7.2.1.0.11.1.1'," & "'7.2.1.0.11.2.1','7.2.1.0.99.1.1' ))"
        End Get
    End Property


    Private ReadOnly Property ObterSQLFiltroReceitaDiversa As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        Get
            ' Exact codes mostly under 1.9.9, 1.9.3 and 1.9.2, plus 1.6.3.0.02.2.1, which also
            ' ends the exact list of ObterSQLFiltroReceitaOutrasReceitasCorrente.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.9.9.0.00.0.0','1.9.9.0.99.1.1','1.9.9.0.12.0.0','1.9.9.0.12.1.1','1.9.9.0.12.2.1','1.9.3.0.02.0.0','1.9.3.0.02.1.1','1.9.3.0.02.2.1'," & "'1.9.3.0.03.1.1','1.9.3.0.01.1.1','1.9.2.3.03.1.1','1.9.2.2.10.0.0','1.9.2.2.10.1.1','1.9.2.2.10.2.1','1.9.9.0.05.1.1','1.9.9.0.08.1.1'," & "'1.9.9.0.10.1.1','1.6.3.0.02.2.1','1.9.9.0.04.1.1','1.9.2.1.03.1.1','1.9.9.0.09.1.1','1.9.9.0.07.1.1','1.9.9.0.06.1.1','1.9.9.0.11.1.1','1.9.9.0.99.0.0','1.9.9.0.99.2.1' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        Get
            ' The Anexo18 filters name the column without the alias and select whole ranges by
            ' prefix. Each has an Intra twin with the leading 1 replaced by 7, or a leading 2
            ' replaced by 8. This one takes everything under 1.1.
            Return " ( CDNATUREZARECEITA LIKE '1.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Get
            ' Prefix 7.1.
            Return " (CDNATUREZARECEITA LIKE '7.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        Get
            ' Prefix 1.2, the same range ObterSQLFiltroReceitaImpostoProducaoCirculacao selects
            ' with the alias.
            Return " (CDNATUREZARECEITA LIKE '1.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Get
            ' Prefix 7.2.
            Return " (CDNATUREZARECEITA LIKE '7.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        Get
            ' Codes under 1.3, minus six sub-prefixes: 1.3.2.1.00.1 through .5, and 1.3.2.9.00.1.
            ' Those six are exactly what ObterSQLFiltroRemDispAnexo18 selects, so every 1.3 code
            ' passes one of the two and never both. A NULL code fails both, since LIKE and NOT
            ' LIKE on NULL give unknown.
            Return " (CDNATUREZARECEITA LIKE '1.3%' AND " & " (CDNATUREZARECEITA " & " NOT LIKE '1.3.2.1.00.1%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '1.3.2.1.00.2%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '1.3.2.1.00.3%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '1.3.2.1.00.4%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '1.3.2.1.00.5%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '1.3.2.9.00.1%' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Get
            ' Same construction in the 7.3 range. It and ObterSQLFiltroRemDispAnexo18Intra split
            ' that range between them.
            Return " (CDNATUREZARECEITA LIKE '7.3%' AND " & " (CDNATUREZARECEITA " & " NOT LIKE '7.3.2.1.00.1%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '7.3.2.1.00.2%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '7.3.2.1.00.3%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '7.3.2.1.00.4%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '7.3.2.1.00.5%' AND " & "CDNATUREZARECEITA " & " NOT LIKE '7.3.2.9.00.1%' ))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        Get
            ' Prefix 1.4.
            Return " (CDNATUREZARECEITA LIKE '1.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Get
            ' Prefix 7.4.
            Return " (CDNATUREZARECEITA LIKE '7.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        Get
            ' Prefix 1.5.
            Return " (CDNATUREZARECEITA LIKE '1.5%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Get
            ' Prefix 7.5.
            Return " (CDNATUREZARECEITA LIKE '7.5%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        Get
            ' Prefix 1.6, which also contains the 1.6.3.0.01.1.0 rows of
            ' ObterSQLFiltroReceitaServicoSaude.
            Return " (CDNATUREZARECEITA LIKE '1.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        Get
            ' Prefix 7.6.
            Return " (CDNATUREZARECEITA LIKE '7.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        Get
            ' ORs the six sub-prefixes that ObterSQLFiltroReceitaPatrimonialAnexo18 excludes, so
            ' the two filters together cover the 1.3 range once.
            Return " (CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.1%' " & "OR CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.2%' " & "OR CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.3%' " & "OR CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.4%' " & "OR CDNATUREZARECEITA " & " LIKE '1.3.2.1.00.5%' " & "OR CDNATUREZARECEITA " & " LIKE '1.3.2.9.00.1%' ) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        Get
            ' The 7.3 counterpart, complementary to ObterSQLFiltroReceitaPatrimonialAnexo18Intra.
            Return " (CDNATUREZARECEITA " & " LIKE '7.3.2.1.00.1%' " & "OR CDNATUREZARECEITA " & " LIKE '7.3.2.1.00.2%' " & "OR CDNATUREZARECEITA " & " LIKE '7.3.2.1.00.3%' " & "OR CDNATUREZARECEITA " & " LIKE '7.3.2.1.00.4%' " & "OR CDNATUREZARECEITA " & " LIKE '7.3.2.1.00.5%' " & "OR CDNATUREZARECEITA " & " LIKE '7.3.2.9.00.1%' ) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        Get
            ' Prefix 1.9, plus 2.9.2, 2.9.3, 2.9.4 and 2.9.9. Range 2.9.1 goes to
            ' ObterSQLFiltroCapitalSocialanexo18 instead; 2.9.5 through 2.9.8 are selected by
            ' neither.
            Return " (CDNATUREZARECEITA LIKE '1.9%' " & "OR CDNATUREZARECEITA LIKE '2.9.2%' " & "OR CDNATUREZARECEITA LIKE '2.9.3%' " & "OR CDNATUREZARECEITA LIKE '2.9.4%' " & "OR CDNATUREZARECEITA LIKE '2.9.9%' ) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Get
            ' The 7/8-range counterpart: 7.9, plus 8.9.2 to 8.9.4 and 8.9.9, with 8.9.1 left to
            ' ObterSQLFiltroCapitalSocialanexo18Intra.
            Return " (CDNATUREZARECEITA LIKE '7.9%' " & "OR CDNATUREZARECEITA LIKE '8.9.2%' " & "OR CDNATUREZARECEITA LIKE '8.9.3%' " & "OR CDNATUREZARECEITA LIKE '8.9.4%' " & "OR CDNATUREZARECEITA LIKE '8.9.9%' ) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        Get
            ' Prefix 1.7.1.
            Return " (CDNATUREZARECEITA LIKE '1.7.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        Get
            ' Prefix 7.7.1.
            Return " (CDNATUREZARECEITA LIKE '7.7.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        Get
            ' Prefix 1.7.2.
            Return " (CDNATUREZARECEITA LIKE '1.7.2%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        Get
            ' Prefix 7.7.2.
            Return " (CDNATUREZARECEITA LIKE '7.7.2%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        Get
            ' Prefix 1.7.3.
            Return " (CDNATUREZARECEITA LIKE '1.7.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        Get
            ' Prefix 7.7.3.
            Return " (CDNATUREZARECEITA LIKE '7.7.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        Get
            ' Codes under 1.7. that have a further segment, excluding the 1.7.1, 1.7.2 and 1.7.3
            ' ranges taken by the TransUniao, TransEstado and TransMunicipio Anexo18 filters. So
            ' these four split the 1.7 range without overlap.
            Return " (CDNATUREZARECEITA LIKE '1.7.%' AND (" & "CDNATUREZARECEITA NOT LIKE '1.7.1%' AND " & "CDNATUREZARECEITA NOT LIKE '1.7.2%' AND " & "CDNATUREZARECEITA NOT LIKE '1.7.3%')) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Get
            ' The same split for the 7.7 range, leaving 7.7.1 to 7.7.3 to their own Intra filters.
            Return " (CDNATUREZARECEITA LIKE '7.7.%' AND (" & "CDNATUREZARECEITA NOT LIKE '7.7.1%' AND " & "CDNATUREZARECEITA NOT LIKE '7.7.2%' AND " & "CDNATUREZARECEITA NOT LIKE '7.7.3%')) "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        Get
            ' Prefix 2.2. Unlike ObterSQLFiltroAlienacaoBens, it does not exclude 2.2.1.2.04.1.3.
            Return " (CDNATUREZARECEITA LIKE '2.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        Get
            ' Prefix 8.2, with no exclusion, unlike ObterSQLFiltroAlienacaoBensIntra.
            Return " (CDNATUREZARECEITA LIKE '8.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        Get
            ' Prefix 2.3.
            Return " (CDNATUREZARECEITA LIKE '2.3%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        Get
            ' Prefix 8.3.
            Return " (CDNATUREZARECEITA LIKE '8.3%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        Get
            ' Prefix 2.1, which contains the ranges of both refinancing filters and the four
            ' OPCredito filters.
            Return " (CDNATUREZARECEITA LIKE '2.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Get
            ' Prefix 8.1.
            Return " (CDNATUREZARECEITA LIKE '8.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        Get
            ' Prefix 2.9.1, the part of 2.9 that ObterSQLFiltroReceitaDerOrigAnexo18 does not
            ' select.
            Return " (CDNATUREZARECEITA LIKE '2.9.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        Get
            ' Prefix 8.9.1.
            Return " (CDNATUREZARECEITA LIKE '8.9.1%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        Get
            ' Prefix 2.4, which contains every code listed by
            ' INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao.
            Return " (CDNATUREZARECEITA LIKE '2.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Get
            ' Prefix 8.4.
            Return " (CDNATUREZARECEITA LIKE '8.4%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
        Get
            ' Prefix 2.1.1.1.00.2, alias-qualified. Its Externo twin below differs only in the
            ' third segment (2).
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
        Get
            ' Prefix 2.1.2.1.00.2.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.1.00.2%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
        Get
            ' Prefix 2.1.1.8.01.6, alias-qualified. It differs from the Externo variant only in
            ' the third segment.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.8.01.6%') "
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
        Get
            ' Prefix 2.1.2.8.01.6.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.8.01.6%') "
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra As String
        Get
            ' Exact codes: the 7.1.1 entries of ObterSQLFiltroReceitaTributariaIntra in the same
            ' order, without 7.1.0.0.00.0.0 and without the 7.1.2 and later codes. The list stops
            ' at 7.1.1.8.02.4.1.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0'," & "'7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1'," & "'7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0'," & "'7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0'," & "'7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1' ))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRendaIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.0','7.1.1.3.00.0.0','7.1.1.3.01.1.1'," & "'7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.0'," & "'7.1.2.0.00.0.0','7.1.2.1.00.0.0','7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1'," & "'7.1.2.2.00.0.0','7.1.2.2.01.1.1','7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacaoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1'," & "'7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1'," & "'7.1.1.8.02.4.0','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPIN As String
        Get
            ' Exact codes under 1.2.2, including parent codes padded with zeros.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.2.2.0.00.0.0','1.2.2.0.01.1.1','1.2.2.0.01.2.1','1.2.2.0.02.1.1','1.2.2.0.03.1.1','1.2.2.0.04.1.0','1.2.2.0.04.1.1'," & "'1.2.2.0.05.1.1','1.2.2.0.06.1.1','1.2.2.0.07.1.1','1.2.2.0.08.0.0','1.2.2.0.08.1.1','1.2.2.0.08.2.1','1.2.2.0.09.0.0'," & "'1.2.2.0.09.1.1','1.2.2.0.09.2.1','1.2.2.0.10.1.1','1.2.2.0.99.1.0','1.2.2.0.99.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPINIntra As String
        Get
            ' The list above with each leading 1 replaced by 7.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.2.2.0.00.0.0','7.2.2.0.01.1.1','7.2.2.0.01.2.1','7.2.2.0.02.1.1','7.2.2.0.03.1.1','7.2.2.0.04.1.0','7.2.2.0.04.1.1'," & "'7.2.2.0.05.1.1','7.2.2.0.06.1.1','7.2.2.0.07.1.1','7.2.2.0.08.0.0','7.2.2.0.08.1.1','7.2.2.0.08.2.1','7.2.2.0.09.0.0'," & "'7.2.2.0.09.1.1','7.2.2.0.09.2.1','7.2.2.0.10.1.1','7.2.2.0.99.1.0','7.2.2.0.99.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublica As String
        Get
            ' LIKE with the prefix 99.99.99. The Intra variant below returns the same text.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '99.99.99%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublicaIntra As String
        Get
            ' Identical text to the non-Intra variant above.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '99.99.99%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonial As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
        Get
            ' Prefix 1.3, alias-qualified. Unlike ObterSQLFiltroReceitaPatrimonialAnexo18, it
            ' excludes nothing in that range.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
        Get
            ' Prefix 7.3, alias-qualified.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '7.3%')"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImobiliaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
        Get
            ' Four exact codes under 1.3.1.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.00.0.0','1.3.1.0.01.1.1','1.3.1.0.01.2.1','1.3.1.0.99.1.1'))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
        Get
            ' The same four codes with leading 7.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.00.0.0','7.3.1.0.01.1.1','7.3.1.0.01.2.1','7.3.1.0.99.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria As String
        Get
            ' Exact codes under 1.3.2. It includes 1.3.2.1.00.1.1, the code several deposit
            ' filters match by prefix.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.2.0.00.0.0','1.3.2.1.00.1.1','1.3.2.1.00.2.1','1.3.2.1.00.3.1','1.3.2.1.00.4.1','1.3.2.1.00.5.1','1.3.2.1.00.6.1'," & "'1.3.2.2.00.1.1','1.3.2.3.00.1.1','1.3.2.9.00.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra As String
        Get
            ' The same list with each leading 1 replaced by 7.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.2.0.00.0.0','7.3.2.1.00.1.1','7.3.2.1.00.2.1','7.3.2.1.00.3.1','7.3.2.1.00.4.1','7.3.2.1.00.5.1','7.3.2.1.00.6.1'," & "'7.3.2.2.00.1.1','7.3.2.3.00.1.1','7.3.2.9.00.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublico As String
        Get
            ' Exact codes across 1.3.1.0.02, 1.3.3, 1.3.4 and 1.3.5, including parent codes padded
            ' with zeros.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.02.1.1','1.3.3.0.00.0.0','1.3.3.1.00.0.0','1.3.3.1.01.1.1','1.3.3.1.02.1.1','1.3.3.1.03.1.1','1.3.3.1.04.1.1'," & "'1.3.3.2.01.1.1','1.3.3.2.01.2.1','1.3.3.2.04.1.1','1.3.3.3.00.0.0','1.3.3.3.00.1.1','1.3.3.3.00.3.1','1.3.3.3.00.4.1'," & "'1.3.3.3.00.5.1','1.3.3.3.00.6.1','1.3.3.3.00.7.1','1.3.3.3.00.9.1','1.3.3.9.99.1.1','1.3.4.0.00.0.0','1.3.4.1.01.0.0'," & "'1.3.4.1.01.1.1','1.3.4.1.01.2.1','1.3.4.3.01.1.1','1.3.4.4.01.1.1','1.3.4.5.01.1.1','1.3.4.5.02.1.1','1.3.4.6.00.0.0'," & "'1.3.4.6.01.1.1','1.3.4.6.01.2.1','1.3.4.6.02.1.1','1.3.4.6.02.2.1','1.3.4.6.99.1.1','1.3.4.6.99.2.1','1.3.4.9.99.1.1'," & "'1.3.5.0.01.1.1','1.3.5.0.02.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublicoIntra As String
        Get
            ' The list above with each leading 1 replaced by 7.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.02.1.1','7.3.3.0.00.0.0','7.3.3.1.00.0.0','7.3.3.1.01.1.1','7.3.3.1.02.1.1','7.3.3.1.03.1.1','7.3.3.1.04.1.1'," & "'7.3.3.2.01.1.1','7.3.3.2.01.2.1','7.3.3.2.04.1.1','7.3.3.3.00.0.0','7.3.3.3.00.1.1','7.3.3.3.00.3.1','7.3.3.3.00.4.1'," & "'7.3.3.3.00.5.1','7.3.3.3.00.6.1','7.3.3.3.00.7.1','7.3.3.3.00.9.1','7.3.3.9.99.1.1','7.3.4.0.00.0.0','7.3.4.1.01.0.0'," & "'7.3.4.1.01.1.1','7.3.4.1.01.2.1','7.3.4.3.01.1.1','7.3.4.4.01.1.1','7.3.4.5.01.1.1','7.3.4.5.02.1.1','7.3.4.6.00.0.0'," & "'7.3.4.6.01.1.1','7.3.4.6.01.2.1','7.3.4.6.02.1.1','7.3.4.6.02.2.1','7.3.4.6.99.1.1','7.3.4.6.99.2.1','7.3.4.9.99.1.1'," & "'7.3.5.0.01.1.1','7.3.5.0.02.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessao()
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.4.1.00.0.0','1.3.4.1.02.0.0','1.3.4.1.02.1.1','1.3.4.1.02.2.1','1.3.4.1.02.3.1','1.3.4.1.02.4.1','1.3.4.1.03.0.0'," & "'1.3.4.1.03.1.1','1.3.4.1.03.2.1','1.3.4.1.03.3.1','1.3.4.1.03.4.1','1.3.4.1.04.0.0','1.3.4.1.04.1.1','1.3.4.1.04.2.1'," & "'1.3.4.1.04.3.1','1.3.4.1.04.4.1','1.3.4.2.00.0.0','1.3.4.2.02.0.0','1.3.4.2.02.1.1','1.3.4.2.02.4.0','1.3.4.2.02.4.1'," & "'1.3.4.2.03.0.0','1.3.4.2.03.1.1','1.3.4.2.03.4.0','1.3.4.2.03.4.1','1.3.4.4.02.1.1','1.3.4.5.03.1.1','1.3.4.5.03.2.1'," & "'1.3.4.6.99.3.1','1.3.4.9.01.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessaoIntra()
        Get
            ' The list above with each leading 1 replaced by 7, also typed Object.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.4.1.00.0.0','7.3.4.1.02.0.0','7.3.4.1.02.1.1','7.3.4.1.02.2.1','7.3.4.1.02.3.1','7.3.4.1.02.4.1','7.3.4.1.03.0.0'," & "'7.3.4.1.03.1.1','7.3.4.1.03.2.1','7.3.4.1.03.3.1','7.3.4.1.03.4.1','7.3.4.1.04.0.0','7.3.4.1.04.1.1','7.3.4.1.04.2.1'," & "'7.3.4.1.04.3.1','7.3.4.1.04.4.1','7.3.4.2.00.0.0','7.3.4.2.02.0.0','7.3.4.2.02.1.1','7.3.4.2.02.4.0','7.3.4.2.02.4.1'," & "'7.3.4.2.03.0.0','7.3.4.2.03.1.1','7.3.4.2.03.4.0','7.3.4.2.03.4.1','7.3.4.4.02.1.1','7.3.4.5.03.1.1','7.3.4.5.03.2.1'," & "'7.3.4.6.99.3.1','7.3.4.9.01.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivel()
        Get
            ' A single exact code written as an IN list with one value.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.3.5.0.03.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivelIntra()
        Get
            ' Two exact codes. One is the 7-range form of the non-Intra code. The other is
            ' 7.3.9.0.00.1.1, which
            ' INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra matches by
            ' prefix.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('7.3.5.0.03.1.1','7.3.9.0.00.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonial()
        Get
            ' Prefix 1.3.9.0.00.1.1, alias-qualified.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '1.3.9.0.00.1.1%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra()
        Get
            ' Prefix 7.3.9.0.00.1.1, alias-qualified.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA " & " LIKE '7.3.9.0.00.1.1%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao()
        Get
            ' Exact codes under 2.4.1, 2.4.2 and 2.4.3. The 2.4.1.8.03.1.1 entry ends in 1, while
            ' the other 2.4.x.8 entries end in 0. Since IN compares whole values, that last digit
            ' decides which rows match.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.4.1.0.00.0.0','2.4.1.8.01.1.0'," & "'2.4.1.8.03.1.1','2.4.1.8.05.1.0','2.4.1.8.99.1.0','2.4.2.0.00.0.0','2.4.2.8.01.1.0','2.4.2.8.03.1.0','2.4.2.8.05.1.0'," & "'2.4.2.8.99.1.0','2.4.3.0.00.0.0','2.4.3.8.01.1.0','2.4.3.8.99.1.0'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoIntra()
        Get
            ' The list above with each leading 2 replaced by 8.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.4.1.0.00.0.0','8.4.1.8.01.1.0'," & "'8.4.1.8.03.1.1','8.4.1.8.05.1.0','8.4.1.8.99.1.0','8.4.2.0.00.0.0','8.4.2.8.01.1.0','8.4.2.8.03.1.0','8.4.2.8.05.1.0'," & "'8.4.2.8.99.1.0','8.4.3.0.00.0.0','8.4.3.8.01.1.0','8.4.3.8.99.1.0'))"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
        Get
            ' The single exact code 1.1.1.8.01.1.9, ending 9 of branch 1.1.1.8.01.1. None of the
            ' IPTU multa or dívida filters above include it;
            ' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto does.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.01.1.9'))"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS
        Get
            ' The single exact code 1.1.1.8.02.3.9, ending 9 of the ISS branch.
            ' ObterSQLFiltroReceitaISSTodas and
            ' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto also cover it.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.3.9'))"
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN
        Get
            ' The single exact code 1.1.1.3.03.1.9.
            ' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto also selects it by prefix.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.03.1.9'))"
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        Get
            ' Two NOT LIKE tests joined by AND, so every code passes except those under 2.2.3 and
            ' 8.2.3, the ranges of ObterSQLFiltroAlienacaoBensIntangiveis and its Intra twin. A
            ' NULL code fails, because NOT LIKE on NULL is unknown.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '2.2.3%' AND " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA NOT LIKE '8.2.3%')"
        End Get
    End Property

End Class
