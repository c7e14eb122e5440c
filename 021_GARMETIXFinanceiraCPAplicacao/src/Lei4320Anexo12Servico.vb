' Builds the three tables of a budget balance report: revenues, expenses, and unpaid commitments
' split into processed and unprocessed. Each table is a dictionary keyed by line code and holding
' one DTO per printed row. GerarDadosRelatorio runs in a fixed order: it creates every row with
' its label, then adds DAO query results into the leaf rows, then derives subtotals, the
' deficit/surplus rows, scaling and balances. The four public Obter methods check the
' initialisation flag, generate the data once per instance if needed, and return one table as a
' container. A Shared DAO factory, which mock mode can replace, supplies all the data, and the
' intra-budget presentation mode decides which extra rows exist and where intra-budget amounts are
' added.
Imports GARMETIX.Financeira.CP.Dados
Imports System.Reflection
Imports System.Configuration
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports System.Collections.Generic

''' <summary>
''' Implements the report service interface; all report state lives in instance fields, while the
''' DAO factory and DAO references are Shared and so are seen by every instance in the process.
''' </summary>
Public Class Lei4320Anexo12Servico
    Implements ILei4320Anexo12Servico

    ''' <summary>
    ''' Institution code passed to the DAO revenue, expense and refinancing queries; the refinancing
    ''' expense query receives it converted to text.
    ''' </summary>
    Private _Instituicao As Short
    Private Property Instituicao As Short
        Get
            Return _Instituicao
        End Get
        Set(ByVal value As Short)
            _Instituicao = value
        End Set
    End Property

    ''' <summary>
    ''' Fiscal year used to build the January 1 reference date given to the revenue rule service,
    ''' and compared with each unpaid-commitment row's year in ApurarValoresRestos.
    ''' </summary>
    Private _Exercicio As Integer
    Private Property Exercicio As Integer
        Get
            Return _Exercicio
        End Get
        Set(ByVal value As Integer)
            _Exercicio = value
        End Set
    End Property

    ''' <summary>
    ''' Database name prefix given to the revenue rule service; from the second Inicializar call on,
    ''' "PPA.dbo." is appended to it.
    ''' </summary>
    Private _PrefixoPPA As String
    Private Property PrefixoPPA As String
        Get
            Return _PrefixoPPA
        End Get
        Set(ByVal value As String)
            _PrefixoPPA = value
        End Set
    End Property

    ''' <summary>
    ''' End date of the report period; its month picks committed or settled expenses in
    ''' subCalculaDeficitSuperavit, and the date and month are passed to the prior-year balance
    ''' calculation.
    ''' </summary>
    Private _DataFinal As DateTime
    Private Property DataFinal As DateTime
        Get
            Return _DataFinal
        End Get
        Set(ByVal value As DateTime)
            _DataFinal = value
        End Set
    End Property

    ''' <summary>
    ''' Managing unit code kept as text and converted with CShort when passed to the prior-year
    ''' balance calculation, so it must hold a value that fits a Short.
    ''' </summary>
    Private _UnidadeGestora As String
    Private Property UnidadeGestora As String
        Get
            Return _UnidadeGestora
        End Get
        Set(ByVal value As String)
            _UnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Service that computes the prior-year balance figures in subCalculaValorSuperavitReabertura;
    ''' that call is skipped in mock mode.
    ''' </summary>
    Private Anexo01Servico As Siconfi_RREO_Anexo01Servico

    ''' <summary>
    ''' When True, CalcularTotaisQuadros divides every monetary field it scales by 1000 and rounds
    ''' it, after all totals are computed and before the balances are derived.
    ''' </summary>
    Private _Milhares As Boolean
    Private Property Milhares As Boolean
        Get
            Return _Milhares
        End Get
        Set(ByVal value As Boolean)
            _Milhares = value
        End Set
    End Property

    ''' <summary>
    ''' Average currency rate; zero turns conversion off, and any other value divides the leaf rows
    ''' and intra accumulators by it, rounded to two decimals, before the subtotals are rebuilt.
    ''' </summary>
    Private _CotacaoMoedaMedia As Double
    Private Property CotacaoMoedaMedia As Double
        Get
            Return _CotacaoMoedaMedia
        End Get
        Set(ByVal value As Double)
            _CotacaoMoedaMedia = value
        End Set
    End Property

    ''' <summary>
    ''' Selects how intra-budget amounts are shown: added into the regular leaf rows, kept in a
    ''' separate row ("-1" keys) that feeds the subtotal, or not queried at all for revenues and
    ''' expenses.
    ''' </summary>
    Private _FormaApresentarIntra As enumAnexo12Intraorcamentarias
    Private Property FormaApresentarIntra As enumAnexo12Intraorcamentarias
        Get
            Return _FormaApresentarIntra
        End Get
        Set(ByVal value As enumAnexo12Intraorcamentarias)
            _FormaApresentarIntra = value
        End Set
    End Property

    ''' <summary>
    ''' Report rows keyed by line code such as "02-0"; keys ending in "-1" exist only in the
    ''' separate intra-budget mode, and every lookup of a missing key throws KeyNotFoundException.
    ''' </summary>
    Private dictReceitas As Dictionary(Of String, RelAnexo12ReceitaDTO)
    Private dictDespesas As Dictionary(Of String, RelAnexo12DespesaDTO)
    ''' <summary>
    ''' The unprocessed and processed tables use the same key set ("1-0" to "9-0", plus "8-1" in
    ''' separate intra mode) but fill different field groups of the same DTO type.
    ''' </summary>
    Private dictRestosPNP As Dictionary(Of String, RelAnexo12RestosDTO)
    Private dictRestosPP As Dictionary(Of String, RelAnexo12RestosDTO)

    ''' <summary>
    ''' Running counter behind the Roman numerals in row labels; it keeps counting from the revenue
    ''' rows into the expense rows and is reset only when each unpaid-commitment table starts.
    ''' </summary>
    Private locIndiceLinha = 0
    ''' <summary>
    ''' Set at the end of GerarDadosRelatorio so the Obter methods generate the report only once per
    ''' instance.
    ''' </summary>
    Private locRelatorioGerado = False

    ''' <summary>
    ''' Per-instance accumulators for intra-budget amounts; they gather sums across loops and are
    ''' only copied into the "-1" rows and added to subtotals in the separate intra mode.
    ''' </summary>
    Private valoresReceitaIntra As New RelAnexo12ReceitaDTO
    Private valoresDespesaIntra As New RelAnexo12DespesaDTO
    Private valoresRestosPNPIntra As New RelAnexo12RestosDTO
    Private valoresRestosPPIntra As New RelAnexo12RestosDTO

    ''' <summary>
    ''' When True, the constructor switches the Shared DAO factory to the configured mock provider
    ''' and the surplus calculation returns fixed values instead of calling the prior-year service.
    ''' </summary>
    Private _dataProviderMock As Boolean
    Private Property dataProviderMock As Boolean
        Get
            Return _dataProviderMock
        End Get
        Set(ByVal value As Boolean)
            _dataProviderMock = value
        End Set
    End Property

    ''' <summary>
    ''' Provider name used to pick the DAO factory; it is Shared, so the mock constructor path
    ''' overwrites it for every instance.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Created once at type initialisation from the default provider; the mock constructor path
    ''' replaces it.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared campoGeradorDao As ICampoGeradorDao = factory.CampoGeradorDao

    ''' <summary>
    ''' Guard checked at the start of every public method; each of them throws while it is False,
    ''' and the constructor sets it to False.
    ''' </summary>
    Private srvInicilizado As Boolean = False
    ''' <summary>
    ''' DAO that runs every report query; Shared, so a mock constructor call changes the source for
    ''' instances created earlier too.
    ''' </summary>
    Private Shared locLei4320Anexo12DAO As ILei4320Anexo12DAO = factory.Lei4320Anexo12DAO

    ''' <summary>
    ''' Reads the mock setting only when asked, then configures the field mappings; the Shared
    ''' fields are swapped before any query can run.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        Me.srvInicilizado = False

        Me.dataProviderMock = dataProviderMock
        If dataProviderMock = True Then
            ' Opens the configuration file of the executing assembly, so the mock provider name
            ' comes from that assembly's own config file, not from the host application's.
            Dim location = Assembly.GetExecutingAssembly().Location
            Dim configurationFile = ConfigurationManager.OpenExeConfiguration(location)

            ' If the "DataProviderMock" key is missing, the settings indexer returns Nothing and
            ' reading Value throws a NullReferenceException.
            provider = configurationFile.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            locLei4320Anexo12DAO = factory.Lei4320Anexo12DAO
        End If

        ' Called on every construction, so mapping setup does not depend on any other code running
        ' first.
        AutoMapperConfig.InicializarAutoMapperCampoGerador()
    End Sub

    ''' <summary>
    ''' Returns the revenue rows; the first call on an instance triggers the whole report
    ''' generation, which also fills the other three tables.
    ''' </summary>
    Public Function ObterReceitas() As clsContainer Implements ILei4320Anexo12Servico.ObterReceitas
        If Not Me.srvInicilizado Then
            Throw New Exception("A Classe de serviço 'Lei4320Anexo12Servico' não foi inicializada após criar a instância")
        End If

        ' Lazy generation keeps repeated Obter calls from rebuilding the dictionaries and
        ' re-running every query.
        If Not Me.locRelatorioGerado Then
            Me.GerarDadosRelatorio()
        End If

        ' Exposes the dictionary values (not the keys) as a list; each row DTO carries its own
        ' line code in Linha.
        Return dictReceitas.Values.ToList().ToContainer()
    End Function

    ''' <summary>
    ''' Same guard and lazy generation as ObterReceitas, returning the expense rows.
    ''' </summary>
    Public Function ObterDespesas() As clsContainer Implements ILei4320Anexo12Servico.ObterDespesas
        If Not Me.srvInicilizado Then
            Throw New Exception("A Classe de serviço 'Lei4320Anexo12Servico' não foi inicializada após criar a instância")
        End If

        If Not Me.locRelatorioGerado Then
            Me.GerarDadosRelatorio()
        End If

        Return dictDespesas.Values.ToList().ToContainer()
    End Function

    ''' <summary>
    ''' Same guard and lazy generation, returning the table of unprocessed unpaid commitments.
    ''' </summary>
    Public Function ObterRestosPNP() As clsContainer Implements ILei4320Anexo12Servico.ObterRestosPNP
        If Not Me.srvInicilizado Then
            Throw New Exception("A Classe de serviço 'Lei4320Anexo12Servico' não foi inicializada após criar a instância")
        End If

        If Not Me.locRelatorioGerado Then
            Me.GerarDadosRelatorio()
        End If

        Return dictRestosPNP.Values.ToList().ToContainer()
    End Function

    ''' <summary>
    ''' Same guard and lazy generation, returning the table of processed unpaid commitments.
    ''' </summary>
    Public Function ObterRestosPP() As clsContainer Implements ILei4320Anexo12Servico.ObterRestosPP
        If Not Me.srvInicilizado Then
            Throw New Exception("A Classe de serviço 'Lei4320Anexo12Servico' não foi inicializada após criar a instância")
        End If

        If Not Me.locRelatorioGerado Then
            Me.GerarDadosRelatorio()
        End If

        Return dictRestosPP.Values.ToList().ToContainer()
    End Function

    ''' <summary>
    ''' Entry point for the whole calculation; it can also be called directly, and it throws the
    ''' same exception while the instance is not marked as initialised.
    ''' </summary>
    Public Sub GerarDadosRelatorio() Implements ILei4320Anexo12Servico.GerarDadosRelatorio

        If Not Me.srvInicilizado Then
            Throw New Exception("A Classe de serviço 'Lei4320Anexo12Servico' não foi inicializada após criar a instância")
        End If

        ' Every row has to exist before the Apurar steps run, because those steps look rows up by
        ' key and do not create them.
        PopulaDicionarioReceitas()

        PopulaDicionarioDespesas()

        PopulaDicionarioRestos()

        ' Leaf values are collected first; the derived totals in CalcularTotaisQuadros read these
        ' leaves and would come out zero if it ran earlier.
        ApurarValoresReceitas()

        ApurarValoresDespesas()

        ApurarValoresRestos()

        ' Totals, the deficit/surplus rows, currency and thousands scaling, and balances are all
        ' derived here from the filled leaves.
        Me.CalcularTotaisQuadros()

        ' Marks the tables as complete so later Obter calls return them without recalculating.
        Me.locRelatorioGerado = True
    End Sub

    ''' <summary>
    ''' Fills the revenue leaf rows from five query results (ordinary revenues, intra-budget
    ''' revenues, refinancing, a correction set and prior-year balances), each mapped to rows by its
    ''' classification levels.
    ''' </summary>
    Private Sub ApurarValoresReceitas()
        Dim regraServicoReceita As New NaturezaReceitaRegraServico
        ' The rule service is re-initialised several times with different table names and
        ' prefixes; each group of filter fragments is read right after its own Inicializar call,
        ' before the next one reconfigures the same object.
        regraServicoReceita.Inicializar(Me.Exercicio, New DateTime(Me.Exercicio, 1, 1), Me.PrefixoPPA, "SaldoReceita")
        Dim sqlFiltroOPCrEx1 = regraServicoReceita.ObterSQLFiltroOPCreditoContratualExterno,
            sqlFiltroOPCrEx2 = regraServicoReceita.ObterSQLFiltroOPCreditoContratualInterno,
            sqlFiltroOPCrEx3 = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaExterno,
            sqlFiltroOPCrEx4 = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaInterno

        'Obter SQL's para intraorçamentarias
        regraServicoReceita.Inicializar(Me.Exercicio, New DateTime(Me.Exercicio, 1, 1), Me.PrefixoPPA & "PPA.dbo.", "RelLRFBalancoOrcamentario")
        ' Fragments for the intra-budget part of the revenue query come from the
        ' "RelLRFBalancoOrcamentario" setup.
        Dim sqlFiltroOPCrEx1_Intra = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaInterno,
            sqlFiltroOPCrEx2_Intra = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaExterno

        ' Removing every dot merges the table and column names into one token, which the next
        ' Replace swaps for the table-qualified economic-category column; for example
        ' "RelLRFBalancoOrcamentario.CDNATUREZARECEITA" becomes
        ' "RelLRFBalancoOrcamentarioCDNATUREZARECEITA" and then
        ' "RelLRFBalancoOrcamentario.cdCategoriaEconomica". Every other dot in the fragment is
        ' removed as well.
        sqlFiltroOPCrEx1_Intra = Replace(sqlFiltroOPCrEx1_Intra, ".", "")
        sqlFiltroOPCrEx1_Intra = Replace(sqlFiltroOPCrEx1_Intra, "RelLRFBalancoOrcamentarioCDNATUREZARECEITA", "RelLRFBalancoOrcamentario.cdCategoriaEconomica")

        ' Same two-step rewrite for the second intra fragment, so both point at the
        ' economic-category column.
        sqlFiltroOPCrEx2_Intra = Replace(sqlFiltroOPCrEx2_Intra, ".", "")
        sqlFiltroOPCrEx2_Intra = Replace(sqlFiltroOPCrEx2_Intra, "RelLRFBalancoOrcamentarioCDNATUREZARECEITA", "RelLRFBalancoOrcamentario.cdCategoriaEconomica")


        '#####Receitas#####

        Dim receitasConsulta = locLei4320Anexo12DAO.MontaSQLModelo2020_Receitas(
                        sqlFiltroOPCrEx1, sqlFiltroOPCrEx2, sqlFiltroOPCrEx3, sqlFiltroOPCrEx4,
                        Me.Instituicao, sqlFiltroOPCrEx1_Intra, sqlFiltroOPCrEx2_Intra)

        '#####Correção Receita 211 + 212#####
        'Montagem de SQL exclusiva para esta correção

        regraServicoReceita.Inicializar(Me.Exercicio, New DateTime(Me.Exercicio, 1, 1), Me.PrefixoPPA & "PPA.dbo.", "SaldoReceita")
        ' The correction rows returned here are later subtracted from the initial forecast of the
        ' four refinancing leaf rows.
        Dim receitasCorrecao = locLei4320Anexo12DAO.MontaSQLModelo2020_Receita211Correcao(
                        regraServicoReceita.ObterSQLFiltroOPCreditoContratualExterno,
                        regraServicoReceita.ObterSQLFiltroOPCreditoContratualInterno,
                        regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaExterno,
                        regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaInterno)

        '#####Refinanciamento Receita#####
        regraServicoReceita.Inicializar(Me.Exercicio, New DateTime(Me.Exercicio, 1, 1), Me.PrefixoPPA & "PPA.dbo.", "Receita")

        ' Fragments from the "Receita" setup, passed as the first four filter arguments of the
        ' refinancing query.
        Dim sqlRcExCont = regraServicoReceita.ObterSQLFiltroOPCreditoContratualExterno,
            sqlRcInCont = regraServicoReceita.ObterSQLFiltroOPCreditoContratualInterno,
            sqlRcInMobi = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaExterno,
            sqlRcExMobi = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaInterno

        ' Second set of fragments from the "NR" setup, passed as the last four arguments of the
        ' same refinancing query.
        regraServicoReceita.Inicializar(Me.Exercicio, New DateTime(Me.Exercicio, 1, 1), Me.PrefixoPPA & "PPA.dbo.", "NR")

        Dim sqlRefExCont = regraServicoReceita.ObterSQLFiltroOPCreditoContratualExterno,
            sqlRefInCont = regraServicoReceita.ObterSQLFiltroOPCreditoContratualInterno,
            sqlRefInMobi = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaExterno,
            sqlRefExMobi = regraServicoReceita.ObterSQLFiltroOPCreditoMobiliariaInterno

        Dim refinanciamentoReceita = locLei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoReceita(
            Me.Instituicao, sqlRcExCont, sqlRcInCont, sqlRcInMobi, sqlRcExMobi, sqlRefExCont, sqlRefInCont, sqlRefInMobi, sqlRefExMobi)

        '#####Intraorçamentárias#####

        Dim locIntraOrcamentarias As New List(Of RelAnexo12ReceitaDTO)

        ' Intra-budget revenues are queried only in the two presentation modes that show them; in
        ' any other mode the list stays empty and the later intra loop is skipped.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Compoe_SubTotal_Receita_Despesa_Nivel4 OrElse Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            locIntraOrcamentarias = locLei4320Anexo12DAO.MontaSQL2020_Receitas_IntraOrcamentarias(Me.Instituicao)
        End If


        '#####Receita totais das classificações orçamentárias#####


        ''natureza nivel 1 = 1 nivel 2 <5 - Correntes
        ''Receitas Correntes
        For Each locReceita In receitasConsulta
            Dim locReceitaDicionario As RelAnexo12ReceitaDTO = Nothing

            ' Second-level values not listed (for example 8) leave the target as Nothing, so that
            ' row adds nothing; for example Nivel1 = 7, Nivel2 = 1 adds into "02-0".
            If locReceita.Nivel1 = 1 OrElse locReceita.Nivel1 = 7 Then
                If locReceita.Nivel2 = 1 Then '71
                    locReceitaDicionario = dictReceitas("02-0") 'Impostos, Taxas e Contribuições de Melhoria
                ElseIf locReceita.Nivel2 = 2 Then '17
                    locReceitaDicionario = dictReceitas("03-0") 'Receita de Contribuições
                ElseIf locReceita.Nivel2 = 3 Then '13
                    locReceitaDicionario = dictReceitas("04-0") 'Receita Patrimonial
                ElseIf locReceita.Nivel2 = 4 Then '16, 76
                    locReceitaDicionario = dictReceitas("05-0") 'Receita Agropecuária
                ElseIf locReceita.Nivel2 = 5 Then '19, 79
                    locReceitaDicionario = dictReceitas("06-0") 'Receita Industrial
                ElseIf locReceita.Nivel2 = 6 Then '18, 78
                    locReceitaDicionario = dictReceitas("07-0") 'Receita de Serviços
                ElseIf locReceita.Nivel2 = 7 Then
                    locReceitaDicionario = dictReceitas("08-0") 'Transferências Correntes
                ElseIf locReceita.Nivel2 = 9 Then '91, 97, 99
                    locReceitaDicionario = dictReceitas("09-0") 'Outras Receitas Correntes
                End If

            ElseIf locReceita.Nivel1 = 2 OrElse locReceita.Nivel1 = 8 Then
                If locReceita.Nivel2 = 1 Then
                    locReceitaDicionario = dictReceitas("11-0") 'Operações de Crédito
                ElseIf locReceita.Nivel2 = 2 Then
                    locReceitaDicionario = dictReceitas("12-0") 'Alienação de Bens
                ElseIf locReceita.Nivel2 = 3 Then
                    locReceitaDicionario = dictReceitas("13-0") 'Amortizações de Empréstimos
                ElseIf locReceita.Nivel2 = 4 Then
                    locReceitaDicionario = dictReceitas("14-0") 'Transferências de Capital
                ElseIf locReceita.Nivel2 = 9 Then
                    locReceitaDicionario = dictReceitas("15-0") 'Outras Receitas de Capital
                End If
            End If

            ' Adds rather than assigns, so several query rows for the same classification add up
            ' in one line.
            If locReceitaDicionario IsNot Nothing Then
                With locReceitaDicionario
                    .PrevisaoInicial += locReceita.PrevisaoInicial
                    .PrevisaoAtualizada += locReceita.PrevisaoAtualizada
                    .ReceitaRealizada += locReceita.ReceitaRealizada
                    .ArrecadadoBim += locReceita.ArrecadadoBim
                    .Correcao += locReceita.Correcao
                End With
            End If
        Next

        '#####Intraorçamentárias#####
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Compoe_SubTotal_Receita_Despesa_Nivel4 OrElse Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            ' The loop runs only in the two intra modes, and each mode sends the rows to a
            ' different place.
            For Each locReceita In locIntraOrcamentarias

                If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then

                    With valoresReceitaIntra
                        .PrevisaoInicial += locReceita.PrevisaoInicial
                        .PrevisaoAtualizada += locReceita.PrevisaoAtualizada
                        .ArrecadadoBim += locReceita.ArrecadadoBim
                        .ReceitaRealizada += locReceita.ReceitaRealizada
                    End With
                Else
                    'Se deve quando compõe o subtotal acumula nas linhas do anexo 1
                    Dim locReceitaDicionario As RelAnexo12ReceitaDTO = Nothing

                    ' In the composing mode, intra rows use the same classification mapping as
                    ' ordinary revenues and are added into the same leaf lines.
                    If locReceita.Nivel1 = 1 OrElse locReceita.Nivel1 = 7 Then
                        If locReceita.Nivel2 = 1 Then '71
                            locReceitaDicionario = dictReceitas("02-0") 'Impostos, Taxas e Contribuições de Melhoria
                        ElseIf locReceita.Nivel2 = 2 Then '17
                            locReceitaDicionario = dictReceitas("03-0") 'Receita de Contribuições
                        ElseIf locReceita.Nivel2 = 3 Then '13
                            locReceitaDicionario = dictReceitas("04-0") 'Receita Patrimonial
                        ElseIf locReceita.Nivel2 = 4 Then '16, 76
                            locReceitaDicionario = dictReceitas("05-0") 'Receita Agropecuária
                        ElseIf locReceita.Nivel2 = 5 Then '19, 79
                            locReceitaDicionario = dictReceitas("06-0") 'Receita Industrial
                        ElseIf locReceita.Nivel2 = 6 Then '18, 78
                            locReceitaDicionario = dictReceitas("07-0") 'Receita de Serviços
                        ElseIf locReceita.Nivel2 = 7 Then
                            locReceitaDicionario = dictReceitas("08-0") 'Transferências Correntes
                        ElseIf locReceita.Nivel2 = 9 Then '91, 97, 99
                            locReceitaDicionario = dictReceitas("09-0") 'Outras Receitas Correntes
                        End If

                    ElseIf locReceita.Nivel1 = 2 OrElse locReceita.Nivel1 = 8 Then
                        If locReceita.Nivel2 = 1 Then
                            locReceitaDicionario = dictReceitas("11-0") 'Operações de Crédito
                        ElseIf locReceita.Nivel2 = 2 Then
                            locReceitaDicionario = dictReceitas("12-0") 'Alienação de Bens
                        ElseIf locReceita.Nivel2 = 3 Then
                            locReceitaDicionario = dictReceitas("13-0") 'Amortizações de Empréstimos
                        ElseIf locReceita.Nivel2 = 4 Then
                            locReceitaDicionario = dictReceitas("14-0") 'Transferências de Capital
                        ElseIf locReceita.Nivel2 = 9 Then
                            locReceitaDicionario = dictReceitas("15-0") 'Outras Receitas de Capital
                        End If
                    End If

                    If locReceitaDicionario IsNot Nothing Then
                        With locReceitaDicionario
                            .PrevisaoInicial += locReceita.PrevisaoInicial
                            .PrevisaoAtualizada += locReceita.PrevisaoAtualizada
                            .ReceitaRealizada += locReceita.ReceitaRealizada
                            .ArrecadadoBim += locReceita.ArrecadadoBim
                            .Correcao += locReceita.Correcao
                        End With
                    End If

                End If
            Next

            ' Copies the accumulator into the separate intra row; the row "15-1" exists only in
            ' this mode, so the key lookup is safe under this condition.
            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                Me.dictReceitas("15-1").PrevisaoInicial = Me.valoresReceitaIntra.PrevisaoInicial
                Me.dictReceitas("15-1").PrevisaoAtualizada = Me.valoresReceitaIntra.PrevisaoAtualizada
                Me.dictReceitas("15-1").ArrecadadoBim = Me.valoresReceitaIntra.ArrecadadoBim
                Me.dictReceitas("15-1").ReceitaRealizada = Me.valoresReceitaIntra.ReceitaRealizada
            End If
        End If

        ''#####Refinanciamento Receita#####--------
        For Each locReceita In refinanciamentoReceita
            ' Only rows matching all four levels exactly land in a refinancing line; every other
            ' combination is ignored.
            Dim locReceitaDicionario As RelAnexo12ReceitaDTO = Nothing

            'nivel1 = 2, nivel2 = 1, nivel3 = 1, nivel4 = 1: Operações de Crédito / Refinanciamento / Operações de Crédito Internas / Mobiliária = dictReceitas[19-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 1, nivel4 = 8: Operações de Crédito / Refinanciamento / Operações de Crédito Internas / Contratual = dictReceitas[20-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 2, nivel4 = 1: Operações de Crédito / Refinanciamento / Operações de Crédito Externas / Mobiliária = dictReceitas[22-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 2, nivel4 = 8: Operações de Crédito / Refinanciamento / Operações de Crédito Externas / Contratual = dictReceitas[23-0].

            If locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 1 AndAlso locReceita.Nivel4 = 1 Then
                ' First-level 2, second-level 1, third-level 1 marks internal credit and
                ' third-level 2 marks external; the fourth level 1 or 8 picks the securities or
                ' the contract line.
                locReceitaDicionario = dictReceitas("19-0") 'Mobiliária (Interna)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 1 AndAlso locReceita.Nivel4 = 8 Then
                locReceitaDicionario = dictReceitas("20-0") 'Contratual (Interna)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 2 AndAlso locReceita.Nivel4 = 1 Then
                locReceitaDicionario = dictReceitas("22-0") 'Mobiliária (Externa)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 2 AndAlso locReceita.Nivel4 = 8 Then
                locReceitaDicionario = dictReceitas("23-0") 'Contratual (Externa)
            End If


            ' Refinancing rows add to the forecast and realised amounts only; the correction field
            ' is not carried into these lines here.
            If locReceitaDicionario IsNot Nothing Then
                With locReceitaDicionario
                    .PrevisaoInicial += locReceita.PrevisaoInicial
                    .PrevisaoAtualizada += locReceita.PrevisaoAtualizada
                    .ReceitaRealizada += locReceita.ReceitaRealizada
                    .ArrecadadoBim += locReceita.ArrecadadoBim
                End With
            End If
        Next

        '#####Correção Receita 211 + 212#####

        For Each locReceita In receitasCorrecao
            ' Uses the same four-level mapping as the refinancing loop, so corrections hit exactly
            ' the lines that refinancing filled.
            Dim locReceitaDicionario As RelAnexo12ReceitaDTO = Nothing

            'nivel1 = 2, nivel2 = 1, nivel3 = 1, nivel4 = 1: Operações de Crédito / Operações de Crédito Internas / Mobiliária = dictReceitas[19-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 1, nivel4 = 8: Operações de Crédito / Operações de Crédito Internas / Contratual = dictReceitas[20-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 2, nivel4 = 1: Operações de Crédito / Operações de Crédito Externas / Mobiliária = dictReceitas[22-0].
            'nivel1 = 2, nivel2 = 1, nivel3 = 2, nivel4 = 8: Operações de Crédito / Operações de Crédito Externas / Contratual = dictReceitas[23-0].

            If locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 1 AndAlso locReceita.Nivel4 = 1 Then
                locReceitaDicionario = dictReceitas("19-0") 'Mobiliária (Interna)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 1 AndAlso locReceita.Nivel4 = 8 Then
                locReceitaDicionario = dictReceitas("20-0") 'Contratual (Interna)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 2 AndAlso locReceita.Nivel4 = 1 Then
                locReceitaDicionario = dictReceitas("22-0") 'Mobiliária (Externa)
            ElseIf locReceita.Nivel1 = 2 AndAlso locReceita.Nivel2 = 1 AndAlso locReceita.Nivel3 = 2 AndAlso locReceita.Nivel4 = 8 Then
                locReceitaDicionario = dictReceitas("23-0") 'Contratual (Externa)
            End If


            If locReceitaDicionario IsNot Nothing Then
                With locReceitaDicionario
                    .PrevisaoInicial -= locReceita.Correcao
                End With
            End If
        Next

        '#####Superávit do Exercício Anterior#####-------
        Dim locSuperavitDecimal As Decimal = 0,
            locSuperavit As Decimal = 0,
            locReabCredAdicionalRealizado As Decimal = 0,
            locSuperavitEx As Decimal = 0,
            locVlRecursosArrecRPPSInicial As Decimal = 0,
            locVlRecursosArrecRPPSAtualizada As Decimal = 0,
            locTotalsuperavitExercicioAnteriorDecimal As Decimal = 0,
            locTotalSuperavitExercicioAnterior As Decimal = 0

        ' Fills the first four variables by reference; the two RPPS arguments are declared ByVal
        ' in the callee.
        Me.subCalculaValorSuperavitReabertura(locSuperavitDecimal, locSuperavit, locReabCredAdicionalRealizado, locSuperavitEx, locVlRecursosArrecRPPSInicial, locVlRecursosArrecRPPSAtualizada)

        ' The DAO receives the total computed just above as its first argument, and the second
        ' variable is passed alongside it.
        locLei4320Anexo12DAO.CalculaSuperavit(locSuperavitEx, locTotalsuperavitExercicioAnteriorDecimal)

        ' Row 28-0 takes the RPPS forecast values and, as realised value, the combined total the
        ' previous call returned (superávit plus reopened credits outside mock mode).
        Dim locReceitaDicionarioRecursoExerAnterior = dictReceitas("28-0")
        locReceitaDicionarioRecursoExerAnterior.PrevisaoInicial = locVlRecursosArrecRPPSInicial
        locReceitaDicionarioRecursoExerAnterior.PrevisaoAtualizada = locVlRecursosArrecRPPSAtualizada
        locReceitaDicionarioRecursoExerAnterior.ReceitaRealizada = locSuperavitEx

        ' The superávit row has no initial forecast; its updated forecast and realised values come
        ' from the prior-year calculation.
        Dim locReceitaDicionarioSuperavit = dictReceitas("29-0")
        locReceitaDicionarioSuperavit.PrevisaoInicial = 0
        locReceitaDicionarioSuperavit.PrevisaoAtualizada = locSuperavitDecimal
        locReceitaDicionarioSuperavit.ReceitaRealizada = locSuperavit

        ' The reopened-credit row also has its initial forecast forced to zero, and its realised
        ' value is the reopened amount from the same calculation.
        Dim locReceitaDicionarioReaberturaCredito = dictReceitas("30-0")
        locReceitaDicionarioReaberturaCredito.PrevisaoInicial = 0
        locReceitaDicionarioReaberturaCredito.PrevisaoAtualizada = locTotalSuperavitExercicioAnterior
        locReceitaDicionarioReaberturaCredito.ReceitaRealizada = locReabCredAdicionalRealizado

    End Sub

    ''' <summary>
    ''' Fills the expense leaf rows from five queries: regular expenses, contingency reserve,
    ''' intra-budget expenses, refinancing amortisation and the RPPS reserve.
    ''' </summary>
    Private Sub ApurarValoresDespesas()
        '####Despesas####-------

        Dim despesasConsulta = locLei4320Anexo12DAO.MontaSQLModelo2020_Despesas(Me.Instituicao)

        For Each locDespesa In despesasConsulta
            Dim locDespesaDicionario As RelAnexo12DespesaDTO = Nothing

            If locDespesa.Nivel1 = 3 Then
                If locDespesa.Nivel2 = 1 Then
                    locDespesaDicionario = dictDespesas("32-0") 'Pessoal e Encargos Sociais
                ElseIf locDespesa.Nivel2 = 2 Then
                    locDespesaDicionario = dictDespesas("33-0") 'Juros e Encargos da Dívida
                ElseIf locDespesa.Nivel2 = 3 Then
                    locDespesaDicionario = dictDespesas("34-0") 'Outras Despesas Correntes
                End If

            ElseIf locDespesa.Nivel1 = 4 Then
                If locDespesa.Nivel2 = 4 Then
                    locDespesaDicionario = dictDespesas("36-0") 'Investimentos
                ElseIf locDespesa.Nivel2 = 5 Then
                    locDespesaDicionario = dictDespesas("37-0") 'Inversões Financeiras
                ElseIf locDespesa.Nivel2 = 6 Then
                    locDespesaDicionario = dictDespesas("38-0") 'Amortização da Dívida
                End If
            End If

            If locDespesaDicionario IsNot Nothing Then
                With locDespesaDicionario
                    ' Values are assigned, not added, so a second query row for the same
                    ' classification would replace the first one in that line.
                    .DotacaoInicial = locDespesa.DotacaoInicial
                    .DotacaoAtualizada = locDespesa.DotacaoAtualizada
                    .DespesasEmpenhadas = locDespesa.DespesasEmpenhadas
                    .DespesasLiquidadas = locDespesa.DespesasLiquidadas
                    .DespesasPagas = locDespesa.DespesasPagas
                End With
            End If
        Next

        '#####Reserva de Contigencia#####-------
        Dim reservaContingencia = locLei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaContigencia()

        For Each locReserva In reservaContingencia
            Dim locDespesaDicionario As RelAnexo12DespesaDTO = Nothing

            ' Only rows with both levels equal to 9 count as contingency reserve; all others are
            ' skipped.
            If locReserva.Nivel1 = 9 AndAlso locReserva.Nivel2 = 9 Then
                locDespesaDicionario = dictDespesas("39-0") 'Reserva de Contingências
            End If

            If locDespesaDicionario IsNot Nothing Then
                With locDespesaDicionario
                    ' The reserve adds into 39-0, which subCalculaQuadroDespesas includes in its
                    ' currency loop (36 to 39) and in subtotal 40-0.
                    .DotacaoInicial += locReserva.DotacaoInicial
                    .DotacaoAtualizada += locReserva.DotacaoAtualizada
                    .DespesasEmpenhadas += locReserva.DespesasEmpenhadas
                    .DespesasLiquidadas += locReserva.DespesasLiquidadas
                    .DespesasPagas += locReserva.DespesasPagas
                End With
            End If
        Next


        '#####Despesas Intraorçamentárias#####

        Dim locIntraOrcamentarias As New List(Of RelAnexo12DespesaDTO)

        ' Intra-budget expenses are queried and summed in both intra modes; only the separate mode
        ' then places the sums in row 39-1, and subCalculaQuadroDespesas adds them to 40-0 under
        ' that same mode.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Compoe_SubTotal_Receita_Despesa_Nivel4 OrElse Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            locIntraOrcamentarias = locLei4320Anexo12DAO.MontaSQModelo2020_Despesas_Intraorcamentarias(Me.Instituicao)

            For Each locIntra In locIntraOrcamentarias
                With valoresDespesaIntra
                    .DotacaoInicial += locIntra.DotacaoInicial
                    .DotacaoAtualizada += locIntra.DotacaoAtualizada
                    .DespesasEmpenhadas += locIntra.DespesasEmpenhadas
                    .DespesasLiquidadas += locIntra.DespesasLiquidadas
                    .DespesasPagas += locIntra.DespesasPagas
                End With
            Next

            ' Row "39-1" is created only in the separate mode, so this copy must keep the same
            ' condition.
            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                dictDespesas("39-1").DotacaoInicial = valoresDespesaIntra.DotacaoInicial
                dictDespesas("39-1").DotacaoAtualizada = valoresDespesaIntra.DotacaoAtualizada
                dictDespesas("39-1").DespesasEmpenhadas = valoresDespesaIntra.DespesasEmpenhadas
                dictDespesas("39-1").DespesasLiquidadas = valoresDespesaIntra.DespesasLiquidadas
                dictDespesas("39-1").DespesasPagas = valoresDespesaIntra.DespesasPagas

            End If
        End If

        '#####Despesas Convênios-Refinanciamento#####-------

        Dim despesasRefinanc = locLei4320Anexo12DAO.MontaSQLModelo2020_RefinanciamentoDespesa(CStr(CInt(Me.Instituicao)))

        ' Refinancing amortisation rows go to the four debt lines beneath 42-0 (internal) and 45-0
        ' (external).
        For Each locDespesa In despesasRefinanc
            Dim locDespesaDicionario As RelAnexo12DespesaDTO = Nothing

            ' Only first-level 4 with second-level 6 is used; the fourth level 76 picks the
            ' securities-debt lines and 77 the other-debt lines, and the subfunction picks
            ' internal (43-0, 44-0) or external (46-0, 47-0); for example Nivel4 = 77 with
            ' SubFuncao 846 goes to 47-0, while 76 with 846 is dropped.
            If locDespesa.Nivel1 = 4 AndAlso locDespesa.Nivel2 = 6 Then
                If locDespesa.Nivel4 = 76 Then
                    If locDespesa.SubFuncao = 841 OrElse locDespesa.SubFuncao = 843 Then
                        locDespesaDicionario = dictDespesas("43-0") 'Dívida Mobiliária
                    ElseIf locDespesa.SubFuncao = 842 OrElse locDespesa.SubFuncao = 844 Then
                        locDespesaDicionario = dictDespesas("46-0") 'Dívida Mobiliária
                    End If
                ElseIf locDespesa.Nivel4 = 77 Then
                    If locDespesa.SubFuncao = 841 OrElse locDespesa.SubFuncao = 843 Then
                        locDespesaDicionario = dictDespesas("44-0") 'Outras Dívidas
                    ElseIf locDespesa.SubFuncao = 842 OrElse locDespesa.SubFuncao = 844 OrElse locDespesa.SubFuncao = 846 Then
                        locDespesaDicionario = dictDespesas("47-0") 'Outras Dívidas
                    End If
                End If
            End If

            If locDespesaDicionario IsNot Nothing Then
                With locDespesaDicionario
                    .DotacaoInicial += locDespesa.DotacaoInicial
                    .DotacaoAtualizada += locDespesa.DotacaoAtualizada
                    .DespesasEmpenhadas += locDespesa.DespesasEmpenhadas
                    .DespesasLiquidadas += locDespesa.DespesasLiquidadas
                    .DespesasPagas += locDespesa.DespesasPagas
                End With
            End If
        Next

        '#####Reserva RPPS#####-------
        Dim reservaRPPS = locLei4320Anexo12DAO.MontaSQLModelo2020_TrataReservaRPPS()

        ' Same nine-nine rule as the contingency reserve, adding into 51-0; that row is not part
        ' of any subtotal or currency loop, though the thousands scaling in CalcularTotaisQuadros
        ' still applies to it.
        For Each locReserva In reservaRPPS
            Dim locDespesaDicionario As RelAnexo12DespesaDTO = Nothing

            If locReserva.Nivel1 = 9 AndAlso locReserva.Nivel2 = 9 Then
                locDespesaDicionario = dictDespesas("51-0") 'Reserva do RPPS
            End If

            If locDespesaDicionario IsNot Nothing Then
                With locDespesaDicionario
                    .DotacaoInicial += locReserva.DotacaoInicial
                    .DotacaoAtualizada += locReserva.DotacaoAtualizada
                    .DespesasEmpenhadas += locReserva.DespesasEmpenhadas
                    .DespesasLiquidadas += locReserva.DespesasLiquidadas
                    .DespesasPagas += locReserva.DespesasPagas
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills both unpaid-commitment tables from one query result; each row feeds the unprocessed
    ''' and the processed line of the same category at once, and a second query gives the
    ''' intra-budget amounts.
    ''' </summary>
    Private Sub ApurarValoresRestos()
        '#####Restos#####---------
        Dim locRestos = locLei4320Anexo12DAO.MontaSQLModelo2020_Restos(False)

        ' The True argument returns the intra-budget rows, which are summed separately below
        ' instead of being mapped to lines.
        Dim locRestosIntraorcamentarias = locLei4320Anexo12DAO.MontaSQLModelo2020_Restos(True)

        For Each locResto In locRestos
            Dim locRestosPNPDicionario As RelAnexo12RestosDTO = Nothing

            Dim locRestosPPDicionario As RelAnexo12RestosDTO = Nothing

            If locResto.Nivel = 31 Then
                locRestosPNPDicionario = dictRestosPNP("2-0") 'Pessoal e Encargos Sociais
                locRestosPPDicionario = dictRestosPP("2-0") 'Pessoal e Encargos Sociais
            ElseIf locResto.Nivel = 32 Then
                locRestosPNPDicionario = dictRestosPNP("3-0") 'Juros e Encargos da Dívida
                locRestosPPDicionario = dictRestosPP("3-0") 'Juros e Encargos da Dívida
            ElseIf locResto.Nivel = 33 Then
                locRestosPNPDicionario = dictRestosPNP("4-0") 'Outras Despesas Correntes
                locRestosPPDicionario = dictRestosPP("4-0") 'Outras Despesas Correntes
            ElseIf locResto.Nivel = 44 Then
                locRestosPNPDicionario = dictRestosPNP("6-0") 'Investimentos
                locRestosPPDicionario = dictRestosPP("6-0") 'Investimentos
            ElseIf locResto.Nivel = 45 Then
                locRestosPNPDicionario = dictRestosPNP("7-0") 'Inversões Financeiras
                locRestosPPDicionario = dictRestosPP("7-0") 'Inversões Financeiras
            ElseIf locResto.Nivel = 46 Then
                locRestosPNPDicionario = dictRestosPNP("8-0") 'Amortização da Dívida
                locRestosPPDicionario = dictRestosPP("8-0") 'Amortização da Dívida
            End If

            If locRestosPNPDicionario IsNot Nothing Then
                ' Only commitments from years before the report year are counted; for example,
                ' with Exercicio 2021, rows for 2019 and 2020 both add to the "previous years"
                ' fields here.
                If locResto.Ano < Exercicio Then
                    With locRestosPNPDicionario
                        .PNP_ExerciciosAnteriores += locResto.PNP_ExerciciosAnteriores
                        .PNP_Liquidados += locResto.PNP_Liquidados
                        .PNP_Pagos += locResto.PNP_Pagos
                        .PNP_Cancelados += locResto.PNP_Cancelados
                    End With
                End If

                ' The single-year column takes only the year just before the report year, so in
                ' the 2021 example a 2020 row adds here and to the block above, while a 2019 row
                ' adds only above.
                If locResto.Ano = Exercicio - 1 Then
                    With locRestosPNPDicionario
                        .PNP_ExercicioAnterior += locResto.PNP_ExercicioAnterior
                    End With
                End If
            End If

            If locRestosPPDicionario IsNot Nothing Then
                ' Same year rules applied to the processed fields; this group has no settled
                ' column.
                If locResto.Ano < Exercicio Then
                    With locRestosPPDicionario
                        .PP_ExerciciosAnteriores += locResto.PP_ExerciciosAnteriores
                        .PP_Pagos += locResto.PP_Pagos
                        .PP_Cancelados += locResto.PP_Cancelados
                    End With
                End If

                If locResto.Ano = Exercicio - 1 Then
                    With locRestosPPDicionario
                        .PP_ExercicioAnterior += locResto.PP_ExercicioAnterior
                    End With
                End If
            End If
        Next

        'Somatório dos valores, depois atribui aos totais
        For Each locResto In locRestosIntraorcamentarias

            ' Intra rows are added without any year filter and in every presentation mode; only
            ' the separate mode below puts the sums into the report.
            With valoresRestosPNPIntra
                .PNP_ExerciciosAnteriores += locResto.PNP_ExerciciosAnteriores
                .PNP_ExercicioAnterior += locResto.PNP_ExercicioAnterior
                .PNP_Liquidados += locResto.PNP_Liquidados
                .PNP_Pagos += locResto.PNP_Pagos
                .PNP_Cancelados += locResto.PNP_Cancelados
            End With

            With valoresRestosPPIntra
                .PP_ExerciciosAnteriores += locResto.PP_ExerciciosAnteriores
                .PP_ExercicioAnterior += locResto.PP_ExercicioAnterior
                .PP_Pagos += locResto.PP_Pagos
                .PP_Cancelados += locResto.PP_Cancelados
            End With

        Next

        ' Row "8-1" exists only in the separate mode, so this copy uses the same condition as the
        ' dictionary builder.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictRestosPNP("8-1").PNP_ExerciciosAnteriores = valoresRestosPNPIntra.PNP_ExerciciosAnteriores
            dictRestosPNP("8-1").PNP_ExercicioAnterior = valoresRestosPNPIntra.PNP_ExercicioAnterior
            dictRestosPNP("8-1").PNP_Liquidados = valoresRestosPNPIntra.PNP_Liquidados
            dictRestosPNP("8-1").PNP_Pagos = valoresRestosPNPIntra.PNP_Pagos
            dictRestosPNP("8-1").PNP_Cancelados = valoresRestosPNPIntra.PNP_Cancelados

            dictRestosPP("8-1").PP_ExerciciosAnteriores = valoresRestosPPIntra.PP_ExerciciosAnteriores
            dictRestosPP("8-1").PP_ExercicioAnterior = valoresRestosPPIntra.PP_ExercicioAnterior
            dictRestosPP("8-1").PP_Pagos = valoresRestosPPIntra.PP_Pagos
            dictRestosPP("8-1").PP_Cancelados = valoresRestosPPIntra.PP_Cancelados
        End If
    End Sub

    ''' <summary>
    ''' The order is fixed: currency conversion and subtotals first, then the deficit/surplus rows
    ''' (which need subtotals 24-0 and 48-0), then thousands scaling and balances on every row.
    ''' </summary>
    Private Sub CalcularTotaisQuadros()
        '#####Quadro de Receitas#####
        Me.subCalculaQuadroReceitas()

        '#####Quadro de Despesas#####
        Me.subCalculaQuadroDespesas()

        '#####Déficit/Superávit#####
        Me.subCalculaDeficitSuperavit()

        '#####Quadro de Restos a Pagar não Processados#####
        Me.subCalculaQuadroRestosPNP()

        '#####Quadro de Restos a Pagar Processados#####
        Me.subCalculaQuadroRestosPP()


        ' ToList iterates over a copy of the pairs; the DTOs are reference objects, so setting
        ' their properties updates the rows inside the dictionary.
        For Each locReceitaDicionario As KeyValuePair(Of String, RelAnexo12ReceitaDTO) In dictReceitas.ToList()

            ' Thousands scaling comes after all totals, so a total is scaled from its unrounded
            ' sum and may differ by one from the sum of its scaled children.
            If Milhares = True Then
                locReceitaDicionario.Value.PrevisaoInicial = funConverteMilhares(locReceitaDicionario.Value.PrevisaoInicial)
                locReceitaDicionario.Value.PrevisaoAtualizada = funConverteMilhares(locReceitaDicionario.Value.PrevisaoAtualizada)
                locReceitaDicionario.Value.ReceitaRealizada = funConverteMilhares(locReceitaDicionario.Value.ReceitaRealizada)
            End If

            ' The deficit row keeps a zero balance; every other row gets realised minus updated
            ' forecast, for example 950 - 1000 = -50.
            If locReceitaDicionario.Value.Linha = "25-0" Then
                locReceitaDicionario.Value.Saldo = 0
            Else
                locReceitaDicionario.Value.Saldo = locReceitaDicionario.Value.ReceitaRealizada - locReceitaDicionario.Value.PrevisaoAtualizada
            End If
        Next

        ' Same scaling pass for expense rows, covering all five amount fields.
        For Each locDespesaDicionario As KeyValuePair(Of String, RelAnexo12DespesaDTO) In dictDespesas.ToList()

            If Milhares = True Then
                locDespesaDicionario.Value.DotacaoInicial = funConverteMilhares(locDespesaDicionario.Value.DotacaoInicial)
                locDespesaDicionario.Value.DotacaoAtualizada = funConverteMilhares(locDespesaDicionario.Value.DotacaoAtualizada)
                locDespesaDicionario.Value.DespesasEmpenhadas = funConverteMilhares(locDespesaDicionario.Value.DespesasEmpenhadas)
                locDespesaDicionario.Value.DespesasLiquidadas = funConverteMilhares(locDespesaDicionario.Value.DespesasLiquidadas)
                locDespesaDicionario.Value.DespesasPagas = funConverteMilhares(locDespesaDicionario.Value.DespesasPagas)
            End If

            ' The surplus row keeps a zero balance; for other rows the balance is updated
            ' appropriation minus committed, for example 1000 - 800 = 200.
            If locDespesaDicionario.Value.Linha = "49-0" Then
                locDespesaDicionario.Value.Saldo = 0
            Else
                locDespesaDicionario.Value.Saldo = locDespesaDicionario.Value.DotacaoAtualizada - locDespesaDicionario.Value.DespesasEmpenhadas
            End If
        Next

        ' Thousands scaling of the unprocessed table, then each row's remaining balance.
        For Each locRestoDicionarioPNP As KeyValuePair(Of String, RelAnexo12RestosDTO) In dictRestosPNP.ToList()

            If Milhares = True Then
                locRestoDicionarioPNP.Value.PNP_ExerciciosAnteriores = funConverteMilhares(locRestoDicionarioPNP.Value.PNP_ExerciciosAnteriores)
                locRestoDicionarioPNP.Value.PNP_ExercicioAnterior = funConverteMilhares(locRestoDicionarioPNP.Value.PNP_ExercicioAnterior)
                locRestoDicionarioPNP.Value.PNP_Liquidados = funConverteMilhares(locRestoDicionarioPNP.Value.PNP_Liquidados)
                locRestoDicionarioPNP.Value.PNP_Pagos = funConverteMilhares(locRestoDicionarioPNP.Value.PNP_Pagos)
                locRestoDicionarioPNP.Value.PNP_Cancelados = funConverteMilhares(locRestoDicionarioPNP.Value.PNP_Cancelados)
            End If

            ' Balance is previous-years plus prior-year amounts minus paid and cancelled; for
            ' example 1000 + 200 - 300 - 50 = 850. The settled amount does not enter this formula.
            locRestoDicionarioPNP.Value.PNP_Saldo = locRestoDicionarioPNP.Value.PNP_ExerciciosAnteriores +
                locRestoDicionarioPNP.Value.PNP_ExercicioAnterior -
                locRestoDicionarioPNP.Value.PNP_Pagos -
                locRestoDicionarioPNP.Value.PNP_Cancelados
        Next

        ' Same pass for the processed table, using its own field group.
        For Each locRestoDicionarioPP As KeyValuePair(Of String, RelAnexo12RestosDTO) In dictRestosPP.ToList()

            If Milhares = True Then
                locRestoDicionarioPP.Value.PP_ExerciciosAnteriores = funConverteMilhares(locRestoDicionarioPP.Value.PP_ExerciciosAnteriores)
                locRestoDicionarioPP.Value.PP_ExercicioAnterior = funConverteMilhares(locRestoDicionarioPP.Value.PP_ExercicioAnterior)
                locRestoDicionarioPP.Value.PP_Pagos = funConverteMilhares(locRestoDicionarioPP.Value.PP_Pagos)
                locRestoDicionarioPP.Value.PP_Cancelados = funConverteMilhares(locRestoDicionarioPP.Value.PP_Cancelados)
            End If

            ' Processed balance: 500 + 100 - 250 - 20 = 330, with the same structure as the
            ' unprocessed one.
            locRestoDicionarioPP.Value.PP_Saldo = locRestoDicionarioPP.Value.PP_ExerciciosAnteriores +
                locRestoDicionarioPP.Value.PP_ExercicioAnterior -
                locRestoDicionarioPP.Value.PP_Pagos -
                locRestoDicionarioPP.Value.PP_Cancelados
        Next
    End Sub

#Region "Montar dicionarios"
    ''' <summary>
    ''' Creates every revenue row in display order, with an indentation prefix and, for header and
    ''' total rows, a Roman numeral label; the Boolean argument marks the row as a header or total
    ''' row.
    ''' </summary>
    Private Sub PopulaDicionarioReceitas()

        dictReceitas = New Dictionary(Of String, RelAnexo12ReceitaDTO)

        ' CalculaIndice advances the shared counter, so rows that call it are numbered in the
        ' order of these Add calls; inserting or reordering such rows changes every later numeral
        ' and every "= (...)" formula.
        dictReceitas.Add("01-0", New RelAnexo12ReceitaDTO("01-0", funQuebraNivel(0) & "Receitas Correntes" & CalculaIndice(False, 0), True))

        dictReceitas.Add("02-0", New RelAnexo12ReceitaDTO("02-0", funQuebraNivel(1) & "Impostos, Taxas e Contribuições de Melhoria", False))
        dictReceitas.Add("03-0", New RelAnexo12ReceitaDTO("03-0", funQuebraNivel(1) & "Receita de Contribuições", False))
        dictReceitas.Add("04-0", New RelAnexo12ReceitaDTO("04-0", funQuebraNivel(1) & "Receita Patrimonial", False))
        dictReceitas.Add("05-0", New RelAnexo12ReceitaDTO("05-0", funQuebraNivel(1) & "Receita Agropecuária", False))
        dictReceitas.Add("06-0", New RelAnexo12ReceitaDTO("06-0", funQuebraNivel(1) & "Receita Industrial", False))
        dictReceitas.Add("07-0", New RelAnexo12ReceitaDTO("07-0", funQuebraNivel(1) & "Receita de Serviços", False))
        dictReceitas.Add("08-0", New RelAnexo12ReceitaDTO("08-0", funQuebraNivel(1) & "Transferências Correntes", False))
        dictReceitas.Add("09-0", New RelAnexo12ReceitaDTO("09-0", funQuebraNivel(1) & "Outras Receitas Correntes", False))
        dictReceitas.Add("10-0", New RelAnexo12ReceitaDTO("10-0", funQuebraNivel(0) & "Receitas de Capital" & CalculaIndice(False, 0), True))

        dictReceitas.Add("11-0", New RelAnexo12ReceitaDTO("11-0", funQuebraNivel(1) & "Operações de Crédito", False))
        dictReceitas.Add("12-0", New RelAnexo12ReceitaDTO("12-0", funQuebraNivel(1) & "Alienação de Bens", False))
        dictReceitas.Add("13-0", New RelAnexo12ReceitaDTO("13-0", funQuebraNivel(1) & "Amortizações de Empréstimos", False))
        dictReceitas.Add("14-0", New RelAnexo12ReceitaDTO("14-0", funQuebraNivel(1) & "Transferências de Capital", False))
        dictReceitas.Add("15-0", New RelAnexo12ReceitaDTO("15-0", funQuebraNivel(1) & "Outras Receitas de Capital", False))

        ' In the separate intra mode an extra numbered row 15-1 is inserted, so the subtotal sums
        ' three numbered rows instead of two.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictReceitas.Add("15-1", New RelAnexo12ReceitaDTO("15-1", funQuebraNivel(0) & "Receitas (Intraorçamentárias)" & CalculaIndice(), True))
            ' With the counter at 3 after 15-1, this label reads " (IV) = (I + II + III)".
            dictReceitas.Add("16-0", New RelAnexo12ReceitaDTO("16-0", funQuebraNivel(0) & "SUBTOTAL DAS RECEITAS" & CalculaIndice(True, 3), True))
        Else
            ' Without the intra row the counter reaches 3 here, so the label reads " (III) = (I +
            ' II)".
            dictReceitas.Add("16-0", New RelAnexo12ReceitaDTO("16-0", funQuebraNivel(0) & "SUBTOTAL DAS RECEITAS" & CalculaIndice(True, 2), True))
        End If

        ' Refinancing header; its numeral is the second operand of the subtotal with refinancing
        ' below.
        dictReceitas.Add("17-0", New RelAnexo12ReceitaDTO("17-0", funQuebraNivel(0) & "Operações de Crédito / Refinanciamento" & CalculaIndice(), True))

        dictReceitas.Add("18-0", New RelAnexo12ReceitaDTO("18-0", funQuebraNivel(1) & "Operações de Crédito Internas", False))

        dictReceitas.Add("19-0", New RelAnexo12ReceitaDTO("19-0", funQuebraNivel(2) & "Mobiliária", False))

        dictReceitas.Add("20-0", New RelAnexo12ReceitaDTO("20-0", funQuebraNivel(2) & "Contratual", False))

        dictReceitas.Add("21-0", New RelAnexo12ReceitaDTO("21-0", funQuebraNivel(1) & "Operações de Crédito Externas", False))

        dictReceitas.Add("22-0", New RelAnexo12ReceitaDTO("22-0", funQuebraNivel(2) & "Mobiliária", False))

        dictReceitas.Add("23-0", New RelAnexo12ReceitaDTO("23-0", funQuebraNivel(2) & "Contratual", False))

        ' Two-term total, labelled as the sum of the two numerals just before it (the subtotal and
        ' refinancing rows).
        dictReceitas.Add("24-0", New RelAnexo12ReceitaDTO("24-0", funQuebraNivel(0) & "SUBTOTAL COM REFINANCIAMENTO" & CalculaIndice(True, 2), True))

        ' The deficit row is numbered but flagged False like a leaf; subCalculaDeficitSuperavit
        ' fills only its realised value.
        dictReceitas.Add("25-0", New RelAnexo12ReceitaDTO("25-0", funQuebraNivel(0) & "Déficit" & CalculaIndice(), False))

        ' TOTAL is labelled as the sum of the subtotal with refinancing and the deficit row.
        dictReceitas.Add("26-0", New RelAnexo12ReceitaDTO("26-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 2), True))

        ' This header takes no numeral, so it does not advance the counter.
        dictReceitas.Add("27-0", New RelAnexo12ReceitaDTO("27-0", funQuebraNivel(0) & "Saldos de Exercícios Anteriores", True))


        dictReceitas.Add("28-0", New RelAnexo12ReceitaDTO("28-0", funQuebraNivel(1) & "Recursos Arrecadados em Exercícios Anteriores", False))
        dictReceitas.Add("29-0", New RelAnexo12ReceitaDTO("29-0", funQuebraNivel(1) & "Superávit Financeiro", False))
        dictReceitas.Add("30-0", New RelAnexo12ReceitaDTO("30-0", funQuebraNivel(1) & "Reabertura de Créditos Adicionais", False))

    End Sub

    ''' <summary>
    ''' Creates the expense rows; since the counter is not reset, their numerals continue from the
    ''' last revenue numeral.
    ''' </summary>
    Private Sub PopulaDicionarioDespesas()

        dictDespesas = New Dictionary(Of String, RelAnexo12DespesaDTO)

        ' In the mode without an intra row, the revenue rows use numerals up to VII, so this row
        ' becomes (VIII).
        dictDespesas.Add("31-0", New RelAnexo12DespesaDTO("31-0", funQuebraNivel(0) & "Despesas Correntes" & CalculaIndice(False, 0), True))

        dictDespesas.Add("32-0", New RelAnexo12DespesaDTO("32-0", funQuebraNivel(1) & "Pessoal e Encargos Sociais", False))
        dictDespesas.Add("33-0", New RelAnexo12DespesaDTO("33-0", funQuebraNivel(1) & "Juros e Encargos da Dívida", False))
        dictDespesas.Add("34-0", New RelAnexo12DespesaDTO("34-0", funQuebraNivel(1) & "Outras Despesas Correntes", False))

        dictDespesas.Add("35-0", New RelAnexo12DespesaDTO("35-0", funQuebraNivel(0) & "Despesas de Capital" & CalculaIndice(False, 0), True))

        dictDespesas.Add("36-0", New RelAnexo12DespesaDTO("36-0", funQuebraNivel(1) & "Investimentos", False))
        dictDespesas.Add("37-0", New RelAnexo12DespesaDTO("37-0", funQuebraNivel(1) & "Inversões Financeiras", False))
        dictDespesas.Add("38-0", New RelAnexo12DespesaDTO("38-0", funQuebraNivel(1) & "Amortização da Dívida", False))
        dictDespesas.Add("39-0", New RelAnexo12DespesaDTO("39-0", funQuebraNivel(0) & "Reserva de Contingência" & CalculaIndice(False, 0), True))


        ' The separate intra mode adds row 39-1 and turns subtotal 40-0 into a four-term sum
        ' (current, capital, reserve, intra).
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictDespesas.Add("39-1", New RelAnexo12DespesaDTO("39-1", funQuebraNivel(0) & "Despesas (Intraorçamentárias)" & CalculaIndice(), True))
            dictDespesas.Add("40-0", New RelAnexo12DespesaDTO("40-0", funQuebraNivel(0) & "SUBTOTAL DAS DESPESAS" & CalculaIndice(True, 4), True))
        Else
            dictDespesas.Add("40-0", New RelAnexo12DespesaDTO("40-0", funQuebraNivel(0) & "SUBTOTAL DAS DESPESAS" & CalculaIndice(True, 3), True))
        End If

        dictDespesas.Add("41-0", New RelAnexo12DespesaDTO("41-0", funQuebraNivel(0) & "Amortização da Dívida / Refinanciamento" & CalculaIndice(), True))

        dictDespesas.Add("42-0", New RelAnexo12DespesaDTO("42-0", funQuebraNivel(1) & "Amortização da Dívida Interna", False))
        dictDespesas.Add("43-0", New RelAnexo12DespesaDTO("43-0", funQuebraNivel(2) & "Dívida Mobiliária", False))
        dictDespesas.Add("44-0", New RelAnexo12DespesaDTO("44-0", funQuebraNivel(2) & "Outras Dívidas", False))

        dictDespesas.Add("45-0", New RelAnexo12DespesaDTO("45-0", funQuebraNivel(1) & "Amortização da Dívida Externa", False))
        dictDespesas.Add("46-0", New RelAnexo12DespesaDTO("46-0", funQuebraNivel(2) & "Dívida Mobiliária", False))
        dictDespesas.Add("47-0", New RelAnexo12DespesaDTO("47-0", funQuebraNivel(2) & "Outras Dívidas", False))

        ' Two-term sum of subtotal 40-0 and the refinancing header 41-0, matching their addition
        ' in subCalculaQuadroDespesas.
        dictDespesas.Add("48-0", New RelAnexo12DespesaDTO("48-0", funQuebraNivel(0) & "SUBTOTAL COM REFINANCIAMENTO" & CalculaIndice(True, 2), True))

        ' Surplus row; subCalculaDeficitSuperavit fills it in the committed column.
        dictDespesas.Add("49-0", New RelAnexo12DespesaDTO("49-0", funQuebraNivel(0) & "Superávit" & CalculaIndice(), False))

        dictDespesas.Add("50-0", New RelAnexo12DespesaDTO("50-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 2), True))

        ' RPPS reserve is numbered last, after TOTAL, and is not included in any total.
        dictDespesas.Add("51-0", New RelAnexo12DespesaDTO("51-0", funQuebraNivel(0) & "Reserva do RPPS" & CalculaIndice(), True))

    End Sub

    ''' <summary>
    ''' Builds both unpaid-commitment tables with identical row layouts; each table restarts its
    ''' numerals at I.
    ''' </summary>
    Private Sub PopulaDicionarioRestos()

        dictRestosPNP = New Dictionary(Of String, RelAnexo12RestosDTO)

        ' The reset flag sets the counter back to zero first, so this row is always (I) whatever
        ' the revenue and expense rows used.
        dictRestosPNP.Add("1-0", New RelAnexo12RestosDTO("1-0", funQuebraNivel(0) & "Despesas Correntes" & CalculaIndice(, , True), True))

        dictRestosPNP.Add("2-0", New RelAnexo12RestosDTO("2-0", funQuebraNivel(1) & "Pessoal e Encargos Sociais", False))
        dictRestosPNP.Add("3-0", New RelAnexo12RestosDTO("3-0", funQuebraNivel(1) & "Juros e Encargos da Dívida", False))
        dictRestosPNP.Add("4-0", New RelAnexo12RestosDTO("4-0", funQuebraNivel(1) & "Outras Despesas Correntes", False))

        dictRestosPNP.Add("5-0", New RelAnexo12RestosDTO("5-0", funQuebraNivel(0) & "Despesas de Capital" & CalculaIndice(), True))

        dictRestosPNP.Add("6-0", New RelAnexo12RestosDTO("6-0", funQuebraNivel(1) & "Investimentos", False))
        dictRestosPNP.Add("7-0", New RelAnexo12RestosDTO("7-0", funQuebraNivel(1) & "Inversões Financeiras", False))
        dictRestosPNP.Add("8-0", New RelAnexo12RestosDTO("8-0", funQuebraNivel(1) & "Amortização da Dívida", False))

        ' The separate intra mode inserts row 8-1, so the TOTAL label sums three numbered rows
        ' instead of two.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictRestosPNP.Add("8-1", New RelAnexo12RestosDTO("8-1", funQuebraNivel(0) & "Despesas (Intraorçamentárias)" & CalculaIndice(), True))
            dictRestosPNP.Add("9-0", New RelAnexo12RestosDTO("9-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 3), True))
        Else
            dictRestosPNP.Add("9-0", New RelAnexo12RestosDTO("9-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 2), True))
        End If

        ' The processed table resets the counter again so its numerals match the unprocessed table
        ' row for row.
        dictRestosPP = New Dictionary(Of String, RelAnexo12RestosDTO)

        dictRestosPP.Add("1-0", New RelAnexo12RestosDTO("1-0", funQuebraNivel(0) & "Despesas Correntes" & CalculaIndice(, , True), True))

        dictRestosPP.Add("2-0", New RelAnexo12RestosDTO("2-0", funQuebraNivel(1) & "Pessoal e Encargos Sociais", False))
        dictRestosPP.Add("3-0", New RelAnexo12RestosDTO("3-0", funQuebraNivel(1) & "Juros e Encargos da Dívida", False))
        dictRestosPP.Add("4-0", New RelAnexo12RestosDTO("4-0", funQuebraNivel(1) & "Outras Despesas Correntes", False))

        dictRestosPP.Add("5-0", New RelAnexo12RestosDTO("5-0", funQuebraNivel(0) & "Despesas de Capital" & CalculaIndice(), True))

        dictRestosPP.Add("6-0", New RelAnexo12RestosDTO("6-0", funQuebraNivel(1) & "Investimentos", False))
        dictRestosPP.Add("7-0", New RelAnexo12RestosDTO("7-0", funQuebraNivel(1) & "Inversões Financeiras", False))
        dictRestosPP.Add("8-0", New RelAnexo12RestosDTO("8-0", funQuebraNivel(1) & "Amortização da Dívida", False))

        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictRestosPP.Add("8-1", New RelAnexo12RestosDTO("8-1", funQuebraNivel(0) & "Despesas (Intraorçamentárias)" & CalculaIndice(), True))
            dictRestosPP.Add("9-0", New RelAnexo12RestosDTO("9-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 3), True))
        Else
            dictRestosPP.Add("9-0", New RelAnexo12RestosDTO("9-0", funQuebraNivel(0) & "TOTAL" & CalculaIndice(True, 2), True))
        End If


    End Sub

#End Region


#Region "Métodos Auxiliares"

    ''' <summary>
    ''' Returns prior-year balance figures by reference; outside mock mode they come from the
    ''' Anexo01 service, and the fourth output is set to superávit plus reopened credits.
    ''' </summary>
    Private Sub subCalculaValorSuperavitReabertura(ByRef parVlSuperavitDecimal As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlTotalSuperavit As Decimal, parVlRecursosArrecRPPSInicial As Decimal, parVlRecursosArrecRPPSAtualizada As Decimal)
        ' Outputs are zeroed first so the caller never receives leftovers from its own variables;
        ' the first output is not reset here.
        parVlSuperavit = 0
        parvlReabCredAdicionalRealizado = 0
        parVlTotalSuperavit = 0

        ' Mock mode returns fixed figures and skips the service call and the final sum.
        If dataProviderMock Then
            parVlSuperavit = 827572.15D
            parvlReabCredAdicionalRealizado = 0
            parVlTotalSuperavit = 827572.15D
            parVlSuperavitDecimal = 827572.15D
            Exit Sub
        End If

        ' Month and managing unit are converted to Short; a non-numeric UnidadeGestora makes
        ' CShort throw before the service runs.
        Anexo01Servico.subCalculaSaldoExerciciosAnteriores(0, CShort(Month(DataFinal)), CShort(UnidadeGestora),
                                                           parVlSuperavitDecimal, parVlSuperavit,
                                                           parvlReabCredAdicionalRealizado,
                                                           parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada,
                                                           DataFinal)

        ' Total used as realised value of row 28-0 and passed to the DAO's CalculaSuperavit.
        parVlTotalSuperavit = parVlSuperavit + parvlReabCredAdicionalRealizado

    End Sub

    ''' <summary>
    ''' Produces a label suffix such as " (V)" by advancing the line counter, and for totals appends
    ''' the numerals of the preceding rows it sums.
    ''' </summary>
    Private Function CalculaIndice(Optional parTotal As Boolean = False, Optional parQtdTotais As Integer = 0,
                                    Optional parReset As Boolean = False) As String

        ' Reset happens before the increment, so a reset call always yields (I).
        If parReset Then
            locIndiceLinha = 0
        End If

        Dim locRetorno As String

        locIndiceLinha += 1

        ' The counter is incremented first, so the first call after a reset or on a new instance
        ' returns (I).
        locRetorno = " (" & AlgarismosRomanos(locIndiceLinha) & ")"

        If parTotal Then

            Dim locTextoTotal As String = ""
            Dim locIndiceTotal As Integer = locIndiceLinha
            ' Walks back from the current row; for example with the counter at 5 and two totals
            ' the loop builds "III", then " + IV", then "III + IV", giving " (V) = (III + IV)".
            For i As Integer = parQtdTotais To 1 Step -1
                locIndiceTotal = locIndiceTotal - 1
                locTextoTotal = AlgarismosRomanos(locIndiceTotal) & locTextoTotal
                ' The " + " separator is put before every numeral except the leftmost (i = 1) and
                ' never before a numeral at position 1.
                If i > 1 And locIndiceTotal > 1 Then
                    locTextoTotal = " + " & locTextoTotal
                End If

            Next

            locRetorno += " = (" & locTextoTotal & ")"

        End If

        Return locRetorno

    End Function

    ''' <summary>
    ''' Converts a positive integer to Roman numerals by greedy subtraction; zero or a negative
    ''' value gives an empty string.
    ''' </summary>
    Private Function AlgarismosRomanos(ByVal parDecimal As Integer) As String
        Dim res As String = ""
        Dim niveisRomanos() As Object = VB6Methods.Array6("I", "IV", "V", "IX", "X", "XL", "L", "XC", "C", "CD", "D", "CM", "M")
        Dim niveisDecimais() As Object = VB6Methods.Array6(1, 4, 5, 9, 10, 40, 50, 90, 100, 400, 500, 900, 1000)

        ' Scans the 13 value pairs from 1000 down to 1, subtracting each value as often as it
        ' fits; for example 14 takes X (10), then IV (4), giving "XIV".
        Dim index As Short = 12
        While index >= 0
            While parDecimal >= niveisDecimais(index)
                parDecimal -= niveisDecimais(index)
                res += niveisRomanos(index)
            End While

            index -= 1
        End While

        Return res
    End Function

    ''' <summary>
    ''' Returns four spaces of indentation per level from 0 to 8; any other level gives an empty
    ''' string.
    ''' </summary>
    Private Function funQuebraNivel(ByRef parNivel As Short) As String

        Dim locRetorno As String = ""

        Select Case parNivel
            Case 0 : locRetorno = ""
            Case 1 : locRetorno = "    "
            Case 2 : locRetorno = "        "
            Case 3 : locRetorno = "            "
            Case 4 : locRetorno = "                "
            Case 5 : locRetorno = "                    "
            Case 6 : locRetorno = "                        "
            Case 7 : locRetorno = "                            "
            Case 8 : locRetorno = "                                "
        End Select

        ' Resets the caller's variable because the parameter is ByRef; every call here passes a
        ' literal, which VB passes as a temporary copy, so this has no visible effect.
        parNivel = 0

        Return locRetorno

    End Function

#End Region

    ''' <summary>
    ''' Divides by the average rate and rounds to two decimals; for example 1000 at a rate of 5.25
    ''' gives 190.48. Callers check for a zero rate before calling.
    ''' </summary>
    Private Function funConverteCotacaoMoedaMedia(ByVal parValor As Double) As Double
        Return Math.Round(parValor / Me.CotacaoMoedaMedia, 2)
    End Function

    ''' <summary>
    ''' Math.Round without a mode rounds halves to the even neighbour, so 2500 becomes 2 and 3500
    ''' becomes 4, while 1234567.89 becomes 1235.
    ''' </summary>
    Private Function funConverteMilhares(ByVal parValor As Double) As Double
        Return Math.Round(parValor / 1000)
    End Function

#Region "Cálculos"
    ''' <summary>
    ''' Converts the revenue leaf rows by the currency rate, then recomputes every revenue subtotal
    ''' from the leaves in dependency order.
    ''' </summary>
    Private Sub subCalculaQuadroReceitas()
        ' A rate of zero skips conversion entirely, avoiding a division by zero and leaving
        ' amounts in the original currency.
        If Me.CotacaoMoedaMedia <> 0 Then
            For i As Integer = 2 To 9
                subConverteCotacaoMoedaMediaReceitas(i)
            Next

            For i As Integer = 11 To 15
                subConverteCotacaoMoedaMediaReceitas(i)
            Next

            ' Only the four refinancing leaves are converted; their parents 18-0, 21-0 and 17-0
            ' are rebuilt from them below.
            For i As Integer = 19 To 20
                subConverteCotacaoMoedaMediaReceitas(i)
            Next

            For i As Integer = 22 To 23
                subConverteCotacaoMoedaMediaReceitas(i)
            Next

            ' Prior-year rows 28-0 to 30-0 are leaves of header 27-0, so they are converted as
            ' well.
            For i As Integer = 28 To 30
                subConverteCotacaoMoedaMediaReceitas(i)
            Next

            ' The intra accumulator is converted here because it is added into 16-0 below; row
            ' 15-1 itself received its copy earlier and is not touched by this block.
            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                Me.valoresReceitaIntra.PrevisaoInicial = funConverteCotacaoMoedaMedia(Me.valoresReceitaIntra.PrevisaoInicial)
                Me.valoresReceitaIntra.PrevisaoAtualizada = funConverteCotacaoMoedaMedia(Me.valoresReceitaIntra.PrevisaoAtualizada)
                Me.valoresReceitaIntra.ArrecadadoBim = funConverteCotacaoMoedaMedia(Me.valoresReceitaIntra.ArrecadadoBim)
                Me.valoresReceitaIntra.ReceitaRealizada = funConverteCotacaoMoedaMedia(Me.valoresReceitaIntra.ReceitaRealizada)
            End If
        End If

        ' Header values are zeroed before summing so the rebuilt total reflects only its children,
        ' even on a second run.
        dictReceitas("01-0").PrevisaoInicial = 0
        dictReceitas("01-0").PrevisaoAtualizada = 0
        dictReceitas("01-0").ArrecadadoBim = 0
        dictReceitas("01-0").ReceitaRealizada = 0
        For i As Integer = 2 To 9
            ' For i from 2 to 9 the key is built with a leading zero, for example "0" & 3 & "-0" =
            ' "03-0"; keys 10 and above need no padding.
            dictReceitas("01-0").PrevisaoInicial += dictReceitas("0" & i & "-0").PrevisaoInicial
            dictReceitas("01-0").PrevisaoAtualizada += dictReceitas("0" & i & "-0").PrevisaoAtualizada
            dictReceitas("01-0").ArrecadadoBim += dictReceitas("0" & i & "-0").ArrecadadoBim
            dictReceitas("01-0").ReceitaRealizada += dictReceitas("0" & i & "-0").ReceitaRealizada
        Next

        dictReceitas("10-0").PrevisaoInicial = 0
        dictReceitas("10-0").PrevisaoAtualizada = 0
        dictReceitas("10-0").ArrecadadoBim = 0
        dictReceitas("10-0").ReceitaRealizada = 0
        For i As Integer = 11 To 15
            dictReceitas("10-0").PrevisaoInicial += dictReceitas(i & "-0").PrevisaoInicial
            dictReceitas("10-0").PrevisaoAtualizada += dictReceitas(i & "-0").PrevisaoAtualizada
            dictReceitas("10-0").ArrecadadoBim += dictReceitas(i & "-0").ArrecadadoBim
            dictReceitas("10-0").ReceitaRealizada += dictReceitas(i & "-0").ReceitaRealizada
        Next

        ' Subtotal equals current plus capital, for example 700 + 300 = 1000, before any intra
        ' amount.
        dictReceitas("16-0").PrevisaoInicial = dictReceitas("01-0").PrevisaoInicial + dictReceitas("10-0").PrevisaoInicial
        dictReceitas("16-0").PrevisaoAtualizada = dictReceitas("01-0").PrevisaoAtualizada + dictReceitas("10-0").PrevisaoAtualizada
        dictReceitas("16-0").ArrecadadoBim = dictReceitas("01-0").ArrecadadoBim + dictReceitas("10-0").ArrecadadoBim
        dictReceitas("16-0").ReceitaRealizada = dictReceitas("01-0").ReceitaRealizada + dictReceitas("10-0").ReceitaRealizada

        ' In the separate mode the intra revenues join the subtotal here; in the composing mode
        ' they are already inside the leaf lines and adding them again would count them twice.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictReceitas("16-0").PrevisaoInicial += valoresReceitaIntra.PrevisaoInicial
            dictReceitas("16-0").PrevisaoAtualizada += valoresReceitaIntra.PrevisaoAtualizada
            dictReceitas("16-0").ArrecadadoBim += valoresReceitaIntra.ArrecadadoBim
            dictReceitas("16-0").ReceitaRealizada += valoresReceitaIntra.ReceitaRealizada
        End If

        ' The internal and external refinancing subtotals must be rebuilt before 17-0 below, which
        ' adds them together.
        dictReceitas("18-0").PrevisaoInicial = dictReceitas("19-0").PrevisaoInicial + dictReceitas("20-0").PrevisaoInicial
        dictReceitas("18-0").PrevisaoAtualizada = dictReceitas("19-0").PrevisaoAtualizada + dictReceitas("20-0").PrevisaoAtualizada
        dictReceitas("18-0").ArrecadadoBim = dictReceitas("19-0").ArrecadadoBim + dictReceitas("20-0").ArrecadadoBim
        dictReceitas("18-0").ReceitaRealizada = dictReceitas("19-0").ReceitaRealizada + dictReceitas("20-0").ReceitaRealizada

        dictReceitas("21-0").PrevisaoInicial = dictReceitas("22-0").PrevisaoInicial + dictReceitas("23-0").PrevisaoInicial
        dictReceitas("21-0").PrevisaoAtualizada = dictReceitas("22-0").PrevisaoAtualizada + dictReceitas("23-0").PrevisaoAtualizada
        dictReceitas("21-0").ArrecadadoBim = dictReceitas("22-0").ArrecadadoBim + dictReceitas("23-0").ArrecadadoBim
        dictReceitas("21-0").ReceitaRealizada = dictReceitas("22-0").ReceitaRealizada + dictReceitas("23-0").ReceitaRealizada

        ' Refinancing header, the sum of the internal and external subtotals just computed.
        dictReceitas("17-0").PrevisaoInicial = dictReceitas("18-0").PrevisaoInicial + dictReceitas("21-0").PrevisaoInicial
        dictReceitas("17-0").PrevisaoAtualizada = dictReceitas("18-0").PrevisaoAtualizada + dictReceitas("21-0").PrevisaoAtualizada
        dictReceitas("17-0").ArrecadadoBim = dictReceitas("18-0").ArrecadadoBim + dictReceitas("21-0").ArrecadadoBim
        dictReceitas("17-0").ReceitaRealizada = dictReceitas("18-0").ReceitaRealizada + dictReceitas("21-0").ReceitaRealizada

        ' Subtotal with refinancing, for example 1000 + 150 = 1150; subCalculaDeficitSuperavit
        ' reads this row.
        dictReceitas("24-0").PrevisaoInicial = dictReceitas("16-0").PrevisaoInicial + dictReceitas("17-0").PrevisaoInicial
        dictReceitas("24-0").PrevisaoAtualizada = dictReceitas("16-0").PrevisaoAtualizada + dictReceitas("17-0").PrevisaoAtualizada
        dictReceitas("24-0").ArrecadadoBim = dictReceitas("16-0").ArrecadadoBim + dictReceitas("17-0").ArrecadadoBim
        dictReceitas("24-0").ReceitaRealizada = dictReceitas("16-0").ReceitaRealizada + dictReceitas("17-0").ReceitaRealizada

        ' The prior-year balance header sums its three child rows; it is not part of TOTAL.
        dictReceitas("27-0").PrevisaoInicial = dictReceitas("28-0").PrevisaoInicial + dictReceitas("29-0").PrevisaoInicial + dictReceitas("30-0").PrevisaoInicial
        dictReceitas("27-0").PrevisaoAtualizada = dictReceitas("28-0").PrevisaoAtualizada + dictReceitas("29-0").PrevisaoAtualizada + dictReceitas("30-0").PrevisaoAtualizada
        dictReceitas("27-0").ArrecadadoBim = dictReceitas("28-0").ArrecadadoBim + dictReceitas("29-0").ArrecadadoBim + dictReceitas("30-0").ArrecadadoBim
        dictReceitas("27-0").ReceitaRealizada = dictReceitas("28-0").ReceitaRealizada + dictReceitas("29-0").ReceitaRealizada + dictReceitas("30-0").ReceitaRealizada

    End Sub

    ''' <summary>
    ''' Converts the expense leaf rows, then rebuilds every expense subtotal; as with revenues,
    ''' children are always computed before their parents.
    ''' </summary>
    Private Sub subCalculaQuadroDespesas()

        If Me.CotacaoMoedaMedia <> 0 Then
            For i As Integer = 32 To 34
                subConverteCotacaoMoedaMediaDespesas(i)
            Next

            ' The range 36 to 39 includes the contingency reserve, which is itself a leaf of
            ' subtotal 40-0.
            For i As Integer = 36 To 39
                subConverteCotacaoMoedaMediaDespesas(i)
            Next

            For i As Integer = 43 To 44
                subConverteCotacaoMoedaMediaDespesas(i)
            Next

            For i As Integer = 46 To 47
                subConverteCotacaoMoedaMediaDespesas(i)
            Next

            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                Me.valoresDespesaIntra.DotacaoInicial = funConverteCotacaoMoedaMedia(Me.valoresDespesaIntra.DotacaoInicial)
                Me.valoresDespesaIntra.DotacaoAtualizada = funConverteCotacaoMoedaMedia(Me.valoresDespesaIntra.DotacaoAtualizada)
                Me.valoresDespesaIntra.DespesasEmpenhadas = funConverteCotacaoMoedaMedia(Me.valoresDespesaIntra.DespesasEmpenhadas)
                Me.valoresDespesaIntra.DespesasLiquidadas = funConverteCotacaoMoedaMedia(Me.valoresDespesaIntra.DespesasLiquidadas)
                Me.valoresDespesaIntra.DespesasPagas = funConverteCotacaoMoedaMedia(Me.valoresDespesaIntra.DespesasPagas)
            End If


        End If

        dictDespesas("31-0").DotacaoInicial = dictDespesas("32-0").DotacaoInicial + dictDespesas("33-0").DotacaoInicial + dictDespesas("34-0").DotacaoInicial
        dictDespesas("31-0").DotacaoAtualizada = dictDespesas("32-0").DotacaoAtualizada + dictDespesas("33-0").DotacaoAtualizada + dictDespesas("34-0").DotacaoAtualizada
        dictDespesas("31-0").DespesasEmpenhadas = dictDespesas("32-0").DespesasEmpenhadas + dictDespesas("33-0").DespesasEmpenhadas + dictDespesas("34-0").DespesasEmpenhadas
        dictDespesas("31-0").DespesasLiquidadas = dictDespesas("32-0").DespesasLiquidadas + dictDespesas("33-0").DespesasLiquidadas + dictDespesas("34-0").DespesasLiquidadas
        dictDespesas("31-0").DespesasPagas = dictDespesas("32-0").DespesasPagas + dictDespesas("33-0").DespesasPagas + dictDespesas("34-0").DespesasPagas

        dictDespesas("35-0").DotacaoInicial = dictDespesas("36-0").DotacaoInicial + dictDespesas("37-0").DotacaoInicial + dictDespesas("38-0").DotacaoInicial
        dictDespesas("35-0").DotacaoAtualizada = dictDespesas("36-0").DotacaoAtualizada + dictDespesas("37-0").DotacaoAtualizada + dictDespesas("38-0").DotacaoAtualizada
        dictDespesas("35-0").DespesasEmpenhadas = dictDespesas("36-0").DespesasEmpenhadas + dictDespesas("37-0").DespesasEmpenhadas + dictDespesas("38-0").DespesasEmpenhadas
        dictDespesas("35-0").DespesasLiquidadas = dictDespesas("36-0").DespesasLiquidadas + dictDespesas("37-0").DespesasLiquidadas + dictDespesas("38-0").DespesasLiquidadas
        dictDespesas("35-0").DespesasPagas = dictDespesas("36-0").DespesasPagas + dictDespesas("37-0").DespesasPagas + dictDespesas("38-0").DespesasPagas

        ' Subtotal 40-0 adds current, capital and contingency reserve; for example 600 + 300 + 50
        ' = 950.
        dictDespesas("40-0").DotacaoInicial = dictDespesas("31-0").DotacaoInicial + dictDespesas("35-0").DotacaoInicial + dictDespesas("39-0").DotacaoInicial
        dictDespesas("40-0").DotacaoAtualizada = dictDespesas("31-0").DotacaoAtualizada + dictDespesas("35-0").DotacaoAtualizada + dictDespesas("39-0").DotacaoAtualizada
        dictDespesas("40-0").DespesasEmpenhadas = dictDespesas("31-0").DespesasEmpenhadas + dictDespesas("35-0").DespesasEmpenhadas + dictDespesas("39-0").DespesasEmpenhadas
        dictDespesas("40-0").DespesasLiquidadas = dictDespesas("31-0").DespesasLiquidadas + dictDespesas("35-0").DespesasLiquidadas + dictDespesas("39-0").DespesasLiquidadas
        dictDespesas("40-0").DespesasPagas = dictDespesas("31-0").DespesasPagas + dictDespesas("35-0").DespesasPagas + dictDespesas("39-0").DespesasPagas

        ' Intra expenses join 40-0 only in the separate mode, under the same condition that
        ' created row 39-1.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictDespesas("40-0").DotacaoInicial += valoresDespesaIntra.DotacaoInicial
            dictDespesas("40-0").DotacaoAtualizada += valoresDespesaIntra.DotacaoAtualizada
            dictDespesas("40-0").DespesasEmpenhadas += valoresDespesaIntra.DespesasEmpenhadas
            dictDespesas("40-0").DespesasLiquidadas += valoresDespesaIntra.DespesasLiquidadas
            dictDespesas("40-0").DespesasPagas += valoresDespesaIntra.DespesasPagas
        End If

        dictDespesas("42-0").DotacaoInicial = dictDespesas("43-0").DotacaoInicial + dictDespesas("44-0").DotacaoInicial
        dictDespesas("42-0").DotacaoAtualizada = dictDespesas("43-0").DotacaoAtualizada + dictDespesas("44-0").DotacaoAtualizada
        dictDespesas("42-0").DespesasEmpenhadas = dictDespesas("43-0").DespesasEmpenhadas + dictDespesas("44-0").DespesasEmpenhadas
        dictDespesas("42-0").DespesasLiquidadas = dictDespesas("43-0").DespesasLiquidadas + dictDespesas("44-0").DespesasLiquidadas
        dictDespesas("42-0").DespesasPagas = dictDespesas("43-0").DespesasPagas + dictDespesas("44-0").DespesasPagas

        dictDespesas("45-0").DotacaoInicial = dictDespesas("46-0").DotacaoInicial + dictDespesas("47-0").DotacaoInicial
        dictDespesas("45-0").DotacaoAtualizada = dictDespesas("46-0").DotacaoAtualizada + dictDespesas("47-0").DotacaoAtualizada
        dictDespesas("45-0").DespesasEmpenhadas = dictDespesas("46-0").DespesasEmpenhadas + dictDespesas("47-0").DespesasEmpenhadas
        dictDespesas("45-0").DespesasLiquidadas = dictDespesas("46-0").DespesasLiquidadas + dictDespesas("47-0").DespesasLiquidadas
        dictDespesas("45-0").DespesasPagas = dictDespesas("46-0").DespesasPagas + dictDespesas("47-0").DespesasPagas

        ' The refinancing header 41-0 needs 42-0 and 45-0, which are both computed just above.
        dictDespesas("41-0").DotacaoInicial = dictDespesas("42-0").DotacaoInicial + dictDespesas("45-0").DotacaoInicial
        dictDespesas("41-0").DotacaoAtualizada = dictDespesas("42-0").DotacaoAtualizada + dictDespesas("45-0").DotacaoAtualizada
        dictDespesas("41-0").DespesasEmpenhadas = dictDespesas("42-0").DespesasEmpenhadas + dictDespesas("45-0").DespesasEmpenhadas
        dictDespesas("41-0").DespesasLiquidadas = dictDespesas("42-0").DespesasLiquidadas + dictDespesas("45-0").DespesasLiquidadas
        dictDespesas("41-0").DespesasPagas = dictDespesas("42-0").DespesasPagas + dictDespesas("45-0").DespesasPagas

        ' Subtotal with refinancing; subCalculaDeficitSuperavit compares it with revenue subtotal
        ' 24-0.
        dictDespesas("48-0").DotacaoInicial = dictDespesas("40-0").DotacaoInicial + dictDespesas("41-0").DotacaoInicial
        dictDespesas("48-0").DotacaoAtualizada = dictDespesas("40-0").DotacaoAtualizada + dictDespesas("41-0").DotacaoAtualizada
        dictDespesas("48-0").DespesasEmpenhadas = dictDespesas("40-0").DespesasEmpenhadas + dictDespesas("41-0").DespesasEmpenhadas
        dictDespesas("48-0").DespesasLiquidadas = dictDespesas("40-0").DespesasLiquidadas + dictDespesas("41-0").DespesasLiquidadas
        dictDespesas("48-0").DespesasPagas = dictDespesas("40-0").DespesasPagas + dictDespesas("41-0").DespesasPagas
    End Sub

    ''' <summary>
    ''' Converts the unprocessed leaves, then rebuilds the current, capital and grand totals.
    ''' </summary>
    Private Sub subCalculaQuadroRestosPNP()
        If Me.CotacaoMoedaMedia <> 0 Then
            For i As Integer = 2 To 4
                subConverteCotacaoMoedaMediaRestosPNP(i)
            Next

            For i As Integer = 6 To 8
                subConverteCotacaoMoedaMediaRestosPNP(i)
            Next

            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                Me.valoresRestosPNPIntra.PNP_ExerciciosAnteriores = funConverteCotacaoMoedaMedia(Me.valoresRestosPNPIntra.PNP_ExerciciosAnteriores)
                Me.valoresRestosPNPIntra.PNP_ExercicioAnterior = funConverteCotacaoMoedaMedia(Me.valoresRestosPNPIntra.PNP_ExercicioAnterior)
                Me.valoresRestosPNPIntra.PNP_Pagos = funConverteCotacaoMoedaMedia(Me.valoresRestosPNPIntra.PNP_Pagos)
                Me.valoresRestosPNPIntra.PNP_Cancelados = funConverteCotacaoMoedaMedia(Me.valoresRestosPNPIntra.PNP_Cancelados)
            End If
        End If

        dictRestosPNP("1-0").PNP_ExerciciosAnteriores = dictRestosPNP("2-0").PNP_ExerciciosAnteriores + dictRestosPNP("3-0").PNP_ExerciciosAnteriores + dictRestosPNP("4-0").PNP_ExerciciosAnteriores
        dictRestosPNP("1-0").PNP_ExercicioAnterior = dictRestosPNP("2-0").PNP_ExercicioAnterior + dictRestosPNP("3-0").PNP_ExercicioAnterior + dictRestosPNP("4-0").PNP_ExercicioAnterior
        dictRestosPNP("1-0").PNP_Liquidados = dictRestosPNP("2-0").PNP_Liquidados + dictRestosPNP("3-0").PNP_Liquidados + dictRestosPNP("4-0").PNP_Liquidados
        dictRestosPNP("1-0").PNP_Pagos = dictRestosPNP("2-0").PNP_Pagos + dictRestosPNP("3-0").PNP_Pagos + dictRestosPNP("4-0").PNP_Pagos
        dictRestosPNP("1-0").PNP_Cancelados = dictRestosPNP("2-0").PNP_Cancelados + dictRestosPNP("3-0").PNP_Cancelados + dictRestosPNP("4-0").PNP_Cancelados

        dictRestosPNP("5-0").PNP_ExerciciosAnteriores = dictRestosPNP("6-0").PNP_ExerciciosAnteriores + dictRestosPNP("7-0").PNP_ExerciciosAnteriores + dictRestosPNP("8-0").PNP_ExerciciosAnteriores
        dictRestosPNP("5-0").PNP_ExercicioAnterior = dictRestosPNP("6-0").PNP_ExercicioAnterior + dictRestosPNP("7-0").PNP_ExercicioAnterior + dictRestosPNP("8-0").PNP_ExercicioAnterior
        dictRestosPNP("5-0").PNP_Liquidados = dictRestosPNP("6-0").PNP_Liquidados + dictRestosPNP("7-0").PNP_Liquidados + dictRestosPNP("8-0").PNP_Liquidados
        dictRestosPNP("5-0").PNP_Pagos = dictRestosPNP("6-0").PNP_Pagos + dictRestosPNP("7-0").PNP_Pagos + dictRestosPNP("8-0").PNP_Pagos
        dictRestosPNP("5-0").PNP_Cancelados = dictRestosPNP("6-0").PNP_Cancelados + dictRestosPNP("7-0").PNP_Cancelados + dictRestosPNP("8-0").PNP_Cancelados

        ' Grand total is current plus capital; the intra sums are added only in the separate mode
        ' below.
        dictRestosPNP("9-0").PNP_ExerciciosAnteriores = dictRestosPNP("1-0").PNP_ExerciciosAnteriores + dictRestosPNP("5-0").PNP_ExerciciosAnteriores
        dictRestosPNP("9-0").PNP_ExercicioAnterior = dictRestosPNP("1-0").PNP_ExercicioAnterior + dictRestosPNP("5-0").PNP_ExercicioAnterior
        dictRestosPNP("9-0").PNP_Liquidados = dictRestosPNP("1-0").PNP_Liquidados + dictRestosPNP("5-0").PNP_Liquidados
        dictRestosPNP("9-0").PNP_Pagos = dictRestosPNP("1-0").PNP_Pagos + dictRestosPNP("5-0").PNP_Pagos
        dictRestosPNP("9-0").PNP_Cancelados = dictRestosPNP("1-0").PNP_Cancelados + dictRestosPNP("5-0").PNP_Cancelados

        ' Row 8-1 received its intra copy before this conversion, so it keeps the
        ' original-currency amounts while 9-0 receives the converted ones.
        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictRestosPNP("9-0").PNP_ExerciciosAnteriores += valoresRestosPNPIntra.PNP_ExerciciosAnteriores
            dictRestosPNP("9-0").PNP_ExercicioAnterior += valoresRestosPNPIntra.PNP_ExercicioAnterior
            dictRestosPNP("9-0").PNP_Liquidados += valoresRestosPNPIntra.PNP_Liquidados
            dictRestosPNP("9-0").PNP_Pagos += valoresRestosPNPIntra.PNP_Pagos
            dictRestosPNP("9-0").PNP_Cancelados += valoresRestosPNPIntra.PNP_Cancelados
        End If

    End Sub

    ''' <summary>
    ''' Same structure as the unprocessed table, applied to the processed field group.
    ''' </summary>
    Private Sub subCalculaQuadroRestosPP()
        If Me.CotacaoMoedaMedia <> 0 Then
            For i As Integer = 2 To 4
                subConverteCotacaoMoedaMediaRestosPP(i)
            Next

            For i As Integer = 6 To 8
                subConverteCotacaoMoedaMediaRestosPP(i)
            Next

            If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
                Me.valoresRestosPPIntra.PP_ExerciciosAnteriores = funConverteCotacaoMoedaMedia(Me.valoresRestosPPIntra.PP_ExerciciosAnteriores)
                Me.valoresRestosPPIntra.PP_ExercicioAnterior = funConverteCotacaoMoedaMedia(Me.valoresRestosPPIntra.PP_ExercicioAnterior)
                Me.valoresRestosPPIntra.PP_Pagos = funConverteCotacaoMoedaMedia(Me.valoresRestosPPIntra.PP_Pagos)
                Me.valoresRestosPPIntra.PP_Cancelados = funConverteCotacaoMoedaMedia(Me.valoresRestosPPIntra.PP_Cancelados)
            End If
        End If

        dictRestosPP("1-0").PP_ExerciciosAnteriores = dictRestosPP("2-0").PP_ExerciciosAnteriores + dictRestosPP("3-0").PP_ExerciciosAnteriores + dictRestosPP("4-0").PP_ExerciciosAnteriores
        dictRestosPP("1-0").PP_ExercicioAnterior = dictRestosPP("2-0").PP_ExercicioAnterior + dictRestosPP("3-0").PP_ExercicioAnterior + dictRestosPP("4-0").PP_ExercicioAnterior
        dictRestosPP("1-0").PP_Pagos = dictRestosPP("2-0").PP_Pagos + dictRestosPP("3-0").PP_Pagos + dictRestosPP("4-0").PP_Pagos
        dictRestosPP("1-0").PP_Cancelados = dictRestosPP("2-0").PP_Cancelados + dictRestosPP("3-0").PP_Cancelados + dictRestosPP("4-0").PP_Cancelados

        dictRestosPP("5-0").PP_ExerciciosAnteriores = dictRestosPP("6-0").PP_ExerciciosAnteriores + dictRestosPP("7-0").PP_ExerciciosAnteriores + dictRestosPP("8-0").PP_ExerciciosAnteriores
        dictRestosPP("5-0").PP_ExercicioAnterior = dictRestosPP("6-0").PP_ExercicioAnterior + dictRestosPP("7-0").PP_ExercicioAnterior + dictRestosPP("8-0").PP_ExercicioAnterior
        dictRestosPP("5-0").PP_Pagos = dictRestosPP("6-0").PP_Pagos + dictRestosPP("7-0").PP_Pagos + dictRestosPP("8-0").PP_Pagos
        dictRestosPP("5-0").PP_Cancelados = dictRestosPP("6-0").PP_Cancelados + dictRestosPP("7-0").PP_Cancelados + dictRestosPP("8-0").PP_Cancelados

        ' Grand total of the processed table; in the separate mode the intra sums are added below.
        dictRestosPP("9-0").PP_ExerciciosAnteriores = dictRestosPP("1-0").PP_ExerciciosAnteriores + dictRestosPP("5-0").PP_ExerciciosAnteriores
        dictRestosPP("9-0").PP_ExercicioAnterior = dictRestosPP("1-0").PP_ExercicioAnterior + dictRestosPP("5-0").PP_ExercicioAnterior
        dictRestosPP("9-0").PP_Pagos = dictRestosPP("1-0").PP_Pagos + dictRestosPP("5-0").PP_Pagos
        dictRestosPP("9-0").PP_Cancelados = dictRestosPP("1-0").PP_Cancelados + dictRestosPP("5-0").PP_Cancelados

        If Me.FormaApresentarIntra = enumAnexo12Intraorcamentarias.Intra_Apresentacao_Diferente_SubTotal_Receita_Despesa_Nivel4 Then
            dictRestosPP("9-0").PP_ExerciciosAnteriores += valoresRestosPPIntra.PP_ExerciciosAnteriores
            dictRestosPP("9-0").PP_ExercicioAnterior += valoresRestosPPIntra.PP_ExercicioAnterior
            dictRestosPP("9-0").PP_Pagos += valoresRestosPPIntra.PP_Pagos
            dictRestosPP("9-0").PP_Cancelados += valoresRestosPPIntra.PP_Cancelados
        End If
    End Sub

    ''' <summary>
    ''' Compares total expenses with total revenues including refinancing and writes only the
    ''' positive difference into either the deficit or the surplus row.
    ''' </summary>
    Private Sub subCalculaDeficitSuperavit()
        '#####Déficit/Superávit#####

        If Month(DataFinal) = 12 Then
            ' December reports use committed expenses and other months use settled ones; for
            ' example 1200 committed against 1000 realised gives a deficit of 200.
            dictReceitas("25-0").ReceitaRealizada = dictDespesas("48-0").DespesasEmpenhadas - dictReceitas("24-0").ReceitaRealizada
        Else
            dictReceitas("25-0").ReceitaRealizada = dictDespesas("48-0").DespesasLiquidadas - dictReceitas("24-0").ReceitaRealizada
        End If

        ' A negative or zero difference means no deficit, so the row is floored at zero.
        If dictReceitas("25-0").ReceitaRealizada <= 0 Then
            dictReceitas("25-0").ReceitaRealizada = 0
        End If

        ' TOTAL revenues add the deficit row; only the realised column of 25-0 is filled, so the
        ' other columns carry 24-0 unchanged.
        dictReceitas("26-0").PrevisaoInicial = dictReceitas("24-0").PrevisaoInicial + dictReceitas("25-0").PrevisaoInicial
        dictReceitas("26-0").PrevisaoAtualizada = dictReceitas("24-0").PrevisaoAtualizada + dictReceitas("25-0").PrevisaoAtualizada
        dictReceitas("26-0").ArrecadadoBim = dictReceitas("24-0").ArrecadadoBim + dictReceitas("25-0").ArrecadadoBim
        dictReceitas("26-0").ReceitaRealizada = dictReceitas("24-0").ReceitaRealizada + dictReceitas("25-0").ReceitaRealizada

        If Month(DataFinal) = 12 Then
            ' The mirror comparison: in the same example 1000 - 1200 = -200, which the next check
            ' floors to zero, so at most one of the deficit and surplus rows is non-zero.
            dictDespesas("49-0").DespesasEmpenhadas = dictReceitas("24-0").ReceitaRealizada - dictDespesas("48-0").DespesasEmpenhadas
        Else
            dictDespesas("49-0").DespesasEmpenhadas = dictReceitas("24-0").ReceitaRealizada - dictDespesas("48-0").DespesasLiquidadas
        End If

        ' Same floor at zero as for the deficit row.
        If dictDespesas("49-0").DespesasEmpenhadas <= 0 Then
            dictDespesas("49-0").DespesasEmpenhadas = 0
        End If

        ' TOTAL expenses add the surplus, which only affects the committed column because that is
        ' the only field 49-0 holds.
        dictDespesas("50-0").DotacaoInicial = dictDespesas("48-0").DotacaoInicial + dictDespesas("49-0").DotacaoInicial
        dictDespesas("50-0").DotacaoAtualizada = dictDespesas("48-0").DotacaoAtualizada + dictDespesas("49-0").DotacaoAtualizada
        dictDespesas("50-0").DespesasEmpenhadas = dictDespesas("48-0").DespesasEmpenhadas + dictDespesas("49-0").DespesasEmpenhadas
        dictDespesas("50-0").DespesasLiquidadas = dictDespesas("48-0").DespesasLiquidadas + dictDespesas("49-0").DespesasLiquidadas
        dictDespesas("50-0").DespesasPagas = dictDespesas("48-0").DespesasPagas + dictDespesas("49-0").DespesasPagas

    End Sub
#End Region

#Region "Conversores Valor Cotação e Milhares"

    ''' <summary>
    ''' Converts the five amount fields of one expense leaf row; the index is the number before
    ''' "-0", for example 36 gives "36-0".
    ''' </summary>
    Private Sub subConverteCotacaoMoedaMediaDespesas(ByVal parIndice As Integer)
        dictDespesas(parIndice & "-0").DotacaoInicial = funConverteCotacaoMoedaMedia(dictDespesas(parIndice & "-0").DotacaoInicial)
        dictDespesas(parIndice & "-0").DotacaoAtualizada = funConverteCotacaoMoedaMedia(dictDespesas(parIndice & "-0").DotacaoAtualizada)
        dictDespesas(parIndice & "-0").DespesasEmpenhadas = funConverteCotacaoMoedaMedia(dictDespesas(parIndice & "-0").DespesasEmpenhadas)
        dictDespesas(parIndice & "-0").DespesasLiquidadas = funConverteCotacaoMoedaMedia(dictDespesas(parIndice & "-0").DespesasLiquidadas)
        dictDespesas(parIndice & "-0").DespesasPagas = funConverteCotacaoMoedaMedia(dictDespesas(parIndice & "-0").DespesasPagas)
    End Sub

    ''' <summary>
    ''' Converts the five unprocessed fields of one row; the indices used (2 to 4, 6 to 8) are
    ''' single digits with no padding, matching keys like "2-0".
    ''' </summary>
    Private Sub subConverteCotacaoMoedaMediaRestosPNP(ByVal parIndice As Integer)
        dictRestosPNP(parIndice & "-0").PNP_ExerciciosAnteriores = funConverteCotacaoMoedaMedia(dictRestosPNP(parIndice & "-0").PNP_ExerciciosAnteriores)
        dictRestosPNP(parIndice & "-0").PNP_ExercicioAnterior = funConverteCotacaoMoedaMedia(dictRestosPNP(parIndice & "-0").PNP_ExercicioAnterior)
        dictRestosPNP(parIndice & "-0").PNP_Liquidados = funConverteCotacaoMoedaMedia(dictRestosPNP(parIndice & "-0").PNP_Liquidados)
        dictRestosPNP(parIndice & "-0").PNP_Pagos = funConverteCotacaoMoedaMedia(dictRestosPNP(parIndice & "-0").PNP_Pagos)
        dictRestosPNP(parIndice & "-0").PNP_Cancelados = funConverteCotacaoMoedaMedia(dictRestosPNP(parIndice & "-0").PNP_Cancelados)
    End Sub

    ''' <summary>
    ''' Converts the four processed fields of one row, with the same single-digit key format as the
    ''' unprocessed table.
    ''' </summary>
    Private Sub subConverteCotacaoMoedaMediaRestosPP(ByVal parIndice As Integer)
        dictRestosPP(parIndice & "-0").PP_ExerciciosAnteriores = funConverteCotacaoMoedaMedia(dictRestosPP(parIndice & "-0").PP_ExerciciosAnteriores)
        dictRestosPP(parIndice & "-0").PP_ExercicioAnterior = funConverteCotacaoMoedaMedia(dictRestosPP(parIndice & "-0").PP_ExercicioAnterior)
        dictRestosPP(parIndice & "-0").PP_Pagos = funConverteCotacaoMoedaMedia(dictRestosPP(parIndice & "-0").PP_Pagos)
        dictRestosPP(parIndice & "-0").PP_Cancelados = funConverteCotacaoMoedaMedia(dictRestosPP(parIndice & "-0").PP_Cancelados)
    End Sub

    ''' <summary>
    ''' Revenue keys below 10 are zero-padded, so the key is built in two ways depending on the
    ''' index.
    ''' </summary>
    Private Sub subConverteCotacaoMoedaMediaReceitas(ByVal parIndice As Integer)

        ' For example index 5 reads "05-0", while index 11 reads "11-0"; without the padding
        ' branch, "5-0" would not be found and a KeyNotFoundException would follow.
        If parIndice < 10 Then
            dictReceitas("0" & parIndice & "-0").PrevisaoInicial = funConverteCotacaoMoedaMedia(dictReceitas("0" & parIndice & "-0").PrevisaoInicial)
            dictReceitas("0" & parIndice & "-0").PrevisaoAtualizada = funConverteCotacaoMoedaMedia(dictReceitas("0" & parIndice & "-0").PrevisaoAtualizada)
            dictReceitas("0" & parIndice & "-0").ArrecadadoBim = funConverteCotacaoMoedaMedia(dictReceitas("0" & parIndice & "-0").ArrecadadoBim)
            dictReceitas("0" & parIndice & "-0").ReceitaRealizada = funConverteCotacaoMoedaMedia(dictReceitas("0" & parIndice & "-0").ReceitaRealizada)
        Else
            dictReceitas(parIndice & "-0").PrevisaoInicial = funConverteCotacaoMoedaMedia(dictReceitas(parIndice & "-0").PrevisaoInicial)
            dictReceitas(parIndice & "-0").PrevisaoAtualizada = funConverteCotacaoMoedaMedia(dictReceitas(parIndice & "-0").PrevisaoAtualizada)
            dictReceitas(parIndice & "-0").ArrecadadoBim = funConverteCotacaoMoedaMedia(dictReceitas(parIndice & "-0").ArrecadadoBim)
            dictReceitas(parIndice & "-0").ReceitaRealizada = funConverteCotacaoMoedaMedia(dictReceitas(parIndice & "-0").ReceitaRealizada)
        End If
    End Sub

#End Region


End Class
