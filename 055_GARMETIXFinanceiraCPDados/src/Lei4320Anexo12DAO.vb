' Builds and runs the SQL that supplies revenue, expense, budget surplus and carried-over
' commitment figures for a budget annex report, each row keyed by up to eight classification
' levels. Inicializar must run first: it copies the unit filter, period dates, model, level cap
' and target database into private properties and then sets daoInicilizado, which most query
' methods check before doing anything. Each MontaSQL method concatenates one statement from those
' stored values and from caller-supplied predicate text, runs it through supEnumeraSQL against
' DatabaseMovto and returns the mapped DTO list. CalculaSuperavit instead reads one recordset row
' into two ByRef totals. Figures come from two kinds of source: ledger balance views filtered by
' movement date, and RelLRFBalancoOrcamentario rows filtered by dtAno and dtMes.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds the report settings per instance. One call to Inicializar serves any number of later query
''' calls, because no query resets the settings. A second Inicializar call overwrites every setting
''' at once.
''' </summary>
Public Class Lei4320Anexo12DAO
    Implements ILei4320Anexo12DAO

#Region "Propriedades parametrizadas na rotina inicializar"
    ''' <summary>
    ''' When this equals "9999", every method skips its unit-manager filter and never inserts
    ''' InGrupo. Any other value turns on each "IN InGrupo" clause, and in several queries also the
    ''' entity join through QueryEntidadeLRF.
    ''' </summary>
    Dim _UnidadeGestora As String
    Private Property UnidadeGestora() As String
        Get
            Return _UnidadeGestora
        End Get
        Set(ByVal value As String)
            _UnidadeGestora = value
        End Set
    End Property
    ''' <summary>
    ''' Appended right after the keyword IN, so it must already be a parenthesized list of unit
    ''' codes that SQL Server accepts in that position. It is inserted as is, with no quoting, and
    ''' is ignored whenever UnidadeGestora is "9999".
    ''' </summary>
    Dim _InGrupo As String
    Private Property InGrupo() As String
        Get
            Return _InGrupo
        End Get
        Set(ByVal value As String)
            _InGrupo = value
        End Set
    End Property
    ''' <summary>
    ''' Read only by MontaSQLModelo2020_Restos. There it bounds the issue years of the movements
    ''' that are summed (below it), and it is the issue year written on the fixed zero category
    ''' rows.
    ''' </summary>
    Dim _Exercicio As Integer
    Private Property Exercicio() As Integer
        Get
            Return _Exercicio
        End Get
        Set(ByVal value As Integer)
            _Exercicio = value
        End Set
    End Property
    ''' <summary>
    ''' Text placed directly before "PPA.dbo." to name the database that holds the hierarchy and
    ''' level tables. For example, prefix X gives XPPA.dbo.PPAHierarquiaNaturezaReceita.
    ''' </summary>
    Dim _PrefixoPPA As String
    Private Property PrefixoPPA() As String
        Get
            Return _PrefixoPPA
        End Get
        Set(ByVal value As String)
            _PrefixoPPA = value
        End Set
    End Property
    ''' <summary>
    ''' When True, the description column is replaced by a code: the level 1 value, the level 2
    ''' value and the node depth, concatenated as text. For example, 1, 7 and 3 give '173'. Each
    ''' query repeats the same expression in its GROUP BY, so the SELECT and GROUP BY copies must be
    ''' changed together.
    ''' </summary>
    Dim _RetornaNivelNoSQL As Boolean
    Private Property RetornaNivelNoSQL() As Boolean
        Get
            Return _RetornaNivelNoSQL
        End Get
        Set(ByVal value As Boolean)
            _RetornaNivelNoSQL = value
        End Set
    End Property

    ''' <summary>
    ''' Start of the reporting window. For ledger sums its full date is the lower bound of BETWEEN
    ''' on dtMovimento. For RelLRFBalancoOrcamentario sums only its month is used, compared with
    ''' dtMes.
    ''' </summary>
    Dim _DataInicial As Date
    Private Property DataInicial() As Date
        Get
            Return _DataInicial
        End Get
        Set(ByVal value As Date)
            _DataInicial = value
        End Set
    End Property
    ''' <summary>
    ''' End of the window and the cut-off for cumulative year figures. Its month also drives every
    ''' dtMes filter, and a month of 12 adds the vlNaoProcessado column to the expense queries.
    ''' </summary>
    Dim _DataFinal As Date
    Private Property DataFinal() As Date
        Get
            Return _DataFinal
        End Get
        Set(ByVal value As Date)
            _DataFinal = value
        End Set
    End Property
    ''' <summary>
    ''' When equal to Lei4320_ModeloDriveSDR2020_3noAnexo12, the queries ignore Nivel and use a
    ''' fixed depth cap. The cap is 3 in the revenue queries, 2 in MontaSQLModelo2020_Despesas and 4
    ''' in MontaSQLModelo2020_RefinanciamentoDespesa.
    ''' </summary>
    Dim _Modelo As enumAnexo12Modelo
    Private Property Modelo() As enumAnexo12Modelo
        Get
            Return _Modelo
        End Get
        Set(ByVal value As enumAnexo12Modelo)
            _Modelo = value
        End Set
    End Property
    ''' <summary>
    ''' Deepest hierarchy level returned, compared with nv.nrNivel or NR.nrnivelreceita. Both
    ''' refinancing queries raise values below their floor to 4, as traced where they build the cap.
    ''' </summary>
    Dim _Nivel As Integer
    Private Property Nivel() As Integer
        Get
            Return _Nivel
        End Get
        Set(ByVal value As Integer)
            _Nivel = value
        End Set
    End Property

    ''' <summary>
    ''' Controls rows with code 91. In the expense queries, any value other than 2 excludes level 3
    ''' code 91. In MontaSQLModelo2020_Restos, with parApurarSomenteInfra True, value 1 keeps only
    ''' code 91; with it False, values 1 or 3 exclude code 91.
    ''' </summary>
    Dim _FormaApresentarIntra As Short
    Private Property FormaApresentarIntra() As Short
        Get
            Return _FormaApresentarIntra
        End Get
        Set(ByVal value As Short)
            _FormaApresentarIntra = value
        End Set
    End Property
    ''' <summary>
    ''' Only its year is read. It is compared with dtAno in RelLRFBalancoOrcamentario sums, and
    ''' MontaSQLModelo2020_Restos uses it as year Y to split issue years into Y-1 and earlier.
    ''' </summary>
    Dim _DataMovimento As Date
    Private Property DataMovimento() As Date
        Get
            Return _DataMovimento
        End Get
        Set(ByVal value As Date)
            _DataMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Connection that every query runs against. This class stores it as given and never opens or
    ''' closes it.
    ''' </summary>
    Dim _DatabaseMovto As DAODatabase
    Private Property DatabaseMovto() As DAODatabase
        Get
            Return _DatabaseMovto
        End Get
        Set(ByVal value As DAODatabase)
            _DatabaseMovto = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Copies each argument into its private property, then sets the guard flag last. Until this
    ''' has run, the guarded query methods throw. Calling it again replaces all settings at once;
    ''' nothing is merged with earlier values.
    ''' </summary>
    Sub Inicializar(ByVal parUnidadeGestora As String,
                    ByVal parInGrupo As String,
                    ByVal parExercicio As Integer,
                    ByVal parFormaApresentarIntra As Short,
                    ByVal parPrefixoPPA As String,
                    ByVal parRetornaNivelNoSQL As Boolean,
                    ByVal parDataMovimento As Date,
                    ByVal parDataInicial As Date,
                    ByVal parDataFinal As Date,
                    ByVal parModelo As enumAnexo12Modelo,
                    ByVal parNivel As Integer,
                    ByVal parDataBaseMvto As DAODatabase,
                    ByVal parDataBase As DAODatabase) Implements ILei4320Anexo12DAO.Inicializar

        UnidadeGestora = parUnidadeGestora
        InGrupo = parInGrupo
        Exercicio = parExercicio
        PrefixoPPA = parPrefixoPPA
        DataInicial = parDataInicial
        DataFinal = parDataFinal
        Modelo = parModelo
        RetornaNivelNoSQL = parRetornaNivelNoSQL
        Nivel = parNivel
        FormaApresentarIntra = parFormaApresentarIntra
        DataMovimento = parDataMovimento
        DatabaseMovto = parDataBaseMvto
        daoInicilizado = True ' Sempre vem por ultimo, para significar que o DAO foi inicializado

    End Sub
    ''' <summary>
    ''' Guard flag read at the start of most query methods. It stays False from construction until
    ''' Inicializar finishes, so a guarded query called too early throws rather than running on
    ''' default dates and empty filter text.
    ''' </summary>
    Private daoInicilizado As Boolean = False
    ''' <summary>
    ''' Leaves the instance unusable for the guarded queries until Inicializar is called.
    ''' </summary>
    Sub New()
        daoInicilizado = False
    End Sub

    ''' <summary>
    ''' Builds a three-part WITH query. RECEITAS sums ledger revenue up the nature hierarchy.
    ''' INDIRETAS adds RelLRFBalancoOrcamentario rows only for the Jurisdicional institution. The
    ''' final SELECT merges both by levels and description. The four parFiltro...Rec texts are
    ''' negated in the ledger part and the two ...Ind texts in each INDIRETAS branch. All six are
    ''' SQL predicates inserted verbatim, so each must be a complete boolean expression over columns
    ''' visible at that point.
    ''' </summary>
    Public Function MontaSQLModelo2020_Receitas(
                parFiltroOPCreditoContratualExternoRec As String,
                parFiltroOPCreditoContratualInternoRec As String,
                parFiltroOPCreditoMobiliariaExternoRec As String,
                parFiltroOPCreditoMobiliariaInternoRec As String,
                parInstituicao As Short,
                parOPCreditoMobiliariaInternoInd As String,
                parOPCreditoMobiliariaExternoInd As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Receitas

        ' Same guard used by the other checked methods: it stops SQL from being built from
        ' uninitialized dates, unit filter and level cap.
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        locSQL += "WITH "
        locSQL += "RECEITAS AS ( "
        ' Nivel1 to Nivel8 are computed from cdNaturezaReceita with dbo.Funretornanivel. The same
        ' eight expressions are repeated in the GROUP BY, so each result row is one distinct level
        ' combination plus description.
        locSQL += " SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
        locSQL += "        ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
        ' Chooses between the code form and the plain description for dsCatEconomica. The GROUP BY
        ' at the matching branch below must use the identical expression, or SQL Server rejects
        ' the query.
        If RetornaNivelNoSQL Then
            locSQL += "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locSQL += "   , dsNaturezaReceita                          AS dsCatEconomica "
        End If

        ' These sums are taken over the LEFT JOINed Valor rows, so a hierarchy node with no
        ' matching values gets NULL rather than 0. That NULL is what the HAVING clause tests.
        locSQL += "        ,Sum (vlPrevisaoInicial) AS vlPrevisaoInicial "
        locSQL += "        ,Sum (vlPrevistaAno) AS vlPrevistaAno "
        locSQL += "        ,Sum (vlArrecadadoBim) AS vlArrecadadoBim "
        locSQL += "        ,Sum (vlArrecadadoAno) AS vlArrecadadoAno "
        locSQL += " FROM DATAVIEW_NATUREZA_RECEITA  NR "
        ' NR is joined to H through idNaturezaReceitaPai, and H to Valor through the child id.
        ' Each value row therefore repeats once for every ancestor H lists for it, and an
        ' ancestor's row totals all of its listed descendants.
        locSQL += String.Format("     INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaReceita H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  ",
                                PrefixoPPA)
        ' Valor is pre-aggregated per idNaturezaReceita before the join, so the outer sums add
        ' whole per-nature totals, not single balance rows.
        locSQL += "     LEFT JOIN (  "
        locSQL += "        SELECT  SaldoReceita.idNaturezaReceita, "
        ' Dates are written with the mm/dd/yyyy pattern inside quotes for the server to compare
        ' with dtMovimento. The cumulative columns have only an upper bound, so they include every
        ' earlier balance row in the view up to DataFinal.
        locSQL += String.Format("              Sum (CASE WHEN dtMovimento <= '{0}' THEN vlReceitaPrevistaInicialmenosDeducoes ELSE 0 END) AS vlPrevisaoInicial, ",
                    VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0))
        locSQL += String.Format("              Sum (CASE WHEN dtMovimento <= '{0}' THEN vlReceitaPrevistaLiquida ELSE 0 END) AS vlPrevistaAno, ",
                    VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0))
        ' BETWEEN is inclusive at both ends. For a window from a day in month 3 to a day in month
        ' 4, rows dated on either boundary day count toward vlArrecadadoBim.
        locSQL += String.Format("              Sum (CASE WHEN dtMovimento BETWEEN '{0}' AND '{1}' THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoBim, ",
                    VB6Methods.Format6(DataInicial, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0))
        locSQL += String.Format("              Sum (CASE WHEN dtmovimento <= '{0}' THEN vlReceitaArrecadadaLiquida ELSE 0 END) AS vlArrecadadoAno ",
                    VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0))
        locSQL += "        FROM  Receita  "
        ' Receita and the balance view are matched on both unit code and receita code, because a
        ' receita code alone can repeat across units.
        locSQL += "              INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora AND Receita.cdReceita = SaldoReceita.cdReceita  "
        locSQL += "        WHERE (  "
        ' Each caller predicate is negated and the four are ANDed, so a row is dropped if it
        ' matches any one of them. The level 2 test inside the same parentheses also drops rows
        ' whose level 2 value is 0.
        locSQL += String.Format("                 NOT {0} ", parFiltroOPCreditoContratualExternoRec)
        locSQL += String.Format("            AND  NOT {0} ", parFiltroOPCreditoContratualInternoRec)
        locSQL += String.Format("            AND  NOT {0} ", parFiltroOPCreditoMobiliariaExternoRec)
        locSQL += String.Format("            AND  NOT {0} ", parFiltroOPCreditoMobiliariaInternoRec)
        locSQL += "                 AND dbo.funRetornaNivel(cdNaturezaReceita, 2) > 0 "
        locSQL += "              ) "
        ' The unit filter is added after the closing parenthesis, still inside the WHERE, so it
        ' applies together with the exclusions.
        If UnidadeGestora <> "9999" Then
            locSQL += String.Format("              AND SaldoReceita.cdUnidadeGestora IN {0} ", InGrupo)
        End If
        ' Grouping on the child id alone gives one value row per nature, which the hierarchy join
        ' then spreads to every ancestor.
        locSQL += "        GROUP BY SaldoReceita.idNaturezaReceita "
        locSQL += "     ) Valor ON Valor.idNaturezaReceita = H.idNaturezaReceita "
        ' NV supplies nrNivel, the depth of the ancestor node, used both for the level cap and for
        ' the code form of dsCatEconomica.
        locSQL += String.Format("     INNER JOIN {0}PPA.dbo.PPANaturezaReceitaNivel NV ",
                    PrefixoPPA)
        locSQL += "             ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel "
        ' Only nodes whose level 1 value is 1 or 2 are kept.
        locSQL += " WHERE  dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2)"
        ' Level cap. With the 3noAnexo12 model the text is "nrNivel <= 3" whatever Nivel holds;
        ' with any other model and Nivel 5 it is "nrNivel <= 5".
        locSQL += String.Format("        AND nv.nrNivel <= {0}", If(Modelo = enumAnexo12Modelo.Lei4320_ModeloDriveSDR2020_3noAnexo12, 3, Nivel))
        locSQL += " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
        locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
        ' Must stay identical to the dsCatEconomica expression chosen in the SELECT above.
        If RetornaNivelNoSQL Then
            locSQL += "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            locSQL += "       , dsNaturezaReceita "
        End If
        ' Keeps a node if any of its four sums is non-NULL, that is, if at least one descendant
        ' had a value row. A node whose values add up to exactly zero is still kept, because zero
        ' is not NULL.
        locSQL += " HAVING         "
        locSQL += "     Sum (vlPrevisaoInicial) IS NOT NULL "
        locSQL += "     OR Sum (vlPrevistaAno) IS NOT NULL "
        locSQL += "     OR Sum (vlArrecadadoBim) IS NOT NULL "
        locSQL += "     OR Sum (vlArrecadadoAno) IS NOT NULL "
        locSQL += "), "
        ' Second WITH part. Its contents depend on parInstituicao, and it is only read when the
        ' union below includes it.
        locSQL += "INDIRETAS AS "
        locSQL += " ( "
        ' Only the Jurisdicional institution gets the three RelLRFBalancoOrcamentario branches.
        ' Any other institution gets the minimal SELECT in the Else branch.
        If parInstituicao = enumAnexo12Instituicao.enumAnexo12Instituicao_Jurisdicional Then
            locSQL += "SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
            locSQL += "       ,dsNaturezaReceita                          AS dsCatEconomica"
            ' vlInicial is summed over every month of DataMovimento's year. Rows of other years
            ' add 0.
            locSQL += String.Format("      , SUM(iif(dtAno = {0},vlInicial,0)) As vlPrevisaoInicial",
                    Year(DataMovimento)
                    )
            ' vlAtualizado is taken only from the row whose dtMes equals DataFinal's month. With
            ' DataFinal in month 4, only dtMes 4 rows contribute and every other month adds 0.
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes = {1}, vlAtualizado,0),0)) AS vlPrevistaAno",
                    Year(DataMovimento), Month(DataFinal))
            ' With DataInicial in month 3 and DataFinal in month 4, this becomes "dtMes BETWEEN 3
            ' AND 4", and the next column becomes "dtMes <= 4". Both are limited to dtAno equal to
            ' DataMovimento's year.
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes BETWEEN {1} AND {2},vlRealizado,0),0)) As vlArrecadadoBim",
                    Year(DataMovimento), Val(Month(DataInicial)), Val(Month(DataFinal)))
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes <= {1}, vlRealizado,0),0)) AS vlArrecadadoAno ",
                    Year(DataMovimento), Month(DataFinal))
            locSQL += " FROM DATAVIEW_NATUREZA_RECEITA NR"
            ' When a unit filter is active and the institution is not UnidadeGestora,
            ' RelLRFBalancoOrcamentario is inner joined to only the entities that QueryEntidadeLRF
            ' lists for the InGrupo units. Otherwise the whole table is LEFT JOINed.
            If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
                ' The parentheses make the entity join happen first. The ON clause written after
                ' the If block then joins that combined result to NR.
                locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
                locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
                locSQL += String.Format("                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN {0} ) TabelaEntidadeLRF ",
                        InGrupo)
                locSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
                locSQL += "           ) "
            Else
                locSQL += " LEFT JOIN RelLRFBalancoOrcamentario "
            End If
            ' First-level match: the first character of the nature code must equal the first
            ' character of the category code. Codes starting with '1' therefore pair with
            ' categories starting with '1'.
            locSQL += "           ON SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 1,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) "
            ' This branch keeps only top-level nodes: level 1 is 1 or 2 and levels 2 through 7 are
            ' all zero.
            locSQL += " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
            ' The WHERE also tests RelLRFBalancoOrcamentario.cdEntidade < 100. A LEFT JOIN row
            ' with no match has NULL there, which fails the test, so in the LEFT JOIN case
            ' unmatched natures are dropped as well.
            locSQL += "   AND cdFuncao = 0 "
            locSQL += "   AND cdCategoriaEconomica <> 0 "
            locSQL += "   AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
            ' The two ...Ind predicates are negated and ANDed, just like the ledger filters, so
            ' they must be valid boolean SQL over these joined tables.
            locSQL += String.Format("     AND  NOT {0} ", parOPCreditoMobiliariaInternoInd)
            locSQL += String.Format("     AND  NOT {0} ", parOPCreditoMobiliariaExternoInd)
            ' Grouping by the eight levels and the description gives one row per top-level nature.
            locSQL += " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
            locSQL += "        , dsNaturezaReceita "
            ' UNION removes duplicate rows. The level tests make the three branches disjoint
            ' (level 2 zero, level 2 non-zero with level 3 zero, level 3 non-zero), so no row of
            ' one branch can equal a row of another.
            locSQL += " UNION "
            locSQL += "SELECT  dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
            ' In code form this branch writes a literal 2 where the ledger part uses nv.nrNivel,
            ' because this branch always holds second-level nodes.
            If RetornaNivelNoSQL Then
                locSQL += "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(2 as varchar) dsCatEconomica "
            Else
                locSQL += "       ,dsNaturezaReceita                          AS dsCatEconomica"
            End If

            locSQL += String.Format("      , SUM(iif(dtAno = {0}, vlInicial,0)) As vlPrevisaoInicial ",
                        Year(DataMovimento)
                        )
            locSQL += String.Format("      , SUM(IIF(dtAno = {0}, IIF(dtMes = {1}, vlAtualizado,0),0)) AS vlPrevistaAno ",
                        Year(DataMovimento), Month(DataFinal))
            locSQL += String.Format("      , SUM(IIF(dtAno = {0}, IIF(dtMes BETWEEN {1} AND {2},vlRealizado,0),0)) As vlArrecadadoBim ",
                        Year(DataMovimento), Val(Month(DataInicial)), Val(Month(DataFinal)))
            locSQL += String.Format("      , SUM(IIF(dtAno = {0}, IIF(dtMes <= {1}, vlRealizado,0),0)) AS vlArrecadadoAno ",
                        Year(DataMovimento), Month(DataFinal))

            locSQL += " FROM DATAVIEW_NATUREZA_RECEITA NR"
            If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
                locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
                locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
                locSQL += String.Format("                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN {0} ) TabelaEntidadeLRF ",
                        InGrupo)
                locSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
                locSQL += "           ) "
            Else
                locSQL += " LEFT JOIN RelLRFBalancoOrcamentario "
            End If
            locSQL += "           ON SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 1,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) "
            ' Second-level match: characters 1 and 3 of the nature code must equal characters 1
            ' and 2 of the category code.
            locSQL += "          AND SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 3,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2,1) "

            locSQL += " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
            ' Second-level nodes only: level 2 is non-zero and levels 3 through 7 are zero.
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) <> 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
            locSQL += "       AND cdFuncao = 0 "
            locSQL += "       AND cdCategoriaEconomica <> 0 "
            locSQL += "     AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            locSQL += String.Format("     AND  NOT {0}", parOPCreditoMobiliariaInternoInd)
            locSQL += String.Format("     AND  NOT {0}", parOPCreditoMobiliariaExternoInd)
            locSQL += " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"

            ' Mirrors the dsCatEconomica choice made in this branch's SELECT, literal 2 included.
            If RetornaNivelNoSQL Then
                locSQL += "   , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(2 as varchar)"
            Else
                locSQL += "        , dsNaturezaReceita "
            End If
            If parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_Jurisdicional Then ' logo a instituicao é UG
                locSQL += String.Format(" HAVING SUM(IIF(dtAno = {0},IIF(dtMes = {1}, vlAtualizado,0),0)) <> 0 ",
                        Year(DataMovimento), Month(DataFinal))
                locSQL += String.Format("     OR SUM(IIF(dtAno = {0},IIF(dtMes BETWEEN {1} AND {2},vlRealizado,0),0)) <> 0 ",
                        Year(DataMovimento), Val(Month(DataInicial)), Val(Month(DataFinal)))
                locSQL += String.Format("     OR SUM(IIF(dtAno = {0},IIF(dtMes <= {1}, vlRealizado,0),0)) <> 0 ",
                        Year(DataMovimento), Month(DataFinal))

            End If
            locSQL += "UNION "
            ' Third branch, for nodes one level deeper. Its description is always
            ' dsNaturezaReceita.
            locSQL += " SELECT dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
            locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
            locSQL += "       ,dsNaturezaReceita                          AS dsCatEconomica"
            locSQL += String.Format("      , SUM(iif(dtAno = {0}, vlInicial,0)) As vlPrevisaoInicial ",
                        Year(DataMovimento)
                        )
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes = {1}, vlAtualizado,0),0)) AS vlPrevistaAno ",
                        Year(DataMovimento), Month(DataFinal))
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes BETWEEN {1} And {2},vlRealizado,0),0)) As vlArrecadadoBim ",
                        Year(DataMovimento), Val(Month(DataInicial)), Val(Month(DataFinal)))
            locSQL += String.Format("      , SUM(IIF(dtAno = {0},IIF(dtMes <= {1}, vlRealizado,0),0)) AS vlArrecadadoAno ",
                        Year(DataMovimento), Month(DataFinal))

            locSQL += " FROM DATAVIEW_NATUREZA_RECEITA NR"
            If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then

                locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
                locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
                locSQL += String.Format("                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN {0} ) TabelaEntidadeLRF ",
                        InGrupo)
                locSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
                locSQL += "           ) "
            Else
                locSQL += " LEFT JOIN RelLRFBalancoOrcamentario "
            End If
            ' Third-level match: characters 1, 3 and 5 of the nature code must equal characters 1,
            ' 2 and 3 of the category code.
            locSQL += "           ON  SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 1,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) "
            locSQL += "              AND SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 3,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2,1) "
            locSQL += "              AND SUBSTRING(CONVERT(VARCHAR, cdNaturezaReceita), 5,1) = SUBSTRING(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3,1) "
            ' Level 2 and level 3 non-zero, levels 4 through 7 zero.
            locSQL += " WHERE dbo.Funretornanivel (cdNaturezaReceita, 1) IN ( 1, 2 )"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 2) <> 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 3) <> 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 4) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 5) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 6) = 0"
            locSQL += "       AND dbo.Funretornanivel (cdNaturezaReceita, 7) = 0"
            locSQL += "       AND cdFuncao = 0 "
            locSQL += "       AND cdCategoriaEconomica <> 0 "
            locSQL += "     AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
            locSQL += String.Format("     AND  NOT {0}", parOPCreditoMobiliariaInternoInd)
            locSQL += String.Format("     AND  NOT {0}", parOPCreditoMobiliariaExternoInd)
            locSQL += " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
            locSQL += "        , dsNaturezaReceita "
            ' Drops third-level groups whose updated forecast, bimester realization and year
            ' realization are all zero. vlInicial is not tested, so a group that has only an
            ' initial forecast is dropped too.
            locSQL += String.Format(" HAVING SUM(IIF(dtAno = {0},IIF(dtMes = {1}, vlAtualizado,0),0)) <> 0 ",
                        Year(DataMovimento), Month(DataFinal))
            locSQL += String.Format("     OR SUM(IIF(dtAno = {0},IIF(dtMes BETWEEN {1} AND {2},vlRealizado,0),0)) <> 0 ",
                        Year(DataMovimento), Val(Month(DataInicial)), Val(Month(DataFinal)))
            locSQL += String.Format("     OR SUM(IIF(dtAno = {0},IIF(dtMes <= {1}, vlRealizado,0),0)) <> 0 ",
                        Year(DataMovimento), Month(DataFinal))


        Else
            ' Keeps the WITH clause valid when INDIRETAS has no real content. The union below
            ' reads INDIRETAS only under the same Jurisdicional condition, so this one-column
            ' result is never combined with the nine-column RECEITAS rows.
            locSQL += " select 1 as a "
        End If
        locSQL += " ), "
        ' UNION ALL keeps every row from both parts, so a node present in both is added together
        ' by the final SUM instead of being collapsed.
        locSQL += " uniao as "
        locSQL += " ( "
        locSQL += " select * from receitas "
        If parInstituicao = enumAnexo12Instituicao.enumAnexo12Instituicao_Jurisdicional Then
            locSQL += " union all "
            locSQL += " select * from indiretas "
        End If
        locSQL += " ) "

        ' The final grouping is on the eight levels plus dsCatEconomica. Two rows merge only when
        ' their description text matches exactly as well.
        locSQL += "select  "
        locSQL += "Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica, "
        locSQL += "SUM(vlPrevisaoInicial) vlPrevisaoInicial, "
        locSQL += "SUM(vlPrevistaAno) vlPrevistaAno, "
        locSQL += "SUM(vlArrecadadoBim) vlArrecadadoBim, "
        locSQL += "SUM(vlArrecadadoAno) vlArrecadadoAno "
        locSQL += "from uniao "
        locSQL += "GROUP BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica "
        ' Ordering stops at Nivel3, so the order of rows sharing the first three levels is
        ' whatever the server returns.
        locSQL += "ORDER BY Nivel1, Nivel2, Nivel3 "

        ' ToList runs the enumeration right away, so the query has finished against DatabaseMovto
        ' before the method returns.
        Return supEnumeraSQL(Of RelAnexo12ReceitaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()

    End Function

    ''' <summary>
    ''' Returns correction amounts per hierarchy node for credit-operation revenue only. The four
    ''' predicates are ORed here (a row is kept if it matches any one), whereas
    ''' MontaSQLModelo2020_Receitas negates them. It reads raw Movimento rows instead of the balance
    ''' view.
    ''' </summary>
    Public Function MontaSQLModelo2020_Receita211Correcao(parFiltroOPCreditoContratualExterno As String,
                                                          parFiltroOPCreditoContratualInterno As String,
                                                          parFiltroOPCreditoMobiliariaExterno As String,
                                                          parFiltroOPCreditoMobiliariaInterno As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Receita211Correcao
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        ' Levels here come from the descendant's code carried in SaldoReceita, while the
        ' description (or its code form) comes from the ancestor NR row reached through H.
        locSQL += " SELECT  dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 1) AS Nivel1"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 2) AS Nivel2"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 3) AS Nivel3"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 4) AS Nivel4"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 5) AS Nivel5"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 6) AS Nivel6"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 7) AS Nivel7"
        locSQL += "       ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 8) AS Nivel8"
        If RetornaNivelNoSQL Then
            locSQL += "   ,cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locSQL += "   ,dsNaturezaReceita                          AS dsCatEconomica"
        End If

        locSQL += "      ,Sum (SaldoReceita.vlCorrecao) AS vlCorrecao "
        locSQL += " FROM DATAVIEW_NATUREZA_RECEITA NR"
        locSQL += String.Format("     INNER JOIN {0}PPA.dbo.PPAHierarquiaNaturezaReceita H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita  ", PrefixoPPA)
        locSQL += "     INNER JOIN ( "
        locSQL += "        SELECT  "
        locSQL += "        Receita.idNaturezaReceita, "
        locSQL += "        Movimento.cdHistoricoSistema, "
        locSQL += "        Movimento.dtMovimento, "
        locSQL += "        dnr.cdNaturezaReceita, "
        locSQL += "        Receita.cdUnidadeGestora, "
        ' Amounts with history code 551 or 552 count as positive and every other code as negative.
        ' For example, 100 on 551 plus 30 on 553 gives a correction of 70.
        locSQL += "        Sum (CASE WHEN Movimento.cdHistoricoSistema IN ( 551, 552 ) THEN Movimento.vlMovimento ELSE Movimento.vlMovimento * -1 END) AS vlCorrecao "
        locSQL += "        FROM Receita "
        ' Movimento is matched on unit and receita code, and dnr supplies the nature code that the
        ' outer level columns use.
        locSQL += "        INNER JOIN Movimento ON Receita.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Receita.cdReceita = Movimento.cdReceita "
        locSQL += "        INNER JOIN dataview_natureza_receita dnr on dnr.idNaturezaReceita = Receita.idNaturezaReceita "
        ' The history code and movement date stay in the grouping so the outer WHERE can still
        ' filter on them after this aggregation.
        locSQL += "        Group by     "
        locSQL += "           Receita.idNaturezaReceita, "
        locSQL += "           Movimento.cdHistoricoSistema, "
        locSQL += "           Movimento.dtMovimento, "
        locSQL += "           dnr.cdNaturezaReceita, "
        locSQL += "           Receita.cdUnidadeGestora "
        ' This is an inner join, so hierarchy nodes without any matching movement simply do not
        ' appear; no HAVING is needed to remove empty nodes.
        locSQL += "     ) SaldoReceita On SaldoReceita.idNaturezaReceita = h.idNaturezaReceita  "
        locSQL += String.Format("     INNER JOIN {0}PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel ", PrefixoPPA)
        ' Same cap rule as the revenue query: nrNivel <= 3 for the 3noAnexo12 model, otherwise
        ' nrNivel <= Nivel.
        locSQL += String.Format(" WHERE  Nv.nrNivel <= {0}", If(Modelo = enumAnexo12Modelo.Lei4320_ModeloDriveSDR2020_3noAnexo12, 3, Nivel))
        ' ORing the four caller predicates keeps a row that matches any one of them. Each must be
        ' valid SQL over NR, H, SaldoReceita and NV.
        locSQL += "     AND("
        locSQL += String.Format("       {0} ", parFiltroOPCreditoMobiliariaInterno)
        locSQL += String.Format("     OR {0} ", parFiltroOPCreditoMobiliariaExterno)
        locSQL += String.Format("     OR {0} ", parFiltroOPCreditoContratualInterno)
        locSQL += String.Format("     OR {0} ", parFiltroOPCreditoContratualExterno)
        locSQL += "        ) "
        ' Only an upper date bound is applied, so every movement up to DataFinal counts, with no
        ' lower bound such as DataInicial.
        locSQL += String.Format("     AND dtMovimento <= '{0}'", VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0))
        ' Of the codes negated in the subquery, only 553 survives this filter, so the correction
        ' is the 551 and 552 amounts minus the 553 amounts.
        locSQL += "     AND cdHistoricoSistema IN ( 551, 552, 553 ) "

        ' The unit filter uses the unit carried by each movement group.
        If UnidadeGestora <> "9999" Then
            locSQL += String.Format(" AND SaldoReceita.cdUnidadeGestora IN {0}", InGrupo)
        End If

        locSQL += " GROUP BY  dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 1)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 2)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 3)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 4)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 5)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 6)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 7)"
        locSQL += "          ,dbo.Funretornanivel (SaldoReceita.cdNaturezaReceita, 8)"
        If RetornaNivelNoSQL Then
            locSQL += " , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            locSQL += "    , dsNaturezaReceita "
        End If
        ' Ordinal positions 1 to 5 are Nivel1 to Nivel5 in the SELECT list, so reordering those
        ' columns changes the sort.
        locSQL += " ORDER  BY 1,2,3,4,5"
        Return supEnumeraSQL(Of RelAnexo12ReceitaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns credit-operation revenue for the refinancing block. A fixed six-row skeleton is
    ''' summed with the real data, so those headings always appear. The ...1 predicates filter the
    ''' ledger part and the ...2 predicates filter the RelLRFBalancoOrcamentario part, each set
    ''' ORed.
    ''' </summary>
    Public Function MontaSQLModelo2020_RefinanciamentoReceita(parInstituicao As Short,
                                                              parFiltroOPCreditoContratualExterno1 As String,
                                                              parFiltroOPCreditoContratualInterno1 As String,
                                                              parFiltroOPCreditoMobiliariaExterno1 As String,
                                                              parFiltroOPCreditoMobiliariaInterno1 As String,
                                                              parFiltroOPCreditoContratualExterno2 As String,
                                                              parFiltroOPCreditoContratualInterno2 As String,
                                                              parFiltroOPCreditoMobiliariaExterno2 As String,
                                                              parFiltroOPCreditoMobiliariaInterno2 As String) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoReceita
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        locSQL = "WITH "
        ' VAZIO yields six zero-valued rows for fixed level combinations. After the union they add
        ' 0 to a DADOS row only when the eight levels and the description text both match.
        ' Otherwise they remain as separate zero rows, which also happens when RetornaNivelNoSQL
        ' puts codes in dsCatEconomica.
        locSQL += "  VAZIO as ( "
        locSQL += "      SELECT 2 NIVEL1, 0 NIVEL2, 0 NIVEL3, 0 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Receitas de Capital' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "      union all "
        locSQL += "      SELECT 2 NIVEL1, 1 NIVEL2, 0 NIVEL3, 0 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Operações de Crédito' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "      union all "
        locSQL += "      SELECT 2 NIVEL1, 1 NIVEL2, 1 NIVEL3, 0 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Operações de Crédito - Mercado Interno' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "      union all "
        locSQL += "      SELECT 2 NIVEL1, 1 NIVEL2, 1 NIVEL3, 8 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Opera. Crédito - Mercado Interno - Estados, DF, Municípios' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "      union all "
        locSQL += "      SELECT 2 NIVEL1, 1 NIVEL2, 2 NIVEL3, 0 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Operações de Crédito - Mercado Externo' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "      union all "
        locSQL += "      SELECT 2 NIVEL1, 1 NIVEL2, 2 NIVEL3, 8 NIVEL4, 0 NIVEL5, 0 NIVEL6, 0 NIVEL7, 0 NIVEL8, 'Operação de Crédito Externas - Estados, DF, Municípios' dsCatEconomica,0 vlPrevisaoInicial, 0 vlPrevistaAno, 0 vlArrecadadoBim, 0 vlArrecadadoAno "
        locSQL += "  ), "
        locSQL += "  DADOS AS ( "
        ' First DADOS branch: ledger balances rolled up through the hierarchy, as in
        ' MontaSQLModelo2020_Receitas.
        locSQL += "  SELECT dbo.Funretornanivel (nr.cdNaturezaReceita, 1) AS Nivel1"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 2) AS Nivel2"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 3) AS Nivel3"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 4) AS Nivel4"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 5) AS Nivel5"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 6) AS Nivel6"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 7) AS Nivel7"
        locSQL += "       ,dbo.Funretornanivel (nr.cdNaturezaReceita, 8) AS Nivel8"
        If RetornaNivelNoSQL Then
            locSQL += "   ,cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locSQL += "   ,nr.dsNaturezaReceita AS dsCatEconomica"
        End If
        locSQL += "        ,Sum (Receita.vlPrevisaoInicial) AS vlPrevisaoInicial "
        locSQL += "        ,Sum (Receita.vlPrevistaAno) AS vlPrevistaAno "
        locSQL += "        ,Sum (Receita.vlArrecadadoBim) AS vlArrecadadoBim "
        locSQL += "        ,Sum (Receita.vlArrecadadoAno) AS vlArrecadadoAno "
        locSQL += "  FROM DATAVIEW_NATUREZA_RECEITA NR"
        locSQL += "     INNER JOIN " + PrefixoPPA + "PPA.dbo.PPAHierarquiaNaturezaReceita  H ON H.idNaturezaReceitaPai = NR.idNaturezaReceita "
        locSQL += "     INNER JOIN ( "
        locSQL += "        SELECT Receita.idNaturezaReceita,"
        locSQL += "               Receita.cdUnidadeGestora,cdNaturezaReceita ,"
        ' These arrecadado columns sum vlReceitaArrecadadaBruta, unlike the net amount used in
        ' MontaSQLModelo2020_Receitas.
        locSQL += "               Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlReceitaPrevistaInicialmenosDeducoes ELSE 0 END) AS vlPrevisaoInicial, "
        locSQL += "               Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlReceitaPrevistaLiquida ELSE 0 END) AS vlPrevistaAno, "
        locSQL += "               Sum (CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlReceitaArrecadadaBruta ELSE 0 END) AS vlArrecadadoBim, "
        locSQL += "               Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlReceitaArrecadadaBruta ELSE 0 END) AS vlArrecadadoAno "
        locSQL += "          FROM Receita"
        locSQL += "        INNER JOIN DataView_Saldo_Receita SaldoReceita ON SaldoReceita.cdReceita = Receita.cdReceita and SaldoReceita.cdUnidadeGestora = Receita.cdUnidadeGestora "
        ' Grouping keeps the unit code and nature code per row so the outer WHERE can filter on
        ' the unit and the caller predicates can test the nature code.
        locSQL += "        GROUP BY Receita.idNaturezaReceita, Receita.cdUnidadeGestora, cdNaturezaReceita "
        locSQL += "     ) Receita On Receita.idNaturezaReceita = H.idNaturezaReceita "
        locSQL += "     INNER JOIN " + PrefixoPPA + "PPA.dbo.PPANaturezaReceitaNivel NV ON NV.idNaturezaReceitaNivel = NR.idNaturezaReceitaNivel"
        ' Level cap is tested on NR.nrnivelreceita. With the 3noAnexo12 model it is 3. Otherwise,
        ' Nivel 2 or 3 becomes 4, while Nivel 6 stays 6.
        locSQL += " WHERE NR.nrnivelreceita <= " + CStr(If(Modelo = enumAnexo12Modelo.Lei4320_ModeloDriveSDR2020_3noAnexo12, 3, If(Nivel <= 3, 4, Nivel)))

        ' The unit filter is applied to the derived Receita rows after aggregation, on the unit
        ' column they carry.
        If UnidadeGestora <> "9999" Then
            locSQL += " AND Receita.cdUnidadeGestora IN " + InGrupo
        End If

        ' The parentheses group the four ORed predicates so the preceding AND conditions still
        ' apply to every row.
        locSQL += "     AND ( " + parFiltroOPCreditoMobiliariaInterno1
        locSQL += "        OR " + parFiltroOPCreditoMobiliariaExterno1
        locSQL += "        OR " + parFiltroOPCreditoContratualInterno1
        locSQL += "        OR " + parFiltroOPCreditoContratualExterno1
        locSQL += "         ) "
        locSQL += " GROUP BY dbo.Funretornanivel (nr.cdNaturezaReceita, 1)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 2)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 3)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 4)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 5)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 6)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 7)"
        locSQL += "         ,dbo.Funretornanivel (nr.cdNaturezaReceita, 8)"
        If RetornaNivelNoSQL Then
            locSQL += " , cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 1) as varchar) + cast(dbo.Funretornanivel (NR.cdNaturezaReceita, 2) as varchar) + cast(nv.nrNivel as varchar)"
        Else
            locSQL += " , dsNaturezaReceita "
        End If

        ' Drops nodes whose four sums are all zero. Because this is an inner join, a node without
        ' value rows never reaches this test.
        locSQL += " HAVING Sum(Receita.vlPrevisaoInicial) <> 0"
        locSQL += "     OR Sum(Receita.vlPrevistaAno) <> 0"
        locSQL += "     OR Sum(Receita.vlArrecadadoBim) <> 0"
        locSQL += "     OR Sum(Receita.vlArrecadadoAno) <> 0"
        locSQL += "UNION "
        ' Second DADOS branch: RelLRFBalancoOrcamentario rows, using CASE expressions in place of
        ' the IIF used elsewhere, with the same year and month rules.
        locSQL += " SELECT dbo.Funretornanivel (cdNaturezaReceita, 1) AS Nivel1"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 2) AS Nivel2"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 3) AS Nivel3"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 4) AS Nivel4"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 5) AS Nivel5"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 6) AS Nivel6"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 7) AS Nivel7"
        locSQL += "       ,dbo.Funretornanivel (cdNaturezaReceita, 8) AS Nivel8"
        locSQL += "       ,dsNaturezaReceita                           AS dsCatEconomica"
        locSQL += "     ,Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN vlInicial ELSE 0 END) AS vlPrevisaoInicial "
        ' vlAtualizado counts only at dtMes equal to DataFinal's month; realized amounts count for
        ' dtMes between the two window months, or up to the final month.
        locSQL += "     ,Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes = " + CStr(Month(DataFinal)) + " THEN vlAtualizado ELSE 0 END ELSE 0 END) AS vlPrevistaAno  "
        locSQL += "     ,Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes BETWEEN " + CStr(Month(DataInicial)) + " AND " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END ELSE 0 END) AS vlArrecadadoBim "
        locSQL += "     ,Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes <= " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END ELSE 0 END) AS vlArrecadadoAno "
        ' Comma-separated tables, so every join condition must appear in the WHERE clause that
        ' follows.
        locSQL += "  FROM DATAVIEW_NATUREZA_RECEITA NR,"
        locSQL += "       RelLRFBalancoOrcamentario,"
        locSQL += "       QueryEntidadeLRF"
        locSQL += " WHERE NR.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita"
        ' The entity link is added only when a unit filter is active and the institution is not
        ' UnidadeGestora, the same condition used for the IN filter below.
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
        End If
        locSQL += "     AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        ' Second predicate set, ORed and wrapped in parentheses; these texts must reference
        ' columns of NR, RelLRFBalancoOrcamentario or QueryEntidadeLRF.
        locSQL += "     AND (  " + parFiltroOPCreditoMobiliariaInterno2
        locSQL += "         OR " + parFiltroOPCreditoMobiliariaExterno2
        locSQL += "         OR " + parFiltroOPCreditoContratualInterno2
        locSQL += "         OR " + parFiltroOPCreditoContratualExterno2
        locSQL += "         ) "
        locSQL += "     AND cdFuncao = 0"
        locSQL += "     AND cdCategoriaEconomica <> 0"
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += "     AND QueryEntidadeLRF.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += " GROUP BY dbo.Funretornanivel (cdNaturezaReceita, 1)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
        locSQL += "         ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
        locSQL += "         ,dsNaturezaReceita"
        locSQL += " HAVING Sum(CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes = 2 THEN vlAtualizado ELSE 0 END ELSE 0 END) <> 0"
        locSQL += "     OR Sum(CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes BETWEEN 1 AND 2 THEN vlRealizado ELSE 0 END ELSE 0 END) <> 0"
        locSQL += "     OR Sum(CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN CASE WHEN dtMes <= 2 THEN vlRealizado ELSE 0 END ELSE 0 END) <> 0"
        locSQL += "), "
        ' UNION ALL of the skeleton and the data, then a sum grouped by levels and description,
        ' merges matching skeleton and data rows into one.
        locSQL += "        uniao as "
        locSQL += "        ("
        locSQL += "            select * from vazio"
        locSQL += "            union all"
        locSQL += "           select * from dados"
        locSQL += "        )"
        locSQL += "        select NIVEL1, NIVEL2, NIVEL3, NIVEL4, NIVEL5, NIVEL6, NIVEL7, NIVEL8, "
        locSQL += "            dsCatEconomica, sum(vlPrevisaoInicial) vlPrevisaoInicial, sum (vlPrevistaAno) vlPrevistaAno, sum(vlArrecadadoBim) vlArrecadadoBim, sum(vlArrecadadoAno) vlArrecadadoAno "
        locSQL += "        from uniao "
        locSQL += "        group by NIVEL1, NIVEL2, NIVEL3, NIVEL4, NIVEL5, NIVEL6, NIVEL7, NIVEL8, dsCatEconomica "
        locSQL += "        ORDER BY Nivel1 "
        locSQL += "            ,Nivel2 "
        locSQL += "           ,Nivel3 "
        locSQL += "           ,Nivel4 "
        locSQL += "           ,Nivel5 "

        Return supEnumeraSQL(Of RelAnexo12ReceitaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Totals intra-budget revenue by levels. The ledger part keeps natures whose code starts with
    ''' 7 or 8. For the Jurisdicional institution it adds RelLRFBalancoOrcamentario rows whose
    ''' category starts with 7 or 8. The outer query sums both parts per level combination. No
    ''' description column is returned.
    ''' </summary>
    Public Function MontaSQL2020_Receitas_IntraOrcamentarias(parInstituicao As Short) As List(Of RelAnexo12ReceitaDTO) Implements ILei4320Anexo12DAO.MontaSQL2020_Receitas_IntraOrcamentarias
        Dim locSQL As String = " SELECT "
        locSQL += "            Nivel1 "
        locSQL += "          , Nivel2 "
        locSQL += "          , Nivel3 "
        locSQL += "          , Nivel4 "
        locSQL += "          , Nivel5 "
        locSQL += "          , Nivel6 "
        locSQL += "          , Nivel7 "
        locSQL += "          , Nivel8 "
        locSQL += "          , SUM(vlPrevisaoInicial) as vlPrevisaoInicial "
        locSQL += "          , SUM(vlPrevistaAno) as vlPrevistaAno "
        locSQL += "          , SUM(vlArrecadadoBim) as vlArrecadadoBim "
        locSQL += "          , SUM(vlArrecadadoAno) as vlArrecadadoAno "
        locSQL += "  FROM ( "
        locSQL += "     SELECT "
        locSQL += "            RECEITA.cdCategoriaNivel1 AS Nivel1 "
        locSQL += "          , RECEITA.cdCategoriaNivel2 As Nivel2 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel3 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel4 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel5 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel6 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel7 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 As Nivel8 "
        ' These sums compare only month(dtmovimento) with the window months. For example,
        ' DataFinal in month 4 keeps movement months 1 to 4, with no year bound applied here.
        locSQL += "          , SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ", vlReceitaPrevistaInicialmenosDeducoes,0)) As vlPrevisaoInicial "
        locSQL += "          , SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ", vlReceitaPrevistaLiquida,0)) As vlPrevistaAno "
        locSQL += "          , SUM(IIF(month(dtmovimento) BETWEEN " + CStr(Val(Month(DataInicial))) + " And " + CStr(Val(Month(DataFinal))) + ",vlReceitaArrecadadaLiquida,0)) As vlArrecadadoBim "
        locSQL += "          , SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ", vlReceitaArrecadadaLiquida,0)) As vlArrecadadoAno "
        locSQL += "       FROM DATAVIEW_SALDO_RECEITA SALDORECEITA "
        locSQL += "      INNER JOIN RECEITA On Receita.cdUnidadeGestora = SALDORECEITA.cdUnidadeGestora "
        locSQL += "                        And Receita.cdReceita = SALDORECEITA.cdReceita "
        ' Dots are removed and the first character is taken, with NULL turned into 0 before the
        ' cast. A code written as 7.2.1 gives 7 and is kept; one starting with 1 is not.
        locSQL += "      WHERE CAST(COALESCE(SUBSTRING(REPLACE(SALDORECEITA.cdNaturezaReceita,'.', ''),1,1),0) as SMALLINT) IN (7,8) "
        ' Unit filter on the balance view, only when UnidadeGestora is not "9999".
        If UnidadeGestora <> "9999" Then
            locSQL += "      AND SALDORECEITA.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += "   GROUP BY RECEITA.cdCategoriaNivel1 "
        locSQL += "          , RECEITA.cdCategoriaNivel2 "
        locSQL += "          , RECEITA.cdCategoriaNivel3 "
        locSQL += "          , RECEITA.cdCategoriaNivel4 "
        locSQL += "          , RECEITA.cdCategoriaNivel5 "
        locSQL += "          , RECEITA.cdCategoriaNivel6 "
        locSQL += "          , RECEITA.cdCategoriaNivel7 "
        locSQL += "          , RECEITA.cdCategoriaNivel8 "
        If parInstituicao = enumAnexo12Instituicao.enumAnexo12Instituicao_Jurisdicional Then ' Logo é jurisdicional
            locSQL += " UNION ALL "
            locSQL += " SELECT  dbo.Funretornanivel (nr.cdNaturezaReceita, 1) AS Nivel1"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 2) AS Nivel2"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 3) AS Nivel3"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 4) AS Nivel4"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 5) AS Nivel5"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 6) AS Nivel6"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 7) AS Nivel7"
            locSQL += "       , dbo.Funretornanivel (nr.cdNaturezaReceita, 8) AS Nivel8"
            ' Same dtAno and dtMes rules as the revenue queries: vlInicial for the whole year,
            ' vlAtualizado at DataFinal's month, realized amounts for the window months or up to
            ' the final month.
            locSQL += "       , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", vlInicial,0)) As vlPrevisaoInicial"
            locSQL += "       , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) AS vlPrevistaAno"
            locSQL += "       , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) As vlArrecadadoBim "
            locSQL += "       , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) AS vlArrecadadoAno "
            ' Comma join, with its conditions added to the WHERE below.
            locSQL += "  FROM DATAVIEW_NATUREZA_RECEITA NR,"
            locSQL += "        RelLRFBalancoOrcamentario "
            ' QueryEntidadeLRF is joined, and its unit filter applied, only when a unit filter is
            ' active and the institution is not UnidadeGestora.
            If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
                locSQL += " , QueryEntidadeLRF "
            End If
            locSQL += " WHERE  NR.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita "
            If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
                locSQL += " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                locSQL += " AND QueryEntidadeLRF.cdUnidadeGestora IN " + InGrupo
            End If
            locSQL += "  AND cdFuncao = 0 "
            locSQL += "  AND cdPrograma = 0 "
            locSQL += "  AND cdSubprograma = 0 "
            ' Keeps categories whose first character is between 7 and 8. The server converts the
            ' text for the numeric comparison.
            locSQL += "  AND substring(convert(varchar, cdCategoriaEconomica), 1, 1) BETWEEN 7 AND 8 "
            locSQL += " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
            locSQL += " GROUP BY  dbo.Funretornanivel (cdNaturezaReceita, 1)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 2)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 3)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 4)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 5)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 6)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 7)"
            locSQL += "          ,dbo.Funretornanivel (cdNaturezaReceita, 8)"
        End If
        ' The outer grouping adds the ledger and RelLRFBalancoOrcamentario rows that share the
        ' same eight levels.
        locSQL += " ) TABELA "
        locSQL += "   GROUP BY TABELA.Nivel1 "
        locSQL += "          , TABELA.Nivel2 "
        locSQL += "          , TABELA.Nivel3 "
        locSQL += "          , TABELA.Nivel4 "
        locSQL += "          , TABELA.Nivel5 "
        locSQL += "          , TABELA.Nivel6 "
        locSQL += "          , TABELA.Nivel7 "
        locSQL += "          , TABELA.Nivel8 "
        ' Runs on DatabaseMovto and materializes the rows before returning.
        Return supEnumeraSQL(Of RelAnexo12ReceitaDTO)(locSQL, 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Fills the two ByRef totals only when supConsultaSQL returns True. Otherwise the caller's
    ''' values stay as they were, so callers should set them before calling.
    ''' </summary>
    Public Sub CalculaSuperavit(ByRef locVlTotalSuperavit As Decimal,
                                ByRef locVlPrevisaoSuperavit As Decimal) Implements ILei4320Anexo12DAO.CalculaSuperavit
        Dim locRsSuperavit As VBLibrary.DAORecordset = Nothing
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        ' The total is SUM(vlSuperavit) plus SUM(vlReabCredAdicionalRealizado) over months up to
        ' DataFinal's month. With DataFinal in month 6, rows with dtMes 1 to 6 count. If either
        ' sum is NULL, the addition is NULL.
        If supConsultaSQL("" +
                     "SELECT SUM(vlSuperavit) + SUM(vlReabCredAdicionalRealizado) AS vlTotal, " +
                     " SUM(IIF(dtMes <= " + CStr(Val(Month(DataFinal))) + " ,vlPrevisao + vlReabCredAdicionalPrevito, 0)) AS Previsao" +
                     " FROM RelLRFSuperavit " +
                     " WHERE dtMes <= " + CStr(Val(Month(DataFinal))),
                     0,
                     Me.DatabaseMovto,
                     locRsSuperavit) Then

            ' A NULL aggregate, for example when no row passes the month filter, becomes 0.
            ' Otherwise the column value is assigned to the Decimal argument.
            locVlTotalSuperavit = If(VB6VariantMethods.IsNull6(locRsSuperavit("vlTotal").Value), 0, locRsSuperavit("vlTotal").Value)
            locVlPrevisaoSuperavit = If(VB6VariantMethods.IsNull6(locRsSuperavit("Previsao").Value), 0, locRsSuperavit("Previsao").Value)
            ' The recordset is closed only inside this branch, after both values are read.
            locRsSuperavit.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns expenses per hierarchy node. Ledger balances and RelLRFBalancoOrcamentario rows are
    ''' combined per idNaturezaDespesa in an inner UNION, rolled up to ancestors through HN, then
    ''' regrouped. The vlNaoProcessado column is added in the outer, middle and both inner selects
    ''' only when DataFinal's month is 12; all four must change together or the UNION and column
    ''' lists stop matching.
    ''' </summary>
    Public Function MontaSQLModelo2020_Despesas(parInstituicao As Short) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Despesas
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        ' The outer query regroups T by the same keys and names the columns the DTO reads.
        locSQL += " SELECT Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica "
        locSQL += "      ,Sum (vlOrcadoInicial)                         AS vlOrcadoInicial"
        locSQL += "      ,Sum (vlCredAdic)                              AS vlCredAdic"
        locSQL += "      ,Sum (vlOrcadoAno)                             AS vlOrcadoAno"
        locSQL += "      ,Sum (vlEmpenhadoBim)                          AS vlEmpenhadoBim"
        locSQL += "      ,Sum (vlEmpenhadoAno)                          AS vlEmpenhadoAno"
        locSQL += "      ,Sum (vlDespesaPagaBim)                        AS vlDespesaPagaBim"
        locSQL += "      ,Sum (vlDespesaPagaAno)                        AS vlDespesaPagaAno"
        locSQL += "      ,Sum (vlLiquidadoBim)                          AS vlLiquidadoBim"
        locSQL += "      ,Sum (vlLiquidadoAno)                          AS vlLiquidadoAno"
        If Month(Me.DataFinal) = 12 Then
            locSQL += "      ,Sum (vlNaoProcessado)                      AS vlNaoProcessado"
        End If
        locSQL += " FROM (   "
        ' Middle query: levels and description come from the ancestor ND reached through
        ' HN.idNaturezaDespesapai.
        locSQL += " SELECT dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) AS Nivel1 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) AS Nivel2 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) AS Nivel3 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 4) AS Nivel4 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 5) AS Nivel5 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 6) AS Nivel6 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 7) AS Nivel7 "
        locSQL += "      , dbo.Funretornanivel (nd.cdNaturezaDespesa, 8) AS Nivel8 "
        If RetornaNivelNoSQL Then
            locSQL += "   , cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar) dsCatEconomica "
        Else
            locSQL += "   , nd.dsNaturezaDespesa                          AS dsCatEconomica"
        End If
        locSQL += "      ,Sum (vlOrcadoInicial)                         AS vlOrcadoInicial"
        locSQL += "      ,Sum (vlCredAdic)                              AS vlCredAdic"
        locSQL += "      ,Sum (vlOrcadoAno)                             AS vlOrcadoAno"
        locSQL += "      ,Sum (vlEmpenhadoBim)                          AS vlEmpenhadoBim"
        locSQL += "      ,Sum (vlEmpenhadoAno)                          AS vlEmpenhadoAno"
        locSQL += "      ,Sum (vlDespesaPagaBim)                        AS vlDespesaPagaBim"
        locSQL += "      ,Sum (vlDespesaPagaAno)                        AS vlDespesaPagaAno"
        locSQL += "      ,Sum (vlLiquidadoBim)                          AS vlLiquidadoBim"
        locSQL += "      ,Sum (vlLiquidadoAno)                          AS vlLiquidadoAno"
        If Month(Me.DataFinal) = 12 Then
            locSQL += "      ,Sum (vlNaoProcessado)                      AS vlNaoProcessado"
        End If
        ' HN links each child nature to its ancestors, so every ancestor row totals the child
        ' values joined below.
        locSQL += " FROM " + PrefixoPPA + "PPA.dbo.PPAHierarquiaNaturezaDespesa HN"
        locSQL += "  INNER JOIN (SELECT Despesa.idNaturezaDespesa"
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        ' Additional credits are special plus extraordinary plus supplementary minus reductions,
        ' each net of reversals. For example, 50 + 0 + 30 - 10 gives 70.
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno) ELSE 0 END) AS vlCredAdic "
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlOrcado + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        locSQL += "                    , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        locSQL += "                    , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlPagoMenosEstorno ELSE 0 END) AS vlDespesaPagaBim "
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlPagoMenosEstorno ELSE 0 END) AS vlDespesaPagaAno "
        locSQL += "                    , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        locSQL += "                    , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "
        If Month(Me.DataFinal) = 12 Then 'Campo usado para saber se existem registros com Inscrição não processadas e ainda não liquidadas.
            ' Committed minus liquidated up to DataFinal. For example, 500 committed and 320
            ' liquidated leave 180.
            locSQL += "                , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido - vlLiquidadoMenosEstorno ELSE 0 END) AS vlNaoProcessado "
        End If
        locSQL += "              FROM DATAVIEW_SALDO_DESPESA SaldoDespesa"
        locSQL += "                   INNER JOIN DESPESA "
        locSQL += "                           ON Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        locSQL += "                              AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        ' This text, and the unit filter after it, are appended before WHERE, so they become part
        ' of the INNER JOIN's ON condition. For an inner join that filters rows the same way a
        ' WHERE would.
        If Me.FormaApresentarIntra <> 2 Then
            locSQL += "                           AND DESPESA.cdCategoriaNivel3 <> 91"
        End If
        ' Unit filter on the balance rows, also inside the join condition.
        If UnidadeGestora <> "9999" Then
            locSQL += "    AND SaldoDespesa.cdUnidadeGestora in " + InGrupo
        End If
        ' 1 = 1 lets every following condition start with AND.
        locSQL += "              WHERE 1 = 1"
        locSQL += "    AND (concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2)) NOT IN ('28.841.4.6__76','28.843.4.6__76','28.842.4.6__76','28.844.4.6__76')"
        locSQL += "     AND concat(saldodespesa.cdfuncao,'.',saldodespesa.cdsubfuncao,'.',substring(cdnaturezadespesa,1,3),'__',substring(cdnaturezadespesa,8,2)) NOT IN  ('28.841.4.6__77','28.843.4.6__77','28.842.4.6__77','28.844.4.6__77','28.846.4.6__77')"
        locSQL += "        )"
        ' Grouping on the child nature id gives one ledger row per nature before the hierarchy
        ' join.
        locSQL += "              GROUP BY Despesa.idNaturezaDespesa"
        ' Drops natures whose ledger sums are all zero up to DataFinal and in the window.
        locSQL += "              HAVING "
        locSQL += "                    SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlOrcadoMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno ) ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlEmpenhadoBruto - vlAnulado) ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoBruto - vlAnulado ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlPagoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlPagoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "                 OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL += " UNION "
        'Intraorçamentarios
        locSQL += " SELECT RelLRFBalancoOrcamentario.idNaturezaDespesa AS idNaturezaDespesa "
        ' The initial amount is taken only from dtMes 1. Additional credits are the updated amount
        ' at DataFinal's month minus all of the year's vlInicial. For example, 1000 initial in
        ' month 1 and 1200 updated in month 4 gives 200.
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", vlInicial,0)) AS vlCredAdic"
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) AS vlOrcadoAno "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlEmpenhado,0),0)) As vlEmpenhadoBim "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlEmpenhado,0),0)) AS vlEmpenhadoAno "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlPago,0),0)) As vlDespesaPagaBim "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlPago,0),0)) AS vlDespesaPagaAno "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) As vlLiquidadoBim "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) AS vlLiquidadoAno "
        If Val(Month(DataFinal)) = 12 Then
            locSQL += "   , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        locSQL += "   FROM DATAVIEW_NATUREZA_DESPESA ND "
        ' When a unit filter is active and the institution is not UnidadeGestora, only entities of
        ' the InGrupo units are joined, and only positive categories. Otherwise the table is LEFT
        ' JOINed.
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
            locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
            locSQL += "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " + InGrupo + ") TabelaEntidadeLRF "
            locSQL += "             ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade "
            locSQL += "            AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0) "
        Else
            locSQL += " LEFT JOIN RelLRFBalancoOrcamentario "
        End If
        ' Characters 1 and 3 of the nature code are matched against characters 1 and 2 of the
        ' category code.
        locSQL += "           ON SUBSTRING(CONVERT(VARCHAR,nd.cdNaturezaDespesa),1,1) = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,1) "
        locSQL += "          AND SUBSTRING(CONVERT(VARCHAR,nd.cdNaturezaDespesa),3,1)  = SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica),2,1) "
        locSQL += "          AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
        ' Second-level expense nodes only: level 1 is 3 or 4, level 2 is non-zero and levels 3
        ' through 7 are zero.
        locSQL += "   WHERE ( (     dbo.Funretornanivel (nd.cdNaturezaDespesa,1) BETWEEN 3 AND 4 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,2) > 0 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,3) = 0 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,4) = 0 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,5) = 0 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,6) = 0 "
        locSQL += "             AND dbo.Funretornanivel (nd.cdNaturezaDespesa,7) = 0 "
        locSQL += "           ) "
        ' Unless FormaApresentarIntra is 2, categories whose characters 3 and 4 are 91 are left
        ' out, matching the ledger-side exclusion.
        If Me.FormaApresentarIntra <> 2 Then
            locSQL += "          AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica),3,2) <> 91"
        End If
        locSQL += "         ) "
        locSQL += "     AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "
        ' When the year of DataMovimento passes the threshold tested here, categories whose first
        ' six characters are 469076 or 469077 are excluded from this source.
        If Year(DataMovimento) > 2003 Then
            locSQL += "  AND (     SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,6) <> 469076 "
            locSQL += "        AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,6) <> 469077"
            locSQL += "      ) "
        End If
        ' Entity codes of 100 and above never enter this source. In the LEFT JOIN case a NULL
        ' entity also fails this test.
        locSQL += "     AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
        locSQL += "   GROUP BY    RelLRFBalancoOrcamentario.idNaturezaDespesa "
        ' Drops natures with no non-zero value in any tested column for DataMovimento's year.
        locSQL += " HAVING SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = 1,vlInicial,0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlEmpenhado,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlEmpenhado,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlPago,0),0)) <> 0 "
        locSQL += "     OR SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlPago,0),0)) <> 0 "
        locSQL += "              ) SALDODESPESA"
        ' The UNIONed per-nature rows are matched to HN on the child id, which spreads them to
        ' every listed ancestor.
        locSQL += "          ON SaldoDespesa.idNaturezaDespesa = HN.idNaturezaDespesa"
        locSQL += "     INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = HN.idNaturezaDespesapai "
        locSQL += "     INNER JOIN " + PrefixoPPA + "PPA.dbo.PPANaturezaDespesaNivel NV ON ND.idNaturezaDespesaNivel = NV.idNaturezaDespesaNivel "
        ' Only ancestors with level 1 value 3 or 4 are kept. The depth cap is 2 for the 3noAnexo12
        ' model, otherwise Nivel; for example, Nivel 4 gives nrNivel <= 4.
        locSQL += " WHERE dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) IN ( 3, 4 )"
        locSQL += "       AND NV.nrNivel <= " + CStr(If(Modelo = enumAnexo12Modelo.Lei4320_ModeloDriveSDR2020_3noAnexo12, 2, Nivel))
        locSQL += " GROUP  BY "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 1),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 2),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 3),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 4),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 5),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 6),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 7),"
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 8),"
        ' Must stay identical to the description expression in the middle SELECT.
        If RetornaNivelNoSQL Then
            locSQL += "   cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar)  "
        Else
            locSQL += "   nd.dsNaturezaDespesa                           "
        End If
        locSQL += " ) T"
        locSQL += " GROUP BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, dsCatEconomica"
        ' Ordinals 1 and 2 are Nivel1 and Nivel2, so changing the outer column order changes the
        ' sort.
        locSQL += " ORDER BY 1,2 "
        Return supEnumeraSQL(Of RelAnexo12DespesaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns the contingency reserve rows grouped by three category levels. A ledger part is
    ''' united with a RelLRFBalancoOrcamentario part whose paid columns are fixed at 0. The result
    ''' has only three level columns.
    ''' </summary>
    Public Function MontaSQLModelo2020_TrataReservaContigencia() As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaContigencia
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        ' Levels come straight from the Despesa category columns, not from the hierarchy.
        locSQL += " SELECT D.cdCategoriaNivel1 Nivel1 "
        locSQL += "      , D.cdCategoriaNivel2 AS Nivel2 "
        locSQL += "      , D.cdCategoriaNivel3 AS Nivel3 "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno) ELSE 0 END) AS vlCredAdic "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlOrcadoMenosEstorno "
        locSQL += "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "
        If Val(Month(Me.DataFinal)) = 12 Then
            ' Gross committed minus annulled minus liquidated. For example, 500 - (20 + 300) gives
            ' 180.
            locSQL += "   , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlEmpenhadoBruto "
            locSQL += "                                                                     - (vlAnulado + vlLiquidadoMenosEstorno))"
            locSQL += "                                                               ELSE 0"
            locSQL += "                                                               END) AS vlNaoProcessado "
        End If
        ' Comma join; the unit and despesa matches are in the WHERE.
        locSQL += "   FROM Despesa D "
        locSQL += "      , QuerySaldoDespesa SD "
        locSQL += "  WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora "
        If UnidadeGestora <> "9999" Then
            locSQL += " AND D.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += "    AND D.cdDespesa = SD.cdDespesa "
        ' Keeps only the two category combinations 7/7/99 and 9/9/99.
        locSQL += "    AND ( (     D.cdCategoriaNivel1 = 7 "
        locSQL += "            AND D.cdCategoriaNivel2 = 7 "
        locSQL += "            AND D.cdCategoriaNivel3 = 99 "
        locSQL += "          ) "
        locSQL += "          OR "
        locSQL += "          (     D.cdCategoriaNivel1 = 9 "
        locSQL += "            AND D.cdCategoriaNivel2 = 9 "
        locSQL += "            AND D.cdCategoriaNivel3 = 99 "
        locSQL += "          ) "
        locSQL += "        ) "
        ' Also requires function 99 and program 999, so rows in those categories but other
        ' functions or programs are excluded.
        locSQL += "  AND D.cdFuncao=99"
        locSQL += "  AND D.cdprograma=999"
        locSQL += " GROUP BY D.cdCategoriaNivel1 "
        locSQL += "        , D.cdCategoriaNivel2 "
        locSQL += "        , D.cdCategoriaNivel3 "
        ' Drops groups with no non-zero value up to DataFinal or in the window.
        locSQL += " HAVING SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0 "
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlOrcadoMenosEstorno "
        locSQL += "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno "
        locSQL += "                                                                       )"
        locSQL += "                                                                  ELSE 0 "
        locSQL += "                                                                  END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0 "
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0 "
        locSQL += " UNION   "
        ' RelLRFBalancoOrcamentario part with the same column order as the ledger part. It has no
        ' paid figures, so both paid columns are 0.
        locSQL += " SELECT dbo.funretornanivel(cdnaturezadespesa,1) AS Nivel1 "
        locSQL += "      , dbo.funretornanivel(cdnaturezadespesa,2) AS Nivel2 "
        locSQL += "      , dbo.funretornanivel(cdnaturezadespesa,3) AS Nivel3 "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = 1, vlInicial,0)) As vlOrcadoInicial "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) "
        locSQL += "        - SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", vlInicial,0)) AS vlCredAdic "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) AS vlOrcadoAno "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlEmpenhado,0),0)) As vlEmpenhadoBim "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlEmpenhado,0),0)) AS vlEmpenhadoAno "
        locSQL += "      , 0 As vlDespesaPagaBim "
        locSQL += "      , 0 AS vlDespesaPagaAno "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) As vlLiquidadoBim "
        locSQL += "      , SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) AS vlLiquidadoAno "
        If Val(Month(DataFinal)) = 12 Then
            locSQL += "   , SUM(IIF(dtAno = " + CStr(Year(VariaveisGlobais.glbDtMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", (vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "
        End If
        locSQL += " FROM DATAVIEW_NATUREZA_DESPESA ND "
        ' Only the unit filter decides the join type here; this method takes no institution
        ' argument.
        If UnidadeGestora <> "9999" Then
            locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
            locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
            locSQL += "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " + InGrupo + " ) TabelaEntidadeLRF "
            locSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
            locSQL += "           ) "
        Else
            locSQL += " LEFT JOIN RelLRFBalancoOrcamentario "
        End If
        ' Characters 1, 3 and 5-6 of the nature code are matched with characters 1, 2 and 3-4 of
        ' the category code.
        locSQL += " ON  substring(convert(varchar, cdnaturezadespesa),1,1) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,1) "
        locSQL += " AND substring(convert(varchar, cdnaturezadespesa),3,1) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),2,1) "
        locSQL += " AND substring(convert(varchar, cdnaturezadespesa),5,2) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),3,2) "
        ' Same two category combinations as the ledger part, here tested on the levels of the
        ' nature code.
        locSQL += " WHERE ((     dbo.funretornanivel(cdnaturezadespesa,1) = 7 "
        locSQL += "             AND dbo.funretornanivel(cdnaturezadespesa,2) = 7 "
        locSQL += "             AND dbo.funretornanivel(cdnaturezadespesa,3) = 99"
        locSQL += "           ) "
        locSQL += "           OR "
        locSQL += "           (     dbo.funretornanivel(cdnaturezadespesa,1) = 9 "
        locSQL += "             AND dbo.funretornanivel(cdnaturezadespesa,2) = 9 "
        locSQL += "             AND dbo.funretornanivel(cdnaturezadespesa,3) = 99"
        locSQL += "           )"
        locSQL += "          ) "
        ' Category text must start with 7 or 9.
        locSQL += "      AND substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,1) IN (7,9)"
        locSQL += "      AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 "
        locSQL += "      AND RelLRFBalancoOrcamentario.cdEntidade < 100"
        locSQL += " GROUP BY dbo.funretornanivel(cdnaturezadespesa,1), dbo.funretornanivel(cdnaturezadespesa,2), dbo.funretornanivel(cdnaturezadespesa,3) "
        ' Drops groups whose tested year figures are all zero. The paid columns are not tested
        ' because they are always 0 here.
        locSQL += " HAVING SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = 1,vlInicial,0)) <> 0 OR "
        locSQL += "        SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) <> 0 OR "
        locSQL += "        SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlEmpenhado,0),0)) <> 0 OR "
        locSQL += "        SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlEmpenhado,0),0)) <> 0 OR "
        locSQL += "        SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) <> 0 OR "
        locSQL += "        SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) <> 0 "
        ' ORDER BY after UNION sorts the combined result. Nivel1 DESC puts the 9 rows before the 7
        ' rows.
        locSQL += " ORDER BY Nivel1 DESC, Nivel2 "
        Return supEnumeraSQL(Of RelAnexo12DespesaDTO)(locSQL, 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns refinancing expense rows with level 1 value 4, level 2 value 6 and level 4 value 76
    ''' or 77, split per function and subfunction. A ledger part rolled up through the hierarchy is
    ''' united with RelLRFBalancoOrcamentario rows for categories whose first six characters are
    ''' 469076 or 469077.
    ''' </summary>
    Public Function MontaSQLModelo2020_RefinanciamentoDespesa(parInstituicao As String) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoDespesa
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""
        locSQL += " SELECT dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) AS Nivel1, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) AS Nivel2, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) AS Nivel3, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 4) AS Nivel4, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 5) AS Nivel5, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 6) AS Nivel6, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 7) AS Nivel7, "
        locSQL += "     dbo.Funretornanivel (nd.cdNaturezaDespesa, 8) AS Nivel8, "
        ' This query names the description column dsNaturezaDespesa, not dsCatEconomica, and also
        ' returns cdfuncao and cdsubfuncao.
        If RetornaNivelNoSQL Then
            locSQL += "  cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar) as dsNaturezaDespesa,  "
        Else
            locSQL += "  nd.dsNaturezaDespesa, "
        End If
        locSQL += "     despesa.cdfuncao,"
        locSQL += "     despesa.cdsubfuncao,"
        locSQL += "     Sum(Despesa.vlOrcadoInicial) AS vlOrcadoInicial, "
        locSQL += "     Sum(Despesa.vlCredAdic) AS vlCredAdic, "
        locSQL += "     Sum(Despesa.vlOrcadoAno) AS vlOrcadoAno, "
        locSQL += "     Sum(Despesa.vlEmpenhadoBim) AS vlEmpenhadoBim, "
        locSQL += "     Sum(Despesa.vlEmpenhadoAno) AS vlEmpenhadoAno, "
        locSQL += "     Sum(Despesa.vlLiquidadoBim) AS vlLiquidadoBim, "
        locSQL += "     Sum(Despesa.vlLiquidadoAno) AS vlLiquidadoAno, "
        locSQL += "     Sum(Despesa.vlDespesaPagaBim) AS vlDespesaPagaBim, "
        locSQL += "     Sum(Despesa.vlDespesaPagaAno) AS vlDespesaPagaAno  "
        ' The outer column is added only in month 12, but the inner query always computes
        ' vlNaoProcessado, so the HAVING below can use it in any month.
        If Val(Month(DataFinal)) = 12 Then
            locSQL += " ,Sum (Despesa.vlNaoProcessado) AS vlNaoProcessado "
        End If
        locSQL += " FROM " + PrefixoPPA + "PPA.dbo.PPAHierarquiaNaturezaDespesa H "
        locSQL += "     INNER JOIN "
        locSQL += "     ("
        locSQL += "        SELECT"
        locSQL += "           DS.idNaturezaDespesa, "
        locSQL += "           DS.cdNaturezaDespesa, "
        locSQL += "           DS.dsNaturezaDespesa, "
        locSQL += "           DS.cdUnidadeGestora, "
        locSQL += "           saldodespesa.cdSubFuncao, "
        locSQL += "           saldodespesa.cdFuncao, "
        ' These sums use the plain vlOrcado and credit columns, not the net-of-reversal ones used
        ' in MontaSQLModelo2020_Despesas.
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcado ELSE 0 END) AS vlOrcadoInicial, "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario ) ELSE 0 END) AS vlCredAdic, "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlOrcado + vlCreditoSuplementar - vlReducaoOrcamentaria + vlCreditoEspecial + vlCreditoExtraordinario ) ELSE 0 END) AS vlOrcadoAno, "
        locSQL += "           Sum (CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoBim, "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlEmpenhadoLiquido ) ELSE 0 END) AS vlEmpenhadoAno, "
        locSQL += "           Sum (CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim, "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno, "
        locSQL += "           Sum (CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim, "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno,  "
        locSQL += "           Sum (CASE WHEN dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN ( vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno) ) ELSE 0 END) AS vlNaoProcessado "
        ' The secondary-expense view is matched to the balance view on unit, despesa and nature
        ' code together.
        locSQL += "        FROM DATAVIEW_DESPESA_DESPESASECUNDARIA DS"
        locSQL += "        INNER JOIN DATAVIEW_SALDO_DESPESA SaldoDespesa"
        locSQL += "            ON DS.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        locSQL += "           AND DS.cdDespesa = SaldoDespesa.cdDespesa"
        locSQL += "           AND DS.cdNaturezaDespesa = SaldoDespesa.cdNaturezaDespesa"

        ' Unit filter applied inside the derived table. The same filter is repeated on the outer
        ' rows below.
        If UnidadeGestora <> "9999" Then
            locSQL += "   WHERE Ds.cdUnidadeGestora IN " + InGrupo
        End If
        ' Grouping keeps function and subfunction, so each nature yields one row per function
        ' pair.
        locSQL += "        GROUP BY DS.idNaturezaDespesa,"
        locSQL += "                 DS.cdNaturezaDespesa, "
        locSQL += "                 DS.dsNaturezaDespesa, "
        locSQL += "                 DS.cdUnidadeGestora, "
        locSQL += "                 saldodespesa.cdfuncao,"
        locSQL += "                 saldodespesa.cdSubFuncao"
        locSQL += "     ) Despesa ON Despesa.idNaturezaDespesa = H.idNaturezaDespesa "
        locSQL += "     INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON ND.idNaturezaDespesa = H.idNaturezaDespesaPai    "
        locSQL += "     INNER JOIN " + PrefixoPPA + "PPA.dbo.PPANaturezaDespesaNivel NV ON NV.idNaturezaDespesaNivel = ND.idNaturezaDespesaNivel  "
        ' Depth cap: 4 for the 3noAnexo12 model. Otherwise Nivel 2 or 3 becomes 4, while Nivel 6
        ' stays 6.
        locSQL += " WHERE NV.nrNivel <= " + CStr(If(Modelo = enumAnexo12Modelo.Lei4320_ModeloDriveSDR2020_3noAnexo12, 4, If(Nivel < 4, 4, Nivel)))
        ' These tests read the child code carried by Despesa, so they select which descendants are
        ' rolled up, not which ancestors are shown.
        locSQL += "   AND dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 1) = 4 "
        locSQL += "   AND dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 2) = 6 "
        locSQL += "   AND ( dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 4) = 76 OR dbo.Funretornanivel (Despesa.cdNaturezaDespesa, 4) = 77 ) "
        If UnidadeGestora <> "9999" Then
            locSQL += " AND Despesa.cdUnidadeGestora IN " + InGrupo
        End If
        ' Function and subfunction stay in the grouping, so an ancestor appears once per function
        ' pair.
        locSQL += " GROUP BY dbo.Funretornanivel (nd.cdNaturezaDespesa, 1),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 2),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 3),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 4),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 5),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 6),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 7),"
        locSQL += "          dbo.Funretornanivel (nd.cdNaturezaDespesa, 8),"
        locSQL += "          despesa.cdfuncao,"
        locSQL += "          despesa.cdsubfuncao,"

        If RetornaNivelNoSQL Then
            locSQL += "  cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) as varchar) + cast(dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) as varchar) + cast(nv.nrNivel as varchar)   "
        Else
            locSQL += "  nd.dsNaturezaDespesa "
        End If
        ' Drops groups whose ten sums are all zero.
        locSQL += " HAVING Sum(Despesa.vlOrcadoInicial) <> 0"
        locSQL += "     OR Sum(Despesa.vlCredAdic) <> 0"
        locSQL += "     OR Sum(Despesa.vlOrcadoAno) <> 0"
        locSQL += "     OR Sum(Despesa.vlEmpenhadoBim) <> 0"
        locSQL += "     OR Sum(Despesa.vlEmpenhadoAno) <> 0"
        locSQL += "     OR Sum(Despesa.vlLiquidadoBim) <> 0"
        locSQL += "     OR Sum(Despesa.vlLiquidadoAno) <> 0"
        locSQL += "     OR Sum(Despesa.vlDespesaPagaBim) <> 0"
        locSQL += "     OR Sum(Despesa.vlDespesaPagaAno) <> 0"
        locSQL += "     OR Sum(Despesa.vlNaoProcessado) <> 0"
        locSQL += " UNION  "
        ' UNION matches columns by position, so d.cdprograma fills the column the first part names
        ' cdsubfuncao.
        locSQL += " SELECT "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 1) AS Nivel1, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 2) AS Nivel2, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 3) AS Nivel3, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 4) AS Nivel4, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 5) AS Nivel5, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 6) AS Nivel6, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 7) AS Nivel7, "
        locSQL += "  dbo.Funretornanivel (D.cdNaturezaDespesa, 8) AS Nivel8, "
        locSQL += "  D.dsNaturezaDespesa, "
        locSQL += "  d.cdfuncao,"
        locSQL += "  d.cdprograma,"
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = 1 THEN vlInicial ELSE 0 END) AS vlOrcadoInicial, "
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = " + CStr(Month(DataFinal)) + " THEN vlAtualizado ELSE 0 END) - Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " THEN vlInicial ELSE 0 END) AS vlCredAdic, "
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = " + CStr(Month(DataFinal)) + " THEN vlAtualizado ELSE 0 END) AS vlOrcadoAno, "
        ' This bimester column sums from month 1 through DataFinal's month. With DataFinal in
        ' month 4 it covers months 1 to 4, the same span as the year column.
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes BETWEEN 1 AND " + CStr(Month(DataFinal)) + " THEN vlEmpenhado ELSE 0 END) AS vlEmpenhadoBim, "
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes <= " + CStr(Month(DataFinal)) + " THEN vlEmpenhado ELSE 0 END) AS vlEmpenhadoAno, "
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes BETWEEN 1 AND " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END) AS vlLiquidadoBim, "
        locSQL += "  Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes <= " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END) AS vlLiquidadoAno, "
        ' RelLRFBalancoOrcamentario supplies no paid figures here, so both paid columns are 0.
        locSQL += "  0 AS vlDespesaPagaBim, "
        locSQL += "  0 AS vlDespesaPagaAno "
        If Val(Month(DataFinal)) = 12 Then
            locSQL += "  ,Sum (CASE WHEN dtAno = " + CStr(Year(VariaveisGlobais.glbDtMovimento)) + " AND dtMes <= 12 THEN ( vlEmpenhado - vlRealizado ) ELSE 0 END) AS vlNaoProcessado "
        End If
        locSQL += " FROM DATAVIEW_DESPESA D "
        locSQL += "   INNER JOIN RelLRFBalancoOrcamentario RLRFBO "
        ' Each slice of the category text, converted to FLOAT, is compared with one level value.
        ' For example, characters 3-4 are compared with level 3 and characters 5-6 with level 4.
        locSQL += "      ON ( CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 1)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 1) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 2, 1)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 2) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 3, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 3) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 5, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 4) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 7, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 5) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 9, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 6) "
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 11, 2)) = dbo.Funretornanivel (D.cdNaturezaDespesa, 2) ) "
        ' Only categories whose first six characters are 469076 or 469077 pass.
        locSQL += "     AND CONVERT (FLOAT, Substring (CONVERT (VARCHAR, RLRFBO.cdCategoriaEconomica), 1, 6)) IN ( 469076, 469077 ) "
        ' The entity join and its unit filter are added under the same condition, so ELRF is
        ' always joined when it is referenced.
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += " INNER JOIN QueryEntidadeLRF ELRF ON ( RLRFBO.cdEntidade = ELRF.cdEntidade ) "
        End If
        locSQL += " WHERE RLRFBO.cdEntidade < 100 "
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += " AND ELRF.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += " GROUP BY dbo.Funretornanivel (D.cdNaturezaDespesa, 1), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 2), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 3), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 4), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 5), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 6), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 7), "
        locSQL += "          dbo.Funretornanivel (D.cdNaturezaDespesa, 8), "
        locSQL += "          d.cdfuncao,"
        locSQL += "          d.cdprograma,"
        locSQL += "          d.dsNaturezaDespesa "
        ' Drops groups whose tested year figures are all zero.
        locSQL += " HAVING Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = " + CStr(Month(DataInicial)) + " THEN vlInicial ELSE 0 END) <> 0 "
        locSQL += "     OR Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = " + CStr(Month(DataFinal)) + " THEN vlAtualizado ELSE 0 END) <> 0 "
        locSQL += "     OR Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes BETWEEN " + CStr(Month(DataInicial)) + " AND " + CStr(Month(DataFinal)) + " THEN vlEmpenhado ELSE 0 END) <> 0 "
        locSQL += "     OR Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes <= " + CStr(Month(DataFinal)) + " THEN vlEmpenhado ELSE 0 END) <> 0 "
        locSQL += "     OR Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes BETWEEN " + CStr(Month(DataInicial)) + " AND " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END) <> 0 "
        locSQL += "     OR Sum (CASE WHEN dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes <= " + CStr(Month(DataFinal)) + " THEN vlRealizado ELSE 0 END) <> 0 "
        ' ORDER BY after UNION sorts both parts together by all eight levels.
        locSQL += " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8"
        Return supEnumeraSQL(Of RelAnexo12DespesaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns expenses of program 997 grouped by three category levels. A fixed zero row for 9/9/0
    ''' is added when no program 997 expense exists at all.
    ''' </summary>
    Public Function MontaSQLModelo2020_TrataReservaRPPS() As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaRPPS
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If


        Dim locSQL As String = ""
        locSQL += " SELECT D.cdCategoriaNivel1 Nivel1 "
        locSQL += "      , D.cdCategoriaNivel2 AS Nivel2 "
        locSQL += "      , D.cdCategoriaNivel3 AS Nivel3 "
        ' Same ledger formulas as MontaSQLModelo2020_TrataReservaContigencia, with net-of-reversal
        ' amounts up to DataFinal or within the window.
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) AS vlOrcadoInicial "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno) ELSE 0 END) AS vlCredAdic "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlOrcadoMenosEstorno "
        locSQL += "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno ) ELSE 0 END) AS vlOrcadoAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) AS vlEmpenhadoAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) AS vlDespesaPagaAno "
        locSQL += "      , SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoBim "
        locSQL += "      , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) AS vlLiquidadoAno "
        If Month(DataFinal) = 12 Then
            locSQL += "   , SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlEmpenhadoBruto "
            locSQL += "                                                                     - (vlAnulado + vlLiquidadoMenosEstorno))"
            locSQL += "                                                               ELSE 0"
            locSQL += "                                                               END) AS vlNaoProcessado "
        End If
        ' Comma join with QuerySaldoDespesa; the unit and despesa matches are in the WHERE.
        locSQL += "   FROM Despesa D "
        locSQL += "      , QuerySaldoDespesa SD "
        locSQL += "  WHERE D.cdUnidadeGestora = SD.cdUnidadeGestora "
        If UnidadeGestora <> "9999" Then
            locSQL += " AND D.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += "    AND D.cdDespesa = SD.cdDespesa "
        ' Program 997 is the only selection rule; category levels are not restricted.
        locSQL += "    AND (D.cdPrograma = 997) "
        locSQL += " GROUP BY D.cdCategoriaNivel1 "
        locSQL += "        , D.cdCategoriaNivel2 "
        locSQL += "        , D.cdCategoriaNivel3 "
        ' Drops groups whose ledger figures are all zero.
        locSQL += " HAVING SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlOrcadoMenosEstorno ELSE 0 END) <> 0 "
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN (  vlOrcadoMenosEstorno "
        locSQL += "                                                                        + vlCreditoSuplementarMenosEstorno "
        locSQL += "                                                                        - vlReducaoOrcamentariaMenosEstorno "
        locSQL += "                                                                        + vlCreditoEspecialMenosEstorno "
        locSQL += "                                                                        + vlCreditoExtraordinarioMenosEstorno "
        locSQL += "                                                                       )"
        locSQL += "                                                                  ELSE 0 "
        locSQL += "                                                                  END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlEmpenhadoLiquido ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN VLPAGOMENOSESTORNO ELSE 0 END) <> 0 "
        locSQL += "     OR SUM(CASE WHEN dtMovimento BETWEEN '" + VB6Methods.Format6(Me.DataInicial, "mm/dd/yyyy", 0, 0) + "' AND '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0"
        locSQL += "     OR SUM(CASE WHEN dtMovimento <= '" + VB6Methods.Format6(Me.DataFinal, "mm/dd/yyyy", 0, 0) + "' THEN vlLiquidadoMenosEstorno ELSE 0 END) <> 0 "
        ' The zero row must list the same columns in the same order as the ledger select,
        ' including vlNaoProcessado when DataFinal's month is 12.
        locSQL += " UNION"
        ' Não existem transações de PrevidenciaEntidadeEscolha -- Linha fictícia para a opção ser apresentada no relatório
        locSQL += " SELECT 9 AS Nivel1 "
        locSQL += "      , 9 AS Nivel2 "
        locSQL += "      , 0 AS Nivel3 "
        locSQL += "      , 0 AS vlOrcadoInicial "
        locSQL += "      , 0 AS vlCredAdic "
        locSQL += "      , 0 AS vlOrcadoANo "
        locSQL += "      , 0 AS vlEmpenhadoBim "
        locSQL += "      , 0 AS vlEmpenhadoAno "
        locSQL += "      , 0 AS vlDespesaPagaBim "
        locSQL += "      , 0 AS vlDespesaPagaAno "
        locSQL += "      , 0 AS vlLiquidadoBim "
        locSQL += "      , 0 AS vlLiquidadoAno "
        If Month(DataFinal) = 12 Then
            locSQL += "      , 0 AS vlNaoProcessado "
        End If
        ' The NOT EXISTS check looks at every Despesa row, without the unit filter. If program 997
        ' rows exist only in units outside InGrupo, neither the ledger rows nor the zero row
        ' appear.
        locSQL += "  WHERE NOT EXISTS (SELECT cdCategoriaNivel1 "
        locSQL += "                      FROM Despesa "
        locSQL += "                       WHERE cdPrograma = 997 "
        locSQL += "                   ) "

        Return supEnumeraSQL(Of RelAnexo12DespesaDTO)(locSQL, 512, Me.DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns two unlabeled total rows for intra-budget expense, one from the ledger restricted to
    ''' level 3 code 91 and one from RelLRFBalancoOrcamentario categories with 91 at characters 3-4.
    ''' UNION returns a single row if both totals are identical.
    ''' </summary>
    Public Function MontaSQModelo2020_Despesas_Intraorcamentarias(parInstituicao As Short) As List(Of RelAnexo12DespesaDTO) Implements ILei4320Anexo12DAO.MontaSQModelo2020_Despesas_Intraorcamentarias
        Dim locSQL As String = ""

        ' Only the month of dtmovimento is compared with the window months; no year bound is
        ' applied to this part.
        locSQL += "SELECT SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "
        locSQL += "SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",(vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlCredAdic, "
        locSQL += "SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "
        locSQL += "SUM(IIF(month(dtmovimento) BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
        locSQL += "SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
        locSQL += "SUM(IIF(month(dtmovimento) BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
        locSQL += "SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, "
        locSQL += "SUM(IIF(month(dtmovimento) BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaBim, "
        locSQL += "SUM(IIF(month(dtmovimento) <= " + CStr(Month(DataFinal)) + ",VLPAGOMENOSESTORNO,0)) AS vlDespesaPagaAno "
        locSQL += " FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
        locSQL += " WHERE Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora AND Despesa.cdDespesa = SaldoDespesa.cdDespesa "
        ' Code 91 is always required here, whatever FormaApresentarIntra holds.
        locSQL += " AND Despesa.cdCategoriaNivel3 = 91"
        If UnidadeGestora <> "9999" Then
            locSQL += " AND SaldoDespesa.cdUnidadeGestora IN " + InGrupo
        End If
        ' In this part the initial amount is taken from the row whose dtMes equals DataFinal's
        ' month, not from month 1.
        locSQL += " UNION SELECT SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + " AND dtMes = " + CStr(Month(DataFinal)) + ", vlInicial,0)) As vlOrcadoInicial, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) - SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ", vlInicial,0)) AS vlCredAdic, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes = " + CStr(Month(DataFinal)) + ", vlAtualizado,0),0)) AS vlOrcadoAno, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlEmpenhado,0),0)) As vlEmpenhadoBim, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlEmpenhado,0),0)) AS vlEmpenhadoAno, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlRealizado,0),0)) As vlLiquidadoBim, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlRealizado,0),0)) AS vlLiquidadoAno, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes BETWEEN " + CStr(Val(Month(DataInicial))) + " AND " + CStr(Val(Month(DataFinal))) + ",vlPago,0),0)) As vlDespesaPagaBim, "
        locSQL += "SUM(IIF(dtAno = " + CStr(Year(DataMovimento)) + ",IIF(dtMes <= " + CStr(Month(DataFinal)) + ", vlPago,0),0)) AS vlDespesaPagaAno "
        locSQL += " FROM DATAVIEW_NATUREZA_DESPESA ND "
        ' Without an active unit filter, or for the UnidadeGestora institution, this is a plain
        ' INNER JOIN, so natures without a matching category drop out.
        If UnidadeGestora <> "9999" And parInstituicao <> enumAnexo12Instituicao.enumAnexo12Instituicao_UnidadeGestora Then
            locSQL += " INNER JOIN (RelLRFBalancoOrcamentario "
            locSQL += "            INNER JOIN (SELECT cdEntidade FROM QueryEntidadeLRF "
            locSQL += "                              WHERE QueryEntidadeLRF.cdUnidadeGestora IN " + InGrupo + " ) TabelaEntidadeLRF "
            locSQL += " ON RelLRFBalancoOrcamentario.cdEntidade = TabelaEntidadeLRF.cdEntidade"
            locSQL += "           ) "
        Else
            locSQL += " INNER JOIN RelLRFBalancoOrcamentario "
        End If
        ' Characters 1, 3 and 5-6 of the nature code are matched against characters 1, 2 and 3-4
        ' of the category code.
        locSQL += " ON  substring(convert(varchar, ND.cdNaturezadespesa),1,1) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),1,1) "
        locSQL += " AND substring(convert(varchar, ND.cdNaturezadespesa),3,1) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),2,1) "
        locSQL += " AND substring(convert(varchar, ND.cdNaturezadespesa),5,2) = substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),3,2) "
        ' Level 1 is 3 or 4, level 2 non-zero, level 3 exactly 91, levels 4 through 7 zero.
        locSQL += " WHERE ((       dbo.funRetornaNivel(ND.cdNaturezadespesa, 1) BETWEEN 3 AND 4  "
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,2) > 0 "
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,3) = 91 "
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,4) = 0"
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,5) = 0"
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,6) = 0"
        locSQL += "           AND  dbo.Funretornanivel(ND.cdNaturezadespesa,7) = 0"
        locSQL += "       ))"
        locSQL += " AND substring(convert(varchar, RelLRFBalancoOrcamentario.cdCategoriaEconomica),3,2) = 91 "
        locSQL += " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"
        locSQL += " AND RelLRFBalancoOrcamentario.cdEntidade < 100 "
        Return supEnumeraSQL(Of RelAnexo12DespesaDTO)(locSQL, 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Returns carried-over commitments per two-digit category and issue year. An inner query
    ''' classifies each empenho's movements into liquidated, cancelled, paid and retained amounts,
    ''' split into processed and not processed. Fixed zero rows add six categories, and the outer
    ''' query sums everything per category and issue year.
    ''' </summary>
    Public Function MontaSQLModelo2020_Restos(parApurarSomenteInfra As Boolean) As List(Of RelAnexo12RestosDTO) Implements ILei4320Anexo12DAO.MontaSQLModelo2020_Restos
        If Not daoInicilizado Then
            Throw New Exception("O DAO 'Lei4320Anexo12DAO' não foi inicializado após criar a instância")
        End If

        Dim locSQL As String = ""

        ' The outer grouping adds the fixed zero rows to real rows of the same category and issue
        ' year, so those categories appear even without data.
        locSQL += "SELECT cdcategoriarestos,"
        locSQL += "       dtanoemissao,"
        locSQL += "       Sum (inscrprocexercant) inscrprocexercant,"
        locSQL += "       Sum (inscrprocexercref) inscrprocexercref,"
        locSQL += "       Sum (inscrnaoproc)      inscrnaoproc,"
        locSQL += "       Sum (inscrnaoprocant)   inscrnaoprocant,"
        locSQL += "       Sum (vlliquidado)       vlliquidado,"
        locSQL += "       Sum (canceladoproc)     canceladoproc,"
        locSQL += "       Sum (canceladonaoproc)  canceladonaoproc,"
        locSQL += "       Sum (estornoliqrestos)  estornoliqrestos,"
        locSQL += "       Sum (pagoproc)          pagoproc,"
        locSQL += "       Sum (pagonaoproc)       pagonaoproc,"
        locSQL += "       Sum (retidoproc)        retidoproc,"
        locSQL += "       Sum (retidonaoproc)     retidonaoproc "
        locSQL += "FROM  ( "
        ' The restos nature code, with dots removed, cut to its first two characters. For example,
        ' a code starting 3.1.90 gives '31'.
        locSQL += " SELECT LEFT(REPLACE(" + PrefixoPPA + "PPA.dbo.funRetornaCdNaturezaDespesa(Empenho.idNaturezaDespesaRestos),'.',''),2) cdcategoriarestos "
        locSQL += "      , ValoresEmpenho.dtAnoEmissao "
        ' With DataMovimento in year Y, issue years before Y-1 get their prior balance from this
        ' subquery. Issue year Y-1 uses the initial amounts two columns below, and any other year
        ' gets 0.
        locSQL += "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " + CStr(Year(DataMovimento) - 1)
        ' Sums liquidated minus paid for empenhos of the same issue year and restos nature, from
        ' movements dated in years before Y. COALESCE turns "no rows" into 0.
        locSQL += "             THEN COALESCE((SELECT SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) "
        locSQL += "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS AS SALDO"
        locSQL += "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
        locSQL += "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
        locSQL += "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
        locSQL += "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
        locSQL += "                                                 AND Saldo.dtAnoMovimento < " + CStr(Year(DataMovimento))
        locSQL += "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "

        If UnidadeGestora <> "9999" Then
            locSQL += "                                              AND Saldo.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += "                           ),0) "
        locSQL += "             ELSE 0 END AS InscrProcExercAnt "
        ' Issue year Y-1 takes the initial processed and unprocessed amounts straight from
        ' ValoresEmpenho.
        locSQL += "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " + CStr(Year(DataMovimento) - 1) + ", vlInicialProcessado,0)) as InscrProcExercRef "
        locSQL += "      , SUM(IIF(ValoresEmpenho.dtAnoEmissao = " + CStr(Year(DataMovimento) - 1) + ", vlInicialNaoProcessado,0)) as InscrNaoProc "
        locSQL += "      , CASE WHEN ValoresEmpenho.dtAnoEmissao < " + CStr(Year(DataMovimento) - 1)
        ' Same correlated pattern as above, but committed minus liquidated.
        locSQL += "             THEN COALESCE((SELECT SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) "
        locSQL += "                              FROM DATAVIEW_SALDO_EMPENHO_RESTOS SALDO "
        locSQL += "                             INNER JOIN EMPENHO E ON E.dtAnoEmissao = SALDO.dtAnoEmissao "
        locSQL += "                                                 AND E.nrEmpenho = SALDO.nrEmpenho "
        locSQL += "                                                 AND E.cdUnidadeGestora = SALDO.cdUnidadeGestora "
        locSQL += "                                                 AND Saldo.dtAnoMovimento < " + CStr(Year(DataMovimento))
        locSQL += "                                                 AND E.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao "
        If UnidadeGestora <> "9999" Then
            locSQL += "                                              AND Saldo.cdUnidadeGestora IN " + InGrupo
        End If
        locSQL += "                                                 AND E.idNaturezaDespesaRestos = Empenho.idNaturezaDespesaRestos "
        locSQL += "                          ),0) "
        locSQL += "             ELSE 0 END AS InscrNaoProcAnt"
        ' Valores is LEFT JOINed, so an empenho with no qualifying movements gives NULL sums,
        ' which COALESCE turns into 0.
        locSQL += "      , COALESCE(SUM(vlLiquidadoMenosEstorno), 0) AS vlLiquidado "
        locSQL += "      , COALESCE(SUM(vlCanceladoProcessadoMenosEstorno), 0) AS CanceladoProc "
        locSQL += "      , COALESCE(SUM(vlCanceladoNaoProcessadoMenosEstorno), 0) AS CanceladoNaoProc "
        locSQL += "      , COALESCE(SUM(vlEstornoLiquidado), 0) AS EstornoLiqRestos "
        locSQL += "      , COALESCE(SUM(vlPagoProcessadoMenosEstorno), 0) AS PagoProc "
        locSQL += "      , COALESCE(SUM(vlPagoNaoProcessadoMenosEstorno), 0) AS PagoNaoProc "
        locSQL += "      , COALESCE(SUM(vlRetidoProcessadoMenosEstorno), 0) AS RetidoProc "
        locSQL += "      , COALESCE(SUM(vlRetidoNaoProcessadoMenosEstorno), 0) AS RetidoNaoProc "
        ' In this comma list, the LEFT JOIN binds only to ValoresEmpenho, the last table before
        ' it. That is why its ON clause names only ValoresEmpenho columns.
        locSQL += "   FROM Empenho"
        locSQL += "      , UnidadeGestora "
        locSQL += "      , ValoresEmpenho "
        locSQL += " LEFT JOIN "
        locSQL += "   ( SELECT Movimento.cdUnidadeGestora "
        locSQL += "          , Movimento.dtAnoEmissao "
        locSQL += "          , Movimento.nrEmpenho "
        ' Liquidated amount is the sum over types 440, 443 and 828 minus the sum over types 441,
        ' 444 and 825. For example, 1000 - 200 gives 800.
        locSQL += "          , SUM(CASE WHEN cdTipoMovimento in (440,443,828) THEN vlMovimento ELSE 0 END) "
        locSQL += "            - SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlLiquidadoMenosEstorno,"
        locSQL += "      SUM(CASE WHEN cdTipoMovimento in (441,444,825) THEN vlMovimento ELSE 0 END) vlEstornoLiquidado,"
        ' A movement counts as processed when inprocessado is -1, or when inprocessado is 0 and
        ' inMovimentoRestos is -1. Payments test the movement's own flags, and their reversals
        ' test the flags of the Pai movement.
        locSQL += "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema NOT IN (455) AND cdHistoricoPadrao NOT IN (576,582) AND (movimento.inprocessado = -1 OR (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema NOT IN (456) AND cdHistoricoPadrao NOT IN (577,583) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END) vlPagoProcessadoMenosEstorno,"
        ' Unprocessed payments are type 453 with both flags 0, minus type 454 reversals whose Pai
        ' fails the processed test and whose history codes are not 512 or 836.
        locSQL += "      SUM(CASE WHEN cdTipoMovimento = 453        AND (movimento.inprocessado = 0 AND movimento.inMovimentoRestos = 0) THEN vlMovimento ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema <> 512 And cdHistoricoPadrao <> 836 AND NOT ( pai.inprocessado = -1 OR ( pai.inprocessado = 0 AND pai.inmovimentorestos = -1 )) THEN vlMovimento ELSE 0 END) vlPagoNaoProcessadoMenosEstorno,"
        locSQL += "      SUM(CASE WHEN cdTipoMovimento = 433        AND cdHistoricoSistema     IN (576) THEN vlMovimento ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento = 434        AND cdHistoricoSistema     IN (577) THEN vlMovimento ELSE 0 END) vlCanceladoNaoProcessadoMenosEstorno,"
        ' The processed cancellation columns sum vlReservado, not vlMovimento.
        locSQL += "      SUM(CASE WHEN cdTipoMovimento = 453        AND cdHistoricoSistema     IN (536) AND cdHistoricoPadrao     IN (576) THEN vlReservado ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento = 454        AND cdHistoricoSistema     IN (537) AND cdHistoricoPadrao     IN (577) THEN vlReservado ELSE 0 END) vlCanceladoProcessadoMenosEstorno,"
        ' Retained amounts use history codes 455 and 456. The reversal side tests Avo through
        ' COALESCE, so a missing Avo row reads as 0 and 0, fails the processed test and counts as
        ' unprocessed.
        locSQL += "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1)) THEN vlMovimento ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoProcessadoMenosEstorno,"
        locSQL += "      SUM(CASE WHEN cdTipoMovimento in (453,472) AND cdHistoricoSistema IN (455) AND NOT (pai.inprocessado = -1 OR (pai.inprocessado = 0 AND pai.inMovimentoRestos = -1))  THEN vlMovimento ELSE 0 END)"
        locSQL += "    - SUM(CASE WHEN cdTipoMovimento in (454,473) AND cdHistoricoSistema IN (456) AND NOT (Coalesce (avo.inprocessado,0) = -1 OR (Coalesce (avo.inprocessado,0) = 0 AND Coalesce (avo.inmovimentorestos, 0) = -1)) THEN vlMovimento ELSE 0 END) vlRetidoNaoProcessadoMenosEstorno"
        locSQL += "     FROM Movimento,"
        ' Pai merges Movimento and MovimentoRestos, with MovimentoRestos rows given
        ' inMovimentoRestos 0. Types 464 and 465 are left out of both, and UNION removes rows that
        ' are identical across the two.
        locSQL += "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        locSQL += "        UNION"
        locSQL += "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
        locSQL += "      ) Pai"
        locSQL += "      LEFT JOIN"
        locSQL += "      (SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, inMovimentoRestos FROM Movimento WHERE cdTipoMovimento NOT IN (464,465)"
        locSQL += "        UNION"
        locSQL += "       SELECT cdUnidadeGestora, nrSequencia, inProcessado, dtAnoEmissao, nrEmpenho, 0 inMovimentoRestos FROM MovimentoRestos WHERE cdTipoMovimento NOT IN (464,465)"
        locSQL += "      ) Avo ON Avo.cdUnidadeGestora = Pai.cdUnidadeGestora "
        locSQL += "           AND Avo.nrSequencia = Pai.nrSequencia "
        locSQL += "           AND Avo.dtAnoEmissao = Pai.dtAnoEmissao "
        locSQL += "           AND Avo.nrEmpenho = Pai.nrEmpenho "
        ' Only empenhos issued before Exercicio, movements up to DataFinal, idEmpenho 1, the
        ' listed movement types and history codes other than 512 and 513 are summed.
        locSQL += " WHERE Movimento.dtAnoEmissao < " + CStr(Exercicio)
        locSQL += "   AND Movimento.dtMovimento <= '" + VB6Methods.Format6(DataFinal, "mm/dd/yyyy", 0, 0) + "'"
        locSQL += "   AND Movimento.idEmpenho = 1"
        locSQL += "   AND Movimento.cdTipoMovimento in (433,434,440,441,444,443,825,828,453,454,472,473)"
        locSQL += "   AND Movimento.cdHistoricoSistema not in (512,513)"
        ' Each movement is linked to the Pai row whose nrSequencia equals its nrSequenciaSistema.
        ' Because this is a comma join, a movement with no such Pai row is excluded from every
        ' sum.
        locSQL += "  AND Pai.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        locSQL += "  AND Pai.nrSequencia = Movimento.nrSequenciaSistema"
        locSQL += "  AND Pai.dtAnoEmissao = Movimento.dtAnoEmissao"
        locSQL += "  AND Pai.nrEmpenho = Movimento.nrEmpenho"
        ' Valores holds one row per unit, issue year and empenho number, matching ValoresEmpenho's
        ' key.
        locSQL += " GROUP BY Movimento.cdUnidadeGestora, Movimento.dtAnoEmissao, Movimento.nrEmpenho)  Valores"
        locSQL += "       ON (ValoresEmpenho.cdunidadegestora = Valores.cdunidadegestora"
        locSQL += "           AND ValoresEmpenho.dtanoemissao = Valores.dtanoemissao"
        locSQL += "           AND ValoresEmpenho.nrempenho = Valores.nrempenho)"
        locSQL += " WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
        locSQL += " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
        locSQL += " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
        ' nrSequenciaSubempenho 0 keeps one ValoresEmpenho row per empenho, and only issue years
        ' before Y are kept.
        locSQL += " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
        locSQL += " AND ValoresEmpenho.dtAnoEmissao < " + CStr(Year(DataMovimento))
        locSQL += " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        locSQL += " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        ' Characters 3-4 of the restos nature code with dots removed decide code 91. Infra-only
        ' with FormaApresentarIntra 1 keeps only 91; otherwise FormaApresentarIntra 1 or 3 drops
        ' 91, and other values keep every code.
        If parApurarSomenteInfra Then

            If FormaApresentarIntra = 1 Then
                locSQL += " AND SUBSTRING(LTrim(Replace(" + PrefixoPPA + "PPA.dbo.funRetornacdNaturezaDespesa(EMPENHO.idNaturezaDespesaRestos), '.', '')), 3, 2) = '91' "
            End If
        Else
            If FormaApresentarIntra = 3 Or FormaApresentarIntra = 1 Then
                locSQL += " AND SUBSTRING(LTrim(Replace(" + PrefixoPPA + "PPA.dbo.funRetornacdNaturezaDespesa(EMPENHO.idNaturezaDespesaRestos), '.', '')), 3, 2) <> '91' "
            End If
        End If
        If UnidadeGestora <> "9999" Then
            locSQL += " AND ValoresEmpenho.cdUnidadeGestora IN " + InGrupo
        End If
        ' Grouping on the restos nature id lets the correlated subqueries read
        ' Empenho.idNaturezaDespesaRestos as a single value per group.
        locSQL += " GROUP BY "
        locSQL += "           empenho.idnaturezadespesarestos,"
        locSQL += "           valoresempenho.dtanoemissao, "
        locSQL += "           Left (Replace (" + PrefixoPPA + "PPA.dbo.Funretornacdnaturezadespesa (idnaturezadespesarestos), '.', ''), 2)"
        locSQL += " UNION ALL "
        ' Six fixed zero rows, for categories 31, 32, 33, 44, 45 and 46, dated to Exercicio. Each
        ' comes from TOP 1 over Empenho, so they appear only when Empenho holds at least one row.
        locSQL += " SELECT TOP 1 31 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " UNION ALL"
        locSQL += " SELECT TOP 1 32 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " UNION ALL"
        locSQL += " SELECT TOP 1 33 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " UNION ALL"
        locSQL += " SELECT TOP 1 44 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " UNION ALL"
        locSQL += " SELECT TOP 1 45 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " UNION ALL"
        locSQL += " SELECT TOP 1 46 as cdcategoriarestos, " + CStr(Exercicio) + " As dtAnoEmissao, "
        locSQL += " 0 as InscrProcExercAnt, 0 as InscrProcExercRef, 0 as InscrNaoProc, 0 as InscrNaoProcAnt, "
        locSQL += " 0 AS vlLiquidado,0 AS CanceladoProc, 0 AS CanceladoNaoProc, 0 AS EstornoLiqRestos, 0 AS PagoProc, 0 AS PagoNaoProc, 0 AS RetidoProc, "
        locSQL += " 0 AS RetidoNaoProc "
        locSQL += " FROM Empenho where 1 = 1"
        locSQL += " ORDER BY cdcategoriarestos "
        locSQL += " ) A "
        ' Summing per category and issue year adds the zero rows without changing any real totals.
        locSQL += " GROUP BY cdcategoriarestos, dtanoemissao "
        locSQL += " ORDER BY cdcategoriarestos, dtanoemissao "

        Return supEnumeraSQL(Of RelAnexo12RestosDTO)(locSQL, 512, DatabaseMovto).ToList()
    End Function

    ''' <summary>
    ''' Releases nothing: the database objects passed to Inicializar stay with the caller, and the
    ''' instance keeps its settings.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
