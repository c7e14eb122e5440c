' Routes every event this form handles to one clrGeradorRelatorio controller, which receives
' references to the form's controls and does the actual work. The Controlador property creates
' that controller on first use, so whichever handler runs first builds it, and every later call
' reuses the same instance. Each handler here adds no logic of its own: it forwards its arguments
' to the controller method with the matching name.
Partial Public Class frmGeradorRelatorio
  Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrGeradorRelatorio)

  ''' <summary>
  ''' Holds the cached controller. It stays Nothing until Controlador is first read and is never
  ''' cleared in this class.
  ''' </summary>
  Dim glfControlador As clrGeradorRelatorio

  Public ReadOnly Property Controlador As clrGeradorRelatorio Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrGeradorRelatorio).Controlador
    Get
      ' Lazy creation ensures that CriaAssociaControlador runs only once per form through this
      ' path, so all handlers share one controller and its state.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' A direct call builds a new controller each time and does not store it in glfControlador. Only
  ''' the copy made through Controlador is the one the event handlers use.
  ''' </summary>
  Public Function CriaAssociaControlador() As Torravo.GP.clrGeradorRelatorio Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrGeradorRelatorio).CriaAssociaControlador
    ' The form passes itself in, then copies the current value of each control field into the
    ' controller. A control field reassigned later would not reach a controller built earlier.
    Dim r = New clrGeradorRelatorio(Me)
    r.pnlAviso = pnlAviso
    r.mskDtAte = mskDtAte
    r.cboSqHabilitacao = cboSqHabilitacao
    r.txtdsArquivo = txtdsArquivo
    r.mskCdFormatacao = mskCdFormatacao
    r.trgCondicao = trgCondicao
    r.cboTipoCalculo = cboTipoCalculo
    r.mskDtRef = mskDtRef
    r.sbbButtonBar = sbbButtonBar
    r.chkAcumularValoresPorPessoa = chkAcumularValoresPorPessoa
    r.chkAgrupaTipoCalculo13NaoTransita = chkAgrupaTipoCalculo13NaoTransita
    r.chkAgrupaTipoCalculoRescisaoNaoTransita = chkAgrupaTipoCalculoRescisaoNaoTransita
    r.chkSemEnter = chkSemEnter
    r.chkUmOitavo = chkUmOitavo
    r.cmdCancelaProcesso = cmdCancelaProcesso
    r.cbFormatoSaida = cbFormatoSaida
    Return r
  End Function

  Private Sub cboSqHabilitacao_Leave() Handles cboSqHabilitacao.Leave
    Controlador.cboSqHabilitacao_Leave()
  End Sub

  Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
    Controlador.cboTipoCalculo_Leave()
  End Sub

  Private Sub chkAcumularValoresPorPessoa_Leave() Handles chkAcumularValoresPorPessoa.Leave
    Controlador.chkAcumularValoresPorPessoa_Leave()
  End Sub

  Private Sub chkAgrupaTipoCalculo13NaoTransita_Click() Handles chkAgrupaTipoCalculo13NaoTransita.Click
    Controlador.chkAgrupaTipoCalculo13NaoTransita_Click()
  End Sub

  Private Sub chkAgrupaTipoCalculo13NaoTransita_Leave() Handles chkAgrupaTipoCalculo13NaoTransita.Leave
    Controlador.chkAgrupaTipoCalculo13NaoTransita_Leave()
  End Sub

  Private Sub chkAgrupaTipoCalculoRescisaoNaoTransita_Leave() Handles chkAgrupaTipoCalculoRescisaoNaoTransita.Leave
    Controlador.chkAgrupaTipoCalculoRescisaoNaoTransita_Leave()
  End Sub

  Private Sub chkSemEnter_Leave() Handles chkSemEnter.Leave
    Controlador.chkSemEnter_Leave()
  End Sub

  Private Sub chkUmOitavo_Leave() Handles chkUmOitavo.Leave
    Controlador.chkUmOitavo_Leave()
  End Sub

  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub

  Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
    Controlador.cmdCancelaProcesso_Click()
  End Sub

  ''' <summary>
  ''' All four mouse arguments arrive ByRef. If the controller's parameters are also ByRef, any
  ''' change it makes flows back to the event source.
  ''' </summary>
  Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
    Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
  End Sub

  Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick
    Controlador.mskCdFormatacao_ButtonClick()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub Form_Load()
    Controlador.Form_Load()
  End Sub

  Private Sub Form_Unload(ByRef Cancel As Short)
    ' Cancel is passed on unchanged, so whether the unload is stopped depends only on what the
    ' controller does with it.
    Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
    Controlador.mskCdFormatacao_Leave()
  End Sub

  Private Sub mskdtRef_Enter() Handles mskDtRef.Enter
    Controlador.mskdtRef_Enter()
  End Sub

  Private Sub mskdtRef_Leave() Handles mskDtRef.Leave
    Controlador.mskdtRef_Leave()
  End Sub

  Private Sub trgCondicao_CellChange() Handles trgCondicao.CellChange
    Controlador.trgCondicao_CellChange()
  End Sub

  Private Sub trgCondicao_Enter() Handles trgCondicao.Enter
    Controlador.trgCondicao_Enter()
  End Sub

  Private Sub txtdsArquivo_Leave() Handles txtdsArquivo.Leave
    Controlador.txtdsArquivo_Leave()
  End Sub

  ''' <summary>
  ''' Unlike the other handlers, this one passes sender and e through as received.
  ''' </summary>
  Private Sub cbFormatoSaida_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbFormatoSaida.SelectedIndexChanged
    Controlador.cbFormatoSaida_SelectedIndexChanged(sender, e)
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub
End Class
