' Every form event handler here forwards straight to a controller object and does nothing else, so
' all behaviour lives in that controller. The controller is built on first use and handed
' references to this form and its input controls, buttons and selection helper. From then on, the
' form and the controller share those same control instances. Keystrokes, focus loss, button-bar
' actions and load, paint and unload events all reach the controller through the Controlador
' property.
Partial Public Class frmReintegracao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrReintegracao)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first event or caller reads the
    ''' property.
    ''' </summary>
    Private glfControlador As clrReintegracao
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public ReadOnly Property Controlador As clrReintegracao Implements SULibrary.ISUFormControlado(Of clrReintegracao).Controlador
        Get
            ' Creation happens only once, on whichever access comes first, so every later handler
            ' reuses the same controller and its captured control references.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrReintegracao Implements ISUFormControlado(Of clrReintegracao).CriaAssociaControlador
        ' The control references are read at this moment, so the controller receives whatever
        ' SelecaoFuncionario holds when it is first created; assigning that field again afterwards
        ' does not update the controller's copy.
        Return New clrReintegracao(Me) With {
            .mskDtReintegracao = Me.mskDtReintegracao,
            .sbbButtonBar = Me.sbbButtonBar,
            .txtCdMatricula = Me.txtCdMatricula,
            .mskSqContrato = Me.mskSqContrato,
            .cboindPagtoJuizo = Me.cboindPagtoJuizo,
            .cbocdTipoReintegracao = Me.cbocdTipoReintegracao,
            .msknrProcessoJudicialReintegracao = Me.msknrProcessoJudicialReintegracao,
            .cbonrLeiAnistia = Me.cbonrLeiAnistia,
            .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
            .txtNmFuncionario = Me.txtNmFuncionario,
            .Frame1 = Me.Frame1,
            .SelecaoFuncionario = Me.SelecaoFuncionario,
            .TextBoxGambiarraFocoSaidaMatricula = Me.TextBoxGambiarraFocoSaidaMatricula
            }
    End Function

    ''' <summary>
    ''' KeyCode and Shift are passed by reference, so any change the controller makes to them is
    ''' seen by the event's caller.
    ''' </summary>
    Private Sub mskDtReintegracao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDtReintegracao.KeyUp
        Controlador.mskDtReintegracao_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller assigns to it reaches the Unload
    ''' event's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtReintegracao_Leave() Handles mskDtReintegracao.Leave
        Controlador.mskDtReintegracao_Leave()
    End Sub

    Private Sub cbocdTipoReintegracao_Leave() Handles cbocdTipoReintegracao.Leave
        Controlador.cbocdTipoReintegracao_Leave()
    End Sub

    Private Sub cbonrLeiAnistia_Leave() Handles cbonrLeiAnistia.Leave
        Controlador.cbonrLeiAnistia_Leave()
    End Sub

    Private Sub msknrProcessoJudicialReintegracao_Leave() Handles msknrProcessoJudicialReintegracao.Leave
        Controlador.msknrProcessoJudicialReintegracao_Leave()
    End Sub

    Private Sub mskDtReintegracao_ButtonClick() Handles mskDtReintegracao.ButtonClick
        Controlador.mskDtReintegracao_ButtonClick()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    Private Sub txtCdMatricula_Enter(sender As Object, e As EventArgs) Handles txtCdMatricula.Enter
        Controlador.txtCdMatricula_Enter(sender, e)
    End Sub

End Class
