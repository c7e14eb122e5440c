' Binds this form to a clrCargo controller and hands every UI event it handles to that controller.
' The Controlador property creates the controller on first use through CriaAssociaControlador,
' which passes the form itself and copies references to its controls onto the controller, then
' caches the result in glfControlador. Each handler then calls the controller method of the same
' name, so routing is the form's only work here; Leave, Click, ButtonClick, button-bar, grid and
' tab events all take this one path. Arguments an event declares ByRef, such as Cancel, KeyAscii
' and the grid colors, are passed straight on rather than copied into locals.
Partial Public Class frmCargo
    Implements SULibrary.ISUFormControlado(Of clrCargo)

    ''' <summary>
    ''' Implements the interface's Controlador. The getter builds the controller the first time
    ''' anything reads it and returns the cached instance afterwards, so every handler below talks
    ''' to one controller per form.
    ''' </summary>
    Public ReadOnly Property Controlador As clrCargo Implements SULibrary.ISUFormControlado(Of clrCargo).Controlador
        Get
            ' Nothing means no controller yet. A later read finds the field set and skips
            ' creation, so CriaAssociaControlador runs once through this path.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read of that property, and
    ''' that getter is the only place that assigns it.
    ''' </summary>
    Private glfControlador As clrCargo

    ''' <summary>
    ''' Calling this directly, outside Controlador, returns a new controller that is not stored in
    ''' glfControlador. The handlers below keep using the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCargo Implements SULibrary.ISUFormControlado(Of clrCargo).CriaAssociaControlador
        ' The object initializer runs after New clrCargo(Me) and copies each control reference
        ' into the controller's member of the same name. Controls are reference types, so the
        ' controller acts on the very controls the form shows. The copy happens once, so this must
        ' run after the form's controls exist; a control still Nothing at this moment stays
        ' Nothing in the controller.
        Return New clrCargo(Me) With {.mskCdCargo = Me.mskCdCargo, _
                                    .cboAcumulacaoCargo = Me.cboAcumulacaoCargo, _
                                    .cboCargoDedicacaoExclusiva = Me.cboCargoDedicacaoExclusiva, _
                                    .cboContagemTempoEspecial = Me.cboContagemTempoEspecial, _
                                    .cboTpProvimento = Me.cboTpProvimento, _
                                    .cmdAtoLegal = Me.cmdAtoLegal, _
                                    .txtDsCargo = Me.txtDsCargo, _
                                    .txtNmCargo = Me.txtNmCargo, _
                                    .sbbButtonBar = Me.sbbButtonBar, _
                                    .cmdAtoLegalESocial = Me.cmdAtoLegalESocial, _
                                    .cmdCancela = Me.cmdCancela, _
                                    .fraImpressao = Me.fraImpressao, _
                                    .picTabs = Me.picTabs, _
                                    .cmdCargoAnterior = Me.cmdCargoAnterior, _
                                    .mskcdSequenciaFaixa = Me.mskcdSequenciaFaixa, _
                                    .mskNroMeses = Me.mskNroMeses, _
                                    .mskcdEstruturaSalarial = Me.mskcdEstruturaSalarial, _
                                    .mskcdGrupoFaixaSalarial = Me.mskcdGrupoFaixaSalarial, _
                                    .mskcdCargoPromocao = Me.mskcdCargoPromocao, _
                                    .mskcdCargoGrupo = Me.mskcdCargoGrupo, _
                                    .mskCdGrupoCboCargo = Me.mskCdGrupoCboCargo, _
                                    .mskCdCboCargo = Me.mskCdCboCargo, _
                                    .mskCdCboCargo94 = Me.mskCdCboCargo94, _
                                    .txtCdGrupoCboCargo94 = Me.txtCdGrupoCboCargo94, _
                                    .mskNrLei_eSocial = Me.mskNrLei_eSocial, _
                                    .mskcdTipoCargo = Me.mskcdTipoCargo, _
                                    .txtSigla = Me.txtSigla, _
                                    .txtnrLeiCargo = Me.txtnrLeiCargo, _
                                    .mskdtLeiCargo = Me.mskdtLeiCargo, _
                                    .mskdtDesativacao = Me.mskdtDesativacao, _
                                    .msknrCargaHoraria = Me.msknrCargaHoraria, _
                                    .OptNumerica = Me.OptNumerica, _
                                    .chkCargoDesativado = Me.chkCargoDesativado, _
                                    .cmdOk = Me.cmdOk, _
                                    .optFuncao = Me.optFuncao, _
                                    .optGrupoNumerica = Me.optGrupoNumerica, _
                                    .optFaixa = Me.optFaixa, _
                                    .optGrupoAlfabetica = Me.optGrupoAlfabetica, _
                                    .OptAlfabetica = Me.OptAlfabetica, _
                                    .cmdPrimeiroCargo = Me.cmdPrimeiroCargo, _
                                    .cmdProximoCargo = Me.cmdProximoCargo, _
                                    .cmdUltimoCargo = Me.cmdUltimoCargo, _
                                    .trgFuncoes = Me.trgFuncoes, _
                                    .fraPromocao = Me.fraPromocao, _
                                    .mskqtVagas = Me.mskqtVagas, _
                                    .mskqtVagasOcupadas = Me.mskqtVagasOcupadas, _
                                    .lblvgOcupadas = Me.lblvgOcupadas, _
                                    .lblcbo = Me.lblcbo, _
                                    .picDados = Me.picDados, _
                                    .picFuncoes = Me.picFuncoes, _
                                    .chkEmUso = Me.chkEmUso, _
                                    .optCargo = Me.optCargo, _
                                    .fraGrupo = Me.fraGrupo, _
                                    .fraCargo = Me.fraCargo _
                                    }
    End Function

    ''' <summary>
    ''' Leave fires when focus moves off the combo. VB's relaxed delegate conversion lets this
    ''' handler omit sender and e, so the controller gets no arguments; the same holds for every
    ''' parameterless handler here.
    ''' </summary>
    Private Sub cboAcumulacaoCargo_Leave() Handles cboAcumulacaoCargo.Leave
        Controlador.cboAcumulacaoCargo_Leave()

    End Sub

    Private Sub cboCargoDedicacaoExclusiva_Leave() Handles cboCargoDedicacaoExclusiva.Leave
        Controlador.cboCargoDedicacaoExclusiva_Leave()

    End Sub

    Private Sub cboTpProvimento_Leave() Handles cboTpProvimento.Leave
        Controlador.cboTpProvimento_Leave()

    End Sub

    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()

    End Sub

    Private Sub cmdAtoLegalESocial_Click() Handles cmdAtoLegalESocial.Click
        Controlador.cmdAtoLegalESocial_Click()

    End Sub

    ''' <summary>
    ''' Activate is raised each time the form becomes active. This call can therefore run many times
    ''' over the form's life, unlike Form_Load.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()

    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()

    End Sub

    Private Sub cmdCargoAnterior_Click() Handles cmdCargoAnterior.Click
        Controlador.cmdCargoAnterior_Click()

    End Sub

    Private Sub mskcdCargoGrupo_ButtonClick() Handles mskcdCargoGrupo.ButtonClick
        Controlador.mskcdCargoGrupo_ButtonClick()

    End Sub

    Private Sub mskCdCboCargo_ButtonClick() Handles mskCdCboCargo.ButtonClick
        Controlador.mskCdCboCargo_ButtonClick()

    End Sub

    Private Sub mskCdCboCargo94_ButtonClick() Handles mskCdCboCargo94.ButtonClick
        Controlador.mskCdCboCargo94_ButtonClick()

    End Sub

    Private Sub mskcdEstruturaSalarial_ButtonClick() Handles mskcdEstruturaSalarial.ButtonClick
        Controlador.mskcdEstruturaSalarial_ButtonClick()

    End Sub

    Private Sub mskCdGrupoCboCargo_ButtonClick() Handles mskCdGrupoCboCargo.ButtonClick
        Controlador.mskCdGrupoCboCargo_ButtonClick()

    End Sub

    Private Sub mskNrLei_eSocial_Leave() Handles mskNrLei_eSocial.Leave
        Controlador.mskNrLei_eSocial_Leave()

    End Sub

    Private Sub txtCdGrupoCboCargo94_ButtonClick() Handles txtCdGrupoCboCargo94.ButtonClick
        Controlador.txtCdGrupoCboCargo94_ButtonClick()

    End Sub

    Private Sub mskcdGrupoFaixaSalarial_ButtonClick() Handles mskcdGrupoFaixaSalarial.ButtonClick
        Controlador.mskcdGrupoFaixaSalarial_ButtonClick()

    End Sub

    Private Sub mskcdTipoCargo_ButtonClick() Handles mskcdTipoCargo.ButtonClick
        Controlador.mskcdTipoCargo_ButtonClick()

    End Sub

    ''' <summary>
    ''' The button bar raises its own Exclui, Grava, Imprime and Limpa events. Each of the four
    ''' handlers starting here forwards one of them with no arguments.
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

    Private Sub cmdOK_Click() Handles cmdOk.Click
        Controlador.cmdOK_Click()

    End Sub

    Private Sub cmdPrimeiroCargo_Click() Handles cmdPrimeiroCargo.Click
        Controlador.cmdPrimeiroCargo_Click()

    End Sub

    Private Sub cmdProximoCargo_Click() Handles cmdProximoCargo.Click
        Controlador.cmdProximoCargo_Click()

    End Sub

    Private Sub cmdUltimoCargo_Click() Handles cmdUltimoCargo.Click
        Controlador.cmdUltimoCargo_Click()

    End Sub

    ''' <summary>
    ''' If no earlier event has read Controlador, this call is the one that creates the controller
    ''' and copies the control references into it.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' Cancel is a ByRef parameter of the Unload handler. Whatever value it holds when this returns
    ''' is what the raiser of Unload reads. It is passed on so the controller can set it when its
    ''' own parameter is ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()

    End Sub

    Private Sub mskcdCargoGrupo_Leave() Handles mskcdCargoGrupo.Leave
        Controlador.mskcdCargoGrupo_Leave()

    End Sub

    ''' <summary>
    ''' The Handles clause names mskcdCargoPromocao, while the handler and controller method spell
    ''' it mskCdCargoPromocao. VB identifiers ignore case, so both refer to the same control.
    ''' </summary>
    Private Sub mskCdCargoPromocao_Leave() Handles mskcdCargoPromocao.Leave
        Controlador.mskCdCargoPromocao_Leave()

    End Sub

    Private Sub mskcdCboCargo_Leave() Handles mskCdCboCargo.Leave
        Controlador.mskcdCboCargo_Leave()

    End Sub

    Private Sub mskCdCboCargo94_Leave() Handles mskCdCboCargo94.Leave
        Controlador.mskCdCboCargo94_Leave()

    End Sub

    Private Sub mskcdEstruturaSalarial_Leave() Handles mskcdEstruturaSalarial.Leave
        Controlador.mskcdEstruturaSalarial_Leave()

    End Sub

    Private Sub mskCdGrupoCboCargo_Leave() Handles mskCdGrupoCboCargo.Leave
        Controlador.mskCdGrupoCboCargo_Leave()

    End Sub

    Private Sub mskcdGrupoFaixaSalarial_Leave() Handles mskcdGrupoFaixaSalarial.Leave
        Controlador.mskcdGrupoFaixaSalarial_Leave()

    End Sub

    Private Sub mskcdSequenciaFaixa_Leave() Handles mskcdSequenciaFaixa.Leave
        Controlador.mskcdSequenciaFaixa_Leave()

    End Sub

    Private Sub mskcdTipoCargo_Leave() Handles mskcdTipoCargo.Leave
        Controlador.mskcdTipoCargo_Leave()

    End Sub

    Private Sub mskdtDesativacao_Leave() Handles mskdtDesativacao.Leave
        Controlador.mskdtDesativacao_Leave()

    End Sub

    Private Sub mskdtLeiCargo_Leave() Handles mskdtLeiCargo.Leave
        Controlador.mskdtLeiCargo_Leave()

    End Sub

    Private Sub mskNroMeses_Leave() Handles mskNroMeses.Leave
        Controlador.mskNroMeses_Leave()

    End Sub

    Private Sub optCargo_Click() Handles optCargo.Click
        Controlador.optCargo_Click()

    End Sub

    Private Sub optFaixa_Click() Handles optFaixa.Click
        Controlador.optFaixa_Click()

    End Sub

    Private Sub optFuncao_Click() Handles optFuncao.Click
        Controlador.optFuncao_Click()

    End Sub

    Private Sub optGrupoAlfabetica_Click() Handles optGrupoAlfabetica.Click
        Controlador.optGrupoAlfabetica_Click()

    End Sub

    ''' <summary>
    ''' Runs on Enter, when focus arrives at optGrupoNumerica, not on Click like the other option
    ''' handlers here. Moving focus onto it by keyboard is enough to trigger the controller call.
    ''' </summary>
    Private Sub optGrupoNumerica_Enter() Handles optGrupoNumerica.Enter
        Controlador.optGrupoNumerica_Enter()

    End Sub

    Private Sub trgFuncoes_ButtonClick() Handles trgFuncoes.ButtonClick
        Controlador.trgFuncoes_ButtonClick()

    End Sub

    ''' <summary>
    ''' Status, Split, Row and Col identify the cell and are passed by value. FgColor, BgColor and
    ''' FontStyle are ByRef, so the values they hold after the controller call are the display
    ''' settings the grid reads back for that cell.
    ''' </summary>
    Private Sub trgFuncoes_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFuncoes.FetchAttributes
        Controlador.trgFuncoes_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)

    End Sub

    ''' <summary>
    ''' Row is the grid's index of the inserted row and is handed on unchanged. RowDelete below
    ''' follows the same pattern for removed rows.
    ''' </summary>
    Private Sub trgFuncoes_RowInsert(ByVal Row As Integer) Handles trgFuncoes.RowInsert
        Controlador.trgFuncoes_RowInsert(Row)

    End Sub

    Private Sub trgFuncoes_RowDelete(ByVal Row As Integer) Handles trgFuncoes.RowDelete
        Controlador.trgFuncoes_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the value it holds when this returns is what the grid's KeyPress
    ''' raiser reads back. The txtCdGrupoCboCargo94 KeyPress handler below works the same way.
    ''' </summary>
    Private Sub trgFuncoes_KeyPress(ByRef KeyAscii As Short) Handles trgFuncoes.KeyPress
        Controlador.trgFuncoes_KeyPress(KeyAscii)

    End Sub

    Private Sub txtcdGrupoCboCargo94_KeyPress(ByRef KeyAscii As Short) Handles txtCdGrupoCboCargo94.KeyPress
        Controlador.txtcdGrupoCboCargo94_KeyPress(KeyAscii)
    End Sub

    Private Sub txtcdGrupoCboCargo94_Leave() Handles txtCdGrupoCboCargo94.Leave
        Controlador.txtcdGrupoCboCargo94_Leave()

    End Sub

    Private Sub txtDsCargo_Leave() Handles txtDsCargo.Leave
        Controlador.txtDsCargo_Leave()

    End Sub

    Private Sub txtNmCargo_Leave() Handles txtNmCargo.Leave
        Controlador.txtNmCargo_Leave()

    End Sub

    Private Sub txtnrLeiCargo_Leave() Handles txtnrLeiCargo.Leave
        Controlador.txtnrLeiCargo_Leave()

    End Sub

    Private Sub txtSigla_Leave() Handles txtSigla.Leave
        Controlador.txtSigla_Leave()

    End Sub

    ''' <summary>
    ''' ButtonClick comes from the button built into the masked and text fields. Each such event is
    ''' routed to the controller method named after its field.
    ''' </summary>
    Private Sub mskcdCargoPromocao_ButtonClick() Handles mskcdCargoPromocao.ButtonClick
        Controlador.mskcdCargoPromocao_ButtonClick()

    End Sub

    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()

    End Sub

    Private Sub mskcdSequenciaFaixa_ButtonClick() Handles mskcdSequenciaFaixa.ButtonClick
        Controlador.mskcdSequenciaFaixa_ButtonClick()

    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef. When the controller takes them by reference, the values it
    ''' writes are what the tab control reads after this handler returns, so it can change or stop
    ''' the pending tab switch.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)

    End Sub
End Class
