' Windows form that sends a chosen bimester's tax records through application services, one file
' type at a time in a fixed order, writes return files to a configured folder, and can also
' discard an already sent bimester. Grava_Click checks system parameters, the year and whether the
' bimester is closed. It then walks listaSequenciaExecucao and calls IniciarTransferenciaArquivo
' for each checked ListView row whose first column matches; that method prepares debits on a
' bimester's first file and then branches on the row text. The tipoCadastro field is shared state:
' it is read from parameters and decides whether the two property file types are sent once or
' twice. For the third bimester of the first accepted year, the whole sequence runs for bimesters
' 1, 2 and 3 in turn.
Imports JALTENOR.AR
Imports JALTENOR.AR.Dominio

Public Class frmTransmitirAR
    ''' <summary>
    ''' Fixed sending order for the file types. Each entry must equal a ListView row's first-column
    ''' text and a Case label in IniciarTransferenciaArquivo, or that file type is silently skipped.
    ''' </summary>
    Private listaSequenciaExecucao As List(Of String)
    ''' <summary>
    ''' Base folder for the return files, read from settings in limparParametrosTela. The final
    ''' message shows it followed by the year and a two-digit bimester.
    ''' </summary>
    Private diretorio As String
    ''' <summary>
    ''' Raised to True only while marcarTodos or desmarcarTodos loop over the rows, and lowered
    ''' again afterwards.
    ''' </summary>
    Private locSetaTodos As Boolean
    ''' <summary>
    ''' Starts at 1. Grava_Click and IniciarTransferenciaArquivo overwrite it from the
    ''' "TipoCadastroRural" parameter, and the property branches treat any value other than 1 as a
    ''' second register to send.
    ''' </summary>
    Private tipoCadastro As Short = 1

    ''' <summary>
    ''' Set by the caller before use. Descarta_Click copies it and NomeUsuarioAR into the discard
    ''' log record.
    ''' </summary>
    Public Property CodigoUsuarioAR As Short
    Public Property NomeUsuarioAR As String

    ''' <summary>
    ''' Resets the screen, which also builds the file grid and the execution order before any button
    ''' can be used.
    ''' </summary>
    Private Sub frmTransmitirAR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        limparParametrosTela()
    End Sub

    ''' <summary>
    ''' Closes on Escape. The form's KeyDown gets keys from focused child controls only when
    ''' KeyPreview is on.
    ''' </summary>
    Private Sub frmTransmitirAR_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Restores defaults: current year, first bimester entry, all rows checked, and results and
    ''' progress cleared. Setting SelectedIndex to 0 raises SelectedIndexChanged only if the index
    ''' actually changes. That handler rebuilds the data and checks every row.
    ''' </summary>
    Private Sub limparParametrosTela()
        diretorio = My.Settings.Diretorio_Geracao_Arquivo_Retorno_FENRETEC
        MaskedTextBoxAno.Text = Now.Year
        cboCompetencia.SelectedIndex = 0
        locSetaTodos = False
        ButtonMarcarDesmarcar.Text = "Des&marcar Todos"
        lstResultado.Items.Clear()
        ' Safe to call more than once, because criarGridEnvioArquivo only builds rows while the
        ' ListView is empty. A reset therefore keeps the existing rows and their check states.
        inicializarDados()
        ProgressBar1.Value = 0
        Cursor = Cursors.Default
        lstArquivos.Enabled = True
        ButtonMarcarDesmarcar.Visible = True
    End Sub
    ''' <summary>
    ''' Rebuilds the list from scratch on every call, so calling it repeatedly never produces
    ''' duplicate entries.
    ''' </summary>
    Private Sub criarListaSequenciaExecucao()

        listaSequenciaExecucao = New List(Of String)
        listaSequenciaExecucao.Clear()

        Me.listaSequenciaExecucao.Add("CadastroContribuinte")
        Me.listaSequenciaExecucao.Add("CadastroImobiliario")
        Me.listaSequenciaExecucao.Add("CadastroPropriedadeImobiliaria")
        Me.listaSequenciaExecucao.Add("LancamentoCreditoTributario")
        Me.listaSequenciaExecucao.Add("RevisaoLancamentoCreditoTributario")
        Me.listaSequenciaExecucao.Add("BaixaCreditoTributario")
        Me.listaSequenciaExecucao.Add("DiarioArrecadacao")
        Me.listaSequenciaExecucao.Add("EstornoDiarioArrecadacao")

    End Sub

    ''' <summary>
    ''' Builds the two-column checkbox grid with one row per file type, using image index 0 for
    ''' every row. The empty-list guard stops repeated calls from cboCompetencia changes from adding
    ''' duplicate columns and rows.
    ''' </summary>
    Public Sub criarGridEnvioArquivo()

        If lstArquivos.Items.Count <= 0 Then
            lstArquivos.View = View.Details
            lstArquivos.LabelEdit = False
            lstArquivos.AllowColumnReorder = False
            lstArquivos.CheckBoxes = True
            lstArquivos.FullRowSelect = True
            lstArquivos.GridLines = True
            lstArquivos.Sorting = System.Windows.Forms.SortOrder.None

            Dim pItensSelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensESelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensPISelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensCLSelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensRevCLSelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensBCTSelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensDGASelecionadosParaEnvio As System.Windows.Forms.ListViewItem
            Dim pItensDGAESelecionadosParaEnvio As System.Windows.Forms.ListViewItem

            ' The first column holds the exact key that Grava_Click matches against
            ' listaSequenciaExecucao. The subitem is only the readable description.
            pItensSelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("CadastroContribuinte", 0)
            pItensSelecionadosParaEnvio.SubItems.Add("Cadastro Contribuinte")

            pItensESelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("CadastroImobiliario", 0)
            pItensESelecionadosParaEnvio.SubItems.Add("Cadastro Imobiliário")

            pItensPISelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("CadastroPropriedadeImobiliaria", 0)
            pItensPISelecionadosParaEnvio.SubItems.Add("Cadastro de Propriedade Imobiliária")

            pItensCLSelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("LancamentoCreditoTributario", 0)
            pItensCLSelecionadosParaEnvio.SubItems.Add("Lançamento de Créditos Tributários")

            pItensRevCLSelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("RevisaoLancamentoCreditoTributario", 0)
            pItensRevCLSelecionadosParaEnvio.SubItems.Add("Revisão de Valor de Lançamento de Créditos Tributários")

            pItensBCTSelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("BaixaCreditoTributario", 0)
            pItensBCTSelecionadosParaEnvio.SubItems.Add("Baixa dos Créditos Tributários")

            pItensDGASelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("DiarioArrecadacao", 0)
            pItensDGASelecionadosParaEnvio.SubItems.Add("Diário Geral de Arrecadação")

            pItensDGAESelecionadosParaEnvio = New System.Windows.Forms.ListViewItem("EstornoDiarioArrecadacao", 0)
            pItensDGAESelecionadosParaEnvio.SubItems.Add("Estorno de Receita do Diário Geral de Arrecadação")

            lstArquivos.Columns.Add("Enviar", 215, HorizontalAlignment.Left)
            lstArquivos.Columns.Add("Descrição", 255, HorizontalAlignment.Left)
            lstArquivos.Items.AddRange(New System.Windows.Forms.ListViewItem() {pItensSelecionadosParaEnvio, pItensESelecionadosParaEnvio, pItensPISelecionadosParaEnvio, pItensCLSelecionadosParaEnvio, pItensRevCLSelecionadosParaEnvio, pItensBCTSelecionadosParaEnvio, pItensDGASelecionadosParaEnvio, pItensDGAESelecionadosParaEnvio})
            lstArquivos.Groups.Clear()

        End If
    End Sub

    ''' <summary>
    ''' Grid first, then sequence list. Grava_Click needs both to pair each sequence name with its
    ''' row.
    ''' </summary>
    Public Sub inicializarDados()
        criarGridEnvioArquivo()
        criarListaSequenciaExecucao()
    End Sub

    Private Sub ButtonMarcarDesmarcar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMarcarDesmarcar.Click

        ' When the sender is a menu item, this compares the menu item's own text, while the button
        ' caption is updated in both cases.
        If sender.Text = "Des&marcar Todos" Then
            desmarcarTodos()
            ButtonMarcarDesmarcar.Text = "&Marcar Todos"
        Else
            marcarTodos()
            ButtonMarcarDesmarcar.Text = "Des&marcar Todos"
        End If

    End Sub

    ''' <summary>
    ''' On a right click that lands inside the focused row's bounds, this builds a two-item menu
    ''' wired to ButtonMarcarDesmarcar_Click and shows ContextMenuStrip1 at the cursor.
    ''' </summary>
    Private Sub lstArquivos_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstArquivos.MouseClick
        If e.Button = MouseButtons.Right Then
            '-> See if they clicked on an item:
            If Me.lstArquivos.FocusedItem IsNot Nothing AndAlso Me.lstArquivos.FocusedItem.Bounds.Contains(e.Location) = True Then
                '-> Setup a ContextMenuStrip:
                Dim itm1 As MenuItem() = {New MenuItem("&Marcar Todos", AddressOf ButtonMarcarDesmarcar_Click), New MenuItem("Des&marcar Todos", AddressOf ButtonMarcarDesmarcar_Click)}
                Me.lstArquivos.ContextMenu = New ContextMenu(itm1)
                Me.ContextMenuStrip1.Show(Cursor.Position)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecks every row and switches the button to its "check all" caption. locSetaTodos is True
    ''' only for the length of the loop.
    ''' </summary>
    Private Sub desmarcarTodos()
        locSetaTodos = True
        For Each objItem In lstArquivos.Items
            If Not IsNothing(objItem) Then
                objItem.Checked = False
            End If
        Next
        locSetaTodos = False

        ButtonMarcarDesmarcar.Text = "&Marcar Todos"

    End Sub

    ''' <summary>
    ''' Checks every row and switches the button to its "uncheck all" caption, mirroring
    ''' desmarcarTodos.
    ''' </summary>
    Private Sub marcarTodos()
        locSetaTodos = True
        For Each objItem In lstArquivos.Items
            If Not IsNothing(objItem) Then
                objItem.Checked = True
            End If
        Next

        locSetaTodos = False
        ButtonMarcarDesmarcar.Text = "Des&marcar Todos"
    End Sub

    ''' <summary>
    ''' Shows a result on one row. The text goes into subitem index 2, so the row must already have
    ''' three subitems. The icon index selects the row image, and Refresh repaints at once because
    ''' the sending runs on the UI thread.
    ''' </summary>
    Private Sub AtualizaTarefa(ByVal parlstListItem As System.Windows.Forms.ListViewItem, ByVal pardsResultado As String, ByVal paridIcone As Integer)
        parlstListItem.SubItems(2).Text = pardsResultado
        parlstListItem.ImageIndex = paridIcone
        parlstListItem.Selected = True
        parlstListItem.EnsureVisible()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Any change of bimester rechecks every row, so the user's earlier unchecked choices are lost.
    ''' </summary>
    Private Sub cboCompetencia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCompetencia.SelectedIndexChanged

        inicializarDados()
        marcarTodos()
    End Sub

    ''' <summary>
    ''' Runs the whole send. Any failed check shows a warning and returns before anything is sent.
    ''' Files then go out in listaSequenciaExecucao order, not in ListView order.
    ''' isPrimeiroArquivoSelecionado makes the preparation step in IniciarTransferenciaArquivo run
    ''' once per bimester.
    ''' </summary>
    Private Sub Grava_Click(sender As Object, e As EventArgs) Handles Grava.Click
        Dim isArquivosSelecionado As Boolean = False
        Dim isPrimeiroArquivoSelecionado As Boolean = True
        Dim isPrimeiraConfirmacao As Boolean = True 'parametro para ser utilizado dentro do laco de envio dos bimestres de 2020. True, realiza a confirmação de envio.
        Dim oValidacaoAR As New DAL.ValidacaoAR
        Dim percentualProgressBar As Double
        Dim parametroSistemaServico As New Aplicacao.Utilidades.ParametroSistemaIA
        ' Parameter groups 0, 1 and 2 must be valid before any send. Group 3 is checked further
        ' down, and only when the rural register type is set.
        Dim parametros As List(Of Short) = New List(Of Short) From {0, 1, 2}
        Dim parametrosTipoCadastro As List(Of Short) = New List(Of Short) From {3}


        'Testando as pré-condições da transação
        If Not parametroSistemaServico.ValidarParametros(parametros) Then
            MsgBox("Existe(m) parâmetro(s) não informado(s) ou inconsistente(s). Acesse a funcionalidade Tabelas/Parâmetros Gerais e regularize a situação.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            Return
        End If

        ' Val turns a non-numeric VALOR into 0, which skips the group 3 check below.
        tipoCadastro = CType(Val((From x In Aplicacao.ParametroServico.ListarParametros(parametrosTipoCadastro) Where x.CHAVE = "TipoCadastroRural").FirstOrDefault.VALOR), Short)


        If tipoCadastro > 0 Then

            If Not parametroSistemaServico.ValidarParametros(parametrosTipoCadastro) Then
                MsgBox("Existe(m) parâmetro(s) não informado(s) ou inconsistente(s). Acesse a funcionalidade Tabelas/Parâmetros Cadastro Rural e regularize a situação.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                Return
            End If

        End If


        'Testando as pré-condições de validação da tela:
        If MaskedTextBoxAno.Text = String.Empty Then
            MsgBox("Informe o Ano referente ao Bimestre para envio.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            MaskedTextBoxAno.Select()
            Return
        ElseIf MaskedTextBoxAno.Text < 2020 Then
            MsgBox("O Ano do Bimestre não pode ser inferior ao ano de início de prestação de contas (2020).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            MaskedTextBoxAno.Select()
            Return
        ElseIf MaskedTextBoxAno.Text = 2020 And (Mid(cboCompetencia.Text, 1, 1) = 1 Or Mid(cboCompetencia.Text, 1, 1) = 2) Then
            MsgBox("A primeira remessa de 2020 se inicia com o envio do 3º Bimestre. Não é possível enviar o 1º ou o 2º Bimestres individualmente.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            cboCompetencia.Select()
            Return
        End If

        ' The third bimester of the starting year sends bimesters 1 to 3 together, so all three
        ' must be closed before any file is sent.
        If MaskedTextBoxAno.Text = 2020 And Mid(cboCompetencia.Text, 1, 1) = 3 Then
            For numeroBimestre As Integer = 1 To 3
                ' Passes twice the bimester number, so bimesters 1, 2 and 3 are checked with 2, 4
                ' and 6. A Nothing result means the bimester is not closed.
                If oValidacaoAR.ValidaBimestreEncerradoAR(2020, numeroBimestre * 2) Is Nothing Then
                    MsgBox("O " & numeroBimestre & "º Bimestre de 2020 não possui Encerramento de Período/Fechamento de Competência no GARMETIX AR." & vbCrLf &
                            "Integração com o TCE-SC não permitida.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                    cboCompetencia.Select()
                    Return
                End If
            Next
        Else
            If oValidacaoAR.ValidaBimestreEncerradoAR(MaskedTextBoxAno.Text, Mid(cboCompetencia.Text, 1, 1) * 2) Is Nothing Then
                MsgBox("O Bimestre selecionado não possui Encerramento de Período/Fechamento de Competência no GARMETIX AR." & vbCrLf &
                        "Integração com o TCE-SC não permitida.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                cboCompetencia.Select()
                Return
            End If
        End If

        lstResultado.Items.Clear()
        ProgressBar1.Value = 0
        Dim bimestreEnvio As Bimestre
        ' Built from the combo index plus 1, not from the text's first character, so the combo
        ' entries must stay in bimester order.
        bimestreEnvio = New Bimestre(cboCompetencia.SelectedIndex + 1, CInt(MaskedTextBoxAno.Text))

        If MaskedTextBoxAno.Text = 2020 And Mid(cboCompetencia.Text, 1, 1) = 3 Then
            For numeroBimestre As Integer = 1 To 3
                ' Reset for each bimester, so debits and the single-quota setup are prepared again
                ' for each of the three bimesters.
                isPrimeiroArquivoSelecionado = True
                bimestreEnvio = New Bimestre(numeroBimestre, 2020)
                For Each sequencia As String In listaSequenciaExecucao

                    ' Picks the row whose first column equals the current sequence name. The
                    ' result is normally one row, or none if the names differ.
                    For Each arquivo In From obj In lstArquivos.Items Where obj.SubItems(0).Text = sequencia
                        If arquivo.Checked Then
                            ' Asked only once for the combined three-bimester send. Answering
                            ' anything but Yes leaves before any file is transferred.
                            If isPrimeiraConfirmacao Then
                                If MsgBox("Os movimentos correspondentes ao 1º, 2º e 3º Bimestres de 2020 serão enviados ao TCE-SC. Confirma a Transferência dos Arquivos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") <> MsgBoxResult.Yes Then
                                    Exit Sub
                                End If
                                ' Step based on all 8 rows times 3 bimesters: 100 / 24 ≈ 4.17.
                                ' Assigning the sum to the Integer Value rounds it each time, so
                                ' the bar reaches 96 after 24 files. It is then set to 100 at the
                                ' end.
                                percentualProgressBar = 100 / (lstArquivos.Items.Count * 3)
                                ProgressBar1.Value = 0
                            End If
                            isArquivosSelecionado = True
                            Me.Cursor = Cursors.WaitCursor

                            IniciarTransferenciaArquivo(arquivo, isPrimeiroArquivoSelecionado, bimestreEnvio)

                            ' Runs after IniciarTransferenciaArquivo returns even when that file
                            ' failed, because the method catches its own exceptions and the loop
                            ' moves on.
                            ProgressBar1.Value = ProgressBar1.Value + percentualProgressBar
                            isPrimeiroArquivoSelecionado = False
                            isPrimeiraConfirmacao = False
                        End If
                    Next
                Next
            Next
        Else
            For Each sequencia As String In listaSequenciaExecucao

                For Each arquivo In From obj In lstArquivos.Items Where obj.SubItems(0).Text = sequencia
                    If arquivo.Checked Then
                        ' Here the first checked file both triggers the confirmation and, passed
                        ' as inicio, the preparation step.
                        If isPrimeiroArquivoSelecionado Then
                            If MsgBox("Confirma a transferência dos arquivos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") <> MsgBoxResult.Yes Then
                                Exit Sub
                            End If

                            ' 100 / 8 = 12.5 per file. The Integer Value uses banker's rounding: 0
                            ' + 12.5 gives 12, then 24, 36 and so on.
                            percentualProgressBar = 100 / lstArquivos.Items.Count
                            ProgressBar1.Value = 0
                        End If
                        isArquivosSelecionado = True
                        Me.Cursor = Cursors.WaitCursor

                        IniciarTransferenciaArquivo(arquivo, isPrimeiroArquivoSelecionado, bimestreEnvio)

                        ProgressBar1.Value = ProgressBar1.Value + percentualProgressBar
                        isPrimeiroArquivoSelecionado = False
                    End If
                Next
            Next
        End If

        Cursor = Cursors.Default

        ' Tells the user when no row was checked. No confirmation was shown and nothing was sent
        ' in that case.
        If Not isArquivosSelecionado Then
            MsgBox("É necessário informar ao menos um arquivo para envio!", MsgBoxStyle.Information, "Mensagem Informativa")
        Else

            ProgressBar1.Value = 100
            ' The folder shown is the base directory, then the year text and the combo position as
            ' two digits, e.g. the third entry gives "…\{year}03".
            MsgBox($"Processo de transferência de arquivos concluído.{vbCrLf}Os arquivos com os registros enviados se encontram em: {diretorio}\{MaskedTextBoxAno.Text}{(cboCompetencia.SelectedIndex + 1).ToString("D2")}.", MsgBoxStyle.Information, "Mensagem Informativa")

        End If
    End Sub

    ''' <summary>
    ''' Resets the screen only. Rows that are already built keep their state and are then all
    ''' checked again.
    ''' </summary>
    Private Sub Limpa_Click(sender As Object, e As EventArgs) Handles Limpa.Click
        limparParametrosTela()
    End Sub

    ''' <summary>
    ''' Sends one file type for the given bimester. When inicio is True, it first prepares debits
    ''' and the single-quota data and rereads tipoCadastro. Every exception is shown in a dialog and
    ''' swallowed, so the caller goes on with the next file.
    ''' </summary>
    Private Sub IniciarTransferenciaArquivo(ByVal arquivo As System.Windows.Forms.ListViewItem, ByVal inicio As Boolean, ByVal bimestre As Bimestre)
        Try
            Dim parametrosTipoCadastro As List(Of Short)

            If inicio Then
                Dim lancamentoDebitosServico As Aplicacao.LancamentoServico = New Aplicacao.LancamentoServico
                lancamentoDebitosServico.PrepararDebitosSituacaoEm(bimestre)

                Dim cotaUnicaServico As Aplicacao.CotaUnicaServico = New Aplicacao.CotaUnicaServico
                cotaUnicaServico.PrepararCotaUnica(bimestre)

                parametrosTipoCadastro = New List(Of Short) From {3}

                ' Reread on each bimester's first file, so a parameter changed between runs takes
                ' effect. Val gives 0 when the value is not numeric.
                tipoCadastro = CType(Val((From w In Aplicacao.ParametroServico.ListarParametros(parametrosTipoCadastro) Where w.CHAVE = "TipoCadastroRural").FirstOrDefault.VALOR), Short)

                ' A zero from Val falls back to 1, so the property branches send just the one
                ' register.
                If tipoCadastro = 0 Then
                    tipoCadastro = 1 'definir se não existir valor
                End If

            End If
            Select Case arquivo.Text
                Case "CadastroContribuinte"
                    Dim contribuinteServico As Aplicacao.ContribuinteServico = New Aplicacao.ContribuinteServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    ' Cadastral data goes out in batches of the size in the DadosCadastrais
                    ' setting. Financial data, further down, uses the DadosFinaneiros setting.
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = contribuinteServico.TransmitirCadastroContribuinte(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosCadastrais, tipoCadastro)

                    ' Two return files are written for each type, first the processed records and
                    ' then the transmitted ones, both under diretorio.
                    contribuinteServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    contribuinteServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    ' Only the first OK and the first ERRO entry are shown, however many batches
                    ' there were. A single ERRO line stands for any number of failed batches.
                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
                Case "CadastroImobiliario"

                    ' True when a second register type exists. Example: tipoCadastro = 2 sends
                    ' type 1 without writing files, then sends type 2 and writes the return files
                    ' and results once after both. With 1, the single call writes them.
                    Dim pTipoCadastro As Boolean = Not tipoCadastro = 1

                    TransmitirCadastroImobiliarioERural(arquivo, bimestre, 1, Not pTipoCadastro)

                    If pTipoCadastro Then
                        TransmitirCadastroImobiliarioERural(arquivo, bimestre, tipoCadastro, pTipoCadastro)
                    End If

                Case "CadastroPropriedadeImobiliaria"
                    ' Same two-step rule as the imobiliário branch: the return files are written
                    ' only by the last call.
                    Dim pTipoCadastro As Boolean = Not tipoCadastro = 1

                    TransmitirPropriedadeImobiliariaERural(arquivo, bimestre, 1, Not pTipoCadastro)

                    If pTipoCadastro Then
                        TransmitirPropriedadeImobiliariaERural(arquivo, bimestre, tipoCadastro, pTipoCadastro)
                    End If

                Case "LancamentoCreditoTributario"
                    Dim lancamentoCreditoTributarioServico As Aplicacao.LancamentoCreditoTributarioServico = New Aplicacao.LancamentoCreditoTributarioServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = lancamentoCreditoTributarioServico.TransmitirLancamentoCreditoTributario(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosFinaneiros)

                    lancamentoCreditoTributarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    lancamentoCreditoTributarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
                Case "RevisaoLancamentoCreditoTributario"
                    Dim revisaoLancamentoCreditoTributarioServico As Aplicacao.RevisaoLancamentoCreditoTributarioServico = New Aplicacao.RevisaoLancamentoCreditoTributarioServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = revisaoLancamentoCreditoTributarioServico.TransmitirRevisaoLancamentoCreditoTributario(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosFinaneiros)

                    revisaoLancamentoCreditoTributarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    revisaoLancamentoCreditoTributarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
                Case "BaixaCreditoTributario"
                    Dim baixaCreditosTributariosServico As Aplicacao.BaixaCreditosTributariosServico = New Aplicacao.BaixaCreditosTributariosServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = baixaCreditosTributariosServico.TransmitirBaixaCreditosTributarios(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosFinaneiros)

                    baixaCreditosTributariosServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    baixaCreditosTributariosServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
                Case "DiarioArrecadacao"
                    Dim diarioArrecadacaoServico As Aplicacao.DiarioArrecadacaoServico = New Aplicacao.DiarioArrecadacaoServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = diarioArrecadacaoServico.TransmitirDiarioArrecadacao(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosFinaneiros)

                    diarioArrecadacaoServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    diarioArrecadacaoServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
                Case "EstornoDiarioArrecadacao"
                    Dim estornoDiarioArrecadacaoServico As Aplicacao.EstornoDiarioArrecadacaoServico = New Aplicacao.EstornoDiarioArrecadacaoServico

                    lstResultado.Items.Add("Arquivo: " & arquivo.Text)
                    Dim retorno As IList(Of Transmissao.RetornoTCE) = estornoDiarioArrecadacaoServico.TransmitirEstornoDiarioArrecadacao(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosFinaneiros)

                    estornoDiarioArrecadacaoServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
                    estornoDiarioArrecadacaoServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

                    Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
                    Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

                    If retornoOK IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
                    End If

                    If retornoERRO IsNot Nothing Then
                        lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
                    End If

                    lstResultado.Items.Add(" ")
            End Select

        Catch ex As Exception
            ' The inner exception's full text is appended, because the outer message alone often
            ' hides the service's real cause.
            If ex.InnerException IsNot Nothing Then
                MsgBox($"Não foi possível enviar o arquivo {arquivo.Text}.{vbCrLf}Erro: {ex.Message & ex.InnerException.ToString}", MsgBoxStyle.Critical, "Mensagem de Erro")
            Else
                MsgBox($"Não foi possível enviar o arquivo {arquivo.Text}.{vbCrLf}Erro: {ex.Message}", MsgBoxStyle.Critical, "Mensagem de Erro")

            End If
        End Try

    End Sub

    ''' <summary>
    ''' Sends property records for one register type. Only when criarArquivo is True does it add the
    ''' header, write both return files and show the OK/ERRO lines. The blank separator line is
    ''' always added, so a two-step send leaves an extra blank line.
    ''' </summary>
    Private Sub TransmitirPropriedadeImobiliariaERural(ByVal arquivo As System.Windows.Forms.ListViewItem, ByVal bimestre As Bimestre, ByVal tipoCadastro As Short, ByVal criarArquivo As Boolean)
        Dim propriedadeImobiliariaServico As Aplicacao.PropriedadeImobiliariaServico = New Aplicacao.PropriedadeImobiliariaServico

        Dim retorno As IList(Of Transmissao.RetornoTCE) = propriedadeImobiliariaServico.TransmitirPropriedadeImobiliariaServico(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosCadastrais, tipoCadastro)

        If criarArquivo Then
            lstResultado.Items.Add("Arquivo: " & arquivo.Text)

            propriedadeImobiliariaServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
            propriedadeImobiliariaServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

            Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
            Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

            If retornoOK IsNot Nothing Then
                lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
            End If

            If retornoERRO IsNot Nothing Then
                lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
            End If

        End If

        lstResultado.Items.Add(" ")
    End Sub

    ''' <summary>
    ''' Same pattern as TransmitirPropriedadeImobiliariaERural for the property register. Each call
    ''' builds a new service, and only the call with criarArquivo True writes files and reports
    ''' results.
    ''' </summary>
    Private Sub TransmitirCadastroImobiliarioERural(ByVal arquivo As System.Windows.Forms.ListViewItem, ByVal bimestre As Bimestre, ByVal ptipoCadastro As Short, ByVal criarArquivo As Boolean)
        Dim cadastroImobiliarioServico As Aplicacao.CadastroImobiliarioServico = New Aplicacao.CadastroImobiliarioServico

        Dim retorno As IList(Of Transmissao.RetornoTCE) = cadastroImobiliarioServico.TransmitirCadastroImobiliario(bimestre, My.Settings.Quantidade_Lote_EmEscala_DadosCadastrais, ptipoCadastro)

        If criarArquivo Then
            lstResultado.Items.Add("Arquivo: " & arquivo.Text)

            cadastroImobiliarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Processado)
            cadastroImobiliarioServico.CriarArquivoRetorno(bimestre, diretorio, SituacaoEnvio.Transmitido)

            Dim retornoOK As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "OK").FirstOrDefault
            Dim retornoERRO As Transmissao.RetornoTCE = (From x In retorno Where x.Status = "ERRO").FirstOrDefault

            If retornoOK IsNot Nothing Then
                lstResultado.Items.Add($"           {retornoOK.Status}   |   {retornoOK.Mensagem}")
            End If

            If retornoERRO IsNot Nothing Then
                lstResultado.Items.Add($"           {retornoERRO.Status}   |   {"Um dos lotes apresentaram falha no envio. Detalhe:" & retornoERRO.Mensagem}")
            End If
        End If

        lstResultado.Items.Add(" ")
    End Sub

    ''' <summary>
    ''' Discards a sent bimester after several checks: the year must be filled in and not below the
    ''' starting year, the service must judge the bimester eligible, it must hold sent data, and the
    ''' user must confirm. After the discard, a log with the server time and the current user is
    ''' saved.
    ''' </summary>
    Private Sub Descarta_Click(sender As Object, e As EventArgs) Handles Descarta.Click

        'Testando as pré-condições de validação da tela:
        If MaskedTextBoxAno.Text = String.Empty Then
            MsgBox("Informe o Ano referente ao Bimestre para Descarte.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            MaskedTextBoxAno.Select()
            Return
        ElseIf MaskedTextBoxAno.Text < 2020 Then
            MsgBox("O Ano do Bimestre não pode ser inferior ao ano de início de prestação de contas (2020).", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            MaskedTextBoxAno.Select()
            Return
        End If


        Dim itemLogDescarteDTO As New Aplicacao.LogDescarteDTO

        itemLogDescarteDTO.ANO = MaskedTextBoxAno.Text
        ' Uses the combo position plus 1 as the bimester, unlike Grava_Click's check on the first
        ' character of the text.
        itemLogDescarteDTO.BIMESTRE = cboCompetencia.SelectedIndex + 1
        itemLogDescarteDTO.CODIGO_USUARIO = CodigoUsuarioAR
        itemLogDescarteDTO.NOME_USUARIO = NomeUsuarioAR


        Try

            ' An empty result means the bimester may be discarded. Any other text is shown to the
            ' user as the last bimester that can be discarded.
            Dim validaBrimestre As String = Aplicacao.DescarteServico.ValidaSeBimestreAptoDescarte(itemLogDescarteDTO.ANO, itemLogDescarteDTO.BIMESTRE)

            If validaBrimestre <> String.Empty Then
                MsgBox("O Bimestre selecionado (" & itemLogDescarteDTO.BIMESTRE & "/" & itemLogDescarteDTO.ANO & "), não está apto para Descarte." & vbCrLf &
                        "O último Bimestre disponível para Descarte é o " & validaBrimestre & ".", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
            Else

                If Not Aplicacao.DescarteServico.BimestrePossuiEnvio(itemLogDescarteDTO.ANO, itemLogDescarteDTO.BIMESTRE) Then
                    MsgBox("O Bimestre selecionado (" & itemLogDescarteDTO.BIMESTRE & "/" & itemLogDescarteDTO.ANO & "), não possui dados para Descarte.", MsgBoxStyle.Exclamation, "Mensagem de Advertência")
                Else

                    ' Only an explicit No stops here. The dialog offers only Yes and No.
                    If MsgBox("Ao realizar esta operação, todos os arquivos enviados do Bimestre selecionado serão excluídos do JALTENOR." & vbCrLf &
                        "Tem certeza que deseja descartar o Brimestre " & itemLogDescarteDTO.BIMESTRE & "/" & itemLogDescarteDTO.ANO & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Questionamento") = MsgBoxResult.No Then

                        Return
                    End If

                    Aplicacao.DescarteServico.DescarteBimestre(itemLogDescarteDTO.ANO, itemLogDescarteDTO.BIMESTRE)
                    ' The time comes from the server, not the local clock, and is taken after the
                    ' discard, so the log records when the discard finished.
                    itemLogDescarteDTO.DATA_HORA = Aplicacao.DataHora.RetornaDataHoraServidor
                    Aplicacao.LogDescarteServico.SalvarLog(itemLogDescarteDTO)

                    MsgBox("Descarte do Bimestre " & itemLogDescarteDTO.BIMESTRE & "/" & itemLogDescarteDTO.ANO & " efetuado com sucesso.", MsgBoxStyle.Information, "Mensagem Informativa")

                End If
            End If

        Catch excecao As Exception
            ' Any failure in the checks, the discard or the log save lands here. If the log save
            ' fails, the discard has already run.
            MsgBox(excecao.ToString, MsgBoxStyle.Critical, "Mensagem de Erro")
        End Try

    End Sub
End Class
