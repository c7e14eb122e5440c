' Inserts or updates an expense balance row and logs the change. Atualiza maps the view model to a
' SaldoDespesa entity and rejects it with the joined validation messages if it is invalid.
' Otherwise it uses Existe to choose between the DAO's Atualizar and Adicionar, then writes a log
' entry through LogSistemaServico. The DAO is a Shared field, so the mock constructor replaces it
' class-wide.
Option Explicit On

Imports AutoMapper
Imports VBLibrary, GARMETIX.Financeira.Dados, GARMETIX.Financeira.Dominio, GARMETIX.Financeira.Utils

Public Class SaldoDespesaServico

    Implements ISaldoDespesaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)

    Private Shared saldoDespesaDAO As ISaldoDespesaDAO = factory.SaldoDespesaDao

    Public Sub Dispose() Implements IDisposable.Dispose
        saldoDespesaDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = cfg.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            saldoDespesaDAO = factory.SaldoDespesaDao
        End If

        ' Registers the AutoMapper mapping that Atualiza needs before it can convert the view
        ' model.
        AutoMapperConfig.InicializarAutoMapperSaldoDespesa()
    End Sub

    Public Function Atualiza(ByVal parSaldoDespesa As SaldoDespesaViewModel, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements ISaldoDespesaServico.Atualiza
        Dim saldoDespesaEntidade As SaldoDespesa
        saldoDespesaEntidade = Mapper.Map(Of SaldoDespesaViewModel, SaldoDespesa)(parSaldoDespesa)

        Dim msgErro As String = ""
        Dim lbInclusao As Boolean = False
        Dim logServico As New LogSistemaServico(False)
        If Not saldoDespesaEntidade.EhValido Then
            ' Validation messages are joined with a blank line between each and reported as one.
            For Each erro In saldoDespesaEntidade.ValidationResult.Errors
                If msgErro.Length > 0 Then msgErro = msgErro & vbNewLine & vbNewLine
                msgErro = msgErro & erro.ErrorMessage
            Next
            TratamentoExcecoes.sugRepassaMensagemExcecao(msgErro)
            Return False
        Else
            ' Existe decides the path, and lbInclusao records the choice so the log says whether
            ' the row was inserted or updated.
            If saldoDespesaDAO.Existe(saldoDespesaEntidade, parDataBaseMovto) Then
                If Not saldoDespesaDAO.Atualizar(saldoDespesaEntidade, parDataBaseMovto) Then
                    Return False
                End If
            Else
                lbInclusao = True
                If Not saldoDespesaDAO.Adicionar(saldoDespesaEntidade, parDataBaseMovto) Then
                    Return False
                End If
            End If

            ' The log text names the operation and the balance's unit, expense code and month,
            ' taken from the incoming view model.
            Dim msg As String = If(lbInclusao, "Inclusão", "Atualização") & " SaldoDespesa: "
            msg = msg & " cdUnidadeGestora: " & parSaldoDespesa.cdUnidadeGestora
            msg = msg & " cdDespesa: " & parSaldoDespesa.cdDespesa
            msg = msg & " dtMesMovimento: " & parSaldoDespesa.dtMesMovimento

            ' The log's unit comes from the mapped entity, while the user, date and description
            ' come from the view model.
            Dim logSistemaVM As New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), saldoDespesaEntidade.cdUnidadeGestora, parSaldoDespesa.cdUsuario, parSaldoDespesa.dtMovimento, parSaldoDespesa.DescricaoLog, msg)
            ' The balance row is already written here, so a failed log insert still returns False
            ' after the change is stored.
            If Not logServico.Adicionar(logSistemaVM, parDataBaseMovto) Then
                Return False
            End If

            Return True
        End If
    End Function
End Class
