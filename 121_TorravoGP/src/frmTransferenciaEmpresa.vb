' Windows form for transferring employees between companies that holds no logic of its own: it
' lays out its grids and panels, then hands every user event to a clrTransferenciaEmpresa
' controller. The controller is created lazily on first use of the Controlador property and
' receives references to the form's controls, so both objects act on the same widgets. Each event
' handler reads Controlador, so whichever event fires first creates the controller. Form_Load
' positions and styles the controls before calling the controller's Form_Load, then applies one
' colour afterwards.
Imports SUControls.Eventos

Partial Public Class frmTransferenciaEmpresa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTransferenciaEmpresa)

    ''' <summary>
    ''' Cached controller instance; it stays Nothing until Controlador is first read and is then
    ''' reused for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrTransferenciaEmpresa

    ''' <summary>
    ''' Lazily creates and caches the controller so that every handler below shares one instance;
    ''' later reads return the cached object without building another.
    ''' </summary>
    Public ReadOnly Property Controlador As clrTransferenciaEmpresa Implements SULibrary.ISUFormControlado(Of clrTransferenciaEmpresa).Controlador
        Get
            ' Only the first read reaches CriaAssociaControlador; after that, glfControlador is
            ' non-Nothing and the same controller is returned.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If

            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller bound to this form and its controls. Each direct call returns a
    ''' fresh instance that is not stored in glfControlador, so code that wants the shared
    ''' controller should read Controlador instead.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTransferenciaEmpresa Implements ISUFormControlado(Of clrTransferenciaEmpresa).CriaAssociaControlador
        ' In an object initializer, the member assignments run after the constructor returns, so
        ' the constructor that receives Me cannot yet see these control references through its own
        ' properties. The controller and the form then point at the same control objects, and
        ' anything the controller changes on them shows on screen.
        Return New clrTransferenciaEmpresa(Me) With _
            {.OptSimular = Me.OptSimular,
             .OptAtualizar = Me.OptAtualizar,
             .picTabs = Me.picTabs,
             .OptLegal = Me.OptLegal,
             .OptAjuste = Me.OptAjuste,
             .mskcdEmpresa = Me.mskcdEmpresa,
             .OptMatricula = Me.OptMatricula,
             .txtCdMatriculaIni = Me.txtCdMatriculaIni,
             .MskCdTipoDesligamento = Me.MskCdTipoDesligamento,
             .MskCdTipoAdmissao = Me.MskCdTipoAdmissao,
             .OptGeral = Me.OptGeral,
             .OptFilial = Me.OptFilial,
             .optLotacao = Me.optLotacao,
             .TrgMatricula = Me.TrgMatricula,
             .chkVolta = Me.chkVolta,
             .TrgFilial = Me.TrgFilial,
             .trgLotacao = Me.trgLotacao,
             .cboTabelas = Me.cboTabelas,
             .TrgCorr = Me.TrgCorr,
             .mskCdFilial = Me.mskCdFilial,
             .mskCdLocal = Me.mskCdLocal,
             .mskCdCargo = Me.mskCdCargo,
             .mskCdFuncao = Me.mskCdFuncao,
             .mskCdVinculo = Me.mskCdVinculo,
             .chkGravaFiltro = Me.chkGravaFiltro,
             .pnlAviso = Me.pnlAviso,
             .pnlaviso1 = Me.pnlaviso1,
             .sbbButtonBar = Me.sbbButtonBar,
             .cmdCancela = Me.cmdCancela,
             .mskcdFiltro = Me.mskcdFiltro,
             .txtnmFiltro = Me.txtnmFiltro,
             .trgCorr1 = Me.trgCorr1,
             .trgFaixa = Me.trgFaixa,
             .chkcarrega = Me.chkcarrega,
             .trgPeriodo = Me.trgPeriodo,
             .trgLinhaTrans = Me.trgLinhaTrans,
             .chkEmitir = Me.chkEmitir,
             .picOpcao = Me.picOpcao,
             .PicSelecao = Me.PicSelecao,
             .picHistorico = Me.picHistorico,
             .PicCorrespondencia = Me.PicCorrespondencia,
             .FraDestino = Me.FraDestino,
             .FraOrigem = Me.FraOrigem,
             .chkAssumirTranferenciaCargo = Me.chkAssumirTranferenciaCargo,
             .chkAssumirTranferenciaNivel = Me.chkAssumirTranferenciaNivel,
             .chkAssumirTranferenciaFaixa = Me.chkAssumirTranferenciaFaixa,
             .chkAssumirTranferenciaSalario = Me.chkAssumirTranferenciaSalario,
             .FraSelecao = Me.FraSelecao,
             .suchkAtivos = Me.suchkAtivos}

    End Function

    ''' <summary>
    ''' This handler and the ones below forward their event to the controller method of the same
    ''' name without adding logic, so behaviour changes belong in clrTransferenciaEmpresa rather
    ''' than here.
    ''' </summary>
    Private Sub chkcarrega_Leave() Handles chkcarrega.Leave
        Controlador.chkcarrega_Leave()
    End Sub
    Private Sub chkGravaFiltro_Click() Handles chkGravaFiltro.Click
        Controlador.chkGravaFiltro_Click()
    End Sub
    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub
    ''' <summary>
    ''' Enter and Leave handlers are both forwarded, so the controller can act when focus arrives at
    ''' a field and again when it departs.
    ''' </summary>
    Private Sub mskcdEmpresa_Enter() Handles mskcdEmpresa.Enter
        Controlador.mskcdEmpresa_Enter()

    End Sub
    Private Sub mskcdFiltro_ButtonClick() Handles mskcdFiltro.ButtonClick
        Controlador.mskcdFiltro_ButtonClick()
    End Sub
    Private Sub mskcdFiltro_Leave() Handles mskcdFiltro.Leave

        Controlador.mskcdFiltro_Leave()

    End Sub
    Private Sub txtnmFiltro_Leave() Handles txtnmFiltro.Leave

        Controlador.txtnmFiltro_leave()

    End Sub
    Private Sub cboTabelas_Leave() Handles cboTabelas.Leave
        Controlador.cboTabelas_Leave()


    End Sub
    Private Sub chkEmitir_Leave() Handles chkEmitir.Leave

        Controlador.chkEmitir_Leave()

    End Sub
    Private Sub mskCdFuncao_ButtonClick() Handles mskCdFuncao.ButtonClick
        Controlador.mskCdFuncao_ButtonClick()


    End Sub
    ''' <summary>
    ''' PreviousTab is passed on by reference, so any value the controller assigns reaches this
    ''' handler's caller.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Controlador.picTabs_Click(PreviousTab)

    End Sub
    ''' <summary>
    ''' The button bar's Exclui, Imprime, Grava and Limpa events each map to a dedicated controller
    ''' method, while any other button arrives through OutrosEventos.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()

    End Sub
    ''' <summary>
    ''' Any button-bar event without its own handler arrives here; parEvento is passed unchanged, so
    ''' the controller tells the actions apart by that string.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub
    ''' <summary>
    ''' Status, Split, Row and Col are passed by value, while FgColor, BgColor and FontStyle are
    ''' passed by reference, so the controller can set per-cell colours and font style for trgFaixa
    ''' and the grid's caller receives them.
    ''' </summary>
    Private Sub trgFaixa_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFaixa.FetchAttributes
        Controlador.trgFaixa_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)

    End Sub
    Private Sub txtCdMatriculaIni_ButtonClick() Handles txtCdMatriculaIni.ButtonClick

        Controlador.txtCdMatriculaIni_ButtonClick()

    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click

        Controlador.cmdCancela_Click()

    End Sub
    Private Sub mskcdEmpresa_ButtonClick() Handles mskcdEmpresa.ButtonClick

        Controlador.mskcdEmpresa_ButtonClick()

    End Sub
    Private Sub mskCdFilial_ButtonClick() Handles mskCdFilial.ButtonClick

        Controlador.mskCdFilial_ButtonClick()

    End Sub
    Private Sub mskCdLocal_ButtonClick() Handles mskCdLocal.ButtonClick

        Controlador.mskCdLocal_ButtonClick()

    End Sub
    Private Sub MskCdTipoAdmissao_ButtonClick() Handles MskCdTipoAdmissao.ButtonClick

        Controlador.MskCdTipoAdmissao_ButtonClick()

    End Sub
    Private Sub MskCdTipoDesligamento_ButtonClick() Handles MskCdTipoDesligamento.ButtonClick

        Controlador.MskCdTipoDesligamento_ButtonClick()


    End Sub
    Private Sub mskCdVinculo_ButtonClick() Handles mskCdVinculo.ButtonClick

        Controlador.mskCdVinculo_ButtonClick()

    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub
    ''' <summary>
    ''' Form_Load does the layout first, then delegates to the controller, then applies one
    ''' override. Because of that order, the controller sees the grids already positioned and
    ''' styled, and the final colour assignment takes precedence over anything the controller sets
    ''' on chkVolta.
    ''' </summary>
    Private Sub Form_Load()

        ' The three selection grids share one Top value and the five other grids share another, so
        ' each group is placed at the same vertical position.
        Me.trgLotacao.Top = 900
        Me.TrgFilial.Top = 900
        Me.TrgMatricula.Top = 900

        Me.TrgCorr.Top = 1164
        Me.trgCorr1.Top = 1164
        Me.trgFaixa.Top = 1164
        Me.trgPeriodo.Top = 1164
        Me.trgLinhaTrans.Top = 1164


        ' All eight grids share the same Left offset, so every grid lines up on the same left
        ' edge.
        Me.trgLotacao.Left = 30.105
        Me.TrgFilial.Left = 30.105
        Me.TrgMatricula.Left = 30.105

        Me.TrgCorr.Left = 30.105
        Me.trgCorr1.Left = 30.105
        Me.trgFaixa.Left = 30.105
        Me.trgPeriodo.Left = 30.105
        Me.trgLinhaTrans.Left = 30.105

        ' Of all these grids, only TrgMatricula gets an explicit width here; the others keep
        ' whatever width they already have.
        Me.TrgMatricula.Width = 9227.168

        ' The four picture containers lose their borders so that they do not draw a frame.
        Me.picOpcao.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.PicSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.picHistorico.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.PicCorrespondencia.BorderStyle = VBLibrary.VB6BorderStyleConstants.None


        ' Setting the containers to the system Control colour makes them match the default form
        ' background.
        Me.picOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.PicSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.picHistorico.BackColor = System.Drawing.SystemColors.Control
        Me.PicCorrespondencia.BackColor = System.Drawing.SystemColors.Control

        ' The controller's load step runs after the layout above and before the chkVolta colour is
        ' set.
        Controlador.Form_Load()

        ' Because this assignment follows Controlador.Form_Load, it wins over any ForeColor the
        ' controller gives chkVolta during loading.
        Me.chkVolta.ForeColor = System.Drawing.Color.Red


    End Sub
    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller assigns here comes back to this
    ''' handler's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)

    End Sub
    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()

    End Sub
    Private Sub mskcdEmpresa_Leave() Handles mskcdEmpresa.Leave
        Controlador.mskcdEmpresa_Leave()
    End Sub
    Private Sub mskCdFilial_Leave() Handles mskCdFilial.Leave
        Controlador.mskCdFilial_Leave()

    End Sub
    Private Sub mskCdFuncao_Leave() Handles mskCdFuncao.Leave
        Controlador.mskCdFuncao_Leave()

    End Sub
    ''' <summary>
    ''' VB identifiers are case-insensitive, so mskcdLocal in the handler name and mskCdLocal in the
    ''' Handles clause refer to the same control; the handler's own name is only a label.
    ''' </summary>
    Private Sub mskcdLocal_Leave() Handles mskCdLocal.Leave
        Controlador.mskcdLocal_Leave()

    End Sub
    Private Sub MskCdTipoAdmissao_Enter() Handles MskCdTipoAdmissao.Enter
        Controlador.MskCdTipoAdmissao_Enter()

    End Sub
    Private Sub MskCdTipoAdmissao_Leave() Handles MskCdTipoAdmissao.Leave
        Controlador.MskCdTipoAdmissao_Leave()
    End Sub
    Private Sub MskCdTipoDesligamento_Enter() Handles MskCdTipoDesligamento.Enter
        Controlador.MskCdTipoDesligamento_Enter()

    End Sub
    Private Sub mskcdTipoDesligamento_Leave() Handles MskCdTipoDesligamento.Leave
        Controlador.mskcdTipoDesligamento_Leave()

    End Sub
    Private Sub mskCdVinculo_Leave() Handles mskCdVinculo.Leave
        Controlador.mskCdVinculo_Leave()

    End Sub
    ''' <summary>
    ''' Each option button forwards both Click and Leave, so the controller reacts to the choice
    ''' itself and again when focus moves away from it.
    ''' </summary>
    Private Sub OptAjuste_Click() Handles OptAjuste.Click
        Controlador.OptAjuste_Click()

    End Sub
    Private Sub OptAjuste_Leave() Handles OptAjuste.Leave
        Controlador.OptAjuste_Leave()


    End Sub
    ''' <summary>
    ''' OptSimular and OptAtualizar forward only Leave; clicks on them are not routed to the
    ''' controller from this class.
    ''' </summary>
    Private Sub optAtualizar_Leave() Handles OptAtualizar.Leave

        Controlador.optAtualizar_Leave()

    End Sub
    Private Sub optFilial_Click() Handles OptFilial.Click
        Controlador.optFilial_Click()

    End Sub
    Private Sub optFilial_Leave() Handles OptFilial.Leave
        Controlador.optFilial_Leave()

    End Sub
    Private Sub optGeral_click() Handles OptGeral.Click
        Controlador.optGeral_click()

    End Sub
    Private Sub OptGeral_Leave() Handles OptGeral.Leave
        Controlador.OptGeral_Leave()


    End Sub
    Private Sub OptLegal_Click() Handles OptLegal.Click
        Controlador.OptLegal_Click()


    End Sub
    Private Sub optLegal_Leave() Handles OptLegal.Leave
        Controlador.optLegal_Leave()

    End Sub
    Private Sub OptLotacao_Click() Handles optLotacao.Click
        Controlador.OptLotacao_Click()
    End Sub
    Private Sub OptLotacao_Leave() Handles optLotacao.Leave
        Controlador.OptLotacao_Leave()
    End Sub
    Private Sub OptMatricula_Click() Handles OptMatricula.Click
        Controlador.OptMatricula_Click()


    End Sub
    Private Sub OptMatricula_Leave() Handles OptMatricula.Leave
        Controlador.OptMatricula_Leave()

    End Sub
    Private Sub optSimular_Leave() Handles OptSimular.Leave
        Controlador.optSimular_Leave()
    End Sub
    ''' <summary>
    ''' Every grid handler in this group forwards its event without arguments, except RowInsert and
    ''' RowDelete, which pass the affected row number by value.
    ''' </summary>
    Private Sub trgCorr_CellChange() Handles TrgCorr.CellChange

        Controlador.trgCorr_CellChange()

    End Sub
    Private Sub TrgCorr_Click() Handles TrgCorr.Click
        Controlador.TrgCorr_Click()

    End Sub
    Private Sub trgCorr_ButtonClick() Handles TrgCorr.ButtonClick
        Controlador.trgCorr_ButtonClick()

    End Sub
    Private Sub trgCorr_ColumnChange() Handles TrgCorr.ColumnChange
        Controlador.trgCorr_ColumnChange()

    End Sub
    Private Sub trgCorr_Enter() Handles TrgCorr.Enter
        Controlador.trgCorr_Enter()

    End Sub
    ''' <summary>
    ''' Row is passed by value, so the controller receives the row index but cannot change it for
    ''' the grid.
    ''' </summary>
    Private Sub trgCorr_RowInsert(ByVal Row As Integer) Handles TrgCorr.RowInsert
        Controlador.trgCorr_RowInsert(Row)

    End Sub
    Private Sub trgCorr_RowDelete(ByVal Row As Integer) Handles TrgCorr.RowDelete
        Controlador.trgCorr_RowDelete(Row)

    End Sub
    Private Sub trgCorr_Leave() Handles TrgCorr.Leave
        Controlador.trgCorr_Leave()

    End Sub
    ''' <summary>
    ''' trgCorr1 forwards the same set of grid events as TrgCorr, except Leave, and each one goes to
    ''' its own controller method, so the two grids are handled independently.
    ''' </summary>
    Private Sub trgCorr1_CellChange() Handles trgCorr1.CellChange

        Controlador.trgCorr1_CellChange()

    End Sub
    Private Sub trgCorr1_Click() Handles trgCorr1.Click
        Controlador.trgCorr1_Click()

    End Sub
    Private Sub trgCorr1_ButtonClick() Handles trgCorr1.ButtonClick
        Controlador.trgCorr1_ButtonClick()

    End Sub
    Private Sub trgCorr1_ColumnChange() Handles trgCorr1.ColumnChange
        Controlador.trgCorr1_ColumnChange()


    End Sub
    Private Sub trgCorr1_Enter() Handles trgCorr1.Enter
        Controlador.trgCorr1_Enter()

    End Sub
    Private Sub trgCorr1_RowInsert(ByVal Row As Integer) Handles trgCorr1.RowInsert
        Controlador.trgCorr1_RowInsert(Row)

    End Sub
    Private Sub trgCorr1_RowDelete(ByVal Row As Integer) Handles trgCorr1.RowDelete
        Controlador.trgCorr1_RowDelete(Row)

    End Sub
    ''' <summary>
    ''' trgFaixa also forwards FetchAttributes (handled above), so its cell formatting and its
    ''' editing events both come from the controller.
    ''' </summary>
    Private Sub trgFaixa_CellChange() Handles trgFaixa.CellChange
        Controlador.trgFaixa_CellChange()

    End Sub
    Private Sub trgFaixa_Click() Handles trgFaixa.Click
        Controlador.trgFaixa_Click()

    End Sub
    Private Sub trgFaixa_ButtonClick() Handles trgFaixa.ButtonClick
        Controlador.trgFaixa_ButtonClick()

    End Sub
    Private Sub trgFaixa_ColumnChange() Handles trgFaixa.ColumnChange
        Controlador.trgFaixa_ColumnChange()

    End Sub
    Private Sub trgFaixa_Enter() Handles trgFaixa.Enter
        Controlador.trgFaixa_Enter()

    End Sub
    Private Sub trgFaixa_RowInsert(ByVal Row As Integer) Handles trgFaixa.RowInsert
        Controlador.trgFaixa_RowInsert(Row)


    End Sub
    Private Sub trgFaixa_RowDelete(ByVal Row As Integer) Handles trgFaixa.RowDelete
        Controlador.trgFaixa_RowDelete(Row)

    End Sub
    Private Sub trgFaixa_Leave() Handles trgFaixa.Leave
        Controlador.trgFaixa_Leave()
    End Sub
    ''' <summary>
    ''' TrgFilial, like the other selection grids, forwards cell, click, button, column, focus and
    ''' row events to its own controller methods.
    ''' </summary>
    Private Sub trgFilial_CellChange() Handles TrgFilial.CellChange
        Controlador.trgFilial_CellChange()


    End Sub
    Private Sub TrgFilial_Click() Handles TrgFilial.Click
        Controlador.TrgFilial_Click()

    End Sub
    Private Sub trgFilial_ButtonClick() Handles TrgFilial.ButtonClick
        Controlador.trgFilial_ButtonClick()

    End Sub
    Private Sub trgFilial_ColumnChange() Handles TrgFilial.ColumnChange
        Controlador.trgFilial_ColumnChange()


    End Sub
    Private Sub trgFilial_Enter() Handles TrgFilial.Enter
        Controlador.trgFilial_Enter()


    End Sub
    Private Sub trgFilial_RowInsert(ByVal Row As Integer) Handles TrgFilial.RowInsert
        Controlador.trgFilial_RowInsert(Row)


    End Sub
    Private Sub trgFilial_RowDelete(ByVal Row As Integer) Handles TrgFilial.RowDelete
        Controlador.trgFilial_RowDelete(Row)

    End Sub
    ''' <summary>
    ''' trgPeriodo and trgLinhaTrans forward CellChange, Click, ButtonClick, Enter, RowInsert and
    ''' RowDelete.
    ''' </summary>
    Private Sub trgPeriodo_CellChange() Handles trgPeriodo.CellChange
        Controlador.trgPeriodo_CellChange()


    End Sub
    Private Sub trgPeriodo_Click() Handles trgPeriodo.Click
        Controlador.trgPeriodo_Click()

    End Sub
    Private Sub trgPeriodo_ButtonClick() Handles trgPeriodo.ButtonClick
        Controlador.trgPeriodo_ButtonClick()

    End Sub
    Private Sub trgPeriodo_Enter() Handles trgPeriodo.Enter
        Controlador.trgPeriodo_Enter()

    End Sub
    Private Sub trgPeriodo_RowInsert(ByVal Row As Integer) Handles trgPeriodo.RowInsert
        Controlador.trgPeriodo_RowInsert(Row)

    End Sub
    Private Sub trgPeriodo_RowDelete(ByVal Row As Integer) Handles trgPeriodo.RowDelete
        Controlador.trgPeriodo_RowDelete(Row)

    End Sub
    Private Sub trgLinhaTrans_CellChange() Handles trgLinhaTrans.CellChange
        Controlador.trgLinhaTrans_CellChange()

    End Sub
    Private Sub trgLinhaTrans_Click() Handles trgLinhaTrans.Click
        Controlador.trgLinhaTrans_Click()

    End Sub
    Private Sub trgLinhaTrans_ButtonClick() Handles trgLinhaTrans.ButtonClick
        Controlador.trgLinhaTrans_ButtonClick()

    End Sub
    Private Sub trgLinhaTrans_Enter() Handles trgLinhaTrans.Enter
        Controlador.trgLinhaTrans_Enter()

    End Sub
    Private Sub trgLinhaTrans_RowInsert(ByVal Row As Integer) Handles trgLinhaTrans.RowInsert
        Controlador.trgLinhaTrans_RowInsert(Row)
    End Sub
    Private Sub trgLinhaTrans_RowDelete(ByVal Row As Integer) Handles trgLinhaTrans.RowDelete
        Controlador.trgLinhaTrans_RowDelete(Row)

    End Sub
    ''' <summary>
    ''' trgLotacao forwards the full set of grid events, including Leave.
    ''' </summary>
    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange

        Controlador.trgLotacao_CellChange()


    End Sub
    Private Sub TrgLotacao_click() Handles trgLotacao.Click
        Controlador.TrgLotacao_click()

    End Sub
    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()

    End Sub
    Private Sub trgLotacao_ColumnChange() Handles trgLotacao.ColumnChange
        Controlador.trgLotacao_ColumnChange()
    End Sub
    Private Sub trgLotacao_Enter() Handles trgLotacao.Enter
        Controlador.trgLotacao_Enter()
    End Sub
    Private Sub trgLotacao_RowInsert(ByVal Row As Integer) Handles trgLotacao.RowInsert
        Controlador.trgLotacao_RowInsert(Row)
    End Sub
    Private Sub trgLotacao_RowDelete(ByVal Row As Integer) Handles trgLotacao.RowDelete
        Controlador.trgLotacao_RowDelete(Row)
    End Sub
    Private Sub trgLotacao_Leave() Handles trgLotacao.Leave
        Controlador.trgLotacao_Leave()
    End Sub
    ''' <summary>
    ''' TrgMatricula is the grid whose width Form_Load sets explicitly; its events pass to the
    ''' controller in the same way as the other grids'.
    ''' </summary>
    Private Sub trgMatricula_CellChange() Handles TrgMatricula.CellChange
        Controlador.trgMatricula_CellChange()


    End Sub
    Private Sub trgmatricula_Click() Handles TrgMatricula.Click
        Controlador.trgmatricula_Click()
    End Sub
    Private Sub trgMatricula_ButtonClick() Handles TrgMatricula.ButtonClick

        Controlador.trgMatricula_ButtonClick()


    End Sub
    Private Sub trgMatricula_Enter() Handles TrgMatricula.Enter

        Controlador.trgMatricula_Enter()

    End Sub
    Private Sub trgMatricula_RowInsert(ByVal Row As Integer) Handles TrgMatricula.RowInsert
        Controlador.trgMatricula_RowInsert(Row)

    End Sub
    Private Sub trgMatricula_RowDelete(ByVal Row As Integer) Handles TrgMatricula.RowDelete
        Controlador.trgMatricula_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' The initial registration-number field forwards Enter, KeyPress, Leave and ButtonClick, so
    ''' the controller controls both what can be typed and the lookup button.
    ''' </summary>
    Private Sub txtCdMatriculaIni_Enter() Handles txtCdMatriculaIni.Enter
        Controlador.txtCdMatriculaIni_Enter()


    End Sub
    ''' <summary>
    ''' KeyAscii is passed by reference, so any value the controller assigns to it is returned to
    ''' the text control's caller.
    ''' </summary>
    Private Sub txtCdMatriculaIni_KeyPress(ByRef KeyAscii As Short) Handles txtCdMatriculaIni.KeyPress

        Controlador.txtCdMatriculaIni_KeyPress(KeyAscii)


    End Sub
    Private Sub txtCdMatriculaIni_Leave() Handles txtCdMatriculaIni.Leave
        Controlador.txtCdMatriculaIni_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both passed by reference, so the controller can change them and the
    ''' tab control's caller sees the new values.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    Private Sub chkEmitir_Leave(sender As Object, e As EventArgs)

    End Sub
End Class
