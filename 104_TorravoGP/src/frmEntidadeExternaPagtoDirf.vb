''' <summary>
''' The screen of clrEntidadeExternaPagtoDirf (in no file until now): third parties' payments for
''' the DIRF (ENTIDADEEXTERNAPAGAMENTOOUTROS), one payment a time by entity, date and sequence, with the
''' controller's panels on four tabs (the payment and its INSS, the IRRF, the other taxes, the expenses
''' with the description of values); each control is one the controller declares, each handler only
''' forwards to the controller's routine of the same name.
''' </summary>
Partial Public Class frmEntidadeExternaPagtoDirf
    Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagtoDirf)

    ''' <summary>
    ''' Builds the controller on the first read and keeps it in glfControlador. Every handler below
    ''' goes through this property, so the first event to fire creates the one controller, and all
    ''' later events share it.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrEntidadeExternaPagtoDirf Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagtoDirf).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read. The handlers never touch it directly, so
    ''' creation always runs through the property's check.
    ''' </summary>
    Private glfControlador As clrEntidadeExternaPagtoDirf

    ''' <summary>
    ''' Each call creates and returns a new controller without storing it, so only Controlador
    ''' guarantees a single one per form. The With block assigns its members after the
    ''' clrEntidadeExternaPagtoDirf constructor has returned, so that constructor cannot yet use any
    ''' of these controls.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEntidadeExternaPagtoDirf Implements SULibrary.ISUFormControlado(Of clrEntidadeExternaPagtoDirf).CriaAssociaControlador
        ' Me gives the controller the form itself. Each With entry copies one control reference
        ' into the controller, so a control added to the form that the controller must use has to
        ' be listed here as well, or the controller's member is never assigned.
        Return New clrEntidadeExternaPagtoDirf(Me) With {.cmdConsultaDataPagamento = cmdConsultaDataPagamento, _
                .cmdConsultaSequencia = cmdConsultaSequencia, _
                .cmdFormaAnterior = cmdFormaAnterior, _
                .cmdPrimeiroForma = cmdPrimeiroForma, _
                .cmdProximoForma = cmdProximoForma, _
                .cmdUltimoForma = cmdUltimoForma, _
                .lbltotal = lbltotal, _
                .mskcdEntidade = mskcdEntidade, _
                .mskcdFilialPagamento = mskcdFilialPagamento, _
                .mskcdFormaPagamento = mskcdFormaPagamento, _
                .mskcdLocal = mskcdLocal, _
                .mskDtPagamento = mskDtPagamento, _
                .mskNrContrato = mskNrContrato, _
                .mskNumRPA = mskNumRPA, _
                .msksqPagamento = msksqPagamento, _
                .mskvlAliquotaOutrasEntidades = mskvlAliquotaOutrasEntidades, _
                .mskvlBrutoINSS = mskvlBrutoINSS, _
                .mskvlBrutoIRRF = mskvlBrutoIRRF, _
                .mskvlDespesasMateriais = mskvlDespesasMateriais, _
                .mskvlOutrasEntidades = mskvlOutrasEntidades, _
                .mskVlTxExpediente = mskVlTxExpediente, _
                .picCadastro = picCadastro, _
                .PicDescriminacaoValores = PicDescriminacaoValores, _
                .picFrete = picFrete, _
                .PicINSS = PicINSS, _
                .picIRRF = picIRRF, _
                .picOutrosImpostos = picOutrosImpostos, _
                .picTabs = picTabs, _
                .sbbButtonBar = sbbButtonBar, _
                .tgrDescricaoValores = tgrDescricaoValores, _
                .txtAliquotaDescContrib = txtAliquotaDescContrib, _
                .txtAliquotaDescRAT = txtAliquotaDescRAT, _
                .txtAliquotaINSSEmpresa = txtAliquotaINSSEmpresa, _
                .txtAliquotaIRRF = txtAliquotaIRRF, _
                .txtdsServico = txtdsServico, _
                .txtnrDependentes = txtnrDependentes, _
                .txtPercCofins = txtPercCofins, _
                .txtPercCSLL = txtPercCSLL, _
                .txtPercIRPJ = txtPercIRPJ, _
                .txtPercISS = txtPercISS, _
                .txtPercPIS = txtPercPIS, _
                .txtvlAdiantamento = txtvlAdiantamento, _
                .txtvlBaseIRRFAtual = txtvlBaseIRRFAtual, _
                .txtvlBaseIRRFOutros = txtvlBaseIRRFOutros, _
                .txtvlBaseOutrasEmp = txtvlBaseOutrasEmp, _
                .txtVlBruto = txtVlBruto, _
                .txtvlContribuicaoIndividual = txtvlContribuicaoIndividual, _
                .txtvlDeducoesFrete = txtvlDeducoesFrete, _
                .txtvlDeducoesMateriais = txtvlDeducoesMateriais, _
                .txtvlDependente = txtvlDependente, _
                .txtVlDescontoContrib = txtVlDescontoContrib, _
                .txtVlDescontoRAT = txtVlDescontoRAT, _
                .txtvlINSSEmpresa = txtvlINSSEmpresa, _
                .txtvlIRRF = txtvlIRRF, _
                .txtvlIRRFOutrosPagtos = txtvlIRRFOutrosPagtos, _
                .txtvlLiqCalculo = txtvlLiqCalculo, _
                .txtvlLiquido = txtvlLiquido, _
                .txtvlOutrasDeducoes = txtvlOutrasDeducoes, _
                .txtvlPensao = txtvlPensao, _
                .txtVlrCofins = txtVlrCofins, _
                .txtVlrCSLL = txtVlrCSLL, _
                .txtVlrIRPJ = txtVlrIRPJ, _
                .txtVlrISS = txtVlrISS, _
                .txtVlrPIS = txtVlrPIS}
    End Function
    ''' <summary>
    ''' Enter is raised when the box gets focus and Leave when focus moves off it. For each visit
    ''' the controller therefore sees Enter before the matching Leave.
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
    ''' <summary>
    ''' The handler name and the Handles clause use different casing from the control txtVlBruto. VB
    ''' ignores case, so the clause still binds to that control.
    ''' </summary>
    Private Sub txtvlBruto_Enter() Handles txtVlBruto.Enter
        Controlador.txtvlBruto_Enter()
    End Sub
    Private Sub txtvlBruto_Leave() Handles txtVlBruto.Leave
        Controlador.txtvlBruto_Leave()
    End Sub
    Private Sub txtvlContribuicaoIndividual_Enter() Handles txtvlContribuicaoIndividual.Enter
        Controlador.txtvlContribuicaoIndividual_Enter()
    End Sub
    Private Sub txtvlContribuicaoIndividual_Leave() Handles txtvlContribuicaoIndividual.Leave
        Controlador.txtvlContribuicaoIndividual_Leave()
    End Sub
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
    ''' Only Leave is forwarded for txtVlDescontoContrib, and the same holds for txtVlDescontoRAT
    ''' and mskvlDespesasMateriais below. The controller receives no Enter from these three boxes,
    ''' unlike the other value boxes.
    ''' </summary>
    Private Sub txtVlDescontoContrib_Leave() Handles txtVlDescontoContrib.Leave
        Controlador.txtVlDescontoContrib_Leave()
    End Sub
    Private Sub txtVlDescontoRAT_Leave() Handles txtVlDescontoRAT.Leave
        Controlador.txtVlDescontoRAT_Leave()
    End Sub
    Private Sub mskvlDespesasMateriais_Leave() Handles mskvlDespesasMateriais.Leave
        Controlador.mskvlDespesasMateriais_Leave()
    End Sub
    Private Sub txtvlINSSEmpresa_Enter() Handles txtvlINSSEmpresa.Enter
        Controlador.txtvlINSSEmpresa_Enter()
    End Sub
    Private Sub txtvlINSSEmpresa_Leave() Handles txtvlINSSEmpresa.Leave
        Controlador.txtvlINSSEmpresa_Leave()
    End Sub
    Private Sub txtvlIRRF_Enter() Handles txtvlIRRF.Enter
        Controlador.txtvlIRRF_Enter()
    End Sub
    Private Sub txtvlIRRF_Leave() Handles txtvlIRRF.Leave
        Controlador.txtvlIRRF_Leave()
    End Sub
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
    Private Sub txtvlLiquido_Enter() Handles txtvlLiquido.Enter
        Controlador.txtvlLiquido_Enter()
    End Sub
    Private Sub txtvlLiquido_Leave() Handles txtvlLiquido.Leave
        Controlador.txtvlLiquido_Leave()
    End Sub
    Private Sub txtvlOutrasDeducoes_Enter() Handles txtvlOutrasDeducoes.Enter
        Controlador.txtvlOutrasDeducoes_Enter()
    End Sub
    Private Sub txtvlOutrasDeducoes_Leave() Handles txtvlOutrasDeducoes.Leave
        Controlador.txtvlOutrasDeducoes_Leave()
    End Sub
    Private Sub txtvlPensao_Enter() Handles txtvlPensao.Enter
        Controlador.txtvlPensao_Enter()
    End Sub
    Private Sub txtvlPensao_Leave() Handles txtvlPensao.Leave
        Controlador.txtvlPensao_Leave()
    End Sub
    Private Sub txtVlrCofins_Enter() Handles txtVlrCofins.Enter
        Controlador.txtVlrCofins_Enter()
    End Sub
    Private Sub txtVlrCofins_Leave() Handles txtVlrCofins.Leave
        Controlador.txtVlrCofins_Leave()
    End Sub
    Private Sub txtVlrCSLL_Enter() Handles txtVlrCSLL.Enter
        Controlador.txtVlrCSLL_Enter()
    End Sub
    Private Sub txtVlrCSLL_Leave() Handles txtVlrCSLL.Leave
        Controlador.txtVlrCSLL_Leave()
    End Sub
    Private Sub txtVlrIRPJ_Enter() Handles txtVlrIRPJ.Enter
        Controlador.txtVlrIRPJ_Enter()
    End Sub
    Private Sub txtVlrIRPJ_Leave() Handles txtVlrIRPJ.Leave
        Controlador.txtVlrIRPJ_Leave()
    End Sub
    Private Sub txtVlrISS_Enter() Handles txtVlrISS.Enter
        Controlador.txtVlrISS_Enter()
    End Sub
    Private Sub txtVlrISS_Leave() Handles txtVlrISS.Leave
        Controlador.txtVlrISS_Leave()
    End Sub
    Private Sub txtVlrPIS_Enter() Handles txtVlrPIS.Enter
        Controlador.txtVlrPIS_Enter()
    End Sub
    Private Sub txtVlrPIS_Leave() Handles txtVlrPIS.Leave
        Controlador.txtVlrPIS_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are ByRef, so whatever the controller leaves in them is what the tab
    ''' control gets back from Changing. This is where the controller can stop or redirect a tab
    ''' switch.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub
    ''' <summary>
    ''' The four code fields forward both Change and, further down, Leave. Change is raised by the
    ''' control as its content changes, while Leave comes once when focus departs, so the controller
    ''' can react to either.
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
    ''' The date can be picked from two places: this control's own button and
    ''' cmdConsultaDataPagamento just below. They call two distinct controller routines.
    ''' </summary>
    Private Sub mskDtPagamento_ButtonClick() Handles mskDtPagamento.ButtonClick
        Controlador.mskDtPagamento_ButtonClick()
    End Sub
    Private Sub cmdConsultaDataPagamento_Click() Handles cmdConsultaDataPagamento.Click
        Controlador.cmdConsultaDataPagamento_Click()
    End Sub
    ''' <summary>
    ''' The handler is written mskCdEntidade while the control is mskcdEntidade. Because VB ignores
    ''' case, this binds to the same control as the Change and Leave handlers.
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
    Private Sub cmdConsultaSequencia_Click() Handles cmdConsultaSequencia.Click
        Controlador.cmdConsultaSequencia_Click()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef, so changes the controller makes to them are returned to the
    ''' masked date box.
    ''' </summary>
    Private Sub mskDtPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtPagamento.KeyDown
        Controlador.mskDtPagamento_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskNrContrato_ButtonClick() Handles mskNrContrato.ButtonClick
        Controlador.mskNrContrato_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' The first, next and last buttons are forwarded here, and the previous button at the end of
    ''' the class. Each goes to its own controller routine, none through a shared one.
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
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Leave fires in the order the user moves focus through these fields, not in the order the
    ''' handlers appear in this file.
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
    ''' The sequence field forwards KeyDown with ByRef KeyCode and Shift as the date field does,
    ''' plus its own Leave below.
    ''' </summary>
    Private Sub msksqPagamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msksqPagamento.KeyDown
        Controlador.msksqPagamento_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub msksqPagamento_Leave() Handles msksqPagamento.Leave
        Controlador.msksqPagamento_Leave()
    End Sub
    ''' <summary>
    ''' PreviousTab is ByRef, so the controller receives the tab that was active before the click
    ''' and may change the value passed back.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub
    ''' <summary>
    ''' CellChange carries no row or column. The controller has to read the current cell from
    ''' tgrDescricaoValores, which it holds from CriaAssociaControlador.
    ''' </summary>
    Private Sub tgrDescricaoValores_CellChange() Handles tgrDescricaoValores.CellChange
        Controlador.tgrDescricaoValores_CellChange()
    End Sub
    ''' <summary>
    ''' Row is ByVal here and in RowInsert. The controller learns which row is affected but cannot
    ''' alter it, unlike Fetch and CellValidate.
    ''' </summary>
    Private Sub tgrDescricaoValores_RowDelete(ByVal Row As Integer) Handles tgrDescricaoValores.RowDelete
        Controlador.tgrDescricaoValores_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Row, Col and Value are ByRef. The text the controller writes into Value goes back to the
    ''' grid as the content of that row and column.
    ''' </summary>
    Private Sub tgrDescricaoValores_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrDescricaoValores.Fetch
        Controlador.tgrDescricaoValores_Fetch(Row, Col, Value)
    End Sub
    Private Sub tgrDescricaoValores_Enter() Handles tgrDescricaoValores.Enter
        Controlador.tgrDescricaoValores_Enter()
    End Sub
    Private Sub tgrDescricaoValores_RowInsert(ByVal Row As Integer) Handles tgrDescricaoValores.RowInsert
        Controlador.tgrDescricaoValores_RowInsert(Row)
    End Sub
    Private Sub tgrDescricaoValores_Leave() Handles tgrDescricaoValores.Leave
        Controlador.tgrDescricaoValores_Leave()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef. A True left in it by the controller is returned to the grid, and Value may
    ''' likewise be replaced before the grid takes it.
    ''' </summary>
    Private Sub tgrDescricaoValores_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrDescricaoValores.CellValidate
        Controlador.tgrDescricaoValores_CellValidate(Row, Col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' The dependants count box gets both Enter and Leave forwarded, like the value boxes above.
    ''' </summary>
    Private Sub txtnrDependentes_Enter() Handles txtnrDependentes.Enter
        Controlador.txtnrDependentes_Enter()
    End Sub
    Private Sub txtnrDependentes_Leave() Handles txtnrDependentes.Leave
        Controlador.txtnrDependentes_Leave()
    End Sub
    Private Sub txtvlAdiantamento_Enter() Handles txtvlAdiantamento.Enter
        Controlador.txtvlAdiantamento_Enter()
    End Sub
    Private Sub txtvlAdiantamento_Leave() Handles txtvlAdiantamento.Leave
        Controlador.txtvlAdiantamento_Leave()
    End Sub
    ''' <summary>
    ''' The contract field forwards Leave here and ButtonClick further up. The RPA field below
    ''' forwards only Leave.
    ''' </summary>
    Private Sub mskNrContrato_Leave() Handles mskNrContrato.Leave
        Controlador.mskNrContrato_Leave()
    End Sub
    Private Sub mskNumRPA_Leave() Handles mskNumRPA.Leave
        Controlador.mskNumRPA_Leave()
    End Sub
    ''' <summary>
    ''' Both mskvlOutrasEntidades and mskVlTxExpediente forward Enter and Leave, while
    ''' mskvlDespesasMateriais above forwards only Leave.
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
    ''' Exclui comes from the same sbbButtonBar as Grava and Limpa. All three reach the controller
    ''' only through the Controlador property.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    ''' <summary>
    ''' The handler is written cmdformaAnterior while the control is cmdFormaAnterior. VB ignores
    ''' case, so it binds to that button and forwards to the controller routine of the same
    ''' spelling.
    ''' </summary>
    Private Sub cmdformaAnterior_Click() Handles cmdFormaAnterior.Click
        Controlador.cmdformaAnterior_Click()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
