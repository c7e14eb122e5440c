' Generates one spreadsheet or PDF per selected employee from one of two embedded workbook
' templates, chosen by cboDemonstrativo: index 0 fills "Modelo 5" (remuneration) and index 1 fills
' "Modelo 6" (allowances). The flow is: the user sets a period in frmSeleciona
' (cmdSeleciona_Click), fills the resolution or norm fields and an optional explanatory note, then
' "Gera" runs Validar and gerarArquivos. gerarArquivos asks the DAO for employees, copies the
' template to disk, writes cells through the supXLS helpers and finalizes each file. The selection
' object, the criticas list and the form fields are shared state read throughout generation.
Imports GP
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods

Public Class clrLANVILIX_277_Gera
    Inherits SUControlador

    Public WithEvents cboDemonstrativo As ISUComboBox
    Public WithEvents cboResolucaoMes As ISUComboBox
    Public WithEvents mskNotaExplicativa As ISUMask
    Public WithEvents mskResolucaoNroNormaLegal As ISUMask
    Public WithEvents lblResolucaoMes As ISULabel
    Public WithEvents mskResolucaoAno As ISUMask
    Public WithEvents mskdtCompetencia As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Selection filled by frmSeleciona and read by the period label, Validar and the DAO query; it
    ''' is never reset, so Limpa keeps showing the last chosen period.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    Private TcDao As New LANVILIX_277_DAO
    Dim glfdtCompetencia As String = ""
    ''' <summary>
    ''' Fields listed here skip the required-field check in Campo_Leave; Form_Load adds only
    ''' mskNotaExplicativa.
    ''' </summary>
    Private locCamposNaoObrigatorios As New List(Of Object)
    ''' <summary>
    ''' Employees whose financial list was empty during the current generation; reported and cleared
    ''' by GerarCriticas.
    ''' </summary>
    Private criticas As New List(Of RelatorioSeleciona)
    Public WithEvents lblDeAteSeleciona As ISULabel
    Public WithEvents optPDF As ISUOptionButton

    Public Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Me.Form)
            ' Item order matters: ListIndex 0 is model 5 and 1 is model 6 everywhere below.
            Me.cboDemonstrativo.AddItem("5 - Pagamento da remuneração dos vereadores")
            Me.cboDemonstrativo.AddItem("6 - Pagamento de diárias e demais verbas indenizatórias")
            Me.cboDemonstrativo.ListIndex = 0

            ' Month names are added in calendar order, so ListIndex 0 is January; the text, not
            ' the index, is printed in model 5.
            Me.cboResolucaoMes.AddItem("Janeiro")
            Me.cboResolucaoMes.AddItem("Fevereiro")
            Me.cboResolucaoMes.AddItem("Março")
            Me.cboResolucaoMes.AddItem("Abril")
            Me.cboResolucaoMes.AddItem("Maio")
            Me.cboResolucaoMes.AddItem("Junho")
            Me.cboResolucaoMes.AddItem("Julho")
            Me.cboResolucaoMes.AddItem("Agosto")
            Me.cboResolucaoMes.AddItem("Setembro")
            Me.cboResolucaoMes.AddItem("Outubro")
            Me.cboResolucaoMes.AddItem("Novembro")
            Me.cboResolucaoMes.AddItem("Dezembro")

            locCamposNaoObrigatorios.Add(mskNotaExplicativa)
            sbbButtonBar_Limpa()

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Reconfigures the shared number field from cboDemonstrativo: model 5 asks for a short
    ''' resolution number plus month and year, model 6 asks for a longer legal norm text and hides
    ''' the month and year controls.
    ''' </summary>
    Public Sub cboPoder_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Dim resolucao As Boolean = (cboDemonstrativo.ListIndex = 0)
        ' Cleared first so text typed for one model never carries over, since the two models allow
        ' different lengths (15 vs 100).
        mskResolucaoNroNormaLegal.Clear()

        If resolucao Then
            mskResolucaoNroNormaLegal.Caption = "Resolução nº:"
            mskResolucaoNroNormaLegal.MaxLength = 15

            ' Width is adjusted only on desktop.
            If (supAmbienteDesktop()) Then
                mskResolucaoNroNormaLegal.Width = 2175
            End If

        Else
            mskResolucaoNroNormaLegal.Caption = "Norma Legal:"
            mskResolucaoNroNormaLegal.MaxLength = 100
            If (supAmbienteDesktop()) Then
                mskResolucaoNroNormaLegal.Width = 6915
            End If

        End If

        lblResolucaoMes.Visible = resolucao
        cboResolucaoMes.Visible = resolucao
        mskResolucaoAno.Visible = resolucao
    End Sub

    ''' <summary>
    ''' Opens the calendar only on desktop; the calendar exchanges its date through the
    ''' glbdtCalendario global.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()
        Try

            If Not supAmbienteDesktop() Then
                Exit Sub
            End If

            ' Seeds the calendar with today's day and month plus the year in the field, since the
            ' field holds only a year.
            glbdtCalendario = Day(Now) & "/" & Month(Now) & "/" & mskdtCompetencia.FormattedText
            glbTopCalendario = Me.Form.Top + mskdtCompetencia.Top + 3200
            glbLeftCalendario = Me.Form.Left + mskdtCompetencia.Left
            GPForms.frmCalendario.Show(1)

            ' Only the year of the picked date is kept; an invalid result returns focus to the
            ' field instead.
            If IsDate6(glbdtCalendario) Then
                mskdtCompetencia.Text = Format6(glbdtCalendario, "yyyy")
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Resets the form to model 5 with empty fields, but the period label is rebuilt from
    ''' dadosSelecaoFuncionario, which this method does not clear.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Me.cboDemonstrativo.ListIndex = 0
            lblDeAteSeleciona.Text = "Período não selecionado"

            If Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtDe.Trim()) AndAlso Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtAte.Trim()) Then

                lblDeAteSeleciona.Text = String.Format("De {0} Até {1}", Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy"))

            End If

            mskdtCompetencia.Clear()

            mskResolucaoNroNormaLegal.Clear()
            cboResolucaoMes.ListIndex = -1
            mskResolucaoAno.Clear()
            mskNotaExplicativa.Clear()
            supVoltaCampo(cboDemonstrativo)
        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Button-bar dispatcher: "Gera" generates only after Validar passes, "Seleciona" opens the
    ''' period selection, and any other event name does nothing.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            Select Case parEvento
                Case "Gera"
                    If Not Validar() Then
                        Exit Sub
                    End If

                    gerarArquivos()

                    Exit Sub
                Case "Seleciona"

                    cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Queries employees for the selected period; when none come back only a message is shown and
    ''' no folder or file is created.
    ''' </summary>
    Private Sub gerarArquivos()

        Dim relatorioFuncionario As List(Of RelatorioSeleciona) = TcDao.SelecionaFuncionarios(dadosSelecaoFuncionario)

        If (relatorioFuncionario.Count > 0) Then
            gerarArquivos(relatorioFuncionario)
        Else
            supSMsgBox("Não existem valores para serem gerados.", vbOKOnly + vbInformation)
        End If
    End Sub

    ''' <summary>
    ''' The flags configure frmSeleciona to show only the date range before it is shown with the
    ''' shared selection object, which it fills with dtDe and dtAte.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraOpcaoLocalCCheque.Value = "N"
            dadosSelecaoFuncionario.inFuncao = CShort(False)
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)


            ' A range spanning two years is rejected here before competência is set, so the field
            ' keeps its previous value.
            If Year(CDate(dadosSelecaoFuncionario.dtDe)) <> Year(CDate(dadosSelecaoFuncionario.dtAte)) Then
                supSMsgBox(String.Format("Não é permitido selecionar mais de um exercício ({0} até {1}).", Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")) _
                           , vbOKOnly + vbInformation)

                Exit Sub
            End If

            ' Competência holds just the year of the start date, which the model sheets print as
            ' the exercise.
            mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "yyyy")

            If Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtDe.Trim()) AndAlso Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtAte.Trim()) Then

                lblDeAteSeleciona.Text = String.Format("De {0} Até {1}", Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy"))

            End If

            ' Moves focus to the button bar when generation is allowed, otherwise back to the
            ' first field.
            If Me.sbbButtonBar.Buttons("Gera").Enabled Then
                supVoltaCampo(sbbButtonBar)
            Else
                supVoltaCampo(cboDemonstrativo)
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the "Texto" lookup; the chosen code comes back through the glbItemSelect global.
    ''' </summary>
    Public Sub mskNotaExplicativa_ButtonClick()
        Try
            DoEvents6()

            ConsultaTabela("Texto", "")

            supVoltaCampo(mskNotaExplicativa)

            If glbItemSelect <> "" Then
                Me.mskNotaExplicativa.Text = glbItemSelect
                ' The global is reset after use so a later lookup that is cancelled cannot reuse
                ' this value.
                glbItemSelect = Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Shared leave handler: runs the generic validation, then the required check, then
    ''' field-specific work.
    ''' </summary>
    Public Sub Campo_Leave(sender As System.Object, e As System.EventArgs)
        Try
            If Not supValidaCampo(sender) Then Exit Sub

            ' In model 6 the resolution fields skip all checks here, though Validar still requires
            ' mskResolucaoNroNormaLegal in both models.
            If (((sender Is mskResolucaoNroNormaLegal) Or (sender Is cboResolucaoMes) Or sender Is mskResolucaoAno) And Me.cboDemonstrativo.ListIndex = 1) Then
                Exit Sub
            End If

            If Not locCamposNaoObrigatorios.Contains(sender) Then
                If Not supCampoPreenchido(sender) Then
                    supVoltaCampo(sender)
                    Exit Sub
                End If
            End If

            If sender Is mskNotaExplicativa Then
                ' Shows the description of the typed text code from the Texto table beside the
                ' field.
                Me.mskNotaExplicativa.Description = BuscaDescricao("Texto", mskNotaExplicativa.Text, "cdTexto", "nmtexto", "")
            ElseIf (sender Is mskResolucaoAno) Then
                ' Val reads the leading number, so a year such as 2999 above the current one is
                ' rejected and focus returns to the field.
                If (Val(mskResolucaoAno.Text) > Year(Date.Now)) Then
                    supSMsgBox("Não é permitido informar o ano superior ao ano atual.", vbOKOnly + vbCritical)
                    supVoltaCampo(sender)
                End If
            End If

        Catch ex As Exception

            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Builds one file per employee; each pass copies the template, initializes the report on that
    ''' file, fills the cells and finalizes it before the next employee.
    ''' </summary>
    Private Sub gerarArquivos(listaFuncionarios As List(Of RelatorioSeleciona))
        Dim tipoArquivo As String = ""
        Dim nomeDiretorio As String = ""
        Dim nomeModelo As String = ""

        For Each funcionario In listaFuncionarios
            ' Output type is taken from optPDF on each pass; the folder from the last pass is the
            ' one used for cleanup and the final message.
            tipoArquivo = "excel"
            If (optPDF.Checked) Then
                tipoArquivo = "pdf"
            End If
            Dim arquivo = My.Resources.Deliberacao277_05
            nomeModelo = "planilha_05"
            If (cboDemonstrativo.ListIndex = 1) Then
                arquivo = My.Resources.Deliberacao277_06
                nomeModelo = "planilha_06"
            End If

            ' Matricula and contract are appended with no separator, giving one file name per
            ' employee and template.
            Dim nomeArquivo As String = nomeModelo + "_matricula" + funcionario.CDMATRICULA + funcionario.SQCONTRATO

            nomeDiretorio = RecuperarDiretorio(tipoArquivo)


            ' The template copy is always written with an .xls extension, even in PDF mode,
            ' because the report is filled from this workbook.
            Dim caminhoArquivo = nomeDiretorio & "\" & nomeArquivo & ".xls"
            ' Layout tags are concatenated into one string; CAMINHOARQUIVO points the report at
            ' the template copy just written, and DIRETO takes 3 for PDF and 2 otherwise.
            Dim locDADOSREL As String = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
            locDADOSREL = locDADOSREL & "<CAMINHOARQUIVO=" & caminhoArquivo & ">"
            locDADOSREL = locDADOSREL & "<CABECALHODIREITO=<@Data@> <@Hora@>>"
            If (tipoArquivo = "pdf") Then
                locDADOSREL = locDADOSREL & "<DIRETO=3>"
            Else
                locDADOSREL = locDADOSREL & "<DIRETO=2>"
            End If

            ' Template bytes from the resources are written in binary mode, overwriting any file
            ' of the same name, before the report is initialized on that path.
            Dim arq As Short = FreeFile6()
            FileOpen6(arq, caminhoArquivo, OpenMode.Binary)

            FilePut6(arq, arquivo)
            FileClose6(arq)

            ' A failed initialization stops the whole loop, so later employees, the cleanup and
            ' the final message are all skipped.
            If Not supXLSInicializaRelatorio(1, locDADOSREL, False) Then
                Exit Sub
            End If

            ' Reset to 0 after initialization and before any cell is written for this employee.
            Global.AS.Comum.modXLIB.glbNovoParametrosRelatorio.inSaidaRelatorio = 0
            imprimirCelulas(funcionario)

        Next

        DeletarArquivosGeradosNaoNecessarios(nomeDiretorio, tipoArquivo)
        If (criticas.Count = 0) Then
            supSMsgBox("Geração concluída. Arquivos salvos em " + nomeDiretorio, vbOKOnly + vbInformation)
        Else
            GerarCriticas(nomeDiretorio)

        End If
    End Sub

    ''' <summary>
    ''' Order matters: the model sheet is selected first, its cells and then the shared header are
    ''' written to it, and the file is finalized last.
    ''' </summary>
    Private Sub imprimirCelulas(funcionario As RelatorioSeleciona)
        If (cboDemonstrativo.ListIndex = 0) Then
            supXLSSelecionaPlanilha("Modelo 5")
            ImprimirCelulasExcelModelo5(funcionario)
        Else
            supXLSSelecionaPlanilha("Modelo 6")
            ImprimirCelulasExcelModelo6(funcionario)
        End If

        ImprimirCabecalho(funcionario)
        supXLSFinalizaRelatorio()
    End Sub

    ''' <summary>
    ''' Lists every employee without financial entries after the success text, then clears criticas
    ''' so the next generation starts empty.
    ''' </summary>
    Private Sub GerarCriticas(locCaminhoPasta As String)
        Dim mensagem As String = "Geração concluída. Arquivos salvos em " + locCaminhoPasta

        For Each funcionario In criticas
            mensagem = mensagem + vbNewLine + String.Format("O funcionário {0} Matrícula {1} não tem verbas parametrizadas.", funcionario.NMPESSOA, funcionario.CDMATRICULA)
        Next

        mensagem = mensagem + vbNewLine + "Arquivo gerado em branco"
        supSMsgBox(mensagem, vbOKOnly + vbInformation)

        criticas.Clear()

    End Sub

    Private Sub ImprimirCelulasExcelModelo6(ByVal funcionario As RelatorioSeleciona)

        ' An empty financial list still produces a file, just without values, and the employee is
        ' recorded in criticas.
        If funcionario.ListaRelatorioFichaFinaneira.Count > 0 Then
            MontarTabelaValoresModelo6(funcionario.ListaRelatorioFichaFinaneira)
        Else
            criticas.Add(funcionario)

        End If

        supXLSImprimeCelula("Exercício: " & mskdtCompetencia.Text, 4, 5)

        supXLSImprimeCelula("Norma Legal: " & mskResolucaoNroNormaLegal.Text, 6, 1, 8, 0)

        ' Model 6 puts position and period in one cell at row 10, unlike model 5 which splits them
        ' into columns 1 and 2.
        supXLSImprimeCelula(String.Format("Cargo:   {0} Vereador                     Período: {1} ", MontarMarcadorVereador(funcionario.INDVEREADOR), MontarPeriodoDoAgentePolitico(funcionario, funcionario.INDVEREADOR)), 10, 1)

        ' Model 6 starts the note at row 30 and the signature block at row 43; model 5 uses rows
        ' 34 and 54.
        MontarNotaExplicativa(30)

        supXLSImprimeCelula("Nome: " & funcionario.NMRESPELABORACAO, 43, 1)
        supXLSImprimeCelula("Matrícula: " & funcionario.CDMATRICULARESPELABORACAO, 44, 1)

        ' The CRC number is looked up by the accounting officer's matricula and contract, both
        ' converted with CInt.
        supXLSImprimeCelula("Responsável pelo Setor Contábil.      CRC-RJ nº " & TcDao.buscarCrc(CInt(funcionario.CDMATRICULARESPCONTABIL), CInt(funcionario.SQCONTRATORESPCONTABIL)), 45, 5)
        supXLSImprimeCelula("Nome: " & funcionario.NMRESPCONTABIL, 46, 1)
        supXLSImprimeCelula("Matrícula: " & funcionario.CDMATRICULARESPCONTABIL, 48, 1)

    End Sub

    Private Sub ImprimirCelulasExcelModelo5(ByVal funcionario As RelatorioSeleciona)

        If funcionario.ListaRelatorioFichaFinaneira.Count > 0 Then
            MontarTabelaValoresModelo5(funcionario.ListaRelatorioFichaFinaneira)
        Else
            criticas.Add(funcionario)
        End If

        supXLSImprimeCelula("Exercício: " & mskdtCompetencia.Text, 4, 4)

        ' Model 5 prints number, month name and year as one sentence on row 6.
        supXLSImprimeCelula(String.Format("Resolução nº {0} de {1} de {2}", mskResolucaoNroNormaLegal.Text, cboResolucaoMes.Text, mskResolucaoAno.Text), 6, 1, 8, 0)

        supXLSImprimeCelula(String.Format("Cargo:   {0} Vereador", MontarMarcadorVereador(funcionario.INDVEREADOR)), 10, 1)

        supXLSImprimeCelula("Período: " & MontarPeriodoDoAgentePolitico(funcionario, funcionario.INDVEREADOR), 10, 2)

        MontarNotaExplicativa(34)

        supXLSImprimeCelula("Nome: " & funcionario.NMRESPELABORACAO, 54, 1)
        supXLSImprimeCelula("Matrícula: " & funcionario.CDMATRICULARESPELABORACAO, 55, 1)

        supXLSImprimeCelula("Responsável pelo Setor Contábil.      CRC-RJ nº " & TcDao.buscarCrc(CInt(funcionario.CDMATRICULARESPCONTABIL), CInt(funcionario.SQCONTRATORESPCONTABIL)), 56, 4)
        supXLSImprimeCelula("Nome: " & funcionario.NMRESPCONTABIL, 57, 1)
        supXLSImprimeCelula("Matrícula: " & funcionario.CDMATRICULARESPCONTABIL, 58, 1)

    End Sub


    ''' <summary>
    ''' Written after the model cells for both models; the substitute line on row 12 uses
    ''' INDSUPLENTE for the mark and for whether a period is shown.
    ''' </summary>
    Private Sub ImprimirCabecalho(funcionario As RelatorioSeleciona)
        supXLSImprimeCelula("Orgão: " & funcionario.NMEMPRESA, 4, 1)
        supXLSImprimeCelula("Município: " & funcionario.NMMUNICIPIO, 4, 3)
        supXLSImprimeCelula("Nome do Agente Político: " & funcionario.NMPESSOA, 8, 1)
        supXLSImprimeCelula(String.Format("Cargo:   {0} Vereador Suplente        Período: {1} ", MontarMarcadorVereador(funcionario.INDSUPLENTE), MontarPeriodoDoAgentePolitico(funcionario, funcionario.INDSUPLENTE)), 12, 1)
    End Sub

    ''' <summary>
    ''' Builds App6.Path\000&lt;company&gt;\TCE\&lt;type&gt; and creates it when missing; CInt drops
    ''' leading zeros, so company "12" gives folder 00012 and "7" gives 0007.
    ''' </summary>
    Private Function RecuperarDiretorio(extensao As String) As String
        Dim diretorio = App6.Path & "\" & "000" & CInt(glbCdEmpresa) & "\" & "TCE" & "\" & extensao
        If (Not System.IO.Directory.Exists(diretorio)) Then
            System.IO.Directory.CreateDirectory(diretorio)
        End If

        Return diretorio
    End Function

    ''' <summary>
    ''' Only in PDF mode, removes every file matching *.xls* in the output folder, including the
    ''' template copies; a file that cannot be deleted is skipped without stopping the others.
    ''' </summary>
    Private Sub DeletarArquivosGeradosNaoNecessarios(pasta As String, extensao As String)

        Try
            If (extensao <> "pdf") Then
                Exit Sub
            End If

            Dim files() As String = System.IO.Directory.GetFiles(pasta, "*.xls*")

            For i = 0 To files.Length - 1 Step 1
                Try
                    System.IO.File.Delete(files(i))
                Catch ex As Exception
                End Try
            Next
        Catch ex As System.IO.IOException
            supTrataErro(Err)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the note text chosen by code in chunks of 101 characters on consecutive rows of
    ''' column 1 starting at the given row; nothing is printed when no code is typed or the text is
    ''' empty.
    ''' </summary>
    Private Function MontarNotaExplicativa(CelulaDaNotaExplicativa As Integer) As String
        Dim TAMANHO_PARTE_TEXTO As Integer = 101
        Dim PARTES_NECESSARIAS As Integer
        Dim textoFinal As String = ""
        If mskNotaExplicativa.Text = "" Then
            Return ""
        End If
        textoFinal = TcDao.buscarTexto(CInt(mskNotaExplicativa.Text))
        If textoFinal = "" Then
            Return ""
        End If
        ' Blank lines and single line breaks both become one space, so the whole note is one line
        ' before it is split.
        textoFinal = textoFinal.Replace(vbNewLine & vbNewLine, " ")
        textoFinal = textoFinal.Replace(vbNewLine, " ")
        ' A text shorter than 101 characters fits one cell; 101 or more goes to the split below.
        If ((textoFinal.Length) < TAMANHO_PARTE_TEXTO) Then
            supXLSImprimeCelula(textoFinal, CelulaDaNotaExplicativa, 1)
        Else
            ' The chunk count rounds up: 250 characters give (250+100)\101 = 3 chunks of 101, 101
            ' and 48, placed in rows 30 to 32 for model 6.
            Dim parteDoTexto As List(Of String) = Enumerable.Range(0, (textoFinal.Length + TAMANHO_PARTE_TEXTO - 1) \ TAMANHO_PARTE_TEXTO).[Select](Function(index) textoFinal.Substring((index * TAMANHO_PARTE_TEXTO), Math.Min(TAMANHO_PARTE_TEXTO, textoFinal.Length - index * TAMANHO_PARTE_TEXTO))).ToList()
            PARTES_NECESSARIAS = parteDoTexto.Count - 1
            For i = 0 To PARTES_NECESSARIAS Step 1
                supXLSImprimeCelula(parteDoTexto(i), CelulaDaNotaExplicativa + i, 1)
            Next
        End If
    End Function

    ''' <summary>
    ''' Checks in order and stops at the first failure: competência present, dates in one year,
    ''' number or norm filled, and for model 5 only, month and year filled.
    ''' </summary>
    Private Function Validar() As Boolean
        If String.IsNullOrEmpty(mskdtCompetencia.Text.Trim()) Then
            supSMsgBox("É necessário selecionar o período de geração.", vbOKOnly + vbCritical)
            Return False
        End If
        ' And evaluates both sides; the year comparison runs only when both dates are present.
        If (Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtDe.Trim()) And Not String.IsNullOrEmpty(dadosSelecaoFuncionario.dtAte.Trim())) Then

            If Year(CDate(dadosSelecaoFuncionario.dtDe)) <> Year(CDate(dadosSelecaoFuncionario.dtAte)) Then
                supSMsgBox(String.Format("Não é permitido selecionar mais de um exercício ({0} até {1}).", Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy"), Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")) _
                           , vbOKOnly + vbCritical)

                Return False
            End If
        End If

        If Not CampoPreenchido(mskResolucaoNroNormaLegal) Then
            Return False
        End If
        If Me.cboDemonstrativo.ListIndex = 0 Then
            If Not CampoPreenchido(cboResolucaoMes) Then
                Return False
            End If
            If Not CampoPreenchido(mskResolucaoAno) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns focus to the empty field so the user lands on the first missing one.
    ''' </summary>
    Private Function CampoPreenchido(sender As Object) As Object
        If Not supCampoPreenchido(sender) Then
            supVoltaCampo(sender)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Writes per-month totals of subsidies and other remuneration on row 17 plus the month, e.g.
    ''' month 3 on row 20, and yearly totals of the "D" payments on row 31.
    ''' </summary>
    Private Function MontarTabelaValoresModelo5(ListaFichaFinanceira As List(Of RelatorioFichaFinaneira)) As String


        Dim ValorSubsidioDiaria As Double
        Dim ValorSubsidioSelecao2 As Double
        Dim ValorSubsidioNormal1 As Double
        Dim ValorSubsidioNormal2 As Double
        Dim LinhaInicial As Integer = 17

        ' Starts from the first entry's month, so the list must be non-empty; the callers check
        ' Count before calling.
        Dim mesAtual = ListaFichaFinanceira.Item(0).mesPagamento

        For Each item In ListaFichaFinanceira
            ' Only the monthly sums reset on a month change, so entries of one month must be
            ' contiguous; the "D" sums keep growing across all months.
            If (mesAtual <> item.mesPagamento) Then
                mesAtual = item.mesPagamento
                ValorSubsidioNormal1 = 0.0
                ValorSubsidioSelecao2 = 0.0
            End If
            If (item.indSubsidio) Then
                If (item.indTipoPagamento = "D") Then
                    ValorSubsidioDiaria = ValorSubsidioDiaria + item.Valor
                Else
                    ValorSubsidioSelecao2 = ValorSubsidioSelecao2 + item.Valor
                End If
            ElseIf (item.indOutrasVerbasRemuneratorias) Then
                If (item.indTipoPagamento = "D") Then
                    ValorSubsidioNormal2 = ValorSubsidioNormal2 + item.Valor
                Else
                    ValorSubsidioNormal1 = ValorSubsidioNormal1 + item.Valor
                End If
            End If


            ' Cells are rewritten after every entry with the running total, so the last write for
            ' each row holds that month's full sum.
            imprimeCelulaComValores(ValorSubsidioSelecao2, LinhaInicial + item.mesPagamento, 2)
            imprimeCelulaComValores(ValorSubsidioNormal1, LinhaInicial + item.mesPagamento, 3)

            imprimeCelulaComValores(ValorSubsidioDiaria, 31, 2)
            imprimeCelulaComValores(ValorSubsidioNormal2, 31, 3)
        Next


    End Function

    ''' <summary>
    ''' Same running-total scheme as model 5, with two monthly sums written on row 15 plus the month
    ''' (month 3 goes to row 18) in columns 2 and 4; no yearly row.
    ''' </summary>
    Private Function MontarTabelaValoresModelo6(ListaFichaFinanceira As List(Of RelatorioFichaFinaneira)) As String
        Dim LinhaInicial As Integer = 15

        Dim ValorDiarias As Double
        Dim valorOutrasVerbas As Double

        Dim mesAtual = ListaFichaFinanceira.Item(0).mesPagamento

        For Each item In ListaFichaFinanceira
            If (mesAtual <> item.mesPagamento) Then
                mesAtual = item.mesPagamento
                valorOutrasVerbas = 0.0
                ValorDiarias = 0.0
            End If

            ' An entry flagged as allowance is never also counted as another indemnity.
            If (item.indDiarias) Then
                ValorDiarias = ValorDiarias + item.Valor
            ElseIf (item.indOutrasVerbasIndenizatorias) Then
                valorOutrasVerbas = valorOutrasVerbas + item.Valor
            End If


            imprimeCelulaComValores(ValorDiarias, LinhaInicial + item.mesPagamento, 2)
            imprimeCelulaComValores(valorOutrasVerbas, LinhaInicial + item.mesPagamento, 4)
        Next
    End Function

    ''' <summary>
    ''' Zero and negative totals leave the cell blank rather than printing 0,00; positive values use
    ''' two decimals with group separators.
    ''' </summary>
    Private Sub imprimeCelulaComValores(valor As Double, linha As Integer, coluna As Integer)
        If (valor > 0.0) Then
            supXLSImprimeCelula(valor.ToString("N2"), linha, coluna)
        End If
    End Sub


    ''' <summary>
    ''' Returns "" when the flag is false; otherwise gives the start date as dd/MM/yyyy and adds "
    ''' Até " plus the end date only when PERIODOATE is after DateTime.MinValue, so a missing end
    ''' prints just the start.
    ''' </summary>
    Private Function MontarPeriodoDoAgentePolitico(ByVal Funcionario As RelatorioSeleciona, deveImprimir As Boolean) As String

        If (Not deveImprimir) Then
            Return ""
        End If

        Dim result As String

        result = Funcionario.PERIODODE.ToString("dd/MM/yyyy")

        If (Funcionario.PERIODOATE > DateTime.MinValue) Then
            result = result + " Até " + Funcionario.PERIODOATE.ToString("dd/MM/yyyy")
        End If

        Return result

    End Function

    ''' <summary>
    ''' Both marks have the same width, so the text after them lines up whether or not the box is
    ''' checked.
    ''' </summary>
    Private Function MontarMarcadorVereador(ByVal Preenchido As Boolean) As String
        If Preenchido Then
            Return "(  X  )"
        End If
        Return "(     )"
    End Function



    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
