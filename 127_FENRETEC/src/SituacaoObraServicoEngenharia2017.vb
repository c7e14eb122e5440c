' Represents one works or engineering-service situation record (contract or amendment number,
' year-month and situation type) that the XML serializer can read and write. It also re-reads a
' saved XML file of these records and rebuilds each one as a message fragment. It sends the
' fragments to the web service in blocks of DadosWebServiceLC.nrLinhaBloco, swapping the token
' between blocks. OpenFile must run before MontaEstruturaTransmiteArquivo, because both use the
' shared oXML document.
Imports System.Xml.Serialization
Imports System.Windows.Forms

''' <summary>
''' The XmlRoot name is the same text that RootAttribute returns and the first step of the XPath
''' used when transmitting.
''' </summary>
<System.Serializable(), XmlRoot(ElementName:="SituacaoObraServicoEngenharia")>
Public Class SituacaoObraServicoEngenharia2017
    Inherits SituacaoObraServicoEngenhariaLC

#Region "Atributos"

    Dim _idRetorno As Long
    Public Property idRetorno As Long
        Get
            Return _idRetorno
        End Get
        Set(ByVal value As Long)
            _idRetorno = value
        End Set
    End Property

    Dim _numeroContratoOuAditivo As String
    Public Property numeroContratoOuAditivo As String
        Get
            Return _numeroContratoOuAditivo
        End Get
        Set(ByVal value As String)
            _numeroContratoOuAditivo = value
        End Set
    End Property

    Dim _anoMes As String
    Public Property anoMes As String
        Get
            Return _anoMes
        End Get
        Set(ByVal value As String)
            _anoMes = value
        End Set
    End Property

    Dim _tipoSituacaoObraServicoEngenharia As Short
    Public Property tipoSituacaoObraServicoEngenharia As Short
        Get
            Return _tipoSituacaoObraServicoEngenharia
        End Get
        Set(ByVal value As Short)
            _tipoSituacaoObraServicoEngenharia = value
        End Set
    End Property
#End Region

    Public ReadOnly Property ArquivoXML As String
        Get
            Return "SituacaoObraServicoEngenharia.xml"
        End Get
    End Property

    Public ReadOnly Property RootAttribute As String
        Get
            Return "SituacaoObraServicoEngenharia"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return ArquivoXML
    End Function

    ''' <summary>
    ''' Pads or trims the fields in place to their fixed widths (16, 6 and 2) through FormataCampo,
    ''' then returns this same instance, not a copy.
    ''' </summary>
    Public Function RetornaFormatado() As SituacaoObraServicoEngenharia2017
        numeroContratoOuAditivo = ArquivoTCE_Campos.FormataCampo(numeroContratoOuAditivo, 16, False, False)
        anoMes = ArquivoTCE_Campos.FormataCampo(anoMes, 6, False, False)
        ' The formatted result is assigned back into a Short, so VB converts it implicitly.
        tipoSituacaoObraServicoEngenharia = ArquivoTCE_Campos.FormataCampo(tipoSituacaoObraServicoEngenharia, 2, False)

        Return Me
    End Function

#Region "Geração Arquivo Retorno"

    ''' <summary>
    ''' Document shared by OpenFile, which loads it, and MontaEstruturaTransmiteArquivo, which
    ''' queries it.
    ''' </summary>
    Dim oXML As New Xml.XmlDocument
    Public Sub OpenFile(ByVal caminho As String)
        oXML.Load(caminho)
    End Sub

    ''' <summary>
    ''' Created fresh on each transmission and released to Nothing once sending ends.
    ''' </summary>
    Dim mensagemService As MensagemTransmissaoService

    ''' <summary>
    ''' token is ByRef because a new token replaces it after every full block, and the caller sees
    ''' the final one.
    ''' </summary>
    Public Sub MontaEstruturaTransmiteArquivo(ByVal anoExercicio As String, ByVal nomeArquivo As String, ByRef token As Token, _
                                              ByVal caminho As String, ByVal filtros As TransmissaoFiltroDTO, ByRef lstResultado As ListView)
        'Para recuperar o Token
        Dim bllDadosTokenService As New DadosTokenService
        Dim bllArquivo As New ArquivoLC_Transmissao

        Dim regNodeList As Xml.XmlNodeList
        Dim i As Long
        ' cont counts every record so the last one can be detected, while i counts only the
        ' records in the current block.
        Dim cont As Integer = 0 'Contador Geral

        mensagemService = New MensagemTransmissaoService
        ' Child nodes are read by position, so each record must list idRetorno,
        ' numeroContratoOuAditivo, anoMes and tipoSituacaoObraServicoEngenharia in that order.
        regNodeList = oXML.SelectNodes("SituacaoObraServicoEngenharia/SituacaoObraServicoEngenharia2017")

        Try
            For Each RegNode In regNodeList
                cont = cont + 1
                i = i + 1
                ' Overwritten on every record, so at send time it holds the id of the block's last
                ' record.
                mensagemService.montaIdRetorno() = RegNode.ChildNodes(0).InnerText
                ' Appends to the block's accumulated body instead of replacing it, so one send
                ' carries every record since the last reset.
                mensagemService.montaArquivo() += "<situacaoObraServicoEngenharia>" & vbNewLine & _
                            mensagemService.montaTagsRetorno() & _
                            "   <numeroContratoOuAditivo>" & RegNode.ChildNodes(1).InnerText & "</numeroContratoOuAditivo>" & vbNewLine & _
                            "   <anoMes>" & RegNode.ChildNodes(2).InnerText & "</anoMes>" & vbNewLine & _
                            "   <tipoSituacaoObraServicoEngenharia>" & RegNode.ChildNodes(3).InnerText & "</tipoSituacaoObraServicoEngenharia>" & vbNewLine & _
                            "</situacaoObraServicoEngenharia>" & vbNewLine


                ' Example with nrLinhaBloco = 100 and 250 records: blocks go out at records 100
                ' and 200 inside the loop, and the last 50 go out after it.
                If i = DadosWebServiceLC.nrLinhaBloco Then
                    'Atribui os dados específicos do arquivo a ser transmitido no mensagemService
                    mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "situacaoObraServicoEngenhariaWS"
                    mensagemService.XmlnsURL = "http://situacaoobraservicoengenharia.ws.tce.sc.gov.br/"
                    mensagemService.Xmlns = "sit"
                    mensagemService.arquivo = "situacaoObraServicoEngenharia"

                    ' Passes Me, so the transmitter gets this instance alongside the message,
                    ' token and result list.
                    bllArquivo.Transmitir(mensagemService, token, filtros, lstResultado, Me)

                    'Esta validação dentro do Laço foi incluída porque o último bloco enviado gerava 
                    'uma mensagem de Token Expirado e sem Mensagens
                    If (regNodeList.Count = cont) Then
                        mensagemService = Nothing
                        bllArquivo = Nothing
                        Exit Sub
                    Else
                        ' The current transfer is finished and its token cancelled before a new
                        ' one is requested, so each block travels under its own token.
                        bllDadosTokenService.finalizarTransferencia(token, token.ChaveToken)
                        bllArquivo.CancelarToken(token.ChaveToken)

                        ''Recuperar este servico do FILESERVER           
                        bllDadosTokenService = bllDadosTokenService.obterToken(DadosWebServiceLC.unidadeGestoraTCE, filtros)

                        ' If no token service comes back, token keeps its previous value for the
                        ' next block.
                        If Not bllDadosTokenService Is Nothing Then
                            'Anula o objeto token antes de carregar as Informações
                            token = Nothing
                            token = bllDadosTokenService.CarregaDadosToken(bllDadosTokenService)
                            bllDadosTokenService.IniciarTransferencia(token)
                        End If

                        'Atribui os dados específicos do arquivo a ser transmitido no mensagemService
                        mensagemService.montaArquivo() = String.Empty
                        mensagemService.montaIdRetorno() = 0
                        i = 0
                    End If

                End If
            Next

            'Atribui os dados específicos do arquivo a ser transmitido no mensagemService
            mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "situacaoObraServicoEngenhariaWS"
            mensagemService.XmlnsURL = "http://situacaoobraservicoengenharia.ws.tce.sc.gov.br/"
            mensagemService.Xmlns = "sit"
            mensagemService.arquivo = "situacaoObraServicoEngenharia"

            bllArquivo.Transmitir(mensagemService, token, filtros, lstResultado, Me)

            mensagemService = Nothing
            bllArquivo = Nothing
        Catch ex As Exception
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Data holder with only a constructor and properties, and no logic of its own.
    ''' </summary>
    Public Class ContratoSemSituacao
        Public Sub New()

        End Sub

        Dim _dtAnoInstrumentoContratual As Int16
        Public Property dtAnoInstrumentoContratual As Int16
            Get
                Return _dtAnoInstrumentoContratual
            End Get
            Set(ByVal value As Int16)
                _dtAnoInstrumentoContratual = value
            End Set
        End Property

        Dim _nrInstrumentoContratual As Int32
        Public Property nrInstrumentoContratual As Int32
            Get
                Return _nrInstrumentoContratual
            End Get
            Set(ByVal value As Int32)
                _nrInstrumentoContratual = value
            End Set
        End Property

        Dim _cdUnidadeGestoraProcesso As Int16
        Public Property cdUnidadeGestoraProcesso As Int16
            Get
                Return _cdUnidadeGestoraProcesso
            End Get
            Set(ByVal value As Int16)
                _cdUnidadeGestoraProcesso = value
            End Set
        End Property

        Dim _cdUnidadeGestoraContrato As Int16
        Public Property cdUnidadeGestoraContrato As Int16
            Get
                Return _cdUnidadeGestoraContrato
            End Get
            Set(ByVal value As Int16)
                _cdUnidadeGestoraContrato = value
            End Set
        End Property

        Dim _nrTermoAditivo As Int16
        Public Property nrTermoAditivo As Int16
            Get
                Return _nrTermoAditivo
            End Get
            Set(ByVal value As Int16)
                _nrTermoAditivo = value
            End Set
        End Property

        Dim _dtAnoProcesso As Int16
        Public Property dtAnoProcesso As Int16
            Get
                Return _dtAnoProcesso
            End Get
            Set(ByVal value As Int16)
                _dtAnoProcesso = value
            End Set
        End Property

        Dim _nrProcesso As Int32
        Public Property nrProcesso As Int32
            Get
                Return _nrProcesso
            End Get
            Set(ByVal value As Int32)
                _nrProcesso = value
            End Set
        End Property

        ''' <summary>
        ''' Nullable, so an absent situation id can be told apart from zero.
        ''' </summary>
        Dim _idSituacao As Long?
        Public Property idSituacao As Long?
            Get
                Return _idSituacao
            End Get
            Set(ByVal value As Long?)
                _idSituacao = value
            End Set
        End Property

        Dim _vlAdjudicado As Double
        Public Property vlAdjudicado As Double
            Get
                Return _vlAdjudicado
            End Get
            Set(ByVal value As Double)
                _vlAdjudicado = value
            End Set
        End Property
    End Class

End Class
