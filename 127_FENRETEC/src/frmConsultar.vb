''' <summary>
''' Windows form that reads the current competência from a web service, lets the user pick one of
''' the tables offered for it, and writes that table's field list and first page of data into two
''' text files in the executable's folder. On load, obterCompetencia fills locCompetencia, which
''' listarTabelasDisponiveis needs before it can fill the table dictionary and the combo box. The
''' query button is enabled only after both calls succeed. A click writes the field file, then runs
''' inicializarServico and obterToken in that order so that locChaveToken is set before listar is
''' called. Each web service failure shows a message box and skips the remaining steps.
''' </summary>
Public Class frmConsultar

    ''' <summary>
    ''' Set once on load by obterCompetencia and passed to both the table listing and the listar
    ''' call.
    ''' </summary>
    Private locCompetencia As String
    ''' <summary>
    ''' Maps each table name shown in the combo to the identifier the services expect.
    ''' listarTabelasDisponiveis replaces this empty instance with the service's own dictionary.
    ''' </summary>
    Private locTabelasDisponiveis As New Dictionary(Of String, String)
    ''' <summary>
    ''' Written only by obterToken on success and read by the click handler right after obterToken
    ''' returns True.
    ''' </summary>
    Private locChaveToken As String

    Private Const CAMPOS_FILE_NAME As String = "CONSULTA_listarCamposPorTabela_@1.txt"
    Private Const DADOS_FILE_NAME As String = "CONSULTA_listar_@1.txt"

    ''' <summary>
    ''' Obtém a Competencia Atual do TCE/SC.
    ''' </summary>
    ''' <returns>True se obteve sucesso. False se ocorreram erros.</returns>
    ''' <remarks></remarks>
    Private Function obterCompetencia() As Boolean

        Dim objWSCompetencia As New clsBO_WS_ObterCompetencia
        Dim Retorno As Boolean = True

        ' Only the service object's Status decides success. On "OK" the value is cached for later
        ' calls and shown in the three labels.
        objWSCompetencia.obterCompetencia()

        If objWSCompetencia.Status = "OK" Then
            locCompetencia = objWSCompetencia.Competencia
            lblCodigo.Text = objWSCompetencia.Codigo
            lblDescricao.Text = objWSCompetencia.Descricao
            lblCompetencia.Text = objWSCompetencia.Competencia
        Else
            MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & "Não foi possível recuperar as informações da Competência atual no TCE/SC. Isso imperdirá a consulta das informações!" & vbCrLf & vbCrLf & objWSCompetencia.Mensagem, MsgBoxStyle.Critical, Application.ProductName)
            Retorno = False
        End If

        Return Retorno

    End Function

    ''' <summary>
    ''' Tenta inicializar o serviço de consulta do TCE/SC
    ''' </summary>
    ''' <returns>True se conseguiu inicializar o serviço. False se não conseguiu.</returns>
    ''' <remarks></remarks>
    Private Function inicializarServico() As Boolean
        Dim objBOLTokenConfiguracao As New clsBO_Token
        Dim objBOLTCE_SC As New clsBO_WS_ObterSituacaoToken
        Dim Retorno As Boolean = True
        Dim ChaveToken As String
        Dim Contador As Integer
        Dim mensagem As String = ""

        'Obter o token configurado...
        ChaveToken = objBOLTokenConfiguracao.Read

        ' With no stored token the loop is skipped and Retorno stays True, so no error box
        ' appears.
        If ChaveToken <> "" Then

            Retorno = False
            'Faz 10 tentativas de inicialização... serão abortadas a partir do momento que for certeza que o serviço já está OK.
            Contador = 1

            ' Each pass asks for the token's situation again, for at most ten passes. "Token
            ' inexistente" and any message containing "5 segundos" end with success. A message
            ' containing "token expirado", or any status other than "ERRO", leads to another pass.
            ' Any other error ends the loop at once. If ten passes end without success, Retorno
            ' stays False.
            Do
                objBOLTCE_SC.ChaveToken = ChaveToken
                objBOLTCE_SC.obterSituacaoToken()
                mensagem = "STATUS:" & vbCrLf & vbTab & objBOLTCE_SC.Status & vbCrLf & vbCrLf & _
                        "MENSAGEM:" & vbCrLf & vbTab & objBOLTCE_SC.Mensagem & vbCrLf & vbCrLf & _
                        "POSIÇÃO:" & vbCrLf & vbTab & objBOLTCE_SC.Posicao & vbCrLf & vbCrLf & _
                        "SITUAÇÃO:" & vbCrLf & vbTab & objBOLTCE_SC.Situacao

                If objBOLTCE_SC.Status = "ERRO" Then

                    If objBOLTCE_SC.Mensagem.Trim = "Token inexistente" Then
                        'Cabou todos os tokens, tem que ir lá e solicitar a inicialização!!!
                        Retorno = True
                        ChaveToken = ""
                        Exit Do
                    ElseIf InStr(objBOLTCE_SC.Mensagem.Trim, "5 segundos") > 0 Then
                        ' serviço OK. !!!!!!!!
                        Retorno = True
                        Exit Do
                    ElseIf InStr(objBOLTCE_SC.Mensagem.Trim, "token expirado") <= 0 Then
                        'Ocorreu um erro não listado acima, encerra as tentativas...
                        Exit Do
                    End If

                End If

                Contador += 1

            Loop While (Contador <= 10)

        End If

        ' mensagem holds the result of the last pass only, so the box shows the final status,
        ' message, position and situation.
        If Not Retorno Then
            MsgBox("O seguinte erro foi identificado na inicialização do serviço:" & vbCrLf & vbCrLf & mensagem, MsgBoxStyle.Critical, Application.ProductName)
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' Obtém um Token no TCE/SC e o registra no arquivo de configuração.
    ''' </summary>
    ''' <returns>True se obteve o token. False caso não.</returns>
    ''' <remarks></remarks>
    Private Function obterToken() As Boolean
        Dim objBOLLocalToken As New clsBO_Token
        Dim objBOLTCE_SC As New clsBO_WS_ObterToken
        Dim strArgumento As String
        Dim Retorno As Boolean = True

        ' The key is persisted through clsBO_Token.Write and also cached in locChaveToken. The
        ' click handler reads the cached value, so this method must succeed first.
        objBOLTCE_SC.obterToken()

        strArgumento = "STATUS:" & vbCrLf & vbTab & objBOLTCE_SC.Status & vbCrLf & vbCrLf & _
                       "MENSAGEM:" & vbCrLf & vbTab & objBOLTCE_SC.Mensagem & vbCrLf & vbCrLf & _
                       "CHAVE TOKEN:" & vbCrLf & vbTab & objBOLTCE_SC.ChaveToken & vbCrLf & vbCrLf & _
                       "POSIÇÃO:" & vbCrLf & vbTab & objBOLTCE_SC.Posicao & vbCrLf & vbCrLf & _
                       "SITUAÇÃO:" & vbCrLf & vbTab & objBOLTCE_SC.Situacao

        If objBOLTCE_SC.Status = "OK" Then
            objBOLLocalToken.Write(objBOLTCE_SC.ChaveToken)
            locChaveToken = objBOLTCE_SC.ChaveToken
        Else
            Retorno = False
        End If

        If Not Retorno Then
            MsgBox("O seguinte erro foi identificado na obtenção do Token:" & vbCrLf & vbCrLf & strArgumento, MsgBoxStyle.Critical, Application.ProductName)
        End If
        Return Retorno
    End Function

    ''' <summary>
    ''' Lista as tabelas disponíveis para a competência que foi selecionada.
    ''' </summary>
    ''' <returns>True se obteve os dados. False caso não.</returns>
    ''' <remarks></remarks>
    Private Function listarTabelasDisponiveis() As Boolean
        Dim objBOLTCE_SC As New clsBO_WS_ListarTabelasDisponiveis
        Dim Retorno As Boolean = True
        Dim Item As KeyValuePair(Of String, String)

        objBOLTCE_SC.Competencia = locCompetencia
        objBOLTCE_SC.listarTabelasDisponiveis()

        If objBOLTCE_SC.Status = "OK" Then
            ' The "TOTAL" entry stays in the dictionary but is kept out of the combo, so every
            ' name the user can pick is a key here.
            locTabelasDisponiveis = objBOLTCE_SC.Dados
            For Each Item In objBOLTCE_SC.Dados
                If Item.Key <> "TOTAL" Then
                    cboTabelasDisponiveis.Items.Add(Item.Key)
                End If
            Next Item
        Else
            MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & "Não foi possível recuperar as informações das Tabelas. Isso impedirá a consulta das informações!", MsgBoxStyle.Critical, Application.ProductName)
            Retorno = False
        End If

        Return Retorno

    End Function

    ''' <summary>
    ''' Escape closes the form.
    ''' </summary>
    Private Sub frmConsultar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmConsultar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' AndAlso keeps listarTabelasDisponiveis from running without a competência. The button
        ' stays as designed unless both calls return True.
        If obterCompetencia() AndAlso listarTabelasDisponiveis() Then
            cmdConsultar.Enabled = True
        End If

    End Sub

    Private Sub cmdConsultar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConsultar.Click
        Dim objBOLListarCamposPorTabela As New clsBO_WS_ListarCamposPorTabela
        Dim objBOLListar As New clsBO_WS_Listar
        Dim objArquivo As System.IO.StreamWriter
        Dim item As KeyValuePair(Of String, String)
        Dim strPath As String
        Dim strTabela As String
        Dim Campos As String = ""
        Dim Dados As String = ""
        Dim flagCampos As Boolean = False

        ' SelectedIndex is -1 when nothing is chosen in the combo.
        If cboTabelasDisponiveis.SelectedIndex = -1 Then
            MsgBox("Selecione a tabela cujas informações serão recuperadas!", MsgBoxStyle.Critical, Application.ProductName)
        Else
            'Caminho completo da pasta exe...
            strPath = Application.StartupPath & IIf(Application.StartupPath.EndsWith("\"), "", "\")

            strTabela = cboTabelasDisponiveis.SelectedItem.ToString

            ' Both writers below open in append mode, so old files for this table are deleted
            ' first. Otherwise the output of earlier runs would stay at the top of each file.
            If My.Computer.FileSystem.FileExists(strPath & Replace(CAMPOS_FILE_NAME, "@1", strTabela)) Then
                My.Computer.FileSystem.DeleteFile(strPath & Replace(CAMPOS_FILE_NAME, "@1", strTabela))
            End If

            If My.Computer.FileSystem.FileExists(strPath & Replace(DADOS_FILE_NAME, "@1", strTabela)) Then
                My.Computer.FileSystem.DeleteFile(strPath & Replace(DADOS_FILE_NAME, "@1", strTabela))
            End If

            'Consultar os campos da tabela
            objBOLListarCamposPorTabela.IdentificadorTabela = locTabelasDisponiveis(strTabela)
            objBOLListarCamposPorTabela.listarTabelasDisponiveis()

            If objBOLListarCamposPorTabela.Status = "OK" Then
                objArquivo = My.Computer.FileSystem.OpenTextFileWriter(strPath & Replace(CAMPOS_FILE_NAME, "@1", strTabela), True) 'Adiciona ao texto original.

                objArquivo.WriteLine("IDENTIFICAÇÃO DA TABELA")
                objArquivo.WriteLine("")
                objArquivo.WriteLine("   Tabela..............: " & cboTabelasDisponiveis.SelectedItem.ToString)
                objArquivo.WriteLine("   Identificador Tabela: " & objBOLListarCamposPorTabela.IdentificadorTabela)
                objArquivo.WriteLine("")
                objArquivo.WriteLine("CAMPOS RETORNADOS")
                objArquivo.WriteLine("")
                objArquivo.WriteLine("   Nome do Campo                                                           Características")
                objArquivo.WriteLine("   ----------------------------------------------------------------------  ---------------------------")

                For Each item In objBOLListarCamposPorTabela.Dados
                    ' PadRight(70) lines the values up under the 70-dash header column. Longer
                    ' names are not cut, so they push their value further right.
                    objArquivo.WriteLine("   " & item.Key.PadRight(70, " "c) & "  " & item.Value)
                Next item
                objArquivo.Close()
            Else
                MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & "O segiunte erro foi identificado durante a execução do webservice listarCamposPorTabela():" & vbCrLf & vbCrLf & objBOLListarCamposPorTabela.Mensagem, MsgBoxStyle.Critical, Application.ProductName)
                Exit Sub
            End If

            ' obterToken runs only after inicializarServico returns True. If either fails, no data
            ' file is written and no success message appears, but the field file written above
            ' remains.
            If inicializarServico() AndAlso obterToken() Then
                objBOLListar.Competencia = locCompetencia
                ' Only page 1 is requested, so the data file holds just the rows returned on that
                ' page.
                objBOLListar.Pagina = 1
                objBOLListar.ChaveToken = locChaveToken
                objBOLListar.IdentificadorTabela = locTabelasDisponiveis(cboTabelasDisponiveis.SelectedItem.ToString)
                objBOLListar.listar()
                If objBOLListar.Status = "OK" Then
                    objArquivo = My.Computer.FileSystem.OpenTextFileWriter(strPath & Replace(DADOS_FILE_NAME, "@1", strTabela), True)

                    For Each item In objBOLListar.Dados
                        If item.Key <> "TOTAL" Then
                            Campos = ""
                            Dados = ""

                            Dim doc As New Xml.XmlDocument
                            Dim nodList As Xml.XmlNodeList
                            Dim nodXML As Xml.XmlNode
                            Dim intCt As Integer

                            ' The value holds sibling "registros" elements with no single root, so
                            ' it is wrapped in one before parsing. XPath then selects every
                            ' registros child of that wrapper.
                            doc.LoadXml("<wsretorno>" & item.Value & "</wsretorno>")
                            nodList = doc.SelectNodes("wsretorno/registros")

                            ' Within one item, each registros node becomes one column. For
                            ' example, nodes (campo A, valor 1) and (campo B, no valor) give the
                            ' header "A|B|" and the row "1||".
                            For intCt = 0 To nodList.Count - 1
                                nodXML = nodList.Item(intCt)

                                ' flagCampos is declared outside the item loop. The header line
                                ' therefore comes only from the first non-TOTAL item, and later
                                ' items are written in that same column order.
                                If flagCampos = False Then
                                    Campos = Campos & nodXML.SelectSingleNode("campo").InnerText & "|"
                                End If

                                ' A missing valor still adds a separator, so the row keeps the
                                ' same number of columns as the header.
                                If nodXML.SelectSingleNode("valor") Is Nothing Then
                                    Dados = Dados & "|"
                                Else
                                    ' CRLF pairs inside a value become spaces so that each record
                                    ' stays on one line of the file.
                                    Dados = Dados & Replace(nodXML.SelectSingleNode("valor").InnerText, vbCrLf, " ") & "|"
                                End If
                            Next

                            If flagCampos = False Then
                                objArquivo.WriteLine(Campos)
                                flagCampos = True
                            End If

                            objArquivo.WriteLine(Dados)

                        End If
                    Next item
                    ' The writer is closed only after all items are written. An exception while
                    ' parsing would leave it open and the file incomplete.
                    objArquivo.Close()
                Else
                    MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & "O segiunte erro foi identificado durante a execução do webservice: listar():" & vbCrLf & vbCrLf & objBOLListar.Mensagem, MsgBoxStyle.Critical, Application.ProductName)
                    Exit Sub
                End If

                ' Reached only when both files were written, and names both files relative to
                ' strPath.
                MsgBox("Consulta Finalizada com sucesso!" & vbCrLf & vbCrLf & "Verifique os seguintes arquivos em: " & strPath & ":" & vbCrLf & vbCrLf & vbTab & "Definição dos Campos:" & vbCrLf & vbTab & Replace(CAMPOS_FILE_NAME, "@1", strTabela) & vbCrLf & vbCrLf & vbTab & "Dados Retornados: " & vbCrLf & vbTab & Replace(DADOS_FILE_NAME, "@1", strTabela), MsgBoxStyle.Information, Application.ProductName)

            End If
        End If

    End Sub

End Class
