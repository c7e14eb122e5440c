' A data-entry form that does no work itself: every control event it handles is passed on to one
' controller object, which also gets references to the form and its input controls. The controller
' is built lazily by the Controlador property and kept in a private field, so the first handler
' that runs creates it and later events reuse that same instance. Event arguments declared ByRef
' are passed straight through, so the controller can change them. The form only wires events;
' validation, lookups, saving and clearing live in the controller.
Partial Class frmSELLEBEXSiapcCadastro
    Implements SULibrary.ISUFormControlado(Of clrSELLEBEXSiapcCadastro)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read, and is then kept for
    ''' the form's lifetime.
    ''' </summary>
    Private glfControlador As clrSELLEBEXSiapcCadastro
    Public ReadOnly Property Controlador() As clrSELLEBEXSiapcCadastro Implements SULibrary.ISUFormControlado(Of clrSELLEBEXSiapcCadastro).Controlador
        Get
            ' Returning the cached instance keeps the controller's state, such as loaded data,
            ' shared across all events instead of rebuilding it on each event.
            If (Not glfControlador Is Nothing) Then
                Return glfControlador
            End If
            ' Only this property stores the result. Calling CriaAssociaControlador directly builds
            ' a fresh controller each time and leaves the cached one unchanged.
            glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSELLEBEXSiapcCadastro Implements ISUFormControlado(Of clrSELLEBEXSiapcCadastro).CriaAssociaControlador
        ' The controller gets the form through its constructor. It then gets each control below by
        ' reference, copied at this moment, so it reads and writes the same controls the user
        ' sees.
        Dim controlador As clrSELLEBEXSiapcCadastro = New clrSELLEBEXSiapcCadastro(Me)
        controlador.cboTpInscricao = Me.cboTpInscricao
        controlador.mskCNPJ = Me.mskCNPJ
        controlador.sbbButtonBar = Me.sbbButtonBar
        controlador.mskCdCadastro = Me.mskCdCadastro
        controlador.txtnmEntidade = Me.txtnmEntidade
        controlador.mskDtFim = Me.mskDtFim
        controlador.mskDtInicio = Me.mskDtInicio
        controlador.msknrCRC = Me.msknrCRC
        controlador.msknrTelefonePrestadora = Me.msknrTelefonePrestadora
        controlador.txtDsCadastro = Me.txtDsCadastro
        controlador.txtnmTitular = Me.txtnmTitular
        controlador.txtdsCargoTitular = Me.txtdsCargoTitular
        controlador.txtnmRespEpoca = Me.txtnmRespEpoca
        controlador.txtdsCargoRespEpoca = Me.txtdsCargoRespEpoca
        controlador.txtnmPrestadora = Me.txtnmPrestadora
        controlador.txtnmRespPrestadora = Me.txtnmRespPrestadora
        controlador.txtnmRespGeracao = Me.txtnmRespGeracao
        controlador.txtdsCargoRespGeracao = Me.txtdsCargoRespGeracao
        controlador.txtnmContabilista = Me.txtnmContabilista
        controlador.txtnmRespControle = Me.txtnmRespControle
        controlador.txtdsCargoRespControle = Me.txtdsCargoRespControle
        controlador.txtdsObs = Me.txtdsObs
        Return controlador
    End Function

#Region "Código inserido pelo desenvolvedor"

    ''' <summary>
    ''' The combo box's focus and key events all go to the controller, so any checks on the
    ''' inscription type run there.
    ''' </summary>
    Private Sub cboTpInscricao_Enter() Handles cboTpInscricao.Enter
        Controlador.cboTpInscricao_Enter()
    End Sub


    ''' <summary>
    ''' KeyCode and Shift stay ByRef along the whole path, so a value the controller writes, for
    ''' example to suppress a key, reaches the code that raised the event.
    ''' </summary>
    Private Sub cboTpInscricao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTpInscricao.KeyDown
        Controlador.cboTpInscricao_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub cboTpInscricao_Leave() Handles cboTpInscricao.Leave
        Controlador.cboTpInscricao_Leave()
    End Sub


    ''' <summary>
    ''' Cancel and UnloadMode are passed by reference, so whatever the controller sets decides what
    ''' the unload sequence sees after this handler returns.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles Me.QueryUnload
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub


    ''' <summary>
    ''' The masked fields raise ButtonClick for their embedded button, separate from Leave. The
    ''' controller handles the two cases in different methods.
    ''' </summary>
    Private Sub mskCdCadastro_ButtonClick() Handles mskCdCadastro.ButtonClick
        Controlador.mskCdCadastro_ButtonClick()
    End Sub


    Private Sub mskCNPJ_ButtonClick() Handles mskCNPJ.ButtonClick
        Controlador.mskCNPJ_ButtonClick()
    End Sub


    Private Sub mskCNPJ_Leave() Handles mskCNPJ.Leave
        Controlador.mskCNPJ_Leave()
    End Sub


    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
        Controlador.mskDtFim_Leave()
    End Sub


    Private Sub mskDtInicio_Leave() Handles mskDtInicio.Leave
        Controlador.mskDtInicio_Leave()
    End Sub


    Private Sub msknrCRC_Leave() Handles msknrCRC.Leave
        Controlador.msknrCRC_Leave()
    End Sub


    Private Sub msknrTelefonePrestadora_Enter() Handles msknrTelefonePrestadora.Enter
        Controlador.msknrTelefonePrestadora_Enter()
    End Sub


    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or clear the typed character before the
    ''' control uses it.
    ''' </summary>
    Private Sub msknrTelefonePrestadora_KeyPress(ByRef KeyAscii As Short) Handles msknrTelefonePrestadora.KeyPress
        Controlador.msknrTelefonePrestadora_KeyPress(KeyAscii)
    End Sub


    Private Sub msknrTelefonePrestadora_Leave() Handles msknrTelefonePrestadora.Leave
        Controlador.msknrTelefonePrestadora_Leave()
    End Sub


    ''' <summary>
    ''' The button bar's delete, save and clear commands carry no arguments. The controller works
    ''' only from the control references it was given.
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
    ''' Load reaches the controller through the property like every other handler. Creation does not
    ''' depend on Load running first.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub


    ''' <summary>
    ''' The handler name uses a lower-case c, but Visual Basic names ignore case, so it binds to
    ''' mskCdCadastro and calls the matching controller method.
    ''' </summary>
    Private Sub mskcdCadastro_Leave() Handles mskCdCadastro.Leave
        Controlador.mskcdCadastro_Leave()
    End Sub


    Private Sub txtDsCadastro_Leave() Handles txtDsCadastro.Leave
        Controlador.txtDsCadastro_Leave()
    End Sub


    Private Sub txtdsCargoRespControle_ButtonClick() Handles txtdsCargoRespControle.ButtonClick
        Controlador.txtdsCargoRespControle_ButtonClick()
    End Sub


    Private Sub txtdsCargoRespControle_Leave() Handles txtdsCargoRespControle.Leave
        Controlador.txtdsCargoRespControle_Leave()
    End Sub


    ''' <summary>
    ''' Some fields react on Change, which runs on every edit, instead of on Leave. The controller
    ''' method runs once per keystroke-level change.
    ''' </summary>
    Private Sub txtdsCargoRespEpoca_Change() Handles txtdsCargoRespEpoca.Change
        Controlador.txtdsCargoRespEpoca_Change()
    End Sub


    Private Sub txtdsCargoRespEpoca_ButtonClick() Handles txtdsCargoRespEpoca.ButtonClick
        Controlador.txtdsCargoRespEpoca_ButtonClick()
    End Sub


    Private Sub txtdsCargoRespGeracao_ButtonClick() Handles txtdsCargoRespGeracao.ButtonClick
        Controlador.txtdsCargoRespGeracao_ButtonClick()
    End Sub


    Private Sub txtdsCargoRespGeracao_Leave() Handles txtdsCargoRespGeracao.Leave
        Controlador.txtdsCargoRespGeracao_Leave()
    End Sub


    Private Sub txtdsCargoTitular_ButtonClick() Handles txtdsCargoTitular.ButtonClick
        Controlador.txtdsCargoTitular_ButtonClick()
    End Sub


    Private Sub txtdsCargoTitular_Leave() Handles txtdsCargoTitular.Leave
        Controlador.txtdsCargoTitular_Leave()
    End Sub


    Private Sub txtdsObs_Leave() Handles txtdsObs.Leave
        Controlador.txtdsObs_Leave()
    End Sub


    Private Sub txtnmContabilista_ButtonClick() Handles txtnmContabilista.ButtonClick
        Controlador.txtnmContabilista_ButtonClick()
    End Sub


    Private Sub txtnmContabilista_Leave() Handles txtnmContabilista.Leave
        Controlador.txtnmContabilista_Leave()
    End Sub


    Private Sub txtnmEntidade_ButtonClick() Handles txtnmEntidade.ButtonClick
        Controlador.txtnmEntidade_ButtonClick()
    End Sub


    Private Sub txtnmEntidade_Leave() Handles txtnmEntidade.Leave
        Controlador.txtnmEntidade_Leave()
    End Sub


    ''' <summary>
    ''' Like the other Change handlers here, it runs on every text change in the service-provider
    ''' name box.
    ''' </summary>
    Private Sub txtnmPrestadora_Change() Handles txtnmPrestadora.Change
        Controlador.txtnmPrestadora_Change()
    End Sub


    Private Sub txtnmRespControle_ButtonClick() Handles txtnmRespControle.ButtonClick
        Controlador.txtnmRespControle_ButtonClick()
    End Sub


    Private Sub txtnmRespControle_Leave() Handles txtnmRespControle.Leave
        Controlador.txtnmRespControle_Leave()
    End Sub


    ''' <summary>
    ''' Both the name and cargo boxes for this group are wired to Change and ButtonClick, but not to
    ''' Leave.
    ''' </summary>
    Private Sub txtnmRespEpoca_Change() Handles txtnmRespEpoca.Change
        Controlador.txtnmRespEpoca_Change()
    End Sub


    Private Sub txtnmRespEpoca_ButtonClick() Handles txtnmRespEpoca.ButtonClick
        Controlador.txtnmRespEpoca_ButtonClick()
    End Sub


    Private Sub txtnmRespGeracao_ButtonClick() Handles txtnmRespGeracao.ButtonClick
        Controlador.txtnmRespGeracao_ButtonClick()
    End Sub


    Private Sub txtnmRespGeracao_Leave() Handles txtnmRespGeracao.Leave
        Controlador.txtnmRespGeracao_Leave()
    End Sub


    ''' <summary>
    ''' This field has no Leave handler, so edits reach the controller only through Change and the
    ''' lookup button.
    ''' </summary>
    Private Sub txtnmRespPrestadora_Change() Handles txtnmRespPrestadora.Change
        Controlador.txtnmRespPrestadora_Change()
    End Sub


    Private Sub txtnmRespPrestadora_ButtonClick() Handles txtnmRespPrestadora.ButtonClick
        Controlador.txtnmRespPrestadora_ButtonClick()
    End Sub


    Private Sub txtnmTitular_ButtonClick() Handles txtnmTitular.ButtonClick
        Controlador.txtnmTitular_ButtonClick()
    End Sub


    ''' <summary>
    ''' Leaving the holder-name field sends control to the controller, just as the name fields above
    ''' do, which completes the set of forwarded events.
    ''' </summary>
    Private Sub txtnmTitular_Leave() Handles txtnmTitular.Leave
        Controlador.txtnmTitular_Leave()
    End Sub
#End Region


End Class
