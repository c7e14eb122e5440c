' Hosts the form whose controls and events are driven by a separate controller object,
' clrLiquidoParcelamento. The form creates that controller lazily on first use of the Controlador
' property, hands it references to its controls, and then forwards every handled control event to
' the controller method of the same name without adding logic of its own. Grid attribute
' callbacks, key events and the unload event pass their ByRef arguments straight through, so the
' controller's changes reach the caller. Loading lays out the controls first and only then lets
' the controller run its own load step.
Partial Class frmLiquidoParcelamento
    Implements SULibrary.ISUFormControlado(Of clrLiquidoParcelamento)

    ''' <summary>
    ''' Holds the single controller for this form; it stays Nothing until the Controlador property
    ''' is first read.
    ''' </summary>
    Private glfControlador As clrLiquidoParcelamento
    ''' <summary>
    ''' Every event handler below goes through this property, so whichever event fires first also
    ''' creates and wires the controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLiquidoParcelamento Implements SULibrary.ISUFormControlado(Of clrLiquidoParcelamento).Controlador
        Get
            'INSTANTLY BASIC - Se o controlador já não foi instanciado
            If glfControlador Is Nothing Then
                ' Runs only on the first read; later reads return the same cached instance, so
                ' control references are assigned once per form.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller and gives it this form's controls, but does not store it; only the
    ''' Controlador property caches the result, so calling this directly yields a second,
    ''' unwired-to-events instance.
    ''' </summary>
    Function CriaAssociaControlador() As clrLiquidoParcelamento Implements ISUFormControlado(Of clrLiquidoParcelamento).CriaAssociaControlador
        ' The form itself is passed in, so the controller can reach the form as well as the
        ' individual controls assigned below.
        Dim Controlador As New clrLiquidoParcelamento(Me)

        'Associa controles do form à instância de controlador
        With Controlador
            ' Each assignment hands over the form's own control instance, so anything the
            ' controller reads or changes through these members acts on the visible controls.
            .cboLetra = cboLetra
            .trgMovimento = trgMovimento
            .optVerba = optVerba
            .lblTotalFuncionarios = lblTotalFuncionarios
            .lblValorTotal = lblValorTotal
            .mskDtRef = mskDtRef
            .cboSqHabilitacao = cboSqHabilitacao
            .pnlAviso = pnlAviso
            .cmdCancelaProcesso = cmdCancelaProcesso
            .trgDataControl = trgDataControl
            .cmdDataLiquido = cmdDataLiquido
            .optMatricula = optMatricula
            .optValor = optValor
            .chkGera = chkGera
            .chkSubstitui = chkSubstitui
            .mskDataPagamento = mskDataPagamento
            .mskDataPagtoParcelado = mskDataPagtoParcelado
            .txtcdParcela = txtcdParcela
            .txtValor = txtValor
            .cboTipoCalculo = cboTipoCalculo
            .cmdCancela = cmdCancela
            .pnlImprime = pnlImprime
            .fraInformar = fraInformar
            .fraGera = fraGera
            .fraDados = fraDados
            .mskCdBeneficiario = mskCdBeneficiario
            .txtCdMatricula = txtCdMatricula
            .mskSqContrato = mskSqContrato
            .mskDataFim = mskDataFim
            .mskDataInicio = mskDataInicio
            .cmdDataLiquidoAte = cmdDataLiquidoAte
            .mskDataPagamentoAte = mskDataPagamentoAte
            .sbbButtonBar = sbbButtonBar
            .cmdLiquidoAte = cmdLiquidoAte
            .cmdLiquidoDe = cmdLiquidoDe
            .cmdOK = cmdOK
            .txtNmFuncionario = txtNmFuncionario

            ' These label references are grouped apart from the rest but are wired the same way as
            ' the controls above.
            .lblNroDigitados = lblNroDigitados
            .lblTotal = lblTotal
            .lblLetra = lblLetra
        End With

        ' The caller, normally the Controlador property, keeps this instance in glfControlador.
        Return Controlador

    End Function

    ''' <summary>
    ''' This handler and the ones after it contain no logic; behaviour for each event lives in the
    ''' controller method with the matching name.
    ''' </summary>
    Private Sub cboLetra_Leave() Handles cboLetra.Leave
        Controlador.cboLetra_Leave()
    End Sub


    Private Sub cboSqHabilitacao_Leave() Handles cboSqHabilitacao.Leave
        Controlador.cboSqHabilitacao_Leave()
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub chkGera_Click() Handles chkGera.Click
        Controlador.chkGera_Click()
    End Sub

    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Controlador.chkSubstitui_Click()
    End Sub


    Private Sub trgDataControl_Click() Handles trgDataControl.Click
        Controlador.trgDataControl_Click()
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef, so values the controller assigns flow back to the
    ''' grid and decide how the requested cell is drawn.
    ''' </summary>
    Private Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal [Split] As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, [Split], Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()

    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' All four mouse arguments are ByRef and are passed on as references, so the controller sees
    ''' and can change the caller's variables.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub
    Private Sub mskCdBeneficiario_ButtonClick() Handles mskCdBeneficiario.ButtonClick
        Controlador.mskCdBeneficiario_ButtonClick()
    End Sub

    Private Sub txtcdParcela_ButtonClick() Handles txtcdParcela.ButtonClick
        Controlador.txtcdParcela_ButtonClick()
    End Sub

    Private Sub mskDataFim_ButtonClick() Handles mskDataFim.ButtonClick
        Controlador.mskDataFim_ButtonClick()
    End Sub

    Private Sub mskDataInicio_ButtonClick() Handles mskDataInicio.ButtonClick
        Controlador.mskDataInicio_ButtonClick()
    End Sub

    Private Sub cmdDataLiquido_Click() Handles cmdDataLiquido.Click
        Controlador.cmdDataLiquido_Click()
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub mskDataPagamento_ButtonClick() Handles mskDataPagamento.ButtonClick
        Controlador.mskDataPagamento_ButtonClick()
    End Sub

    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub

    Private Sub mskDataPagtoParcelado_ButtonClick() Handles mskDataPagtoParcelado.ButtonClick
        Controlador.mskDataPagtoParcelado_ButtonClick()
    End Sub


    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The event name string from the button bar is passed unchanged, leaving the controller to
    ''' decide what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub cmdLiquidoAte_Click() Handles cmdLiquidoAte.Click
        Controlador.cmdLiquidoAte_Click()
    End Sub

    Private Sub cmdLiquidoDe_Click() Handles cmdLiquidoDe.Click
        Controlador.cmdLiquidoDe_Click()
    End Sub

    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' Sets layout in code on top of the designer layout; it reads the current sizes of
    ''' trgMovimento, pnlAviso and the form, so it must run after those are set up.
    ''' </summary>
    Private Sub PosicionarControles()
        pnlImprime.BackColor = System.Drawing.SystemColors.Control

        ' Gives trgDataControl the exact bounds of trgMovimento, so the two grids occupy the same
        ' screen area.
        trgDataControl.Top = trgMovimento.Top
        trgDataControl.Left = trgMovimento.Left
        trgDataControl.Width = trgMovimento.Width
        trgDataControl.Height = trgMovimento.Height

        ' The print panel is pinned at a fixed offset and stretched to the form's full width.
        pnlImprime.Top = 390
        pnlImprime.Left = 30
        pnlImprime.Width = [Width]

        ' Centres the warning panel in the form; for example a form Height of 5000 and panel
        ' Height of 1000 give Top = (5000 - 1000) / 2 = 2000.
        pnlAviso.Top = ([Height] - pnlAviso.Height) / 2
        pnlAviso.Left = ([Width] - pnlAviso.Width) / 2

        ' Places the cancel button level with the warning panel's top edge and directly against
        ' its right side, since Left is the panel's Left plus its Width.
        cmdCancelaProcesso.Top = pnlAviso.Top
        cmdCancelaProcesso.Left = (pnlAviso.Left) + pnlAviso.Width

        ' fraDados takes fixed size and vertical position but borrows its Left from fraInformar,
        ' so both frames line up on the left.
        fraDados.Top = 1630
        fraDados.Left = fraInformar.Left
        fraDados.Width = 9240
        fraDados.Height = 945

        ' Where Top is set more than once, only the last value counts: the name box ends at 140
        ' and the other three controls at 570.
        txtNmFuncionario.Top = 135
        txtNmFuncionario.Top = 135
        txtNmFuncionario.Top = 140

        txtCdMatricula.Top = 570
        txtCdMatricula.Top = 570

        mskSqContrato.Top = 570
        mskSqContrato.Top = 570

        mskCdBeneficiario.Top = 600
        mskCdBeneficiario.Top = 570
        mskCdBeneficiario.Top = 570

    End Sub


    ''' <summary>
    ''' The layout is applied before the controller's load step so the controller starts with
    ''' controls in their final positions; the first read of Controlador here creates the controller
    ''' if no event has done so yet.
    ''' </summary>
    Private Sub Form_Load()
        PosicionarControles()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns is returned to whatever raised the
    ''' unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdBeneficiario_Leave() Handles mskCdBeneficiario.Leave
        Controlador.mskCdBeneficiario_Leave()
    End Sub

    Private Sub mskDataFim_Enter() Handles mskDataFim.Enter
        Controlador.mskDataFim_Enter()
    End Sub

    Private Sub mskDataFim_Leave() Handles mskDataFim.Leave
        Controlador.mskDataFim_Leave()
    End Sub

    Private Sub mskDataInicio_Enter() Handles mskDataInicio.Enter
        Controlador.mskDataInicio_Enter()
    End Sub

    Private Sub mskDataInicio_Leave() Handles mskDataInicio.Leave
        Controlador.mskDataInicio_Leave()
    End Sub


    Private Sub mskDataPagamento_Enter() Handles mskDataPagamento.Enter
        Controlador.mskDataPagamento_Enter()
    End Sub

    Private Sub mskDataPagamento_Leave() Handles mskDataPagamento.Leave
        Controlador.mskDataPagamento_Leave()
    End Sub

    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub

    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    Private Sub mskDataPagtoParcelado_Leave() Handles mskDataPagtoParcelado.Leave
        Controlador.mskDataPagtoParcelado_Leave()
    End Sub

    Private Sub mskDtRef_Enter() Handles mskDtRef.Enter
        Controlador.mskDtRef_Enter()
    End Sub

    Private Sub mskDtRef_Leave() Handles mskDtRef.Leave
        Controlador.mskDtRef_Leave()
    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click
        Controlador.optMatricula_Click()
    End Sub

    Private Sub optMatricula_Enter() Handles optMatricula.Enter
        Controlador.optMatricula_Enter()
    End Sub

    Private Sub optMatricula_Leave() Handles optMatricula.Leave
        Controlador.optMatricula_Leave()
    End Sub

    Private Sub optValor_Click() Handles optValor.Click
        Controlador.optValor_Click()
    End Sub

    Private Sub optValor_Enter() Handles optValor.Enter
        Controlador.optValor_Enter()
    End Sub

    Private Sub optValor_Leave() Handles optValor.Leave
        Controlador.optValor_Leave()
    End Sub


    Private Sub optVerba_Click() Handles optVerba.Click
        Controlador.optVerba_Click()
    End Sub

    Private Sub optVerba_Enter() Handles optVerba.Enter
        Controlador.optVerba_Enter()
    End Sub

    ''' <summary>
    ''' Cell changes in the overlay grid go straight to the controller, which owns any validation or
    ''' recalculation they trigger.
    ''' </summary>
    Private Sub trgDataControl_CellChange() Handles trgDataControl.CellChange
        Controlador.trgDataControl_CellChange()
    End Sub

    Private Sub trgDataControl_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal [Split] As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDataControl.FetchAttributes
        Controlador.trgDataControl_FetchAttributes(Status, [Split], Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgDataControl_Enter() Handles trgDataControl.Enter
        Controlador.trgDataControl_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change the key the grid goes on to
    ''' process.
    ''' </summary>
    Private Sub trgDataControl_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDataControl.KeyDown
        Controlador.trgDataControl_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' The row index is passed by value; the controller receives the index reported by the grid at
    ''' delete time.
    ''' </summary>
    Private Sub trgDataControl_RowDelete(ByVal Row As Integer) Handles trgDataControl.RowDelete
        Controlador.trgDataControl_RowDelete(Row)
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

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can alter the character typed into trgMovimento before
    ''' the grid uses it.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    ''' <summary>
    ''' As with the grid, KeyCode and Shift are passed by reference, so the controller's handling
    ''' can change the key seen by the parcel box.
    ''' </summary>
    Private Sub txtcdParcela_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdParcela.KeyDown
        Controlador.txtcdParcela_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub txtcdParcela_Leave() Handles txtcdParcela.Leave
        Controlador.txtcdParcela_Leave()
    End Sub

    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
        Controlador.txtValor_KeyDown(KeyCode, Shift)
    End Sub


    ''' <summary>
    ''' Leaving the value box hands control to the controller, which is where any check or
    ''' formatting of the entered value happens.
    ''' </summary>
    Private Sub txtValor_Leave() Handles txtValor.Leave
        Controlador.txtValor_Leave()
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False


    End Sub
End Class
