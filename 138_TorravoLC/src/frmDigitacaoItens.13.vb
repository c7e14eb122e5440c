' Handles the grid and field events of the item-entry form: the item list grid (trgItens), the
' grid that spreads an item over expense rows (trgItemDespesa), and a few item fields. Fetch
' handlers fill grid cells by moving the shared datasets glfDigItem and glfCloneItemDespesa to the
' requested row. CellValidate writes edited quantities or values into the current expense row and
' checks that their sums do not exceed the item's, and Leave checks that the sums match before
' saving with subGravaDados. A control Tag of "#" works as a flag shared by these handlers, and
' glfCancelaLostFocus lets CellValidate make the next Leave skip its checks once. Every handler
' catches errors and shows a translated message.
Option Strict Off
Option Explicit On

Imports [AS].Comum.clsString
Imports [AS].Comum.clsDatabase
Imports SULibrary
Imports SUControls

Partial Public Class frmDigitacaoItens
    Inherits SUControls.SUForm

#Region "Itens XDespesa"

    ''' <summary>
    ''' The grid calls this once per visible cell to get its text; the row number is used directly
    ''' as the dataset position.
    ''' </summary>
    Private Sub trgItemDespesa_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgItemDespesa.Fetch

        On Error GoTo PROC_ERR
        ' Until the expense dataset has been created there is nothing to show, so the cell stays
        ' blank.
        If glfCloneItemDespesa Is Nothing Then Exit Sub

        ' Rows past the dataset's count and hidden columns are skipped, leaving Value as the grid
        ' passed it.
        If Row > glfCloneItemDespesa.Count Or Not trgItemDespesa.ColumnVisible(Col) Then Exit Sub

        ' This moves the shared cursor, so code that reads glfCloneItemDespesa after a repaint
        ' sees the last fetched row as current.
        glfCloneItemDespesa.Index = Row

        Select Case Col

            Case 1 'Exercicio
                Value = glfCloneItemDespesa.FieldByName("dtAnoExercicio").AsInteger

            Case 2 'Unidade Orçamentária
                Value = glfCloneItemDespesa.FieldByName("cdDespesa").AsInteger

            Case 3 'Fonte
                Value = glfCloneItemDespesa.FieldByName("cdFonteRecurso").AsInteger

            Case 4 'Subelemento
                Value = glfCloneItemDespesa.FieldByName("cdAplicacao").AsInteger

            Case 5 'Tipo de Aplicação
                Value = glfCloneItemDespesa.FieldByName("dsDespesa").AsString

            Case 6 'Quantidade
                Value = glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency

            Case 7 'Valor
                Value = glfCloneItemDespesa.FieldByName("VL_ESTIMADO").AsCurrency

            Case 8 'UG
                Value = glfCloneItemDespesa.FieldByName("cdUG").AsInteger

            Case 9 'Conta Contábil
                Value = glfCloneItemDespesa.FieldByName("cdConta").AsInteger

            Case 10 'Finalidade
                Value = glfCloneItemDespesa.FieldByName("dsRecurso").AsString

            ' Columns 6 and 11 both read qtdeItem; CellValidate also writes qtdeItem for edits in
            ' either column.
            Case 11 'Valor de Ata
                Value = glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency

        End Select

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' A Tag of "#" means another handler is rebuilding the grids (see trgItens_Click), so entering
    ''' the grid then does nothing.
    ''' </summary>
    Private Sub trgItemDespesa_Enter() Handles trgItemDespesa.Enter

        On Error GoTo PROC_ERR
        If trgItemDespesa.Tag = "#" Then Exit Sub

        Select Case glfTipoTela

            Case enuTela.enuItens, enuTela.enuItensXDespesa
                If fraMenu.Visible Then fraMenu.Visible = False

        End Select

        ' With no expense rows yet, the rows are built on entry; on the item-by-expense screen
        ' this needs a positive item number, product code and quantity, and a blank quantity
        ' counts as 0 so CDec does not fail (e.g. "" becomes 0, which exits).
        If glfCloneItemDespesa.Count = 0 Then
            If glfTipoTela = enuTela.enuItensXDespesa Then
                If Val(Me.msknrItem.Text) <= 0 Or Val(Me.mskcdProduto.Text) <= 0 Or CDec(If(Trim(Me.txtqtItemObjeto.Text) = "", 0, Me.txtqtItemObjeto.Text)) <= 0 Then Exit Sub
            End If

            subMostraItemXDespesa(True)
        Else

            ' This runs only when expense rows already exist, before the cursor is placed on the
            ' first cell.
            VerificaDespesas_ViradaAnual(1)

            'O Click na coluna do primeiro Edit está sendo disparado sozinho, assim que o foco é passado para o Grid.
            'O Código abaixo evita esse problema
            subPosicionaLinhaXColunaGrid(trgItemDespesa, 1, 1)

        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' The order is: field validation, the re-entry and read-only guard, setting the Tag flag, the
    ''' one-time skip from CellValidate, the sum checks, the screen validations, and finally the
    ''' save.
    ''' </summary>
    Private Sub trgItemDespesa_Leave() Handles trgItemDespesa.Leave

        On Error GoTo PROC_ERR
        If Not supValidaCampo(trgItemDespesa) Then
            Exit Sub
        End If

        ' If the flag is already set, or the form is read-only, this Leave only clears the flag
        ' and returns, so the next Leave validates normally.
        If trgItemDespesa.Tag = "#" Or glfSomenteLeitura Then
            trgItemDespesa.Tag = ""
            Exit Sub
        End If

        ' The flag is set before any message box appears, so focus changes caused by that message
        ' do not run this handler again.
        trgItemDespesa.Tag = "#"

        ' CellValidate sets this after it zeroes an over-allocated row; the flag is consumed here
        ' so the user does not get a second message for the same edit.
        If glfCancelaLostFocus Then
            glfCancelaLostFocus = False
            trgItemDespesa.Tag = ""
            Exit Sub
        End If

        'Verificar a soma de despesas com a quantidade (conteiner Itens Despesa)
        If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then
            If Not funVerificaTotalQuantidade(enuTipo.enuDiferente) Then
                supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do item.", vbExclamation)
                ' Clearing the flag before sending focus back makes the next Leave run the full
                ' checks again; focus is moved only if the grid is visible.
                trgItemDespesa.Tag = ""
                If trgItemDespesa.Visible Then
                    supVoltaCampo(trgItemDespesa)
                End If
                Exit Sub
            End If

            'Verificar a soma de despesas com o Valor estimado (conteiner Itens Despesa)
            If Not funVerificaTotalEstimado(enuTipo.enuDiferente) Then
                supSMsgBox("A somatória dos valores informados para as despesas é diferente do valor total do item.", vbExclamation)
                trgItemDespesa.Tag = ""
                If trgItemDespesa.Visible Then
                    supVoltaCampo(trgItemDespesa)
                End If
                Exit Sub
            End If
        Else    'NTSA10-2028 - quantidade e valor devem ser distribuidos entre todas as despesas pré-vinculadas
            Dim obj As New clsPARAMETRO_VINCULO_DESPESA
            ' The obligation parameters are loaded for the current process with the Edital
            ' attachment type, and they decide whether the two sum checks below apply.
            obj.CarregaParametrosObrigatoriedadeDespesa(glfIProcesso, enuFuncTipoAnexo.Edital, False)
            If obj.executaValidacaoRateioDespesaEntreItens Then
                'Verificar a soma de despesas com a quantidade (conteiner Itens Despesa)
                If Not funVerificaTotalQuantidade(enuTipo.enuDiferente) Then
                    supSMsgBox("A somatória da quantidade informada para as despesas é diferente da quantidade do item.", vbExclamation)
                    trgItemDespesa.Tag = ""
                    If trgItemDespesa.Visible Then
                        supVoltaCampo(trgItemDespesa)
                    End If
                    Exit Sub
                End If

                'Verificar a soma de despesas com o Valor estimado (conteiner Itens Despesa)
                If Not funVerificaTotalEstimado(enuTipo.enuDiferente) Then
                    supSMsgBox("A somatória dos valores informados para as despesas é diferente do valor total do item.", vbExclamation)
                    trgItemDespesa.Tag = ""
                    If trgItemDespesa.Visible Then
                        supVoltaCampo(trgItemDespesa)
                    End If
                    Exit Sub
                End If
            End If
        End If

        ' When the screen validations fail, the handler returns here without saving.
        If Not funEfetuaValidacoesTela() Then Exit Sub

        glfCancelaLostFocus = False

        Select Case glfTipoTela

            Case enuTela.enuItensXDespesa, enuTela.enuDespesa
                ' The save runs only on the item-by-expense and expense screens, and the argument
                ' is True when the active control is the button bar named sbbButtonBar.
                subGravaDados(Me.ActiveControl6.Name = "sbbButtonBar")

        End Select

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Edits are handled only in three cases: column 11 for extra-budget processes, column 6 in
    ''' quantity mode, and column 7 in fixed-value mode. Every other cell passes through to the
    ''' refresh.
    ''' </summary>
    Private Sub trgItemDespesa_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgItemDespesa.CellValidate

        Dim vlPosicaoAtual As Single
        Dim vlOK As Boolean
        Dim vlValor As Decimal

        On Error GoTo PROC_ERR
        ' Header rows, rows past the grid's row count, and edits made while the flag is set are
        ' ignored.
        If Row <= 0 Then
            Exit Sub
        End If

        If Row > trgItemDespesa.Rows Then
            Exit Sub
        End If

        If trgItemDespesa.Tag = "#" Then
            Exit Sub
        End If

        ' Each branch first checks that an item is in context: a lot of 0 or more and an item
        ' number above 0, taken from the typed fields or from the selected row of trgItens.
        If Col = 11 And glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoExtraOrcamentario Then
            vlOK = False

            Select Case glfTipoTela
                Case enuTela.enuItensXDespesa
                    vlOK = Val(Me.mskLote.Text) >= 0 And Val(msknrItem.Text) > 0

                Case enuTela.enuDespesa
                    If trgItens.RowIndex <= -1 Then Exit Sub

                    glfDigItem.Index = trgItens.RowIndex
                    vlOK = glfDigItem.FieldByName("Lote").Value >= 0 And glfDigItem.FieldByName("nrItem").Value > 0

            End Select

            If vlOK Then
                glfCloneItemDespesa.Index = Row

                ' A value that modLCComum.IsZero reports as zero is replaced by "0" so the CDec
                ' conversion below cannot fail on it.
                If modLCComum.IsZero(Value) Then
                    Value = "0"
                End If

                glfCloneItemDespesa.FieldByName("qtdeItem").Value = CDec(Value)

                'Verificar a soma de despesas com o valor de Ata

                vlPosicaoAtual = Row

                ' enuMaior checks only that the sum does not exceed the item's quantity. If it
                ' does, Cancel = True rejects the edit and the user stays in the cell.
                If Not funVerificaTotalQuantidade(enuTipo.enuMaior) Then

                    Row = vlPosicaoAtual

                    supSMsgBox("A somatória da quantidade informada para as despesas é superior da quantidade do Item.", vbExclamation)

                    Cancel = True

                    Exit Sub
                Else
                    Row = vlPosicaoAtual

                    subCalculaTotalItemxDespesa()
                End If

            End If

        ElseIf Col = 6 And optQuantidade.Value Then    'NTSA10-2028 - quantidade e valor devem ser distribuidos entre todas as despesas pré-vinculadas
            ' Quantity mode: the typed quantity also sets the row's estimated value from the
            ' item's unit quote.
            vlOK = False

            Select Case glfTipoTela
                Case enuTela.enuItensXDespesa
                    vlOK = Val(Me.mskLote.Text) >= 0 And Val(msknrItem.Text) > 0

                Case enuTela.enuDespesa
                    If trgItens.RowIndex <= -1 Then Exit Sub

                    glfDigItem.Index = trgItens.RowIndex
                    vlOK = glfDigItem.FieldByName("Lote").Value >= 0 And glfDigItem.FieldByName("nrItem").Value > 0

            End Select

            If vlOK Then
                'NTSA10-2029 - incluso limite de receita no processo
                If modLCComum.IsZero(Value) Then
                    Value = "0"
                End If

                ' The expense cursor is placed on the edited row before both fields are written.
                glfCloneItemDespesa.Index = Row

                If glfTipoTela = enuTela.enuItens Or glfTipoTela = enuTela.enuItensXDespesa Then
                    If modLCComum.IsZero(txtvlCotacaoItem.Text) Then txtvlCotacaoItem.Text = "0"
                    ' For example, a quantity of 3 with a unit quote of 12.50 gives VL_ESTIMADO
                    ' 37.50; a zero or blank quote is first set to "0".
                    vlValor = CDec(Value) * CDec(txtvlCotacaoItem.Text)
                ElseIf glfTipoTela = enuTela.enuDespesa Then
                    If trgItens.RowIndex <= -1 Then Exit Sub

                    glfDigItem.Index = trgItens.RowIndex
                    ' On the expense screen the unit quote comes from the selected item row
                    ' instead of the text field.
                    vlValor = CDec(Value) * CDec(glfDigItem.FieldByName("vlCotacaoItem").AsCurrency)
                End If

                glfCloneItemDespesa.FieldByName("qtdeItem").Value = CDec(Value)
                glfCloneItemDespesa.FieldByName("VL_ESTIMADO").Value = CDec(vlValor)

                vlPosicaoAtual = Row

                ' SaveIndex is taken before the sum check, and LoadIndex is called only when the
                ' check fails, before the row is zeroed.
                glfCloneItemDespesa.SaveIndex()

                If Not funVerificaTotalQuantidade(enuTipo.enuMaior) Then

                    glfCloneItemDespesa.LoadIndex()

                    Row = vlPosicaoAtual

                    supSMsgBox("A somatória da quantidade informada para as despesas é superior da quantidade do Item.", vbExclamation)

                    ' Unlike column 11, an over-allocation here is not rejected: the cell,
                    ' qtdeItem and VL_ESTIMADO are all set to 0, the edit is accepted (Cancel =
                    ' False), and glfCancelaLostFocus makes the next Leave skip its sum checks.
                    Value = "0"   'NTSA10-2028 - Correção, poque o valor não era atualizado na origem (requisição)
                    glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency = 0      'NTSA10-2028 - Correção, poque o valor não era atualizado na origem (requisição)
                    glfCloneItemDespesa.FieldByName("VL_ESTIMADO").Value = 0        'NTSA10-2028 - Correção, poque o valor não era atualizado na origem (requisição)

                    Cancel = False
                    glfCancelaLostFocus = True
                    Exit Sub
                Else
                    ' On success the skip flag is cleared so the next Leave runs its checks
                    ' normally, and the item-by-expense total is recalculated.
                    glfCancelaLostFocus = False

                    Row = vlPosicaoAtual

                    subCalculaTotalItemxDespesa()
                End If
            End If

        ElseIf Col = 7 And optValorFixo.Value Then    'NTSA10-2028 - quantidade e valor devem ser distribuidos entre todas as despesas pré-vinculadas
            ' Fixed-value mode: only VL_ESTIMADO is written from the typed value, and quantity is
            ' left as it is on success.
            vlOK = False

            Select Case glfTipoTela
                Case enuTela.enuItensXDespesa
                    vlOK = Val(Me.mskLote.Text) >= 0 And Val(msknrItem.Text) > 0

                Case enuTela.enuDespesa
                    If trgItens.RowIndex <= -1 Then Exit Sub

                    glfDigItem.Index = trgItens.RowIndex
                    vlOK = glfDigItem.FieldByName("Lote").Value >= 0 And glfDigItem.FieldByName("nrItem").Value > 0

            End Select

            If vlOK Then
                'NTSA10-2029 - incluso limite de receita no processo
                If modLCComum.IsZero(Value) Then
                    Value = "0"
                End If

                glfCloneItemDespesa.Index = Row
                glfCloneItemDespesa.FieldByName("VL_ESTIMADO").Value = CDec(Value)

                vlPosicaoAtual = Row

                glfCloneItemDespesa.SaveIndex()

                'Verificar a soma de despesas com o valor Estimado

                If Not funVerificaTotalEstimado(enuTipo.enuMaior) Then

                    glfCloneItemDespesa.LoadIndex()

                    Row = vlPosicaoAtual

                    ' On over-allocation the row's quantity and value are zeroed and the next
                    ' Leave is told to skip its checks, while Value, the text typed in the cell,
                    ' is left as typed.
                    supSMsgBox("A somatória dos valores informados para as despesas é superior ao valor Total do Item.", vbExclamation)

                    Cancel = False
                    glfCancelaLostFocus = True
                    glfCloneItemDespesa.FieldByName("qtdeItem").AsCurrency = 0      'NTSA10-2028 - Correção, poque o valor não era atualizado na origem (requisição)
                    glfCloneItemDespesa.FieldByName("VL_ESTIMADO").Value = 0        'NTSA10-2028 - Correção, poque o valor não era atualizado na origem (requisição)
                    Exit Sub
                Else
                    glfCancelaLostFocus = False

                    Row = vlPosicaoAtual

                    subCalculaTotalItemxDespesa()
                End If
            End If

        End If

        ' The grid is redrawn after each accepted edit and whenever no branch applied.
        trgItemDespesa.Refresh(0)

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region "Itens"

    ''' <summary>
    ''' Selecting an item row drives the rest of the form through its own field handlers, by typing
    ''' values in and tabbing out.
    ''' </summary>
    Private Sub trgItens_Click() Handles trgItens.Click

        On Error GoTo PROC_ERR
        Select Case glfTipoTela

            Case enuTela.enuItens
                If trgItens.RowIndex <= -1 Then Exit Sub

                ' On the items screen the dataset cursor follows the grid selection before lot and
                ' item number are read.
                glfDigItem.Index = trgItens.RowIndex

                Dim Lote As Integer

                Dim NrItem As Integer

                Lote = glfDigItem.FieldByName("Lote").Value

                NrItem = glfDigItem.FieldByName("nrItem").Value

                'Não limpar os campos 'Lote' e 'NrItem'
                subLimpaCampos(False)

                ' The lot is written into its masked field and TAB is sent so that field's Leave
                ' handler runs; DoEvents6 lets that keystroke be processed before the item number
                ' field is filled and tabbed out the same way.
                supVoltaCampo(mskLote)
                mskLote.Text = Lote

                modRotinas.SendKeys("{TAB}", False)
                VBLibrary.VB6Methods.DoEvents6()

                If glfTipoTela = enuTela.enuItens Then
                    supVoltaCampo(msknrItem)
                    msknrItem.Text = NrItem

                    modRotinas.SendKeys("{TAB}", False)
                End If

            Case enuTela.enuDespesa
                'Código adicionado para mostrar as Unidades Orçamentárias de acordo com a Submodalidade de Compra
                Dim intTipoExecutacao As Short

                ' This case reads the execution type and material from glfDigItem at its current
                ' position; it does not set the index from RowIndex.
                intTipoExecutacao = glfDigItem.FieldByName("CODIGO_TIPO_EXECUCAO").Value

                'CDMAT-506 - Exibir Unidade de Medida em novas telas
                clsDigitacaoItensService.funValidaProduto(CInt(Val(glfDigItem.FieldByName("cdMaterial").Value)), glfdaMaterial, glfUM, glfTipoProduto, glfIProcesso.tpCompra, 1)

                ' The option buttons are set between subOptionTag("#") and subOptionTag(""), the
                ' same flag convention the grids use.
                subOptionTag("#")

                ' Execution type 0 or 1 selects quantity mode and higher values select fixed-value
                ' mode, which decides whether CellValidate accepts edits in column 6 or column 7.
                If intTipoExecutacao <= 1 Then
                    optQuantidade.Value = True
                Else
                    optValorFixo.Value = True
                End If

                AjustaMascaraCampoVlCotacaoItem(intTipoExecutacao <= 1)

                subOptionTag("")

                ' Both grid flags stay set while the expense rows and grid layout are rebuilt, so
                ' their Enter and CellValidate handlers do nothing until the flags are cleared and
                ' focus moves to the expense grid.
                trgItens.Tag = "#"
                Me.trgItemDespesa.Tag = "#"

                subMostraItemXDespesa(True)

                subMontaGrid()

                trgItens.Tag = ""
                Me.trgItemDespesa.Tag = ""

                supVoltaCampo(trgItemDespesa)

        End Select

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' The row number is assigned straight to glfDigItem.Index, and each column maps to one item
    ''' field.
    ''' </summary>
    Private Sub trgItens_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgItens.Fetch

        On Error GoTo PROC_ERR
        glfDigItem.Index = Row

        Select Case Col

            Case 1
                Value = glfDigItem.FieldByName("Lote").AsInteger

            Case 2
                Value = glfDigItem.FieldByName("NrItem").AsInteger

            Case 3
                Value = glfDigItem.FieldByName("cdMaterial").AsInteger

            Case 4
                Value = glfDigItem.FieldByName("daMaterial").AsString

            Case 5
                Value = glfDigItem.FieldByName("sgUnidadeMedida").AsString

            Case 6
                Value = glfDigItem.FieldByName("qtItemObjeto").AsCurrency

            Case 7
                Value = glfDigItem.FieldByName("vlCotacaoItem").AsCurrency

            Case 8
                ' The total is formatted with group separators and two decimals using the current
                ' culture, e.g. 1234567.5 becomes "1,234,567.50" under English separators.
                Value = Format(glfDigItem.FieldByName("vlTotalItem").AsCurrency, "###,###,##0.00")

        End Select

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub trgItens_Enter() Handles trgItens.Enter

        On Error GoTo PROC_ERR
        Select Case glfTipoTela

            Case enuTela.enuItens, enuTela.enuItensXDespesa
                If fraMenu.Visible Then
                    fraMenu.Visible = False
                End If

        End Select

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub trgItens_keyPress(ByRef KeyAscii As Short) Handles trgItens.KeyPress
        On Error GoTo PROC_ERR
        ' The space bar (ASCII 32) works as a click on the selected item row.
        If KeyAscii = 32 Then
            trgItens_Click()
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region "Itens XDespesa/despesa"

    Private Sub txtdsitemobjeto_Enter() Handles txtdsItemObjeto.Enter

        On Error GoTo PROC_ERR
        If fraMenu.Visible Then
            fraMenu.Visible = False
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub txtdsitemobjeto_KeyPress(ByRef KeyAscii As Short) Handles txtdsItemObjeto.KeyPress

        On Error GoTo PROC_ERR
        ' Swallowing Enter (ASCII 13) keeps the description on one line when typed.
        If KeyAscii = 13 Then
            KeyAscii = 0
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub txtdsitemobjeto_Leave() Handles txtdsItemObjeto.Leave

        On Error GoTo PROC_ERR
        If Not supValidaCampo(txtdsItemObjeto) Then Exit Sub

        ' Line breaks that still arrive, for example by paste, are removed when the field loses
        ' focus.
        If InStr(txtdsItemObjeto.Text, vbNewLine) > 0 Then
            txtdsItemObjeto.Text = funRemoveEnter(txtdsItemObjeto.Text)
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

#Region "Itens XDespesa Campos"

    Private Sub txtLimiteLance_Leave() Handles txtLimiteLance.Leave

        On Error GoTo PROC_ERR
        If fraMenu.Visible Then
            fraMenu.Visible = False
        End If

        If Not supValidaCampo(txtLimiteLance) Then Exit Sub

        ' The item is saved from this field only on the items screen, and only when neither the
        ' delivery-type combo nor the reference-source combo is visible.
        If Not cboTipoEntrega.Visible And Not cboFK_FONTE_REFERENCIA.Visible Then
            Select Case glfTipoTela
                Case enuTela.enuItens
                    subGravaDados(Me.ActiveControl6.Name = "sbbButtonBar")
            End Select
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub txtLimiteLote_Leave() Handles txtLimiteLote.Leave

        On Error GoTo PROC_ERR
        If fraMenu.Visible Then
            fraMenu.Visible = False
        End If

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Private Sub txtqtItemObjeto_Enter() Handles txtqtItemObjeto.Enter

        On Error GoTo PROC_ERR
        If fraMenu.Visible Then
            Me.fraMenu.Visible = False
        End If

        ' The mask is removed when the field is entered, so the user edits the bare number.
        txtqtItemObjeto.Text = supTiraMascara(txtqtItemObjeto.Text, 0)

        Exit Sub
PROC_ERR:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

#End Region

End Class
