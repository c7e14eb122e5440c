''' <summary>
''' Two data-carrier classes for an event sent to and answered by e-Sfinge, with no shared state.
''' Evento holds the subject, the operation, commitment (empenho) data, several dates, the JSON sent
''' and returned with its status and control codes, and a list of HistoricoAssunto entries.
''' EventoEsfinge holds a similar set of values under different names and types. It is filled
''' through a single constructor that copies its arguments and derives the fiscal year and bimester
''' from AnoBimestre.
''' </summary>
Public Class Evento
    Property IdRegistroEsfinge As Integer
    Property CodigoUnidadeGestora As Integer
    Property CodigoAssunto As ESfingeConstantes.enuAssuntoTCE
    Property DescricaoEvento As String
    Property CodigoOperacao As ESfingeConstantes.enuTipoOperacao
    Property DescricaoOperacao As String
    Property nrEmpenho As String
    Property valor As Double
    Property cdCredor As Integer
    Property dtAnoEmissao As Integer
    Property dtEmissao As DateTime
    Property nrSubEmpenho As String
    Property nrSequencia As Long
    Property dtMovimento As DateTime
    Property dtInicial As DateTime
    Property dtFinal As DateTime
    Property nrFundamentoLegal As String
    Property idFundamentoLegal As Integer
    Property dtPublicacao As DateTime
    Property UG As Integer
    Property DataEvento As DateTime
    Property DataLimite As Nullable(Of DateTime)
    Property JsonEnvio As String
    Property CodigoStatusRetorno As String
    Property JsonRetorno As String
    Property CodigoControleRetorno As String
    Property CodigoRegistroInformacao As String
    ''' <summary>
    ''' Starts as Nothing, so a list must be assigned before entries are added to it.
    ''' </summary>
    Property ListaHistoricoEvento As List(Of HistoricoAssunto)
    Property StatusAssunto As ESfingeConstantes.enuStatusAssunto
    Property NomeTabelaTemporariaSituacao As String
    Property IdRegistroExclusao As Nullable(Of Integer)
    Property Justificativa As String
    Property DataHoraTransmissao As DateTime
    Property AnoBimestre As String
    Property cdGestaoFiscal As String
    Property AnoRegistroContabil As Integer
    Property MesRegistroContabil As Integer
    Property cdPrefeitura As Integer
End Class
Public Class EventoEsfinge
    Property IDTCESCRegistroEsfinge As Integer
    ''' <summary>
    ''' The constructor does not set this property or CodigoStatusRetorno, so they stay at 0 and
    ''' Nothing until assigned afterwards.
    ''' </summary>
    Property IDTCESCRegistroEsfingeOcorre As Integer
    Property CodigoUnidadeGestora As String
    Property NrSequencia As Long
    Property CodigoControleRetorno As String
    Property CodigoFenretecEvento As ESfingeConstantes.enuAssuntoTCE
    Property CodigoRegistroInfo As String
    Property CodigoTipoOperacao As ESfingeConstantes.enuTipoOperacao
    Property CodigoSituacaoTransmissao As ESfingeConstantes.enuSituacaoTransmissao
    Property Empenho As String
    Property subEmpenho As Integer
    Property nrFundamentoLegal As String
    Property idFundamentoLegal As Integer
    Property DataMovimento As DateTime
    Property DataInicial As DateTime
    Property DataFinal As DateTime
    Property AnoEmissaoEmpenho As Integer
    Property dtPublicacao As DateTime
    Property JsonEnvio As String
    Property CodigoStatusRetorno As String
    Property JsonRetorno As String
    Property JustificativaAltExc As String
    Property DataHoraGeracao As DateTime
    Property DataHoraTransmissao As DateTime
    Property AnoBimestre As String
    Property AnoGestaoFiscal As Integer
    Property BimestreGestaoFiscal As Integer
    Property cdGestaoFiscal As String
    Property cdPrefeitura As Integer
    Property AnoRegistroContabil As Integer
    Property MesRegistroContabil As Integer
    Property AnoMesRegistroContabil As String

    ''' <summary>
    ''' Copies every argument into the matching property. cdGestaoFiscal arrives as an Integer and
    ''' is stored in a String property by implicit conversion, so 5 becomes "5".
    ''' </summary>
    Sub New(iDTCESCRegistroEsfinge As Integer, codigoUnidadeGestora As String, codigoFenretecEvento As ESfingeConstantes.enuAssuntoTCE, codigoControleRetorno As String, codigoRegistroInfo As String, codigoTipoOperacao As ESfingeConstantes.enuTipoOperacao, codigoSituacaoTransmissao As ESfingeConstantes.enuSituacaoTransmissao, Empenho As String, subEmpenho As Integer, nrFundamentoLegal As String, idFundamentoLegal As Integer, AnoEmissaoEmpenho As Integer, DataMovimento As Date, DataInicial As Date, DataFinal As Date, dtPublicacao As Date, nrSequencia As Long, cdGestaoFiscal As Integer, AnoBimestre As String, cdPrefeitura As Integer, anoRegistroContabil As Integer, mesRegistroContabil As Integer, anoMesRegistroContabil As String, DataHoraGeracao As Date, dataHoraTransmissao As Nullable(Of DateTime), jsonEnvio As String, jsonRetorno As String, justificativaAltExc As String)
        Me.IDTCESCRegistroEsfinge = iDTCESCRegistroEsfinge
        Me.CodigoUnidadeGestora = codigoUnidadeGestora
        Me.NrSequencia = nrSequencia
        Me.CodigoFenretecEvento = codigoFenretecEvento
        Me.CodigoControleRetorno = codigoControleRetorno
        Me.CodigoRegistroInfo = codigoRegistroInfo
        Me.CodigoTipoOperacao = codigoTipoOperacao
        Me.CodigoSituacaoTransmissao = codigoSituacaoTransmissao
        Me.Empenho = Empenho
        Me.subEmpenho = subEmpenho
        Me.DataMovimento = DataMovimento
        Me.DataInicial = DataInicial
        Me.DataFinal = DataFinal
        Me.nrFundamentoLegal = nrFundamentoLegal
        Me.idFundamentoLegal = idFundamentoLegal
        Me.AnoEmissaoEmpenho = AnoEmissaoEmpenho
        Me.dtPublicacao = dtPublicacao
        Me.cdGestaoFiscal = cdGestaoFiscal
        Me.AnoBimestre = AnoBimestre
        Me.cdPrefeitura = cdPrefeitura
        ' Both values are read from fixed positions in AnoBimestre, so a non-null value needs at
        ' least six characters or Substring throws ArgumentOutOfRangeException. For example,
        ' "2023/3" yields year 2023 and bimester 3. When AnoBimestre is Nothing, both properties
        ' keep their default of 0.
        If Not IsNothing(AnoBimestre) Then
            ' IIf returns an Object, and the substring text is converted to Integer on assignment.
            ' Non-digit characters at these positions make the conversion throw
            ' InvalidCastException.
            AnoGestaoFiscal = IIf(IsNothing(AnoBimestre), 0, AnoBimestre.Substring(0, 4))
            ' Takes the single character at index 5, which skips the separator at index 4, so a
            ' bimester is always one digit.
            BimestreGestaoFiscal = IIf(IsNothing(BimestreGestaoFiscal), 0, AnoBimestre.Substring(5, 1))
        End If
        Me.AnoRegistroContabil = anoRegistroContabil
        Me.MesRegistroContabil = mesRegistroContabil
        Me.AnoMesRegistroContabil = anoMesRegistroContabil
        Me.JsonEnvio = jsonEnvio
        Me.JsonRetorno = jsonRetorno
        Me.DataHoraGeracao = DataHoraGeracao
        ' When no transmission time is given, DataHoraTransmissao keeps the default DateTime value
        ' (midnight, 1 January of year 1) rather than being left empty.
        If dataHoraTransmissao.HasValue Then Me.DataHoraTransmissao = dataHoraTransmissao.Value
        Me.JustificativaAltExc = justificativaAltExc
    End Sub
End Class
