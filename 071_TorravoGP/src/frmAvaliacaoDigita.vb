' Routes the events of a data-entry form to a controller of type clrAvaliacaoDigita. The
' controller is created lazily the first time Controlador is read. It receives the form and
' references to its masked inputs, text boxes, grid, tab control, check boxes and button bar, so
' it can work on them directly. Each handler below calls the controller method of the same name
' and passes its arguments through unchanged.
Imports SULibrary

Partial Public Class frmAvaliacaoDigita
  Implements ISUFormControlado(Of clrAvaliacaoDigita)

#Region "Métodos do Controlador"

  ''' <summary>
  ''' Cached controller: it stays Nothing until Controlador is first read, then every handler reuses
  ''' this one instance and the state it holds.
  ''' </summary>
  Private glfControlador As clrAvaliacaoDigita

  Public ReadOnly Property Controlador() As clrAvaliacaoDigita Implements ISUFormControlado(Of clrAvaliacaoDigita).Controlador
    Get
      ' The first event to arrive builds the controller, so handlers never depend on a separate
      ' setup call.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Each call returns a new controller and does not store it in glfControlador, so use Controlador
  ''' to get the shared instance.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrAvaliacaoDigita Implements ISUFormControlado(Of clrAvaliacaoDigita).CriaAssociaControlador
    ' The With initializers assign these properties after the constructor returns, so the
    ' constructor cannot use any of these controls.
    Return New clrAvaliacaoDigita(Me) With {.msknrDivisorPontos = Me.msknrDivisorPontos,
      .txtnrPontos = Me.txtnrPontos,
      .txtnrNotaFinal = Me.txtnrNotaFinal,
      .mskcdAvaliacao = Me.mskcdAvaliacao,
      .tgrQuestoes = Me.tgrQuestoes,
      .lblSituacaoContrato = Me.lblSituacaoContrato,
      .mskDataAvaliacao = Me.mskDataAvaliacao,
      .sbbButtonBar = Me.sbbButtonBar,
      .chkRevisao = Me.chkRevisao,
      .mskObsAvaliador = Me.mskObsAvaliador,
      .mskObsAvaliado = Me.mskObsAvaliado,
      .mskDataEmissao = Me.mskDataEmissao,
      .mskDataRealizacao = Me.mskDataRealizacao,
      .mskDataDevolucao = Me.mskDataDevolucao,
      .mskDataDigitacao = Me.mskDataDigitacao,
      .chkTreinamento = Me.chkTreinamento,
      .mskSequenciaAvaliacao = Me.mskSequenciaAvaliacao,
      .mskSituacaoAvaliacao = Me.mskSituacaoAvaliacao,
      .tabTeste = Me.tabTeste,
      .txtCdMatricula = Me.txtCdMatricula,
      .txtNmFuncionario = Me.txtNmFuncionario,
      .mskSqContrato = Me.mskSqContrato}
  End Function

#End Region

  Private Sub chkRevisao_Click() Handles chkRevisao.Click
    Controlador.chkRevisao_Click()
  End Sub

  Private Sub mskDataAvaliacao_ButtonClick() Handles mskDataAvaliacao.ButtonClick
    Controlador.mskDataAvaliacao_ButtonClick()
  End Sub

  Private Sub mskDataAvaliacao_Enter() Handles mskDataAvaliacao.Enter
    Controlador.mskDataAvaliacao_Enter()
  End Sub

  Private Sub mskDataAvaliacao_Leave() Handles mskDataAvaliacao.Leave
    Controlador.mskDataAvaliacao_Leave()
  End Sub

  Private Sub mskDataDevolucao_Leave() Handles mskDataDevolucao.Leave
    Controlador.mskDataDevolucao_Leave()
  End Sub

  Private Sub mskDataEmissao_Leave() Handles mskDataEmissao.Leave
    Controlador.mskDataEmissao_Leave()
  End Sub

  Private Sub mskDataRealizacao_Leave() Handles mskDataRealizacao.Leave
    Controlador.mskDataRealizacao_Leave()
  End Sub

  Private Sub mskObsAvaliado_Enter() Handles mskObsAvaliado.Enter
    Controlador.mskObsAvaliado_Enter()
  End Sub

  Private Sub mskObsAvaliador_Enter() Handles mskObsAvaliador.Enter
    Controlador.mskObsAvaliador_Enter()
  End Sub

  Private Sub mskSituacaoAvaliacao_Enter() Handles mskSituacaoAvaliacao.Enter
    Controlador.mskSituacaoAvaliacao_Enter()
  End Sub

  Private Sub mskSituacaoAvaliacao_ButtonClick() Handles mskSituacaoAvaliacao.ButtonClick
    Controlador.mskSituacaoAvaliacao_ButtonClick()
  End Sub

  Private Sub mskSituacaoAvaliacao_Leave() Handles mskSituacaoAvaliacao.Leave
    Controlador.mskSituacaoAvaliacao_Leave()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub tgrQuestoes_ButtonClick() Handles tgrQuestoes.ButtonClick
    Controlador.tgrQuestoes_ButtonClick()
  End Sub

  ''' <summary>
  ''' Value is ByRef, so the cell text the controller sets for Row and col flows back to the grid.
  ''' </summary>
  Private Sub tgrQuestoes_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrQuestoes.Fetch
    Controlador.tgrQuestoes_Fetch(Row, col, Value)
  End Sub

  ''' <summary>
  ''' Only Value is ByRef here, and it carries back the tooltip text the controller chooses.
  ''' </summary>
  Private Sub tgrQuestoes_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles tgrQuestoes.FetchToolTip
    Controlador.tgrQuestoes_FetchToolTip(Row, col, ColumnText, Value)
  End Sub

  Private Sub tgrQuestoes_Leave() Handles tgrQuestoes.Leave
    Controlador.tgrQuestoes_Leave()
  End Sub

  Private Sub tgrQuestoes_Enter() Handles tgrQuestoes.Enter
    Controlador.tgrQuestoes_Enter()
  End Sub

  ''' <summary>
  ''' Value and Cancel are ByRef, so the controller's verdict on the edit and any rewritten value
  ''' reach the grid.
  ''' </summary>
  Private Sub tgrQuestoes_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrQuestoes.CellValidate
    Controlador.tgrQuestoes_CellValidate(Row, col, Value, Cancel)
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub Form_Load()
    Controlador.Form_Load()
  End Sub

  ''' <summary>
  ''' Cancel is ByRef, so whatever the controller sets is seen by the caller.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short)
    Controlador.Form_Unload(Cancel)
  End Sub

  ''' <summary>
  ''' NextTab and Cancel are ByRef, letting the controller stop the tab change or alter its target.
  ''' </summary>
  Private Sub tabTeste_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabTeste.Changing
    Controlador.tabTeste_Changing(NextTab, Cancel)
  End Sub
End Class
