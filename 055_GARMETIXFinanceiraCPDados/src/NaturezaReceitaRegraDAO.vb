''' <summary>
''' Builds SQL text for querying PPANATUREZARECEITA: one base SELECT and many WHERE fragments that
''' test the CDNATUREZARECEITA code with LIKE patterns. Inicializar must run before anything else.
''' It fixes the table alias that every fragment uses, and it chooses one INaturezaReceitaRegraDAO
''' implementation from the year of the vigência date. Most filter properties just forward to that
''' implementation, so their patterns can change from year to year. The filters built directly here
''' are fixed prefix tests on the leading code segments and do not depend on the year. Callers
''' append the fragments after the base query's WHERE 1 = 1 and join them with AND or OR.
''' </summary>
Public Class NaturezaReceitaRegraDAO

    'so usar nas instrucoes do SQL Montado dinamicamente

    Private glfAliasTabelaPPANaturezaReceita As String = ""
    ''' <summary>
    ''' Holds the table alias and the same alias with a dot appended. Both stay empty until
    ''' Inicializar sets them to "NR" and "NR.", or to the supplied alias. A fragment read before
    ''' that would name a bare CDNATUREZARECEITA column with no alias.
    ''' </summary>
    Private glfAliasCampoPPANaturezaReceita As String = ""


    ''' <summary>
    ''' Placed directly in front of the table name in ObterSQLBase with no separator added, so any
    ''' separator must already be part of the value. An empty value leaves the table name
    ''' unqualified.
    ''' </summary>
    Private glfPrefixoBasePPA As String = ""

    ''' <summary>
    ''' Year-specific rule set assigned in Inicializar. It is Nothing until then, so reading any
    ''' property that forwards to it before initialization raises NullReferenceException.
    ''' </summary>
    Private glfNaturezaReceitaRegraDAO As INaturezaReceitaRegraDAO

    ''' <summary>
    ''' Only the year of this date is read, to choose the rule set. The date itself is not passed
    ''' on.
    ''' </summary>
    Private glfVigencia As DateTime
    ''' <summary>
    ''' Passed on to the rule set's own Inicializar and not read anywhere else in this class.
    ''' ObterSQLFiltroReceitaCapitalIntraOrcamentaria checks the system-wide exercise parameter
    ''' instead of this value.
    ''' </summary>
    Private glfExercicio As Integer

    ''' <summary>
    ''' Matches codes whose first segment is 9. "9.1.0…" matches, while "1.9…" and "19…" do not,
    ''' because the pattern requires "9." at the start. The leading and trailing spaces let the
    ''' fragment be concatenated directly after AND or OR, and the other fixed fragments below
    ''' follow the same convention.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaRecursosArrecadadosEmExerciciosAnteriores As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '9.%') "
        End Get
    End Property

    ''' <summary>
    ''' The two private accessors return the alias fields as they currently stand. All fixed
    ''' fragments build their column prefix from the second accessor, so changing the alias requires
    ''' calling Inicializar again.
    ''' </summary>
    Private ReadOnly Property ObterAliasTabelaPPANaturezaReceita As String
        Get
            Return glfAliasTabelaPPANaturezaReceita
        End Get
    End Property

    Private ReadOnly Property ObterAliasCampoPPANaturezaReceita As String
        Get
            Return glfAliasCampoPPANaturezaReceita
        End Get
    End Property

    ''' <summary>
    ''' Must run before any other member is read. The steps follow a fixed order: resolve the alias,
    ''' choose the rule set, then initialize that rule set with the final alias, so delegated and
    ''' locally built fragments use the same alias. Calling it again reassigns every field,
    ''' including a new rule-set instance, so the alias returns to "NR" unless a new one is given.
    ''' </summary>
    Public Sub Inicializar(parExercicio As Integer, parvigencia As DateTime, parPrefixoBasePPA As String, parAliasTabelaPPANaturezaReceita As String)

        glfExercicio = parExercicio

        ' Default alias. The VB string operator <> treats Nothing as equal to "", so both Nothing
        ' and an empty parAliasTabelaPPANaturezaReceita keep "NR".
        glfAliasTabelaPPANaturezaReceita = "NR"
        glfAliasCampoPPANaturezaReceita = glfAliasTabelaPPANaturezaReceita & "."
        glfPrefixoBasePPA = parPrefixoBasePPA

        ' For example, passing "N" gives the alias "N" and the column prefix "N.", so a fragment
        ' reads " (N.CDNATUREZARECEITA LIKE '1.%') ". The dot is always added here, so callers
        ' pass the bare alias.
        If parAliasTabelaPPANaturezaReceita <> "" Then
            glfAliasTabelaPPANaturezaReceita = parAliasTabelaPPANaturezaReceita
            glfAliasCampoPPANaturezaReceita = parAliasTabelaPPANaturezaReceita & "."
        End If

        glfVigencia = parvigencia

        ' Any year up to 2017 uses NaturezaReceitaRegra13DAO, including year 1 of an uninitialized
        ' DateTime. Each year from 2018 to 2021 has its own class, and every later year falls into
        ' the Else branch with NaturezaReceitaRegra22DAO. A vigência in 2019 gives Year = 2019 and
        ' selects NaturezaReceitaRegra19DAO, while one in 2025 selects NaturezaReceitaRegra22DAO.
        ' A new year-specific class needs a branch placed before the Else.
        If Year(glfVigencia) <= 2017 Then
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra13DAO
        ElseIf Year(glfVigencia) = 2018 Then
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra18DAO
        ElseIf Year(glfVigencia) = 2019 Then
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra19DAO
        ElseIf Year(glfVigencia) = 2020 Then
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra20DAO
        ElseIf Year(glfVigencia) = 2021 Then
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra21DAO
        Else
            glfNaturezaReceitaRegraDAO = New NaturezaReceitaRegra22DAO
        End If

        ' Runs after the alias branch, so the rule set receives the final column prefix with its
        ' trailing dot, for example "NR.". The rule set then prefixes that to the column names in
        ' the fragments it returns.
        glfNaturezaReceitaRegraDAO.Inicializar(glfExercicio, glfAliasCampoPPANaturezaReceita)

    End Sub

    ''' <summary>
    ''' With alias NR and an empty prefix, this yields "SELECT NR.IDNATUREZARECEITA FROM
    ''' PPANATUREZARECEITA NR WHERE 1 = 1 " (plus padding spaces). The always-true condition lets
    ''' callers append any number of " AND " + fragment pieces without tracking which condition
    ''' comes first.
    ''' </summary>
    Public ReadOnly Property ObterSQLBase() As String
        Get
            Dim SQL As String
            SQL = "          SELECT " + ObterAliasCampoPPANaturezaReceita + "IDNATUREZARECEITA  "

            ' The prefix and table name are joined with no separator, and the alias follows after
            ' a space as the table alias the column prefix refers to.
            SQL = SQL + " FROM   " + glfPrefixoBasePPA + "PPANATUREZARECEITA " + ObterAliasTabelaPPANaturezaReceita

            SQL += " WHERE  1 = 1 "
            Return SQL
        End Get
    End Property
    ''' <summary>
    ''' Matches codes under 1.3.2. Because the pattern ends in a dot before the wildcard, a code
    ''' that merely starts with "1.3.20" does not match.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaValorMobiliario As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.3.2.%') "

        End Get
    End Property


    ''' <summary>
    ''' From here on, most properties only forward to the rule set chosen by year, so the same
    ''' property can return different patterns for 2018 and for 2022. The patterns for these
    ''' properties are written in the year-specific classes, not in this one.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaValorMobiliarioRemuneracaoDeposito
        End Get
    End Property


    ''' <summary>
    ''' The FUNDEB transfer filters here and ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB further
    ''' down read different rule-set members. This class does not make the pairs equal, so each
    ''' year's class decides what each one returns.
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
    ''' IPTU group, forwarded one-to-one: MultaJuroMora, MultaJuroMoraDividaAtiva,
    ''' ReceitaDividaAtiva and the principal ImpostoPropriedade… filter. The ITBI, ISS, ISQN and
    ''' IPTR groups below use the same layout.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraIPTU() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTU
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaIPTU() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU

        End Get
    End Property


    ''' <summary>
    ''' The principal-tax filter in each group is a separate rule-set member. It is not derived here
    ''' by subtracting the MultaJuroMora or DividaAtiva variants.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana

        End Get
    End Property


    ''' <summary>
    ''' ITBI group, arranged like the IPTU group above.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraITBI() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraITBI
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaITBI() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaITBI

        End Get
    End Property


    ''' <summary>
    ''' Reads the same rule-set member as ObterSQLFiltroReceitaImpostoTransmissaoInterVivos further
    ''' down, so the two properties return identical text.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreTransmissaoInterVivosBensImoveisDireitosReaisImoveis() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        End Get
    End Property


    ''' <summary>
    ''' ISS group. ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional below is a
    ''' separate rule-set member, not this filter with anything removed here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISS() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISS
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaISS() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaISS
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza

        End Get
    End Property


    ''' <summary>
    ''' This member and ObterSQLFiltroReceitaIRRF further down forward to two different rule-set
    ''' members, even though their names overlap.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaRetidoNaFonte

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNaturezaSemAdicional

        End Get
    End Property


    ''' <summary>
    ''' Forwards to the Conv variant of IPTR. The IPTR filters further down, and the
    ''' Flitro…MunicipioConveniado pair near the end, are separate members.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProprTerrRuralMunConv
        End Get
    End Property

    ''' <summary>
    ''' The generic-tax MultaJuroMora and DividaAtiva filters here come from the rule set
    ''' independently of the per-tax groups around them.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImposto() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraImposto
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaImposto() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaImposto
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImposto
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza
        End Get
    End Property


    ''' <summary>
    ''' ISQN group, forwarded like the others. It includes a ReceitaDividaAtivaMultaJuroMora member
    ''' that the other groups do not expose.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraISQN() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraISQN

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural

        End Get
    End Property

    ''' <summary>
    ''' The long public names map onto the rule set's shorter IPTR-suffixed members
    ''' (…MultaJuroMoraIPTR and …MultaJuroMoraDividaAtivaIPTR).
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraImpostoSobrePropriedadeTerritorialRural() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraIPTR

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaImpostoSobrePropriedadeTerritorialRural() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR
        End Get
    End Property

    ''' <summary>
    ''' The …Todas filters for IPTU, ISS, ISQN, ITBI and IPTR are separate rule-set members. They
    ''' are not assembled here from the individual filters, so any agreement between them depends on
    ''' each year's class.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaISSTodas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        End Get
    End Property

    ''' <summary>
    ''' Transfer filters from the rule set. Further down, ObterSQLFiltroTransferenciaCorrente and
    ''' ObterSQLFiltroTransferenciaUniao are fixed prefixes written here and do not vary by year.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferencia() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferencia
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaIntergovernamental() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaIntergovernamental

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoFUNDEB
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaRecursoComplementacaoFUNDEB

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaOutraReceita() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutraReceita

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaReceitaValorMobiliario() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaValorMobiliario

        End Get
    End Property

    ''' <summary>
    ''' Estado and União variants of the intra-government current and capital transfer filter, each
    ''' forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoEstado

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransferenciaCorrenteCapitalIntraGovernoUniao

        End Get
    End Property
    ''' <summary>
    ''' FPM has three separate members: the plain filter, the _Total_Alineas filter and, further
    ''' down, the Porcento filter.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPM_Total_Alineas
        End Get
    End Property

    ''' <summary>
    ''' ICMS filters: the cota parte and the transferência financeira are separate rule-set members.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteICMS() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteICMS
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFinanceiraICMS() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFinanceiraICMS

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPI() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPI
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPTR() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPTR
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPVA() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPVA
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoRendaProventoQualquerNatureza
        End Get
    End Property

    ''' <summary>
    ''' Combines the two fixed filters below. With alias NR it gives " ( (NR.CDNATUREZARECEITA LIKE
    ''' '2.%')  OR  (NR.CDNATUREZARECEITA LIKE '1.%') ) " in corrente-then-capital order. The outer
    ''' parentheses make the OR act as a single term when other conditions are ANDed to it.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCorrenteCapital() As String
        Get
            Return " (" + ObterSQLFiltroReceitaCorrente + " OR " + ObterSQLFiltroReceitaCapital + ") "
        End Get
    End Property

    ''' <summary>
    ''' Codes whose first segment is 2. The corrente filter below uses 1, and the intra counterparts
    ''' use 7 and 8.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCapital() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.%') "
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaCorrente() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.%') "
        End Get
    End Property
    ''' <summary>
    ''' Starts from codes whose first segment is 8. When the system exercise parameter is 2020 or
    ''' later, three exclusions are added inside the same parentheses. The test reads
    ''' GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio, not glfExercicio or the vigência, so
    ''' it follows the global setting even if Inicializar received another year.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCapitalIntraOrcamentaria() As String
        Get
            Dim sql As String

            ' The closing parenthesis is left off at this point and added at the end, so the
            ' optional NOT LIKE terms fall inside the same group.
            sql = " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.%'"


            If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2020 Then
                ' The brackets are SQL Server LIKE character classes. This term drops codes such
                ' as 8.1.1.1.00.2… and 8.1.2.1.00.2…, where the third segment is 1 or 2, the
                ' fourth and fifth are 1 and 00, and the sixth starts with 2.
                sql = sql + " AND " + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA NOT LIKE '8.1.[1|2].1.00.2%' "
                ' Works the same way for 8.1.1.8.01.6… and 8.1.2.8.01.6…, which are removed.
                sql = sql + " AND " + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA NOT LIKE '8.1.[1|2].8.01.6%' "
                ' Each underscore stands for exactly one character, so this matches codes shaped
                ' 8.x.x.x.xx.x.y, where the seventh segment starts with 2 or any digit from 4 to
                ' 9. For example, 8.1.1.1.00.1.4… is excluded, while 8.1.1.1.00.1.1… and
                ' 8.1.1.1.00.1.3… are kept.
                sql = sql + " AND " + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA NOT LIKE '8._._._.__._.[2|4|5|6|7|8|9]%' "
            End If

            sql = sql + ")"

            Return sql
        End Get
    End Property
    ''' <summary>
    ''' Codes whose first segment is 7.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCorrenteIntraOrcamentaria() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.%') "
        End Get
    End Property

    ''' <summary>
    ''' Comes from the rule set. ObterSQLFiltroTransferenciaUniao further down is a different
    ''' filter: a fixed 1.7.1 prefix that is the same in every year.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaUniao() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaUniao

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaInterVivosBemImovelDireitoRealSobreImovel
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaEstado() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaEstado
        End Get
    End Property

    ''' <summary>
    ''' Codes under 1.1.1. The dot before the wildcard stops the match at the segment boundary.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostos() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.1.1.%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransferenciaUniao() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.1.%') "
        End Get
    End Property

    ''' <summary>
    ''' Codes under 2.4.1. ObterSQLFiltroTransferenciaCapital and
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital use the broader 2.4 prefix.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransferenciaUniaoEntidade() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.4.1.%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoMercadoInterno() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.1.5.%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaOperacaoCreditoMercadoInterno() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1.1%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaImpostosMenosImposto() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.%') AND  (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA NOT LIKE '_.1.1%')"
        End Get
    End Property

    ''' <summary>
    ''' Codes under 1.7. This includes everything matched by the 1.7.1 União filter above.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransferenciaCorrente() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.7.%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteIPISobreExportacao() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteIPISobreExportacao
        End Get
    End Property

    ''' <summary>
    ''' A fixed 2.4 prefix ORed with the rule set's fragment, which gets its own parentheses. The
    ''' pair itself is not wrapped, so an AND placed before or after the result binds only to the
    ''' nearest term. The spaces around OR come from the adjacent parts.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCapital() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.4.%') " + "OR" + " (" + glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCapital + ")"

        End Get
    End Property

    ''' <summary>
    ''' ApenasOutrasReceitas, OutrasReceitasCorrente and the rule-set part of OutrasReceitasCapital
    ''' above are three distinct rule-set members.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaApenasOutrasReceitas() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaApenasOutrasReceitas
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaOutrasReceitasCorrente() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasReceitasCorrente

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaIRRF() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIRRF
        End Get
    End Property


    ''' <summary>
    ''' IPTR active-debt filter, forwarded like the other DividaAtiva members.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaIPTR() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaIPTR

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPMPorcento() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPMPorcento

        End Get
    End Property


    ''' <summary>
    ''' The …Tributo filters here and the …TributoPrincipal filters further down are separate
    ''' rule-set members. Neither is derived from the other in this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributo() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributo
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributo

        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaDemaisMultaJuroMora() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDemaisMultaJuroMora

        End Get
    End Property

    ''' <summary>
    ''' Tributária and NaoTributaria active debt come from separate members.
    ''' ObterSQLFiltroReceitaReceitaDividaAtivaTributaria further down is yet another member.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributaria() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributaria

        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaNaoTributaria() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaNaoTributaria
        End Get
    End Property

    ''' <summary>
    ''' Education transfer filters (Salario Educacao, PDDE, PNAE, PNATE, FNDE), each forwarded
    ''' one-to-one.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaSalarioEducacao() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaSalarioEducacao
        End Get
    End Property


    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaPDDE() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPDDE
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNAE() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNAE

        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaPNATE() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaPNATE
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaFNDE() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaFNDE

        End Get
    End Property
    ''' <summary>
    ''' The deposit-remuneration names here, ObterSQLFiltroReceitaRemDepositoBancario and
    ''' ObterSQLFiltroReceitaDepositoBancario below, and the RemDepBancPrincipal member in the
    ''' Celula 13 region each read their own rule-set member. None is an alias of another in this
    ''' class.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaRemuneracaoDepositoBancario() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemuneracaoDepositoBancario
        End Get
    End Property
    ''' <summary>
    ''' Convênio transfers from Estado and Municipio. The SUS-specific convênio variants further
    ''' down are separate members.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioEstado() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioEstado
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaConvenioMunicipio() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConvenioMunicipio
        End Get
    End Property
    ''' <summary>
    ''' Cota parte filters for CFRH, CFEM, the royalty split (Compensacao, Excedente, combined) and
    ''' FEP, each forwarded.
    ''' </summary>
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
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFEP
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaOutrasTransferenciaFinanceira() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaOutrasTransferenciaFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaCotaParteFinanceira
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaRemDepositoBancario() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepositoBancario
        End Get
    End Property
    ''' <summary>
    ''' SUS filters: fundo-a-fundo transfers, the convênio variants, consórcio and health services,
    ''' each forwarded.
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
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTransferenciaConsorcioMunicipioSUS
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaServicoSaude() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoSaude
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDepositoBancario() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDepositoBancario
        End Get
    End Property
    ''' <summary>
    ''' Two education-related deposit filters: one named as excluding FUNDEB and one for FUNDEB
    ''' alone. Any split between them is defined in the rule set.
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
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteFPE() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteFPE
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMora() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMora
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaReceitaDividaAtivaTributaria() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaReceitaDividaAtivaTributaria
        End Get
    End Property
    ''' <summary>
    ''' The target of the long-named ITBI property above, so both return the same text.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoTransmissaoInterVivos() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos
        End Get
    End Property
    ''' <summary>
    ''' Tax filters at three levels (Imposto, PatrimonioRenda, ProducaoCirculacao), each a separate
    ''' rule-set member with no combination here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaImposto() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImposto
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoPatrimonioRenda() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoPatrimonioRenda
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaImpostoProducaoCirculacao() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaImpostoProducaoCirculacao
        End Get
    End Property

    ''' <summary>
    ''' Participação filters. ObterSQLFiltroParticipacaoReceitaEstado further down, without
    ''' "Receita" in the middle, reads a different member from
    ''' ObterSQLFiltroReceitaParticipacaoReceitaEstado here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniaoTodas
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaUniao() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaUniao
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaParticipacaoReceitaEstado() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaParticipacaoReceitaEstado
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraTributoPrincipal
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaTributoPrincipal
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDividaAtivaTributariaPrincipal
        End Get
    End Property
    ''' <summary>
    ''' Tributária filter with its Intra counterpart. The Anexo18 region has another pair under a
    ''' similar name.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTributaria() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributaria
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTributariaIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaIntra
        End Get
    End Property
    ''' <summary>
    ''' Public-debt and contractual-debt refinancing filters, plus juros/multas, forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroRefinanciamentoDividaPublica() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaPublica
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitasJurosMultas() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitasJurosMultas
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroRefinanciamentoDividaContratual() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRefinanciamentoDividaContratual
        End Get
    End Property
    ''' <summary>
    ''' Alienação of móveis and intangíveis is forwarded as is. Only the imóveis variants below add
    ''' a condition here.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensMoveis() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveis
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveis() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveis
        End Get
    End Property
    ''' <summary>
    ''' The rule set's imóveis fragment followed by AND NOT (…), where the excluded part is exactly
    ''' what ObterSQLFiltroAlienacaoOutrosBensIMoveis returns. The first fragment is inserted as
    ''' returned, so its own parentheses decide how the AND NOT binds.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveis() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveis + " AND NOT (" + glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis + ")"
        End Get
    End Property
    ''' <summary>
    ''' Intra versions of the alienação filters. The imóveis variant applies the same exclusion,
    ''' using the Intra "outros" fragment.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoBensMoveisIntra() As String

        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensMoveisIntra

        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntangiveisIntra() As String

        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntangiveisIntra
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIMoveisIntra() As String

        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIMoveisIntra + " AND NOT (" + glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra + ")"
        End Get

    End Property
    ''' <summary>
    ''' Returns alone the fragment that ObterSQLFiltroAlienacaoBensIMoveis excludes. Changing it in
    ''' the rule set changes both properties.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveis() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveis
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra() As String
        Get

            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoOutrosBensIMoveisIntra
        End Get
    End Property
    ''' <summary>
    ''' The pattern "2.1%" has no dot before the wildcard, so besides 2.1.x… it also matches codes
    ''' whose second segment merely starts with 1, such as 2.10…. The intra version below uses first
    ''' segment 8.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroOperacaoCredito() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.1%') "
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoIntra() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.1%') "
        End Get
    End Property
    ''' <summary>
    ''' Cota parte for the month named by the property, forwarded unchanged.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaCotaParteMunicipioMesJulho() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaCotaParteMunicipioMesJulho
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroParticipacaoReceitaEstado() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroParticipacaoReceitaEstado
        End Get
    End Property

    ''' <summary>
    ''' ISS principal and the ISS Fundo Municipal filter, each forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroImpostoServicoQualquerNaturezaPrincipal
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroISSFundoMunicipalCombateProbreza() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroISSFundoMunicipalCombateProbreza
        End Get
    End Property

    ''' <summary>
    ''' Uses the same Flitro spelling as the interface members it reads, so renaming one requires
    ''' renaming the other.
    ''' </summary>
    Public ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoPrincipal() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoPrincipal
        End Get
    End Property
    Public ReadOnly Property ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFlitroIPTRMunicipioConveniadoMultaJuro
        End Get
    End Property
    ''' <summary>
    ''' Contribution filters by group (patronal ativo civil and militar, servidor ativo and inativo
    ''' civil, pensionista civil), each forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivil() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivil
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoMilitar() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoMilitar
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroContribuicaoServidorAtivoCivil() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorAtivoCivil
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroContribuicaoServidorInativoCivil() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoServidorInativoCivil
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroContribuicaoPensionistaCivil() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPensionistaCivil
        End Get
    End Property
    ''' <summary>
    ''' Service revenue and RPPS compensation filters. Their Intra counterparts appear further down.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaServico() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServico
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRPPS() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRPPS
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAlienacaoBens() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBens
        End Get
    End Property

    ''' <summary>
    ''' Codes under 2.3.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimo() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.3.%') "
        End Get
    End Property

    ''' <summary>
    ''' Codes under 2.4, the same prefix as the fixed half of
    ''' ObterSQLFiltroReceitaOutrasReceitasCapital. The intra version uses 8.4.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransferenciaCapital() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '2.4.%') "
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroTransferenciaCapitalIntra() As String
        Get
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '8.4.%') "
        End Get
    End Property

    ''' <summary>
    ''' Intra filters for patronal contribution, social-security contribution, services, RPPS
    ''' compensation and alienação, each forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPatronalAtivoCivilIntra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroContribuicaoPrevidenciariaIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroContribuicaoPrevidenciariaIntra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaServicoIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoIntra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCompensacaoFinanceiraRegimeGeralRPPSIntra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroAlienacaoBensIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBensIntra
        End Get
    End Property

    'col 9 Receitas Industriais
    Public ReadOnly Property ObterSQLFiltroReceitaIndustrial() As String
        Get
            ' Codes under 1.5.
            Return " (" + ObterAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.5.%') "
        End Get
    End Property
    ''' <summary>
    ''' Confins filters, plain and Intra, forwarded.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroConfins() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroConfins
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroConfinsIntra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroConfinsIntra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDiversa() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDiversa
        End Get
    End Property

    ''' <summary>
    ''' Matches RPPS contribution codes in both the regular tree (1.2.1.0.04) and the intra tree
    ''' (7.2.1.0.04). It reads the alias field directly, which holds the same value as the private
    ''' accessor. The two OR terms have no outer parentheses, so the result must be wrapped before
    ''' other conditions are ANDed to it.
    ''' </summary>
    Public ReadOnly Property ObterSQLNaturezasdeContribuicaoparaRPPS() As String
        Get
            Return " (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '1.2.1.0.04%') " + _
                    " OR (" + glfAliasCampoPPANaturezaReceita + "CDNATUREZARECEITA LIKE '7.2.1.0.04%') "
        End Get
    End Property

#Region "Celula 13"


    ''' <summary>
    ''' Declared without an As clause, so the property's type is Object, and callers receive the
    ''' rule-set string typed as Object.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaRemDepBancPrincipal()
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRemDepBancPrincipal

        End Get
    End Property
#End Region

#Region "Celula 15"
    ''' <summary>
    ''' Each Anexo18 filter comes as a plain and an Intra pair, each forwarded to its own rule-set
    ''' member. No logic is shared between the two members of a pair in this class.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaTributariaAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaTributariaAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaContribuicaoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaContribuicaoAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaPatrimonialAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaPatrimonialAnexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaAgropecuariaAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaAgropecuariaAnexo18Intra
        End Get
    End Property
    ''' <summary>
    ''' Industrial Anexo18 filters come from the rule set. The fixed 1.5 prefix in
    ''' ObterSQLFiltroReceitaIndustrial above does not take part in them.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaIndustrialAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIndustrialAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaServicoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaServicoAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroRemDispAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroRemDispAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroRemDispAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroReceitaDerOrigAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaDerOrigAnexo18Intra
        End Get
    End Property
    ''' <summary>
    ''' Transfer filters in Anexo18 form, split by União, Estado and Municipio, plus current
    ''' transfers received, each with an Intra twin.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransUniaoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransUniaoAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransEstadoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransEstadoAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransMunicipioAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransMunicipioAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroTransCorrenteRecebidaAnexo18Intra
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18
        End Get
    End Property
    Public ReadOnly Property ObterSQLFiltroAlienacaoBemAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAlienacaoBemAnexo18Intra
        End Get
    End Property

    ''' <summary>
    ''' Anexo18 amortização and operação de crédito filters come from the rule set. The fixed 2.3
    ''' and 2.1 prefixes above are not used for them.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroAmortizacaoEmprestimoAnexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroOperacaoCreditoAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroOperacaoCreditoAnexo18Intra
        End Get
    End Property
    ''' <summary>
    ''' Capital social and capital recebida in Anexo18 form, with Intra twins.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18
        End Get

    End Property

    Public ReadOnly Property ObterSQLFiltroCapitalSocialanexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalSocialanexo18Intra
        End Get
    End Property

    Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18
        End Get

    End Property
    Public ReadOnly Property ObterSQLFiltroCapitalRecebidaAnexo18Intra() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroCapitalRecebidaAnexo18Intra
        End Get
    End Property
#End Region

#Region "Operação de Credito"
    ''' <summary>
    ''' Credit-operation filters split into mobiliária and contratual, each interno and externo, all
    ''' forwarded.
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

#End Region

    ''' <summary>
    ''' Patrimonial revenue with its Intra counterpart, separate from the Anexo18 patrimonial pair.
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
    ''' Rendimentos de aplicações financeiras, forwarded. It is separate from the
    ''' deposit-remuneration and valor mobiliário filters above.
    ''' </summary>
    Public ReadOnly Property ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras() As String
        Get
            Return glfNaturezaReceitaRegraDAO.ObterSQLFiltroReceitaRendimentosAplicacoesFinanceiras
        End Get
    End Property
End Class
