' Builds SQL fragments from each chronological order's criterion and sort fields, then uses them
' through a shared DAO to validate, query and publish the orders. ObterSQLCriterioOrdem produces
' criterion fragments and ObterCamposOrdenacaoOrdemCronologica produces sort lists. The Montar*
' helpers put a DAO-supplied validation SELECT in front of the criteria, so the public methods can
' UNION one query per order. When the DAO reports empenhos matched by more than one order, the
' validation methods hand a message built from those rows to TratamentoExcecoes.
' CriarMovimentacaoOrdemCronologica rebuilds the published data in a fixed sequence: remove
' everything, create each order, create order zero from the OR of all criteria, then create the
' combined movement.
Imports AutoMapper
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class OrdemCronologicaPublicacaoServico
    Implements IOrdemCronologicaPublicacaoServico

    ''' <summary>
    ''' Passed to CampoFiltroFactory.Obter on every field lookup, so the filter services follow the
    ''' same provider choice made in the constructor.
    ''' </summary>
    Private glfDataProviderMock As Boolean = False
    ''' <summary>
    ''' Provider, factory and DAO are Shared. They start with the ado.net provider, and building any
    ''' instance with dataProviderMock = True replaces them for every instance of the class, not
    ''' just that one.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared ordemCronologicaPublicacaoDao As IOrdemCronologicaPublicacaoDao = factory.OrdemCronologicaPublicacaoDao
    ''' <summary>
    ''' Disposes the DAO held in the Shared field, which every instance of this class uses; the
    ''' disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ordemCronologicaPublicacaoDao.Dispose()
    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' With dataProviderMock True, reads the DataProviderMock app setting from the executing
    ''' assembly's configuration file and rebuilds the Shared factory and DAO from that provider
    ''' name.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim path As String = System.Reflection.Assembly.GetExecutingAssembly().Location()
            Dim configurationFile = System.Configuration.ConfigurationManager.OpenExeConfiguration(path)
            provider = configurationFile.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            ordemCronologicaPublicacaoDao = factory.OrdemCronologicaPublicacaoDao
        End If
        ' Sets up the AutoMapper configuration that Mapper.Map relies on in the query methods, so
        ' construction must come before any of them.
        AutoMapperConfig.InicializarAutoMapperOrdemCronologicaPublicacao()
        glfDataProviderMock = dataProviderMock
    End Sub

    ''' <summary>
    ''' Resolves each sort field's column name through CampoFiltroFactory and joins the names with
    ''' commas in list order. nrSequenciaLiquidacao is always appended as the last key, so rows tied
    ''' on the chosen fields still get a fixed order. Example: fields whose columns are A and B give
    ''' "A, B, nrSequenciaLiquidacao". The query methods pass this text as is, while
    ''' ObterSQLOrdenacaoOrdem wraps it for publication.
    ''' </summary>
    Private Function ObterCamposOrdenacaoOrdemCronologica(parListaOrdenacao As ICollection(Of OrdemCronologicaCampoOrdenacaoViewModel), parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As String
        Dim campoFiltroServico As ICampoFiltroServico
        Dim sqlCampos As AutoStringBuilder = ""

        For Each ordemCampo As OrdemCronologicaCampoOrdenacaoViewModel In parListaOrdenacao
            campoFiltroServico = CampoFiltroFactory.Obter(ordemCampo.CodigoCampo, parDataBaseCPC, parDataBasePPA, parDataBaseMovto, glfDataProviderMock)
            ' A comma goes before every column except the first, which is detected by the
            ' accumulated text still being blank.
            If Not String.IsNullOrWhiteSpace(sqlCampos) Then
                sqlCampos &= ", "
            End If
            sqlCampos &= String.Format("{0}", campoFiltroServico.Campo.Nome)
        Next
        sqlCampos &= ", nrSequenciaLiquidacao"
        Return sqlCampos
    End Function

    ''' <summary>
    ''' Wraps the sort list in a window function, e.g. "ROW_NUMBER() OVER (ORDER BY A, B,
    ''' nrSequenciaLiquidacao)", which is passed to the DAO's CriarOrdemCronologica to number the
    ''' order's rows.
    ''' </summary>
    Private Function ObterSQLOrdenacaoOrdem(parListaOrdenacao As ICollection(Of OrdemCronologicaCampoOrdenacaoViewModel), parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As String
        Dim sqlRowNumber As String
        Dim sqlCampos As String
        sqlCampos = ObterCamposOrdenacaoOrdemCronologica(parListaOrdenacao, parDataBaseCPC, parDataBaseMovto, parDataBasePPA)
        sqlRowNumber = String.Format("ROW_NUMBER() OVER (ORDER BY {0})", sqlCampos)
        Return sqlRowNumber
    End Function

    ''' <summary>
    ''' Turns one order's criterion fragment into a parenthesized group and ORs it onto the groups
    ''' collected so far; the result is the combined filter for order zero. Everything up to and
    ''' including the first "AND" is dropped, so the group does not open with a dangling connector.
    ''' Example: " AND R.x = 1" with an empty accumulator gives " ( R.x = 1) "; a second fragment "
    ''' AND R.y = 2" then yields " ( R.x = 1)  OR  ( R.y = 2) ".
    ''' </summary>
    Private Function ObterSQLCriteriosOrdemAgrupado(parSQLCriteriosOrdem As String, parSQLCriteriosTodasOrdens As String) As String

        Dim indiceInicioCondicao As Integer

        indiceInicioCondicao = parSQLCriteriosOrdem.ToString.IndexOf("AND")
        'os criterios das ordem podem ser adicionados apartir da segunda condicao (primeira:IdUnidadeGestora), para isso, os criterios devem estar entre parenteses.
        parSQLCriteriosOrdem = parSQLCriteriosOrdem.Substring(indiceInicioCondicao + 3)
        If Not String.IsNullOrEmpty(parSQLCriteriosTodasOrdens) Then parSQLCriteriosTodasOrdens &= " OR "
        Return parSQLCriteriosTodasOrdens & " (" & parSQLCriteriosOrdem & ") "

    End Function
    ''' <summary>
    ''' Builds the WHERE fragment for one order. Each criterion field's filter service writes its
    ''' condition into the container as a dsSQL row, and the rows are then concatenated in container
    ''' order with no separator added here. parNomeTabelaPrincipal is the alias the conditions refer
    ''' to: VALIDACAO in validation queries, Registros in publication and listing. The database
    ''' parameters come in CPC, PPA, Movto order here, unlike the sibling methods, so positional
    ''' arguments must be checked.
    ''' </summary>
    Private Function ObterSQLCriterioOrdem(parCodigoUnidadeGestoraOrdem As Short, parListaCampoCriterio As ICollection(Of OrdemCronologicaCampoCriterioViewModel), parNomeTabelaPrincipal As String,
                                           parDataBaseCPC As DAODatabase, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As String
        Dim sqlWhere As AutoStringBuilder = ""

        ' The container collects idCampo/dsSQL rows across all fields, which is why it lives
        ' outside the loop.
        Dim datasetCampo As New clsContainer
        datasetCampo.AddField("idCampo", enuContainerDataType.Long)
        datasetCampo.AddField("dsSQL", enuContainerDataType.String)

        For Each ordemCampo As OrdemCronologicaCampoCriterioViewModel In parListaCampoCriterio
            Dim filtroCampoServico As ICampoFiltroServico
            filtroCampoServico = CampoFiltroFactory.Obter(ordemCampo.CodigoCampo, parDataBaseCPC, parDataBasePPA, parDataBaseMovto, glfDataProviderMock)


            filtroCampoServico.MontarCondicaoSQL(GARMETIX.Financeira.Dominio.TipoConsultaFiltro.Consulta, parNomeTabelaPrincipal, ordemCampo.Conteudo, datasetCampo)
        Next

        ' An order with no criterion fields leaves the container empty, and this loop adds
        ' nothing.
        datasetCampo.MoveFirst()
        Do Until datasetCampo.EOF
            sqlWhere &= datasetCampo.FieldByName("dsSQL").AsString
            datasetCampo.MoveNext()
        Loop


        ' When the order's unit code is 9999, no unit filter is added. Otherwise, e.g. unit 12
        ' with alias Registros, " AND Registros.cdUnidadeGestora = 12" is appended after the field
        ' conditions.
        If parCodigoUnidadeGestoraOrdem <> 9999 Then
            sqlWhere &= String.Format(" AND {0}.cdUnidadeGestora = {1}", parNomeTabelaPrincipal, parCodigoUnidadeGestoraOrdem)
        End If

        Return sqlWhere
    End Function

    ''' <summary>
    ''' Puts the DAO's validation SELECT for the order in front of its criteria. " WHERE 1 = 1 "
    ''' lets the appended fragments, such as the unit filter that starts with its own AND, attach
    ''' even when the order has no other criteria.
    ''' </summary>
    Private Function MontarSQLConsultaCriterioOrdem(parCodigoUnidadeGestoraOrdem As Integer, parCodigoOrdemCronologica As Integer, parListaCampoCriterio As ICollection(Of OrdemCronologicaCampoCriterioViewModel),
                                                    parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As String
        Dim sqlValidacao As String = ""

        sqlValidacao = CType("", AutoStringBuilder) _
        & ordemCronologicaPublicacaoDao.ObterSQLValidacao(parCodigoUnidadeGestoraOrdem, parCodigoOrdemCronologica) _
        & " WHERE 1 = 1 " _
        & ObterSQLCriterioOrdem(parCodigoUnidadeGestoraOrdem, parListaCampoCriterio, "VALIDACAO", parDataBaseCPC, parDataBasePPA, parDataBaseMovto)

        Return sqlValidacao
    End Function
    ''' <summary>
    ''' Same as MontarSQLConsultaCriterioOrdem, but the DAO's SELECT is restricted to one empenho
    ''' given by unit, issue year and number. The combined query therefore reports only which orders
    ''' contain that empenho.
    ''' </summary>
    Private Function MontarSQLConsultaCriterioOrdemEmpenho(parCodigoUnidadeGestoraOrdem As Integer, parCodigoOrdemCronologica As Integer, parListaCampoCriterio As ICollection(Of OrdemCronologicaCampoCriterioViewModel),
                                                            parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseCPC As DAODatabase, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As String
        Dim sqlValidacao As String = ""

        sqlValidacao = CType("", AutoStringBuilder) _
        & ordemCronologicaPublicacaoDao.ObterSQLValidacaoEmpenho(parCodigoUnidadeGestoraOrdem, parCodigoOrdemCronologica, parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho) _
        & " WHERE 1 = 1 " _
        & ObterSQLCriterioOrdem(parCodigoUnidadeGestoraOrdem, parListaCampoCriterio, "VALIDACAO", parDataBaseCPC, parDataBasePPA, parDataBaseMovto)

        Return sqlValidacao
    End Function
    ''' <summary>
    ''' Builds the publication error text. Rows are grouped only while consecutive rows share unit,
    ''' year and number, so the DAO result must arrive sorted by empenho for each empenho to appear
    ''' on a single line. The list needs at least one row, since the first row seeds the current
    ''' key.
    ''' </summary>
    Private Function MontarMensagemErroValidacaoPublicacao(parListaInconsistentes As ICollection(Of OrdemCronologicaPublicacao)) As String
        Dim descricao As AutoStringBuilder
        Dim empenhoAnterior As String
        Dim listaOrdem As AutoStringBuilder

        descricao = CType("Não foi possível publicar a ordem cronológica pois existem empenhos que fariam parte de mais de uma ordem.", AutoStringBuilder) _
        & vbCrLf & vbCrLf _
        & "É necessário conferir os critérios informados." _
        & vbCrLf & vbCrLf _
        & "Exemplos de empenhos em duplicidade:"
        empenhoAnterior = String.Format(" UG: {0:0000} - {1}/{2}", parListaInconsistentes(0).CodigoUnidadeGestora, parListaInconsistentes(0).AnoEmissao, parListaInconsistentes(0).NumeroEmpenho)
        listaOrdem = ""
        ' Example: rows for unit 5 empenho Y/10 in orders 1 and 3, then unit 5 Y/11 in order 2.
        ' The first two join as "1, 3". On the third row the key changes, so " UG: 0005 - Y/10 -
        ' Ordens: 1, 3" is written and the list restarts at 2. After the loop, " UG: 0005 - Y/11 -
        ' Ordens: 2" is flushed.
        For Each empenho As OrdemCronologicaPublicacao In parListaInconsistentes
            If empenhoAnterior = String.Format(" UG: {0:0000} - {1}/{2}", empenho.CodigoUnidadeGestora, empenho.AnoEmissao, empenho.NumeroEmpenho) Then
                If Not String.IsNullOrWhiteSpace(listaOrdem) Then
                    listaOrdem &= ", "
                End If
                listaOrdem &= empenho.Codigo
            Else
                descricao &= vbCrLf
                descricao &= String.Concat(empenhoAnterior, String.Format(" - Ordens: {0}", listaOrdem))
                listaOrdem = empenho.Codigo
            End If
            empenhoAnterior = String.Format(" UG: {0:0000} - {1}/{2}", empenho.CodigoUnidadeGestora, empenho.AnoEmissao, empenho.NumeroEmpenho)
        Next
        ' The last group is never written inside the loop, so it is flushed here.
        descricao &= vbCrLf
        descricao &= String.Concat(empenhoAnterior, String.Format(" - Ordens: {0}", listaOrdem))

        Return descricao

    End Function
    ''' <summary>
    ''' Used when the queries were scoped to one empenho, so all rows share it. The first row names
    ''' the empenho, and the Codigo of every row is listed, comma-separated, in both sentences.
    ''' </summary>
    Private Function MontarMensagemErroValidacaoPublicacaoEmpenho(parListaInconsistentes As ICollection(Of OrdemCronologicaPublicacao)) As String
        Dim descricao As String
        Dim listaEmpenhos As AutoStringBuilder = ""
        Dim empenho As String = ""

        For Each empenhoOrdem As OrdemCronologicaPublicacao In parListaInconsistentes
            If Not String.IsNullOrWhiteSpace(listaEmpenhos) Then
                listaEmpenhos &= ", "
            End If
            listaEmpenhos &= empenhoOrdem.Codigo
        Next
        empenho = String.Format(" UG: {0:0000} - {1}/{2}", parListaInconsistentes(0).CodigoUnidadeGestora, parListaInconsistentes(0).AnoEmissao, parListaInconsistentes(0).NumeroEmpenho)


        descricao = CType(String.Format("Não é possível movimentar o empenho {0} pois o mesmo faz parte de mais de uma Ordem Cronológica ({1}).", empenho, listaEmpenhos), AutoStringBuilder) _
        & vbCrLf & vbCrLf _
        & String.Format("Através do cadastro de Ordem Cronológica é necessário conferir os critérios das ordens acima ({0})", listaEmpenhos) _
        & " e verificar os ajustes necessários."

        Return descricao

    End Function
#Region " Obter "
    ''' <summary>
    ''' Checks that no empenho falls under more than one published order. With Nothing or at most
    ''' one order nothing can overlap, and True is returned at once. Otherwise one validation SELECT
    ''' per order is joined with UNION and run by the DAO. A non-Nothing result becomes the grouped
    ''' message handed to TratamentoExcecoes.sugRepassaMensagemExcecao, and True is returned
    ''' whenever that call returns.
    ''' </summary>
    Public Function ValidarPublicacao(parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), parDataBaseCPC As DAODatabase, parDataBasePPA As DAODatabase, parDataBaseMovto As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoServico.ValidarPublicacao
        Dim sqlValidacao As AutoStringBuilder = ""
        Dim listaInconsistentes As ICollection(Of OrdemCronologicaPublicacao)

        If parListaOrdemCronologicaPublicadas Is Nothing OrElse (parListaOrdemCronologicaPublicadas IsNot Nothing AndAlso parListaOrdemCronologicaPublicadas.Count <= 1) Then
            Return True
        End If

        For Each ordem As OrdemCronologicaViewModel In parListaOrdemCronologicaPublicadas
            If Not String.IsNullOrWhiteSpace(sqlValidacao) Then
                sqlValidacao &= " UNION "
            End If
            sqlValidacao &= MontarSQLConsultaCriterioOrdem(ordem.CodigoUnidadeGestora, ordem.Codigo, ordem.ListaCampoCriterio, parDataBaseCPC, parDataBaseMovto, parDataBasePPA)
        Next

        listaInconsistentes = ordemCronologicaPublicacaoDao.ValidarPublicacao(sqlValidacao, parDataBaseMovto)
        If listaInconsistentes IsNot Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(MontarMensagemErroValidacaoPublicacao(listaInconsistentes))
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same check limited to the empenho given by unit, year and number; conflicts are reported
    ''' with the single-empenho message.
    ''' </summary>
    Public Function ValidarPublicacaoEmpenho(parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoServico.ValidarPublicacaoEmpenho
        Dim sqlValidacao As AutoStringBuilder = ""
        Dim listaInconsistentes As ICollection(Of OrdemCronologicaPublicacao)

        If parListaOrdemCronologicaPublicadas Is Nothing OrElse parListaOrdemCronologicaPublicadas.Count <= 1 Then
            Return True
        End If

        For Each ordem As OrdemCronologicaViewModel In parListaOrdemCronologicaPublicadas
            If Not String.IsNullOrWhiteSpace(sqlValidacao) Then
                sqlValidacao &= " UNION "
            End If
            sqlValidacao &= MontarSQLConsultaCriterioOrdemEmpenho(ordem.CodigoUnidadeGestora, ordem.Codigo, ordem.ListaCampoCriterio, parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDataBaseCPC, parDataBasePPA, parDataBaseMovto)
        Next

        listaInconsistentes = ordemCronologicaPublicacaoDao.ValidarPublicacao(sqlValidacao, parDataBaseMovto)
        If listaInconsistentes IsNot Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(MontarMensagemErroValidacaoPublicacaoEmpenho(listaInconsistentes))
        End If
        Return True
    End Function
    ''' <summary>
    ''' Finds which published order contains the given empenho; Nothing or an empty list gives
    ''' Nothing. The per-order empenho queries are UNIONed and run with ObterOrdemCronologica.
    ''' Exactly one row is mapped and returned, and no rows give Nothing. More than one row calls
    ''' ValidarPublicacaoEmpenho to report the conflict, and Nothing follows if that returns. With a
    ''' single published order that check returns True at once, so several rows simply yield
    ''' Nothing.
    ''' </summary>
    Public Function ObterPublicacaoEmpenho(parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As OrdemCronologicaPublicacaoViewModel Implements IOrdemCronologicaPublicacaoServico.ObterPublicacaoEmpenho
        Dim sqlConsulta As AutoStringBuilder = ""
        Dim listaOrdemCronologicaPublicacao As ICollection(Of OrdemCronologicaPublicacao)

        If parListaOrdemCronologicaPublicadas Is Nothing OrElse (parListaOrdemCronologicaPublicadas IsNot Nothing AndAlso parListaOrdemCronologicaPublicadas.Count = 0) Then
            Return Nothing
        End If

        For Each ordem As OrdemCronologicaViewModel In parListaOrdemCronologicaPublicadas
            If Not String.IsNullOrWhiteSpace(sqlConsulta) Then
                sqlConsulta &= " UNION "
            End If
            sqlConsulta &= MontarSQLConsultaCriterioOrdemEmpenho(ordem.CodigoUnidadeGestora, ordem.Codigo, ordem.ListaCampoCriterio, parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDataBaseCPC, parDataBasePPA, parDataBaseMovto)
        Next

        listaOrdemCronologicaPublicacao = ordemCronologicaPublicacaoDao.ObterOrdemCronologica(sqlConsulta, parDataBaseMovto)
        If listaOrdemCronologicaPublicacao IsNot Nothing AndAlso listaOrdemCronologicaPublicacao.Count = 1 Then
            Return Mapper.Map(Of OrdemCronologicaPublicacao, OrdemCronologicaPublicacaoViewModel)(listaOrdemCronologicaPublicacao(0))
        ElseIf listaOrdemCronologicaPublicacao IsNot Nothing AndAlso listaOrdemCronologicaPublicacao.Count > 1 Then
            ValidarPublicacaoEmpenho(parListaOrdemCronologicaPublicadas, parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parDataBaseCPC, parDataBaseMovto, parDataBasePPA)
        End If
        Return Nothing

    End Function
#End Region
    ''' <summary>
    ''' Lists rows of one order through the DAO. The order's code, description and position travel
    ''' in a new domain object, and criteria use the Registros alias. The plain sort list, not the
    ''' ROW_NUMBER form, is passed with the requested row count, and the exercise and PPA prefix
    ''' come from ParametrosSistema. Each returned row is mapped to a view model; if the DAO returns
    ''' Nothing, Nothing is returned rather than an empty list.
    ''' </summary>
    Public Function ObterEmpenhosPorOrdemCronologica(parOrdemCronologicaPublicada As OrdemCronologicaViewModel, parNumeroRegistrosDesejados As Integer, parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As ICollection(Of OrdemCronologicaPublicacaoViewModel) Implements IOrdemCronologicaPublicacaoServico.ObterEmpenhosPorOrdemCronologica
        Dim ordemCronologica As New OrdemCronologicaPublicacao With {
            .Codigo = parOrdemCronologicaPublicada.Codigo,
            .Descricao = parOrdemCronologicaPublicada.Descricao,
            .Ordem = parOrdemCronologicaPublicada.Ordem
        }
        Dim listaRangeEmpenhosOrdemCronologica As ICollection(Of OrdemCronologicaPublicacao)
        Dim listaPublicacao As ICollection(Of OrdemCronologicaPublicacaoViewModel) = Nothing

        listaRangeEmpenhosOrdemCronologica = ordemCronologicaPublicacaoDao.ObterEmpenhosAPagarPorOrdemCronologica(ordemCronologica, ObterSQLCriterioOrdem(parOrdemCronologicaPublicada.CodigoUnidadeGestora, parOrdemCronologicaPublicada.ListaCampoCriterio, "Registros", parDataBaseCPC, parDataBasePPA, parDataBaseMovto), ObterCamposOrdenacaoOrdemCronologica(parOrdemCronologicaPublicada.ListaCampoOrdenacao, parDataBaseCPC, parDataBaseMovto, parDataBasePPA), parNumeroRegistrosDesejados, GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio, GARMETIX.Financeira.Utils.ParametrosSistema.PrefixoPPA, parDataBaseMovto)
        If listaRangeEmpenhosOrdemCronologica IsNot Nothing Then
            listaPublicacao = New List(Of OrdemCronologicaPublicacaoViewModel)
            For Each rangeOrdemCronologica As OrdemCronologicaPublicacao In listaRangeEmpenhosOrdemCronologica
                listaPublicacao.Add(Mapper.Map(Of OrdemCronologicaPublicacao, OrdemCronologicaPublicacaoViewModel)(rangeOrdemCronologica))
            Next
        End If

        Return listaPublicacao
    End Function
    ''' <summary>
    ''' Single-empenho variant: the DAO looks up the row for the given unit, year, number and
    ''' liquidation sequence under the same criteria and sort list. Nothing is returned when no row
    ''' is found.
    ''' </summary>
    Public Function ObterEmpenhoPorOrdemCronologica(parOrdemCronologicaPublicada As OrdemCronologicaViewModel, parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As OrdemCronologicaPublicacaoViewModel Implements IOrdemCronologicaPublicacaoServico.ObterEmpenhoPorOrdemCronologica
        Dim ordemCronologica As New OrdemCronologicaPublicacao With {
            .Codigo = parOrdemCronologicaPublicada.Codigo,
            .Descricao = parOrdemCronologicaPublicada.Descricao,
            .Ordem = parOrdemCronologicaPublicada.Ordem
        }
        Dim rangeOrdemCronologica As OrdemCronologicaPublicacao
        Dim pontoPublicacao As OrdemCronologicaPublicacaoViewModel = Nothing

        rangeOrdemCronologica = ordemCronologicaPublicacaoDao.ObterEmpenhoAPagarPorOrdemCronologica(ordemCronologica, ObterSQLCriterioOrdem(parOrdemCronologicaPublicada.CodigoUnidadeGestora, parOrdemCronologicaPublicada.ListaCampoCriterio, "Registros", parDataBaseCPC, parDataBasePPA, parDataBaseMovto), ObterCamposOrdenacaoOrdemCronologica(parOrdemCronologicaPublicada.ListaCampoOrdenacao, parDataBaseCPC, parDataBaseMovto, parDataBasePPA), parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, parNumeroSequenciaLiquidacao, GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio, GARMETIX.Financeira.Utils.ParametrosSistema.PrefixoPPA, parDataBaseMovto)
        If rangeOrdemCronologica IsNot Nothing Then
            pontoPublicacao = Mapper.Map(Of OrdemCronologicaPublicacao, OrdemCronologicaPublicacaoViewModel)(rangeOrdemCronologica)
        End If

        Return pontoPublicacao
    End Function
    ''' <summary>
    ''' Rebuilds the published chronological data, removing all orders first. For each order, its
    ''' criteria and ROW_NUMBER ordering are created through the DAO, its criteria are ORed into the
    ''' filter for order zero, and its consult SQL is appended to the combined SELECT. Order zero is
    ''' then created from the combined filter, its SELECT is appended last, and the movement is
    ''' created from the whole text. Any DAO call returning False stops with False, and steps
    ''' already done are not reverted here.
    ''' </summary>
    Public Function CriarMovimentacaoOrdemCronologica(parListaOrdemCronologicaPublicadas As ICollection(Of OrdemCronologicaViewModel), parDataBaseCPC As DAODatabase, parDataBaseMovto As DAODatabase, parDataBasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaPublicacaoServico.CriarMovimentacaoOrdemCronologica
        ' One instance is reused for every order; its Codigo, Descricao and Ordem are overwritten
        ' on each iteration before CriarOrdemCronologica is called.
        Dim ordemPublicacao As New OrdemCronologicaPublicacao
        Dim sqlCriterioOrdem As AutoStringBuilder
        Dim sqlOrdenacaoOrdem As AutoStringBuilder
        Dim sqlCriterioTodasOrdens As AutoStringBuilder = ""
        Dim sqlSelectTodasOrdens As AutoStringBuilder = ""

        If Not ordemCronologicaPublicacaoDao.RemoverTodasOrdensCronologicas(parDataBaseMovto) Then
            Return False
        End If

        ' A Nothing list skips all orders, so order zero gets an empty combined filter and the
        ' final SELECT holds only order zero's part.
        If parListaOrdemCronologicaPublicadas IsNot Nothing Then
            For Each item As OrdemCronologicaViewModel In parListaOrdemCronologicaPublicadas
                sqlCriterioOrdem = ObterSQLCriterioOrdem(item.CodigoUnidadeGestora, item.ListaCampoCriterio, "Registros", parDataBaseCPC, parDataBasePPA, parDataBaseMovto)
                sqlCriterioTodasOrdens = ObterSQLCriteriosOrdemAgrupado(sqlCriterioOrdem, sqlCriterioTodasOrdens)

                sqlOrdenacaoOrdem = ObterSQLOrdenacaoOrdem(item.ListaCampoOrdenacao, parDataBaseCPC, parDataBaseMovto, parDataBasePPA)
                ordemPublicacao.Codigo = item.Codigo
                ordemPublicacao.Descricao = item.Descricao
                ordemPublicacao.Ordem = item.Ordem
                If Not ordemCronologicaPublicacaoDao.CriarOrdemCronologica(ordemPublicacao, sqlCriterioOrdem, sqlOrdenacaoOrdem, GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio,
                                                                           GARMETIX.Financeira.Utils.ParametrosSistema.PrefixoPPA, parDataBaseMovto) Then
                    Return False
                End If

                ' Fragments are concatenated with nothing added between them, so any joining text
                ' has to come from ObterSQLConsultaOrdemCronologica itself.
                sqlSelectTodasOrdens &= ordemCronologicaPublicacaoDao.ObterSQLConsultaOrdemCronologica(ordemPublicacao.Codigo)
            Next
        End If

        If Not ordemCronologicaPublicacaoDao.CriarOrdemCronologicaZero(sqlCriterioTodasOrdens, GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio,
                          GARMETIX.Financeira.Utils.ParametrosSistema.PrefixoPPA, parDataBaseMovto) Then
            Return False
        End If

        ' Order zero's SELECT is appended after all the others, and only once order zero has been
        ' created.
        sqlSelectTodasOrdens = sqlSelectTodasOrdens & ordemCronologicaPublicacaoDao.ObterSQLConsultaOrdemCronologica(0)
        If Not ordemCronologicaPublicacaoDao.CriarMovimentacaoOrdemCronologica(sqlSelectTodasOrdens, parDataBaseMovto) Then
            Return False
        End If

        Return True
    End Function
End Class
