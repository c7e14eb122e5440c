' Manages bank agency records: it reads them through the agency DAO, converts between the Agencia
' domain entity and AgenciaViewModel with AutoMapper, and attaches the bank and neighbourhood view
' models to each agency. Every dependency is held in Shared fields, so all instances share one
' DAO, one factory and one set of collaborating services, and each constructor call replaces them.
' Saving goes through subMontaViewModel, which builds and validates the domain entity before
' Adicionar or Atualizar reaches the DAO. The BACEN import, the conversions between agency and
' service post, and the placeholder "AG" agencies for banks left without BACEN agencies are all
' built from these same read and save methods.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports System.Configuration
Imports [AS].Componente

Public Class AgenciaServico
    Implements IAgenciaServico

    ''' <summary>
    ''' These collaborating services are assigned only in the constructor, so every method that uses
    ''' them needs at least one instance to have been constructed first.
    ''' </summary>
    Private Shared contaContabilServico As IContaContabilServico
    Private Shared fornecedorServico As IFornecedorServico
    Private Shared agenciaBacenServico As IAgenciaBacenServico
    Private Shared postoAtendimentoServico As IPostoAtendimentoServico
    Private Shared bairroServico As IBairroServico
    Private Shared bancoServico As IBancoServico
    Private Shared municipioServico As IMunicipioServico
    ''' <summary>
    ''' Defaults to the "ado.net" provider. subMontaViewModel also reads this value and skips entity
    ''' validation when it equals "mock".
    ''' </summary>
    Private Shared provider As String = "ado.net"
    ''' <summary>
    ''' Built when the type is first used, from the default provider. The constructor rebuilds it
    ''' only when the mock flag is set, so a later default instance keeps whatever provider an
    ''' earlier mock instance loaded.
    ''' </summary>
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared agenciaDAO As IAgenciaDAO = factory.AgenciaDAO


    ''' <summary>
    ''' Because the fields are Shared, the services disposed here are the same objects that every
    ''' other AgenciaServico instance is using.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Call agenciaDAO.Dispose()
        Call contaContabilServico.Dispose()
        Call agenciaBacenServico.Dispose()
        Call bairroServico.Dispose()
        Call bancoServico.Dispose()
        Call municipioServico.Dispose()
        Call postoAtendimentoServico.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock set, the provider name is read from the "DataProviderMock" app setting
    ''' in the executing assembly's config file, and the factory and DAO are rebuilt from it. Each
    ''' collaborating service receives the same flag so they all use the same kind of data source.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            agenciaDAO = factory.AgenciaDAO
        End If
        contaContabilServico = New ContaContabilServico(dataProviderMock)
        agenciaBacenServico = New AgenciaBacenServico(dataProviderMock)
        postoAtendimentoServico = New PostoAtendimentoServico(dataProviderMock)
        bairroServico = New BairroServico(dataProviderMock)
        bancoServico = New BancoServico(dataProviderMock)
        municipioServico = New MunicipioServico(dataProviderMock)
        fornecedorServico = New FornecedorServico(dataProviderMock)

        ' Registers the agency mappings that every Mapper.Map call in this class depends on.
        AutoMapperConfig.InicializarAutoMapperAgencia()
    End Sub

    ''' <summary>
    ''' Linear search that returns the first bank whose Id matches, or Nothing. Callers run it once
    ''' per agency against a list they loaded once.
    ''' </summary>
    Private Function funObterBanco(parListaBancoViewModel As ICollection(Of BancoViewModel), parIDBanco As Integer) As BancoViewModel
        For Each banco In parListaBancoViewModel
            If banco.Id = parIDBanco Then
                Return banco
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Ids of zero or less return Nothing without scanning, so an agency stored with ID_PPABAIRRO =
    ''' 0, as the placeholder agencies are, ends up with no Bairro.
    ''' </summary>
    Private Function funObterBairro(parListaBairroViewModel As ICollection(Of BairroViewModel), parIDBairro As Integer) As BairroViewModel
        If parIDBairro > 0 Then
            For Each bairro In parListaBairroViewModel
                If bairro.ID = parIDBairro Then
                    Return bairro
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the bank and neighbourhood lists once per call, then links each mapped agency to them
    ''' in memory by ID_PPABANCO and ID_PPABAIRRO. This avoids one lookup query per agency.
    ''' </summary>
    Public Function ObterTodos(parDataBasePA As DAODatabase) As System.Collections.Generic.ICollection(Of AgenciaViewModel) Implements IAgenciaServico.ObterTodos
        Dim lAgencias As List(Of AgenciaViewModel) = New List(Of AgenciaViewModel)
        Dim lAgenciaViewModel As AgenciaViewModel
        Dim lListaAgencias As ICollection(Of Agencia) = agenciaDAO.ObterTodos(parDataBasePA)
        Dim lListaBancos As ICollection(Of BancoViewModel) = ObterListaBancos(parDataBasePA)
        Dim lListaBairros As ICollection(Of BairroViewModel) = ObterListaBairros(parDataBasePA)

        For Each agencia In lListaAgencias
            lAgenciaViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(agencia)
            lAgenciaViewModel.Banco = funObterBanco(lListaBancos, agencia.ID_PPABANCO)
            lAgenciaViewModel.Bairro = funObterBairro(lListaBairros, agencia.ID_PPABAIRRO)
            lAgencias.Add(lAgenciaViewModel)
        Next

        Return lAgencias
    End Function

    Public Function ObterTodosVinculadosContasBancarias(parDataBasePA As DAODatabase) As System.Collections.Generic.ICollection(Of AgenciaViewModel) Implements IAgenciaServico.ObterTodosVinculadosContasBancarias
        Dim lAgencias As List(Of AgenciaViewModel) = New List(Of AgenciaViewModel)
        Dim lListaAgencias As ICollection(Of Agencia) = agenciaDAO.ObterTodosVinculadosContasBancarias(parDataBasePA)
        Dim lAgenciaViewModel As AgenciaViewModel
        ' Unlike ObterTodos, this uses new BancoServico and BairroServico instances built with
        ' their default constructors instead of the shared ones.
        Dim lBancoServico As IBancoServico = New BancoServico()
        Dim lBairroServico As IBairroServico = New BairroServico()
        Dim lListaBancos As ICollection(Of BancoViewModel) = lBancoServico.ObterTodos(False, parDataBasePA)
        Dim lListaBairros As ICollection(Of BairroViewModel) = lBairroServico.ObterTodos(parDataBasePA)

        For Each agencia In lListaAgencias
            lAgenciaViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(agencia)
            lAgenciaViewModel.Banco = funObterBanco(lListaBancos, agencia.ID_PPABANCO)
            lAgenciaViewModel.Bairro = funObterBairro(lListaBairros, agencia.ID_PPABAIRRO)
            lAgencias.Add(lAgenciaViewModel)
        Next

        Return lAgencias
    End Function

    Public Function ObterPorBanco(parIdBanco As Integer, parDataBasePA As DAODatabase) As System.Collections.Generic.ICollection(Of AgenciaViewModel) Implements IAgenciaServico.ObterPorBanco
        Dim lAgencias As List(Of AgenciaViewModel) = New List(Of AgenciaViewModel)
        Dim lListaAgencias As ICollection(Of Agencia) = agenciaDAO.ObterPorBanco(parIdBanco, parDataBasePA)
        Dim lAgenciaViewModel As AgenciaViewModel
        Dim lListaBancos As ICollection(Of BancoViewModel) = ObterListaBancos(parDataBasePA)
        Dim lListaBairros As ICollection(Of BairroViewModel) = ObterListaBairros(parDataBasePA)

        For Each agencia In lListaAgencias
            lAgenciaViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(agencia)
            lAgenciaViewModel.Banco = funObterBanco(lListaBancos, agencia.ID_PPABANCO)
            lAgenciaViewModel.Bairro = funObterBairro(lListaBairros, agencia.ID_PPABAIRRO)
            lAgencias.Add(lAgenciaViewModel)
        Next

        Return lAgencias
    End Function

    ''' <summary>
    ''' The filter is an equality test, not "active only when requested": passing False returns only
    ''' inactive agencies. For example, with agencies A (active) and B (inactive), True returns A
    ''' and False returns B.
    ''' </summary>
    Public Function ObterPorBanco(parIdBanco As Integer, parSomenteAtivas As Boolean, parDataBasePA As DAODatabase) As System.Collections.Generic.ICollection(Of AgenciaViewModel) Implements IAgenciaServico.ObterPorBanco
        Return (From ag In ObterPorBanco(parIdBanco, parDataBasePA) Where ag.Ativo = parSomenteAtivas).ToList()
    End Function

    Public Function ObterPorPostoAtendimento(parIdPostoAtendimento As Integer, parDatabasePA As DAODatabase) As AgenciaViewModel Implements IAgenciaServico.ObterPorPostoAtendimento
        Dim lPostoAtendimento As Agencia = agenciaDAO.ObterPorPostoAtendimento(parIdPostoAtendimento, parDatabasePA)
        ' AutoMapper maps a Nothing source to Nothing by default, so a missing record comes
        ' through as Nothing and the enrichment below is skipped.
        Dim lViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(lPostoAtendimento)

        If lViewModel IsNot Nothing Then
            ' The bank is looked up by its BACEN code, not by ID_PPABANCO as in the list methods.
            lViewModel.Banco = bancoServico.ObterPorCodigo(lPostoAtendimento.CodigoBacen, parDatabasePA)
            lViewModel.Bairro = bairroServico.Obter(lPostoAtendimento.ID_PPABAIRRO, parDatabasePA)
        End If
        Return lViewModel
    End Function

    ''' <summary>
    ''' Builds the domain entity through the ByRef parameter. Bairro is optional, but Banco must be
    ''' set, because its Id and CodigoBacen are read with no null check.
    ''' </summary>
    Private Sub subMontaViewModel(parAgenciaViewModel As AgenciaViewModel, ByRef parAgencia As Dominio.Agencia)
        parAgencia = AutoMapper.Mapper.Map(Of Dominio.Agencia)(parAgenciaViewModel)

        If parAgenciaViewModel.Bairro IsNot Nothing Then
            parAgencia.ID_PPABAIRRO = parAgenciaViewModel.Bairro.ID
        End If

        parAgencia.ID_PPABANCO = parAgenciaViewModel.Banco.Id
        parAgencia.CodigoBacen = parAgenciaViewModel.Banco.CodigoBacen

        ' Id 0 marks a record that has not been saved yet, so only new agencies get an inclusion
        ' date. Updates keep the value that came through the mapping.
        If parAgencia.Id = 0 Then
            parAgencia.DataInclusao = FuncoesCalendario.fugObterDataCorrente()
        End If

        ' Validation runs only when the provider is not "mock". Any errors collected by EhValido
        ' are passed to TratamentoExcecoes.sugRepassaMensagemExcecao.
        If (provider <> "mock") Then
            If Not parAgencia.EhValido() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(parAgencia.Erros)
            End If
        End If
    End Sub

    Public Function Adicionar(parAgencia As AgenciaViewModel, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.Adicionar
        Dim lAgencia As Dominio.Agencia = Nothing
        subMontaViewModel(parAgencia, lAgencia)

        If Not agenciaDAO.Adicionar(lAgencia, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

    Public Function Atualizar(parAgencia As AgenciaViewModel, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.Atualizar
        Dim lAgencia As Dominio.Agencia = Nothing

        ' The financial product check runs only when the agency is being saved as inactive. Saving
        ' an agency as active skips it.
        If Not parAgencia.Ativo AndAlso Not VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parAgencia.Id, parDataBasePA) Then
            Return False
        Else
            subMontaViewModel(parAgencia, lAgencia)
        End If

        If Not agenciaDAO.Atualizar(lAgencia, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function

    Public Function Excluir(parIdAgencia As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.Excluir
        ' Linked bank accounts are checked before the DAO delete is attempted.
        If Not VerificarSePossuiRelacionamentoContaBancaria(parIdAgencia, parDataBasePA) Then
            Return False
        End If

        If Not agenciaDAO.Excluir(parIdAgencia, parDataBasePA) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Matches on both the bank's BACEN code and the agency code. If nothing matches, it returns a
    ''' new empty view model with Id 0, which the import later treats as an insert. Every agency in
    ''' the list needs a non-null Banco.
    ''' </summary>
    Private Function ObterAgenciaLista(parListaAgenciaBase As ICollection(Of AgenciaViewModel), parAgenciaArquivo As AgenciaBacenViewModel) As AgenciaViewModel
        For Each agencia In parListaAgenciaBase
            If agencia.Banco.CodigoBacen = parAgenciaArquivo.CodigoBanco AndAlso agencia.Codigo = parAgenciaArquivo.Codigo Then
                Return agencia
            End If
        Next
        Return New AgenciaViewModel
    End Function

    ''' <summary>
    ''' Compares names in upper case with accents removed, within the same municipality, so "São
    ''' José" and "SAO JOSE" count as the same neighbourhood.
    ''' </summary>
    Private Function ObterBairroLista(parListaBairroBase As ICollection(Of BairroViewModel), parIdMunicipio As Integer, parNomeBairro As String, parDataBasePPA As DAODatabase) As BairroViewModel
        For Each bairro In parListaBairroBase
            If Not bairro.Municipio Is Nothing AndAlso bairro.Municipio.ID = parIdMunicipio AndAlso String.Equals(FuncoesGerais.fugRetiraAcentoTexto(bairro.Nome.ToUpper), FuncoesGerais.fugRetiraAcentoTexto(parNomeBairro.ToUpper)) Then
                Return bairro
            End If
        Next

        ' When no neighbourhood matches, it is created, read back by name and appended to the
        ' caller's cached list. Later rows with the same name then find it in the list instead of
        ' inserting it again.
        If Not bairroServico.Adicionar(parIdMunicipio, parNomeBairro, parDataBasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar o bairro")
            Return Nothing
        Else
            Dim lBairro As BairroViewModel = bairroServico.ObterPorNome(parIdMunicipio, parNomeBairro, parDataBasePPA)
            parListaBairroBase.Add(lBairro)
            Return lBairro
        End If
    End Function

    ''' <summary>
    ''' Overwrites the agency's data with the BACEN row and marks it as an active, common agency
    ''' tied to that BACEN record. idOperacao becomes "A" for an agency that already has an Id and
    ''' "I" for a new one.
    ''' </summary>
    Private Function SubstituiInformacoesAgencia(parDadosBase As AgenciaViewModel, parDadosAtualizar As AgenciaBacenViewModel, parListaBanco As ICollection(Of BancoViewModel)) As AgenciaViewModel
        parDadosBase.Ativo = True
        parDadosBase.Tipo = TipoAgenciaBancaria.Comum
        parDadosBase.AnoCriacao = If(parDadosAtualizar.DataInicio >= Date.MinValue, parDadosAtualizar.DataInicio.Year, 1900)
        parDadosBase.Banco = ObterBancoPorCodigo(parListaBanco, parDadosAtualizar.CodigoBanco)
        parDadosBase.Nome = parDadosAtualizar.Nome
        parDadosBase.Codigo = parDadosAtualizar.Codigo
        parDadosBase.idOperacao = If(parDadosBase.Id > 0, "A", "I")
        parDadosBase.IdAgenciaBacen = parDadosAtualizar.Id
        ' Clearing the service-post link marks the record as coming from a BACEN agency, not from
        ' a service post.
        parDadosBase.IdPostoAtendimentoBacen = 0

        Return parDadosBase
    End Function

    ''' <summary>
    ''' InformacoesBancariasFactory picks the check-digit calculator for the given bank code, and
    ''' the agency code is passed to it as a string.
    ''' </summary>
    Private Function CalculaDigitoAgencia(parCodigoBacen As Integer, parCodigoAgencia As Integer) As String
        Dim lInformacaoBancaria As IInformacoesBancariasServico = InformacoesBancariasFactory.Obter(parCodigoBacen)
        Return lInformacaoBancaria.CalcularDigitoAgencia(CStr(parCodigoAgencia))
    End Function

    ''' <summary>
    ''' A value is built only when the municipality's state parameter is "PR" and no TC code exists
    ''' yet. For example, code 1234 with digit "5" gives "1234-5", and code 1234 with an empty digit
    ''' gives "1234". In every other case the existing value is returned unchanged, even if it is
    ''' empty.
    ''' </summary>
    Private Function CalculaAgenciaTC(parCodigoAgencia As Integer, parDigito As String, parAgenciaTC As String) As String
        If ParametrosSistema.UFPrefeitura = "PR" AndAlso String.IsNullOrWhiteSpace(parAgenciaTC) Then
            Return parCodigoAgencia.ToString() & If(String.IsNullOrWhiteSpace(parDigito), "", String.Format("-{0}", parDigito))
        Else
            Return parAgenciaTC
        End If
    End Function


    Private Function ObterListaAgenciasBacen(parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacenViewModel)
        Return agenciaBacenServico.ObterTodos("S", parDataBasePA)
    End Function

    Private Function ObterListaBairros(parDataBasePA As DAODatabase) As ICollection(Of BairroViewModel)
        Return bairroServico.ObterTodos(parDataBasePA)
    End Function

    Private Function ObterListaBancos(parDataBasePA As DAODatabase) As ICollection(Of BancoViewModel)
        Return bancoServico.ObterTodos(False, parDataBasePA)
    End Function

    Private Function ObterListaMunicipios(parDataBasePA As DAODatabase) As ICollection(Of MunicipioViewModel)
        Return municipioServico.ObterTodos(parDataBasePA)
    End Function

    ''' <summary>
    ''' Returns Nothing when no bank has that BACEN code.
    ''' </summary>
    Private Function ObterBancoPorCodigo(parListaBanco As ICollection(Of BancoViewModel), parCodigoBanco As Short) As BancoViewModel
        Return (From bb In parListaBanco Where bb.CodigoBacen = parCodigoBanco).FirstOrDefault
    End Function

    ''' <summary>
    ''' FirstOrDefault returns Nothing when no municipality has that IBGE code, and reading .ID from
    ''' Nothing then raises NullReferenceException. The Try blocks in the public callers catch that
    ''' exception.
    ''' </summary>
    Private Function ObterIdMunicipio(parListaMunicipio As ICollection(Of MunicipioViewModel), parCodigoIBGE As Integer) As Integer
        Return (From bb In parListaMunicipio Where bb.Codigo = parCodigoIBGE).FirstOrDefault.ID
    End Function
    ''' <summary>
    ''' Reconciles the agency table with the BACEN agency list. It loads the reference lists once,
    ''' then inserts or updates one agency per BACEN row, and finally deactivates agencies left
    ''' without a BACEN counterpart. The first failed save returns False at once; rows saved before
    ''' that point are not undone by this method.
    ''' </summary>
    Public Function ImportarAgenciasAPartirDadosBacen(parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.ImportarAgenciasAPartirDadosBacen
        Try

            Dim lAgenciaViewModel As AgenciaViewModel

            'Inicia procedimetno de importacao de agencia
            Dim lListaAgenciasBacen As ICollection(Of AgenciaBacenViewModel) = ObterListaAgenciasBacen(parDataBasePA)

            ' An empty or missing BACEN list stops the import before anything is changed or
            ' deactivated.
            If lListaAgenciasBacen Is Nothing OrElse lListaAgenciasBacen.Count = 0 Then
                Return False
            End If

            ' Existing agencies are read once, before the loop, and rows are matched only against
            ' this snapshot.
            Dim lListaAgencia As ICollection(Of AgenciaViewModel) = ObterTodos(parDataBasePA)
            Dim lListaBairro As ICollection(Of BairroViewModel) = ObterListaBairros(parDataBasePA)
            Dim lListaBanco As ICollection(Of BancoViewModel) = ObterListaBancos(parDataBasePA)
            Dim lListaMunicipio As ICollection(Of MunicipioViewModel) = ObterListaMunicipios(parDataBasePA)

            For Each agenciaBacen In lListaAgenciasBacen
                ' BACEN rows without a municipality code are skipped, because the neighbourhood
                ' cannot be resolved without one.
                If agenciaBacen.Municipio > 0 Then
                    ' Verificar existencia de cadastro na tabela PPAAgencia com CodigoAgencia e CodigoBanco
                    lAgenciaViewModel = ObterAgenciaLista(lListaAgencia, agenciaBacen)

                    'Se não existir cria um.
                    'Alimenta ou altera os dados 
                    lAgenciaViewModel = SubstituiInformacoesAgencia(lAgenciaViewModel, agenciaBacen, lListaBanco)
                    ' The municipality's IBGE code is converted to its internal ID, and the
                    ' neighbourhood is found or created inside that municipality.
                    lAgenciaViewModel.Bairro = ObterBairroLista(lListaBairro, ObterIdMunicipio(lListaMunicipio, agenciaBacen.Municipio), agenciaBacen.Bairro, parDataBasePA)

                    ' The check digit is recalculated on every import from the bank and agency
                    ' codes. It has to be set before CalculaAgenciaTC, which uses it.
                    lAgenciaViewModel.Digito = CalculaDigitoAgencia(lAgenciaViewModel.Banco.CodigoBacen, lAgenciaViewModel.Codigo)

                    lAgenciaViewModel.cdAgenciaTC = CalculaAgenciaTC(lAgenciaViewModel.Codigo, lAgenciaViewModel.Digito, lAgenciaViewModel.cdAgenciaTC)

                    ' The Id set by ObterAgenciaLista decides the operation: a matched agency is
                    ' updated, and an empty new one is inserted.
                    If lAgenciaViewModel.Id > 0 Then
                        If Not Atualizar(lAgenciaViewModel, parDataBasePA) Then
                            Return False
                        End If
                    Else
                        If Not Adicionar(lAgenciaViewModel, parDataBasePA) Then
                            Return False
                        End If
                    End If
                End If
            Next

            'Desativar todas PPAAgencia que não possuem correspondente na BACEN
            If Not agenciaDAO.DesativarTodosCadastrosNaoVinculados(parDataBasePA) Then
                ' The final deactivation runs only after every row has been saved successfully.
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception, including a failed municipality lookup, is passed to
            ' sugRepassaMensagemExcecao, and the method then reports False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Turns an existing agency into a TC-type agency tied to a service post. It copies the post's
    ''' name and resolves the post's neighbourhood within the post's municipality. Because the
    ''' agency stays active, Atualizar does not run the financial product check.
    ''' </summary>
    Public Function ConverterAgenciaParaPostoAtendimento(parIdAgencia As Integer, parIdPostoAtendimento As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.ConverterAgenciaParaPostoAtendimento
        Try
            Dim lAgenciaBase As AgenciaViewModel = ObterAgencia(parIdAgencia, parDataBasePA)
            Dim lPostoAtendimentoBase As PostoAtendimentoViewModel = postoAtendimentoServico.Obter(parIdPostoAtendimento, parDataBasePA)

            If lAgenciaBase Is Nothing OrElse lPostoAtendimentoBase Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o cadastro da agência ou do posto de atendimento.")
            End If

            Dim lListaBairro As ICollection(Of BairroViewModel) = ObterListaBairros(parDataBasePA)
            Dim lListaMunicipio As ICollection(Of MunicipioViewModel) = ObterListaMunicipios(parDataBasePA)

            lAgenciaBase.Ativo = True
            lAgenciaBase.Nome = lPostoAtendimentoBase.Nome
            lAgenciaBase.Tipo = TipoAgenciaBancaria.TC
            lAgenciaBase.idOperacao = "A"
            ' The service-post link stores the post Id that was passed in.
            lAgenciaBase.IdPostoAtendimentoBacen = parIdPostoAtendimento
            lAgenciaBase.Bairro = ObterBairroLista(lListaBairro, ObterIdMunicipio(lListaMunicipio, lPostoAtendimentoBase.Municipio), lPostoAtendimentoBase.Bairro, parDataBasePA)

            If Not Atualizar(lAgenciaBase, parDataBasePA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a service-post agency back into a common agency and marks it inactive, so Atualizar
    ''' runs the financial product check. parIdAgenciaBacen = 0 is allowed: then no BACEN record is
    ''' needed, and the current name and neighbourhood are kept.
    ''' </summary>
    Public Function ConverterPostoAtendimentoParaAgencia(parIdAgencia As Integer, parIdAgenciaBacen As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.ConverterPostoAtendimentoParaAgencia
        Try
            Dim lAgenciaBase As AgenciaViewModel = ObterAgencia(parIdAgencia, parDataBasePA)
            Dim lAgenciaBacenBase As AgenciaBacenViewModel = agenciaBacenServico.Obter(parIdAgenciaBacen, parDataBasePA)

            If lAgenciaBase Is Nothing OrElse (lAgenciaBacenBase Is Nothing AndAlso parIdAgenciaBacen > 0) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi localizado o cadastro da agência ou da agência do BACEN.")
            End If

            Dim lListaBairro As ICollection(Of BairroViewModel) = ObterListaBairros(parDataBasePA)
            Dim lListaMunicipio As ICollection(Of MunicipioViewModel) = ObterListaMunicipios(parDataBasePA)

            lAgenciaBase.Ativo = False
            ' For example, with a BACEN record the agency takes the BACEN name; with id 0 it keeps
            ' its own name.
            lAgenciaBase.Nome = If(lAgenciaBacenBase IsNot Nothing, lAgenciaBacenBase.Nome, lAgenciaBase.Nome)
            lAgenciaBase.Tipo = TipoAgenciaBancaria.Comum
            lAgenciaBase.idOperacao = "A"
            lAgenciaBase.IdPostoAtendimentoBacen = 0

            If lAgenciaBacenBase IsNot Nothing Then
                lAgenciaBase.Bairro = ObterBairroLista(lListaBairro, ObterIdMunicipio(lListaMunicipio, lAgenciaBacenBase.Municipio), lAgenciaBacenBase.Bairro, parDataBasePA)
            End If

            If Not Atualizar(lAgenciaBase, parDataBasePA) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The view models are mapped to domain types before the DAO query, and parBairro may be
    ''' Nothing. The DAO produces the String result.
    ''' </summary>
    Public Function ObterPorBairroEBanco(ByVal parDataBasePA As DAODatabase, ByVal parBanco As BancoViewModel, ByVal parMunicipio As MunicipioViewModel, Optional ByVal parBairro As BairroViewModel = Nothing, Optional parSomenteCadastrosAtivos As Boolean = False) As String Implements IAgenciaServico.ObterPorBairroEBanco

        Dim lBanco As Dominio.Banco = AutoMapper.Mapper.Map(Of Dominio.Banco)(parBanco)
        Dim lMunicipio As Dominio.Municipio = AutoMapper.Mapper.Map(Of Dominio.Municipio)(parMunicipio)
        Dim lBairro As Dominio.Bairro = AutoMapper.Mapper.Map(Of Dominio.Bairro)(parBairro)

        Return agenciaDAO.ObterPorBairroEBanco(parDataBasePA, lBanco, lMunicipio, lBairro, parSomenteCadastrosAtivos)

    End Function

    ''' <summary>
    ''' Looks an agency up by bank code and agency code, both as Short. The result is enriched the
    ''' same way as in the Id overload.
    ''' </summary>
    Public Function ObterAgencia(parCdBanco As Short, parcdAgencia As Short, parDataBasePA As DAODatabase) As AgenciaViewModel Implements IAgenciaServico.ObterAgencia
        Dim lAgencia As Agencia = agenciaDAO.ObterAgencia(parCdBanco, parcdAgencia, parDataBasePA)
        Dim lViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(lAgencia)

        If lViewModel IsNot Nothing Then
            lViewModel.Banco = bancoServico.ObterPorCodigo(lAgencia.CodigoBacen, parDataBasePA)
            lViewModel.Bairro = bairroServico.Obter(lAgencia.ID_PPABAIRRO, parDataBasePA)
        End If
        Return lViewModel
    End Function

    ''' <summary>
    ''' Returns Nothing when no agency has this Id. Otherwise the bank is resolved by BACEN code and
    ''' the neighbourhood by its Id.
    ''' </summary>
    Public Function ObterAgencia(parID As Integer, parDataBasePA As DAODatabase) As AgenciaViewModel Implements IAgenciaServico.ObterAgencia
        Dim lAgencia As Agencia = agenciaDAO.ObterAgencia(parID, parDataBasePA)
        Dim lViewModel = AutoMapper.Mapper.Map(Of AgenciaViewModel)(lAgencia)

        If lViewModel IsNot Nothing Then
            lViewModel.Banco = bancoServico.ObterPorCodigo(lAgencia.CodigoBacen, parDataBasePA)
            lViewModel.Bairro = bairroServico.Obter(lAgencia.ID_PPABAIRRO, parDataBasePA)
        End If
        Return lViewModel
    End Function

    Public Function DesativarTodosCadastrosBanco(parcdBanco As Short, parDataBasePPA As DAODatabase) As Boolean Implements IAgenciaServico.DesativarTodosCadastrosBanco
        If Not agenciaDAO.DesativarTodosCadastrosBanco(parcdBanco, parDataBasePPA) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Accounting accounts are checked first. If any exist, the message lists only those and
    ''' returns True without checking creditors. parMensagem is replaced, not appended to, and stays
    ''' unchanged when False is returned. The agency must exist, because its fields are read with no
    ''' null check.
    ''' </summary>
    Public Function AgenciaEmUso(parID As Integer, parDataBasePA As DAODatabase, ByRef parMensagem As AutoStringBuilder) As Boolean Implements IAgenciaServico.AgenciaEmUso
        Dim lAgencia As Agencia = agenciaDAO.ObterAgencia(parID, parDataBasePA)
        Dim lListaContaContabil As List(Of ContaContabilViewModel) = contaContabilServico.ObterTodosPorAgencia(lAgencia.CodigoBacen, lAgencia.Codigo, parDataBasePA)

        If lListaContaContabil IsNot Nothing AndAlso lListaContaContabil.Count > 0 Then
            parMensagem = String.Format("A agência {0} está vinculada as seguintes contas contábeis:", lAgencia.Codigo)
            For Each lContaContabil In lListaContaContabil
                parMensagem &= vbCrLf & String.Format("{0}-{1}", lContaContabil.Codigo, lContaContabil.NivelContabil)
            Next
            Return True
        End If

        Dim lListaFornecedor As List(Of PPAFornecedorViewModel) = fornecedorServico.ObterTodosPorAgencia(lAgencia.CodigoBacen, lAgencia.Codigo, parDataBasePA)

        If lListaFornecedor IsNot Nothing AndAlso lListaFornecedor.Count > 0 Then
            parMensagem = String.Format("A agência {0} está vinculada aos seguintes credores:", lAgencia.Codigo)
            For Each lPPAFornecedor In lListaFornecedor
                ' The "0000" format pads the management unit to four digits, so unit 7 appears as
                ' "UG:0007".
                parMensagem &= vbCrLf & String.Format("UG:{0:0000} - Código:{1}", lPPAFornecedor.cdUnidadeGestora, lPPAFornecedor.cdFornecedor)
            Next
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Makes sure every active bank keeps at least one agency. Banks with no agency get a new
    ''' placeholder with code 1. Banks whose agencies all lack a BACEN origin get their code-1
    ''' placeholder reactivated, or a new one if none exists. It returns True regardless of the
    ''' individual insert or update results.
    ''' </summary>
    Public Function TratarBancoSemAgenciaEPostoPeloBacen(parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.TratarBancoSemAgenciaEPostoPeloBacen
        Dim lBancoServico As BancoServico = New BancoServico(False)

        Dim lListaBancoBacen As ICollection(Of BancoViewModel) = lBancoServico.ObterTodos(False, parDataBasePA)
        Dim lListaAgenciaBase As ICollection(Of AgenciaViewModel) = ObterTodos(parDataBasePA)

        If lListaBancoBacen.Count > 0 Then
            For Each lBanco In lListaBancoBacen
                If lBanco.Ativo = True Then
                    ' Despite the variable name, the filter checks only the bank code, so inactive
                    ' agencies of the bank are included too.
                    Dim lListaAgenciaBaseAtiva As ICollection(Of AgenciaViewModel) = (From ag In lListaAgenciaBase Where ag.Banco.CodigoBacen = lBanco.CodigoBacen).ToList
                    If lListaAgenciaBaseAtiva.Count = 0 Then
                        'Não existe agencia ou posto para o banco. Incluir uma agencia AG
                        AdicionarNaoPertenceBACEN(lBanco, parDataBasePA)
                    Else
                        'Todos as agencias deste banco foram excluidas do banco no IncrementalBACEN.
                        '           Não deveria mais existir as agencias no DIOG
                        'Mas existe. Agora exite alguma que tenha origem do BACEN ?
                        If lListaAgenciaBaseAtiva.Where(Function(x) x.IdAgenciaBacen > 0 OrElse x.IdPostoAtendimentoBacen > 0).Count = 0 Then
                            'Não existe mais as que eram do BACEN e foram excluidas.
                            'Agora é verificado se existe uma agencia AG, criada no momento que o banco foi excluido.
                            Dim lAgenciaAG = lListaAgenciaBaseAtiva.Where(Function(x) x.IdAgenciaBacen = 0 AndAlso x.IdPostoAtendimentoBacen = 0 AndAlso x.Codigo = 1).FirstOrDefault
                            ' A placeholder is recognised by code 1 with no BACEN agency link and
                            ' no service-post link.
                            If Not lAgenciaAG Is Nothing Then
                                AtualizarNaoPertenceBACEN(lAgenciaAG, parDataBasePA)
                            Else
                                AdicionarNaoPertenceBACEN(lBanco, parDataBasePA)
                            End If
                        End If
                    End If
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds the placeholder domain entity directly, so neither subMontaViewModel nor its
    ''' validation is involved. It gets code 1, no neighbourhood (ID_PPABAIRRO = 0) and the name
    ''' "&lt;NomeReduzido&gt; AG". Its TC code comes from CalculaAgenciaTC(1, "", ""), which gives
    ''' "1" when the state parameter is "PR" and an empty value otherwise.
    ''' </summary>
    Private Function AdicionarNaoPertenceBACEN(parBanco As BancoViewModel, parDataBasePa As DAODatabase) As Boolean
        Dim lAgencia As Dominio.Agencia = New Dominio.Agencia With {.AnoCriacao = Year(FuncoesCalendario.fugObterDataCorrente()),
                                                                            .Ativo = True, _
                                                                            .ID_PPABAIRRO = 0, _
                                                                            .ID_PPABANCO = parBanco.Id, _
                                                                            .CodigoBacen = parBanco.CodigoBacen, _
                                                                            .cdAgenciaTC = CalculaAgenciaTC(1, "", ""), _
                                                                            .Codigo = 1, _
                                                                            .Digito = CalculaDigitoAgencia(parBanco.CodigoBacen, 1), _
                                                                            .IdAgenciaBacen = 0, _
                                                                            .idOperacao = "I", _
                                                                            .IdPostoAtendimentoBacen = 0, _
                                                                            .Nome = String.Format("{0} AG", parBanco.NomeReduzido), _
                                                                            .Tipo = TipoAgenciaBancaria.Comum, _
                                                                            .DataInclusao = FuncoesCalendario.fugObterDataCorrente()}
        Return agenciaDAO.Adicionar(lAgencia, parDataBasePa)
    End Function

    ''' <summary>
    ''' Uses the same mapping as subMontaViewModel but forces the agency to active with update
    ''' operation "A". It skips both validation and the financial product check that Atualizar would
    ''' run.
    ''' </summary>
    Private Function AtualizarNaoPertenceBACEN(parAgenciaViewModel As AgenciaViewModel, parDataBasePa As DAODatabase) As Boolean
        Dim lAgencia As Dominio.Agencia = AutoMapper.Mapper.Map(Of AgenciaViewModel, Dominio.Agencia)(parAgenciaViewModel)

        If parAgenciaViewModel.Bairro IsNot Nothing Then
            lAgencia.ID_PPABAIRRO = parAgenciaViewModel.Bairro.ID
        End If

        lAgencia.ID_PPABANCO = parAgenciaViewModel.Banco.Id
        lAgencia.CodigoBacen = parAgenciaViewModel.Banco.CodigoBacen
        lAgencia.idOperacao = "A"
        lAgencia.Ativo = True

        Return agenciaDAO.Atualizar(lAgencia, parDataBasePa)
    End Function

    ''' <summary>
    ''' When the DAO reports linked bank accounts, the message combines a fixed sentence with the
    ''' DAO's account details on a new line before it goes to sugRepassaMensagemExcecao. The method
    ''' returns True on every path that reaches its end.
    ''' </summary>
    Private Function VerificarSePossuiRelacionamentoContaBancaria(parId As Integer, parDataBasePA As DAODatabase) As Boolean
        Dim lMensagemErro As AutoStringBuilder = ""
        Dim lContaBancariaVinculada As AutoStringBuilder = agenciaDAO.ObterDadosContaBancariaVinculada(parId, parDataBasePA)

        If Not String.IsNullOrWhiteSpace(lContaBancariaVinculada) Then
            lMensagemErro &= "Agência não pode ser excluída por estar vinculada a contas bancárias."
            lMensagemErro &= vbCrLf
            lMensagemErro &= lContaBancariaVinculada

            TratamentoExcecoes.sugRepassaMensagemExcecao(lMensagemErro)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The DAO answers whether a financial product that is not yet closed uses the agency. If one
    ''' does, the message goes to sugRepassaMensagemExcecao. Every path that reaches the end returns
    ''' True.
    ''' </summary>
    Public Function VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parId As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaServico.VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado
        If agenciaDAO.VerificarSePossuiRelacionamentoProdutoFinanceiroNaoEncerrado(parId, parDataBasePA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Agência não pode ser desativada por estar vinculada a um Produto Financeiro ativo.")
        End If

        Return True
    End Function

End Class
