' Holds no logic of its own: each event handler forwards to a controller object of type
' clrParamLeiComp17320, which does the work. The controller is created lazily the first time
' Controlador is read. At that point CriaAssociaControlador constructs it with the form and hands
' it references to the form's visual controls. Since handlers reach the controller only through
' that property, the first event that fires creates and wires it, so the controls must already
' exist by then.
Partial Public Class frmParamLeiComp17320 : Implements SULibrary.ISUFormControlado(Of clrParamLeiComp17320)

    Private glfControlador As clrParamLeiComp17320

    Public ReadOnly Property Controlador() As clrParamLeiComp17320 Implements SULibrary.ISUFormControlado(Of clrParamLeiComp17320).Controlador
        Get
            ' The controller is created once per form instance and cached, so any state it keeps
            ' carries over between events.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = Me.CriaAssociaControlador
            End If
            Return Me.glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Called by Controlador only when nothing is cached; calling it directly would build a second
    ''' controller that glfControlador never stores.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrParamLeiComp17320 Implements ISUFormControlado(Of clrParamLeiComp17320).CriaAssociaControlador
        '^^^[Associação de Controles]	Neste método, associe o controlador aos controles visuais do formulário
        CriaAssociaControlador = New clrParamLeiComp17320(Me)

        '^^^[vsControles]	Neste Bloco, deixe apenas as associações de controle->Propriedade.
        With CriaAssociaControlador
           ' The controller acts on these same control instances, so a new control it must use
           ' needs an assignment added here.
           .btnDesfazerHistoricoSalarial = Me.btnDesfazerHistoricoSalarial
           .btnGerarProrrogacaoATS = Me.btnGerarProrrogacaoATS
           .sbbButtonBar = Me.sbbButtonBar
           .mskDtInicio = Me.mskDtInicio
           .mskDtFim = Me.mskDtFim
           .chkSuspenderProgressaoFaixaSalarial = Me.chkSuspenderProgressaoFaixaSalarial
           .trgTipoFaixas = Me.trgTipoFaixas
           .lblDtHistSal = Me.lblDtHistSal
           .lblDtSuspensaoBeneficioTempoServico = Me.lblDtSuspensaoBeneficioTempoServico
           .lblDataPeriodoExecutado = Me.lblDataPeriodoExecutado

            .suTabLeiComplementar = Me.suTabLeiComplementar
        End With

    End Function

    Private Sub FormParamLeiComp17320_Load()
        Me.Controlador.FormParamLeiComp17320_Load()
    End Sub

    ''' <summary>
    ''' Button bar events carry no arguments and are relayed unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub mskDtInicio_ButtonClick() Handles mskDtInicio.ButtonClick
        Me.Controlador.mskDtInicio_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Sender and event args pass straight through to the controller.
    ''' </summary>
    Private Sub mskDtInicio_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDtInicio.Leave
        Me.Controlador.mskDtInicio_Leave(sender, e)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The row index from the grid's RowDelete event is passed on as received.
    ''' </summary>
    Private Sub trgFaixaTempo_RowDelete(ByVal Row As Integer) Handles trgTipoFaixas.RowDelete
        Me.Controlador.trgFaixaTempo_RowDelete(Row)
    End Sub

    Private Sub btnDesfazerHistoricoSalarial_Click() Handles btnDesfazerHistoricoSalarial.Click
        Me.Controlador.btnDesfazerHistoricoSalarial_Click
    End Sub

    Private Sub btnGerarProrrogacaoATS_Click() Handles btnGerarProrrogacaoATS.Click
        Me.Controlador.btnGerarProrrogacaoATS_Click
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub mskDtInicio_Change() Handles mskDtInicio.Change
        Me.Controlador.mskDtInicio_Change()
    End Sub

    Private Sub chkSuspenderProgressaoFaixaSalarial_CheckedChanged(sender As Object, e As EventArgs) Handles chkSuspenderProgressaoFaixaSalarial.CheckedChanged
        ' Reads the same lazily created controller as the other handlers, even without Me.
        Controlador.chkSuspenderProgressaoFaixaSalarial_CheckedChanged(sender, e)
    End Sub

    Private Sub suTabLeiComplementar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles suTabLeiComplementar.SelectedIndexChanged
        Me.Controlador.suTabLeiComplementar_SelectedIndexChanged(sender, e)
    End Sub
End Class
