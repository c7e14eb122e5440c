' A form that keeps no logic of its own and hands every user interaction to a
' `clrCredenciamentoPisPasep` controller. The controller is built lazily the first time
' `Controlador` is read. When it is built, it gets the form itself and references to the form's
' controls. Each event handler calls the controller method of the same name, and `ByRef` arguments
' are passed straight through, so values the controller assigns reach the event's own variables.
' `InitializeComponents` raises the base `ObjectIsInitializing` flag only while
' `InitializeComponent` runs.
Partial Public Class frmCredenciamentoPisPasep
    Implements SULibrary.ISUFormControlado(Of clrCredenciamentoPisPasep)

    ''' <summary>
    ''' Holds the single controller for this form instance; it stays Nothing until `Controlador` is
    ''' first read, and every handler below goes through that property instead of this field.
    ''' </summary>
    Private glfControlador As clrCredenciamentoPisPasep
    Public ReadOnly Property Controlador() As clrCredenciamentoPisPasep Implements SULibrary.ISUFormControlado(Of clrCredenciamentoPisPasep).Controlador
        Get
            ' Whichever event fires first creates the controller. Later reads return the same
            ' instance, so any state the controller keeps survives from one event to the next.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call builds a brand-new controller. Calling this directly, instead of through
    ''' `Controlador`, gives a second controller that is not stored in `glfControlador` and shares
    ''' no state with the one the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCredenciamentoPisPasep Implements SULibrary.ISUFormControlado(Of clrCredenciamentoPisPasep).CriaAssociaControlador
        ' In VB the `With {...}` initializer sets these members only after the constructor has
        ' returned. So the constructor, which receives `Me`, still sees them unset. The controls
        ' must already exist when this runs; if `Controlador` were read before
        ' `InitializeComponent` had created them, the controller would hold Nothing references.
        Return New clrCredenciamentoPisPasep(Me) With {
         .txtNMArquivoIntegracao = txtNMArquivoIntegracao,
        .OptinopcaoGerar = OptinopcaoGerar,
        .picPrincipal = picPrincipal,
        .cboInForma = cboInForma,
        .txtNrContaTN = txtNrContaTN,
        .txtCdAgenciaLancto = txtCdAgenciaLancto,
        .txtDgAgenciaLancto = txtDgAgenciaLancto,
        .txtCdContaLancto = txtCdContaLancto,
        .txtDgContaLancto = txtDgContaLancto,
        .MskAnoReferencia = MskAnoReferencia,
        .MskDtPagamento = MskDtPagamento,
        .mskNrConvenio = mskNrConvenio,
        .MskSqRemessa = MskSqRemessa,
        .txtNrAgenciaControle = txtNrAgenciaControle,
        .cboInGeralEspecifico = cboInGeralEspecifico,
        .TxtNmArquivoFisico = TxtNmArquivoFisico,
        .MskCdFilial = MskCdFilial,
        .pnlgera = pnlgera,
        .Frame3D1 = Frame3D1,
        .Frame3D2 = Frame3D2,
        .OptInSelecionaPis = OptInSelecionaPis,
        .OptInselecionaPasep = OptInselecionaPasep,
        .Panel3D1 = Panel3D1,
        .cmdCancelar = cmdCancelar,
        .sbbButtonBar = sbbButtonBar,
        .File1 = File1,
        .Drive2 = Drive2,
        .Drive1 = Drive1,
        .Dir1 = Dir1,
        .OptInOpcaoCopiar = OptInOpcaoCopiar,
        .cmd = cmd,
        .mskcdAgencia = mskcdAgencia,
        .mskcdBanco = mskcdBanco,
        .MskCdAgenciaAlternativa = MskCdAgenciaAlternativa,
        .MskCdBancoAlternativo = MskCdBancoAlternativo,
        .FrmGeraArquivoPasep = FrmGeraArquivoPasep,
        .Label4 = Label4,
        .TxtNmArquivo = TxtNmArquivo,
        .pnlcopia = pnlcopia,
         .FrmGeraArquivoPis = FrmGeraArquivoPis,
         .txtDigitoAgenciaControle = txtDigitoAgenciaControle
}


    End Function


    ''' <summary>
    ''' From here on, every handler only forwards its event to the controller. Field checks and
    ''' reactions to focus changes, clicks and button presses live in the controller's methods of
    ''' matching name, so a change in behaviour belongs there and not in this form.
    ''' </summary>
    Private Sub cboInForma_Leave() Handles cboInForma.Leave
        Me.Controlador.cboInForma_Leave()
    End Sub

    Private Sub cboInGeralEspecifico_Leave() Handles cboInGeralEspecifico.Leave
        Me.Controlador.cboInGeralEspecifico_Leave()
    End Sub

    Private Sub cmdCancelar_Click() Handles cmdCancelar.Click
        Me.Controlador.cmdCancelar_Click()
    End Sub

    Private Sub MskAnoReferencia_Leave() Handles MskAnoReferencia.Leave
        Me.Controlador.MskAnoReferencia_Leave()
    End Sub

    ''' <summary>
    ''' `PreviousTab` is `ByRef` here and in the controller call, so any value the controller
    ''' assigns to it is written back to the event's argument.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Me.Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Me.Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar reports some actions only as an event name string in `parEvento`; the
    ''' controller receives the raw string and must branch on it itself.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdAgencia_ButtonClick() Handles mskcdAgencia.ButtonClick
        Me.Controlador.mskcdAgencia_ButtonClick()
    End Sub

    Private Sub MskCdAgenciaAlternativa_ButtonClick() Handles MskCdAgenciaAlternativa.ButtonClick
        Me.Controlador.MskCdAgenciaAlternativa_ButtonClick()
    End Sub

    Private Sub mskcdBanco_ButtonClick() Handles mskcdBanco.ButtonClick
        Me.Controlador.mskcdBanco_ButtonClick()
    End Sub

    Private Sub MskCdBancoAlternativo_ButtonClick() Handles MskCdBancoAlternativo.ButtonClick
        Me.Controlador.MskCdBancoAlternativo_ButtonClick()
    End Sub

    Private Sub MskDtPagamento_ButtonClick() Handles MskDtPagamento.ButtonClick
        Me.Controlador.MskDtPagamento_ButtonClick()
    End Sub

    Private Sub MskCdFilial_ButtonClick() Handles MskCdFilial.ButtonClick
        Me.Controlador.MskCdFilial_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Dir1_Change() Handles Dir1.Change
        Me.Controlador.Dir1_Change()
    End Sub

    Private Sub Dir1_Leave() Handles Dir1.Leave
        Me.Controlador.Dir1_Leave()
    End Sub

    Private Sub Drive1_Change() Handles Drive1.Change
        Me.Controlador.Drive1_Change()
    End Sub

    Private Sub Drive1_Leave() Handles Drive1.Leave
        Me.Controlador.Drive1_Leave()
    End Sub

    Private Sub Drive2_Leave() Handles Drive2.Leave
        Me.Controlador.Drive2_Leave()
    End Sub

    Private Sub File1_Click() Handles File1.Click
        Me.Controlador.File1_Click()
    End Sub

    Private Sub File1_Leave() Handles File1.Leave
        Me.Controlador.File1_Leave()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, `Form_Load` and `Form_Paint` carry no `Handles` clause, so
    ''' nothing in this file attaches them to the form's events.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    Private Sub MskAnoReferencia_Enter() Handles MskAnoReferencia.Enter
        Me.Controlador.MskAnoReferencia_Enter()
    End Sub

    Private Sub mskcdAgencia_Leave() Handles mskcdAgencia.Leave
        Me.Controlador.mskcdAgencia_Leave()
    End Sub

    Private Sub MskCdAgenciaAlternativa_Leave() Handles MskCdAgenciaAlternativa.Leave
        Me.Controlador.MskCdAgenciaAlternativa_Leave()
    End Sub

    Private Sub mskcdBanco_Leave() Handles mskcdBanco.Leave
        Me.Controlador.mskcdBanco_Leave()
    End Sub

    Private Sub MskCdBancoAlternativo_Leave() Handles MskCdBancoAlternativo.Leave
        Me.Controlador.MskCdBancoAlternativo_Leave()
    End Sub

    ''' <summary>
    ''' The handler name's casing differs from the control `MskCdFilial`. VB identifiers are
    ''' case-insensitive, so the `Handles` clause still binds to that control, and the controller
    ''' method is called by this same spelling.
    ''' </summary>
    Private Sub mskCdFilial_Leave() Handles MskCdFilial.Leave
        Me.Controlador.mskCdFilial_Leave()
    End Sub

    Private Sub MskDtPagamento_Enter() Handles MskDtPagamento.Enter
        Me.Controlador.MskDtPagamento_Enter()
    End Sub

    Private Sub MskDtPagamento_Leave() Handles MskDtPagamento.Leave
        Me.Controlador.MskDtPagamento_Leave()
    End Sub

    Private Sub mskNrConvenio_Leave() Handles mskNrConvenio.Leave
        Me.Controlador.mskNrConvenio_Leave()
    End Sub

    Private Sub MskSqRemessa_Leave() Handles MskSqRemessa.Leave
        Me.Controlador.MskSqRemessa_Leave()
    End Sub

    Private Sub OptInOpcaoCopiar_Click() Handles OptInOpcaoCopiar.Click
        Me.Controlador.OptInOpcaoCopiar_Click()
    End Sub

    Private Sub OptInOpcaoCopiar_Enter() Handles OptInOpcaoCopiar.Enter
        Me.Controlador.OptInOpcaoCopiar_Enter()
    End Sub

    Private Sub OptInOpcaoCopiar_Leave() Handles OptInOpcaoCopiar.Leave
        Me.Controlador.OptInOpcaoCopiar_Leave()
    End Sub

    Private Sub OptinopcaoGerar_Click() Handles OptinopcaoGerar.Click
        Me.Controlador.OptinopcaoGerar_Click()
    End Sub

    Private Sub OptinopcaoGerar_Enter() Handles OptinopcaoGerar.Enter
        Me.Controlador.OptinopcaoGerar_Enter()
    End Sub

    Private Sub OptinopcaoGerar_Leave() Handles OptinopcaoGerar.Leave
        Me.Controlador.OptinopcaoGerar_Leave()
    End Sub

    Private Sub OptInselecionaPasep_Click() Handles OptInselecionaPasep.Click
        Me.Controlador.OptInselecionaPasep_Click()
    End Sub

    Private Sub OptInselecionaPasep_Leave() Handles OptInselecionaPasep.Leave
        Me.Controlador.OptInselecionaPasep_Leave()
    End Sub

    Private Sub OptInSelecionaPis_Click() Handles OptInSelecionaPis.Click
        Me.Controlador.OptInSelecionaPis_Click()
    End Sub

    Private Sub OptInSelecionaPis_Leave() Handles OptInSelecionaPis.Leave
        Me.Controlador.OptInSelecionaPis_Leave()
    End Sub

    Private Sub txtCdAgenciaLancto_Leave() Handles txtCdAgenciaLancto.Leave
        Me.Controlador.txtCdAgenciaLancto_Leave()
    End Sub

    Private Sub txtCdContaLancto_Leave() Handles txtCdContaLancto.Leave
        Me.Controlador.txtCdContaLancto_Leave()
    End Sub

    Private Sub txtDgAgenciaLancto_Leave() Handles txtDgAgenciaLancto.Leave
        Me.Controlador.txtDgAgenciaLancto_Leave()
    End Sub

    Private Sub txtDgContaLancto_Leave() Handles txtDgContaLancto.Leave
        Me.Controlador.txtDgContaLancto_Leave()
    End Sub

    Private Sub txtDigitoAgenciaControle_Leave() Handles txtDigitoAgenciaControle.Leave
        Me.Controlador.txtDigitoAgenciaControle_Leave()
    End Sub

    ''' <summary>
    ''' `txtNmArquivo` and `TxtNmArquivo` name the same control, since VB ignores case in
    ''' identifiers.
    ''' </summary>
    Private Sub txtNmArquivo_Enter() Handles TxtNmArquivo.Enter
        Me.Controlador.txtNmArquivo_Enter()
    End Sub

    Private Sub txtNmArquivo_Leave() Handles TxtNmArquivo.Leave
        Me.Controlador.txtNmArquivo_Leave()
    End Sub

    Private Sub TxtNmArquivoFisico_Enter() Handles TxtNmArquivoFisico.Enter
        Me.Controlador.TxtNmArquivoFisico_Enter()
    End Sub

    Private Sub TxtNmArquivoFisico_Leave() Handles TxtNmArquivoFisico.Leave
        Me.Controlador.TxtNmArquivoFisico_Leave()
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Me.Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    ''' <summary>
    ''' `KeyAscii` is passed `ByRef`, so a key code the controller assigns replaces the value in the
    ''' event's argument after the call returns.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Me.Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Me.Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub txtNrAgenciaControle_Leave() Handles txtNrAgenciaControle.Leave
        Me.Controlador.txtNrAgenciaControle_Leave()
    End Sub

    Private Sub txtNrContaTN_Leave() Handles txtNrContaTN.Leave
        Me.Controlador.txtNrContaTN_Leave()
    End Sub

    ''' <summary>
    ''' Both `NextTab` and `Cancel` are `ByRef`, so if the controller sets `Cancel` or changes
    ''' `NextTab`, those values reach the caller's variables once the call returns.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Me.Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
