' Manages supplier payment locks: Adicionar opens one, Desbloquear closes the open one, and
' VerificaFornecedorBloqueado reports whether one exists. View models are mapped to
' BloqueioFornecedor entities with AutoMapper, stamped with the logged-in user from
' UsuarioLogadoSistema and the current date, validated through EhValido, then written through the
' DAO. The provider name, factory, DAO and helper services are Shared fields, so every instance
' uses the same objects. Each construction reconfigures AutoMapper and replaces the shared
' services.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public Class BloqueioFornecedorServico
    Implements IBloqueioFornecedorServico

    Private Shared servicoUsuario As IUsuarioServico
    Private Shared servicoFornecedor As IFornecedorServico

    ''' <summary>
    ''' Default provider name handed to DaoFactories; the constructor can replace it.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared bloqueioFornecedorDao As IBloqueioFornecedorDao = factory.BloqueioFornecedorDao

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        CType(bloqueioFornecedorDao, IDisposable).Dispose()
        servicoUsuario.Dispose()
        servicoFornecedor.Dispose()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, reads the provider name from the DataProviderMock app setting
    ''' and rebuilds the shared factory and DAO. It also installs a fixed test user, which affects
    ''' every instance.
    ''' </summary>
    Sub New(Optional dataProviderMock As Boolean = False)
        If (dataProviderMock) Then
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            bloqueioFornecedorDao = factory.BloqueioFornecedorDao
            UsuarioLogadoSistema.Usuario = New UsuarioViewModel() With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
        End If
        AutoMapperConfig.InicializarAutoMapperBloqueioFornecedor()
        servicoUsuario = New UsuarioServico(dataProviderMock)
        servicoFornecedor = New FornecedorServico(dataProviderMock)
    End Sub
    ''' <summary>
    ''' Stamps the current user, the current date and status Aberto before validation, so callers
    ''' need not set them. Validation errors go to TratamentoExcecoes before the insert; the result
    ''' comes from the DAO's Adicionar.
    ''' </summary>
    Function Adicionar(parBloqueioCredor As BloqueioFornecedorViewModel, parDataBasePA As DAODatabase) As Boolean Implements IBloqueioFornecedorServico.Adicionar

        Dim bloq As BloqueioFornecedor = AutoMapper.Mapper.Map(Of BloqueioFornecedorViewModel, BloqueioFornecedor)(parBloqueioCredor)
        bloq.CodigoUsuarioBloqueio = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        bloq.DataBloqueio = FuncoesCalendario.fugObterDataCorrente()
        bloq.Status = StatusBloqueioFornecedor.Aberto

        If (Not bloq.EhValido()) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(bloq.Erros)
        End If

        Return bloqueioFornecedorDao.Adicionar(bloq, parDataBasePA)
    End Function

    Function Desbloquear(parBloqueio As BloqueioFornecedorViewModel, parDataBasePA As DAODatabase) As Boolean Implements IBloqueioFornecedorServico.Desbloquear
        ' Saved first because the lookup below replaces parBloqueio, which would lose the caller's
        ' unlock text.
        Dim descDesbloq As String = parBloqueio.DescricaoDesbloqueio
        ' Only the stored open lock is updated, not the caller's copy; if none exists, a message
        ' is passed to TratamentoExcecoes.
        parBloqueio = ObterEmAbertoPorFornecedor(parBloqueio.CodigoUnidadeGestora, parBloqueio.CodigoFornecedor, parDataBasePA)
        If (parBloqueio Is Nothing) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível desbloquear o pagamento da liquidação pois não existe um bloqueio em aberto.")
        End If

        Dim bloq As BloqueioFornecedor = AutoMapper.Mapper.Map(Of BloqueioFornecedorViewModel, BloqueioFornecedor)(parBloqueio)
        bloq.CodigoUsuarioDesbloqueio = UsuarioLogadoSistema.Usuario.cdUsuarioSistema
        bloq.DataDesbloqueio = FuncoesCalendario.fugObterDataCorrente()
        bloq.Status = StatusBloqueioFornecedor.Desbloqueado
        bloq.DescricaoDesbloqueio = descDesbloq
        If (Not bloq.EhValido()) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(bloq.Erros)
        End If
        Return bloqueioFornecedorDao.Atualizar(bloq, parDataBasePA)
    End Function

    ''' <summary>
    ''' Returns the first lock in DAO order whose status is Aberto. If the DAO returns Nothing or no
    ''' lock is open, the result is Nothing.
    ''' </summary>
    Function ObterEmAbertoPorFornecedor(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase) As BloqueioFornecedorViewModel Implements IBloqueioFornecedorServico.ObterEmAbertoPorFornecedor
        Dim bloqueios As ICollection(Of BloqueioFornecedor) = bloqueioFornecedorDao.ObterTodosPorFornecedor(parCodigoUnidadeGestora, parCodigoFornecedor, parDataBasePA)
        If (Not bloqueios Is Nothing) Then
            For Each bloqueio As BloqueioFornecedor In bloqueios
                If (bloqueio.Status = StatusBloqueioFornecedor.Aberto) Then
                    Return AutoMapper.Mapper.Map(Of BloqueioFornecedor, BloqueioFornecedorViewModel)(bloqueio)
                End If
            Next
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' True means no open lock, so the supplier may be selected. False comes with parMsg naming the
    ''' supplier, the blocking user and the reason. Lock and supplier come from parDataBasePA, the
    ''' user from parDataBaseMovto.
    ''' </summary>
    Function VerificaFornecedorBloqueado(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePA As DAODatabase, parDataBaseMovto As DAODatabase, ByRef parMsg As String) As Boolean Implements IBloqueioFornecedorServico.VerificaFornecedorBloqueado
        parMsg = String.Empty
        Dim bloq As BloqueioFornecedorViewModel = ObterEmAbertoPorFornecedor(parCodigoUnidadeGestora, parCodigoFornecedor, parDataBasePA)
        If (Not bloq Is Nothing) Then
            Dim usuario As UsuarioViewModel = servicoUsuario.ObterPorCdUsuarioSistema(bloq.CodigoUsuarioBloqueio, parDataBaseMovto)
            Dim fornecedor As PPAFornecedorViewModel = servicoFornecedor.Obter(parCodigoUnidadeGestora, parCodigoFornecedor, parDataBasePA)
            parMsg = $"Não é possível selecionar o credor {bloq.CodigoFornecedor} - {fornecedor.nmFornecedor}, pois o cadastro do mesmo foi bloqueado pelo usuário {usuario.cdUsuario} - {usuario.nmUsuario} {Environment.NewLine} 
                     Motivo: {bloq.DescricaoBloqueio}"
            Return False
        End If
        Return True
    End Function

End Class
