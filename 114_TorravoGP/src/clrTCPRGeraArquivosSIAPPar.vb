' Drives a parameter form that shows one of three layouts, picked by the Layout string of the BLL
' object passed to Classe. "Inscritos" shows an editable grid of contest rows, "Folha" a
' payroll-type field plus a month/year field, and "HistFunc" only the month/year field. Classe
' must run before Form_Load, because Form_Load and every button, field and grid handler branch on
' that Layout. Form_Load titles the form and calls MontaFormulario, which places the controls and
' loads stored values through ParametrosLer. Edits and lookups reveal the Grava button; Grava
' validates, hands a container to ParametrosSalva, hides the button and closes the form on
' success.
Imports SULibrary
Imports VBLibrary

Public Class clrTCPRGeraArquivosSIAPPar
    Inherits SUControlador
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on glfGrid_ButtonClick and glfGrid_CellValidate
    ''' follow the field; each InicializaGrade* call assigns a new clsGridData, and VB rebinds those
    ''' handlers to the new instance.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Set only by Classe; every method reads its Layout, so it must be assigned before Form_Load
    ''' runs.
    ''' </summary>
    Private glfTCPRGeraArquivosSIAPParBLL As clsTCPRGeraArquivosSIAPParBLL

#Region "Variáveis"

    ''' <summary>
    ''' These controls are not created in this class; the caller must assign them before Form_Load,
    ''' since each layout shows, hides or positions them.
    ''' </summary>
    Public WithEvents mskTipoDeFolha As SUControls.ISUMask
    Public WithEvents mskDtCompetencia As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgGrade As SUControls.ISUGrid

#End Region

#Region " Metodos "

    ' ------------------------------------------------------------
    Private Sub GravaFolha()
        ' Builds a two-field container in the layout ParametrosSalva expects for the Folha layout.
        Dim lcoParametros As clsContainer

        lcoParametros = New clsContainer

        With lcoParametros
            .AddField("ID_TIPO_FOLHA", enuContainerDataType.ContainerTypeInteger)
            .AddField("DT_COMPETENCIA", enuContainerDataType.ContainerTypeDate)
        End With

        ' Both fields are required; an empty one stops the save with a message and leaves the form
        ' open.
        If mskTipoDeFolha.Text = "" Then
            supSMsgBox("Informe o Tipo de Folha.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        If mskDtCompetencia.Text = "" Then
            supSMsgBox("Informe a Data de Competência.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The mask text is assigned to an integer field, so VB converts it implicitly; the date
        ' goes in as FormattedText, the masked display form.
        lcoParametros.FieldByName("ID_TIPO_FOLHA").AsInteger = mskTipoDeFolha.Text
        lcoParametros.FieldByName("DT_COMPETENCIA").AsString = mskDtCompetencia.FormattedText

        If Not glfTCPRGeraArquivosSIAPParBLL.ParametrosSalva(lcoParametros) Then
            supSMsgBox("Não foi possível gravar os parâmetros.", vbExclamation + vbOKOnly)
            Exit Sub
        Else
            ' On success the button is hidden before the form closes; on failure the form stays
            ' open with the values intact.
            sbbButtonBar.Buttons.Item("Grava").Visible = False
        End If

        supFechaForm(Form)
    End Sub

    ' ------------------------------------------------------------
    Private Sub GravaHistFunc()
        Dim lcoParametros As clsContainer

        ' Same save flow as GravaFolha, but the month/year field is stored under DT_HISTFUNC and
        ' there is no payroll type.
        lcoParametros = New clsContainer

        With lcoParametros
            .AddField("DT_HISTFUNC", enuContainerDataType.ContainerTypeDate)
        End With

        If mskDtCompetencia.Text = "" Then
            supSMsgBox("Informe a Data de Competência.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        lcoParametros.FieldByName("DT_HISTFUNC").AsString = mskDtCompetencia.FormattedText
        If Not glfTCPRGeraArquivosSIAPParBLL.ParametrosSalva(lcoParametros) Then
            supSMsgBox("Não foi possível gravar os parâmetros.", vbExclamation + vbOKOnly)
            Exit Sub
        Else
            sbbButtonBar.Buttons.Item("Grava").Visible = False
        End If

        supFechaForm(Form)
    End Sub

    ' ------------------------------------------------------------
    Private Sub GravaInscritos()

        ' MoveFirst both tests for an empty grid and positions on the first row, so the Count = 1
        ' check below reads that row's Número/Ano.
        glfGrid.Dados.MoveFirst()

        If glfGrid.Dados.EOF Then
            supSMsgBox("Informe o Concurso.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' CarregaDadosInscritos and Limpa always add a blank entry row, so a single row with no
        ' Número/Ano means no contest was entered.
        If glfGrid.Dados.Count = 1 And glfGrid.Dados.FieldByName("Número/Ano").Value = "" Then
            supSMsgBox("Informe o Concurso.", vbExclamation + vbOKOnly)
            Exit Sub
        End If

        ' The grid's own data container is sent to ParametrosSalva as is, including any trailing
        ' blank row.
        If Not glfTCPRGeraArquivosSIAPParBLL.ParametrosSalva(glfGrid.Dados) Then
            supSMsgBox("Não foi possível gravar os parâmetros.", vbExclamation + vbOKOnly)
            Exit Sub
        Else
            sbbButtonBar.Buttons.Item("Grava").Visible = False

        End If

        supFechaForm(Form)

    End Sub

    ' ------------------------------------------------------------
    Private Sub InicializaGrade()
        ' Picks the column set for the layout; a layout not listed here leaves glfGrid as it was
        ' before MontaGrid.
        Select Case glfTCPRGeraArquivosSIAPParBLL.Layout
            Case "Inscritos"
                InicializaGradeInscritos()
            Case "Folha"
                InicializaGradeFolha()
        End Select

        ' MontaGrid runs after the columns are defined, so the grid is drawn with the chosen
        ' column set.
        glfGrid.MontaGrid()

    End Sub

    ' ------------------------------------------------------------
    Private Sub CarregaDadosInscritos()
        Dim lcoParametros As clsContainer

        lcoParametros = New clsContainer

        ' Buttons("Grava") Is Nothing = False tests that the button exists before its Visible
        ' property is touched.
        If sbbButtonBar.Buttons("Grava") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Grava").Visible = True
        End If

        If sbbButtonBar.Buttons("Exclui") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Exclui").Visible = True
        End If

        ' ParametrosLer replaces the empty container created above; its rows are the stored
        ' contests.
        lcoParametros = glfTCPRGeraArquivosSIAPParBLL.ParametrosLer()

        glfGrid.Dados.DeleteAll()

        lcoParametros.MoveFirst()

        ' Only rows whose Número/Ano is above zero are copied, so stored blank or zero rows are
        ' dropped. The grid's cdTipo takes the source "Tipo" field and the grid's "Tipo" takes the
        ' source "cdTipo" field.
        Do While Not lcoParametros.EOF
            If lcoParametros.FieldByName("Número/Ano").AsCurrency > 0 Then
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("cdTipo").AsInteger = lcoParametros.FieldByName("Tipo").AsInteger
                glfGrid.Dados.FieldByName("Número/Ano").AsCurrency = lcoParametros.FieldByName("Número/Ano").AsCurrency
                glfGrid.Dados.FieldByName("Tipo").AsInteger = lcoParametros.FieldByName("cdTipo").AsInteger
            End If
            lcoParametros.MoveNext()
        Loop

        lcoParametros = Nothing
        ' Appends one blank row after the loaded rows so the user has a line to type a new contest
        ' into.
        glfGrid.Dados.Insert()

        glfGrid.Atualiza()

    End Sub

    ' ------------------------------------------------------------
    Private Sub CarregaDadosFolha()
        Dim lcoParametros As clsContainer

        lcoParametros = New clsContainer

        If sbbButtonBar.Buttons("Grava") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Grava").Visible = True
        End If

        If sbbButtonBar.Buttons("Exclui") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Exclui").Visible = True
        End If

        lcoParametros = glfTCPRGeraArquivosSIAPParBLL.ParametrosLer()

        ' The stored type id is written into the mask text, then its description is looked up by
        ' the BLL from that text.
        mskTipoDeFolha.Text = lcoParametros.FieldByName("ID_TIPO_FOLHA").AsInteger
        mskTipoDeFolha.Description = glfTCPRGeraArquivosSIAPParBLL.DescricaoTipoFolha(mskTipoDeFolha.Text)

        mskDtCompetencia.Text = lcoParametros.FieldByName("DT_COMPETENCIA").AsString

        ' With no stored value, the field defaults to glbDtRef formatted "mm/yyyy"; a reference
        ' date in March gives "03/" followed by its four-digit year.
        If mskDtCompetencia.Text = "" Then
            mskDtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
        End If

    End Sub

    ' ------------------------------------------------------------
    Private Sub CarregaDadosHistFunc()
        Dim lcoParametros As clsContainer

        lcoParametros = New clsContainer

        If sbbButtonBar.Buttons("Grava") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Grava").Visible = True
        End If

        If sbbButtonBar.Buttons("Exclui") Is Nothing = False Then
            sbbButtonBar.Buttons.Item("Exclui").Visible = True
        End If

        lcoParametros = glfTCPRGeraArquivosSIAPParBLL.ParametrosLer()

        ' Reads the DT_HISTFUNC value into the same month/year mask the Folha layout uses, with
        ' the same glbDtRef default.
        mskDtCompetencia.Text = lcoParametros.FieldByName("DT_HISTFUNC").AsString

        If mskDtCompetencia.Text = "" Then
            mskDtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
        End If

    End Sub

#End Region

#Region " Construtores de Classe "

    ' ------------------------------------------------------------
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ' ------------------------------------------------------------
    Public Shadows Sub Classe(parObj As clsTCPRGeraArquivosSIAPParBLL)
        glfTCPRGeraArquivosSIAPParBLL = parObj
    End Sub

    ' ------------------------------------------------------------
    Private Sub InicializaGradeInscritos()
        ' Clears the grid control, then attaches a new clsGridData to it; the row-editing flags
        ' are set before the columns are added.
        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        ' Keeping the empty row on exit keeps the blank entry row that GravaInscritos checks for.
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.SelectCell
        End If

        glfGrid.Grid = trgGrade

        trgGrade.Header = "Concurso"

        ' The Tipo combo is not editable, so its value comes only from the lookup button or from
        ' CellValidate after a contest is found. Its items map -1 to blank, 0 and 1 to the two
        ' contest kinds.
        glfGrid.AdicionaColuna("Tipo", enuGridColumnType.GridColumnCombo, "Tipo")

        With glfGrid.ColunaPorNome("Tipo")

            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .Tamanho = 20
            .AlinhamentoTitulo = clsGridColumn.enuAlignmentType.AlignmentLeft
            .AlinhamentoConteudo = clsGridColumn.enuAlignmentType.AlignmentLeft

        End With

        With glfGrid.ColunaPorNome("Tipo")
            .AddItemCombo("-1", " ")
            .AddItemCombo(0, "Concurso Público")
            .AddItemCombo(1, "Processo Seletivo")

        End With

        ' Número/Ano is a decimal column shown through the "####/####" mask, and it carries the
        ' lookup button that raises glfGrid_ButtonClick.
        glfGrid.AdicionaColuna("Número/Ano", enuGridColumnType.GridColumnDecimal, "Número/Ano")

        With glfGrid.ColunaPorNome("Número/Ano")
            .ExibirBotaoConsulta = True
            .Editavel = True
            .Visivel = True
            .Largura = 10
            .Mascara = "####/####"
            .AlinhamentoConteudo = clsGridColumn.enuAlignmentType.AlignmentCenter
            .AlinhamentoTitulo = clsGridColumn.enuAlignmentType.AlignmentCenter
        End With

        ' Hidden column holding the contest kind code; lookups and validation read it as the key
        ' alongside Número/Ano.
        glfGrid.AdicionaColuna("cdTipo", enuGridColumnType.GridColumnDecimal, "cdTipo")

        With glfGrid.ColunaPorNome("cdTipo")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
        End With

    End Sub

    ' ------------------------------------------------------------
    Private Sub InicializaGradeFolha()
        trgGrade.Clear()

        ' Unlike the Inscritos grid, rows cannot be inserted or deleted here, so only the existing
        ' rows are edited.
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade

        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.SelectCell
        End If

        glfGrid.Grid = trgGrade

        trgGrade.Header = "Parâmetros"

        glfGrid.AdicionaColuna("Descrição", enuGridColumnType.GridColumnText, "Descrição")
        With glfGrid.ColunaPorNome("Descrição")
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 20
            .AlinhamentoTitulo = clsGridColumn.enuAlignmentType.AlignmentLeft
            .AlinhamentoConteudo = clsGridColumn.enuAlignmentType.AlignmentLeft
        End With

        glfGrid.AdicionaColuna("Conteúdo", enuGridColumnType.GridColumnText, "Conteúdo")
        With glfGrid.ColunaPorNome("Conteúdo")
            .Editavel = True
            ' ExibirBotaoConsulta is set twice; the later True wins, so the Conteúdo column shows
            ' its lookup button.
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = True
            .Tamanho = 20
            .AlinhamentoTitulo = clsGridColumn.enuAlignmentType.AlignmentLeft
            .AlinhamentoConteudo = clsGridColumn.enuAlignmentType.AlignmentLeft
        End With

    End Sub

#End Region

#Region " Rotinas de Formulário "

    ' ------------------------------------------------------------
    Private Sub MontaFormulario()

        ' Default form properties are applied before the layout branch, so an unrecognised Layout
        ' still gets them and nothing else.
        ajustaPropriedadesPadrao(Form)

        Select Case glfTCPRGeraArquivosSIAPParBLL.Layout
            Case "Inscritos"
                MontaFormularioInscritos()
            Case "Folha"
                MontaFormularioFolha()
            Case "HistFunc"
                MontaFormularioHistFunc()
            Case Else
                Exit Sub
        End Select

    End Sub

    ' ------------------------------------------------------------
    Private Sub MontaFormularioFolha()
        ' Sizes and positions are set only in the desktop environment; elsewhere the controls keep
        ' their own placement.
        If supAmbienteDesktop() Then
            Form.Height = 1980
            Form.Width = 7890
        End If

        ' The grid is hidden and both masks are shown, with the payroll type placed above the
        ' month/year field.
        trgGrade.Visible = False

        mskDtCompetencia.Visible = True
        If supAmbienteDesktop() Then
            mskDtCompetencia.Top = 990
            mskDtCompetencia.Left = 165
            mskDtCompetencia.Height = 285
            mskDtCompetencia.Width = 3000
        End If

        mskTipoDeFolha.Visible = True
        If supAmbienteDesktop() Then
            mskTipoDeFolha.Top = 600
            mskTipoDeFolha.Left = 750
            mskTipoDeFolha.Height = 285
            mskTipoDeFolha.Width = 6765
        End If

        ' Stored values are loaded after the controls are visible and placed.
        CarregaDadosFolha()
    End Sub

    ' ------------------------------------------------------------
    Private Sub MontaFormularioHistFunc()
        If supAmbienteDesktop() Then
            Form.Height = 1980
            Form.Width = 7890
        End If

        trgGrade.Visible = False
        ' Only the month/year field stays visible, moved up to take the place the payroll type
        ' uses in the Folha layout.
        mskTipoDeFolha.Visible = False

        mskDtCompetencia.Visible = True
        If supAmbienteDesktop() Then
            mskDtCompetencia.Top = 700
            mskDtCompetencia.Left = 165
            mskDtCompetencia.Height = 285
            mskDtCompetencia.Width = 3000
        End If
        CarregaDadosHistFunc()

    End Sub

    ' ------------------------------------------------------------
    Private Sub MontaFormularioInscritos()
        If supAmbienteDesktop() Then
            Form.Height = 5100
            Form.Width = 4900
        End If

        trgGrade.Visible = True
        ' The grid must be built before CarregaDadosInscritos, which fills glfGrid.Dados.
        InicializaGrade()
        CarregaDadosInscritos()

    End Sub

    ' ------------------------------------------------------------
    Public Sub Form_Load()

        Try
            ' The form title gets the layout appended; "HistFunc" is replaced by its readable
            ' name, the others are appended as they are.
            If glfTCPRGeraArquivosSIAPParBLL.Layout = "HistFunc" Then
                Form.Text = Trim(Form.Text) & " Histórico Funcional"
            Else
                Form.Text = Trim(Form.Text) & " " & glfTCPRGeraArquivosSIAPParBLL.Layout
            End If

            MontaFormulario()

        Catch lexErro As Exception
            ' Errors anywhere in setup go to the shared handler with VB's Err object, not the
            ' caught exception.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub
#End Region

#Region " Controles "

    ' ------------------------------------------------------------
    Public Sub mskDtCompetencia_Change()

        Try
            ' Any edit reveals and enables Grava again, since saving and clearing hide it.
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Visible = True
        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub mskDtCompetencia_ButtonClick()

        Try
            ' A typed value must first pass date validation; otherwise focus returns to the field
            ' and the calendar is not opened.
            If mskDtCompetencia.Text <> "" Then
                If Not supValidaData(mskDtCompetencia, Nothing) Then
                    supVoltaCampo(mskDtCompetencia)
                    Exit Sub
                End If
            End If

            ' The calendar form trades its date through glbdtCalendario and its position through
            ' the glb*Calendario globals, which are set before it opens.
            glbdtCalendario = mskDtCompetencia.Text

            If supAmbienteDesktop() Then
                glbTopCalendario = Form.Top + mskDtCompetencia.Top + 3200
                glbLeftCalendario = Form.Left + mskDtCompetencia.Left
            End If

            ' The first argument 1 shows the calendar modally, so the code below runs only after
            ' it closes.
            frmCalendario.Show(1, Nothing)

            ' A valid returned date is stored as month and year only; anything else returns focus
            ' to the field without changing it.
            If VB6Methods.IsDate6(glbdtCalendario) Then
                mskDtCompetencia.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
            Else
                supVoltaCampo(mskDtCompetencia)
                Exit Sub
            End If

            ' Tab moves focus off the field once a date is chosen.
            SendKeys("{TAB}", False)

        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub mskDtCompetencia_Leave()

        Try
            ' Validation runs only when the shared checks say the field should be validated and it
            ' has a value; an empty field passes.
            If Not supValidaCampo(mskDtCompetencia) Then Exit Sub
            If Not supCampoPreenchido(mskDtCompetencia) Then Exit Sub

            If Not supValidaData(mskDtCompetencia, Nothing) Then
                supVoltaCampo(mskDtCompetencia)
            End If

        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------------------------
    Public Sub mskTipoDeFolha_Change()

        Try
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Visible = True
        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub mskTipoDeFolha_ButtonClick()

        Try

            ' Clears the old description, then fills the glb* globals that supConsultaTabela reads
            ' to build the lookup on TCPR_TIPO_FOLHA, returning its ID column.
            mskTipoDeFolha.Description = ""

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Folha"
            glbNomeTabela = "TCPR_TIPO_FOLHA"
            glbCampo = "[ID] [DS_TIPO_FOLHA]"
            glbTamanhoColunas = "5 35"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "ID"
            glbSQL = ""

            supConsultaTabela("", Nothing)

            ' The shared lookup parameters are reset afterwards so a later lookup does not inherit
            ' them.
            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskTipoDeFolha)

            ' glbItemSelect holds the chosen ID; it is copied into the field, reset, and a Tab
            ' moves focus on.
            If glbItemSelect <> "" Then
                mskTipoDeFolha.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub mskTipoDeFolha_Leave()

        Try

            Dim lobjTCPRTipoFolha As clsTCPRTipoFolhaBLL

            If Not supValidaCampo(mskTipoDeFolha) Then Exit Sub

            ' An empty field becomes "0", and "0" is shown as "Todas" with no database lookup.
            If mskTipoDeFolha.Text = "" Then mskTipoDeFolha.Text = "0"

            If mskTipoDeFolha.Text = "0" Then
                mskTipoDeFolha.Description = "Todas"
            Else
                mskTipoDeFolha.Description = ""

                lobjTCPRTipoFolha = New clsTCPRTipoFolhaBLL

                ' A failed Obtem shows the BLL's error text and returns focus; a successful call
                ' that finds no row leaves the description empty without a message.
                If Not lobjTCPRTipoFolha.Obtem(mskTipoDeFolha.Text) Then
                    supSMsgBox(lobjTCPRTipoFolha.ObtemErro, vbExclamation + vbOKOnly)
                    supVoltaCampo(mskTipoDeFolha)
                    Exit Sub
                End If

                If Not lobjTCPRTipoFolha.EOF Then
                    mskTipoDeFolha.Description = lobjTCPRTipoFolha.DS_TIPO_FOLHA
                End If

                lobjTCPRTipoFolha = Nothing
            End If

        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub sbbButtonBar_Limpa()

        Try
            ' Inscritos: empties the grid, adds back the blank entry row and clears the stored
            ' parameters through the BLL. Folha: clears both fields and the stored parameters,
            ' then reloads, so the month/year falls back to glbDtRef. No branch covers "HistFunc".
            Select Case glfTCPRGeraArquivosSIAPParBLL.Layout
                Case "Inscritos"
                    glfGrid.Dados.DeleteAll()
                    glfGrid.Atualiza()

                    glfGrid.Dados.Insert()
                    glfGrid.Atualiza()

                    glfTCPRGeraArquivosSIAPParBLL.ParametrosLimpa()

                Case "Folha"
                    mskTipoDeFolha.Clear()
                    mskTipoDeFolha.Description = ""
                    mskDtCompetencia.Clear()
                    supVoltaCampo(mskTipoDeFolha)

                    glfTCPRGeraArquivosSIAPParBLL.ParametrosLimpa()

                    CarregaDadosFolha()
            End Select

            ' CarregaDadosFolha makes Grava visible, so hiding it here must come after that
            ' reload.
            sbbButtonBar.Buttons.Item("Grava").Visible = False
        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ' ------------------------------------------
    Public Sub sbbButtonBar_Grava()

        Try
            ' Dispatches to the save routine for the current layout; any other Layout value saves
            ' nothing.
            Select Case glfTCPRGeraArquivosSIAPParBLL.Layout
                Case "Inscritos"
                    GravaInscritos()
                Case "Folha"
                    GravaFolha()
                Case "HistFunc"
                    GravaHistFunc()
            End Select
        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region


    ' ------------------------------------------------------------
    ' GRID
    ' ------------------------------------------------------------
    Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try
            ' glbItemSelect is cleared first, so a lookup closed without a choice leaves it empty
            ' and the row is not changed.
            glbItemSelect = ""

            ' Aligns the data cursor with the grid's current row so the values below land on the
            ' row whose button was clicked.
            glfGrid.Dados.Index = trgGrade.RowIndex

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Concurso"
            glbNomeTabela = "CONC_Concurso"
            glbCampo = "[TipoConcurso] [cdNroAno] [dtPublicacao]"
            glbNomeColunas = "[TipoConcurso] [Número/Ano] [Data de Publicação]"
            glbRetorno = "cdTipoConcurso cdNroAno"
            glbSQL = ""

            ' A custom query replaces the plain table lookup; it adds a TipoConcurso text column,
            ' where code 0 reads "Concurso Público" and any other code reads "Processo Seletivo".
            glbSQL = "Select cdTipoConcurso, cdNroAno, dtPublicacao, "
            glbSQL = glbSQL & " Case When cdTipoConcurso = 0 then 'Concurso Público' else 'Processo Seletivo' end AS TipoConcurso"
            glbSQL = glbSQL & " From CONC_Concurso order by cdTipoConcurso, cdNroAno"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' glbRetorno lists cdTipoConcurso then cdNroAno, and supRetiraRetorno is called
                ' once per value in that order: the first goes to cdTipo, the second to
                ' Número/Ano.
                glfGrid.Dados.FieldByName("cdTipo").AsInteger = supRetiraRetorno()
                glfGrid.Dados.FieldByName("Número/Ano").AsString = supRetiraRetorno()
                ' The visible Tipo combo is set from the same code, then the row is repainted and
                ' the number is written into the active cell.
                glfGrid.Dados.FieldByName("Tipo").AsInteger = glfGrid.Dados.FieldByName("cdTipo").AsInteger
                glfGrid.AtualizaLinha(glfGrid.Dados.Index)
                glfGrid.PreencheCelulaAtiva(glfGrid.Dados.FieldByName("Número/Ano").AsString)
            End If

            glbParametro = "0"
            glbParametro1 = "0"

            ' Grava is shown after every lookup, even one closed without a choice.
            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Visible = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Try

            ' Positions the data cursor on the row being validated before reading its cdTipo.
            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "Número/Ano"
                    ' Setting Cancel rejects the cell edit; a duplicate is checked first, then the
                    ' contest must exist for the row's cdTipo and the typed number.
                    If glfTCPRGeraArquivosSIAPParBLL.VerificaConcursoDuplicado(glfGrid.Dados, Row, glfGrid.Dados.FieldByName("cdTipo").AsInteger, Value) = True Then
                        supSMsgBox("Concurso já está informado!", vbInformation + vbOKOnly)
                        Cancel = True
                        Exit Sub

                    End If

                    ' CDbl converts the typed text; text it cannot convert raises an exception,
                    ' which the Catch passes to supTrataErro.
                    If Not glfTCPRGeraArquivosSIAPParBLL.ObtemConcurso(glfGrid.Dados.FieldByName("cdTipo").AsInteger, CDbl(Value)) Then
                        supSMsgBox("Concurso não cadastrado!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                    ' The index is set back to Row because the duplicate check received the grid
                    ' container itself, so the write lands on Row whatever position that call
                    ' left.
                    glfGrid.Dados.Index = Row
                    glfGrid.Dados.Fields("Tipo").AsString = glfTCPRGeraArquivosSIAPParBLL.Tipo

            End Select

            ' Any validated cell, whatever its column, repaints its row and reveals Grava.
            glfGrid.AtualizaLinha(Row)

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            sbbButtonBar.Buttons.Item("Grava").Visible = True

        Catch lexErro As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub


End Class
