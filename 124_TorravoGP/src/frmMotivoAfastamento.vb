' A Windows form whose behaviour lives entirely in a clrMotivoAfastamento controller; every event
' handler in the class only forwards to it. The controller is created lazily on first use of
' Controlador, receives the form itself, and is then handed references to the form's controls,
' including the button bar, the navigation buttons, the tab control and the interval grid. After
' that, each Leave, Click, ButtonClick, KeyDown, MouseDown, grid or tab event calls the controller
' method of the same name and passes any event arguments through unchanged. Disposal releases the
' designer component container first and then always defers to the base form.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMotivoAfastamento
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrMotivoAfastamento)
    'OBSERVAÇÃO: 
    '                   Codigo  do Form  alterado por precisar ser mexido pelo Visual basic 6

    Private glfControlador As clrMotivoAfastamento
    ''' <summary>
    ''' Container for designer-created components; Dispose releases it only when disposing is True
    ''' and the container has actually been set.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these controls. Reassigning a field
    ''' moves its handlers to the new control, but the controller keeps whatever reference it
    ''' received when it was created.
    ''' </summary>
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents cboinSexo As SUControls.SUComboBox
    ''' <summary>
    ''' These four navigation buttons are passed to the controller, and each one's Click is routed
    ''' to the controller method of the same name. The first button also forwards MouseDown.
    ''' </summary>
    Public WithEvents cmdUltimoAfastamento As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroAfastamento As SUControls.SUFocusButton
    Public WithEvents cmdAfastamentoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoAfastamento As SUControls.SUFocusButton
    Public WithEvents mskcdTipoMedia As SUControls.SUMask
    Public WithEvents mskcdAfastamento As SUControls.SUMask
    Public WithEvents txtdsAfastamento As SUControls.SUMask
    Public WithEvents txtDsAfastamentoTempESocial As SUControls.SUMask
    Public WithEvents mskMotivoDoAfastamentoTemporario As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    ''' <summary>
    ''' This button forwards its Click to the controller. It is passed in together with the interval
    ''' navigation buttons and the trgPeriodoIntervalos grid.
    ''' </summary>
    Public WithEvents cmdConsultaIntervalo As SUControls.SUFocusButton
    Public WithEvents SSTab1 As SUControls.SUTab
    Public WithEvents chkAlteracaoDtPeriodoAquisitivo As SUControls.SUCheckBox
    Public WithEvents chkinGeraVacancia As SUControls.SUCheckBox
    Public WithEvents chkinPerdeValeTransporte As SUControls.SUCheckBox
    Public WithEvents chkInPerdeContribSindical As SUControls.SUCheckBox
    Public WithEvents chkAvaliacao As SUControls.SUCheckBox
    Public WithEvents chkPerdeAdiantamento As SUControls.SUCheckBox
    Public WithEvents chkinPerde13Sal As SUControls.SUCheckBox
    Public WithEvents chkinPerdeFerias As SUControls.SUCheckBox
    Public WithEvents chkinPerdeTempoServico As SUControls.SUCheckBox
    Public WithEvents chkInSuspendeFerias As SUControls.SUCheckBox
    Public WithEvents chkInterrompeFerias As SUControls.SUCheckBox
    Public WithEvents chkPagaProporcionalV As SUControls.SUCheckBox
    Public WithEvents chkInDeduzHorasTrab As SUControls.SUCheckBox
    Public WithEvents chkPagaProporcional As SUControls.SUCheckBox
    Public WithEvents mskcdRais As SUControls.SUMask
    Public WithEvents txtcdFGTS As SUControls.SUMask
    Public WithEvents txtcdRetornoSefip As SUControls.SUMask
    Public WithEvents chkinContaFevAte30 As SUControls.SUCheckBox
    Public WithEvents chkinContaAte31 As SUControls.SUCheckBox
    ''' <summary>
    ''' The first of five verba fields (0 to 4). Each one forwards both Leave, with its sender and
    ''' e, and ButtonClick to its own controller method.
    ''' </summary>
    Public WithEvents mskcdVerba0 As SUControls.SUMask
    Public WithEvents lblCategoria As SUControls.SULabel

    ''' <summary>
    ''' Every handler reaches the controller through this property, never through glfControlador
    ''' directly. As a result, the first event raised is what brings the controller into existence.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMotivoAfastamento Implements ISUFormControlado(Of clrMotivoAfastamento).Controlador
        Get
            ' The controller is built and cached on first access only. Every later handler then
            ' talks to that same instance, so any state it keeps survives from one event to the
            ' next.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Builds a fresh controller bound to this form and copies control references into its fields.
    ''' It does not store the result in glfControlador, so calling it directly yields a second
    ''' controller that the event handlers never use; only Controlador caches.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMotivoAfastamento Implements ISUFormControlado(Of clrMotivoAfastamento).CriaAssociaControlador
        ' The constructor receives the form and runs before any assignment in the With block.
        ' While it is running, the controller's control fields still hold their initial values.
        CriaAssociaControlador = New clrMotivoAfastamento(Me)
        With CriaAssociaControlador
            'Declara os campos que serão alimentados a partir do retorno do select.
            .chkConsiderarCIDMesmoAfastamento = chkConsiderarCIDMesmoAfastamento
            ' Each reference is copied once, at creation. A form field that is still Nothing at
            ' this moment stays Nothing in the controller. A later reassignment of a form field is
            ' not seen by the controller either, because these assignments never run again for the
            ' cached instance.
            .msknrDiasReincidenciaAfast = msknrDiasReincidenciaAfast
            .mskvlMesesMinimo = mskvlMesesMinimo
            .mskvlMesesMaximo = mskvlMesesMaximo
            .chkPagaProporcionalV = chkPagaProporcionalV
            .chkinPerdeValeTransporte = chkinPerdeValeTransporte
            .chkinPerdeTempoServico = chkinPerdeTempoServico
            .chkinPerdeFerias = chkinPerdeFerias
            .chkInterrompeFerias = chkInterrompeFerias
            .chkInSuspendeFerias = chkInSuspendeFerias
            .chkinPerde13Sal = chkinPerde13Sal
            .chkPagaProporcional = chkPagaProporcional
            .chkPerdeAdiantamento = chkPerdeAdiantamento
            .chkInPerdeContribSindical = chkInPerdeContribSindical
            .chkinGeraVacancia = chkinGeraVacancia
            .chkInDeduzHorasTrab = chkInDeduzHorasTrab
            .chkAvaliacao = chkAvaliacao
            .chkAlteracaoDtPeriodoAquisitivo = chkAlteracaoDtPeriodoAquisitivo
            .mskcdRais = mskcdRais
            .txtcdFGTS = txtcdFGTS
            .txtcdRetornoSefip = txtcdRetornoSefip
            .mskcdVerba0 = mskcdVerba0
            .mskcdVerba1 = mskcdVerba1
            .mskcdVerba2 = mskcdVerba2
            .mskcdVerba3 = mskcdVerba3
            .chkinContaAte31 = chkinContaAte31
            .chkinContaFevAte30 = chkinContaFevAte30
            .ChkConsideraAuxDoencaINSS = ChkConsideraAuxDoencaINSS
            .ChkInConsideraSEFIP = ChkInConsideraSEFIP
            .mskReincidenciaSefip = mskReincidenciaSefip
            .mskcdAfastamento = mskcdAfastamento
            .ChkProrrogaMaternidade = ChkProrrogaMaternidade
            ' The button bar's Grava, Exclui, Imprime and Limpa events are routed below to the
            ' controller, which also receives the bar itself here.
            .sbbButtonBar = sbbButtonBar
            .cmdPrimeiroAfastamento = cmdPrimeiroAfastamento
            .cmdAfastamentoAnterior = cmdAfastamentoAnterior
            .cmdProximoAfastamento = cmdProximoAfastamento
            .cmdUltimoAfastamento = cmdUltimoAfastamento
            .lblCategoria = lblCategoria
            .chkinDesconsideraAfastAnt = chkinDesconsideraAfastAnt
            .mskMotivoDoAfastamentoTemporario = mskMotivoDoAfastamentoTemporario
            .cboinAcaoOcorrencia = cboinAcaoOcorrencia
            .msknrOcorrencia = msknrOcorrencia
            .cboinSexo = cboinSexo
            .chkinAfastMaternidadeFundoPrev = chkinAfastMaternidadeFundoPrev
            .chkinBloqueioAfastamento = chkinBloqueioAfastamento
            .chkinMovCedencia = chkinMovCedencia
            .txtDsAfastamentoTempESocial = txtDsAfastamentoTempESocial
            .mskcdTipoMedia = mskcdTipoMedia
            .mskcdVerba4 = mskcdVerba4
            .msknrMesCalculo = msknrMesCalculo
            .chkinPagaSalFamInicio = chkinPagaSalFamInicio
            .fraVerba4 = fraVerba4
            .cmdConsultaIntervalo = cmdConsultaIntervalo
            .cmdProximoIntervalo = cmdProximoIntervalo
            .cmdIntervaloAnterior = cmdIntervaloAnterior
            .cmdPrimeiroIntervalo = cmdPrimeiroIntervalo
            .cmdUltimoIntervalo = cmdUltimoIntervalo
            ' The tab control and the interval grid are passed too, matching the SSTab1_Changing
            ' and trgPeriodoIntervalos handlers further down.
            .SSTab1 = SSTab1
            .cmbPeriodosCancelar = cmbPeriodosCancelar
            .fraPeriodoIntervalo = fraPeriodoIntervalo
            .cmbPeriodosOK = cmbPeriodosOK
            .txtdsAfastamento = txtdsAfastamento
            .trgPeriodoIntervalos = trgPeriodoIntervalos
            .Frame1 = Frame1
            .Frame2 = Frame2
            .Frame3 = Frame3

        End With
    End Function

    ''' <summary>
    ''' Most handlers declare no parameters even though Leave and Click supply sender and e. Visual
    ''' Basic's relaxed delegate conversion lets the Handles clause accept such a method and discard
    ''' the arguments.
    ''' </summary>
    Private Sub cboinAcaoOcorrencia_Leave() Handles cboinAcaoOcorrencia.Leave
        Controlador.cboinAcaoOcorrencia_Leave()
    End Sub
    Private Sub cboinSexo_Leave() Handles cboinSexo.Leave
        Controlador.cboinSexo_Leave()
    End Sub
    Private Sub chkAlteracaoDtPeriodoAquisitivo_Click() Handles chkAlteracaoDtPeriodoAquisitivo.Click
        Controlador.chkAlteracaoDtPeriodoAquisitivo_Click()
    End Sub
    Private Sub ChkConsideraAuxDoencaINSS_Leave() Handles ChkConsideraAuxDoencaINSS.Leave
        Controlador.ChkConsideraAuxDoencaINSS_Leave()
    End Sub
    Private Sub chkinAfastMaternidadeFundoPrev_Leave() Handles chkinAfastMaternidadeFundoPrev.Leave
        Controlador.chkinAfastMaternidadeFundoPrev_Leave()
    End Sub
    Private Sub chkinBloqueioAfastamento_Leave() Handles chkinBloqueioAfastamento.Leave
        Controlador.chkinBloqueioAfastamento_Leave()
    End Sub
    Private Sub ChkInConsideraSEFIP_Click() Handles ChkInConsideraSEFIP.Click
        Controlador.ChkInConsideraSEFIP_Click()
    End Sub
    Private Sub ChkInConsideraSEFIP_Leave() Handles ChkInConsideraSEFIP.Leave
        Controlador.ChkInConsideraSEFIP_Leave()
    End Sub
    Private Sub chkInDeduzHorasTrab_Leave() Handles chkInDeduzHorasTrab.Leave
        Controlador.chkInDeduzHorasTrab_Leave()
    End Sub
    Private Sub chkinDesconsideraAfastAnt_Click() Handles chkinDesconsideraAfastAnt.Click
        Controlador.chkinDesconsideraAfastAnt_Click()
    End Sub
    Private Sub chkinMovCedencia_Click() Handles chkinMovCedencia.Click
        Controlador.chkinMovCedencia_Click()
    End Sub
    Private Sub chkinPerde13Sal_Leave() Handles chkinPerde13Sal.Leave
        Controlador.chkinPerde13Sal_Leave()
    End Sub
    Private Sub chkInPerdeContribSindical_Leave() Handles chkInPerdeContribSindical.Leave
        Controlador.chkInPerdeContribSindical_Leave()
    End Sub
    Private Sub chkinPerdeFerias_Click() Handles chkinPerdeFerias.Click
        Controlador.chkinPerdeFerias_Click()
    End Sub
    Private Sub chkinPerdeFerias_Leave() Handles chkinPerdeFerias.Leave
        Controlador.chkinPerdeFerias_Leave()
    End Sub
    Private Sub chkinPerdeTempoServico_Leave() Handles chkinPerdeTempoServico.Leave
        Controlador.chkinPerdeTempoServico_Leave()
    End Sub
    Private Sub chkinPerdeValeTransporte_Leave() Handles chkinPerdeValeTransporte.Leave
        Controlador.chkinPerdeValeTransporte_Leave()
    End Sub
    Private Sub chkInSuspendeFerias_Click() Handles chkInSuspendeFerias.Click
        Controlador.chkInSuspendeFerias_Click()
    End Sub
    Private Sub chkInterrompeFerias_Click() Handles chkInterrompeFerias.Click
        Controlador.chkInterrompeFerias_Click()
    End Sub
    Private Sub chkPagaProporcional_Leave() Handles chkPagaProporcional.Leave
        Controlador.chkPagaProporcional_Leave()
    End Sub
    Private Sub chkPagaProporcionalV_Leave() Handles chkPagaProporcionalV.Leave
        Controlador.chkPagaProporcionalV_Leave()
    End Sub
    Private Sub chkPerdeAdiantamento_Leave() Handles chkPerdeAdiantamento.Leave
        Controlador.chkPerdeAdiantamento_Leave()
    End Sub
    Private Sub cmbPeriodosCancelar_Click() Handles cmbPeriodosCancelar.Click
        Controlador.cmbPeriodosCancelar_Click()
    End Sub
    Private Sub cmbPeriodosOK_Click() Handles cmbPeriodosOK.Click
        Controlador.cmbPeriodosOK_Click()
    End Sub
    ''' <summary>
    ''' Each navigation Click calls the controller method of the same name. Which record is shown
    ''' next is decided there, not on the form.
    ''' </summary>
    Private Sub cmdAfastamentoAnterior_Click() Handles cmdAfastamentoAnterior.Click
        Controlador.cmdAfastamentoAnterior_Click()
    End Sub
    Private Sub cmdIntervaloAnterior_Click() Handles cmdIntervaloAnterior.Click
        Controlador.cmdIntervaloAnterior_Click()
    End Sub
    Private Sub cmdPrimeiroIntervalo_Click() Handles cmdPrimeiroIntervalo.Click
        Controlador.cmdPrimeiroIntervalo_Click()
    End Sub
    Private Sub cmdProximoIntervalo_Click() Handles cmdProximoIntervalo.Click
        Controlador.cmdProximoIntervalo_Click()
    End Sub
    Private Sub cmdUltimoIntervalo_Click() Handles cmdUltimoIntervalo.Click
        Controlador.cmdUltimoIntervalo_Click()
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so this declaration attaches it to no event, and it runs only if
    ''' invoked by name. The same holds for Form_Load, Form_Unload and Form_QueryUnload.
    ''' </summary>
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub mskcdAfastamento_ButtonClick() Handles mskcdAfastamento.ButtonClick
        Controlador.mskcdAfastamento_ButtonClick()
    End Sub
    Private Sub MskCdTipoMedia_Leave() Handles mskcdTipoMedia.Leave
        Controlador.MskCdTipoMedia_Leave()
    End Sub
    Private Sub msknrDiasReincidenciaAfast_Leave() Handles msknrDiasReincidenciaAfast.Leave
        Controlador.msknrDiasReincidenciaAfast_Leave()
    End Sub
    Private Sub msknrMesCalculo_Leave() Handles msknrMesCalculo.Leave
        Controlador.msknrMesCalculo_Leave()
    End Sub
    Private Sub cmdConsultaIntervalo_Click() Handles cmdConsultaIntervalo.Click
        Controlador.cmdConsultaIntervalo_Click()
    End Sub
    Private Sub mskMotivoDoAfastamentoTemporario_ButtonClick() Handles mskMotivoDoAfastamentoTemporario.ButtonClick
        Controlador.mskMotivoDoAfastamentoTemporario_ButtonClick()
    End Sub
    Private Sub mskMotivoDoAfastamentoTemporario_Leave() Handles mskMotivoDoAfastamentoTemporario.Leave
        Controlador.mskMotivoDoAfastamentoTemporario_Leave()
    End Sub
    Private Sub msknrOcorrencia_Leave() Handles msknrOcorrencia.Leave
        Controlador.msknrOcorrencia_Leave()
    End Sub
    Private Sub mskReincidenciaSefip_Leave() Handles mskReincidenciaSefip.Leave
        Controlador.mskReincidenciaSefip_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are ByRef and are handed on as the same variables. If the controller's
    ''' parameters are ByRef too, a change it makes reaches whatever raised the event.
    ''' </summary>
    Private Sub mskvlMesesMinimo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlMesesMinimo.KeyDown
        Controlador.mskvlMesesMinimo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskvlMesesMinimo_Leave() Handles mskvlMesesMinimo.Leave
        Controlador.mskvlMesesMinimo_Leave()
    End Sub
    ''' <summary>
    ''' The four button bar events (Exclui, Grava, Imprime, Limpa) each map one-to-one onto a
    ''' controller method. The form performs no saving, deleting, printing or clearing itself.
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
    Private Sub cmdPrimeiroAfastamento_Click() Handles cmdPrimeiroAfastamento.Click
        Controlador.cmdPrimeiroAfastamento_Click()
    End Sub
    ''' <summary>
    ''' All four mouse arguments are forwarded by reference, in the same order they arrive.
    ''' </summary>
    Private Sub cmdPrimeiroAfastamento_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiroAfastamento.MouseDown
        Controlador.cmdPrimeiroAfastamento_MouseDown(Button, Shift, x, Y)
    End Sub
    Private Sub cmdProximoAfastamento_Click() Handles cmdProximoAfastamento.Click
        Controlador.cmdProximoAfastamento_Click()
    End Sub
    Private Sub cmdUltimoAfastamento_Click() Handles cmdUltimoAfastamento.Click
        Controlador.cmdUltimoAfastamento_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdTipoMedia_ButtonClick() Handles mskcdTipoMedia.ButtonClick
        Controlador.mskcdTipoMedia_ButtonClick()
    End Sub
    ''' <summary>
    ''' Cancel is forwarded by reference, so a value the controller assigns through a ByRef
    ''' parameter is what the caller sees afterwards.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskcdAfastamento_Leave() Handles mskcdAfastamento.Leave
        Controlador.mskcdAfastamento_Leave()
    End Sub
    Private Sub mskcdRais_Leave() Handles mskcdRais.Leave
        Controlador.mskcdRais_Leave()
    End Sub
    Private Sub txtcdFGTS_Leave() Handles txtcdFGTS.Leave
        Controlador.txtcdFGTS_Leave()
    End Sub
    Private Sub txtcdRetornoSefip_Leave() Handles txtcdRetornoSefip.Leave
        Controlador.txtcdRetornoSefip_Leave()
    End Sub
    ''' <summary>
    ''' Cancel is Integer here but Short in Form_Unload; each is forwarded with its own type.
    ''' UnloadMode travels alongside it by reference.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Integer, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub txtDsAfastamento_Leave() Handles txtdsAfastamento.Leave
        Controlador.txtDsAfastamento_Leave()
    End Sub
    ''' <summary>
    ''' Row, Col and Value are forwarded by reference, so any Value the controller writes goes back
    ''' to the grid through this handler.
    ''' </summary>
    Private Sub trgPeriodoIntervalos_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPeriodoIntervalos.Fetch
        Controlador.trgPeriodoIntervalos_Fetch(Row, Col, Value)
    End Sub
    Private Sub trgPeriodoIntervalos_Enter() Handles trgPeriodoIntervalos.Enter
        Controlador.trgPeriodoIntervalos_Enter()
    End Sub
    ''' <summary>
    ''' A Cancel set to True by the controller returns to the grid through the same ByRef chain, as
    ''' does any change it makes to Value.
    ''' </summary>
    Private Sub trgPeriodoIntervalos_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPeriodoIntervalos.CellValidate
        Controlador.trgPeriodoIntervalos_CellValidate(Row, Col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' NextTab identifies the tab being switched to. A Cancel set by the controller flows back to
    ''' SSTab1 by reference before the change takes effect.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, the five verba Leave handlers keep sender and e and pass them on,
    ''' so each controller method receives the control that raised the event.
    ''' </summary>
    Private Sub mskcdVerba0_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdVerba0.Leave
        Controlador.mskcdVerba0_Leave(sender, e)
    End Sub
    Private Sub mskcdVerba1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdVerba1.Leave
        Controlador.mskcdVerba1_Leave(sender, e)
    End Sub
    Private Sub mskcdVerba2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdVerba2.Leave
        Controlador.mskcdVerba2_Leave(sender, e)
    End Sub
    Private Sub mskcdVerba3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdVerba3.Leave
        Controlador.mskcdVerba3_Leave(sender, e)
    End Sub
    Private Sub mskcdVerba4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mskcdVerba4.Leave
        Controlador.mskcdVerba4_Leave(sender, e)
    End Sub
    ''' <summary>
    ''' ButtonClick on each of the five verba fields goes to its own controller method, mirroring
    ''' the Leave handlers above.
    ''' </summary>
    Private Sub mskcdVerba0_ButtonClick() Handles mskcdVerba0.ButtonClick
        Controlador.mskcdVerba0_ButtonClick()
    End Sub
    Private Sub mskcdVerba1_ButtonClick() Handles mskcdVerba1.ButtonClick
        Controlador.mskcdVerba1_ButtonClick()
    End Sub
    Private Sub mskcdVerba2_ButtonClick() Handles mskcdVerba2.ButtonClick
        Controlador.mskcdVerba2_ButtonClick()
    End Sub
    Private Sub mskcdVerba3_ButtonClick() Handles mskcdVerba3.ButtonClick
        Controlador.mskcdVerba3_ButtonClick()
    End Sub
    Private Sub mskcdVerba4_ButtonClick() Handles mskcdVerba4.ButtonClick
        Controlador.mskcdVerba4_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' When disposing is False, the components container is left alone and only the base class's
    ''' Dispose runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees that the base form is disposed even if releasing the components
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last and in every case, after this class's own components have been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
