' Supplies revenue-nature filters as ready-made SQL boolean fragments, one per read-only property
' of the INaturezaReceitaRegraDAO contract, so query code can splice them into a WHERE clause. The
' only state is the column qualifier that Inicializar stores. Many getters put that qualifier in
' front of CDNATUREZARECEITA; the rest write the bare column name. Fragments take one of three
' forms: a LIKE test on a code prefix, a SUBSTRING of the first 14 characters tested with IN
' against exact codes, or a call to a database function. Run Inicializar before reading any
' property that uses the qualifier, because the constructor leaves it empty.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core


''' <summary>
''' Implements INaturezaReceitaRegraDAO mostly through Private members named after the interface
''' member, so callers reach those only through a variable typed as the interface. A few members are
''' Public and can also be read on the class itself. Each getter builds a new string from constants
''' and the qualifier field on every read and never writes the field. After Inicializar, properties
''' can therefore be read in any order and as often as needed.
''' </summary>
Public Class NaturezaReceitaRegra22DAO
    Implements INaturezaReceitaRegraDAO

    ''' <summary>
    ''' Text placed directly in front of CDNATUREZARECEITA, trailing dot included. For example,
    ''' "NR." yields NR.CDNATUREZARECEITA. It is empty after construction, so any fragment read
    ''' before Inicializar names the column without a qualifier.
    ''' </summary>
    Private glfAliasCampoPPANaturezaReceita As String

    ''' <summary>
    ''' Starts with an empty qualifier; only Inicializar installs the default or a caller-supplied
    ''' value.
    ''' </summary>
    Public Sub New()
        glfAliasCampoPPANaturezaReceita = ""
    End Sub


    ''' <summary>
    ''' Sets the qualifier that every alias-using fragment reads. The default "NR." is assigned
    ''' first and is replaced only by non-empty caller text. The caller's text is used verbatim, so
    ''' it must carry its own trailing dot: "R." gives R.CDNATUREZARECEITA, while "R" would give
    ''' RCDNATUREZARECEITA. Calling this again replaces the qualifier for all later reads.
    ''' </summary>
    Private Sub INaturezaReceitaRegraDAO_Inicializar(parExercicio As Integer, parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
        glfAliasCampoPPANaturezaReceita = "NR."

        ' In VB a Nothing string compares equal to "", so a Nothing argument also keeps the "NR."
        ' default.
        If parAliasCampoPPANaturezaReceita <> "" Then
            glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
        End If
    End Sub


#Region "Funções Para ORGAO/UO"

    ''' <summary>
    ''' Prefix match. LIKE with a trailing % accepts any code that begins with the literal text, and
    ''' dots are ordinary characters in a T-SQL LIKE pattern. Example: '1.1.1.8.02.3.1.01' matches,
    ''' '1.1.1.8.02.3.2' does not. The leading and trailing spaces and the parentheses let the
    ''' fragment be joined with AND or OR without running tokens together.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        Get
            ' Same text as ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional.
            ' The two are separate literals, so editing one does not change the other.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Exact match on the first 14 characters. SUBSTRING(...,1,14) trims the stored code to the
    ''' length of a code written as d.d.d.d.dd.d.d, and IN compares the result with eight listed
    ''' codes.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroISSFundoMunicipalCombateProbreza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        Get
            ' Worked case: a stored '1.1.1.8.02.4.3.05' is trimmed to '1.1.1.8.02.4.3' and
            ' matches. A stored code shorter than 14 characters can never equal an entry. Unlike a
            ' LIKE prefix, this form does not accept codes that only share a shorter head such as
            ' '1.1.1.8.02.4'.
            Return " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.8.02.4.1', '1.1.1.8.02.4.2', '1.1.1.8.02.4.3', '1.1.1.8.02.4.4', '1.1.1.8.02.4.5', '1.1.1.8.02.4.6', '1.1.1.8.02.4.7','1.1.1.8.02.4.8')) "
        End Get
    End Property

    ''' <summary>
    ''' The pattern ends in '.0.0', so only codes that begin with that exact root text match. A
    ''' sibling such as '1.7.2.8.01.1.1' shares the first 11 characters, differs at the 12th, and is
    ''' excluded.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroParticipacaoReceitaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        Get

            ' The trailing % still applies, so longer codes that start with the full root text,
            ' for example '1.7.2.8.01.0.0.01', also pass.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.0.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Single prefix. The head '1.7.2.8.01.3', without this pattern's final '.1', reappears in
    ''' ObterSQLFiltroReceitaCotaParteIPI next to a second head, so that property matches a wider
    ''' set.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteIPISobreExportacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.8.01.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' The pattern ends in '1.%', so a literal dot must follow the final 1. A code
    ''' '1.7.1.8.01.4.1.02' matches, but a code stored as exactly '1.7.1.8.01.4.1' does not, because
    ''' % can match nothing while the dot before it cannot be skipped.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteMunicipioMesJulho As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1.%') "
        End Get
    End Property

    ''' <summary>
    ''' Two prefixes joined by OR, both with the qualifier and inside one pair of parentheses, so
    ''' the OR stays local when the caller adds AND conditions. The first prefix is the whole
    ''' pattern of ObterSQLFiltroReceitaOutraReceita. The second, '1.1.1.8.01.4', already covers
    ''' every code the ITBI properties below select.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Broad prefix that stops after the '01' segment. Every code beginning '1.7.1.8.01' matches,
    ''' including '1.7.1.8.01.2.1' and '1.7.1.8.01.8.1', which the cota-parte properties pick out
    ''' one by one.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        Get
            ' ObterSQLFiltroReceitaParticipacaoReceitaUniao in the Previsão region uses almost the
            ' same head. It has no qualifier and adds a dot after '01', so '1.7.1.8.010' would
            ' pass here but not there.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01%') "
        End Get
    End Property
    ''' <summary>
    ''' Two sibling prefixes that differ only in the sixth segment, 1 and 2. Both end in final digit
    ''' 1, so codes under '1.3.2.1.00.3' and above are not selected.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB. The literals are independent,
    ''' so each has to be edited on its own.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB, kept as a
    ''' separate literal.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes that share '1.1.1.8.01.1.' and differ only in the last digit: 2, 5 and 6. The
    ''' same base appears with final digit 1 in the principal filter, 3 in the dívida ativa filter,
    ''' and 4, 7 and 8 in the next property. In this class the final digit is what separates these
    ''' groups.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        Get
            ' Worked case: '1.1.1.8.01.1.5.02' passes through the second prefix. '1.1.1.8.01.1.3'
            ' fails all three, because the final digit differs at character 14.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Same base '1.1.1.8.01.1.', final digits 4, 7 and 8. Example: '1.1.1.8.01.1.7.03' matches
    ''' through the second prefix. ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto contains all
    ''' three prefixes plus a fourth with final digit 9.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        Get
            ' The three prefixes and ObterSQLFiltroReceitaMultaJuroMoraIPTU's three are disjoint,
            ' so a row can satisfy at most one of the two filters.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " & _
                    "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " & _
                     "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Final digit 3 on the same base. This prefix is also one of the six ORed in
    ''' ObterSQLFiltroReceitaDividaAtivaImposto and one of the exact codes in
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaDividaAtivaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%') "
        End Get
    End Property
    ''' <summary>
    ''' Final digit 1 on the base. Because it is a prefix test, it would also accept a code whose
    ''' seventh segment begins with 1 and carries more digits, such as '1.1.1.8.01.1.10'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Counterpart of the multa/juros filter above, one segment over: base '1.1.1.8.01.4.', final
    ''' digits 2, 5 and 6.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        Get
            ' Worked case: '1.1.1.8.01.4.6' matches through the third prefix. '1.1.1.8.01.1.6'
            ' does not, because the sixth segment is 1 rather than 4.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Base '1.1.1.8.01.4.', final digits 4, 7 and 8, matching the shape of
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%') "
        End Get
    End Property

    ''' <summary>
    ''' Final digit 3 on the '1.1.1.8.01.4' base, the value this class also uses for dívida ativa on
    ''' the '1.1.1.8.01.1' and '1.1.1.8.02.3' bases.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaDividaAtivaITBI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%') "
        End Get
    End Property

    ''' <summary>
    ''' Final digit 1 on the '1.1.1.8.01.4' base. All five properties on this base fall inside the
    ''' second prefix of ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoTransmissaoInterVivos As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Base '1.1.1.8.02.3.', final digits 2, 5 and 6, each followed by a literal dot before %. A
    ''' code stored as exactly '1.1.1.8.02.3.2' therefore does not match, while '1.1.1.8.02.3.2.01'
    ''' does. The filters on the '1.1.1.8.01.1' and '1.1.1.8.01.4' bases have no such dot and accept
    ''' both forms.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2.%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5.%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6.%') "
        End Get
    End Property

    ''' <summary>
    ''' Final digits 4, 7 and 8 on the '1.1.1.8.02.3' base, again with the trailing dot, so only
    ''' codes that continue past the seventh segment match.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4.%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7.%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8.%') "
        End Get
    End Property

    ''' <summary>
    ''' Final digit 3 with a trailing dot. ObterSQLFiltroReceitaDividaAtivaImposto writes
    ''' '1.1.1.8.02.3.3%' without the dot and so also accepts the bare 14-character code.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaDividaAtivaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3.%') "
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes: the '1.1.1.8.02.3' codes ending in 0 and in 1, and the first code of the
    ''' '1.1.1.8.02.4' group. ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
    ''' keeps only '1.1.1.8.02.3.1', so this property is that one plus two more heads.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
        Get
            ' Worked case: '1.1.1.8.02.4.1' matches through the third prefix, but '1.1.1.8.02.4.2'
            ' does not. Only ObterSQLFiltroISSFundoMunicipalCombateProbreza and
            ' ObterSQLFiltroReceitaISSTodas reach the other '1.1.1.8.02.4' codes.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.0%' OR " & _
                   " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal, held as a separate
    ''' literal.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Single prefix with final digit 1. Both ObterSQLFlitroIPTRMunicipioConveniado properties
    ''' include it among their eight. The fragment ends in ')' with no trailing space, so the caller
    ''' must supply the space before appending another keyword.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Two prefixes in the '1.1.1.3.03' group, sixth segment 1 and 4, final digit 1.
    ''' ObterSQLFiltroReceitaIRRF covers the same two heads with a single LIKE and a bracket class.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Six dívida ativa prefixes, all ending in 3: one each for the bases used by the
    ''' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' properties, the two bases of
    ''' ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte, and the base of
    ''' ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        Get
            ' Worked case: '1.1.1.3.03.4.3' passes through the fifth prefix. '1.1.1.3.03.4.1'
            ' fails, because no prefix here ends in 1.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.3%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.3%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Eighteen prefixes: the same six bases as ObterSQLFiltroReceitaDividaAtivaImposto, each with
    ''' final digits 2, 5 and 6. A base added to one of these three lists is not added to the others
    ''' automatically.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        Get
            ' Worked case: '1.1.1.2.01.1.6' passes through the last prefix, and
            ' '1.1.1.8.02.3.5.01' through the eighth. '1.1.1.8.02.3.4' is left to the next
            ' property.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.6%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.6%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.6%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.6%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.6%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' OR " & _
                   "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%')"
        End Get
    End Property

    ''' <summary>
    ''' Twenty-four prefixes: the same six bases with final digits 4, 7, 8 and also 9. The digit-9
    ''' entries mean that '1.1.1.8.01.1.9', '1.1.1.8.02.3.9' and '1.1.1.3.03.1.9' satisfy this
    ''' filter as well as the matching ObterSQLFiltroReceitaAtualizacaoMonetaria properties.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        Get

            ' Each base is written as a run of four consecutive prefixes (4, 7, 8, 9), which is
            ' the place to look when a base changes.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%' OR " & _
            "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.8%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.1.9%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.8%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.3.03.4.9%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' OR " & _
                        "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.9%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        Get

            ' Same text as ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza. Both are
            ' separate literals and must be edited separately.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Nine exact codes: the three '1.1.1.3.0x.1' bases (x = 1, 2, 3) with final digits 2, 5 and 6.
    ''' The spaces before each quoted entry are ignored between list items.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
        Get
            Return " ( SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.3.01.1.2', " & _
                           " '1.1.1.3.01.1.5', " & _
                           " '1.1.1.3.01.1.6', " & _
                           " '1.1.1.3.03.1.2', " & _
                           " '1.1.1.3.03.1.5', " & _
                           " '1.1.1.3.03.1.6', " & _
                           " '1.1.1.3.02.1.2', " & _
                           " '1.1.1.3.02.1.5', " & _
                           " '1.1.1.3.02.1.6')) "

        End Get
    End Property

    ''' <summary>
    ''' Final digit 3 on the same three '1.1.1.3.0x.1' bases, written as three exact codes.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.3.01.1.3', " & _
                           " '1.1.1.3.02.1.3', " & _
                           " '1.1.1.3.03.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Final digits 4, 7 and 8 on the three bases. Unlike
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto, this list has no digit-9 entries, so
    ''' '1.1.1.3.03.1.9' is not selected here.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.3.01.1.4', " & _
                           " '1.1.1.3.01.1.7', " & _
                           " '1.1.1.3.01.1.8', " & _
                           " '1.1.1.3.02.1.4', " & _
                           " '1.1.1.3.02.1.7', " & _
                           " '1.1.1.3.02.1.8', " & _
                           " '1.1.1.3.03.1.4', " & _
                           " '1.1.1.3.03.1.7', " & _
                           " '1.1.1.3.03.1.8')) "
        End Get
    End Property

    ''' <summary>
    ''' The root '1.1.1.2.01.0.0' and the two principal codes ending in 1. Longer detail codes match
    ''' only through their first 14 characters: '1.1.1.2.01.2.1.03' passes, '1.1.1.2.01.2.3' does
    ''' not.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Two bases, '1.1.1.2.01.1' and '1.1.1.2.01.2', each with final digits 2, 5 and 6, for six
    ''' exact codes.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                  "('1.1.1.2.01.1.2', " & _
                          "'1.1.1.2.01.1.5', " & _
                          "'1.1.1.2.01.1.6', " & _
                          "'1.1.1.2.01.2.2', " & _
                          "'1.1.1.2.01.2.5', " & _
                          "'1.1.1.2.01.2.6')) "
        End Get
    End Property



    ''' <summary>
    ''' Eleven prefixes: the '1.1.1.2.01.2' base with 4, 7 and 8, and the '1.1.1.2.01.1' base with
    ''' every final digit from 1 to 8. The second group also takes the principal and multa/juros
    ''' codes of that base.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        Get
            ' Worked case: '1.1.1.2.01.1.2' passes through the fifth prefix. '1.1.1.2.01.2.2'
            ' fails, because on the '.2' base only 4, 7 and 8 are listed.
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
    ''' Broadest transfer filter: any code starting '1.7'. Every entry of the União, Estado and
    ''' intergovernmental IN lists begins with '1.7', so rows they select also pass here.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferencia As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7%') "
        End Get
    End Property

    ''' <summary>
    ''' Exact 14-character list of roots and detail codes in the '1.7.1', '1.7.2', '1.7.3' and
    ''' '1.7.5' groups.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaIntergovernamental As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
        Get
            ' The '1.7.1' entries are the same set as ObterSQLFiltroReceitaTransferenciaUniao, and
            ' the '1.7.2' entries the same set as ObterSQLFiltroReceitaTransferenciaEstado. All
            ' three are written out separately, so an edit to one list does not reach the others.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1', " & _
                    "'1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1'," & _
                    "'1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1'," & _
                    "'1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1'," & _
                    "'1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0'," & _
                    "'1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1'," & _
                    "'1.7.3.0.00.0.0','1.7.3.8.01.1.1','1.7.3.8.02.1.1','1.7.3.8.99.1.1','1.7.5.8.01.1.1','1.7.5.8.01.2.1','1.7.5.8.99.1.1') )"
        End Get
    End Property

    ''' <summary>
    ''' Every code under the two heads '1.1.1.8.02.3.' and '1.1.1.8.02.4.', both qualified. This
    ''' includes every code the individual '1.1.1.8.02.3' and '1.1.1.8.02.4' properties above
    ''' select.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaISSTodas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            ' The dot after the sixth segment means a code must continue past '1.1.1.8.02.3' or
            ' '1.1.1.8.02.4' to match. A code stored as exactly '1.1.1.8.02.3' is not selected.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.%' " & _
                " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.%'  ) "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaTransferenciaFUNDEB. The code also appears as an exact
    ''' entry in ObterSQLFiltroReceitaTransferenciaIntergovernamental.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB. It is also an
    ''' exact entry in the intergovernmental list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified '1.3.2.1.00.1.1' prefix. ObterSQLFiltroReceitaRemuneracaoDepositoBancario returns
    ''' the same text. ObterSQLFiltroReceitaRemDepositoBancario,
    ''' ObterSQLFiltroReceitaDepositoBancario and three FNDE-region properties use the same prefix
    ''' without the qualifier.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaOutraReceita As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '2.9.9.0.00.1.1', which is also one of the exact codes in
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaValorMobiliario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.9.9.0.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Two heads, '1.7.2.' and '2.4.2.'. The dot requires the third segment to be exactly 2, so
    ''' '1.7.20' would not match. ObterSQLFiltroTransEstadoAnexo18 uses the same heads without the
    ''' dot and without the qualifier.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.2.%' " & _
                            " OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.4.2.%'  ) "
        End Get
    End Property

    ''' <summary>
    ''' Four heads joined by OR. Besides '1.7.1.' and '2.4.1.', it takes '1.7.5.1.50.' and
    ''' '1.7.5.8.01.', so the '1.7.5.8.01' codes fall under this filter.
    ''' ObterSQLFiltroTransUniaoAnexo18 does not include them.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
        Get
            ' Worked case: '1.7.5.8.01.2.1' passes through the third head. '1.7.5.8.99.1.1' fails
            ' all four, because its fifth segment is 99.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.%' OR " & _
                          glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.1.50.%' OR " & _
                          glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.5.8.01.%' OR " & _
                          glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA Like '2.4.1.%' ) "
        End Get
    End Property

#End Region

#Region "Padrão Funções Arrecadado"

#Region "Cota Parte"

    ''' <summary>
    ''' String.Format fills {0} and {1} with the same qualifier. The two heads '1.7.1.8.01.2' and
    ''' '1.7.1.1.51.1' differ in the fourth segment, so neither covers the other.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteFPM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.1.51.1%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Adds '1.7.1.8.01.3' and '1.7.1.8.01.4' to the two heads of
    ''' ObterSQLFiltroReceitaCotaParteFPM. ObterSQLFiltroReceitaCotaParteFPMPorcento matches those
    ''' two heads one digit deeper. All four placeholders receive the same qualifier.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.1.51.1%' OR {2}CDNATUREZARECEITA LIKE '1.7.1.8.01.3%' OR {3}CDNATUREZARECEITA LIKE '1.7.1.8.01.4%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Heads '1.7.2.8.01.1' and '1.7.2.1.50'. The second stops after the fifth segment, so any
    ''' detail beneath it matches.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.1%' OR {1}CDNATUREZARECEITA LIKE '1.7.2.1.50%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Heads '1.7.1.8.06.1' and '1.7.1.9.51'. The first covers the exact code '1.7.1.8.06.1.1'
    ''' listed in ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaFinanceiraICMS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.06.1%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.9.51%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Superset of ObterSQLFiltroReceitaCotaParteIPISobreExportacao: '1.7.2.8.01.3' accepts every
    ''' '1.7.2.8.01.3.1...' code, and '1.7.2.1.52' adds a second head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteIPI As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.3%' OR {1}CDNATUREZARECEITA LIKE '1.7.2.1.52%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    ''' <summary>
    ''' Heads '1.7.1.8.01.5' and '1.7.1.1.52', the same two-head shape as the other properties in
    ''' this region.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.5%' OR {1}CDNATUREZARECEITA LIKE '1.7.1.1.52%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteIPVA As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        Get
            Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.2.8.01.2%' OR {1}CDNATUREZARECEITA LIKE '1.7.2.1.51%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza; the two
    ''' literals are independent.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact 14-character list limited to the '1.7.1' group: the root, the '1.7.1.8.01' to
    ''' '1.7.1.8.08' heads and details, and '1.7.1.8.99.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
        Get
            ' Worked case: '1.7.1.8.05.3.1' matches, and so does '1.7.1.8.05.3.1.02' after
            ' trimming. '1.7.1.8.10.1.1' is not listed, so it fails here even though it passes
            ' ObterSQLFiltroReceitaTransferencia.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1','1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1','1.7.1.8.01.8.1'," & _
                   "'1.7.1.8.02.0.0','1.7.1.8.02.1.1','1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1','1.7.1.8.03.1.1'," & _
                   "'1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1','1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1'," & _
                   "'1.7.1.8.08.1.1','1.7.1.8.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Same structure for the '1.7.2' group: the root and the '.01', '.02', '.03', '.04' and '.99'
    ''' entries.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        Get
            ' '1.7.2.8.10.2.1', selected by ObterSQLFiltroReceitaTransferenciaConvenioEstado, is
            ' not in this list, so those rows pass that filter but not this one.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1'," & _
                   "'1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1','1.7.2.8.02.9.1','1.7.2.8.03.1.1'," & _
                   "'1.7.2.8.04.1.1','1.7.2.8.99.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Eleven exact codes, ten under '2.9' plus '2.2.1.2.04.1.3'. ObterSQLFiltroAlienacaoBens
    ''' removes that same code from its '2.2' range, so the code is counted here and not there.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaOutrasReceitasCapital As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('2.9.0.0.00.0.0','2.9.1.0.00.1.0','2.9.1.0.00.1.1','2.9.2.0.00.0.0','2.9.2.0.00.1.1','2.9.2.0.00.2.1','2.9.3.0.00.1.1','2.2.1.2.04.1.3','2.9.4.0.00.1.1','2.9.9.8.01.1.1','2.9.9.0.00.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Everything under '1.9', with no exclusions. ObterSQLFiltroReceitaOutrasReceitasCorrente ORs
    ''' this same prefix onto its IN list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaApenasOutrasReceitas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%') "
        End Get
    End Property

    ''' <summary>
    ''' A code passes if its first 14 characters are in the IN list or if it begins with '1.9'. The
    ''' list groups, base by base, the entries with final digits 2/5/6, 4/7/8 and 3 that the
    ''' MultaJuroMora, MultaJuroMoraDividaAtiva and DividaAtiva properties use, and ends with
    ''' '1.6.3.0.02.2.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaOutrasReceitasCorrente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
        Get
            ' The closing text adds "OR (qualifier LIKE '1.9%')" inside the outer parentheses.
            ' Example: '1.2.1.0.07.3.5' passes by the IN test. '1.9.9.0.99.1.1' passes only
            ' through the LIKE branch. '1.1.1.8.01.1.1' fails both, because no principal code
            ' ending in 1 is listed.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6', " & _
                   " '1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6', " & _
                   " '1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6', " & _
                   " '1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6', " & _
                   " '1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6', " & _
                   " '1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6', " & _
                   " '1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6', " & _
                   " '1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & _
                   " '1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6', " & _
                   " '1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6', " & _
                   " '1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6', " & _
                   " '1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6', " & _
                   " '1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6', " & _
                   " '1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6', " & _
                   " '1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6', " & _
                   " '1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6', " & _
                   " '1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6', " & _
                   " '1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6', " & _
                   " '1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6', " & _
                   " '1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6', " & _
                   " '1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6', " & _
                   " '1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6', " & _
                   " '1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6', " & _
                   " '1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6', " & _
                   " '1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6', " & _
                   " '1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6', " & _
                   " '1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6', " & _
                   " '1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6', " & _
                   " '1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6', " & _
                   " '1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6', " & _
                   " '1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6', " & _
                   " '1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6', " & _
                   " '1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6', " & _
                   " '1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6', " & _
                   " '1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6', " & _
                   " '1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6', " & _
                   " '1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6', " & _
                   " '1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6', " & _
                   " '1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6', " & _
                   " '1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6', " & _
                   " '1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6', " & _
                   " '1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6', " & _
                   " '1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8', " & _
                   " '1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8', " & _
                   " '1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8', " & _
                   " '1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8', " & _
                   " '1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8', " & _
                   " '1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8', " & _
                   " '1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8', " & _
                   " '1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & _
                   " '1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8', " & _
                   " '1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8', " & _
                   " '1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8', " & _
                   " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & _
                   " '1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8', " & _
                   " '1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8', " & _
                   " '1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8', " & _
                   " '1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', " & _
                   " '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8', " & _
                   " '1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8', " & _
                   " '1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8', " & _
                   " '1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8', " & _
                   " '1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8', " & _
                   " '1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8', " & _
                   " '1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8', " & _
                   " '1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8', " & _
                   " '1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8', " & _
                   " '1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8', " & _
                   " '1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8', " & _
                   " '1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8', " & _
                   " '1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8', " & _
                   " '1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8', " & _
                   " '1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8', " & _
                   " '1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8', " & _
                   " '1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8', " & _
                   " '1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8', " & _
                   " '1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8', " & _
                   " '1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8', " & _
                   " '1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8', " & _
                   " '1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8', " & _
                   " '1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8', " & _
                   " '1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8', " & _
                   " '1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8', " & _
                   " '1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8', " & _
                   " '1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8', " & _
                   " '1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8', " & _
                   " '1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8', " & _
                   " '1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8', " & _
                   " '1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8', " & _
                   " '1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8', " & _
                   " '1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8', " & _
                   " '1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6', " & _
                   " '1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6', " & _
                   " '1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6', " & _
                   " '1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6', " & _
                   " '1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6', " & _
                   " '1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6', " & _
                   " '1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6', " & _
                   " '1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6', " & _
                   " '1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6', " & _
                   " '1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6', " & _
                   " '1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6', " & _
                   " '1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6', " & _
                   " '1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6', " & _
                   " '1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6', " & _
                   " '1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6', " & _
                   " '1.1.1.3.01.1.3', '1.1.1.3.02.1.3', '1.1.1.3.03.1.3', '1.1.1.4.01.5.3', '1.1.1.5.01.2.3', '1.1.1.2.01.1.3', '1.1.1.2.01.2.3', '1.1.1.1.01.1.3', '1.1.1.1.02.1.3', " & _
                   " '1.1.2.2.01.1.3', '1.1.2.1.02.1.3', '1.1.2.1.02.2.3', '1.1.2.1.01.1.3', '1.1.1.8.01.1.3', '1.1.1.8.01.4.3', '1.1.1.8.02.3.3', '1.1.1.8.01.2.3', '1.1.1.8.02.1.3', " & _
                   " '1.1.1.8.01.3.3', '1.1.3.0.00.1.3', '1.2.1.0.03.1.3', '1.2.1.0.01.1.3', '1.2.1.0.12.1.3', '1.2.1.0.18.1.3', '1.2.1.0.09.1.3', '1.2.1.0.02.1.3', '1.2.1.0.07.1.3', " & _
                   " '1.2.1.0.07.2.3', '1.2.1.0.07.3.3', '1.2.1.0.07.4.3', '1.2.1.0.07.5.3', '1.2.2.0.05.1.3', '1.2.2.0.03.1.3', '1.3.1.0.01.1.3', '1.3.1.0.01.2.3', '1.2.2.0.09.1.3', " & _
                   " '1.2.2.0.10.1.3', '1.2.1.0.11.1.3', '1.2.1.0.11.2.3', '1.2.2.0.08.2.3', '1.3.4.4.02.1.3', '1.3.4.4.01.1.3', '1.6.1.0.03.1.3', '1.3.4.5.01.1.3', '1.3.3.3.00.1.3', " & _
                   " '1.3.3.3.00.3.3', '1.3.3.3.00.4.3', '1.3.3.3.00.6.3', '1.3.3.3.00.5.3', '1.3.3.3.00.9.3', '1.2.2.0.04.1.3', '1.3.4.5.03.2.3', '1.6.9.0.99.1.3', " & _
                           " '1.6.3.0.02.2.1')" & _
                 " OR (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9%'))"
        End Get
    End Property

    ''' <summary>
    ''' T-SQL LIKE treats '[1|4]' as one character that may be 1, 4 or the pipe character; the pipe
    ''' is not an alternation operator. Both '1.1.1.3.03.1.1' and '1.1.1.3.03.4.1' match this single
    ''' pattern.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaIRRF As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.3.03.[1|4].1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.1.1.2.01.2.3' plus every '1.1.1.2.01.1.x' for x from 1 to 8. The last eight prefixes are
    ''' shared with ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR and with both
    ''' ObterSQLFlitroIPTRMunicipioConveniado properties. Only the '.2' entries differ from the
    ''' first of these.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDividaAtivaIPTR As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
        Get
            ' Worked case: '1.1.1.2.01.2.3' passes through the first prefix, while
            ' '1.1.1.2.01.2.4' passes only ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.1.1.2.01.2.3%' " & _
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
    ''' Three prefixes under '1.7.1.8.01', with sixth segment 3, 4 and 8 and final digit 1. The
    ''' '...01.4.1' prefix has no trailing dot, so it also accepts the bare code that
    ''' ObterSQLFiltroReceitaCotaParteMunicipioMesJulho rejects.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteFPMPorcento As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.3.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1%' OR " & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.01.8.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes with final digits 2, 5 and 6 on bases under '1.1.1' and '1.1.2', and
    ''' '1.1.3.0.00.1' with 2 only. ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal adds the
    ''' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' bases and the 5 and 6 entries of
    ''' '1.1.3.0.00.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        Get
            ' Worked case: '1.1.2.1.02.2.5' passes. '1.1.1.8.01.1.5' fails here, although
            ' ObterSQLFiltroReceitaMultaJuroMoraImposto and the Principal variant accept it.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6', " & _
                   " '1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6', " & _
                   " '1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6', " & _
                   " '1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6', " & _
                   " '1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6', " & _
                   " '1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6', " & _
                   " '1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6', " & _
                   " '1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & _
                   " '1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6', " & _
                   " '1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6', " & _
                   " '1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6', " & _
                   " '1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6', " & _
                   " '1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6', " & _
                   " '1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6', " & _
                   " '1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6', " & _
                   " '1.1.3.0.00.1.2', " & _
                           "'1.1.1.8.02.1.5'," & _
                           " '1.1.1.8.02.1.6')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes with final digits 4, 7 and 8 on seventeen tax bases, including '1.1.2.2.01.1'.
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal lists these bases plus
    ''' '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
        Get
            ' Worked case: '1.1.1.4.01.5.8.01' trims to '1.1.1.4.01.5.8' and passes.
            ' '1.1.1.4.01.5.3' fails, because the dívida ativa principal codes are handled by
            ' ObterSQLFiltroReceitaDividaAtivaTributaria.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8', " & _
                           " '1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8', " & _
                           " '1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8', " & _
                           " '1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8', " & _
                           " '1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8', " & _
                           " '1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8', " & _
                           " '1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8', " & _
                           " '1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & _
                           " '1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8', " & _
                           " '1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8', " & _
                           " '1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8', " & _
                           " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & _
                           " '1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', " & _
                           " '1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8', " & _
                           " '1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8', " & _
                           " '1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8', " & _
                           " '1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes on bases under '1.2', '1.3', '1.6' and '1.9', and on '2.2.2.0.00.1', with final
    ''' digits 2/5/6 and 4/7/8. The list also holds '1.1.2.1.01.1.4', '.7' and '.8', which
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo lists too, so those codes satisfy both
    ''' filters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDemaisMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
        Get
            ' The last two lines add '1.9.1.0.xx' codes ending in '.1.1' or '.0.0', so this filter
            ' also selects codes outside the 2/5/6 and 4/7/8 families. Example: '1.9.1.0.06.2.1'
            ' passes, while '1.9.1.0.06.2.2' does not.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6', " & _
                           " '1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6', " & _
                           " '1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6', " & _
                           " '1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6', " & _
                           " '1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6', " & _
                           " '1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6', " & _
                           " '1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6', " & _
                           " '1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6', " & _
                           " '1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6', " & _
                           " '1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6', " & _
                           " '1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6', " & _
                           " '1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6', " & _
                           " '1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6', " & _
                           " '1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6', " & _
                           " '1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6', " & _
                           " '1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6', " & _
                           " '1.9.3.0.04.1.2', '1.9.3.0.04.1.5', '1.9.3.0.04.1.6', " & _
                           " '1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6', " & _
                           " '1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6', " & _
                           " '1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6', " & _
                           " '1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6', " & _
                           " '1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6', " & _
                           " '1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6', " & _
                           " '1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6', " & _
                           " '1.9.9.0.03.1.2', '1.9.9.0.03.1.5', '1.9.9.0.03.1.6', " & _
                           " '1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8', " & _
                           " '1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8', " & _
                           " '1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8', " & _
                           " '1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8', " & _
                           " '1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8', " & _
                           " '1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8', " & _
                           " '1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8', " & _
                           " '1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8', " & _
                           " '1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8', " & _
                           " '1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8', " & _
                           " '1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8', " & _
                           " '1.9.3.0.04.1.4', '1.9.3.0.04.1.7', '1.9.3.0.04.1.8', " & _
                           " '1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8', " & _
                           " '1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8', " & _
                           " '1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8', " & _
                           " '1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8', " & _
                           " '1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8', " & _
                           " '1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8', " & _
                           " '1.9.1.0.01.1.4', '1.9.1.0.01.1.7', '1.9.1.0.01.1.8', " & _
                           " '1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8', " & _
                           " '1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8', " & _
                           " '1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8', " & _
                           " '1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8', " & _
                           " '1.9.1.0.02.1.4', '1.9.1.0.02.1.7', '1.9.1.0.02.1.8', " & _
                           " '1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8', " & _
                           " '1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8', " & _
                           " '1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8', " & _
                           " '1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8', " & _
                           " '1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8', " & _
                           " '1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8', " & _
                           " '1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8', " & _
                           " '1.9.2.2.10.2.4', '1.9.2.2.10.2.7', '1.9.2.2.10.2.8', " & _
                           " '1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8', " & _
                           " '1.9.1.0.05.1.4', '1.9.1.0.05.1.7', '1.9.1.0.05.1.8', " & _
                           " '1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8', " & _
                           " '1.9.9.0.03.1.4', '1.9.9.0.03.1.7', '1.9.9.0.03.1.8', " & _
                           " '1.9.1.0.10.1.4', '1.9.1.0.10.1.7', '1.9.1.0.10.1.8', " & _
                           " '1.9.9.0.99.1.4', '1.9.9.0.99.1.7', '1.9.9.0.99.1.8', " & _
                           " '1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6', " & _
                           " '1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6', " & _
                           " '2.2.2.0.00.1.2', '2.2.2.0.00.1.5', '2.2.2.0.00.1.6', " & _
                           " '1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6', " & _
                           " '1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6', " & _
                           " '1.9.9.0.05.1.2', '1.9.9.0.05.1.5', '1.9.9.0.05.1.6', " & _
                           " '1.9.3.0.02.1.2', '1.9.3.0.02.1.5', '1.9.3.0.02.1.6', " & _
                           " '1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6', " & _
                           " '1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6', " & _
                           " '1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6', " & _
                           " '1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6', " & _
                           " '1.9.2.1.02.1.2', '1.9.2.1.02.1.5', '1.9.2.1.02.1.6', " & _
                           " '1.9.1.0.10.1.2', '1.9.1.0.10.1.5', '1.9.1.0.10.1.6', " & _
                           " '1.9.9.0.99.1.2', '1.9.9.0.99.1.5', '1.9.9.0.99.1.6', " & _
                           " '1.9.2.3.04.1.2', '1.9.2.3.04.1.5', '1.9.2.3.04.1.6', " & _
                           " '1.9.2.2.09.1.2', '1.9.2.2.09.1.5', '1.9.2.2.09.1.6', " & _
                           " '1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6', " & _
                           " '1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6', " & _
                           " '1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6', " & _
                           " '1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6', " & _
                           " '1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6', " & _
                           " '1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6', " & _
                           " '1.9.1.0.02.1.2', '1.9.1.0.02.1.5', '1.9.1.0.02.1.6', " & _
                           " '1.9.1.0.01.1.2', '1.9.1.0.01.1.5', '1.9.1.0.01.1.6', " & _
                           " '1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6', " & _
                           " '1.9.9.0.99.2.2', '1.9.9.0.99.2.5', '1.9.9.0.99.2.6', " & _
                           " '1.9.1.0.01.1.1', '1.9.1.0.02.1.1', '1.9.1.0.03.1.1', '1.9.1.0.04.1.1', '1.9.1.0.09.1.1', '1.9.1.0.08.1.1', " & _
                           " '1.9.1.0.05.1.1', '1.9.1.0.06.0.0', '1.9.1.0.06.1.1', '1.9.1.0.06.2.1', '1.9.1.0.07.1.1', '1.9.1.0.10.1.1', '1.9.1.0.11.1.1')) "
        End Get
    End Property

    ''' <summary>
    ''' Seventeen exact codes ending in 3 on tax bases.
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria and
    ''' ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal hold these plus '1.1.1.8.01.1.3',
    ''' '1.1.1.8.01.4.3' and '1.1.1.8.02.3.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
        Get
            ' Worked case: '1.1.1.8.02.3.3' fails here but passes the two twenty-entry lists and
            ' ObterSQLFiltroReceitaDividaAtivaImposto. This is the one place where these dívida
            ' ativa filters disagree.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3')) "
        End Get
    End Property

    ''' <summary>
    ''' Exact codes ending in 3 on bases under '1.2', '1.3', '1.6' and '1.9', plus '1.1.2.1.01.1.3'.
    ''' That code is also in ObterSQLFiltroReceitaDividaAtivaTributaria, so it satisfies both.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDividaAtivaNaoTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        Get
            ' Whitespace between the quoted entries and before the closing parentheses is padding
            ' only. Each item still compares with the 14-character trimmed code.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.2.1.0.03.1.3','1.2.1.0.01.1.3','1.2.1.0.12.1.3','1.2.1.0.18.1.3','1.2.1.0.09.1.3','1.2.1.0.02.1.3','1.2.1.0.07.1.3','1.2.1.0.07.2.3','1.2.1.0.07.3.3', " & _
                    "'1.2.1.0.07.4.3','1.2.1.0.07.5.3','1.9.3.0.04.1.3','1.9.1.0.01.1.3','1.2.2.0.05.1.3','1.2.2.0.03.1.3','1.3.1.0.01.1.3','1.3.1.0.01.2.3','1.2.2.0.09.1.3'," & _
                    "'1.2.2.0.10.1.3','1.2.1.0.11.1.3','1.2.1.0.11.2.3','1.2.2.0.08.2.3','1.3.4.4.02.1.3','1.3.4.4.01.1.3','1.6.1.0.03.1.3','1.3.4.5.01.1.3','1.9.1.0.02.1.3'," & _
                    "'1.3.3.3.00.1.3','1.3.3.3.00.3.3','1.3.3.3.00.4.3','1.3.3.3.00.6.3','1.3.3.3.00.5.3','1.3.3.3.00.9.3','1.2.2.0.04.1.3','1.9.2.2.10.2.3','1.3.4.5.03.2.3'," & _
                    "'1.9.1.0.05.1.3','1.1.2.1.01.1.3','1.9.9.0.03.1.3','1.9.1.0.09.1.3','1.9.9.0.99.1.3','1.9.2.3.99.1.3','1.9.2.3.01.1.3','1.9.1.0.10.1.3','1.6.9.0.99.1.3','1.9.1.0.08.1.3' ))  "
        End Get
    End Property

    ''' <summary>
    ''' First of five single-prefix properties over the '1.7.1.8.05' head, distinguished by the
    ''' sixth segment (1, 2, 3, 4, 9). Each prefix is also an exact code in
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaSalarioEducacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.7.1.8.05.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 2 of the '1.7.1.8.05' head. The two spaces before LIKE are treated like one.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaPDDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 3 of the '1.7.1.8.05' head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaPNAE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 4 of the '1.7.1.8.05' head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaPNATE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 9 of the '1.7.1.8.05' head, the last of the five.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaFNDE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.1.8.05.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Qualified '1.3.2.1.00.1.1' prefix, the same text ObterSQLFiltroReceitaOutraReceita returns.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaRemuneracaoDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.2.8.10.2.1'. The '1.7.2.8.10' head is absent from the Estado and
    ''' intergovernmental exact lists, so these rows pass only LIKE-based filters such as
    ''' ObterSQLFiltroReceitaTransferencia.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConvenioEstado As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.2.8.10.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.3.8.10.2.1'. Its head is also absent from
    ''' ObterSQLFiltroReceitaTransferenciaIntergovernamental's exact list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConvenioMunicipio As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.7.3.8.10.2.1%') "
        End Get
    End Property


    ''' <summary>
    ''' From here, several properties write CDNATUREZARECEITA without the qualifier, so their text
    ''' is the same whatever Inicializar received. In a query where more than one source has a
    ''' column of that name, the bare reference must still resolve to a single one.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteCFRH As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 2, unqualified; also an exact entry in
    ''' ObterSQLFiltroReceitaTransferenciaUniao.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteCFEM As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.2.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 3, unqualified.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.3.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 4, unqualified.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 5, unqualified.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteRoyalties As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.5.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 6, unqualified.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteFEP As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.6.1%') "
        End Get
    End Property

    ''' <summary>
    ''' '1.7.1.8.02' with sixth segment 9, the last '1.7.1.8.02' entry in the União exact list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaOutrasTransferenciaFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix ending in '.0.0', so it matches only codes that begin with that root text.
    ''' '1.7.2.8.02.1.1' and the other details differ at character 12 and are excluded.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.2.8.02.0.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Unqualified copy of the '1.3.2.1.00.1.1' prefix.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaRemDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.03.1.1'; the same exact code appears in the União and intergovernmental
    ''' lists.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.03.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.1.8.10.1.1'. The '10' fifth segment does not occur in
    ''' ObterSQLFiltroReceitaTransferenciaUniao's exact list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConvenioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.2.8.10.1.1', the sixth-segment-1 sibling of
    ''' ObterSQLFiltroReceitaTransferenciaConvenioEstado's code.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.2.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.3.8.10.1.1', the sixth-segment-1 sibling of
    ''' ObterSQLFiltroReceitaTransferenciaConvenioMunicipio's code.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.3.8.10.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.7.3.8.02.1.1'; that exact code is also in the intergovernmental list.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.7.3.8.02.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix ending in 0. '1.6.3.0.01.1.1' and other codes ending in 1 do not start with
    ''' '1.6.3.0.01.1.0' and are not matched.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaServicoSaude As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.6.3.0.01.1.0%') "
        End Get
    End Property

    ''' <summary>
    ''' Unqualified '1.3.2.1.00.1.1' prefix, identical to ObterSQLFiltroReceitaRemDepositoBancario.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDepositoBancario As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
        End Get
    End Property

#Region "FNDE"

    ''' <summary>
    ''' Unqualified '1.3.2.1.00.1.1' prefix with spaces inside the parentheses. The text is
    ''' equivalent to ObterSQLFiltroReceitaDepBancFundeb.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
        Get
            Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Same text as ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb, so the two filters cannot
    ''' separate rows.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDepBancFundeb As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
        Get
            Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Unqualified prefix '1.7.1.8.01.1.1'. ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
    ''' already covers it.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaCotaParteFPE As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        Get
            Return " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Another unqualified '1.3.2.1.00.1.1' prefix; this one has no trailing space after the
    ''' closing parenthesis.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaRemDepBancPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
        Get
            Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' One IN list holding the tax-base families with final digits 2/5/6 and 4/7/8, the same two
    ''' families on bases under '1.2', '1.3', '1.6', '1.9' and '2.2.2.0.00.1', and a closing run of
    ''' '1.9.1.0.xx' codes ending in '.1.1' or '.0.0'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMora As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        Get
            ' Worked case: '1.2.1.0.07.4.8' is in the 4/7/8 run, so a stored '1.2.1.0.07.4.8.01'
            ' matches after trimming to 14 characters. '1.1.1.8.01.1.9' has no entry, so digit-9
            ' codes are not selected by this filter.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6'," & _
                    "'1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6'," & _
                    "'1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6'," & _
                    "'1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6'," & _
                    "'1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6'," & _
                    "'1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6'," & _
                    "'1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6'," & _
                    "'1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6'," & _
                    "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6'," & _
                    "'1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6'," & _
                    "'1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6'," & _
                    "'1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6'," & _
                    "'1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6'," & _
                    "'1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6'," & _
                    "'1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6'," & _
                    "'1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6'," & _
                    "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6'," & _
                    "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6'," & _
                    "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5', '1.1.3.0.00.1.6'," & _
                    "'1.2.1.0.01.1.2', '1.2.1.0.01.1.5', '1.2.1.0.01.1.6'," & _
                    "'1.2.1.0.12.1.2', '1.2.1.0.12.1.5', '1.2.1.0.12.1.6'," & _
                    "'1.2.2.0.08.2.2', '1.2.2.0.08.2.5', '1.2.2.0.08.2.6'," & _
                    "'1.2.1.0.18.1.2', '1.2.1.0.18.1.5', '1.2.1.0.18.1.6'," & _
                    "'1.2.2.0.09.1.2', '1.2.2.0.09.1.5', '1.2.2.0.09.1.6'," & _
                    "'1.2.2.0.10.1.2', '1.2.2.0.10.1.5', '1.2.2.0.10.1.6'," & _
                    "'1.2.1.0.04.1.2', '1.2.1.0.04.1.5', '1.2.1.0.04.1.6'," & _
                    "'1.2.1.0.04.2.2', '1.2.1.0.04.2.5', '1.2.1.0.04.2.6'," & _
                    "'1.2.1.0.03.1.2', '1.2.1.0.03.1.5', '1.2.1.0.03.1.6'," & _
                    "'1.2.1.0.09.1.2', '1.2.1.0.09.1.5', '1.2.1.0.09.1.6'," & _
                    "'1.2.1.0.02.1.2', '1.2.1.0.02.1.5', '1.2.1.0.02.1.6'," & _
                    "'1.2.1.0.07.1.2', '1.2.1.0.07.1.5', '1.2.1.0.07.1.6'," & _
                    "'1.2.1.0.07.2.2', '1.2.1.0.07.2.5', '1.2.1.0.07.2.6'," & _
                    "'1.2.1.0.07.3.2', '1.2.1.0.07.3.5', '1.2.1.0.07.3.6'," & _
                    "'1.2.1.0.07.4.2', '1.2.1.0.07.4.5', '1.2.1.0.07.4.6'," & _
                    "'1.2.1.0.07.5.2', '1.2.1.0.07.5.5', '1.2.1.0.07.5.6'," & _
                    "'1.9.3.0.04.1.2', '1.9.3.0.04.1.5', '1.9.3.0.04.1.6'," & _
                    "'1.2.2.0.06.1.2', '1.2.2.0.06.1.5', '1.2.2.0.06.1.6'," & _
                    "'1.2.1.0.10.1.2', '1.2.1.0.10.1.5', '1.2.1.0.10.1.6'," & _
                    "'1.2.1.0.08.1.2', '1.2.1.0.08.1.5', '1.2.1.0.08.1.6'," & _
                    "'1.2.2.0.03.1.2', '1.2.2.0.03.1.5', '1.2.2.0.03.1.6'," & _
                    "'1.2.2.0.05.1.2', '1.2.2.0.05.1.5', '1.2.2.0.05.1.6'," & _
                    "'1.2.1.0.11.1.2', '1.2.1.0.11.1.5', '1.2.1.0.11.1.6'," & _
                    "'1.2.1.0.11.2.2', '1.2.1.0.11.2.5', '1.2.1.0.11.2.6'," & _
                    "'1.9.9.0.03.1.2', '1.9.9.0.03.1.5', '1.9.9.0.03.1.6'," & _
                    "'1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8'," & _
                    "'1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8'," & _
                    "'1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8'," & _
                    "'1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8'," & _
                    "'1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8'," & _
                    "'1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8'," & _
                    "'1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8'," & _
                    "'1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8'," & _
                    "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8'," & _
                    "'1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8'," & _
                    "'1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8'," & _
                    "'1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8'," & _
                    "'1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8'," & _
                    "'1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8'," & _
                    "'1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8'," & _
                    "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8'," & _
                    "'1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8'," & _
                    "'1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8'," & _
                    "'1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8'," & _
                    "'1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8'," & _
                    "'1.2.1.0.01.1.4', '1.2.1.0.01.1.7', '1.2.1.0.01.1.8'," & _
                    "'1.2.1.0.12.1.4', '1.2.1.0.12.1.7', '1.2.1.0.12.1.8'," & _
                    "'1.2.1.0.18.1.4', '1.2.1.0.18.1.7', '1.2.1.0.18.1.8'," & _
                    "'1.2.1.0.03.1.4', '1.2.1.0.03.1.7', '1.2.1.0.03.1.8'," & _
                    "'1.2.1.0.09.1.4', '1.2.1.0.09.1.7', '1.2.1.0.09.1.8'," & _
                    "'1.2.1.0.02.1.4', '1.2.1.0.02.1.7', '1.2.1.0.02.1.8'," & _
                    "'1.2.1.0.07.1.4', '1.2.1.0.07.1.7', '1.2.1.0.07.1.8'," & _
                    "'1.2.1.0.07.2.4', '1.2.1.0.07.2.7', '1.2.1.0.07.2.8'," & _
                    "'1.2.1.0.07.3.4', '1.2.1.0.07.3.7', '1.2.1.0.07.3.8'," & _
                    "'1.2.1.0.07.4.4', '1.2.1.0.07.4.7', '1.2.1.0.07.4.8'," & _
                    "'1.2.1.0.07.5.4', '1.2.1.0.07.5.7', '1.2.1.0.07.5.8'," & _
                    "'1.9.3.0.04.1.4', '1.9.3.0.04.1.7', '1.9.3.0.04.1.8'," & _
                    "'1.2.1.0.11.1.4', '1.2.1.0.11.1.7', '1.2.1.0.11.1.8'," & _
                    "'1.2.1.0.11.2.4', '1.2.1.0.11.2.7', '1.2.1.0.11.2.8'," & _
                    "'1.2.2.0.05.1.4', '1.2.2.0.05.1.7', '1.2.2.0.05.1.8'," & _
                    "'1.2.2.0.08.2.4', '1.2.2.0.08.2.7', '1.2.2.0.08.2.8'," & _
                    "'1.2.2.0.09.1.4', '1.2.2.0.09.1.7', '1.2.2.0.09.1.8'," & _
                    "'1.2.2.0.10.1.4', '1.2.2.0.10.1.7', '1.2.2.0.10.1.8'," & _
                    "'1.9.1.0.01.1.4', '1.9.1.0.01.1.7', '1.9.1.0.01.1.8'," & _
                    "'1.3.4.4.02.1.4', '1.3.4.4.02.1.7', '1.3.4.4.02.1.8'," & _
                    "'1.3.4.4.01.1.4', '1.3.4.4.01.1.7', '1.3.4.4.01.1.8'," & _
                    "'1.6.1.0.03.1.4', '1.6.1.0.03.1.7', '1.6.1.0.03.1.8'," & _
                    "'1.3.4.5.01.1.4', '1.3.4.5.01.1.7', '1.3.4.5.01.1.8'," & _
                    "'1.9.1.0.02.1.4', '1.9.1.0.02.1.7', '1.9.1.0.02.1.8'," & _
                    "'1.3.3.3.00.1.4', '1.3.3.3.00.1.7', '1.3.3.3.00.1.8'," & _
                    "'1.3.3.3.00.3.4', '1.3.3.3.00.3.7', '1.3.3.3.00.3.8'," & _
                    "'1.3.3.3.00.4.4', '1.3.3.3.00.4.7', '1.3.3.3.00.4.8'," & _
                    "'1.3.3.3.00.6.4', '1.3.3.3.00.6.7', '1.3.3.3.00.6.8'," & _
                    "'1.3.3.3.00.5.4', '1.3.3.3.00.5.7', '1.3.3.3.00.5.8'," & _
                    "'1.3.3.3.00.9.4', '1.3.3.3.00.9.7', '1.3.3.3.00.9.8'," & _
                    "'1.2.2.0.04.1.4', '1.2.2.0.04.1.7', '1.2.2.0.04.1.8'," & _
                    "'1.9.2.2.10.2.4', '1.9.2.2.10.2.7', '1.9.2.2.10.2.8'," & _
                    "'1.3.4.5.03.2.4', '1.3.4.5.03.2.7', '1.3.4.5.03.2.8'," & _
                    "'1.9.1.0.05.1.4', '1.9.1.0.05.1.7', '1.9.1.0.05.1.8'," & _
                    "'1.9.9.0.03.1.4', '1.9.9.0.03.1.7', '1.9.9.0.03.1.8'," & _
                    "'1.9.1.0.10.1.4', '1.9.1.0.10.1.7', '1.9.1.0.10.1.8'," & _
                    "'1.9.9.0.99.1.4', '1.9.9.0.99.1.7', '1.9.9.0.99.1.8'," & _
                    "'1.3.1.0.01.1.2', '1.3.1.0.01.1.5', '1.3.1.0.01.1.6'," & _
                    "'1.3.1.0.01.2.2', '1.3.1.0.01.2.5', '1.3.1.0.01.2.6'," & _
                    "'2.2.2.0.00.1.2', '2.2.2.0.00.1.5', '2.2.2.0.00.1.6'," & _
                    "'1.3.2.2.00.1.2', '1.3.2.2.00.1.5', '1.3.2.2.00.1.6'," & _
                    "'1.3.2.3.00.1.2', '1.3.2.3.00.1.5', '1.3.2.3.00.1.6'," & _
                    "'1.9.9.0.05.1.2', '1.9.9.0.05.1.5', '1.9.9.0.05.1.6'," & _
                    "'1.9.3.0.02.1.2', '1.9.3.0.02.1.5', '1.9.3.0.02.1.6'," & _
                    "'1.3.4.4.02.1.2', '1.3.4.4.02.1.5', '1.3.4.4.02.1.6'," & _
                    "'1.3.4.4.01.1.2', '1.3.4.4.01.1.5', '1.3.4.4.01.1.6'," & _
                    "'1.3.4.6.01.1.2', '1.3.4.6.01.1.5', '1.3.4.6.01.1.6'," & _
                    "'1.3.1.0.02.1.2', '1.3.1.0.02.1.5', '1.3.1.0.02.1.6'," & _
                    "'1.9.2.1.02.1.2', '1.9.2.1.02.1.5', '1.9.2.1.02.1.6'," & _
                    "'1.9.1.0.10.1.2', '1.9.1.0.10.1.5', '1.9.1.0.10.1.6'," & _
                    "'1.9.9.0.99.1.2', '1.9.9.0.99.1.5', '1.9.9.0.99.1.6'," & _
                    "'1.9.2.3.04.1.2', '1.9.2.3.04.1.5', '1.9.2.3.04.1.6'," & _
                    "'1.9.2.2.09.1.2', '1.9.2.2.09.1.5', '1.9.2.2.09.1.6'," & _
                    "'1.3.3.3.00.1.2', '1.3.3.3.00.1.5', '1.3.3.3.00.1.6'," & _
                    "'1.3.3.3.00.3.2', '1.3.3.3.00.3.5', '1.3.3.3.00.3.6'," & _
                    "'1.3.3.3.00.4.2', '1.3.3.3.00.4.5', '1.3.3.3.00.4.6'," & _
                    "'1.3.3.3.00.6.2', '1.3.3.3.00.6.5', '1.3.3.3.00.6.6'," & _
                    "'1.3.3.3.00.5.2', '1.3.3.3.00.5.5', '1.3.3.3.00.5.6'," & _
                    "'1.3.3.3.00.9.2', '1.3.3.3.00.9.5', '1.3.3.3.00.9.6'," & _
                    "'1.9.1.0.02.1.2', '1.9.1.0.02.1.5', '1.9.1.0.02.1.6'," & _
                    "'1.9.1.0.01.1.2', '1.9.1.0.01.1.5', '1.9.1.0.01.1.6'," & _
                    "'1.6.1.0.03.1.2', '1.6.1.0.03.1.5', '1.6.1.0.03.1.6'," & _
                    "'1.9.9.0.99.2.2', '1.9.9.0.99.2.5', '1.9.9.0.99.2.6'," & _
                    "'1.9.1.0.01.1.1','1.9.1.0.02.1.1','1.9.1.0.03.1.1','1.9.1.0.04.1.1','1.9.1.0.09.1.1','1.9.1.0.08.1.1'," & _
                    "'1.9.1.0.05.1.1','1.9.1.0.06.0.0','1.9.1.0.06.1.1', '1.9.1.0.06.2.1', '1.9.1.0.07.1.1','1.9.1.0.10.1.1','1.9.1.0.11.1.1'))  "
        End Get
    End Property

    ''' <summary>
    ''' Twenty exact codes ending in 3: the seventeen of ObterSQLFiltroReceitaDividaAtivaTributaria
    ''' plus the '1.1.1.8.01.1', '1.1.1.8.01.4' and '1.1.1.8.02.3' bases. The spaces after the
    ''' closing parentheses only pad the text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaReceitaDividaAtivaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        Get
            ' Worked case: '1.1.1.8.01.4.3.01' trims to '1.1.1.8.01.4.3' and passes.
            ' '1.1.1.8.01.4.4' fails, because only final digit 3 is listed.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))                  "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '1.1.1.' with a trailing dot, so the third segment must be exactly 1. Every tax-base
    ''' code used by the properties above passes.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImposto As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        Get

            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.1.%')"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRenda As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.1.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Head '1.2'. It covers the '1.2.1', '1.2.2' and '1.2.3' codes that appear in
    ''' ObterSQLFiltroConfins and ObterSQLFiltroReceitaPIN.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.2%')"
        End Get
    End Property
#End Region
#End Region

#Region "Padrão Funções Previsão"

    ''' <summary>
    ''' Unqualified '1.7.1.8.01.' prefix. It differs from
    ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas only in the qualifier and the dot after
    ''' '01'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaParticipacaoReceitaUniao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        Get
            Return " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.%')"
        End Get
    End Property



    ''' <summary>
    ''' Exact list of the '1.7.2.8.01' root and its detail codes with sixth segment 1 to 5.
    ''' '1.7.2.8.01.9.1', which ObterSQLFiltroReceitaTransferenciaEstado lists, is not included.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaParticipacaoReceitaEstadoPrevisao As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        Get
            ' Worked case: '1.7.2.8.01.4.1.02' trims to '1.7.2.8.01.4.1' and matches.
            ' '1.7.2.8.01.9.1' fails.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1'))"

        End Get
    End Property

    ''' <summary>
    ''' Nineteen tax bases, each with final digits 2, 5 and 6, for 57 exact codes. Each line of the
    ''' literal holds one base, which keeps the three digits together when a base is added or
    ''' removed.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        Get
            ' Worked case: '1.1.1.8.02.3.6' passes here but not
            ' ObterSQLFiltroReceitaMultaJuroMoraTributo, whose list lacks the '1.1.1.8.02.3' base.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                  "('1.1.1.1.01.1.2', '1.1.1.1.01.1.5', '1.1.1.1.01.1.6'," & _
                          "'1.1.1.3.01.1.2', '1.1.1.3.01.1.5', '1.1.1.3.01.1.6'," & _
                          "'1.1.1.3.02.1.2', '1.1.1.3.02.1.5', '1.1.1.3.02.1.6'," & _
                          "'1.1.1.3.03.1.2', '1.1.1.3.03.1.5', '1.1.1.3.03.1.6'," & _
                          "'1.1.1.4.01.5.2', '1.1.1.4.01.5.5', '1.1.1.4.01.5.6'," & _
                          "'1.1.1.5.01.2.2', '1.1.1.5.01.2.5', '1.1.1.5.01.2.6'," & _
                          "'1.1.1.1.02.1.2', '1.1.1.1.02.1.5', '1.1.1.1.02.1.6'," & _
                          "'1.1.1.2.01.1.2', '1.1.1.2.01.1.5', '1.1.1.2.01.1.6', " & _
                          "'1.1.1.2.01.2.2', '1.1.1.2.01.2.5', '1.1.1.2.01.2.6'," & _
                          "'1.1.1.8.01.3.2', '1.1.1.8.01.3.5', '1.1.1.8.01.3.6'," & _
                          "'1.1.2.1.02.1.2', '1.1.2.1.02.1.5', '1.1.2.1.02.1.6'," & _
                          "'1.1.2.1.02.2.2', '1.1.2.1.02.2.5', '1.1.2.1.02.2.6'," & _
                          "'1.1.2.1.01.1.2', '1.1.2.1.01.1.5', '1.1.2.1.01.1.6'," & _
                          "'1.1.1.8.01.1.2', '1.1.1.8.01.1.5', '1.1.1.8.01.1.6'," & _
                          "'1.1.1.8.01.4.2', '1.1.1.8.01.4.5', '1.1.1.8.01.4.6'," & _
                          "'1.1.1.8.02.3.2', '1.1.1.8.02.3.5', '1.1.1.8.02.3.6', " & _
                          "'1.1.1.8.01.2.2', '1.1.1.8.01.2.5', '1.1.1.8.01.2.6'," & _
                          "'1.1.1.8.02.1.2', '1.1.1.8.02.1.5', '1.1.1.8.02.1.6'," & _
                          "'1.1.3.0.00.1.2', '1.1.3.0.00.1.5','1.1.3.0.00.1.6'))"

        End Get
    End Property

    ''' <summary>
    ''' The nineteen bases of ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal plus
    ''' '1.1.2.2.01.1', each with final digits 4, 7 and 8, giving 60 exact codes.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        Get
            ' Worked case: '1.1.2.2.01.1.7' passes here. The 2/5/6 counterpart '1.1.2.2.01.1.5'
            ' has no entry in the Principal multa/juros list.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                  "('1.1.1.1.01.1.4', '1.1.1.1.01.1.7', '1.1.1.1.01.1.8'," & _
                          "'1.1.1.3.01.1.4', '1.1.1.3.01.1.7', '1.1.1.3.01.1.8'," & _
                          "'1.1.1.3.02.1.4', '1.1.1.3.02.1.7', '1.1.1.3.02.1.8'," & _
                          "'1.1.1.3.03.1.4', '1.1.1.3.03.1.7', '1.1.1.3.03.1.8'," & _
                          "'1.1.1.4.01.5.4', '1.1.1.4.01.5.7', '1.1.1.4.01.5.8'," & _
                          "'1.1.1.5.01.2.4', '1.1.1.5.01.2.7', '1.1.1.5.01.2.8'," & _
                          "'1.1.1.1.02.1.4', '1.1.1.1.02.1.7', '1.1.1.1.02.1.8'," & _
                          "'1.1.1.2.01.1.4', '1.1.1.2.01.1.7', '1.1.1.2.01.1.8', " & _
                          "'1.1.1.2.01.2.4', '1.1.1.2.01.2.7', '1.1.1.2.01.2.8'," & _
                          "'1.1.2.1.02.1.4', '1.1.2.1.02.1.7', '1.1.2.1.02.1.8'," & _
                          "'1.1.2.1.02.2.4', '1.1.2.1.02.2.7', '1.1.2.1.02.2.8'," & _
                          "'1.1.2.1.01.1.4', '1.1.2.1.01.1.7', '1.1.2.1.01.1.8'," & _
                          "'1.1.1.8.01.1.4', '1.1.1.8.01.1.7', '1.1.1.8.01.1.8'," & _
                          "'1.1.1.8.01.4.4', '1.1.1.8.01.4.7', '1.1.1.8.01.4.8'," & _
                          "'1.1.1.8.02.3.4', '1.1.1.8.02.3.7', '1.1.1.8.02.3.8'," & _
                          "'1.1.1.8.01.2.4', '1.1.1.8.01.2.7', '1.1.1.8.01.2.8', " & _
                          "'1.1.1.8.02.1.4', '1.1.1.8.02.1.7', '1.1.1.8.02.1.8'," & _
                          "'1.1.2.2.01.1.4', '1.1.2.2.01.1.7', '1.1.2.2.01.1.8'," & _
                          "'1.1.1.8.01.3.4', '1.1.1.8.01.3.7', '1.1.1.8.01.3.8'," & _
                          "'1.1.3.0.00.1.4', '1.1.3.0.00.1.7', '1.1.3.0.00.1.8'))"

        End Get
    End Property

    ''' <summary>
    ''' The same twenty codes ending in 3 as ObterSQLFiltroReceitaReceitaDividaAtivaTributaria,
    ''' written as a separate literal in a different line layout.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3', " & _
                   "'1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3', " & _
                   "'1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))"

        End Get
    End Property

    ''' <summary>
    ''' Exact list of roots and principal codes in the '1.1' range, plus '1.6.1.0.01.1.1' and
    ''' '1.3.3.2.01.2.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTributaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        Get
            ' Entries ending in 0, such as '1.1.1.8.01.2.0', match only codes whose 14th character
            ' is 0. The detail '1.1.1.8.01.2.1' is not listed and so does not pass.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.1.0.0.00.0.0','1.1.1.0.00.0.0','1.1.1.1.00.0.0','1.1.1.1.01.1.0','1.1.1.1.01.1.1','1.1.1.1.02.1.0','1.1.1.1.02.1.1','1.1.1.2.00.0.0'," & _
                    "'1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1','1.1.1.8.01.1.1','1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1'," & _
                    "'1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.8.01.2.0','1.1.1.8.01.3.0','1.1.1.8.01.4.1','1.1.1.4.00.0.0','1.1.1.4.01.0.0'," & _
                    "'1.1.1.4.01.1.1','1.1.1.4.01.2.1','1.1.1.4.01.3.1','1.1.1.4.01.4.1','1.1.1.4.01.5.1','1.1.1.8.02.1.0','1.1.1.8.02.2.0','1.1.1.5.00.0.0'," & _
                    "'1.1.1.5.01.1.0','1.1.1.5.01.1.1','1.1.1.5.01.2.1','1.1.1.8.02.3.0','1.1.1.8.02.3.1','1.1.1.8.02.4.1','1.1.2.0.00.0.0','1.1.2.1.00.0.0'," & _
                    "'1.1.2.1.01.1.1','1.1.2.1.02.0.0','1.1.2.1.02.1.1','1.1.2.1.02.2.1','1.1.2.1.03.1.1','1.1.2.1.04.1.1','1.1.2.2.00.0.0','1.1.2.2.01.1.1'," & _
                    "'1.1.2.2.02.1.1','1.6.1.0.01.1.1','1.1.2.1.05.1.1','1.1.3.0.00.1.1','1.1.3.8.01.1.1','1.1.3.8.02.1.1','1.1.3.8.03.1.1','1.1.3.8.04.1.1'," & _
                    "'1.1.3.8.99.1.1','1.3.3.2.01.2.1'))"

        End Get
    End Property

    ''' <summary>
    ''' The ObterSQLFiltroReceitaTributaria list with the leading 1 of each entry replaced by 7,
    ''' entry for entry, including '7.6.1.0.01.1.1' and '7.3.3.2.01.2.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTributariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.1.0.0.00.0.0','7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0'," & _
                           "'7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1'," & _
                           "'7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0'," & _
                           "'7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0'," & _
                           "'7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1','7.1.2.0.00.0.0','7.1.2.1.00.0.0'," & _
                           "'7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1'," & _
                           "'7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1'," & _
                           "'7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"

        End Get
    End Property

#Region "Funções de Dívida Pública"
    ''' <summary>
    ''' Builds its fragment through VBLibrary.AutoStringBuilder instead of a plain concatenation.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroRefinanciamentoDividaPublica As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        Get
            ' A new builder on every read, so text never accumulates across reads.
            Dim vsTemp As New VBLibrary.AutoStringBuilder
            ' '[1|2]' accepts 1, 2 or a pipe as the third segment. One pattern therefore covers
            ' the '2.1.1.1.00.2' and '2.1.2.1.00.2' heads that the two OPCreditoMobiliaria
            ' properties select separately.
            vsTemp += " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[1|2].1.00.2." & "%' )"

            ' The builder is returned where a String is expected, so the conversion defined on
            ' VBLibrary.AutoStringBuilder produces the final text.
            Return vsTemp
        End Get
    End Property

    ''' <summary>
    ''' Public, so readable on the class as well as through the interface. It delegates to the
    ''' database function funRetornaNivel and keeps rows where the function gives 2 for argument 1
    ''' and one of 2, 4, 5, 6, 7, 8, 9 for argument 7.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        Get
            ' That value set is the set of final digits the MultaJuroMora,
            ' MultaJuroMoraDividaAtiva and AtualizacaoMonetaria lists use. The column is written
            ' without the qualifier.
            Return "(.dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 And .dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"

        End Get
    End Property

    ''' <summary>
    ''' Same builder approach as ObterSQLFiltroRefinanciamentoDividaPublica.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroRefinanciamentoDividaContratual As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        Get
            Dim vsTemp As New VBLibrary.AutoStringBuilder
            ' '[2|1]' accepts 2, 1 or a pipe as the third segment, covering the '2.1.1.8.01.6' and
            ' '2.1.2.8.01.6' heads that the OPCreditoContratual Interno and Externo properties
            ' use.
            vsTemp += " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.[2|1].8.01.6." & "%' )"

            Return vsTemp
        End Get
    End Property

#End Region

#Region "Alienação de Bens"

    ''' <summary>
    ''' Head '2.2.1'. The fragment starts with '(' and no leading space, so the caller must add one
    ''' when appending it after a keyword.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBensMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        Get
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Head '2.2.2'. It includes the three prefixes of ObterSQLFiltroAlienacaoOutrosBensIMoveis.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2%' )"

        End Get
    End Property

    ''' <summary>
    ''' Public; head '2.2.3', again starting with '(' without a space.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        Get
            Return "(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.3%' )"
        End Get
    End Property

    ''' <summary>
    ''' Head '8.2.1', the form of '2.2.1' with the leading 2 replaced by 8.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBensMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Head '8.2.2'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.2%' )"

        End Get
    End Property

    ''' <summary>
    ''' Public; head '8.2.3'.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2.3%' )"
        End Get
    End Property

    ''' <summary>
    ''' Three prefixes on '2.2.2.0.00.1' with final digits 2, 5 and 6. They are also exact entries
    ''' in ObterSQLFiltroReceitaDemaisMultaJuroMora and ObterSQLFiltroReceitaMultaJuroMora.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoOutrosBensIMoveis As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.2%' OR CDNATUREZARECEITA LIKE '2.2.2.0.00.1.5%' OR CDNATUREZARECEITA LIKE '2.2.2.0.00.1.6%' )"
        End Get

    End Property


    ''' <summary>
    ''' The same three final digits on the '7.2.2.0.00.1' base.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.2%' OR CDNATUREZARECEITA LIKE '7.2.2.0.00.1.5%' OR CDNATUREZARECEITA LIKE '7.2.2.0.00.1.6%' )"
        End Get

    End Property


#End Region


    ''' <summary>
    ''' Eight prefixes, '1.1.1.2.01.1.1' through '1.1.1.2.01.1.8': every final digit on that base
    ''' except 0 and 9.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        Get
            ' Worked case: '1.1.1.2.01.1.9' matches none of the eight, because the prefix set
            ' stops at 8.
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & _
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
    ''' Identical text to ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro, so the two filters always
    ''' select the same rows.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFlitroIPTRMunicipioConveniadoPrincipal As String Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & " CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.5%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.6%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.7%' " & _
                        " OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%' )"
        End Get
    End Property


#Region "CONTRIBUIÇÃO"


    ''' <summary>
    ''' Prefix '1.2.1.0.04.1.1'. The '1.2.1.0.04' head's sixth segments 1 to 4 are spread over this
    ''' property and three of the next four.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoPatronalAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.1.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Prefix '1.2.1.8.02.1.1', under a different head from its neighbours. Both this code and
    ''' '1.2.1.0.04.1.1' are exact entries in ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoPatronalAtivoMilitar As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.8.02.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 2 of the '1.2.1.0.04' head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoServidorAtivoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.2.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 3 of the '1.2.1.0.04' head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoServidorInativoCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.3.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Sixth segment 4 of the '1.2.1.0.04' head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoPensionistaCivil As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.2.1.0.04.4.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string instead of a parenthesised condition, so a caller has to check for
    ''' that before joining it with AND or OR.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaServico As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        Get
            Return ""
        End Get
    End Property


#End Region

#Region "RGPS"

    ''' <summary>
    ''' Prefix '1.9.9.0.03.1.1'. The same base with 2/5/6, 4/7/8 and 3 appears in the
    ''' DemaisMultaJuroMora and DividaAtivaNaoTributaria lists.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCompensacaoFinanceiraRPPS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.9.9.0.03.1.1%' )"
        End Get
    End Property

#End Region
#End Region

#Region "Alienação de Bens"

    ''' <summary>
    ''' The whole '2.2' range minus the single code '2.2.1.2.04.1.3', which
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital counts instead.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBens As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        Get
            ' The NOT clause follows the closing parenthesis of the LIKE, so the fragment reads 'A
            ' AND NOT B' with no outer pair. Because AND binds tighter than OR, wrap it before
            ' ORing. Example: '2.2.1.2.04.1.3.01' trims to the excluded code and fails;
            ' '2.2.2.0.00.1.1' passes.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.2%' ) AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('2.2.1.2.04.1.3') "
        End Get
    End Property

    ''' <summary>
    ''' Prefix '7.2.1.0.04.1.1', the leading-7 form of
    ''' ObterSQLFiltroContribuicaoPatronalAtivoCivil's code.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.0.04.1.1%' )"
        End Get
    End Property

    ''' <summary>
    ''' Prefix '7.2.1.8.01.1.1'; its leading-1 form is one of the exact codes in
    ''' ObterSQLFiltroConfins.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContribuicaoPrevidenciariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.2.1.8.01.1.1%' )"
        End Get
    End Property


    ''' <summary>
    ''' Returns an empty string, like ObterSQLFiltroReceitaServico.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaServicoIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        Get
            Return ""
        End Get
    End Property

#End Region

#Region "RGPS"

    ''' <summary>
    ''' Prefix '7.9.9.0.03.1.1', the leading-7 form of ObterSQLFiltroCompensacaoFinanceiraRPPS's
    ''' prefix.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '7.9.9.0.03.1.1%' )"
        End Get
    End Property

#End Region

#Region "Alienação de Bens"

    ''' <summary>
    ''' The '8.2' range minus '8.2.1.2.04.1.3'. Here the NOT sits inside the outer parentheses, so
    ''' the fragment is one self-contained condition, unlike ObterSQLFiltroAlienacaoBens.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBensIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        Get
            ' Worked case: '8.2.1.2.04.1.1' passes. '8.2.1.2.04.1.3' trims to the excluded value
            ' and fails.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '8.2%' AND NOT SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('8.2.1.2.04.1.3') ) "
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Exact list of the '1.2.1' root and codes beneath it, plus '1.9.3.0.04.1.1' and
    ''' '1.2.3.0.01.1.1'. Entries ending in 0, such as '1.2.1.0.07.0.0', match only codes whose
    ''' first 14 characters are that root text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroConfins As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        Get
            ' Worked case: a stored '1.2.1.0.04.3.1.02' trims to '1.2.1.0.04.3.1' and matches.
            ' That is the same code ObterSQLFiltroContribuicaoServidorInativoCivil selects by
            ' prefix.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                            "('1.2.1.0.00.0.0'," & _
                             "'1.2.1.0.01.1.0'," & _
                             "'1.2.1.0.01.1.1'," & _
                             "'1.2.1.0.12.1.1'," & _
                             "'1.2.1.0.10.1.1'," & _
                             "'1.2.1.0.13.1.1'," & _
                             "'1.2.1.0.14.1.1'," & _
                             "'1.2.1.0.15.1.1'," & _
                             "'1.2.1.0.18.1.0'," & _
                             "'1.2.1.0.18.1.1'," & _
                             "'1.2.1.0.05.1.1'," & _
                             "'1.2.1.0.08.1.1'," & _
                             "'1.2.1.0.07.0.0'," & _
                             "'1.2.1.0.07.1.1'," & _
                             "'1.2.1.0.07.2.1'," & _
                             "'1.2.1.0.07.3.1'," & _
                             "'1.2.1.0.07.4.1'," & _
                             "'1.2.1.0.07.5.1'," & _
                             "'1.9.3.0.04.1.1'," & _
                             "'1.2.1.0.07.6.1'," & _
                             "'1.2.1.0.04.0.0'," & _
                             "'1.2.1.0.04.1.1'," & _
                             "'1.2.1.8.02.1.1'," & _
                             "'1.2.1.0.04.2.1'," & _
                             "'1.2.1.8.02.2.1'," & _
                             "'1.2.1.0.04.3.1'," & _
                             "'1.2.1.8.02.3.1'," & _
                             "'1.2.1.0.04.4.1'," & _
                             "'1.2.1.8.02.4.1'," & _
                             "'1.2.1.8.01.1.1'," & _
                             "'1.2.1.8.01.2.1'," & _
                             "'1.2.1.8.01.3.1'," & _
                             "'1.2.1.0.04.5.1'," & _
                             "'1.2.1.0.04.6.1'," & _
                             "'1.2.1.0.04.7.1'," & _
                             "'1.2.1.0.04.8.1'," & _
                             "'1.2.1.0.03.1.0'," & _
                             "'1.2.1.0.03.1.1'," & _
                             "'1.2.1.0.06.0.0'," & _
                             "'1.2.1.0.06.1.1'," & _
                             "'1.2.1.0.06.2.1'," & _
                             "'1.2.1.0.16.1.1'," & _
                             "'1.2.1.0.17.1.1'," & _
                             "'1.2.3.0.01.1.1'," & _
                            "'1.2.1.0.09.1.1'," & _
                            "'1.2.1.0.02.1.1'," & _
                            "'1.2.1.0.11.1.1'," & _
                            "'1.2.1.0.11.2.1'," & _
                            "'1.2.1.0.99.1.1' ))"

        End Get
    End Property


    ''' <summary>
    ''' ObterSQLFiltroConfins with the leading 1 of each entry replaced by 7, in the same order,
    ''' including '7.9.3.0.04.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroConfinsIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                          "('7.2.1.0.00.0.0'," & _
                           "'7.2.1.0.01.1.0'," & _
                           "'7.2.1.0.01.1.1'," & _
                           "'7.2.1.0.12.1.1'," & _
                           "'7.2.1.0.10.1.1'," & _
                           "'7.2.1.0.13.1.1'," & _
                           "'7.2.1.0.14.1.1'," & _
                           "'7.2.1.0.15.1.1'," & _
                           "'7.2.1.0.18.1.0'," & _
                           "'7.2.1.0.18.1.1'," & _
                           "'7.2.1.0.05.1.1'," & _
                           "'7.2.1.0.08.1.1'," & _
                           "'7.2.1.0.07.0.0'," & _
                           "'7.2.1.0.07.1.1'," & _
                           "'7.2.1.0.07.2.1'," & _
                           "'7.2.1.0.07.3.1'," & _
                           "'7.2.1.0.07.4.1'," & _
                           "'7.2.1.0.07.5.1'," & _
                           "'7.9.3.0.04.1.1'," & _
                           "'7.2.1.0.07.6.1'," & _
                           "'7.2.1.0.04.0.0'," & _
                           "'7.2.1.0.04.1.1'," & _
                           "'7.2.1.8.02.1.1'," & _
                           "'7.2.1.0.04.2.1'," & _
                           "'7.2.1.8.02.2.1'," & _
                           "'7.2.1.0.04.3.1'," & _
                           "'7.2.1.8.02.3.1'," & _
                           "'7.2.1.0.04.4.1'," & _
                           "'7.2.1.8.02.4.1'," & _
                           "'7.2.1.8.01.1.1'," & _
                           "'7.2.1.8.01.2.1'," & _
                           "'7.2.1.8.01.3.1'," & _
                           "'7.2.1.0.04.5.1'," & _
                           "'7.2.1.0.04.6.1'," & _
                           "'7.2.1.0.04.7.1'," & _
                           "'7.2.1.0.04.8.1'," & _
                           "'7.2.1.0.03.1.0'," & _
                           "'7.2.1.0.03.1.1'," & _
                           "'7.2.1.0.06.0.0'," & _
                           "'7.2.1.0.06.1.1'," & _
                           "'7.2.1.0.06.2.1'," & _
                           "'7.2.1.0.16.1.1'," & _
                           "'7.2.1.0.17.1.1'," & _
                           "'7.2.3.0.01.1.1'," & _
                           "'7.2.1.0.09.1.1'," & _
                           "'7.2.1.0.02.1.1'," & _
                           "'7.2.1.0.11.1.1'," & _
                           "'7.2.1.0.11.2.1'," & _
                          "'7.2.1.0.99.1.1' ))"

        End Get
    End Property

    ''' <summary>
    ''' Exact codes mostly under '1.9.9', '1.9.3' and '1.9.2', plus '1.6.3.0.02.2.1', which
    ''' ObterSQLFiltroReceitaOutrasReceitasCorrente also lists.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDiversa As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        Get
            ' Worked case: '1.9.9.0.99.2.1' passes. '1.9.9.0.99.2.2' fails here but passes
            ' ObterSQLFiltroReceitaDemaisMultaJuroMora.
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.9.9.0.00.0.0','1.9.9.0.99.1.1','1.9.9.0.12.0.0','1.9.9.0.12.1.1','1.9.9.0.12.2.1','1.9.3.0.02.0.0','1.9.3.0.02.1.1','1.9.3.0.02.2.1'," & _
                   "'1.9.3.0.03.1.1','1.9.3.0.01.1.1','1.9.2.3.03.1.1','1.9.2.2.10.0.0','1.9.2.2.10.1.1','1.9.2.2.10.2.1','1.9.9.0.05.1.1','1.9.9.0.08.1.1'," & _
                   "'1.9.9.0.10.1.1','1.6.3.0.02.2.1','1.9.9.0.04.1.1','1.9.2.1.03.1.1','1.9.9.0.09.1.1','1.9.9.0.07.1.1','1.9.9.0.06.1.1','1.9.9.0.11.1.1'," & _
                   "'1.9.9.0.99.0.0','1.9.9.0.99.2.1' ))"
        End Get
    End Property

    ''' <summary>
    ''' Start of the Anexo18 filters. Each tests a short head with LIKE and writes the column
    ''' unqualified. Most come in pairs where the Intra version replaces a leading 1 with 7 or a
    ''' leading 2 with 8, such as '1.1%' here and '7.1%' next.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTributariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        Get
            Return " ( CDNATUREZARECEITA LIKE '1.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.1', the Intra form of '1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaTributariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '1.2', equal in effect to ObterSQLFiltroReceitaImpostoProducaoCirculacao apart from the
    ''' qualifier.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaContribuicaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.2'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaContribuicaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.2%') "
        End Get
    End Property

    ''' <summary>
    ''' The '1.3' range minus six heads. The excluded heads are exactly those
    ''' ObterSQLFiltroRemDispAnexo18 includes, so the two split '1.3' with no overlap.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPatrimonialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        Get
            ' Worked case: '1.3.2.1.00.3.1' fails the fourth NOT LIKE and goes to
            ' ObterSQLFiltroRemDispAnexo18. '1.3.2.1.00.6.1' passes every NOT LIKE and stays here.
            ' '1.3.3.3.00.1.1' also stays here.
            Return " (CDNATUREZARECEITA LIKE '1.3%' AND " & _
                   " (CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.9.00.1%' ))"
        End Get
    End Property

    ''' <summary>
    ''' Intra form: the '7.3' range minus the six heads of ObterSQLFiltroRemDispAnexo18Intra.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPatrimonialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.3%' AND " & _
                   " (CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.9.00.1%' ))"
        End Get
    End Property

    ''' <summary>
    ''' Head '1.4'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaAgropecuariaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.4'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaAgropecuariaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.4%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '1.5'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaIndustrialAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.5%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.5'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaIndustrialAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.5%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '1.6'. It also covers '1.6.3.0.01.1.0', which ObterSQLFiltroReceitaServicoSaude matches
    ''' alone.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaServicoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.6'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaServicoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Six heads, the exact complement inside '1.3' of ObterSQLFiltroReceitaPatrimonialAnexo18.
    ''' ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras has these six plus '1.3.2.1.00.6'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroRemDispAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        Get
            Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.2%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.3%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.4%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.5%' OR CDNATUREZARECEITA  LIKE '1.3.2.9.00.1%' ) "
        End Get
    End Property


    ''' <summary>
    ''' The six heads with the leading 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroRemDispAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA  LIKE '7.3.2.1.00.1%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.2%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.3%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.4%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.5%' OR CDNATUREZARECEITA  LIKE '7.3.2.9.00.1%' ) "
        End Get
    End Property


    ''' <summary>
    ''' '1.9' plus the '2.9.2', '2.9.3', '2.9.4' and '2.9.9' heads. '2.9.1' is left out here and
    ''' selected by ObterSQLFiltroCapitalSocialanexo18.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDerOrigAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.9%' OR CDNATUREZARECEITA LIKE '2.9.2%' OR CDNATUREZARECEITA LIKE '2.9.3%' OR CDNATUREZARECEITA LIKE '2.9.4%' OR CDNATUREZARECEITA LIKE '2.9.9%' ) "
        End Get
    End Property

    ''' <summary>
    ''' Head '7.9' plus '8.9.2', '8.9.3', '8.9.4' and '8.9.9'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaDerOrigAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.9%' OR CDNATUREZARECEITA LIKE '8.9.2%' OR CDNATUREZARECEITA LIKE '8.9.3%' OR CDNATUREZARECEITA LIKE '8.9.4%' OR CDNATUREZARECEITA LIKE '8.9.9%' ) "
        End Get
    End Property


    ''' <summary>
    ''' Heads '1.7.1' and '2.4.1'. Unlike
    ''' ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao, no '1.7.5' head is included.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.1%' OR CDNATUREZARECEITA LIKE '2.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Heads '7.7.1' and '8.4.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.1%' OR CDNATUREZARECEITA LIKE '8.4.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Heads '1.7.2' and '2.4.2', with no trailing dot and no qualifier. The fragment ends in ')'
    ''' without a trailing space.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransEstadoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.2%' OR CDNATUREZARECEITA LIKE '2.4.2%')"
        End Get
    End Property


    ''' <summary>
    ''' Heads '7.7.2' and '8.4.2'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransEstadoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.2%' OR CDNATUREZARECEITA LIKE '8.4.2%')"
        End Get
    End Property

    ''' <summary>
    ''' Heads '1.7.3' and '2.4.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransMunicipioAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '1.7.3%' OR CDNATUREZARECEITA LIKE '2.4.3%')"
        End Get
    End Property

    ''' <summary>
    ''' Heads '7.7.3' and '8.4.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransMunicipioAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '7.7.3%' OR CDNATUREZARECEITA LIKE '8.4.3%')"
        End Get
    End Property


    ''' <summary>
    ''' A '1.7.' code outside the '1.7.1', '1.7.2' and '1.7.3' heads, or a '2.4.' code outside the
    ''' '2.4.1', '2.4.2' and '2.4.3' heads, goes here. Each '1.7.' or '2.4.' code therefore passes
    ''' exactly one of this filter and the União, Estado and Município Anexo18 filters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransCorrenteRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        Get
            ' Worked case: '1.7.5.8.01.1.1' passes the first branch. '1.7.3.8.10.1.1' fails it
            ' through NOT LIKE '1.7.3%'. The vbCrLf and the indentation only split the text across
            ' lines.
            Return " ((CDNATUREZARECEITA LIKE '1.7.%' AND (CDNATUREZARECEITA NOT LIKE '1.7.1%' AND CDNATUREZARECEITA NOT LIKE '1.7.2%' AND CDNATUREZARECEITA NOT LIKE '1.7.3%')) " & vbCrLf & _
                   "                   OR (CDNATUREZARECEITA LIKE '2.4.%' AND (CDNATUREZARECEITA NOT LIKE '2.4.1%' AND CDNATUREZARECEITA NOT LIKE '2.4.2%' AND CDNATUREZARECEITA NOT LIKE '2.4.3%'))) "
        End Get
    End Property

    ''' <summary>
    ''' Intra form over the '7.7.' and '8.4.' heads, excluding their first three sub-heads in the
    ''' same way.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        Get
            Return " ((CDNATUREZARECEITA LIKE '7.7.%' AND (CDNATUREZARECEITA NOT LIKE '7.7.1%' AND CDNATUREZARECEITA NOT LIKE '7.7.2%' AND CDNATUREZARECEITA NOT LIKE '7.7.3%')) " & vbCrLf & _
                   "                   OR (CDNATUREZARECEITA LIKE '8.4.%' AND (CDNATUREZARECEITA NOT LIKE '8.4.1%' AND CDNATUREZARECEITA NOT LIKE '8.4.2%' AND CDNATUREZARECEITA NOT LIKE '8.4.3%'))) "
        End Get
    End Property


    ''' <summary>
    ''' The whole '2.2' range, without the '2.2.1.2.04.1.3' exclusion that
    ''' ObterSQLFiltroAlienacaoBens applies.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBemAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.2%') "
        End Get
    End Property


    ''' <summary>
    ''' The whole '8.2' range, with no exclusion.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAlienacaoBemAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.2%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '2.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAmortizacaoEmprestimoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.3%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '8.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.3%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '2.1'. It covers every refinancing and OPCredito head in this class.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOperacaoCreditoAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '8.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOperacaoCreditoAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.1%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '2.9.1', the head left out of ObterSQLFiltroReceitaDerOrigAnexo18.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCapitalSocialanexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.9.1%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '8.9.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCapitalSocialanexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.9.1%') "
        End Get
    End Property

    ''' <summary>
    ''' The whole '2.4' range, covering the '2.4.1', '2.4.2' and '2.4.3' heads used by the transfer
    ''' Anexo18 properties.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCapitalRecebidaAnexo18 As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        Get
            Return " (CDNATUREZARECEITA LIKE '2.4%') "
        End Get
    End Property

    ''' <summary>
    ''' The whole '8.4' range.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroCapitalRecebidaAnexo18Intra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        Get
            Return " (CDNATUREZARECEITA LIKE '8.4%') "
        End Get
    End Property

#Region "OPERAÇÃO DE CRÉDITO"

    ''' <summary>
    ''' Head '2.1.1.1.00.2'. ObterSQLFiltroRefinanciamentoDividaPublica covers this head and the
    ''' Externo head with one bracket pattern.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOPCreditoMobiliariaInterno As String _
            Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '2.1.2.1.00.2', the third-segment-2 sibling of the Interno head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOPCreditoMobiliariaExterno As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.1.00.2%') "
        End Get
    End Property


    ''' <summary>
    ''' Head '2.1.1.8.01.6'. ObterSQLFiltroRefinanciamentoDividaContratual covers it together with
    ''' the Externo head.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOPCreditoContratualInterno As String _
           Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.1.8.01.6%') "
        End Get
    End Property

    ''' <summary>
    ''' Head '2.1.2.8.01.6'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOPCreditoContratualExterno As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '2.1.2.8.01.6%') "

        End Get
    End Property

#End Region

    ''' <summary>
    ''' Declared without an Implements clause, so callers cannot reach it through the interface. Its
    ''' list equals the entries of ObterSQLFiltroReceitaTributariaIntra from '7.1.1.0.00.0.0'
    ''' through '7.1.1.8.02.4.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0'," & _
                           "'7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1'," & _
                           "'7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0'," & _
                           "'7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0'," & _
                           "'7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1' ))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRendaIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.0','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1'," & _
                           "'7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.0','7.1.2.0.00.0.0','7.1.2.1.00.0.0'," & _
                           "'7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1'," & _
                   "'7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1'))"
        End Get
    End Property


    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacaoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0'," & _
                           "'7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.0'," & _
                           "'7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Exact list of the '1.2.2' root and its detail codes. Entries ending in 0, such as
    ''' '1.2.2.0.08.0.0', match only that root text, while '1.2.2.0.08.1.1' is listed separately.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPIN As String
        Get

            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.2.2.0.00.0.0','1.2.2.0.01.1.1','1.2.2.0.01.2.1','1.2.2.0.02.1.1','1.2.2.0.03.1.1','1.2.2.0.04.1.0','1.2.2.0.04.1.1','1.2.2.0.05.1.1'," & _
                   "'1.2.2.0.06.1.1','1.2.2.0.07.1.1','1.2.2.0.08.0.0','1.2.2.0.08.1.1','1.2.2.0.08.2.1','1.2.2.0.09.0.0','1.2.2.0.09.1.1','1.2.2.0.09.2.1'," & _
                   "'1.2.2.0.10.1.1','1.2.2.0.99.1.0','1.2.2.0.99.1.1'))"

        End Get
    End Property

    ''' <summary>
    ''' ObterSQLFiltroReceitaPIN with the leading 1 of each entry replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPINIntra As String
        Get

            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.2.2.0.00.0.0','7.2.2.0.01.1.1','7.2.2.0.01.2.1','7.2.2.0.02.1.1','7.2.2.0.03.1.1','7.2.2.0.04.1.0','7.2.2.0.04.1.1','7.2.2.0.05.1.1'," & _
                   "'7.2.2.0.06.1.1','7.2.2.0.07.1.1','7.2.2.0.08.0.0','7.2.2.0.08.1.1','7.2.2.0.08.2.1','7.2.2.0.09.0.0','7.2.2.0.09.1.1','7.2.2.0.09.2.1'," & _
                   "'7.2.2.0.10.1.1','7.2.2.0.99.1.0','7.2.2.0.99.1.1'))"

        End Get
    End Property

    ''' <summary>
    ''' A fixed pattern that takes no input other than the qualifier. The Intra version below
    ''' returns the same text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublica As String
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"
        End Get
    End Property


    ''' <summary>
    ''' Same text as ObterSQLFiltroContIluminacaoPublica.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublicaIntra As String
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '99.99.99%')"
        End Get
    End Property

    ''' <summary>
    ''' Qualified head '1.3' with no exclusions, wider than ObterSQLFiltroReceitaPatrimonialAnexo18,
    ''' which removes six heads.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPatrimonial As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3%')"
        End Get
    End Property
    ''' <summary>
    ''' Qualified head '7.3'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPatrimonialIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3%')"
        End Get
    End Property
    ''' <summary>
    ''' The '1.3.1' root and three detail codes, compared on the first 14 characters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImobiliaria As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.3.1.0.00.0.0','1.3.1.0.01.1.1','1.3.1.0.01.2.1','1.3.1.0.99.1.1'))"
        End Get
    End Property
    ''' <summary>
    ''' The same four entries with the leading 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImobiliariaIntra As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.3.1.0.00.0.0','7.3.1.0.01.1.1','7.3.1.0.01.2.1','7.3.1.0.99.1.1'))"
        End Get
    End Property


    ''' <summary>
    ''' The '1.3.2' root and nine detail codes. It includes '1.3.2.1.00.6.1', which the Anexo18
    ''' split places in ObterSQLFiltroReceitaPatrimonialAnexo18 rather than
    ''' ObterSQLFiltroRemDispAnexo18.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.3.2.0.00.0.0','1.3.2.1.00.1.1','1.3.2.1.00.2.1','1.3.2.1.00.3.1','1.3.2.1.00.4.1','1.3.2.1.00.5.1','1.3.2.1.00.6.1','1.3.2.2.00.1.1','1.3.2.3.00.1.1','1.3.2.9.00.1.1'))"
        End Get
    End Property
    ''' <summary>
    ''' The same ten entries under '7.3.2'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.3.2.0.00.0.0','7.3.2.1.00.1.1','7.3.2.1.00.2.1','7.3.2.1.00.3.1','7.3.2.1.00.4.1','7.3.2.1.00.5.1','7.3.2.1.00.6.1','7.3.2.2.00.1.1','7.3.2.3.00.1.1','7.3.2.9.00.1.1'))"
        End Get
    End Property

    ''' <summary>
    ''' Exact codes under '1.3.3', '1.3.4' and '1.3.5', plus '1.3.1.0.02.1.1'. Roots ending in
    ''' '.0.0', such as '1.3.4.0.00.0.0', match only that root text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublico As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.3.1.0.02.1.1','1.3.3.0.00.0.0','1.3.3.1.00.0.0','1.3.3.1.01.1.1','1.3.3.1.02.1.1','1.3.3.1.03.1.1','1.3.3.1.04.1.1','1.3.3.2.01.1.1'," & _
                   "'1.3.3.2.01.2.1','1.3.3.2.04.1.1','1.3.3.3.00.0.0','1.3.3.3.00.1.1','1.3.3.3.00.3.1','1.3.3.3.00.4.1','1.3.3.3.00.5.1','1.3.3.3.00.6.1','1.3.3.3.00.7.1'," & _
                   "'1.3.3.3.00.9.1','1.3.3.9.99.1.1','1.3.4.0.00.0.0','1.3.4.1.01.0.0','1.3.4.1.01.1.1','1.3.4.1.01.2.1','1.3.4.3.01.1.1','1.3.4.4.01.1.1','1.3.4.5.01.1.1'," & _
                   "'1.3.4.5.02.1.1','1.3.4.6.00.0.0','1.3.4.6.01.1.1','1.3.4.6.01.2.1','1.3.4.6.02.1.1','1.3.4.6.02.2.1','1.3.4.6.99.1.1','1.3.4.6.99.2.1','1.3.4.9.99.1.1'," & _
                   "'1.3.5.0.01.1.1','1.3.5.0.02.1.1'))"
        End Get
    End Property
    ''' <summary>
    ''' The same list with the leading 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublicoIntra As String
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.3.1.0.02.1.1','7.3.3.0.00.0.0','7.3.3.1.00.0.0','7.3.3.1.01.1.1','7.3.3.1.02.1.1','7.3.3.1.03.1.1','7.3.3.1.04.1.1','7.3.3.2.01.1.1'," & _
                   "'7.3.3.2.01.2.1','7.3.3.2.04.1.1','7.3.3.3.00.0.0','7.3.3.3.00.1.1','7.3.3.3.00.3.1','7.3.3.3.00.4.1','7.3.3.3.00.5.1','7.3.3.3.00.6.1','7.3.3.3.00.7.1'," & _
                   "'7.3.3.3.00.9.1','7.3.3.9.99.1.1','7.3.4.0.00.0.0','7.3.4.1.01.0.0','7.3.4.1.01.1.1','7.3.4.1.01.2.1','7.3.4.3.01.1.1','7.3.4.4.01.1.1','7.3.4.5.01.1.1'," & _
                   "'7.3.4.5.02.1.1','7.3.4.6.00.0.0','7.3.4.6.01.1.1','7.3.4.6.01.2.1','7.3.4.6.02.1.1','7.3.4.6.02.2.1','7.3.4.6.99.1.1','7.3.4.6.99.2.1','7.3.4.9.99.1.1'," & _
                   "'7.3.5.0.01.1.1','7.3.5.0.02.1.1'))"
        End Get
    End Property

    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessao
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('1.3.4.1.00.0.0','1.3.4.1.02.0.0','1.3.4.1.02.1.1','1.3.4.1.02.2.1','1.3.4.1.02.3.1','1.3.4.1.02.4.1','1.3.4.1.03.0.0','1.3.4.1.03.1.1'," & _
                           "'1.3.4.1.03.2.1','1.3.4.1.03.3.1','1.3.4.1.03.4.1','1.3.4.1.04.0.0','1.3.4.1.04.1.1','1.3.4.1.04.2.1','1.3.4.1.04.3.1','1.3.4.1.04.4.1'," & _
                           "'1.3.4.2.00.0.0','1.3.4.2.02.0.0','1.3.4.2.02.1.1','1.3.4.2.02.4.0','1.3.4.2.02.4.1','1.3.4.2.03.0.0','1.3.4.2.03.1.1','1.3.4.2.03.4.0'," & _
                           "'1.3.4.2.03.4.1','1.3.4.4.02.1.1','1.3.4.5.03.1.1','1.3.4.5.03.2.1','1.3.4.6.99.3.1','1.3.4.9.01.1.1'))"

        End Get
    End Property
    ''' <summary>
    ''' The same list with the leading 1 replaced by 7.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessaoIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('7.3.4.1.00.0.0','7.3.4.1.02.0.0','7.3.4.1.02.1.1','7.3.4.1.02.2.1','7.3.4.1.02.3.1','7.3.4.1.02.4.1','7.3.4.1.03.0.0','7.3.4.1.03.1.1'," & _
                           "'7.3.4.1.03.2.1','7.3.4.1.03.3.1','7.3.4.1.03.4.1','7.3.4.1.04.0.0','7.3.4.1.04.1.1','7.3.4.1.04.2.1','7.3.4.1.04.3.1','7.3.4.1.04.4.1'," & _
                           "'7.3.4.2.00.0.0','7.3.4.2.02.0.0','7.3.4.2.02.1.1','7.3.4.2.02.4.0','7.3.4.2.02.4.1','7.3.4.2.03.0.0','7.3.4.2.03.1.1','7.3.4.2.03.4.0'," & _
                           "'7.3.4.2.03.4.1','7.3.4.4.02.1.1','7.3.4.5.03.1.1','7.3.4.5.03.2.1','7.3.4.6.99.3.1','7.3.4.9.01.1.1'))"

        End Get
    End Property
    ''' <summary>
    ''' A one-entry IN list, equivalent to an equality test on the first 14 characters.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivel
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('1.3.5.0.03.1.1'))"

        End Get
    End Property
    ''' <summary>
    ''' Two entries: the leading-7 form of the code above and '7.3.9.0.00.1.1', which is also the
    ''' prefix of ObterSQLFiltroOutraReceitaPatrimonialIntra.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivelIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                    "('7.3.5.0.03.1.1','7.3.9.0.00.1.1'))"

        End Get
    End Property
    ''' <summary>
    ''' Qualified prefix '1.3.9.0.00.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonial
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '1.3.9.0.00.1.1%')"
        End Get
    End Property
    ''' <summary>
    ''' Qualified prefix '7.3.9.0.00.1.1'.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra
        Get
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA  LIKE '7.3.9.0.00.1.1%')"
        End Get
    End Property
    ''' <summary>
    ''' Exact codes under the '2.4.1', '2.4.2' and '2.4.3' heads. Most end in 0, so a stored code
    ''' must carry that 0 at character 14 to match. '2.4.1.8.03.1.1' is the only entry ending in 1.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('2.4.1.0.00.0.0','2.4.1.8.01.1.0','2.4.1.8.03.1.1','2.4.1.8.05.1.0','2.4.1.8.99.1.0','2.4.2.0.00.0.0','2.4.2.8.01.1.0','2.4.2.8.03.1.0'," & _
                           "'2.4.2.8.05.1.0','2.4.2.8.99.1.0','2.4.3.0.00.0.0','2.4.3.8.01.1.0','2.4.3.8.99.1.0'))"
        End Get
    End Property
    ''' <summary>
    ''' The same entries with the leading 2 replaced by 8.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoIntra
        Get
            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN " & _
                   "('8.4.1.0.00.0.0','8.4.1.8.01.1.0','8.4.1.8.03.1.1','8.4.1.8.05.1.0','8.4.1.8.99.1.0','8.4.2.0.00.0.0','8.4.2.8.01.1.0','8.4.2.8.03.1.0'," & _
                           "'8.4.2.8.05.1.0','8.4.2.8.99.1.0','8.4.3.0.00.0.0','8.4.3.8.01.1.0','8.4.3.8.99.1.0'))"
        End Get
    End Property

    ''' <summary>
    ''' Public; a one-entry list '1.1.1.8.01.1.9'. The same code is a prefix in
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto, so rows selected here also pass that
    ''' filter.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
        Get

            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.01.1.9'))"
        End Get
    End Property

    ''' <summary>
    ''' Public; '1.1.1.8.02.3.9', which also falls under
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto and ObterSQLFiltroReceitaISSTodas.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS
        Get

            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.8.02.3.9'))"
        End Get
    End Property

    ''' <summary>
    ''' Public; '1.1.1.3.03.1.9', also a prefix in
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto but absent from
    ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN
        Get

            Return " (SUBSTRING(" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.03.1.9'))"
        End Get
    End Property

    ''' <summary>
    ''' Seven qualified prefixes: the six of ObterSQLFiltroRemDispAnexo18 plus '1.3.2.1.00.6'. The
    ''' empty "" pieces before each qualifier add nothing to the text.
    ''' </summary>
    Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        Get
            ' Worked case: '1.3.2.1.00.6.1' passes through the sixth prefix, although
            ' ObterSQLFiltroRemDispAnexo18 rejects it. '1.3.2.2.00.1.1' fails every prefix.
            Return " (" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.1%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.2%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.3%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.4%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.5%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.1.00.6%' OR " & _
                           "" & glfAliasCampoPPANaturezaReceita & "CDNATUREZARECEITA LIKE '1.3.2.9.00.1%') "
        End Get
    End Property

End Class
