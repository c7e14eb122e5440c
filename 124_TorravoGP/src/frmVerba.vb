' A data-entry form whose behaviour lives entirely in a clrVerba controller, with the form itself
' acting only as a relay. On first use, the Controlador property builds the controller through
' CriaAssociaControlador, which gives it the form and a reference to each control it works with.
' From then on, every handler makes one call to the controller method of the same or a similar
' name, passing any ByRef arguments straight through so the controller's changes reach the caller.
' Form_Load is the one handler that does extra work: it fixes the form size before delegating.
Imports Torravo.GP.frmBase
Imports SULibrary.ExceptionHelper
Imports GARMETIX.GP.AcessoDados
Imports GP.DAO
Imports VBLibrary
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmVerba
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrVerba)

  ''' <summary>
  ''' Backing field for Controlador. It stays Nothing until the property is first read, then holds
  ''' that same instance for the life of the form, so any state the controller keeps carries over
  ''' between events.
  ''' </summary>
  Private glfControlador As clrVerba

  Private components As System.ComponentModel.IContainer

  ''' <summary>
  ''' Every handler below reaches the controller through this property, so whichever event fires
  ''' first creates it. Later events then share that one instance.
  ''' </summary>
  ReadOnly Property Controlador As clrVerba Implements SULibrary.ISUFormControlado(Of clrVerba).Controlador
    Get
      ' Only this lazy check caches the controller. Calling CriaAssociaControlador directly builds
      ' a separate clrVerba that is never stored here.
      If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()

      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Builds the controller and hands it references to the form's controls. The assignments read the
  ''' control fields at the moment of the call, so the controls must already exist, or the
  ''' controller gets Nothing for each missing one. A control the controller needs must be added to
  ''' this list as well as declared on the form.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrVerba Implements ISUFormControlado(Of clrVerba).CriaAssociaControlador
    ' The object initializer runs after the clrVerba constructor returns. The constructor
    ' therefore sees only the form passed as Me, and none of the control properties assigned
    ' below.
    Return New clrVerba(Me) With {
      .chkCompoeTetoRemuneratorio = Me.chkCompoeTetoRemuneratorio,
      .mskCodIncCPRP = Me.mskCodIncCPRP,
      .mskPrevidencia = Me.mskPrevidencia,
      .mskNrProcessoINSS = Me.mskNrProcessoINSS,
      .cboextDecisao = Me.cboextDecisao,
      .mskIRRF = Me.mskIRRF,
      .mskNrProcessoIRRF = Me.mskNrProcessoIRRF,
      .mskFGTS = Me.mskFGTS,
      .mskNrProcessoFGTS = Me.mskNrProcessoFGTS,
      .mskSindical = Me.mskSindical,
      .mskNrProcessoSindical = Me.mskNrProcessoSindical,
      .mskcdVerba = Me.mskcdVerba,
      .sbbButtonBar = Me.sbbButtonBar,
      .lstVerbaIncidenciaPositivo = Me.lstVerbaIncidenciaPositivo,
      .cboCategoria = Me.cboCategoria,
      .lstIncidencia = Me.lstIncidencia,
      .lstVerbaIncidenciaNegativo = Me.lstVerbaIncidenciaNegativo,
      .pnlAviso = Me.pnlAviso,
      .trgProporcional = Me.trgProporcional,
      .mskFormula = Me.mskFormula,
      .lstProcesso = Me.lstProcesso,
      .mskcdSuspensaoINSS = Me.mskcdSuspensaoINSS,
      .mskcdSuspensaoIRRF = Me.mskcdSuspensaoIRRF,
      .mskTipo = Me.mskTipo,
      .mskFator = Me.mskFator,
      .mskRubrica = Me.mskRubrica,
      .picTabs = Me.picTabs,
      .cmdProximoVerba = Me.cmdProximoVerba,
      .cmdVerbaAnterior = Me.cmdVerbaAnterior,
      .cmdPrimeiroVerba = Me.cmdPrimeiroVerba,
      .cmdUltimoVerba = Me.cmdUltimoVerba,
      .fraImpressao = Me.fraImpressao,
      .cboReferencia = Me.cboReferencia,
      .cmdAtoLegal = Me.cmdAtoLegal,
      .txtdsVerba = Me.txtdsVerba,
      .cmdCancela = Me.cmdCancela,
      .lblFormula = Me.lblFormula,
      .cboClassificacao = Me.cboClassificacao,
      .txtDsAbreviada = Me.txtDsAbreviada,
      .cboTipo = Me.cboTipo,
      .cmbTipoCalculo = Me.cmbTipoCalculo,
      .cmbTipoProcesso = Me.cmbTipoProcesso,
      .txtTraduz = Me.txtTraduz,
      .cmdOk = Me.cmdOk,
      .chkTipoProcesso = Me.chkTipoProcesso,
      .chkListaTipoCalculo = Me.chkListaTipoCalculo,
      .chkListaVerba = Me.chkListaVerba,
      .chkListaIncidencia = Me.chkListaIncidencia,
      .lblSequencia = Me.lblSequencia,
      .cmdTraduz = Me.cmdTraduz,
      .picIncidencia = Me.picIncidencia,
      .picProcesso = Me.picProcesso,
      .picDefinicao = Me.picDefinicao,
      .picProporcional = Me.picProporcional,
      .picRubrica = Me.picRubrica,
      .lblProporcional = Me.lblProporcional,
      .optIncidenciaNumerica = Me.optIncidenciaNumerica,
      .optIncidenciaalfabetica = Me.optIncidenciaalfabetica,
      .optTipoNumerico = Me.optTipoNumerico,
      .optTipoAlfabetico = Me.optTipoAlfabetico,
      .optTipoProcessoNum = Me.optTipoProcessoNum,
      .optTipoProcessoAlfa = Me.optTipoProcessoAlfa,
      .optNumerica = Me.optNumerica,
      .optAlfabetica = Me.optAlfabetica,
      .optCategoriaNum = Me.optCategoriaNum,
      .optCategoriaAlfa = Me.optCategoriaAlfa,
      .lstTipoProcesso = Me.lstTipoProcesso,
      .FraAfastamentos = Me.FraAfastamentos,
      .FraFaltas = Me.FraFaltas,
      .trgAfastamentos = Me.trgAfastamentos,
      .trgFaltas = Me.trgFaltas}
  End Function

  ''' <summary>
  ''' Each Leave handler fires when focus moves off its control. The controller decides what to
  ''' check or refresh for that field.
  ''' </summary>
  Private Sub cboCategoria_Leave() Handles cboCategoria.Leave
    Controlador.cboCategoria_Leave()
  End Sub

  Private Sub cboextDecisao_Leave() Handles cboextDecisao.Leave
    Controlador.cboextDecisao_Leave()
  End Sub

  Private Sub cboReferencia_Leave() Handles cboReferencia.Leave
    Controlador.cboReferencia_Leave()
  End Sub

  ''' <summary>
  ''' The command-button click handlers pass no arguments; the controller reads any values it needs
  ''' from the control references it was given.
  ''' </summary>
  Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
    Controlador.cmdAtoLegal_Click()
  End Sub

  Private Sub cmdCancela_Click() Handles cmdCancela.Click
    Controlador.cmdCancela_Click()
  End Sub


  ''' <summary>
  ''' Takes no event arguments and carries no Handles clause here. It only passes the call on to the
  ''' controller's Form_Paint.
  ''' </summary>
  Private Sub Form_Paint()
    Controlador.Form_Paint()
  End Sub

  ''' <summary>
  ''' Masked fields come in ButtonClick/Leave pairs: the button press and leaving the field each
  ''' have their own controller method, so the two actions can behave differently.
  ''' </summary>
  Private Sub mskFGTS_ButtonClick() Handles mskFGTS.ButtonClick
    Controlador.mskFGTS_ButtonClick()
  End Sub


  Private Sub mskFGTS_Leave() Handles mskFGTS.Leave
    Controlador.mskFGTS_Leave()
  End Sub

  ''' <summary>
  ''' mskFormula only forwards its ButtonClick here; no Leave handler is declared for it in this
  ''' class.
  ''' </summary>
  Private Sub mskFormula_ButtonClick() Handles mskFormula.ButtonClick
    Controlador.mskFormula_ButtonClick()
  End Sub

  ''' <summary>
  ''' mskcdVerba likewise forwards only its ButtonClick.
  ''' </summary>
  Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
    Controlador.mskcdVerba_ButtonClick()
  End Sub

  Private Sub mskIRRF_ButtonClick() Handles mskIRRF.ButtonClick
    Controlador.mskIRRF_ButtonClick()
  End Sub

  Private Sub mskIRRF_Leave() Handles mskIRRF.Leave
    Controlador.mskIRRF_Leave()
  End Sub

  ''' <summary>
  ''' The number fields for the FGTS, INSS, IRRF and union processes each follow the same
  ''' ButtonClick/Leave forwarding pattern.
  ''' </summary>
  Private Sub mskNrProcessoFGTS_ButtonClick() Handles mskNrProcessoFGTS.ButtonClick
    Controlador.mskNrProcessoFGTS_ButtonClick()

  End Sub

  Private Sub mskNrProcessoFGTS_Leave() Handles mskNrProcessoFGTS.Leave
    Controlador.mskNrProcessoFGTS_Leave()
  End Sub

  Private Sub mskNrProcessoINSS_ButtonClick() Handles mskNrProcessoINSS.ButtonClick
    Controlador.mskNrProcessoINSS_ButtonClick()
  End Sub

  Private Sub mskNrProcessoINSS_Leave() Handles mskNrProcessoINSS.Leave
    Controlador.mskNrProcessoINSS_Leave()
  End Sub

  ''' <summary>
  ''' The suspension-code fields for INSS and IRRF follow the same pattern, each with its own pair
  ''' of controller methods.
  ''' </summary>
  Private Sub mskcdSuspensaoINSS_ButtonClick() Handles mskcdSuspensaoINSS.ButtonClick
    Controlador.mskcdSuspensaoINSS_ButtonClick()
  End Sub

  Private Sub mskcdSuspensaoINSS_Leave() Handles mskcdSuspensaoINSS.Leave
    Controlador.mskcdSuspensaoINSS_Leave()
  End Sub

  Private Sub mskNrProcessoIRRF_ButtonClick() Handles mskNrProcessoIRRF.ButtonClick
    Controlador.mskNrProcessoIRRF_ButtonClick()
  End Sub

  Private Sub mskNrProcessoIRRF_Leave() Handles mskNrProcessoIRRF.Leave
    Controlador.mskNrProcessoIRRF_Leave()
  End Sub

  Private Sub mskcdSuspensaoIRRF_ButtonClick() Handles mskcdSuspensaoIRRF.ButtonClick
    Controlador.mskcdSuspensaoIRRF_ButtonClick()
  End Sub


  Private Sub mskcdSuspensaoIRRF_Leave() Handles mskcdSuspensaoIRRF.Leave
    Controlador.mskcdSuspensaoIRRF_Leave()
  End Sub

  Private Sub mskNrProcessoSindical_ButtonClick() Handles mskNrProcessoSindical.ButtonClick
    Controlador.mskNrProcessoSindical_ButtonClick()
  End Sub


  Private Sub mskNrProcessoSindical_Leave() Handles mskNrProcessoSindical.Leave
    Controlador.mskNrProcessoSindical_Leave()
  End Sub

  Private Sub mskPrevidencia_ButtonClick() Handles mskPrevidencia.ButtonClick
    Controlador.mskPrevidencia_ButtonClick()
  End Sub

  Private Sub mskPrevidencia_Leave() Handles mskPrevidencia.Leave
    Controlador.mskPrevidencia_Leave()
  End Sub

  Private Sub mskRubrica_ButtonClick() Handles mskRubrica.ButtonClick
    Controlador.mskRubrica_ButtonClick()
  End Sub

  Private Sub mskRubrica_Leave() Handles mskRubrica.Leave
    Controlador.mskRubrica_Leave()
  End Sub

  Private Sub mskSindical_ButtonClick() Handles mskSindical.ButtonClick
    Controlador.mskSindical_ButtonClick()
  End Sub

  Private Sub mskSindical_Leave() Handles mskSindical.Leave
    Controlador.mskSindical_Leave()
  End Sub

  ''' <summary>
  ''' The button bar raises its own named events: Exclui, Grava, Imprime and Limpa. Each maps to the
  ''' controller method with the matching suffix.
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


  ''' <summary>
  ''' The handler and controller method are spelled cmdOK while the control is cmdOk. Visual Basic
  ''' ignores case, so both names bind to the same member.
  ''' </summary>
  Private Sub cmdOK_Click() Handles cmdOk.Click
    Controlador.cmdOK_Click()
  End Sub

  ''' <summary>
  ''' The four record-navigation buttons (first, next, previous, last) each forward to their own
  ''' controller method. Any logic about which record comes next sits in the controller.
  ''' </summary>
  Private Sub cmdPrimeiroVerba_Click() Handles cmdPrimeiroVerba.Click
    Controlador.cmdPrimeiroVerba_Click()
  End Sub

  Private Sub cmdProximoVerba_Click() Handles cmdProximoVerba.Click
    Controlador.cmdProximoVerba_Click()
  End Sub

  ''' <summary>
  ''' The handler name does not match its control, mskCodIncCPRP, because the Handles clause alone
  ''' does the binding. Renaming the control means updating that clause; the controller method name
  ''' suMaskCodIncCPRP_ButtonClick can stay as it is.
  ''' </summary>
  Private Sub suMaskCodIncCPRP_ButtonClick() Handles mskCodIncCPRP.ButtonClick
    Controlador.suMaskCodIncCPRP_ButtonClick()
  End Sub

  Private Sub cmdTraduz_Click() Handles cmdTraduz.Click
    Controlador.cmdTraduz_Click()
  End Sub

  Private Sub cmdUltimoVerba_Click() Handles cmdUltimoVerba.Click
    Controlador.cmdUltimoVerba_Click()
  End Sub

  Private Sub cmdVerbaAnterior_Click() Handles cmdVerbaAnterior.Click
    Controlador.cmdVerbaAnterior_Click()
  End Sub

  ''' <summary>
  ''' The size is set before the controller's Form_Load runs. Any layout the controller works out
  ''' from Width and Height will therefore start from these values.
  ''' </summary>
  Private Sub Form_Load()
    Width = 13815
    Height = 9090
    Controlador.Form_Load()
  End Sub

  ''' <summary>
  ''' Cancel is passed ByRef, so a value the controller writes to it goes back to whatever called
  ''' Form_Unload.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short)
    Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub lstIncidencia_Click() Handles lstIncidencia.Click
    Controlador.lstIncidencia_Click()
  End Sub

  Private Sub lstIncidencia_DblClick() Handles lstIncidencia.DblClick
    Controlador.lstIncidencia_DblClick()
  End Sub

  ''' <summary>
  ''' Source, x and Y are passed ByRef all the way through, so the controller receives the dragged
  ''' control and drop point, and any change it makes is visible to the caller.
  ''' </summary>
  Private Sub lstIncidencia_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.DragDrop
    Controlador.lstIncidencia_DragDrop(Source, x, Y)
  End Sub

  ''' <summary>
  ''' KeyCode and Shift arrive as Short values and are passed on unchanged. The controller is the
  ''' only place that interprets them.
  ''' </summary>
  Private Sub lstIncidencia_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstIncidencia.KeyUp
    Controlador.lstIncidencia_KeyUp(KeyCode, Shift)
  End Sub

  ''' <summary>
  ''' lstIncidencia forwards MouseDown, MouseMove and MouseUp separately. The controller receives
  ''' each step in the order the events arrive, which any press-move-release logic it keeps depends
  ''' on.
  ''' </summary>
  Private Sub lstIncidencia_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseDown
    Controlador.lstIncidencia_MouseDown(Button, Shift, x, Y)
  End Sub

  Private Sub lstIncidencia_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseMove
    Controlador.lstIncidencia_MouseMove(Button, Shift, x, Y)
  End Sub

  Private Sub lstIncidencia_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstIncidencia.MouseUp
    Controlador.lstIncidencia_MouseUp(Button, Shift, x, Y)
  End Sub

  ''' <summary>
  ''' lstProcesso repeats the full lstIncidencia set: click, double-click, drag-drop, key-up and the
  ''' three mouse events.
  ''' </summary>
  Private Sub lstProcesso_Click() Handles lstProcesso.Click
    Controlador.lstProcesso_Click()
  End Sub

  Private Sub lstProcesso_DblClick() Handles lstProcesso.DblClick
    Controlador.lstProcesso_DblClick()
  End Sub

  Private Sub lstProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.DragDrop
    Controlador.lstProcesso_DragDrop(Source, x, Y)
  End Sub

  Private Sub lstProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstProcesso.KeyUp
    Controlador.lstProcesso_KeyUp(KeyCode, Shift)
  End Sub

  Private Sub lstProcesso_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseDown
    Controlador.lstProcesso_MouseDown(Button, Shift, x, Y)
  End Sub

  Private Sub lstProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseMove
    Controlador.lstProcesso_MouseMove(Button, Shift, x, Y)
  End Sub

  Private Sub lstProcesso_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles lstProcesso.MouseUp
    Controlador.lstProcesso_MouseUp(Button, Shift, x, Y)
  End Sub

  ''' <summary>
  ''' lstTipoProcesso forwards click, double-click, drag-drop and key-up. No mouse-button or
  ''' mouse-move handlers are declared for it here.
  ''' </summary>
  Private Sub lstTipoProcesso_Click() Handles lstTipoProcesso.Click
    Controlador.lstTipoProcesso_Click()
  End Sub


  Private Sub lstTipoProcesso_DblClick() Handles lstTipoProcesso.DblClick
    Controlador.lstTipoProcesso_DblClick()
  End Sub

  ''' <summary>
  ''' Same ByRef forwarding as the other DragDrop handlers, so the controller can read or change
  ''' Source and the drop coordinates.
  ''' </summary>
  Private Sub lstTipoProcesso_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles lstTipoProcesso.DragDrop
    Controlador.lstTipoProcesso_DragDrop(Source, x, Y)
  End Sub

  ''' <summary>
  ''' Last handler in the class; like the rest, it holds no logic and passes KeyCode and Shift
  ''' straight to the controller.
  ''' </summary>
  Private Sub lstTipoProcesso_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles lstTipoProcesso.KeyUp
    Controlador.lstTipoProcesso_KeyUp(KeyCode, Shift)
  End Sub

End Class
