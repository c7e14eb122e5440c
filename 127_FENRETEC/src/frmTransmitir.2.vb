' Loads the selected management unit's stored settings into the shared clsBO_ParametrosSistema
' members, checks the two configured folders and, only if both exist, fills the path boxes and
' enables the transfer buttons. carregarParametros reads the values that inicializarDados copies,
' so the copy has to happen before the check. The web-service steps (competence query, token
' check, new token, token status polling) each return a Boolean and report their outcome through a
' ListView row created by AdicionaTarefa and updated by AtualizaTarefa. Option Compare Text makes
' every string equality test below, such as Status = "OK", ignore letter case.
Option Compare Text

Imports JALTENOR.TCE.BLL
Imports JALTENOR.TCE.BLL.EnvioXML
Imports JALTENOR.TCE.DAL
Imports Torravo.AdmDados.Common

Partial Public Class frmTransmitir
    Inherits System.Windows.Forms.Form

    Private Sub frmTransmitir_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub
    Private WithEvents btnFiltrar As System.Windows.Forms.Button
    Private WithEvents button1 As System.Windows.Forms.Button

    ''' <summary>
    ''' Leaves the three action buttons disabled until carregarParametros passes. Setting
    ''' SelectedIndex to 0 throws if cboCompetencia has no items at this point.
    ''' </summary>
    Private Sub frmConsole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '... Define a máscara número inteiro de 4 díitos
        MaskedTextBoxUnidadeGestora.Mask = "0000"

        Me.cmdIniciarTransferencia.Enabled = False
        Me.ButtonEnviarArquiTexto.Enabled = False
        Me.ButtonMarcarDesmarcar.Enabled = False
        Me.TextBox1.ReadOnly = True
        Me.TextBox2.ReadOnly = True
        Me.cboCompetencia.SelectedIndex = 0
        Me.LabelUnidadeGestoraDescricao.Text = ""

        ProgressBar1.Value = 0

    End Sub

    Public Sub inicializarDados()
        ' The checkbox is reset first, so it stays unchecked even when the unit has no stored data
        ' and the block below is skipped.
        chkControleInterno.Checked = False

        ' The first Open call, keyed by "validar" and the unit code, only acts as an existence
        ' guard. The data actually used comes from a second query keyed by the accounting year,
        ' taking its first element, which fails if that query returns an empty result.
        If Not IsNothing(AdmDadosController.GetDAO(Of Dados)().Open(New String() {"validar", _UnidadeGestora.codigoUnidadeGestora})) Then
            _Dados = AdmDadosController.GetDAO(Of Dados)().Open(New String() {clsBO_ParametrosSistema.anoContabil, _UnidadeGestora.codigoUnidadeGestora})(0)

            ' These shared values are what carregarParametros later checks and copies into the
            ' form.
            clsBO_ParametrosSistema.codigoUG = _UnidadeGestora.codigoUnidadeGestora
            clsBO_ParametrosSistema.dsEnderecoWS = _Dados.dsEnderecoWS
            clsBO_ParametrosSistema.dsSenha = _Dados.dsSenha
            clsBO_ParametrosSistema.dsUsuario = _Dados.dsUsuario
            clsBO_ParametrosSistema.enderecoArquivoEnvio = _Dados.enderecoArquivoEnvio
            clsBO_ParametrosSistema.enderecoArquivoXML = _Dados.enderecoArquivoXML
            clsBO_ParametrosSistema.nrLinhaBloco = _Dados.nrLinhaBloco
            clsBO_ParametrosSistema.UsuarioCI = _Dados.UsuarioCI
            clsBO_ParametrosSistema.SenhaCI = _Dados.SenhaCI
            clsBO_ParametrosSistema.codigoUnidadeGestoraTCE = _Dados.UnidadeGestoraTCE
            clsBO_ParametrosSistema.UGEnvio = _UnidadeGestora.UGEnvio

            chkControleInterno.Visible = _UnidadeGestora.codigoUnidadeGestora = "9999"

        End If

    End Sub

    Public Function carregarParametros() As Boolean

        ' Either a folder that does not exist or an empty setting fails the check. The message
        ' shows the offending path, and returning False leaves the buttons in their disabled
        ' state.
        If (Not (System.IO.Directory.Exists(clsBO_ParametrosSistema.enderecoArquivoEnvio)) _
            Or (clsBO_ParametrosSistema.enderecoArquivoEnvio = String.Empty)) Then
            MsgBox("Endereço parametrizado para envio de arquivos não é valido!" & vbCrLf & vbCrLf & _
                         clsBO_ParametrosSistema.enderecoArquivoEnvio, MsgBoxStyle.Information, "Mensagem Informativa")

            carregarParametros = False
            Exit Function
        End If

        ' Same check for the source folder of the files to be sent. It runs only after the send
        ' folder has passed.
        If (Not (System.IO.Directory.Exists(clsBO_ParametrosSistema.enderecoArquivoXML)) _
            Or (clsBO_ParametrosSistema.enderecoArquivoXML = String.Empty)) Then
            MsgBox("Endereço parametrizado para busca dos arquivos a serem enviados não é valido!" & vbCrLf & vbCrLf & _
                         clsBO_ParametrosSistema.enderecoArquivoXML, MsgBoxStyle.Information, "Mensagem Informativa")

            carregarParametros = False
            Exit Function
        End If

        ' Only this success path copies the service address and block size into the form and
        ' enables the buttons, so the transfer actions can be reached only after both folders are
        ' valid.
        enderecoServicos = clsBO_ParametrosSistema.dsEnderecoWS
        Me.TextBox1.Text = clsBO_ParametrosSistema.enderecoArquivoXML
        Me.TextBox2.Text = clsBO_ParametrosSistema.enderecoArquivoEnvio
        Me.locTamanhoBloco = clsBO_ParametrosSistema.nrLinhaBloco

        Me.TextBox1.ReadOnly = True
        Me.TextBox2.ReadOnly = True
        Me.cmdIniciarTransferencia.Enabled = True
        Me.ButtonEnviarArquiTexto.Enabled = True
        Me.ButtonMarcarDesmarcar.Enabled = True

        carregarParametros = True
    End Function

    ''' <summary>
    ''' Columns are, in order: icon, task name, result (left empty for AtualizaTarefa to fill at
    ''' index 2), service name, block number and file. Icon 2 marks a pending task. Callers of
    ''' AtualizaTarefa then switch it to 0 for success or 1 for failure.
    ''' </summary>
    Private Sub AdicionaTarefa(ByVal parnmTarefa As String, ByVal pardsWebServices As String, ByVal parnrBloco As Integer, Optional ByVal arquivo As String = Nothing)
        Dim lstListItem As New ListViewItem()
        lstListItem = lstResultado.Items.Add("")
        lstListItem.ImageIndex = 2
        lstListItem.SubItems.Add(parnmTarefa)
        lstListItem.SubItems.Add("")
        lstListItem.SubItems.Add(pardsWebServices)
        lstListItem.SubItems.Add(parnrBloco)
        lstListItem.SubItems.Add(arquivo)

        ' Repaints at once so the new row shows up even while the following service calls block
        ' the UI thread.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Writes the result text into sub-item 2, changes the icon, then selects the row and scrolls
    ''' it into view so the latest step stays visible.
    ''' </summary>
    Private Sub AtualizaTarefa(ByVal parlstListItem As ListViewItem, ByVal pardsResultado As String, ByVal paridIcone As Integer)
        parlstListItem.SubItems(2).Text = pardsResultado
        parlstListItem.ImageIndex = paridIcone
        parlstListItem.Selected() = True
        parlstListItem.EnsureVisible()

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Only an "OK" status stores the returned competence and shows its code, description and
    ''' value. On any other status the labels keep their old text and the function returns False.
    ''' </summary>
    Private Function obterCompetencia() As Boolean
        Dim bo_obterCompetencia As New clsBO_WS_ObterCompetencia
        Dim txtRetorno As String
        obterCompetencia = True

        'obter competencia
        bo_obterCompetencia.obterCompetencia()
        txtRetorno = "STATUS:" & vbCrLf & vbTab & bo_obterCompetencia.Status & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & bo_obterCompetencia.Mensagem _
                & vbCrLf & vbCrLf & "CÓDIGO:" & vbCrLf & vbTab & bo_obterCompetencia.Codigo _
                & vbCrLf & vbCrLf & "DESCRIÇÃO:" & vbCrLf & vbTab & bo_obterCompetencia.Descricao _
                & vbCrLf & vbCrLf & "COMPETÊNCIA:" & vbCrLf & vbTab & bo_obterCompetencia.Competencia

        If bo_obterCompetencia.Status = "OK" Then
            locCompetencia = bo_obterCompetencia.Competencia
            Me.lblCodigo.Text = bo_obterCompetencia.Codigo
            Me.lblDescricao.Text = bo_obterCompetencia.Descricao
            Me.lblCompetencia.Text = bo_obterCompetencia.Competencia

        Else
            obterCompetencia = False
        End If

    End Function

    ''' <summary>
    ''' With no stored token the function returns True without calling the service, and the row is
    ''' updated with empty text and the success icon. With a stored token it starts at False and
    ''' polls up to 10 times.
    ''' </summary>
    Private Function inicializarServico(ByVal parlstListItem As ListViewItem) As Boolean
        Dim bo_token As New clsBO_Token
        Dim txtRetorno As String

        Dim bo_obterSituacaoToken As New clsBO_WS_ObterSituacaoToken
        Dim chaveToken As String
        Dim lint As Integer
        inicializarServico = True

        txtRetorno = ""
        chaveToken = bo_token.Read()

        If chaveToken <> "" Then
            inicializarServico = False
            For lint = 1 To 10
                bo_obterSituacaoToken.ChaveToken = chaveToken

                bo_obterSituacaoToken.obterSituacaoToken()

                txtRetorno = "STATUS:" & vbCrLf & vbTab & bo_obterSituacaoToken.Status _
                & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & bo_obterSituacaoToken.Mensagem _
                      & vbCrLf & vbCrLf & "POSIÇÃO:" & vbCrLf & vbTab & bo_obterSituacaoToken.Posicao _
                        & vbCrLf & vbCrLf & "SITUAÇÃO:" & vbCrLf & vbTab & bo_obterSituacaoToken.Situacao

                ' "Token inexistente" or a message containing "5 segundos" counts as success.
                ' "token expirado" goes straight to another attempt with no wait. Any other error
                ' writes its message and stops, but the update at the end then replaces that text
                ' with the full status text. A non-"ERRO" status also just loops, so ten such
                ' replies end with False and icon 1.
                If bo_obterSituacaoToken.Status = "ERRO" Then
                    If (bo_obterSituacaoToken.Mensagem.Trim = "Token inexistente") Then
                        inicializarServico = True
                        chaveToken = ""
                        Exit For
                    ElseIf (InStr(bo_obterSituacaoToken.Mensagem.Trim, "5 segundos", CompareMethod.Text) > 0) Then
                        inicializarServico = True
                        Exit For
                    ElseIf (InStr(bo_obterSituacaoToken.Mensagem.Trim, "token expirado", CompareMethod.Text) > 0) Then
                    Else
                        parlstListItem.SubItems(2).Text = bo_obterSituacaoToken.Mensagem
                        Exit For
                    End If

                End If
            Next
        End If

        AtualizaTarefa(parlstListItem, txtRetorno, IIf(inicializarServico, 0, 1))

    End Function

    ''' <summary>
    ''' Asks the service for a new token. Only on "OK" is the key saved through clsBO_Token.Write,
    ''' where inicializarServico and obterSituacaoToken later read it, and also kept in
    ''' locChaveToken.
    ''' </summary>
    Private Function obterToken(ByVal parlstListItem As ListViewItem) As Boolean

        Dim bo_token As New clsBO_Token
        Dim bo_obterToken As New clsBO_WS_ObterToken
        Dim txtRetorno As String
        obterToken = True

        'obter token
        bo_obterToken.obterToken()
        txtRetorno = "STATUS:" & vbCrLf & vbTab & bo_obterToken.Status _
        & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & bo_obterToken.Mensagem _
              & vbCrLf & vbCrLf & "CHAVE TOKEN:" & vbCrLf & vbTab & bo_obterToken.ChaveToken _
                        & vbCrLf & vbCrLf & "POSIÇÃO:" & vbCrLf & vbTab & bo_obterToken.Posicao _
                        & vbCrLf & vbCrLf & "SITUAÇÃO:" & vbCrLf & vbTab & bo_obterToken.Situacao

        If bo_obterToken.Status = "OK" Then
            bo_token.Write(bo_obterToken.ChaveToken)
            locChaveToken = bo_obterToken.ChaveToken
        Else
            obterToken = False
        End If

        AtualizaTarefa(parlstListItem, txtRetorno, IIf(obterToken, 0, 1))

    End Function

    ''' <summary>
    ''' Polls the status of the saved token. The loop is endless by design (1 converts to True) and
    ''' ends only through an Exit Do. "Pronto para envio ou consulta" yields True. Any other
    ''' situation, any non-"OK" status, or the user declining to wait yields False.
    ''' </summary>
    Private Function obterSituacaoToken(ByVal parlstListItem As ListViewItem) As Boolean
        Dim bo_Token As New clsBO_Token
        Dim bo_obterSituacaoToken As New clsBO_WS_ObterSituacaoToken
        Dim txtRetorno As String
        obterSituacaoToken = True

        locChaveToken = bo_Token.Read()
        bo_obterSituacaoToken.ChaveToken = locChaveToken

        Do While 1
            bo_obterSituacaoToken.obterSituacaoToken()

            txtRetorno = "STATUS:" & vbCrLf & vbTab & bo_obterSituacaoToken.Status _
             & vbCrLf & vbCrLf & "MENSAGEM:" & vbCrLf & vbTab & bo_obterSituacaoToken.Mensagem _
                      & vbCrLf & vbCrLf & "POSIÇÃO:" & vbCrLf & vbTab & bo_obterSituacaoToken.Posicao _
                        & vbCrLf & vbCrLf & "SITUAÇÃO:" & vbCrLf & vbTab & bo_obterSituacaoToken.Situacao

            If bo_obterSituacaoToken.Status = "OK" Then
                If bo_obterSituacaoToken.Situacao.Trim = "Pronto para envio ou consulta" Then
                    obterSituacaoToken = True
                    Exit Do
                ElseIf bo_obterSituacaoToken.Situacao.Trim = "Esperando na Fila" Then
                    If MsgBox("ATENÇÃO" & vbCrLf & vbCrLf & _
                                "O Token está aguardando pela ordem de execução." & vbCrLf & _
                                "Tempo até a próxima tentativa é de 30 segundos." & vbCrLf & vbCrLf & _
                                "Deseja continuar aguardando?", vbQuestion + vbYesNo, "Mensagem") = vbYes Then
                        ' Sleeps for 30000 ms, which is the 30 seconds promised in the message. It
                        ' runs on the UI thread, so the form does not respond until the next poll.
                        Threading.Thread.Sleep(30000)

                    Else
                        obterSituacaoToken = False
                        Exit Do
                    End If
                Else
                    obterSituacaoToken = False
                    Exit Do
                End If

            Else
                obterSituacaoToken = False
                Exit Do
            End If
        Loop

        AtualizaTarefa(parlstListItem, txtRetorno, IIf(obterSituacaoToken, 0, 1))

    End Function
End Class
