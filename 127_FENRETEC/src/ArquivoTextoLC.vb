' Sends legal-text entries listed in a saved XML document to a web service in blocks, with a token
' cycle between blocks. OpenFile loads the document. MontaEstruturaTransmiteArquivo accumulates
' one arquivoTexto fragment per entry in the shared MensagemTransmissaoService and, when the block
' size DadosWebServiceLC.nrLinhaBloco is reached, hands the block to
' ArquivoLC_Transmissao.Transmitir. If entries remain, the current transfer is finished, its token
' cancelled, a new token obtained and a new transfer started. Entries left when the loop ends go
' out as a final partial block.
Imports System.Windows.Forms.ListView
Imports System.Xml
Imports JALTENOR.AR.DAL
Imports System.Xml.Serialization
Imports CP.Geral

Public MustInherit Class ArquivoTextoLC
End Class

<Serializable, System.Xml.Serialization.XmlRoot(ElementName:="arquivotexto")>
Public Class ArquivoTextoLC2017
    Inherits ArquivoTextoLC

    Public Property idRetorno As Long
    Public Property tipoTextoJuridico As Short
    Public Property numeroTextoJuridico As String
    Public Property nomeArquivo As String
    Public Property naturezaArquivoTexto As Short

    ''' <summary>
    ''' Excluded from XML serialization, so it never appears in the saved document read back here.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property dadosComplementares As DadosCompArquivoTexto

    ''' <summary>
    ''' Must be loaded through OpenFile before transmission, because the node list is taken from it.
    ''' </summary>
    Private oXML As New XmlDocument
    Private mensagemService As MensagemTransmissaoService
    Public ReadOnly Property ArquivoXML() As String
        Get
            Return "ArquivoTexto.xml"
        End Get
    End Property

    Public ReadOnly Property RootAttribute() As String
        Get
            Return "ArquivoTexto"
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.ArquivoXML
    End Function

    ''' <summary>
    ''' Runs each transmitted field through FormataCampo with widths 2, 16, 100 and 2 and returns
    ''' the same instance. The two Short fields are assigned back from the formatted result.
    ''' </summary>
    Public Function RetornaFormatado() As ArquivoTextoLC2017
        Me.tipoTextoJuridico = ArquivoTCE_Campos.FormataCampo(Me.tipoTextoJuridico, 2, False)
        Me.numeroTextoJuridico = ArquivoTCE_Campos.FormataCampo(Me.numeroTextoJuridico, 16, False, False)
        Me.nomeArquivo = ArquivoTCE_Campos.FormataCampo(Me.nomeArquivo, 100, False, False)
        Me.naturezaArquivoTexto = ArquivoTCE_Campos.FormataCampo(Me.naturezaArquivoTexto, 2, False)
        Return Me
    End Function

    Public Sub OpenFile(ByVal caminho As String)
        Me.oXML.Load(caminho)
    End Sub

    Public Sub MontaEstruturaTransmiteArquivo(ByVal anoExercicio As String, ByVal nomeArquivo As String, ByRef token As Token, caminho As String, ByVal filtros As TransmissaoFiltroDTO, ByRef lstResultado As System.Windows.Forms.ListView)
        Dim objToken As New DadosTokenService
        Dim nlArquivoTexto As XmlNodeList
        ' Counts entries in the current block and is reset to zero after each block is sent;
        ' nrcontagem counts all entries and decides whether more remain.
        Dim nrRecebeContagem As Long
        Dim oArqTransmissao As New ArquivoLC_Transmissao
        Dim nrcontagem As Integer = 0

        mensagemService = New MensagemTransmissaoService
        nlArquivoTexto = Me.oXML.SelectNodes("ArquivoTexto/ArquivoTextoLC2017")
        Try
            For Each Node As Object In nlArquivoTexto
                nrcontagem = nrcontagem + 1
                nrRecebeContagem = nrRecebeContagem + 1

                ' Children are read by position, in the order idRetorno, tipoTextoJuridico,
                ' numeroTextoJuridico, nomeArquivo, naturezaArquivoTexto. An element saved in
                ' another order would send mismatched values.
                mensagemService.montaIdRetorno = Node.ChildNodes.Item(0).InnerText
                ' montaArquivo grows by one fragment per entry until the block is sent. The text
                ' of montaTagsRetorno is placed ahead of each entry's own tags.
                mensagemService.montaArquivo = mensagemService.montaArquivo + "<arquivoTexto>" & vbNewLine & mensagemService.montaTagsRetorno & "   <tipoTextoJuridico>" & Node.ChildNodes.Item(1).InnerText & "</tipoTextoJuridico>" & vbNewLine &
                                                                                            "   <numeroTextoJuridico>" & Node.ChildNodes.Item(2).InnerText & "</numeroTextoJuridico>" & vbNewLine &
                                                                                            "   <nomeArquivo>" & Node.ChildNodes.Item(3).InnerText & "</nomeArquivo>" & vbNewLine & "   <naturezaArquivoTexto>" & Node.ChildNodes.Item(4).InnerText & "</naturezaArquivoTexto>" & vbNewLine &
                                                                                            "</arquivoTexto>" & vbNewLine

                ' Worked case with a block size of 50: 120 entries are sent as 50 and 50 inside
                ' the loop and 20 after it. With exactly 100 entries, the second block matches the
                ' total count and the method returns at once, so nothing is sent afterwards.
                If nrRecebeContagem = DadosWebServiceLC.nrLinhaBloco Then
                    'Fixo-------------------------------------------------------------
                    mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "arquivoTextoWS"     'Endereco WebService
                    mensagemService.XmlnsURL = "http://arquivotexto.ws.tce.sc.gov.br/"      'Link dentro das tags <tags>
                    mensagemService.Xmlns = "arq"                                                           'Tags que organizam o arquivo XML
                    mensagemService.arquivo = "arquivoTexto"                                                    'Fixo-------------------------------------------------------------

                    oArqTransmissao.Transmitir(mensagemService, token, filtros, lstResultado, Me)

                    ' The old transfer is finished and its token cancelled before a new token is
                    ' requested. The new transfer starts only when obterToken returns an object,
                    ' and the accumulator and block counter are reset either way.
                    If nlArquivoTexto.Count <> nrcontagem Then
                        objToken.finalizarTransferencia(token, token.ChaveToken)
                        oArqTransmissao.CancelarToken(token.ChaveToken)
                        objToken = objToken.obterToken(DadosWebServiceLC.unidadeGestoraTCE, filtros)
                        If Not objToken Is Nothing Then
                            token = Nothing
                            token = objToken.CarregaDadosToken(objToken)
                            objToken.IniciarTransferencia(token)
                        End If
                        mensagemService.montaArquivo = String.Empty
                        mensagemService.montaIdRetorno = 0
                        nrRecebeContagem = 0
                    Else
                        mensagemService = Nothing
                        oArqTransmissao = Nothing
                        Exit Sub
                    End If
                End If
            Next

            'Fixo-------------------------------------------------------------
            mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "arquivoTextoWS"
            ' Endpoint and namespace are set again because the loop sets them only when a full
            ' block is reached, and the leftover block may be the first send.
            mensagemService.XmlnsURL = "http://arquivotexto.ws.tce.sc.gov.br/"
            mensagemService.Xmlns = "arq"
            mensagemService.arquivo = "arquivoTexto"
            'Fixo-------------------------------------------------------------

            oArqTransmissao.Transmitir(mensagemService, token, filtros, lstResultado, Me)

            mensagemService = Nothing
            oArqTransmissao = Nothing

        Catch oException As Exception
        End Try
    End Sub

End Class
