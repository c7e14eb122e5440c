' Connects the events of a form's controls to a controller of type clrGeraCNABNOVO. The controller
' receives the form itself and direct references to its text boxes, masked fields, combo boxes,
' check boxes, buttons and button bar. The Controlador property builds the controller through
' CriaAssociaControlador the first time it is read, then keeps returning the same instance held in
' glfControlador. Each event handler here has no logic of its own and calls the controller method
' with the same name, passing any arguments through unchanged, so changes in behavior belong in
' the controller. InitializeComponents sets ObjectIsInitializing to True while the designer code
' runs and to False afterwards.
Partial Class frmGeraCNABNOVO
    Implements SULibrary.ISUFormControlado(Of clrGeraCNABNOVO)

    ''' <summary>
    ''' The first read, normally from the first event that fires, decides when the controller is
    ''' built and when it captures its control references.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrGeraCNABNOVO Implements SULibrary.ISUFormControlado(Of clrGeraCNABNOVO).Controlador
        Get
            ' glfControlador starts as Nothing, so this check creates the controller only once.
            ' After that every handler reaches the same instance and any state it keeps between
            ' events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Only the Controlador getter assigns this field, so it stays Nothing until the property is
    ''' first read.
    ''' </summary>
    Private glfControlador As clrGeraCNABNOVO

    ''' <summary>
    ''' The result is not cached here. Calling this directly returns a fresh controller that is
    ''' never stored in glfControlador, while the handlers keep using the first instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeraCNABNOVO Implements SULibrary.ISUFormControlado(Of clrGeraCNABNOVO).CriaAssociaControlador
        ' The initializer copies each control reference as it stands at this moment. A control
        ' replaced on the form later is not seen by the controller, and a control not yet created
        ' would be passed as Nothing.
        Return New clrGeraCNABNOVO(Me) With
          {
            .txtNrAgenciadebito = txtNrAgenciadebito,
            .txtDigitoAgencia = txtDigitoAgencia,
            .txtNrContaDebito = txtNrContaDebito,
            .txtDigitoConta = txtDigitoConta,
            .txtDigitoAgenciaConta = txtDigitoAgenciaConta,
            .mskdtMovimento = mskdtMovimento,
             .cboInBanco = cboInBanco,
             .mskDataPagamentoDe = mskDataPagamentoDe,
             .mskCdConvenio = mskCdConvenio,
             .mskcdSequencial = mskcdSequencial,
             .mskDtCredito = mskDtCredito,
             .mskDataPagamentoAte = mskDataPagamentoAte,
             .mskcdTipoContaCorrente0 = mskcdTipoContaCorrente0,
             .SSChkContaCorrente = SSChkContaCorrente,
             .mskcdTipoContaCorrente1 = mskcdTipoContaCorrente1,
             .SSChkContaPoupanca = SSChkContaPoupanca,
             .mskcdTipoContaCorrente2 = mskcdTipoContaCorrente2,
             .SSChkContaSalario = SSChkContaSalario,
             .mskcdBanco = mskcdBanco,
             .cboEmissao = cboEmissao,
             .mskcdAgencia = mskcdAgencia,
             .cboSqCalculo = cboSqCalculo,
             .chkIgnoraBloqueado = chkIgnoraBloqueado,
             .fraCreditoBloqueado = fraCreditoBloqueado,
             .cboEmissaoBloq = cboEmissaoBloq,
             .txtNmArquivo1 = txtNmArquivo1,
             .cboTpCalculo = cboTpCalculo,
             .chkAtualizaBloq = chkAtualizaBloq,
             .chkAtualiza = chkAtualiza,
             .cboCodInstrucaoMov = cboCodInstrucaoMov,
             .sbbButtonBar = sbbButtonBar,
             .lblSelecao = lblSelecao,
             .cmdDataLiquido = cmdDataLiquido,
             .cmdDataLiquidoAte = cmdDataLiquidoAte,
             .cmdConsultaEspecBloq = cmdConsultaEspecBloq,
             .cmdAchaArquivo = cmdAchaArquivo
            }
    End Function

    ''' <summary>
    ''' cboEmissao and cboEmissaoBloq each forward Click, Enter and Leave separately, so the
    ''' controller sees a selection and each focus change as distinct calls.
    ''' </summary>
    Private Sub cboEmissao_Click() Handles cboEmissao.Click
        Controlador.cboEmissao_Click()
    End Sub

    Private Sub cboEmissao_Enter() Handles cboEmissao.Enter
        Controlador.cboEmissao_Enter()
    End Sub

    Private Sub cboEmissao_Leave() Handles cboEmissao.Leave
        Controlador.cboEmissao_Leave()
    End Sub

    Private Sub cboEmissaoBloq_Click() Handles cboEmissaoBloq.Click
        Controlador.cboEmissaoBloq_Click()
    End Sub

    Private Sub cboEmissaoBloq_Enter() Handles cboEmissaoBloq.Enter
        Controlador.cboEmissaoBloq_Enter()
    End Sub

    Private Sub cboEmissaoBloq_Leave() Handles cboEmissaoBloq.Leave
        Controlador.cboEmissaoBloq_Leave()
    End Sub

    ''' <summary>
    ''' cboInBanco also forwards SelectedIndexChanged further down. Picking an item and then tabbing
    ''' away reaches the controller through two separate methods.
    ''' </summary>
    Private Sub cboInBanco_Leave() Handles cboInBanco.Leave
        Controlador.cboInBanco_Leave()
    End Sub

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkAtualiza_Leave() Handles chkAtualiza.Leave
        Controlador.chkAtualiza_Leave()
    End Sub

    Private Sub chkAtualizaBloq_Leave() Handles chkAtualizaBloq.Leave
        Controlador.chkAtualizaBloq_Leave()
    End Sub

    ''' <summary>
    ''' Click and Leave of chkIgnoraBloqueado go to different controller methods, so each must be
    ''' changed in its own place.
    ''' </summary>
    Private Sub chkIgnoraBloqueado_Click() Handles chkIgnoraBloqueado.Click
        Controlador.chkIgnoraBloqueado_Click()
    End Sub

    Private Sub chkIgnoraBloqueado_Leave() Handles chkIgnoraBloqueado.Leave
        Controlador.chkIgnoraBloqueado_Leave()
    End Sub

    Private Sub cmdConsultaEspecBloq_Click() Handles cmdConsultaEspecBloq.Click
        Controlador.cmdConsultaEspecBloq_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are ByRef and are passed on by reference, so any value the controller
    ''' writes comes back to the caller. With no Handles clause, this sub runs only when it is
    ''' called by name.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    ''' <summary>
    ''' Each of the three indexed fields has its own controller method rather than one shared method
    ''' with an index. An edit for one field has to be made in the matching method.
    ''' </summary>
    Private Sub mskcdTipoContaCorrente0_ButtonClick() Handles mskcdTipoContaCorrente0.ButtonClick
        Controlador.mskcdTipoContaCorrente0_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente1_ButtonClick() Handles mskcdTipoContaCorrente1.ButtonClick
        Controlador.mskcdTipoContaCorrente1_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente2_ButtonClick() Handles mskcdTipoContaCorrente2.ButtonClick
        Controlador.mskcdTipoContaCorrente2_ButtonClick()
    End Sub

    Private Sub mskcdTipoContaCorrente0_Leave() Handles mskcdTipoContaCorrente0.Leave
        Controlador.mskcdTipoContaCorrente0_Leave()
    End Sub

    Private Sub mskcdTipoContaCorrente1_Leave() Handles mskcdTipoContaCorrente1.Leave
        Controlador.mskcdTipoContaCorrente1_Leave()
    End Sub

    Private Sub mskcdTipoContaCorrente2_Leave() Handles mskcdTipoContaCorrente2.Leave
        Controlador.mskcdTipoContaCorrente2_Leave()
    End Sub

    Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
        Controlador.mskDataPagamentoAte_Enter()
    End Sub

    Private Sub sbbButtonBar_Leave() Handles sbbButtonBar.Leave
        Controlador.sbbButtonBar_Leave()
    End Sub

    ''' <summary>
    ''' parEvento is passed on exactly as the button bar raises it; the controller decides how each
    ''' event string is handled.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        Controlador.mskcdAgencia_ButtonClick()
    End Sub

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        Controlador.mskcdBanco_ButtonClick()
    End Sub

    Private Sub mskDtCredito_ButtonClick() Handles mskDtCredito.ButtonClick
        Controlador.mskDtCredito_ButtonClick()
    End Sub

    Private Sub cmdDataLiquido_Click() Handles cmdDataLiquido.Click
        Controlador.cmdDataLiquido_Click()
    End Sub

    Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
        Controlador.cmdDataLiquidoAte_Click()
    End Sub

    Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
        Controlador.mskDataPagamentoDe_ButtonClick()
    End Sub

    Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
        Controlador.mskDataPagamentoAte_ButtonClick()
    End Sub

    ''' <summary>
    ''' Limpa from the button bar is forwarded with no work done here, so anything that must be
    ''' reset lives in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Like Form_Paint and Form_Unload, this has no Handles clause and runs only when something
    ''' calls it by name.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns to it is returned to the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdAgencia_Leave() Handles mskcdAgencia.Leave
        Controlador.mskcdAgencia_Leave()
    End Sub

    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        Controlador.mskcdBanco_Leave()
    End Sub

    Private Sub mskDataPagamentoAte_Leave() Handles mskDataPagamentoAte.Leave
        Controlador.mskDataPagamentoAte_Leave()
    End Sub

    Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
        Controlador.mskDataPagamentoDe_Enter()
    End Sub

    Private Sub mskDataPagamentoDe_Leave() Handles mskDataPagamentoDe.Leave
        Controlador.mskDataPagamentoDe_Leave()
    End Sub

    Private Sub mskDtCredito_Enter() Handles mskDtCredito.Enter
        Controlador.mskDtCredito_Enter()
    End Sub

    Private Sub mskDtCredito_Leave() Handles mskDtCredito.Leave
        Controlador.mskDtCredito_Leave()
    End Sub

    ''' <summary>
    ''' The three account-type check boxes follow the same pattern, each with its own Click and
    ''' Leave method on the controller.
    ''' </summary>
    Private Sub SSChkContaCorrente_Click() Handles SSChkContaCorrente.Click
        Controlador.SSChkContaCorrente_Click()
    End Sub

    Private Sub SSChkContaCorrente_Leave() Handles SSChkContaCorrente.Leave
        Controlador.SSChkContaCorrente_Leave()
    End Sub

    Private Sub SSChkContaPoupanca_Click() Handles SSChkContaPoupanca.Click
        Controlador.SSChkContaPoupanca_Click()
    End Sub

    Private Sub SSChkContaPoupanca_Leave() Handles SSChkContaPoupanca.Leave
        Controlador.SSChkContaPoupanca_Leave()
    End Sub

    Private Sub SSChkContaSalario_Click() Handles SSChkContaSalario.Click
        Controlador.SSChkContaSalario_Click()
    End Sub

    Private Sub SSChkContaSalario_Leave() Handles SSChkContaSalario.Leave
        Controlador.SSChkContaSalario_Leave()
    End Sub

    ''' <summary>
    ''' ButtonClick and Leave for txtNmArquivo1 are forwarded separately from cmdAchaArquivo, which
    ''' the controller receives only as a reference.
    ''' </summary>
    Private Sub txtNmArquivo1_ButtonClick() Handles txtNmArquivo1.ButtonClick
        Controlador.txtNmArquivo1_ButtonClick()
    End Sub

    Private Sub txtNmArquivo1_Leave() Handles txtNmArquivo1.Leave
        Controlador.txtNmArquivo1_Leave()
    End Sub

    ''' <summary>
    ''' sender and e are passed through untouched, so the controller gets the same event arguments
    ''' the combo box raised.
    ''' </summary>
    Private Sub cboInBanco_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboInBanco.SelectedIndexChanged
        Controlador.cboInBanco_SelectedIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' cancel is ByRef and goes to the controller by reference, so whatever value it leaves there
    ''' is what the mskcdSequencial control reads back from its Validate event.
    ''' </summary>
    Private Sub mskcdSequencial_Validate(ByRef cancel As Boolean) Handles mskcdSequencial.Validate
        Controlador.mskcdSequencial_Validate(cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Me.InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
