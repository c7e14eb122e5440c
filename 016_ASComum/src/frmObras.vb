' Implements a screen that does almost nothing itself: each control event is passed on to a
' controller object of type clrObras, which holds the screen's behaviour. The controller is
' created lazily by the Controlador property on its first use. CriaAssociaControlador builds it
' with a reference to this form and then hands it the form's controls one by one, so the
' controller works on these same instances. The one event handled partly here is the button bar's
' OutrosEventos. It lays out trgHistorico and cmdFecha on top of the other controls before
' delegating.
Imports SUControls
Imports VBLibrary
Imports SULibrary

Public Class frmObras
  Inherits SUForm
  Implements ISUFormControlado(Of clrObras)

  ''' <summary>
  ''' Backing store for Controlador. It stays Nothing until the property is first read, and after
  ''' that the same controller instance is reused for every event.
  ''' </summary>
  Private _controlador As clrObras

  ''' <summary>
  ''' Parameterless constructor; it only builds the designer controls through InitializeComponents,
  ''' and the controller is not created here.
  ''' </summary>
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
  ''' Whichever event fires first, usually Form_Load, triggers creation of the controller. Handlers
  ''' therefore never see a Nothing controller, as long as they go through this property rather than
  ''' the field.
  ''' </summary>
  Public ReadOnly Property Controlador() As clrObras Implements ISUFormControlado(Of clrObras).Controlador
    Get
      ' Lazy creation. CriaAssociaControlador finishes copying every control reference before the
      ' field is assigned and returned, so the controller is fully wired when first used.
      If _controlador Is Nothing Then
        _controlador = Me.CriaAssociaControlador
      End If
      Return _controlador
    End Get
  End Property

  Private Sub cmbTpFormato_Leave() Handles cmbTpFormato.Leave
    Me.Controlador.cmbTpFormato_Leave()
  End Sub

  Private Sub cmdFecha_Click() Handles cmdFecha.Click
    Me.Controlador.cmdFecha_Click()
  End Sub

  Private Sub cmdVisualizaDoc_Click() Handles cmdVisualizaDoc.Click
    Me.Controlador.cmdVisualizaDoc_Click()
  End Sub

  Private Sub cmdVisualizaDocBanco_Click() Handles cmdVisualizaDocBanco.Click
    Me.Controlador.cmdVisualizaDocBanco_Click()
  End Sub

  Private Sub mskcamArquivo_ClickButton() Handles mskcamArquivo.ButtonClick
    Me.Controlador.mskcamArquivo_ButtonClick()
  End Sub

  Private Sub mskcamArquivo_Leave() Handles mskcamArquivo.Leave
    Me.Controlador.mskcamArquivo_Leave()
  End Sub

  Private Sub mskcdClasseReduzido_ClickButton() Handles mskcdClasseReduzido.ButtonClick
    Me.Controlador.mskcdClasseReduzido_ButtonClick()
  End Sub

  Private Sub mskcdProduto_ClickButton() Handles mskcdProduto.ButtonClick
    Me.Controlador.mskcdProduto_ButtonClick()
  End Sub

  Private Sub mskcdUnidadeMedida_ClickButton() Handles mskcdUnidadeMedida.ButtonClick
    Me.Controlador.mskcdUnidadeMedida_ButtonClick()
  End Sub

  ''' <summary>
  ''' KeyAscii is passed by reference, so the controller can replace or clear the typed key before
  ''' the control receives it. The same holds for the other KeyPress handlers.
  ''' </summary>
  Private Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short) Handles mskdsDocumento.KeyPress
    Me.Controlador.mskdsDocumento_KeyPress(KeyAscii)
  End Sub

  Private Sub mskdsDocumento_Leave() Handles mskdsDocumento.Leave
    Me.Controlador.mskdsDocumento_Leave()
  End Sub

  Private Sub mskdtDocumento_Leave() Handles mskdtDocumento.Leave
    Me.Controlador.mskdtDocumento_Leave()
  End Sub

  Private Sub mskFamiliaTCE_ClickButton() Handles mskFamiliaTCE.ButtonClick
    Me.Controlador.mskFamiliaTCE_ButtonClick()
  End Sub

  Private Sub mskFamiliaTCE_Leave() Handles mskFamiliaTCE.Leave
    Me.Controlador.mskFamiliaTCE_Leave()
  End Sub

  Private Sub mskNrSequencia_Enter() Handles mskNrSequencia.Enter
    Me.Controlador.mskNrSequencia_Enter()
  End Sub

  Private Sub mskNrSequencia_Leave() Handles mskNrSequencia.Leave
    Me.Controlador.mskNrSequencia_Leave()
  End Sub

  Private Sub mskSubFamiliaTCE_ClickButton() Handles mskSubFamiliaTCE.ButtonClick
    Me.Controlador.mskSubFamiliaTCE_ButtonClick()
  End Sub

  Private Sub mskSubFamiliaTCE_Leave() Handles mskSubFamiliaTCE.Leave
    Me.Controlador.mskSubFamiliaTCE_Leave()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Me.Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Me.Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Me.Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub Form_Load() Handles MyBase.Load
    Me.Controlador.Form_Load()
  End Sub

  Private Sub Form_Paint() Handles MyBase.Paint
    Me.Controlador.Form_Paint()
  End Sub

  ''' <summary>
  ''' Cancel is passed by reference, so the controller's Form_Unload can set it and that value
  ''' reaches the form's unload.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Me.Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub mskcdClasseReduzido_Leave() Handles mskcdClasseReduzido.Leave
    Me.Controlador.mskcdClasseReduzido_Leave()
  End Sub

  Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
    Me.Controlador.mskcdProduto_Leave()
  End Sub

  ''' <summary>
  ''' Before delegating, pins the history grid at the left edge, 540 units from the top, and brings
  ''' it to the front with ZOrder(0), so it overlays the other controls whenever the button bar
  ''' raises an extra event.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    trgHistorico.Left = 0
    trgHistorico.Top = 540
    trgHistorico.ZOrder(0)

    ' Places the close button 20 units below the grid's top edge and right-aligned inside the grid
    ' with a 15-unit margin. For example, a grid Width of 9000 and a button Width of 1200 give Top
    ' 560 and Left 7785.
    cmdFecha.Top = trgHistorico.Top + 20
    cmdFecha.Left = trgHistorico.Width - cmdFecha.Width - 15
    cmdFecha.ZOrder(0)

    ' The controller runs only after the layout above, so it sees trgHistorico and cmdFecha
    ' already positioned and on top.
    Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
End Sub

  Private Sub mskcdUnidadeMedida_Leave() Handles mskcdUnidadeMedida.Leave
    Me.Controlador.mskcdUnidadeMedida_Leave()
  End Sub

  Private Sub trgLocalizacao_CellChange() Handles trgLocalizacao.CellChange
    Me.Controlador.trgLocalizacao_CellChange()
  End Sub

  Private Sub trgLocalizacao_ClickButton() Handles trgLocalizacao.ButtonClick
    Me.Controlador.trgLocalizacao_ButtonClick()
  End Sub

  Private Sub trgLocalizacao_ColumnChange() Handles trgLocalizacao.ColumnChange
    Me.Controlador.trgLocalizacao_ColumnChange()
  End Sub

  Private Sub trgLocalizacao_Enter() Handles trgLocalizacao.Enter
    Me.Controlador.trgLocalizacao_Enter()
  End Sub

  Private Sub trgLocalizacao_RowInsert(ByVal Row As Integer) Handles trgLocalizacao.RowInsert
    Me.Controlador.trgLocalizacao_RowInsert(Row)
  End Sub

  Private Sub trgLocalizacao_RowDelete(ByVal Row As Integer) Handles trgLocalizacao.RowDelete
    Me.Controlador.trgLocalizacao_RowDelete(Row)
  End Sub

  Private Sub trgLocalizacao_Leave() Handles trgLocalizacao.Leave
    Me.Controlador.trgLocalizacao_Leave()
  End Sub

  Private Sub trgSequencias_Click() Handles trgSequencias.Click
    Me.Controlador.trgSequencias_Click()
  End Sub

  Private Sub trgSequencias_DblClick() Handles trgSequencias.DblClick
    Me.Controlador.trgSequencias_DblClick()
  End Sub

  Private Sub trgSequencias_RowDelete(ByVal Row As Integer) Handles trgSequencias.RowDelete
    Me.Controlador.trgSequencias_RowDelete(Row)
  End Sub

  ''' <summary>
  ''' Value is passed by reference so the controller can supply the tooltip text for the given row
  ''' and column.
  ''' </summary>
  Private Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgSequencias.FetchToolTip
    Me.Controlador.trgSequencias_FetchToolTip(Row, col, ColumnText, Value)
  End Sub

  Private Sub txtdaProduto_Enter() Handles txtdaProduto.Enter
    Me.Controlador.txtdaProduto_Enter()
  End Sub

  Private Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdaProduto.KeyPress
    Me.Controlador.txtdaProduto_KeyPress(KeyAscii)
  End Sub

  Private Sub txtdaProduto_Leave() Handles txtdaProduto.Leave
    Me.Controlador.txtdaProduto_Leave()
  End Sub

  Private Sub txtdsCaracteristica_Leave() Handles txtdsCaracteristica.Leave
    Me.Controlador.txtdsCaracteristica_Leave()
  End Sub

  Private Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdsProduto.KeyPress
    Me.Controlador.txtdsProduto_KeyPress(KeyAscii)
  End Sub

  Private Sub txtdsProduto_Leave() Handles txtdsProduto.Leave
    Me.Controlador.txtdsProduto_Leave()
  End Sub

  Private Sub cmbTpFormato_Validate(ByRef cancel As Boolean) Handles cmbTpFormato.Validate
    Me.Controlador.cmbTpFormato_Validate()
  End Sub

  Private Sub tabPrincipal_Click(ByRef value As Short) Handles tabPrincipal.Click
    Controlador.tabPrincipal_Click()
  End Sub

  ''' <summary>
  ''' Creates a new controller, giving it this form, and assigns each control to the controller
  ''' member of the same name. Calling it again yields a separate controller; the Controlador
  ''' property calls it only once.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrObras Implements ISUFormControlado(Of clrObras).CriaAssociaControlador
    Dim retorno As clrObras
    retorno = New clrObras(Me)
    ' chkInBloqueado and lbldsClassificacao have no event handlers on this form, but they are
    ' still handed over so the controller can read or set them.
    With retorno

      .mskcdProduto = mskcdProduto
      .txtdsProduto = txtdsProduto
      .txtdaProduto = txtdaProduto
      .mskcdClasseReduzido = mskcdClasseReduzido
      .mskcdUnidadeMedida = mskcdUnidadeMedida
      .trgLocalizacao = trgLocalizacao
      .cmbTpFormato = cmbTpFormato
      .tabPrincipal = tabPrincipal
      .cmdFecha = cmdFecha
      .trgHistorico = trgHistorico
      .cmdVisualizaDoc = cmdVisualizaDoc
      .mskcamArquivo = mskcamArquivo
      .mskdsDocumento = mskdsDocumento
      .cmdVisualizaDocBanco = cmdVisualizaDocBanco
      .sbbButtonBar = sbbButtonBar
      .trgSequencias = trgSequencias
      .mskNrSequencia = mskNrSequencia
      .mskdtDocumento = mskdtDocumento
      .mskFamiliaTCE = mskFamiliaTCE
      .mskSubFamiliaTCE = mskSubFamiliaTCE
      .chkInBloqueado = chkInBloqueado
      .txtdsCaracteristica = txtdsCaracteristica
      .lbldsClassificacao = lbldsClassificacao

    End With
    Return retorno
  End Function
End Class
