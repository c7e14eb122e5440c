' Routes every event raised by the selection form's controls to the Controlador object, so the
' form keeps no selection logic of its own. The controls are the masked code and date boxes, the
' option buttons, the picTabs strip, a text filter and several grids. Each handler passes its
' arguments through unchanged and in the same order to the Controlador method of the same name,
' and does nothing else. A handler's Handles clause, not its method name, decides which control it
' serves, so renaming a control means editing that clause. Handlers with empty parameter lists
' rely on Visual Basic's relaxed delegate conversion, which lets a Handles method drop the event's
' arguments.
Partial Class frmSeleciona
    Inherits frmBase

    ''' <summary>
    ''' The three level boxes mskCdNivel0, mskCdNivel1 and mskCdNivel2 each get the same three
    ''' handlers: Enter, KeyDown and Leave. Enter and Leave keep the standard sender and EventArgs
    ''' signature and hand both on, so the callee receives the box that raised the event.
    ''' </summary>
    Private Sub mskCdNivel0_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel0.Enter

        Controlador.mskCdNivel0_Enter(sender, e)

    End Sub

    Private Sub mskCdNivel1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel1.Enter

        Controlador.mskCdNivel1_Enter(sender, e)

    End Sub

    Private Sub mskCdNivel2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel2.Enter

        Controlador.mskCdNivel2_Enter(sender, e)

    End Sub


    ''' <summary>
    ''' This KeyDown takes ByRef Short key and shift values instead of a KeyEventArgs. The
    ''' Controlador method can change the key code seen by the box only if it also takes keyCode
    ''' ByRef. If it takes it ByVal, the box gets back exactly the value it sent.
    ''' </summary>
    Private Sub mskCdNivel0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskCdNivel0.KeyDown

        Controlador.mskCdNivel0_KeyDown(keyCode, shift)

    End Sub

    Private Sub mskCdNivel1_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskCdNivel1.KeyDown

        Controlador.mskCdNivel1_KeyDown(keyCode, shift)

    End Sub

    Private Sub mskCdNivel2_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskCdNivel2.KeyDown

        Controlador.mskCdNivel2_KeyDown(keyCode, shift)

    End Sub

    ''' <summary>
    ''' Leave keeps the sender and EventArgs pair, like Enter above. The Leave handlers further down
    ''' drop both arguments.
    ''' </summary>
    Private Sub mskCdNivel0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel0.Leave

        Controlador.mskCdNivel0_Leave(sender, e)

    End Sub

    Private Sub mskCdNivel1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel1.Leave

        Controlador.mskCdNivel1_Leave(sender, e)

    End Sub

    Private Sub mskCdNivel2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskCdNivel2.Leave

        Controlador.mskCdNivel2_Leave(sender, e)

    End Sub

    ''' <summary>
    ''' In this class, mskcdOrganograma is wired only for Leave, not for Enter or KeyDown. The
    ''' Controlador call gets no arguments, so it cannot learn from here which control lost focus.
    ''' </summary>
    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave

        Controlador.mskcdOrganograma_Leave()

    End Sub


    ''' <summary>
    ''' The method name MskDtAte_Enter and the control mskdtAte differ only in letter case. Visual
    ''' Basic identifiers are case-insensitive, so this binding works, as do OptEntidade_click,
    ''' optQCargo_Leave and TrgLotacao_click below.
    ''' </summary>
    Private Sub MskDtAte_Enter() Handles mskdtAte.Enter

        Controlador.MskDtAte_Enter()

    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave

        Controlador.MskDtAte_Leave()

    End Sub

    Private Sub mskDtDe_Enter() Handles mskDtDe.Enter

        Controlador.mskDtDe_Enter()

    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave

        Controlador.mskDtDe_Leave()

    End Sub

    ''' <summary>
    ''' Forwards each Change of nmPesquisaCampo. It passes no arguments, so the callee has to read
    ''' the control's current text itself.
    ''' </summary>
    Private Sub nmPesquisaCampo_Change() Handles nmPesquisaCampo.Change

        Controlador.nmPesquisaCampo_Change()

    End Sub

    ''' <summary>
    ''' optAlfabetica and optNumerica are wired only for Enter and Leave here, with no Click
    ''' handler. A choice between them therefore reaches Controlador only through focus changes.
    ''' </summary>
    Private Sub optAlfabetica_Enter() Handles optAlfabetica.Enter

        Controlador.optAlfabetica_Enter()

    End Sub

    Private Sub optAlfabetica_Leave() Handles optAlfabetica.Leave

        Controlador.optAlfabetica_Leave()

    End Sub

    ''' <summary>
    ''' optCedido and optRecebido are wired only for Click. No Enter handler is forwarded for either
    ''' one.
    ''' </summary>
    Private Sub optCedido_Click() Handles optCedido.Click

        Controlador.optCedido_Click()

    End Sub

    Private Sub OptEntidade_click() Handles optEntidade.Click

        Controlador.OptEntidade_click()

    End Sub

    Private Sub optEntidade_Enter() Handles optEntidade.Enter

        Controlador.optEntidade_Enter()

    End Sub

    ''' <summary>
    ''' optFiltraTodos, optEntidade, optIndicadorFuncional, optLotacao, optMatricula and the three
    ''' optQ buttons each forward both Click and Enter. The optQ buttons also forward Leave.
    ''' </summary>
    Private Sub optFiltraTodos_Click() Handles optFiltraTodos.Click

        Controlador.optFiltraTodos_Click()

    End Sub

    Private Sub optFiltraTodos_Enter() Handles optFiltraTodos.Enter

        Controlador.optFiltraTodos_Enter()

    End Sub

    Private Sub optIndicadorFuncional_click() Handles optIndicadorFuncional.Click

        Controlador.optIndicadorFuncional_click()

    End Sub

    Private Sub optIndicadorFuncional_Enter() Handles optIndicadorFuncional.Enter

        Controlador.optIndicadorFuncional_Enter()

    End Sub

    Private Sub OptLotacao_Click() Handles optLotacao.Click

        Controlador.OptLotacao_Click()

    End Sub

    Private Sub optLotacao_Enter() Handles optLotacao.Enter

        Controlador.optLotacao_Enter()

    End Sub

    Private Sub optMatricula_Click() Handles optMatricula.Click

        Controlador.optMatricula_Click()

    End Sub

    Private Sub optMatricula_Enter() Handles optMatricula.Enter

        Controlador.optMatricula_Enter()

    End Sub

    ''' <summary>
    ''' optMatricula is the only option button that also forwards MouseDown. Button, Shift and the
    ''' Single coordinates x and y are all ByRef and pass through in the same order.
    ''' </summary>
    Private Sub optMatricula_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles optMatricula.MouseDown

        Controlador.optMatricula_MouseDown(Button, Shift, x, y)

    End Sub

    Private Sub optNumerica_Enter() Handles optNumerica.Enter

        Controlador.optNumerica_Enter()

    End Sub

    Private Sub optNumerica_Leave() Handles optNumerica.Leave

        Controlador.optNumerica_Leave()

    End Sub

    Private Sub optQcargo_Click() Handles optQcargo.Click

        Controlador.optQcargo_Click()

    End Sub

    Private Sub optQcargo_Enter() Handles optQcargo.Enter

        Controlador.optQcargo_Enter()

    End Sub

    Private Sub optQCargo_Leave() Handles optQcargo.Leave

        Controlador.optQCargo_Leave()

    End Sub

    Private Sub optQLotacao_Click() Handles optQlotacao.Click

        Controlador.optQLotacao_Click()

    End Sub

    Private Sub optQLotacao_Enter() Handles optQlotacao.Enter

        Controlador.optQLotacao_Enter()

    End Sub

    Private Sub optQLotacao_Leave() Handles optQlotacao.Leave

        Controlador.optQLotacao_Leave()

    End Sub

    Private Sub optQvinculo_Click() Handles optQvinculo.Click

        Controlador.optQvinculo_Click()

    End Sub

    Private Sub optQVinculo_Enter() Handles optQvinculo.Enter

        Controlador.optQVinculo_Enter()

    End Sub

    Private Sub optQVinculo_Leave() Handles optQvinculo.Leave

        Controlador.optQVinculo_Leave()

    End Sub

    Private Sub optRecebido_Click() Handles optRecebido.Click

        Controlador.optRecebido_Click()

    End Sub

    ''' <summary>
    ''' picTabs_Click passes PreviousTab ByRef, so the tab index the control supplies is what
    ''' Controlador receives. picTabs_Changing at the end of the class is the other picTabs event
    ''' forwarded here.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Controlador.picTabs_Click(PreviousTab)

    End Sub

    ''' <summary>
    ''' trgCampoBaseDadosGerador is wired for DblClick, CellDrag, Fetch, FetchAttributes and
    ''' MouseMove. Unlike the editable grids below, it has no RowInsert, RowDelete or CellValidate
    ''' handler here.
    ''' </summary>
    Private Sub trgCampoBaseDadosGerador_DblClick() Handles trgCampoBaseDadosGerador.DblClick

        Controlador.trgCampoBaseDadosGerador_DblClick()

    End Sub

    ''' <summary>
    ''' CellDrag receives Row and Col ByVal, so nothing the callee does to them reaches the grid.
    ''' </summary>
    Private Sub trgCampoBaseDadosGerador_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles trgCampoBaseDadosGerador.CellDrag

        Controlador.trgCampoBaseDadosGerador_CellDrag(Row, Col)

    End Sub

    ''' <summary>
    ''' Value is ByRef, so the text the grid gets back for the cell at Row, Col is whatever the
    ''' Controlador call leaves in it. If that method took Value ByVal, the grid would receive the
    ''' same string it passed in.
    ''' </summary>
    Private Sub trgCampoBaseDadosGerador_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCampoBaseDadosGerador.Fetch

        Controlador.trgCampoBaseDadosGerador_Fetch(Row, Col, Value)

    End Sub

    ''' <summary>
    ''' Status, Split, Row and Col come in ByVal and only describe the cell being drawn. FgColor,
    ''' BgColor and FontStyle are ByRef, so they are the only values that can return to the grid
    ''' after the call.
    ''' </summary>
    Private Sub trgCampoBaseDadosGerador_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgCampoBaseDadosGerador.FetchAttributes

        Controlador.trgCampoBaseDadosGerador_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)

    End Sub

    Private Sub trgCampoBaseDadosGerador_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles trgCampoBaseDadosGerador.MouseMove

        Controlador.trgCampoBaseDadosGerador_MouseMove(Button, Shift, x, y)

    End Sub

    ''' <summary>
    ''' trgCargo forwards the same eight grid events as trgEntidade, trgGrupoCargo, trgLotacao and
    ''' trgVinculo: CellChange, Click, ButtonClick, Fetch, Enter, RowInsert, RowDelete and
    ''' CellValidate. A change to how one of these grids is wired usually needs the same change in
    ''' the other four.
    ''' </summary>
    Private Sub trgCargo_CellChange() Handles trgCargo.CellChange

        Controlador.trgCargo_CellChange()

    End Sub

    Private Sub trgCargo_Click() Handles trgCargo.Click

        Controlador.trgCargo_Click()

    End Sub

    Private Sub trgCargo_ButtonClick() Handles trgCargo.ButtonClick

        Controlador.trgCargo_ButtonClick()

    End Sub

    ''' <summary>
    ''' Like the other Fetch handlers, this one lets the grid pull cell text through the ByRef Value
    ''' instead of holding it. Row and Col are ByRef too, so a callee that changes them changes them
    ''' in the grid's own arguments as well.
    ''' </summary>
    Private Sub trgCargo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCargo.Fetch

        Controlador.trgCargo_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgCargo_Enter() Handles trgCargo.Enter

        Controlador.trgCargo_Enter()

    End Sub

    ''' <summary>
    ''' RowInsert and RowDelete pass Row ByVal. The callee learns which row changed but cannot send
    ''' a different row number back.
    ''' </summary>
    Private Sub trgCargo_RowInsert(ByVal Row As Integer) Handles trgCargo.RowInsert

        Controlador.trgCargo_RowInsert(Row)

    End Sub

    Private Sub trgCargo_RowDelete(ByVal Row As Integer) Handles trgCargo.RowDelete

        Controlador.trgCargo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Row, Col, Value and Cancel are all ByRef. For example, if the Controlador method takes
    ''' Cancel ByRef and sets it to True, this handler returns with Cancel True, and that is the
    ''' outcome the grid reads.
    ''' </summary>
    Private Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCargo.CellValidate

        Controlador.trgCargo_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' trgCondicao has a different set from the five editable grids. It adds ColumnChange,
    ''' DblClick, DragDrop and KeyPress, and has no Click or Enter handler here.
    ''' </summary>
    Private Sub trgCondicao_CellChange() Handles trgCondicao.CellChange

        Controlador.trgCondicao_CellChange()

    End Sub

    Private Sub trgCondicao_ButtonClick() Handles trgCondicao.ButtonClick

        Controlador.trgCondicao_ButtonClick()

    End Sub

    Private Sub trgCondicao_ColumnChange() Handles trgCondicao.ColumnChange

        Controlador.trgCondicao_ColumnChange()

    End Sub

    Private Sub trgCondicao_DblClick() Handles trgCondicao.DblClick

        Controlador.trgCondicao_DblClick()

    End Sub

    ''' <summary>
    ''' Source arrives ByRef as a general Control, along with the drop point x, y in Single. All
    ''' three are forwarded without any check on what kind of control Source is.
    ''' </summary>
    Private Sub trgCondicao_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef y As Single) Handles trgCondicao.DragDrop

        Controlador.trgCondicao_DragDrop(Source, x, y)

    End Sub

    Private Sub trgCondicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCondicao.Fetch

        Controlador.trgCondicao_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgCondicao_RowInsert(ByVal Row As Integer) Handles trgCondicao.RowInsert

        Controlador.trgCondicao_RowInsert(Row)

    End Sub

    Private Sub trgCondicao_RowDelete(ByVal Row As Integer) Handles trgCondicao.RowDelete

        Controlador.trgCondicao_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' KeyAscii is a ByRef Short, so a Controlador method that also takes it ByRef can change the
    ''' character code the grid receives.
    ''' </summary>
    Private Sub trgCondicao_KeyPress(ByRef KeyAscii As Short) Handles trgCondicao.KeyPress

        Controlador.trgCondicao_KeyPress(KeyAscii)

    End Sub

    ''' <summary>
    ''' CellValidate on trgCondicao follows the same ByRef pattern as trgCargo, with Cancel carrying
    ''' the result back.
    ''' </summary>
    Private Sub trgCondicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCondicao.CellValidate

        Controlador.trgCondicao_CellValidate(Row, Col, Value, Cancel)

    End Sub

    Private Sub trgEntidade_CellChange() Handles trgEntidade.CellChange

        Controlador.trgEntidade_CellChange()

    End Sub

    Private Sub trgEntidade_Click() Handles trgEntidade.Click

        Controlador.trgEntidade_Click()

    End Sub

    Private Sub trgEntidade_ButtonClick() Handles trgEntidade.ButtonClick

        Controlador.trgEntidade_ButtonClick()

    End Sub

    ''' <summary>
    ''' trgEntidade's Fetch follows the same ByRef Value contract as trgCargo_Fetch.
    ''' </summary>
    Private Sub trgEntidade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgEntidade.Fetch

        Controlador.trgEntidade_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgEntidade_Enter() Handles trgEntidade.Enter

        Controlador.trgEntidade_Enter()

    End Sub

    Private Sub trgEntidade_RowInsert(ByVal Row As Integer) Handles trgEntidade.RowInsert

        Controlador.trgEntidade_RowInsert(Row)

    End Sub

    Private Sub trgEntidade_RowDelete(ByVal Row As Integer) Handles trgEntidade.RowDelete

        Controlador.trgEntidade_RowDelete(Row)

    End Sub

    Private Sub trgEntidade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgEntidade.CellValidate

        Controlador.trgEntidade_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' trgGrupoCargo mirrors trgCargo event for event, so the two should stay in step.
    ''' </summary>
    Private Sub trgGrupoCargo_CellChange() Handles trgGrupoCargo.CellChange

        Controlador.trgGrupoCargo_CellChange()

    End Sub

    Private Sub trgGrupoCargo_Click() Handles trgGrupoCargo.Click

        Controlador.trgGrupoCargo_Click()

    End Sub

    Private Sub trgGrupoCargo_ButtonClick() Handles trgGrupoCargo.ButtonClick

        Controlador.trgGrupoCargo_ButtonClick()

    End Sub

    Private Sub trgGrupoCargo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGrupoCargo.Fetch

        Controlador.trgGrupoCargo_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgGrupoCargo_Enter() Handles trgGrupoCargo.Enter

        Controlador.trgGrupoCargo_Enter()

    End Sub

    Private Sub trgGrupoCargo_RowInsert(ByVal Row As Integer) Handles trgGrupoCargo.RowInsert

        Controlador.trgGrupoCargo_RowInsert(Row)

    End Sub

    Private Sub trgGrupoCargo_RowDelete(ByVal Row As Integer) Handles trgGrupoCargo.RowDelete

        Controlador.trgGrupoCargo_RowDelete(Row)

    End Sub

    Private Sub trgGrupoCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrupoCargo.CellValidate

        Controlador.trgGrupoCargo_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' trgLotacao uses the same eight-event set, with TrgLotacao_click bound despite the difference
    ''' in letter case.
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

    Private Sub trgLotacao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgLotacao.Fetch

        Controlador.trgLotacao_Fetch(Row, Col, Value)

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

    Private Sub trgLotacao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLotacao.CellValidate

        Controlador.trgLotacao_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' trgmatricula has no CellChange or Enter handler here, but it does forward KeyPress like
    ''' trgCondicao. The lowercase control name is matched by trgMatricula_ButtonClick and the
    ''' others because Visual Basic ignores case.
    ''' </summary>
    Private Sub trgmatricula_Click() Handles trgmatricula.Click

        Controlador.trgmatricula_Click()

    End Sub

    Private Sub trgMatricula_ButtonClick() Handles trgmatricula.ButtonClick

        Controlador.trgMatricula_ButtonClick()

    End Sub

    Private Sub trgMatricula_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgmatricula.Fetch

        Controlador.trgMatricula_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgMatricula_RowInsert(ByVal Row As Integer) Handles trgmatricula.RowInsert

        Controlador.trgMatricula_RowInsert(Row)

    End Sub

    Private Sub trgMatricula_RowDelete(ByVal Row As Integer) Handles trgmatricula.RowDelete

        Controlador.trgMatricula_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' KeyAscii passes ByRef, exactly as in trgCondicao_KeyPress.
    ''' </summary>
    Private Sub trgMatricula_KeyPress(ByRef KeyAscii As Short) Handles trgmatricula.KeyPress

        Controlador.trgMatricula_KeyPress(KeyAscii)

    End Sub

    Private Sub trgMatricula_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgmatricula.CellValidate

        Controlador.trgMatricula_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' trgVinculo uses the same eight-event set as trgCargo.
    ''' </summary>
    Private Sub trgVinculo_CellChange() Handles trgVinculo.CellChange

        Controlador.trgVinculo_CellChange()

    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click

        Controlador.trgVinculo_Click()

    End Sub

    Private Sub trgVinculo_ButtonClick() Handles trgVinculo.ButtonClick

        Controlador.trgVinculo_ButtonClick()

    End Sub

    Private Sub trgVinculo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVinculo.Fetch

        Controlador.trgVinculo_Fetch(Row, Col, Value)

    End Sub

    Private Sub trgVinculo_Enter() Handles trgVinculo.Enter

        Controlador.trgVinculo_Enter()

    End Sub

    Private Sub trgVinculo_RowInsert(ByVal Row As Integer) Handles trgVinculo.RowInsert

        Controlador.trgVinculo_RowInsert(Row)

    End Sub

    Private Sub trgVinculo_RowDelete(ByVal Row As Integer) Handles trgVinculo.RowDelete

        Controlador.trgVinculo_RowDelete(Row)

    End Sub

    Private Sub trgVinculo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculo.CellValidate

        Controlador.trgVinculo_CellValidate(Row, Col, Value, Cancel)

    End Sub

    ''' <summary>
    ''' txtnmFiltro is wired only for Leave, with no arguments, so any filter text has to be read
    ''' from the control by the callee.
    ''' </summary>
    Private Sub txtnmFiltro_Leave() Handles txtnmFiltro.Leave

        Controlador.txtnmFiltro_Leave()

    End Sub


    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the tab switch depends on what the Controlador call leaves
    ''' in Cancel. A callee that took Cancel ByVal could not change it.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        Controlador.picTabs_Changing(NextTab, Cancel)

    End Sub

End Class
