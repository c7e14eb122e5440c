' Routes every event of frmTipoDesligamento's controls to Controlador: each Sub here only calls
' the Controlador member with the same name, so the behaviour for check boxes, masked fields,
' navigation buttons, the button bar and the tab control all sits in Controlador. Control passes
' one way, from the control's event through the matching Sub into Controlador, and this part of
' the class keeps no state of its own. Handlers that receive ByRef arguments (key codes, a typed
' character, tab indexes, a Cancel flag) pass them straight on, so a value written during the call
' can reach the event's source.
Partial Class frmTipoDesligamento

    ''' <summary>
    ''' Each check box follows the same pattern. Enter fires when focus arrives, Click on a toggle
    ''' and Leave when focus moves away, so Controlador gets the focus change and the toggle as
    ''' separate calls, in that order of events.
    ''' </summary>
    Private Sub chkin13Salario_Click() Handles chkin13Salario.Click
        Controlador.chkin13Salario_Click()
    End Sub

    Private Sub chkin13Salario_Enter() Handles chkin13Salario.Enter
        Controlador.chkin13Salario_Enter()
    End Sub

    Private Sub chkin13Salario_Leave() Handles chkin13Salario.Leave
        Controlador.chkin13Salario_Leave()
    End Sub

    Private Sub chkin14Salario_Click() Handles chkin14Salario.Click
        Controlador.chkin14Salario_Click()
    End Sub

    Private Sub chkin14Salario_Enter() Handles chkin14Salario.Enter
        Controlador.chkin14Salario_Enter()
    End Sub

    Private Sub chkin14Salario_Leave() Handles chkin14Salario.Leave
        Controlador.chkin14Salario_Leave()
    End Sub

    ''' <summary>
    ''' chkinAvisoPrevio forwards Click and Leave but no Enter, unlike chkin13Salario and
    ''' chkin14Salario. Adding an Enter handler here also needs a matching Controlador member, or
    ''' the call will not compile.
    ''' </summary>
    Private Sub chkinAvisoPrevio_Click() Handles chkinAvisoPrevio.Click
        Controlador.chkinAvisoPrevio_Click()
    End Sub

    Private Sub chkinAvisoPrevio_Leave() Handles chkinAvisoPrevio.Leave
        Controlador.chkinAvisoPrevio_Leave()
    End Sub

    Private Sub chkinFeriasProporcionais_Click() Handles chkinFeriasProporcionais.Click
        Controlador.chkinFeriasProporcionais_Click()
    End Sub

    Private Sub chkinFeriasProporcionais_Enter() Handles chkinFeriasProporcionais.Enter
        Controlador.chkinFeriasProporcionais_Enter()
    End Sub

    Private Sub chkinFeriasProporcionais_Leave() Handles chkinFeriasProporcionais.Leave
        Controlador.chkinFeriasProporcionais_Leave()
    End Sub

    Private Sub chkinFeriasVencidas_Click() Handles chkinFeriasVencidas.Click
        Controlador.chkinFeriasVencidas_Click()
    End Sub

    Private Sub chkinFeriasVencidas_Enter() Handles chkinFeriasVencidas.Enter
        Controlador.chkinFeriasVencidas_Enter()
    End Sub

    Private Sub chkinFeriasVencidas_Leave() Handles chkinFeriasVencidas.Leave
        Controlador.chkinFeriasVencidas_Leave()
    End Sub

    ''' <summary>
    ''' Only Leave is forwarded for chkinRecolheGrfp in this file. A toggle of this box therefore
    ''' reaches Controlador from here only when focus later leaves it.
    ''' </summary>
    Private Sub chkinRecolheGrfp_Leave() Handles chkinRecolheGrfp.Leave
        Controlador.chkinRecolheGrfp_Leave()
    End Sub

    ''' <summary>
    ''' chkinSaldoSalario forwards Click and Enter but has no Leave handler, the opposite of
    ''' chkinRecolheGrfp.
    ''' </summary>
    Private Sub chkinSaldoSalario_Click() Handles chkinSaldoSalario.Click
        Controlador.chkinSaldoSalario_Click()
    End Sub

    Private Sub chkinSaldoSalario_Enter() Handles chkinSaldoSalario.Enter
        Controlador.chkinSaldoSalario_Enter()
    End Sub

    ''' <summary>
    ''' chkinSaldoSalarioAnalitico forwards only Enter, so from this file Controlador is not told
    ''' when that box is clicked or left.
    ''' </summary>
    Private Sub chkinSaldoSalarioAnalitico_Enter() Handles chkinSaldoSalarioAnalitico.Enter
        Controlador.chkinSaldoSalarioAnalitico_Enter()
    End Sub

    ''' <summary>
    ''' This Sub has no Handles clause, so this declaration does not bind it to any event. It runs
    ''' only when something calls it by name.
    ''' </summary>
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' The four mskcdTipoMedia fields, 001 to 004, each forward ButtonClick and Leave separately by
    ''' index. A fifth field would need its own pair of Subs and Controlador members.
    ''' </summary>
    Private Sub mskcdTipoMedia_001_ButtonClick() Handles mskcdTipoMedia_001.ButtonClick
        Controlador.mskcdTipoMedia_001_ButtonClick()
    End Sub

    Private Sub mskcdTipoMedia_002_ButtonClick() Handles mskcdTipoMedia_002.ButtonClick
        Controlador.mskcdTipoMedia_002_ButtonClick()
    End Sub

    Private Sub mskcdTipoMedia_003_ButtonClick() Handles mskcdTipoMedia_003.ButtonClick
        Controlador.mskcdTipoMedia_003_ButtonClick()
    End Sub
    Private Sub mskcdTipoMedia_004_ButtonClick() Handles mskcdTipoMedia_004.ButtonClick
        Controlador.mskcdTipoMedia_004_ButtonClick()
    End Sub

    ''' <summary>
    ''' Only field 001 also forwards Enter. Fields 002 to 004 do not.
    ''' </summary>
    Private Sub mskcdTipoMedia_001_Enter() Handles mskcdTipoMedia_001.Enter
        Controlador.mskcdTipoMedia_001_Enter()
    End Sub

    Private Sub mskMotivoDesligamento_ButtonClick() Handles mskMotivoDesligamento.ButtonClick
        Controlador.mskMotivoDesligamento_ButtonClick()
    End Sub

    Private Sub mskMotivoDesligamento_Leave() Handles mskMotivoDesligamento.Leave
        Controlador.mskMotivoDesligamento_Leave()
    End Sub

    Private Sub mskTipoMedias_ButtonClick() Handles mskTipoMedias.ButtonClick
        Controlador.mskTipoMedias_ButtonClick()
    End Sub

    Private Sub mskTipoMedias_Leave() Handles mskTipoMedias.Leave
        Controlador.mskTipoMedias_Leave()
    End Sub

    Private Sub mskvlMesesMaximo_ButtonClick() Handles mskvlMesesMaximo.ButtonClick
        Controlador.mskvlMesesMaximo_ButtonClick()
    End Sub

    ''' <summary>
    ''' mskCdDesligamento's Leave is handled further down by mskcdDesligamento_Leave. Visual Basic
    ''' ignores case in identifiers, so both Subs are bound to the same control.
    ''' </summary>
    Private Sub mskCdDesligamento_ButtonClick() Handles mskCdDesligamento.ButtonClick
        Controlador.mskCdDesligamento_ButtonClick()
    End Sub
    ''' <summary>
    ''' Exclui, Grava, Imprime and Limpa are events raised by sbbButtonBar. Each one is forwarded
    ''' with no arguments.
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
    ''' <summary>
    ''' The Intervalo and TipoDesl buttons, Primeiro, Anterior, Proximo and Ultimo in each group,
    ''' pass no arguments. Controlador must therefore work out the current position from state it
    ''' can reach itself.
    ''' </summary>
    Private Sub cmdIntervaloAnterior_Click() Handles cmdIntervaloAnterior.Click
        Controlador.cmdIntervaloAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdPrimeiroIntervalo_Click() Handles cmdPrimeiroIntervalo.Click
        Controlador.cmdPrimeiroIntervalo_Click()
    End Sub
    Private Sub cmdPrimeiroTipoDesl_Click() Handles cmdPrimeiroTipoDesl.Click
        Controlador.cmdPrimeiroTipoDesl_Click()
    End Sub
    Private Sub cmdProximoIntervalo_Click() Handles cmdProximoIntervalo.Click
        Controlador.cmdProximoIntervalo_Click()
    End Sub

    Private Sub cmdProximoTipoDesl_Click() Handles cmdProximoTipoDesl.Click
        Controlador.cmdProximoTipoDesl_Click()
    End Sub
    Private Sub cmdTipoDeslAnterior_Click() Handles cmdTipoDeslAnterior.Click
        Controlador.cmdTipoDeslAnterior_Click()
    End Sub
    Private Sub cmdUltimoIntervalo_Click() Handles cmdUltimoIntervalo.Click
        Controlador.cmdUltimoIntervalo_Click()
    End Sub
    Private Sub cmdUltimoTipoDesl_Click() Handles cmdUltimoTipoDesl.Click
        Controlador.cmdUltimoTipoDesl_Click()
    End Sub

    ''' <summary>
    ''' Like Form_Paint, this has no Handles clause. It runs only when called explicitly.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The Handles target mskcdCAGED differs from the Sub name only in case, which Visual Basic
    ''' treats as the same identifier.
    ''' </summary>
    Private Sub MskCdCAGED_Leave() Handles mskcdCAGED.Leave
        Controlador.MskCdCAGED_Leave()
    End Sub

    Private Sub mskcdDesligamento_Leave() Handles mskCdDesligamento.Leave
        Controlador.mskcdDesligamento_Leave()
    End Sub

    Private Sub MskCdRais_Leave() Handles mskCdRais.Leave
        Controlador.MskCdRais_Leave()
    End Sub

    Private Sub MskCdTipoMedia_001_Leave() Handles mskcdTipoMedia_001.Leave
        Controlador.MskCdTipoMedia_001_Leave()
    End Sub

    Private Sub MskCdTipoMedia_002_Leave() Handles mskcdTipoMedia_002.Leave
        Controlador.MskCdTipoMedia_002_Leave()
    End Sub

    Private Sub MskCdTipoMedia_003_Leave() Handles mskcdTipoMedia_003.Leave
        Controlador.MskCdTipoMedia_003_Leave()
    End Sub

    Private Sub MskCdTipoMedia_004_Leave() Handles mskcdTipoMedia_004.Leave
        Controlador.MskCdTipoMedia_004_Leave()
    End Sub

    Private Sub msknrDiasAvisoPrevio_Leave() Handles msknrDiasAvisoPrevio.Leave
        Controlador.msknrDiasAvisoPrevio_Leave()
    End Sub

    Private Sub mskpcFerias_000_Enter() Handles mskpcFerias_000.Enter
        Controlador.mskpcFerias_000_Enter()
    End Sub

    Private Sub mskpcFerias_001_Enter() Handles mskpcFerias_001.Enter
        Controlador.mskpcFerias_001_Enter()
    End Sub

    Private Sub mskpcFerias_002_Enter() Handles mskpcFerias_002.Enter
        Controlador.mskpcFerias_002_Enter()
    End Sub

    Private Sub mskpcFerias_003_Enter() Handles mskpcFerias_003.Enter
        Controlador.mskpcFerias_003_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef Short values. A change made to them during the Controlador call
    ''' can flow back to the control that raised KeyDown. The four mskpcFerias fields each have the
    ''' same Enter, KeyDown and Leave triple.
    ''' </summary>
    Private Sub mskpcFerias_000_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcFerias_000.KeyDown
        Controlador.mskpcFerias_000_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcFerias_001_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcFerias_001.KeyDown
        Controlador.mskpcFerias_001_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcFerias_002_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcFerias_002.KeyDown
        Controlador.mskpcFerias_002_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcFerias_003_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcFerias_003.KeyDown
        Controlador.mskpcFerias_003_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcFerias_000_Leave() Handles mskpcFerias_000.Leave
        Controlador.mskpcFerias_000_Leave()
    End Sub

    Private Sub mskpcFerias_001_Leave() Handles mskpcFerias_001.Leave
        Controlador.mskpcFerias_001_Leave()
    End Sub

    Private Sub mskpcFerias_002_Leave() Handles mskpcFerias_002.Leave
        Controlador.mskpcFerias_002_Leave()
    End Sub

    Private Sub mskpcFerias_003_Leave() Handles mskpcFerias_003.Leave
        Controlador.mskpcFerias_003_Leave()
    End Sub

    ''' <summary>
    ''' mskpcFGTSMulta, and mskpcMultaAtraso below, repeat the mskpcFerias triple of Enter, ByRef
    ''' KeyDown and Leave.
    ''' </summary>
    Private Sub mskpcFGTSMulta_Enter() Handles mskpcFGTSMulta.Enter
        Controlador.mskpcFGTSMulta_Enter()
    End Sub

    Private Sub mskpcFGTSMulta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcFGTSMulta.KeyDown
        Controlador.mskpcFGTSMulta_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcFGTSMulta_Leave() Handles mskpcFGTSMulta.Leave
        Controlador.mskpcFGTSMulta_Leave()
    End Sub

    Private Sub mskpcMultaAtraso_Enter() Handles mskpcMultaAtraso.Enter
        Controlador.mskpcMultaAtraso_Enter()
    End Sub

    Private Sub mskpcMultaAtraso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskpcMultaAtraso.KeyDown
        Controlador.mskpcMultaAtraso_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskpcMultaAtraso_Leave() Handles mskpcMultaAtraso.Leave
        Controlador.mskpcMultaAtraso_Leave()
    End Sub
    ''' <summary>
    ''' mskvlMesesMaximo forwards both ButtonClick and Leave, while mskvlMesesMinimo forwards only
    ''' Leave.
    ''' </summary>
    Private Sub mskvlMesesMaximo_Leave() Handles mskvlMesesMaximo.Leave
        Controlador.mskvlMesesMaximo_Leave()
    End Sub
    Private Sub mskvlMesesMinimo_Leave() Handles mskvlMesesMinimo.Leave
        Controlador.mskvlMesesMinimo_Leave()
    End Sub
    ''' <summary>
    ''' PreviousTab is a ByRef Short handed straight on. Controlador receives the same argument
    ''' SSTab raised, not a copy made by this Sub.
    ''' </summary>
    Private Sub SSTab_Click(ByRef PreviousTab As Short) Handles SSTab.Click
        Controlador.SSTab_Click(PreviousTab)
    End Sub

    Private Sub TxtCdMovimentacaoFgts_Enter() Handles TxtCdMovimentacaoFgts.Enter
        Controlador.TxtCdMovimentacaoFgts_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is the only argument here and is ByRef. A value written to it during the call can
    ''' return to the text box that raised KeyPress.
    ''' </summary>
    Private Sub TxtCdMovimentacaoFgts_KeyPress(ByRef KeyAscii As Short) Handles TxtCdMovimentacaoFgts.KeyPress
        Controlador.TxtCdMovimentacaoFgts_KeyPress(KeyAscii)
    End Sub

    Private Sub TxtCdMovimentacaoFgts_Leave() Handles TxtCdMovimentacaoFgts.Leave
        Controlador.TxtCdMovimentacaoFgts_Leave()
    End Sub

    Private Sub txtcdSaqueFGTS_Leave() Handles txtcdSaqueFGTS.Leave
        Controlador.txtcdSaqueFGTS_Leave()
    End Sub

    Private Sub txtDsDesligamento_Leave() Handles txtdsDesligamento.Leave
        Controlador.txtDsDesligamento_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both ByRef. A value set on Cancel during the Controlador call returns
    ''' to the tab control that raised Changing, which is the path by which the tab change can be
    ''' stopped.
    ''' </summary>
    Private Sub SSTab_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab.Changing
        Controlador.SSTab_Changing(NextTab, Cancel)
    End Sub

End Class
