' Routes every event of the form's controls to a clrCAT controller, so the form holds no logic
' beyond wiring. The Controlador property creates that controller lazily on first use through
' CriaAssociaControlador, which gives the controller references to the form's controls and labels;
' the property then caches it in glfControlador. Each handler below forwards to the controller
' method of the same name. Because every handler reaches the controller through the property,
' whichever event fires first creates it, and all later events share that one instance. The
' designer initialization runs with ObjectIsInitializing set to True and resets it to False
' afterwards.
Partial Class frmCAT

    Implements SULibrary.ISUFormControlado(Of clrCAT)

    ''' <summary>
    ''' Reads never return Nothing, because the first read builds and caches the controller, so
    ''' callers need no null check before using it.
    ''' </summary>
    Public ReadOnly Property Controlador As clrCAT Implements SULibrary.ISUFormControlado(Of clrCAT).Controlador
        Get
            ' Only the first read takes this branch. Later reads reuse the cached instance, so
            ' every handler and caller sees the same controller state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Cache behind Controlador. It stays Nothing until the first read of that property and is
    ''' assigned nowhere else in this class.
    ''' </summary>
    Private glfControlador As clrCAT

    ''' <summary>
    ''' Each call builds, wires and returns a new controller without caching it. Only the instance
    ''' created through Controlador is stored, so calling this directly yields a separate controller
    ''' that the form's handlers never reach.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrCAT Implements ISUFormControlado(Of clrCAT).CriaAssociaControlador

        Dim loControlador As clrCAT

        ' The controller receives the form itself, so it can reach the form as well as the
        ' individual controls assigned below.
        loControlador = New clrCAT(Me)

        ' Control references are copied at the moment of the call, so the controls must already
        ' exist by then. The controller and the form then share the same control objects, and
        ' anything the controller changes on them shows on the form directly.
        loControlador.ckReabertura = ckReabertura
        loControlador.txtCatOrig = txtCatOrig
        loControlador.lblDataCAT = lblDataCAT
        loControlador.mskDtRegistro = mskDtRegistro
        loControlador.cmbAfastado = cmbAfastado
        loControlador.mskDataAtend = mskDataAtend
        loControlador.cmbCatParcial = cmbCatParcial
        loControlador.cmbComunPolic = cmbComunPolic
        loControlador.cmbIdInternacao = cmbIdInternacao
        loControlador.cmbObito = cmbObito
        loControlador.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
        loControlador.txtCdMatricula = txtCdMatricula
        loControlador.txtNmFuncionario = txtNmFuncionario
        loControlador.mskSqContrato = mskSqContrato
        ' The button bar is wired like any field. Its Exclui, Grava and Limpa events still arrive
        ' through the form's handlers further down and are forwarded from there.
        loControlador.sbbButtonBar = sbbButtonBar
        loControlador.mskAgente = mskAgente
        loControlador.mskNroCNES = mskNroCNES
        loControlador.mskCID = mskCID
        loControlador.mskCNPJ = mskCNPJ
        loControlador.mskParteAtingida = mskParteAtingida
        ' The tab container is passed along with the input fields. Its Changing event is also
        ' forwarded below, with by-reference arguments.
        loControlador.ocxtAcidenteTrabalho = ocxtAcidenteTrabalho
        loControlador.mskTpLocal = mskTpLocal
        loControlador.mskTpIncricao = mskTpIncricao
        loControlador.mskDscLocal = mskDscLocal
        loControlador.mskDtAcidente = mskDtAcidente
        loControlador.mskDurTratamento = mskDurTratamento
        loControlador.mskEmissorCAT = mskEmissorCAT
        loControlador.mskEndAcidente = mskEndAcidente
        loControlador.mskHoraAtend = mskHoraAtend
        loControlador.mskHorasTrab = mskHorasTrab
        loControlador.mskTpAcidente = mskTpAcidente
        loControlador.mskHrAcidente = mskHrAcidente
        loControlador.mskLater = mskLater
        loControlador.mskLesao = mskLesao
        loControlador.mskMunicAcidente = mskMunicAcidente
        loControlador.mskUFAcidente = mskUFAcidente
        loControlador.mskNomeEmitente = mskNomeEmitente
        loControlador.mskNrInscricao = mskNrInscricao
        loControlador.mskNroIncricao = mskNroIncricao
        loControlador.mskNumero = mskNumero
        loControlador.mskTpRegistro = mskTpRegistro
        loControlador.mskObs = mskObs
        loControlador.mskSitGeradora = mskSitGeradora
        loControlador.mskTpCAT = mskTpCAT
        loControlador.mskNumeroAcidente = mskNumeroAcidente
        loControlador.mskObservacao = mskObservacao
        loControlador.mskDiagnostico = mskDiagnostico
        loControlador.mskDescComp = mskDescComp
        loControlador.mskOrgaoClasse = mskOrgaoClasse
        loControlador.mskUF = mskUF
        ' The five labels are wired as well, so the controller can reach them in the same way as
        ' the inputs.
        loControlador.lblComunicPolic = lblComunicPolic
        loControlador.lblObito = lblObito
        loControlador.lblCatParcial = lblCatParcial
        loControlador.lblAfastado = lblAfastado
        loControlador.lblIdInter = lblIdInter
        ' Every field listed above is set on the returned controller. A control on the form that
        ' is not assigned here stays unset in the controller.
        Return loControlador
    End Function
    ''' <summary>
    ''' From here on each handler is a one-line forward. The first one to fire triggers creation of
    ''' the controller through the property getter.
    ''' </summary>
    Private Sub ckReabertura_Click() Handles ckReabertura.Click
        Controlador.ckReabertura_Click()
    End Sub
    Private Sub ckReabertura_Leave() Handles ckReabertura.Leave
        Controlador.ckReabertura_Leave()
    End Sub
    Private Sub cmbAfastado_Leave() Handles cmbAfastado.Leave
        Controlador.cmbAfastado_Leave()
    End Sub
    Private Sub cmbCatParcial_Leave() Handles cmbCatParcial.Leave
        Controlador.cmbCatParcial_Leave()
    End Sub
    Private Sub cmbComunPolic_Leave() Handles cmbComunPolic.Leave
        Controlador.cmbComunPolic_Leave()
    End Sub
    Private Sub cmbIdInternacao_Leave() Handles cmbIdInternacao.Leave
        Controlador.cmbIdInternacao_Leave()
    End Sub
    Private Sub cmbObito_Leave() Handles cmbObito.Leave
        Controlador.cmbObito_Leave()
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    ''' <summary>
    ''' Forwards the load step. The controller it reaches is created at this point if no earlier
    ''' event has already done so.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is passed ByRef, so whatever value the controller assigns to it is visible to this
    ''' method's caller after the call returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    ''' <summary>
    ''' For fields with both ButtonClick and Leave, the two events go to separate controller
    ''' methods. Which one runs depends on whether the control's button was pressed or focus moved
    ''' away.
    ''' </summary>
    Private Sub mskAgente_ButtonClick() Handles mskAgente.ButtonClick
        Controlador.mskAgente_ButtonClick()
    End Sub
    Private Sub mskAgente_Leave() Handles mskAgente.Leave
        Controlador.mskAgente_Leave()
    End Sub
    Private Sub mskCID_Leave() Handles mskCID.Leave
        Controlador.mskCID_Leave()
    End Sub
    Private Sub mskCNPJ_Leave() Handles mskCNPJ.Leave
        Controlador.mskCNPJ_Leave()
    End Sub
    Private Sub mskDataAtend_ButtonClick() Handles mskDataAtend.ButtonClick
        Controlador.mskDataAtend_ButtonClick()
    End Sub
    Private Sub mskDataAtend_Leave() Handles mskDataAtend.Leave
        Controlador.mskDataAtend_Leave()
    End Sub
    Private Sub mskDscLocal_Leave() Handles mskDscLocal.Leave
        Controlador.mskDscLocal_Leave()
    End Sub
    Private Sub mskDtAcidente_ButtonClick() Handles mskDtAcidente.ButtonClick
        Controlador.mskDtAcidente_ButtonClick()
    End Sub
    Private Sub mskDtAcidente_Leave() Handles mskDtAcidente.Leave
        Controlador.mskDtAcidente_Leave()
    End Sub
    Private Sub mskDtRegistro_ButtonClick() Handles mskDtRegistro.ButtonClick
        Controlador.mskDtRegistro_ButtonClick()
    End Sub
    Private Sub mskDtRegistro_Leave() Handles mskDtRegistro.Leave
        Controlador.mskDtRegistro_Leave()
    End Sub
    Private Sub mskDurTratamento_Leave() Handles mskDurTratamento.Leave
        Controlador.mskDurTratamento_Leave()
    End Sub
    Private Sub mskEmissorCAT_ButtonClick() Handles mskEmissorCAT.ButtonClick
        Controlador.mskEmissorCAT_ButtonClick()
    End Sub
    Private Sub mskEmissorCAT_Leave() Handles mskEmissorCAT.Leave
        Controlador.mskEmissorCAT_Leave()
    End Sub
    Private Sub mskEndAcidente_Leave() Handles mskEndAcidente.Leave
        Controlador.mskEndAcidente_Leave()
    End Sub
    Private Sub mskHoraAtend_Leave() Handles mskHoraAtend.Leave
        Controlador.mskHoraAtend_Leave()
    End Sub
    Private Sub mskHorasTrab_Leave() Handles mskHorasTrab.Leave
        Controlador.mskHorasTrab_Leave()
    End Sub
    Private Sub mskHrAcidente_Leave() Handles mskHrAcidente.Leave
        Controlador.mskHrAcidente_Leave()
    End Sub
    Private Sub mskLater_ButtonClick() Handles mskLater.ButtonClick
        Controlador.mskLater_ButtonClick()
    End Sub
    Private Sub mskLater_Leave() Handles mskLater.Leave
        Controlador.mskLater_Leave()
    End Sub
    Private Sub mskLesao_ButtonClick() Handles mskLesao.ButtonClick
        Controlador.mskLesao_ButtonClick()
    End Sub
    Private Sub mskLesao_Leave() Handles mskLesao.Leave
        Controlador.mskLesao_Leave()
    End Sub
    ''' <summary>
    ''' Change handlers exist for only four controls: mskMunicAcidente, mskTpIncricao, mskUF and
    ''' txtCatOrig. They run when the value changes rather than when focus leaves.
    ''' </summary>
    Private Sub mskMunicAcidente_Change() Handles mskMunicAcidente.Change
        Controlador.mskMunicAcidente_Change()
    End Sub
    Private Sub mskMunicAcidente_ButtonClick() Handles mskMunicAcidente.ButtonClick
        Controlador.mskMunicAcidente_ButtonClick()
    End Sub
    Private Sub mskMunicAcidente_Leave() Handles mskMunicAcidente.Leave
        Controlador.mskMunicAcidente_Leave()
    End Sub
    Private Sub mskNomeEmitente_Leave() Handles mskNomeEmitente.Leave
        Controlador.mskNomeEmitente_Leave()
    End Sub
    ''' <summary>
    ''' The handler and controller method are spelled msknrInscricao while the control is
    ''' mskNrInscricao. Visual Basic identifiers ignore case, so these are the same names.
    ''' </summary>
    Private Sub msknrInscricao_Leave() Handles mskNrInscricao.Leave
        Controlador.msknrInscricao_Leave()
    End Sub
    ''' <summary>
    ''' mskNroIncricao is a separate control from mskNrInscricao, with its own controller method.
    ''' </summary>
    Private Sub mskNroIncricao_Leave() Handles mskNroIncricao.Leave
        Controlador.mskNroIncricao_Leave()
    End Sub
    Private Sub mskNumero_ButtonClick() Handles mskNumero.ButtonClick
        Controlador.mskNumero_ButtonClick()
    End Sub
    Private Sub mskNumero_Leave() Handles mskNumero.Leave
        Controlador.mskNumero_Leave()
    End Sub
    Private Sub mskNumeroAcidente_Leave() Handles mskNumeroAcidente.Leave
        Controlador.mskNumeroAcidente_Leave()
    End Sub
    Private Sub mskObs_Leave() Handles mskObs.Leave
        Controlador.mskObs_Leave()
    End Sub
    Private Sub mskObservacao_Leave() Handles mskObservacao.Leave
        Controlador.mskObservacao_Leave()
    End Sub
    Private Sub mskOrgaoClasse_ButtonClick() Handles mskOrgaoClasse.ButtonClick
        Controlador.mskOrgaoClasse_ButtonClick()
    End Sub
    Private Sub mskOrgaoClasse_Leave() Handles mskOrgaoClasse.Leave
        Controlador.mskOrgaoClasse_Leave()
    End Sub
    Private Sub mskParteAtingida_ButtonClick() Handles mskParteAtingida.ButtonClick
        Controlador.mskParteAtingida_ButtonClick()
    End Sub
    Private Sub mskParteAtingida_Leave() Handles mskParteAtingida.Leave
        Controlador.mskParteAtingida_Leave()
    End Sub
    Private Sub mskSitGeradora_ButtonClick() Handles mskSitGeradora.ButtonClick
        Controlador.mskSitGeradora_ButtonClick()
    End Sub
    Private Sub mskSitGeradora_Leave() Handles mskSitGeradora.Leave
        Controlador.mskSitGeradora_Leave()
    End Sub
    Private Sub mskTpAcidente_ButtonClick() Handles mskTpAcidente.ButtonClick
        Controlador.mskTpAcidente_ButtonClick()
    End Sub
    Private Sub mskTpAcidente_Leave() Handles mskTpAcidente.Leave
        Controlador.mskTpAcidente_Leave()
    End Sub
    Private Sub mskTpCAT_ButtonClick() Handles mskTpCAT.ButtonClick
        Controlador.mskTpCAT_ButtonClick()
    End Sub
    Private Sub mskTpCAT_Leave() Handles mskTpCAT.Leave
        Controlador.mskTpCAT_Leave()
    End Sub
    ''' <summary>
    ''' Like the other Change handlers, this one can run several times before the matching Leave
    ''' handler runs once.
    ''' </summary>
    Private Sub mskTpIncricao_Change() Handles mskTpIncricao.Change
        Controlador.mskTpIncricao_Change()
    End Sub
    Private Sub mskTpIncricao_ButtonClick() Handles mskTpIncricao.ButtonClick
        Controlador.mskTpIncricao_ButtonClick()
    End Sub
    Private Sub mskTpIncricao_Leave() Handles mskTpIncricao.Leave
        Controlador.mskTpIncricao_Leave()
    End Sub
    Private Sub mskTpLocal_ButtonClick() Handles mskTpLocal.ButtonClick
        Controlador.mskTpLocal_ButtonClick()
    End Sub
    Private Sub mskTpLocal_Leave() Handles mskTpLocal.Leave
        Controlador.mskTpLocal_Leave()
    End Sub
    Private Sub mskTpRegistro_ButtonClick() Handles mskTpRegistro.ButtonClick
        Controlador.mskTpRegistro_ButtonClick()
    End Sub
    Private Sub mskTpRegistro_Leave() Handles mskTpRegistro.Leave
        Controlador.mskTpRegistro_Leave()
    End Sub
    Private Sub mskUF_Change() Handles mskUF.Change
        Controlador.mskUF_Change()
    End Sub
    Private Sub mskUF_ButtonClick() Handles mskUF.ButtonClick
        Controlador.mskUF_ButtonClick()
    End Sub
    Private Sub mskUF_Leave() Handles mskUF.Leave
        Controlador.mskUF_Leave()
    End Sub
    Private Sub mskUFAcidente_Leave() Handles mskUFAcidente.Leave
        Controlador.mskUFAcidente_Leave()
    End Sub
    ''' <summary>
    ''' The button bar's Exclui, Grava and Limpa events each map one to one onto a controller
    ''' method, with no checks added by the form.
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
    ''' txtCatOrig is the only txt-prefixed control that has Change, ButtonClick and Leave handlers
    ''' all forwarded.
    ''' </summary>
    Private Sub txtCatOrig_Change() Handles txtCatOrig.Change
        Controlador.txtCatOrig_Change()
    End Sub
    Private Sub txtCatOrig_ButtonClick() Handles txtCatOrig.ButtonClick
        Controlador.txtCatOrig_ButtonClick()
    End Sub
    Private Sub txtCatOrig_Leave() Handles txtCatOrig.Leave
        Controlador.txtCatOrig_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are both ByRef, so values the controller assigns to them flow back to the
    ''' code that raised Changing on the tab control.
    ''' </summary>
    Private Sub ocxtAcidenteTrabalho_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles ocxtAcidenteTrabalho.Changing
        Controlador.ocxtAcidenteTrabalho_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
