' Turns the grid's events into this control's public events and keeps its three record containers
' in step when a cell is edited. The containers are the full data, the filtered data and the
' current page. Cell edits flow from CellValidate (also run by Leave) into AtualizaRegistro. That
' method finds the matching record in the full and filtered containers by equality on every field,
' then writes the new value to all three. Keyboard shortcuts drive paging, the filter panel and
' clipboard copies. The initialisation routine must run before any of these, since it creates the
' containers and the shortcut table they use.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SUControls.modSUInformacoes

Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

#Region "Eventos declarados pela TrueGrid."
    ''' <summary>
    ''' Fills a cell's picture from the images set up for its column, chosen by the cell's integer
    ''' value. Column col is resolved by display order through glfColunasOrdenadas. The page
    ''' container is moved to Row first so FieldByName reads that row. Rows or columns past the
    ''' loaded counts get no picture and no event.
    ''' </summary>
    Private Sub trgDados_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef wPicture As Image) Handles trgDados.FetchPicture

        If Row <= QtdeRegistrosAtuais And col <= QtdeColunas Then

            glfDadosAtuais.Index = Row

            ' The lookup is skipped when no image exists for the value, so wPicture keeps whatever
            ' the grid passed in.
            If glfColunas.ColunaPeloNome(glfColunasOrdenadas.Field(col).Name).Imagens.ExisteImagemColuna(CShort(glfDadosAtuais.FieldByName(glfColunasOrdenadas.Field(col).Name).asInteger)) Then wPicture = glfColunas.ColunaPeloNome(glfColunasOrdenadas.Field(col).Name).Imagens.ImagemColunaPeloValor(CShort(glfDadosAtuais.FieldByName(glfColunasOrdenadas.Field(col).Name).asInteger)).Imagem

            ' Raised after the default picture is set, so a host handler can replace or clear it.
            RaiseEvent TrueGridFetchPicture(Row, col, wPicture)

        End If

    End Sub

    ''' <summary>
    ''' Builds the tooltip text for a cell from its data type. Text columns show their full value.
    ''' Numeric columns show a column total only when the column opts in. Other types, and numeric
    ''' columns that do not opt in, get an empty tooltip.
    ''' </summary>
    Private Sub trgDados_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgDados.FetchToolTip
        Dim wNomeColuna As String

        If Row <= QtdeRegistrosAtuais And col <= QtdeColunas Then
            wNomeColuna = RetornaNomeColuna(col)

            ' Positions the page container on the hovered row so both the type check and the value
            ' read refer to it.
            glfDadosAtuais.Index = Row

            Select Case glfDadosAtuais.FieldByName(wNomeColuna).DataType
                Case enuContainerDataType.enuContainerDataTypeChar
                    Value = CStr(glfDadosAtuais.FieldByName(wNomeColuna).Value)
                Case enuContainerDataType.enuContainerDataTypeCurrency, enuContainerDataType.enuContainerDataTypeInteger
                    Value = vbNullString
                    'Total
                    If glfColunas.ColunaPeloNome(wNomeColuna).ExibirToolTipSomatorio Then
                        ' The total covers every filtered row (the condition 1=1 matches all), not
                        ' just the current page. Currency totals are formatted with group
                        ' separators and two decimals, so a sum of 1244.5 shows as 1,244.50 under
                        ' the format's separators. Integer totals are shown without decimals.
                        Value = "Total da Coluna: " & VBLibrary.VB6Methods.Format6(glfDadosFiltrados.SumWhere(wNomeColuna, "1=1"), If(glfDadosAtuais.FieldByName(wNomeColuna).DataType = enuContainerDataType.enuContainerDataTypeCurrency, "###,###,##0.00", "########0"), 0, 0)
                    End If
                Case Else
                    Value = vbNullString
            End Select

            ' ExibeToolTip receives the page container still positioned on the row, so a handler
            ' can read other fields of the record. Both events may overwrite Value.
            RaiseEvent ExibeToolTip(glfDadosAtuais, col, Value)

            RaiseEvent TrueGridFetchToolTip(Row, col, ColumnText, Value)

        End If
    End Sub

    Private Sub trgDados_CellAttributes(ByVal Row As Integer, ByVal col As Short) Handles trgDados.CellAttributes

        RaiseEvent TrueGridGetCellAttributes(Row, col)

    End Sub


    Private Sub trgDados_Enter() Handles trgDados.Enter

        RaiseEvent TrueGridGotFocus()

    End Sub

    Private Sub trgDados_RowInsert(ByVal Row As Integer) Handles trgDados.RowInsert

        RaiseEvent TrueGridInserirLinha(Row)

    End Sub

    Private Sub trgDados_ItemMenuClick(ByVal ItemMenu As Short) Handles trgDados.ItemMenuClick

        RaiseEvent TrueGridItemMenuClick(ItemMenu)

    End Sub

    ''' <summary>
    ''' Enter is handled as a double-click on the grid before the key is passed on to the host.
    ''' </summary>
    Private Sub trgDados_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDados.KeyDown

        'Se o grid estiver no visualizar apertou Enter
        Select Case KeyCode
            Case Keys.Return 'Enter
                Call trgDados_DblClick()
        End Select

        RaiseEvent TrueGridKeyDown(KeyCode, Shift)

    End Sub

    Private Sub trgDados_keyPress(ByRef KeyAscii As Short) Handles trgDados.KeyPress

        RaiseEvent TrueGridKeyPress(KeyAscii)

    End Sub

    Private Sub trgDados_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDados.KeyUp

        RaiseEvent TrueGridKeyUp(KeyCode, Shift)

    End Sub

    Private Sub trgDados_LayoutMontado() Handles trgDados.LayoutFinished

        RaiseEvent TrueGridLayoutMontado()

    End Sub


    ''' <summary>
    ''' Hides the column menu when focus leaves the grid, unless focus moved to one of the menu's
    ''' own buttons or its size field. Checking by name keeps the menu open while the user works in
    ''' it.
    ''' </summary>
    Private Sub trgDados_Leave() Handles trgDados.Leave

        'validar pois certos botões podem esta com foco e a biblioteca setar o valor da celula no bankGrid
        If Me.ActiveControl IsNot Nothing Then

            If Me.ActiveControl.Name <> Me.ofbClassificacaoDecrescente.Name And
            Me.ActiveControl.Name <> Me.ofbClassificacaoCrescente.Name And
            Me.ActiveControl.Name <> Me.mskTamanhoColuna.Name And
            Me.ActiveControl.Name <> Me.ofbAumentaTamanho.Name And
            Me.ActiveControl.Name <> Me.ofbDiminuiTamanho.Name And
            Me.ActiveControl.Name <> Me.ofbFechaMenu.Name Then subOcultaMenu()

        Else
            subOcultaMenu()
        End If


        RaiseEvent TrueGridLostFocus()

        'Testar se gravou o valor do sendo editado para poder voltar o valor do SendoEditado
        If trgDados.Editable And trgDados.RowIndex > 0 And trgDados.ColumnIndex > 0 Then
            Dim wCancel As Boolean

            wCancel = False
            trgDados_CellValidate(VBLibrary.VB6SpecialMethods.ByVal6(trgDados.RowIndex), VBLibrary.VB6SpecialMethods.ByVal6(trgDados.ColumnIndex), VBLibrary.VB6SpecialMethods.ByVal6(trgDados.Text), wCancel)
            'Se o valor não foi alterado volta o cursor para a coluna que esta na edição
            If wCancel Then Call supVoltaCampo(trgDados)


        End If

    End Sub

    ''' <summary>
    ''' parDispararEvento lets callers hide the menu without notifying the host. The default raises
    ''' OcultaMenu even if the menu was already hidden.
    ''' </summary>
    Private Sub subOcultaMenu(Optional ByVal parDispararEvento As Boolean = True)
        If fraMenu.Visible Then fraMenu.Visible = False
        If parDispararEvento Then RaiseEvent OcultaMenu()
    End Sub

    Private Sub trgDados_RowChange() Handles trgDados.RowChange
        ' Keeps the page container's position in step with the grid's selected row.
        ' SelecionaRegistro is raised only for rows that exist in the loaded page, while
        ' TrueGridRowChange is always raised.
        If trgDados.RowIndex > 0 And trgDados.RowIndex <= QtdeRegistrosAtuais Then
            glfDadosAtuais.Index = trgDados.RowIndex
            RaiseEvent SelecionaRegistro(glfDadosAtuais)
        End If
        RaiseEvent TrueGridRowChange()
    End Sub

    Private Sub trgDados_SaindoTrueGrid(ByVal Motivo As SUControls.SUGridExitReason, ByRef Cancel As Boolean) Handles trgDados.Leaving

        RaiseEvent TrueGridSaindoTrueGrid(Motivo, Cancel)

    End Sub

    Private Sub trgDados_TopRowChange() Handles trgDados.TopRowChange

        RaiseEvent TrueGridTopRowChange()

    End Sub

    'Controlar o acesso ao banco de dados UnBound

    Private Sub trgDados_FetchUnBound(ByRef Row As Integer, ByRef col As Short, ByRef BookMark As Object, ByRef Value As String) Handles trgDados.FetchUnBound

        RaiseEvent TrueGridUnBoundFetch(Row, col, BookMark, Value)

    End Sub

    Private Sub trgDados_Validate(ByRef Cancel As Boolean) Handles trgDados.Validate

        RaiseEvent TrueGridValidate(Cancel)

    End Sub

    ''' <summary>
    ''' The host sees the value first and can cancel it. Only accepted values are written to the
    ''' containers, and the total is recalculated only when a total field is configured.
    ''' </summary>
    Private Sub trgDados_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDados.CellValidate

        RaiseEvent TrueGridValidateCell(Row, col, Value, Cancel)

        If Not Cancel Then
            Call AtualizaRegistro(Row, col, Value)
            If Not glfCampoTotal = String.Empty Then subAtualizaTotal()
        End If


    End Sub

    ''' <summary>
    ''' Writes a value into the page, filtered and full containers for the given grid cell, then
    ''' repaints only that cell. Out-of-range rows or columns are ignored.
    ''' </summary>
    Public Sub AtualizaRegistro(ByVal parLinha As Integer, ByVal parColuna As Integer, ByVal parValor As Object)

        If Not (parLinha > QtdeRegistrosAtuais Or parColuna > QtdeColunas) Then


            glfDadosAtuais.Index = parLinha
            ' Both lookups run before the page container is changed, because the search filter is
            ' built from the page row's current (old) values. Writing the page container first
            ' would make the old record impossible to find.
            If funLocalizaRegistro(glfDadosFiltrados, glfDadosAtuais) Then
                glfDadosFiltrados.FieldByName(RetornaNomeColuna(parColuna)).Value = parValor
            End If
            If funLocalizaRegistro(glfDados, glfDadosAtuais) Then
                glfDados.FieldByName(RetornaNomeColuna(parColuna)).Value = parValor
            End If
            glfDadosAtuais.FieldByName(RetornaNomeColuna(parColuna)).Value = parValor

            ' Setting RefreshRow and RefreshColumn before Refresh(0) limits the repaint to the
            ' edited cell.
            trgDados.RefreshRow = parLinha
            trgDados.RefreshColumn = parColuna
            trgDados.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Moves parContainerDestino onto the record whose every field equals the current record of
    ''' parContainerOrigem and returns whether one was found. For two fields Codigo and Nome, the
    ''' filter takes the form " Codigo = &lt;value&gt; AND  Nome = &lt;VALUE&gt;", each value
    ''' formatted by funRetornaValorField.
    ''' </summary>
    Private Function funLocalizaRegistro(ByVal parContainerDestino As clsContainer, ByVal parContainerOrigem As clsContainer) As Boolean
        Dim Filtro As String = ""


        ' Starting from Nothing makes the first comparison with String.Empty true, so no leading
        ' AND is added.
        Filtro = Nothing

        Dim i As Short
        For i = 1 To parContainerOrigem.FieldCount
            If Not Filtro = String.Empty Then
                Filtro = Filtro & " AND "
            End If
            Filtro = Filtro & " " & parContainerOrigem.Field(i).Name & " = " & funRetornaValorField(parContainerOrigem.Field(i))
        Next


        funLocalizaRegistro = parContainerDestino.LocateWhere(Filtro, True)

    End Function

    ''' <summary>
    ''' Formats a field's value as a literal for the search filter built in funLocalizaRegistro.
    ''' Text values are upper-cased. An empty currency value becomes a zero in the number format
    ''' used for SQL. Dates are wrapped as CDate("..."). Anything else is its upper-cased string
    ''' form.
    ''' </summary>
    Private Function funRetornaValorField(ByVal parField As clsContainerField) As String

        Try

            Select Case parField.DataType
                Case enuContainerDataType.enuContainerDataTypeChar
                    funRetornaValorField = UCase(parField.SQLString)
                Case enuContainerDataType.enuContainerDataTypeInteger
                    funRetornaValorField = parField.SQLInteger
                Case enuContainerDataType.enuContainerDataTypeCurrency
                    If VBLibrary.VB6VariantMethods.IsEmpty6(parField.Value) Then
                        funRetornaValorField = supConverteNumeroFormatoAmericano(0)
                    Else
                        funRetornaValorField = parField.SQLCurrency
                    End If
                Case enuContainerDataType.enuContainerDataTypeDate
                    funRetornaValorField = "CDate(" & Chr(34) & parField.AsDate & Chr(34) & ")"
                Case Else
                    funRetornaValorField = UCase(CStr(parField.Value))
            End Select

            ' Leaves with the formatted value; only the error path reaches the empty-string
            ' assignment below.
            Exit Function

        Catch ex As Exception
            ' After the error handler runs, execution continues past the Try block, so the caller
            ' gets an empty string instead of an exception.
            sugTrataErroASComponentes(Err, "funRetornaValorField")
        End Try

        funRetornaValorField = String.Empty

    End Function

    Private Sub trgDados_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgDados.CellWillChange
        RaiseEvent TrueGridWillCellChange(lin, col, Proxima, Cancel)
    End Sub
#End Region

    ''' <summary>
    ''' Moves the grid to the given cell and then gives the grid focus. With no arguments it uses
    ''' row 0 and column 0.
    ''' </summary>
    Public Sub VoltaCampoGrid(Optional ByVal parLinha As Integer = 0, Optional ByVal parColuna As Short = 0)

        Call PosicionaCampoGrid(parLinha, parColuna)

        Call supVoltaCampo(trgDados)

    End Sub

    Public Sub VoltaCampoFiltro()
        ' Does nothing unless the control is set to offer a filter. The filter panel is made
        ' visible first so the filter field can take focus.
        If glfExibeFiltro Then
            If Not glfExibindoFiltro Then
                Call subExibeOcultaFiltro(True)
            End If

            Call supVoltaCampo(mskFiltro)
        End If
    End Sub

    ' Purpose : Posiciona no campo do grid
    '           Encapsula o posicionamento do grid
    Public Sub PosicionaCampoGrid(Optional ByVal parLinha As Integer = 0, Optional ByVal parColuna As Short = 0)

        ' Each coordinate is applied only when the grid has at least that many columns or rows, so
        ' an index that is too large leaves that axis where it was. The column is set before the
        ' row.
        If trgDados.Columns >= parColuna Then
            trgDados.ColumnIndex = parColuna
        End If
        If trgDados.Rows >= parLinha Then
            trgDados.RowIndex = parLinha
        End If

    End Sub

    ' Purpose : Atribui valores iniciais para as variaveis
    Protected Overrides Sub UserControl_Initialize_VB6()
        ' A page number of -1 marks that no page has been loaded yet. Eleven records per page is
        ' the default page size.
        glfPagina = -1
        glfRegistrosPorPagina = 11

        '__________________________________________________________________________________________
        'Container com os dados do grid
        glfDados = New clsContainer
        glfDadosFiltrados = New clsContainer
        glfDadosAtuais = New clsContainer
        glfBotoesPersonalizados = New clsContainer
        ' Custom buttons are stored as a name, an index passed to ofbCadastraNovo_Click, and the
        ' Ctrl shortcut key code looked up in UserControl_KeyDown.
        glfBotoesPersonalizados.AddField("nmBotao", enuContainerDataType.enuContainerDataTypeChar)
        glfBotoesPersonalizados.AddField("Indice", enuContainerDataType.enuContainerDataTypeInteger)
        glfBotoesPersonalizados.AddField("TeclaAtalho", enuContainerDataType.enuContainerDataTypeInteger)

        glfTeclasAtalho = New clsContainer
        glfTeclasAtalho.AddField("TeclaAtalho", enuContainerDataType.enuContainerDataTypeInteger)
        glfTeclasAtalho.AddField("dsBotao", enuContainerDataType.enuContainerDataTypeChar)

        glfColunasOrdenadas = New clsContainer

        glfEstilo = enuEstiloGridPaginada.Estilo3

        Call subAtualizaEstilo()
        Call subAtualizaPagina()

        lblNumeroPaginas.Caption = CStr(0)

        glfCampoTotal = String.Empty
        glfCampoOrdenacao = String.Empty
        glfSQL = String.Empty
        glfAlterandoTamanho = False
        glfExibindoFiltro = False
        ' Sizes are in twips. The header is one text line (measured by the letter M) plus 2
        ' pixels. A row is LinesPerRow text lines plus 5 pixels, so with LinesPerRow = 2 it is
        ' twice the M height plus 5 pixels.
        glfTamanhoCabecalho = MyBase.TextHeight("M") + (2 * VisualBasic6_Support.Screen6.TwipsPerPixelY)
        glfTamanhoLinha = trgDados.LinesPerRow * MyBase.TextHeight("M") + (5 * VisualBasic6_Support.Screen6.TwipsPerPixelY)
        glfAlterandoPaginacao = False
        ' The filter display frame is one grid row shorter than the filter frame.
        fraExibeFiltro.Height = fraFiltro.Height - glfTamanhoLinha

        glfColunaAjustavel = String.Empty


        Call subAdicionaTeclasAtalhos()

    End Sub

    ''' <summary>
    ''' Adds one record per Ctrl shortcut, holding its key code and a description. Where a button
    ''' exists, the description is the button's tooltip with the shortcut suffix removed. The last
    ''' three shortcuts have no button, so their text is fixed.
    ''' </summary>
    Private Sub subAdicionaTeclasAtalhos()
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 34 '+Page Down'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+Page Down", ofbAnterior)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 33 '+Page Up'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+Page Up", ofbProximo)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 36 '+Home'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+Home", ofbPrimeiro)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 35 '+End'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+End", ofbUltimo)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 69 '+E'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+E", ofbExibeFiltro)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 79 '+O'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+O", ofbOcultaFiltro)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 82 '+R'
        glfTeclasAtalho.FieldByName("dsBotao").asString = funRetornaTooltipText("Ctrl+R", ofbLimpaFiltro)
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 78 '+N'
        glfTeclasAtalho.FieldByName("dsBotao").asString = "Exibe a Consulta Estendida"
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 84 '+T'
        glfTeclasAtalho.FieldByName("dsBotao").asString = "Exibe a Tela de Cadastro"
        Call glfTeclasAtalho.Insert()
        glfTeclasAtalho.FieldByName("TeclaAtalho").asInteger = 67 '+C'
        glfTeclasAtalho.FieldByName("dsBotao").asString = "Copia a linha selecionada para área de transferência"

    End Sub

    ' Purpose : Carrega o combo de operador
    Private Sub subCarregaCboOperador(ByVal parColunaAlfanumerica As Boolean)

        cboOperador.Clear()
        cboOperador.AddItem("=", -1)
        cboOperador.ItemData(cboOperador.NewIndex) = 1

        Dim wItem As Short = cboOperador.NewIndex

        cboOperador.AddItem("<>", -1)
        cboOperador.ItemData(cboOperador.NewIndex) = 2
        If parColunaAlfanumerica = False Then
            cboOperador.AddItem(">", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 3
            cboOperador.AddItem("<", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 4
            cboOperador.AddItem(">=", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 5
            cboOperador.AddItem("<=", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 6
        Else
            cboOperador.AddItem("*abc", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 9
            cboOperador.AddItem("abc*", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 7
            wItem = cboOperador.NewIndex
            cboOperador.AddItem("*abc*", -1)
            cboOperador.ItemData(cboOperador.NewIndex) = 8
        End If

        ' The default choice is = for numeric columns and abc* for text columns, because wItem is
        ' reassigned only in the text branch.
        cboOperador.ListIndex = wItem

    End Sub

    ''' <summary>
    ''' Builds the shortcut help text shown in the shortcuts panel, reusing the button tooltips
    ''' through funRetornaTooltipText. Shorter labels get an extra tab so the descriptions line up.
    ''' </summary>
    Private Sub subPreencheTeclasAtalho()

        mskTeclasAtalho.Clear()
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+Page Down: " & vbTab & funRetornaTooltipText("Ctrl+Page Down", ofbAnterior) & " (Disponível quando exibe paginação e não estiver na primeira página)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+Page UP: " & vbTab & funRetornaTooltipText("Ctrl+Page Up", ofbProximo) & " (Disponível quando exibe paginação e não estiver na última página)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+Home: " & vbTab & funRetornaTooltipText("Ctrl+Home", ofbPrimeiro) & " (Disponível quando exibe paginação e não estiver na primeira página)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+End: " & vbTab & vbTab & funRetornaTooltipText("Ctrl+End", ofbUltimo) & " (Disponível quando exibe paginação e não estiver na última página)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+E: " & vbTab & vbTab & funRetornaTooltipText("Ctrl+E", ofbExibeFiltro) & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+O: " & vbTab & vbTab & funRetornaTooltipText("Ctrl+O", ofbOcultaFiltro) & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+R: " & vbTab & vbTab & funRetornaTooltipText("Ctrl+R", ofbLimpaFiltro) & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+N: " & vbTab & vbTab & "Exibe a Consulta Estendida (Disponível quando o botão de Consulta Estendida estiver visível)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+T: " & vbTab & vbTab & "Exibe a Tela de Cadastro (Disponível quando o botão de Cadastro estiver visível)" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+C: " & vbTab & vbTab & "Copia a linha selecionada para área de transferência" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+Shift+C: " & vbTab & "Copia todas as linhas filtradas para área de transferência" & vbNewLine
        mskTeclasAtalho.Text = mskTeclasAtalho.Text & "Ctrl+Shift+G: " & vbTab & "Exibe as teclas de atalho da asGridPaginada"

    End Sub

    ''' <summary>
    ''' Removes the " (shortcut)" suffix from a button's tooltip without regard to case, wherever it
    ''' appears. A tooltip "Limpa filtro (Ctrl+R)" with "Ctrl+R" gives "Limpa filtro".
    ''' </summary>
    Private Function funRetornaTooltipText(ByVal parTeclaAtalho As String, ByVal parCampo As SUControls.SUFocusButton) As String
        funRetornaTooltipText = Replace(parCampo.ToolTipText, " (" & parTeclaAtalho & ")", vbNullString, 1, -1, CompareMethod.Text)
    End Function


    ''' <summary>
    ''' Handles Ctrl and Ctrl+Shift shortcuts; Shift is the VB modifier mask, and other modifier
    ''' combinations do nothing. Paging keys act only when navigation is shown and the matching
    ''' button is enabled, so they follow the same rules as clicking it.
    ''' </summary>
    Private Sub UserControl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim wTextoCopiar As String

        wTextoCopiar = ""

        If Shift = 2 Then 'Ctrl
            Select Case KeyCode
                Case Keys.PageDown
                    If ExibeNavegacao And ofbAnterior.Enabled Then
                        Call ofbAnterior_Click()
                    End If
                Case Keys.PageUp
                    If ExibeNavegacao And ofbProximo.Enabled Then
                        Call ofbProximo_Click()
                    End If
                Case Keys.Home
                    If ExibeNavegacao And ofbPrimeiro.Enabled Then
                        Call ofbPrimeiro_Click()
                    End If
                Case Keys.End
                    If ExibeNavegacao And ofbUltimo.Enabled Then
                        Call ofbUltimo_Click()
                    End If
                Case Keys.E
                    If ExibeFiltro Then
                        Call subExibeOcultaFiltro(True)
                    End If
                Case Keys.O
                    If ExibeFiltro Then
                        Call subExibeOcultaFiltro(False)
                    End If
                Case Keys.R
                    If ExibeFiltro Then
                        Call ofbLimpaFiltro_Click()
                    End If
                Case Keys.N
                    If ExibeConsultaEstendida Then
                        Call ofbConsultaEstendida_Click()
                    End If
                Case Keys.T
                    If ExibeCadastraNovo Then
                        Call ofbCadastraNovo_Click(0)
                    End If
                Case Keys.C
                    ' Ctrl+C copies the text of the time or shortcut panels when one of them has
                    ' focus. Otherwise it copies a header line of column names plus the grid's
                    ' selected row, in the semicolon-separated format built by the two helpers.
                    If Not MyBase.ActiveControl Is Nothing Then
                        VBLibrary.VB6Methods.Clipboard6.Clear()
                        Select Case CObj(MyBase.ActiveControl).hWnd
                            Case mskTempo.hWnd
                                VBLibrary.VB6Methods.Clipboard6.SetText(mskTempo.Text, -1)
                            Case mskTeclasAtalho.hWnd
                                VBLibrary.VB6Methods.Clipboard6.SetText(mskTeclasAtalho.Text, -1)
                            Case Else
                                Call subPreencheCabecalhoColunas(wTextoCopiar)

                                ' SaveIndex and LoadIndex restore the page container's position
                                ' after it is moved to the grid row for copying. The row is copied
                                ' only when the grid row exists in the container.
                                glfDadosAtuais.SaveIndex()
                                If trgDados.RowIndex <= glfDadosAtuais.Count Then
                                    glfDadosAtuais.Index = trgDados.RowIndex
                                    Call subPreencheRegistro(wTextoCopiar, glfDadosAtuais)
                                End If
                                glfDadosAtuais.LoadIndex()

                                VBLibrary.VB6Methods.Clipboard6.SetText(wTextoCopiar, -1)
                        End Select
                    End If
                Case Else
                    ' Any other Ctrl key is matched against the custom buttons' shortcut codes. A
                    ' hit triggers the same routine as the Cadastro button, with that button's
                    ' index instead of 0.
                    If glfBotoesPersonalizados.Locate("TeclaAtalho", KeyCode) Then
                        Call ofbCadastraNovo_Click(VBLibrary.VB6SpecialMethods.ByVal6(glfBotoesPersonalizados.FieldByName("Indice").asInteger))
                    End If
            End Select
        ElseIf Shift = 3 Then 'Ctrl+Shift
            Select Case KeyCode
                Case Keys.C
                    ' Ctrl+Shift+C copies the header and every filtered row, not just the current
                    ' page, and restores the filtered container's position afterwards.
                    VBLibrary.VB6Methods.Clipboard6.Clear()
                    Call subPreencheCabecalhoColunas(wTextoCopiar)
                    glfDadosFiltrados.SaveIndex()
                    glfDadosFiltrados.MoveFirst()
                    Do While Not glfDadosFiltrados.EOF
                        Call subPreencheRegistro(wTextoCopiar, glfDadosFiltrados)
                        glfDadosFiltrados.MoveNext()
                    Loop
                    glfDadosFiltrados.LoadIndex()
                    VBLibrary.VB6Methods.Clipboard6.SetText(wTextoCopiar, -1)
                Case Keys.G
                    ' Ctrl+Shift+G and Ctrl+Shift+T toggle the shortcuts panel and the time panel.
                    subExibeOcultaFrameTeclasAtalho(Not Me.fraTeclasAtalho.Visible)
                Case Keys.T
                    subExibeOcultaFrameTempo(Not fraTempo.Visible)

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Replaces parTexto with the grid's column names joined by semicolons in column order; three
    ''' columns A, B and C give "A;B;C". Anything already in the string is discarded.
    ''' </summary>
    Private Sub subPreencheCabecalhoColunas(ByRef parTexto As String)
        parTexto = Nothing
        Dim i As Short

        For i = 1 To trgDados.Columns
            If i > 1 Then
                parTexto = parTexto & ";"
            End If
            parTexto = parTexto & trgDados.ColumnName(i)
        Next
    End Sub

End Class
