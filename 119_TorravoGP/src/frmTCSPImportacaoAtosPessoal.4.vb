' Validates and loads the CSV files for the personnel-records import, previews the loaded rows in
' grids, and writes everything to the database in one transaction. Each file mask is checked by
' ValidarArquivo through VerificarArquivoCompativel and VerificarArquivoPreenchido, then loaded by
' CarregarDadosArquivo. The loaded importers in the _importadorCargos, _importadorFuncoes and
' _importadorAtosNormativos fields feed the grid Fetch handlers and are reused by
' btnAtualizaBaixaLogica_Click. That click builds one importer per filled mask and gathers their
' criticisms. Data is written only when no file produced a criticism; otherwise a criticism report
' is printed instead.
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmTCSPImportacaoAtosPessoal
    Inherits frmBase

    ''' <summary>
    ''' Runs the checks from cheapest to most expensive: extension, file name, existence, layout,
    ''' content, then the full load. Any failure shows a message and sends focus back to the same
    ''' mask through supVoltaCampo. The file is only opened once the path is known to exist.
    ''' </summary>
    Private Sub ValidarArquivo(sender As SUControls.SUMask)
        If supValidaCampo(sender) Then
            Try
                If String.IsNullOrEmpty(sender.Text) Then Return

                ' The test is case-insensitive and matches ".csv" anywhere in the text, so a path
                ' such as "x.CSV" passes.
                If Not sender.Text.ToLower.Contains(".csv") Then
                    supSMsgBox("Extensão do arquivo difere de .CSV", 48)
                    supVoltaCampo(sender)
                    Return
                End If

                IO.Path.GetDirectoryName(sender.Text)
                Dim nome As String = IO.Path.GetFileName(sender.Text)

                ' GetFileName returns an empty string when the text ends in a directory separator,
                ' so the whole text is tested instead.
                If String.IsNullOrEmpty(nome) Then
                    nome = sender.Text
                End If

                ' Rejects names that begin with a dot, such as ".csv" alone, which have no base
                ' name.
                If nome.StartsWith(".") Or nome.StartsWith("\.") Then
                    supSMsgBox("Nome do arquivo inválido.", 48)
                    supVoltaCampo(sender)
                    Return
                End If

                If Not IO.File.Exists(sender.Text) Then
                    supSMsgBox("O caminho e/ou arquivo informado é inválido.", 48)
                    supVoltaCampo(sender)
                    Return
                End If

                ' Reads only the layout, not the data, so a wrong file type is reported before the
                ' heavier checks that follow.
                If Not VerificarArquivoCompativel(sender) Then
                    supSMsgBox(String.Format("Arquivo '{0}' não é compatível com o tipo {1}.", sender.Text, sender.Caption.Replace(":", String.Empty)), 48)
                    supVoltaCampo(sender)
                    Return
                End If

                If Not VerificarArquivoPreenchido(sender) Then
                    supSMsgBox(String.Format("Arquivo '{0}' está vazio e não pode ser importado.", sender.Text), 48)
                    supVoltaCampo(sender)
                    Return
                End If

                ' CarregarDadosArquivo shows its own messages, so only the focus is restored here.
                If Not CarregarDadosArquivo(sender) Then
                    supVoltaCampo(sender)
                    Return
                End If

                ' The import button needs five of the masks filled; the funções file is optional
                ' and left out of this test.
                btnAtualizaBaixaLogica.Enabled = (Not String.IsNullOrEmpty(suMasknmArquivoAgentesPublicos.Text)) AndAlso
                                                 (Not String.IsNullOrEmpty(suMasknmArquivoAtosNormativos.Text)) AndAlso
                                                 (Not String.IsNullOrEmpty(suMasknmArquivoCargos.Text)) AndAlso
                                                 (Not String.IsNullOrEmpty(suMasknmArquivoLotacoes.Text)) AndAlso
                                                 (Not String.IsNullOrEmpty(suMasknmArquivoHistoricoLotacoes.Text))
                ' Locks the mask once its file is loaded, so the data held for it cannot be
                ' swapped for another file.
                sender.Enabled = False

                ' Only atos normativos, cargos and funções have preview tabs (indices 1, 2 and 3);
                ' agentes públicos and lotações loads show no tab.
                If sender Is suMasknmArquivoAtosNormativos Then
                    suTabImportacao.TabVisible(1) = True
                ElseIf sender Is suMasknmArquivoCargos Then
                    suTabImportacao.TabVisible(2) = True
                ElseIf sender Is suMasknmArquivoFuncoes Then
                    suTabImportacao.TabVisible(3) = True
                End If
            Catch e As ImportadorCsvBaixaLogicaBase.ArquivoVazioException
                supMsgBox(e.Message, MsgBoxStyle.Exclamation, "")
                supVoltaCampo(sender)
            Catch e As IO.IOException
                supMsgBox(e.Message, MsgBoxStyle.Exclamation, "")
                supVoltaCampo(sender)
            Catch ex As Exception
                supTrataErro(Err, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Picks the importer that matches the sender by comparing hash codes with each of the six
    ''' masks. A mask outside these six yields False, which ValidarArquivo reports as an
    ''' incompatible file. The lotações and histórico masks share one importer class and differ only
    ''' in the record type passed as the type argument.
    ''' </summary>
    Private Function VerificarArquivoCompativel(sender As SUControls.SUMask) As Boolean
        Select Case sender.GetHashCode()
            Case suMasknmArquivoCargos.GetHashCode
                Dim importadorCargos As New ImportadorCsvBaixaLogicaCargos(sender.Text)
                Return importadorCargos.VerificarArquivoCompativel(Of TceCsvCargos)()
            Case suMasknmArquivoFuncoes.GetHashCode
                Dim importadorFuncoes As New ImportadorCsvBaixaLogicaFuncoes(sender.Text)
                Return importadorFuncoes.VerificarArquivoCompativel(Of TceCsvFuncoes)()
            Case suMasknmArquivoAgentesPublicos.GetHashCode
                Dim importadorAgentesPublicos As New ImportadorCsvBaixaLogicaAgentesPublicos(sender.Text)
                Return importadorAgentesPublicos.VerificarArquivoCompativel(Of TceCsvAgentesPublicos)()
            Case suMasknmArquivoLotacoes.GetHashCode
                Dim importadorLotacoes As New ImportadorCsvBaixaLogicaLotacoesAgentesPublicos(sender.Text)
                Return importadorLotacoes.VerificarArquivoCompativel(Of TceCsvLotacoesAgentesPublicos)()
            Case suMasknmArquivoHistoricoLotacoes.GetHashCode
                Dim importadorHistoricoLotacoes As New ImportadorCsvBaixaLogicaLotacoesAgentesPublicos(sender.Text)
                Return importadorHistoricoLotacoes.VerificarArquivoCompativel(Of TceCsvHistoricoLotacoesAgentesPublicos)()
            Case suMasknmArquivoAtosNormativos.GetHashCode
                Dim importadorAtosNormativos As New ImportadorCsvBaixaLogicaAtosNormativos(sender.Text)
                Return importadorAtosNormativos.VerificarArquivoCompativel(Of TceCsvAtosNormativos)()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Mirrors VerificarArquivoCompativel mask for mask, but asks each importer whether the file
    ''' holds data. False leads ValidarArquivo to report an empty file.
    ''' </summary>
    Private Function VerificarArquivoPreenchido(sender As SUControls.SUMask) As Boolean
        Select Case sender.GetHashCode()
            Case suMasknmArquivoCargos.GetHashCode
                Dim importadorCargos As New ImportadorCsvBaixaLogicaCargos(sender.Text)
                Return importadorCargos.VerificarArquivoPreenchido(Of TceCsvCargos)()
            Case suMasknmArquivoFuncoes.GetHashCode
                Dim importadorFuncoes As New ImportadorCsvBaixaLogicaFuncoes(sender.Text)
                Return importadorFuncoes.VerificarArquivoPreenchido(Of TceCsvFuncoes)()
            Case suMasknmArquivoAgentesPublicos.GetHashCode
                Dim importadorAgentesPublicos As New ImportadorCsvBaixaLogicaAgentesPublicos(sender.Text)
                Return importadorAgentesPublicos.VerificarArquivoPreenchido(Of TceCsvAgentesPublicos)()
            Case suMasknmArquivoLotacoes.GetHashCode
                Dim importadorLotacoes As New ImportadorCsvBaixaLogicaLotacoesAgentesPublicos(sender.Text)
                Return importadorLotacoes.VerificarArquivoPreenchido(Of TceCsvLotacoesAgentesPublicos)()
            Case suMasknmArquivoHistoricoLotacoes.GetHashCode
                Dim importadorHistoricoLotacoes As New ImportadorCsvBaixaLogicaLotacoesAgentesPublicos(sender.Text)
                Return importadorHistoricoLotacoes.VerificarArquivoPreenchido(Of TceCsvHistoricoLotacoesAgentesPublicos)()
            Case suMasknmArquivoAtosNormativos.GetHashCode
                Dim importadorAtosNormativos As New ImportadorCsvBaixaLogicaAtosNormativos(sender.Text)
                Return importadorAtosNormativos.VerificarArquivoPreenchido(Of TceCsvAtosNormativos)()
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes the current text to the calendar form through the global glbdtCalendario and opens
    ''' the form modally. The same global then holds the picked value, which is written back as
    ''' mm/yyyy only when it is a valid date.
    ''' </summary>
    Private Sub mskDtCompetencia_ButtonClick() Handles mskDtCompetencia.ButtonClick
        Try
            glbdtCalendario = mskDtCompetencia.Text
            frmCalendario.Show(1, Nothing)

            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtCompetencia.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Skipped when focus moves to the button bar, or when the field is invalid or empty. Both
    ''' dates are set to the first day of their month, so only month and year are compared. A
    ''' competência in the reference month is accepted; a later month is rejected and replaced by
    ''' the reference month.
    ''' </summary>
    Private Sub mskDtCompetencia_Leave(sender As Object, e As EventArgs) Handles mskDtCompetencia.Leave
        If Me.ActiveControl6 IsNot sbbButtonBar AndAlso supValidaCampo(mskDtCompetencia) AndAlso supCampoPreenchido(mskDtCompetencia) Then
            Dim dtCompetenciaMaxima As Date = CDate("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0))
            If CDate("01/" & VB6Methods.Format6(mskDtCompetencia.FormattedText, "mm/yyyy", 0, 0)) > dtCompetenciaMaxima Then
                supSMsgBox(String.Format("Competência não deve ser maior ou igual {0}.", dtCompetenciaMaxima.ToString("dd/MM/yyyy")), 48)
                mskDtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                supVoltaCampo(mskDtCompetencia)
            End If
        End If
    End Sub

    Private Sub btnAtualizaBaixaLogica_Click() Handles btnAtualizaBaixaLogica.Click
        ' The per-file importers are built in the order cargos, funções, agentes públicos,
        ' lotações, atos normativos, and their Gravar calls run in the same order. Lotações is
        ' given the cargos and funções lists, so those are available before it.
        If ValidarInformacoes() Then
            If supFMsgBox("Deseja realizar a importação dos arquivos do TCE e atualizar a baixa lógica?", 36, 0) <> vbNo Then
                Dim janelaProgresso As New clsJanelaProgresso
                Try
                    ' Formats the competência as MM/yyyy and adds "01/" to get the first day of
                    ' that month.
                    Dim competencia As Date = CDate("01/" & (VB6Methods.Format6(mskDtCompetencia.Text, "00/0000", 0, 0)))
                    Dim criticas As New List(Of String)
                    ' The histórico mask is left out of the count because lotações and histórico
                    ' are imported together as one progress step.
                    Dim quantidadeArquivos As Integer = ObterQuantidadeArquivosImportar(New List(Of SUControls.SUMask) From {suMasknmArquivoCargos, suMasknmArquivoFuncoes, suMasknmArquivoAgentesPublicos, suMasknmArquivoLotacoes, suMasknmArquivoAtosNormativos})
                    'Inicializando a janela de progresso e adicionando a quantidade de step
                    janelaProgresso.Show(Me, "Importação de arquivos do TCE", "Aguarde...", False, 2, String.Empty, String.Empty, quantidadeArquivos, 0, 2, False)

                    ' The entity code and the per-company parameters are loaded once and shared by
                    ' the cargos and funções importers; the entity code is also shared with
                    ' lotações.
                    Dim codigoEntidadeSelecionada As Integer = ObterCodigoEntidadeSelecionada()
                    Dim parametrosCodigoPorEmpresa As ImportadorCsvParametrosPorEmpresa = CarregarParametrosCodigoPorEmpresa()

                    'Atualizando a informação do arquivo atual na janela de progresso: 
                    Dim importadorCargos As ImportadorCsvBaixaLogicaCargos = Nothing
                    If Not String.IsNullOrEmpty(suMasknmArquivoCargos.Text) Then
                        AtualizarMensagemJanelaProgresso(janelaProgresso, suMasknmArquivoCargos)
                        ' Cargos receives an empty path and the CargosTCE list already loaded for
                        ' the preview grid, instead of reading the file again. Funções is built
                        ' the same way.
                        importadorCargos = New ImportadorCsvBaixaLogicaCargos(String.Empty, competencia, janelaProgresso, parametrosCodigoPorEmpresa, empresasAgrupadas, codigoEntidadeSelecionada, _importadorCargos.CargosTCE)
                        AdicionarCriticas(suMasknmArquivoCargos, criticas, importadorCargos.Criticas)
                        janelaProgresso.IncrementProcess()
                    End If

                    Dim importadorFuncoes As ImportadorCsvBaixaLogicaFuncoes = Nothing
                    If Not String.IsNullOrEmpty(suMasknmArquivoFuncoes.Text) Then
                        AtualizarMensagemJanelaProgresso(janelaProgresso, suMasknmArquivoFuncoes)
                        importadorFuncoes = New ImportadorCsvBaixaLogicaFuncoes(String.Empty, competencia, janelaProgresso, parametrosCodigoPorEmpresa, empresasAgrupadas, codigoEntidadeSelecionada, _importadorFuncoes.FuncoesTCE)
                        AdicionarCriticas(suMasknmArquivoFuncoes, criticas, importadorFuncoes.Criticas)
                        janelaProgresso.IncrementProcess()
                    End If

                    Dim importadorAgentesPublicos As ImportadorCsvBaixaLogicaAgentesPublicos = Nothing
                    If Not String.IsNullOrEmpty(suMasknmArquivoAgentesPublicos.Text) Then
                        AtualizarMensagemJanelaProgresso(janelaProgresso, suMasknmArquivoAgentesPublicos)
                        importadorAgentesPublicos = New ImportadorCsvBaixaLogicaAgentesPublicos(suMasknmArquivoAgentesPublicos.Text, competencia, empresasAgrupadas, janelaProgresso)
                        AdicionarCriticas(suMasknmArquivoAgentesPublicos, criticas, importadorAgentesPublicos.Criticas)
                        janelaProgresso.IncrementProcess()
                    End If

                    Dim importadorLotacoes As ImportadorCsvBaixaLogicaLotacoesAgentesPublicos = Nothing
                    ' Lotações runs only when both the lotações and histórico files are given,
                    ' because its importer reads the two paths together.
                    If Not String.IsNullOrEmpty(suMasknmArquivoLotacoes.Text) And Not String.IsNullOrEmpty(suMasknmArquivoHistoricoLotacoes.Text) Then
                        AtualizarMensagemJanelaProgresso(janelaProgresso, suMasknmArquivoLotacoes)
                        ' Without a loaded funções file, lotações gets an empty funções list.
                        Dim funcoes As List(Of TceCsvFuncoes) = If(_importadorFuncoes Is Nothing, New List(Of TceCsvFuncoes), _importadorFuncoes.FuncoesTCE)
                        importadorLotacoes = New ImportadorCsvBaixaLogicaLotacoesAgentesPublicos(suMasknmArquivoLotacoes.Text, suMasknmArquivoHistoricoLotacoes.Text, competencia, empresasAgrupadas, codigoEntidadeSelecionada, _importadorCargos.CargosTCE, funcoes, janelaProgresso)
                        AdicionarCriticas(suMasknmArquivoLotacoes, criticas, importadorLotacoes.Criticas)
                        janelaProgresso.IncrementProcess()
                    End If

                    Dim importadorAtosNormativos As ImportadorCsvBaixaLogicaAtosNormativos = Nothing
                    If Not String.IsNullOrEmpty(suMasknmArquivoAtosNormativos.Text) Then
                        AtualizarMensagemJanelaProgresso(janelaProgresso, suMasknmArquivoAtosNormativos)
                        importadorAtosNormativos = New ImportadorCsvBaixaLogicaAtosNormativos(suMasknmArquivoAtosNormativos.Text, competencia, empresasAgrupadas, janelaProgresso, _importadorAtosNormativos.AtosNormativosTCE)
                        AdicionarCriticas(suMasknmArquivoAtosNormativos, criticas, importadorAtosNormativos.Criticas)
                        janelaProgresso.IncrementProcess()
                    End If

                    ' Any criticism from any file cancels the whole write: nothing is saved, the
                    ' progress window is closed and the report lists every problem grouped by
                    ' file.
                    If criticas.Count > 0 Then
                        janelaProgresso.Close()
                        supSMsgBox(String.Format("Existem críticas na importação dos arquivos.{0}{0}Analise as críticas, resolva os problemas e tente novamente.", Environment.NewLine), 64)
                        ImprimirRelatorioDeCriticas(criticas)
                    Else
                        ' All Gravar calls share one transaction, so a failure in a later file
                        ' also undoes the earlier ones. The catch blocks roll back only when
                        ' glbInTransacao shows that a transaction is open.
                        supBeginTrans()

                        janelaProgresso.SetSubProcessMessage("")
                        janelaProgresso.SetMessage("Gravando informações. Aguarde...")
                        ' Each Gravar repeats the condition under which its importer was built, so
                        ' an importer that is still Nothing is never called.
                        If Not String.IsNullOrEmpty(suMasknmArquivoCargos.Text) Then importadorCargos.Gravar()
                        If Not String.IsNullOrEmpty(suMasknmArquivoFuncoes.Text) Then importadorFuncoes.Gravar()
                        If Not String.IsNullOrEmpty(suMasknmArquivoAgentesPublicos.Text) Then importadorAgentesPublicos.Gravar()
                        If Not String.IsNullOrEmpty(suMasknmArquivoLotacoes.Text) And Not String.IsNullOrEmpty(suMasknmArquivoHistoricoLotacoes.Text) Then importadorLotacoes.Gravar()
                        If Not String.IsNullOrEmpty(suMasknmArquivoAtosNormativos.Text) Then importadorAtosNormativos.Gravar()

                        supCommitTrans()
                        janelaProgresso.Close()

                        supSMsgBox("Dados importados com sucesso.", 64)

                        ' Clears the form only after a successful commit, so after a failure the
                        ' loaded files are still there to correct and retry.
                        LimparForm()
                    End If
                Catch e As ImportadorCsvBaixaLogicaBase.ArquivoVazioException
                    ' The progress window is closed in every catch, after the rollback and
                    ' message, so it does not stay open after a failure.
                    If glbInTransacao Then supRollback()
                    supMsgBox(e.Message, MsgBoxStyle.Exclamation, "")
                    janelaProgresso.Close()
                Catch e As IO.IOException
                    If glbInTransacao Then supRollback()
                    supMsgBox(e.Message, MsgBoxStyle.Exclamation, "")
                    janelaProgresso.Close()
                Catch ex As Exception
                    If glbInTransacao Then supRollback()
                    supTrataErro(Err, Nothing)
                    janelaProgresso.Close()
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the combined criticism lines to the report engine one line per entry. The header
    ''' passes the company name, the report title and the reference month as "&lt;@...@&gt;"
    ''' segments, followed by one empty segment.
    ''' </summary>
    Private Sub ImprimirRelatorioDeCriticas(criticas As List(Of String))
        Dim prgRelatorio As String = "C"
        Dim prgRelatorioCodigo As Short = 0
        Dim nmArquivo As String = "CriticasAUDESP@@@.rel"
        Dim linhasMax As Short = -1
        Dim colunasMax As Short = -1
        Dim paisagem As Short = 1
        supParametrosConfiguracaoRelatorio(prgRelatorio, prgRelatorioCodigo, nmArquivo, linhasMax, colunasMax, paisagem)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Relatório de críticas na importação dos arquivos do TCE" & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing)
        For Each critica As String In criticas
            supImprimeLinha(critica, "")
        Next
        supFinalizaRelatorio(Nothing)
    End Sub

    ''' <summary>
    ''' Removes the colon from the mask caption so the label reads as a file name in the progress
    ''' text.
    ''' </summary>
    Private Sub AtualizarMensagemJanelaProgresso(janelaProgresso As clsJanelaProgresso, sender As SUControls.SUMask)
        janelaProgresso.SetMessage(String.Format("Importando {0}", sender.Caption.Replace(":", String.Empty)))
    End Sub

    ''' <summary>
    ''' Counts the masks with non-empty text; this count sets how many steps the progress window
    ''' has.
    ''' </summary>
    Private Function ObterQuantidadeArquivosImportar(senders As List(Of SUControls.SUMask)) As Integer
        Dim total As Integer
        For Each sender In senders
            If Not String.IsNullOrEmpty(sender.Text) Then
                total += 1
            End If
        Next
        Return total
    End Function

    ''' <summary>
    ''' Adds nothing when the file has no criticisms. For a file with two criticisms it adds a
    ''' header line with the caption (colon removed), the two entries indented by three spaces, and
    ''' a blank line as a separator.
    ''' </summary>
    Private Sub AdicionarCriticas(sender As SUControls.SUMask, criticasTotal As List(Of String), criticas As List(Of String))
        If criticas.Count > 0 Then
            criticasTotal.Add(String.Format("* Críticas na importação do arquivo {0}:", sender.Caption.Replace(":", String.Empty)))
            criticasTotal.AddRange(criticas.Select(Function(x) String.Format("   {0}", x)))
            criticasTotal.Add(String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The grid asks for one cell at a time; Row is 1-based while CargosTCE is 0-based, hence Row -
    ''' 1. Company and GP code columns show blank when zero, which leaves unmatched cargos visibly
    ''' empty.
    ''' </summary>
    Private Sub trgCargos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCargos.Fetch
        Dim i As Integer = Row - 1
        Select Case Col
            Case 1 : Value = _importadorCargos.CargosTCE(i).CodigoDoCargo
            Case 2 : Value = _importadorCargos.CargosTCE(i).NomeDoCargo
            Case 3 : IntZeroToFetchEmptyString(_importadorCargos.CargosTCE(i).EmpresaDoCargoGP, Value)
            Case 4 : IntZeroToFetchEmptyString(_importadorCargos.CargosTCE(i).CodigoDoCargoGP, Value)
            Case 5 : Value = _importadorCargos.CargosTCE(i).NomeDoCargoGP
        End Select
    End Sub

    ''' <summary>
    ''' Same cell-by-cell scheme as the cargos grid, reading from FuncoesTCE.
    ''' </summary>
    Private Sub trgFuncoes_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFuncoes.Fetch
        Dim i As Integer = Row - 1
        Select Case Col
            Case 1 : Value = _importadorFuncoes.FuncoesTCE(i).CodigoDaFuncao
            Case 2 : Value = _importadorFuncoes.FuncoesTCE(i).NomeDaFuncao
            Case 3 : IntZeroToFetchEmptyString(_importadorFuncoes.FuncoesTCE(i).EmpresaDaFuncaoGP, Value)
            Case 4 : IntZeroToFetchEmptyString(_importadorFuncoes.FuncoesTCE(i).CodigoDaFuncaoGP, Value)
            Case 5 : Value = _importadorFuncoes.FuncoesTCE(i).NomeDaFuncaoGP
        End Select
    End Sub

    ''' <summary>
    ''' Columns 1 to 5 show the TCE values and columns 6 to 10 show the matched GP values. Unset
    ''' dates and zero numbers are shown blank.
    ''' </summary>
    Private Sub trgAtoNormativo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAtoNormativo.Fetch
        Dim i As Integer = Row - 1
        Select Case Col
            Case 1 : Value = _importadorAtosNormativos.AtosNormativosTCE(i).NumeroDoAto
            Case 2 : Value = _importadorAtosNormativos.AtosNormativosTCE(i).AnoDoAto
            Case 3 : Value = _importadorAtosNormativos.AtosNormativosTCE(i).TipoDeNorma
            Case 4 : DateToFetchDateString(_importadorAtosNormativos.AtosNormativosTCE(i).DataDePublicacao, Value)
            Case 5 : DateToFetchDateString(_importadorAtosNormativos.AtosNormativosTCE(i).DataDeVigencia, Value)
            Case 6 : IntZeroToFetchEmptyString(_importadorAtosNormativos.AtosNormativosTCE(i).EmpresaAtoLegalGP, Value)
            Case 7 : Value = _importadorAtosNormativos.AtosNormativosTCE(i).NumeroAtoLegalGP
            Case 8 : IntZeroToFetchEmptyString(_importadorAtosNormativos.AtosNormativosTCE(i).AnoAtoLegalGP, Value)
            Case 9 : DateToFetchDateString(_importadorAtosNormativos.AtosNormativosTCE(i).PublicacaoAtoLegalGP, Value)
            Case 10 : DateToFetchDateString(_importadorAtosNormativos.AtosNormativosTCE(i).VigenciaAtoLegalGP, Value)
        End Select
    End Sub

    ''' <summary>
    ''' Date.MinValue is the default of an unset Date, so it is shown as blank; any later date is
    ''' shown as dd/MM/yyyy.
    ''' </summary>
    Private Sub DateToFetchDateString(data As Date, ByRef Value As String)
        If data > Date.MinValue Then
            Value = data.ToString("dd/MM/yyyy")
        Else
            Value = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' Zero or negative values are shown blank; for example 0 gives "" and 12 gives "12".
    ''' </summary>
    Private Sub IntZeroToFetchEmptyString(valor As Integer, ByRef Value As String)
        If valor > 0 Then
            Value = valor.ToString
        Else
            Value = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' The grid button starts the cargo search with argument 0.
    ''' </summary>
    Private Sub trgCargos_ButtonClick() Handles trgCargos.ButtonClick
        PesquisarCargo(0)
    End Sub

End Class
