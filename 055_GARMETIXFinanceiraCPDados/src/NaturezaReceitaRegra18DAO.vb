' Builds SQL condition fragments that pick revenue classification codes out of a CDNATUREZARECEITA
' column, one fragment per revenue grouping, each returned by a read-only property as a fixed
' string. Inicializar sets the table alias that many fragments put in front of the column, and
' those fragments read the alias each time they are evaluated, so a later call to Inicializar
' changes every result that follows. Matching takes two forms. A LIKE with a prefix and a trailing
' % matches a code at any depth below that prefix. A SUBSTRING of the first 14 characters compared
' with an IN list matches only codes whose first 14 characters equal a listed entry. Many
' groupings come in pairs whose Intra variant swaps the leading digit 1 for 7 or 2 for 8, and
' callers of INaturezaReceitaRegraDAO AND or OR the returned text into larger queries.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Implements INaturezaReceitaRegraDAO entirely through read-only properties that build strings
''' from literals and, for many of them, the alias field; no member here opens a connection or runs
''' a query, so the cost and the correctness of each filter depend on the query that embeds it.
''' </summary>
Public Class NaturezaReceitaRegra18DAO
  Implements INaturezaReceitaRegraDAO

  ''' <summary>
  ''' Concatenated directly in front of CDNATUREZARECEITA with no separator, so it must end with the
  ''' dot. Until Inicializar runs it is empty, and the aliased fragments then produce the bare
  ''' column, for example " (CDNATUREZARECEITA LIKE '1.7%') ".
  ''' </summary>
  Private glfAliasCampoPPANaturezaReceita As String = ""
  ''' <summary>
  ''' Holds the parExercicio value passed to Inicializar; each call to Inicializar overwrites it.
  ''' </summary>
  Private glfExercicio As Integer

  ''' <summary>
  ''' Private with an Implements clause, so it is reachable only through an INaturezaReceitaRegraDAO
  ''' reference. Each call replaces both fields, and every aliased property evaluated afterwards
  ''' reflects the new alias.
  ''' </summary>
  Private Sub Inicializar(ByVal parExercicio As Integer, ByVal parAliasCampoPPANaturezaReceita As String) Implements INaturezaReceitaRegraDAO.Inicializar
    ' Stored before the alias is resolved; the two assignments do not depend on each other.
    glfExercicio = parExercicio

    ' Assigning the default first and overriding it only on a non-empty argument means both "" and
    ' Nothing keep "NR.", since Visual Basic treats Nothing as equal to "" in the <> comparison
    ' below.
    glfAliasCampoPPANaturezaReceita = "NR."
    ' No trimming is done, so an argument of " " passes this test and becomes the alias, yielding
    ' " CDNATUREZARECEITA" in every aliased fragment.
    If (parAliasCampoPPANaturezaReceita <> "") Then
      ' Used verbatim. "R." yields "R.CDNATUREZARECEITA", while "R" without the dot yields
      ' "RCDNATUREZARECEITA", so the caller must supply the trailing dot.
      glfAliasCampoPPANaturezaReceita = parAliasCampoPPANaturezaReceita
    End If
    ' Caso seja vazio, assume como default 'NR'
  End Sub


  'DECLAÇÕES AO ANEXO 18

  'Anexo 18 - Inicio
  Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
    Get
      ' Like every fragment in the Anexo 18 block, it names the column without the alias, whatever
      ' Inicializar received. The prefix '1.1%' matches a code such as '1.1.1.8.01.1.1'. The
      ' leading and trailing spaces let callers concatenate the fragment directly.
      Return " ( CDNATUREZARECEITA LIKE '1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same shape as the non-Intra tax filter, with the leading digit 1 replaced by 7, so
  ''' '7.1.1.8.01.1.1' matches and '1.1.1.8.01.1.1' does not.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Matches the whole '1.2' branch, for example '1.2.1.0.04.1.1'. The Anexo 18 block applies no
  ''' exclusions here.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart of the '1.2' contribution filter, covering the '7.2' branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Takes every '1.3' code except six prefixes, which ObterSQLFiltroRemDispAnexo18 selects
  ''' instead. Together the two cover '1.3%' exactly, with no code in both, so any prefix added or
  ''' removed here must change there too.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
    Get
      ' Worked case: '1.3.2.1.00.1.1' starts with '1.3' but also matches the first NOT LIKE, so it
      ' is excluded here and counted by the RemDisp filter, while '1.3.1.0.01.1.1' passes every
      ' NOT LIKE and stays. The inner parentheses group the NOT LIKE chain under the outer AND.
      Return " (CDNATUREZARECEITA LIKE '1.3%' AND  (CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '1.3.2.9.00.1%' ))"
    End Get
  End Property

  ''' <summary>
  ''' Mirrors the '1.3' exclusion on the '7.3' branch, with the same six sub-prefixes rewritten from
  ''' 1.3.2 to 7.3.2, and pairs with ObterSQLFiltroRemDispAnexo18Intra in the same way.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.3%' AND  (CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.1%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.2%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.3%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.4%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.1.00.5%' AND CDNATUREZARECEITA  NOT LIKE '7.3.2.9.00.1%' ))"
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.4' branch, with no exclusions.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart of '1.4', matching '7.4'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.5' branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.5%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart of '1.5', matching '7.5'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.5%') "
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.6' branch. Unlike ObterSQLFiltroReceitaServico further down, this Anexo 18 version
  ''' excludes no service codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.6%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart of '1.6', matching '7.6'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.6%') "
    End Get
  End Property

  ''' <summary>
  ''' Complement of the patrimonial Anexo 18 filter within '1.3': it ORs exactly the six prefixes
  ''' that filter excludes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroRemDispAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
    Get
      ' Example: '1.3.2.9.00.1.1' matches the last alternative and so belongs here, while
      ' '1.3.2.9.00.2.1' matches none and falls into the patrimonial filter.
      Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.2%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.3%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.4%' OR CDNATUREZARECEITA  LIKE '1.3.2.1.00.5%' OR CDNATUREZARECEITA  LIKE '1.3.2.9.00.1%' ) "
    End Get
  End Property

  ''' <summary>
  ''' Intra complement on the '7.3' branch, using the same six prefixes with a leading 7.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA  LIKE '7.3.2.1.00.1%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.2%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.3%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.4%' OR CDNATUREZARECEITA  LIKE '7.3.2.1.00.5%' OR CDNATUREZARECEITA  LIKE '7.3.2.9.00.1%' ) "
    End Get
  End Property

  ''' <summary>
  ''' Joins the whole '1.9' branch with four '2.9' subgroups. '2.9.1' is left to
  ''' ObterSQLFiltroCapitalSocialanexo18, so the two split '2.9' without overlap. A code such as
  ''' '2.9.0.0.00.0.0' matches neither.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.9%' OR CDNATUREZARECEITA LIKE '2.9.2%' OR CDNATUREZARECEITA LIKE '2.9.3%' OR CDNATUREZARECEITA LIKE '2.9.4%' OR CDNATUREZARECEITA LIKE '2.9.9%' ) "
    End Get
  End Property

  ''' <summary>
  ''' Intra form: '7.9' plus the 8.9.2, 8.9.3, 8.9.4 and 8.9.9 subgroups, leaving '8.9.1' to the
  ''' Intra capital filter.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.9%' OR CDNATUREZARECEITA LIKE '8.9.2%' OR CDNATUREZARECEITA LIKE '8.9.3%' OR CDNATUREZARECEITA LIKE '8.9.4%' OR CDNATUREZARECEITA LIKE '8.9.9%' ) "
    End Get
  End Property

  ''' <summary>
  ''' Transfers under '1.7.1', for example '1.7.1.8.01.2.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.7.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '7.7.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.7.1%') "
    End Get
  End Property

  ''' <summary>
  ''' '1.7.2' transfers. This fragment and the three that follow have no trailing space, so text
  ''' appended directly after one of them must begin with a space.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.7.2%')"
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '7.7.2'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.7.2%')"
    End Get
  End Property

  ''' <summary>
  ''' '1.7.3' transfers.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '1.7.3%')"
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '7.7.3'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.7.3%')"
    End Get
  End Property

  ''' <summary>
  ''' Everything under '1.7.' not already claimed by the Uniao, Estado and Municipio filters. The
  ''' dot in '1.7.%' requires a separator after 1.7.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
    Get
      ' Worked case: '1.7.5.8.01.1.1' passes the LIKE and all three NOT LIKEs, so it is included,
      ' while '1.7.2.8.01.1.1' is rejected by the second NOT LIKE.
      Return " (CDNATUREZARECEITA LIKE '1.7.%' AND (CDNATUREZARECEITA NOT LIKE '1.7.1%' AND CDNATUREZARECEITA NOT LIKE '1.7.2%' AND CDNATUREZARECEITA NOT LIKE '1.7.3%')) "
    End Get
  End Property

  ''' <summary>
  ''' Same residual logic on the '7.7.' branch, excluding 7.7.1, 7.7.2 and 7.7.3.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '7.7.%' AND (CDNATUREZARECEITA NOT LIKE '7.7.1%' AND CDNATUREZARECEITA NOT LIKE '7.7.2%' AND CDNATUREZARECEITA NOT LIKE '7.7.3%')) "
    End Get
  End Property

  ''' <summary>
  ''' Whole '2.2' branch with no exclusion. ObterSQLFiltroAlienacaoBens, further down, removes one
  ''' code from the same branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '2.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '8.2'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '8.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Whole '2.3' branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '2.3%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '8.3'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '8.3%') "
    End Get
  End Property

  ''' <summary>
  ''' Whole '2.1' branch, which contains every prefix used by the OPCredito and Refinanciamento
  ''' filters below.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '8.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '8.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Only '2.9.1', the part of '2.9' that ObterSQLFiltroReceitaDerOrigAnexo18 leaves out.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '2.9.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '8.9.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '8.9.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Whole '2.4' branch, which also contains the exact codes listed by the TransUniao filter
  ''' further down.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
    Get
      Return " (CDNATUREZARECEITA LIKE '2.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Intra counterpart, matching '8.4'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
    Get
      Return " (CDNATUREZARECEITA LIKE '8.4%') "
    End Get
  End Property

  'Anexo 18 - Fim

  Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaInterno() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaInterno
    Get
      ' From here on, many fragments put the alias in front of the column. With the default alias
      ' this returns " (NR.CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') ". The prefix lies inside
      ' '2.1', so these codes also satisfy ObterSQLFiltroOperacaoCreditoAnexo18.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.1.1.00.2%') "
    End Get
  End Property


  Private ReadOnly Property ObterSQLFiltroOPCreditoMobiliariaExterno() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoMobiliariaExterno
    Get
      ' Same structure with 2.1.2 in place of 2.1.1, so the interno and externo prefixes never
      ' match the same code.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.2.1.00.2%') "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroOPCreditoContratualInterno() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualInterno
    Get
      ' Prefix '2.1.1.8.01.6', which is disjoint from the mobiliaria prefix '2.1.1.1.00.2' because
      ' the fourth segment differs.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.1.8.01.6%') "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroOPCreditoContratualExterno() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroOPCreditoContratualExterno
    Get
      ' Externo counterpart of the contratual prefix, with the third segment set to 2.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.2.8.01.6%') "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
    Get
      ' The bracket is a SQL Server LIKE character class that matches one character in that
      ' position, so both '2.1.1.1.00.2.1…' and '2.1.2.1.00.2.1…' satisfy it. These codes are
      ' therefore a subset of both OPCreditoMobiliaria filters.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.[1|2].1.00.2.1%' )"
    End Get
  End Property

  ''' <summary>
  ''' Public, unlike most members, so it can be called on the class as well as through the
  ''' interface. The condition compares the values funRetornaNivel returns for arguments 1 and 7, so
  ''' it is evaluated per row rather than as a prefix match, and the column is unqualified.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
    Get
      ' A row qualifies only when the level-1 call yields 2 and the level-7 call yields one of the
      ' seven listed values. Both calls run for every row the outer query tests.
      Return "(.dbo.funRetornaNivel(CDNATUREZARECEITA,1) = 2 And .dbo.funRetornaNivel(CDNATUREZARECEITA, 7) In (2,4,5,6,7,8,9) )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
    Get
      ' The same bracket class on the contratual branch: '2.1.1.8.01.6.1…' and '2.1.2.8.01.6.1…'
      ' both match, and listing 2 before 1 changes nothing.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.[2|1].8.01.6.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
    Get
      ' Prefix '2.2.1', a subset of the '2.2' alienation branch.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.2.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis
    Get
      ' Returns two parenthesised groups joined by OR with nothing around the whole expression. A
      ' caller that ANDs this with another condition must wrap it in parentheses, or the AND binds
      ' only to the second group.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.2.2%' ) OR ( CDNATUREZARECEITA LIKE '2.2.3%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra
    Get
      ' Intra form of the bens moveis prefix, matching '8.2.1'.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.2.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra
    Get
      ' Same OR-of-two-groups shape as the non-Intra version, so it needs the same outer
      ' parentheses when combined with AND.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.2.2%' ) OR ( CDNATUREZARECEITA LIKE '8.2.3%' )"
    End Get
  End Property


  Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
    Get
      ' A deeper prefix inside '2.2.2', so every match here also matches the first group of
      ' ObterSQLFiltroAlienacaoBensIMoveis.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.2.2.0.00.1.2%' )"
    End Get
  End Property
  ''' <summary>
  ''' Paired with the previous filter as its Intra variant; its literal begins with
  ''' '7.2.2.0.00.1.2'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.2.2.0.00.1.2%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
    Get
      ' Prefix '1.1.1.2.01.1.2'. It differs from the principal filter that follows only in the
      ' last digit, so the two never match the same code.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
    Get
      ' Prefix '1.1.1.2.01.1.1', the same text as
      ' ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
    Get
      ' Prefix '1.2.1.0.04.1.1'. The same 14-character code appears as an exact entry in
      ' ObterSQLFiltroConfins, so those codes satisfy both filters.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.0.04.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.8.02.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
    Get
      ' Prefix '1.2.1.0.04.2.1', the sibling of the patronal civil code with segment six set to 2.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.0.04.2.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
    Get
      ' Sibling code with segment six set to 3.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.0.04.3.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
    Get
      ' Sibling code with segment six set to 4. The four civil filters together cover segment-six
      ' values 1 to 4 under 1.2.1.0.04.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.0.04.4.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroReceitaServico() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
    Get
      ' Takes '1.6' codes and drops those whose first 14 characters are in the list. The alias
      ' appears in both places so both refer to the same column. Example: '1.6.1.0.03.1.2.01'
      ' truncates to '1.6.1.0.03.1.2' and is dropped, while '1.6.3.0.01.1.0' is kept.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.6%' AND NOT SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.6.1.0.03.1.4','1.6.1.0.03.1.4','1.6.1.0.03.1.2','1.6.1.0.03.1.3','1.6.1.0.03.1.3','1.6.9.0.99.1.3','1.6.3.0.02.2.1') ) "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
    Get
      ' Prefix '1.9.9.0.03.1.1', which lies inside the '1.9' branch covered by
      ' ObterSQLFiltroReceitaApenasOutrasReceitas.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.9.9.0.03.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBens() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
    Get
      ' Takes the '2.2' branch but drops codes whose first 14 characters equal '2.2.1.2.04.1.3', a
      ' code listed instead in ObterSQLFiltroReceitaOutrasReceitasCapital. The result is not
      ' enclosed in outer parentheses, so a caller mixing it with OR must add them.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.2%' ) AND NOT SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('2.2.1.2.04.1.3') "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
    Get
      ' Intra counterpart of the patronal civil contribution, '7.2.1.0.04.1.1'.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.2.1.0.04.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
    Get
      ' Prefix '7.2.1.8.01.1.1' on the Intra contribution branch.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.2.1.8.01.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroReceitaServicoIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
    Get
      ' Mirrors the service filter on '7.6', excluding the same seven-position codes rewritten
      ' with a leading 7.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.6%' AND NOT SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.6.1.0.03.1.4','7.6.1.0.03.1.4','7.6.1.0.03.1.2','7.6.1.0.03.1.3','7.6.1.0.03.1.3','7.6.9.0.99.1.3','7.6.3.0.02.2.1') ) "
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
    Get
      ' Intra counterpart of the compensacao financeira prefix, '7.9.9.0.03.1.1'.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.9.9.0.03.1.1%' )"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroAlienacaoBensIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
    Get
      ' Unlike the non-Intra version, this one wraps the LIKE and the NOT IN together in one pair
      ' of outer parentheses, so it can be combined with AND or OR as is.
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.2%' AND NOT SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('8.2.1.2.04.1.3') ) "
    End Get
  End Property


  ''' <summary>
  ''' Pure exact-match list: a code qualifies only when its first 14 characters equal an entry, so a
  ''' header such as '1.2.1.0.07.0.0' matches itself and its own longer descendants but not siblings
  ''' like '1.2.1.0.07.1.1', which are listed separately.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroConfins() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfins
    Get
      ' Worked case: '1.2.1.0.04.1.1.02' truncates to '1.2.1.0.04.1.1', which is listed, so it
      ' qualifies. The list also reaches outside '1.2' with '1.9.3.0.04.1.1'.
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
        "'1.2.1.0.00.0.0','1.2.1.0.01.1.0','1.2.1.0.01.1.1','1.2.1.0.12.1.1','1.2.1.0.10.1.1','1.2.1.0.13.1.1'" +
        ",'1.2.1.0.14.1.1','1.2.1.0.15.1.1','1.2.1.0.18.1.0','1.2.1.0.18.1.1','1.2.1.0.05.1.1','1.2.1.0.08.1.1'" +
        ",'1.2.1.0.07.0.0','1.2.1.0.07.1.1','1.2.1.0.07.2.1','1.2.1.0.07.3.1','1.2.1.0.07.4.1','1.2.1.0.07.5.1'" +
        ",'1.9.3.0.04.1.1','1.2.1.0.07.6.1','1.2.1.0.04.0.0','1.2.1.0.04.1.1','1.2.1.8.02.1.1','1.2.1.0.04.2.1','1.2.1.8.02.2.1'" +
        ",'1.2.1.0.04.3.1','1.2.1.8.02.3.1','1.2.1.0.04.4.1','1.2.1.8.02.4.1','1.2.1.8.01.1.1','1.2.1.8.01.2.1','1.2.1.8.01.3.1'" +
        ",'1.2.1.0.04.5.1','1.2.1.0.04.6.1','1.2.1.0.04.7.1','1.2.1.0.04.8.1','1.2.1.0.03.1.0','1.2.1.0.03.1.1','1.2.1.0.06.0.0'" +
        ",'1.2.1.0.06.1.1','1.2.1.0.06.2.1','1.2.1.0.16.1.1','1.2.1.0.17.1.1','1.2.3.0.01.1.1','1.2.1.0.09.1.1'" +
        ",'1.2.1.0.02.1.1','1.2.1.0.11.1.1','1.2.1.0.11.2.1','1.2.1.0.99.1.1' " +
      "))"
    End Get
  End Property

  ''' <summary>
  ''' Intra list, obtained entry by entry from the non-Intra one by changing the leading 1 to 7,
  ''' including '7.9.3.0.04.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroConfinsIntra() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
        "'7.2.1.0.00.0.0','7.2.1.0.01.1.0','7.2.1.0.01.1.1','7.2.1.0.12.1.1','7.2.1.0.10.1.1','7.2.1.0.13.1.1'" +
        ",'7.2.1.0.14.1.1','7.2.1.0.15.1.1','7.2.1.0.18.1.0','7.2.1.0.18.1.1','7.2.1.0.05.1.1','7.2.1.0.08.1.1'" +
        ",'7.2.1.0.07.0.0','7.2.1.0.07.1.1','7.2.1.0.07.2.1','7.2.1.0.07.3.1','7.2.1.0.07.4.1','7.2.1.0.07.5.1'" +
        ",'7.9.3.0.04.1.1','7.2.1.0.07.6.1','7.2.1.0.04.0.0','7.2.1.0.04.1.1','7.2.1.8.02.1.1','7.2.1.0.04.2.1','7.2.1.8.02.2.1'" +
        ",'7.2.1.0.04.3.1','7.2.1.8.02.3.1','7.2.1.0.04.4.1','7.2.1.8.02.4.1','7.2.1.8.01.1.1','7.2.1.8.01.2.1','7.2.1.8.01.3.1'" +
        ",'7.2.1.0.04.5.1','7.2.1.0.04.6.1','7.2.1.0.04.7.1','7.2.1.0.04.8.1','7.2.1.0.03.1.0','7.2.1.0.03.1.1','7.2.1.0.06.0.0'" +
        ",'7.2.1.0.06.1.1','7.2.1.0.06.2.1','7.2.1.0.16.1.1','7.2.1.0.17.1.1','7.2.3.0.01.1.1','7.2.1.0.09.1.1'" +
        ",'7.2.1.0.02.1.1','7.2.1.0.11.1.1','7.2.1.0.11.2.1','7.2.1.0.99.1.1' " +
      "))"
    End Get
  End Property

  ''' <summary>
  ''' Exact list centred on the '1.9' branch. It also contains '1.6.3.0.02.2.1', a code that
  ''' ObterSQLFiltroReceitaServico excludes, so that code is counted here rather than as service
  ''' revenue.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDiversa() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
               "'1.9.9.0.00.0.0','1.9.9.0.99.1.1','1.9.9.0.12.0.0','1.9.9.0.12.1.1','1.9.9.0.12.2.1','1.9.3.0.02.0.0','1.9.3.0.02.1.1'," +
               "'1.9.3.0.02.2.1','1.9.3.0.03.1.1','1.9.3.0.01.1.1','1.9.2.3.03.1.1','1.9.2.2.10.0.0','1.9.2.2.10.1.1','1.9.2.2.10.2.1'," +
               "'1.9.9.0.05.1.1','1.9.9.0.08.1.1','1.9.9.0.10.1.1','1.6.3.0.02.2.1','1.9.9.0.04.1.1','1.9.2.1.03.1.1','1.9.9.0.09.1.1'," +
               "'1.9.9.0.07.1.1','1.9.9.0.06.1.1','1.9.9.0.11.1.1','1.9.9.0.99.0.0','1.9.9.0.99.2.1' " +
        "))"
    End Get
  End Property

  ''' <summary>
  ''' Unlike the Anexo 18 filter that takes all of '1.1', this exact list admits only named codes
  ''' and adds '1.6.1.0.01.1.1' and '1.3.3.2.01.2.1' from other branches. A new '1.1' code therefore
  ''' needs an entry here to be counted.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTributaria() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
      "'1.1.0.0.00.0.0','1.1.1.0.00.0.0','1.1.1.1.00.0.0','1.1.1.1.01.1.0','1.1.1.1.01.1.1','1.1.1.1.02.1.0'," +
      "'1.1.1.1.02.1.1','1.1.1.2.00.0.0','1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1','1.1.1.8.01.1.1','1.1.1.3.00.0.0'" +
      ",'1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.8.01.2.0'" +
      ",'1.1.1.8.01.3.0','1.1.1.8.01.4.1','1.1.1.4.00.0.0','1.1.1.4.01.0.0','1.1.1.4.01.1.1','1.1.1.4.01.2.1','1.1.1.4.01.3.1'" +
      ",'1.1.1.4.01.4.1','1.1.1.4.01.5.1','1.1.1.8.02.1.0','1.1.1.8.02.2.0','1.1.1.5.00.0.0','1.1.1.5.01.1.0','1.1.1.5.01.1.1'" +
      ",'1.1.1.5.01.2.1','1.1.1.8.02.3.0','1.1.1.8.02.3.1','1.1.1.8.02.4.1','1.1.2.0.00.0.0','1.1.2.1.00.0.0','1.1.2.1.01.1.1'" +
      ",'1.1.2.1.02.0.0','1.1.2.1.02.1.1','1.1.2.1.02.2.1','1.1.2.1.03.1.1','1.1.2.1.04.1.1','1.1.2.2.00.0.0','1.1.2.2.01.1.1'" +
      ",'1.1.2.2.02.1.1','1.6.1.0.01.1.1','1.1.2.1.05.1.1','1.1.3.0.00.1.1','1.1.3.8.01.1.1','1.1.3.8.02.1.1','1.1.3.8.03.1.1'" +
      ",'1.1.3.8.04.1.1','1.1.3.8.99.1.1','1.3.3.2.01.2.1'" +
        "))"
    End Get
  End Property

  ''' <summary>
  ''' Intra list built from the non-Intra list by replacing the leading 1 with 7, including the
  ''' cross-branch '7.6.1.0.01.1.1' and '7.3.3.2.01.2.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTributariaIntra() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
      "'7.1.0.0.00.0.0','7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0'," +
      "'7.1.1.1.02.1.1','7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0'" +
      ",'7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0'" +
      ",'7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1'" +
      ",'7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1'" +
      ",'7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1','7.1.2.0.00.0.0','7.1.2.1.00.0.0','7.1.2.1.01.1.1'" +
      ",'7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1'" +
      ",'7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1'" +
      ",'7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'" +
        "))"
    End Get
  End Property

  ''' <summary>
  ''' The trailing dot in '1.1.1.%' requires a further segment, so '1.1.1.8.01.1.1' matches.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImposto() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.1.1.%')"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.1.2', the sibling of the '1.1.1' impostos prefix.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.1.2%')"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.2', so it covers the same codes as the contribution Anexo 18 filter, but through the
  ''' alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.2%')"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.1.1.8.02.3.1', the same text as
  ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.1.1.8.02.4.1', one of the three prefixes ORed by
  ''' ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Because the prefix runs to '.0.0', it matches '1.7.2.8.01.0.0' and longer codes starting with
  ''' it, but not siblings such as '1.7.2.8.01.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.01.0.0%') "
    End Get
  End Property

  ''' <summary>
  ''' ORs two prefixes from different branches. The alias is repeated on each operand, so a
  ''' caller-supplied alias qualifies both.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.01.3.1%') "
    End Get
  End Property

  ''' <summary>
  ''' The trailing '.%' demands a segment after the seventh, so '1.7.1.8.01.4.1' alone does not
  ''' match while '1.7.1.8.01.4.1.01' does.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1.%') "
    End Get
  End Property

  ''' <summary>
  ''' Shares its first alternative with ObterSQLFiltroReceitaCotaParteIPISobreExportacao; the second
  ''' alternative, '1.1.1.8.01.4', covers every ITBI sub-code.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.01', a superset of the FPM, FPE and IPTR cota-parte prefixes defined further
  ''' down.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01%') "
    End Get
  End Property

  ''' <summary>
  ''' ORs two sibling prefixes that differ only in segment six (1 and 2), each qualified by the
  ''' alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.1.00.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' IPTU family: this filter and the next three differ only in the last digit of '1.1.1.8.01.1.x'
  ''' (2, 4, 3 and 1), so no code matches more than one of them.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 4 of the IPTU family; ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto also
  ''' includes this prefix.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 3 of the IPTU family; ObterSQLFiltroReceitaDividaAtivaImposto also includes this
  ''' prefix.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 1 of the IPTU family.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' ITBI family on '1.1.1.8.01.4.x'; like IPTU, the four filters split by the final digit 2, 4, 3
  ''' and 1.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 4 of the ITBI family.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 3 of the ITBI family.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%') "
    End Get
  End Property

  ''' <summary>
  ''' Last digit 1 of the ITBI family, the same prefix that
  ''' ObterSQLFiltroReceitaCotaParteMunicipioMesJulho uses under 1.7.1 rather than 1.1.1.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.01.4.1%') "
    End Get
  End Property

  ''' <summary>
  ''' The trailing '.%' needs a segment after '1.1.1.8.02.3.2', so the 14-character code by itself
  ''' is not matched.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2.%') "
    End Get
  End Property

  ''' <summary>
  ''' Same trailing-dot rule on '1.1.1.8.02.3.4'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4.%') "
    End Get
  End Property

  ''' <summary>
  ''' Same trailing-dot rule on '1.1.1.8.02.3.3'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3.%') "
    End Get
  End Property

  ''' <summary>
  ''' ORs three prefixes; the second and third equal the SemAdicional and ISSFundoMunicipal filters,
  ''' so this is a superset of both.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + " CDNATUREZARECEITA LIKE '1.1.1.8.02.3.0%' OR  CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.4.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same prefix as ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.8.02.3.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same prefix as ObterSQLFlitroIPTRMunicipioConveniadoPrincipal.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.2.01.1.1%')"
    End Get
  End Property

  ''' <summary>
  ''' ORs two '1.1.1.3.03' prefixes that differ in segment six (1 and 4); ObterSQLFiltroReceitaIRRF
  ''' expresses the same pair with a bracket class.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + " CDNATUREZARECEITA LIKE '1.1.1.3.03.1.1%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.1%')"
    End Get
  End Property

  ''' <summary>
  ''' Six prefixes, all ending in 3, taken from the IPTU, ITBI, ISS, IRRF and IPTR families, so each
  ''' single-family divida ativa filter above is a subset of this one.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.3%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.3%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.3%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.3%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.3%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.3%')"
    End Get
  End Property

  ''' <summary>
  ''' Twelve prefixes in pairs ending 2 and 8 across six tax codes. The IPTU and ITBI MultaJuroMora
  ''' filters are each one of these prefixes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.8%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.8%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.2%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.8%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.8%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.2%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.8%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.2%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.8%')"
    End Get
  End Property

  ''' <summary>
  ''' Twelve prefixes in pairs ending 4 and 9 over the same six tax codes as the previous filter.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + " CDNATUREZARECEITA LIKE '1.1.1.8.01.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.1.9%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.01.4.9%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.4%' OR CDNATUREZARECEITA LIKE '1.1.1.8.02.3.9%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.1.9%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.4%' OR CDNATUREZARECEITA LIKE '1.1.1.3.03.4.9%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.4%' OR CDNATUREZARECEITA LIKE '1.1.1.2.01.1.9%')"
    End Get
  End Property

  Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
    End Get
  End Property

  ''' <summary>
  ''' Exact list of '1.1.1.3.0x.1.2' codes, ending in 2.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN
    Get
      Return " ( SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.3.01.1.2','1.1.1.3.02.1.2')) "
    End Get
  End Property

  ''' <summary>
  ''' Exact list of '1.1.1.3.0x.1.3' codes, ending in 3.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.3.01.1.3','1.1.1.3.02.1.3')) "
    End Get
  End Property

  ''' <summary>
  ''' Exact list of '1.1.1.3.0x.1.4' codes, ending in 4.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.02.1.4')) "
    End Get
  End Property

  ''' <summary>
  ''' Three exact '1.1.1.2.01' codes: the '.0.0' header plus the two sub-codes ending in 1.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.0.0','1.1.1.2.01.1.1','1.1.1.2.01.2.1')) "
    End Get
  End Property

  ''' <summary>
  ''' Two exact codes ending in 2 under '1.1.1.2.01'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTR() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.1.2','1.1.1.2.01.2.2')) "
    End Get
  End Property

  ''' <summary>
  ''' Two exact codes ending in 4 under '1.1.1.2.01'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.2.01.1.4','1.1.1.2.01.2.4'))"
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.7' branch by prefix.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferencia() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7%') "
    End Get
  End Property

  ''' <summary>
  ''' Contains every entry of ObterSQLFiltroReceitaTransferenciaUniao and
  ''' ObterSQLFiltroReceitaTransferenciaEstado, plus '1.7.3' and '1.7.5' codes, so it is a superset
  ''' of both. The spaces between some entries lie outside the quotes and do not change any value.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
        "'1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1'" +
        ",'1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1', '1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1'" +
        ",'1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1'" +
        ",'1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1'" +
        ",'1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1'" +
        ",'1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1'" +
        ",'1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1'" +
        ",'1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1','1.7.3.0.00.0.0','1.7.3.8.01.1.1'" +
        ",'1.7.3.8.02.1.1','1.7.3.8.99.1.1','1.7.5.8.01.1.1','1.7.5.8.01.2.1','1.7.5.8.99.1.1') )"
    End Get
  End Property

  ''' <summary>
  ''' Thirty exact '1.7.1' codes. A new code under 1.7.1 is not counted until it is added to this
  ''' list and to the intergovernmental list.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao() As String _
       Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
      "'1.7.1.0.00.0.0','1.7.1.8.01.0.0','1.7.1.8.01.1.1','1.7.1.8.01.2.1','1.7.1.8.01.3.1','1.7.1.8.01.4.1'," +
      "'1.7.1.8.01.5.1','1.7.1.8.01.6.1','1.7.1.8.01.7.1','1.7.1.8.01.8.1','1.7.1.8.02.0.0','1.7.1.8.02.1.1'," +
      "'1.7.1.8.02.2.1','1.7.1.8.02.3.1','1.7.1.8.02.4.1','1.7.1.8.02.5.1','1.7.1.8.02.6.1','1.7.1.8.02.9.1'," +
      "'1.7.1.8.03.1.1','1.7.1.8.04.1.1','1.7.1.8.05.0.0','1.7.1.8.05.1.1','1.7.1.8.05.2.1','1.7.1.8.05.3.1'," +
      "'1.7.1.8.05.4.1','1.7.1.8.05.9.1','1.7.1.8.06.1.1','1.7.1.8.07.1.1','1.7.1.8.08.1.1','1.7.1.8.99.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Sixteen exact '1.7.2' codes, the same ones the intergovernmental list carries for that branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN (" +
      "'1.7.2.0.00.0.0','1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1'," +
      "'1.7.2.8.01.5.1','1.7.2.8.01.9.1','1.7.2.8.02.0.0','1.7.2.8.02.1.1','1.7.2.8.02.2.1','1.7.2.8.02.3.1'," +
      "'1.7.2.8.02.9.1','1.7.2.8.03.1.1','1.7.2.8.04.1.1','1.7.2.8.99.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Exact list mostly from '2.9', plus '2.2.1.2.04.1.3', the code that
  ''' ObterSQLFiltroReceitaAlienacaoBens excludes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('2.9.0.0.00.0.0','2.9.1.0.00.1.0','2.9.1.0.00.1.1','2.9.2.0.00.0.0','2.9.2.0.00.1.1','2.9.2.0.00.2.1','2.9.3.0.00.1.1','2.2.1.2.04.1.3','2.9.4.0.00.1.1','2.9.9.8.01.1.1','2.9.9.0.00.1.1')) "
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.9' branch by prefix, without the exact-code list that
  ''' ObterSQLFiltroReceitaOutrasReceitasCorrente adds.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.9%') "
    End Get
  End Property

  ''' <summary>
  ''' A code qualifies either when its first 14 characters are in the list or when it starts with
  ''' '1.9'; the outer parentheses keep this OR together when the fragment is embedded. The list
  ''' holds mostly codes ending in 2, 3 or 4 from other branches.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2','1.1.1.3.01.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.4.01.5.2','1.1.1.5.01.2.2','1.1.1.1.02.1.2','1.1.1.2.01.1.2','1.1.1.2.01.2.2','1.1.1.8.01.3.2','1.1.2.1.02.1.2','1.1.2.1.02.2.2','1.1.2.1.01.1.2','1.1.1.8.01.1.2','1.1.1.8.01.4.2','1.1.1.8.02.3.2','1.1.1.8.01.2.2','1.1.1.8.02.1.2','1.1.3.0.00.1.2','1.2.1.0.01.1.2','1.2.1.0.12.1.2','1.2.2.0.08.2.2','1.2.1.0.18.1.2','1.2.2.0.09.1.2','1.2.2.0.10.1.2','1.2.1.0.04.1.2','1.2.1.0.04.2.2','1.2.1.0.03.1.2','1.2.1.0.09.1.2','1.2.1.0.02.1.2','1.2.1.0.07.1.2','1.2.1.0.07.2.2','1.2.1.0.07.3.2','1.2.1.0.07.4.2','1.2.1.0.07.5.2','1.2.2.0.06.1.2','1.2.1.0.10.1.2','1.2.1.0.08.1.2','1.2.2.0.03.1.2','1.2.2.0.05.1.2','1.2.1.0.11.1.2','1.2.1.0.11.2.2','1.1.1.1.01.1.4','1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.4.01.5.4','1.1.1.5.01.2.4','1.1.1.1.02.1.4','1.1.1.2.01.1.4','1.1.1.2.01.2.4','1.1.2.1.02.1.4','1.1.2.1.02.2.4','1.1.2.1.01.1.4','1.1.1.8.01.1.4','1.1.1.8.01.4.4','1.1.1.8.02.3.4','1.1.1.8.01.2.4','1.1.1.8.02.1.4','1.1.2.2.01.1.4','1.1.1.8.01.3.4','1.1.3.0.00.1.4','1.2.1.0.01.1.4','1.2.1.0.12.1.4','1.2.1.0.18.1.4','1.2.1.0.03.1.4','1.2.1.0.09.1.4','1.2.1.0.02.1.4','1.2.1.0.07.1.4','1.2.1.0.07.2.4','1.2.1.0.07.3.4','1.2.1.0.07.4.4','1.2.1.0.07.5.4','1.2.1.0.11.1.4','1.2.1.0.11.2.4','1.2.2.0.05.1.4','1.2.2.0.08.2.4','1.2.2.0.09.1.4','1.2.2.0.10.1.4','1.3.4.4.02.1.4','1.3.4.4.01.1.4','1.6.1.0.03.1.4','1.3.4.5.01.1.4','1.3.3.3.00.1.4','1.3.3.3.00.3.4','1.3.3.3.00.4.4','1.3.3.3.00.6.4','1.3.3.3.00.5.4','1.3.3.3.00.9.4','1.2.2.0.04.1.4','1.3.4.5.03.2.4','1.3.1.0.01.1.2','1.3.1.0.01.2.2','1.3.2.2.00.1.2','1.3.2.3.00.1.2','1.3.4.4.02.1.2','1.3.4.4.01.1.2','1.3.4.6.01.1.2','1.3.1.0.02.1.2','1.3.3.3.00.1.2','1.3.3.3.00.3.2','1.3.3.3.00.4.2','1.3.3.3.00.6.2','1.3.3.3.00.5.2','1.3.3.3.00.9.2','1.6.1.0.03.1.2','1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3','1.2.1.0.03.1.3','1.2.1.0.01.1.3','1.2.1.0.12.1.3','1.2.1.0.18.1.3','1.2.1.0.09.1.3','1.2.1.0.02.1.3','1.2.1.0.07.1.3','1.2.1.0.07.2.3','1.2.1.0.07.3.3','1.2.1.0.07.4.3','1.2.1.0.07.5.3','1.2.2.0.05.1.3','1.2.2.0.03.1.3','1.3.1.0.01.1.3','1.3.1.0.01.2.3','1.2.2.0.09.1.3','1.2.2.0.10.1.3','1.2.1.0.11.1.3','1.2.1.0.11.2.3','1.2.2.0.08.2.3','1.3.4.4.02.1.3','1.3.4.4.01.1.3','1.6.1.0.03.1.3','1.3.4.5.01.1.3','1.3.3.3.00.1.3','1.3.3.3.00.3.3','1.3.3.3.00.4.3','1.3.3.3.00.6.3','1.3.3.3.00.5.3','1.3.3.3.00.9.3','1.2.2.0.04.1.3','1.3.4.5.03.2.3','1.6.9.0.99.1.3','1.6.3.0.02.2.1') OR (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.9%'))"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.5.8.01.1.1'; ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB returns the same
  ''' text.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFUNDEB() As String _
        Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFUNDEB
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same text as ObterSQLFiltroReceitaTransferenciaFUNDEB.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB() As String _
      Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.5.8.01.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.5.8.01.2.1', the sibling of the FUNDEB code with segment six set to 2.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same text as ObterSQLFiltroReceitaTransferenciaComplementacaoUniaoFUNDEB.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB() As String _
      Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.5.8.01.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' The bracket class matches one character in segment six, so both '1.1.1.3.03.1.1…' and
  ''' '1.1.1.3.03.4.1…' qualify, the same pair that
  ''' ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte ORs explicitly.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaIRRF() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.3.03.[1|4].1%') "
    End Get
  End Property

  ''' <summary>
  ''' The bracket in segment six admits '1.1.1.2.01.1.3…' and '1.1.1.2.01.2.3…', the divida ativa
  ''' codes of both IPTR sub-codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.2.01.[1|2].3%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.3.2.1.00.1.1', which several properties further down repeat, some with the alias and
  ''' some without.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaOutraReceita() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.1.00.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' The property name differs from the interface member it implements
  ''' (ObterSQLFiltroReceitaReceitaValorMobiliario); callers using the interface must use that name.
  ''' Matches prefix '2.9.9.0.00.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaValorMobiliario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.9.9.0.00.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' ORs a current-transfer prefix '1.7.2.8.' with a capital-transfer prefix '2.4.2.8.', each
  ''' qualified by the alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.%'  OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.4.2.8.%'  ) "
    End Get
  End Property

  ''' <summary>
  ''' The bracket classes admit '1.7.4.8.' and '1.7.5.8.' in the second alternative and '2.4.1.8.'
  ''' and '2.4.4.8.' in the third, giving five prefixes in total.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao() As String _
       Implements INaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.[4|5].8.%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.4.[1|4].8.%'  ) "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.01.2'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.2%') "
    End Get
  End Property

  ''' <summary>
  ''' String.Format fills all three placeholders with the same alias, giving the FPM prefix plus the
  ''' '.3' and '.4' siblings, a superset of ObterSQLFiltroReceitaCotaParteFPM.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas() As String _
     Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
    Get
      Return String.Format(" ({0}CDNATUREZARECEITA LIKE '1.7.1.8.01.2%' OR " +
                               "{1}CDNATUREZARECEITA LIKE '1.7.1.8.01.3%' OR " +
                               "{2}CDNATUREZARECEITA LIKE '1.7.1.8.01.4%') ", glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita, glfAliasCampoPPANaturezaReceita)
    End Get
  End Property

  ''' <summary>
  ''' ORs three '1.7.1.8.01.x.1' prefixes with segment six set to 3, 4 and 8.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.3.1%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.4.1%' OR " +
                    glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.8.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.2.8.01.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.01.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.06.1', under the Uniao branch rather than the Estado branch used for the ICMS
  ''' cota-parte.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.06.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.2.8.01.3'. ObterSQLFiltroReceitaCotaParteIPISobreExportacao ORs a deeper form of
  ''' it with another prefix.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.01.3%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.01.5'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.01.5%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.2.8.01.2', the sibling of the ICMS and IPI cota-parte prefixes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.2.8.01.2%') "
    End Get
  End Property

  ''' <summary>
  ''' Same text as ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.00.0.0','1.1.1.3.01.1.1','1.1.1.3.01.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.02.1.1','1.1.1.3.03.1.1','1.1.1.3.03.2.1','1.1.1.3.03.3.1','1.1.1.3.03.4.1','1.1.1.3.03.1.1')) "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.05.1.1'. This filter and the next four split the '1.7.1.8.05' group by segment
  ''' six (1, 2, 3, 4, 9).
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.8.05.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 2 under '1.7.1.8.05'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.1.8.05.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 3 under '1.7.1.8.05'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.1.8.05.3.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 4 under '1.7.1.8.05'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.1.8.05.4.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 9 under '1.7.1.8.05'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.1.8.05.9.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same prefix as ObterSQLFiltroReceitaOutraReceita, qualified by the alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario() As String _
     Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.2.8.10.2.1'. The Estado exact lists do not contain it, so those lists do not count
  ''' it.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.2.8.10.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.3.8.10.2.1' on the Municipio branch.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.7.3.8.10.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' From here to ObterSQLFiltroReceitaRemDepBancPrincipal every fragment names the column without
  ''' the alias, so Inicializar has no effect on them. Prefix '1.7.1.8.02.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFRH() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFRH
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 2 under '1.7.1.8.02'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteCFEM() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteCFEM
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.2.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 3 under '1.7.1.8.02'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesCompensacao
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.3.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 4 under '1.7.1.8.02'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyaltiesExcedente
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.4.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 5 under '1.7.1.8.02'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteRoyalties() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteRoyalties
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.5.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Segment six set to 6 under '1.7.1.8.02'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFEP() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.6.1%') "
    End Get
  End Property


  ''' <summary>
  ''' Segment six set to 9 under '1.7.1.8.02'; together these filters cover the segment-six values
  ''' in the Uniao exact list for this group.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.02.9.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.2.8.02.0.0': it matches that header and its longer descendants but not siblings
  ''' such as '1.7.2.8.02.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.2.8.02.0.0%') "
    End Get
  End Property

  ''' <summary>
  ''' Same prefix as ObterSQLFiltroReceitaOutraReceita, without the alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.03.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSUSRepasseFundoFundo
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.03.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.10.1.1'. This filter and the next two differ only in the third segment (1, 2,
  ''' 3).
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioSUS() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioSUS
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.1.8.10.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Estado form, '1.7.2.8.10.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstadoSUS
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.2.8.10.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Municipio form, '1.7.3.8.10.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipioSUS
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.3.8.10.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.3.8.02.1.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS() As String _
   Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.7.3.8.02.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.6.3.0.01.1.0'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaServicoSaude() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.6.3.0.01.1.0%') "
    End Get
  End Property

  ''' <summary>
  ''' Same prefix '1.3.2.1.00.1.1' again, unqualified.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDepositoBancario() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
    Get
      Return " (CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Returns the same prefix as ObterSQLFiltroReceitaDepBancFundeb, so the two select identical
  ''' codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb
    Get
      Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"
    End Get
  End Property

  ''' <summary>
  ''' Same text as ObterSQLFiltroReceitaDepBancEducacaoMenosFundeb.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDepBancFundeb() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepBancFundeb
    Get
      Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%' )"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.01.1.1', inside ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
    Get
      Return " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.1.1%') "
    End Get
  End Property

  ''' <summary>
  ''' Same '1.3.2.1.00.1.1' prefix, unqualified.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal
    Get
      Return " ( CDNATUREZARECEITA  LIKE '1.3.2.1.00.1.1%')"
    End Get
  End Property

  ''' <summary>
  ''' Exact list whose entries span the 1.1, 1.2, 1.3, 1.6, 1.9 and 2.2 branches, mostly ending in 2
  ''' or 4, plus a run of '1.9.1' codes ending in 1.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2','1.1.1.3.01.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.4.01.5.2','1.1.1.5.01.2.2','1.1.1.1.02.1.2','1.1.1.2.01.1.2','1.1.1.2.01.2.2','1.1.1.8.01.3.2','1.1.2.1.02.1.2','1.1.2.1.02.2.2','1.1.2.1.01.1.2','1.1.1.8.01.1.2','1.1.1.8.01.4.2','1.1.1.8.02.3.2','1.1.1.8.01.2.2','1.1.1.8.02.1.2','1.1.3.0.00.1.2','1.2.1.0.01.1.2','1.2.1.0.12.1.2','1.2.2.0.08.2.2','1.2.1.0.18.1.2','1.2.2.0.09.1.2','1.2.2.0.10.1.2','1.2.1.0.04.1.2','1.2.1.0.04.2.2','1.2.1.0.03.1.2','1.2.1.0.09.1.2','1.2.1.0.02.1.2','1.2.1.0.07.1.2','1.2.1.0.07.2.2','1.2.1.0.07.3.2','1.2.1.0.07.4.2','1.2.1.0.07.5.2','1.9.3.0.04.1.2','1.2.2.0.06.1.2','1.2.1.0.10.1.2','1.2.1.0.08.1.2','1.2.2.0.03.1.2','1.2.2.0.05.1.2','1.2.1.0.11.1.2','1.2.1.0.11.2.2','1.9.9.0.03.1.2','1.1.1.1.01.1.4','1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.4.01.5.4','1.1.1.5.01.2.4','1.1.1.1.02.1.4','1.1.1.2.01.1.4','1.1.1.2.01.2.4','1.1.2.1.02.1.4','1.1.2.1.02.2.4','1.1.2.1.01.1.4','1.1.1.8.01.1.4','1.1.1.8.01.4.4','1.1.1.8.02.3.4','1.1.1.8.01.2.4','1.1.1.8.02.1.4','1.1.2.2.01.1.4','1.1.1.8.01.3.4','1.1.3.0.00.1.4','1.2.1.0.01.1.4','1.2.1.0.12.1.4','1.2.1.0.18.1.4','1.2.1.0.03.1.4','1.2.1.0.09.1.4','1.2.1.0.02.1.4','1.2.1.0.07.1.4','1.2.1.0.07.2.4','1.2.1.0.07.3.4','1.2.1.0.07.4.4','1.2.1.0.07.5.4','1.9.3.0.04.1.4','1.2.1.0.11.1.4','1.2.1.0.11.2.4','1.2.2.0.05.1.4','1.2.2.0.08.2.4','1.2.2.0.09.1.4','1.2.2.0.10.1.4','1.9.1.0.01.1.4','1.3.4.4.02.1.4','1.3.4.4.01.1.4','1.6.1.0.03.1.4','1.3.4.5.01.1.4','1.9.1.0.02.1.4','1.3.3.3.00.1.4','1.3.3.3.00.3.4','1.3.3.3.00.4.4','1.3.3.3.00.6.4','1.3.3.3.00.5.4','1.3.3.3.00.9.4','1.2.2.0.04.1.4','1.9.2.2.10.2.4','1.3.4.5.03.2.4','1.9.1.0.05.1.4','1.9.9.0.03.1.4','1.9.1.0.10.1.4','1.9.9.0.99.1.4','1.3.1.0.01.1.2','1.3.1.0.01.2.2','2.2.2.0.00.1.2','1.3.2.2.00.1.2','1.3.2.3.00.1.2','1.9.9.0.05.1.2','1.9.3.0.02.1.2','1.3.4.4.02.1.2','1.3.4.4.01.1.2','1.3.4.6.01.1.2','1.3.1.0.02.1.2','1.9.2.1.02.1.2','1.9.1.0.10.1.2','1.9.9.0.99.1.2','1.9.2.3.04.1.2','1.9.2.2.09.1.2','1.3.3.3.00.1.2','1.3.3.3.00.3.2','1.3.3.3.00.4.2','1.3.3.3.00.6.2','1.3.3.3.00.5.2','1.3.3.3.00.9.2','1.9.1.0.02.1.2','1.9.1.0.01.1.2','1.6.1.0.03.1.2','1.9.9.0.99.2.2','1.9.1.0.01.1.1','1.9.1.0.02.1.1','1.9.1.0.03.1.1','1.9.1.0.04.1.1','1.9.1.0.09.1.1','1.9.1.0.08.1.1','1.9.1.0.05.1.1','1.9.1.0.06.0.0','1.9.1.0.06.1.1','1.9.1.0.06.2.1','1.9.1.0.07.1.1','1.9.1.0.10.1.1','1.9.1.0.11.1.1'))  "
    End Get
  End Property

  ''' <summary>
  ''' Sixteen tax codes ending in 2. ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal holds these
  ''' sixteen plus the IPTU, ITBI and ISS codes '1.1.1.8.01.1.2', '1.1.1.8.01.4.2' and
  ''' '1.1.1.8.02.3.2'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2','1.1.1.3.01.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.4.01.5.2','1.1.1.5.01.2.2','1.1.1.1.02.1.2','1.1.1.2.01.1.2','1.1.1.2.01.2.2','1.1.1.8.01.3.2','1.1.2.1.02.1.2','1.1.2.1.02.2.2','1.1.2.1.01.1.2','1.1.1.8.01.2.2','1.1.1.8.02.1.2','1.1.3.0.00.1.2')) "
    End Get
  End Property

  ''' <summary>
  ''' Seventeen tax codes ending in 4; the Principal variant adds the three IPTU, ITBI and ISS codes
  ''' ending in 4.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4','1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.4.01.5.4','1.1.1.5.01.2.4','1.1.1.1.02.1.4','1.1.1.2.01.1.4','1.1.1.2.01.2.4','1.1.2.1.02.1.4','1.1.2.1.02.2.4','1.1.2.1.01.1.4','1.1.1.8.01.2.4','1.1.1.8.02.1.4','1.1.2.2.01.1.4','1.1.1.8.01.3.4','1.1.3.0.00.1.4')) "
    End Get
  End Property

  ''' <summary>
  ''' Exact list of non-tax codes (1.2, 1.3, 1.6, 1.9, 2.2) ending mostly in 2 or 4, plus '1.9.1'
  ''' codes ending in 1.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.01.1.2','1.2.1.0.12.1.2','1.2.2.0.08.2.2','1.2.1.0.18.1.2','1.2.2.0.09.1.2','1.2.2.0.10.1.2','1.2.1.0.04.1.2','1.2.1.0.04.2.2','1.2.1.0.03.1.2','1.2.1.0.09.1.2','1.2.1.0.02.1.2','1.2.1.0.07.1.2','1.2.1.0.07.2.2','1.2.1.0.07.3.2','1.2.1.0.07.4.2','1.2.1.0.07.5.2','1.9.3.0.04.1.2','1.2.2.0.06.1.2','1.2.1.0.10.1.2','1.2.1.0.08.1.2','1.2.2.0.03.1.2','1.2.2.0.05.1.2','1.2.1.0.11.1.2','1.2.1.0.11.2.2','1.9.9.0.03.1.2','1.2.1.0.01.1.4','1.2.1.0.12.1.4','1.2.1.0.18.1.4','1.2.1.0.03.1.4','1.2.1.0.09.1.4','1.2.1.0.02.1.4','1.2.1.0.07.1.4','1.2.1.0.07.2.4','1.2.1.0.07.3.4','1.2.1.0.07.4.4','1.2.1.0.07.5.4','1.9.3.0.04.1.4','1.2.1.0.11.1.4','1.2.1.0.11.2.4','1.2.2.0.05.1.4','1.2.2.0.08.2.4','1.2.2.0.09.1.4','1.2.2.0.10.1.4','1.9.1.0.01.1.4','1.3.4.4.02.1.4','1.3.4.4.01.1.4','1.6.1.0.03.1.4','1.3.4.5.01.1.4','1.9.1.0.02.1.4','1.3.3.3.00.1.4','1.3.3.3.00.3.4','1.3.3.3.00.4.4','1.3.3.3.00.6.4','1.3.3.3.00.5.4','1.3.3.3.00.9.4','1.2.2.0.04.1.4','1.9.2.2.10.2.4','1.3.4.5.03.2.4','1.9.1.0.05.1.4','1.1.2.1.01.1.4','1.9.9.0.03.1.4','1.9.1.0.10.1.4','1.9.9.0.99.1.4','1.3.1.0.01.1.2','1.3.1.0.01.2.2','2.2.2.0.00.1.2','1.3.2.2.00.1.2','1.3.2.3.00.1.2','1.9.9.0.05.1.2','1.9.3.0.02.1.2','1.3.4.4.02.1.2','1.3.4.4.01.1.2','1.3.4.6.01.1.2','1.3.1.0.02.1.2','1.9.2.1.02.1.2','1.9.1.0.10.1.2','1.9.9.0.99.1.2','1.9.2.3.04.1.2','1.9.2.2.09.1.2','1.3.3.3.00.1.2','1.3.3.3.00.3.2','1.3.3.3.00.4.2','1.3.3.3.00.6.2','1.3.3.3.00.5.2','1.3.3.3.00.9.2','1.9.1.0.02.1.2','1.9.1.0.01.1.2','1.6.1.0.03.1.2','1.9.9.0.99.2.2','1.9.1.0.01.1.1','1.9.1.0.02.1.1','1.9.1.0.03.1.1','1.9.1.0.04.1.1','1.9.1.0.09.1.1','1.9.1.0.08.1.1','1.9.1.0.05.1.1','1.9.1.0.06.0.0','1.9.1.0.06.1.1','1.9.1.0.06.2.1','1.9.1.0.07.1.1','1.9.1.0.10.1.1','1.9.1.0.11.1.1')) "
    End Get
  End Property

  ''' <summary>
  ''' Seventeen tax codes ending in 3. The Principal and ReceitaDividaAtivaTributaria variants each
  ''' add the IPTU, ITBI and ISS codes ending in 3, for twenty.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3','1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3')) "
    End Get
  End Property

  ''' <summary>
  ''' Exact list of codes ending in 3 from the 1.2, 1.3, 1.6 and 1.9 branches, split over two
  ''' concatenated literals joined inside the IN list.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.2.1.0.03.1.3','1.2.1.0.01.1.3','1.2.1.0.12.1.3','1.2.1.0.18.1.3','1.2.1.0.09.1.3','1.2.1.0.02.1.3','1.2.1.0.07.1.3','1.2.1.0.07.2.3','1.2.1.0.07.3.3', " +
               "'1.2.1.0.07.4.3','1.2.1.0.07.5.3','1.9.3.0.04.1.3','1.9.1.0.01.1.3','1.2.2.0.05.1.3','1.2.2.0.03.1.3','1.3.1.0.01.1.3','1.3.1.0.01.2.3','1.2.2.0.09.1.3','1.2.2.0.10.1.3','1.2.1.0.11.1.3','1.2.1.0.11.2.3','1.2.2.0.08.2.3','1.3.4.4.02.1.3','1.3.4.4.01.1.3','1.6.1.0.03.1.3','1.3.4.5.01.1.3','1.9.1.0.02.1.3','1.3.3.3.00.1.3','1.3.3.3.00.3.3','1.3.3.3.00.4.3','1.3.3.3.00.6.3','1.3.3.3.00.5.3','1.3.3.3.00.9.3','1.2.2.0.04.1.3','1.9.2.2.10.2.3','1.3.4.5.03.2.3','1.9.1.0.05.1.3','1.1.2.1.01.1.3','1.9.9.0.03.1.3','1.9.1.0.09.1.3','1.9.9.0.99.1.3','1.9.2.3.99.1.3','1.9.2.3.01.1.3','1.9.1.0.10.1.3','1.6.9.0.99.1.3','1.9.1.0.08.1.3' ))  "
    End Get
  End Property


  ''' <summary>
  ''' Twenty codes ending in 3, the same set as ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal;
  ''' the trailing spaces in the last literal do not affect the SQL.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria() As String _
  Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3'," +
               "'1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3'," +
               "'1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))                  "
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.7.1.8.01.', which requires a dot after '01' and is unqualified, unlike
  ''' ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
    Get
      Return " ( CDNATUREZARECEITA  LIKE '1.7.1.8.01.%')"
    End Get
  End Property

  ''' <summary>
  ''' Six exact '1.7.2.8.01' codes, the header plus segment-six values 1 to 5.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.7.2.8.01.0.0','1.7.2.8.01.1.1','1.7.2.8.01.2.1','1.7.2.8.01.3.1','1.7.2.8.01.4.1','1.7.2.8.01.5.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Nineteen exact codes ending in 2: the sixteen of ObterSQLFiltroReceitaMultaJuroMoraTributo
  ''' plus the IPTU, ITBI and ISS codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.2','1.1.1.3.01.1.2','1.1.1.3.02.1.2','1.1.1.3.03.1.2','1.1.1.4.01.5.2','1.1.1.5.01.2.2','1.1.1.1.02.1.2','1.1.1.2.01.1.2', '1.1.1.2.01.2.2','1.1.1.8.01.3.2','1.1.2.1.02.1.2','1.1.2.1.02.2.2','1.1.2.1.01.1.2','1.1.1.8.01.1.2','1.1.1.8.01.4.2','1.1.1.8.02.3.2', '1.1.1.8.01.2.2','1.1.1.8.02.1.2','1.1.3.0.00.1.2'))"
    End Get
  End Property

  ''' <summary>
  ''' Twenty exact codes ending in 4: the seventeen of
  ''' ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo plus the IPTU, ITBI and ISS codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.1.01.1.4','1.1.1.3.01.1.4','1.1.1.3.02.1.4','1.1.1.3.03.1.4','1.1.1.4.01.5.4','1.1.1.5.01.2.4','1.1.1.1.02.1.4','1.1.1.2.01.1.4', '1.1.1.2.01.2.4','1.1.2.1.02.1.4','1.1.2.1.02.2.4','1.1.2.1.01.1.4','1.1.1.8.01.1.4','1.1.1.8.01.4.4','1.1.1.8.02.3.4','1.1.1.8.01.2.4', '1.1.1.8.02.1.4','1.1.2.2.01.1.4','1.1.1.8.01.3.4','1.1.3.0.00.1.4'))"
    End Get
  End Property

  ''' <summary>
  ''' Twenty exact codes ending in 3, the same set as
  ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.1.1.3.01.1.3','1.1.1.3.02.1.3','1.1.1.3.03.1.3','1.1.1.4.01.5.3','1.1.1.5.01.2.3','1.1.1.2.01.1.3','1.1.1.2.01.2.3','1.1.1.1.01.1.3', '1.1.1.1.02.1.3','1.1.2.2.01.1.3','1.1.2.1.02.1.3','1.1.2.1.02.2.3','1.1.2.1.01.1.3','1.1.1.8.01.1.3','1.1.1.8.01.4.3','1.1.1.8.02.3.3', '1.1.1.8.01.2.3','1.1.1.8.02.1.3','1.1.1.8.01.3.3','1.1.3.0.00.1.3'))"
    End Get
  End Property

  ''' <summary>
  ''' Declared without an Implements clause. Exact list of '1.3.1', '1.3.3', '1.3.4' and '1.3.5'
  ''' codes, where '.0.0' headers match only themselves and their longer descendants.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublico() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.02.1.1','1.3.3.0.00.0.0','1.3.3.1.00.0.0','1.3.3.1.01.1.1','1.3.3.1.02.1.1','1.3.3.1.03.1.1','1.3.3.1.04.1.1','1.3.3.2.01.1.1','1.3.3.2.01.2.1','1.3.3.2.04.1.1','1.3.3.3.00.0.0','1.3.3.3.00.1.1','1.3.3.3.00.3.1','1.3.3.3.00.4.1','1.3.3.3.00.5.1','1.3.3.3.00.6.1','1.3.3.3.00.7.1','1.3.3.3.00.9.1','1.3.3.9.99.1.1','1.3.4.0.00.0.0','1.3.4.1.01.0.0','1.3.4.1.01.1.1','1.3.4.1.01.2.1','1.3.4.3.01.1.1','1.3.4.4.01.1.1','1.3.4.5.01.1.1','1.3.4.5.02.1.1','1.3.4.6.00.0.0','1.3.4.6.01.1.1','1.3.4.6.01.2.1','1.3.4.6.02.1.1','1.3.4.6.02.2.1','1.3.4.6.99.1.1','1.3.4.6.99.2.1','1.3.4.9.99.1.1','1.3.5.0.01.1.1','1.3.5.0.02.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra list, each entry from the non-Intra list with the leading 1 changed to 7.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroUsoBemPublicoIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.02.1.1','7.3.3.0.00.0.0','7.3.3.1.00.0.0','7.3.3.1.01.1.1','7.3.3.1.02.1.1','7.3.3.1.03.1.1','7.3.3.1.04.1.1','7.3.3.2.01.1.1','7.3.3.2.01.2.1','7.3.3.2.04.1.1','7.3.3.3.00.0.0','7.3.3.3.00.1.1','7.3.3.3.00.3.1','7.3.3.3.00.4.1','7.3.3.3.00.5.1','7.3.3.3.00.6.1','7.3.3.3.00.7.1','7.3.3.3.00.9.1','7.3.3.9.99.1.1','7.3.4.0.00.0.0','7.3.4.1.01.0.0','7.3.4.1.01.1.1','7.3.4.1.01.2.1','7.3.4.3.01.1.1','7.3.4.4.01.1.1','7.3.4.5.01.1.1','7.3.4.5.02.1.1','7.3.4.6.00.0.0','7.3.4.6.01.1.1','7.3.4.6.01.2.1','7.3.4.6.02.1.1','7.3.4.6.02.2.1','7.3.4.6.99.1.1','7.3.4.6.99.2.1','7.3.4.9.99.1.1','7.3.5.0.01.1.1','7.3.5.0.02.1.1'))"
    End Get
  End Property

  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessao() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.3.4.1.00.0.0','1.3.4.1.02.0.0','1.3.4.1.02.1.1','1.3.4.1.02.2.1','1.3.4.1.02.3.1','1.3.4.1.02.4.1','1.3.4.1.03.0.0','1.3.4.1.03.1.1','1.3.4.1.03.2.1','1.3.4.1.03.3.1','1.3.4.1.03.4.1','1.3.4.1.04.0.0','1.3.4.1.04.1.1','1.3.4.1.04.2.1','1.3.4.1.04.3.1','1.3.4.1.04.4.1','1.3.4.2.00.0.0','1.3.4.2.02.0.0','1.3.4.2.02.1.1','1.3.4.2.02.4.0','1.3.4.2.02.4.1','1.3.4.2.03.0.0','1.3.4.2.03.1.1','1.3.4.2.03.4.0','1.3.4.2.03.4.1','1.3.4.4.02.1.1','1.3.4.5.03.1.1','1.3.4.5.03.2.1','1.3.4.6.99.3.1','1.3.4.9.01.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra mirror of the concession list on '7.3.4', also typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroPetroleoRegimeConcessaoIntra() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.3.4.1.00.0.0','7.3.4.1.02.0.0','7.3.4.1.02.1.1','7.3.4.1.02.2.1','7.3.4.1.02.3.1','7.3.4.1.02.4.1','7.3.4.1.03.0.0','7.3.4.1.03.1.1','7.3.4.1.03.2.1','7.3.4.1.03.3.1','7.3.4.1.03.4.1','7.3.4.1.04.0.0','7.3.4.1.04.1.1','7.3.4.1.04.2.1','7.3.4.1.04.3.1','7.3.4.1.04.4.1','7.3.4.2.00.0.0','7.3.4.2.02.0.0','7.3.4.2.02.1.1','7.3.4.2.02.4.0','7.3.4.2.02.4.1','7.3.4.2.03.0.0','7.3.4.2.03.1.1','7.3.4.2.03.4.0','7.3.4.2.03.4.1','7.3.4.4.02.1.1','7.3.4.5.03.1.1','7.3.4.5.03.2.1','7.3.4.6.99.3.1','7.3.4.9.01.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Single exact code '1.3.5.0.03.1.1', typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivel() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.3.5.0.03.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Two exact codes, '7.3.5.0.03.1.1' and '7.3.9.0.00.1.1', typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroExploracaoPatrimonioIntangivelIntra() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.3.5.0.03.1.1','7.3.9.0.00.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Prefix '1.3.9.0.00.1.1', typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonial() As Object
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.3.9.0.00.1.1%')"
    End Get
  End Property

  ''' <summary>
  ''' Intra prefix '7.3.9.0.00.1.1', typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroOutraReceitaPatrimonialIntra() As Object
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '7.3.9.0.00.1.1%')"
    End Get
  End Property


  ''' <summary>
  ''' Exact '2.4.1', '2.4.2' and '2.4.3' codes; a longer code counts only when its first 14
  ''' characters equal an entry. Typed As Object.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniao() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('2.4.1.0.00.0.0','2.4.1.8.01.1.0','2.4.1.8.03.1.1','2.4.1.8.05.1.0','2.4.1.8.99.1.0','2.4.2.0.00.0.0','2.4.2.8.01.1.0','2.4.2.8.03.1.0','2.4.2.8.05.1.0','2.4.2.8.99.1.0','2.4.3.0.00.0.0','2.4.3.8.01.1.0','2.4.3.8.99.1.0'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra mirror on '8.4', with each leading 2 changed to 8.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroTransUniaoIntra() As Object
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('8.4.1.0.00.0.0','8.4.1.8.01.1.0','8.4.1.8.03.1.1','8.4.1.8.05.1.0','8.4.1.8.99.1.0','8.4.2.0.00.0.0','8.4.2.8.01.1.0','8.4.2.8.03.1.0','8.4.2.8.05.1.0','8.4.2.8.99.1.0','8.4.3.0.00.0.0','8.4.3.8.01.1.0','8.4.3.8.99.1.0'))"
    End Get
  End Property

  ''' <summary>
  ''' Exact list of Intra '7.1.1' impostos codes, matching the first part of
  ''' ObterSQLFiltroReceitaTributariaIntra.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.1.1.0.00.0.0','7.1.1.1.00.0.0','7.1.1.1.01.1.0','7.1.1.1.01.1.1','7.1.1.1.02.1.0','7.1.1.1.02.1.1','7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.1','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.1','7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.1' ))"
    End Get
  End Property

  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoPatrimonioRendaIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.1.1.2.00.0.0','7.1.1.2.01.0.0','7.1.1.2.01.1.1','7.1.1.2.01.2.1','7.1.1.8.01.1.0','7.1.1.3.00.0.0','7.1.1.3.01.1.1','7.1.1.3.02.1.1','7.1.1.3.03.1.1','7.1.1.3.03.2.1','7.1.1.3.03.3.1','7.1.1.3.03.4.1','7.1.1.8.01.2.0','7.1.1.8.01.3.0','7.1.1.8.01.4.0','7.1.2.0.00.0.0','7.1.2.1.00.0.0','7.1.2.1.01.1.1','7.1.2.1.02.0.0','7.1.2.1.02.1.1','7.1.2.1.02.2.1','7.1.2.1.03.1.1','7.1.2.1.04.1.1','7.1.2.2.00.0.0','7.1.2.2.01.1.1','7.1.2.2.02.1.1','7.6.1.0.01.1.1','7.1.2.1.05.1.1'))"
    End Get
  End Property

  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaImpostoProducaoCirculacaoIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.1.1.4.00.0.0','7.1.1.4.01.0.0','7.1.1.4.01.1.1','7.1.1.4.01.2.1','7.1.1.4.01.3.1','7.1.1.4.01.4.1','7.1.1.4.01.5.1','7.1.1.8.02.1.0','7.1.1.8.02.2.0','7.1.1.5.00.0.0','7.1.1.5.01.1.0','7.1.1.5.01.1.1','7.1.1.5.01.2.1','7.1.1.8.02.3.0','7.1.1.8.02.3.1','7.1.1.8.02.4.0','7.1.3.0.00.1.1','7.1.3.8.01.1.1','7.1.3.8.02.1.1','7.1.3.8.03.1.1','7.1.3.8.04.1.1','7.1.3.8.99.1.1','7.3.3.2.01.2.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Exact list of '1.2.2' codes, from the '1.2.2.0.00.0.0' header to '1.2.2.0.99.1.1'.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPIN() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.2.2.0.00.0.0','1.2.2.0.01.1.1','1.2.2.0.01.2.1','1.2.2.0.02.1.1','1.2.2.0.03.1.1','1.2.2.0.04.1.0','1.2.2.0.04.1.1','1.2.2.0.05.1.1','1.2.2.0.06.1.1','1.2.2.0.07.1.1','1.2.2.0.08.0.0','1.2.2.0.08.1.1','1.2.2.0.08.2.1','1.2.2.0.09.0.0','1.2.2.0.09.1.1','1.2.2.0.09.2.1','1.2.2.0.10.1.1','1.2.2.0.99.1.0','1.2.2.0.99.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra mirror of the '1.2.2' list on '7.2.2'.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaPINIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.2.2.0.00.0.0','7.2.2.0.01.1.1','7.2.2.0.01.2.1','7.2.2.0.02.1.1','7.2.2.0.03.1.1','7.2.2.0.04.1.0','7.2.2.0.04.1.1','7.2.2.0.05.1.1','7.2.2.0.06.1.1','7.2.2.0.07.1.1','7.2.2.0.08.0.0','7.2.2.0.08.1.1','7.2.2.0.08.2.1','7.2.2.0.09.0.0','7.2.2.0.09.1.1','7.2.2.0.09.2.1','7.2.2.0.10.1.1','7.2.2.0.99.1.0','7.2.2.0.99.1.1'))"
    End Get
  End Property


  ''' <summary>
  ''' Returns a fixed LIKE prefix written with two-digit segments, unlike the single-digit leading
  ''' segments used elsewhere in this class.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublica() As String
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '99.99.99%')"
    End Get
  End Property


  ''' <summary>
  ''' Returns exactly the same text as the non-Intra variant.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroContIluminacaoPublicaIntra() As String
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '99.99.99%')"
    End Get
  End Property

  ''' <summary>
  ''' Whole '1.3' branch with the alias; it covers the union of
  ''' ObterSQLFiltroReceitaPatrimonialAnexo18 and ObterSQLFiltroRemDispAnexo18.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaPatrimonial() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonial
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '1.3%')"
    End Get
  End Property

  ''' <summary>
  ''' Whole '7.3' branch with the alias.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaPatrimonialIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialIntra
    Get
      Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA  LIKE '7.3%')"
    End Get
  End Property

  ''' <summary>
  ''' Four exact '1.3.1' codes, the header plus three sub-codes.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImobiliaria() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliaria
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.3.1.0.00.0.0','1.3.1.0.01.1.1','1.3.1.0.01.2.1','1.3.1.0.99.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra mirror on '7.3.1'.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaImobiliariaIntra() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImobiliariaIntra
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.3.1.0.00.0.0','7.3.1.0.01.1.1','7.3.1.0.01.2.1','7.3.1.0.99.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Ten exact '1.3.2' codes. Several of them are the same codes the RemDisp prefixes cover.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliaria() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('1.3.2.0.00.0.0','1.3.2.1.00.1.1','1.3.2.1.00.2.1','1.3.2.1.00.3.1','1.3.2.1.00.4.1','1.3.2.1.00.5.1','1.3.2.1.00.6.1','1.3.2.2.00.1.1','1.3.2.3.00.1.1','1.3.2.9.00.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Intra mirror on '7.3.2'.
  ''' </summary>
  Private ReadOnly Property INaturezaReceitaRegraDAO_ObterSQLFiltroReceitaValorMobiliariaIntra() As String
    Get
      Return " (SUBSTRING(" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA,1,14) IN ('7.3.2.0.00.0.0','7.3.2.1.00.1.1','7.3.2.1.00.2.1','7.3.2.1.00.3.1','7.3.2.1.00.4.1','7.3.2.1.00.5.1','7.3.2.1.00.6.1','7.3.2.2.00.1.1','7.3.2.3.00.1.1','7.3.2.9.00.1.1'))"
    End Get
  End Property

  ''' <summary>
  ''' Public, like the five properties after it, so it can be called on the class directly. "1 = 2"
  ''' is false for every row, so ANDing this fragment into a query returns no rows and ORing it adds
  ''' none.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

  ''' <summary>
  ''' Same always-false predicate as the IPTU variant.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISS() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISS
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

  ''' <summary>
  ''' Same always-false predicate.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroReceitaAtualizacaoMonetariaISQN() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

  ''' <summary>
  ''' Same always-false predicate, so ANDing it with another alienation filter leaves no rows.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

  ''' <summary>
  ''' Same always-false predicate for the Intra variant.
  ''' </summary>
  Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

  ''' <summary>
  ''' Private, unlike the five always-false properties before it, so only an
  ''' INaturezaReceitaRegraDAO reference can reach it; it returns the same false predicate.
  ''' </summary>
  Private ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras() As String _
    Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
    Get
      Return " ( 1 = 2 )"
    End Get
  End Property

End Class
