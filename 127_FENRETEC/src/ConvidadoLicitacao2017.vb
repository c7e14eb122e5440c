' Holds one invited-bidder record for a tender and exports it as XML under the root
' "convidadoLicitacao". RetornaFormatado pads or trims each field to a fixed width before export.
' To send the data, OpenFile must load the file first, because MontaEstruturaTransmiteArquivo
' reads from the document that OpenFile fills. That method then posts the records to the
' convidadoLicitacaoWS endpoint in blocks of DadosWebServiceLC.nrLinhaBloco, using a fresh token
' for each block after the first.
Imports System.Xml

<System.Serializable()> _
<System.Xml.Serialization.XmlRoot(ElementName:="convidadoLicitacao")> _
Public Class ConvidadoLicitacao2017
    Inherits ConvidadoLicitacao

    Private _idRetorno As Long
    Private _tipoPessoa As Short
    Private _codigoCICConvidado As String
    Private _numeroEdital As String
    Private _nomeConvidado As String
    Private _dataRecebimentoConvite As Date
    Private _cdFornecedor As Integer
    ''' <summary>
    ''' OpenFile fills this and MontaEstruturaTransmiteArquivo reads it; without a prior OpenFile
    ''' the XPath finds no nodes, so only the final, empty send runs.
    ''' </summary>
    Private oXML As New Xml.XmlDocument
    ''' <summary>
    ''' A new instance is created on each MontaEstruturaTransmiteArquivo call; it gathers the XML
    ''' body of the current block and is cleared between blocks.
    ''' </summary>
    Private mensagemService As MensagemTransmissaoService

    Public Property idRetorno() As Long
        Get
            Return _idRetorno
        End Get
        Set(ByVal Value As Long)
            _idRetorno = Value
        End Set
    End Property

    Public Property tipoPessoa() As Short
        Get
            Return _tipoPessoa
        End Get
        Set(ByVal value As Short)
            _tipoPessoa = value
        End Set
    End Property

    Public Property codigoCICConvidado() As String
        Get
            Return _codigoCICConvidado
        End Get
        Set(ByVal value As String)
            _codigoCICConvidado = value
        End Set
    End Property

    Public Property numeroEdital() As String
        Get
            Return _numeroEdital
        End Get
        Set(ByVal value As String)
            _numeroEdital = value
        End Set
    End Property

    Public Property nomeConvidado() As String
        Get
            Return _nomeConvidado
        End Get
        Set(ByVal value As String)
            _nomeConvidado = value
        End Set
    End Property

    ''' <summary>
    ''' DataType "date" makes XmlSerializer write only the date part, with no time of day.
    ''' </summary>
    <Xml.Serialization.XmlElement(DataType:="date")> Public Property dataRecebimentoConvite() As Date
        Get
            Return _dataRecebimentoConvite
        End Get
        Set(ByVal value As Date)
            _dataRecebimentoConvite = value
        End Set
    End Property

    ''' <summary>
    ''' Ignored by the serializer, so this value never reaches the XML file that is later read back
    ''' and sent.
    ''' </summary>
    <Xml.Serialization.XmlIgnore> Public Property cdFornecedor() As Integer
        Get
            Return _cdFornecedor
        End Get
        Set(ByVal Value As Integer)
            _cdFornecedor = Value
        End Set
    End Property

    Public ReadOnly Property ArquivoXML() As String
        Get
            Return "ConvidadoLicitacao.xml"
        End Get
    End Property

    ''' <summary>
    ''' Matches the lowercase root that the XPath in MontaEstruturaTransmiteArquivo expects.
    ''' </summary>
    Public ReadOnly Property RootAttribute() As String
        Get
            Return "convidadolicitacao"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return ArquivoXML
    End Function

    ''' <summary>
    ''' Changes this instance in place and returns Me so calls can chain. The width of
    ''' codigoCICConvidado depends on tipoPessoa: 1 gives 11 with both flags True, 2 gives 14 with
    ''' both flags True, and any other value gives 14 with both flags False.
    ''' </summary>
    Public Function RetornaFormatado() As ConvidadoLicitacao2017
        tipoPessoa = ArquivoTCE_Campos.FormataCampo(tipoPessoa, 2, False)
        If tipoPessoa = 1 Then
            codigoCICConvidado = ArquivoTCE_Campos.FormataCampo(codigoCICConvidado, 11, True, True)
        ElseIf tipoPessoa = 2 Then
            codigoCICConvidado = ArquivoTCE_Campos.FormataCampo(codigoCICConvidado, 14, True, True)
        Else
            codigoCICConvidado = ArquivoTCE_Campos.FormataCampo(codigoCICConvidado, 14, False, False)
        End If

        numeroEdital = ArquivoTCE_Campos.FormataCampo(numeroEdital, 16, False, False)
        nomeConvidado = ArquivoTCE_Campos.FormataCampo(nomeConvidado, 100, False, False)
        ' Normalises the date with the Data date type of ArquivoTCE_Campos.
        dataRecebimentoConvite = ArquivoTCE_Campos.FormataCampo(dataRecebimentoConvite, ArquivoTCE_Campos.enuTipoData.Data)

        Return Me
    End Function

    Public Sub OpenFile(ByVal caminho As String)
        oXML.Load(caminho)
    End Sub

    ''' <summary>
    ''' token is ByRef, so after a block rollover the caller holds the replacement token.
    ''' lstResultado and filtros are only passed on to Transmitir and obterToken.
    ''' </summary>
    Public Sub MontaEstruturaTransmiteArquivo(ByVal anoExercicio As String, ByVal nomeArquivo As String, ByRef token As Token, ByVal caminho As String, ByVal filtros As TransmissaoFiltroDTO, ByRef lstResultado As ListView)
        Dim tokenService As New DadosTokenService
        Dim Transmissao As New ArquivoLC_Transmissao
        Dim nodeList As XmlNodeList
        Dim node As Object
        Dim contagemLinha As Long
        Dim contadorObjetos As Integer = 0

        mensagemService = New MensagemTransmissaoService

        ' Children are read by position below: child 0 is the return id, and children 1 to 5 map
        ' to the tags in the order they are written.
        nodeList = oXML.SelectNodes("convidadolicitacao/ConvidadoLicitacao2017")

        ' Any exception from parsing or sending ends the method without reaching the caller.
        Try
            For Each node In nodeList

                contadorObjetos = contadorObjetos + 1
                contagemLinha += 1
                ' Set before montaTagsRetorno runs in the next statement, which builds this
                ' record's return tags.
                mensagemService.montaIdRetorno = node.ChildNodes.Item(0).InnerText
                mensagemService.montaArquivo += "<convidadoLicitacao>" & vbNewLine &
                    mensagemService.montaTagsRetorno() & "   <tipoPessoa>" & node.ChildNodes.Item(1).InnerText & "</tipoPessoa>" & vbNewLine &
                    "   <codigoCICConvidado>" & node.ChildNodes.Item(2).InnerText & "</codigoCICConvidado>" & vbNewLine &
                    "   <numeroEdital>" & node.ChildNodes.Item(3).InnerText & "</numeroEdital>" & vbNewLine &
                    "   <nomeConvidado>" & node.ChildNodes.Item(4).InnerText & "</nomeConvidado>" & vbNewLine &
                    "   <dataRecebimentoConvite>" & node.ChildNodes.Item(5).InnerText & "</dataRecebimentoConvite>" & vbNewLine &
                    "</convidadoLicitacao>" & vbNewLine


                ' Example with nrLinhaBloco 100 and 250 records: blocks are sent at records 100
                ' and 200, and the last 50 are sent after the loop.
                If contagemLinha = DadosWebServiceLC.nrLinhaBloco Then
                    mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "convidadoLicitacaoWS"
                    mensagemService.XmlnsURL = "http://convidadolicitacao.ws.tce.sc.gov.br/"
                    mensagemService.Xmlns = "con"
                    mensagemService.arquivo = "convidadoLicitacao"

                    Transmissao.Transmitir(mensagemService, token, filtros, lstResultado, Me)

                    ' More records remain, so the method closes and cancels the current token and
                    ' requests a new one. If obterToken returns Nothing, token is left unchanged.
                    If nodeList.Count <> contadorObjetos Then
                        tokenService.finalizarTransferencia(token, token.ChaveToken)
                        Transmissao.CancelarToken(token.ChaveToken)

                        tokenService = tokenService.obterToken(DadosWebServiceLC.unidadeGestoraTCE, filtros)

                        If Not tokenService Is Nothing Then
                            token = Nothing
                            token = tokenService.CarregaDadosToken(tokenService)
                            tokenService.IniciarTransferencia(token)
                        End If

                        ' Resets the buffer, the id and the block counter so the next block starts
                        ' empty.
                        mensagemService.montaArquivo = String.Empty
                        mensagemService.montaIdRetorno = 0
                        contagemLinha = 0
                    Else
                        ' The last record completed a full block that has already been sent, so
                        ' the method exits early and does not send an empty block. For example,
                        ' with exactly 200 records and a block size of 100, no third call is made.
                        mensagemService = Nothing
                        Transmissao = Nothing
                        Exit Sub
                    End If
                End If

            Next

            ' Sends the remaining partial block. If there were no records at all, it is still
            ' called with an empty body.
            mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "convidadoLicitacaoWS"
            mensagemService.XmlnsURL = "http://convidadolicitacao.ws.tce.sc.gov.br/"
            mensagemService.Xmlns = "con"
            mensagemService.arquivo = "convidadoLicitacao"

            Transmissao.Transmitir(mensagemService, token, filtros, lstResultado, Me)

            mensagemService = Nothing
            Transmissao = Nothing
        Catch ex As Exception

        End Try

    End Sub

End Class
