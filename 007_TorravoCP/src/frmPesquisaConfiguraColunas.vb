' A form that edits the column settings held in a clsPesquisaConfiguraColunas object, shown as
' rows of the trgConfiguracoes grid. Each row has a visibility flag, a print flag and an order.
' The caller must set ConfiguraColunas before the form loads, because every handler reads that
' shared object. Button-bar events apply the changes, reload the grid columns, swap the current
' row with a neighbour or restore the original configuration. Popup-menu items set one flag on
' every row.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.clsContainer
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Friend Class frmPesquisaConfiguraColunas


#Region "Atributos"
    ''' <summary>
    ''' The single shared settings object; its Colunas.Dados record set is what the grid edits and
    ''' its Result tells the caller how the form closed.
    ''' </summary>
    Private glfConfiguraColunas As clsPesquisaConfiguraColunas
#End Region

#Region "Propriedades"

    Public WriteOnly Property ConfiguraColunas() As clsPesquisaConfiguraColunas
        Set(ByVal Value As clsPesquisaConfiguraColunas)
            glfConfiguraColunas = Value
        End Set
    End Property

#End Region

#Region "Função invocada na inicialização do Form"
    Private Sub Form_Load() Handles MyBase.Load

        Call supCentralizaForm(Me)
        Call supAtribuiPermissaoBotoes(Me)
        ' The order of these calls fixes the menu indices: 1, 2, 4 and 5 are the mark/unmark items
        ' used by the popup handler and subMarcaDesmarcaTodos, so inserting or reordering items
        ' shifts them.
        trgConfiguracoes.HasPopUpMenu = True
        trgConfiguracoes.MenuAddItem("Visível", 0, False, True)
        trgConfiguracoes.MenuAddItem("    &Marcar todos", 0, True, True)
        trgConfiguracoes.MenuAddItem("    &Desmarcar todos", 0, True, True)
        trgConfiguracoes.MenuAddItem("Impressão", 0, False, True)
        trgConfiguracoes.MenuAddItem("    M&arcar todos", 0, True, True)
        trgConfiguracoes.MenuAddItem("    D&esmarcar todos", 0, True, True)
    End Sub
#End Region

#Region "Invocada antes de descarregar o form"
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        With glfConfiguraColunas
            ' With Result zero the form closes without asking; otherwise "Yes" unloads and "No"
            ' sets Cancel to keep the form open.
            If .Result <> 0 Then
                If supFMsgBox("Cancelar?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = vbYes Then
                    Call VBLibrary.VB6Methods.Unload6(Me)
                Else
                    Cancel = -1
                End If
            End If
        End With
    End Sub
#End Region

#Region "Menu 'Botões'"
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Select Case parEvento
            Case "Aplicar"
                Call Aplicar()
            Case "Desfazer"
                ' Reloads the columns from the search grid, discarding the edits made here.
                Call glfConfiguraColunas.CarregaColunasDoGridPesquisa()
            Case "Mover para cima"
                Call subMoveRecord(True)
            Case "Mover para baixo"
                Call subMoveRecord(False)
            Case "Restaurar configurações originais"
                Call glfConfiguraColunas.RestaurarConfiguracaoOriginal()
        End Select
    End Sub

#Region "Botão 'Aplicar'"
    Private Sub Aplicar()
        ' On "No" focus returns to the grid and Result is left unchanged.
        If supFMsgBox("Confirma?", vbQuestion + vbYesNo + vbDefaultButton2, 0) = VBRUN.VbMsgBoxResult.vbNo Then
            Call supVoltaCampo(trgConfiguracoes)
            Exit Sub
        End If
        glfConfiguraColunas.Result = enumModalResult.irOk
        Call VBLibrary.VB6Methods.Unload6(Me)
    End Sub
#End Region
#End Region

#Region "Menu 'Edição'"
    Private Sub trgConfiguracoes_ItemMenuClick(ByVal ItemMenu As Short) Handles trgConfiguracoes.ItemMenuClick
        Call subMarcaDesmarcaTodos(ItemMenu)
    End Sub
#End Region

#Region "Grid 'trgConfiguracoes'"

#Region "PopUP Menu"
    Private Sub trgConfiguracoes_OnPopupMenu()
        Dim vlinTotalVisible As Integer
        Dim vlinTotalImpressao As Integer

        With glfConfiguraColunas.Colunas
            vlinTotalVisible = 0
            vlinTotalImpressao = 0
            .Dados.MoveFirst()
            While Not .Dados.EOF
                vlinTotalVisible = vlinTotalVisible + If(CBool(.Dados.Fields("idVisible").Value), 1, 0)
                vlinTotalImpressao = vlinTotalImpressao + If(CBool(.Dados.Fields("idPrintable").Value), 1, 0)
                .Dados.MoveNext()
            End While


            trgConfiguracoes.MenuEnabled(1) = (vlinTotalVisible < .Dados.Count)
            trgConfiguracoes.MenuEnabled(2) = (vlinTotalVisible > 0)
            trgConfiguracoes.MenuEnabled(4) = (vlinTotalImpressao < .Dados.Count)
            trgConfiguracoes.MenuEnabled(5) = (vlinTotalImpressao > 0)
        End With
    End Sub
#End Region


#Region "Na mudança de linha"
    Private Sub trgConfiguracoes_RowChange() Handles trgConfiguracoes.RowChange

        With glfConfiguraColunas
            ' RowIndex is compared as 1-based: row 1 cannot move up and the row equal to Count
            ' cannot move down.
            sbbButtonBar.ButtonEnabled("Mover para cima") = (trgConfiguracoes.RowIndex > 1)
            sbbButtonBar.ButtonEnabled("Mover para baixo") = (trgConfiguracoes.RowIndex < .Colunas.Dados.Count)
        End With
    End Sub
#End Region

#End Region

#Region "Função que troca record de posição"

    ''' <summary>
    ''' Swaps the reference row with its neighbour and rewrites idOrdem for both. Example,
    ''' ReferenceRow 3 upward: direction -1, row 3 and row 2 are copied, row 2 receives row 3's data
    ''' with idOrdem 2, row 3 receives row 2's with idOrdem 3, both grid lines refresh and row 2 is
    ''' selected.
    ''' </summary>
    Private Sub subMoveRecord(ByVal parUp As Boolean)
        Dim vllngLinhaReferencia As Integer
        Dim vloldRecord1 As New clsContainer
        Dim vloldRecord2 As New clsContainer
        Dim vlobjData As clsGridData
        Dim vlintDirecao As Short

        If parUp Then
            vlintDirecao = -1
        Else
            vlintDirecao = 1
        End If

        vlobjData = glfConfiguraColunas.Colunas
        vllngLinhaReferencia = trgConfiguracoes.ReferenceRow
        vlobjData.Dados.Index = trgConfiguracoes.ReferenceRow

        ' Copying the field layout before Insert gives the temporary container one record shaped
        ' like Dados, so the whole record can be loaded into it.
        vloldRecord1.LoadFieldsFromContainer(vlobjData.Dados)
        vloldRecord1.Insert()
        vloldRecord1.LoadRecordFromContainer(vlobjData.Dados)

        vlobjData.Dados.Index = vlobjData.Dados.Index + vlintDirecao

        vloldRecord2.LoadFieldsFromContainer(vlobjData.Dados)
        vloldRecord2.Insert()
        vloldRecord2.LoadRecordFromContainer(vlobjData.Dados)

        ' Dados is positioned on the neighbour here, so the copied reference record lands there.
        vlobjData.Dados.LoadRecordFromContainer(vloldRecord1)
        vlobjData.Dados.FieldByName("idOrdem").AsInteger = vlobjData.Dados.Index
        vlobjData.Dados.Index = vlobjData.Dados.Index + vlintDirecao * -1

        vlobjData.Dados.LoadRecordFromContainer(vloldRecord2)
        vlobjData.Dados.FieldByName("idOrdem").AsInteger = vlobjData.Dados.Index


        vlobjData.AtualizaLinha(trgConfiguracoes.ReferenceRow)
        vlobjData.AtualizaLinha(trgConfiguracoes.ReferenceRow + vlintDirecao)

        ' Uses the row saved before the swap so the selection follows the moved record.
        Call subSetaLinhaGrid(vllngLinhaReferencia + vlintDirecao)

    End Sub

#End Region

#Region "Função que seta a linha atual do grid"
    Private Sub subSetaLinhaGrid(ByVal parLinha As Integer)
        Call modFuncoes.subVoltaCampo(trgConfiguracoes)
        ' DoEvents before and after lets the grid process pending events around the repositioning.
        Call VBLibrary.VB6Methods.DoEvents6()
        trgConfiguracoes.ReferenceRow = parLinha
        trgConfiguracoes.RowIndex = parLinha
        Call VBLibrary.VB6Methods.DoEvents6()

    End Sub
#End Region

#Region "Marca ou desmarca todos"
    Private Sub subMarcaDesmarcaTodos(ByVal parItemMenu As Short)
        Dim vlstrCampo As String = ""
        Dim vlblnValor As Boolean

        ' Items 1–2 target idVisible and 4–5 idPrintable; 1 and 4 mark, 2 and 5 unmark. Example:
        ' item 5 sets idPrintable to False on every row.
        If parItemMenu <= 2 Then
            vlstrCampo = "idVisible"
        Else
            vlstrCampo = "idPrintable"
        End If

        vlblnValor = (parItemMenu = 1) Or (parItemMenu = 4)

        With glfConfiguraColunas
            .Colunas.Dados.MoveFirst()
            While Not .Colunas.Dados.EOF
                .Colunas.Dados.Fields(vlstrCampo).Value = vlblnValor
                .Colunas.Dados.MoveNext()
            End While
            ' Refreshes the grid after the whole record set has been changed.
            .Colunas.Atualiza()
        End With
    End Sub
#End Region

End Class
