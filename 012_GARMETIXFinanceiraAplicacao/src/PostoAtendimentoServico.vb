' Serves PostoAtendimento records by mapping between the entity and its view model with AutoMapper
' and passing reads, writes, deletes and a search screen to a DAO taken from a factory. The
' provider, factory and DAO are Shared, and constructing with dataProviderMock = True swaps them
' for the provider named in configuration. Importar reads the stored records, deactivates them
' all, then matches each incoming record by CnpjBanco, Municipio, CEP, Bairro and Nome. A match is
' updated and anything else is inserted.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports System.Configuration
Imports System.Reflection

Imports VBLibrary

Public Class PostoAtendimentoServico
    Implements IPostoAtendimentoServico, IDisposable
    ''' <summary>
    ''' These are Shared, so every instance uses the same provider, factory and DAO. A constructor
    ''' call with dataProviderMock = True replaces them for all instances, including ones created
    ''' earlier.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)


    Private Shared postoAtendimentoDAO As IPostoAtendimentoDAO = factory.PostoAtendimentoDAO

    ''' <summary>
    ''' The DAO is a Shared field, so the object disposed here is the same DAO that every other
    ''' instance of this service uses.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        'DISPONIBILIZAR CHAMADAS PARA Dispose DO POSTO DAO
        DirectCast(postoAtendimentoDAO, IDisposable).Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock = True Then
            ' The provider name comes from the DataProviderMock app setting in the configuration
            ' file of the executing assembly. The factory and the DAO are then rebuilt from that
            ' name.
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly().Location) _
                                           .AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            postoAtendimentoDAO = factory.PostoAtendimentoDao
        End If
        AutoMapperConfig.InicializarAutoMapperPostoAtendimento()
    End Sub

    Public Function Obter(parID As Integer, parDatabasePA As DAODatabase) As PostoAtendimentoViewModel _
        Implements IPostoAtendimentoServico.Obter
        Return AutoMapper.Mapper.Map(Of PostoAtendimento, PostoAtendimentoViewModel) _
                                      (postoAtendimentoDAO.Obter(parID, parDatabasePA))
    End Function

    Public Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of PostoAtendimentoViewModel) _
        Implements IPostoAtendimentoServico.ObterTodos
        Dim listaRe = New List(Of PostoAtendimentoViewModel)
        Dim listaPostoAtendimento = postoAtendimentoDAO.ObterTodos(parDataBasePA)
        For Each Posto In listaPostoAtendimento
            listaRe.Add(AutoMapper.Mapper.Map(Of PostoAtendimento, PostoAtendimentoViewModel)(Posto))
        Next
        Return listaRe
    End Function

    ''' <summary>
    ''' Builds the entity from the view model and hands it back through the ByRef argument, which
    ''' Adicionar and Atualizar both pass in as Nothing.
    ''' </summary>
    Private Sub subMontaViewModel(parPostoAtendimentoViewModel As PostoAtendimentoViewModel, ByRef parPostoAtendimento As PostoAtendimento)
        parPostoAtendimento = AutoMapper.Mapper.Map(Of PostoAtendimentoViewModel, PostoAtendimento) _
                                                      (parPostoAtendimentoViewModel)
        'Carrega Informações Default de Inserção
        If parPostoAtendimento.Id = 0 Then
            ' An Id of 0 marks a new record, so only inserts get the current date as DataInclusao.
            parPostoAtendimento.DataInclusao = FuncoesCalendario.fugObterDataCorrente()
        End If
        ' When the provider is "mock", the EhValido check is skipped entirely.
        If provider <> "mock" Then
            If Not parPostoAtendimento.EhValido() Then   'Test Unitário por envolver mock
                TratamentoExcecoes.sugRepassaMensagemExcecao(parPostoAtendimento.Erros)
            End If
        End If
    End Sub

    Public Function Adicionar(parPosto As PostoAtendimentoViewModel, parDataBasePA As DAODatabase) As Boolean _
        Implements IPostoAtendimentoServico.Adicionar

        Dim Posto As PostoAtendimento = Nothing

        subMontaViewModel(parPosto, Posto)

        If Not postoAtendimentoDAO.Adicionar(Posto, parDataBasePA) Then
            Return False
        End If
        Return True
    End Function

    Public Function Atualizar(parPosto As PostoAtendimentoViewModel, parDataBasePA As DAODatabase) As Boolean _
        Implements IPostoAtendimentoServico.Atualizar
        Dim Posto As PostoAtendimento = Nothing

        subMontaViewModel(parPosto, Posto)

        If Not postoAtendimentoDAO.Atualizar(Posto, parDataBasePA) Then
            Return False
        End If
        Return True
    End Function

    Public Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean _
        Implements IPostoAtendimentoServico.Excluir
        If Not postoAtendimentoDAO.Excluir(parId, parDataBasePA) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Finds the first stored record whose CnpjBanco, Municipio, CEP, Bairro and Nome all equal the
    ''' incoming one and copies its Id onto the incoming object. That object is changed in place and
    ''' returned. With no match, it keeps whatever Id it came with.
    ''' </summary>
    Private Function ObterPostoAtendimentoLista(parListaPostoAtendimentoBase As ICollection(Of PostoAtendimentoViewModel),
                                                parPostoImportacao As PostoAtendimentoViewModel) As PostoAtendimentoViewModel
        Dim PostosAtendimento = parListaPostoAtendimentoBase.
                                Where(
                                      Function(x) x.CnpjBanco = parPostoImportacao.CnpjBanco AndAlso
                                                  x.Municipio = parPostoImportacao.Municipio AndAlso
                                                  x.CEP = parPostoImportacao.CEP AndAlso
                                                  x.Bairro = parPostoImportacao.Bairro AndAlso
                                                  x.Nome = parPostoImportacao.Nome).
                                FirstOrDefault
        If Not PostosAtendimento Is Nothing Then
            parPostoImportacao.Id = PostosAtendimento.Id
        End If
        Return parPostoImportacao
    End Function

    Public Function Importar(parListaPostos As ICollection(Of PostoAtendimentoViewModel), parDataBasePA As DAODatabase) As Boolean _
        Implements IPostoAtendimentoServico.Importar
        Try
            If parListaPostos Is Nothing Then
                Return False
            End If

            ' The stored list is read before DesativarTodosCadastros runs, so the matches below
            ' see the state from before this import.
            Dim listaPostosBase = ObterTodos(parDataBasePA)
            If Not postoAtendimentoDAO.DesativarTodosCadastros(parDataBasePA) Then
                Return False
            End If
            For Each posto In parListaPostos
                ' Items with a CodigoBanco of 0 or less are skipped and never written.
                If posto.CodigoBanco > 0 Then
                    Dim postoExistente = ObterPostoAtendimentoLista(listaPostosBase, posto)
                    ' A negative Id skips the item. This happens when the item matched a record
                    ' already inserted earlier in this same import.
                    If postoExistente.Id >= 0 Then
                        If postoExistente.Id > 0 Then
                            If Not Atualizar(postoExistente, parDataBasePA) Then
                                Return False
                            End If
                        Else
                            If Not Adicionar(postoExistente, parDataBasePA) Then
                                Return False
                            End If
                            ' The new record is marked with Id -1 and added to the stored list,
                            ' which works because ObterTodos returns a List. A later duplicate in
                            ' the same import then matches it, takes Id -1 and is skipped instead
                            ' of being inserted twice. The caller's own item is also left with Id
                            ' -1.
                            postoExistente.Id = -1
                            listaPostosBase.Add(postoExistente)
                        End If
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            ' Any exception, including one raised during a write, is passed to
            ' sugRepassaMensagemExcecao, and the import reports False.
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            Return False
        End Try
    End Function

    Public Function Consultar(parCodigoBanco As Int16, parCodigoMunicipio As Integer, parBairro As String,
                              parDataBasePA As DAODatabase) As PostoAtendimentoViewModel _
        Implements IPostoAtendimentoServico.Consultar

        Dim PostoAtendimento As PostoAtendimentoViewModel = New PostoAtendimentoViewModel

        ' Opens a search screen over the SQL the DAO builds from bank, municipality and district.
        ' The seven field names, seven headers and seven widths line up by position, and Id is the
        ' key column. On True, the view model passed in is returned.
        If PesquisaTabela.fugExecutaTelaConsulta(New ParametroPesquisaTabela(parDataBasePA.Connect, postoAtendimentoDAO.ObterSQLConsulta(parCodigoBanco, parCodigoMunicipio, parBairro),
                                                                     "Posto de Atendimento", "Posto de Atendimento", "Id @Nome Endereco Numero Complemento Bairro Municipio", "Id",
                                                                     "[Código] [Nome] [Endereço] [Número] [Complemento] [Bairro] [Município]", "8 30 35 8 20 15 30", 14000),
                                                                     PostoAtendimento) Then Return PostoAtendimento

        Return Nothing
    End Function
End Class
