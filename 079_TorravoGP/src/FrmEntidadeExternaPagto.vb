' Acts as a thin view for the payment entry of an external entity. It builds one controller from
' the clrEntidadeExternaPagto class, hands it references to its controls, and routes each control
' event to a method of the same name on that controller. The controller is created lazily by the
' Controlador property and kept in glfControlador, so every handler shares one instance and the
' state it holds for as long as the form lives. Handlers with ByRef parameters pass them straight
' through, so the controller can act on key codes, cancel flags and grid cell values.
Option Strict Off
Option Explicit On

Imports SULibrary.Biblioteca


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmEntidadeExternaPagto
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagto)
	''' <summary>
	''' Holds the controller once it has been built. It stays Nothing until the first read of
	''' Controlador. No handler touches it directly; they all go through the property so that only
	''' one instance exists.
	''' </summary>
	Private glfControlador As clrEntidadeExternaPagto
	''' <summary>
	''' Designer container for components that are disposed together with the form.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Implements the library interface so generic code in SULibrary can reach the controller of
	''' any controlled form. Every event handler below reads this property rather than the field.
	''' </summary>
	Public ReadOnly Property Controlador As clrEntidadeExternaPagto Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagto).Controlador
        Get
            ' The Nothing check makes creation happen once, on whichever handler fires first.
            ' Later events reuse the same controller, so values it stores between events (for
            ' example during Enter and Leave pairs) survive.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
	End Property

	''' <summary>
	''' Builds a new controller bound to this form and returns it without caching it. Only the
	''' Controlador property stores the result. Calling this method directly again would produce a
	''' second controller that never receives events, because the handlers all use the cached one.
	''' </summary>
	Public Function CriaAssociaControlador() As clrEntidadeExternaPagto Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagto).CriaAssociaControlador
        ' The object initializer assigns the control members only after the constructor that
        ' receives Me has returned, so the constructor itself cannot see these references. The
        ' assignments read the form's control fields at the moment of the call, so they must
        ' already be created or the controller gets Nothing. A new control the controller needs
        ' requires a member of the same name on clrEntidadeExternaPagto and a line in this list.
        Return New clrEntidadeExternaPagto(Me) With { _
												   .txtvlINSSEmpresa = txtvlINSSEmpresa, _
 .tgrDescricaoValores = tgrDescricaoValores, _
 .mskDtPagamento = mskDtPagamento, _
 .msksqPagamento = msksqPagamento, _
 .txtVlDescontoContrib = txtVlDescontoContrib, _
 .mskvlBrutoINSS = mskvlBrutoINSS, _
 .mskcdFormaPagamento = mskcdFormaPagamento, _
 .mskcdEntidade = mskcdEntidade, _
 .txtvlBaseOutrasEmp = txtvlBaseOutrasEmp, _
 .txtVlBruto = txtVlBruto, _
 .txtVlDescontoRAT = txtVlDescontoRAT, _
 .txtnrDependentes = txtnrDependentes, _
 .txtvlAdiantamento = txtvlAdiantamento, _
 .txtvlIRRF = txtvlIRRF, _
 .txtvlPensao = txtvlPensao, _
 .txtvlContribuicaoIndividual = txtvlContribuicaoIndividual, _
 .txtvlOutrasDeducoes = txtvlOutrasDeducoes, _
 .txtvlBaseIRRFAtual = txtvlBaseIRRFAtual, _
 .txtvlIRRFOutrosPagtos = txtvlIRRFOutrosPagtos, _
 .txtvlLiquido = txtvlLiquido, _
 .txtAliquotaIRRF = txtAliquotaIRRF, _
 .txtAliquotaDescContrib = txtAliquotaDescContrib, _
 .mskvlOutrasEntidades = mskvlOutrasEntidades, _
 .mskvlDespesasMateriais = mskvlDespesasMateriais, _
 .mskvlBrutoIRRF = mskvlBrutoIRRF, _
 .txtvlBaseIRRFOutros = txtvlBaseIRRFOutros, _
 .txtvlDeducoesFrete = txtvlDeducoesFrete, _
 .txtvlLiqCalculo = txtvlLiqCalculo, _
 .txtvlDeducoesMateriais = txtvlDeducoesMateriais, _
 .txtAliquotaINSSEmpresa = txtAliquotaINSSEmpresa, _
 .picIRRF = picIRRF, _
 .txtvlDependente = txtvlDependente, _
 .txtVlrISS = txtVlrISS, _
 .txtVlrPIS = txtVlrPIS, _
 .txtVlrIRPJ = txtVlrIRPJ, _
 .txtVlrCofins = txtVlrCofins, _
 .txtVlrCSLL = txtVlrCSLL, _
 .lbltotal = lbltotal, _
 .sbbButtonBar = sbbButtonBar, _
 .txtdsServico = txtdsServico, _
 .mskcdFilialPagamento = mskcdFilialPagamento, _
 .lbldsFilialPagamento = lbldsFilialPagamento, _
 .mskcdLocal = mskcdLocal, _
 .lbldsLocal = lbldsLocal, _
 .lbldsFormaPagamento = lbldsFormaPagamento, _
 .picTabs = picTabs, _
 .cmdConsultaSequencia = cmdConsultaSequencia, _
 .cmdConsultaDataPagamento = cmdConsultaDataPagamento, _
 .lblnmEntidade = lblnmEntidade, _
 .mskNrContrato = mskNrContrato, _
 .mskNumRPA = mskNumRPA, _
 .mskVlTxExpediente = mskVlTxExpediente, _
 .cmdFormaAnterior = cmdFormaAnterior, _
 .txtAliquotaDescRAT = txtAliquotaDescRAT, _
 .cmdPrimeiroForma = cmdPrimeiroForma, _
 .cmdProximoForma = cmdProximoForma, _
 .cmdUltimoForma = cmdUltimoForma, _
 .picCadastro = picCadastro, _
 .PicINSS = PicINSS, _
 .picFrete = picFrete, _
 .picOutrosImpostos = picOutrosImpostos, _
 .PicDescriminacaoValores = PicDescriminacaoValores, _
 .mskvlAliquotaOutrasEntidades = mskvlAliquotaOutrasEntidades, _
 .txtPercISS = txtPercISS, _
 .txtPercPIS = txtPercPIS, _
 .txtPercIRPJ = txtPercIRPJ, _
 .txtPercCofins = txtPercCofins, _
 .txtPercCSLL = txtPercCSLL}
	End Function

	''' <summary>
	''' The code fields (entity, branch, payment form, location) each forward Change, ButtonClick
	''' and Leave. All lookup and validation logic for them lives in the controller.
	''' </summary>
	Private Sub mskcdEntidade_Change() Handles mskcdEntidade.Change
		Controlador.mskcdEntidade_Change()
	End Sub

	Private Sub mskcdFilialPagamento_Change() Handles mskcdFilialPagamento.Change
		Controlador.mskcdFilialPagamento_Change()
	End Sub

	Private Sub mskcdFormaPagamento_Change() Handles mskcdFormaPagamento.Change
		Controlador.mskcdFormaPagamento_Change()
	End Sub

	Private Sub mskcdLocal_Change() Handles mskcdLocal.Change
		Controlador.mskcdLocal_Change()
	End Sub

	''' <summary>
	''' The date field's embedded button and the separate query button each have their own
	''' controller entry point.
	''' </summary>
	Private Sub mskDtPagamento_ButtonClick() Handles mskDtPagamento.ButtonClick
		Controlador.mskDtPagamento_ButtonClick()
	End Sub

	Private Sub cmdConsultaDataPagamento_Click() Handles cmdConsultaDataPagamento.Click
		Controlador.cmdConsultaDataPagamento_Click()
	End Sub

	''' <summary>
	''' Entity lookup button. The handler name's casing differs from the control name, but Handles
	''' binds it to mskcdEntidade.
	''' </summary>
	Private Sub mskCdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
		Controlador.mskCdEntidade_ButtonClick()
	End Sub

	Private Sub mskcdFilialPagamento_ButtonClick() Handles mskcdFilialPagamento.ButtonClick
		Controlador.mskcdFilialPagamento_ButtonClick()
	End Sub

	Private Sub mskcdFormaPagamento_ButtonClick() Handles mskcdFormaPagamento.ButtonClick
		Controlador.mskcdFormaPagamento_ButtonClick()
	End Sub

	Private Sub mskcdLocal_ButtonClick() Handles mskcdLocal.ButtonClick
		Controlador.mskcdLocal_ButtonClick()
	End Sub

	''' <summary>
	''' Sequence query button. It is forwarded like the other lookup buttons.
	''' </summary>
	Private Sub cmdConsultaSequencia_Click() Handles cmdConsultaSequencia.Click
		Controlador.cmdConsultaSequencia_Click()
	End Sub

	''' <summary>
	''' KeyCode and Shift are ByRef in the form's handler and are passed on unchanged. If the
	''' controller also takes them ByRef, a value it assigns (such as clearing KeyCode) reaches the
	''' raising control.
	''' </summary>
	Private Sub mskDtPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtPagamento.KeyDown
		Controlador.mskDtPagamento_KeyDown(KeyCode, Shift)
	End Sub

	''' <summary>
	''' The contract number has a lookup button and a Leave check, but no Change forwarder.
	''' </summary>
	Private Sub mskNrContrato_ButtonClick() Handles mskNrContrato.ButtonClick
		Controlador.mskNrContrato_ButtonClick()
	End Sub

	Private Sub mskNrContrato_Leave() Handles mskNrContrato.Leave
		Controlador.mskNrContrato_Leave()
	End Sub

	''' <summary>
	''' The receipt-number field forwards KeyDown and Leave with the same ByRef pass-through as the
	''' date field.
	''' </summary>
	Private Sub mskNumRPA_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskNumRPA.KeyDown
		Controlador.mskNumRPA_KeyDown(KeyCode, Shift)
	End Sub

	Private Sub mskNumRPA_Leave() Handles mskNumRPA.Leave
		Controlador.mskNumRPA_Leave()
	End Sub

	''' <summary>
	''' Enter and Leave pairs on value fields let the controller react both when focus arrives and
	''' when it departs.
	''' </summary>
	Private Sub mskvlOutrasEntidades_Enter() Handles mskvlOutrasEntidades.Enter
		Controlador.mskvlOutrasEntidades_Enter()
	End Sub

	Private Sub mskvlOutrasEntidades_Leave() Handles mskvlOutrasEntidades.Leave
		Controlador.mskvlOutrasEntidades_Leave()
	End Sub

	Private Sub mskVlTxExpediente_Enter() Handles mskVlTxExpediente.Enter
		Controlador.mskVlTxExpediente_Enter()
	End Sub

	Private Sub mskVlTxExpediente_Leave() Handles mskVlTxExpediente.Leave
		Controlador.mskVlTxExpediente_Leave()
	End Sub

	''' <summary>
	''' PreviousTab arrives ByRef and is handed over unchanged, so the controller knows which tab
	''' was active before the click.
	''' </summary>
	Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
		Controlador.picTabs_Click(PreviousTab)
	End Sub

	''' <summary>
	''' The button bar raises delete, save and clear as separate events, and each maps to one
	''' controller method.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Controlador.sbbButtonBar_Exclui()
	End Sub

	''' <summary>
	''' The four payment-form navigation buttons (previous here; first, next and last below) each
	''' forward a Click.
	''' </summary>
	Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
		Controlador.cmdformaAnterior_Click()
	End Sub

	''' <summary>
	''' The save button forwards with no arguments; any check before writing is made by the
	''' controller.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		Controlador.sbbButtonBar_Grava()
	End Sub

	''' <summary>
	''' The clear button forwards with no arguments, leaving the reset of fields to the controller.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		Controlador.sbbButtonBar_Limpa()
	End Sub

	''' <summary>
	''' Moves to the first payment form; it and the next two handlers mirror the previous-button
	''' pattern.
	''' </summary>
	Private Sub cmdPrimeiroforma_Click() Handles cmdPrimeiroForma.Click
		Controlador.cmdPrimeiroforma_Click()
	End Sub

	Private Sub cmdProximoforma_Click() Handles cmdProximoForma.Click
		Controlador.cmdProximoforma_Click()
	End Sub

	Private Sub cmdUltimoforma_Click() Handles cmdUltimoForma.Click
		Controlador.cmdUltimoforma_Click()
	End Sub

	''' <summary>
	''' No Handles clause is attached here. When it runs, it forwards to the controller's load
	''' routine.
	''' </summary>
	Private Sub Form_Load()
		Controlador.Form_Load()
	End Sub

	''' <summary>
	''' Cancel is passed ByRef, so a nonzero value set by the controller can reach the caller,
	''' provided the controller's parameter is ByRef as well.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		Controlador.Form_Unload(Cancel)
	End Sub

	''' <summary>
	''' The Leave events of the code fields are grouped here, one per control, and each calls the
	''' matching controller method.
	''' </summary>
	Private Sub mskCdEntidade_Leave() Handles mskcdEntidade.Leave
		Controlador.mskCdEntidade_Leave()
	End Sub

	Private Sub mskcdFilialPagamento_Leave() Handles mskcdFilialPagamento.Leave
		Controlador.mskcdFilialPagamento_Leave()
	End Sub

	Private Sub mskcdFormaPagamento_Leave() Handles mskcdFormaPagamento.Leave
		Controlador.mskcdFormaPagamento_Leave()
	End Sub

	Private Sub mskcdLocal_Leave() Handles mskcdLocal.Leave
		Controlador.mskcdLocal_Leave()
	End Sub

	Private Sub mskDtPagamento_Leave() Handles mskDtPagamento.Leave
		Controlador.mskDtPagamento_Leave()
	End Sub

	''' <summary>
	''' The sequence field forwards KeyDown with ByRef arguments and then Leave, matching the
	''' pattern of the date and receipt fields.
	''' </summary>
	Private Sub msksqPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msksqPagamento.KeyDown
		Controlador.msksqPagamento_KeyDown(KeyCode, Shift)
	End Sub

	Private Sub msksqPagamento_Leave() Handles msksqPagamento.Leave
		Controlador.msksqPagamento_Leave()
	End Sub

	''' <summary>
	''' Events from the value-description grid all go to the controller, which owns the rows behind
	''' the grid.
	''' </summary>
	Private Sub tgrDescricaoValores_CellChange() Handles tgrDescricaoValores.CellChange
		Controlador.tgrDescricaoValores_CellChange()
	End Sub

	''' <summary>
	''' Row is ByVal here, so the controller only learns which row is being deleted and cannot
	''' redirect it.
	''' </summary>
	Private Sub tgrDescricaoValores_RowDelete(ByVal Row As Integer) Handles tgrDescricaoValores.RowDelete
		Controlador.tgrDescricaoValores_RowDelete(Row)
	End Sub

	''' <summary>
	''' The grid asks for a cell's text through Fetch. The controller fills Value through the ByRef
	''' chain, so an unassigned Value leaves the cell with whatever the grid passed in.
	''' </summary>
	Private Sub tgrDescricaoValores_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrDescricaoValores.Fetch
		Controlador.tgrDescricaoValores_Fetch(Row, Col, Value)
	End Sub

	Private Sub tgrDescricaoValores_Enter() Handles tgrDescricaoValores.Enter
		Controlador.tgrDescricaoValores_Enter()
	End Sub

	''' <summary>
	''' As with deletion, the inserted row index is passed ByVal.
	''' </summary>
	Private Sub tgrDescricaoValores_RowInsert(ByVal Row As Integer) Handles tgrDescricaoValores.RowInsert
		Controlador.tgrDescricaoValores_RowInsert(Row)
	End Sub

	Private Sub tgrDescricaoValores_Leave() Handles tgrDescricaoValores.Leave
		Controlador.tgrDescricaoValores_Leave()
	End Sub

	''' <summary>
	''' Setting Cancel to True in the controller, when its parameter is ByRef, rejects the edited
	''' cell value. Value can likewise be rewritten before the grid accepts it.
	''' </summary>
	Private Sub tgrDescricaoValores_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDescricaoValores.CellValidate
		Controlador.tgrDescricaoValores_CellValidate(Row, Col, Value, Cancel)
	End Sub

	''' <summary>
	''' The service description only forwards Leave.
	''' </summary>
	Private Sub txtdsServico_Leave() Handles txtdsServico.Leave
		Controlador.txtdsServico_Leave()
	End Sub

	''' <summary>
	''' Dependents, advance, gross and similar fields forward Enter, Leave and, for some of them,
	''' MouseUp with ByRef mouse arguments.
	''' </summary>
	Private Sub txtnrDependentes_Enter() Handles txtnrDependentes.Enter
		Controlador.txtnrDependentes_Enter()
	End Sub

	Private Sub txtnrDependentes_Leave() Handles txtnrDependentes.Leave
		Controlador.txtnrDependentes_Leave()
	End Sub

	Private Sub txtnrDependentes_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtnrDependentes.MouseUp
		Controlador.txtnrDependentes_MouseUp(Button, Shift, x, Y)
	End Sub

	Private Sub txtvlAdiantamento_Enter() Handles txtvlAdiantamento.Enter
		Controlador.txtvlAdiantamento_Enter()
	End Sub

	Private Sub txtvlAdiantamento_Leave() Handles txtvlAdiantamento.Leave
		Controlador.txtvlAdiantamento_Leave()
	End Sub

	Private Sub txtvlAdiantamento_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlAdiantamento.MouseUp
		Controlador.txtvlAdiantamento_MouseUp(Button, Shift, x, Y)
	End Sub

	''' <summary>
	''' The IRRF base fields forward only Enter and Leave, with no mouse handling.
	''' </summary>
	Private Sub txtvlBaseIRRFAtual_Enter() Handles txtvlBaseIRRFAtual.Enter
		Controlador.txtvlBaseIRRFAtual_Enter()
	End Sub

	Private Sub txtvlBaseIRRFAtual_Leave() Handles txtvlBaseIRRFAtual.Leave
		Controlador.txtvlBaseIRRFAtual_Leave()
	End Sub

	Private Sub txtvlBaseIRRFOutros_Enter() Handles txtvlBaseIRRFOutros.Enter
		Controlador.txtvlBaseIRRFOutros_Enter()
	End Sub

	Private Sub txtvlBaseIRRFOutros_Leave() Handles txtvlBaseIRRFOutros.Leave
		Controlador.txtvlBaseIRRFOutros_Leave()
	End Sub

	Private Sub txtvlBaseOutrasEmp_Enter() Handles txtvlBaseOutrasEmp.Enter
		Controlador.txtvlBaseOutrasEmp_Enter()
	End Sub

	Private Sub txtvlBaseOutrasEmp_Leave() Handles txtvlBaseOutrasEmp.Leave
		Controlador.txtvlBaseOutrasEmp_Leave()
	End Sub

	Private Sub txtvlBaseOutrasEmp_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlBaseOutrasEmp.MouseUp
		Controlador.txtvlBaseOutrasEmp_MouseUp(Button, Shift, x, Y)
	End Sub

	Private Sub txtvlBruto_Enter() Handles txtVlBruto.Enter
		Controlador.txtvlBruto_Enter()
	End Sub

	Private Sub txtvlBruto_Leave() Handles txtVlBruto.Leave
		Controlador.txtvlBruto_Leave()
	End Sub

	Private Sub txtvlBruto_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlBruto.MouseUp
		Controlador.txtvlBruto_MouseUp(Button, Shift, x, Y)
	End Sub

	''' <summary>
	''' The individual contribution field has the full Enter, Leave and MouseUp trio.
	''' </summary>
	Private Sub txtvlContribuicaoIndividual_Enter() Handles txtvlContribuicaoIndividual.Enter
		Controlador.txtvlContribuicaoIndividual_Enter()
	End Sub

	Private Sub txtvlContribuicaoIndividual_Leave() Handles txtvlContribuicaoIndividual.Leave
		Controlador.txtvlContribuicaoIndividual_Leave()
	End Sub

	Private Sub txtvlContribuicaoIndividual_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlContribuicaoIndividual.MouseUp
		Controlador.txtvlContribuicaoIndividual_MouseUp(Button, Shift, x, Y)
	End Sub

	''' <summary>
	''' The freight and material deduction fields forward focus events only.
	''' </summary>
	Private Sub txtvlDeducoesFrete_Enter() Handles txtvlDeducoesFrete.Enter
		Controlador.txtvlDeducoesFrete_Enter()
	End Sub

	Private Sub txtvlDeducoesFrete_Leave() Handles txtvlDeducoesFrete.Leave
		Controlador.txtvlDeducoesFrete_Leave()
	End Sub

	Private Sub txtvlDeducoesMateriais_Enter() Handles txtvlDeducoesMateriais.Enter
		Controlador.txtvlDeducoesMateriais_Enter()
	End Sub

	Private Sub txtvlDeducoesMateriais_Leave() Handles txtvlDeducoesMateriais.Leave
		Controlador.txtvlDeducoesMateriais_Leave()
	End Sub

	''' <summary>
	''' The contribution-discount and RAT-discount fields forward Leave and MouseUp but no Enter.
	''' </summary>
	Private Sub txtVlDescontoContrib_Leave() Handles txtVlDescontoContrib.Leave
		Controlador.txtVlDescontoContrib_Leave()
	End Sub

	Private Sub txtVlDescontoContrib_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlDescontoContrib.MouseUp
		Controlador.txtVlDescontoContrib_MouseUp(Button, Shift, x, Y)
	End Sub

	Private Sub txtVlDescontoRAT_Leave() Handles txtVlDescontoRAT.Leave
		Controlador.txtVlDescontoRAT_Leave()
	End Sub

	Private Sub txtVlDescontoRAT_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtVlDescontoRAT.MouseUp
		Controlador.txtVlDescontoRAT_MouseUp(Button, Shift, x, Y)
	End Sub

	''' <summary>
	''' Material expenses forwards Leave alone.
	''' </summary>
	Private Sub mskvlDespesasMateriais_Leave() Handles mskvlDespesasMateriais.Leave
		Controlador.mskvlDespesasMateriais_Leave()
	End Sub

	''' <summary>
	''' The company INSS field has Enter and Leave only.
	''' </summary>
	Private Sub txtvlINSSEmpresa_Enter() Handles txtvlINSSEmpresa.Enter
		Controlador.txtvlINSSEmpresa_Enter()
	End Sub

	Private Sub txtvlINSSEmpresa_Leave() Handles txtvlINSSEmpresa.Leave
		Controlador.txtvlINSSEmpresa_Leave()
	End Sub

	''' <summary>
	''' The IRRF value field has Enter, Leave and MouseUp.
	''' </summary>
	Private Sub txtvlIRRF_Enter() Handles txtvlIRRF.Enter
		Controlador.txtvlIRRF_Enter()
	End Sub

	Private Sub txtvlIRRF_Leave() Handles txtvlIRRF.Leave
		Controlador.txtvlIRRF_Leave()
	End Sub

	Private Sub txtvlIRRF_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlIRRF.MouseUp
		Controlador.txtvlIRRF_MouseUp(Button, Shift, x, Y)
	End Sub

	''' <summary>
	''' The other-payments IRRF and net-calculation fields have Enter and Leave only.
	''' </summary>
	Private Sub txtvlIRRFOutrosPagtos_Enter() Handles txtvlIRRFOutrosPagtos.Enter
		Controlador.txtvlIRRFOutrosPagtos_Enter()
	End Sub

	Private Sub txtvlIRRFOutrosPagtos_Leave() Handles txtvlIRRFOutrosPagtos.Leave
		Controlador.txtvlIRRFOutrosPagtos_Leave()
	End Sub

	Private Sub txtvlLiqCalculo_Enter() Handles txtvlLiqCalculo.Enter
		Controlador.txtvlLiqCalculo_Enter()
	End Sub

	Private Sub txtvlLiqCalculo_Leave() Handles txtvlLiqCalculo.Leave
		Controlador.txtvlLiqCalculo_Leave()
	End Sub

	''' <summary>
	''' The net value field ends the list with the same Enter, Leave and MouseUp pattern, all routed
	''' to the shared controller.
	''' </summary>
	Private Sub txtvlLiquido_Enter() Handles txtvlLiquido.Enter
		Controlador.txtvlLiquido_Enter()
	End Sub

	Private Sub txtvlLiquido_Leave() Handles txtvlLiquido.Leave
		Controlador.txtvlLiquido_Leave()
	End Sub

	Private Sub txtvlLiquido_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles txtvlLiquido.MouseUp
		Controlador.txtvlLiquido_MouseUp(Button, Shift, x, Y)
	End Sub

End Class
