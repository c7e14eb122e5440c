' Forwards every event of its controls to one clrEstruturaPlanoConta controller and holds no logic
' of its own. The controller is built on first use through the Controlador property, which calls
' CriaAssociaControlador. That call hands the controller the form and assigns seventeen of the
' form's controls to its members. The result is then cached in glfControlador, so every later
' event reaches the same instance and shares its state. Each handler calls the controller method
' of the same name, so the behavior of the fields, the grid and the button bar lives in the
' controller.
Partial Class frmEstruturaPlanoConta
Implements SULibrary.ISUFormControlado(Of clrEstruturaPlanoConta)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, and is never replaced
    ''' after that.
    ''' </summary>
    Private glfControlador As clrEstruturaPlanoConta

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Builds a new controller each time it is called. Only the Controlador property caches one, so
    ''' a direct call here gives a second, separate instance that does not share state with the one
    ''' the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEstruturaPlanoConta Implements ISUFormControlado(Of clrEstruturaPlanoConta).CriaAssociaControlador
        ' The With initializer assigns these control members only after the constructor taking Me
        ' has returned. Code inside that constructor therefore still sees them unset, and must
        ' reach controls through the form instead.
        Return New Torravo.GP.clrEstruturaPlanoConta(Me) With {
            .cbotpCampo = cbotpCampo, .mskvlTamanhoCampo = mskvlTamanhoCampo, .cbovlDecimaisCampo = cbovlDecimaisCampo, .mskvlMinimo = mskvlMinimo, .mskvlMaximo = mskvlMaximo, .chkidConsistencia = chkidConsistencia, .tgrCampoDeBoletim = tgrCampoDeBoletim, .chkidObrigatorio = chkidObrigatorio, .mskcdtipointegracao = mskcdtipointegracao, .msknrVariavelCampo = msknrVariavelCampo, .sbbButtonBar = sbbButtonBar, .txtdsLabelTela = txtdsLabelTela, .msknrSequenciaBoletim = msknrSequenciaBoletim, .txtdsLabelRelatorio = txtdsLabelRelatorio, .txtdsMsgRodape = txtdsMsgRodape, .lbldsTipoIntegracao = lbldsTipoIntegracao, .lblTipodeCampo = lblTipodeCampo
        }
    End Function

    Public ReadOnly Property Controlador() As clrEstruturaPlanoConta Implements SULibrary.ISUFormControlado(Of clrEstruturaPlanoConta).Controlador
        Get
            ' Creates the controller lazily, so whichever event or call reads this property first
            ' triggers creation. No handler needs an explicit setup step before it runs.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The handlers below all follow one pattern: read Controlador, which may create it, then call
    ''' its method of the same name with the same arguments.
    ''' </summary>
    Private Sub cbotpCampo_Enter() Handles cbotpCampo.Enter
        Controlador.cbotpCampo_Enter()
    End Sub

    Private Sub cbotpCampo_Leave() Handles cbotpCampo.Leave
        Controlador.cbotpCampo_Leave()
    End Sub

    Private Sub cbovlDecimaisCampo_Enter() Handles cbovlDecimaisCampo.Enter
        Controlador.cbovlDecimaisCampo_Enter()
    End Sub

    Private Sub cbovlDecimaisCampo_Leave() Handles cbovlDecimaisCampo.Leave
        Controlador.cbovlDecimaisCampo_Leave()
    End Sub

    Private Sub chkidConsistencia_Click() Handles chkidConsistencia.Click
        Controlador.chkidConsistencia_Click()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift arrive by reference and are passed straight on. Whether the controller's
    ''' changes reach the caller depends on how its own method declares them.
    ''' </summary>
    Private Sub chkidConsistencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkidConsistencia.KeyDown
        Controlador.chkidConsistencia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkidConsistencia_Leave() Handles chkidConsistencia.Leave
        Controlador.chkidConsistencia_Leave()
    End Sub

    Private Sub chkidObrigatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkidObrigatorio.KeyDown
        Controlador.chkidObrigatorio_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkidObrigatorio_Leave() Handles chkidObrigatorio.Leave
        Controlador.chkidObrigatorio_Leave()
    End Sub

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
    End Sub

    Private Sub msknrVariavelCampo_ButtonClick() Handles msknrVariavelCampo.ButtonClick
        Controlador.msknrVariavelCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's delete, save, print and clear actions each map one-to-one to controller
    ''' methods. No check or confirmation happens at this level.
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

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Form_Load, Form_Paint and Form_Unload carry no Handles clause, unlike the other handlers
    ''' here.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is forwarded as received. Any effect on closing the form comes from the controller's
    ''' handling of it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub msknrSequenciaBoletim_Enter() Handles msknrSequenciaBoletim.Enter
        Controlador.msknrSequenciaBoletim_Enter()
    End Sub

    Private Sub msknrSequenciaBoletim_Leave() Handles msknrSequenciaBoletim.Leave
        Controlador.msknrSequenciaBoletim_Leave()
    End Sub

    Private Sub msknrVariavelCampo_Enter() Handles msknrVariavelCampo.Enter
        Controlador.msknrVariavelCampo_Enter()
    End Sub

    Private Sub msknrVariavelCampo_Leave() Handles msknrVariavelCampo.Leave
        Controlador.msknrVariavelCampo_Leave()
    End Sub

    Private Sub mskvlMaximo_Enter() Handles mskvlMaximo.Enter
        Controlador.mskvlMaximo_Enter()
    End Sub

    Private Sub mskvlMaximo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMaximo.KeyDown
        Controlador.mskvlMaximo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskvlMaximo_Leave() Handles mskvlMaximo.Leave
        Controlador.mskvlMaximo_Leave()
    End Sub

    Private Sub mskvlMinimo_Enter() Handles mskvlMinimo.Enter
        Controlador.mskvlMinimo_Enter()
    End Sub

    Private Sub mskvlMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMinimo.KeyDown
        Controlador.mskvlMinimo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskvlMinimo_Leave() Handles mskvlMinimo.Leave
        Controlador.mskvlMinimo_Leave()
    End Sub

    Private Sub mskvlTamanhoCampo_Enter() Handles mskvlTamanhoCampo.Enter
        Controlador.mskvlTamanhoCampo_Enter()
    End Sub

    Private Sub mskvlTamanhoCampo_Leave() Handles mskvlTamanhoCampo.Leave
        Controlador.mskvlTamanhoCampo_Leave()
    End Sub

    Private Sub tgrCampoDeBoletim_CellChange() Handles tgrCampoDeBoletim.CellChange
        Controlador.tgrCampoDeBoletim_CellChange()
    End Sub

    Private Sub tgrCampoDeBoletim_Enter() Handles tgrCampoDeBoletim.Enter
        Controlador.tgrCampoDeBoletim_Enter()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller gets the inserted row index but cannot change it
    ''' here.
    ''' </summary>
    Private Sub tgrCampoDeBoletim_RowInsert(ByVal Row As Integer) Handles tgrCampoDeBoletim.RowInsert
        Controlador.tgrCampoDeBoletim_RowInsert(Row)
    End Sub

    Private Sub tgrCampoDeBoletim_RowDelete(ByVal Row As Integer) Handles tgrCampoDeBoletim.RowDelete
        Controlador.tgrCampoDeBoletim_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is forwarded from a by-reference parameter. Any filtering of typed grid keys is up
    ''' to the controller.
    ''' </summary>
    Private Sub tgrCampoDeBoletim_KeyPress(ByRef KeyAscii As Short) Handles tgrCampoDeBoletim.KeyPress
        Controlador.tgrCampoDeBoletim_KeyPress(KeyAscii)
    End Sub

    Private Sub txtdsLabelRelatorio_Leave() Handles txtdsLabelRelatorio.Leave
        Controlador.txtdsLabelRelatorio_Leave()
    End Sub

    Private Sub txtdsLabelTela_Leave() Handles txtdsLabelTela.Leave
        Controlador.txtdsLabelTela_Leave()
    End Sub
End Class
