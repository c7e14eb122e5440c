''' <summary>
''' Classe: frmGeracaoGfip
''' </summary>
Partial Public Class frmGeracaoGfip
    Inherits Global.Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrGeracaoGfip)

    ''' <summary>
    ''' Backing field for the controller. It stays Nothing until Controlador is first read, so the
    ''' controller is created lazily rather than at construction.
    ''' </summary>
    Private glfControlador As clrGeracaoGfip

    ''' <summary>
    ''' Every event handler below reaches the controller through this property. Whichever handler
    ''' runs first creates it, and the same instance is then reused for the life of the form.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGeracaoGfip Implements SULibrary.ISUFormControlado(Of clrGeracaoGfip).Controlador
        Get
            ' The Nothing check makes creation happen once. Without it, each event would build a
            ' fresh controller and lose any state the controller keeps between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller bound to this form and passes it the form's controls through
    ''' property initializers, so the controller works on these same control objects. Calling this
    ''' directly yields a second, separate controller; the cached one is reached only through
    ''' Controlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeracaoGfip Implements SULibrary.ISUFormControlado(Of clrGeracaoGfip).CriaAssociaControlador
        ' The controls must already exist when this runs, or the controller receives Nothing for
        ' them. Any control the controller needs to touch has to be added to this initializer list
        ' as well.
        Return New clrGeracaoGfip(Me) With {.sbbButtonBar = sbbButtonBar, _
                          .optTipoSEFIP0 = optTipoSEFIP0, _
                          .optTipoSEFIP1 = optTipoSEFIP1, _
                          .chkCompetencia13 = chkCompetencia13, _
                          .chkVerifica13Anual = chkVerifica13Anual, _
                          .mskdtCompetencia = mskdtCompetencia, _
                          .CboInRecolhimentoFgts = CboInRecolhimentoFgts, _
                          .MskDtRecFGTS = MskDtRecFGTS, _
                          .CboinRecolhimentoPrevSocial = CboinRecolhimentoPrevSocial, _
                          .MskDtRecPrevSocial = MskDtRecPrevSocial, _
                          .mskNrRetificadora = mskNrRetificadora, _
                          .MskCdRecolhimento = MskCdRecolhimento, _
                          .fraRecolhimentoFGTS = fraRecolhimentoFGTS, _
                          .fraRecolhimentoPrevidencia = fraRecolhimentoPrevidencia, _
                          .fraEspecifico = fraEspecifico, _
                          .pnlProcesso = pnlProcesso, _
                          .pnlProgresso = pnlProgresso, _
                          .cboInParcelamento = cboInParcelamento, _
                          .Label5_003 = Label5_003, _
                          .cmdCancela = cmdCancela, _
                          .lblmsgAgrupada = lblmsgAgrupada, _
                          .Label5_001 = Label5_001, _
                          .Label5_002 = Label5_002, _
                          .fraGeracaoSEFIP = fraGeracaoSEFIP
                }
    End Function

    ''' <summary>
    ''' For each combo box, Enter, KeyDown and Leave are forwarded unchanged, so validation and
    ''' behaviour for these fields live entirely in the controller.
    ''' </summary>
    Private Sub cboInParcelamento_Enter() Handles cboInParcelamento.Enter
        Controlador.cboInParcelamento_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so a value the controller assigns to them, such as a
    ''' cleared key, flows back to the caller of this handler.
    ''' </summary>
    Private Sub cboInParcelamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboInParcelamento.KeyDown
        Controlador.cboInParcelamento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboInParcelamento_Leave() Handles cboInParcelamento.Leave
        Controlador.cboInParcelamento_Leave()
    End Sub

    Private Sub CboInRecolhimentoFgts_Enter() Handles CboInRecolhimentoFgts.Enter
        Controlador.CboInRecolhimentoFgts_Enter()
    End Sub

    Private Sub CboInRecolhimentoFgts_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles CboInRecolhimentoFgts.KeyDown
        Controlador.CboInRecolhimentoFgts_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub CboInRecolhimentoFgts_Leave() Handles CboInRecolhimentoFgts.Leave
        Controlador.CboInRecolhimentoFgts_Leave()
    End Sub

    Private Sub CboinRecolhimentoPrevSocial_Enter() Handles CboinRecolhimentoPrevSocial.Enter
        Controlador.CboinRecolhimentoPrevSocial_Enter()
    End Sub

    Private Sub CboinRecolhimentoPrevSocial_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles CboinRecolhimentoPrevSocial.KeyDown
        Controlador.CboinRecolhimentoPrevSocial_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub CboinRecolhimentoPrevSocial_Leave() Handles CboinRecolhimentoPrevSocial.Leave
        Controlador.CboinRecolhimentoPrevSocial_Leave()
    End Sub

    ''' <summary>
    ''' The 13th-competence check box forwards both Click and Leave, letting the controller react
    ''' when the box is toggled and again when focus leaves it.
    ''' </summary>
    Private Sub chkCompetencia13_Click() Handles chkCompetencia13.Click
        Controlador.chkCompetencia13_Click()
    End Sub

    Private Sub chkCompetencia13_Leave() Handles chkCompetencia13.Leave
        Controlador.chkCompetencia13_Leave()
    End Sub

    ''' <summary>
    ''' Unlike the control handlers, this and the other Form_ procedures carry no Handles clause.
    ''' Cancel is ByRef, so a value the controller sets is returned to the caller deciding whether
    ''' the form closes.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    ''' <summary>
    ''' The masked fields forward ButtonClick separately from Enter and Leave, so the controller can
    ''' treat the field's button differently from typing and focus changes.
    ''' </summary>
    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub mskNrRetificadora_ButtonClick() Handles mskNrRetificadora.ButtonClick
        Controlador.mskNrRetificadora_ButtonClick()
    End Sub

    Private Sub mskNrRetificadora_Leave() Handles mskNrRetificadora.Leave
        Controlador.mskNrRetificadora_Leave()
    End Sub

    ''' <summary>
    ''' Button bar events are delegated one to one. OutrosEventos passes its event name string
    ''' through, leaving the controller to decide which action that name selects.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' The cancel button only forwards its click; whatever it stops or resets is handled by the
    ''' controller.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub MskDtRecFGTS_ButtonClick() Handles MskDtRecFGTS.ButtonClick
        Controlador.MskDtRecFGTS_ButtonClick()
    End Sub

    Private Sub MskDtRecPrevSocial_ButtonClick() Handles MskDtRecPrevSocial.ButtonClick
        Controlador.MskDtRecPrevSocial_ButtonClick()
    End Sub

    Private Sub MskCdRecolhimento_ButtonClick() Handles MskCdRecolhimento.ButtonClick
        Controlador.MskCdRecolhimento_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' At form level too, KeyCode and Shift are ByRef, so the controller can alter or consume a
    ''' keystroke before it goes further.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Reading Controlador here creates the controller if no control event has already done so.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller's decision about aborting the unload reaches the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdRecolhimento_Enter() Handles MskCdRecolhimento.Enter
        Controlador.mskCdRecolhimento_Enter()
    End Sub

    Private Sub mskCdRecolhimento_Leave() Handles MskCdRecolhimento.Leave
        Controlador.mskCdRecolhimento_Leave()
    End Sub

    Private Sub MskDtRecFGTS_Enter() Handles MskDtRecFGTS.Enter
        Controlador.MskDtRecFGTS_Enter()
    End Sub

    Private Sub MskDtRecFGTS_Leave() Handles MskDtRecFGTS.Leave
        Controlador.MskDtRecFGTS_Leave()
    End Sub

    Private Sub MskDtRecPrevSocial_Enter() Handles MskDtRecPrevSocial.Enter
        Controlador.MskDtRecPrevSocial_Enter()
    End Sub

    Private Sub MskDtRecPrevSocial_Leave() Handles MskDtRecPrevSocial.Leave
        Controlador.MskDtRecPrevSocial_Leave()
    End Sub

    ''' <summary>
    ''' A click on the frame itself is also routed to the controller, not just clicks on the
    ''' controls inside it.
    ''' </summary>
    Private Sub fraGeracaoSEFIP_Click() Handles fraGeracaoSEFIP.Click
        Controlador.fraGeracaoSEFIP_Click()
    End Sub

    ''' <summary>
    ''' Each of the two option buttons sends its Click to its own controller method, so the logic of
    ''' choosing between them lives in the controller.
    ''' </summary>
    Private Sub optTipoSEFIP0_Click() Handles optTipoSEFIP0.Click
        Controlador.optTipoSEFIP0_Click()
    End Sub

    Private Sub optTipoSEFIP1_Click() Handles optTipoSEFIP1.Click
        Controlador.optTipoSEFIP1_Click()
    End Sub

    ''' <summary>
    ''' Only optTipoSEFIP0 forwards Leave; optTipoSEFIP1 has no Leave handler in this class.
    ''' </summary>
    Private Sub optTipoSEFIP0_Leave() Handles optTipoSEFIP0.Leave
        Controlador.optTipoSEFIP0_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
