' One history row for a transmitted subject, shown in a grid whose columns come from the
' clsASColuna attributes, each giving caption, width and whether the cell is an image. The send
' and return Json objects carry those image cells. The status code and the return object are
' linked by their setters, so the return image is refreshed whenever either changes. Transmitido
' reports whether the row's situation counts as sent.
Imports Newtonsoft.Json
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Torravo.AS

Public Class EsfingeAssuntoHistoricoViewModel

#Region "Inicialização dos Valores Padrões"

    ''' <summary>
    ''' The fields are assigned first and InicializaValoresPadroes runs last. At that point the
    ''' status code setter has already run while JsonRetorno is still Nothing, and the JsonRetorno
    ''' setter then repeats the image update with the stored code.
    ''' </summary>
    Public Sub New(idRegistroEsfingeOcorre As Integer, operacao As String, codigoRegistroInfo As String, dataHoraGeracao As Date, dataHoraTransmissao As Date, usuario As String, situacaoTransmissao As JALTENOR.CP.Dominio.ESfingeConstantes.enuSituacaoTransmissao, codigoStatusRetorno As String)
        Me.IdRegistroEsfingeOcorre = idRegistroEsfingeOcorre
        Me.Operacao = operacao
        Me.CodigoRegistroInfo = codigoRegistroInfo
        Me.DataHoraTransmissao = dataHoraTransmissao
        Me.DataHoraGeracao = dataHoraGeracao
        Me.Usuario = usuario
        Me.SituacaoTransmissao = situacaoTransmissao
        Me.CodigoStatusRetorno = codigoStatusRetorno

        InicializaValoresPadroes()

    End Sub

    Private Sub InicializaValoresPadroes()

        ' Only the send object gets Imagem fixed to 1. The return object's image is left to
        ' AtualizaImagemRetorno, which runs through the JsonRetorno property setter.
        Me.JsonEnvio = New JALTENOR.CP.Dominio.Json(String.Empty)
        Me.JsonEnvio.Imagem = 1
        Me.JsonRetorno = New JALTENOR.CP.Dominio.Json(String.Empty)

    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' This has no column attribute, unlike the displayed properties. It holds the record key
    ''' rather than a grid caption.
    ''' </summary>
    Public Property IdRegistroEsfingeOcorre As Integer

    <Torravo.AS.clsASColuna("Operação", Tamanho:=17)>
    Public Property Operacao As String

    <Torravo.AS.clsASColuna("Código de Registro da Informação", Tamanho:=45)>
    Public Property CodigoRegistroInfo As String

    <Torravo.AS.clsASColuna("Data/Hora da Geração", Tamanho:=25)>
    Public Property DataHoraGeracao As Date

    <Torravo.AS.clsASColuna("Data/Hora da Transmissão", Tamanho:=25)>
    Public Property DataHoraTransmissao As Date

    <Torravo.AS.clsASColuna("Nome do Usuário", Tamanho:=20)>
    Public Property Usuario As String

    <Torravo.AS.clsASColuna("Arquivo", Imagem:=True, Tamanho:=7)>
    Public Property JsonEnvio As Dominio.Json

    Private _SituacaoTransmissao As Dominio.ESfingeConstantes.enuSituacaoTransmissao
    <Torravo.AS.clsASColuna("Transmissão", Tamanho:=10, Imagem:=True)>
    Public Property SituacaoTransmissao As Dominio.ESfingeConstantes.enuSituacaoTransmissao
        Get
            Return _SituacaoTransmissao
        End Get
        Set(value As Dominio.ESfingeConstantes.enuSituacaoTransmissao)
            _SituacaoTransmissao = value
        End Set
    End Property

    Private _codigoStatusRetorno As String
    Public Property CodigoStatusRetorno As String
        Get
            Return _codigoStatusRetorno
        End Get
        Set(value As String)
            _codigoStatusRetorno = value
            ' Changing the status code re-derives the return image on the current JsonRetorno,
            ' keeping the two consistent.
            FuncoesESfinge.AtualizaImagemRetorno(value, Me.JsonRetorno)
        End Set
    End Property

    Private _jsonRetorno As Dominio.Json
    <Torravo.AS.clsASColuna("Retorno", Imagem:=True, Tamanho:=7)>
    Public Property JsonRetorno As Dominio.Json
        Get
            Return _jsonRetorno
        End Get
        Set(value As Dominio.Json)
            _jsonRetorno = value
            ' Replacing the return object re-applies the current status code to it, so a new
            ' object never keeps a stale image.
            FuncoesESfinge.AtualizaImagemRetorno(Me.CodigoStatusRetorno, value)
        End Set
    End Property

    Public ReadOnly Property Transmitido As Boolean
        Get
            ' Both Sucesso and Erro count as transmitted, since a reply came back either way. Any
            ' other situation value yields False.
            Return SituacaoTransmissao = Dominio.ESfingeConstantes.enuSituacaoTransmissao.Sucesso OrElse SituacaoTransmissao = Dominio.ESfingeConstantes.enuSituacaoTransmissao.Erro
        End Get
    End Property

#End Region

End Class
