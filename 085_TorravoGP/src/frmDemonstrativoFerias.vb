' Lets a user set options for a vacation statement: checkboxes, masked date and number fields,
' option buttons and a button bar. All logic lives in a controller of type clrDemonstrativoFerias.
' The controller is created on first access, given references to the form's input controls, and
' cached for the life of the form. Each event handler passes its event to the controller method of
' the same name, so every event works on one shared controller state.
Partial Public Class frmDemonstrativoFerias
    Implements SULibrary.ISUFormControlado(Of clrDemonstrativoFerias)

#Region "Controlador"
  Public ReadOnly Property Controlador As clrDemonstrativoFerias Implements SULibrary.ISUFormControlado(Of clrDemonstrativoFerias).Controlador
    Get
      ' Only the first access builds the controller. Later accesses return the cached instance, so
      ' the form never holds more than one.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Controlador = glfControlador
    End Get
  End Property
#End Region

  Public Overloads Function CriaAssociaControlador() As clrDemonstrativoFerias Implements ISUFormControlado(Of clrDemonstrativoFerias).CriaAssociaControlador
    ' Control references are copied into the controller when it is built. If it were built before
    ' InitializeComponent ran, these members would receive Nothing and keep it.
    Return New clrDemonstrativoFerias(Me) With {.chkAssinatura = chkAssinatura, .chkImprimirObservacoes = chkImprimirObservacoes, .mskNrMinimoPeriodosVencidos = mskNrMinimoPeriodosVencidos, .sbbButtonBar = sbbButtonBar, .chkSoAfastamento = chkSoAfastamento, .MskDtAte = MskDtAte, .optPeriodoAberto = optPeriodoAberto, .optPeriodoFechado = optPeriodoFechado, .optEmAberto = optEmAberto, .optVencidoSaldo = optVencidoSaldo, .optProgramadas = optProgramadas, .mskDtDe = mskDtDe, .optTerminoMes = optTerminoMes, .chkImprimeLiquido = chkImprimeLiquido, .chkIncluirFaltas = chkIncluirFaltas, .chkSem = chkSem, .chkIncluirAfastamento = chkIncluirAfastamento, .optTodos = optTodos, .optTodosPeriodos = optTodosPeriodos}
  End Function

  ''' <summary>
  ''' Nothing until Controlador is first read; nothing else in this class assigns it.
  ''' </summary>
  Private glfControlador As clrDemonstrativoFerias

  Private Sub chkAssinatura_Click() Handles chkAssinatura.Click
    Controlador.chkAssinatura_Click()
  End Sub
  Private Sub chkImprimirObservacoes_Click() Handles chkImprimirObservacoes.Click
    Controlador.chkImprimirObservacoes_Click()
  End Sub
  ''' <summary>
  ''' Change fires on each edit of the field, while Leave fires once when focus exits.
  ''' </summary>
  Private Sub mskNrMinimoPeriodosVencidos_Change() Handles mskNrMinimoPeriodosVencidos.Change
    Controlador.mskNrMinimoPeriodosVencidos_Change()
  End Sub
  Private Sub mskNrMinimoPeriodosVencidos_Leave() Handles mskNrMinimoPeriodosVencidos.Leave
    Controlador.mskNrMinimoPeriodosVencidos_Leave()
  End Sub
  ''' <summary>
  ''' The button bar's event name is passed through unchanged; the controller decides what each name
  ''' means.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
  End Sub
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub
  Private Sub Form_Load()
    Controlador.Form_Load()
  End Sub
  ''' <summary>
  ''' Cancel is ByRef, so a value the controller sets reaches the caller of Form_Unload.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short)
    Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub optEmAberto_Click() Handles optEmAberto.Click
    Controlador.optEmAberto_Click()
  End Sub
  Private Sub optEmAberto_Leave() Handles optEmAberto.Leave
    Controlador.optEmAberto_Leave()
  End Sub
  Private Sub optProgramadas_Click() Handles optProgramadas.Click
    Controlador.optProgramadas_Click()
  End Sub
  Private Sub optProgramadas_Leave() Handles optProgramadas.Leave
    Controlador.optProgramadas_Leave()
  End Sub
  Private Sub optTerminoMes_Click() Handles optTerminoMes.Click
    Controlador.optTerminoMes_Click()
  End Sub
  Private Sub optTerminoMes_Leave() Handles optTerminoMes.Leave
    Controlador.optTerminoMes_Leave()
  End Sub
  Private Sub optTodos_Click() Handles optTodos.Click
    Controlador.optTodos_Click()
  End Sub
  Private Sub optTodos_Leave() Handles optTodos.Leave
    Controlador.optTodos_Leave()
  End Sub
  ''' <summary>
  ''' Option buttons follow the same Click and Leave pairing as the handlers above.
  ''' </summary>
  Private Sub optVencidoSaldo_Click() Handles optVencidoSaldo.Click
    Controlador.optVencidoSaldo_Click()
  End Sub
  Private Sub optVencidoSaldo_Leave() Handles optVencidoSaldo.Leave
    Controlador.optVencidoSaldo_Leave()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()>
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub
End Class
