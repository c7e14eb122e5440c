' Reads and writes the persons attached to a movement, keyed by management unit and sequence
' number, over a Shared DAO chosen the same way as in the sibling services. Reading crosses two
' databases: the DAO gives person codes and identifier types from the movement database, then
' PessoaServico loads each full person from the PPA database. The empenho-keyed overload first
' turns the empenho into its sequence number through EmpenhoServico. Adicionar maps view models to
' entities and then updates or inserts, depending on whether the movement already has persons.
Imports System.ComponentModel.Composition
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports System.Configuration
Imports System.Reflection

Public Class MovimentoPessoaServico
    Implements IMovimentoPessoaServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared movimentoPessoaDAO As IMovimentoPessoaDAO = factory.MovimentoPessoaDAO


    ''' <summary>
    ''' Both argument values dispose the Shared DAO; disposing is never consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        movimentoPessoaDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IMovimentoPessoaServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            movimentoPessoaDAO = factory.MovimentoPessoaDAO
        End If
        AutoMapperConfig.InicializarAutoMapperPessoa()
    End Sub

    Public Function ObterListaPessoas(parcdUnidadeGestora As Short, pardtAnoEmissao As Short, parnrEmpenho As String, nrSequenciaSubempenho As Short, parDataBaseMovto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAPessoaViewModel) Implements IMovimentoPessoaServico.ObterListaPessoas
        Dim parnrSequencia As Integer
        Dim serv As IEmpenhoServico = New EmpenhoServico
        ' Resolved through EmpenhoServico, which forwards to MovimentoServico; the result is the
        ' sequence key the other overload needs.
        parnrSequencia = serv.ObterNrSequenciaEmissao(parcdUnidadeGestora, pardtAnoEmissao, parnrEmpenho, nrSequenciaSubempenho, parDataBaseMovto)

        Return ObterListaPessoas(parcdUnidadeGestora, parnrSequencia, parDataBaseMovto, parDataBasePPA)

    End Function

    Public Function ObterListaPessoas(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As VBLibrary.DAODatabase, parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPAPessoaViewModel) Implements IMovimentoPessoaServico.ObterListaPessoas

        Dim pessoas As ICollection(Of PPAPessoa) = movimentoPessoaDAO.ObterListaPessoas(parcdUnidadeGestora, parnrSequencia, parDataBaseMovto)

        Dim listaPessoas As ICollection(Of PPAPessoaViewModel) = New List(Of PPAPessoaViewModel)
        ' provider = "mock" is a comparison, passing True only while this class's Shared provider
        ' equals "mock", so the person service gets the mock flag exactly when this class uses
        ' that provider.
        Dim teste As IPessoaServico = New PessoaServico(provider = "mock")
        Dim pessoaVM As PPAPessoaViewModel


        For Each pessoa In pessoas
            pessoaVM = teste.ObterPorCodigo(pessoa.cdPessoa, parDataBasePPA)
            ' Persons the PPA lookup does not find are skipped, so the result can be shorter than
            ' the movement's list; the identifier type always comes from the movement row,
            ' replacing the one returned by the lookup.
            If Not pessoaVM Is Nothing Then
                pessoaVM.tipoIdentificadorPessoa = pessoa.tipoIdentificadorPessoa
                listaPessoas.Add(pessoaVM)
            End If
        Next


        Return listaPessoas


    End Function


    Public Function Adicionar(parcdUnidadeGestora As Short, parnrSequencia As Integer, parListaPessoas As System.Collections.Generic.ICollection(Of PPAPessoaViewModel), parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoPessoaServico.Adicionar
        Dim _pessoaMap As PPAPessoa
        Dim listaPessoas As ICollection(Of PPAPessoa) = New List(Of PPAPessoa)
        For Each pessoa In parListaPessoas
            _pessoaMap = AutoMapper.Mapper.Map(Of PPAPessoaViewModel, PPAPessoa)(pessoa)
            listaPessoas.Add(_pessoaMap)
        Next
        ' Upsert: if rows already exist for this unit and sequence, the whole mapped list goes to
        ' Atualizar, otherwise to Adicionar; an empty input list still reaches the DAO, while a
        ' Nothing list throws in the loop above.
        If movimentoPessoaDAO.ExisteMovimento(parcdUnidadeGestora, parnrSequencia, parDataBaseMovto) Then
            Return movimentoPessoaDAO.Atualizar(parcdUnidadeGestora, parnrSequencia, listaPessoas, parDataBaseMovto)
        Else
            Return movimentoPessoaDAO.Adicionar(parcdUnidadeGestora, parnrSequencia, listaPessoas, parDataBaseMovto)
        End If
    End Function

    Public Function ExisteMovimento(parcdUnidadeGestora As Short, parnrSequencia As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IMovimentoPessoaServico.ExisteMovimento
        Return movimentoPessoaDAO.ExisteMovimento(parcdUnidadeGestora, parnrSequencia, parDataBaseMovto)
    End Function
End Class
