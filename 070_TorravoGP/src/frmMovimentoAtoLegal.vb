' Routes the form's control events to a controller of type clrMovimentoAtoLegal, which does the
' actual work. The controller is created lazily the first time Controlador is read, and it is
' given references to the form itself and to the form's controls. Every handler in the region
' below is a single call to the controller method of the same name, with the event arguments
' passed through unchanged. The only state the form holds is the cached controller in
' glfControlador, so all handlers share one instance for the life of the form. The controller
' receives control references at the moment it is built, so the controls must already exist when
' Controlador is first read.
Imports SULibrary

Partial Public Class frmMovimentoAtoLegal
    Inherits frmBase
    Implements ISUFormControlado(Of clrMovimentoAtoLegal)

    ''' <summary>
    ''' Cached controller, shared by every handler. It stays Nothing until the first read of
    ''' Controlador, and after that it is never replaced by the code shown here.
    ''' </summary>
    Private glfControlador As clrMovimentoAtoLegal

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazily creates the controller and returns it. Whichever event handler fires first triggers
    ''' the creation, and every later call returns the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador As clrMovimentoAtoLegal Implements ISUFormControlado(Of clrMovimentoAtoLegal).Controlador
        Get
            ' This check makes creation happen once. Without it, each event would build a new
            ' controller, and state kept by one handler would be lost before the next handler ran.
            If glfControlador Is Nothing Then
                ' Goes through CriaAssociaControlador so that the cached instance is the one wired
                ' to this form's controls.
                glfControlador = CriaAssociaControlador()
            End If
            ' Returns the cached instance. Callers never receive Nothing here, because creation
            ' happens before the return.
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a controller for this form and returns it. Because the method is public, calling it
    ''' directly creates a separate controller that is not stored in glfControlador, so the event
    ''' handlers would not use it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoAtoLegal Implements ISUFormControlado(Of clrMovimentoAtoLegal).CriaAssociaControlador
        ' The With initializer assigns the properties after the constructor returns. Inside New,
        ' the controller therefore has Me but none of these control references yet. The references
        ' are captured at this moment, so a control field that is still Nothing when this runs
        ' stays Nothing in the controller, since the cached instance is never rebuilt.
        Return New clrMovimentoAtoLegal(Me) With {.optOcorrencia = optOcorrencia, .trgMovimento = trgMovimento, .mskSqContrato = mskSqContrato, .trgDataControl = trgDataControl, .pnlAviso = pnlAviso, .cmdCancelaProcesso = cmdCancelaProcesso, .chkGera = chkGera, .fraDados = fraDados, .optMatricula = optMatricula, .optGeraSeleciona = optGeraSeleciona, .cmdAtoLegal = cmdAtoLegal, .sbbButtonBar = sbbButtonBar, .chkTodasVencidas = chkTodasVencidas, .mskcdTipoAto = mskcdTipoAto, .mskcdTipoEfetividade = mskcdTipoEfetividade, .mskcdTipoDocumento = mskcdTipoDocumento, .ocxTab1 = ocxTab1, .trgTipoMovimento = trgTipoMovimento, .trgOcorrencias = trgOcorrencias, .trgDocumento = trgDocumento, .optInicioFim = optInicioFim, .optValidade = optValidade, .mskDtInicioValidade = mskDtInicioValidade, .mskDtFinalValidade = mskDtFinalValidade, .cmdCancela = cmdCancela, .fraImprime = fraImprime, .fraInformar = fraInformar, .fraGera = fraGera, .cmdCancelaObs = cmdCancelaObs, .fraObservacao = fraObservacao, .optTodos = optTodos, .cmdOK = cmdOK, .lstClassificacao = lstClassificacao, .mskDataDe = mskDataDe, .mskDataAte = mskDataAte, .txtNmFuncionario = txtNmFuncionario, .txtCdMatricula = txtCdMatricula, .OpcData = OpcData, .lstPrioridade = lstPrioridade, .cmdOkObs = cmdOkObs, .txtObservacao = txtObservacao, .mskdtInicioMovto = mskdtInicioMovto, .msknrOcor = msknrOcor, .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, .lblObservacao = lblObservacao}
    End Function


#Region " Delegates de Controladores"
    ''' <summary>
    ''' The handlers in this region hold no logic of their own. To change behavior, edit the
    ''' same-named method on the controller, and keep each Handles clause paired with the control it
    ''' names.
    ''' </summary>
    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub
    Private Sub chkGera_Leave() Handles chkGera.Leave
        Controlador.chkGera_Leave()
    End Sub
    Private Sub chkTodasVencidas_Leave() Handles chkTodasVencidas.Leave
        Controlador.chkTodasVencidas_Leave()
    End Sub
    ''' <summary>
    ''' Forwards form activation to the controller.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are declared ByRef, so whatever value they hold after the controller
    ''' call is what this method's caller sees. That is how a decision to keep the form open could
    ''' travel back out.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    ''' <summary>
    ''' PreviousTab is passed ByRef, so the controller receives the tab that was active before the
    ''' click, and any change it makes reaches the caller.
    ''' </summary>
    Private Sub ocxTab1_Click(ByRef PreviousTab As Short) Handles ocxTab1.Click
        Controlador.ocxTab1_Click(PreviousTab)
    End Sub
    Private Sub optInicioFim_Leave() Handles optInicioFim.Leave
        Controlador.optInicioFim_Leave()
    End Sub
    Private Sub optValidade_Leave() Handles optValidade.Leave
        Controlador.optValidade_Leave()
    End Sub
    ''' <summary>
    ''' The button bar reports its less common actions through this single event, identified by the
    ''' parEvento string. The string is passed on as it arrives, so interpreting it is left to the
    ''' controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub
    Private Sub trgDataControl_Leave() Handles trgDataControl.Leave
        Controlador.trgDataControl_Leave()
    End Sub
    ''' <summary>
    ''' Row, col and Botao describe where the grid was clicked and with which mouse button. Cancel
    ''' is ByRef, so a value the controller sets can reach the grid after this returns.
    ''' </summary>
    Private Sub trgMovimento_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgMovimento.ClickOnPoint
        Controlador.trgMovimento_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub
    ''' <summary>
    ''' The grid raises this event to get display attributes for a cell. FgColor, BgColor and
    ''' FontStyle are ByRef outputs, so the colors and font the grid uses are whatever they hold
    ''' after the controller returns.
    ''' </summary>
    Private Sub trgMovimento_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub cmdCancelaObs_Click() Handles cmdCancelaObs.Click
        Controlador.cmdCancelaObs_Click()
    End Sub
    Private Sub cmdCancelaProcesso_click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_click()
    End Sub
    ''' <summary>
    ''' All four mouse arguments are ByRef and are forwarded unchanged, including the pointer
    ''' position in x and Y.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub
    Private Sub mskcdTipoAto_ButtonClick() Handles mskcdTipoAto.ButtonClick
        Controlador.mskcdTipoAto_ButtonClick()
    End Sub
    Private Sub mskcdTipoDocumento_ButtonClick() Handles mskcdTipoDocumento.ButtonClick
        Controlador.mskcdTipoDocumento_ButtonClick()
    End Sub
    Private Sub mskcdTipoEfetividade_ButtonClick() Handles mskcdTipoEfetividade.ButtonClick
        Controlador.mskcdTipoEfetividade_ButtonClick()
    End Sub
    ''' <summary>
    ''' The four button bar actions (delete, save, print and clear) are each forwarded to their own
    ''' controller method.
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
    Private Sub cmdOkObs_Click() Handles cmdOkObs.Click
        Controlador.cmdOkObs_Click()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any value the controller writes to KeyCode reaches the
    ''' caller along with the key press.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub
    ''' <summary>
    ''' Form load runs through the controller like every other event. If it is the first event to
    ''' arrive, this call is what creates the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so the unload outcome depends on its value after the controller returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    Private Sub lstClassificacao_DblClick() Handles lstClassificacao.DblClick
        Controlador.lstClassificacao_DblClick()
    End Sub
    Private Sub lstPrioridade_Click() Handles lstPrioridade.Click
        Controlador.lstPrioridade_Click()
    End Sub
    Private Sub mskcdTipoAto_Leave() Handles mskcdTipoAto.Leave
        Controlador.mskcdTipoAto_Leave()
    End Sub
    Private Sub mskcdTipoDocumento_Leave() Handles mskcdTipoDocumento.Leave
        Controlador.mskcdTipoDocumento_Leave()
    End Sub
    Private Sub mskcdTipoEfetividade_Leave() Handles mskcdTipoEfetividade.Leave
        Controlador.mskcdTipoEfetividade_Leave()
    End Sub
    ''' <summary>
    ''' The date and occurrence fields each forward both Enter and Leave, so the controller sees the
    ''' start and end of editing as separate calls.
    ''' </summary>
    Private Sub mskDtFinalValidade_Enter() Handles mskDtFinalValidade.Enter
        Controlador.mskDtFinalValidade_Enter()
    End Sub
    Private Sub mskDtFinalValidade_Leave() Handles mskDtFinalValidade.Leave
        Controlador.mskDtFinalValidade_Leave()
    End Sub
    Private Sub mskdtInicioMovto_Enter() Handles mskdtInicioMovto.Enter
        Controlador.mskdtInicioMovto_Enter()
    End Sub
    Private Sub mskdtInicioMovto_Leave() Handles mskdtInicioMovto.Leave
        Controlador.mskdtInicioMovto_Leave()
    End Sub
    Private Sub mskDtInicioValidade_Enter() Handles mskDtInicioValidade.Enter
        Controlador.mskDtInicioValidade_Enter()
    End Sub
    Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave
        Controlador.mskDtInicioValidade_Leave()
    End Sub
    Private Sub mskNrOcor_Enter() Handles msknrOcor.Enter
        Controlador.mskNrOcor_Enter()
    End Sub
    Private Sub mskNrOcor_Leave() Handles msknrOcor.Leave
        Controlador.mskNrOcor_Leave()
    End Sub
    ''' <summary>
    ''' Option buttons forward Click, and some also forward Leave. The two go to different
    ''' controller methods, so selecting an option and leaving it can run separate logic.
    ''' </summary>
    Private Sub optGeraSeleciona_Click() Handles optGeraSeleciona.Click
        Controlador.optGeraSeleciona_Click()
    End Sub
    Private Sub optGeraSeleciona_Leave() Handles optGeraSeleciona.Leave
        Controlador.optGeraSeleciona_Leave()
    End Sub
    Private Sub optInicioFim_Click() Handles optInicioFim.Click
        Controlador.optInicioFim_Click()
    End Sub
    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub
    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Controlador.optMatricula_Leave()
    End Sub
    Private Sub optOcorrencia_Click() Handles optOcorrencia.Click
        Controlador.optOcorrencia_Click()
    End Sub
    Private Sub optTodos_Click() Handles optTodos.Click
        Controlador.optTodos_Click()
    End Sub
    Private Sub optValidade_Click() Handles optValidade.Click
        Controlador.optValidade_Click()
    End Sub
    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Controlador.trgDataControl_CellChange()
    End Sub
    ''' <summary>
    ''' Row identifies the row the grid is deleting, and it is passed on unchanged.
    ''' </summary>
    Private Sub trgDataControl_RowDelete(Row As Integer) Handles trgDataControl.RowDelete
        Controlador.trgDataControl_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Each editable grid (trgDocumento, trgMovimento, trgOcorrencias, trgTipoMovimento) forwards
    ''' the same group of events to its own matching set of controller methods: cell and column
    ''' changes, clicks, focus, row insert and delete, and key presses.
    ''' </summary>
    Private Sub trgDocumento_CellChange() Handles trgDocumento.CellChange
        Controlador.trgDocumento_CellChange()
    End Sub
    Private Sub trgDocumento_Click() Handles trgDocumento.Click
        Controlador.trgDocumento_Click()
    End Sub
    Private Sub trgDocumento_ButtonClick() Handles trgDocumento.ButtonClick
        Controlador.trgDocumento_ButtonClick()
    End Sub
    Private Sub trgDocumento_ColumnChange() Handles trgDocumento.ColumnChange
        Controlador.trgDocumento_ColumnChange()
    End Sub
    Private Sub trgDocumento_Enter() Handles trgDocumento.Enter
        Controlador.trgDocumento_Enter()
    End Sub
    Private Sub trgDocumento_RowInsert(Row As Integer) Handles trgDocumento.RowInsert
        Controlador.trgDocumento_RowInsert(Row)
    End Sub
    Private Sub trgDocumento_RowDelete(Row As Integer) Handles trgDocumento.RowDelete
        Controlador.trgDocumento_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so the character the grid goes on to process is whatever KeyAscii holds
    ''' after the controller returns. Setting it to another code changes which key the grid sees.
    ''' </summary>
    Private Sub trgDocumento_KeyPress(ByRef KeyAscii As Short) Handles trgDocumento.KeyPress
        Controlador.trgDocumento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgDocumento_Leave() Handles trgDocumento.Leave
        Controlador.trgDocumento_Leave()
    End Sub
    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub
    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub
    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange()
    End Sub
    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub
    Private Sub trgMovimento_RowInsert(Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub
    Private Sub trgMovimento_RowDelete(Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub
    Private Sub trgOcorrencias_CellChange() Handles trgOcorrencias.CellChange
        Controlador.trgOcorrencias_CellChange()
    End Sub
    Private Sub trgOcorrencias_Click() Handles trgOcorrencias.Click
        Controlador.trgOcorrencias_Click()
    End Sub
    Private Sub trgOcorrencias_ButtonClick() Handles trgOcorrencias.ButtonClick
        Controlador.trgOcorrencias_ButtonClick()
    End Sub
    Private Sub trgOcorrencias_ColumnChange() Handles trgOcorrencias.ColumnChange
        Controlador.trgOcorrencias_ColumnChange()
    End Sub
    Private Sub trgOcorrencias_Enter() Handles trgOcorrencias.Enter
        Controlador.trgOcorrencias_Enter()
    End Sub
    Private Sub trgOcorrencias_RowInsert(Row As Integer) Handles trgOcorrencias.RowInsert
        Controlador.trgOcorrencias_RowInsert(Row)
    End Sub
    Private Sub trgOcorrencias_RowDelete(Row As Integer) Handles trgOcorrencias.RowDelete
        Controlador.trgOcorrencias_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Same ByRef key handling as the other grids, applied to trgOcorrencias.
    ''' </summary>
    Private Sub trgOcorrencias_KeyPress(ByRef KeyAscii As Short) Handles trgOcorrencias.KeyPress
        Controlador.trgOcorrencias_KeyPress(KeyAscii)
    End Sub
    Private Sub trgOcorrencias_Leave() Handles trgOcorrencias.Leave
        Controlador.trgOcorrencias_Leave()
    End Sub
    Private Sub trgTipoMovimento_CellChange() Handles trgTipoMovimento.CellChange
        Controlador.trgTipoMovimento_CellChange()
    End Sub
    Private Sub trgTipoMovimento_Click() Handles trgTipoMovimento.Click
        Controlador.trgTipoMovimento_Click()
    End Sub
    Private Sub trgTipoMovimento_ButtonClick() Handles trgTipoMovimento.ButtonClick
        Controlador.trgTipoMovimento_ButtonClick()
    End Sub
    Private Sub trgTipoMovimento_ColumnChange() Handles trgTipoMovimento.ColumnChange
        Controlador.trgTipoMovimento_ColumnChange()
    End Sub
    Private Sub trgTipoMovimento_Enter() Handles trgTipoMovimento.Enter
        Controlador.trgTipoMovimento_Enter()
    End Sub
    Private Sub trgTipoMovimento_RowInsert(Row As Integer) Handles trgTipoMovimento.RowInsert
        Controlador.trgTipoMovimento_RowInsert(Row)
    End Sub
    Private Sub trgTipoMovimento_RowDelete(Row As Integer) Handles trgTipoMovimento.RowDelete
        Controlador.trgTipoMovimento_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Same ByRef key handling as the other grids, applied to trgTipoMovimento.
    ''' </summary>
    Private Sub trgTipoMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgTipoMovimento.KeyPress
        Controlador.trgTipoMovimento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgTipoMovimento_Leave() Handles trgTipoMovimento.Leave
        Controlador.trgTipoMovimento_Leave()
    End Sub
    ''' <summary>
    ''' Leaving the observation text box is forwarded so the controller can act on the text once
    ''' editing ends.
    ''' </summary>
    Private Sub txtObservacao_Leave() Handles txtObservacao.Leave
        Controlador.txtObservacao_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are ByRef, so after the controller runs, the tab control receives the tab
    ''' it should move to and whether to stop the change.
    ''' </summary>
    Private Sub ocxTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles ocxTab1.Changing
        Controlador.ocxTab1_Changing(NextTab, Cancel)
    End Sub
#End Region
End Class
