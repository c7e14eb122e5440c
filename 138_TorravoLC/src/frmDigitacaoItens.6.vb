' Lays out the item-entry form for the current screen mode (items, items by expense, or expense)
' and computes the totals shown under its grids. subPosicionarTela drives the layout: it stacks
' the estimate and reference controls, calls the panel helpers, sets the item grid's row count
' from glfDigItem, refreshes the total, sizes the form, and then replays any pending lot/item
' selection. Other routines sum quantity and estimated value from a copy of glfCloneItemDespesa.
' They also build a checkbox tree of work/service types and subtypes, with check marks taken from
' glfCloneTIPO_OBRA_SERVICO. Each routine catches its own exceptions and shows a translated error
' message.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUErrosManager
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary

Partial Public Class frmDigitacaoItens
    Inherits SUForm

    ''' <summary>
    ''' Rebuilds the whole layout. parSetFocus = False skips moving focus to mskLote in the items
    ''' and items-by-expense modes.
    ''' </summary>
    Private Sub subPosicionarTela(Optional parSetFocus As Boolean = True)

        Try
            fraItens.Visible = True

            ' Requisition processes allow lot names of up to 50 characters in both lot-name
            ' fields.
            If glfIProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao Then
                txtNmLote.MaxLength = 50
                mskLoteExpandido.MaxLength = 50
            End If

            'Freeze Controles do grid
            If (glbUF.Value = "MG" And glfIProcesso.TipoCredenciamento = enuTipoCredenciamento.Audesp) Then
                ' For MG with Audesp credentialing, the items frame grows to 3120 to show the
                ' min/max quantity fields, and the expense grid is moved to sit directly below it.
                fraItens.Height = 3120
                fraDespesaGrid.Top = fraItens.Top + fraItens.Height
                lblTipoQuantidade.Visible = True
                cboTipoQuantidade.Visible = True
                mskQtdMinima.Visible = True
                mskQtdMaxima.Visible = True
                txtqtMinima.Visible = False
            End If

            ' When the quantity controls stay hidden, the value, limit and delivery row moves up
            ' to 2400. The label sits 40 lower so its text lines up with the controls.
            If Not (cboTipoQuantidade.Visible) And Not (mskQtdMinima.Visible) And Not (mskQtdMaxima.Visible) Then
                txtvlCotacaoItem.Top = 2400
                txtLimiteLance.Top = 2400
                cboTipoEntrega.Top = 2400
                lblTipoEntrega.Top = 2440
            End If

            ' Each following row sits 75 below the previous one. This chain uses the final
            ' txtvlCotacaoItem.Top, so it must run after the block above.
            mskDT_REFERENCIA_VALOR_ESTIMADO.Top = txtvlCotacaoItem.Top + txtvlCotacaoItem.Height + 75
            mskPC_BDI_ESTIMADO.Top = mskDT_REFERENCIA_VALOR_ESTIMADO.Top
            mskPC_ENCARGO_SOCIAL_ESTIMADO.Top = mskDT_REFERENCIA_VALOR_ESTIMADO.Top
            mskCD_FONTE_REFERENCIA.Top = mskDT_REFERENCIA_VALOR_ESTIMADO.Top + mskDT_REFERENCIA_VALOR_ESTIMADO.Height + 75
            fbnCadastroMaterial.Top = mskCD_FONTE_REFERENCIA.Top
            cboFK_FONTE_REFERENCIA.Top = mskCD_FONTE_REFERENCIA.Top
            lblFK_FONTE_REFERENCIA.Top = cboFK_FONTE_REFERENCIA.Top + 50
            fbnCadastroFonteReferencia.Top = cboFK_FONTE_REFERENCIA.Top
            mskNR_SEQUENCIA_PLANILHA_ORCAMENTARIA.Top = lblFK_FONTE_REFERENCIA.Top + lblFK_FONTE_REFERENCIA.Height + 100
            tabAudesp.Top = mskCD_FONTE_REFERENCIA.Top + mskCD_FONTE_REFERENCIA.Height + 75
            tabAudesp.Tab = 0

            _posicionaPaineisFraItensFraDespesaGrid()
            ' Every frame is hidden first; only the frames of the selected mode are shown again
            ' below.
            fraItens.Visible = False
            fraItensGrid.Visible = False
            fraDespesaGrid.Visible = False

            Select Case glfTipoTela
                Case enuTela.enuItens
                    ' Items-only mode puts the item grid where the expense grid would be, at the
                    ' same grid height.
                    fraItensGrid.Top = fraDespesaGrid.Top
                    fraItensGrid.Left = fraDespesaGrid.Left

                    trgItens.Height = trgItemDespesa.Height
                    lblTotalItensEdital.Top = trgItens.Top + trgItens.Height
                    lblVlTotalItensEdital.Top = lblTotalItensEdital.Top
                    ' The frame height is grid plus total label plus a 90 margin.
                    fraItensGrid.Height = trgItens.Height + lblVlTotalItensEdital.Height + 90

                    trgItens.Rows = glfDigItem.Count
                    trgItens.Refresh(0)

                    subCalculaTotalItens()

                    fbnVisualiza1.Picture = imlBotaoSelecao.ListImages.Item(2).Picture
                    fbnVisualiza2.Picture = imlBotaoSelecao.ListImages.Item(3).Picture
                    fbnVisualiza3.Picture = imlBotaoSelecao.ListImages.Item(5).Picture

                    fraItens.Visible = True
                    fraItensGrid.Visible = True
                    ' Lets the form repaint before focus is moved.
                    VB6Methods.DoEvents6()

                    If parSetFocus Then supVoltaCampo(mskLote)

                Case enuTela.enuItensXDespesa
                    PosicionaItemDespesa()

                    fbnVisualiza1.Picture = imlBotaoSelecao.ListImages.Item(1).Picture
                    fbnVisualiza2.Picture = imlBotaoSelecao.ListImages.Item(4).Picture
                    fbnVisualiza3.Picture = imlBotaoSelecao.ListImages.Item(5).Picture

                    fraItens.Visible = True
                    fraDespesaGrid.Visible = True

                    If parSetFocus Then supVoltaCampo(mskLote)


                ' Expense mode stacks the item grid under the button bar at fraItens' height, with
                ' the expense grid below it.
                Case enuTela.enuDespesa

                    PosicionaItemDespesa()

                    fraItensGrid.Top = sbbButtonBar.Top + sbbButtonBar.Height
                    fraItensGrid.Left = fraItens.Left
                    fraItensGrid.Height = fraItens.Height
                    lblTotalItensEdital.Top = fraItensGrid.Height - lblTotalItensEdital.Height
                    ' Work/service processes leave a 30 margin under the grid; others leave 100.
                    If glfObraServico Then
                        trgItens.Height = fraItensGrid.Height - lblTotalItensEdital.Height - 30
                    Else
                        trgItens.Height = fraItensGrid.Height - lblTotalItensEdital.Height - 100
                    End If
                    lblTotalItensEdital.Top = trgItens.Top + trgItens.Height
                    lblVlTotalItensEdital.Top = lblTotalItensEdital.Top
                    fraDespesaGrid.Top = fraItensGrid.Top + fraItensGrid.Height
                    ' Same height rule as PosicionaItemDespesa: grid, plus totals, plus the
                    ' execution-type adjustment.
                    fraDespesaGrid.Height = trgItemDespesa.Height + fraTotais.Height + CType(glfAjusteTipoExecucao, Single)

                    trgItens.Rows = glfDigItem.Count
                    trgItens.Refresh(0)

                    subCalculaTotalItens()

                    fbnVisualiza1.Picture = imlBotaoSelecao.ListImages.Item(1).Picture
                    fbnVisualiza2.Picture = imlBotaoSelecao.ListImages.Item(3).Picture
                    fbnVisualiza3.Picture = imlBotaoSelecao.ListImages.Item(6).Picture
                    fraItensGrid.Visible = True
                    fraDespesaGrid.Visible = True


            End Select

            ' The view buttons go under whichever grid is lowest on screen.
            Dim sngTopButtonView As Integer
            If fraDespesaGrid.Visible Then
                sngTopButtonView = fraDespesaGrid.Top + fraDespesaGrid.Height
            Else
                sngTopButtonView = fraItensGrid.Top + fraItensGrid.Height
            End If
            fbnVisualiza1.Top = sngTopButtonView
            fbnVisualiza2.Top = sngTopButtonView
            fbnVisualiza3.Top = sngTopButtonView

            ' The form is 600 taller than the bottom of the buttons.
            Me.Height = fbnVisualiza1.Height + fbnVisualiza1.Top + 600
            If fraItens.Visible Then
                Me.Width = fraItens.Width + 250
            Else
                Me.Width = fraItensGrid.Width + 330
            End If

            ' Centering only on the first pass keeps later re-layouts from moving the form.
            If glfPrimeiraVez Then
                supCentralizaForm(Me)
            End If

            If fraMenu.Visible Then fraMenu.Visible = False

            ' A pending selection needs a lot of 0 or more and an item above 0. It is replayed
            ' only for enuItens and enuDespesaXItem.
            If glfNrLote >= 0 And glfnrItem > 0 Then
                Select Case glfTipoTela
                    Case enuTela.enuItens, enuTela.enuDespesaXItem
                        supVoltaCampo(mskLote)
                        VB6Methods.DoEvents6()
                        ' The lot fields are filled and then the Leave handlers are called as if
                        ' the user had typed them. DoEvents between steps lets each handler's
                        ' effects settle.
                        mskLote.Text = glfNrLote
                        txtNmLote.Text = funAtualizaDescricaoLote(glfNrLote)
                        txtLimiteLote.Text = funAtualizaLimiteLote(glfNrLote)
                        cbLoteExclusivoMeEpp.Checked = funAtualizaLoteExclusivoMeEpp(glfNrLote) = "S"
                        mskLote_Leave()
                        VB6Methods.DoEvents6()
                        msknrItem.Text = glfnrItem
                        msknrItem_Leave()
                        ' Resetting to -1 makes the replay happen once, because -1 fails the check
                        ' above on the next call.
                        glfNrLote = -1
                        glfnrItem = -1
                End Select
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub


    ''' <summary>
    ''' Places fraItens under the button bar and stacks grid, totals and frame. For example, with an
    ''' adjustment of 300 and totals 500 tall, the frame is 2085 + 500 + 300 = 2885.
    ''' </summary>
    Private Sub PosicionaItemDespesa()

        Try

            fraItens.Top = sbbButtonBar.Top + sbbButtonBar.Height

            trgItemDespesa.Top = glfAjusteTipoExecucao
            trgItemDespesa.Height = 2085
            fraTotais.Top = trgItemDespesa.Top + trgItemDespesa.Height
            fraDespesaGrid.Top = fraItens.Top + fraItens.Height
            fraDespesaGrid.Height = trgItemDespesa.Height + fraTotais.Height + CType(glfAjusteTipoExecucao, Single)

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

    ''' <summary>
    ''' The "1=1" filter matches every row, so this sums vlTotalItem over all items. The result is
    ''' shown with grouped thousands and two decimals.
    ''' </summary>
    Private Sub subCalculaTotalItens()
        Dim curValor As Decimal

        Try
            curValor = glfDigItem.SumWhere("vlTotalItem", "1=1")
            lblVlTotalItensEdital.Caption = VB6Methods.Format6(curValor, "###,###,##0.00", 0, 0)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing on the items-only screen.
    ''' </summary>
    Private Sub subCalculaTotalItemxDespesa()
        Dim curValorEstimadoTotal As Decimal, curQuantidadeItemTotal As Decimal
        Dim clsDATA As New clsContainer

        Try
            If glfTipoTela <> enuTela.enuItens Then
                ' Loads a separate container from the clone, so summing does not use the clone
                ' itself.
                clsDATA.LoadFromContainer(glfCloneItemDespesa, "", False)
                clsDATA.LoadFieldsFromContainer(glfCloneItemDespesa)
                curValorEstimadoTotal = 0
                curQuantidadeItemTotal = 0

                ' Estimated value is summed only for tdpProcessoDespesa expense types. Otherwise
                ' it stays 0 and the label shows 0.00.
                If glfIProcesso.ProcessoDespesas.TipoDespesa = enuTipoDespesaProcesso.tdpProcessoDespesa Then curValorEstimadoTotal = clsDATA.SumWhere("VL_ESTIMADO", "1=1")

                curQuantidadeItemTotal = clsDATA.SumWhere("qtdeItem", "1=1")

                ' Quantity uses the system's expense-quantity mask; value uses a fixed two-decimal
                ' format.
                lblTotalQuantidade.Caption = VB6Methods.Format6(curQuantidadeItemTotal, glbMascaraQtdeMaterial.Mascara(enuTipoMascara.MascaraPadraoSistema_QuantidadeDespesa), 0, 0)
                lblTotalValorEstimado.Caption = VB6Methods.Format6(curValorEstimadoTotal, "#,####0.00", 0, 0)
            End If
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Reports whether a type, or a type/subtype pair, exists in glfCloneTIPO_OBRA_SERVICO. If both
    ''' ids are 0 or less it returns False without a lookup. (5,0) searches "FK_TIPO_OBRA_SERVICO =
    ''' 5", and (5,12) adds " AND FK_SUBTIPO_OBRA_SERVICO = 12".
    ''' </summary>
    Private Function funTipoObraServicoMarcado(parFK_TIPO_OBRA_SERVICO As Integer, parFK_SUBTIPO_OBRA_SERVICO As Integer) As Boolean
        Dim strWhere As String = ""
        Try
            If parFK_TIPO_OBRA_SERVICO <= 0 And parFK_SUBTIPO_OBRA_SERVICO <= 0 Then
                funTipoObraServicoMarcado = False
                Exit Function
            End If
            strWhere = "FK_TIPO_OBRA_SERVICO = " & parFK_TIPO_OBRA_SERVICO
            If parFK_SUBTIPO_OBRA_SERVICO > 0 Then
                strWhere = strWhere & " AND FK_SUBTIPO_OBRA_SERVICO = " & parFK_SUBTIPO_OBRA_SERVICO
            End If
            funTipoObraServicoMarcado = glfCloneTIPO_OBRA_SERVICO.LocateWhere(strWhere, True)
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Builds a two-level checked tree: types are keyed "C"+PKID under "Root", and subtypes are
    ''' keyed "D"+PKID under their type's key.
    ''' </summary>
    Private Sub subCaregaTipoObraServicoTreeView()
        Dim strSQL As String
        Dim rstSubtipo As DAORecordset
        Dim rstTipo As Object = Nothing


        Try
            strSQL = Nothing
            strSQL = strSQL & vbCr & " SELECT PKID, CD_TIPO_OBRA_SERVICO, DS_TIPO_OBRA_SERVICO "
            strSQL = strSQL & vbCr & " FROM TIPO_OBRA_SERVICO "
            ' Only types for the current municipality's country and state are read.
            strSQL = strSQL & vbCr & " WHERE CD_PAIS = " & glbPrefeitura.cdPais
            strSQL = strSQL & vbCr & " AND CD_UF = " & glbPrefeitura.cdUF
            If Not supCreateRecordSet(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuOpenForwardOnly,
                                 glbPlataforma, rstTipo) Then Exit Sub

            ' The tree is cleared and given a root only when at least one type exists; with none,
            ' its previous nodes stay.
            If Not rstTipo.EOF Then
                treeTipoObra.Nodes.Clear()
                treeTipoObra.Nodes.Add(, 2, "Root", "Tipo Obra/Serviço Engenharia", 0, 0).Expanded = True
                treeTipoObra.CheckBoxes = True
            End If

            Do While Not rstTipo.EOF
                treeTipoObra.Nodes.Add("Root", 4, "C" & rstTipo("PKID").Value, rstTipo("DS_TIPO_OBRA_SERVICO").Value, 0, 0).Expanded = True

                ' The node just added is the last in the collection, so indexing by Count selects
                ' it for the check mark.
                treeTipoObra.Nodes(treeTipoObra.Nodes.Count).Checked = funTipoObraServicoMarcado(rstTipo("PKID").Value, 0)

                strSQL = Nothing
                strSQL = strSQL & vbCr & " SELECT PKID, FK_TIPO_OBRA_SERVICO, CD_SUBTIPO_OBRA_SERVICO, DS_SUBTIPO_OBRA_SERVICO "
                strSQL = strSQL & vbCr & " FROM SUBTIPO_OBRA_SERVICO "
                strSQL = strSQL & vbCr & " WHERE FK_TIPO_OBRA_SERVICO = " & rstTipo("PKID").Value
                ' If a subtype query fails, the routine exits and the tree stays partly built.
                If Not supCreateRecordSet(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuOpenForwardOnly,
                                                               glbPlataforma, rstSubtipo) Then Exit Sub

                Do While Not rstSubtipo.EOF
                    treeTipoObra.Nodes.Add("C" & rstTipo("PKID").Value, 4, "D" & rstSubtipo("PKID").Value, rstSubtipo("DS_SUBTIPO_OBRA_SERVICO").Value, 0, 0).Expanded = True

                    ' Subtype nodes are checked by the type/subtype pair, so the same subtype id
                    ' under another type is not matched.
                    treeTipoObra.Nodes(treeTipoObra.Nodes.Count).Checked = funTipoObraServicoMarcado(rstTipo("PKID").Value, rstSubtipo("PKID").Value)

                    rstSubtipo.MoveNext()
                Loop

                rstTipo.MoveNext()
            Loop

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Sub

End Class
