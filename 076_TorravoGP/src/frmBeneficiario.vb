' A Windows form that keeps almost no logic of its own: each event handler it declares forwards to
' the same-named method of a clrBeneficiario controller. The controller is built on first use of
' Controlador, receiving the form plus references to its controls, and is then kept in
' glfControlador. A few handlers do form-side layout first, such as placing the calendar popup
' beside a date field, centering the export panel or clearing bold fonts, and then delegate.
' Parameters passed ByRef let the controller's changes flow back to the event source.
Imports GP.Dominio
Imports SUControls
Imports SULibrary

Partial Public Class frmBeneficiario
    Inherits frmBase
    Implements ISUFormControlado(Of clrBeneficiario)

    ''' <summary>
    ''' Cache for the controller. It stays Nothing until Controlador is first read and is never
    ''' replaced afterwards, so one controller instance serves the form for its whole life.
    ''' </summary>
    Private glfControlador As clrBeneficiario
    ''' <summary>
    ''' Declared WithEvents so its events can be bound by Handles clauses. Its current reference is
    ''' also copied into the controller when the controller is created.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' The constructor does nothing but run the InitializeComponents override, so the designer
    ''' setup happens through the base-class initialization flag.
    ''' </summary>
    <DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazy accessor that every handler below goes through. Whichever event fires first, usually
    ''' Load, triggers creation, and later calls reuse the cached instance.
    ''' </summary>
    Public ReadOnly Property Controlador As clrBeneficiario Implements ISUFormControlado(Of clrBeneficiario).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = Me.CriaAssociaControlador
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds the controller around this form and hands it direct references to the controls it
    ''' reads and writes. The object initializer copies each reference once, when the controller is
    ''' created, so replacing one of these form fields later would not reach the controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrBeneficiario Implements ISUFormControlado(Of clrBeneficiario).CriaAssociaControlador
        Return New clrBeneficiario(Me) With {.cboinPagamento = Me.cboinPagamento _
            , .chkordemmodalidade = Me.chkordemmodalidade _
            , .cboPagamentoLiquido = Me.cboPagamentoLiquido _
            , .cboTpCalculo = Me.cboTpCalculo _
            , .cbosqcalculo = Me.cbosqcalculo _
            , .CboTpSexo = Me.CboTpSexo _
            , .chkSomenteValores = Me.chkSomenteValores _
            , .mskcdCep = Me.mskcdCep _
            , .mskcdTipoContaDOCOP = Me.mskcdTipoContaDOCOP _
            , .mskcdTipoContaCorrente = Me.mskcdTipoContaCorrente _
            , .MskDtInclusao = Me.MskDtInclusao _
            , .mskNrEndereco = Me.mskNrEndereco _
            , .MskNrSegmento = Me.MskNrSegmento _
            , .sbbButtonBar = Me.sbbButtonBar _
            , .cmdBeneficiarioAnterior = Me.cmdBeneficiarioAnterior _
            , .mskCdBeneficiario = Me.mskCdBeneficiario _
            , .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica _
            , .txtCdCidadeLogradouro = Me.txtCdCidadeLogradouro _
            , .lblNmPais = Me.lblNmPais _
            , .mskCdLogradouro = Me.mskCdLogradouro _
            , .txtDsComplLogradouro = Me.txtDsComplLogradouro _
            , .txtDsEmail = Me.txtDsEmail _
            , .txtDsEndereco = Me.txtDsEndereco _
            , .cmdCancelexporta = Me.cmdCancelexporta _
            , .panExporta = Me.panExporta _
            , .mskNrAgencia = Me.mskNrAgencia _
            , .mskNrBanco = Me.mskNrBanco _
            , .txtNrContaCorrente = Me.txtNrContaCorrente _
            , .mskNrAgenciaCheque = Me.mskNrAgenciaCheque _
            , .MskNrBancoCheque = Me.MskNrBancoCheque _
            , .MskCdBairro = Me.MskCdBairro _
            , .mskDtNascimento = Me.mskDtNascimento _
            , .mskcdGrauDependencia = Me.mskcdGrauDependencia _
            , .MskDtLimite = Me.MskDtLimite _
            , .mskcdTexto = Me.mskcdTexto _
            , .mskCdVerba = Me.mskCdVerba _
            , .mskcdVerba13Slr = Me.mskcdVerba13Slr _
            , .mskcdVerbaFerias = Me.mskcdVerbaFerias _
            , .txtCdMatricula = Me.txtCdMatricula _
            , .mskSqContrato = Me.mskSqContrato _
            , .txtNmBeneficiario = Me.txtNmBeneficiario _
            , .MskCdIdadeLimite = Me.MskCdIdadeLimite _
            , .txtNrDDD = Me.txtNrDDD _
            , .txtNrFone = Me.txtNrFone _
            , .mskNrCpf = Me.mskNrCpf _
            , .txtNrDigitoConta = Me.txtNrDigitoConta _
            , .mskCodCredor = Me.mskCodCredor _
            , .fraImprime = Me.fraImprime _
            , .txtNmFuncionario = Me.txtNmFuncionario _
            , .cmdPrimeiroBeneficiario = Me.cmdPrimeiroBeneficiario _
            , .cmdProximoBeneficiario = Me.cmdProximoBeneficiario _
            , .cmdUltimoBeneficiario = Me.cmdUltimoBeneficiario _
            , .cmdOkexporta = Me.cmdOkexporta _
            , .SelecaoFuncionario = Me.SelecaoFuncionario _
            }
    End Function
    ''' <summary>
    ''' Leave handlers like this one carry no parameters and only delegate. Validation and lookups
    ''' on leaving a field happen in the controller's method of the same name.
    ''' </summary>
    Private Sub cboinPagamento_Leave() Handles cboinPagamento.Leave

        Controlador.cboinPagamento_Leave()

    End Sub

    Private Sub cboPagamentoLiquido_Leave() Handles cboPagamentoLiquido.Leave

        Controlador.cboPagamentoLiquido_Leave()

    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave

        Controlador.cboTpCalculo_Leave()

    End Sub

    Private Sub CboTpSexo_Leave() Handles CboTpSexo.Leave

        Controlador.CboTpSexo_Leave()

    End Sub

    Private Sub chkordemmodalidade_Leave() Handles chkordemmodalidade.Leave

        Controlador.chkordemmodalidade_Leave()

    End Sub

    Private Sub chkSomenteValores_Leave() Handles chkSomenteValores.Leave

        Controlador.chkSomenteValores_Leave()

    End Sub

    Private Sub mskcdCep_Leave() Handles mskcdCep.Leave

        Controlador.mskcdCep_Leave()

    End Sub

    ''' <summary>
    ''' ButtonClick fires from the button embedded in this masked field. The controller decides what
    ''' to open or look up.
    ''' </summary>
    Private Sub mskcdTipoContaDOCOP_ButtonClick() Handles mskcdTipoContaDOCOP.ButtonClick

        Controlador.mskcdTipoContaDOCOP_ButtonClick()

    End Sub

    Private Sub mskcdTipoContaDOCOP_Leave() Handles mskcdTipoContaDOCOP.Leave

        Controlador.mskcdTipoContaDOCOP_Leave()

    End Sub
    ''' <summary>
    ''' Enter and Leave are forwarded separately for this field, so the controller can act both when
    ''' focus arrives and when it departs.
    ''' </summary>
    Private Sub MskDtInclusao_Enter() Handles MskDtInclusao.Enter

        Controlador.MskDtInclusao_Enter()

    End Sub
    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave

        Controlador.mskNrEndereco_Leave()

    End Sub
    Private Sub MskNrSegmento_Leave() Handles MskNrSegmento.Leave

        Controlador.MskNrSegmento_Leave()

    End Sub
    ''' <summary>
    ''' Catch-all for button-bar actions that have no dedicated event. The event name string is
    ''' passed through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub
    ''' <summary>
    ''' The record navigation buttons for previous, first, next and last each forward to their own
    ''' controller method. The choice of record happens there, not here.
    ''' </summary>
    Private Sub cmdBeneficiarioAnterior_Click() Handles cmdBeneficiarioAnterior.Click

        Controlador.cmdBeneficiarioAnterior_Click()

    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click

        Controlador.CmdBotaoConsultaEspecifica_Click()

    End Sub

    ''' <summary>
    ''' The lookup button on the city field delegates like the masked-field buttons. This field also
    ''' forwards Enter, KeyPress and Leave further down.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_ButtonClick() Handles txtCdCidadeLogradouro.ButtonClick

        Controlador.txtCdCidadeLogradouro_ButtonClick()

    End Sub
    Private Sub txtDsComplLogradouro_Leave() Handles txtDsComplLogradouro.Leave

        Controlador.txtDsComplLogradouro_Leave()

    End Sub
    Private Sub txtDsEmail_Leave() Handles txtDsEmail.Leave

        Controlador.txtDsEmail_Leave()

    End Sub
    Private Sub txtDsEndereco_Leave() Handles txtDsEndereco.Leave

        Controlador.txtDsEndereco_Leave()

    End Sub
    ''' <summary>
    ''' Cancel and OK on the export panel both delegate. Showing or hiding panExporta is left to the
    ''' controller, which received a reference to the panel.
    ''' </summary>
    Private Sub cmdCancelexporta_Click() Handles cmdCancelexporta.Click

        Controlador.cmdCancelexporta_Click()

    End Sub

    Private Sub mskNrAgencia_ButtonClick() Handles mskNrAgencia.ButtonClick

        Controlador.mskNrAgencia_ButtonClick()

    End Sub
    Private Sub mskNrAgenciaCheque_ButtonClick() Handles mskNrAgenciaCheque.ButtonClick

        Controlador.mskNrAgenciaCheque_ButtonClick()

    End Sub
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick

        Controlador.MskCdBairro_ButtonClick()

    End Sub

    Private Sub mskNrBanco_ButtonClick() Handles mskNrBanco.ButtonClick

        Controlador.mskNrBanco_ButtonClick()

    End Sub
    Private Sub MskNrBancoCheque_ButtonClick() Handles MskNrBancoCheque.ButtonClick

        Controlador.MskNrBancoCheque_ButtonClick()

    End Sub
    Private Sub mskCdBeneficiario_ButtonClick() Handles mskCdBeneficiario.ButtonClick

        Controlador.mskCdBeneficiario_ButtonClick()

    End Sub
    ''' <summary>
    ''' Before the controller opens the calendar, its position is stored in the shared
    ''' glbTopCalendario and glbLeftCalendario values. Top is the form's Top plus the field's Top
    ''' plus 1600, and Left is the form's Left plus the field's Left. For example, a form Top of
    ''' 1000 and a field Top of 2400 give 5000.
    ''' </summary>
    Private Sub mskDtNascimento_ButtonClick() Handles mskDtNascimento.ButtonClick

        glbTopCalendario = Me.Top + Me.mskDtNascimento.Top + 1600
        glbLeftCalendario = Me.Left + Me.mskDtNascimento.Left

        Controlador.mskDtNascimento_ButtonClick()

    End Sub
    ''' <summary>
    ''' Uses the same placement formula as the birth-date field, but anchored to the inclusion-date
    ''' field. The globals must be set before delegating, because they are the only position data
    ''' passed on.
    ''' </summary>
    Private Sub MskDtInclusao_ButtonClick() Handles MskDtInclusao.ButtonClick

        glbTopCalendario = Me.Top + Me.MskDtInclusao.Top + 1600
        glbLeftCalendario = Me.Left + Me.MskDtInclusao.Left

        Controlador.MskDtInclusao_ButtonClick()

    End Sub
    ''' <summary>
    ''' Uses the same calendar placement again, anchored to the limit-date field.
    ''' </summary>
    Private Sub MskDtLimite_ButtonClick() Handles MskDtLimite.ButtonClick

        glbTopCalendario = Me.Top + Me.MskDtLimite.Top + 1600
        glbLeftCalendario = Me.Left + Me.MskDtLimite.Left

        Controlador.MskDtLimite_ButtonClick()

    End Sub
    Private Sub mskcdGrauDependencia_ButtonClick() Handles mskcdGrauDependencia.ButtonClick

        Controlador.mskcdGrauDependencia_ButtonClick()

    End Sub
    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick

        Controlador.mskCdLogradouro_ButtonClick()

    End Sub
    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick

        Controlador.mskcdTexto_ButtonClick()

    End Sub
    Private Sub mskcdTipoContaCorrente_ButtonClick() Handles mskcdTipoContaCorrente.ButtonClick

        Controlador.mskcdTipoContaCorrente_ButtonClick()

    End Sub
    Private Sub mskcdVerba_ButtonClick() Handles mskCdVerba.ButtonClick

        Controlador.mskcdVerba_ButtonClick()

    End Sub
    Private Sub mskcdVerba13Slr_ButtonClick() Handles mskcdVerba13Slr.ButtonClick

        Controlador.mskcdVerba13Slr_ButtonClick()

    End Sub
    Private Sub mskcdVerbaFerias_ButtonClick() Handles mskcdVerbaFerias.ButtonClick

        Controlador.mskcdVerbaFerias_ButtonClick()

    End Sub

    ''' <summary>
    ''' Delete, save and clear on the button bar delegate directly, with no form-side work.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Controlador.sbbButtonBar_Exclui()

    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub
    ''' <summary>
    ''' Centers panExporta within the form before the controller handles printing, so the panel
    ''' appears in the middle when shown. For example, a height of 6000 and a panel of 2000 give a
    ''' Top of 2000. If the panel is larger than the form, the result is negative and the panel
    ''' starts above or left of the form's edge.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Me.panExporta.Top = (Me.Height - Me.panExporta.Height) / 2
        Me.panExporta.Left = (Me.Width - Me.panExporta.Width) / 2

        Controlador.sbbButtonBar_Imprime()

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub
    ''' <summary>
    ''' Confirms the export panel. The controller performs the export using its own references to
    ''' the panel and its controls.
    ''' </summary>
    Private Sub cmdOkexporta_Click() Handles cmdOkexporta.Click

        Controlador.cmdOkexporta_Click()

    End Sub
    Private Sub cmdPrimeiroBeneficiario_Click() Handles cmdPrimeiroBeneficiario.Click

        Controlador.cmdPrimeiroBeneficiario_Click()

    End Sub
    Private Sub cmdProximoBeneficiario_Click() Handles cmdProximoBeneficiario.Click

        Controlador.cmdProximoBeneficiario_Click()

    End Sub
    Private Sub cmdUltimoBeneficiario_Click() Handles cmdUltimoBeneficiario.Click

        Controlador.cmdUltimoBeneficiario_Click()

    End Sub

    ''' <summary>
    ''' Bold is cleared on three combo boxes and a label before the controller's Form_Load runs. Any
    ''' font change the controller makes during load therefore takes precedence. This is usually the
    ''' first access to Controlador, so the controller is created here.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load

        Me.CboTpSexo.FontBold = False
        Me.cboinPagamento.FontBold = False
        Me.cboPagamentoLiquido.FontBold = False
        Me.lblNmPais.FontBold = False

        Controlador.Form_Load()

    End Sub
    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns travels back to the code raising
    ''' Unload and can decide whether unloading proceeds.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Controlador.Form_Unload(Cancel)

    End Sub
    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave

        Controlador.MskCdBairro_Leave()

    End Sub
    Private Sub mskCdBeneficiario_Leave() Handles mskCdBeneficiario.Leave

        Controlador.mskCdBeneficiario_Leave()

    End Sub
    Private Sub mskcdGrauDependencia_Leave() Handles mskcdGrauDependencia.Leave

        Controlador.mskcdGrauDependencia_Leave()

    End Sub
    ''' <summary>
    ''' Enter and Leave on the age-limit field both delegate. The controller can prepare the field
    ''' on entry and check it on exit.
    ''' </summary>
    Private Sub MskCdIdadeLimite_Enter() Handles MskCdIdadeLimite.Enter

        Controlador.MskCdIdadeLimite_Enter()

    End Sub
    Private Sub MskCdIdadeLimite_Leave() Handles MskCdIdadeLimite.Leave

        Controlador.MskCdIdadeLimite_Leave()

    End Sub
    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave

        Controlador.mskCdLogradouro_Leave()

    End Sub
    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave

        Controlador.mskcdTexto_Leave()

    End Sub
    Private Sub mskcdTipoContaCorrente_Leave() Handles mskcdTipoContaCorrente.Leave

        Controlador.mskcdTipoContaCorrente_Leave()

    End Sub
    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave

        Controlador.mskCdVerba_Leave()

    End Sub
    Private Sub mskcdVerba13Slr_Leave() Handles mskcdVerba13Slr.Leave

        Controlador.mskcdVerba13Slr_Leave()

    End Sub
    Private Sub mskcdVerbaFerias_Leave() Handles mskcdVerbaFerias.Leave

        Controlador.mskcdVerbaFerias_Leave()

    End Sub
    Private Sub MskDtInclusao_Leave() Handles MskDtInclusao.Leave

        Controlador.MskDtInclusao_Leave()

    End Sub
    Private Sub MskDtLimite_Leave() Handles MskDtLimite.Leave

        Controlador.MskDtLimite_Leave()

    End Sub
    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave

        Controlador.mskDtNascimento_Leave()

    End Sub
    ''' <summary>
    ''' The handler name's casing differs from the control name. VB identifiers are
    ''' case-insensitive, so this still binds to mskNrAgencia.Leave and calls the controller's
    ''' msknrAgencia_Leave.
    ''' </summary>
    Private Sub msknrAgencia_Leave() Handles mskNrAgencia.Leave

        Controlador.msknrAgencia_Leave()

    End Sub
    Private Sub mskNrAgenciaCheque_Leave() Handles mskNrAgenciaCheque.Leave

        Controlador.mskNrAgenciaCheque_Leave()

    End Sub
    Private Sub msknrBanco_Leave() Handles mskNrBanco.Leave

        Controlador.msknrBanco_Leave()

    End Sub
    Private Sub MskNrBancoCheque_Leave() Handles MskNrBancoCheque.Leave

        Controlador.MskNrBancoCheque_Leave()

    End Sub
    Private Sub mskNrCpf_Leave() Handles mskNrCpf.Leave

        Controlador.mskNrCpf_Leave()

    End Sub
    Private Sub txtCdCidadeLogradouro_Enter() Handles txtCdCidadeLogradouro.Enter

        Controlador.txtCdCidadeLogradouro_Enter()

    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the key code, and the replaced value is
    ''' what the control then processes.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeLogradouro.KeyPress

        Controlador.txtCdCidadeLogradouro_KeyPress(KeyAscii)

    End Sub
    Private Sub txtCdCidadeLogradouro_Leave() Handles txtCdCidadeLogradouro.Leave

        Controlador.txtCdCidadeLogradouro_Leave()

    End Sub
    Private Sub txtNmBeneficiario_Leave() Handles txtNmBeneficiario.Leave

        Controlador.txtNmBeneficiario_Leave()

    End Sub
    Private Sub txtNrContaCorrente_Leave() Handles txtNrContaCorrente.Leave

        Controlador.txtNrContaCorrente_Leave()

    End Sub
    Private Sub txtNrDDD_Leave() Handles txtNrDDD.Leave

        Controlador.txtNrDDD_Leave()

    End Sub
    Private Sub txtNrDigitoConta_Leave() Handles txtNrDigitoConta.Leave

        Controlador.txtNrDigitoConta_Leave()

    End Sub
    Private Sub txtNrFone_Leave() Handles txtNrFone.Leave

        Controlador.txtNrFone_Leave()

    End Sub

    ''' <summary>
    ''' Forwards both sender and EventArgs untouched, so the controller sees the original event
    ''' source for the employee selection.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)

        Controlador.SelecaoFuncionario_AposSelecao(sender, e)

    End Sub

End Class
