' Acts as a thin view over a controller object. On first use it builds one
' `clrTORSATECCadastramentoDiaria` through `CriaAssociaControlador` and hands it references to the
' form and to most of its controls. Every event handler then goes through the `Controlador`
' property and forwards to a controller method of the same name, so the screen's behaviour lives
' in the controller. The form itself does only two things: it lays out panels before the
' controller's load logic runs, and it picks a grid help context per column before forwarding the
' column change. The only state the form keeps is the cached controller in `glfControlador`.
Partial Class frmTORSATECCadastramentoDiaria
    Implements SULibrary.ISUFormControlado(Of clrTORSATECCadastramentoDiaria)

    ''' <summary>
    ''' Cached controller instance, shared by every handler. It stays Nothing until the
    ''' `Controlador` property is first read, so the form and the controller it wraps are paired one
    ''' to one.
    ''' </summary>
    Private glfControlador As clrTORSATECCadastramentoDiaria

    Public ReadOnly Property Controlador() As clrTORSATECCadastramentoDiaria Implements SULibrary.ISUFormControlado(Of clrTORSATECCadastramentoDiaria).Controlador
        Get
            ' Lazy creation: whichever event reaches the property first builds and stores the
            ' controller, and every later call reuses that same instance. Its control references
            ' are therefore bound once, on that first access.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a brand-new controller that is not stored anywhere. Only the `Controlador`
    ''' property caches the result, so a direct call from elsewhere yields a second controller that
    ''' this form's handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTORSATECCadastramentoDiaria Implements SULibrary.ISUFormControlado(Of clrTORSATECCadastramentoDiaria).CriaAssociaControlador
        ' The controller receives the form itself plus the very control objects this form owns,
        ' not copies. Anything it sets on them, such as text, visibility or enabled state, shows
        ' directly on this screen. A control added to the form needs a matching assignment here
        ' before the controller can reach it.
        Return New clrTORSATECCadastramentoDiaria(Me) With _
            {.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, _
             .txtCdMatricula = txtCdMatricula, _
             .mskDtFim = mskDtFim, _
             .mskdtPagamento = mskdtPagamento, _
             .mskDtInicio = mskDtInicio, _
             .optMatricula = optMatricula, _
             .mskDtFimAte = mskDtFimAte, _
             .mskDtInicioDe = mskDtInicioDe, _
             .mskDtpagamento2 = mskDtpagamento2, _
             .sbbButtonBar = sbbButtonBar, _
             .trgDataControl = trgDataControl, _
             .trgMovimento = trgMovimento, _
             .cmdCancela = cmdCancela, _
             .pnlImprime = pnlImprime, _
             .fraInformar = fraInformar, _
             .fraDados = fraDados, _
             .cmdCancelaProcesso = cmdCancelaProcesso, _
             .mskSqContrato = mskSqContrato, _
             .optDiaria = optDiaria, _
             .cmdOK = cmdOK, _
             .txtNmFuncionario = txtNmFuncionario, _
             .FraMatricula = FraMatricula, _
             .txtValor = txtValor, _
             .txtIntervaloDe = txtIntervaloDe, _
             .txtIntervaloAte = txtIntervaloAte, _
             .txtValorDe = txtValorDe, _
             .txtValorAte = txtValorAte}
    End Function

    ''' <summary>
    ''' From here on, handlers pass their arguments unchanged to the controller.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
        Controlador.mskDtFim_Leave()
    End Sub

    Private Sub mskDtFimAte_Leave() Handles mskDtFimAte.Leave
        Controlador.mskDtFimAte_Leave()
    End Sub

    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        Controlador.mskDtInicio_Leave()
    End Sub

    Private Sub mskDtInicioDe_Leave() Handles mskDtInicioDe.Leave
        Controlador.mskDtInicioDe_Leave()
    End Sub

    Private Sub mskDtpagamento2_Leave() Handles mskDtpagamento2.Leave
        Controlador.mskDtpagamento2_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises this for actions beyond its dedicated events. The event name string
    ''' goes to the controller as received, and the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgDataControl_ColumnChange() Handles trgDataControl.ColumnChange
        Controlador.trgDataControl_ColumnChange()
    End Sub

    Private Sub trgMovimento_RowChange()
        Controlador.trgMovimento_RowChange()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' Arguments are ByRef and passed straight through, so any value the controller writes back to
    ''' them is visible to the caller once this returns.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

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
    ''' Layout is fixed before the controller's own load runs, so the controller works against the
    ''' final positions. `pnlImprime` gets the system control colour and sits at top 720, left 30.
    ''' </summary>
    Private Sub Form_Load()
        pnlImprime.BackColor = System.Drawing.SystemColors.Control
        pnlImprime.Top = 720
        pnlImprime.Left = 30

        ' `FraMatricula` is moved onto the exact top-left corner of `fraDados`, so the two frames
        ' share one spot on screen.
        FraMatricula.Top = fraDados.Top
        FraMatricula.Left = fraDados.Left

        ' Delegation comes last so the controller sees the repositioned panels.
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' `Cancel` is ByRef, so the controller can set it and that value reaches whoever raised the
    ''' unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskdtPagamento_Leave() Handles mskdtPagamento.Leave
        Controlador.mskdtPagamento_Leave()
    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub

    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Controlador.optMatricula_Leave()
    End Sub

    Private Sub optDiaria_Click() Handles optDiaria.Click
        Controlador.optDiaria_Click()
    End Sub

    Private Sub optDiaria_Leave() Handles optDiaria.Leave
        Controlador.optDiaria_Leave()
    End Sub

    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Controlador.trgDataControl_CellChange()
    End Sub

    Private Sub trgDataControl_Enter() Handles trgDataControl.Enter
        Controlador.trgDataControl_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is forwarded as received, with no check on its range.
    ''' </summary>
    Private Sub trgDataControl_RowDelete(ByVal Row As Integer) Handles trgDataControl.RowDelete
        Controlador.trgDataControl_RowDelete(Row)
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        ' The grid's current column decides which help context ID applies while that column is
        ' active.
        Dim intColumn As Integer
        intColumn = trgMovimento.ColumnIndex

        ' Columns 1, 3, 4, 6 and 7 map in order to IDs 99920 through 99924. Other columns, such as
        ' 0, 2 or 5, assign nothing, so the previous ID stays. For example, moving from column 3
        ' to column 5 keeps 99921.
        If intColumn = 1 Then
            trgMovimento.HelpContextID = 99920
        ElseIf intColumn = 3 Then
            trgMovimento.HelpContextID = 99921
        ElseIf intColumn = 4 Then
            trgMovimento.HelpContextID = 99922
        ElseIf intColumn = 6 Then
            trgMovimento.HelpContextID = 99923
        ElseIf intColumn = 7 Then
            trgMovimento.HelpContextID = 99924
        End If
        ' The controller runs only after the help ID is updated, so it sees the value for the new
        ' column.
        Controlador.trgMovimento_ColumnChange()
    End Sub

    ''' <summary>
    ''' `Value` is ByRef: whatever the controller stores in it is what the caller reads back for
    ''' that row and column.
    ''' </summary>
    Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Controlador.trgMovimento_fetch(Row, col, Value)
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' The key code is ByRef, so a replacement written by the controller is what the caller sees
    ''' after this handler.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    ''' <summary>
    ''' All arguments are ByRef. The controller can both edit `Value` and set `Cancel`, and the
    ''' caller reads both after return.
    ''' </summary>
    Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        Controlador.trgMovimento_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub txtIntervaloAte_Enter() Handles txtIntervaloAte.Enter
        Controlador.txtIntervaloAte_Enter()
    End Sub

    ''' <summary>
    ''' `KeyCode` and `Shift` are forwarded ByRef, so any change the controller makes to them
    ''' reaches the caller.
    ''' </summary>
    Private Sub txtIntervaloAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtIntervaloAte.KeyDown
        Controlador.txtIntervaloAte_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtIntervaloAte_KeyPress(ByRef KeyAscii As Short) Handles txtIntervaloAte.KeyPress
        Controlador.txtIntervaloAte_KeyPress(KeyAscii)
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

    Private Sub txtIntervaloDe_KeyPress(ByRef KeyAscii As Short) Handles txtIntervaloDe.KeyPress
        Controlador.txtIntervaloDe_KeyPress(KeyAscii)
    End Sub

    Private Sub txtIntervaloDe_Leave() Handles txtIntervaloDe.Leave
        Controlador.txtIntervaloDe_Leave()
    End Sub

    ''' <summary>
    ''' Mouse button, modifier state and coordinates are forwarded ByRef as received.
    ''' </summary>
    Private Sub txtIntervaloDe_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtIntervaloDe.MouseUp
        Controlador.txtIntervaloDe_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter
        Controlador.txtValor_Enter()
    End Sub

    ''' <summary>
    ''' The same Enter, KeyDown, KeyPress, Leave and MouseUp forwarding pattern repeats for the
    ''' value boxes below, each to its same-named controller method.
    ''' </summary>
    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
        Controlador.txtValor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValor_KeyPress(ByRef KeyAscii As Short) Handles txtValor.KeyPress
        Controlador.txtValor_KeyPress(KeyAscii)
    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave
        Controlador.txtValor_Leave()
    End Sub

    Private Sub txtValor_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtValor.MouseUp
        Controlador.txtValor_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtValorAte_Enter() Handles txtValorAte.Enter
        Controlador.txtValorAte_Enter()
    End Sub

    Private Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorAte.KeyDown
        Controlador.txtValorAte_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' `txtValorAte` forwards Enter, KeyDown, Leave and MouseUp; no KeyPress handler exists for it
    ''' here.
    ''' </summary>
    Private Sub txtValorAte_Leave() Handles txtValorAte.Leave
        Controlador.txtValorAte_Leave()
    End Sub

    Private Sub txtValorAte_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtValorAte.MouseUp
        Controlador.txtValorAte_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtValorDe_Enter() Handles txtValorDe.Enter
        Controlador.txtValorDe_Enter()
    End Sub

    Private Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDe.KeyDown
        Controlador.txtValorDe_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtValorDe_KeyPress(ByRef KeyAscii As Short) Handles txtValorDe.KeyPress
        Controlador.txtValorDe_KeyPress(KeyAscii)
    End Sub

    Private Sub txtValorDe_Leave() Handles txtValorDe.Leave
        Controlador.txtValorDe_Leave()
    End Sub

    Private Sub txtValorDe_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtValorDe.MouseUp
        Controlador.txtValorDe_MouseUp(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' `sender` and `e` pass to the controller unchanged, so it can identify the source of the
    ''' completed selection.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
