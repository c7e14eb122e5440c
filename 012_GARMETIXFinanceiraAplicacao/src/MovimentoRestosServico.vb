' Inserts MovimentoRestos records. Adicionar maps the view model to an entity and fills the
' derived fields: the idBcteFinanceiro link, the sequence, the fact-control number, the system and
' the user. It then validates, inserts through the DAO and writes a system log entry. The
' generated sequence, control number and protocol are copied back into the caller's view model.
' The provider, factory and DAO are Shared fields, so the mock switch in the constructor changes
' them for every instance.
Imports AutoMapper
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils


Public Class MovimentoRestosServico

    Implements IMovimentoRestosServico

    ''' <summary>
    ''' The constructor sets this to True. Setting it to False makes funGeraLogSistema return
    ''' success without writing a log.
    ''' </summary>
    Public Property GerarLogSistema() As Boolean

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared movimentoRestosDao As IMovimentoRestosDAO = factory.MovimentoRestosDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposes the Shared DAO, which every instance of this class uses.
        movimentoRestosDao.Dispose()
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            Dim cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location)
            provider = cfg.AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            movimentoRestosDao = factory.MovimentoRestosDAO
        End If

        AutoMapperConfig.InicializarAutoMapperMovimentoRestos()
        GerarLogSistema = True
    End Sub


    Private Function ObterProximaSequenciaMovimento(ByVal parSequenciaAtual As Integer, ByVal parDataBaseMovto As DAODatabase) As Integer
        ' A positive sequence passed in is kept as is. Zero or less gets MAX(nrSequencia) + 1 from
        ' MovimentoRestos, so with a current maximum of 41 the new record gets 42.
        If parSequenciaAtual > 0 Then
            ObterProximaSequenciaMovimento = parSequenciaAtual
        Else
            ObterProximaSequenciaMovimento = SULibrary.modSUSQL.supValorSQL("SELECT MAX(nrSequencia) as Sequencia " & _
                                                             "From MovimentoRestos", 512, parDataBaseMovto, "Sequencia", 0) + 1
        End If
    End Function


    Private Function ObterControleFatoContabil(
                          ByVal pardtMovimento As Date,
                          ByVal parnrSequencia As Integer,
                          ByVal parnrControleFatoContabil As String) As String
        ' A control number is generated only when none is given. The month and day (mmdd) are
        ' multiplied by 1,000,000, the sequence is added, and the result is padded to ten digits.
        ' For 7 March with sequence 42: 307 * 1000000 + 42 = 307000042, formatted as 0307000042.
        ' Sequences up to 999999 stay clear of the date digits.
        If parnrControleFatoContabil.Length = 0 Then
            parnrControleFatoContabil = VB6Methods.Format6(VB6Methods.Format6(pardtMovimento, "mmdd", 0, 0) * 1000000 + _
                                                parnrSequencia, "0000000000", 0, 0)
        End If
        Return parnrControleFatoContabil
    End Function


    Private Function funPreencherCamposAdicionais(
                                ByVal parMovimentoViewModel As MovimentoRestosViewModel,
                                ByRef parMovimento As MovimentoRestos,
                                ByVal parDataBaseMovto As DAODatabase,
                                ByVal parDataBasePPA As DAODatabase) As Boolean

        Dim movimentoBloqueadoServico As New MovimentoBloqueadoServico(False)
        ' The idBcteFinanceiro link is looked up by management unit and movement date in the
        ' movement database.
        parMovimento.idBcteFinanceiro = movimentoBloqueadoServico.ObterIDBcteFinanceiro(parMovimento.cdUnidadeGestora, parMovimento.dtMovimento, parDataBaseMovto)
        ' The sequence must be settled before the control number, because the control number is
        ' built from it.
        parMovimento.nrSequencia = ObterProximaSequenciaMovimento(parMovimento.nrSequencia, parDataBaseMovto)
        parMovimento.nrControleFatoContabil = Me.ObterControleFatoContabil(parMovimento.dtMovimento, parMovimento.nrSequencia, parMovimento.nrControleFatoContabil)

        ' A zero idSistema defaults to 1. The user code is kept only for system 1, so records from
        ' any other system are stored with user 0.
        parMovimento.idSistema = If(parMovimento.idSistema = 0, 1, parMovimento.idSistema)
        parMovimento.cdUsuario = If(parMovimento.idSistema = 1, parMovimento.cdUsuario, 0)

        parMovimento.dsDescricaoLog = parMovimentoViewModel.dsDescricaoLog

        ' No step here reports failure, so this returns True whenever it finishes without an
        ' exception.
        Return True
    End Function


    Private Function funGeraLogSistema(ByVal parMovimento As MovimentoRestos, ByVal parInclusao As Boolean, ByVal parDatabaseMovto As DAODatabase) As Boolean
        ' Caso seja de outro sistema, não grava log
        If Not GerarLogSistema Then Return True

        'Nestes casos abaixo, não faz sentido enviar o log ao SIAFI
        If parMovimento.cdTipoMovimento = 461 OrElse parMovimento.cdTipoMovimento = 463 OrElse parMovimento.cdTipoMovimento = 465 Then Return True

        Dim msg As String = "Operação: "
        ' The message records whether this was an insertion, then the sequence, the principal
        ' sequence, the management unit and the value, formatted with digit grouping and two
        ' decimals.
        msg = msg & If(parInclusao, "Inclusão", "Alteração") & " MovimentoRestos"

        msg = msg & " - Lancto: (" & parMovimento.nrSequencia & ")"
        msg = msg & " - Principal: (" & parMovimento.nrSequenciaSistema & ")"
        msg = msg & " - UG: " & parMovimento.cdUnidadeGestora
        msg = msg & " - Valor: " & VB6Methods.Format6(parMovimento.vlMovimento, "####,###,###,##0.00", 0, 0)

        ' The log entry uses the record's unit, user and movement date, and the description copied
        ' from the view model by funPreencherCamposAdicionais.
        Dim logSistemaVM As New LogSistemaViewModel(FuncoesGerais.fugObterCodigoSistemaEntrada(ParametrosSistema.SistemaEntrada), parMovimento.cdUnidadeGestora, parMovimento.cdUsuario, _
                                            parMovimento.dtMovimento, parMovimento.dsDescricaoLog, msg)
        Dim logServico As New LogSistemaServico(False)
        Return logServico.Adicionar(logSistemaVM, parDatabaseMovto)

    End Function

    ''' <summary>
    ''' Writes back only the fields produced during insertion, so the caller sees the generated
    ''' sequence, control number and protocol.
    ''' </summary>
    Private Sub subRetornaCamposViewModel(ByVal parMovimento As MovimentoRestos, ByVal parMovimentoViewModel As MovimentoRestosViewModel)
        parMovimentoViewModel.nrSequencia = parMovimento.nrSequencia
        parMovimentoViewModel.nrControleFatoContabil = parMovimento.nrControleFatoContabil
        parMovimentoViewModel.cdProtocoloIdentificacao = parMovimento.cdProtocoloIdentificacao
    End Sub

    Public Function Adicionar(ByRef parMovimentoViewModel As MovimentoRestosViewModel, ByVal parDataBaseMovto As DAODatabase, ByVal parDataBasePPA As DAODatabase) As Boolean Implements IMovimentoRestosServico.Adicionar

        Dim parMovimento = Mapper.Map(Of MovimentoRestosViewModel, MovimentoRestos)(parMovimentoViewModel)
        Dim msgErro As String = ""
        ' Captured before funPreencherCamposAdicionais replaces a zero sequence, so the log still
        ' knows whether a new sequence was requested.
        Dim lbInclusao As Boolean = (parMovimento.nrSequencia = 0)

        If Not funPreencherCamposAdicionais(parMovimentoViewModel, parMovimento, parDataBaseMovto, parDataBasePPA) Then
            Return False
        ElseIf Not parMovimento.EhValido Then
            ' All validation messages are joined, with a blank line between each, and reported as
            ' one message.
            For Each erro In parMovimento.ValidationResult.Errors
                If msgErro.Length > 0 Then msgErro = msgErro + vbCrLf + vbCrLf
                msgErro = msgErro + erro.ErrorMessage
            Next
            TratamentoExcecoes.sugRepassaMensagemExcecao(msgErro)
            Return False
        ElseIf Not movimentoRestosDao.Adicionar(parMovimento, parDataBaseMovto) Then
            Return False
        ElseIf Not funGeraLogSistema(parMovimento, lbInclusao, parDataBaseMovto) Then
            Return False
        Else
            Me.subRetornaCamposViewModel(parMovimento, parMovimentoViewModel)
            Return True
        End If

    End Function

End Class
