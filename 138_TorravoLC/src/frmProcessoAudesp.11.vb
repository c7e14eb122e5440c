' Handles grid events on the Audesp process form for three record collections on
' glfProcessoAudesp: certificates (ProcessoAudesp_Atestado), publication vehicles
' (ProcessoAudesp_Veiculos) and economic indices (ProcessoAudesp_IndicesEcon). The grids hold no
' data of their own. Fetch reads each cell by moving the collection's shared Index to the grid
' row, and CellValidate writes edited cells back the same way. RowInsert and RowDelete change the
' collection and then reset the grid's Rows to its count. Lot and item lookups switch on
' glfProcesso.inMaiordescontoTabela between the price tables (TabelasPreco) and the process items
' (ProcessoItens). The lookup button sets glb* globals before calling supConsultaTabelaContainer,
' and the chosen value comes back in glbItemSelect.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProcessoAudesp
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Sets up the lookup globals for the active column and opens the lookup over a container. If a
    ''' value is picked, it is typed into the cell with SendKeys, so it passes through CellValidate
    ''' just like typed input.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_ButtonClick() Handles trgAtestadoDesempenho.ButtonClick

        Dim objItemTmp As clsContainer

        Try

            ' Cleared first so that a cancelled lookup, or a column other than 1 or 2, leaves it
            ' empty and the block at the end is skipped.
            glbItemSelect = vbNullString

            Select Case trgAtestadoDesempenho.ColumnIndex

                Case 1 'Lote

                    glbTituloConsulta = "Lote"
                    glbNomeTabela = Nothing
                    glbNomeColunas = "[Número] [Descrição]"
                    glbTamanhoColunas = "7, 50"
                    glbSQL = Nothing

                    ' In price-table mode the lots come from TabelasPreco grouped by NR_LOTE,
                    ' because several tables can share one lot; the grouping and ordering act on
                    ' the new container objItemTmp.
                    If glfProcesso.inMaiordescontoTabela Then
                        glbCampo = "NR_LOTE @NM_LOTE"
                        glbRetorno = "NR_LOTE"

                        objItemTmp = New clsContainer

                        objItemTmp.LoadFromContainer(glfProcesso.TabelasPreco, "", False)
                        objItemTmp.GroupBy("NR_LOTE", False)
                        objItemTmp.OrderBy("NM_LOTE")

                        supConsultaTabelaContainer(objItemTmp, 0)

                        objItemTmp = Nothing
                    Else
                        glbCampo = "Lote @NmLote"
                        glbRetorno = "Lote"

                        ' In item mode the shared Lote container itself is reordered by nmLote, so
                        ' any other code walking ProcessoItens.Lote sees that order afterwards.
                        Call glfProcesso.ProcessoItens.Lote.OrderBy("nmLote")

                        supConsultaTabelaContainer(glfProcesso.ProcessoItens.Lote, 0)
                    End If


                ' Offers only the rows whose lot matches column 1 of the current grid row; an
                ' empty or non-numeric lot cell gives Val = 0, so only lot 0 rows would be listed.
                Case 2                    'Item

                    glbNomeTabela = Nothing
                    glbSQL = Nothing

                    objItemTmp = New clsContainer

                    If glfProcesso.inMaiordescontoTabela Then

                        glbTituloConsulta = "Tabela de Preço"
                        glbCampo = "CD_TABELA DT_INICIO_VIGENCIA DT_FINAL_VIGENCIA @DS_TABELA"
                        glbNomeColunas = "[Tabela de Preço] [Início da Vigência] [Final da Vigência] [Descrição]"
                        glbTamanhoColunas = "15 15 15"
                        glbRetorno = "CD_TABELA"

                        ' In price-table mode the user picks a price table code, and CellValidate
                        ' later turns that CD_TABELA into the row's NR_SEQUENCIA.
                        subFiltraItem(glfProcesso.TabelasPreco, objItemTmp, Val(trgAtestadoDesempenho.ColumnText(1)))

                        Call objItemTmp.OrderBy("DS_TABELA")

                    Else

                        glbTituloConsulta = "Item"
                        glbCampo = "nrItem cdMaterial @daMaterial sgUnidadeMedida qtItemObjeto vlCotacaoItem"
                        glbNomeColunas = "[Item] [Produto] [Descrição] [Unid.] [Quantidade] [Cotação]"
                        glbTamanhoColunas = "4, 7, 36, 5, 10, 6"
                        glbRetorno = "nrItem"

                        subFiltraItem(glfProcesso.ProcessoItens.ItemObjeto, objItemTmp, Val(trgAtestadoDesempenho.ColumnText(1)))

                        Call objItemTmp.OrderBy("daMaterial")

                    End If

                    supConsultaTabelaContainer(objItemTmp, 7500)

                    objItemTmp = Nothing

            End Select

            ' Only runs when the lookup returned a value.
            If glbItemSelect <> String.Empty Then

                Call supTGItemSelect(trgAtestadoDesempenho)
                ' Sending the value followed by Tab commits the cell, which fires
                ' trgAtestadoDesempenho_CellValidate for the chosen value.
                Call System.Windows.Forms.SendKeys.Send(glbItemSelect & "{Tab}")

                ' Reset so that a later lookup starts with no selection.
                glbItemSelect = VB6VariantMethods.Null6

            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            ' Released on error as well, because the Try ends before the normal release.
            objItemTmp = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Clears the destination's field definitions, copies the origin's field layout into it, then
    ''' scans every origin record and appends each one whose lot column equals parLote. The lot
    ''' column is NR_LOTE in price-table mode and Lote otherwise. Example: origin lots 1, 2, 2 with
    ''' parLote = 2 gives two destination records. The origin cursor is left at EOF afterwards.
    ''' </summary>
    Private Sub subFiltraItem(ByVal parItemOrigem As clsContainer, ByVal parItemDestino As clsContainer, ByVal parLote As Integer)

        parItemDestino.DeleteFields()

        parItemDestino.LoadFieldsFromContainer(parItemOrigem)

        parItemOrigem.MoveFirst()

        Do While parItemOrigem.EOF = False

            ' Reassigned on every pass, so a value from an earlier record cannot carry over.
            Dim loLote As Boolean

            If glfProcesso.inMaiordescontoTabela Then
                loLote = (parItemOrigem.FieldByName("NR_LOTE").AsInteger = parLote)
            Else
                loLote = (parItemOrigem.FieldByName("Lote").AsInteger = parLote)
            End If

            If loLote Then
                ' Insert adds an empty record and makes it current, so LoadRecordFromContainer
                ' fills that new record from the origin's current row.
                parItemDestino.Insert()

                parItemDestino.LoadRecordFromContainer(parItemOrigem)
            End If

            parItemOrigem.MoveNext()

        Loop

    End Sub


    ''' <summary>
    ''' Rows past the collection count are ignored, since there is no record behind them. Otherwise
    ''' the collection is positioned on Row, the record is deleted only when not at EOF, and the
    ''' grid's row count and the fill-items button are then refreshed.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_RowDelete(ByVal Row As Integer) Handles trgAtestadoDesempenho.RowDelete

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Atestado.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Atestado.Index = Row

            If glfProcessoAudesp.ProcessoAudesp_Atestado.EOF = False Then

                glfProcessoAudesp.ProcessoAudesp_Atestado.Delete()

            End If

            ' Keeps the grid's row count equal to the collection after the delete.
            trgAtestadoDesempenho.Rows = glfProcessoAudesp.ProcessoAudesp_Atestado.count

            Call habilitaBotaoPreencherItensAtestado()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Supplies the text for one cell. Sentinel values are shown as blank: NR_LOTE -1, and a
    ''' percentage or quantity of 0.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgAtestadoDesempenho.Fetch

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Atestado.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Atestado.Index = Row

            Select Case Col

                Case 1 'Lote

                    ' -1 is the value CellValidate stores when the lot cell is emptied.
                    Value = If(glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE = -1, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE))

                Case 2 'Item

                    If glfProcesso.inMaiordescontoTabela Then

                        ' In price-table mode NR_ITEM holds NR_SEQUENCIA, so the code shown is the
                        ' CD_TABELA of that lot and sequence. Example: a table with lot 3,
                        ' sequence 5 and code 120 is stored as NR_ITEM 5 and displayed as 120. If
                        ' no row matches, Value is left unchanged.
                        If glfProcesso.TabelasPreco.LocateWhere("NR_LOTE = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE & " AND NR_SEQUENCIA = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM, True) Then

                            Value = glfProcesso.TabelasPreco.FieldByName("CD_TABELA").AsInteger

                        End If

                    Else

                        Value = glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM

                    End If

                Case 3 'Item Edital

                    Value = glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ITEM_EDITAL

                Case 4 'Descrição Atestado

                    Value = glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ATESTADO

                Case 5 'Percentual

                    Value = If(glfProcessoAudesp.ProcessoAudesp_Atestado.VL_PERC_ATESTADO = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Atestado.VL_PERC_ATESTADO))

                Case 6 'Quantidade

                    Value = If(glfProcessoAudesp.ProcessoAudesp_Atestado.QT_ATESTADO = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_Atestado.QT_ATESTADO))

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Only column 2 has a tooltip: the price table description or the material description of the
    ''' row's lot and item, located the same way Fetch does it.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgAtestadoDesempenho.FetchToolTip

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Atestado.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Atestado.Index = Row

            Select Case Col

                Case 2 'Item

                    If glfProcesso.inMaiordescontoTabela Then

                        If glfProcesso.TabelasPreco.LocateWhere("NR_LOTE = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE & " AND NR_SEQUENCIA = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM, True) Then

                            Value = glfProcesso.TabelasPreco.FieldByName("DS_TABELA").AsString

                        End If

                    Else

                        If glfProcesso.ProcessoItens.ItemObjeto.LocateWhere("Lote = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE & " AND nrItem = " & glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM, True) Then

                            Value = glfProcesso.ProcessoItens.ItemObjeto.FieldByName("daMaterial").AsString

                        End If

                    End If

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Appends a blank record whatever the value of Row, then resizes the grid to the new count.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_RowInsert(ByVal Row As Integer) Handles trgAtestadoDesempenho.RowInsert

        Try


            glfProcessoAudesp.ProcessoAudesp_Atestado.Insert()

            trgAtestadoDesempenho.Rows = glfProcessoAudesp.ProcessoAudesp_Atestado.count

            Call habilitaBotaoPreencherItensAtestado()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' In the lot column only digits and backspace get through; setting KeyAscii to 0 swallows any
    ''' other key.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_keyPress(ByRef KeyAscii As Short) Handles trgAtestadoDesempenho.KeyPress

        Try

            If trgAtestadoDesempenho.ColumnIndex = 1 Then

                ' Each keystroke is a single character, so IsNumeric6 tests one character at a
                ' time.
                If VB6Methods.IsNumeric6(VB6VariantMethods.Chr6(KeyAscii)) = False And VB6VariantMethods.Chr6(KeyAscii) <> ControlChars.Back Then

                    KeyAscii = 0 'Reset invalid (non-numeric)

                End If
            End If

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Whole-grid validation runs only after supValidaCampo accepts the grid.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_Leave() Handles trgAtestadoDesempenho.Leave

        Try

            'verifica se o objeto está preenchido (verifica se objeto não é 'null'), sem processar o conteúdo
            If supValidaCampo(trgAtestadoDesempenho) = False Then Exit Sub

            Call funValidaAtestadoDesempenho()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Each check that fails sets Cancel and exits before writing, so the record keeps its earlier
    ''' value. Rows past the count are ignored.
    ''' </summary>
    Private Sub trgAtestadoDesempenho_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAtestadoDesempenho.CellValidate

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Atestado.count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Atestado.Index = Row

            Select Case Col

                Case 1

                    If Value <> String.Empty Then

                        Dim loLoteAchou As Boolean

                        ' The typed lot must exist in the source used by the current mode.
                        If glfProcesso.inMaiordescontoTabela Then
                            loLoteAchou = glfProcesso.TabelasPreco.Locate("NR_LOTE", Val(Value))
                        Else
                            loLoteAchou = glfProcesso.ProcessoItens.Lote.Locate("Lote", Val(Value))
                        End If

                        If loLoteAchou = False Then

                            Call subExibeMensagemAdvertencia("Lote não cadastrado.", tab2, 0)

                            Cancel = True

                            Exit Sub

                        End If

                        glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE = Val(Value)

                    Else

                        ' An emptied lot is stored as -1, which Fetch shows as blank.
                        glfProcessoAudesp.ProcessoAudesp_Atestado.NR_LOTE = -1

                    End If

                Case 2 'Item Licitação

                    ' Val gives 0 for both empty and non-numeric text, so either one is reported
                    ' as a missing required field.
                    If Val(Value) = 0 Then

                        Call subExibeMensagemCampoObrigatorio(tab2, 0)

                        Cancel = True

                        Exit Sub
                    End If

                    If glfProcesso.inMaiordescontoTabela Then

                        ' The lot filter comes from the grid's column 1 text, not from the stored
                        ' NR_LOTE.
                        If glfProcesso.TabelasPreco.LocateWhere("NR_LOTE = " & Val(trgAtestadoDesempenho.ColumnText(1)) & " AND CD_TABELA = " & Val(Value), True) = False Then

                            Call subExibeMensagemAdvertencia("Tabela não cadastrada.", tab2, 0)

                            Cancel = True

                            Exit Sub

                        End If

                        ' LocateWhere leaves the cursor on the matched row, so this stores that
                        ' row's NR_SEQUENCIA and not the typed table code.
                        glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM = glfProcesso.TabelasPreco.FieldByName("NR_SEQUENCIA").AsInteger

                    Else

                        If glfProcesso.ProcessoItens.ItemObjeto.LocateWhere("Lote = " & Val(trgAtestadoDesempenho.ColumnText(1)) & " AND nrItem = " & Val(Value), True) = False Then

                            Call subExibeMensagemAdvertencia("Item não cadastrado.", tab2, 0)

                            Cancel = True

                            Exit Sub

                        End If

                        ' In item mode the typed item number itself is stored.
                        glfProcessoAudesp.ProcessoAudesp_Atestado.NR_ITEM = Val(Value)

                    End If

                Case 3 'Item Edital

                    If Value = Nothing Then

                        Call subExibeMensagemCampoObrigatorio(tab2, 0)

                        Cancel = True

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ITEM_EDITAL = Value

                Case 4 'Descrição Atestado

                    If Value = Nothing Then

                        Call subExibeMensagemCampoObrigatorio(tab2, 0)

                        Cancel = True

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Atestado.DS_ATESTADO = Value

                Case 5 'Percentual

                    ' Both an empty value and the literal "0" count as missing.
                    If Value = Nothing Or Value = "0" Then

                        Call subExibeMensagemCampoObrigatorio(tab2, 0)

                        Cancel = True

                        Exit Sub
                    End If

                    ' Values up to 100 pass, so 100 is accepted and 100,01 is rejected. Text that
                    ' CDec cannot convert raises an error, which the Catch block reports.
                    If CDec(Value) > 100 Then

                        Call subExibeMensagemAdvertencia("O percentual do Objeto Licitado não pode ultrapassar 100,00%.", tab2, 0)

                        Cancel = True

                        Exit Sub

                    End If

                    glfProcessoAudesp.ProcessoAudesp_Atestado.VL_PERC_ATESTADO = Value

                Case 6 'Quantidade

                    If Value = Nothing Or Value = "0" Then

                        Call subExibeMensagemCampoObrigatorio(tab2, 0)

                        Cancel = True

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Atestado.QT_ATESTADO = Value

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the publication vehicle grid. A zero supplier code is shown as blank. Column 4 maps
    ''' flag "S" to 0, "N" to 1 and anything else to -1, which is the reverse of
    ''' trgEdital_CellValidate.
    ''' </summary>
    Private Sub trgEdital_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEdital.Fetch

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Veiculos.Count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Veiculos.Index = Row

            Select Case Col
                Case 1 'Veículo de Publicação

                    If IsZero(glfProcessoAudesp.ProcessoAudesp_Veiculos.CD_FORNECEDOR) Then
                        Value = Nothing
                    Else
                        Value = glfProcessoAudesp.ProcessoAudesp_Veiculos.CD_FORNECEDOR
                    End If


                Case 2 'Descrição

                    Value = glfProcessoAudesp.ProcessoAudesp_Veiculos.Descricao

                Case 3 'Data Publicação

                    Value = glfProcessoAudesp.ProcessoAudesp_Veiculos.DT_PUBLICACAO

                Case 4 'Edital com Atos Oficiais

                    Value = If(glfProcessoAudesp.ProcessoAudesp_Veiculos.FL_ATOSOFICIAIS = "S", 0, If(glfProcessoAudesp.ProcessoAudesp_Veiculos.FL_ATOSOFICIAIS = "N", 1, -1))
            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Only column 4 is checked here. -1 means no option was chosen and is reported as required; 0
    ''' is stored as "S" and 1 as "N".
    ''' </summary>
    Private Sub trgEdital_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEdital.CellValidate

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_Veiculos.Count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_Veiculos.Index = Row

            Select Case Col

                Case 4 'Edital com Atos Oficiais

                    If Val(Value) = -1 Then

                        Call subExibeMensagemCampoObrigatorio(tab1, 6)

                        Cancel = True

                        Exit Sub
                    End If

                    glfProcessoAudesp.ProcessoAudesp_Veiculos.FL_ATOSOFICIAIS = If(Val(Value) = 0, "S", If(Val(Value) = 1, "N", Nothing))

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Follows the same delete pattern as the certificate grid, then recomputes whether column 4
    ''' can be edited for the record that is now current.
    ''' </summary>
    Private Sub trgIndicesEconomicos_RowDelete(ByVal Row As Integer) Handles trgIndicesEconomicos.RowDelete

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index = Row

            If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.EOF = False Then

                glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Delete()

            End If

            trgIndicesEconomicos.Rows = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count

            Call subHabilitaDesabilitaCamposIndiceEconomicos()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' A VL_INDICE of 0 is shown as blank.
    ''' </summary>
    Private Sub trgIndicesEconomicos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgIndicesEconomicos.Fetch

        Try

            If Row > glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count Then
                Exit Sub
            End If

            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index = Row

            Select Case Col

                Case 1 'Descrição

                    Value = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_ITEM_EDITAL

                Case 2 'Índice Econômico

                    Value = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM

                Case 3 'Resultado

                    Value = If(glfProcessoAudesp.ProcessoAudesp_IndicesEcon.VL_INDICE = 0, Nothing, CObj(glfProcessoAudesp.ProcessoAudesp_IndicesEcon.VL_INDICE))

                Case 4 'Descrição

                    Value = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.DS_OUTROS

            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Colours each row by its index code: code 8 gets one background colour with foreground 0, and
    ''' every other code gets a different background. Setting Index here moves the collection's
    ''' shared position, which is why the other handlers set Index themselves before reading.
    ''' </summary>
    Private Sub trgIndicesEconomicos_FetchAttributesExt(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Conteudo As String, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgIndicesEconomicos.FetchAttributesExt

        glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index = Row

        Select Case glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM

            Case 8

                BgColor = &H80000005
                FgColor = 0

            Case Else

                BgColor = &H80000006

        End Select

    End Sub

    ''' <summary>
    ''' Appends a blank record, resizes the grid, then refreshes the editability of column 4.
    ''' </summary>
    Private Sub trgIndicesEconomicos_RowInsert(ByVal Row As Integer) Handles trgIndicesEconomicos.RowInsert

        Try

            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Insert()

            trgIndicesEconomicos.Rows = glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count

            Call subHabilitaDesabilitaCamposIndiceEconomicos()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    Private Sub trgIndicesEconomicos_Leave() Handles trgIndicesEconomicos.Leave

        Try

            'verifica se o objeto está preenchido (verifica se objeto não é 'null'), sem processar o conteúdo
            If supValidaCampo(trgIndicesEconomicos) = False Then Exit Sub

            ' Whole-grid validation runs only after supValidaCampo accepts the grid.
            Call funValidaIndicesEconomicos()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the record at the current Index, so callers must position the collection first. Column
    ''' 4 (DS_OUTROS) becomes editable only when CD_INDICE_ECONOM is 8. When the collection is empty
    ''' the column is left as it was.
    ''' </summary>
    Private Sub subHabilitaDesabilitaCamposIndiceEconomicos()

        If glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count > 0 Then

            trgIndicesEconomicos.ColumnEditable(4) = (glfProcessoAudesp.ProcessoAudesp_IndicesEcon.CD_INDICE_ECONOM = 8)

        End If

    End Sub

    ''' <summary>
    ''' Moving to another grid row repositions the collection on that row and updates whether column
    ''' 4 can be edited. Rows past the count are skipped, since they have no record behind them.
    ''' </summary>
    Private Sub trgIndicesEconomicos_RowChange() Handles trgIndicesEconomicos.RowChange

        Try

            If trgIndicesEconomicos.RowIndex > glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Count Then Exit Sub

            glfProcessoAudesp.ProcessoAudesp_IndicesEcon.Index = trgIndicesEconomicos.RowIndex

            Call subHabilitaDesabilitaCamposIndiceEconomicos()

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub


End Class
