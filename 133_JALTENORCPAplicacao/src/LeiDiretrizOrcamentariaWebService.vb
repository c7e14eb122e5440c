' Assembles the budget-guideline law record for an id and fiscal year into a view model, then
' turns that into the JSON shape sent to the web service, with fixed-width text fields. Obter
' drives the reads: it loads the main record through the DAO, then fills each section by calling a
' DAO query and mapping the returned DTOs to view models. ObterJson maps each view model list to
' its JSON counterpart, truncating text, zero-padding codes and numbers, and adding trailer record
' counts. One ParametrosLdoDTO instance is shared by every query in Obter, and the action and
' fiscal-goal helpers change it, so call order decides which filter values each query receives.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Classe de aplicação para as Leis Diretrizes Orçamentarias para armazenar os dados para o Web Service Facade
''' </summary>
Public Class LeiDiretrizOrcamentariaWebService
    ''' <summary>
    ''' Default provider key. The constructor always builds the ado.net factory first and replaces
    ''' it only when a mock is requested.
    ''' </summary>
    Private provider  As String = "ado.net"
    Private factory As IDaoFactory
    Private dao As ILeiDiretrizesOrcamentariasWebServiceDAO
    ''' <summary>
    ''' Builds the DAO from the ado.net factory. When dataProviderMock is True, it rebuilds the
    ''' factory and DAO from the provider named by the DataProviderMock app setting in the executing
    ''' assembly's own config file. That setting must exist, because reading .Value on a missing
    ''' entry throws. The chosen provider name also overwrites the field for the life of the
    ''' instance.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        Me.factory = DaoFactories.GetFactory(provider)
        Me.dao = factory.LeiDiretrizOrcamentariaWebServiceDAO

        If dataProviderMock = True Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value

            Me.factory = DaoFactories.GetFactory(provider)
            Me.dao = factory.LeiDiretrizOrcamentariaWebServiceDAO
        End If
    End Sub

    ''' <summary>
    ''' Expects a view model as produced by Obter, with every list non-null. Each section list goes
    ''' through its Obter...Json helper. The trailer fields then record each section's record count
    ''' as an eight-digit zero-padded string, so 3 audiences give "00000003".
    ''' </summary>
    Public Function ObterJson(dto As LeiDiretrizOrcamentariaWebServiceViewModel) As LeiDiretrizOrcamentariaDTOJson

        ' The initializer and the assignments after it set different fields, so their relative
        ' order does not change the result.
        Dim leiDiretrizOrcamentariaDTOJson = New LeiDiretrizOrcamentariaDTOJson() With {
            .acoes = ObterAcaoJson(dto.acoes),
            .alienacoes = ObterAlienacaoAtivoJson(dto.alienacoes),
            .anoLDO = dto.anoLDO,
            .aplicacoesAlienacoes = ObterAplicacaoAlienacaoJson(dto.aplicacoesAlienacoes),
            .audiencias = ObterAudienciaJson(dto.audiencias),
            .compensacaoRenunciaReceitaAumentoDespesas = ObterCompensacaoRenunciaReceitaJson(dto.compensacaoRenunciaReceitaAumentoDespesas)
        }

        ' Date.MinValue marks an unset date and becomes an empty string. Any other date is written
        ' as year-month-day text with a four-digit year.
        leiDiretrizOrcamentariaDTOJson.dataDevolucaoLegislativo = If(dto.dataDevolucaoLegislativo = Date.MinValue, String.Empty, dto.dataDevolucaoLegislativo.ToString("yyyy-MM-dd"))
        leiDiretrizOrcamentariaDTOJson.dataEnvioLegislativo = If(dto.dataEnvioLegislativo = Date.MinValue, String.Empty, dto.dataEnvioLegislativo.ToString("yyyy-MM-dd"))
        leiDiretrizOrcamentariaDTOJson.descricaoEmenta = dto.descricaoEmenta
        leiDiretrizOrcamentariaDTOJson.documentos = ObterDocumentoJson(dto.documentos)
        leiDiretrizOrcamentariaDTOJson.metasFiscais = ObterMetaFiscalJson(dto.metasFiscais)
        ' A null or empty protocol number becomes empty. A longer one is cut to its first 16
        ' characters and then trimmed, so the result never exceeds 16 characters, and spaces at
        ' either end are dropped.
        leiDiretrizOrcamentariaDTOJson.numeroProtocoloLegislativo = If(String.IsNullOrEmpty(dto.numeroProtocoloLegislativo), String.Empty, If(dto.numeroProtocoloLegislativo.Length > 16, dto.numeroProtocoloLegislativo.Substring(0, 16).Trim, dto.numeroProtocoloLegislativo.Trim))
        leiDiretrizOrcamentariaDTOJson.numeroTextoJuridico = dto.numeroTextoJuridico
        leiDiretrizOrcamentariaDTOJson.passivoContingenteOutrosRiscosFiscais = ObterPassivoContingenteJson(dto.passivoContingenteOutrosRiscosFiscais)
        leiDiretrizOrcamentariaDTOJson.publicidades = ObterPublicidadeJson(dto.publicidades)
        leiDiretrizOrcamentariaDTOJson.renunciaReceitasAumentoDespesas = ObterRenunciaReceitaJson(dto.renunciaReceitasAumentoDespesas)

        'Trailer
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosAcao = dto.acoes.Count.ToString("00000000")
        ' Counts come from the view model lists, so the placeholder entries added for empty sale
        ' and sale-application sections are counted. A law with no sales in the database still
        ' reports "00000001" here.
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosAlienacaoAtivo = dto.alienacoes.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosAplicacaoAlienacaoAtivo = dto.aplicacoesAlienacoes.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosAudiencia = dto.audiencias.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosCompensacaoRenuncia = dto.compensacaoRenunciaReceitaAumentoDespesas.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosDocumentos = dto.documentos.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosMetaFiscal = dto.metasFiscais.Count.ToString("00000000")
        ' Priority goals are nested under actions, so they are flattened across all actions before
        ' counting. Two actions with 2 and 3 goals give "00000005".
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosMetaPrioridade = dto.acoes.SelectMany(Function(x) x.metasPrioridade).Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosPassivoContingente = dto.passivoContingenteOutrosRiscosFiscais.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosPublicidades = dto.publicidades.Count.ToString("00000000")
        leiDiretrizOrcamentariaDTOJson.quantidadeRegistrosRenunciaReceita = dto.renunciaReceitasAumentoDespesas.Count.ToString("00000000")

        Return leiDiretrizOrcamentariaDTOJson
    End Function
    ''' <summary>
    ''' The main record is read first because its NrVersao and the caller's fiscal year must be on
    ''' the parameters before any section query runs. The initializer then evaluates sections in
    ''' written order. Actions come first, and their helper leaves cdDestino, cdProjetoAtividade and
    ''' idDPA set from the last action. Fiscal goals come later, and their helper sets level codes,
    ''' year and value fields. Every query after each helper receives whatever it left on the shared
    ''' parametros.
    ''' </summary>
    Public Function Obter(id As Integer, dtExercicio As Integer, parDataBasePA As VBLibrary.DAODatabase) As LeiDiretrizOrcamentariaWebServiceViewModel

        ' Only the id is known here. The version and exercise year are added once the main record
        ' has been read.
        Dim parametros As New ParametrosLdoDTO() With {.idLdo = id}
        Dim obj As LeiDiretrizOrcamentariaDTO = dao.ObterDadosLeiDiretrizesOrcamentariasPrincipal(parametros, parDataBasePA)
        parametros.nrVersaoLdo = obj.NrVersao
        parametros.dtExercicio = dtExercicio

        Return New LeiDiretrizOrcamentariaWebServiceViewModel With {
            .numeroTextoJuridico = obj.numeroTextoJuridico,
            .numeroProtocoloLegislativo = obj.numeroProtocoloLegislativo,
            .anoLDO = obj.anoLDO,
            .dataDevolucaoLegislativo = obj.dataDevolucaoLegislativo,
            .dataEnvioLegislativo = obj.dataEnvioLegislativo,
            .descricaoEmenta = obj.descricaoEmenta,
            .acoes = ObterAcaoViewModel(ObterDadosAcao(parametros, parDataBasePA)),
            .audiencias = ObterAudienciaViewModel(dao.ObterDadosAudiencia(parametros, parDataBasePA)),
            .alienacoes = ObterAlienacaoAtivoViewModel(dao.ObterDadosAlienacaoAtivo(parametros, parDataBasePA)),
            .aplicacoesAlienacoes = ObterAplicacaoAlienacaoViewModel(dao.ObterDadosAplicacaoAlienacaoAtivo(parametros, parDataBasePA)),
            .compensacaoRenunciaReceitaAumentoDespesas = ObterCompensacaoRenunciaReceitaViewModel(dao.ObterDadosCompensacaoRenunciaReceita(parametros, parDataBasePA)),
            .documentos = ObterDocumentoViewModel(dao.ObterDadosDocumento(parametros, parDataBasePA)),
            .metasFiscais = ObterMetaFiscalViewModel(ObterDadosMetaFiscal(parametros, parDataBasePA)),
            .passivoContingenteOutrosRiscosFiscais = ObterPassivoContingenteViewModel(dao.ObterDadosPassivoContingente(parametros, parDataBasePA)),
            .publicidades = ObterPublicidadeViewModel(dao.ObterDadosPublicidade(parametros, parDataBasePA)),
            .renunciaReceitasAumentoDespesas = ObterRenunciaReceitaViewModel(dao.ObterDadosRenunciaReceita(parametros, parDataBasePA))
    }
    End Function

#Region "Audiencia"
    ''' <summary>
    ''' Copies each audience DTO field by field. An empty input gives an empty list, with no
    ''' placeholder.
    ''' </summary>
    Private Function ObterAudienciaViewModel(audiencias As List(Of AudienciaLdoDTO)) As List(Of AudienciaLdoViewModel)
        Dim vm As New List(Of AudienciaLdoViewModel)
        For Each item As AudienciaLdoDTO In audiencias
            Dim audiencia = New AudienciaLdoViewModel With {
                .dataAudiencia = item.dataAudiencia,
                .dataPrimeiraConvocacao = item.dataPrimeiraConvocacao,
                .localAudiencia = item.localAudiencia,
                .nomeVeiculoComunicacao = item.nomeVeiculoComunicacao,
                .tipoAudiencia = item.tipoAudiencia,
                .tipoMeioComunicacao = item.tipoMeioComunicacao
        }
            vm.Add(audiencia)
        Next
        Return vm
    End Function

    ''' <summary>
    ''' Both dates become yyyy-MM-dd text. The place is cut to 50 characters and the vehicle name to
    ''' 100. Both type codes are padded to two digits, so 3 becomes "03".
    ''' </summary>
    Private Function ObterAudienciaJson(audiencias As List(Of AudienciaLdoViewModel)) As List(Of AudienciaLdoJson)
        Dim vm As New List(Of AudienciaLdoJson)
        For Each item In audiencias
            Dim audiencia = New AudienciaLdoJson With {.dataAudiencia = item.dataAudiencia.ToString("yyyy-MM-dd"),
                                                        .dataPrimeiraConvocacao = item.dataPrimeiraConvocacao.ToString("yyyy-MM-dd"),
                                                        .localAudiencia = If(item.localAudiencia.Length <= 50, item.localAudiencia, item.localAudiencia.Substring(0, 50)),
                                                        .nomeVeiculoComunicacao = If(item.nomeVeiculoComunicacao.Length > 100, item.nomeVeiculoComunicacao.Substring(0, 100), item.nomeVeiculoComunicacao),
                                                        .tipoAudiencia = item.tipoAudiencia.ToString("00"),
                                                        .tipoMeioComunicacao = item.tipoMeioComunicacao.ToString("00")
                                                    }
            vm.Add(audiencia)
        Next
        Return vm
    End Function

#End Region


#Region "Acao"
    ''' <summary>
    ''' Loads the actions, then handles each one in turn. It writes the action's destination,
    ''' project/activity code and IdDPA into the shared parameters and queries that action's
    ''' priority goals, so each action ends with its own list. Because the parameters are reused,
    ''' the last action's values remain on them for the caller's later queries.
    ''' </summary>
    Private Function ObterDadosAcao(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As Object
        Dim retorno = dao.ObterDadosAcao(parametros, parDataBasePA)
        For Each item In retorno
            ' The list is replaced before filling, so any goals the DAO already attached to the
            ' action are discarded rather than duplicated.
            item.MetaPrioridade = New List(Of MetaPrioridadeDTO)
            parametros.cdDestino = item.cdDestino
            parametros.cdProjetoAtividade = item.cdProjetoAtividade
            parametros.idDPA = item.IdDPA
            Dim metasPrioridade = dao.ObterDadosMetaPrioridade(parametros, parDataBasePA)
            item.MetaPrioridade.AddRange(metasPrioridade)
        Next
        Return retorno
    End Function

    ''' <summary>
    ''' A destination code of 0 is stored as 9, so the JSON later shows "09" instead of "00". Other
    ''' codes pass through unchanged.
    ''' </summary>
    Private Function ObterAcaoViewModel(acoes As List(Of AcaoLdoDTO)) As List(Of AcaoLdoViewModel)
        Dim viewModel As New List(Of AcaoLdoViewModel)
        For Each acao As AcaoLdoDTO In acoes
            Dim acaoLdoViewModel = New AcaoLdoViewModel With {
                    .cdDestino = If(acao.cdDestino = 0, 9, acao.cdDestino),
                    .cdProjetoAtividade = acao.cdProjetoAtividade,
                    .metasPrioridade = ObterMetaPrioridadeViewModel(acao.MetaPrioridade)
            }

            viewModel.Add(acaoLdoViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' The destination becomes a two-digit type code and the project/activity a six-digit code, so
    ''' 1234 becomes "001234". The nested goals are converted by ObterMetaPrioridadeJson.
    ''' </summary>
    Private Function ObterAcaoJson(acoes As List(Of AcaoLdoViewModel)) As List(Of AcaoLdoJson)
        Dim lstAcaoDTO As New List(Of AcaoLdoJson)

        For Each acao In acoes
            Dim acaoJson = New AcaoLdoJson With {
                    .tipoAcao = acao.cdDestino.ToString("00"),
                    .codigoAcao = acao.cdProjetoAtividade.ToString("000000"),
                    .metasPrioridade = ObterMetaPrioridadeJson(acao.metasPrioridade)
                    }
            lstAcaoDTO.Add(acaoJson)
        Next

        Return lstAcaoDTO
    End Function

    ''' <summary>
    ''' Copies the description and quantity of each priority goal. An action with no goals maps to
    ''' an empty list.
    ''' </summary>
    Private Function ObterMetaPrioridadeViewModel(metas As List(Of MetaPrioridadeDTO)) As List(Of MetaPrioridadeViewModel)
        Dim viewModel As New List(Of MetaPrioridadeViewModel)
        For Each meta As MetaPrioridadeDTO In metas
            Dim metaPrioridadeViewModel = New MetaPrioridadeViewModel With {
                    .descricaoUnidadeMedida = meta.descricaoUnidadeMedida,
                    .quantidadeUnidadeMedida = meta.quantidadeUnidadeMedida
            }

            viewModel.Add(metaPrioridadeViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' Descriptions over 100 characters are cut to 100. A non-empty quantity is formatted with 13
    ''' integer and 4 decimal digits, and any comma becomes a dot, so a comma-decimal culture still
    ''' yields a dot separator. An empty quantity stays empty.
    ''' </summary>
    Private Function ObterMetaPrioridadeJson(metas As List(Of MetaPrioridadeViewModel)) As List(Of MetaPrioridadeJson)
        Dim lstMetaPrioridadeDTO As New List(Of MetaPrioridadeJson)
        For Each meta In metas
            Dim metaPrioridadeJson = New MetaPrioridadeJson With {
                        .descricaoUnidadeMedida = If(meta.descricaoUnidadeMedida.Length > 100, meta.descricaoUnidadeMedida.Substring(0, 100), meta.descricaoUnidadeMedida),
                        .quantidadeUnidadeMedida = If(String.IsNullOrEmpty(meta.quantidadeUnidadeMedida), String.Empty, meta.quantidadeUnidadeMedida.ToString("0000000000000.0000").Replace(",", "."))
                    }
            lstMetaPrioridadeDTO.Add(metaPrioridadeJson)
        Next

        Return lstMetaPrioridadeDTO
    End Function

#End Region

#Region "Metas Fiscais"
    ''' <summary>
    ''' Reads the description rows for the movement year and handles each row in turn. It copies the
    ''' row's eight level codes and report code into the shared parameters, then queries that row's
    ''' fiscal goals. Each goal's value is deflated by the constants returned for that year before
    ''' the goal is collected. The result holds the goals of all rows, in row order.
    ''' </summary>
    Private Function ObterDadosMetaFiscal(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFiscalDTO)
        Dim metaFiscalDTOList As New List(Of MetaFiscalDTO)
        ' The year of the global movement date drives the queries below and both ends of the
        ' constant range.
        parametros.anoMovimeto = Year(VariaveisGlobais.glbDtMovimento)

        Dim retorno = dao.ObterDadosTabelaDescricao(parametros, parDataBasePA)

        For Each obj In retorno
            parametros.cdNivel1 = obj.cdNivel1
            parametros.cdNivel2 = obj.cdNivel2
            parametros.cdNivel3 = obj.cdNivel3
            parametros.cdNivel4 = obj.cdNivel4
            parametros.cdNivel5 = obj.cdNivel5
            parametros.cdNivel6 = obj.cdNivel6
            parametros.cdNivel7 = obj.cdNivel7
            parametros.cdNivel8 = obj.cdNivel8
            parametros.cdRelatorio = obj.cdRelatorio

            Dim metaFical = dao.ObterDadosMetaFiscal(parametros, parDataBasePA)

            For Each item In metaFical
                ' The goal's own value is placed on the parameters before the constant query, and
                ' the range is narrowed to the single movement year.
                parametros.valorPrevisto = item.valorMetaFiscal
                parametros.anoFinal = parametros.anoMovimeto
                parametros.anoInicial = parametros.anoMovimeto
                Dim retornoValorConstante = dao.ObterDadosValorConstante(parametros, parDataBasePA)
                Dim valorTotal As Decimal = parametros.valorPrevisto
                For Each itemConstante In retornoValorConstante
                    ' Each returned percentage divides the running total by 1 plus that rate. 1000
                    ' with rates 5 and 10 gives 1000 / 1.05 = 952.38..., then / 1.10 = 865.80....
                    ' With no constant rows, the value stays unchanged.
                    valorTotal = valorTotal / ((itemConstante.valorConstante / 100) + 1)
                Next

                ' The deflated value is written onto the DTO returned by the DAO, and that same
                ' object is added to the result.
                item.valorConstanteMetaFiscal = valorTotal
                metaFiscalDTOList.Add(item)
            Next
        Next

        Return metaFiscalDTOList
    End Function

    ''' <summary>
    ''' Copies each fiscal goal field by field, including the deflated value computed in
    ''' ObterDadosMetaFiscal.
    ''' </summary>
    Private Function ObterMetaFiscalViewModel(metas As List(Of MetaFiscalDTO)) As List(Of MetaFiscalViewModel)
        Dim vm As New List(Of MetaFiscalViewModel)
        For Each item As MetaFiscalDTO In metas
            Dim meta = New MetaFiscalViewModel With {
                    .anoMetaFiscal = item.anoMetaFiscal,
                    .valorRealizadoAnosAnteriores = item.valorRealizadoAnosAnteriores,
                    .tipoMetaFiscal = item.tipoMetaFiscal,
                    .valorConstante = item.valorConstante,
                    .valorConstanteMetaFiscal = item.valorConstanteMetaFiscal,
                    .valorMetaFiscal = item.valorMetaFiscal
            }
            vm.Add(meta)
        Next
        Return vm
    End Function

    ''' <summary>
    ''' Amounts use a fixed 16-character width. Non-negative values get 13 integer digits and
    ''' negative ones 12, so the minus sign keeps the same width. 1234.5 becomes "0000000001234.50"
    ''' and -1234.5 becomes "-000000001234.50", with commas turned into dots. The year passes
    ''' through unchanged and the goal type is padded to two digits.
    ''' </summary>
    Private Function ObterMetaFiscalJson(metas As List(Of MetaFiscalViewModel)) As List(Of MetaFiscalJson)
        Dim vm As New List(Of MetaFiscalJson)
        For Each item In metas
            Dim meta = New MetaFiscalJson() With {
                    .anoMetaFiscal = item.anoMetaFiscal,
                    .valorRealizadoAnosAnteriores = If(item.valorRealizadoAnosAnteriores >= 0, item.valorRealizadoAnosAnteriores.ToString("0000000000000.00").Replace(",", "."), item.valorRealizadoAnosAnteriores.ToString("000000000000.00").Replace(",", ".")),
                    .tipoMetaFiscal = item.tipoMetaFiscal.ToString("00"),
                    .valorConstanteMetaFiscal = If(item.valorConstanteMetaFiscal >= 0, item.valorConstanteMetaFiscal.ToString("0000000000000.00").Replace(",", "."), item.valorConstanteMetaFiscal.ToString("000000000000.00").Replace(",", ".")),
                    .valorMetaFiscal = If(item.valorMetaFiscal >= 0, item.valorMetaFiscal.ToString("0000000000000.00").Replace(",", "."), item.valorMetaFiscal.ToString("000000000000.00").Replace(",", "."))
            }
            vm.Add(meta)
        Next
        Return vm
    End Function

#End Region

#Region "Alienação de ativo"

    ''' <summary>
    ''' Copies each sale DTO. When none are returned, one placeholder with zero values and the
    ''' description "Sem Alienação" is added, so the section always has at least one entry.
    ''' </summary>
    Private Function ObterAlienacaoAtivoViewModel(alienacoes As List(Of AlienacaoBemDTO)) As List(Of AlienacaoBemViewModel)
        Dim viewModel As New List(Of AlienacaoBemViewModel)
        For Each alienacaoDTO As AlienacaoBemDTO In alienacoes
            Dim alienacaoBemViewModel = New AlienacaoBemViewModel With {
                    .anoAlienacao = alienacaoDTO.anoAlienacao,
                    .descricaoAlienacao = alienacaoDTO.descricaoAlienacao,
                    .numeroSequencial = alienacaoDTO.numeroSequencial,
                    .valorAlienacao = alienacaoDTO.valorAlienacao,
                    .numeroLaudoAlienacao = alienacaoDTO.numeroLaudoAlienacao
            }

            viewModel.Add(alienacaoBemViewModel)
        Next

        If viewModel.Count = 0 Then
            viewModel.Add(New AlienacaoBemViewModel() With {.valorAlienacao = 0, .numeroSequencial = 0, .numeroLaudoAlienacao = 0, .descricaoAlienacao = "Sem Alienação"})
        End If

        Return viewModel
    End Function

    ''' <summary>
    ''' The description is cut to 255 characters and the report number to 5. The sequence is padded
    ''' to four digits, so 7 becomes "0007". A non-empty value is formatted with 13 integer and 2
    ''' decimal digits and a dot separator.
    ''' </summary>
    Private Function ObterAlienacaoAtivoJson(alienacoes As List(Of AlienacaoBemViewModel)) As List(Of AlienacaoBemJson)
        Dim lstAlienacao As New List(Of AlienacaoBemJson)

        For Each alienacao In alienacoes
            Dim AlienacaoJson = New AlienacaoBemJson With {.anoAlienacao = alienacao.anoAlienacao,
                                                            .descricaoAlienacao = If(alienacao.descricaoAlienacao.Length > 255, alienacao.descricaoAlienacao.Substring(0, 255), alienacao.descricaoAlienacao),
                                                            .numeroSequencial = alienacao.numeroSequencial.ToString("0000"),
                                                            .valorAlienacao = If(String.IsNullOrEmpty(alienacao.valorAlienacao), String.Empty, alienacao.valorAlienacao.ToString("0000000000000.00").Replace(",", ".")),
                                                            .numeroLaudoAlienacao = If(alienacao.numeroLaudoAlienacao.Length > 5, alienacao.numeroLaudoAlienacao.Substring(0, 5), alienacao.numeroLaudoAlienacao)}

            lstAlienacao.Add(AlienacaoJson)
        Next

        Return lstAlienacao
    End Function

#End Region

#Region "Aplicações de alienações de ativoa"

    ''' <summary>
    ''' Copies each sale-application DTO. When none are returned, one placeholder with a zero value
    ''' and the description "Sem Aplicação de Alienação" is added, so the section always has at
    ''' least one entry.
    ''' </summary>
    Private Function ObterAplicacaoAlienacaoViewModel(aplicacoes As List(Of AplicacaoAlienacaoAtivoDTO)) As List(Of AplicacaoAlienacaoAtivoViewModel)
        Dim viewModel As New List(Of AplicacaoAlienacaoAtivoViewModel)
        For Each aplicacaoDTO As AplicacaoAlienacaoAtivoDTO In aplicacoes
            Dim aplicacaoAlienacaoAtivoViewModel = New AplicacaoAlienacaoAtivoViewModel With {
                    .anoAplicacaoAlienacao = aplicacaoDTO.anoAplicacaoAlienacao,
                    .descricaoAplicacao = aplicacaoDTO.descricaoAplicacao,
                    .numeroSequencial = aplicacaoDTO.numeroSequencial,
                    .valorAplicacao = aplicacaoDTO.valorAplicacao
            }

            viewModel.Add(aplicacaoAlienacaoAtivoViewModel)
        Next

        If viewModel.Count = 0 Then
            viewModel.Add(New AplicacaoAlienacaoAtivoViewModel() With {.valorAplicacao = 0, .descricaoAplicacao = "Sem Aplicação de Alienação"})
        End If

        Return viewModel
    End Function

    ''' <summary>
    ''' Converts each application to JSON text: description capped at 255 characters, four-digit
    ''' sequence, and value with 13 integer and 2 decimal digits and a dot separator.
    ''' </summary>
    Private Function ObterAplicacaoAlienacaoJson(aplicacoes As List(Of AplicacaoAlienacaoAtivoViewModel)) As List(Of AplicacaoAlienacaoAtivoJson)
        Dim lstAplicacao As New List(Of AplicacaoAlienacaoAtivoJson)

        For Each aplicacao In aplicacoes
            ' A description of exactly 255 characters takes the Substring branch, which returns it
            ' whole, so the cap is still 255.
            Dim AplicacaoJson = New AplicacaoAlienacaoAtivoJson With {.anoAplicacaoAlienacao = aplicacao.anoAplicacaoAlienacao,
                                                                        .descricaoAplicacao = If(aplicacao.descricaoAplicacao.Length < 255, aplicacao.descricaoAplicacao, aplicacao.descricaoAplicacao.Substring(0, 255)),
                                                                        .numeroSequencial = aplicacao.numeroSequencial.ToString("0000"),
                                                                        .valorAplicacao = If(String.IsNullOrEmpty(aplicacao.valorAplicacao), String.Empty, aplicacao.valorAplicacao.ToString("0000000000000.00").Replace(",", "."))}

            lstAplicacao.Add(AplicacaoJson)
        Next

        Return lstAplicacao
    End Function

#End Region

#Region "Renuncia de receitas de aumento de despesas"

    ''' <summary>
    ''' Copies each waiver DTO. Unlike the sale sections, an empty source stays empty.
    ''' </summary>
    Private Function ObterRenunciaReceitaViewModel(renuncias As List(Of RenunciaReceitaDTO)) As List(Of RenunciaReceitaViewModel)
        Dim viewModel As New List(Of RenunciaReceitaViewModel)
        For Each renunciaDTO As RenunciaReceitaDTO In renuncias
            Dim renunciaReceitaViewModel = New RenunciaReceitaViewModel With {
                    .descricaoRenunciaAumentoDespesa = renunciaDTO.descricaoRenunciaAumentoDespesa,
                    .numeroSequencial = renunciaDTO.numeroSequencial,
                    .valorRenunciaAumentoDespesa = renunciaDTO.valorRenunciaAumentoDespesa
            }

            viewModel.Add(renunciaReceitaViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' The description is cut to 400 characters and the sequence padded to four digits. The value
    ''' is formatted with 13 integer and 2 decimal digits, and the comma is turned into a dot, so
    ''' 50.25 becomes "0000000000050.25".
    ''' </summary>
    Private Function ObterRenunciaReceitaJson(renuncias As List(Of RenunciaReceitaViewModel)) As List(Of RenunciaReceitaJson)
        Dim lstCompensacao As New List(Of RenunciaReceitaJson)

        For Each compensacao In renuncias
            Dim compensacaoJson = New RenunciaReceitaJson With {.descricaoRenunciaAumentoDespesa = If(compensacao.descricaoRenunciaAumentoDespesa.Length > 400, compensacao.descricaoRenunciaAumentoDespesa.Substring(0, 400), compensacao.descricaoRenunciaAumentoDespesa),
                                                                .numeroSequencial = compensacao.numeroSequencial.ToString("0000"),
                                                                .valorRenunciaAumentoDespesa = compensacao.valorRenunciaAumentoDespesa.ToString("0000000000000.00").Replace(",", ".")}

            lstCompensacao.Add(compensacaoJson)
        Next

        Return lstCompensacao
    End Function

#End Region

#Region "Compensação para renuncia de receitas"

    ''' <summary>
    ''' Copies each compensation DTO. An empty source gives an empty list.
    ''' </summary>
    Private Function ObterCompensacaoRenunciaReceitaViewModel(compensacoes As List(Of CompensacaoRenunciaReceitaDTO)) As List(Of CompensacaoRenunciaReceitaViewModel)
        Dim viewModel As New List(Of CompensacaoRenunciaReceitaViewModel)
        For Each compensacaoDTO As CompensacaoRenunciaReceitaDTO In compensacoes
            Dim compensacaoRenunciaReceitaViewModel = New CompensacaoRenunciaReceitaViewModel With {
                    .descricaoCompensacao = compensacaoDTO.descricaoCompensacao,
                    .numeroSequencial = compensacaoDTO.numeroSequencial,
                    .valorCompensacao = compensacaoDTO.valorCompensacao
            }

            viewModel.Add(compensacaoRenunciaReceitaViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' The description is capped at 400 characters and the sequence padded to four digits. The
    ''' value uses 13 integer and 2 decimal digits with a dot separator.
    ''' </summary>
    Private Function ObterCompensacaoRenunciaReceitaJson(compensacoes As List(Of CompensacaoRenunciaReceitaViewModel)) As List(Of CompensacaoRenunciaReceitaJson)
        Dim lstCompensacao As New List(Of CompensacaoRenunciaReceitaJson)

        For Each compensacao In compensacoes
            Dim compensacaoJson = New CompensacaoRenunciaReceitaJson With {.descricaoCompensacao = If(compensacao.descricaoCompensacao.Length <= 400, compensacao.descricaoCompensacao, compensacao.descricaoCompensacao.Substring(0, 400)),
                                                                            .numeroSequencial = compensacao.numeroSequencial.ToString("0000"),
                                                                            .valorCompensacao = compensacao.valorCompensacao.ToString("0000000000000.00").Replace(",", ".")}

            lstCompensacao.Add(compensacaoJson)
        Next

        Return lstCompensacao
    End Function

#End Region

#Region "Passivos Contingentes"
    ''' <summary>
    ''' Copies each contingent liability DTO. An empty source gives an empty list.
    ''' </summary>
    Private Function ObterPassivoContingenteViewModel(passivos As List(Of PassivoContingenteDTO)) As List(Of PassivoContingenteViewModel)
        Dim viewModel As New List(Of PassivoContingenteViewModel)
        For Each passivoDTO As PassivoContingenteDTO In passivos
            Dim passivoContingenteViewModel = New PassivoContingenteViewModel With {
                    .descricaoPassivoContingente = passivoDTO.descricaoPassivoContingente,
                    .tipoPassivoContingente = passivoDTO.tipoPassivoContingente,
                    .valorPassivoContingente = passivoDTO.valorPassivoContingente
            }

            viewModel.Add(passivoContingenteViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' The description is cut to 255 characters and the type padded to two digits. The value uses
    ''' 13 integer and 2 decimal digits with a dot separator.
    ''' </summary>
    Private Function ObterPassivoContingenteJson(passivos As List(Of PassivoContingenteViewModel)) As List(Of PassivoContingenteJson)
        Dim lstCompensacao As New List(Of PassivoContingenteJson)

        For Each compensacao In passivos
            Dim compensacaoJson = New PassivoContingenteJson With {.descricaoPassivoContingente = If(compensacao.descricaoPassivoContingente.Length > 255, compensacao.descricaoPassivoContingente.Substring(0, 255), compensacao.descricaoPassivoContingente),
                                                                    .tipoPassivoContingente = compensacao.tipoPassivoContingente.ToString("00"),
                                                                    .valorPassivoContingente = compensacao.valorPassivoContingente.ToString("0000000000000.00").Replace(",", ".")}

            lstCompensacao.Add(compensacaoJson)
        Next

        Return lstCompensacao
    End Function

#End Region

#Region "Documento"
    ''' <summary>
    ''' Keeps only the part of the stored name after the last backslash, so "pasta\anexo.pdf"
    ''' becomes "anexo.pdf". A name without a backslash gives LastIndexOf -1, so Substring(0) keeps
    ''' it whole. NOME_ARQUIVO is set first in the initializer, and the content is then extracted by
    ''' a new ArquivoServico per document, using the record id and that short name.
    ''' </summary>
    Private Function ObterDocumentoViewModel(documentos As List(Of ArquivoDTO)) As List(Of ArquivoViewModel)
        Dim resultado = New List(Of ArquivoViewModel)
        For Each item In documentos
            Dim arquivo = New ArquivoViewModel() With {.NOME_ARQUIVO = item.NOME.Substring(item.NOME.LastIndexOf("\") + 1),
                .ARQUIVO = New ArquivoServico().ExtrairArquivo(item.ID, .NOME_ARQUIVO)
            }

            resultado.Add(arquivo)
        Next
        Return resultado
    End Function

    ''' <summary>
    ''' Each document's bytes are sent as Base64 text next to its short file name.
    ''' </summary>
    Private Function ObterDocumentoJson(documentos As List(Of ArquivoViewModel)) As List(Of ArquivoLdoJson)
        Dim lsReturn As New List(Of ArquivoLdoJson)
        For Each documento In documentos
            Dim documentoJson = New ArquivoLdoJson With {.nomeArquivo = documento.NOME_ARQUIVO,
                                                           .arquivo = Convert.ToBase64String(documento.ARQUIVO)}

            lsReturn.Add(documentoJson)
        Next
        Return lsReturn
    End Function
#End Region

#Region "Publicidade"

    ''' <summary>
    ''' Copies each publication DTO. An empty source gives an empty list.
    ''' </summary>
    Private Function ObterPublicidadeViewModel(publicidades As List(Of PublicidadeLdoDTO)) As List(Of PublicidadeLdoViewModel)
        Dim viewModel As New List(Of PublicidadeLdoViewModel)
        For Each publicidade As PublicidadeLdoDTO In publicidades
            Dim publicidadeLdoViewModel = New PublicidadeLdoViewModel With {
                    .dataPublicacao = publicidade.dataPublicacao,
                    .numeroSequencial = publicidade.numeroSequencial,
                    .tipoMeioComunicacao = publicidade.tipoMeioComunicacao,
                    .nomeVeiculoComunicacao = publicidade.nomeVeiculoComunicacao
            }

            viewModel.Add(publicidadeLdoViewModel)
        Next

        Return viewModel
    End Function

    ''' <summary>
    ''' The date becomes yyyy-MM-dd text, and the sequence and medium are padded to two digits,
    ''' unlike the four-digit sequences of other sections. The vehicle name is empty when null or
    ''' whitespace and otherwise cut to 100 characters. The URL is empty when null or empty and
    ''' otherwise cut to 1000.
    ''' </summary>
    Private Function ObterPublicidadeJson(publicidades As List(Of PublicidadeLdoViewModel)) As List(Of PublicidadeJson)
        Dim lstPublicidade As New List(Of PublicidadeJson)

        For Each publicidade In publicidades
            Dim PublicidadeJson = New PublicidadeJson With {.dataPublicacao = publicidade.dataPublicacao.ToString("yyyy-MM-dd"),
                                                                .numeroSequencial = publicidade.numeroSequencial.ToString("00"),
                                                                .tipoMeioComunicacao = publicidade.tipoMeioComunicacao.ToString("00"),
                                                                .nomeVeiculoComunicacao = If(String.IsNullOrWhiteSpace(publicidade.nomeVeiculoComunicacao), String.Empty, If(publicidade.nomeVeiculoComunicacao.Length > 100, publicidade.nomeVeiculoComunicacao.Substring(0, 100), publicidade.nomeVeiculoComunicacao)),
                                                                .urlPublicidade = If(String.IsNullOrEmpty(publicidade.urlPublicidade), String.Empty, If(publicidade.urlPublicidade.Length > 1000, publicidade.urlPublicidade.Substring(0, 1000), publicidade.urlPublicidade))}

            lstPublicidade.Add(PublicidadeJson)
        Next

        Return lstPublicidade
    End Function

#End Region

End Class
