' Runs a search window over a database view. Show resets per-search state, copies its arguments
' into fields and prepares the view configuration. It then creates a frmPesquisa and calls
' ShowForm; once that call returns, it releases the form and per-search objects and returns the
' modal result. The other public methods work on the open form's controls (trgPesquisa,
' btnPesquisaAvancada, sbbButtonBar), so they rely on glfFrmPesquisa, which is set only from early
' in Show until ShowForm returns. They also share glfViewConfig.Fields, whose sort order and
' cursor each of them moves, and glfGridData, which exists only after CarregaColunasGrid has run.
' ReturnResult is the only place that sets glfModalResult to irOk; in every other case Show
' returns irCancel.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Public Class clsPesquisa

    ''' <summary>
    ''' A new instance is created by each CarregaColunasGrid call, so Dados, GridData,
    ''' TotalSelecionados and the printing and return methods must not run before the columns have
    ''' been loaded once.
    ''' </summary>
    Private WithEvents glfGridData As clsGridData

    ''' <summary>
    ''' Rows handed back to the caller. Show replaces it with an empty container on every call, and
    ''' only ReturnResult fills it.
    ''' </summary>
    Private glfResult As clsContainer
    Private glfFrmPesquisa As frmPesquisa
    Private glfPesquisa As IPesquisa
    Private glfFiltros As clsPesquisaFiltros
    Private glfViewConfig As clsPesquisaViewConfig
    Private glfFormDetalhes As IPesquisaFormDetalhes
    Private glfOpenForm As IPesquisaOpenForm
    Private glfMultiSelect As Boolean
    ''' <summary>
    ''' Columns the database view really has, read by a query that returns no rows.
    ''' glfOriginalViewFields keeps a copy so that later column reloads don't query the database
    ''' again.
    ''' </summary>
    Private glfViewFields As clsContainer
    Private glfFormSender As VB6Form
    Private glfPesquisaConfiguracoes As clsPesquisaConfiguracoes
    Private glfReturnSelectRegister As Boolean 'SE TRUE, ARMAZENA O REGISTRO ATUAL AO ENVIAR PARA A TELA PADRÃO  
    ''' <summary>
    ''' Show sets this to irCancel at the start of every call, and only ReturnResult changes it to
    ''' irOk.
    ''' </summary>
    Private glfModalResult As enumModalResult
    Private glfModal As Boolean
    Private glfPesquisando As Boolean
    Private glfLastSearchMode As enumSearchMode
    Private glfCarregarUltimaPesquisa As Boolean

    Private glfObjectSender As Object
    Private glfOriginalViewFields As clsContainer

    Public ReadOnly Property Result As clsContainer
        Get
            Result = glfResult
        End Get
    End Property

    Public ReadOnly Property ModalResult As enumModalResult
        Get
            ModalResult = glfModalResult
        End Get
    End Property

    Public ReadOnly Property Config As IPesquisa
        Get
            Return glfPesquisa
        End Get
    End Property

    Public ReadOnly Property Filtros As clsPesquisaFiltros
        Get
            Return glfFiltros
        End Get
    End Property

    Public ReadOnly Property FormPesquisa As frmPesquisa
        Get
            Return glfFrmPesquisa
        End Get
    End Property

    Public ReadOnly Property FormSender As VB6Form
        Get
            Return glfFormSender
        End Get
    End Property

    Public ReadOnly Property ObjectSender As VB6Form
        Get
            Return glfObjectSender
        End Get
    End Property

    Public ReadOnly Property MultiSelect As Boolean
        Get
            Return glfMultiSelect
        End Get
    End Property

    ''' <summary>
    ''' Checks the view's real column list loaded by CarregaColunasGrid, not the field
    ''' configuration. A field that is configured but absent from the view gives False.
    ''' </summary>
    Public ReadOnly Property IsViewField(parFieldName As String) As Boolean
        Get
            Return glfViewFields.FieldByName(parFieldName) IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property ConfiguracaoPesquisa As clsPesquisaConfiguracoes
        Get
            Return glfPesquisaConfiguracoes
        End Get
    End Property

    ''' <summary>
    ''' Reads the toggle button on the open form, so it is only meaningful while the search window
    ''' exists.
    ''' </summary>
    Public ReadOnly Property IsPesquisaAvancada As Boolean
        Get
            Return glfFrmPesquisa.btnPesquisaAvancada.Value
        End Get
    End Property

    Public Property ReturnSelectRegister As Boolean
        Get
            Return glfReturnSelectRegister
        End Get

        Set(value As Boolean)
            glfReturnSelectRegister = value
        End Set
    End Property

    Public ReadOnly Property Dados As clsContainer
        Get
            Return glfGridData.Dados
        End Get
    End Property

    Public ReadOnly Property GridData As clsGridData
        Get
            Return glfGridData
        End Get
    End Property

    Public ReadOnly Property Pesquisando As Boolean
        Get
            Return glfPesquisando
        End Get
    End Property

    Public ReadOnly Property LastSearchMode As enumSearchMode
        Get
            Return glfLastSearchMode
        End Get
    End Property

    Public ReadOnly Property CarregarUltimaPesquisa As Boolean
        Get
            Return glfCarregarUltimaPesquisa
        End Get
    End Property

    Public ReadOnly Property IsModal As Boolean
        Get
            Return glfModal
        End Get
    End Property

    ''' <summary>
    ''' Called once per search session. Returns irOk only if ReturnResult ran before the form
    ''' closed, and irCancel otherwise.
    ''' </summary>
    Public Function Show(ByVal parFormSender As VB6Form, ByVal parObjectSender As Object, ByVal parPesquisa As IPesquisa, ByVal parModal As Boolean, ByVal parMultiSelect As Boolean, Optional ByVal parFormDetalhes As IPesquisaFormDetalhes = Nothing, Optional ByVal parCarregarUltimaPesquisa As Boolean = False, Optional ByVal parOpenForm As IPesquisaOpenForm = Nothing) As enumModalResult
        ' The hourglass is not reset here; Limpa, Imprimir and AtualizaDetalhes set the pointer
        ' themselves.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Fresh containers on every call, so results, filters and the cached view structure of an
        ' earlier search don't leak into this one.
        glfResult = New clsContainer
        glfFiltros = New clsPesquisaFiltros
        glfViewFields = New clsContainer
        glfOriginalViewFields = New clsContainer

        ' The filters object gets a back-reference to this search, so filter controls can reach
        ' its configuration and form.
        glfFiltros.Pesquisa = Me
        glfPesquisa = parPesquisa
        glfViewConfig = parPesquisa.ViewConfig
        glfFormDetalhes = parFormDetalhes
        glfOpenForm = parOpenForm

        glfFormSender = parFormSender
        glfObjectSender = parObjectSender

        glfPesquisando = False
        glfModalResult = enumModalResult.irCancel

        glfMultiSelect = parMultiSelect
        glfModal = parModal

        glfCarregarUltimaPesquisa = parCarregarUltimaPesquisa

        ' SETA AS CONFIGURAÇÕES DA PESQUISA
        parPesquisa.SetViewConfig()
        glfViewConfig.SetOriginalFieldsConfig() 'Grava as configurações originais do dicionário de campos, para poder resetar as alterações efetuadas.

        'Ordena a lista de campos pela coluna "Ordem" (tbConfiguraçãoPesquisaCampos.Ordem)
        glfViewConfig.Fields.OrderBy("Ordem")

        glfFrmPesquisa = New frmPesquisa
        ' In modal mode the calling form stays disabled for as long as ShowForm runs and is
        ' re-enabled right after it returns.
        If parModal Then
            parFormSender.Enabled = False
        End If

        ' Created before ShowForm, so methods run while the form is open, such as Limpa,
        ' GravaConfigPesquisa and ReturnResult, find it set.
        glfPesquisaConfiguracoes = New clsPesquisaConfiguracoes

        glfFrmPesquisa.ShowForm(parFormSender, Me, glfFormDetalhes, parModal, parCarregarUltimaPesquisa, parOpenForm)

        If parModal Then
            parFormSender.Enabled = True
        End If

        ' Form and per-session objects are released, but glfResult, glfGridData and glfViewFields
        ' keep their values, so Result and Dados can still be read after Show returns.
        glfFrmPesquisa = Nothing
        glfFormDetalhes = Nothing
        glfOpenForm = Nothing

        glfFiltros = Nothing
        glfViewConfig = Nothing
        glfFormDetalhes = Nothing
        glfPesquisaConfiguracoes = Nothing
        ' Reset so that each new search has to ask for this behaviour again.
        glfReturnSelectRegister = False

        Show = glfModalResult

    End Function

    ''' <summary>
    ''' Builds the grid columns in two passes. The first pass follows the configured "Ordem" and
    ''' adds each field the configuration marks as visible. The second pass walks the view's real
    ''' columns and marks any not yet placed. A configured field missing from the view, or a view
    ''' column with no configuration, shows a message and ends the routine.
    ''' </summary>
    Public Sub CarregaColunasGrid(ByVal parCarregarOrdemDaBase As Boolean)

        ' Carrega as tabelas com as colunas definidas no setup da pesquisa
        Dim varGrid As SUControls.SUGrid
        varGrid = glfFrmPesquisa.trgPesquisa

        ' Replacing the instance discards earlier columns and data, so calling this again rebuilds
        ' the grid from scratch.
        glfGridData = New clsGridData

        varGrid.Clear()
        glfGridData.Grid = varGrid
        glfGridData.PermiteInserirRegistros = False
        glfGridData.ExcluirLinhaVaziaAoSair = False
        glfGridData.Editavel = False

        ' The check column is added first so it becomes column 1. It is the only editable column,
        ' because the grid itself is set read-only.
        If glfMultiSelect Then
            glfGridData.AdicionaColuna("Selecionado",
                                        enuGridColumnType.grdColCheckBox, "")
            glfGridData.ColunaPorNome("Selecionado").Tamanho = 3
            glfGridData.ColunaPorNome("Selecionado").AlinhamentoConteudo = SUControls.SUGridAlignment.sugrdAlignCenter
            glfGridData.ColunaPorNome("Selecionado").Editavel = True
        End If

        'PRIMEIRO TESTA SE A ESTRUTURA DA VIEW JÁ FOI CARREGADA
        If glfOriginalViewFields.FieldCount = 0 Then
            ' "WHERE 1=2" matches no row, so only the column structure comes back. It is cached in
            ' glfOriginalViewFields, and later calls copy from that cache in the Else branch.
            glfViewFields.LoadFieldsFromSQL("SELECT TOP 1 * FROM " &
                                            glfPesquisa.GetViewName & " WHERE 1=2", glbDatabaseMvtoODBC, epmNone)
            glfOriginalViewFields.LoadFieldsFromContainer(glfViewFields)
        Else
            glfViewFields.DeleteFields()
            glfViewFields.LoadFieldsFromContainer(glfOriginalViewFields)
        End If

        ' Only some callers ask for this; Limpa and ConfiguraColunas pass False and keep the order
        ' already in memory.
        If parCarregarOrdemDaBase Then
            glfPesquisaConfiguracoes.CarregaOrdemGrid(True, 0)
        End If

        Dim varViewFields As clsContainer
        varViewFields = glfViewConfig.Fields

        ' From here inView is set to True for each field that gets placed, in both Fields and
        ' OriginalFields, so the second pass can tell which view columns are still unhandled.
        glfViewConfig.ResetInView()
        varViewFields.OrderBy("Ordem")

        varViewFields.MoveFirst()
        Do While Not varViewFields.EOF
            If glfViewConfig.FieldInfo(varViewFields.Fields("Nome").AsString, "VisivelGrid", True) Then
                If glfViewFields.FieldExists(varViewFields.Fields("Nome").AsString) Then
                    varViewFields.Fields("inView").Value = True
                    If glfViewConfig.OriginalFields.Locate("Nome", varViewFields.Fields("Nome").AsString) Then
                        glfViewConfig.OriginalFields.Fields("inView").Value = True
                    End If
                    glfGridData.AdicionaColuna(varViewFields.Fields("Nome").AsString,
                               varViewFields.Fields("Tipo").AsInteger,
                               varViewFields.Fields("Titulo").AsString)
                    ' TotalColunas is the number of the column just added, so these lines set up
                    ' the newest column.
                    glfGridData.Coluna(glfGridData.TotalColunas).Tamanho = varViewFields.Fields("Tamanho").AsInteger
                    glfGridData.Coluna(glfGridData.TotalColunas).Indice = varViewFields.Fields("Ordem").AsInteger
                    glfGridData.Coluna(glfGridData.TotalColunas).Visivel = varViewFields.Fields("VisivelGrid").Value
                    If varViewFields.Fields("MascaraGrid").AsString <> "" Then
                        glfGridData.Coluna(glfGridData.TotalColunas).Mascara = varViewFields.Fields("MascaraGrid").AsString
                    End If
                Else
                    ' Exit Sub here also skips the popup menu setup and the MontaGrid call at the
                    ' end.
                    supSMsgBox("A coluna " & varViewFields.Fields("Nome").AsString & " não está presente na view " & glfPesquisa.GetViewName & ".", vbExclamation)
                    Exit Sub
                End If
            End If
            varViewFields.MoveNext()
        Loop

        ' Second pass over the view's real columns. A column not yet marked inView gets marked; it
        ' becomes a grid column only if its VisivelGrid value is True.
        For i As Short = 1 To glfViewFields.FieldCount
            Dim varConfigIndex As Integer
            ' funGetFieldIndex walks the same Fields container, leaving its cursor at the match or
            ' at EOF, so the next line puts the cursor back on the matching row by Index.
            varConfigIndex = funGetFieldIndex(glfViewFields.Field(i).Name)
            If varConfigIndex > -1 Then
                varViewFields.Index = varConfigIndex
                If Not varViewFields.Fields("inView").Value Then
                    varViewFields.Fields("inView").Value = True
                    If glfViewConfig.OriginalFields.Locate("Nome", varViewFields.Fields("Nome").AsString) Then
                        glfViewConfig.OriginalFields.Fields("inView").Value = True
                    End If
                    If varViewFields.Fields("VisivelGrid").Value Then
                        glfGridData.AdicionaColuna(varViewFields.Fields("Nome").AsString,
                                                       varViewFields.Fields("Tipo").AsInteger,
                                                       varViewFields.Fields("Titulo").AsString)

                        glfGridData.Coluna(glfGridData.TotalColunas).Tamanho = varViewFields.Fields("Tamanho").AsInteger
                        glfGridData.Coluna(glfGridData.TotalColunas).Indice = varViewFields.Fields("Ordem").AsInteger
                        If varViewFields.Fields("MascaraGrid").AsString <> "" Then
                            glfGridData.Coluna(glfGridData.TotalColunas).Mascara = varViewFields.Fields("MascaraGrid").AsString
                        End If
                    End If
                End If

            Else
                ' A view column without a configuration row stops the build in the same way as a
                ' missing column, leaving MontaGrid uncalled.
                supSMsgBox("A coluna " & glfViewFields.Field(i).Name & " da view " & glfPesquisa.GetViewName & " não possui configuração.", vbExclamation)
                Exit Sub
            End If
        Next

        varGrid.MenuClear()
        ' "Ir para registro" is offered only in non-modal mode and when an open-form object was
        ' passed to Show. The mark and unmark items appear only in multi-select mode.
        If Not glfModal And glfOpenForm IsNot Nothing Then
            varGrid.HasPopUpMenu = True
            varGrid.MenuAddItem("I&r para registro", 0, False, True)
        End If
        If glfMultiSelect Then
            varGrid.HasPopUpMenu = True
            varGrid.MenuAddItem("&Marcar todos", 0, True, True)
            varGrid.MenuAddItem("&Desmarcar todos", 0, True, True)
        End If
        glfGridData.MontaGrid()

    End Sub

    ''' <summary>
    ''' Builds the filter controls in "OrdemFiltro" order. This re-sorts the shared Fields
    ''' container, which is why CarregaColunasGrid sorts by "Ordem" again itself.
    ''' </summary>
    Public Sub CarregaFiltros()

        'PARA OS FILTROS, GARANTE A MESMA ORDEM SEMPRE. BASE: ordemFiltro
        Dim varViewFields As clsContainer
        varViewFields = glfViewConfig.Fields

        varViewFields.OrderBy("OrdemFiltro")

        varViewFields.MoveFirst()
        Do While Not varViewFields.EOF
            If varViewFields.Fields("VisivelFiltro").Value Then
                ' Every field visible as a filter gets a control created with True.
                glfFiltros.AddControl(varViewFields, True)
                ' Name checks ignore case. The unit field ("cdUnidadeGestora") qualifies only when
                ' the search requires it, while the default search field always qualifies. For
                ' example, a DefaultFieldSearch of "nmPessoa" matches a configured name of
                ' "NMPESSOA". These fields also get a second control created with False.
                If (glfPesquisa.RequireUG And LCase(varViewFields.Fields("Nome").AsString) = LCase("cdUnidadeGestora")) Or LCase(varViewFields.Fields("Nome").AsString) = LCase(glfPesquisa.DefaultFieldSearch) Then
                    glfFiltros.AddControl(varViewFields, False)
                    If LCase(varViewFields.Fields("Nome").AsString) = LCase(glfPesquisa.DefaultFieldSearch) Then
                        glfFiltros.CurrentFieldNamePesquisaPadrao = varViewFields.Fields("Nome").AsString
                    End If
                End If
            End If
            varViewFields.MoveNext()
        Loop

        'EXCLUI AS COLUNAS QUE NÃO ESTÃO SENDO USADAS PARA ESTA PESQUISA
        glfPesquisa.ViewConfig.ExcluiFieldsNaoUtilizados()

        ' These steps run only after every control has been added, so the button, visibility and
        ' tab order cover the complete set.
        glfFiltros.subAddBtnPesquisaAvancada()

        glfFiltros.SetButtonsVisible()

        glfFiltros.SetTabIndex()

    End Sub

    ''' <summary>
    ''' Case-insensitive linear search over the field configuration. Returns the container Index of
    ''' the first match, or -1 when no name matches. It moves the shared cursor as it goes.
    ''' </summary>
    Private Function funGetFieldIndex(ByVal parFieldName As String) As Integer

        Dim varViewFields As clsContainer
        varViewFields = glfViewConfig.Fields

        varViewFields.MoveFirst()
        Do While Not varViewFields.EOF
            If LCase(varViewFields.Fields("Nome").AsString) = LCase(parFieldName) Then
                funGetFieldIndex = varViewFields.Index
                Exit Function
            End If
            varViewFields.MoveNext()
        Loop
        funGetFieldIndex = -1
    End Function

    ''' <summary>
    ''' Each call moves the layout one step in the direction of the toggle's new state, so calls
    ''' must alternate with the button. For example, a 9000-wide grid beside a 3000-wide advanced
    ''' panel shrinks to 9000 - 3000 - 100 = 5900 when the panel is shown, and grows back to 9000
    ''' when it is hidden.
    ''' </summary>
    Public Sub SetTipoPesquisa()

        Const cntOffset As Single = 100

        Dim varPesquisaAvancada As Boolean
        varPesquisaAvancada = glfFrmPesquisa.btnPesquisaAvancada.Value
        If varPesquisaAvancada Then
            glfFrmPesquisa.trgPesquisa.Width = glfFrmPesquisa.trgPesquisa.Width - glfFrmPesquisa.fraFiltroAvancado.Width - cntOffset
            glfFrmPesquisa.fraDetalhes.Width = glfFrmPesquisa.fraDetalhes.Width - glfFrmPesquisa.fraFiltroAvancado.Width - cntOffset
        Else
            glfFrmPesquisa.trgPesquisa.Width = glfFrmPesquisa.trgPesquisa.Width + (glfFrmPesquisa.fraFiltroAvancado.Width + cntOffset)
            glfFrmPesquisa.fraDetalhes.Width = glfFrmPesquisa.fraDetalhes.Width + (glfFrmPesquisa.fraFiltroAvancado.Width + cntOffset)
        End If
        glfFrmPesquisa.fraFiltroAvancado.Visible = varPesquisaAvancada
        glfFiltros.SetVisiblePesquisaPadrao(Not varPesquisaAvancada)

        glfFrmPesquisa.sbbButtonBar.ButtonEnabled("Pesquisa Padrão") = Not varPesquisaAvancada

        ' Pending window messages are processed first, so the resized and shown controls are in
        ' place before focus moves to a filter.
        VB6Methods.DoEvents6()
        glfFiltros.SetFocus()

    End Sub

    ''' <summary>
    ''' True clears only the filter values and grid rows. False also resets to the default
    ''' configuration (0), places focus on the default search field and rebuilds the columns without
    ''' reloading their order from the database.
    ''' </summary>
    Public Sub Limpa(parManterConfiguracoes As Boolean)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glfFiltros.Limpa(parManterConfiguracoes)
        glfFrmPesquisa.trgPesquisa.Clear()

        ' Printing and opening a record stay disabled until a new search fills the grid.
        glfFrmPesquisa.sbbButtonBar.ButtonEnabled("Imprime") = False
        glfFrmPesquisa.sbbButtonBar.ButtonEnabled("Ir para registro") = False

        LimpaDetalhes()

        If Not parManterConfiguracoes Then

            glfPesquisaConfiguracoes.SetCurrentConfig(0, True)

            Filtros.SetFieldPesquisaPadrao(glfPesquisa.DefaultFieldSearch)  'Posiciona no campo da pesquisa padrão e atualiza a ordem padrão na ordenação.

            Call CarregaColunasGrid(False)
            glfFiltros.SetTabIndex()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' The previous pointer is saved and restored rather than set to default, so a caller already
    ''' showing the hourglass keeps it.
    ''' </summary>
    Public Sub AtualizaDetalhes(Optional parTotalizar As Boolean = True)
        Dim varMousePointer As Integer

        If glfFormDetalhes IsNot Nothing Then
            varMousePointer = Screen6.MousePointer
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glfFormDetalhes.AtualizaDados(glfGridData.Dados, glfMultiSelect, parTotalizar)
            Screen6.MousePointer = varMousePointer
        End If
    End Sub

    Public Sub LimpaDetalhes()
        If glfFormDetalhes IsNot Nothing Then
            glfFormDetalhes.Limpa()
        End If
    End Sub

    ''' <summary>
    ''' Always 0 outside multi-select mode, where the "Selecionado" column doesn't exist. The loop
    ''' leaves the data cursor at EOF.
    ''' </summary>
    Public Function TotalSelecionados() As Integer
        If Not glfMultiSelect Then
            TotalSelecionados = 0
            Exit Function
        End If

        With glfGridData.Dados
            .MoveFirst()
            Do While Not .EOF
                If .Fields("Selecionado").Value Then
                    TotalSelecionados = TotalSelecionados + 1
                End If
                .MoveNext()
            Loop
        End With
    End Function

    ''' <summary>
    ''' False outside multi-select mode. With no rows it returns True, since the loop never runs.
    ''' For checks [True, True, False] it returns False at the third row without reading further.
    ''' </summary>
    Public Function TodosSelecionados() As Boolean
        If Not glfMultiSelect Then
            TodosSelecionados = False
            Exit Function
        End If
        TodosSelecionados = True
        With glfGridData.Dados
            .MoveFirst()
            Do While Not .EOF
                If Not .Fields("Selecionado").Value Then
                    TodosSelecionados = False
                    Exit Function
                End If
                .MoveNext()
            Loop
        End With

    End Function

    ''' <summary>
    ''' In single-select mode every row is printed whatever parImprimirTodos says. In multi-select
    ''' mode the flag chooses between all rows and only the checked ones.
    ''' </summary>
    Public Sub Imprimir(ByVal parImprimirTodos As Boolean)

        Dim varColuna As Short
        Dim varTipo As enuContainerDataType
        Dim varContainerToExport As clsContainer
        Dim varExportacao As ExportaContainerStimulsoft
        Dim varImprimeTodosTemp As Boolean

        varExportacao = New ExportaContainerStimulsoft

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Exit Sub inside the Try still runs the Finally block, so the pointer is reset here
            ' too.
            If glfGridData.Dados.Count = 0 Then
                supSMsgBox("M9999 - Não existem registros a serem impressos!", vbInformation)
                Exit Sub
            End If


            If Not MultiSelect Then
                varImprimeTodosTemp = True
            Else
                varImprimeTodosTemp = parImprimirTodos
            End If

            ' A saved configuration (idHandle above 0) adds its name in brackets. For example, a
            ' title "Pessoas" with configuration "Ativos" gives "Pessoas[Ativos]"; the default
            ' configuration adds nothing.
            varExportacao.TituloRelatorio = glfPesquisa.Title & If(ConfiguracaoPesquisa.CurrentConfig.Fields("idHandle").AsInteger > 0, "[" & ConfiguracaoPesquisa.CurrentConfig.Fields("nmConfig").AsString & "]", "")
            varExportacao.AdicionaLinhasPrimeiraPagina(Filtros.GetFiltersText())

            For varColuna = 1 To glfGridData.TotalColunas

                ' The IsNull check comes first and AndAlso skips the rest when it is Null. The
                ' check column is never exported.
                If Not IsNull(glfViewConfig.FieldInfo(glfGridData.Coluna(varColuna).Nome, "Imprimivel", False)) AndAlso
                    (glfViewConfig.FieldInfo(glfGridData.Coluna(varColuna).Nome, "Imprimivel", False) And
                        glfGridData.Coluna(varColuna).Nome <> "Selecionado") Then

                    varTipo = glfGridData.Coluna(varColuna).TipoColuna

                    varExportacao.ConfiguraColuna(glfGridData.Coluna(varColuna).Titulo,
                                                  glfGridData.Coluna(varColuna).Nome,
                                                  varTipo,
                                                  glfGridData.Coluna(varColuna).Mascara,
                                                  glfGridData.Coluna(varColuna).Largura,
                                                  glfGridData.Coluna(varColuna).AlinhamentoConteudo,
                                                  True)

                End If
            Next

            varContainerToExport = New clsContainer
            varContainerToExport.LoadFieldsFromContainer(glfGridData.Dados)
            ' Structure and rows are copied into a separate container, with an empty filter for
            ' all rows or "Selecionado=true" for only the checked ones.
            varContainerToExport.LoadFromContainer(glfGridData.Dados, If(varImprimeTodosTemp, "", "Selecionado=true"), False)

            varExportacao.ExportaContainer(varContainerToExport, glbUFPrefeitura, ObterInformacoesRodape())

            ' The cursor goes back to the first row after the export.
            glfGridData.Dados.MoveFirst()

        Catch ex As Exception
            ' Errors go to the system message handler and are not passed on to the caller.
            sugTrataMensagensSistema(ex)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Formats one field of the current data row by its type. Currency uses the mask of the grid
    ''' column with the same name, dates use dd/mm/yyyy, and booleans become "Sim" or "Não".
    ''' </summary>
    Private Function funRetornaValorCelula(parColuna As Short) As String

        Select Case glfGridData.Dados.Field(parColuna).DataType

            Case enuContainerDataType.cdtCurrency
                funRetornaValorCelula = VB6Methods.Format6(glfGridData.Dados.Field(parColuna).AsCurrency, glfGridData.ColunaPorNome(glfGridData.Dados.Field(parColuna).Name).Mascara, 0, 0)

            Case enuContainerDataType.cdtDate
                funRetornaValorCelula = VB6Methods.Format6(glfGridData.Dados.Field(parColuna).AsDate, "dd/mm/yyyy", 0, 0)

            Case enuContainerDataType.cdtBoolean
                funRetornaValorCelula = IIf(glfGridData.Dados.Field(parColuna).Value, "Sim", "Não")
            Case Else
                funRetornaValorCelula = glfGridData.Dados.Field(parColuna).AsString
        End Select

    End Function

    ''' <summary>
    ''' After changing every row, the cursor goes back to the grid's highlighted row, so the details
    ''' view and later single-row reads match what the user sees.
    ''' </summary>
    Public Sub MarcaDesmarcaTodos(ByVal parMarcar As Boolean)

        glfGridData.Dados.MoveFirst()

        Do While Not glfGridData.Dados.EOF
            glfGridData.Dados.Fields("Selecionado").Value = parMarcar
            glfGridData.Dados.MoveNext()
        Loop

        GridData.Dados.Index = glfFrmPesquisa.trgPesquisa.RowIndex

        ' Atualiza a tela de detalhes.
        AtualizaDetalhes()

    End Sub

    ''' <summary>
    ''' The configuration name is not used here; with parCarregar the filters are cleared with
    ''' configuration reset.
    ''' </summary>
    Public Sub SetConfiguracaoPesquisaAtual(ByVal parConfiguracaoPesquisaAtual As String, ByVal parCarregar As Boolean)

        If parCarregar Then
            glfFiltros.Limpa(False)
        End If

    End Sub

    Public Sub GravaConfigPesquisa(ByVal parSalvarComo As Boolean)

        Dim varNomeConfig As String
        Dim varInputBox As clsInputBox
        varNomeConfig = ""

        ' "Save as" asks for a name and then for confirmation. Cancelling either prompt returns
        ' without saving. A plain save passes an empty name.
        If parSalvarComo Then
            varInputBox = New clsInputBox
            varInputBox.Show("Nome da configuração de pesquisa", 50, False, "")

            If varInputBox.InputResult = enumModalResult.irOk Then
                If supFMsgBox("Gravar configurações da pesquisa?", vbQuestion Or vbYesNo, 0) = vbYes Then
                    varNomeConfig = varInputBox.InputText
                    varInputBox = Nothing

                Else 'o usuário cancelou a gravação
                    varInputBox = Nothing
                    Exit Sub
                End If
            Else 'o usuário cancelou a gravação
                Exit Sub
            End If
        End If

        If glfPesquisaConfiguracoes.GravaConfiguracoes(varNomeConfig) Then
            ' Only a plain save shows the success message.
            If Not parSalvarComo Then
                supSMsgBox("Configurações da pesquisa gravadas com sucesso.", vbInformation)
            End If
        End If

    End Sub

    Public Sub ExcluiConfigPesquisa()
        glfPesquisaConfiguracoes.ExcluiConfiguracoes()
    End Sub

    Public Sub ReturnResult()

        'SE FOR PARA RETORNAR A SELEÇÃO, COLOCA EM resultContainer E ENVIA PARA A ROTINA DE RETORNO

        'GARANTE QUE NÃO SERÁ CARREGADA A RESPOSTA SE FOR UMA CARGA DE PESQUISA, PARA NÃO DAR ERRO NO CARREGAR DA TELA DE PESQUISA
        If Not glfModal Then Exit Sub
        ' An empty grid returns nothing and leaves the form open.
        If glfGridData.Dados.Count = 0 Then Exit Sub

        ' The result takes the grid data's full column layout, including "Selecionado" in
        ' multi-select mode.
        glfResult.LoadFieldsFromContainer(glfGridData.Dados)

        If glfMultiSelect Then
            ' With nothing checked, a message is shown and the form stays open with ModalResult
            ' still irCancel.
            If Me.TotalSelecionados > 0 Then

                glfGridData.Dados.MoveFirst()

                Do While Not glfGridData.Dados.EOF

                    If glfGridData.Dados.Fields("Selecionado").Value Then
                        glfResult.Insert()
                        glfResult.LoadRecordFromContainer(glfGridData.Dados)
                    End If

                    glfGridData.Dados.MoveNext()
                Loop

                ' Configuration is saved and irOk is set before unloading, so Show returns irOk
                ' once ShowForm ends.
                glfPesquisaConfiguracoes.GravaConfiguracoesForm()

                glfModalResult = enumModalResult.irOk
                VB6Methods.Unload6(glfFrmPesquisa)
                Exit Sub

            Else
                supSMsgBox("Não existem registros selecionados.", vbInformation)
                Exit Sub
            End If
        End If

        ' In single-select mode the returned row is the one highlighted in the grid.
        glfGridData.Dados.Index = glfFrmPesquisa.trgPesquisa.RowIndex

        glfResult.Insert()
        glfResult.LoadRecordFromContainer(glfGridData.Dados)

        glfPesquisaConfiguracoes.GravaConfiguracoesForm()

        glfModalResult = enumModalResult.irOk
        VB6Methods.Unload6(glfFrmPesquisa)

    End Sub

    ''' <summary>
    ''' The grid is rebuilt only when the column dialog ends with OK.
    ''' </summary>
    Public Sub ConfiguraColunas()
        Dim varPesquisaConfiguraColunas As clsPesquisaConfiguraColunas
        varPesquisaConfiguraColunas = New clsPesquisaConfiguraColunas
        varPesquisaConfiguraColunas.Show(Me)
        If varPesquisaConfiguraColunas.Result = enumModalResult.irOk Then
            Call CarregaColunasGrid(False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the highlighted record in a new window of the same type as the open-form object given
    ''' to Show. That object only serves as a type template, so the type needs a parameterless
    ''' constructor.
    ''' </summary>
    Public Sub AbrirRegistro()

        Dim varIndexValues As Object
        varIndexValues = Nothing

        ' The grid's highlighted row becomes the current data row before the index values are
        ' requested.
        glfGridData.Dados.Index = glfFrmPesquisa.trgPesquisa.RowIndex
        glfOpenForm = Activator.CreateInstance(glfOpenForm.GetType)

        glfPesquisa.OpenFormGetArgs(varIndexValues)

        ' The search form stays disabled until UnloadOpenForm re-enables it.
        glfFrmPesquisa.Enabled = False

        glfOpenForm.SetParams(Me, varIndexValues)
        ' In VB6 terms, 0 shows the window modeless, so this call returns right away.
        CType(glfOpenForm, VB6Form).Show(0, Nothing)

    End Sub

    ''' <summary>
    ''' Counterpart of AbrirRegistro; it only re-enables the search form.
    ''' </summary>
    Public Sub UnloadOpenForm()

        glfFrmPesquisa.Enabled = True

    End Sub

End Class
