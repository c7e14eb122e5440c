' Puts a screen for editing an escala record behind a controller object of type clrEscala, which
' does all the work while this form only owns the controls and routes events. The Controlador
' property creates the controller on first use and keeps it in glfControlador, and
' CriaAssociaControlador hands the new controller every control it works on, so the form and the
' controller share the same control instances. Every handler here calls the matching method on the
' controller with the same name, and ByRef parameters are passed straight through so the
' controller's changes reach the caller. InitializeComponents sets ObjectIsInitializing to True
' only while the designer-generated InitializeComponent runs.
Partial Class frmEscala
    Implements SULibrary.ISUFormControlado(Of clrEscala)

    ''' <summary>
    ''' Cached controller, Nothing until the first read of Controlador; after that every handler
    ''' reuses this one instance.
    ''' </summary>
    Private glfControlador As clrEscala

    Public ReadOnly Property Controlador As clrEscala Implements SULibrary.ISUFormControlado(Of clrEscala).Controlador
        Get
            ' Lazy creation means the first event to fire builds the controller, and the controls
            ' it receives are the ones already on the form at that moment. Reading Controlador
            ' before the designer has created the controls would hand it Nothing references that
            ' are never refreshed, because this branch runs only once.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller and returns it without storing it in glfControlador. Calling this
    ''' directly, instead of reading Controlador, gives a second controller that the event handlers
    ''' below never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEscala Implements ISUFormControlado(Of clrEscala).CriaAssociaControlador
        ' The form passes itself in, so the controller can reach the form as well as the
        ' individual controls assigned below.
        Dim lclControlador As New clrEscala(Me)
        ' Each assignment gives the controller one of the form's own controls. A control that the
        ' controller must read or change needs a line in this block, and a renamed designer
        ' control must be renamed here too.
        With lclControlador
            .lblMesAno = lblMesAno
            .Fig0 = Fig0
            .mskNrDias = mskNrDias
            .txtHrMensal = txtHrMensal
            .txtHrAdicNoturnoMensal = txtHrAdicNoturnoMensal
            .txtHrExcDiurnaMensal = txtHrExcDiurnaMensal
            .txtHrExcNoturnaMensal = txtHrExcNoturnaMensal
            .trgEscala = trgEscala
            .cboRegimeJornada = cboRegimeJornada
            .cboTipoJornada = cboTipoJornada
            .cbotmpParc = cbotmpParc
            .chkContaDiasNaoTrabalhados = chkContaDiasNaoTrabalhados
            .chkinAjusteFev30Dias = chkinAjusteFev30Dias
            .chkInAjusteHorasJornada = chkInAjusteHorasJornada
            .chkInAjusteMes30Dias = chkInAjusteMes30Dias
            .chkInMesAntFalta = chkInMesAntFalta
            .chkInMesAntPonto = chkInMesAntPonto
            .cmdAnterior = cmdAnterior
            .mskDtEscala = mskDtEscala
            .txtDsEscala = txtDsEscala
            .mskCdEscala = mskCdEscala

            ' Controls for the printing panel, the record-navigation buttons and the lower
            ' settings group. They are assigned the same way as the block above.
            .mskcdEscalaImp = mskcdEscalaImp
            .cmdEscalaAnterior = cmdEscalaAnterior
            .mskData = mskData
            .optInJornadaCiclo = optInJornadaCiclo
            .optInJornadaMovtoEscala = optInJornadaMovtoEscala
            .optHorario0 = optHorario0
            .optHorario1 = optHorario1
            .optHorario2 = optHorario2
            .msknrDiaInicioFalta = msknrDiaInicioFalta
            .msknrDiaInicioPonto = msknrDiaInicioPonto
            .optHorasEscalaFalta = optHorasEscalaFalta
            .optHorasPadraoDiaFalta = optHorasPadraoDiaFalta
            .txtdsRevezamento = txtdsRevezamento
            .sbbButtonBar = sbbButtonBar
            .txtHrSemanal = txtHrSemanal
            .cmdImpressaoCancel = cmdImpressaoCancel
            .pnlGeral = pnlGeral
            .panImpressao = panImpressao
            .cmdImpressaoOK = cmdImpressaoOK
            .cboMes = cboMes
            .cmdPrimeiroEscala = cmdPrimeiroEscala
            .cmdProximo = cmdProximo
            .cmdProximoEscala = cmdProximoEscala
            .cmdUltimoEscala = cmdUltimoEscala
            .lblEscalaImp = lblEscalaImp

        End With
        Return lclControlador
    End Function

    ''' <summary>
    ''' The Leave handlers from here down forward focus-loss events, so the controller's checks for
    ''' each field run when the user leaves that field rather than on each keystroke.
    ''' </summary>
    Private Sub cboRegimeJornada_Leave() Handles cboRegimeJornada.Leave
        Controlador.cboRegimeJornada_Leave()
    End Sub

    Private Sub cboTipoJornada_Leave() Handles cboTipoJornada.Leave
        Controlador.cboTipoJornada_Leave()
    End Sub
    Private Sub cbotmpParc_Leave() Handles cbotmpParc.Leave
        Controlador.cbotmpParc_Leave()
    End Sub
    Private Sub chkContaDiasNaoTrabalhados_Leave() Handles chkContaDiasNaoTrabalhados.Leave
        Controlador.chkContaDiasNaoTrabalhados_Leave()
    End Sub
    Private Sub chkinAjusteFev30Dias_Leave() Handles chkinAjusteFev30Dias.Leave
        Controlador.chkinAjusteFev30Dias_Leave()
    End Sub
    Private Sub chkInAjusteHorasJornada_Leave() Handles chkInAjusteHorasJornada.Leave
        Controlador.chkInAjusteHorasJornada_Leave()
    End Sub

    Private Sub chkInAjusteMes30Dias_Leave() Handles chkInAjusteMes30Dias.Leave
        Controlador.chkInAjusteMes30Dias_Leave()
    End Sub

    Private Sub chkInMesAntFalta_Leave() Handles chkInMesAntFalta.Leave
        Controlador.chkInMesAntFalta_Leave()
    End Sub

    Private Sub chkInMesAntPonto_Leave() Handles chkInMesAntPonto.Leave
        Controlador.chkInMesAntPonto_Leave()
    End Sub

    ''' <summary>
    ''' Click handlers take no arguments and only forward the event, so the controller decides the
    ''' navigation or printing behaviour.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller writes to Cancel comes
    ''' back to the code that raised this unload check.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskDtEscala_ButtonClick() Handles mskDtEscala.ButtonClick
        Controlador.mskDtEscala_ButtonClick()
    End Sub


    Private Sub mskCdEscala_ButtonClick() Handles mskCdEscala.ButtonClick
        Controlador.mskCdEscala_ButtonClick()
    End Sub

    Private Sub mskcdEscalaImp_ButtonClick() Handles mskcdEscalaImp.ButtonClick
        Controlador.mskcdEscalaImp_ButtonClick()
    End Sub
    Private Sub cmdEscalaAnterior_Click() Handles cmdEscalaAnterior.Click
        Controlador.cmdEscalaAnterior_Click()
    End Sub

    ''' <summary>
    ''' The button bar raises named events (Exclui, Grava, Imprime, Limpa), and each one is
    ''' forwarded to a controller method with the matching name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdImpressaoCancel_Click() Handles cmdImpressaoCancel.Click
        Controlador.cmdImpressaoCancel_Click()
    End Sub


    Private Sub cmdImpressaoOK_Click() Handles cmdImpressaoOK.Click
        Controlador.cmdImpressaoOK_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroEscala_Click() Handles cmdPrimeiroEscala.Click
        Controlador.cmdPrimeiroEscala_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub

    Private Sub cmdProximoEscala_Click() Handles cmdProximoEscala.Click
        Controlador.cmdProximoEscala_Click()
    End Sub

    Private Sub cmdUltimoEscala_Click() Handles cmdUltimoEscala.Click
        Controlador.cmdUltimoEscala_Click()
    End Sub

    Private Sub msknrDiaInicioPonto_Leave() Handles msknrDiaInicioPonto.Leave
        Controlador.msknrDiaInicioPonto_Leave()
    End Sub

    ''' <summary>
    ''' Activate and Load both go through Controlador, so whichever of them runs first is the one
    ''' that creates the controller.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        Controlador.Form_Activate()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdEscala_Leave() Handles mskCdEscala.Leave
        Controlador.mskCdEscala_Leave()
    End Sub

    Private Sub mskcdEscalaImp_Leave() Handles mskcdEscalaImp.Leave
        Controlador.mskcdEscalaImp_Leave()
    End Sub

    Private Sub mskDtEscala_Leave() Handles mskDtEscala.Leave
        Controlador.mskDtEscala_Leave()
    End Sub

    Private Sub msknrDiaInicioFalta_Leave() Handles msknrDiaInicioFalta.Leave
        Controlador.msknrDiaInicioFalta_Leave()
    End Sub

    ''' <summary>
    ''' mskNrDias is the only field here that also forwards its Enter event, so the controller can
    ''' act when the field gains focus as well as when it loses it.
    ''' </summary>
    Private Sub mskNrDias_Enter() Handles mskNrDias.Enter
        Controlador.mskNrDias_Enter()
    End Sub

    Private Sub mskNrDias_Leave() Handles mskNrDias.Leave
        Controlador.mskNrDias_Leave()
    End Sub

    Private Sub optHorario0_Leave() Handles optHorario0.Leave
        Controlador.optHorario0_Leave()
    End Sub

    Private Sub optHorario1_Leave() Handles optHorario1.Leave
        Controlador.optHorario1_Leave()
    End Sub

    Private Sub optHorario2_Leave() Handles optHorario2.Leave
        Controlador.optHorario2_Leave()
    End Sub

    Private Sub optInJornadaCiclo_Leave() Handles optInJornadaCiclo.Leave
        Controlador.optInJornadaCiclo_Leave()
    End Sub

    Private Sub optInJornadaMovtoEscala_Leave() Handles optInJornadaMovtoEscala.Leave
        Controlador.optInJornadaMovtoEscala_Leave()
    End Sub

    ''' <summary>
    ''' The grid forwards cell changes, button clicks, focus changes and keystrokes, so the
    ''' controller sees every edit made in the escala grid.
    ''' </summary>
    Private Sub trgEscala_CellChange() Handles trgEscala.CellChange
        Controlador.trgEscala_CellChange()
    End Sub

    Private Sub trgEscala_ButtonClick() Handles trgEscala.ButtonClick
        Controlador.trgEscala_ButtonClick()
    End Sub

    Private Sub trgEscala_Enter() Handles trgEscala.Enter
        Controlador.trgEscala_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so if the controller changes KeyCode, the grid sees the new
    ''' value after this handler returns.
    ''' </summary>
    Private Sub trgEscala_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgEscala.KeyDown
        Controlador.trgEscala_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a character the controller replaces or clears in the grid's key press
    ''' is the one the grid goes on to use.
    ''' </summary>
    Private Sub trgEscala_KeyPress(ByRef KeyAscii As Short) Handles trgEscala.KeyPress
        Controlador.trgEscala_KeyPress(KeyAscii)
    End Sub

    Private Sub trgEscala_Leave() Handles trgEscala.Leave
        Controlador.trgEscala_Leave()
    End Sub

    Private Sub txtDsEscala_Leave() Handles txtDsEscala.Leave
        Controlador.txtDsEscala_Leave()
    End Sub

    Private Sub txtdsRevezamento_Leave() Handles txtdsRevezamento.Leave
        Controlador.txtdsRevezamento_Leave()
    End Sub

    ''' <summary>
    ''' Each hour field forwards both KeyDown, with ByRef KeyCode and Shift, and Leave. The
    ''' controller can therefore filter keys while the user types and check the whole value when
    ''' focus moves away.
    ''' </summary>
    Private Sub txtHrAdicNoturnoMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrAdicNoturnoMensal.KeyDown
        Controlador.txtHrAdicNoturnoMensal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtHrAdicNoturnoMensal_Leave() Handles txtHrAdicNoturnoMensal.Leave
        Controlador.txtHrAdicNoturnoMensal_Leave()
    End Sub

    Private Sub txtHrExcDiurnaMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrExcDiurnaMensal.KeyDown
        Controlador.txtHrExcDiurnaMensal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtHrExcDiurnaMensal_Leave() Handles txtHrExcDiurnaMensal.Leave
        Controlador.txtHrExcDiurnaMensal_Leave()
    End Sub

    Private Sub txtHrExcNoturnaMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrExcNoturnaMensal.KeyDown
        Controlador.txtHrExcNoturnaMensal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtHrExcNoturnaMensal_Leave() Handles txtHrExcNoturnaMensal.Leave
        Controlador.txtHrExcNoturnaMensal_Leave()
    End Sub

    Private Sub txtHrMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrMensal.KeyDown
        Controlador.txtHrMensal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtHrMensal_Leave() Handles txtHrMensal.Leave
        Controlador.txtHrMensal_Leave()
    End Sub

    ''' <summary>
    ''' The weekly-hours field follows the same KeyDown and Leave pairing as the monthly-hours
    ''' fields above.
    ''' </summary>
    Private Sub txtHrSemanal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrSemanal.KeyDown
        Controlador.txtHrSemanal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtHrSemanal_Leave() Handles txtHrSemanal.Leave
        Controlador.txtHrSemanal_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
