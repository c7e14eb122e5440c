' Keeps the screen's behaviour out of the form: each event handler forwards to a
' clrMovimentoVariavel controller, and the form only handles some layout. The controller is built
' lazily the first time Controlador is read. CriaAssociaControlador passes the form to the
' controller's constructor and then hands over references to the form's controls, so the
' controller reads and changes the same control instances the user sees. A few handlers also move
' lblNmFuncionario, some before and some after the controller call. Form_Load positions controls
' before handing off to the controller.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Events

Partial Public Class frmMovimentoVariavel
    Implements ISUFormControlado(Of clrMovimentoVariavel)

    ''' <summary>
    ''' Holds the single controller for this form. It stays Nothing until Controlador is first read,
    ''' and from then on it keeps the same instance.
    ''' </summary>
    Private glfControlador As clrMovimentoVariavel
    ''' <summary>
    ''' Every handler goes through this property, so whichever event fires first creates the
    ''' controller. Later events reuse that instance, so any state the controller keeps carries
    ''' across events for the life of the form.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMovimentoVariavel Implements ISUFormControlado(Of clrMovimentoVariavel).Controlador
        Get
            If glfControlador Is Nothing Then
                ' Cria e associa o controlador
                glfControlador = CriaAssociaControlador()
            End If

            Return Me.glfControlador

        End Get
    End Property
    ''' <summary>
    ''' The object initializer assigns the control properties only after the constructor has
    ''' returned, so the constructor sees the form (Me) but none of these control references yet.
    ''' The references are copied at the moment of the call. A direct call from outside builds a
    ''' second controller that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoVariavel Implements ISUFormControlado(Of clrMovimentoVariavel).CriaAssociaControlador
        Return New clrMovimentoVariavel(Me) With {
            .cboTpCalculo = Me.cboTpCalculo,
            .mskDataDe  = Me.mskDataDe,
            .mskSqContrato  = Me.mskSqContrato,
            .cboSqCalculo2  = Me.cboSqCalculo2,
            .cboSqCalculo  = Me.cboSqCalculo,
            .cboInRetificacao  = Me.cboInRetificacao,
            .mskcdVerba  = Me.mskcdVerba,
            .txtValorDe  = Me.txtValorDe,
            .txtValorAte  = Me.txtValorAte,
            .optMatricula  = Me.optMatricula,
            .optValor  = Me.optValor,
            .txtValor  = Me.txtValor,
            .CmdBotaoConsultaEspecifica  = Me.CmdBotaoConsultaEspecifica,
            .lblSeq  = Me.lblSeq,
            .sbbButtonBar  = Me.sbbButtonBar,
            .mskDtMov  = Me.mskDtMov,
            .txtCdMatricula  = Me.txtCdMatricula,
            .cboTpCalculoImprime  = Me.cboTpCalculoImprime,
            .cboSqCalculoImprime  = Me.cboSqCalculoImprime,
            .chkGera  = Me.chkGera,
            .chkSubstitui  = Me.chkSubstitui,
            .cmdAtoLegal  = Me.cmdAtoLegal,
            .optRendimentos  = Me.optRendimentos,
            .Label6  = Me.Label6,
            .Label2  = Me.Label2,
            .fraGera  = Me.fraGera,
            .txtNmFuncionario  = Me.txtNmFuncionario,
            .lblRetificacao  = Me.lblRetificacao,
            .trgMovimento  = Me.trgMovimento,
            .lblNmFuncionario  = Me.lblNmFuncionario,
            .trgDataControl  = Me.trgDataControl,
            .optVerba  = Me.optVerba,
            .cmdCancela  = Me.cmdCancela,
            .pnlImprime  = Me.pnlImprime,
            .fraInformar  = Me.fraInformar,
            .fraDados  = Me.fraDados,
            .cmdCancelaProcesso  = Me.cmdCancelaProcesso,
            .trgVerbas  = Me.trgVerbas,
            .mskIntegracao  = Me.mskIntegracao,
            .cmdOK  = Me.cmdOK,
            .txtIntervaloDe  = Me.txtIntervaloDe,
            .txtIntervaloAte  = Me.txtIntervaloAte,
            .pnlAviso  = Me.pnlAviso,
            .Label4  = Me.Label4,
            .Label1  = Me.Label1
        }
    End Function
    ''' <summary>
    ''' Leave handlers pass no arguments. The controller reads the current values through the
    ''' control references it received in CriaAssociaControlador.
    ''' </summary>
    Private Sub cboInRetificacao_Leave() Handles cboInRetificacao.Leave
        Controlador.cboInRetificacao_Leave()
    End Sub
    Private Sub cboSqCalculo2_Leave() Handles cboSqCalculo2.Leave
        Controlador.cboSqCalculo2_Leave()
    End Sub
    ''' <summary>
    ''' Enter and Leave for cboTpCalculo are forwarded separately, so the controller can act both
    ''' when focus arrives and when it departs.
    ''' </summary>
    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub
    ''' <summary>
    ''' The print-side combos have their own Enter and Leave pair, apart from the data-entry combos
    ''' above.
    ''' </summary>
    Private Sub cboTpCalculoImprime_Enter() Handles cboTpCalculoImprime.Enter
        Controlador.cboTpCalculoImprime_Enter()
    End Sub

    Private Sub cboTpcalculoImprime_Leave() Handles cboTpCalculoImprime.Leave
        Controlador.cboTpcalculoImprime_Leave()
    End Sub
    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub

    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Controlador.chkSubstitui_Click()
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub
    ''' <summary>
    ''' The label is placed before the controller runs, just right of txtNmFuncionario with a gap of
    ''' 20. For example, Left 100 and Width 200 give 320. Any resize the controller makes to
    ''' txtNmFuncionario is therefore not reflected here, unlike optMatricula_Click, which moves the
    ''' label after the call.
    ''' </summary>
    Private Sub optRendimentos_Click() Handles optRendimentos.Click
        lblNmFuncionario.Left = txtNmFuncionario.Left + txtNmFuncionario.Width + 20
        Controlador.optRendimentos_Click()
    End Sub
    Private Sub optRendimentos_Leave() Handles optRendimentos.Leave
        Controlador.optRendimentos_Leave()
    End Sub

    ''' <summary>
    ''' The event name string from the button bar is passed through unchanged. The controller
    ''' decides what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so whatever the controller assigns to it is written back into the grid's
    ''' event argument.
    ''' </summary>
    Private Sub trgMovimento_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgMovimento.ClickOnPoint
        Controlador.trgMovimento_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef and passed straight through, so changes the controller makes to
    ''' them reach the event's caller.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef [Button] As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove([Button], Shift, x, Y)
    End Sub
    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub
    ''' <summary>
    ''' The panel is raised only after the controller has handled printing. This keeps it above
    ''' overlapping controls, including trgMovimento, which Form_Load brings to the front.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
        pnlImprime.BringToFront()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub
    Private Sub txtValorDe_ButtonClick() Handles txtValorDe.ButtonClick
        Controlador.txtValorDe_ButtonClick()
    End Sub

    ''' <summary>
    ''' Layout is done before Controlador.Form_Load, so the controller works with the final
    ''' positions. If no earlier event has read Controlador, the controller is also created at that
    ''' call.
    ''' </summary>
    Private Sub Form_Load()
        ' The print panel is placed at fixed coordinates, whatever its position in the designer.
        pnlImprime.Top = 540
        pnlImprime.Left = 30

        ' The form's width is tied to mdiPrincipal's width, 3000 units narrower than it.
        Me.Width = mdiPrincipal.Width - 3000

        ' mskcdVerba is moved to the same top as txtNmFuncionario, and txtValor to the same left
        ' as mskcdVerba, so these fields share one position on the form.
        mskcdVerba.Top = txtNmFuncionario.Top
        mskcdVerba.Top = txtNmFuncionario.Top

        txtValor.Left = mskcdVerba.Left
        txtValor.Left = mskcdVerba.Left

        ' Brings the movement grid above any controls it overlaps after the moves made above.
        trgMovimento.BringToFront()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so the controller's value flows back to the caller of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdVerba_Enter() Handles mskcdVerba.Enter
        Controlador.mskCdVerba_Enter()
    End Sub
    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub
    Private Sub mskIntegracao_Leave() Handles mskIntegracao.Leave
        Controlador.mskIntegracao_Leave()
    End Sub
    ''' <summary>
    ''' Here the label is moved after the controller call, so it uses txtNmFuncionario's size as the
    ''' controller left it.
    ''' </summary>
    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
        lblNmFuncionario.Left = txtNmFuncionario.Left + txtNmFuncionario.Width + 20
    End Sub
    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Controlador.optMatricula_Leave()
    End Sub
    ''' <summary>
    ''' For the value and verba options the label follows mskcdVerba instead of txtNmFuncionario,
    ''' again after the controller has run.
    ''' </summary>
    Private Sub optValor_Click() Handles optValor.Click
        Controlador.optValor_Click()
        lblNmFuncionario.Left = mskcdVerba.Left + mskcdVerba.Width + 20
    End Sub

    Private Sub optValor_Leave() Handles optValor.Leave
        Controlador.optValor_Leave()
    End Sub
    Private Sub optVerba_Click() Handles optVerba.Click
        Controlador.optVerba_Click()
        lblNmFuncionario.Left = mskcdVerba.Left + mskcdVerba.Width + 20
    End Sub

    Private Sub optVerba_Leave() Handles optVerba.Leave
        Controlador.optVerba_Leave()
    End Sub
    ''' <summary>
    ''' trgDataControl forwards only cell change, cell attributes and row deletion to the
    ''' controller.
    ''' </summary>
    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Controlador.trgDataControl_CellChange()
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef. The controller sets them for the given row and
    ''' column, and the values are written back to the grid's event arguments.
    ''' </summary>
    Private Sub trgDataControl_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDataControl.FetchAttributes
        Controlador.trgDataControl_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgDataControl_RowDelete(Row As Integer) Handles trgDataControl.RowDelete
        Controlador.trgDataControl_RowDelete(Row)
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
    Private Sub trgMovimento_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub
    ''' <summary>
    ''' Row insert and delete pass the affected row index so the controller can update the data
    ''' behind that row.
    ''' </summary>
    Private Sub trgMovimento_RowInsert(Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub
    Private Sub trgMovimento_RowDelete(Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so any value the controller assigns replaces the key code in the event
    ''' argument.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    ''' <summary>
    ''' trgVerbas forwards the same grid events as trgMovimento, minus KeyPress, Leave,
    ''' FetchAttributes and ClickOnPoint, and plus CellChange.
    ''' </summary>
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

    Private Sub trgVerbas_Enter() Handles trgVerbas.Enter
        Controlador.trgVerbas_Enter()
    End Sub
    Private Sub trgVerbas_RowInsert(Row As Integer) Handles trgVerbas.RowInsert
        Controlador.trgVerbas_RowInsert(Row)
    End Sub
    Private Sub trgVerbas_RowDelete(Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' The interval and value text boxes each forward Enter, KeyDown and Leave. The KeyDown
    ''' arguments are ByRef, so the controller's changes to KeyCode or Shift are written back.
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
    ''' <summary>
    ''' This is the last handler that forwards to the controller. Below it, InitializeComponents
    ''' sets ObjectIsInitializing to True while the designer's InitializeComponent runs, then back
    ''' to False.
    ''' </summary>
    Private Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDe.KeyDown
        Controlador.txtValorDe_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtValorDe_Leave() Handles txtValorDe.Leave
        Controlador.txtValorDe_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
