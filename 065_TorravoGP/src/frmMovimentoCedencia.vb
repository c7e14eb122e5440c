' A form whose event handlers hold no logic and pass every event, with its arguments unchanged, to
' one clrMovimentoCedencia controller. The controller is built the first time Controlador is read
' and is handed the form and references to its controls, so any state lives in that single
' instance. Whichever handler fires first causes the controller to be created. Handlers that take
' ByRef arguments forward them as they are, so values written back by the controller can reach the
' calling control.
Imports SUControls
Imports SULibrary

Public Class frmMovimentoCedencia
  Implements ISUFormControlado(Of clrMovimentoCedencia)

  ''' <summary>
  ''' Holds the controller once it exists; it stays Nothing until the Controlador getter first runs.
  ''' </summary>
  Private glfControlador As clrMovimentoCedencia

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  ''' <summary>
  ''' Every handler goes through this getter, so all of them share the same controller.
  ''' </summary>
  ReadOnly Property Controlador As clrMovimentoCedencia Implements ISUFormControlado(Of clrMovimentoCedencia).Controlador
    Get
      ' Creation happens only when the field is still Nothing; later reads return the stored
      ' instance.
      If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Calling this directly returns a new controller that is not stored in glfControlador, so it is
  ''' separate from the one the handlers use.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrMovimentoCedencia Implements ISUFormControlado(Of clrMovimentoCedencia).CriaAssociaControlador
    ' The object initializer assigns these properties only after the constructor returns, so the
    ' constructor has the form but none of the control references yet.
    Return New clrMovimentoCedencia(Me) With {.cboCedido = cboCedido,
                .Label1_004 = Label1_004,
                .mskcdAfastamento = mskcdAfastamento,
                .lblAfastamento = lblAfastamento,
                .Label1_000 = Label1_000,
                .txtMatriculaESocialRecebidoEntidade = txtMatriculaESocialRecebidoEntidade,
                .mskDtAdmissaoRecebido = mskDtAdmissaoRecebido,
                .mskCdCategoriaRecebido = mskCdCategoriaRecebido,
                .cmdAtoLegal = cmdAtoLegal,
                .mskSqContrato = mskSqContrato,
                .sbbButtonBar = sbbButtonBar,
                .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
                .txtCdMatricula = txtCdMatricula,
                .trgHistoricoCedencia = trgHistoricoCedencia,
                .fraEntidade = fraEntidade,
                .cmdOK = cmdOK,
                .cmdCancela = cmdCancela,
                .cboPagamento = cboPagamento,
                .txtMatriculaEntidade = txtMatriculaEntidade,
                .msksqContratoEntidade = msksqContratoEntidade,
                .txtObservacao = txtObservacao,
                .lblEntidade = lblEntidade,
                .txtNmFuncionario = txtNmFuncionario}
  End Function

  ''' <summary>
  ''' Sender and event arguments are forwarded unchanged to the controller method with the same
  ''' name.
  ''' </summary>
  Private Sub cboCedido_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboCedido.SelectedIndexChanged
    Controlador.cboCedido_SelectedIndexChanged(sender, e)
  End Sub

  Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
    Controlador.cmdAtoLegal_Click()
  End Sub

  Private Sub Form_Activate() Handles Me.Activate
    Controlador.Form_Activate()
  End Sub

  Private Sub mskCdCategoriaRecebido_ButtonClick() Handles mskCdCategoriaRecebido.ButtonClick
    Controlador.mskCdCategoriaRecebido_ButtonClick()
  End Sub

  Private Sub mskCdCategoriaRecebido_Leave() Handles mskCdCategoriaRecebido.Leave
    Controlador.mskCdCategoriaRecebido_Leave()
  End Sub

  Private Sub mskDtAdmissaoRecebido_ButtonClick() Handles mskDtAdmissaoRecebido.ButtonClick
    Controlador.mskDtAdmissaoRecebido_ButtonClick()
  End Sub

  Private Sub mskDtAdmissaoRecebido_Leave() Handles mskDtAdmissaoRecebido.Leave
    Controlador.mskDtAdmissaoRecebido_Leave()
  End Sub

  Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
    Controlador.CmdBotaoConsultaEspecifica_Click()
  End Sub

  ''' <summary>
  ''' Row, Col and Botao identify the clicked cell and mouse button; Cancel is ByRef so a value set
  ''' by the controller can return to the grid if the controller also takes it ByRef.
  ''' </summary>
  Private Sub trgHistoricoCedencia_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgHistoricoCedencia.ClickOnPoint
    Controlador.trgHistoricoCedencia_ClickOnPoint(Row, Col, Botao, Cancel)
  End Sub

  Private Sub txtMatriculaESocialRecebidoEntidade_Leave() Handles txtMatriculaESocialRecebidoEntidade.Leave
    Controlador.txtMatriculaESocialRecebidoEntidade_Leave()
  End Sub

  Private Sub cmdCancela_Click() Handles cmdCancela.Click
    Controlador.cmdCancela_Click()
  End Sub

  Private Sub mskcdAfastamento_ButtonClick() Handles mskcdAfastamento.ButtonClick
    Controlador.mskcdAfastamento_ButtonClick()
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

  Private Sub cmdOK_Click() Handles cmdOK.Click
    Controlador.cmdOK_Click()
  End Sub

  Private Sub Form_Load() Handles Me.Load
    Controlador.Form_Load()
  End Sub

  Private Sub Form_Paint() Handles Me.Paint
    Controlador.Form_Paint()
  End Sub

  ''' <summary>
  ''' Cancel is a Short passed by reference, so whether unloading stops depends on what the
  ''' controller writes into it.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
    Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub mskcdAfastamento_Leave() Handles mskcdAfastamento.Leave
    Controlador.mskcdAfastamento_Leave()
  End Sub

  Private Sub trgHistoricoCedencia_Click() Handles trgHistoricoCedencia.Click
    Controlador.trgHistoricoCedencia_Click()
  End Sub

  Private Sub trgHistoricoCedencia_ButtonClick() Handles trgHistoricoCedencia.ButtonClick
    Controlador.trgHistoricoCedencia_ButtonClick()
  End Sub

  Private Sub trgHistoricoCedencia_ColumnChange() Handles trgHistoricoCedencia.ColumnChange
    Controlador.trgHistoricoCedencia_ColumnChange()
  End Sub

  ''' <summary>
  ''' Row, Col and Value are all ByRef, so the controller can supply the cell text through Value.
  ''' </summary>
  Private Sub trgHistoricoCedencia_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Controlador.trgHistoricoCedencia_fetch(Row, Col, Value)
  End Sub

  Private Sub trgHistoricoCedencia_Enter() Handles trgHistoricoCedencia.Enter
    Controlador.trgHistoricoCedencia_Enter()
  End Sub

  Private Sub trgHistoricoCedencia_RowInsert(ByVal Row As Integer) Handles trgHistoricoCedencia.RowInsert
    Controlador.trgHistoricoCedencia_RowInsert(Row)
  End Sub

  Private Sub trgHistoricoCedencia_RowDelete(ByVal Row As Integer) Handles trgHistoricoCedencia.RowDelete
    Controlador.trgHistoricoCedencia_RowDelete(Row)
  End Sub

  Private Sub trgHistoricoCedencia_Leave() Handles trgHistoricoCedencia.Leave
    Controlador.trgHistoricoCedencia_Leave()
  End Sub

  ''' <summary>
  ''' Value and Cancel are ByRef, so the controller can change the entered text or reject it by
  ''' setting Cancel.
  ''' </summary>
  Private Sub trgHistoricoCedencia_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Controlador.trgHistoricoCedencia_CellValidate(Row, Col, Value, Cancel)
  End Sub

  ''' <summary>
  ''' KeyAscii is ByRef, so the controller can change or clear the typed character before the text
  ''' box uses it.
  ''' </summary>
  Private Sub txtMatriculaEntidade_KeyPress(ByRef KeyAscii As Short) Handles txtMatriculaEntidade.KeyPress
    Controlador.txtMatriculaEntidade_KeyPress(KeyAscii)
  End Sub

  Private Sub txtObservacao_Leave() Handles txtObservacao.Leave
    Controlador.txtObservacao_Leave()
  End Sub

  ''' <summary>
  ''' Sender and event arguments are passed through untouched to the controller's handler with the
  ''' same name.
  ''' </summary>
  Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs)
    Controlador.SelecaoFuncionario_AposSelecao(sender, e)
  End Sub

    ''' <summary>
    ''' Like the other grid handlers, this one holds no state of its own and depends only on the
    ''' shared controller.
    ''' </summary>
    Private Sub trgHistoricoCedencia_RowChange() Handles trgHistoricoCedencia.RowChange
        Controlador.trgHistoricoCedencia_RowChange()
    End Sub
End Class
