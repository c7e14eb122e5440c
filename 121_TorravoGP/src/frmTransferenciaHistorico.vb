' Thin view layer that hands the UI events it handles to a clrTransferenciaHistorico controller,
' which holds all the behaviour. The controller is built lazily on the first read of Controlador
' and receives this form plus references to its controls. Most of those controls come in suffix 0
' and suffix 1 pairs (company, branch, local, registration number, contract, lotação label),
' alongside the competence date field and the button bar. Each handler forwards to the controller
' method of the same name and hands key codes and the cancel flag on as the same ByRef variables.
' The only logic kept here is placing the calendar before the competence date button delegates.
Imports SUControls

Partial Public Class frmTransferenciaHistorico
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTransferenciaHistorico)

#Region "Atributos Privados"
    ''' <summary>
    ''' Cache behind Controlador; stays Nothing until the first read of that property, which fills
    ''' it once and reuses it afterwards.
    ''' </summary>
    Private glfControlador As clrTransferenciaHistorico
    ''' <summary>
    ''' Employee-selection helper whose events this form can receive; its current value is copied
    ''' into the controller when the controller is created.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario
#End Region

#Region "Atributos Públicos"

    ''' <summary>
    ''' Lazy accessor required by ISUFormControlado: the first read calls CriaAssociaControlador and
    ''' stores the result, and every later read returns that same instance, so all handlers below
    ''' share one controller and its state.
    ''' </summary>
    Public ReadOnly Property Controlador As clrTransferenciaHistorico Implements SULibrary.ISUFormControlado(Of clrTransferenciaHistorico).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Builds a brand-new controller on every call and does not store it; calling it directly
    ''' instead of going through Controlador yields a second controller bound to the same controls,
    ''' separate from the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTransferenciaHistorico Implements ISUFormControlado(Of clrTransferenciaHistorico).CriaAssociaControlador
        ' The initializer copies the references the control fields hold at this moment, so the
        ' first read of Controlador must happen after the controls exist. SelecaoFuncionario is
        ' copied the same way, so assigning that field later does not reach an already-built
        ' controller.
        Return New clrTransferenciaHistorico(Me) With {
            .mskcdEmpresa0 = mskcdEmpresa0,
            .mskcdEmpresa1 = mskcdEmpresa1,
            .cboTpTransferencia = cboTpTransferencia,
            .txtNmFuncionario = txtNmFuncionario,
            .cmdCalendarioPrimeiro = cmdCalendarioPrimeiro,
            .cmdCalendarioAnterior = cmdCalendarioAnterior,
            .cmdCalendarioProximo = cmdCalendarioProximo,
            .cmdCalendarioUltimo = cmdCalendarioUltimo,
            .chkAcerto = chkAcerto,
            .FraOrigem = FraOrigem,
            .FraDestino = FraDestino,
            .MskCdTipoAdmissao = MskCdTipoAdmissao,
            .MskCdTipoDesligamento = MskCdTipoDesligamento,
            .txtMatricula0 = txtMatricula0,
            .txtMatricula1 = txtMatricula1,
            .mskContrato0 = mskContrato0,
            .mskContrato1 = mskContrato1,
            .cmdConsultaMatricula0 = cmdConsultaMatricula0,
            .cmdConsultaMatricula1 = cmdConsultaMatricula1,
            .mskcdFilial1 = mskcdFilial1,
            .mskCdLocal1 = mskCdLocal1,
            .mskcdFilial0 = mskcdFilial0,
            .mskCdLocal0 = mskCdLocal0,
            .lbllotacao1 = lbllotacao1,
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
            .CmdBotaoConsultaEspecificaDt = CmdBotaoConsultaEspecificaDt,
            .mskdtCompetencia = mskdtCompetencia,
            .sbbButtonBar = sbbButtonBar,
            .mskSqContrato = mskSqContrato,
            .txtCdMatricula = txtCdMatricula,
            .lblDtAdmissao = lblDtAdmissao,
            .lblDtRescisao = lblDtRescisao,
            .lblFilial = lblFilial,
            .lblLocal = lblLocal,
            .lblLota = lblLota,
            .lblRescisao = lblRescisao,
            .lbllotacao0 = lbllotacao0,
            .SelecaoFuncionario = SelecaoFuncionario
        }
    End Function

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Leave handlers let the controller validate or complete a field when focus moves away from
    ''' it.
    ''' </summary>
    Private Sub cboTpTransferencia_Leave() Handles cboTpTransferencia.Leave
      Me.Controlador.cboTpTransferencia_Leave()
    End Sub

    Private Sub chkAcerto_Leave() Handles chkAcerto.Leave
        Me.Controlador.chkAcerto_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
      Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecificaDt_Click() Handles CmdBotaoConsultaEspecificaDt.Click
      Me.Controlador.CmdBotaoConsultaEspecificaDt_Click()
    End Sub

    Private Sub cmdCalendarioAnterior_Click() Handles cmdCalendarioAnterior.Click
      Me.Controlador.cmdCalendarioAnterior_Click()
    End Sub

    Private Sub cmdCalendarioPrimeiro_Click() Handles cmdCalendarioPrimeiro.Click
      Me.Controlador.cmdCalendarioPrimeiro_Click()
    End Sub

    Private Sub cmdCalendarioProximo_Click() Handles cmdCalendarioProximo.Click
      Me.Controlador.cmdCalendarioProximo_Click()
    End Sub

    Private Sub cmdCalendarioUltimo_Click() Handles cmdCalendarioUltimo.Click
      Me.Controlador.cmdCalendarioUltimo_Click()
    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        ' Sets the shared calendar position before the controller opens it, placing it 3200 units
        ' below the date field. Example: form Top 1000 and field Top 500 give 1000 + 500 + 3200 =
        ' 4700, and CInt rounds the Single result to an integer.
        glbTopCalendario = CInt(Me.Top + Me.mskdtCompetencia.Top + 3200.0F)
        ' Left edge lines up with the field: form Left plus field Left, with no extra offset.
        glbLeftCalendario = CInt(Me.Left + Me.mskdtCompetencia.Left)
      Me.Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' ButtonClick on these masked fields forwards to the controller's lookup for that field; each
    ''' 0/1 pair has its own controller method, so origin and destination stay separate.
    ''' </summary>
    Private Sub mskcdEmpresa0_ButtonClick() Handles mskcdEmpresa0.ButtonClick
      Me.Controlador.mskcdEmpresa0_ButtonClick()
    End Sub

    Private Sub mskcdEmpresa1_ButtonClick() Handles mskcdEmpresa1.ButtonClick
      Me.Controlador.mskcdEmpresa1_ButtonClick()
    End Sub

    Private Sub mskcdFilial0_ButtonClick() Handles mskcdFilial0.ButtonClick
      Me.Controlador.mskcdFilial0_ButtonClick()
    End Sub

    Private Sub mskcdFilial1_ButtonClick() Handles mskcdFilial1.ButtonClick
      Me.Controlador.mskcdFilial1_ButtonClick()
    End Sub

    Private Sub mskCdLocal0_ButtonClick() Handles mskCdLocal0.ButtonClick
      Me.Controlador.mskCdLocal0_ButtonClick()
    End Sub

    Private Sub mskCdLocal1_ButtonClick() Handles mskCdLocal1.ButtonClick
      Me.Controlador.mskCdLocal1_ButtonClick()
    End Sub

    Private Sub cmdConsultaMatricula0_Click() Handles cmdConsultaMatricula0.Click
      Me.Controlador.cmdConsultaMatricula0_Click()
    End Sub

    Private Sub cmdConsultaMatricula1_Click() Handles cmdConsultaMatricula1.Click
      Me.Controlador.cmdConsultaMatricula1_Click()
    End Sub

    Private Sub MskCdTipoAdmissao_ButtonClick() Handles MskCdTipoAdmissao.ButtonClick
      Me.Controlador.MskCdTipoAdmissao_ButtonClick()
    End Sub

     Private Sub MskCdTipoDesligamento_ButtonClick() Handles MskCdTipoDesligamento.ButtonClick
      Me.Controlador.MskCdTipoDesligamento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Button bar actions (delete, save, print, clear) are forwarded as they are; the form does no
    ''' checking of its own before the controller runs.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
      Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
      Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load, paint and unload routines carry no Handles clause here; when invoked they delegate
    ''' like the rest.
    ''' </summary>
    Private Sub Form_Load()
      Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
      Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed on as the same ByRef variable, so a value the controller writes into it
    ''' reaches the caller of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
      Me.Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' keyCode and shift arrive ByRef and are handed on as the same variables, so the controller
    ''' can change or clear them for the event source.
    ''' </summary>
    Private Sub mskcdEmpresa0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskcdEmpresa0.KeyDown
      Me.Controlador.mskcdEmpresa0_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskcdEmpresa1_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskcdEmpresa1.KeyDown
      Me.Controlador.mskcdEmpresa1_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskcdEmpresa0_Leave() Handles mskcdEmpresa0.Leave
      Me.Controlador.mskcdEmpresa0_Leave()
    End Sub

    Private Sub mskcdEmpresa1_Leave() Handles mskcdEmpresa1.Leave
        Me.Controlador.mskcdEmpresa1_Leave()
    End Sub

    Private Sub mskcdFilial0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskcdFilial0.KeyDown
      Me.Controlador.mskcdFilial0_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskcdEmpresa0KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskcdFilial1.KeyDown
      Me.Controlador.mskcdEmpresa0KeyDown(keyCode, shift)
    End Sub

    Private Sub mskcdFilial0_Leave() Handles mskcdFilial0.Leave
      Me.Controlador.mskcdFilial0_Leave()
    End Sub

    Private Sub mskcdFilial1_Leave() Handles mskcdFilial1.Leave
      Me.Controlador.mskcdFilial1_Leave()
    End Sub

    Private Sub mskCdLocal0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskCdLocal0.KeyDown
        Me.Controlador.mskCdLocal0_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskCdLocal1_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskCdLocal1.KeyDown
        Me.Controlador.mskCdLocal1_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskCdLocal0_Leave() Handles mskCdLocal0.Leave
        Me.Controlador.mskCdLocal0_Leave()
    End Sub

    Private Sub mskCdLocal1_Leave() Handles mskCdLocal1.Leave
        Me.Controlador.mskCdLocal1_Leave()
    End Sub

    Private Sub MskCdTipoAdmissao_Leave() Handles MskCdTipoAdmissao.Leave
      Me.Controlador.MskCdTipoAdmissao_Leave()
    End Sub

     Private Sub mskcdTipoDesligamento_Leave() Handles MskCdTipoDesligamento.Leave
      Me.Controlador.mskcdTipoDesligamento_Leave()
    End Sub

    ''' <summary>
    ''' Enter on the contract fields keeps the standard sender and EventArgs, passed through
    ''' untouched.
    ''' </summary>
    Private Sub mskContrato0_Enter(sender As System.Object, e As System.EventArgs) Handles mskContrato0.Enter
        Me.Controlador.mskContrato0_Enter(sender, e)
    End Sub

    Private Sub mskContrato1_Enter(sender As System.Object, e As System.EventArgs) Handles mskContrato1.Enter
        Me.Controlador.mskContrato1_Enter(sender, e)
    End Sub


    Private Sub mskContrato0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskContrato0.KeyDown
        Me.Controlador.mskContrato0_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskContrato1_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles mskContrato1.KeyDown
        Me.Controlador.mskContrato1_KeyDown(keyCode, shift)
    End Sub

    Private Sub mskContrato0_Leave() Handles mskContrato0.Leave
        Me.Controlador.mskContrato0_Leave()
    End Sub

    Private Sub mskContrato1_Leave() Handles mskContrato1.Leave
        Me.Controlador.mskContrato1_Leave()
    End Sub


    ''' <summary>
    ''' Reaches the controller through the property without Me; it resolves to the same cached
    ''' instance.
    ''' </summary>
    Private Sub mskdtCompetencia_Enter() Handles mskdtCompetencia.Enter
        Controlador.mskdtCompetencia_Enter()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
      Me.Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub txtMatricula0_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtMatricula0.KeyDown
      Me.Controlador.txtMatricula0_KeyDown(keyCode, shift)
    End Sub

    Private Sub txtMatricula1_KeyDown(ByRef keyCode As Short, ByRef shift As Short) Handles txtMatricula1.KeyDown
      Me.Controlador.txtMatricula1_KeyDown(keyCode, shift)
    End Sub

    ''' <summary>
    ''' keyAscii is ByRef, so the controller can replace the typed character or set it to zero
    ''' before the text box uses it.
    ''' </summary>
    Private Sub txtMatricula0_KeyPress(ByRef keyAscii As Short) Handles txtMatricula0.KeyPress
      Me.Controlador.txtMatricula0_KeyPress(keyAscii)
    End Sub

    Private Sub txtMatricula1_KeyPress(ByRef keyAscii As Short) Handles txtMatricula1.KeyPress
      Me.Controlador.txtMatricula1_KeyPress(keyAscii)
    End Sub

    Private Sub txtMatricula0_Leave() Handles txtMatricula0.Leave
      Me.Controlador.txtMatricula0_Leave()
    End Sub

    Private Sub txtMatricula1_Leave() Handles txtMatricula1.Leave
      Me.Controlador.txtMatricula1_Leave()
    End Sub
    ''' <summary>
    ''' Forwards the employee selection's completion notice with its original sender and arguments;
    ''' no Handles clause appears on this routine.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs)
        Me.Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

#End Region


End Class
