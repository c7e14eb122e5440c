' Application service for empenho justifications. Each write method maps the incoming view model
' to a domain JustificativaEmpenho through AutoMapper and hands it to the DAO with the caller's
' DAODatabase. The read method maps the DAO results back into view models. Adicionar and Atualizar
' first check the entity's EhValido and pass its Erros to TratamentoExcecoes, while Remover does
' no such check. The provider, factory and DAO are Shared, so the constructor's mock switch and
' the DAO disposal in Dispose reach every instance.
Imports VBLibrary
Imports GARMETIX.Financeira.Utils

Public Class JustificativaEmpenhoServico
    Implements IJustificativaEmpenhoServico


    Private Shared provider As String = "ado.net"
    Private Shared factory As Dados.IDaoFactory = Dados.DaoFactories.GetFactory(provider)
    Private Shared justificativaempenhoDao As Dados.IJustificativaEmpenhoDao = factory.JustificativaEmpenhoDao


    Public Sub New(Optional dataProviderMock As Boolean = False)

        ' Modifica o provider para mock caso este seja explicitamente informado
        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings("DataProviderMock").Value
            factory = Dados.DaoFactories.GetFactory(provider)
            justificativaempenhoDao = factory.JustificativaEmpenhoDao
        End If

        ' Registers this entity's mappings. Every other method depends on them being in place
        ' before it maps.
        AutoMapperConfig.InicializarAutoMapperJustificativaEmpenho()
    End Sub

    Public Function Adicionar(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoServico.Adicionar

        Dim justificativa = AutoMapper.Mapper.Map(Of JustificativaEmpenhoViewModel, Dominio.JustificativaEmpenho)(justificativaEmpenhoViewModel)

        ' Verifica a validade da entidade
        If Not justificativa.EhValido Then
            'Gera uma exceção mostrando os erros de validação da entidade
            TratamentoExcecoes.sugRepassaMensagemExcecao(justificativa.Erros)
            ' Reached only if the exception helper returns instead of throwing. In that case the
            ' DAO is not called.
            Return False
        End If

        ' Adiciona o registro
        If Not justificativaempenhoDao.Adicionar(justificativa, db) Then
            ' A False from the DAO is passed straight back to the caller, and no message is raised
            ' here.
            Return False
        End If

        Return True
    End Function

    Public Function Atualizar(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoServico.Atualizar
        Dim justificativa = AutoMapper.Mapper.Map(Of JustificativaEmpenhoViewModel, Dominio.JustificativaEmpenho)(justificativaEmpenhoViewModel)

        ' Verifica a validade da entidade
        If Not justificativa.EhValido Then
            'Gera uma exceção mostrando os erros de validação da entidade
            TratamentoExcecoes.sugRepassaMensagemExcecao(justificativa.Erros)
            ' Same path as in Adicionar: an invalid entity never reaches the DAO's Atualizar.
            Return False
        End If

        ' Atualiza o registro
        If Not justificativaempenhoDao.Atualizar(justificativa, db) Then
            Return False
        End If

        Return True

    End Function


    Public Function Remover(justificativaEmpenhoViewModel As JustificativaEmpenhoViewModel, db As DAODatabase) As Boolean Implements IJustificativaEmpenhoServico.Remover
        Dim justificativa = AutoMapper.Mapper.Map(Of JustificativaEmpenhoViewModel, Dominio.JustificativaEmpenho)(justificativaEmpenhoViewModel)

        ' Verifica a existencia, antes de remover
        If Not justificativaempenhoDao.Remover(justificativa, db) Then
            Return False
        End If

        Return True
    End Function

    Public Function ObterDadosJustificativaEmpenho(cdUnidadeGestora As Integer, dtAnoEmissao As Short, nrEmpenho As String, db As DAODatabase) As ICollection(Of JustificativaEmpenhoViewModel) Implements IJustificativaEmpenhoServico.ObterDadosJustificativaEmpenho

        Dim listaJustificativaempenho As ICollection(Of Dominio.JustificativaEmpenho) = justificativaempenhoDao.ObterDadosJustificativaEmpenho(cdUnidadeGestora, dtAnoEmissao, nrEmpenho, db)
        Dim justificativasVM As List(Of JustificativaEmpenhoViewModel) = New List(Of JustificativaEmpenhoViewModel)()

        ' Each domain item is mapped on its own into the new list, so an empty DAO collection
        ' yields an empty list rather than Nothing.
        For Each justificativa As Dominio.JustificativaEmpenho In listaJustificativaempenho
            justificativasVM.Add(AutoMapper.Mapper.Map(Of Dominio.JustificativaEmpenho, JustificativaEmpenhoViewModel)(justificativa))
        Next

        Return justificativasVM
    End Function

    Public Sub Dispose() Implements IJustificativaEmpenhoServico.Dispose
        Call justificativaempenhoDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

End Class
