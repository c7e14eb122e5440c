''' <summary>
''' Windows form for the time-band settings screen that holds no logic of its own: every wired
''' control event is forwarded to one clrFaixaTempo controller. The controller is built lazily on
''' the first read of Controlador, receives this form plus direct references to the form's input,
''' grid, tab, button-bar and navigation controls, and is then cached for the form's lifetime.
''' Control therefore flows from a control event, through a one-line handler here, into the
''' controller method of the same name. The controller holds all the state the handlers rely on.
''' </summary>
Public Class frmFaixaTempo
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrFaixaTempo)
    ''' <summary>
    ''' Cached controller instance; it stays Nothing until Controlador is first read and then keeps
    ''' that one instance for every later event.
    ''' </summary>
    Private glfControlador As clrFaixaTempo


    ''' <summary>
    ''' Shadows hides the base form's member of the same name, so code holding a frmFaixaTempo
    ''' reference gets the typed clrFaixaTempo, while code holding only a frmBase reference still
    ''' reaches the base member. The getter must first run after InitializeComponent has created the
    ''' controls, because the controller copies the control fields at creation time and is never
    ''' rebuilt.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador As clrFaixaTempo Implements SULibrary.ISUFormControlado(Of clrFaixaTempo).Controlador
        Get
            ' First access builds and caches the controller, so every handler below shares it. For
            ' example, if the first event is mskcdFaixaTempo.Leave, that event creates it, and
            ' later clicks reuse the same object.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If

            ' Assigning to the property name sets the getter's return value, which here is always
            ' the cached field.
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a brand-new controller. Only the Controlador getter stores the result, so
    ''' calling this method directly yields an instance that no handler on this form uses.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFaixaTempo Implements SULibrary.ISUFormControlado(Of clrFaixaTempo).CriaAssociaControlador
        ' The form passes itself to the constructor, and the object initializer then assigns each
        ' control reference. Because initializer assignments run after New returns, the
        ' constructor itself cannot yet see any of these controls; only code that runs later in
        ' the controller can rely on them.
        Return New clrFaixaTempo(Me) With {.trgGrupo = trgGrupo _
        , .txtdsFaixa = txtdsFaixa _
        , .mskcdFaixaTempo = mskcdFaixaTempo _
        , .mskcdVerba = mskcdVerba _
        , .mskDtInicioCiclo = mskDtInicioCiclo _
        , .mskDtFimCiclo = mskDtFimCiclo _
        , .cboRetorno = cboRetorno _
        , .cboFormaPagamentoPeriodo = cboFormaPagamentoPeriodo _
        , .cboCriterioInicio = cboCriterioInicio _
        , .cboCriterioCiclo = cboCriterioCiclo _
        , .cboCriterioPagto = cboCriterioPagto _
        , .cboCriterioPagtoPeriodoNovo = cboCriterioPagtoPeriodoNovo _
        , .MskNrDiasLicenca = MskNrDiasLicenca _
        , .MsknrMesesConcessao = MsknrMesesConcessao _
        , .MsknrMesesCritica = MsknrMesesCritica _
        , .MskCdAfastamento = MskCdAfastamento _
        , .msknrLimitePeriodos = msknrLimitePeriodos _
        , .msknrCiclosAquisicao = msknrCiclosAquisicao _
        , .txtpcProgressao = txtpcProgressao _
        , .cboFormaArredFaltasMediaHoras = cboFormaArredFaltasMediaHoras _
        , .chkinContarDiasFaltasMediaHFPeriodo = chkinContarDiasFaltasMediaHFPeriodo _
        , .chkinPagarPecuniaLicencaParcAnuais = chkinPagarPecuniaLicencaParcAnuais _
        , .sbbButtonBar = sbbButtonBar _
        , .msknrCiclosExtender = msknrCiclosExtender _
        , .msknrDiasSuspensao = msknrDiasSuspensao _
        , .msknrCiclosAbonar = msknrCiclosAbonar _
        , .msknrDiasPerdidos = msknrDiasPerdidos _
        , .chkDeduzirDiasFaltaLicencaPremio = chkDeduzirDiasFaltaLicencaPremio _
        , .chkNaoAlterarDtPeriodo = chkNaoAlterarDtPeriodo _
        , .msknrMesesPrescricaoLicenca = msknrMesesPrescricaoLicenca _
        , .msknrPeriodosAcumAntes1Pagto = msknrPeriodosAcumAntes1Pagto _
        , .lblFormaPagtoPeriodos = lblFormaPagtoPeriodos _
        , .cmdParcelasPecunia = cmdParcelasPecunia _
        , .lblFormaArredFaltasMedHoras = lblFormaArredFaltasMedHoras _
        , .tabFaixaTempo = tabFaixaTempo _
        , .cmdFaixaTempoAnterior = cmdFaixaTempoAnterior _
        , .picGeral = picGeral _
        , .fraGeral2 = fraGeral2 _
        , .picGrupo = picGrupo _
        , .cmdPrimeiroFaixaTempo = cmdPrimeiroFaixaTempo _
        , .cmdProximoFaixaTempo = cmdProximoFaixaTempo _
        , .cmdUltimoFaixaTempo = cmdUltimoFaixaTempo}
    End Function

    
    ''' <summary>
    ''' The combo boxes, check boxes and masked fields below follow one pattern: Enter and Leave are
    ''' each forwarded to the controller's method of the same name, so any focus-time validation or
    ''' formatting lives there, not here.
    ''' </summary>
    Private Sub cboCriterioCiclo_Enter() Handles cboCriterioCiclo.Enter
        Controlador.cboCriterioCiclo_Enter()
    End Sub

    
    Private Sub cboCriterioCiclo_Leave() Handles cboCriterioCiclo.Leave
        Controlador.cboCriterioCiclo_Leave()
    End Sub

    
    Private Sub cboCriterioInicio_Enter() Handles cboCriterioInicio.Enter
        Controlador.cboCriterioInicio_Enter()
    End Sub

    
    Private Sub cboCriterioInicio_Leave() Handles cboCriterioInicio.Leave
        Controlador.cboCriterioInicio_Leave()
    End Sub

    
    Private Sub cboCriterioPagto_Enter() Handles cboCriterioPagto.Enter
        Controlador.cboCriterioPagto_Enter()
    End Sub

    
    Private Sub cboCriterioPagto_Leave() Handles cboCriterioPagto.Leave
        Controlador.cboCriterioPagto_Leave()
    End Sub


    Private Sub cboCriterioPagtoPeriodoNovo_Enter() Handles cboCriterioPagtoPeriodoNovo.Enter
        Controlador.cboCriterioPagtoPeriodoNovo_Enter()
    End Sub

    
    Private Sub cboCriterioPagtoPeriodoNovo_Leave() Handles cboCriterioPagtoPeriodoNovo.Leave
        Controlador.cboCriterioPagtoPeriodoNovo_Leave()
    End Sub

    Private Sub cboFormaArredFaltasMediaHoras_Enter() Handles cboFormaArredFaltasMediaHoras.Enter
        Controlador.cboFormaArredFaltasMediaHoras_Enter()
    End Sub

    
    Private Sub cboFormaArredFaltasMediaHoras_Leave() Handles cboFormaArredFaltasMediaHoras.Leave
        Controlador.cboFormaArredFaltasMediaHoras_Leave()
    End Sub

    
    Private Sub cboFormaPagamentoPeriodo_Enter() Handles cboFormaPagamentoPeriodo.Enter
        Controlador.cboFormaPagamentoPeriodo_Enter()
    End Sub
    
    Private Sub cboFormaPagamentoPeriodo_Leave() Handles cboFormaPagamentoPeriodo.Leave
        Controlador.cboFormaPagamentoPeriodo_Leave()
    End Sub

    
    ''' <summary>
    ''' cboRetorno is the only combo box that also forwards Click, so the controller can react to a
    ''' selection separately from losing focus.
    ''' </summary>
    Private Sub cboRetorno_Click() Handles cboRetorno.Click
        Controlador.cboRetorno_Click()
    End Sub

    
    Private Sub cboRetorno_Enter() Handles cboRetorno.Enter
        Controlador.cboRetorno_Enter()
    End Sub

    
    Private Sub cboRetorno_Leave() Handles cboRetorno.Leave
        Controlador.cboRetorno_Leave()
    End Sub

    
    Private Sub chkDeduzirDiasFaltaLicencaPremio_Enter() Handles chkDeduzirDiasFaltaLicencaPremio.Enter
        Controlador.chkDeduzirDiasFaltaLicencaPremio_Enter()
    End Sub

    ''' <summary>
    ''' For these two check boxes, Click is forwarded alongside Enter and Leave, so a toggle reaches
    ''' the controller as soon as it happens rather than only when focus moves.
    ''' </summary>
    Private Sub chkinContarDiasFaltasMediaHFPeriodo_Click() Handles chkinContarDiasFaltasMediaHFPeriodo.Click
        Controlador.chkinContarDiasFaltasMediaHFPeriodo_Click()
    End Sub

    
    Private Sub chkinContarDiasFaltasMediaHFPeriodo_Enter() Handles chkinContarDiasFaltasMediaHFPeriodo.Enter
        Controlador.chkinContarDiasFaltasMediaHFPeriodo_Enter()
    End Sub

    
    Private Sub chkinContarDiasFaltasMediaHFPeriodo_Leave() Handles chkinContarDiasFaltasMediaHFPeriodo.Leave
        Controlador.chkinContarDiasFaltasMediaHFPeriodo_Leave()
    End Sub

    
    Private Sub chkinPagarPecuniaLicencaParcAnuais_Click() Handles chkinPagarPecuniaLicencaParcAnuais.Click
        Controlador.chkinPagarPecuniaLicencaParcAnuais_Click()
    End Sub

    
    Private Sub chkinPagarPecuniaLicencaParcAnuais_Enter() Handles chkinPagarPecuniaLicencaParcAnuais.Enter
        Controlador.chkinPagarPecuniaLicencaParcAnuais_Enter()
    End Sub

    
    Private Sub chkinPagarPecuniaLicencaParcAnuais_Leave() Handles chkinPagarPecuniaLicencaParcAnuais.Leave
        Controlador.chkinPagarPecuniaLicencaParcAnuais_Leave()
    End Sub

    
    Private Sub chkNaoAlterarDtPeriodo_Enter() Handles chkNaoAlterarDtPeriodo.Enter
        Controlador.chkNaoAlterarDtPeriodo_Enter()
    End Sub

    
    ''' <summary>
    ''' The parcel button only forwards the click; the controller received cmdParcelasPecunia in its
    ''' initializer, so it also has direct access to this button.
    ''' </summary>
    Private Sub cmdParcelasPecunia_Click() Handles cmdParcelasPecunia.Click
        Controlador.cmdParcelasPecunia_Click()
    End Sub

    
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    
    Private Sub MskCdAfastamento_Enter() Handles MskCdAfastamento.Enter
        Controlador.MskCdAfastamento_Enter()
    End Sub

    
    Private Sub mskcdVerba_Enter() Handles mskcdVerba.Enter
        Controlador.mskcdVerba_Enter()
    End Sub

    
    ''' <summary>
    ''' ButtonClick on the masked fields and on trgGrupo comes from each control's attached button,
    ''' and it is forwarded separately from typing and Leave, so the two kinds of input can be
    ''' handled differently.
    ''' </summary>
    Private Sub mskDtFimCiclo_ButtonClick() Handles mskDtFimCiclo.ButtonClick
        Controlador.mskDtFimCiclo_ButtonClick()
    End Sub

    
    Private Sub mskDtFimCiclo_Enter() Handles mskDtFimCiclo.Enter
        Controlador.mskDtFimCiclo_Enter()
    End Sub

    
    Private Sub mskDtInicioCiclo_ButtonClick() Handles mskDtInicioCiclo.ButtonClick
        Controlador.mskDtInicioCiclo_ButtonClick()
    End Sub

    
    Private Sub MskCdAfastamento_ButtonClick() Handles MskCdAfastamento.ButtonClick
        Controlador.MskCdAfastamento_ButtonClick()
    End Sub

    
    Private Sub mskCdFaixaTempo_ButtonClick() Handles mskcdFaixaTempo.ButtonClick
        Controlador.mskCdFaixaTempo_ButtonClick()
    End Sub

    
    Private Sub mskCdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Controlador.mskCdVerba_ButtonClick()
    End Sub

    
    Private Sub mskDtInicioCiclo_Enter() Handles mskDtInicioCiclo.Enter
        Controlador.mskDtInicioCiclo_Enter()
    End Sub

    
    Private Sub msknrCiclosAbonar_Enter() Handles msknrCiclosAbonar.Enter
        Controlador.msknrCiclosAbonar_Enter()
    End Sub

    
    Private Sub msknrCiclosAquisicao_Enter() Handles msknrCiclosAquisicao.Enter
        Controlador.msknrCiclosAquisicao_Enter()
    End Sub

    
    Private Sub msknrCiclosExtender_Enter() Handles msknrCiclosExtender.Enter
        Controlador.msknrCiclosExtender_Enter()
    End Sub
    
    Private Sub MskNrDiasLicenca_Enter() Handles MskNrDiasLicenca.Enter
        Controlador.MskNrDiasLicenca_Enter()
    End Sub

    
    Private Sub MskNrDiasLicenca_Leave() Handles MskNrDiasLicenca.Leave
        Controlador.MskNrDiasLicenca_Leave()
    End Sub

    
    Private Sub msknrDiasPerdidos_Enter() Handles msknrDiasPerdidos.Enter
        Controlador.msknrDiasPerdidos_Enter()
    End Sub

    
    Private Sub msknrDiasSuspensao_Enter() Handles msknrDiasSuspensao.Enter
        Controlador.msknrDiasSuspensao_Enter()
    End Sub

    
    Private Sub msknrLimitePeriodos_Enter() Handles msknrLimitePeriodos.Enter
        Controlador.msknrLimitePeriodos_Enter()
    End Sub

    
    Private Sub MsknrMesesConcessao_Enter() Handles MsknrMesesConcessao.Enter
        Controlador.MsknrMesesConcessao_Enter()
    End Sub

    
    Private Sub MsknrMesesConcessao_Leave() Handles MsknrMesesConcessao.Leave
        Controlador.MsknrMesesConcessao_Leave()
    End Sub

    
    Private Sub MsknrMesesCritica_Enter() Handles MsknrMesesCritica.Enter
        Controlador.MsknrMesesCritica_Enter()
    End Sub

    
    Private Sub MsknrMesesCritica_Leave() Handles MsknrMesesCritica.Leave
        Controlador.MsknrMesesCritica_Leave()
    End Sub

    
    Private Sub msknrMesesPrescricaoLicenca_Enter() Handles msknrMesesPrescricaoLicenca.Enter
        Controlador.msknrMesesPrescricaoLicenca_Enter()
    End Sub

    
    Private Sub msknrMesesPrescricaoLicenca_Leave() Handles msknrMesesPrescricaoLicenca.Leave
        Controlador.msknrMesesPrescricaoLicenca_Leave()
    End Sub

    
    Private Sub msknrPeriodosAcumAntes1Pagto_Enter() Handles msknrPeriodosAcumAntes1Pagto.Enter
        Controlador.msknrPeriodosAcumAntes1Pagto_Enter()
    End Sub

    
    Private Sub msknrPeriodosAcumAntes1Pagto_Leave() Handles msknrPeriodosAcumAntes1Pagto.Leave
        Controlador.msknrPeriodosAcumAntes1Pagto_Leave()
    End Sub

    
    ''' <summary>
    ''' Delete, save, print and clear on the button bar are each routed to the controller. The
    ''' controller also holds sbbButtonBar, so it can act on the bar directly.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    
    ''' <summary>
    ''' Previous, first, next and last navigation buttons are each forwarded without arguments, so
    ''' the controller decides which record to show.
    ''' </summary>
    Private Sub cmdFaixaTempoAnterior_Click() Handles cmdFaixaTempoAnterior.Click
        Controlador.cmdFaixaTempoAnterior_Click()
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

    
    Private Sub cmdPrimeiroFaixaTempo_Click() Handles cmdPrimeiroFaixaTempo.Click
        Controlador.cmdPrimeiroFaixaTempo_Click()
    End Sub

    
    Private Sub cmdProximoFaixaTempo_Click() Handles cmdProximoFaixaTempo.Click
        Controlador.cmdProximoFaixaTempo_Click()
    End Sub

    
    Private Sub cmdUltimoFaixaTempo_Click() Handles cmdUltimoFaixaTempo.Click
        Controlador.cmdUltimoFaixaTempo_Click()
    End Sub

    
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    
    Private Sub mskcdAfastamento_Leave() Handles MskCdAfastamento.Leave
        Controlador.mskcdAfastamento_Leave()
    End Sub

    
    Private Sub mskCdFaixaTempo_Leave() Handles mskcdFaixaTempo.Leave
        Controlador.mskCdFaixaTempo_Leave()
    End Sub

    
    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    
    Private Sub mskDtFimCiclo_Leave() Handles mskDtFimCiclo.Leave
        Controlador.mskDtFimCiclo_Leave()
    End Sub

    
    Private Sub mskDtInicioCiclo_Leave() Handles mskDtInicioCiclo.Leave
        Controlador.mskDtInicioCiclo_Leave()
    End Sub

    
    Private Sub msknrCiclosAquisicao_Leave() Handles msknrCiclosAquisicao.Leave
        Controlador.msknrCiclosAquisicao_Leave()
    End Sub

    
    Private Sub msknrLimitePeriodos_Leave() Handles msknrLimitePeriodos.Leave
        Controlador.msknrLimitePeriodos_Leave()
    End Sub

    
    ''' <summary>
    ''' PreviousTab arrives ByRef and the same variable is passed on. If the controller's parameter
    ''' is also ByRef, any value it writes is what the tab control sees once the handler returns.
    ''' </summary>
    Private Sub tabFaixaTempo_Click(ByRef PreviousTab As Short) Handles tabFaixaTempo.Click
        Controlador.tabFaixaTempo_Click(PreviousTab)
    End Sub

    
    Private Sub trgGrupo_ButtonClick() Handles trgGrupo.ButtonClick
        Controlador.trgGrupo_ButtonClick()
    End Sub

    
    ''' <summary>
    ''' Grid row insert and delete pass the affected row index unchanged, so the controller receives
    ''' exactly the row the grid reported.
    ''' </summary>
    Private Sub trgGrupo_RowDelete(Row As Integer) Handles trgGrupo.RowDelete
        Controlador.trgGrupo_RowDelete(Row)
    End Sub

    
    Private Sub trgGrupo_Enter() Handles trgGrupo.Enter
        Controlador.trgGrupo_Enter()
    End Sub

    
    Private Sub trgGrupo_RowInsert(Row As Integer) Handles trgGrupo.RowInsert
        Controlador.trgGrupo_RowInsert(Row)
    End Sub

    
    ''' <summary>
    ''' The description text box forwards only Leave, unlike txtpcProgressao below, which forwards
    ''' both Enter and Leave.
    ''' </summary>
    Private Sub txtdsFaixa_Leave() Handles txtdsFaixa.Leave
        Controlador.txtdsFaixa_Leave()
    End Sub

    
    Private Sub txtpcProgressao_Enter() Handles txtpcProgressao.Enter
        Controlador.txtpcProgressao_Enter()
    End Sub

    
    Private Sub txtpcProgressao_Leave() Handles txtpcProgressao.Leave
        Controlador.txtpcProgressao_Leave()
    End Sub

    
    ''' <summary>
    ''' NextTab and Cancel are forwarded by reference. Whatever the controller assigns to them, when
    ''' its parameters are ByRef, is what the tab control reads after the Changing event finishes,
    ''' before it switches to the next tab.
    ''' </summary>
    Private Sub tabFaixaTempo_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabFaixaTempo.Changing
        Controlador.tabFaixaTempo_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
