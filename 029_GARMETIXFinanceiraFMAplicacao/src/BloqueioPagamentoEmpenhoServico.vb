' Manages payment blocks on a liquidation of an empenho: it creates a block, releases the open
' one, removes or lists blocks, and checks whether payment may go ahead. Incoming view models are
' mapped to domain objects with AutoMapper, stamped with the logged-in user, the current date and
' a status, validated, and then handed to a DAO that the provider factory supplies. The factory,
' the DAO and the user service are Shared fields, so building any instance reassigns values that
' every instance uses. An instance must be constructed before its methods run, because the
' constructor sets up the AutoMapper maps and the user service. Releasing and checking a block
' both depend on ObterEmAbertoPorEmpenhoNumeroLiquidacao to find the open block.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Dados
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports AutoMapper

Public Class BloqueioPagamentoEmpenhoServico
    Implements IBloqueioPagamentoEmpenhoServico
    Implements IDisposable

    ''' <summary>
    ''' Shared by all instances and reassigned by every constructor call; VerificarBloqueioPagamento
    ''' uses it to show who placed a block.
    ''' </summary>
    Private Shared usuarioServico As GARMETIX.Financeira.Aplicacao.IUsuarioServico

    ''' <summary>
    ''' Default provider name; the mock constructor overwrites it with the configured setting.
    ''' </summary>
    Private Shared provider As String = "ado.net"

    ''' <summary>
    ''' Built from provider when the type loads, before any constructor runs; the mock constructor
    ''' replaces it.
    ''' </summary>
    Private Shared factory As GARMETIX.Financeira.FM.Dados.IDaoFactory = GARMETIX.Financeira.FM.Dados.DaoFactories.GetFactory(provider)

    ''' <summary>
    ''' Every data operation in the class goes through this DAO, which comes from whichever factory
    ''' was current when it was last assigned.
    ''' </summary>
    Private Shared bloqueioPagamentoEmpenhoDao As GARMETIX.Financeira.FM.Dados.IBloqueioPagamentoEmpenhoDao = factory.BloqueioPagamentoEmpenhoDao

    ''' <summary>
    ''' Both objects disposed here are Shared, so disposing one instance also disposes what every
    ''' other instance uses.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

        bloqueioPagamentoEmpenhoDao.Dispose()
        usuarioServico.Dispose()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' With dataProviderMock True, the provider is read from the DataProviderMock app setting of
    ''' the executing assembly's configuration, and the factory and DAO are rebuilt from it. A fixed
    ''' logged-in user is also set so that later reads of UsuarioLogadoSistema.Usuario find one. The
    ''' AutoMapper setup and the user service run in both cases.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)

        If dataProviderMock Then

            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value

            factory = DaoFactories.GetFactory(provider)

            bloqueioPagamentoEmpenhoDao = factory.BloqueioPagamentoEmpenhoDao

            GARMETIX.Financeira.Aplicacao.UsuarioLogadoSistema.Usuario = New GARMETIX.Financeira.Aplicacao.UsuarioViewModel With {.cdUsuario = 1, .cdUsuarioSistema = 1, .nmUsuario = "Teste", .nmCompletoUsuario = "Teste", .dsEmail = "teste@teste.com", .nmUsuarioSistema = "Teste"}
        End If
        AutoMapperConfig.InicializarAutoMapperBloqueioPagamentoEmpenho()

        usuarioServico = New UsuarioServico(dataProviderMock)

    End Sub

    ''' <summary>
    ''' Whatever the view model carries for blocking user, date and status is overwritten, so a new
    ''' record is always stored as Bloqueado by the logged-in user on the current date. If EhValido
    ''' fails, the errors go to sugRepassaMensagemExcecao before the insert is attempted.
    ''' </summary>
    Public Function Adicionar(ByVal parBloqueioPagamento As BloqueioPagamentoEmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoServico.Adicionar

        Dim vgBloqueioPagamento As GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho = Mapper.Map(Of BloqueioPagamentoEmpenhoViewModel, GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho)(parBloqueioPagamento)

        vgBloqueioPagamento.CodigoUsuarioBloqueio = GARMETIX.Financeira.Aplicacao.UsuarioLogadoSistema.Usuario.cdUsuarioSistema

        vgBloqueioPagamento.DataBloqueio = FuncoesCalendario.fugObterDataCorrente()

        vgBloqueioPagamento.Status = StatusBloqueioPagamento.Bloqueado

        If Not vgBloqueioPagamento.EhValido Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(vgBloqueioPagamento.Erros)

        End If

        Return bloqueioPagamentoEmpenhoDao.Adicionar(vgBloqueioPagamento, parDataBaseMovto)

    End Function

    Public Function DesbloquearPagamento(ByVal parBloqueioPagamento As BloqueioPagamentoEmpenhoViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoServico.DesbloquearPagamento

        ' Kept aside because the next line replaces the parameter with the stored open block,
        ' which would otherwise discard the caller's release description.
        Dim vgDescricaoDesbloqueio As String = parBloqueioPagamento.DescricaoDesbloqueio

        ' Only the key fields of the caller's view model are used; every other value in the update
        ' comes from the stored open block.
        parBloqueioPagamento = ObterEmAbertoPorEmpenhoNumeroLiquidacao(parBloqueioPagamento.CodigoUnidadeGestora, parBloqueioPagamento.AnoEmissao, parBloqueioPagamento.NumeroEmpenho, parBloqueioPagamento.NumeroSequenciaLiquidacao, parDataBaseMovto)

        ' With no block in Bloqueado status there is nothing to release, and the message is passed
        ' to the exception handler.
        If parBloqueioPagamento Is Nothing Then

            TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível desbloquear o pagamento da liquidação pois não existe um bloqueio em aberto.")

        End If

        Dim vgDesbloqueioPagamento As GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho = Mapper.Map(Of BloqueioPagamentoEmpenhoViewModel, GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho)(parBloqueioPagamento)

        vgDesbloqueioPagamento.CodigoUsuarioDesbloqueio = GARMETIX.Financeira.Aplicacao.UsuarioLogadoSistema.Usuario.cdUsuarioSistema

        vgDesbloqueioPagamento.DataDesbloqueio = FuncoesCalendario.fugObterDataCorrente()

        vgDesbloqueioPagamento.Status = StatusBloqueioPagamento.Desbloqueado

        vgDesbloqueioPagamento.DescricaoDesbloqueio = vgDescricaoDesbloqueio

        If Not vgDesbloqueioPagamento.EhValido Then

            TratamentoExcecoes.sugRepassaMensagemExcecao(vgDesbloqueioPagamento.Erros)

        End If

        ' This updates the existing record, unlike Adicionar, so the block row keeps its blocking
        ' data and gains the release data.
        Return bloqueioPagamentoEmpenhoDao.Atualizar(vgDesbloqueioPagamento, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Delegates straight to the DAO with no validation or status check, so blocks are removed
    ''' whether open or released.
    ''' </summary>
    Public Function RemoverPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoServico.RemoverPorEmpenhoNumeroLiquidacao

        Return bloqueioPagamentoEmpenhoDao.RemoverPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, parDataBaseMovto)

    End Function

    ''' <summary>
    ''' Returns the first Bloqueado item in the order the DAO gives. For stored statuses
    ''' Desbloqueado then Bloqueado, it returns the second one. It returns Nothing when the DAO
    ''' returns Nothing or when no item is blocked.
    ''' </summary>
    Public Function ObterEmAbertoPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As BloqueioPagamentoEmpenhoViewModel Implements IBloqueioPagamentoEmpenhoServico.ObterEmAbertoPorEmpenhoNumeroLiquidacao

        Dim vgListaBloqueioPagamentoEmpenho As ICollection(Of GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho) = bloqueioPagamentoEmpenhoDao.ObterTodosPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, parDataBaseMovto)

        If Not vgListaBloqueioPagamentoEmpenho Is Nothing Then

            For Each bloqueioPagamento As GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho In vgListaBloqueioPagamentoEmpenho

                If bloqueioPagamento.Status = StatusBloqueioPagamento.Bloqueado Then

                    Return Mapper.Map(Of GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho, BloqueioPagamentoEmpenhoViewModel)(bloqueioPagamento)

                End If

            Next

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Always returns a list, which is empty when the DAO returns Nothing, so callers need not
    ''' check for Nothing.
    ''' </summary>
    Public Function ObterTodosPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of BloqueioPagamentoEmpenhoViewModel) Implements IBloqueioPagamentoEmpenhoServico.ObterTodosPorEmpenhoNumeroLiquidacao

        Dim vgLista As New List(Of BloqueioPagamentoEmpenhoViewModel)

        Dim vgListaBloqueioPagamentoEmpenho As ICollection(Of GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho) = bloqueioPagamentoEmpenhoDao.ObterTodosPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, parDataBaseMovto)

        If Not vgListaBloqueioPagamentoEmpenho Is Nothing Then

            For Each empenhoPJ As GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho In vgListaBloqueioPagamentoEmpenho

                vgLista.Add(Mapper.Map(Of GARMETIX.Financeira.FM.Dominio.BloqueioPagamentoEmpenho, BloqueioPagamentoEmpenhoViewModel)(empenhoPJ))

            Next

        End If

        Return vgLista

    End Function

    ''' <summary>
    ''' Returns True when no open block exists. Otherwise it builds a message naming the
    ''' liquidation, the blocking date, the user and the reason, shows it, and returns False.
    ''' </summary>
    Public Function VerificarBloqueioPagamento(parCodigoUnidadeGestora As Short, parAnoEmissao As Short, parNumeroEmpenho As String, parNumeroSequenciaLiquidacao As Integer, parDataBaseMovto As DAODatabase) As Boolean Implements IBloqueioPagamentoEmpenhoServico.VerificarBloqueioPagamento

        Dim vgBloqueioPagamento As BloqueioPagamentoEmpenhoViewModel = ObterEmAbertoPorEmpenhoNumeroLiquidacao(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, parDataBaseMovto)

        Dim vgMensagem As AutoStringBuilder = ""

        If Not vgBloqueioPagamento Is Nothing Then

            ' Resolves the code and name of the blocking user for the message from
            ' CodigoUsuarioBloqueio.
            Dim vgUsuario As UsuarioViewModel = usuarioServico.ObterPorCdUsuarioSistema(vgBloqueioPagamento.CodigoUsuarioBloqueio, parDataBaseMovto)

            ' The #,##0 format groups thousands in the liquidation number. For example, 1234 shows
            ' with a group separator between 1 and 234, using the current culture's separator.
            vgMensagem += String.Format("Não é possível realizar o pagamento da liquidação {0:#,##0} do Empenho {1}/{2}.", parNumeroSequenciaLiquidacao, parAnoEmissao, parNumeroEmpenho)

            vgMensagem += vbCrLf & vbCrLf

            vgMensagem += String.Format("A liquidação foi bloqueada em {0:dd/MM/yyyy} pelo usuário {1}-{2}.", vgBloqueioPagamento.DataBloqueio, vgUsuario.cdUsuario, vgUsuario.nmUsuario)

            vgMensagem += vbCrLf & vbCrLf

            vgMensagem += String.Format("Motivo:{0}", vgBloqueioPagamento.DescricaoBloqueio)

            ' The warning box is shown here, inside the check itself, so callers receive only the
            ' Boolean result.
            supSMsgBox(vgMensagem, vbExclamation)

            Return False

        End If

        Return True

    End Function

End Class
