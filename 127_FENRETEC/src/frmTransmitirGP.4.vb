' Drives the sending of payroll files to a remote web service from this form. inicializarDados
' reads the company and service parameters and stores them in the shared clsBO_ParametrosSistema
' settings, and carregarParametros then copies them into form fields. The token, situation, start,
' finish and cancel methods each call one service operation, write a STATUS/MENSAGEM text into a
' row of lstResultado through AtualizaTarefa, and return True only when the status is "OK". The
' click handler works through the checked files in listaSequenciaExecucao order and gathers
' failures in glflistCriticas. Clicking a result row copies it to the clipboard and opens the
' matching detail view.
Option Compare Text

Imports System.IO
Imports FENRETEC.Critica
Imports Torravo
Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form

#Region "Variáveis de classe"

#End Region

    ''' <summary>
    ''' Must run before carregarParametros, because that method reads the settings copied into
    ''' clsBO_ParametrosSistema further down; each early Exit Sub leaves those settings as they
    ''' were.
    ''' </summary>
    Public Sub inicializarDados() ' Inicializa os dados com a configuracao do sistema.
        Dim objGPParametros As New ParametrosGP
        Dim objEmpresaGP As New EmpresaGP

        ' Only the first EmpresaGP record is used. Its dataReferencia month picks the default
        ' bimester.
        objEmpresaGP = AdmDados.Common.AdmDadosController.GetDAO(Of EmpresaGP).Open(Nothing)(0)

        ' Month 2n-1 or 2n selects combo index n-1 and ticks bimester n, and every later bimester
        ' box is disabled. For example, month 7 gives index 3, ticks chkBimestre4 and disables 5
        ' and 6. Months 11 and 12 disable nothing. Every month from 1 to 12 falls into exactly one
        ' branch.
        If objEmpresaGP.dataReferencia.Month = 1 Or objEmpresaGP.dataReferencia.Month = 2 Then
            cboCompetencia.SelectedIndex = 0
            chkBimestre1.Checked = True
            chkBimestre2.Enabled = False
            chkBimestre3.Enabled = False
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False
        ElseIf objEmpresaGP.dataReferencia.Month = 3 Or objEmpresaGP.dataReferencia.Month = 4 Then
            cboCompetencia.SelectedIndex = 1
            chkBimestre2.Checked = True
            chkBimestre3.Enabled = False
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False
        ElseIf objEmpresaGP.dataReferencia.Month = 5 Or objEmpresaGP.dataReferencia.Month = 6 Then
            cboCompetencia.SelectedIndex = 2
            chkBimestre3.Checked = True
            chkBimestre4.Enabled = False
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False
        ElseIf objEmpresaGP.dataReferencia.Month = 7 Or objEmpresaGP.dataReferencia.Month = 8 Then
            cboCompetencia.SelectedIndex = 3
            chkBimestre4.Checked = True
            chkBimestre5.Enabled = False
            chkBimestre6.Enabled = False
        ElseIf objEmpresaGP.dataReferencia.Month = 9 Or objEmpresaGP.dataReferencia.Month = 10 Then
            cboCompetencia.SelectedIndex = 4
            chkBimestre5.Checked = True
            chkBimestre6.Enabled = False

        ElseIf objEmpresaGP.dataReferencia.Month = 11 Or objEmpresaGP.dataReferencia.Month = 12 Then
            cboCompetencia.SelectedIndex = 5
            chkBimestre6.Checked = True
        End If
        ' The retroactive period starts unticked with both masked dates empty and locked, so only
        ' the user can turn it on.
        chkAdicionarPeriodoRetroativo.Checked = False
        mskdtDeRetroativo.Clear()
        mskdtAteRetroativo.Clear()
        mskdtDeRetroativo.Enabled = False
        mskdtAteRetroativo.Enabled = False

        'Carrega lista de parametros
        Try
            ' Only the first ParametrosGP record is read. At this point the message still shows
            ' the XML path from before this load, because the new one is copied later.
            objGPParametros = AdmDados.Common.AdmDadosController.GetDAO(Of ParametrosGP).Open(Nothing)(0)

        Catch ex As Exception
            MsgBox("Não foram encontrados parametros obrigatórios para o envio dos arquivos!" & vbCrLf & vbCrLf & clsBO_ParametrosSistema.enderecoArquivoXML, vbInformation, "Mensagem Informativa")
            Exit Sub
        End Try

        ' Lotacoes is kept on the form. The combo gets each non-empty UG code once, in the order
        ' Distinct first meets it.
        Lotacoes = Torravo.AdmDados.Common.AdmDadosController.GetDAO(Of LotacaoUG).Open(Nothing)
        ' An empty combo ends initialisation before any service parameter is copied, which also
        ' protects the SelectedIndex = 0 call below from an empty list.
        cboUG.Items.AddRange((From x In Lotacoes Where Not String.IsNullOrEmpty(x.UG) Select x.UG).Distinct.ToArray())
        If cboUG.Items.Count = 0 Then
            MsgBox("Não há Unidade Gestora cadastrada no Organograma!" & vbCrLf & vbCrLf & clsBO_ParametrosSistema.enderecoArquivoXML, vbInformation, "Mensagem Informativa")
            Exit Sub
        End If

        ' Recupera informacoes de conexao com o Banco de dados para atualizar o scriptDAL.
        clsBO_ParametrosSistema.dsEnderecoWS = objGPParametros.EnderecoWS
        clsBO_ParametrosSistema.dsUsuario = objGPParametros.Usuario
        clsBO_ParametrosSistema.dsSenha = objGPParametros.Senha
        clsBO_ParametrosSistema.nrLinhaBloco = CStr(objGPParametros.LinhasBloco)
        clsBO_ParametrosSistema.NomeFisicoDB = objGPParametros.NomeDB
        ' The XML folder is stored first and checked afterwards, so an invalid folder is still
        ' kept in the shared settings when the method exits here.
        clsBO_ParametrosSistema.enderecoArquivoXML = objGPParametros.EnderecoArquivoXML

        'verificar se o endereco eh nulo
        If Not IO.Directory.Exists(clsBO_ParametrosSistema.enderecoArquivoXML) Or
            clsBO_ParametrosSistema.enderecoArquivoXML = String.Empty Then
            MsgBox("Endereço parametrizado para os arquivos XML não é valido!" & vbCrLf & vbCrLf & clsBO_ParametrosSistema.enderecoArquivoXML, vbInformation, "Mensagem Informativa")
            Exit Sub
        End If

        ' The year box is filled from the shared accounting year, and
        ' cmdIniciarTransferencia_Click writes it back there before a run.
        MaskedTextBoxAno.Text = clsBO_ParametrosSistema.anoContabil
        cboUG.SelectedIndex = 0

        ' Called last, once the UG and year are set.
        HabilitaDesabilitaArquivoSituacaoServidorFolhaPagamento()

    End Sub

    ''' <summary>
    ''' Turns the settings loaded by inicializarDados into the service address and block size this
    ''' form uses. CInt undoes the CStr applied to LinhasBloco there. The method enables the send
    ''' and mark buttons and returns True.
    ''' </summary>
    Public Function carregarParametros() As Boolean
        enderecoServicos = clsBO_ParametrosSistema.dsEnderecoWS
        locTamanhoBloco = CInt(clsBO_ParametrosSistema.nrLinhaBloco)
        cmdIniciarTransferencia.Enabled = True
        ButtonMarcarDesmarcar.Enabled = True
        Return True
    End Function

#Region "Transmissão"

    ''' <summary>
    ''' Adds a row with the pending icon (2). The columns are: blank text, task name, an empty
    ''' result filled in later by AtualizaTarefa, the service name, the block number and the file
    ''' name. lstResultado_Click reads the block number from column 4 and the file name from column
    ''' 5.
    ''' </summary>
    Private Sub AdicionaTarefa(ByVal parnmTarefa As String, ByVal pardsWebServices As String, ByVal parnrBloco As Integer, Optional arquivo As String = Nothing)
        Dim parlstLisItem As New ListViewItem
        parlstLisItem = lstResultado.Items.Add("")
        parlstLisItem.ImageIndex = 2
        parlstLisItem.SubItems.Add(parnmTarefa)
        parlstLisItem.SubItems.Add("")
        parlstLisItem.SubItems.Add(pardsWebServices)
        parlstLisItem.SubItems.Add(CStr(parnrBloco))
        parlstLisItem.SubItems.Add(arquivo)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Writes the result text into column 2 and sets the icon: callers here pass 0 for success and
    ''' 1 for failure. The row is selected and scrolled into view, and Refresh repaints the list
    ''' while the calling code is still busy on the UI thread.
    ''' </summary>
    Private Sub AtualizaTarefa(ByVal parlstListItem As ListViewItem, ByVal pardsResultado As String, ByVal paridIcone As Integer)
        parlstListItem.SubItems(2).Text = pardsResultado
        parlstListItem.ImageIndex = paridIcone
        parlstListItem.Selected = True
        parlstListItem.EnsureVisible()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Asks the service for the current competência of the configured management unit. Only an "OK"
    ''' status updates locCompetencia and the three labels; any other status leaves them unchanged
    ''' and returns False.
    ''' </summary>
    Private Function obterCompetencia() As Boolean
        Dim objWS_ObterCompetencia As New clsBO_WS_ObterCompetencia
        Dim tstResultado As Boolean
        tstResultado = True
        objWS_ObterCompetencia.obterCompetencia(clsBO_ParametrosSistema.codigoUnidadeGestoraGP, clsBO_ParametrosSistema.dsEnderecoWS)
        Dim dsResultado As String = "STATUS:" & vbCrLf & vbTab & objWS_ObterCompetencia.Status & vbCrLf & vbCrLf & _
            "MENSAGEM:" & vbCrLf & vbTab & objWS_ObterCompetencia.Mensagem & vbCrLf & vbCrLf & _
            "CÓDIGO:" & vbCrLf & vbTab & objWS_ObterCompetencia.Codigo & vbCrLf & vbCrLf & _
            "DESCRIÇÃO:" & vbCrLf & vbTab & objWS_ObterCompetencia.Descricao & vbCrLf & vbCrLf & _
            "COMPETÊNCIA:" & vbCrLf & vbTab & objWS_ObterCompetencia.Competencia

        If objWS_ObterCompetencia.Status = "OK" Then
            locCompetencia = objWS_ObterCompetencia.Competencia
            lblCodigo.Text = objWS_ObterCompetencia.Codigo
            lblDescricao.Text = objWS_ObterCompetencia.Descricao
            lblCompetencia.Text = objWS_ObterCompetencia.Competencia
        Else
            tstResultado = False
        End If
        Return tstResultado
    End Function

    ''' <summary>
    ''' First tries to reuse the key already stored by clsBO_Token. A new token is requested only
    ''' when there is no stored key or its situation check does not end in "Pronto para envio ou
    ''' consulta". On success the key ends up in locChaveToken, and the row shows the text of
    ''' whichever service call ran last.
    ''' </summary>
    Private Function obterToken(ByVal parlstListItem As ListViewItem, ByVal parArquivo As String) As Boolean

        Dim objBO_Token As New clsBO_Token
        Dim objBO_WS_obterToken As New clsBO_WS_ObterToken
        Dim objBO_WS_obterSituacaoToken As New clsBO_WS_ObterSituacaoToken

        Dim dsResultado As String = ""
        Dim tstResultado As Boolean = False

        ' The stored key is read twice, once for the request and once for the empty check, so both
        ' reads must return the same value.
        objBO_WS_obterSituacaoToken.ChaveToken = objBO_Token.Read
        If (Not String.IsNullOrWhiteSpace(objBO_Token.Read)) Then
            While True
                ' dataUltimaObtencaoSituacao is shared with obterSituacaoToken, which keeps
                ' consecutive situation requests more than 5 seconds apart. A request made within
                ' 5 seconds of the last one first waits 6 seconds, blocking the UI thread.
                If ((DateTime.Now - dataUltimaObtencaoSituacao).TotalSeconds <= 5) Then
                    System.Threading.Thread.Sleep(6000)
                End If
                dataUltimaObtencaoSituacao = DateTime.Now
                objBO_WS_obterSituacaoToken.obterSituacaoToken(clsBO_ParametrosSistema.dsEnderecoWS)
                dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Status & vbCrLf & vbCrLf & _
                        "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Mensagem & vbCrLf & vbCrLf & _
                        "CHAVE TOKEN:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.ChaveToken & vbCrLf & vbCrLf & _
                        "POSIÇÃO:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Posicao & vbCrLf & vbCrLf & _
                        "SITUAÇÃO:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Situacao

                'OK
                'Pronto para envio ou consulta (pode seguir para troca de arquivos ou solicitação de filas)
                'NÃO
                'Necessita receber novo token (deve gerar um novo token)
                'Esperando na Fila (o token pode seguir para troca de arquivos ou solicitação de filas)
                'Enviando (deverá receber uma situação futura)
                If objBO_WS_obterSituacaoToken.Status = "OK" Then
                    ' "Pronto para envio ou consulta" writes the stored key back and keeps it.
                    ' "Esperando na Fila" asks the user whether to keep waiting. "Enviando" loops
                    ' again, and any other situation or status ends the loop so that a new token
                    ' is requested.
                    If objBO_WS_obterSituacaoToken.Situacao.Trim = "Pronto para envio ou consulta" Then 'OK
                        objBO_Token.Write(objBO_Token.Read)
                        locChaveToken = objBO_Token.Read
                        tstResultado = True
                        Exit While
                    ElseIf objBO_WS_obterSituacaoToken.Situacao.Trim = "Esperando na Fila" Then
                        ' A No answer ends the loop with a False result, which then falls through
                        ' to requesting a new token.
                        If MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & _
                    "O Token está aguardando pela ordem de execução." & vbCrLf & _
                    "Tempo até a próxima tentativa é de 30 segundos." & vbCrLf & vbCrLf & _
                    "Deseja continuar aguardando?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Mensagem") <> MsgBoxResult.Yes Then
                            tstResultado = False
                            Exit While
                        Else
                            ' A Yes answer waits 30 seconds on the UI thread before the next
                            ' situation request, which is also held to the 5-second spacing above.
                            System.Threading.Thread.Sleep(30000)
                        End If
                    ElseIf objBO_WS_obterSituacaoToken.Situacao.Trim = "Enviando" Then
                        'Continua aguardando
                    Else
                        tstResultado = False
                        Exit While
                    End If
                Else
                    tstResultado = False
                    Exit While
                End If
            End While
        End If

        ' Runs only when reuse failed. A new key is written to the store and to locChaveToken only
        ' on "OK"; otherwise the method returns False.
        If Not (tstResultado) Then
            objBO_WS_obterToken.obterToken(clsBO_ParametrosSistema.codigoUnidadeGestoraGP, clsBO_ParametrosSistema.dsEnderecoWS)
            dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_obterToken.Status & vbCrLf & vbCrLf & _
                    "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_obterToken.Mensagem & vbCrLf & vbCrLf & _
                    "CHAVE TOKEN:" & vbCrLf & vbTab & objBO_WS_obterToken.ChaveToken & vbCrLf & vbCrLf & _
                    "POSIÇÃO:" & vbCrLf & vbTab & objBO_WS_obterToken.Posicao & vbCrLf & vbCrLf & _
                    "SITUAÇÃO:" & vbCrLf & vbTab & objBO_WS_obterToken.Situacao

            If objBO_WS_obterToken.Status = "OK" Then 'OK
                objBO_Token.Write(objBO_WS_obterToken.ChaveToken)
                locChaveToken = objBO_WS_obterToken.ChaveToken
                tstResultado = True
            End If
        End If
        AtualizaTarefa(parlstListItem, dsResultado, IIf(tstResultado, 0, 1))
        Return tstResultado
    End Function

    ''' <summary>
    ''' Requests a fresh token for the physical-file transfer without checking any stored key. It
    ''' makes up to 6 attempts back to back, with no wait between them. locChaveTokenArquivoFisico
    ''' is cleared before each attempt, so it is empty after 6 failures.
    ''' </summary>
    Private Function obterTokenArquivoFisico() As Boolean
        Dim objBO_Token As New clsBO_Token
        Dim objBO_WS_obterToken As New clsBO_WS_ObterToken
        Dim tstResultado As Boolean = True

        Dim i As Integer = 0
        Do
            locChaveTokenArquivoFisico = ""
            objBO_WS_obterToken.obterToken(clsBO_ParametrosSistema.codigoUnidadeGestoraGP, clsBO_ParametrosSistema.dsEnderecoWS)
            Dim dsResultado As String = "STATUS:" & vbCrLf & vbTab & objBO_WS_obterToken.Status & vbCrLf & vbCrLf & _
                    "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_obterToken.Mensagem & vbCrLf & vbCrLf & _
                    "CHAVE TOKEN:" & vbCrLf & vbTab & objBO_WS_obterToken.ChaveToken & vbCrLf & vbCrLf & _
                    "POSIÇÃO:" & vbCrLf & vbTab & objBO_WS_obterToken.Posicao & vbCrLf & vbCrLf & _
                    "SITUAÇÃO:" & vbCrLf & vbTab & objBO_WS_obterToken.Situacao

            If objBO_WS_obterToken.Status = "OK" Then 'OK
                objBO_Token.Write(objBO_WS_obterToken.ChaveToken)
                locChaveTokenArquivoFisico = objBO_WS_obterToken.ChaveToken
                tstResultado = True
                Exit Do
            End If
            ' Reached only after a failed attempt. The loop condition allows attempts with i = 0
            ' through 5 before returning False.
            tstResultado = False
            i += 1
        Loop While (i < 6)
        Return tstResultado
    End Function

    ''' <summary>
    ''' Polls the situation of the key already held in the token store and does not request a new
    ''' key. The outcome is the same as the reuse branch of obterToken: ready gives True; "Esperando
    ''' na Fila" asks the user; "Enviando" polls again; anything else gives False.
    ''' </summary>
    Private Function obterSituacaoToken(ByVal parlstListItem As ListViewItem, ByVal parArquivo As String) As Boolean

        Dim objBO_Token As New clsBO_Token
        Dim objBO_WS_obterSituacaoToken As New clsBO_WS_ObterSituacaoToken

        Dim dsResultado As String
        Dim tstResultado As Boolean = True

        ' locChaveToken is replaced with the stored key before polling, so later start, finish and
        ' cancel calls use the key that was checked here.
        locChaveToken = objBO_Token.Read

        objBO_WS_obterSituacaoToken.ChaveToken = locChaveToken
        While True
            ' Uses the same shared timestamp as obterToken, so polling from either method keeps
            ' the same spacing of more than 5 seconds.
            If ((DateTime.Now - dataUltimaObtencaoSituacao).TotalSeconds <= 5) Then
                System.Threading.Thread.Sleep(6000)
            End If
            dataUltimaObtencaoSituacao = DateTime.Now
            objBO_WS_obterSituacaoToken.obterSituacaoToken(clsBO_ParametrosSistema.dsEnderecoWS)
            dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Status & vbCrLf & vbCrLf & _
                    "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Mensagem & vbCrLf & vbCrLf & _
                    "POSIÇÃO:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Posicao & vbCrLf & vbCrLf & _
                    "SITUAÇÃO:" & vbCrLf & vbTab & objBO_WS_obterSituacaoToken.Situacao

            'OK
            'Pronto para envio ou consulta (pode seguir para troca de arquivos ou solicitação de filas)
            'NÃO
            'Necessita receber novo token (deve gerar um novo token)
            'Esperando na Fila (o token pode seguir para troca de arquivos ou solicitação de filas)
            'Enviando (deverá receber uma situação futura)
            If objBO_WS_obterSituacaoToken.Status = "OK" Then
                If objBO_WS_obterSituacaoToken.Situacao.Trim = "Pronto para envio ou consulta" Then 'OK
                    tstResultado = True
                    Exit While
                ElseIf objBO_WS_obterSituacaoToken.Situacao.Trim = "Esperando na Fila" Then
                    If MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & _
                "O Token está aguardando pela ordem de execução." & vbCrLf & _
                "Tempo até a próxima tentativa é de 30 segundos." & vbCrLf & vbCrLf & _
                "Deseja continuar aguardando?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Mensagem") <> MsgBoxResult.Yes Then
                        tstResultado = False
                        Exit While
                    Else
                        System.Threading.Thread.Sleep(30000)
                    End If
                ElseIf objBO_WS_obterSituacaoToken.Situacao.Trim = "Enviando" Then
                    'Continua aguardando
                Else
                    tstResultado = False
                    Exit While
                End If
            Else
                tstResultado = False
                Exit While
            End If
        End While
        AtualizaTarefa(parlstListItem, dsResultado, IIf(tstResultado, 0, 1))
        Return tstResultado
    End Function

    ''' <summary>
    ''' Opens a transfer on the service with locChaveToken, which obterToken or obterSituacaoToken
    ''' must have set. Only an "OK" status counts as success. On failure the status text is also
    ''' recorded as a Critica for parArquivo.
    ''' </summary>
    Private Function iniciarTransferencia(ByVal parlstListItem As ListViewItem, ByVal parArquivo As String) As Boolean
        Dim objBO_WS_iniciarTransferencia As New clsBO_WS_IniciarTransferencia

        Dim dsResultado As String
        Dim tstResultado As Boolean = True

        objBO_WS_iniciarTransferencia.ChaveToken = locChaveToken
        objBO_WS_iniciarTransferencia.iniciarTransferencia(clsBO_ParametrosSistema.dsEnderecoWS)
        dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_iniciarTransferencia.Status & vbCrLf & vbCrLf & _
            "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_iniciarTransferencia.Mensagem & vbCrLf & vbCrLf

        If Not objBO_WS_iniciarTransferencia.Status = "OK" Then
            tstResultado = False
        End If
        AtualizaTarefa(parlstListItem, dsResultado, IIf(tstResultado, 0, 1))
        ' Failures go into glflistCriticas, which cmdIniciarTransferencia_Click shows in
        ' frmCriticasGP once all files have been processed.
        If Not tstResultado Then
            Dim c As New Critica.Critica()
            c.Arquivo = parArquivo
            c.Mensagem = dsResultado
            glflistCriticas.Add(c)
        End If
        Return tstResultado
    End Function

    ''' <summary>
    ''' Closes the transfer opened under locChaveToken. Like iniciarTransferencia, it records a
    ''' Critica for parArquivo when the status is not "OK".
    ''' </summary>
    Private Function finalizarTransferencia(ByVal parlstListItem As ListViewItem, ByVal parArquivo As String) As Boolean
        Dim objBO_WS_finalizarTransferencia As New clsBO_WS_FinalizarTransferencia

        Dim dsResultado As String
        Dim tstResultado As Boolean = True

        objBO_WS_finalizarTransferencia.ChaveToken = locChaveToken
        objBO_WS_finalizarTransferencia.finalizarTransferencia(clsBO_ParametrosSistema.dsEnderecoWS)
        dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_finalizarTransferencia.Status & vbCrLf & vbCrLf & _
            "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_finalizarTransferencia.Mensagem & vbCrLf & vbCrLf

        If Not objBO_WS_finalizarTransferencia.Status = "OK" Then
            tstResultado = False
        End If
        If Not tstResultado Then
            Dim c As New Critica.Critica()
            c.Arquivo = parArquivo
            c.Mensagem = dsResultado
            glflistCriticas.Add(c)
        End If
        AtualizaTarefa(parlstListItem, dsResultado, IIf(tstResultado, 0, 1))
        Return tstResultado
    End Function

    ''' <summary>
    ''' Cancels the transfer under locChaveToken and marks the row. Unlike the start and finish
    ''' calls, a failure here adds no Critica.
    ''' </summary>
    Private Function cancelarTransferencia(ByVal parlstListItem As ListViewItem, ByVal parArquivo As String) As Boolean
        Dim objBO_WS_cancelarTransferencia As New clsBO_WS_CancelarTransferencia

        Dim dsResultado As String
        Dim tstResultado As Boolean = True

        objBO_WS_cancelarTransferencia.ChaveToken = locChaveToken
        objBO_WS_cancelarTransferencia.cancelarTransferencia(clsBO_ParametrosSistema.dsEnderecoWS)
        dsResultado = "STATUS:" & vbCrLf & vbTab & objBO_WS_cancelarTransferencia.Status & vbCrLf & vbCrLf & _
            "MENSAGEM:" & vbCrLf & vbTab & objBO_WS_cancelarTransferencia.Mensagem & vbCrLf & vbCrLf

        If Not objBO_WS_cancelarTransferencia.Status = "OK" Then
            tstResultado = False
        End If
        AtualizaTarefa(parlstListItem, dsResultado, IIf(tstResultado, 0, 1))
        Return tstResultado
    End Function

    ''' <summary>
    ''' Sends the cancel request by building the SOAP body by hand through clsHelper_WebServicesRun
    ''' instead of the service wrapper used above. It updates no list row and returns True only when
    ''' the helper's status is "OK".
    ''' </summary>
    Private Function cancelarTransferenciaBotao() As Boolean
        Dim tstResultado As Boolean = True
        Dim objHelper As New clsHelper_WebServicesRun
        ' The body places the current locChaveToken inside the chaveToken element, under the "tok"
        ' prefix that Xmlns sets below.
        Dim Body As String = "<tok:cancelarTransferencia>" & vbCrLf & _
   "   <chaveToken>" & locChaveToken & "</chaveToken>" & vbCrLf & _
   "</tok:cancelarTransferencia>"


        ' The endpoint is the configured address with "tokenWS" appended, so dsEnderecoWS must
        ' already end with its path separator.
        objHelper.EndPoint = clsBO_ParametrosSistema.dsEnderecoWS & "tokenWS"
        objHelper.Method = "cancelarTransferencia"
        objHelper.Body = Body
        objHelper.Xmlns = "tok"

        objHelper.XmlnsURL = "http://token.ws.tce.sc.gov.br/"

        ' The key is also passed to the request, and the remaining arguments are an empty string,
        ' False and an empty string.
        objHelper.WSRequest(locChaveToken, String.Empty, False, "")


        Dim dsResultado As String = "STATUS:" & vbCrLf & vbTab & objHelper.Status & vbCrLf & vbCrLf & _
            "MENSAGEM:" & vbCrLf & vbTab & objHelper.Mensagem & vbCrLf & vbCrLf


        If Not objHelper.Status = "OK" Then
            tstResultado = False
        End If

        Return tstResultado
    End Function

#End Region

    ''' <summary>
    ''' Escape closes the form.
    ''' </summary>
    Private Sub frmConsole_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row's task name and result to the clipboard, then picks a view. Success
    ''' rows of send tasks open the returned messages. Rows mentioning invalid file data open
    ''' CriticasInternas.txt. All other rows show the text in a message box.
    ''' </summary>
    Private Sub lstResultado_Click(sender As Object, e As EventArgs) Handles lstResultado.Click
        If lstResultado.SelectedItems IsNot Nothing Then
            Dim textoSelecionado As String = lstResultado.SelectedItems(0).SubItems(1).Text & ":" & vbCrLf & vbCrLf & lstResultado.SelectedItems(0).SubItems(2).Text
            Clipboard.Clear()
            Clipboard.SetText(textoSelecionado)
            ' In VB, And binds tighter than Or. So this is true for icon 3, or for icon 0 when the
            ' task name contains "Enviar".
            If lstResultado.SelectedItems(0).ImageIndex = 3 Or lstResultado.SelectedItems(0).ImageIndex = 0 And lstResultado.SelectedItems(0).SubItems(1).Text.Contains("Enviar") Then ' verde
                Dim frm As New frmVisualizarRetorno
                ' listaRetorno entries are matched to the row by Id equal to the row's index in
                ' lstResultado, so those Ids must follow the order in which rows were added.
                Dim lista = (From c In listaRetorno Where c.Id = lstResultado.SelectedItems(0).Index Select New MensagemRetorno With {.Id = c.Id, .Codigo = c.Codigo, .Mensagem = c.Mensagem}).Distinct().ToList()

                frm.DataSource = lista
                ' Uses the file name in column 5 and the 1-based block number in column 4 to pick
                ' an entry of _DadosArquivo. For example, block "3" takes the third entry with
                ' that name (index 2). The path is set on frmVisualizarRetorno itself rather than
                ' on frm.
                frmVisualizarRetorno.EnderecoFisico = (From x In _DadosArquivo Where x.Nome = lstResultado.Items(lstResultado.SelectedIndices(0)).SubItems(5).Text Select x).ToList()(Convert.ToInt32(lstResultado.Items(lstResultado.SelectedIndices(0)).SubItems(4).Text) - 1).EnderecoFisico

                frm.ShowDialog()
            Else
                ' The internal criticas file is opened only if it exists in the configured XML
                ' folder; otherwise the click does nothing more.
                If Not textoSelecionado.IndexOf("Existe informação inválida no arquivo!") = -1 Then
                    Dim EnderecoArquivoTxt As String = clsBO_ParametrosSistema.enderecoArquivoXML & "\" & "CriticasInternas.txt"
                    If System.IO.File.Exists(EnderecoArquivoTxt) Then

                        Process.Start(EnderecoArquivoTxt)


                    End If
                Else
                    MsgBox(textoSelecionado, IIf(lstResultado.SelectedItems(0).ImageIndex = 0, MsgBoxStyle.Information, MsgBoxStyle.Critical), "Mensagem")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs one send pass. It resets the per-run lists, then processes each checked file in
    ''' listaSequenciaExecucao order and reports either the collected criticas or a completion
    ''' message.
    ''' </summary>
    Private Sub cmdIniciarTransferencia_Click(sender As Object, e As EventArgs) Handles cmdIniciarTransferencia.Click
        Dim MarcouCheck As Boolean = False
        Dim primeira As Boolean = True
        _DadosArquivo = New List(Of DadosArquivo)
        listaRetorno.Clear()
        ' The year and the retroactive dates are written to the shared settings before any file is
        ' processed. A date box that does not parse leaves the earlier shared value in place.
        clsBO_ParametrosSistema.anoContabil = MaskedTextBoxAno.Text
        If IsDate(mskdtDeRetroativo.Text) Then
            clsBO_ParametrosSistema.competenciaDeRetroativo = CDate(mskdtDeRetroativo.Text)
        End If
        If IsDate(mskdtAteRetroativo.Text) Then
            clsBO_ParametrosSistema.competenciaAteRetroativo = CDate(mskdtAteRetroativo.Text)
        End If

        ' A new criticas list is created on each run, so failures from an earlier run are not
        ' shown again.
        glflistCriticas = New List(Of Critica.Critica)
        If listDadosFolhaPagamento Is Nothing Then
            listDadosFolhaPagamento = New List(Of DadosFolhaPagamento.FolhaPagamento)
        Else
            listDadosFolhaPagamento.Clear()
        End If
        ' The outer loop sets the processing order. Each situation in listaSequenciaExecucao picks
        ' the ListView2 items whose text matches it, so the order of items on screen does not
        ' matter.
        For Each situacao In listaSequenciaExecucao
            For Each item In (From x In ListView2.Items Where x.Text = situacao)
                If item.Checked Then
                    ' Confirmation is asked only once, at the first checked item. Answering No
                    ' leaves before any file is sent, and the progress step is worked out then.
                    If primeira Then
                        If MsgBox("Confirma a Transferência dos Arquivos?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Mensagem") <> MsgBoxResult.Yes Then Exit Sub
                        progresso = qtdProcesso()
                        ProgressBar1.Value = 0
                    End If
                    MarcouCheck = True
                    iniciarTransferenciaArquivo(item, primeira)
                    primeira = False
                End If
            Next
        Next

        ' When criticas exist, only their dialog is shown: the progress bar is not set to 100 and
        ' no completion message appears.
        If glflistCriticas.Count > 0 Then
            Dim frmCriticas = New frmCriticasGP With {.listaCritica = glflistCriticas}
            frmCriticas.ShowDialog()
            Cursor = Cursors.Default
        Else

            ' This branch also runs when nothing was checked. The bar still goes to 100, and the
            ' message then asks for at least one file.
            ProgressBar1.Value = 100
            If MarcouCheck = False Then
                MsgBox("É necessário informar ao menos um arquivo para envio!", MsgBoxStyle.Information, "Mensagem Informativa")
            Else
                MsgBox("Processo de transferência de arquivos concluído.", MsgBoxStyle.Information, "Mensagem Informativa")

            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the progress step for each checked item in ListView2. It is called only after a
    ''' checked item is found, so the count is at least 1.
    ''' </summary>
    Private Function qtdProcesso() As Integer
        Dim itemMarcados As New ListViewItem
        Dim qtd As Integer = 0
        For Each itemMarcados In ListView2.Items
            If itemMarcados.Checked Then
                qtd = qtd + 1
            End If
        Next
        ' CInt rounds 100/qtd to the nearest whole number, with halves going to the even number.
        ' For example, 3 items give 33 and 8 items give 12 (from 12.5).
        Return CInt(100 / qtd)
    End Function

End Class
