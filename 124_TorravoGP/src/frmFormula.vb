''' <summary>
''' Links a Windows form to its controller so that the controller, not the form, handles the form's
''' events. The controller is made on first need by the Controlador property, which calls
''' CriaAssociaControlador and keeps the result in glfControlador. CriaAssociaControlador passes the
''' form itself to the controller and gives it references to the form's controls. Each event handler
''' below does nothing but call the controller method of the same name, passing on any event
''' argument unchanged. Because every handler reads Controlador, whichever event fires first creates
''' the controller, and all later events reach that same instance.
''' </summary>
Public Class frmFormula : Implements SULibrary.ISUFormControlado(Of clrFormula)

    ''' <summary>
    ''' Cached controller; it is Nothing until Controlador is first read, and nothing shown here
    ''' resets it, so it then stays for the life of the form.
    ''' </summary>
    Private glfControlador As clrFormula

    ''' <summary>
    ''' Implementing the interface's Controlador lets shared library code reach this form's
    ''' controller without knowing the concrete form type.
    ''' </summary>
    Public ReadOnly Property Controlador As clrFormula Implements SULibrary.ISUFormControlado(Of clrFormula).Controlador
        Get
            ' Lazy creation means the controller is built only after the form and its controls
            ' exist, on the first read and not in a field initializer.
            If glfControlador Is Nothing Then
                ' Only this path stores the controller; calling CriaAssociaControlador directly
                ' makes a separate, unstored controller that no event handler here will use.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds the controller and connects it to this form's controls; Controlador calls it only
    ''' once because it caches the result.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFormula Implements ISUFormControlado(Of clrFormula).CriaAssociaControlador
        ' The With block runs after the clrFormula constructor returns, so the constructor cannot
        ' yet see these control properties. The controller holds references to the live controls,
        ' not copies, so its changes appear on screen at once.
        Return New clrFormula(Me) With {.lblIncidenciaPessoa = Me.lblIncidenciaPessoa,
                                                                             .trgParcela = Me.trgParcela,
                                                                             .cboLancamento = Me.cboLancamento,
                                                                             .mskCdConteudo = Me.mskCdConteudo,
                                                                             .Label4 = Me.Label4,
                                                                             .cboMes = Me.cboMes,
                                                                             .Label5 = Me.Label5,
                                                                             .cboOperacao = Me.cboOperacao,
                                                                             .Label6 = Me.Label6,
                                                                             .mskcdFormula = Me.mskcdFormula,
                                                                             .chkBaseCalculo = Me.chkBaseCalculo,
                                                                             .chkBaseCalculoResultado = Me.chkBaseCalculoResultado,
                                                                             .chkComplemento = Me.chkComplemento,
                                                                             .chkComplementoResultado = Me.chkComplementoResultado,
                                                                             .chkConsiderarRetificacaoMovimento = Me.chkConsiderarRetificacaoMovimento,
                                                                             .chkConsiderarRetificacaoMovimentoComplementar = Me.chkConsiderarRetificacaoMovimentoComplementar,
                                                                             .mskCdVerba = Me.mskCdVerba,
                                                                             .trgVerbas = Me.trgVerbas,
                                                                             .lblVerba = Me.lblVerba,
                                                                             .cmdConsultaVerbaFormula = Me.cmdConsultaVerbaFormula,
                                                                             .txtdsFormula = Me.txtdsFormula,
                                                                             .sbbButtonBar = Me.sbbButtonBar,
                                                                             .pnlAviso = Me.pnlAviso,
                                                                             .cmdInsere = Me.cmdInsere,
                                                                             .cmdNova = Me.cmdNova,
                                                                             .txtTraduz = Me.txtTraduz,
                                                                             .trgComponente = Me.trgComponente,
                                                                             .Label3 = Me.Label3,
                                                                             .Picture1 = Me.Picture1
                                                                             }
    End Function

    ''' <summary>
    ''' The handlers below follow one pattern: each matches a control event and forwards it to the
    ''' controller method of the same name. Any logic for that event therefore belongs in
    ''' clrFormula, not in this form.
    ''' </summary>
    Private Sub cboLancamento_Click() Handles cboLancamento.Click
        Controlador.cboLancamento_Click()
    End Sub

    Private Sub cboLancamento_Enter() Handles cboLancamento.Enter
        Controlador.cboLancamento_Enter()
    End Sub

    Private Sub cboLancamento_Leave() Handles cboLancamento.Leave
        Controlador.cboLancamento_Leave()
    End Sub

    Private Sub cboMes_Enter() Handles cboMes.Enter
        Controlador.cboMes_Enter()
    End Sub

    Private Sub cboMes_Leave() Handles cboMes.Leave
        Controlador.cboMes_Leave()
    End Sub

    Private Sub cboOperacao_Leave() Handles cboOperacao.Leave
        Controlador.cboOperacao_Leave()
    End Sub

    Private Sub chkBaseCalculo_Click() Handles chkBaseCalculo.Click
        Controlador.chkBaseCalculo_Click()
    End Sub

    Private Sub chkBaseCalculoResultado_Click() Handles chkBaseCalculoResultado.Click
        Controlador.chkBaseCalculoResultado_Click()
    End Sub

    Private Sub chkComplemento_Click() Handles chkComplemento.Click
        Controlador.chkComplemento_Click()
    End Sub

    Private Sub chkComplementoResultado_Click() Handles chkComplementoResultado.Click
        Controlador.chkComplementoResultado_Click()
    End Sub

    Private Sub chkConsiderarRetificacaoMovimento_Click() Handles chkConsiderarRetificacaoMovimento.Click
        Controlador.chkConsiderarRetificacaoMovimento_Click()
    End Sub

    Private Sub chkConsiderarRetificacaoMovimentoComplementar_Click() Handles chkConsiderarRetificacaoMovimentoComplementar.Click
        Controlador.chkConsiderarRetificacaoMovimentoComplementar_Click()
    End Sub

    Private Sub cmdConsultaVerbaFormula_Click() Handles cmdConsultaVerbaFormula.Click
        Controlador.cmdConsultaVerbaFormula_Click()
    End Sub

    Private Sub mskCdConteudo_Enter() Handles mskCdConteudo.Enter
        Controlador.mskCdConteudo_Enter()
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises this one event for actions that have no dedicated event. The
    ''' controller has to tell them apart by the parEvento string, which is passed on unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdConteudo_ButtonClick() Handles mskCdConteudo.ButtonClick
        Controlador.mskCdConteudo_ButtonClick()
    End Sub

    Private Sub mskcdFormula_ButtonClick() Handles mskcdFormula.ButtonClick
        Controlador.mskcdFormula_ButtonClick()
    End Sub

    ''' <summary>
    ''' Exclui, Grava, Imprime and Limpa each have their own button-bar event and are forwarded
    ''' separately from the catch-all OutrosEventos.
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

    Private Sub cmdInsere_Click() Handles cmdInsere.Click
        Controlador.cmdInsere_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdNova_Click() Handles cmdNova.Click
        Controlador.cmdNova_Click()
    End Sub

    ''' <summary>
    ''' If no other handler has run before Load, this read of Controlador is what creates the
    ''' controller, so its constructor and initializer run just before its Form_Load.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel arrives by reference, so a value written to it during this call is visible to whoever
    ''' raised Unload; the decision is left to the controller's Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdConteudo_Leave() Handles mskCdConteudo.Leave
        Controlador.mskCdConteudo_Leave()
    End Sub

    Private Sub mskcdFormula_Leave() Handles mskcdFormula.Leave
        Controlador.mskcdFormula_Leave()
    End Sub

    Private Sub Picture1_Click() Handles Picture1.Click
        Controlador.Picture1_Click()
    End Sub

    Private Sub trgComponente_DblClick() Handles trgComponente.DblClick
        Controlador.trgComponente_DblClick()
    End Sub

    Private Sub trgParcela_Click() Handles trgParcela.Click
        Controlador.trgParcela_Click()
    End Sub

    ''' <summary>
    ''' The index of the row being deleted is passed through unchanged, so the controller sees the
    ''' same numbering that trgVerbas uses.
    ''' </summary>
    Private Sub trgVerbas_RowDelete(ByVal Row As Integer) Handles trgVerbas.RowDelete
        Controlador.trgVerbas_RowDelete(Row)
    End Sub

    Private Sub txtdsFormula_Leave() Handles txtdsFormula.Leave
        Controlador.txtdsFormula_Leave()
    End Sub

    ''' <summary>
    ''' Like every handler here, this adds nothing to the event; removing the Handles clause would
    ''' silently stop the controller from receiving it.
    ''' </summary>
    Private Sub txtTraduz_Click() Handles txtTraduz.Click
        Controlador.txtTraduz_Click()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
