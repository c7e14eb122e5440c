' Acts as a thin view for the fixed-movement screen: every control event handled here is passed
' unchanged to the clrMovimentoFixo controller method of the same name, and that controller holds
' the screen's behaviour. The controller is built lazily on first use of Controlador. It receives
' the form and references to its controls, and is then reused for every later event. Handlers pass
' their arguments straight through, including ByRef ones, so values the controller writes back
' (cancel flags, key codes, cell colours, tooltip and cell text) return to the caller. The
' designer initialisation override raises ObjectIsInitializing only while InitializeComponent
' runs.
Partial Public Class frmMovimentoFixo
    Implements SULibrary.ISUFormControlado(Of clrMovimentoFixo)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read of the property, and
    ''' after that holds the single controller that every handler shares.
    ''' </summary>
    Private glfControlador As clrMovimentoFixo
    ''' <summary>
    ''' Implements the interface accessor lazily, so the controller is built on first access rather
    ''' than when the form is constructed. Every handler goes through this property instead of the
    ''' field, which is what guarantees the controller exists before it is used.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMovimentoFixo Implements SULibrary.ISUFormControlado(Of clrMovimentoFixo).Controlador
        Get
            ' Only the first read builds the controller. Later reads return the cached instance,
            ' so any state the controller keeps between events lasts for the life of the form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh controller on each call and does not store it. Only Controlador caches the
    ''' result, so calling this directly yields an instance separate from the one that receives the
    ''' form's events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoFixo Implements SULibrary.ISUFormControlado(Of clrMovimentoFixo).CriaAssociaControlador
        ' The controller gets the form through its constructor and direct references to the
        ' controls through the object initializer, so it reads and changes those controls itself.
        ' A control added to the form must also be assigned here, with a matching controller
        ' member, before the controller can reach it. The references are read at call time, so
        ' this must run after InitializeComponent has created the controls.
        Return New clrMovimentoFixo(Me) With {.optVerba = optVerba, .trgMovimento = trgMovimento, .sbbButtonBar = sbbButtonBar, .mskSqContrato = mskSqContrato, .cboSituacao = cboSituacao, .mskcdVerba = mskcdVerba, .chkSubstitui = chkSubstitui, .chkGera = chkGera, .cmdAtoLegal = cmdAtoLegal, .chkConsideraValor = chkConsideraValor, .txtIntervaloDe = txtIntervaloDe, .txtIntervaloAte = txtIntervaloAte, .chkDataInicio = chkDataInicio, .mskDataDe = mskDataDe, .mskDataAte = mskDataAte, .txtValor = txtValor, .mskDtInicioValidade = mskDtInicioValidade, .msknrOcorrencia = msknrOcorrencia, .lbSituacao = lbSituacao, .chkTodasVerbas = chkTodasVerbas, .optValor = optValor, .chkValor = chkValor, .chkOcorrencia = chkOcorrencia, .chkSituacao = chkSituacao, .optMatricula = optMatricula, .lblNmFuncionario = lblNmFuncionario, .cmdCancela = cmdCancela, .cmdCancelaProcesso = cmdCancelaProcesso, .mskdtInicioMovto = mskdtInicioMovto, .mskDtMov = mskDtMov, .txtCdMatricula = txtCdMatricula, .trgVerbas = trgVerbas, .trgDataControl = trgDataControl, .cmdOK = cmdOK, .txtNmFuncionario = txtNmFuncionario, .chkSuspenso = chkSuspenso, .pnlImprime = pnlImprime, .LabelPessoa_053 = LabelPessoa_053, .fraGera = fraGera, .txtValorDe = txtValorDe, .txtValorAte = txtValorAte, .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .LabelMatricula_000 = LabelMatricula_000, .fraInformar = fraInformar, .fraDados = fraDados}
    End Function

    ''' <summary>
    ''' Each handler below forwards its event to the controller method of the same name, so changes
    ''' in behaviour belong in clrMovimentoFixo rather than here.
    ''' </summary>
    Private Sub cboSituacao_Leave() Handles cboSituacao.Leave
        Controlador.cboSituacao_Leave()
    End Sub

    Private Sub chkConsideraValor_Click() Handles chkConsideraValor.Click
        Controlador.chkConsideraValor_Click()
    End Sub

    Private Sub chkDataInicio_Click() Handles chkDataInicio.Click
        Controlador.chkDataInicio_Click()
    End Sub

    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub

    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Controlador.chkSubstitui_Click()
    End Sub

    Private Sub chkSubstitui_Leave() Handles chkSubstitui.Leave
        Controlador.chkSubstitui_Leave()
    End Sub

    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' Change fires on edits of the code box. KeyDown, Leave and ButtonClick for the same control
    ''' are forwarded separately further down, so the controller sees each stage on its own.
    ''' </summary>
    Private Sub mskcdVerba_Change() Handles mskcdVerba.Change
        Controlador.mskcdVerba_Change()
    End Sub

    Private Sub mskDataAte_Leave() Handles mskDataAte.Leave
        Controlador.mskDataAte_Leave()
    End Sub

    Private Sub mskDataDe_Leave() Handles mskDataDe.Leave
        Controlador.mskDataDe_Leave()
    End Sub

    ''' <summary>
    ''' parEvento carries the text identifying which bar action fired. It is handed on unchanged for
    ''' the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are received ByRef and passed on ByRef, so the colours and
    ''' font the controller assigns for a given Row and Col are returned to the grid. Status and
    ''' Split are inputs only.
    ''' </summary>
    Private Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so the tooltip text the controller assigns for that cell is returned to the
    ''' grid.
    ''' </summary>
    Private Sub trgMovimento_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String) Handles trgMovimento.FetchToolTip
        Controlador.trgMovimento_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' The mouse arguments are declared ByRef and forwarded the same way, so any change the
    ''' controller makes to them is visible to the caller.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub mskDtInicioValidade_ButtonClick() Handles mskDtInicioValidade.ButtonClick
        Controlador.mskDtInicioValidade_ButtonClick()
    End Sub

    Private Sub mskdtInicioMovto_ButtonClick() Handles mskdtInicioMovto.ButtonClick
        Controlador.mskdtInicioMovto_ButtonClick()
    End Sub

    Private Sub mskDtMov_ButtonClick() Handles mskDtMov.ButtonClick
        Controlador.mskDtMov_ButtonClick()
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's Exclui, Grava, Imprime and Limpa events each map to one controller method,
    ''' so the bar's actions are handled entirely in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode pass through ByRef, so a Cancel value set by the controller is the
    ''' value the caller sees after the call.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef in every KeyDown handler here. A controller that changes KeyCode
    ''' therefore alters the value the raising control sees afterwards.
    ''' </summary>
    Private Sub mskCdVerba_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdVerba.KeyDown
        Controlador.mskCdVerba_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub mskdtInicioMovto_Enter() Handles mskdtInicioMovto.Enter
        Controlador.mskdtInicioMovto_Enter()
    End Sub

    Private Sub mskdtInicioMovto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskdtInicioMovto.KeyDown
        Controlador.mskdtInicioMovto_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskdtInicioMovto_Leave() Handles mskdtInicioMovto.Leave
        Controlador.mskdtInicioMovto_Leave()
    End Sub

    Private Sub mskDtInicioValidade_Enter() Handles mskDtInicioValidade.Enter
        Controlador.mskDtInicioValidade_Enter()
    End Sub

    Private Sub mskDtInicioValidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtInicioValidade.KeyDown
        Controlador.mskDtInicioValidade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave
        Controlador.mskDtInicioValidade_Leave()
    End Sub

    Private Sub mskDtMov_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtMov.KeyDown
        Controlador.mskDtMov_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskDtMov_Leave() Handles mskDtMov.Leave
        Controlador.mskDtMov_Leave()
    End Sub

    Private Sub msknrOcorrencia_Leave() Handles msknrOcorrencia.Leave
        Controlador.msknrOcorrencia_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub

    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Controlador.optMatricula_Leave()
    End Sub

    Private Sub optValor_Click() Handles optValor.Click
        Controlador.optValor_Click()
    End Sub

    Private Sub optValor_Leave() Handles optValor.Leave
        Controlador.optValor_Leave()
    End Sub

    Private Sub optVerba_Click() Handles optVerba.Click
        Controlador.optVerba_Click()
    End Sub

    ''' <summary>
    ''' trgDataControl has its own set of handlers, separate from those of trgMovimento and
    ''' trgVerbas. All three grids still route to the same controller instance and so can share its
    ''' state.
    ''' </summary>
    Private Sub trgDataControl_DblClick() Handles trgDataControl.DblClick
        Controlador.trgDataControl_DblClick()
    End Sub

    Private Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDataControl.FetchAttributes
        Controlador.trgDataControl_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' Row is passed ByVal, so the controller cannot change the row number the grid reported.
    ''' </summary>
    Private Sub trgDataControl_RowDelete(ByVal Row As Integer) Handles trgDataControl.RowDelete
        Controlador.trgDataControl_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so any replacement value the controller assigns is returned to the grid.
    ''' </summary>
    Private Sub trgDataControl_KeyPress(ByRef KeyAscii As Short) Handles trgDataControl.KeyPress
        Controlador.trgDataControl_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one is Public, so code outside the form can call it to run
    ''' the controller's grid-entry logic directly.
    ''' </summary>
    Public Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange()
    End Sub

    Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Controlador.trgMovimento_fetch(Row, Col, Value)
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    ''' <summary>
    ''' Row, Col, Value and Cancel all pass through ByRef. Setting Cancel in the controller reports
    ''' the cell edit as refused to the caller, and Value can be rewritten the same way.
    ''' </summary>
    Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Controlador.trgMovimento_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub trgVerbas_CellChange() Handles trgVerbas.CellChange
        Controlador.trgVerbas_CellChange()
    End Sub

    Private Sub trgVerbas_Click() Handles trgVerbas.Click
        Controlador.trgVerbas_Click()
    End Sub

    Private Sub trgVerbas_ButtonClick() Handles trgVerbas.ButtonClick
        Controlador.trgVerbas_ButtonClick()
    End Sub

    Private Sub trgVerbas_ColumnChange() Handles trgVerbas.ColumnChange
        Controlador.trgVerbas_ColumnChange()
    End Sub

    ''' <summary>
    ''' The grid asks for the text of cell Row, Col and receives whatever the controller assigns to
    ''' the ByRef Value.
    ''' </summary>
    Private Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbas.Fetch
        Controlador.trgVerbas_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub

    Private Sub trgVerbas_RowInsert(ByVal Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub

    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub trgVerbas_KeyPress(ByRef KeyAscii As Short) Handles trgVerbas.KeyPress
        Controlador.trgVerbas_KeyPress(KeyAscii)
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Controlador.trgVerbas_Leave()
    End Sub

    Private Sub trgVerbas_RowChange()
        Controlador.trgVerbas_RowChange()
    End Sub

    ''' <summary>
    ''' Same contract as the movement grid's validation: the controller decides acceptance through
    ''' the ByRef Cancel and may adjust Value before it returns.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Controlador.trgVerbas_CellValidate(Row, Col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' The interval, value and value-range text boxes share an Enter, KeyDown and Leave pattern,
    ''' each forwarded to a matching controller method. Any checks made when a field is left
    ''' therefore live in the controller.
    ''' </summary>
    Private Sub txtIntervaloAte_Enter() Handles txtIntervaloAte.Enter
        Controlador.txtIntervaloAte_Enter()
    End Sub

    Private Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIntervaloAte.KeyDown
        Controlador.txtIntervaloAte_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtIntervaloAte_Leave() Handles txtIntervaloAte.Leave
        Controlador.txtIntervaloAte_Leave()
    End Sub

    Private Sub txtIntervaloDe_Enter() Handles txtIntervaloDe.Enter
        Controlador.txtIntervaloDe_Enter()
    End Sub

    Private Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIntervaloDe.KeyDown
        Controlador.txtIntervaloDe_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtIntervaloDe_Leave() Handles txtIntervaloDe.Leave
        Controlador.txtIntervaloDe_Leave()
    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter
        Controlador.txtValor_Enter()
    End Sub

    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
        Controlador.txtValor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave
        Controlador.txtValor_Leave()
    End Sub

    Private Sub txtValorAte_Enter() Handles txtValorAte.Enter
        Controlador.txtValorAte_Enter()
    End Sub

    Private Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorAte.KeyDown
        Controlador.txtValorAte_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValorAte_Leave() Handles txtValorAte.Leave
        Controlador.txtValorAte_Leave()
    End Sub

    Private Sub txtValorDe_Enter() Handles txtValorDe.Enter
        Controlador.txtValorDe_Enter()
    End Sub

    Private Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDe.KeyDown
        Controlador.txtValorDe_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValorDe_Leave() Handles txtValorDe.Leave
        Controlador.txtValorDe_Leave()
    End Sub

    ''' <summary>
    ''' Uses the standard sender and EventArgs shape, and both arguments are passed to the
    ''' controller unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    ''' <summary>
    ''' Any new control event follows the same one-line forwarding pattern, with its method added to
    ''' clrMovimentoFixo.
    ''' </summary>
    Private Sub chkTodasVerbas_Click() Handles chkTodasVerbas.Click
        Controlador.chkTodasVerbas_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
