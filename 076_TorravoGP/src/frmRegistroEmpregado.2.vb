' Relays the user-interface events of the employee registration form to a controller object,
' `Controlador`, which the form is bound to through `ISUFormControlado(Of clrRegistroEmpregado)`.
' The constructor builds the controls, and the Dispose override releases the designer component
' container before the base form disposes itself. Each wired handler in the Eventos region does
' one thing: it calls the controller method of the same name, so validation, lookups and grid
' logic for the masks, text boxes, grids and tab control live in the controller. Parameters such
' as key codes, the tab cancel flag and tooltip text are passed by reference, so the controller's
' changes reach the control that raised the event.
Imports SULibrary.Utils
Imports GP.Comum
Imports VBRUN.Constants

Partial Public Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' MyBase.New runs first so frmBase is set up before the overridden InitializeComponents builds
    ''' the controls; that override raises ObjectIsInitializing for the duration of the designer's
    ''' InitializeComponent and lowers it afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form still disposes itself even when disposing the
        ' component container throws.
        Try
            ' When disposing is False, the call comes from finalization and the managed component
            ' container is left alone; components is Nothing when the designer created no
            ' components that need disposal.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
#End Region

#Region "Eventos"

    ''' <summary>
    ''' None of the handlers below holds logic of its own, so behaviour changes belong in the
    ''' controller method of the same name. Handlers written without sender and e still bind through
    ''' Visual Basic relaxed delegate conversion.
    ''' </summary>
    Private Sub mskDtAposentadoria_Leave() Handles mskDtAposentadoria.Leave
        Controlador.mskDtAposentadoria_Leave()
    End Sub

    ''' <summary>
    ''' Focus entering and leaving the same mask reach the controller as two separate calls, in the
    ''' order the control raises Enter and then Leave.
    ''' </summary>
    Private Sub mskdtCalcRescisao_Enter() Handles mskdtCalcRescisao.Enter
        Controlador.mskdtCalcRescisao_Enter()
    End Sub

    Private Sub mskdtCalcRescisao_Leave() Handles mskdtCalcRescisao.Leave
        Controlador.mskdtCalcRescisao_Leave()
    End Sub

    Private Sub mskDtConcurso_Leave() Handles mskDtConcurso.Leave
        Controlador.mskDtConcurso_Leave()
    End Sub

    Private Sub mskdtFimCipa_Leave() Handles mskdtFimCipa.Leave
        Controlador.mskdtFimCipa_Leave()
    End Sub

    Private Sub mskdtFimContrato_Leave() Handles mskdtFimContrato.Leave
        Controlador.mskdtFimContrato_Leave()
    End Sub

    Private Sub mskdtInicioCipa_Leave() Handles mskdtInicioCipa.Leave
        Controlador.mskdtInicioCipa_Leave()
    End Sub

    Private Sub mskDtOpcaoFgts_Enter() Handles mskDtOpcaoFgts.Enter
        Controlador.mskDtOpcaoFgts_Enter()
    End Sub

    Private Sub mskDtOpcaoFgts_Leave() Handles mskDtOpcaoFgts.Leave
        Controlador.mskDtOpcaoFgts_Leave()
    End Sub

    Private Sub mskdtPosseCargo_Leave() Handles mskdtPosseCargo.Leave
        Controlador.mskdtPosseCargo_Leave()
    End Sub

    Private Sub mskDtProximoExame_Leave() Handles mskDtProximoExame.Leave
        Controlador.mskDtProximoExame_Leave()
    End Sub

    Private Sub MskDtUltimoExame_Leave() Handles MskDtUltimoExame.Leave
        Controlador.MskDtUltimoExame_Leave()
    End Sub

    Private Sub mskDtUltPerFerGoz_Enter() Handles mskDtUltPerFerGoz.Enter
        Controlador.mskDtUltPerFerGoz_Enter()
    End Sub

    Private Sub mskDtUltPerFerGoz_Leave() Handles mskDtUltPerFerGoz.Leave
        Controlador.mskDtUltPerFerGoz_Leave()
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, so the method name mskNrci and the control mskNrCI
    ''' in Handles refer to the same identifiers regardless of spelling.
    ''' </summary>
    Private Sub mskNrci_Leave() Handles mskNrCI.Leave
        Controlador.mskNrci_Leave()
    End Sub

    Private Sub mskSqContrato_Enter() Handles mskSqContrato.Enter
        Controlador.mskSqContrato_Enter()
    End Sub

    ''' <summary>
    ''' This handler is attached to mskSqContrato even though the method name uses a different
    ''' letter case; both spellings name the same control.
    ''' </summary>
    Private Sub msksqContrato_Leave() Handles mskSqContrato.Leave
        Controlador.msksqContrato_Leave()
    End Sub

    Private Sub msksqContratoTit_Leave() Handles msksqContratoTit.Leave
        Controlador.msksqContratoTit_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any value the controller writes into them is what the
    ''' control sees once this handler returns.
    ''' </summary>
    Private Sub msksqVaga_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msksqVaga.KeyDown
        Controlador.msksqVaga_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgBancos_CellChange() Handles trgBancos.CellChange
        Controlador.trgBancos_CellChange()
    End Sub

    Private Sub trgBancos_ButtonClick() Handles trgBancos.ButtonClick
        Controlador.trgBancos_ButtonClick()
    End Sub

    Private Sub trgBancos_ColumnChange() Handles trgBancos.ColumnChange
        Controlador.trgBancos_ColumnChange()
    End Sub

    Private Sub trgBancos_Enter() Handles trgBancos.Enter
        Controlador.trgBancos_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed by reference, so a value the controller assigns replaces the typed
    ''' character code the grid receives.
    ''' </summary>
    Private Sub trgBancos_KeyPress(ByRef KeyAscii As Short) Handles trgBancos.KeyPress
        Controlador.trgBancos_KeyPress(KeyAscii)
    End Sub

    Private Sub trgFundoPrevidencia_CellChange() Handles trgFundoPrevidencia.CellChange
        Controlador.trgFundoPrevidencia_CellChange()
    End Sub

    Private Sub trgFundoPrevidencia_ButtonClick() Handles trgFundoPrevidencia.ButtonClick
        Controlador.trgFundoPrevidencia_ButtonClick()
    End Sub

    Private Sub trgFundoPrevidencia_Enter() Handles trgFundoPrevidencia.Enter
        Controlador.trgFundoPrevidencia_Enter()
    End Sub

    ''' <summary>
    ''' The row index is passed by value, so the controller learns which row was inserted but cannot
    ''' alter the grid's own index.
    ''' </summary>
    Private Sub trgFundoPrevidencia_RowInsert(ByVal Row As Integer) Handles trgFundoPrevidencia.RowInsert
        Controlador.trgFundoPrevidencia_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' As with RowInsert, the controller receives the index of the deleted row as a copy.
    ''' </summary>
    Private Sub trgFundoPrevidencia_RowDelete(ByVal Row As Integer) Handles trgFundoPrevidencia.RowDelete
        Controlador.trgFundoPrevidencia_RowDelete(Row)
    End Sub

    Private Sub txtcdFuncaoCargo_Leave() Handles txtcdFuncaoCargo.Leave
        Controlador.txtcdFuncaoCargo_Leave()
    End Sub

    Private Sub TxtDsCargoCipa_Enter() Handles TxtDsCargoCipa.Enter
        Controlador.TxtDsCargoCipa_Enter()
    End Sub

    Private Sub TxtDsCargoCipa_Leave() Handles TxtDsCargoCipa.Leave
        Controlador.TxtDsCargoCipa_Leave()
    End Sub

    Private Sub txtDsConselhoRegional_Leave() Handles txtDsConselhoRegional.Leave
        Controlador.txtDsConselhoRegional_Leave()
    End Sub

    Private Sub TxtDsDescansoRemunerado_Leave() Handles TxtDsDescansoRemunerado.Leave
        Controlador.TxtDsDescansoRemunerado_Leave()
    End Sub

    Private Sub txtnrConcurso_Enter() Handles txtnrConcurso.Enter
        Controlador.txtnrConcurso_Enter()
    End Sub

    ''' <summary>
    ''' The concurso number box forwards Enter, KeyDown and Leave, so the controller sees keystrokes
    ''' as well as focus changes for this field.
    ''' </summary>
    Private Sub txtnrConcurso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrConcurso.KeyDown
        Controlador.txtnrConcurso_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtnrConcurso_Leave() Handles txtnrConcurso.Leave
        Controlador.txtnrConcurso_Leave()
    End Sub

    ''' <summary>
    ''' The ficha number box reports both its button press and its loss of focus to the controller,
    ''' as two separate calls.
    ''' </summary>
    Private Sub txtNrFichaRegistro_ButtonClick() Handles txtNrFichaRegistro.ButtonClick
        Controlador.txtNrFichaRegistro_ButtonClick()
    End Sub

    Private Sub txtNrFichaRegistro_Leave() Handles txtNrFichaRegistro.Leave
        Controlador.txtNrFichaRegistro_Leave()
    End Sub

    Private Sub txtnrInscricaoConcurso_Leave() Handles txtnrInscricaoConcurso.Leave
        Controlador.txtnrInscricaoConcurso_Leave()
    End Sub

    Private Sub txtPcAdiantSalario_Enter() Handles txtPcAdiantSalario.Enter
        Controlador.txtPcAdiantSalario_Enter()
    End Sub

    ''' <summary>
    ''' The percentage boxes for advance, insalubridade, periculosidade and SAT each forward Enter,
    ''' KeyDown and Leave, with the key parameters passed by reference as above.
    ''' </summary>
    Private Sub txtPcAdiantSalario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcAdiantSalario.KeyDown
        Controlador.txtPcAdiantSalario_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtPcAdiantSalario_Leave() Handles txtPcAdiantSalario.Leave
        Controlador.txtPcAdiantSalario_Leave()
    End Sub

    ''' <summary>
    ''' Handles names TxtPcInsalubridade while the method uses txtpc; Visual Basic treats the two
    ''' spellings as the same identifier.
    ''' </summary>
    Private Sub txtpcInsalubridade_Enter() Handles TxtPcInsalubridade.Enter
        Controlador.txtpcInsalubridade_Enter()
    End Sub

    Private Sub txtpcInsalubridade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TxtPcInsalubridade.KeyDown
        Controlador.txtpcInsalubridade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtpcInsalubridade_Leave() Handles TxtPcInsalubridade.Leave
        Controlador.txtpcInsalubridade_Leave()
    End Sub

    Private Sub txtpcPericulosidade_Enter() Handles TxtPcPericulosidade.Enter
        Controlador.txtpcPericulosidade_Enter()
    End Sub

    Private Sub txtpcPericulosidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TxtPcPericulosidade.KeyDown
        Controlador.txtpcPericulosidade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtpcPericulosidade_Leave() Handles TxtPcPericulosidade.Leave
        Controlador.txtpcPericulosidade_Leave()
    End Sub

    Private Sub txtPcSat_Enter() Handles TxtPcSat.Enter
        Controlador.txtPcSat_Enter()
    End Sub

    Private Sub txtPcSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TxtPcSat.KeyDown
        Controlador.txtPcSat_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtPcSat_Leave() Handles TxtPcSat.Leave
        Controlador.txtPcSat_Leave()
    End Sub

    Private Sub txtSqCartaoPonto_Enter() Handles txtSqCartaoPonto.Enter
        Controlador.txtSqCartaoPonto_Enter()
    End Sub

    Private Sub txtSqCartaoPonto_Leave() Handles txtSqCartaoPonto.Leave
        Controlador.txtSqCartaoPonto_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can set Cancel or change the target tab, and
    ''' the tab control reads those values after this handler returns.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so whatever text the controller assigns is returned to the grid as the
    ''' tooltip for the given row and column.
    ''' </summary>
    Private Sub trgIndicadorFuncional_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgIndicadorFuncional.FetchToolTip
        Controlador.trgIndicadorFuncional_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    ''' <summary>
    ''' This is the only handler here that hands sender and e on to the controller unchanged.
    ''' </summary>
    Private Sub mskCdMotivoAlteracao_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdMotivoAlteracao.Enter
        Controlador.mskCdMotivoAlteracao_Enter(sender, e)
    End Sub

    ''' <summary>
    ''' The button click reaches the controller with no arguments; the controller works out what to
    ''' add on its own side.
    ''' </summary>
    Private Sub btnAdicionarLocal_Click() Handles btnAdicionarLocal.Click
        Controlador.btnAdicionarLocal_Click()
    End Sub

    Private Sub cbocdNaturezaAtividade_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbocdNaturezaAtividade.Leave
    End Sub

    Private Sub mskdtNomeacao_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskdtNomeacao.Leave
    End Sub

    ''' <summary>
    ''' The abono start date control forwards both its button press and its Leave, so the controller
    ''' is called once for each event.
    ''' </summary>
    Private Sub dtaInicioAbonoPermancencia_ButtonClick() Handles dtaInicioAbonoPermancencia.ButtonClick
        Controlador.dtaInicioAbonoPermancencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' The handler receives sender and e but calls the controller without them; the controller
    ''' needs no event data for this combo.
    ''' </summary>
    Private Sub cmbAbonoPermancencia_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAbonoPermancencia.Leave
        Controlador.cmbAbonoPermancencia_Leave()
    End Sub

    Private Sub dtaInicioAbonoPermancencia_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtaInicioAbonoPermancencia.Leave
        Controlador.dtaInicioAbonoPermancencia_Leave()
    End Sub

    Private Sub mskcdCargoOrigem_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdCargoOrigem.Leave
    End Sub

    Private Sub SuMask1_ButtonClick()

    End Sub

    Private Sub cboContrSindical_Change() Handles cboContrSindical.Change

    End Sub

    Private Sub cboinfoCota_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboinfoCota.Leave
    End Sub

    Private Sub mskDtAposentadoria_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub maskDtRecIncapacidade_ButtonClick()

    End Sub

    Private Sub cmbAbonoPermancencia_Change() Handles cmbAbonoPermancencia.Change

    End Sub

    Private Sub cmbPossuiIncapacidade_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPossuiIncapacidade.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Only Leave is forwarded for this combo, so the controller reacts when focus leaves the
    ''' control, not on each change of selection.
    ''' </summary>
    Private Sub cmbPossuiIncapacidade_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPossuiIncapacidade.Leave
        Controlador.cmbPossuiIncapacidade_Leave()
    End Sub

#End Region

End Class
