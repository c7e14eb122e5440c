' Sends the physical attachment files listed in a saved XML document to a web service, one request
' per file, and records each outcome as a row in a ListView. OpenFile loads the document into
' oXML. MontaEstruturaTransmiteArquivo then walks its entries, builds an arquivoFisico fragment
' for each, and passes it to Transmitir. Transmitir wraps the fragment in an enviarArquivo call
' with the current token and competence, then copies the reply status onto the token.
' AtualizaResultado turns that status into a success or error row. A new token is requested
' between files, so every file after the first goes out under a freshly obtained token.
Imports System.Windows.Forms.ListView
Imports System.Xml
Imports JALTENOR.AR.DAL
Imports System.Xml.Serialization
Imports System.Text

Public MustInherit Class ArquivoFisicoLC
End Class

<Serializable, XmlRoot(ElementName:="arquivofisico")>
Public Class ArquivoFisicoLC2017
    Inherits ArquivoFisicoLC

    Public Property nomeArquivo As String
    Public Property arquivo As String

    ''' <summary>
    ''' XmlIgnore keeps these complementary data out of the serialized file, so they never reach the
    ''' XML that MontaEstruturaTransmiteArquivo reads back.
    ''' </summary>
    <XmlIgnoreAttribute()>
    Public Property dadosComplementares As DadosCompArquivoFisico

    ''' <summary>
    ''' Holds the document loaded by OpenFile and must be loaded before
    ''' MontaEstruturaTransmiteArquivo runs. An empty document yields no nodes, so nothing would be
    ''' sent.
    ''' </summary>
    Private oXML As New XmlDocument
    ''' <summary>
    ''' Shared state: MontaEstruturaTransmiteArquivo creates and configures it, and Transmitir reads
    ''' its endpoint, namespace prefix, namespace URL and file name from it.
    ''' </summary>
    Private mensagemService As MensagemTransmissaoService
    Public ReadOnly Property ArquivoXML() As String
        Get
            Return "ArquivoFisico.xml"
        End Get
    End Property

    Public ReadOnly Property RootAttribute() As String
        Get
            Return "ArquivoFisico"
        End Get
    End Property

    ''' <summary>
    ''' Returns the XML file name, so the object shows as ArquivoFisico.xml wherever it is rendered
    ''' as text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.ArquivoXML
    End Function

    ''' <summary>
    ''' Passes nomeArquivo through FormataCampo with a size of 100 and returns the same instance, so
    ''' the call can be chained.
    ''' </summary>
    Public Function RetornaFormatado() As ArquivoFisicoLC2017
        Me.nomeArquivo = ArquivoTCE_Campos.FormataCampo(Me.nomeArquivo, 100, False, False)
        Return Me
    End Function

    Public Sub OpenFile(caminho As String)
        Me.oXML.Load(caminho)
    End Sub

    Public Sub MontaEstruturaTransmiteArquivo(ByVal anoExercicio As String, ByVal nomeArquivo As String, ByRef token As Token, caminho As String, ByVal filtros As TransmissaoFiltroDTO, ByRef lstResultado As System.Windows.Forms.ListView)
        Dim objToken As New DadosTokenService
        Dim oArqTransmissao As New ArquivoLC_Transmissao
        Dim nlArquivoFisico As XmlNodeList
        Dim nrRecebeContagem As Integer = 0
        Dim strCaminhoArquivo As String
        Dim mensagem As New StringBuilder
        mensagemService = New MensagemTransmissaoService

        ' The XPath expects a root ArquivoFisico element holding one ArquivoFisicoLC2017 element
        ' per file to send.
        nlArquivoFisico = Me.oXML.SelectNodes("ArquivoFisico/ArquivoFisicoLC2017")
        Try
            ' Children are read by position: child 0 is taken as the file name and child 1 as its
            ' content. The saved elements must keep that order.
            For Each Node As Object In nlArquivoFisico
                nrRecebeContagem = nrRecebeContagem + 1
                strCaminhoArquivo = Node.ChildNodes.Item(0).InnerText

                ' The builder is reused across iterations, so Clear is needed for each request to
                ' carry only the current file.
                mensagem.Clear()
                mensagem.AppendLine("<arquivoFisico>")
                mensagem.AppendFormat("   <nomeArquivo>{0}</nomeArquivo>", strCaminhoArquivo).AppendLine()
                mensagem.AppendFormat("   <arquivo>{0}</arquivo>", Node.ChildNodes.Item(1).InnerText).AppendLine()
                mensagem.AppendLine("</arquivoFisico>")

                'Fixo-------------------------------------------------------
                mensagemService.endPoint = DadosWebServiceLC.caminhoWebService & "arquivoFisicoWS"     'Endereco WebService
                mensagemService.XmlnsURL = "http://arquivofisico.ws.tce.sc.gov.br/"      'Link dentro das tags <tags>
                mensagemService.Xmlns = "arq"                                                           'Tags que organizam o arquivo XML
                mensagemService.arquivo = "arquivoFisico"
                'Fixo------------------------------------------------------

                Me.Transmitir(mensagem.ToString, token, filtros, strCaminhoArquivo, lstResultado)

                ' Refreshes the token after every file except the last. With three entries, the
                ' count is 1 and then 2 after the first two sends, unequal to 3, so two new tokens
                ' are requested; after the third send it equals 3 and none is. If obterToken
                ' returns Nothing, the previous token is kept.
                If nlArquivoFisico.Count <> nrRecebeContagem Then
                    objToken = objToken.obterToken(DadosWebServiceLC.unidadeGestoraTCE, filtros)
                    If Not objToken Is Nothing Then
                        token = Nothing
                        token = objToken.CarregaDadosToken(objToken)
                    End If
                End If
            Next
            ' Reached only when the loop completes. An exception raised in the loop itself jumps
            ' to the handler, shows its message and leaves the remaining files unsent.
            mensagemService = Nothing
        Catch oException As Exception
            MessageBox.Show(oException.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds an enviarArquivo element prefixed with the service namespace, holding the token key,
    ''' the competence and the file fragment. It sends this through DadosTokenService, then writes
    ''' the returned status and message onto the token before adding the result row.
    ''' </summary>
    Private Sub Transmitir(bodyArquivo As String, ByRef token As Token, filtros As TransmissaoFiltroDTO, nomeArquivo As String, ByRef lstResultado As System.Windows.Forms.ListView)
        Dim objToken As New DadosTokenService
        Dim mensagem As New StringBuilder
        Try
            mensagem.AppendFormat("<{0}:enviarArquivo>", mensagemService.Xmlns).AppendLine()
            mensagem.AppendFormat("   <chaveToken>{0}</chaveToken>", token.ChaveToken).AppendLine()
            ' Exercise and bimester are joined with no separator, so exercicio 2017 and bimestre
            ' 03 give 201703.
            mensagem.AppendFormat("   <competencia>{0}{1}</competencia>", filtros.exercicio, filtros.bimestre).AppendLine()
            mensagem.AppendFormat("   {0}", bodyArquivo)
            mensagem.AppendFormat("</{0}:enviarArquivo>", mensagemService.Xmlns)

            objToken.EndPoint = mensagemService.endPoint
            objToken.Method = "enviarArquivo"
            objToken.Body = mensagem.ToString
            objToken.Xmlns = Me.mensagemService.Xmlns
            objToken.XmlnsURL = Me.mensagemService.XmlnsURL

            objToken.WSRequest(token.ChaveToken, Me.mensagemService.arquivo, True, Me.mensagemService.endPoint, False)

            ' A blank status from the service is treated as a failure, so the row shows an error
            ' rather than success.
            If objToken.Status = "" Then
                token.Status = "ERRO"
            Else
                token.Status = objToken.Status
            End If
            token.Mensagem = objToken.Mensagem

            Me.AtualizaResultado(lstResultado, nomeArquivo, token)

        Catch oException As Exception
            ' Errors are shown and absorbed here, so no result row is added for that file and the
            ' caller's loop moves on to the next one.
            MessageBox.Show(oException.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one row per file: an empty first column, the source document name, then either the
    ''' service message or a success line. Status is upper-cased first, so any casing of ERRO counts
    ''' as a failure.
    ''' </summary>
    Private Sub AtualizaResultado(ByRef lstResultado As ListView, ByRef nomeArquivo As String, ByVal token As Token)
        Try
            Dim oRetorno As ListViewItem
            oRetorno = lstResultado.Items.Add("")
            oRetorno.SubItems.Add("Arquivo ArquivoFisico.xml")

            If token.Status.ToUpper = "ERRO" Then
                ' Image 3 of the list's image list marks failures and image 0 marks successes.
                oRetorno.ImageIndex = 3
                oRetorno.SubItems.Add(String.Format("Arquivo: {0} Mensagem de Retorno: {1}", nomeArquivo, token.Mensagem))
            Else
                oRetorno.ImageIndex = 0
                oRetorno.SubItems.Add(String.Format("Arquivo {0} enviado com sucesso.", nomeArquivo))
            End If

            ' Selecting the new row, scrolling to it and calling Refresh repaint the list at once,
            ' so each result appears before the next file is sent.
            oRetorno.Selected = True
            oRetorno.EnsureVisible()
            lstResultado.Refresh()
        Catch oException As Exception
            MessageBox.Show(oException.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class

''' <summary>
''' Complementary contract and process data attached to a physical file; ArquivoFisicoLC2017
''' excludes it from XML serialization.
''' </summary>
Public Class DadosCompArquivoFisico
    Public Property CD_TIPO_DOCUMENTO_ANEXO_TCE As String
    Public Property AnoProcesso As Short
    Public Property NumeroProcesso As Integer
    Public Property NumeroContrato As Integer
    Public Property AnoContrato As Short
    Public Property NumeroAditivo As Integer
    Public Property UnidadeGestoraContrato As Short
    Public Property NomeArquivoAnexado As String
End Class
