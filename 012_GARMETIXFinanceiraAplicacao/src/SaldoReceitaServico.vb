' Inserts or updates a revenue balance row and logs the change. Atualiza maps the view model to a
' SaldoReceita entity and reports the joined validation errors if it is invalid. Otherwise it uses
' Existe to choose between the DAO's Atualizar and Adicionar, then adds a log entry through
' LogSistemaServico. The DAO is Shared, so constructing with the mock flag replaces it for every
' instance.
Option Explicit On

Imports AutoMapper
Imports VBLibrary, GARMETIX.Financeira.Dados, GARMETIX.Financeira.Dominio, GARMETIX.Financeira.Utils

Public Class SaldoReceitaServico

    Implements ISaldoReceitaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared saldoReceitaDAO As ISaldoReceitaDAO = factory.SaldoReceitaDao

    Public Sub Dispose() Implements IDisposable.Dispose
        saldoReceitaDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = cfg.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            saldoReceitaDAO = factory.SaldoReceitaDao
        End If

        ' The AutoMapper mapping must exist before Atualiza calls Mapper.Map, so it is registered
        ' at construction.
        AutoMapperConfig.InicializarAutoMapperSaldoReceita()
    End Sub

    Public Function Atualiza(ByVal parSaldoReceita As SaldoReceitaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoReceitaServico.Atualiza
        Dim saldoReceitaEntidade As SaldoReceita
        saldoReceitaEntidade = Mapper.Map(Of SaldoReceitaViewModel, SaldoReceita)(parSaldoReceita)

        Dim msgErro As String = ""
        Dim lbInclusao As Boolean = False
        Dim logServico As New LogSistemaServico(False)
        If Not saldoReceitaEntidade.EhValido Then
            ' Each validation message is separated from the previous one by a blank line, and the
            ' whole text is reported at once.
            For Each erro In saldoReceitaEntidade.ValidationResult.Errors
                If msgErro.Length > 0 Then msgErro = msgErro & vbNewLine & vbNewLine
                msgErro = msgErro & erro.ErrorMessage
            Next
            TratamentoExcecoes.sugRepassaMensagemExcecao(msgErro)
            Return False
        Else
            ' Existe chooses between updating and inserting. lbInclusao stays False unless the
            ' insert path is taken, and only the log text depends on it.
            If saldoReceitaDAO.Existe(saldoReceitaEntidade, parDataBaseMovto) Then
                If Not saldoReceitaDAO.Atualizar(saldoReceitaEntidade, parDataBaseMovto) Then
                    Return False
                End If
            Else
                lbInclusao = True
                If Not saldoReceitaDAO.Adicionar(saldoReceitaEntidade, parDataBaseMovto) Then
                    Return False
                End If
            End If

            ' The log text carries the operation, the management unit, the revenue code and the
            ' month, read from the incoming view model.
            Dim msg As String = If(lbInclusao, "Inclusão", "Atualização") & " SaldoReceita: "
            msg = msg & " cdUnidadeGestora: " & parSaldoReceita.cdUnidadeGestora
            msg = msg & " cdReceita: " & parSaldoReceita.cdReceita
            msg = msg & " dtMesMovimento: " & parSaldoReceita.dtMesMovimento

            Dim logSistemaVM As New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), parSaldoReceita.cdUnidadeGestora, parSaldoReceita.cdUsuario, parSaldoReceita.dtMovimento, parSaldoReceita.DescricaoLog, msg)
            ' By now the balance has been stored, so a log failure makes the method return False
            ' even though the row was written.
            If Not logServico.Adicionar(logSistemaVM, parDataBaseMovto) Then
                Return False
            End If

            Return True
        End If
    End Function
End Class
