' Forwards the events this form handles to a controller object of type clrOperadoraConvenioSaude2,
' so the form itself contains no decision logic. The Controlador property builds that controller
' on first read through CriaAssociaControlador, which hands it the form and references to the
' form's controls, and then caches it in glfControlador. Each handler below calls the controller
' method of the same name and passes its arguments unchanged, including ByRef ones whose changes
' travel back to whoever raised the event. The first handler to run therefore creates the
' controller, and later handlers reuse that same instance and whatever state it keeps between
' events.
Partial Class frmOperadoraConvenioSaude2
    Implements SULibrary.ISUFormControlado(Of clrOperadoraConvenioSaude2)

    ''' <summary>
    ''' Cached controller, set by the Controlador property the first time it is read; until then it
    ''' is Nothing.
    ''' </summary>
    Private glfControlador As clrOperadoraConvenioSaude2

    ''' <summary>
    ''' Controlador das regras de negócio deste formulário
    ''' </summary>
    Public ReadOnly Property Controlador() As clrOperadoraConvenioSaude2 Implements SULibrary.ISUFormControlado(Of clrOperadoraConvenioSaude2).Controlador
        Get
            ' On the first read glfControlador is Nothing, so a controller is built and stored
            ' here; later reads skip this branch and return the stored object, so every handler
            ' talks to one controller and its state survives from one event to the next.
            If IsNothing(glfControlador) Then
                glfControlador = CriaAssociaControlador()
            End If
            ' Returns the cached instance, never a new one after the first call, which is why
            ' handlers never call CriaAssociaControlador themselves.
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria e associa o controlador das regras de negócio a um formulário do projeto
    ''' </summary>
    Public Function CriaAssociaControlador() As clrOperadoraConvenioSaude2 Implements SULibrary.ISUFormControlado(Of clrOperadoraConvenioSaude2).CriaAssociaControlador
        ' Passes the form to the controller's constructor, then uses an object initializer to
        ' assign references to the form's controls onto the controller's members, so the
        ' controller reads and changes the live controls rather than copies of their values.
        ' Several members are named differently from the control they receive: MonthYearMask gets
        ' mskdtMesAno, CnpjMask gets msknrCNPJ and AnsMask gets msknrANS, so searches in the
        ' controller must use the member names. A direct call returns a fresh controller that is
        ' not stored in glfControlador and so is not the one the handlers use.
        Return New clrOperadoraConvenioSaude2(Me) With {.Label1 = Label1, _
                                                  .mskPlanoBaseEmp = mskPlanoBaseEmp, _
                                                  .chkDeAteNumDep = chkDeAteNumDep, _
                                                  .chkDefPartSeqFaSal = chkDefPartSeqFaSal, _
                                                  .trgPartEmpresa = trgPartEmpresa, _
                                                  .mskcdOperadora = mskcdOperadora, _
                                                  .MonthYearMask = mskdtMesAno, _
                                                  .SSTab1 = SSTab1, _
                                                  .chkAdiConjuge = chkAdiConjuge, _
                                                  .chkDescontarMensalidadeRecisao = chkDescontarMensalidadeRecisao, _
                                                  .chkDescontoIntegralMensalidadeData = chkDescontoIntegralMensalidadeData, _
                                                  .mskDiaRecisaoDescontoMensalidade = mskDiaRecisaoDescontoMensalidade, _
                                                  .chkLimMens = chkLimMens, _
                                                  .trgPlanoSaudePerc = trgPlanoSaudePerc, _
                                                  .mskdsOperadora = mskdsOperadora, _
                                                  .mskcdVerbaBaseEmpresa = mskcdVerbaBaseEmpresa, _
                                                  .mskcdVerbaBaseFaixaPart = mskcdVerbaBaseFaixaPart, _
                                                  .mskcdVerbaBaseFuncionario = mskcdVerbaBaseFuncionario, _
                                                  .mskcdVerbaInscricaoFunc = mskcdVerbaInscricaoFunc, _
                                                  .trgPlanoSaude = trgPlanoSaude, _
                                                  .sbbButtonBar = sbbButtonBar, _
                                                  .CnpjMask = msknrCNPJ, _
                                                  .AnsMask = msknrANS, _
                                                  .optMensValor = optMensValor, _
                                                  .optMensPerc = optMensPerc, _
                                                  .Pagina2 = Pagina2,
                                                  .Pagina3 = Pagina3, _
                                                  .fraVerba = fraVerba, _
                                                  .ocxFocuslessButton1 = ocxFocuslessButton1, _
                                                  .fraMensPerc = fraMensPerc, _
                                                  .Pagina1 = Pagina1,
                                                  .TrueGrid1 = TrueGrid1, _
                                                  .fraPlano = fraPlano}
    End Function
    ''' <summary>
    ''' Checkbox clicks carry no arguments, so the controller has to read the checkbox state itself
    ''' through the reference it received in CriaAssociaControlador.
    ''' </summary>
    Private Sub chkAdiConjuge_Click() Handles chkAdiConjuge.Click
        Controlador.chkAdiConjuge_Click()
    End Sub
    Private Sub chkDeAteNumDep_Click() Handles chkDeAteNumDep.Click
        Controlador.chkDeAteNumDep_Click()
    End Sub
    Private Sub chkDefPartSeqFaSal_Click() Handles chkDefPartSeqFaSal.Click
        Controlador.chkDefPartSeqFaSal_Click()
    End Sub
    Private Sub chkDescontarMensalidadeRecisao_Click() Handles chkDescontarMensalidadeRecisao.Click
        Controlador.chkDescontarMensalidadeRecisao_Click()
    End Sub
    Private Sub chkDescontoIntegralMensalidadeData_Click() Handles chkDescontoIntegralMensalidadeData.Click
        Controlador.chkDescontoIntegralMensalidadeData_Click()
    End Sub
    Private Sub chkLimMens_Click() Handles chkLimMens.Click
        Controlador.chkLimMens_Click()
    End Sub
    ''' <summary>
    ''' ButtonClick on a masked field is forwarded separately from its Leave event, so the
    ''' controller can tell a click on the field's button apart from focus leaving the field.
    ''' </summary>
    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
    End Sub
    ''' <summary>
    ''' Leave fires as focus moves off the field, so the controller sees the value only after
    ''' editing has finished, not on each keystroke.
    ''' </summary>
    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub
    Private Sub mskcdVerbaBaseEmpresa_ButtonClick() Handles mskcdVerbaBaseEmpresa.ButtonClick
        Controlador.mskcdVerbaBaseEmpresa_ButtonClick()
    End Sub
    ''' <summary>
    ''' Enter and Leave on this field both go to the controller, which lets it react both when focus
    ''' arrives and when it departs.
    ''' </summary>
    Private Sub mskcdVerbaBaseEmpresa_Enter() Handles mskcdVerbaBaseEmpresa.Enter
        Controlador.mskcdVerbaBaseEmpresa_Enter()
    End Sub
    Private Sub mskcdVerbaBaseEmpresa_Leave() Handles mskcdVerbaBaseEmpresa.Leave
        Controlador.mskcdVerbaBaseEmpresa_Leave()
    End Sub
    Private Sub mskcdVerbaBaseFaixaPart_ButtonClick() Handles mskcdVerbaBaseFaixaPart.ButtonClick
        Controlador.mskcdVerbaBaseFaixaPart_ButtonClick()
    End Sub
    Private Sub mskcdVerbaBaseFaixaPart_Leave() Handles mskcdVerbaBaseFaixaPart.Leave
        Controlador.mskcdVerbaBaseFaixaPart_Leave()
    End Sub
    Private Sub mskcdVerbaBaseFuncionario_ButtonClick() Handles mskcdVerbaBaseFuncionario.ButtonClick
        Controlador.mskcdVerbaBaseFuncionario_ButtonClick()
    End Sub
    Private Sub mskcdVerbaBaseFuncionario_Enter() Handles mskcdVerbaBaseFuncionario.Enter
        Controlador.mskcdVerbaBaseFuncionario_Enter()
    End Sub
    Private Sub mskcdVerbaBaseFuncionario_Leave() Handles mskcdVerbaBaseFuncionario.Leave
        Controlador.mskcdVerbaBaseFuncionario_Leave()
    End Sub
    Private Sub mskcdVerbaInscricaoFunc_ButtonClick() Handles mskcdVerbaInscricaoFunc.ButtonClick
        Controlador.mskcdVerbaInscricaoFunc_ButtonClick()
    End Sub
    Private Sub mskcdVerbaInscricaoFunc_Leave() Handles mskcdVerbaInscricaoFunc.Leave
        Controlador.mskcdVerbaInscricaoFunc_Leave()
    End Sub
    Private Sub mskDiaRecisaoDescontoMensalidade_Leave() Handles mskDiaRecisaoDescontoMensalidade.Leave
        Controlador.mskDiaRecisaoDescontoMensalidade_Leave()
    End Sub
    Private Sub mskdsOperadora_Leave() Handles mskdsOperadora.Leave
        Controlador.mskdsOperadora_Leave()
    End Sub
    Private Sub mskdtMesAno_ButtonClick() Handles mskdtMesAno.ButtonClick
        Controlador.mskdtMesAno_ButtonClick()
    End Sub
    Private Sub mskdtMesAno_Leave() Handles mskdtMesAno.Leave
        Controlador.mskdtMesAno_Leave()
    End Sub
    Private Sub msknrANS_Leave() Handles msknrANS.Leave
        Controlador.msknrANS_Leave()
    End Sub
    Private Sub msknrCNPJ_Leave() Handles msknrCNPJ.Leave
        Controlador.msknrCNPJ_Leave()
    End Sub
    Private Sub mskPlanoBaseEmp_ButtonClick() Handles mskPlanoBaseEmp.ButtonClick
        Controlador.mskPlanoBaseEmp_ButtonClick()
    End Sub
    Private Sub mskPlanoBaseEmp_Leave() Handles mskPlanoBaseEmp.Leave
        Controlador.mskPlanoBaseEmp_Leave()
    End Sub
    Private Sub ocxFocuslessButton1_Click() Handles ocxFocuslessButton1.Click
        Controlador.ocxFocuslessButton1_Click()
    End Sub
    ''' <summary>
    ''' The two option buttons optMensPerc and optMensValor each have their own handler, so the
    ''' controller learns which of them was clicked from the method being called.
    ''' </summary>
    Private Sub optMensPerc_Click() Handles optMensPerc.Click
        Controlador.optMensPerc_Click()
    End Sub
    Private Sub optMensValor_Click() Handles optMensValor.Click
        Controlador.optMensValor_Click()
    End Sub
    ''' <summary>
    ''' The button bar raises Exclui, Grava and Limpa as separate events, and each one maps to its
    ''' own controller method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Form_Load, Form_Paint and Form_Unload have no Handles clause here and simply pass through to
    ''' the controller methods of the same names.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller writes into it is the value the caller of
    ''' this handler sees afterwards.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    ''' <summary>
    ''' PreviousTab is ByRef, so the controller receives the tab index and may also overwrite it for
    ''' the caller.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub
    Private Sub SSTab1_Enter() Handles SSTab1.Enter
        Controlador.SSTab1_Enter()
    End Sub
    ''' <summary>
    ''' CellChange is forwarded with no arguments, so the controller must read the current cell from
    ''' trgPartEmpresa itself.
    ''' </summary>
    Private Sub trgPartEmpresa_CellChange() Handles trgPartEmpresa.CellChange
        Controlador.trgPartEmpresa_CellChange()
    End Sub
    Private Sub trgPartEmpresa_ButtonClick() Handles trgPartEmpresa.ButtonClick
        Controlador.trgPartEmpresa_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid passes the affected row number, and it reaches the controller unchanged.
    ''' </summary>
    Private Sub trgPartEmpresa_RowDelete(ByVal Row As Integer) Handles trgPartEmpresa.RowDelete
        Controlador.trgPartEmpresa_RowDelete(Row)
    End Sub
    Private Sub trgPartEmpresa_Enter() Handles trgPartEmpresa.Enter
        Controlador.trgPartEmpresa_Enter()
    End Sub
    Private Sub trgPartEmpresa_RowInsert(ByVal Row As Integer) Handles trgPartEmpresa.RowInsert
        Controlador.trgPartEmpresa_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so a key code the controller changes, including to zero, replaces the
    ''' original value for the grid that raised the event.
    ''' </summary>
    Private Sub trgPartEmpresa_keyPress(ByRef KeyAscii As Short) Handles trgPartEmpresa.KeyPress
        Controlador.trgPartEmpresa_keyPress(KeyAscii)
    End Sub
    Private Sub trgPartEmpresa_Leave() Handles trgPartEmpresa.Leave
        Controlador.trgPartEmpresa_Leave()
    End Sub
    Private Sub trgPlanoSaude_ButtonClick() Handles trgPlanoSaude.ButtonClick
        Controlador.trgPlanoSaude_ButtonClick()
    End Sub
    Private Sub trgPlanoSaude_Enter() Handles trgPlanoSaude.Enter
        Controlador.trgPlanoSaude_Enter()
    End Sub
    Private Sub trgPlanoSaude_RowInsert(ByVal Row As Integer) Handles trgPlanoSaude.RowInsert
        Controlador.trgPlanoSaude_RowInsert(Row)
    End Sub
    Private Sub trgPlanoSaude_RowDelete(ByVal Row As Integer) Handles trgPlanoSaude.RowDelete
        Controlador.trgPlanoSaude_RowDelete(Row)
    End Sub
    Private Sub trgPlanoSaude_Leave() Handles trgPlanoSaude.Leave
        Controlador.trgPlanoSaude_Leave()
    End Sub
    Private Sub trgPlanoSaudePerc_RowDelete(ByVal Row As Integer) Handles trgPlanoSaudePerc.RowDelete
        Controlador.trgPlanoSaudePerc_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Value is ByRef and is the only output of this event: whatever text the controller assigns to
    ''' it is what the grid receives back as the tooltip for the given Row and col, while ColumnText
    ''' comes in by value.
    ''' </summary>
    Private Sub trgPlanoSaudePerc_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgPlanoSaudePerc.FetchToolTip
        Controlador.trgPlanoSaudePerc_FetchToolTip(Row, col, ColumnText, Value)
    End Sub
    Private Sub trgPlanoSaudePerc_Enter() Handles trgPlanoSaudePerc.Enter
        Controlador.trgPlanoSaudePerc_Enter()
    End Sub
    ''' <summary>
    ''' Row insert and delete on trgPlanoSaudePerc go to separate controller methods, each receiving
    ''' the row number the grid supplies.
    ''' </summary>
    Private Sub trgPlanoSaudePerc_RowInsert(ByVal Row As Integer) Handles trgPlanoSaudePerc.RowInsert
        Controlador.trgPlanoSaudePerc_RowInsert(Row)
    End Sub
    Private Sub trgPlanoSaudePerc_Leave() Handles trgPlanoSaudePerc.Leave
        Controlador.trgPlanoSaudePerc_Leave()
    End Sub
    ''' <summary>
    ''' TrueGrid1 follows the same pattern as the other grids, with row changes and focus changes
    ''' each forwarded one to one.
    ''' </summary>
    Private Sub TrueGrid1_RowDelete(ByVal Row As Integer) Handles TrueGrid1.RowDelete
        Controlador.TrueGrid1_RowDelete(Row)
    End Sub
    Private Sub TrueGrid1_Enter() Handles TrueGrid1.Enter
        Controlador.TrueGrid1_Enter()
    End Sub
    Private Sub TrueGrid1_RowInsert(ByVal Row As Integer) Handles TrueGrid1.RowInsert
        Controlador.TrueGrid1_RowInsert(Row)
    End Sub
    Private Sub TrueGrid1_Leave() Handles TrueGrid1.Leave
        Controlador.TrueGrid1_Leave()
    End Sub
    ''' <summary>
    ''' Changing runs before the tab switch; NextTab and Cancel are both ByRef, so the controller
    ''' can set Cancel to stop the switch or change NextTab to send the user to a different tab.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub

    'Método para inicializar o formulário
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Indicado que o objeto está sendo inicializado
        ObjectIsInitializing = True
        'Rotina de inicialização
        Call InitializeComponent()
        'Indicado que o objeto terminou a inicialização
        ObjectIsInitializing = False
    End Sub
End Class
