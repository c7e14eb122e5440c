' Backs a Windows Forms screen that picks XML files from a folder and sends them to a remote web
' service, with every check reported through message boxes. The usual flow is to check the folder,
' list its *.xml files, and map each checked file to an empty domain object in the Shared list.
' CarregaFiltro then copies that list, the period and the folder into the Shared filtros object.
' Transmitir wraps a token, the period and the prepared file content in an "enviar" body, sends
' it, and writes one ListView row per error entry through AtualizaResultado. Because
' _listaArquivos and filtros are Shared, every instance of the class reads and overwrites the same
' list and filter. Most methods catch exceptions, show the message and then return their type's
' default value (Nothing or False).
Imports System.IO
Imports System.Xml.Serialization
Imports JALTENOR.AR.Dominio
Imports JALTENOR.CP.Forms
Imports System.Text.RegularExpressions
Imports System.Text
Imports Torravo.AdmDados.Common

Public Class ArquivoTrasmissaoService
    ''' <summary>
    ''' Backing store for setLocBody; no other method in this class reads or writes it.
    ''' </summary>
    Private _locBody As String
    Public Property setLocBody() As String
        Get
            Return _locBody
        End Get
        Set(value As String)
            _locBody = value
        End Set
    End Property
    'filtros
    Public Shared filtros As New TransmissaoFiltroDTO
    'Servicos
    Private mensagemService As MensagemTransmissaoService
    ''' <summary>
    ''' Per-instance block counter. Transmitir increments it before sending, so the first call on an
    ''' instance reports block 1, the next block 2, and so on. The AtualizaResultado rows record it
    ''' in their block column.
    ''' </summary>
    Private nrBloco As Integer


    ''' <summary>
    ''' Retorna se o caminho do arquivo fornecido é nulo
    ''' </summary>
    ''' <param name="txtCaminho">Caminho do arquivo a ser pesquisado</param>
    ''' <returns>True ou False</returns>
    ''' <remarks></remarks>
    Public Function VerificaCaminhoNulo(ByVal txtCaminho As String) As Boolean
        ' Returns True only for a non-empty path naming an existing directory. Null, empty and
        ' missing paths all give False, with no message.
        Try
            If Not String.IsNullOrEmpty(txtCaminho) Then
                If Not Directory.Exists(txtCaminho) Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Obtem a lista de arquivos xml da pasta solicitada
    ''' </summary>
    ''' <param name="txtCaminho">Pasta a ser pesquisada os arquivos</param>
    ''' <returns>Lista de arquivos da pasta selecionada </returns>
    ''' <remarks></remarks>
    Public Function CarregaListaArquivos(ByVal txtCaminho As String) As List(Of FileInfo)
        ' The DirectoryInfo is built before the path check, but nothing touches the disk until
        ' GetFiles, which runs only after VerificaCaminhoRegistro has confirmed the folder exists.
        Dim directory As New DirectoryInfo(txtCaminho)
        Try
            ' VerificaCaminhoRegistro has already shown its own warning here, so callers get
            ' Nothing rather than an empty list and must test for it.
            If Not VerificaCaminhoRegistro(txtCaminho) Then
                Return Nothing
            End If
            ' With a three-letter extension pattern, .NET's GetFiles also matches longer
            ' extensions that begin with "xml". Files are only listed, not opened.
            Dim arquivos() As FileInfo = directory.GetFiles("*.xml")
            Dim files As List(Of FileInfo) = New List(Of FileInfo)(arquivos.Length)
            Dim file As System.IO.FileInfo
            For cont As Integer = 0 To arquivos.Length - 1
                file = CType(arquivos.GetValue(cont), System.IO.FileInfo)
                files.Add(file)
            Next
            Return files
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' The getter hands out the Shared list, so all instances see the same contents. The setter
    ''' does not replace the list: it appends the assigned list as a single element.
    ''' </summary>
    Public Property listaArquivos() As List(Of Object)
        Get
            Return _listaArquivos
        End Get
        Set(ByVal value As List(Of Object))
            _listaArquivos.Add(value)
        End Set
    End Property
    ''' <summary>
    ''' One list for the whole process. It is cleared and refilled by CarregaArquivosSelecionados
    ''' and read by CarregaFiltro.
    ''' </summary>
    Private Shared _listaArquivos As New List(Of Object)
    ''' <summary>
    ''' Retorna lista de arquivos selecionados na tela
    ''' </summary>
    ''' <param name="txtCaminho"></param>
    ''' <param name="arquivosSelecionados"></param>
    ''' <returns>Um arquivo Xml no formato objeto para posterior transmissão</returns>
    ''' <remarks></remarks>
    Public Function CarregaArquivosSelecionados(ByVal txtCaminho As String, ByVal arquivosSelecionados As CheckedListBox) As List(Of Object)
        ' One XmlDocument is reused for every checked file, because each Load replaces the
        ' previously loaded content.
        Dim doc As New Xml.XmlDocument
        Try
            ' Clearing first means the Shared list holds only the current selection, in
            ' CheckedItems order.
            listaArquivos.Clear()

            'carrega arquivos selecionados
            For arq As Integer = 0 To arquivosSelecionados.CheckedItems.Count - 1
                ' The path is the folder plus a backslash plus the checked item's text, so the
                ' items must be plain file names, as OrdenaListaTransmissao adds them.
                doc.Load(txtCaminho & "\" & arquivosSelecionados.CheckedItems.Item(arq).ToString)
                Dim tipo As Type = doc.GetType
                ' The file type is chosen by the name of the first child of the root element, not
                ' by the root element itself. An empty root makes FirstChild Nothing, which
                ' throws; the exception is caught, a message is shown and the method returns
                ' Nothing.
                Dim objName As String = doc.DocumentElement.FirstChild.Name

                ' Each branch compares against a class's simple name and adds a new, empty
                ' instance of that class; the file's data is not deserialized here. A name that
                ' matches none of the twelve classes adds nothing, so the result can be shorter
                ' than the number of checked items.
                If objName = GetType(Cotacao2017).Name Then
                    listaArquivos.Add(New Cotacao2017())
                ElseIf objName = GetType(ProcessoLicitatorio2017).Name Then
                    listaArquivos.Add(New ProcessoLicitatorio2017())
                ElseIf objName = GetType(Publicidade2017).Name Then
                    listaArquivos.Add(New Publicidade2017())
                ElseIf objName = GetType(ParticipanteLicitacao2017).Name Then
                    listaArquivos.Add(New ParticipanteLicitacao2017())
                ElseIf objName = GetType(TextoJuridico2017).Name Then
                    listaArquivos.Add(New TextoJuridico2017())
                ElseIf objName = GetType(ArquivoFisicoLC2017).Name Then
                    listaArquivos.Add(New ArquivoFisicoLC2017())
                ElseIf objName = GetType(SituacaoObraServicoEngenharia2017).Name Then
                    listaArquivos.Add(New SituacaoObraServicoEngenharia2017())
                ElseIf objName = GetType(MedicaoContrato2017).Name Then
                    listaArquivos.Add(New MedicaoContrato2017())
                ElseIf objName = GetType(Contrato2017).Name Then
                    listaArquivos.Add(New Contrato2017())
                ElseIf objName = GetType(ItemLicitacao2017).Name Then
                    listaArquivos.Add(New ItemLicitacao2017())
                ElseIf objName = GetType(ConvidadoLicitacao2017).Name Then
                    listaArquivos.Add(New ConvidadoLicitacao2017())
                ElseIf objName = GetType(ArquivoTextoLC2017).Name Then
                    listaArquivos.Add(New ArquivoTextoLC2017())
                End If
            Next
            ' Returns the Shared list itself, not a copy.
            Return listaArquivos
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Fills the Shared filtros object and returns that same object, so the values seen by every
    ''' instance change with each call. Run it after CarregaArquivosSelecionados so that
    ''' arquivosTransmitir gets the current selection.
    ''' </summary>
    Public Function CarregaFiltro(ByVal txtCaminho As String, ByVal bimestre As String, ByVal exercicioEnvio As String, ByVal controleInterno As Boolean) As TransmissaoFiltroDTO
        Try
            filtros.caminhoArquivos = txtCaminho
            filtros.arquivosTransmitir = listaArquivos
            filtros.bimestre = bimestre
            filtros.exercicio = exercicioEnvio
            ' CStr of a Boolean stores the text "True" or "False" in the filter.
            filtros.controleInterno = CStr(controleInterno)

            Return filtros
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function VerificaSelecionado(ByVal arquivoSelecionado As CheckedListBox) As Boolean
        Try
            ' Checks only the count, not which items are checked; an empty selection warns the
            ' user and returns False.
            If arquivoSelecionado.CheckedItems.Count > 0 Then
                Return True
            Else
                MessageBox.Show("É necessário informar ao menos um arquivo para envio!", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Sub OrdenaListaTransmissao(ByRef plstArquivoTransmissao As CheckedListBox, ByVal pArquivo As String, ByRef listaArquivos As List(Of System.IO.FileInfo))
        Try

            ' Each file name is lowercased before the exact comparison, so pArquivo must already
            ' be lowercase to match. Matching names are appended to the end of the list box, which
            ' therefore shows them in the order of the calls.
            Dim Itens = (From item In listaArquivos Where item.Name.ToLower.Equals(pArquivo) Select item).ToList
            For Each Item In Itens
                plstArquivoTransmissao.Items.Add(Item.Name)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so it can be called without an instance. It returns the file's text as Base64 of its
    ''' UTF-8 bytes, "" after the "Arquivo não existe" message when the file is missing, or Nothing
    ''' after a caught exception.
    ''' </summary>
    Public Shared Function ConteudoArquivo(ByVal caminho As String) As String
        Dim aux As New clsHelper_String
        Try
            Dim retorno As String
            retorno = ""

            If File.Exists(caminho) Then


                Dim oSW As IO.StreamReader
                oSW = New IO.StreamReader(caminho)

                Dim zContts As String
                Dim aux2 As String = ""

                ' Reading line by line and rejoining with CR LF turns every line ending into CR LF
                ' and adds one after the last line. For example, "a" LF "b" becomes "a" CR LF "b"
                ' CR LF, whose bytes 61 0D 0A 62 0D 0A encode as "YQ0KYg0K".
                zContts = oSW.ReadLine
                While zContts IsNot Nothing

                    aux2 &= zContts & Chr(13) & Chr(10)


                    zContts = oSW.ReadLine

                End While

                ' StreamReader decodes using its default encoding detection. UTF8Encoding.GetBytes
                ' then re-encodes the text without a byte order mark, so the Base64 content is
                ' always UTF-8 whatever the file's original encoding.
                Dim utfEncoding As New UTF8Encoding()
                retorno = Convert.ToBase64String(utfEncoding.GetBytes(aux2))

                oSW.Close()
            Else
                System.Windows.Forms.MessageBox.Show("Arquivo não existe")
            End If
            Return retorno

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    Public Sub ConsultaUnidadeGestora(ByRef _unidadeGestora As UnidadeGestoraLC, ByRef mskUnidadeGestoraTransmissao As MaskedTextBox, ByRef lblDescUGTransmissao As Label, ByRef mudouUG As Boolean, ByRef mskCodigoUgTceTransmissao As MaskedTextBox)
        Dim form As New frmConsultaLC
        Try
            ' Loads the management units through the generic DAO and shows them in the modal
            ' lookup form. If Open returns Nothing, no form appears and no ByRef argument changes.
            Dim dao = AdmDadosController.GetDAO(Of UnidadeGestoraLC)()
            Dim resultado As IEnumerable(Of IConsultaLC) = dao.Open(New Boolean() {False, True})
            If resultado IsNot Nothing Then
                form.DataSource = resultado
                form.ShowDialog()
                ' When nothing is picked, mudouUG is set only if a code was already typed. An
                ' empty code box gets focus instead and mudouUG stays as it was.
                If form.ItemSelecionado Is Nothing Then
                    If mskUnidadeGestoraTransmissao.Text = String.Empty Then
                        mskUnidadeGestoraTransmissao.Focus()
                    Else
                        mudouUG = True
                    End If
                    Return
                Else
                    _unidadeGestora = CType(form.ItemSelecionado, UnidadeGestoraLC)
                    lblDescUGTransmissao.Text = _unidadeGestora.Descricao
                    ' Val followed by CStr drops leading zeros and any non-numeric tail, so a code
                    ' "007" is shown as "7".
                    mskUnidadeGestoraTransmissao.Text = CStr(Val(_unidadeGestora.Codigo))
                    mskCodigoUgTceTransmissao.Text = _unidadeGestora.cdUgTCE
                    mudouUG = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            form = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Atualiza o resultado das atividades executadas no processo
    ''' </summary>
    ''' <param name="lstResultado">ListView do Resultado</param>
    ''' <param name="arquivoTransmissao">Arquivo enviado</param>
    ''' <param name="blocoLinha">Número do bloco de envio</param>
    ''' <param name="token">Retorno do Token</param>
    ''' <param name="mensagemRetorno">Mensagem de retorno do envio</param>
    ''' <param name="idRetorno">Código de retorno</param>
    ''' <remarks></remarks>
    Public Sub AtualizaResultado(ByRef lstResultado As Windows.Forms.ListView, ByRef arquivoTransmissao As Object, Optional ByVal blocoLinha As Integer = 0, _
                            Optional ByVal token As Token = Nothing, Optional ByVal mensagemRetorno As MensagemRetorno = Nothing, _
                            Optional ByVal idRetorno As Long = 0)
        Try
            ' Each call appends exactly one row: a blank main column, then description, message,
            ' block, return id and file name. Callers read those last five subitems by position.
            Dim lstResultadoItem As New ListViewItem
            'carrega resultado
            If mensagemRetorno IsNot Nothing Then
                ' A return message takes priority over the token. When mensagemRetorno is given,
                ' the row uses image 3 and shows that message whatever the token status is.
                lstResultadoItem = lstResultado.Items.Add("")
                lstResultadoItem.ImageIndex = 3
                lstResultadoItem.SubItems.Add("Arquivo " & arquivoTransmissao.ToString)
                lstResultadoItem.SubItems.Add(mensagemRetorno.Mensagem)
                lstResultadoItem.SubItems.Add(CStr(blocoLinha))
                lstResultadoItem.SubItems.Add(CStr(idRetorno))
                lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)
            Else

                ' No token means the send has not been answered yet. The row shows "Enviando" and
                ' "-" in the block column.
                If token Is Nothing Then
                    lstResultadoItem = lstResultado.Items.Add("")
                    lstResultadoItem.ImageIndex = 0
                    lstResultadoItem.SubItems.Add("Enviando arquivo " & arquivoTransmissao.ToString)
                    lstResultadoItem.SubItems.Add("")
                    lstResultadoItem.SubItems.Add("-")
                    lstResultadoItem.SubItems.Add(CStr(idRetorno))
                    lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)
                Else
                    ' The status comparison ignores case because of ToUpper. A token whose Status
                    ' is Nothing throws here, and the exception is caught and shown.
                    If token.Status.ToUpper = "ERRO" Then
                        lstResultadoItem = lstResultado.Items.Add("")
                        lstResultadoItem.ImageIndex = 1
                        lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)
                        lstResultadoItem.SubItems.Add("Erro na transmissão do arquivo " & arquivoTransmissao.ToString)
                        lstResultadoItem.SubItems.Add("-")
                        lstResultadoItem.SubItems.Add(CStr(idRetorno))
                        lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)

                    Else    'Sucesso
                        lstResultadoItem = lstResultado.Items.Add("")
                        lstResultadoItem.ImageIndex = 0
                        lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)
                        lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString & " enviado com sucesso.")
                        lstResultadoItem.SubItems.Add("-")
                        lstResultadoItem.SubItems.Add(CStr(idRetorno))
                        lstResultadoItem.SubItems.Add(arquivoTransmissao.ToString)

                    End If

                End If
            End If
            'atualiza listview 
            lstResultadoItem.Selected = True
            ' Selecting, scrolling and refreshing make the new row visible right away, even while
            ' a long synchronous send loop keeps the form busy.
            lstResultadoItem.EnsureVisible()
            lstResultado.Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Obter Token" task adds a row; any other tarefa adds nothing and just refreshes.
    ''' The row uses the same six-column layout as the other overload, with block "-" and id 0.
    ''' </summary>
    Public Sub AtualizaResultado(ByRef lstResultado As Windows.Forms.ListView, ByVal tarefa As String, Optional ByVal token As Token = Nothing)
        Try
            Dim lstResultadoItem As New ListViewItem
            Select Case tarefa
                Case "Obter Token"
                    ' With no token yet, the row says "Aguardando resposta" and is not selected or
                    ' scrolled into view, unlike the rows added for error and success.
                    If token Is Nothing Then
                        lstResultadoItem = lstResultado.Items.Add("")
                        lstResultadoItem.ImageIndex = 0
                        lstResultadoItem.SubItems.Add(tarefa)
                        lstResultadoItem.SubItems.Add("Aguardando resposta")
                        lstResultadoItem.SubItems.Add("-")
                        lstResultadoItem.SubItems.Add(CStr(0))
                        lstResultadoItem.SubItems.Add("")
                        lstResultado.Refresh()
                    Else
                        ' Error rows use image 1 and success rows image 3. Both show
                        ' token.Mensagem as the message.
                        If token.Status.ToUpper = "ERRO" Then
                            lstResultadoItem = lstResultado.Items.Add("")
                            lstResultadoItem.ImageIndex = 1
                            lstResultadoItem.SubItems.Add(tarefa)
                            lstResultadoItem.SubItems.Add(token.Mensagem)
                            lstResultadoItem.SubItems.Add("-")
                            lstResultadoItem.SubItems.Add(CStr(0))
                            lstResultadoItem.SubItems.Add("")

                        Else    'Sucesso
                            lstResultadoItem = lstResultado.Items.Add("")
                            lstResultadoItem.ImageIndex = 3
                            lstResultadoItem.SubItems.Add(tarefa)
                            lstResultadoItem.SubItems.Add(token.Mensagem)
                            lstResultadoItem.SubItems.Add("-")
                            lstResultadoItem.SubItems.Add(CStr(0))
                            lstResultadoItem.SubItems.Add("")

                        End If

                        'atualiza listview 
                        lstResultadoItem.Selected = True
                        lstResultadoItem.EnsureVisible()
                        lstResultado.Refresh()

                    End If
            End Select
            lstResultado.Refresh()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Retorna o número do bimestre selecionado na tela
    ''' </summary>
    ''' <param name="optBimestre1">Radio1</param>
    ''' <param name="optBimestre2">Radio2</param>
    ''' <param name="optBimestre3">Radio3</param>
    ''' <param name="optBimestre4">Radio4</param>
    ''' <param name="optBimestre5">Radio5</param>
    ''' <param name="optBimestre6">Radio6</param>
    ''' <returns>Numero no formato string</returns>
    ''' <remarks></remarks>
    Public Function VerificaBimestreSelecionado(ByRef optBimestre1 As RadioButton, _
                                                ByRef optBimestre2 As RadioButton, _
                                                ByRef optBimestre3 As RadioButton, _
                                                ByRef optBimestre4 As RadioButton, _
                                                ByRef optBimestre5 As RadioButton, _
                                                ByRef optBimestre6 As RadioButton) As String
        Try
            ' The checks run in order, so if several buttons were checked the lowest bimestre
            ' wins. None checked gives String.Empty.
            If (optBimestre1.Checked = True) Then Return "01"
            ' The two-digit form keeps the period fixed-width when Transmitir appends it to
            ' exercicio for competencia; a four-digit exercicio plus "02" gives six characters.
            If (optBimestre2.Checked = True) Then Return "02"
            If (optBimestre3.Checked = True) Then Return "03"
            If (optBimestre4.Checked = True) Then Return "04"
            If (optBimestre5.Checked = True) Then Return "05"
            If (optBimestre6.Checked = True) Then Return "06"
            Return String.Empty
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return String.Empty
        End Try
    End Function
    Public Function VerificaCaminhoRegistro(ByVal pCaminho As String) As Boolean
        Try

            ' Directory.Exists returns False rather than throwing for null, empty or malformed
            ' paths, so those cases get the same warning.
            If Not Directory.Exists(pCaminho) Then
                MessageBox.Show("Informe um caminho válido.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function VerificaUnidadeGestora(ByVal pUnidadeGestora As String, ByVal pTransmissao As Boolean) As Boolean
        Try
            ' In Visual Basic, comparing Nothing with String.Empty by = gives True, so a null unit
            ' code is also rejected. pTransmissao chooses only between the transmission and
            ' generation wording of the warning.
            If pUnidadeGestora = String.Empty Then
                If pTransmissao Then
                    MessageBox.Show("Transmissão não permitida. É necessário informar uma Unidade Gestora.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("Geração não permitida. É necessário informar uma Unidade Gestora.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function VerificaEstruturaNome(ByVal pDescricao As String) As String
        Dim aux As New ArquivoTrasmissaoService
        Try
            Dim pattern As String = "&"
            Dim replacement As String = " "
            Dim rgx As New Regex(pattern)
            ' Every "&" becomes a space, so the length is preserved: "A&B" becomes "A B". A null
            ' pDescricao throws inside Replace; the exception is caught and Nothing is returned.
            Return rgx.Replace(pDescricao, replacement)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Sub HabilitarDesabilitarBotoes(ByRef pBotaoTransmitir As Button, ByRef pBotaoCancelar As Button, ByVal pHabilitar As Boolean)
        Dim aux As New ArquivoTrasmissaoService
        Try
            ' Both buttons always get the same Enabled state.
            If pHabilitar Then
                pBotaoTransmitir.Enabled = True
                pBotaoCancelar.Enabled = True
            Else
                pBotaoTransmitir.Enabled = False
                pBotaoCancelar.Enabled = False
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function ConfirmaEnvio() As Boolean
        Dim dr As MsgBoxResult
        ' Only Yes confirms; No, or closing the box, returns False.
        dr = MsgBox("Confirma a transmissão do(s) arquivos(s) selecionado(s)?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Mensagem")
        If dr <> MsgBoxResult.Yes Then
            Return False
        End If
        Return True
    End Function

    Public Function ValidaDadosWebService(ByRef dadosWebService As List(Of DadosWebServiceLC), ByVal pMensagemAdvertencia As Boolean) As Boolean
        Try
            ' An empty list means no connection parameters were found for the unit.
            ' pMensagemAdvertencia changes only the caption and icon, from Information to
            ' Exclamation; the text and the False result are the same either way.
            If dadosWebService.Count = 0 Then
                If Not pMensagemAdvertencia Then
                    MessageBox.Show("Parâmetros do Web Service não preenchidos para esta Unidade Gestora. Informe os parâmetros no TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC.", "Informação", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Parâmetros do Web Service não preenchidos para esta Unidade Gestora. Informe os parâmetros no TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC.", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Function ValidaCaminhoWebService(ByRef dadosWebService As List(Of DadosWebServiceLC)) As Boolean
        Try
            ' This reads the Shared DadosWebServiceLC.caminhoWebService, not the list passed in.
            ' It returns True when that value matches neither of the two accepted addresses, after
            ' the warning, and False when it matches one; callers must treat True as invalid.
            If DadosWebServiceLC.caminhoWebService <> "https://esfingews.dev.tce.sc.gov.br/esfinge/services/" _
            And DadosWebServiceLC.caminhoWebService <> "https://esfingews.tce.sc.gov.br/esfinge/services/" Then
                MessageBox.Show("Caminho do Web Service inválido. Corrija os dados no 'TORRAVO LC - Informações > Relatórios > Prestações de Contas > Parâmetros do e-SFINGE Web Service - TCE-SC' para transmissão dos arquivos. " _
                                & vbCrLf & vbCrLf & "Em Homologação: https://esfingews.dev.tce.sc.gov.br/esfinge/services/" _
                                & vbCrLf & "Em Produção: https://esfingews.tce.sc.gov.br/esfinge/services/", "Advertência", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return True
            End If
            Return False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    Public Sub CarregaDadosConexaoWebService(ByRef dadosWebService As List(Of DadosWebServiceLC), ByRef unidadeGestoraTransmissao As Integer)
        Try
            Dim daoWebService = AdmDadosController.GetDAO(Of DadosWebServiceLC)()
            ' The result of Open is not kept. The caller's list travels inside the argument array
            ' together with the unit code, so that list is the only way any loaded data can reach
            ' the caller from here.
            daoWebService.Open(New Object() {unidadeGestoraTransmissao, True, dadosWebService})
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Public Sub Transmitir(ByRef mensagemService As MensagemTransmissaoService, ByRef token As Token, _
                          filtros As TransmissaoFiltroDTO, ByRef lstResultado As Windows.Forms.ListView, _
                           ByRef arquivoTransmitir As Object)
        Dim obterTokenService As New DadosTokenService
        Dim aux As New ArquivoTrasmissaoService
        Dim mensagemRetorno As New MensagemRetorno
        Dim idRetorno As String
        Dim cont As Integer
        ' The counter advances before the Try block, so a failed send still uses up a block
        ' number.
        Me.nrBloco += 1
        Try
            ' The body is an "enviar" element under the service's namespace prefix. It carries the
            ' token key, competencia as exercicio followed by bimestre, and the file content
            ' already assembled by the message service.
            mensagemService.locBodyTransmitir = "<" & mensagemService.Xmlns & ":enviar>" & _
            vbCrLf & "   <chaveToken>" & token.ChaveToken & "</chaveToken>" & _
            vbCrLf & "   <competencia>" & filtros.exercicio & filtros.bimestre & "</competencia>" & _
            vbCrLf & "   " & mensagemService.montaArquivo & _
            "</" & mensagemService.Xmlns & ":enviar>"

            'INICIALIZANDO OS PARAMETROS DO SERVICO
            obterTokenService.EndPoint = mensagemService.endPoint
            obterTokenService.Method = "enviar"
            obterTokenService.Body = mensagemService.locBodyTransmitir
            obterTokenService.Xmlns = mensagemService.Xmlns
            obterTokenService.XmlnsURL = mensagemService.XmlnsURL

            ' The request is configured from the message service's endpoint and namespace, with
            ' Method "enviar". After the call, Status, Mensagem and Dados on obterTokenService
            ' hold the reply.
            obterTokenService.WSRequest(token.ChaveToken, mensagemService.arquivo, True, mensagemService.endPoint, False) 'CARREGANDO RETORNO
            ' An empty status is treated as "ERRO", so a later AtualizaResultado call with this
            ' ByRef token shows an error row instead of a success row.
            If obterTokenService.Status = "" Then
                token.Status = "ERRO"
            Else
                token.Status = obterTokenService.Status
            End If

            token.Mensagem = obterTokenService.Mensagem
            Dim resumoRetorno As String = "STATUS:" & vbCrLf & vbTab & obterTokenService.Status & _
                vbCrLf & vbCrLf & _
                "MENSAGEM:" & vbCrLf & vbTab & obterTokenService.Mensagem

            'trata os dados complementares do retorno
            For Each item As KeyValuePair(Of String, String) In obterTokenService.Dados
                ' An entry whose value is "0OK" counts as success. Any other entry is a rejection
                ' whose key is converted with CInt, so a non-numeric key throws and ends the loop.
                If item.Value <> "0OK" Then
                    mensagemRetorno.Codigo = CInt(item.Key)
                    idRetorno = item.Value
                    Dim letras As String
                    Dim numeros As String
                    Dim tamanho As Integer = item.Value.Length

                    ' Finds the longest numeric prefix. For "12Arquivo", "1" and "12" are numeric
                    ' but "12A" is not, so the loop exits with cont = 3, giving numeros "12" and
                    ' letras "Arquivo".
                    For cont = 1 To tamanho
                        If Not (IsNumeric(Mid(idRetorno, 1, cont))) Then
                            Exit For
                        End If
                    Next
                    ' If the whole value is numeric, for example "345", the loop ends with cont =
                    ' 4, so numeros is "345" and letras is "". If the first character is not
                    ' numeric, cont stays at 1, numeros is "" and letras is the whole value.
                    numeros = Mid(idRetorno, 1, cont - 1)
                    letras = Mid(idRetorno, cont, Len(idRetorno))
                    mensagemRetorno.Mensagem = "idRetorno: " & mensagemRetorno.Codigo & "   Mensagem de Retorno: " & numeros & " - " & letras
                    ' One row is added per rejected entry, with the current block number and the
                    ' numeric key as return id. The same mensagemRetorno object is reused, but
                    ' each row copies its text when it is added.
                    aux.AtualizaResultado(lstResultado, arquivoTransmitir, nrBloco, token, mensagemRetorno, mensagemRetorno.Codigo)
                Else
                    If token.Mensagem <> "OK" Then
                        ' Removing the first character of "0OK" leaves "OK", so a success entry
                        ' only normalizes token.Mensagem to "OK".
                        token.Mensagem = item.Value.Remove(0, 1)
                    End If

                End If


            Next
        Catch ex As Exception

        End Try
    End Sub
End Class
