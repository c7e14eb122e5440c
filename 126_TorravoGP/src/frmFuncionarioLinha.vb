' Builds a data-entry form whose every handler forwards its event, unchanged, to one controller
' object that holds the actual logic. The controller is created lazily through the Controlador
' property and cached in glfControlador. On creation, CriaAssociaControlador hands it references
' to this form's controls and to the employee-selection helper. Because of that, the form's
' controls must already exist before the first event reaches Controlador. Otherwise the controller
' would receive Nothing references.
Partial Public Class frmFuncionarioLinha
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrFuncionarioLinha)

    'Instancia privada do controlador
    Private glfControlador As clrFuncionarioLinha
    'Classe de seleção de funcionario
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Every handler below reads this property, so whichever event fires first creates the
    ''' controller; later reads reuse the same cached instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrFuncionarioLinha Implements SULibrary.ISUFormControlado(Of clrFuncionarioLinha).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Called directly, this returns a fresh controller that is not stored in glfControlador; only
    ''' the property caches one. The references are copied once, so replacing a control later is not
    ''' seen by the cached controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFuncionarioLinha Implements SULibrary.ISUFormControlado(Of clrFuncionarioLinha).CriaAssociaControlador
        Dim lcTemp As clrFuncionarioLinha
        lcTemp = New clrFuncionarioLinha(Me)
        lcTemp.lblCdLotacao = lblCdLotacao
        lcTemp.TgrTarifa = TgrTarifa
        lcTemp.mskSqContrato = mskSqContrato
        lcTemp.sbbButtonBar = sbbButtonBar
        lcTemp.txtNmFuncionario = txtNmFuncionario
        lcTemp.txtCdMatricula = txtCdMatricula
        lcTemp.txtnrCartao = txtnrCartao
        lcTemp.chkCriticaCartao = chkCriticaCartao
        lcTemp.cmdOK = cmdOK
        lcTemp.chkinOrdemCartao = chkinOrdemCartao
        lcTemp.chkRelSuspenso = chkRelSuspenso
        lcTemp.mskdtInicio = mskdtInicio
        lcTemp.mskDtFim = mskDtFim
        lcTemp.panFiltro = panFiltro
        lcTemp.cmdCancela = cmdCancela
        lcTemp.panImpressao = panImpressao
        lcTemp.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
        lcTemp.LblCdEscalaTrabalho = LblCdEscalaTrabalho
        lcTemp.lbldsFilial = lbldsFilial
        lcTemp.fratarifa = fratarifa

        ' The helper is copied as whatever it holds right now; if SelecaoFuncionario is still
        ' Nothing when the controller is first built, the controller keeps Nothing even after this
        ' field is set.
        lcTemp.SelecaoFuncionario = SelecaoFuncionario
        Return lcTemp
    End Function

    Private Sub chkCriticaCartao_Leave() Handles chkCriticaCartao.Leave
        Controlador.chkCriticaCartao_Leave()
    End Sub

    Private Sub chkinOrdemCartao_Leave() Handles chkinOrdemCartao.Leave
        Controlador.chkinOrdemCartao_Leave()
    End Sub

    Private Sub chkRelSuspenso_Leave() Handles chkRelSuspenso.Leave
        Controlador.chkRelSuspenso_Leave()
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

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


    Private Sub cmdOK_Click() Handles cmdOK.Click
        Controlador.cmdOK_Click()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any value the controller writes into them is what the
    ''' caller sees afterward.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns is returned to whoever raised the
    ''' unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtFim_Enter() Handles mskDtFim.Enter
        Controlador.mskDtFim_Enter()
    End Sub

    Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
        Controlador.mskDtFim_Leave()
    End Sub

    Private Sub mskdtInicio_Enter() Handles mskdtInicio.Enter
        Controlador.mskdtInicio_Enter()
    End Sub

    Private Sub mskdtInicio_Leave() Handles mskdtInicio.Leave
        Controlador.mskdtInicio_Leave()
    End Sub

    Private Sub TgrTarifa_Click() Handles TgrTarifa.Click
        Controlador.TgrTarifa_Click()
    End Sub

    Private Sub TgrTarifa_ButtonClick() Handles TgrTarifa.ButtonClick
        Controlador.TgrTarifa_ButtonClick()
    End Sub


    Private Sub TgrTarifa_ColumnChange() Handles TgrTarifa.ColumnChange
        Controlador.TgrTarifa_ColumnChange()
    End Sub

    Private Sub TgrTarifa_Enter() Handles TgrTarifa.Enter
        Controlador.TgrTarifa_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is forwarded as received; interpreting it is left to the controller.
    ''' </summary>
    Private Sub TgrTarifa_RowInsert(ByVal Row As Integer) Handles TgrTarifa.RowInsert
        Controlador.TgrTarifa_RowInsert(Row)
    End Sub

    Private Sub TgrTarifa_RowDelete(ByVal Row As Integer) Handles TgrTarifa.RowDelete
        Controlador.TgrTarifa_RowDelete(Row)
    End Sub

    Private Sub txtnrCartao_Enter() Handles txtnrCartao.Enter
        Controlador.txtnrCartao_Enter()
    End Sub

    ''' <summary>
    ''' As with the form-level key handler, the ByRef key arguments let the controller's changes
    ''' flow back to the text box event.
    ''' </summary>
    Private Sub txtnrCartao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrCartao.KeyDown
        Controlador.txtnrCartao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtnrCartao_Leave() Handles txtnrCartao.Leave
        Controlador.txtnrCartao_Leave()
    End Sub

    ''' <summary>
    ''' Raised by the selection helper once a selection finishes; sender and event args reach the
    ''' controller untouched.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
