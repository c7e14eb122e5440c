' Maintains how each lot/item quantity of a clsProcessoLicitatorio is split (rateio) among órgãos,
' editing the per-órgão quantities in a second grid and saving or deleting them through
' clsRateioItemOrgaoController. Inicializa must run first to set the process, combo lists, masks
' and controller. The Limpa button-bar handler then loads the items into glfItens, where each item
' carries a nested ORGAOS container, and snapshots them into glfItensBackup, which FiltraItens and
' btnLimpa_Click later read back. Both grids are virtual: their Fetch events read fields by moving
' container cursors, so methods set glfItens.Index before reading an item. Quantity edits set
' glfHouveAlteracao and go through AtualizaOrgaos, which recomputes the total and sets the item's
' ST_ITEM; Grava validates every typed item before writing inside a transaction.
Option Explicit On

Imports SULibrary
Imports SUControls
Imports [AS].Comum

Friend Class frmRateioItemOrgao
    Inherits SUControls.SUForm

    'Variavéis globais
    Dim glfItens As clsContainer
    ''' <summary>
    ''' Snapshot of every loaded item, taken in sbbButtonBar_Limpa. FiltraItens reloads glfItens
    ''' from it before applying a filter, and btnLimpa_Click restores one item's ST_ITEM from it,
    ''' matched by lot and item number.
    ''' </summary>
    Dim glfItensBackup As clsContainer
    Dim glfProcesso As clsProcessoLicitatorio
    ''' <summary>
    ''' Current view filter. It is compared with and assigned to cboTipoVisualizacao.ListIndex
    ''' directly, so the combo's list order must match the enum values.
    ''' </summary>
    Dim glfTipoVisualizacao As enuTipoVisualizacaoRateioIO
    Dim glfRateioController As clsRateioItemOrgaoController
    ''' <summary>
    ''' Set by the SomenteDivergentes property before loading. When True, sbbButtonBar_Limpa forces
    ''' the Divergentes view and disables the view combo.
    ''' </summary>
    Dim glfSomenteDivergentes As Boolean

    'Variáveis de trabalho
    Const CNT_ST_ITEM = "ST_ITEM"
    Const CNT_QT_RATEIO = "QT_RATEIO"
    Const CNT_QT_ITEM = "QT_ITEM"
    Const CNT_NM_ORGAO = "NM_ORGAO"
    Const CNT_QT_RATEIO_BKP = "QT_RATEIO_BKP"
    Const CNT_CD_ORGAO = "CD_ORGAO"
    Const CNT_QT_SALDO = "QT_SALDO"
    Const CNT_NR_LOTE = "NR_LOTE"
    Const CNT_NR_ITEM = "NR_ITEM"
    Const CNT_DS_MATERIAL = "DS_MATERIAL"
    Const CNT_SG_UNIDADE = "SG_UNIDADE"
    Const CNT_CD_ORGAO_RED = "CD_ORGAO_RED"
    Const CNT_IN_SELECIONADO = "IN_SELECIONADO"

    ''' <summary>
    ''' Set in Form_Load and cleared on the first paint, so supLimpaForm runs only once from
    ''' Form_Paint.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    Private lofKEY As String
    Private glfRegistro As VBLibrary.DAORecordset
    ''' <summary>
    ''' Edit mask for órgão codes, looked up for the exercise in Inicializa and applied to every
    ''' CD_ORGAO by AplicaMascaraorgao.
    ''' </summary>
    Private glfMascaraorgao As String
    ''' <summary>
    ''' Set by trgOrgaos_CellValidate when a quantity changes and reset to False by SelecionaItem.
    ''' AtualizaOrgaos reads it to choose between Digitado and NaoRateado.
    ''' </summary>
    Private glfHouveAlteracao As Boolean
    ''' <summary>
    ''' One-based row of the selected item, shared by glfItens.Index and trgLoteItem.RowIndex;
    ''' sbbButtonBar_Limpa starts it at 1.
    ''' </summary>
    Private glfItemSelecionado As Integer

    ''' <summary>
    ''' One-based grid column numbers, used by ColumnMask, Fetch and FetchToolTip.
    ''' </summary>
    Friend Enum enuColTrgItens
        Lote = 1
        Item = 2
        Material = 3
        UnidadeMedida = 4
        quantidade = 5
        saldo = 6
        Status = 7
    End Enum

    Friend Enum enuColTrgOrgaos
        codigo = 1
        Nome = 2
        quantidade = 3
        saldo = 4
    End Enum

    ''' <summary>
    ''' Zero-based because the Leave handlers compare these values with cboLocalizar.ListIndex, so
    ''' they must follow the order in which subInicializaComponentes adds the entries.
    ''' </summary>
    Friend Enum enuLocalizarItens
        Lote = 0
        Item = 1
        Material = 2
    End Enum

    ''' <summary>
    ''' Zero-based to match cboLocalizarOrgao.ListIndex, in the order the entries are added.
    ''' </summary>
    Friend Enum enuLocalizarOrgaos
        codigo = 0
        Nome = 1
    End Enum

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Has to be set before the Limpa handler loads the data, which is the only place the flag is
    ''' read.
    ''' </summary>
    Public WriteOnly Property SomenteDivergentes() As Boolean
        Set(ByVal Value As Boolean)
            Me.glfSomenteDivergentes = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the three combos. ItemData receives the enum value, but the handlers read ListIndex,
    ''' so each entry's position must equal its enum value. It then applies the quantity masks to
    ''' the quantity and saldo columns of both grids and the value mask to the total box.
    ''' </summary>
    Private Sub subInicializaComponentes()
        cboTipoVisualizacao.AddItem("Todos", -1)
        cboTipoVisualizacao.ItemData(cboTipoVisualizacao.NewIndex) = enuTipoVisualizacaoRateioIO.Todos
        cboTipoVisualizacao.AddItem("Com Rateio", -1)
        cboTipoVisualizacao.ItemData(cboTipoVisualizacao.NewIndex) = enuTipoVisualizacaoRateioIO.Rateados
        cboTipoVisualizacao.AddItem("Sem Rateio", -1)
        cboTipoVisualizacao.ItemData(cboTipoVisualizacao.NewIndex) = enuTipoVisualizacaoRateioIO.NaoRateados
        cboTipoVisualizacao.AddItem("Com Divergência - Adjudicação", -1)
        cboTipoVisualizacao.ItemData(cboTipoVisualizacao.NewIndex) = enuTipoVisualizacaoRateioIO.Divergentes
        cboTipoVisualizacao.AddItem("Bloqueados", -1)
        cboTipoVisualizacao.ItemData(cboTipoVisualizacao.NewIndex) = enuTipoVisualizacaoRateioIO.Bloqueados

        cboLocalizar.AddItem("Lote", -1)
        cboLocalizar.ItemData(cboLocalizar.NewIndex) = enuLocalizarItens.Lote
        cboLocalizar.AddItem("Item", -1)
        cboLocalizar.ItemData(cboLocalizar.NewIndex) = enuLocalizarItens.Item
        cboLocalizar.AddItem("Material", -1)
        cboLocalizar.ItemData(cboLocalizar.NewIndex) = enuLocalizarItens.Material

        cboLocalizarOrgao.AddItem("Código", -1)
        cboLocalizarOrgao.ItemData(cboLocalizarOrgao.NewIndex) = enuLocalizarOrgaos.codigo
        cboLocalizarOrgao.AddItem("Nome", -1)
        cboLocalizarOrgao.ItemData(cboLocalizarOrgao.NewIndex) = enuLocalizarOrgaos.Nome

        trgLoteItem.ColumnMask(enuColTrgItens.quantidade) = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.tipoQUANTIDADE)
        trgLoteItem.ColumnMask(enuColTrgItens.saldo) = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.tipoQUANTIDADE)

        trgOrgaos.ColumnMask(enuColTrgOrgaos.quantidade) = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.tipoQUANTIDADE)
        trgOrgaos.ColumnMask(enuColTrgOrgaos.saldo) = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.tipoQUANTIDADE)

        mskVlTotal.Mask = glbMascaraQtdeMaterial.Mascara(enuTipoMascara.tipoVALOR)
    End Sub

    ''' <summary>
    ''' Entry point that must be called before the form is used. It stores the process, builds the
    ''' combos, fills the process panel, reads the órgão code mask for the exercise, and creates the
    ''' controller with the process, exercise and button-bar menu.
    ''' </summary>
    Public Sub Inicializa(ByVal pProcesso As clsProcessoLicitatorio)
        glfProcesso = pProcesso
        Call subInicializaComponentes()
        ucPainelProcesso.Inicializa(glfProcesso)

        Me.glfMascaraorgao = ProcuraMascaraOrgao(CStr(glbExercicio))

        glfRateioController = New clsRateioItemOrgaoController
        glfRateioController.Inicializa(glfProcesso, glbExercicio)
        glfRateioController.OpcaoMenu = Me.sbbButtonBar.Menu
    End Sub


    ''' <summary>
    ''' Positions glfItens on the given row and sums its órgão quantities. With pSomenteValorMaior
    ''' it only warns when the sum exceeds QT_ITEM and still returns True. Otherwise, on any
    ''' difference it asks the user: No returns False, which stops Grava; Yes marks the item
    ''' NaoRateado and returns True. Example: QT_ITEM 10 and órgão sum 8 leads to the question, and
    ''' Yes sets NaoRateado.
    ''' </summary>
    Private Function funValidaQtdRateio(ByVal pIndiceSelecionado As Short, ByVal pSomenteValorMaior As Boolean) As Boolean
        Dim lolValido As Boolean
        Dim lolCondicao As Boolean
        Dim vlQtDigitada As Decimal

        lolValido = False
        lolCondicao = False
        glfItens.Index = pIndiceSelecionado

        vlQtDigitada = funSomaQtdDigidata()

        If pSomenteValorMaior = True Then
            If vlQtDigitada > glfItens.Fields(CNT_QT_ITEM).AsCurrency Then
                supSMsgBox("Quantidade digitada para os Órgãos é maior que a quantidade do Item.", vbInformation)
            End If
        Else
            If vlQtDigitada <> glfItens.Fields(CNT_QT_ITEM).AsCurrency Then
                lolCondicao = (supFMsgBox("Quantidade digitada para os Órgãos é diferente da quantidade do Item." & _
                       vbNewLine & "O rateio do Lote " + CStr(glfItens.Fields(CNT_NR_LOTE).AsInteger) + _
                       " /Item " + CStr(glfItens.Fields(CNT_NR_ITEM).AsInteger) + _
                       " será perdido. " & vbNewLine & "Confirma a operação?", vbQuestion + vbYesNo, 0) = vbNo)
                ' True means the user answered No; leaving here returns False.
                If lolCondicao = True Then
                    Exit Function
                Else
                    glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado
                End If
            End If
        End If
        lolValido = True

        Return lolValido
    End Function

    ''' <summary>
    ''' Row 0 clears the órgão grid, the total and the delete button. Any other row positions
    ''' glfItens and the item grid, shows the total and the date, enables editing by status, and
    ''' sizes the órgão grid from the item's ORGAOS count. It always ends by resetting
    ''' glfHouveAlteracao, so a following AtualizaOrgaos without edits does not mark the item
    ''' Digitado.
    ''' </summary>
    Private Sub SelecionaItem(ByVal pSelecionado As Short)
        Try
            If pSelecionado = 0 Then
                trgOrgaos.Rows = 0
                trgOrgaos.Refresh(0)

                mskVlTotal.Text = CStr(0)
                mskVlTotal.BackColor = Drawing.Color.White

                btnExcluiRateioItem.Enabled = False
            Else
                glfItens.Index = pSelecionado
                trgLoteItem.RowIndex = pSelecionado

                mskVlTotal.Text = CStr(funSomaQtdDigidata())
                ' Uses the stored date when it is later than the sentinel date. Otherwise it uses
                ' the process expedition date, but only if that date falls in the current
                ' exercise; otherwise the box stays blank.
                mskDtRateio.Text = If(glfItens.Fields("DATA").AsDate > #1/1/1900#, CStr(glfItens.Fields("DATA").AsDate), If(Year(glfProcesso.dtExpedicao) <> glbExercicio, "", glfProcesso.dtExpedicao))
                ' The date is locked for the three blocked states and for Excluido. The quantity
                ' column below is locked only for the blocked states, so an Excluido item's
                ' quantities can still be edited.
                mskDtRateio.Enabled = Not (glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Bloqueado Or
                                            glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior Or
                                            glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoRequisicao Or
                                            glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Excluido)

                Call AtualizaCorFundoVlTotal(pSelecionado)
                Call HabilitaExclusaoItem(pSelecionado)

                trgOrgaos.ColumnEditable(enuColTrgOrgaos.quantidade) = Not (glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Bloqueado Or
                                                                             glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior Or
                                                                             glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoRequisicao)

                ' An item without an ORGAOS container shows zero órgão rows.
                trgOrgaos.Rows = If(glfItens.Fields("ORGAOS").AsObject IsNot Nothing, CContainer(glfItens.Fields("ORGAOS").AsObject).Count, 0)
                trgOrgaos.RowIndex = 1
                trgOrgaos.Refresh(0)

                ' Clears the órgão search, because its marks belonged to the previously selected
                ' item.
                cboLocalizarOrgao.ListIndex = -1
                mskLocalizarOrgao.Text = ""
                If mskDtRateio.Enabled Then
                    supVoltaCampo(mskDtRateio)
                End If
            End If
            glfHouveAlteracao = False
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Walks the whole item list, which moves the cursor, so the caller saves and restores the
    ''' index around it. Returns True when every other item is NaoRateado or Excluido, meaning the
    ''' given item is the only one still holding a distribution. Example: item 1 Gravado and item 2
    ''' NaoRateado, called with 1, returns True.
    ''' </summary>
    Private Function DeveExcluirItem(ByVal pIndice As Short) As Boolean
        Dim lolValido As Boolean = True
        glfItens.MoveFirst()
        While Not glfItens.EOF
            If glfItens.Index <> pIndice And Not (glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado Or glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Excluido) Then
                lolValido = False
                Exit While
            End If
            glfItens.MoveNext()
        End While

        Return lolValido
    End Function

    ''' <summary>
    ''' If no other item has an active distribution, the item is marked NaoRateado and ExcluiRateio
    ''' deletes through the controller at once. Otherwise it is only marked Excluido and Grava is
    ''' enabled, so the change takes effect on save. SaveIndex and LoadIndex keep the selected row
    ''' across the scan.
    ''' </summary>
    Private Sub btnExcluiRateioItem_Click() Handles btnExcluiRateioItem.Click
        glfItens.Index = glfItemSelecionado
        If supConfirmaExclusao Then
            glfItens.SaveIndex()
            If DeveExcluirItem(CShort(glfItemSelecionado)) Then
                glfItens.LoadIndex()
                glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado
                Call ExcluiRateio()
            Else
                glfItens.LoadIndex()
                glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Excluido
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If
        trgLoteItem.Refresh(0)
    End Sub


    ''' <summary>
    ''' Copies QT_RATEIO_BKP back into QT_RATEIO for every órgão of the item glfItens is positioned
    ''' on. The item must have a non-Nothing ORGAOS container.
    ''' </summary>
    Private Sub ReverteValoresDigitados()
        Call CContainer(glfItens.Fields("ORGAOS").AsObject).MoveFirst()
        While Not CContainer(glfItens.Fields("ORGAOS").AsObject).EOF
            CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO).AsCurrency = CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO_BKP).AsCurrency
            Call CContainer(glfItens.Fields("ORGAOS").AsObject).MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Reverts the selected item's typed quantities. SelecionaItem resets glfHouveAlteracao, so
    ''' AtualizaOrgaos then downgrades any non-Gravado status to NaoRateado. That is why the status
    ''' is afterwards restored from the backup row with the same lot and item.
    ''' </summary>
    Private Sub btnLimpa_Click() Handles btnLimpa.Click
        If trgOrgaos.Rows = 0 Then
            Call SelecionaItem(0)
            Exit Sub
        End If

        Call ReverteValoresDigitados()

        Call SelecionaItem(CShort(glfItemSelecionado))
        Call AtualizaOrgaos()
        trgOrgaos.Refresh(0)
        trgOrgaos.RowIndex = 1

        glfItens.Index = glfItemSelecionado
        If (glfItensBackup.LocateWhere(CNT_NR_LOTE + " = " + CStr(glfItens.Fields(CNT_NR_LOTE).AsInteger) + _
                                      " AND " + CNT_NR_ITEM + " = " + CStr(glfItens.Fields(CNT_NR_ITEM).AsInteger), _
                                      True)) Then
            glfItens.Fields(CNT_ST_ITEM).AsInteger = glfItensBackup.Fields(CNT_ST_ITEM).AsInteger
            trgLoteItem.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Lot and item searches use a right-aligned four-digit numeric mask. Material searches use
    ''' left-aligned text of up to 30 characters.
    ''' </summary>
    Private Sub cboLocalizar_Leave() Handles cboLocalizar.Leave
        Select Case cboLocalizar.ListIndex
            Case enuLocalizarItens.Item, enuLocalizarItens.Lote
                Me.mskLocalizar.Alignment = SUMaskAlignment.Right
                Me.mskLocalizar.DataType = SUMaskDataType.TypeNumeric
                Me.mskLocalizar.Mask = "####"
            Case enuLocalizarItens.Material
                Me.mskLocalizar.Alignment = SUMaskAlignment.Left
                Me.mskLocalizar.DataType = SUMaskDataType.TypeText
                Me.mskLocalizar.MaxLength = 30
        End Select
    End Sub

    ''' <summary>
    ''' Órgão codes are right-aligned and names left-aligned; both are searched as text.
    ''' </summary>
    Private Sub cboLocalizarOrgao_Leave() Handles cboLocalizarOrgao.Leave
        Me.mskLocalizarOrgao.Alignment = If(cboLocalizarOrgao.ListIndex = enuLocalizarOrgaos.codigo, SUMaskAlignment.Right, SUMaskAlignment.Left)
    End Sub

    ''' <summary>
    ''' Re-filters only when the chosen position differs from the current view.
    ''' </summary>
    Private Sub cboTipoVisualizacao_Leave() Handles cboTipoVisualizacao.Leave
        If glfTipoVisualizacao <> cboTipoVisualizacao.ListIndex Then
            glfTipoVisualizacao = CType(cboTipoVisualizacao.ListIndex, enuTipoVisualizacaoRateioIO)
            FiltraItens()
        End If
    End Sub

    Private Sub FiltraItens()
        glfItens.LoadFromContainer(glfItensBackup, "", False)

        Select Case glfTipoVisualizacao
            Case enuTipoVisualizacaoRateioIO.Rateados
                ' The Rateados view covers both saved and typed distributions. NaoRateados also
                ' shows Excluido rows. Bloqueados shows only the plain Bloqueado state, not the
                ' other two blocked states.
                glfItens.FilterApplyWhere(CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.Gravado) + " OR " + CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.Digitado))
            Case enuTipoVisualizacaoRateioIO.NaoRateados
                glfItens.FilterApplyWhere(CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.NaoRateado) + " OR " + CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.Excluido))
            Case enuTipoVisualizacaoRateioIO.Divergentes
                glfItens.FilterApplyWhere(CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.Divergente))
            Case enuTipoVisualizacaoRateioIO.Bloqueados
                glfItens.FilterApplyWhere(CNT_ST_ITEM + " = " + CStr(enuSituacaoItemRateioIO.Bloqueado))
        End Select

        trgLoteItem.Rows = glfItens.Count
        trgLoteItem.Refresh(0)

        Call SelecionaItem(If(trgLoteItem.Rows > 0, CShort(1), CShort(0)))
    End Sub

    ''' <summary>
    ''' Prints only when a date has been typed; mskDtImpressao_Leave has already checked its year.
    ''' </summary>
    Private Sub cmdImprime_Click() Handles cmdImprime.Click
        If supCampoPreenchido(mskDtImpressao) = True Then
            glfRateioController.ImprimeRateioOrgaoItem(CDate(mskDtImpressao.Text))
        End If
    End Sub

    Private Sub Form_Load()
        glfPrimeiraVez = True
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)
    End Sub

    ''' <summary>
    ''' Runs supLimpaForm on the first paint only, using the flag set in Form_Load.
    ''' </summary>
    Private Sub Form_Paint()
        If glfPrimeiraVez Then
            glfPrimeiraVez = False
            supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' The copy button is shown only when the exercise is later than the process year, the process
    ''' has its virada for the exercise, and the controller reports no existing distribution.
    ''' Example: process year N, exercise N+1, virada done and no distribution shows the button.
    ''' </summary>
    Private Sub HabilitaBotoes()
        Me.sbbButtonBar.ButtonVisible("Copiar rateio do exercício anterior") = ((glbExercicio > glfProcesso.DtAnoProcesso) AndAlso (glfProcesso.ProcessoTemVirada(glbExercicio, False) And Not glfRateioController.ExisteRateio()))
    End Sub

    ''' <summary>
    ''' Runs three checks in order, and the first one that fails shows its message and returns focus
    ''' to mskDtRateio. The date may not be after today, may not be before the process expedition
    ''' date, and must fall in pAnoExercicio. Returns True only when all three pass.
    ''' </summary>
    Private Function funValidaData(ByVal pData As Date, ByVal pProcesso As clsProcessoLicitatorio, ByVal pAnoExercicio As Short) As Boolean
        Dim lolValido As Boolean
        lolValido = False

        ' DateDiff6 with "d" counts days from pData to the second date, so a negative count means
        ' pData is after now. In the next branch, a positive count means the expedition date is
        ' after pData.
        If VBLibrary.VB6VariantMethods.DateDiff6("d", pData, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
            supSMsgBox("Não pode ser maior que a data atual.", vbExclamation)
            supVoltaCampo(mskDtRateio)
        ElseIf VBLibrary.VB6VariantMethods.DateDiff6("d", pData, pProcesso.dtExpedicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
            supSMsgBox("Não pode ser menor que a data de Expedição do Processo (" & pProcesso.dtExpedicao & ").", vbExclamation)
            supVoltaCampo(mskDtRateio)
        ElseIf Year(pData) <> pAnoExercicio Then
            supSMsgBox("Não pode ser em ano diferente do Exercício selecionado.", vbExclamation)
            supVoltaCampo(mskDtRateio)
        Else
            lolValido = True
        End If

        Return lolValido
    End Function

    ''' <summary>
    ''' Skips validation when focus moved to the button bar. A filled date must parse and must fall
    ''' in the exercise year; earlier and later years get separate messages and send focus back.
    ''' </summary>
    Private Sub mskDtImpressao_Leave() Handles mskDtImpressao.Leave
        Try
            If ActiveControl6 Is sbbButtonBar Then Exit Sub
            If Not supValidaCampo(mskDtImpressao) Then Exit Sub

            If supCampoPreenchido(mskDtImpressao) Then
                If supValidaData(mskDtImpressao, mskDtImpressao) Then
                    If Year(mskDtImpressao) < glbExercicio Then
                        supSMsgBox("A Data (" & mskDtImpressao & ") não pode ser menor que o Ano do Exercício (" & CStr(glbExercicio) & ").", vbExclamation)
                        supVoltaCampo(mskDtImpressao)
                        Exit Sub
                    End If
                    If Year(mskDtImpressao) > glbExercicio Then
                        supSMsgBox("A Data (" & mskDtImpressao & ") não pode ser maior que o Ano do Exercício (" & CStr(glbExercicio) & ").", vbExclamation)
                        supVoltaCampo(mskDtImpressao)
                    End If
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' After the checks in funValidaData, a changed date on a Gravado or Digitado item marks it
    ''' Digitado and enables Grava. The date is then stored on the selected item whatever its
    ''' status, so later quantity edits keep it.
    ''' </summary>
    Private Sub mskDtRateio_Leave() Handles mskDtRateio.Leave
        If supValidaCampo(mskDtRateio) Then
            If supCampoPreenchido(mskDtRateio) Then
                If funValidaData(VBLibrary.VB6Methods.CDate6(mskDtRateio.Text), glfProcesso, glbExercicio) Then
                    If glfItens.Fields("DATA").AsDate <> CDate(mskDtRateio.Text) And
                        (glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Gravado Or
                         glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Digitado) Then
                        glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Digitado
                        sbbButtonBar.ButtonEnabled("Grava") = True
                        trgLoteItem.Refresh(0)
                    End If
                    glfItens.Index = glfItemSelecionado
                    glfItens.Fields("DATA").AsDate = CDate(mskDtRateio.Text)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Requires delete permission, then runs the controller's delete inside a transaction and
    ''' commits or rolls back according to its Boolean result. It then restores the mouse pointer
    ''' and clears the form.
    ''' </summary>
    Private Sub ExcluiRateio()
        Try
            If Not supPermiteExclusao(Me, False, True) Then Exit Sub

            Call supBeginTrans()
            If Not glfRateioController.ExcluiRateioItensOrgao() Then
                Call supRollback()
            Else
                Call supCommitTrans()
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Me)
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when the órgão grid has rows and a search field is chosen. It first clears earlier
    ''' marks, then marks every matching órgão of the current item and moves the grid row to the
    ''' first hit.
    ''' </summary>
    Private Sub mskLocalizarOrgao_Leave() Handles mskLocalizarOrgao.Leave
        If trgOrgaos.Rows > 0 And cboLocalizarOrgao.ListIndex > -1 Then
            Call InicializaLocalizados(CContainer(glfItens.Fields("ORGAOS").AsObject))
            If mskLocalizarOrgao.Text <> "" Then
                Select Case cboLocalizarOrgao.ListIndex
                    Case enuLocalizarOrgaos.codigo
                        Call subLocalizarContainer(CContainer(glfItens.Fields("ORGAOS").AsObject), CNT_CD_ORGAO, mskLocalizarOrgao.Text, enuContainerDataType.stText)
                    Case enuLocalizarOrgaos.Nome
                        Call subLocalizarContainer(CContainer(glfItens.Fields("ORGAOS").AsObject), CNT_NM_ORGAO, mskLocalizarOrgao.Text, enuContainerDataType.stText)
                End Select

                trgOrgaos.RowIndex = CContainer(glfItens.Fields("ORGAOS").AsObject).Index
            End If
            trgOrgaos.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the órgão search. Lot and item are searched as numbers, material as text, and
    ''' the first hit becomes the selected item through SelecionaItem.
    ''' </summary>
    Private Sub mskLocalizar_Leave() Handles mskLocalizar.Leave
        If trgLoteItem.Rows > 0 And cboLocalizar.ListIndex > -1 Then
            Call InicializaLocalizados(glfItens)
            If mskLocalizar.Text <> "" Then
                Select Case cboLocalizar.ListIndex
                    Case enuLocalizarItens.Lote
                        Call subLocalizarContainer(glfItens, CNT_NR_LOTE, mskLocalizar.Text, enuContainerDataType.stInteger)
                    Case enuLocalizarItens.Item
                        Call subLocalizarContainer(glfItens, CNT_NR_ITEM, mskLocalizar.Text, enuContainerDataType.stInteger)
                    Case enuLocalizarItens.Material
                        Call subLocalizarContainer(glfItens, CNT_DS_MATERIAL, mskLocalizar.Text, enuContainerDataType.stText)
                End Select

                trgLoteItem.RowIndex = glfItens.Index
                glfItemSelecionado = trgLoteItem.RowIndex
                Call SelecionaItem(CShort(glfItemSelecionado))
            End If
            trgLoteItem.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Starts at the first row, marks each hit's IN_SELECIONADO, advances with MoveNext and
    ''' searches again until a search returns False. liNrLinha keeps the index of the first hit, and
    ''' with no hit the container is left on row 1. Example: lot 3 on rows 2 and 5 marks both rows
    ''' and leaves the index at 2.
    ''' </summary>
    Private Sub subLocalizarContainer(ByVal pContainer As clsContainer, ByVal pCampo As String, ByVal pValor As String, ByVal pTipo As enuContainerDataType)
        Dim liNrLinha As Integer
        Try
            pContainer.MoveFirst()

            Select Case pTipo
                Case enuContainerDataType.stText
                    If fugLocalizaNoContainer(pContainer, pCampo, pValor, False, True) Then
                        Do
                            If liNrLinha = 0 Then liNrLinha = pContainer.Index()
                            pContainer.FieldByName(CNT_IN_SELECIONADO).AsBoolean = True
                            pContainer.MoveNext()
                        Loop While fugLocalizaNoContainer(pContainer, pCampo, pValor, False, True)
                    End If

                Case enuContainerDataType.stInteger
                    ' CShort conversion of the typed text. The numeric mask limits it to four
                    ' digits, and a conversion error goes to the Catch below.
                    If pContainer.LocateWhere(pCampo & " = " & CStr(CShort(pValor)), False) Then
                        Do
                            If liNrLinha = 0 Then liNrLinha = pContainer.Index()
                            pContainer.FieldByName(CNT_IN_SELECIONADO).AsBoolean = True
                            pContainer.MoveNext()
                        Loop While pContainer.LocateWhere(pCampo & " = " & CStr(CShort(pValor)), False)
                    End If

            End Select

            If liNrLinha = 0 Then liNrLinha = 1
            pContainer.Index = liNrLinha

        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After the confirmed delete it recomputes the copy button's visibility and refreshes the
    ''' process roteiro icon.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        If supConfirmaExclusao Then
            Call ExcluiRateio()
        End If

        Call HabilitaBotoes()
        Call RoteiroAtualiza_Icone(lofKEY, "Processo", True, True, enuTipoRoteiro.FaseProcesso)
    End Sub

    ''' <summary>
    ''' The first pass checks each Digitado item. SelecionaItem loads its date into mskDtRateio and
    ''' sets glfItens.Index to that same row, so the loop cursor is kept. The first item with a
    ''' missing date or a mismatching total stops the save and gets focus. Only then are permission,
    ''' the transaction and the controller write run; a commit also updates the roteiro icon.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            Using lofProgress As New Global.AS.Comum.frmASGenericProgress("Gravando...", True, False)
                lofProgress.Status("Validando relacionando dos itens X órgãos")
                glfItens.MoveFirst()
                While Not glfItens.EOF
                    If glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Digitado Then
                        Call SelecionaItem(CShort(glfItens.Index))
                        If Not supCampoPreenchido(mskDtRateio) Then
                            supVoltaCampo(mskDtRateio)
                            Exit Sub
                        End If

                        ' Passing False requires the órgão sum to equal QT_ITEM. If the user
                        ' accepts the loss, the item becomes NaoRateado before the controller
                        ' receives glfItens.
                        If Not funValidaQtdRateio(CShort(glfItens.Index), False) Then
                            trgLoteItem.RowIndex = glfItens.Index
                            supVoltaCampo(trgLoteItem)
                            Exit Sub
                        End If
                    End If
                    glfItens.MoveNext()
                End While

                If Not supPermiteGravacao(Me, False, True) Then Exit Sub
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                Call supBeginTrans()
                lofProgress.Status("Gravando relacionamento dos itens X órgãos")
                If Not glfRateioController.GravaRateioItensOrgao(glfItens) Then
                    supRollback()
                Else
                    Call supCommitTrans()

                    Call RoteiroAtualiza_Icone(lofKEY, "Processo", True, True, enuTipoRoteiro.FaseProcesso)
                End If
            End Using

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Me)
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the IN_SELECIONADO field when missing and sets it to False on every row. The
    ''' FetchAttributes handlers read this field, so it must exist before the grids paint.
    ''' </summary>
    Private Sub InicializaLocalizados(ByVal pContainer As clsContainer)
        If Not pContainer.FieldExists(CNT_IN_SELECIONADO) Then
            pContainer.AddField(CNT_IN_SELECIONADO, enuContainerDataType.stBoolean)
        End If

        pContainer.MoveFirst()
        While Not pContainer.EOF
            pContainer.Fields(CNT_IN_SELECIONADO).AsBoolean = False
            pContainer.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Showing the print frame stretches it over the client area below the button bar, hides the
    ''' other panels, and disables Grava, Imprime and Exclui. Hiding it moves the frame past the
    ''' right edge of the form. The print date defaults to now.
    ''' </summary>
    Private Sub PosicionaFraDataImpressao(ByVal pMostra As Boolean)
        fraDataImpressao.Visible = pMostra
        sbbButtonBar.ButtonEnabled("Grava") = Not pMostra
        sbbButtonBar.ButtonEnabled("Imprime") = Not pMostra
        sbbButtonBar.ButtonEnabled("Exclui") = Not pMostra
        fraOrgaos.Visible = Not pMostra
        Frame1.Visible = Not pMostra
        ucPainelProcesso.Visible = Not pMostra

        If pMostra Then
            fraDataImpressao.Left = 0
            fraDataImpressao.Top = sbbButtonBar.Height
            fraDataImpressao.Width = Me.Width
            fraDataImpressao.Height = Me.Height - sbbButtonBar.Height
            mskDtImpressao.Text = CStr(Now)
        Else
            fraDataImpressao.Left = Me.Width + 100
        End If
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Call PosicionaFraDataImpressao(True)
        supVoltaCampo(mskDtImpressao)
    End Sub

    ''' <summary>
    ''' Rewrites every CD_ORGAO of every item through the edit mask. Each item must have a
    ''' non-Nothing ORGAOS container.
    ''' </summary>
    Private Sub AplicaMascaraorgao()
        glfItens.MoveFirst()
        While Not glfItens.EOF
            CContainer(glfItens.Fields("ORGAOS").AsObject).MoveFirst()
            While Not CContainer(glfItens.Fields("ORGAOS").AsObject).EOF
                CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_CD_ORGAO).AsString = supEditaMascara(CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_CD_ORGAO).AsString, glfMascaraorgao)
                CContainer(glfItens.Fields("ORGAOS").AsObject).MoveNext()
            End While

            glfItens.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Warns when the exercise is later than the process year and the virada is missing, but goes
    ''' on loading anyway. It loads items through the controller, masks the codes, snapshots
    ''' glfItensBackup after masking, clears the searches, draws the item grid, selects row 1 and
    ''' then picks the view.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        If glbExercicio > glfProcesso.DtAnoProcesso AndAlso Not glfProcesso.ProcessoTemVirada(glbExercicio, False) Then
            supSMsgBox("Rateio de Itens entre Órgãos não permitida. " + vbNewLine + "O Processo " & CStr(glfProcesso.NrProcesso) & "/" & CStr(glfProcesso.DtAnoProcesso) & " não sofreu a Virada Anual." + _
                       vbNewLine + "Acesse o módulo de Virada Anual e efetue a virada através da funcionalidade de 'Virada Anual\Virada Anual de Registro de Preço'.", vbExclamation)
        End If

        Using lofProgress As New Global.AS.Comum.frmASGenericProgress("Carregando...", True, False)
            lofProgress.Status("Carregando órgãos do processo...")
            Call glfRateioController.CarregaItensOrgaos(glfItens)
            Call AplicaMascaraorgao()

            glfItemSelecionado = 1
            If glfItensBackup Is Nothing Then
                glfItensBackup = New clsContainer
            End If

            Call PosicionaFraDataImpressao(False)
            glfItensBackup.LoadFromContainer(glfItens, "", False)
            Call InicializaLocalizados(glfItens)

            sbbButtonBar.ButtonEnabled("Grava") = False
            ' Exclui is enabled only when a distribution exists and no item is in the plain
            ' Bloqueado state.
            sbbButtonBar.ButtonEnabled("Exclui") = (glfRateioController.ExisteRateio() And Not glfItens.Locate(CNT_ST_ITEM, enuSituacaoItemRateioIO.Bloqueado))
            Me.mskLocalizar.Text = Nothing
            mskLocalizarOrgao.Text = Nothing
            cboLocalizar.ListIndex = -1
            cboLocalizarOrgao.ListIndex = -1

            trgLoteItem.Rows = glfItens.Count
            trgLoteItem.Refresh(0)
            trgLoteItem.RowIndex = 1
            Call SelecionaItem(CShort(glfItemSelecionado))

            If glfSomenteDivergentes Then
                glfTipoVisualizacao = enuTipoVisualizacaoRateioIO.Divergentes
                Me.cboTipoVisualizacao.Enabled = Not glfSomenteDivergentes
                FiltraItens()
                supVoltaCampo(cboLocalizar)
            Else
                glfTipoVisualizacao = enuTipoVisualizacaoRateioIO.Todos
                supVoltaCampo(cboTipoVisualizacao)
            End If

            ' Selects the combo entry by position, which relies on the list order matching the
            ' enum.
            cboTipoVisualizacao.ListIndex = CShort(glfTipoVisualizacao)

            Call HabilitaBotoes()
        End Using
    End Sub

    Private Sub trgLoteItem_DblClick() Handles trgLoteItem.DblClick
        supVoltaCampo(trgOrgaos)
    End Sub

    ''' <summary>
    ''' Positions glfItens on the requested row before reading. Saldo is blank for NaoRateado and
    ''' BloqueadoReqEmpAnterior. All three blocked states show the same "Bloqueado" text.
    ''' </summary>
    Private Sub trgLoteItem_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLoteItem.Fetch
        glfItens.Index = Row
        Select Case Col
            Case enuColTrgItens.Lote
                Value = CStr(glfItens.Fields(CNT_NR_LOTE).AsInteger)
            Case enuColTrgItens.Item
                Value = CStr(glfItens.Fields(CNT_NR_ITEM).AsInteger)
            Case enuColTrgItens.Material
                Value = glfItens.Fields(CNT_DS_MATERIAL).AsString
            Case enuColTrgItens.UnidadeMedida
                Value = UCase(glfItens.Fields(CNT_SG_UNIDADE).AsString)
            Case enuColTrgItens.quantidade
                Value = CStr(glfItens.Fields(CNT_QT_ITEM).AsCurrency)
            Case enuColTrgItens.saldo
                Value = CStr(If(glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado Or glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior, "", CStr(glfItens.Fields(CNT_QT_SALDO).AsCurrency)))
            Case enuColTrgItens.Status
                Select Case glfItens.Fields(CNT_ST_ITEM).AsInteger
                    Case enuSituacaoItemRateioIO.NaoRateado
                        Value = "Sem Rateio"
                    Case enuSituacaoItemRateioIO.Bloqueado, enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior, enuSituacaoItemRateioIO.BloqueadoRequisicao
                        Value = "Bloqueado"
                    Case enuSituacaoItemRateioIO.Gravado
                        Value = "Com Rateio Gravado"
                    Case enuSituacaoItemRateioIO.Digitado
                        Value = "Com Rateio Digitado"
                    Case enuSituacaoItemRateioIO.Excluido
                        Value = "Com Rateio Excluído"
                    Case enuSituacaoItemRateioIO.Divergente
                        Value = "Com Divergência"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' SaveIndex and LoadIndex keep painting from moving the cursor that other handlers use. The
    ''' current row, rows marked by a search and all other rows get three different background
    ''' colors.
    ''' </summary>
    Private Sub trgLoteItem_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgLoteItem.FetchAttributes
        glfItens.SaveIndex()
        glfItens.Index = Row

        If Row = trgLoteItem.RowIndex Then
            BgColor = &H80000002
        ElseIf glfItens.FieldByName(CNT_IN_SELECIONADO).AsBoolean Then
            BgColor = &H80000003
        Else
            BgColor = &H80000005
        End If

        glfItens.LoadIndex()
    End Sub

    ''' <summary>
    ''' Positions on the row and gives a tooltip only for the status column, one text per ST_ITEM
    ''' value.
    ''' </summary>
    Private Sub trgLoteItem_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgLoteItem.FetchToolTip
        glfItens.Index = Row
        If Col = enuColTrgItens.Status Then
            Select Case glfItens.Fields(CNT_ST_ITEM).AsInteger
                Case enuSituacaoItemRateioIO.Bloqueado
                    Value = "Item já possui Requisição ou Transferência de Item entre Órgãos. Alterações nas quantidades só podem ocorrer via Transferência"
                Case enuSituacaoItemRateioIO.Gravado
                    Value = "Possui Rateio gravado"
                Case enuSituacaoItemRateioIO.Divergente
                    Value = "Possui divergência entre os valores adjudicados e os valores rateados entre os Órgãos"
                Case enuSituacaoItemRateioIO.Excluido
                    Value = "Rateio do item excluído. Operação será efetivada ao efetuar a gravação"
                Case enuSituacaoItemRateioIO.Digitado
                    Value = "Rateio do item digitado. Será efetivado ao efetuar a gravação"
                Case enuSituacaoItemRateioIO.NaoRateado
                    Value = "Não possui rateio digitado"
                Case enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior
                    Value = "Item já possui Requisição para Pedido de Empenho anterior ao Rateio"
                Case enuSituacaoItemRateioIO.BloqueadoRequisicao
                    Value = "Possui rateio em Exercício posterior"
            End Select
        End If
    End Sub

    Private Sub trgLoteItem_Leave() Handles trgLoteItem.Leave
        supValidaCampo(trgLoteItem)
    End Sub
    ''' <summary>
    ''' Row 0 is forced to 1 so an item is always selected once the grid has rows.
    ''' </summary>
    Private Sub trgLoteItem_RowChange() Handles trgLoteItem.RowChange
        If trgLoteItem.RowIndex = 0 Then trgLoteItem.RowIndex = 1
        glfItemSelecionado = trgLoteItem.RowIndex
        Call SelecionaItem(CShort(glfItemSelecionado))
    End Sub

    ''' <summary>
    ''' Reads the órgão rows of the item at trgLoteItem.RowIndex. The name column joins CD_ORGAO_RED
    ''' and NM_ORGAO with " - ".
    ''' </summary>
    Private Sub trgOrgaos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgOrgaos.Fetch
        glfItens.Index = trgLoteItem.RowIndex
        CContainer(glfItens.Fields("ORGAOS").AsObject).Index = Row

        Select Case Col
            Case enuColTrgOrgaos.codigo
                Value = CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_CD_ORGAO).AsString
            Case enuColTrgOrgaos.Nome
                Value = CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_CD_ORGAO_RED).AsString & " - " & CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_NM_ORGAO).AsString
            Case enuColTrgOrgaos.quantidade
                Value = CStr(CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO).AsCurrency)
            Case enuColTrgOrgaos.saldo
                Value = CStr(If(glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado Or glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.BloqueadoReqEmpAnterior, "", CStr(CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_SALDO).AsCurrency)))
        End Select
    End Sub

    ''' <summary>
    ''' Recomputes the selected item's total and the total box's color. After an edit that leaves
    ''' some órgão quantity above 0, it marks the item Digitado and enables item delete and Grava.
    ''' Otherwise any status other than Gravado becomes NaoRateado. Example: a Digitado item whose
    ''' quantities are all typed back to 0 becomes NaoRateado.
    ''' </summary>
    Private Function AtualizaOrgaos()
        glfItens.Index = glfItemSelecionado
        mskVlTotal.Text = CStr(funSomaQtdDigidata())
        Call AtualizaCorFundoVlTotal(CShort(glfItemSelecionado))

        If (glfHouveAlteracao AndAlso TeveRateio(glfItens)) Then
            glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Digitado
            Call HabilitaExclusaoItem(CShort(glfItemSelecionado))
            sbbButtonBar.ButtonEnabled("Grava") = True
        Else
            If glfItens.Fields(CNT_ST_ITEM).AsInteger <> enuSituacaoItemRateioIO.Gravado Then
                glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.NaoRateado
            End If
        End If

        trgLoteItem.Refresh(0)
    End Function

    ''' <summary>
    ''' Same coloring as the item grid, using the órgão container of the item glfItens is currently
    ''' on.
    ''' </summary>
    Private Sub trgOrgaos_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal NotUsed As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgOrgaos.FetchAttributes
        CContainer(glfItens.Fields("ORGAOS").AsObject).SaveIndex()
        CContainer(glfItens.Fields("ORGAOS").AsObject).Index = Row

        If Row = trgOrgaos.RowIndex Then
            BgColor = &H80000002
        ElseIf CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_IN_SELECIONADO).AsBoolean Then
            BgColor = &H80000003
        Else
            BgColor = &H80000005
        End If

        CContainer(glfItens.Fields("ORGAOS").AsObject).LoadIndex()
    End Sub

    ''' <summary>
    ''' Ignored while focus is moving to btnLimpa, so a revert is not overwritten, and ignored when
    ''' no rateio date is filled. A changed quantity is stored, fills the item date if it is still
    ''' unset, raises glfHouveAlteracao and runs AtualizaOrgaos. CDec errors on bad input go to the
    ''' Catch.
    ''' </summary>
    Private Sub trgOrgaos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgaos.CellValidate
        Try
            If ActiveControl6 Is btnLimpa Then Exit Sub
            If Not supCampoPreenchido(mskDtRateio) Then Exit Sub

            glfItens.Index = trgLoteItem.RowIndex
            CContainer(glfItens.Fields("ORGAOS").AsObject).Index = Row

            If Col = enuColTrgOrgaos.quantidade Then
                If CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO).AsCurrency <> CDec(Value) Then
                    CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO).AsCurrency = CDec(Value)

                    If glfItens.Fields("DATA").AsDate <= #1/1/1900# Then
                        glfItens.Fields("DATA").AsDate = CDate(mskDtRateio.Text)
                    End If

                    If Not glfHouveAlteracao Then glfHouveAlteracao = True
                    VBLibrary.VB6Methods.DoEvents6()
                    AtualizaOrgaos()
                End If
            End If
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Per-item delete is allowed only for Gravado, Digitado and Divergente items.
    ''' </summary>
    Private Sub HabilitaExclusaoItem(ByVal pItemSelecionado As Short)
        glfItens.Index = pItemSelecionado

        btnExcluiRateioItem.Enabled = (glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Gravado Or glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Digitado Or glfItens.Fields(CNT_ST_ITEM).AsInteger = enuSituacaoItemRateioIO.Divergente)
    End Sub

    ''' <summary>
    ''' Lime when the typed total equals QT_ITEM, white when it is below, red when it is above.
    ''' Example: with QT_ITEM 10, totals of 10, 8 and 12 give lime, white and red.
    ''' </summary>
    Private Sub AtualizaCorFundoVlTotal(ByVal pItemSelecionado As Short)
        glfItens.Index = pItemSelecionado

        If mskVlTotal.Text = glfItens.Fields(CNT_QT_ITEM).AsCurrency Then
            mskVlTotal.BackColor = Color.Lime
        ElseIf mskVlTotal.Text < glfItens.Fields(CNT_QT_ITEM).AsCurrency Then
            mskVlTotal.BackColor = Color.White
        Else
            mskVlTotal.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Sums QT_RATEIO over the órgãos of the item glfItens is positioned on, and returns 0 when the
    ''' item has no ORGAOS container. Example: 3 plus 4.5 gives 7.5. It leaves the nested cursor at
    ''' EOF.
    ''' </summary>
    Private Function funSomaQtdDigidata() As Decimal
        Dim vlTotalDigitado As Decimal = 0
        If glfItens.Fields("ORGAOS").AsObject IsNot Nothing Then
            CContainer(glfItens.Fields("ORGAOS").AsObject).MoveFirst()
            While Not CContainer(glfItens.Fields("ORGAOS").AsObject).EOF
                vlTotalDigitado += CContainer(glfItens.Fields("ORGAOS").AsObject).Fields(CNT_QT_RATEIO).AsCurrency
                CContainer(glfItens.Fields("ORGAOS").AsObject).MoveNext()
            End While
        End If

        Return vlTotalDigitado
    End Function

    ''' <summary>
    ''' On OK from the capture form, each row of the item grid is selected, given the capture form's
    ''' TeveAlteracao flag and passed through AtualizaOrgaos, which sets its status. Row 1 is then
    ''' selected again.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal name As String) Handles sbbButtonBar.OutrosEventos
        If name = "Copiar rateio do exercício anterior" Then
            Dim frmCapturarRateio As New frmRateioOrgaoCaptura
            frmCapturarRateio.CarregarItens(glfItens)

            If frmCapturarRateio.ShowDialog() = Windows.Forms.DialogResult.OK Then
                For liLinha As Integer = 1 To trgLoteItem.Rows
                    Call SelecionaItem(CShort(liLinha))
                    glfHouveAlteracao = frmCapturarRateio.TeveAlteracao
                    Call AtualizaOrgaos()
                Next

                Call SelecionaItem(1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Despite the parameter name, it expects the item container positioned on an item. Returns
    ''' True when any of that item's órgãos has QT_RATEIO above 0.
    ''' </summary>
    Private Function TeveRateio(ByVal orgaos As clsContainer) As Boolean
        Return CContainer(orgaos.Fields("ORGAOS").AsObject).LocateWhere("QT_RATEIO > 0", True)
    End Function
End Class
