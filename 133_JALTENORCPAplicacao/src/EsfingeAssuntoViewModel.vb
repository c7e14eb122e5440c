' Represents one row of a paginated grid of eSfinge submissions, along with the operation and
' subject types that each row points to. The full constructor copies the submission data and
' formats the display text. It then picks a reference date from the subject code and derives a
' limit date and a delay figure from it through FuncoesESfinge. Setting Status keeps Situacao and
' the send-file image in step. CodigoStatusRetorno and JsonRetorno each pass the current pair to
' FuncoesESfinge.AtualizaImagemRetorno, so whichever is set last uses the other's current value.
' Read-only flags derived from Status tell callers whether a row may be generated or transmitted,
' or already has a send file.
Imports [AS].Comum
Imports [AS].GridPaginada
Imports CP.Geral
Imports System.Reflection.MethodBase
Imports AutoMapper
Imports Newtonsoft.Json
Imports JALTENOR.CP.Dominio
Imports Torravo.[AS]
Public Class EsfingeAssuntoViewModel

#Region "Atributos"

    ''' <summary>
    ''' Set only by the full constructor, from FuncoesESfinge.CalculaDataLimite, and only when the
    ''' reference date is earlier than today; otherwise it stays Nothing.
    ''' </summary>
    Private _dataLimite As Nullable(Of Date)
    Private _status As ESfingeConstantes.enuStatusAssunto
    Private _codigoStatusRetorno As String
    Private _jsonRetorno As Json

#End Region

#Region "Construtores"
    ''' <summary>
    ''' InicializaValoresPadroes runs first so that both Json objects exist before the Status and
    ''' CodigoStatusRetorno setters run, since those setters touch JsonEnvio and JsonRetorno.
    ''' </summary>
    Public Sub New(selecionado As Boolean, codigoUnidadeGestora As Integer,
                   status As ESfingeConstantes.enuStatusAssunto, operacao As EsfingeOperacao,
                   assunto As EsfingeAssunto, empenho As String, dtAnoEmissao As Integer, dtEmissao As Date, subEmpenho As Integer,
                   nrSequencia As Long, dataMovimento As Date, dataInicial As Date, dataFinal As Date, AnoBimestre As String,
                   cdGestaoFiscal As Integer, anoRegistroContabil As Integer,
                   mesRegistroContabil As Integer, cdPrefeitura As Integer, nrFundamentoLegal As String,
                   idFundamentoLegal As Integer, dtPublicacao As Date, DataEvento As Date, dataLimite As Nullable(Of Date),
                   codigoStatusRetorno As String, codigoControleRetorno As String,
                   codigoRegistroInformacao As String, justificativa As String,
                   dataHoraTransmissao As Nullable(Of Date), listaHistorico As List(Of EsfingeAssuntoHistoricoViewModel)) 'INICIALIZANDO ESFINGE ELEMENTOS COM INFORMAÇÃO DE ENVIO
        InicializaValoresPadroes()
        Me.Selecionado = selecionado
        ' Pads the code to at least four digits, so 12 becomes "0012".
        Me.CodigoUnidadeGestora = Format(codigoUnidadeGestora, "0000")
        Me.Status = status
        Me.Operacao = operacao
        Me.Assunto = assunto
        Me.Empenho = If(String.IsNullOrEmpty(empenho), String.Empty, empenho)
        Me.AnoEmissaoEmpenho = dtAnoEmissao
        Me.DataEmissaoEmpenho = dtEmissao
        Me.subEmpenho = subEmpenho
        Me.nrSequencia = nrSequencia
        Me.DataMovimento = dataMovimento
        Me.DataInicial = dataInicial
        Me.DataFinal = dataFinal
        Me.AnoBimestre = AnoBimestre
        Me.cdPrefeitura = cdPrefeitura
        Me.cdGestaoFiscal = cdGestaoFiscal
        Me.AnoRegistroContabil = anoRegistroContabil
        Me.MesRegistroContabil = mesRegistroContabil
        ' The month is zero-padded, so month 3 gives the year, a slash and "03".
        Me.MesAnoRegistroContabil = anoRegistroContabil & "/" & mesRegistroContabil.ToString("00")
        Me.nrFundamentoLegal = If(String.IsNullOrEmpty(nrFundamentoLegal), String.Empty, nrFundamentoLegal)
        Me.idFundamentoLegal = idFundamentoLegal
        Me.dtPublicacao = dtPublicacao
        Me.DataEvento = DataEvento
        Me.CodigoStatusRetorno = codigoStatusRetorno
        Me.CodigoControleRetorno = codigoControleRetorno
        Me.CodigoRegistroInformacao = codigoRegistroInformacao
        Me.Justificativa = justificativa
        Me.ListaHistorico = listaHistorico
        Me.DataHoraTransmissao = dataHoraTransmissao
        ' Criticisms always start as an empty list, while the history list is kept exactly as the
        ' caller passed it.
        Me.ListaCriticas = New List(Of CriticaBase)


        ' Convenio and contribution subjects measure the delay from dtPublicacao.
        ' REGISTRO_MUNICIPAL uses dataMovimento with its own delay function, and every other
        ' subject uses dataMovimento with CalculaPrazoEnvio. A reference date of today or later
        ' skips the calculation and leaves Prazo as 0.
        Select Case assunto.Codigo
            Case ESfingeConstantes.enuAssuntoTCE.RECEBIMENTO_DE_CONVENIOS,
                ESfingeConstantes.enuAssuntoTCE.DEVOLUCAO_DE_CONVENIOS, ESfingeConstantes.enuAssuntoTCE.ANULACAO_DE_CONVENIOS,
                ESfingeConstantes.enuAssuntoTCE.CANCELAMENTO_DE_CONVENIOS, ESfingeConstantes.enuAssuntoTCE.RECEBIMENTO_DE_CONTRIBUICAO,
                ESfingeConstantes.enuAssuntoTCE.DEVOLUCAO_DE_CONTRIBUICAO

                If Not IsNothing(dtPublicacao) AndAlso dtPublicacao < Today Then
                    _dataLimite = FuncoesESfinge.CalculaDataLimite(dtPublicacao)
                    Prazo = FuncoesESfinge.CalculaPrazoEnvio(dtPublicacao).ToString
                    ' Removes the minus sign from the text, so a result of -5 is shown as "5".
                    Me.Prazo = Replace(Me.Prazo, "-", "")
                Else
                    Prazo = 0
                End If
            Case ESfingeConstantes.enuAssuntoTCE.REGISTRO_MUNICIPAL
                Select Case True
                    Case Not IsNothing(dataMovimento) AndAlso dataMovimento < Today
                        _dataLimite = FuncoesESfinge.CalculaDataLimite(dataMovimento)
                        Me.Prazo = FuncoesESfinge.CalculaPrazoEnvioRegistroMunicipal(dataMovimento).ToString
                        Me.Prazo = Replace(Me.Prazo, "-", "")
                    Case Else
                        Prazo = 0
                End Select
            Case Else
                Select Case True
                    Case Not IsNothing(dataMovimento) AndAlso dataMovimento < Today
                        _dataLimite = FuncoesESfinge.CalculaDataLimite(dataMovimento)
                        Me.Prazo = FuncoesESfinge.CalculaPrazoEnvio(dataMovimento).ToString
                        Me.Prazo = Replace(Me.Prazo, "-", "")
                    Case Else
                        Prazo = 0
                End Select
        End Select

    End Sub
    ''' <summary>
    ''' Only the empty Json objects are created here; Assunto stays Nothing, so it must be set
    ''' before DataLimite is read, because that property reads Assunto.Codigo.
    ''' </summary>
    Public Sub New() ' INICIALIZANDO ESFINGE SEM ELEMENTOS COM INFORMAÇÃO DE ENVIO
        InicializaValoresPadroes()
    End Sub

    ''' <summary>
    ''' Both Json objects start with empty content, which gives AtualizaImagemStatus and
    ''' AtualizaImagemRetorno an instance to work on.
    ''' </summary>
    Private Sub InicializaValoresPadroes()
        JsonEnvio = New Json(String.Empty)
        JsonRetorno = New Json(String.Empty)
    End Sub
#End Region

#Region "Métodos Auxiliares"
    ''' <summary>
    ''' Marks the send file with image 1 whenever the current status implies that a send file
    ''' exists; a status without one leaves the image as it was.
    ''' </summary>
    Private Sub AtualizaImagemStatus()
        If PossuiJsonEnvio Then
            JsonEnvio.Imagem = 1
        End If
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' The column attribute gives the grid header text and width, and says whether the cell shows
    ''' an image.
    ''' </summary>
    <clsASColunaAttribute("X", Imagem:=True, Tamanho:=3)>
    Public Property Selecionado As Boolean
    <clsASColunaAttribute("Status", Imagem:=True, Tamanho:=7)>
    Public Property Status As ESfingeConstantes.enuStatusAssunto
        Get
            Return _status
        End Get
        Set(value As ESfingeConstantes.enuStatusAssunto)
            ' The field is stored first because BuscaDescricao reads Me.Status and
            ' AtualizaImagemStatus reads the flags computed from it.
            _status = value
            Me.Situacao = clsEnumValueUtils.BuscaDescricao(Me.Status)
            AtualizaImagemStatus()
        End Set
    End Property
    <clsASColunaAttribute("Descrição do Status", Tamanho:=21)>
    Public Property Situacao As String
    <clsASColunaAttribute("Operação", Tamanho:=17)>
    Public Property Operacao As EsfingeOperacao
    <clsASColunaAttribute("Assunto", Tamanho:=20)>
    Public Property Assunto As EsfingeAssunto
    <clsASColunaAttribute("UG", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=5)>
    Public Property CodigoUnidadeGestora As String
    <clsASColunaAttribute("Empenho", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=10)>
    Public Property Empenho As String
    Public Property AnoEmissaoEmpenho As Integer
    <clsASColunaAttribute("Data Emissão", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=12, Mascara:="dd/MM/yyyy")>
    Public Property DataEmissaoEmpenho As Date
    Public Property subEmpenho As Integer
    <clsASColunaAttribute("Fundamento", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=10)>
    Public Property nrFundamentoLegal As String
    Public Property idFundamentoLegal As Integer
    Public Property nrSequencia As Long
    Public Property DataMovimento As Date
    Public Property DataInicial As Date
    Public Property DataFinal As Date
    Public Property dtPublicacao As Date
    Public Property DataEvento As Date
    <clsASColunaAttribute("Ano/Bimentre", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=15)>
    Public Property AnoBimestre As String
    Public Property cdGestaoFiscal As Integer
    Public Property AnoRegistroContabil As Integer
    Public Property MesRegistroContabil As Integer
    <clsASColunaAttribute("Ano/Mês", Alinhamento:=enuAlinhamentoGridPaginada.Centro, Tamanho:=15)>
    Public Property MesAnoRegistroContabil As String
    Public Property vlrComponente As Double
    Public Property cdPrefeitura As Integer
    <clsASColunaAttribute("Data Limite", Tamanho:=11)>
    Public ReadOnly Property DataLimite As String
        Get

            ' Recebimento and devolução de convênios show dtPublicacao; every other subject,
            ' including anulação, cancelamento and the contribution subjects, shows DataMovimento,
            ' formatted by clsString.FmtData.
            Select Case Me.Assunto.Codigo
                Case ESfingeConstantes.enuAssuntoTCE.RECEBIMENTO_DE_CONVENIOS,
                ESfingeConstantes.enuAssuntoTCE.DEVOLUCAO_DE_CONVENIOS
                    If IsNothing(dtPublicacao) Then
                        Return String.Empty
                    Else
                        Return clsString.FmtData(dtPublicacao)
                    End If
                Case Else
                    If IsNothing(DataMovimento) Then
                        Return String.Empty
                    Else
                        Return clsString.FmtData(DataMovimento)
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Holds the delay figure as text, without a sign, as set by the full constructor.
    ''' </summary>
    <clsASColunaAttribute("Atraso", Tamanho:=6)>
    Public Property Prazo As String

    <clsASColunaAttribute("Arquivo", Imagem:=True, Tamanho:=7)>
    Public Property JsonEnvio As Json

    Public Property CodigoStatusRetorno As String
        Get
            Return _codigoStatusRetorno
        End Get
        Set(value As String)
            _codigoStatusRetorno = value
            ' Passes the new code together with the current JsonRetorno, so the return image
            ' follows the status code.
            FuncoesESfinge.AtualizaImagemRetorno(value, JsonRetorno)
        End Set
    End Property
    <clsASColunaAttribute("Retorno", Imagem:=True, Tamanho:=7)>
    Public Property JsonRetorno As Json
        Get
            Return _jsonRetorno
        End Get
        Set(value As Json)
            _jsonRetorno = value
            ' Passes the current status code with the new object, so a replaced JsonRetorno gets
            ' its image from the code already held.
            FuncoesESfinge.AtualizaImagemRetorno(CodigoStatusRetorno, value)
        End Set
    End Property
    Public Property CodigoControleRetorno As String
    Public Property CodigoRegistroInformacao As String
    Public Property DataHoraGeracao As Date
    Public Property DataHoraTransmissao As Date?
    Public Property ListaHistorico As List(Of EsfingeAssuntoHistoricoViewModel)
    Public Property ListaCriticas As List(Of CriticaBase)
    Public Property Justificativa As String
    Public Property NomeTabelaTemporariaSituacao As String

#End Region

#Region "Propriedades Calculadas"
    ''' <summary>
    ''' True for GERADO, EXCLUSAO_GERADA, TRANSMITIDO, RETORNADO_COM_PENDENCIA and
    ''' EXCLUSAO_CONFIRMADA, by way of the two flags below plus the explicit check.
    ''' </summary>
    Public ReadOnly Property PossuiJsonEnvio As Boolean
        Get
            Return Me.AptoParaTransmissao OrElse Me.Transmitido OrElse Me.Status = ESfingeConstantes.enuStatusAssunto.EXCLUSAO_CONFIRMADA
        End Get
    End Property


    Public ReadOnly Property AptoParaGeracao As Boolean
        Get
            ' False only for TRANSMITIDO and EXCLUSAO_CONFIRMADA; every other status, including
            ' RETORNADO_COM_PENDENCIA, may be generated again.
            Return Me.Status <> ESfingeConstantes.enuStatusAssunto.TRANSMITIDO AndAlso Not Me.Status = ESfingeConstantes.enuStatusAssunto.EXCLUSAO_CONFIRMADA
        End Get
    End Property

    Public ReadOnly Property AptoParaTransmissao As Boolean
        Get
            ' A file counts as ready to send after a normal generation or after a deletion has
            ' been generated.
            Return Me.Status = ESfingeConstantes.enuStatusAssunto.GERADO OrElse Me.Status = ESfingeConstantes.enuStatusAssunto.EXCLUSAO_GERADA
        End Get
    End Property
    Public ReadOnly Property Transmitido As Boolean
        Get
            ' RETORNADO_COM_PENDENCIA also counts as transmitted, so such rows report that they
            ' have a send file.
            Return Me.Status = ESfingeConstantes.enuStatusAssunto.TRANSMITIDO OrElse Me.Status = ESfingeConstantes.enuStatusAssunto.RETORNADO_COM_PENDENCIA
        End Get
    End Property

#End Region


End Class

''' <summary>
''' Pairs an operation code with its description text.
''' </summary>
Public Class EsfingeOperacao

#Region "Construtores"

    Public Sub New(codigo As ESfingeConstantes.enuTipoOperacao, descricao As String)
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

#End Region

#Region "Propriedades"

    Public Property Codigo As ESfingeConstantes.enuTipoOperacao
    Public Property Descricao As String
#End Region


#Region "MetodosSobreescrito"
    ''' <summary>
    ''' A cancellation always shows the fixed text "Cancelar/Enviar", whatever Descricao holds;
    ''' every other code shows Descricao.
    ''' </summary>
    Public Overrides Function ToString() As String
        If Codigo = ESfingeConstantes.enuTipoOperacao.Cancelamento Then
            Return "Cancelar/Enviar"
        End If
        Return Descricao
    End Function
#End Region
End Class

''' <summary>
''' Pairs a subject code with its record id and description; the subject code decides the date rules
''' in EsfingeAssuntoViewModel.
''' </summary>
Public Class EsfingeAssunto

#Region "Atributos"

#End Region


#Region "Construtores"

    ''' <summary>
    ''' Leaves Codigo at the enum's default value and Descricao as Nothing until the properties are
    ''' set.
    ''' </summary>
    Public Sub New()


    End Sub
    Public Sub New(idRegistroESfinge As Integer,
                   codigo As ESfingeConstantes.enuAssuntoTCE, descricao As String)
        Me.IdRegistroESfinge = idRegistroESfinge
        Me.Codigo = codigo
        Me.Descricao = descricao
    End Sub

#End Region
#Region "Propriedades"

    Public Property IdRegistroESfinge As Integer
    Public Property Codigo As ESfingeConstantes.enuAssuntoTCE
    Public Property Descricao As String

#End Region

#Region "MetodosSobreescritos"
    ''' <summary>
    ''' Makes the subject show as its description wherever it is converted to text, and returns
    ''' Nothing if no description was set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Descricao
    End Function
#End Region
End Class
