' Holds the conversion screen's controls but does none of the work itself: each event handler
' passes the call straight on to a controller of type clrConversaoDados. The controller is created
' the first time the Controlador property is read, and it receives the form together with
' references to the form's check boxes, date fields, buttons, frames and drive and folder lists.
' From then on the form and the controller act on the same control instances. Whichever handler
' runs first creates the controller, and every later call reuses it. Form_Load sets the form's
' icon and position before asking the controller to load.
Partial Public Class frmConversaoDados
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrConversaoDados)

    ''' <summary>
    ''' Criação e associação do controlador
    ''' </summary>
    Private glfControlador As clrConversaoDados

    ''' <summary>
    ''' Shadows hides any base member of the same name, so only code that goes through this class or
    ''' through the ISUFormControlado interface reaches this property. The controller is built once
    ''' and then cached in glfControlador.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador() As clrConversaoDados Implements ISUFormControlado(Of clrConversaoDados).Controlador
        Get
            If glfControlador Is Nothing Then
                ' This is the only place the result of CriaAssociaControlador is stored, so every
                ' handler below shares this single instance.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on every call and caches nothing. Code that calls this directly
    ''' instead of reading Controlador gets a second controller that is not stored in
    ''' glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConversaoDados Implements SULibrary.ISUFormControlado(Of clrConversaoDados).CriaAssociaControlador
        ' The object initializer assigns these properties after the constructor has returned, so
        ' the constructor sees only Me and none of the controls listed here. Any property left out
        ' of this list keeps whatever value the constructor leaves in it.
        Return New clrConversaoDados(Me) With _
               {.pnlMsg = pnlMsg, _
                .lblMensagem = lblMensagem, _
                .txtSequencia = txtSequencia, _
                .chkCadfp = chkCadfp, _
                .chkPessoa = chkPessoa, _
                .chkFichaf = chkFichaf, _
                .mskDataAte = mskDataAte, _
                .mskDataDe = mskDataDe, _
                .chkOutrasTabelas = chkOutrasTabelas, _
                .chkTabelas = chkTabelas, _
                .chkTabGener = chkTabGener, _
                .sbbButtonBar = sbbButtonBar, _
                .frmTabelasEspec = frmTabelasEspec, _
                .frmOpcoes = frmOpcoes, _
                .Frame3D2 = Frame3D2, _
                .lblMsg = lblMsg, _
                .chkTabOfic = chkTabOfic, _
                .dirArquivo = dirArquivo, _
                .chkParam = chkParam, _
                .chkCBOCargo = chkCBOCargo, _
                .chkEstadoCivil = chkEstadoCivil, _
                .chkGrauDependencia = chkGrauDependencia, _
                .chkGrauInstrucao = chkGrauInstrucao, _
                .chkGrupoCBOCargo = chkGrupoCBOCargo, _
                .chkIndicadorEconomico = chkIndicadorEconomico, _
                .chkNacionalidade = chkNacionalidade, _
                .chkPais = chkPais, _
                .chkVinculoRais = chkVinculoRais, _
                .chkLotacao = chkLotacao, _
                .chkSindicato = chkSindicato, _
                .chkBanco = chkBanco, _
                .chkHorario = chkHorario, _
                .chkCargo = chkCargo, _
                .chkFaixaSlr = chkFaixaSlr, _
                .chkFuncaoCargo = chkFuncaoCargo, _
                .chkVinculoEmpresa = chkVinculoEmpresa, _
                .ChkProcessoAdmJud = ChkProcessoAdmJud, _
                .chkFundoPrev = chkFundoPrev, _
                .chkSalFamilia = chkSalFamilia, _
                .chkEscala = chkEscala, _
                .chkAfastamento = chkAfastamento, _
                .chkValeTransporte = chkValeTransporte, _
                .chkVerbas = chkVerbas, _
                .chkCadVerbasFixas = chkCadVerbasFixas, _
                .chkMovVar = chkMovVar, _
                .chkHistorico = chkHistorico, _
                .chkRecfr = chkRecfr, _
                .chk13Slr = chk13Slr, _
                .chkFgts = chkFgts, _
                .chkAfastamentosOutros = chkAfastamentosOutros, _
                .chkFaltasOutros = chkFaltasOutros, _
                .chkHistoricoFuncionario = chkHistoricoFuncionario, _
                .chkEvento = chkEvento, _
                .chkTempoServico = chkTempoServico, _
                .chkVerbasFormadoras = chkVerbasFormadoras, _
                .chkFuncionarioEstagio = chkFuncionarioEstagio, _
                .ChkProcessoInsecaoIrrfInss = ChkProcessoInsecaoIrrfInss, _
                .cmdOutrasTabelas = cmdOutrasTabelas, _
                .frmOutrasTabelas = frmOutrasTabelas, _
                .cmdTabelasEspec = cmdTabelasEspec, _
                .cmdTabelasGener = cmdTabelasGener, _
                .frmTabelasGener = frmTabelasGener, _
                .cmdV = cmdV, _
                .cmdVoltaEspec = cmdVoltaEspec, _
                .cmdVoltaOutras = cmdVoltaOutras, _
                .cmdVoltaTabelasGener = cmdVoltaTabelasGener, _
                .Command3D1 = Command3D1, _
                .Command3D2 = Command3D2, _
                .Command3D3 = Command3D3, _
                .drvArquivo = drvArquivo, _
                .drvUnidade = drvUnidade}
    End Function

    ''' <summary>
    ''' Like every handler below, this only forwards the call, so whichever event fires first also
    ''' creates the controller.
    ''' </summary>
    Private Sub chkCadfp_Click() Handles chkCadfp.Click
        Controlador.chkCadfp_Click()
    End Sub

    Private Sub chkFichaf_Click() Handles chkFichaf.Click
        Controlador.chkFichaf_Click()
    End Sub

    Private Sub chkOutrasTabelas_Click() Handles chkOutrasTabelas.Click
        Controlador.chkOutrasTabelas_Click()
    End Sub

    Private Sub chkTabelas_Click() Handles chkTabelas.Click
        Controlador.chkTabelas_Click()
    End Sub

    Private Sub chkTabGener_Click() Handles chkTabGener.Click
        Controlador.chkTabGener_Click()
    End Sub


    ''' <summary>
    ''' No Handles clause links this sub to an event. Cancel and UnloadMode come in by reference and
    ''' are passed on as received.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The button bar's name for the event is handed on unchanged, and the controller chooses what
    ''' to do from it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' The buttons on the two date fields forward to separate controller methods, so each field is
    ''' handled on its own.
    ''' </summary>
    Private Sub mskDataAte_ButtonClick() Handles mskDataAte.ButtonClick
        Controlador.mskDataAte_ButtonClick()
    End Sub

    Private Sub mskDataDe_ButtonClick() Handles mskDataDe.ButtonClick
        Controlador.mskDataDe_ButtonClick()
    End Sub


    ''' <summary>
    ''' The cmdOutrasTabelas, cmdTabelasEspec and cmdTabelasGener buttons and their matching "Volta"
    ''' buttons each forward to a controller method of the same name.
    ''' </summary>
    Private Sub cmdOutrasTabelas_click() Handles cmdOutrasTabelas.Click
        Controlador.cmdOutrasTabelas_click()
    End Sub

    Private Sub cmdTabelasEspec_click() Handles cmdTabelasEspec.Click
        Controlador.cmdTabelasEspec_click()
    End Sub

    Private Sub cmdTabelasGener_Click() Handles cmdTabelasGener.Click
        Controlador.cmdTabelasGener_Click()
    End Sub

    Private Sub cmdV_Click() Handles cmdV.Click
        Controlador.cmdV_Click()
    End Sub

    Private Sub cmdVoltaEspec_Click() Handles cmdVoltaEspec.Click
        Controlador.cmdVoltaEspec_Click()
    End Sub

    Private Sub cmdVoltaOutras_Click() Handles cmdVoltaOutras.Click
        Controlador.cmdVoltaOutras_Click()
    End Sub

    Private Sub cmdVoltaTabelasGener_Click() Handles cmdVoltaTabelasGener.Click
        Controlador.cmdVoltaTabelasGener_Click()
    End Sub

    Private Sub Command3D1_Click() Handles Command3D1.Click
        Controlador.Command3D1_Click()
    End Sub

    Private Sub Command3D2_Click() Handles Command3D2.Click
        Controlador.Command3D2_Click()
    End Sub

    Private Sub Command3D3_Click() Handles Command3D3.Click
        Controlador.Command3D3_Click()
    End Sub

    Private Sub dirArquivo_Click() Handles dirArquivo.Click
        Controlador.dirArquivo_Click()
    End Sub

    ''' <summary>
    ''' The drive list raises both Change and Enter, and each is forwarded separately.
    ''' </summary>
    Private Sub drvArquivo_Change() Handles drvArquivo.Change
        Controlador.drvArquivo_Change()
    End Sub

    Private Sub drvArquivo_Enter() Handles drvArquivo.Enter
        Controlador.drvArquivo_Enter()
    End Sub

    Private Sub drvUnidade_Change() Handles drvUnidade.Change
        Controlador.drvUnidade_Change()
    End Sub

    ''' <summary>
    ''' No Handles clause links this sub to an event.
    ''' </summary>
    Private Sub Form_Load()
        ' Takes the icon from the application's main MDI window so that this form shows the same
        ' icon.
        Me.Icon = modGPLIB.mdiPrincipal.Icon
        Me.Top = 1
        Me.Left = 25
        ' The icon and position are set first, so the controller's load step runs on a form that
        ' is already placed. If no event has fired before this point, this call also creates the
        ' controller.
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Leaving either date field forwards to the controller, which is where that field's value can
    ''' be acted on.
    ''' </summary>
    Private Sub mskDataAte_Leave() Handles mskDataAte.Leave
        Controlador.mskDataAte_Leave()
    End Sub

    ''' <summary>
    ''' Mirrors mskDataAte_Leave for the start date.
    ''' </summary>
    Private Sub mskDataDe_Leave() Handles mskDataDe.Leave
        Controlador.mskDataDe_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
