' Forwards each handled form event to a controller object of type clrDependentesPessoa, which is
' created lazily and receives references to the form's controls when it is built. Leave, Click,
' ButtonClick, KeyDown and tab events from masked edits, checkboxes, navigation buttons, the
' button bar, the tab strip and two selection helpers each go to a controller method named after
' the handler. Arguments that are ByRef, or that are CancelEventArgs, are passed straight through,
' so values the controller leaves in them reach the event's raiser. Every handler reaches the
' controller through the Controlador property, never through the field, so whichever event comes
' first creates it.
Imports SULibrary
Imports SUControls
Imports System.ComponentModel
Imports GP.Dominio
Imports GP.DAO

Partial Public Class frmDependentesPessoa
    Implements ISUFormControlado(Of clrDependentesPessoa)

#Region "Injected Code"
#Region "Controlador"
    ''' <summary>
    ''' Cached controller instance. It is Nothing until Controlador is first read and is not
    ''' reassigned after that.
    ''' </summary>
    Dim glfControlador As clrDependentesPessoa
    Public ReadOnly Property Controlador As clrDependentesPessoa _
    Implements ISUFormControlado(Of clrDependentesPessoa).Controlador
        Get
            ' Lazy creation. The control references handed to the controller are read from the
            ' form at this moment, so the form's controls should already be built when Controlador
            ' is first used.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' This is public and returns a fresh controller on every call without storing it. Only the
    ''' Controlador property caches the instance that the event handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrDependentesPessoa _
    Implements ISUFormControlado(Of clrDependentesPessoa).CriaAssociaControlador
        ' The constructor receives the form first, and the object initializer then assigns each
        ' control property. The control properties are therefore still unset while the constructor
        ' runs.
        Return New clrDependentesPessoa(Me) With {.Label1_010 = Label1_010,
                                                  .mskCdDependente = mskCdDependente,
                                                  .cmdPrimeiroDependente = cmdPrimeiroDependente,
                                                  .cmdDependenteAnterior = cmdDependenteAnterior,
                                                  .cmdProximoDependente = cmdProximoDependente,
                                                  .cmdUltimoDependente = cmdUltimoDependente,
                                                  .txtNmDependente = txtNmDependente,
                                                  .cboMotivoFinal = cboMotivoFinal,
                                                  .cboMotivoInicio = cboMotivoInicio,
                                                  .chkInEstuda = chkInEstuda,
                                                  .chkinTrabalha = chkinTrabalha,
                                                  .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
                                                  .picTabs = picTabs,
                                                  .mskcdGrauDependencia = mskcdGrauDependencia,
                                                  .sbbButtonBar = sbbButtonBar,
                                                  .lblDsGrauDependencia = lblDsGrauDependencia,
                                                  .mskdtInicio = mskdtInicio,
                                                  .mskdtFinal = mskdtFinal,
                                                  .txtNmFuncionario = txtNmFuncionario,
                                                  .ImageVulto = ImageVulto,
                                                  .imgFuncionario = imgFuncionario,
                                                  .imgDependente = imgDependente,
                                                  .pnlPastas_001 = pnlPastas_001,
                                                  .pnlPastas_002 = pnlPastas_002,
                                                  .lstDadosPessoa = lstDadosPessoa,
                                                  .LabelPessoa_053 = LabelPessoa_053,
                                                  .lstDadosDependente = lstDadosDependente,
                                                  .SelecaoFuncionario = SelecaoFuncionario,
                                                  .SelecaoDependente = SelecaoDependente,
                                                  .chkInDoencaIncapacitante = chkInDoencaIncapacitante}
    End Function


#End Region
#Region "Campos dos Form Controls"


    ''' <summary>
    ''' Most handlers declare no event parameters. Visual Basic's relaxed delegate conversion lets
    ''' them handle events whose signatures include sender and e.
    ''' </summary>
    Private Sub cboMotivoFinal_Leave() Handles cboMotivoFinal.Leave
        Controlador.cboMotivoFinal_Leave()
    End Sub
    Private Sub cboMotivoInicio_Leave() Handles cboMotivoInicio.Leave
        Controlador.cboMotivoInicio_Leave()
    End Sub
    Private Sub chkInEstuda_Leave() Handles chkInEstuda.Leave
        Controlador.chkInEstuda_Leave()
    End Sub
    Private Sub chkinTrabalha_Leave() Handles chkinTrabalha.Leave
        Controlador.chkinTrabalha_Leave()
    End Sub
    ''' <summary>
    ''' This one handler keeps the standard sender and e parameters but does not forward them, so it
    ''' behaves like the parameterless handlers.
    ''' </summary>
    Private Sub chkInDoencaIncapacitante_Leave(sender As Object, e As EventArgs) Handles chkInDoencaIncapacitante.Leave
        Controlador.chkInDoencaIncapacitante_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
 
    ''' <summary>
    ''' PreviousTab is ByRef through the whole chain, so any value the controller writes into it
    ''' returns to whatever raised Click.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub


    Private Sub mskCdDependente_ButtonClick() Handles mskCdDependente.ButtonClick
        Controlador.mskCdDependente_ButtonClick()
    End Sub


    Private Sub mskcdGrauDependencia_ButtonClick() Handles mskcdGrauDependencia.ButtonClick
        Controlador.mskcdGrauDependencia_ButtonClick()
    End Sub


    Private Sub cmdDependenteAnterior_Click() Handles cmdDependenteAnterior.Click
        Controlador.cmdDependenteAnterior_Click()
    End Sub

    ''' <summary>
    ''' The button bar raises separate Exclui, Grava, Imprime and Limpa events, and each is routed
    ''' to its own controller method.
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

    Private Sub cmdPrimeiroDependente_Click() Handles cmdPrimeiroDependente.Click
        Controlador.cmdPrimeiroDependente_Click()
    End Sub

    Private Sub cmdProximoDependente_Click() Handles cmdProximoDependente.Click
        Controlador.cmdProximoDependente_Click()
    End Sub

    Private Sub cmdUltimoDependente_Click() Handles cmdUltimoDependente.Click
        Controlador.cmdUltimoDependente_Click()
    End Sub

    ''' <summary>
    ''' If no earlier event has read Controlador, this call is the one that creates the controller.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is passed by reference, so whatever value the controller leaves in it is what the
    ''' Unload raiser sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdDependente_Leave() Handles mskCdDependente.Leave
        Controlador.mskCdDependente_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are both ByRef, so the controller can replace or clear the key values
    ''' before the raiser reads them back.
    ''' </summary>
    Private Sub mskcdGrauDependencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdGrauDependencia.KeyDown
        Controlador.mskcdGrauDependencia_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskcdGrauDependencia_Leave() Handles mskcdGrauDependencia.Leave
        Controlador.mskcdGrauDependencia_Leave()
    End Sub


    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        Controlador.mskdtFinal_Leave()
    End Sub


    Private Sub mskdtInicio_Leave() Handles mskdtInicio.Leave
        Controlador.mskdtInicio_Leave()
    End Sub


    ''' <summary>
    ''' WithEvents hooks the Handles clauses below to whatever object this field holds at any time.
    ''' The value it holds when the controller is created is the one passed in at that point.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    ''' <summary>
    ''' The controller receives the same CancelEventArgs instance, so setting Cancel there is
    ''' visible to the helper that raised NomeAntesLeave.
    ''' </summary>
    Private Sub SelecaoFuncionario_NomeAntesLeave(sender As Object, e As CancelEventArgs) Handles SelecaoFuncionario.NomeAntesLeave
        Controlador.SelecaoFuncionario_NomeAntesLeave(sender, e)
    End Sub


    Private Sub txtNmDependente_Enter() Handles txtNmDependente.Enter
        Controlador.txtNmDependente_Enter()
    End Sub


    ''' <summary>
    ''' This field has the same helper type as SelecaoFuncionario. Keeping a separate WithEvents
    ''' field lets its events reach the dependant-specific controller methods instead of the
    ''' employee ones.
    ''' </summary>
    Private WithEvents SelecaoDependente As clsSelecionarFuncionario
    Private Sub SelecaoDependente_NomeAntesLeave(sender As Object, e As CancelEventArgs) Handles SelecaoDependente.NomeAntesLeave
        Controlador.SelecaoDependente_NomeAntesLeave(sender, e)
    End Sub

    Private Sub SelecaoDependente_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoDependente.AposSelecaoCompleta
        Controlador.SelecaoDependente_AposSelecaoCompleta(sender, e)
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both ByRef, so the controller decides, through these values, the tab
    ''' and cancellation result the tab strip reads after Changing.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

#End Region
#End Region

End Class
