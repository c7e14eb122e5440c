' Routes every user action on this reajuste screen to a clrReajusteVerbas controller, and the form
' itself holds no business logic. The controller is built on first access of Controlador and is
' given references to the form's masked boxes, text boxes, option buttons, grids, tab container,
' tab panels and button bar, so it reads and changes the UI directly. Each handler forwards its
' event arguments unchanged, including ByRef ones that the controller can write back. Form_Load
' only adjusts the tab layout before handing over. The cached controller is reused by every
' handler, so any state it keeps carries over between events.
Imports SULibrary
Imports VBLibrary

Public Class frmReajusteVerbas
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrReajusteVerbas)

    ''' <summary>
    ''' Cached controller. Only the Controlador getter assigns it and nothing here resets it, so
    ''' every handler talks to the same instance once it exists.
    ''' </summary>
    Private glfControlador As clrReajusteVerbas

    Public ReadOnly Property Controlador() As clrReajusteVerbas Implements ISUFormControlado(Of clrReajusteVerbas).Controlador
        Get
            ' Lazy creation: whichever handler first reaches this getter builds the controller,
            ' and later calls get the cached one. Assigning to the property name is VB's way of
            ' setting the getter's return value.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on each call, passing this form. Only the Controlador getter stores
    ''' the result, so an instance obtained by calling this directly is not the one the handlers
    ''' use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrReajusteVerbas Implements ISUFormControlado(Of clrReajusteVerbas).CriaAssociaControlador
        ' The object initializer sets these control members after the constructor has run, so they
        ' are still Nothing inside the constructor itself. Afterwards the controller reaches the
        ' screen only through these references.
        Return New clrReajusteVerbas(Me) With {.mskdtMinimaAposent = mskdtMinimaAposent, .mskcdIndiceAposent = mskcdIndiceAposent, .grdRegistrosFaixa = grdRegistrosFaixa, .grdRegistrosPercentual = grdRegistrosPercentual, .sbbButtonBar = sbbButtonBar, .mskDtInicioValidade = mskDtInicioValidade, .mskCdMotivoReajuste = mskCdMotivoReajuste, .txtArredondamento = txtArredondamento, .mskCdVerbaValor = mskCdVerbaValor, .txtValorDe = txtValorDe, .picTabs = picTabs, .optDePara = optDePara, .txtValor = txtValor, .optPercentualFixo = optPercentualFixo, .txtPcReajusteFixo = txtPcReajusteFixo, .txtVlLimitePcIntegral = txtVlLimitePcIntegral, .txtPercentualIntegral = txtPercentualIntegral, .txtPercentualReduzido = txtPercentualReduzido, .mskCdVerba_000 = mskCdVerba_000, .mskCdVerba_001 = mskCdVerba_001, .optSimular = optSimular, .optAtualizar = optAtualizar, .chkRelatorioAtualizacao = chkRelatorioAtualizacao, .picInformacoesGerais = picInformacoesGerais, .picValor = picValor, .picPercentual = picPercentual, .picFaixa = picFaixa, .txtValorPara = txtValorPara, .optPercentualVariavel = optPercentualVariavel, .chkinValorAtual = chkinValorAtual, .optValor = optValor}
    End Function

    ''' <summary>
    ''' Double-click carries no arguments, so the controller must read whatever it needs from the
    ''' grid reference it received at creation.
    ''' </summary>
    Private Sub grdRegistrosFaixa_DblClick() Handles grdRegistrosFaixa.DblClick

        Controlador.grdRegistrosFaixa_DblClick()


    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller learns the index but cannot change it for the
    ''' grid.
    ''' </summary>
    Private Sub grdRegistrosFaixa_RowDelete(ByVal Row As Integer) Handles grdRegistrosFaixa.RowDelete

        Controlador.grdRegistrosFaixa_RowDelete(Row)

    End Sub


    Private Sub grdRegistrosPercentual_DblClick() Handles grdRegistrosPercentual.DblClick

        Controlador.grdRegistrosPercentual_DblClick()

    End Sub

    Private Sub grdRegistrosPercentual_RowDelete(ByVal Row As Integer) Handles grdRegistrosPercentual.RowDelete

        Controlador.grdRegistrosPercentual_RowDelete(Row)

    End Sub


    ''' <summary>
    ''' The button bar's event name arrives as a string and is forwarded unchanged; interpreting
    ''' parEvento is left to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub


    ''' <summary>
    ''' The ButtonClick handlers for the masked fields take no arguments, so the controller works
    ''' from the control references it already holds.
    ''' </summary>
    Private Sub mskDtInicioValidade_ButtonClick() Handles mskDtInicioValidade.ButtonClick

        Controlador.mskDtInicioValidade_ButtonClick()
    End Sub

    Private Sub mskdtMinimaAposent_ButtonClick() Handles mskdtMinimaAposent.ButtonClick

        Controlador.mskdtMinimaAposent_ButtonClick()
    End Sub

    Private Sub mskCdMotivoReajuste_ButtonClick() Handles mskCdMotivoReajuste.ButtonClick

        Controlador.mskCdMotivoReajuste_ButtonClick()
    End Sub

    Private Sub mskcdIndiceAposent_ButtonClick() Handles mskcdIndiceAposent.ButtonClick

        Controlador.mskcdIndiceAposent_ButtonClick()
    End Sub

    Private Sub mskCdVerbaValor_ButtonClick() Handles mskCdVerbaValor.ButtonClick

        Controlador.mskCdVerbaValor_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()


        ' Places the tab container at a fixed top and lines its left edge up with
        ' picInformacoesGerais.
        picTabs.Top = 1660
        picTabs.Left = picInformacoesGerais.Left

        ' These border changes and the positioning above run before Controlador.Form_Load, so the
        ' controller starts from the adjusted layout.
        picValor.BorderStyle = VB6BorderStyleConstants.vb6BorderStyleNone
        picPercentual.BorderStyle = VB6BorderStyleConstants.vb6BorderStyleNone
        picFaixa.BorderStyle = VB6BorderStyleConstants.vb6BorderStyleNone

        ' If no handler has touched Controlador yet, this line is where the controller gets
        ' created.
        Controlador.Form_Load()


    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so any value the controller assigns is written back through this handler's
    ''' parameter.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Controlador.Form_Unload(Cancel)

    End Sub

    ''' <summary>
    ''' The Leave handlers pass no sender, which is why each field needs its own controller method.
    ''' </summary>
    Private Sub mskcdIndiceAposent_Leave() Handles mskcdIndiceAposent.Leave

        Controlador.mskcdIndiceAposent_Leave()

    End Sub

    Private Sub mskCdMotivoReajuste_Leave() Handles mskCdMotivoReajuste.Leave

        Controlador.mskCdMotivoReajuste_Leave()

    End Sub

    Private Sub mskCdVerbaValor_Leave() Handles mskCdVerbaValor.Leave

        Controlador.mskCdVerbaValor_Leave()

    End Sub

    ''' <summary>
    ''' Enter and Leave pairs on the date fields let the controller act both when focus arrives and
    ''' when it departs.
    ''' </summary>
    Private Sub mskDtInicioValidade_Enter() Handles mskDtInicioValidade.Enter

        Controlador.mskDtInicioValidade_Enter()

    End Sub

    Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave

        Controlador.mskDtInicioValidade_Leave()

    End Sub

    Private Sub mskdtMinimaAposent_Enter() Handles mskdtMinimaAposent.Enter

        Controlador.mskdtMinimaAposent_Enter()

    End Sub

    Private Sub mskdtMinimaAposent_Leave() Handles mskdtMinimaAposent.Leave

        Controlador.mskdtMinimaAposent_Leave()

    End Sub

    ''' <summary>
    ''' The option buttons are not wired alike: optDePara and optValor forward Click, while
    ''' optPercentualFixo and optPercentualVariavel forward Leave.
    ''' </summary>
    Private Sub optDePara_Click() Handles optDePara.Click

        Controlador.optDePara_Click()
    End Sub

    Private Sub optPercentualFixo_Leave() Handles optPercentualFixo.Leave

        Controlador.optPercentualFixo_Leave()

    End Sub

    Private Sub optPercentualVariavel_Leave() Handles optPercentualVariavel.Leave

        Controlador.optPercentualVariavel_Leave()
    End Sub

    Private Sub optValor_Click() Handles optValor.Click

        Controlador.optValor_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so a value the controller assigns replaces the caller's.
    ''' </summary>
    Private Overloads Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        Controlador.picTabs_Click(PreviousTab)


    End Sub

    Private Sub txtArredondamento_Enter() Handles txtArredondamento.Enter

        Controlador.txtArredondamento_Enter()

    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so if the controller changes them, the new values replace the
    ''' originals seen by the code raising the key event. The same pattern repeats for every KeyDown
    ''' handler below.
    ''' </summary>
    Private Sub txtArredondamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtArredondamento.KeyDown

        Controlador.txtArredondamento_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtArredondamento_Leave() Handles txtArredondamento.Leave

        Controlador.txtArredondamento_Leave()

    End Sub

    Private Sub txtPcReajusteFixo_Enter() Handles txtPcReajusteFixo.Enter

        Controlador.txtPcReajusteFixo_Enter()

    End Sub

    Private Sub txtPcReajusteFixo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPcReajusteFixo.KeyDown

        Controlador.txtPcReajusteFixo_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtPcReajusteFixo_Leave() Handles txtPcReajusteFixo.Leave

        Controlador.txtPcReajusteFixo_Leave()

    End Sub

    Private Sub txtPercentualIntegral_Enter() Handles txtPercentualIntegral.Enter

        Controlador.txtPercentualIntegral_Enter()

    End Sub

    Private Sub txtPercentualIntegral_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPercentualIntegral.KeyDown

        Controlador.txtPercentualIntegral_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtPercentualIntegral_Leave() Handles txtPercentualIntegral.Leave

        Controlador.txtPercentualIntegral_Leave()

    End Sub

    Private Sub txtPercentualReduzido_Enter() Handles txtPercentualReduzido.Enter

        Controlador.txtPercentualReduzido_Enter()

    End Sub

    Private Sub txtPercentualReduzido_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtPercentualReduzido.KeyDown

        Controlador.txtPercentualReduzido_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtPercentualReduzido_Leave() Handles txtPercentualReduzido.Leave

        Controlador.txtPercentualReduzido_Leave()

    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter

        Controlador.txtValor_Enter()

    End Sub

    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown

        Controlador.txtValor_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave

        Controlador.txtValor_Leave()

    End Sub

    Private Sub txtValorDe_Enter() Handles txtValorDe.Enter

        Controlador.txtValorDe_Enter()

    End Sub

    Private Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorDe.KeyDown

        Controlador.txtValorDe_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtValorDe_Leave() Handles txtValorDe.Leave

        Controlador.txtValorDe_Leave()

    End Sub

    Private Sub txtValorPara_Enter() Handles txtValorPara.Enter

        Controlador.txtValorPara_Enter()

    End Sub

    Private Sub txtValorPara_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValorPara.KeyDown

        Controlador.txtValorPara_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtValorPara_Leave() Handles txtValorPara.Leave

        Controlador.txtValorPara_Leave()

    End Sub

    Private Sub txtVlLimitePcIntegral_Enter() Handles txtVlLimitePcIntegral.Enter

        Controlador.txtVlLimitePcIntegral_Enter()

    End Sub

    Private Sub txtVlLimitePcIntegral_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlLimitePcIntegral.KeyDown

        Controlador.txtVlLimitePcIntegral_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtVlLimitePcIntegral_Leave() Handles txtVlLimitePcIntegral.Leave

        Controlador.txtVlLimitePcIntegral_Leave()

    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both ByRef, so the controller can write back to them, for example by
    ''' setting Cancel to True. The caller then sees that value in its own variable.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing

        Controlador.picTabs_Changing(NextTab, Cancel)

    End Sub

    Private Sub mskCdVerba_000_ButtonClick() Handles mskCdVerba_000.ButtonClick

        Controlador.mskCdVerba_000_ButtonClick()

    End Sub

    ''' <summary>
    ''' Unlike the other Leave handlers, this one has the standard sender and EventArgs signature
    ''' and passes both on, so the controller receives the raising control as sender.
    ''' </summary>
    Private Sub mskCdVerba_000_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskCdVerba_000.Leave

        Controlador.mskCdVerba_000_Leave(sender, e)

    End Sub

    Private Sub mskCdVerba_001_ButtonClick() Handles mskCdVerba_001.ButtonClick

        Controlador.mskCdVerba_001_ButtonClick()

    End Sub

    ''' <summary>
    ''' Same sender and EventArgs forwarding as mskCdVerba_000_Leave, so one controller routine
    ''' could serve both fields by inspecting sender.
    ''' </summary>
    Private Sub mskCdVerba_001_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskCdVerba_001.Leave

        Controlador.mskCdVerba_001_Leave(sender, e)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
