' Backs a data-entry screen whose behaviour lives entirely in a separate controller object of type
' clrCadastraAtoLegal. The form owns the controls, and every event handler shown here just
' forwards to the controller method of the same name, passing along any ByRef arguments. The
' controller is created lazily on first access to Controlador. When created, it receives the form
' itself and direct references to each control it works with. Because those references are copied
' when the controller is built, the controls must already exist by then, which the constructor
' ensures by running InitializeComponent first.
Option Explicit On
Imports SULibrary

Partial Public Class frmCadastraAtoLegal
   Inherits frmBase
   Implements ISUFormControlado(Of clrCadastraAtoLegal)

   '-----------------------------------------------------------------------------
   Private glfControlador As clrCadastraAtoLegal

   '-----------------------------------------------------------------------------
   <System.Diagnostics.DebuggerNonUserCode()> _
   Public Sub New()
      InitializeComponents()
   End Sub

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      ObjectIsInitializing = True
      InitializeComponent()
      ObjectIsInitializing = False
   End Sub

   '-----------------------------------------------------------------------------
   ReadOnly Property Controlador() As clrCadastraAtoLegal Implements ISUFormControlado(Of clrCadastraAtoLegal).Controlador
      Get
         ' Lazy creation means whichever event fires first builds the controller. Every later
         ' event reuses that single instance, so state the controller keeps between events, such
         ' as values read on Enter and checked on Leave, survives for the life of the form.
         If glfControlador Is Nothing Then
            glfControlador = CriaAssociaControlador()
         End If

         ' Past the check above this is never Nothing, so the handlers below can call into it
         ' without their own null checks.
         Return glfControlador
      End Get
   End Property

   '-----------------------------------------------------------------------------
   Public Function CriaAssociaControlador() As clrCadastraAtoLegal Implements ISUFormControlado(Of clrCadastraAtoLegal).CriaAssociaControlador
      ' Copies the current control references into the controller's matching properties. A control
      ' added to the form is invisible to the controller until it is listed here too. If this ran
      ' before InitializeComponent, every property would receive Nothing. Calling this method
      ' directly, rather than through Controlador, builds a second controller that is not the one
      ' the event handlers use.
      Return New clrCadastraAtoLegal(Me) With {
         .mskcdTipoMovimentoAto = mskcdTipoMovimentoAto,
         .FraChave = FraChave,
         .cmdConsultaTipoMovEspec = cmdConsultaTipoMovEspec,
         .txtdsTipoAtoLegal = txtdsTipoAtoLegal,
         .mskDtInicioValidade = mskDtInicioValidade,
         .mskcdTipoDoctoLegal = mskcdTipoDoctoLegal,
         .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
         .lblDsTipoDocumentoLegal = lblDsTipoDocumentoLegal,
         .mskDtAnoDoctoLegal = mskDtAnoDoctoLegal,
         .txtNrDocto = txtNrDocto,
         .txtcdLotacao = txtcdLotacao,
         .lblnmLotacao = lblnmLotacao,
         .msknrSequencia = msknrSequencia,
         .chkPadraoINSS = chkPadraoINSS,
         .mskDtFinalValidade = mskDtFinalValidade,
         .lblApuracao = lblApuracao,
         .msknrDias = msknrDias,
         .msknrOcor = msknrOcor,
         .cmdConsultaTipoMovEspec2 = cmdConsultaTipoMovEspec2,
         .txtCdMatricula = txtCdMatricula,
         .cmdConsultaTipoMovEspecTab = cmdConsultaTipoMovEspecTab,
         .cmdDocumentoLegal = cmdDocumentoLegal,
         .mskcdCargo = mskcdCargo,
         .mskCdVerba = mskCdVerba,
         .mskcdAtoPessoal = mskcdAtoPessoal,
         .mskcdTabela = mskcdTabela,
         .lbldsTabela = lbldsTabela,
         .mskCdFundamentacao = mskCdFundamentacao,
         .txtDsDocumento = txtDsDocumento,
         .mskcdTipoEfetividade = mskcdTipoEfetividade,
         .sbbButtonBar = sbbButtonBar,
         .txtPercent = txtPercent,
         .txtValor = txtValor,
         .fraTabela = fraTabela,
         .tgrTabela = tgrTabela,
         .fraPessoa = fraPessoa,
         .txtNmFuncionario = txtNmFuncionario,
         .mskSqContrato = mskSqContrato,
         .lblDataFim = lblDataFim
      }
   End Function

   ''' <summary>
   ''' From here on each handler is a one-line pass-through. Validation, lookups and saving for the
   ''' field or button named in the handler happen in the controller, so behaviour changes belong
   ''' there rather than in these handlers.
   ''' </summary>
   Private Sub chkPadraoINSS_Click() Handles chkPadraoINSS.Click
      Controlador.chkPadraoINSS_Click()
   End Sub

   Private Sub chkPadraoINSS_Leave() Handles chkPadraoINSS.Leave
      Controlador.chkPadraoINSS_Leave()
   End Sub

   Private Sub cmdConsultaTipoMovEspec2_Click() Handles cmdConsultaTipoMovEspec2.Click
      Controlador.cmdConsultaTipoMovEspec2_Click()
   End Sub

   Private Sub cmdConsultaTipoMovEspecTab_Click() Handles cmdConsultaTipoMovEspecTab.Click
      Controlador.cmdConsultaTipoMovEspecTab_Click()
   End Sub

   Private Sub cmdDocumentoLegal_Click() Handles cmdDocumentoLegal.Click
      Controlador.cmdDocumentoLegal_Click()
   End Sub

   Private Sub Form_Activate() Handles Me.Activate
      Controlador.Form_Activate()
   End Sub

   Private Sub mskCdCargo_ButtonClick() Handles mskcdCargo.ButtonClick
      Controlador.mskCdCargo_ButtonClick()
   End Sub

   Private Sub mskcdCargo_Enter() Handles mskcdCargo.Enter
      Controlador.mskcdCargo_Enter()
   End Sub

   Private Sub mskCdCargo_Leave() Handles mskcdCargo.Leave
      Controlador.mskCdCargo_Leave()
   End Sub

   Private Sub mskCdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
      Controlador.mskCdVerba_ButtonClick()
   End Sub

   Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
      Controlador.mskCdVerba_Leave()
   End Sub

   Private Sub msknrDias_Leave() Handles msknrDias.Leave
      Controlador.msknrDias_Leave()
   End Sub

   Private Sub mskNrOcor_Enter() Handles msknrOcor.Enter
      Controlador.mskNrOcor_Enter()
   End Sub

   Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
      Controlador.CmdBotaoConsultaEspecifica_Click()
   End Sub

   Private Sub mskcdAtoPessoal_ButtonClick() Handles mskcdAtoPessoal.ButtonClick
      Controlador.mskcdAtoPessoal_ButtonClick()
   End Sub

   Private Sub mskcdTabela_ButtonClick() Handles mskcdTabela.ButtonClick
      Controlador.mskcdTabela_ButtonClick()
   End Sub

   Private Sub txtNrDocto_ButtonClick() Handles txtNrDocto.ButtonClick
      Controlador.txtNrDocto_ButtonClick()
   End Sub

   Private Sub mskCdFundamentacao_ButtonClick() Handles mskCdFundamentacao.ButtonClick
      Controlador.mskCdFundamentacao_ButtonClick()
   End Sub

   Private Sub mskcdTipoMovimentoAto_ButtonClick() Handles mskcdTipoMovimentoAto.ButtonClick
      Controlador.mskcdTipoMovimentoAto_ButtonClick()
   End Sub

   Private Sub mskcdTipoDoctoLegal_ButtonClick() Handles mskcdTipoDoctoLegal.ButtonClick
      Controlador.mskcdTipoDoctoLegal_ButtonClick()
   End Sub

   Private Sub mskcdTipoEfetividade_ButtonClick() Handles mskcdTipoEfetividade.ButtonClick
      Controlador.mskcdTipoEfetividade_ButtonClick()
   End Sub

   Private Sub cmdConsultaTipoMovEspec_Click() Handles cmdConsultaTipoMovEspec.Click
      Controlador.cmdConsultaTipoMovEspec_Click()
   End Sub

   Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
      Controlador.txtcdLotacao_ButtonClick()
   End Sub

   ''' <summary>
   ''' The three button-bar events (Exclui, Grava, Limpa) are custom events of sbbButtonBar. They
   ''' are routed the same way as the control events, so delete, save and clear logic lives in the
   ''' controller.
   ''' </summary>
   Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
      Controlador.sbbButtonBar_Exclui()
   End Sub

   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Controlador.sbbButtonBar_Grava()
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Controlador.sbbButtonBar_Limpa()
   End Sub

   ''' <summary>
   ''' Top is assigned before delegating, so the controller's Form_Load runs with the form already
   ''' at that position. If no earlier event has touched Controlador, this call is also the one that
   ''' creates the controller.
   ''' </summary>
   Private Sub Form_Load() Handles Me.Load
      Top = 1075
      Controlador.Form_Load()
   End Sub

   Private Sub Form_Paint() Handles Me.Paint
      Controlador.Form_Paint()
   End Sub

   ''' <summary>
   ''' Cancel is received ByRef and passed straight through, so a value written to it during this
   ''' call reaches the code that raised Unload.
   ''' </summary>
   Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
      Controlador.Form_Unload(Cancel)
   End Sub

   Private Sub mskcdAtoPessoal_Leave() Handles mskcdAtoPessoal.Leave
      Controlador.mskcdAtoPessoal_Leave()
   End Sub

   Private Sub mskCdFundamentacao_Leave() Handles mskCdFundamentacao.Leave
      Controlador.mskCdFundamentacao_Leave()
   End Sub

   Private Sub mskcdTabela_Leave() Handles mskcdTabela.Leave
      Controlador.mskcdTabela_Leave()
   End Sub

   Private Sub mskcdTipoDoctoLegal_Enter() Handles mskcdTipoDoctoLegal.Enter
      Controlador.mskcdTipoDoctoLegal_Enter()
   End Sub

   Private Sub mskcdTipoDoctoLegal_Leave() Handles mskcdTipoDoctoLegal.Leave
      Controlador.mskcdTipoDoctoLegal_Leave()
   End Sub

   Private Sub mskcdTipoEfetividade_Leave() Handles mskcdTipoEfetividade.Leave
      Controlador.mskcdTipoEfetividade_Leave()
   End Sub

   Private Sub mskcdTipoMovimentoAto_Enter() Handles mskcdTipoMovimentoAto.Enter
      Controlador.mskcdTipoMovimentoAto_Enter()
   End Sub

   Private Sub mskcdTipoMovimentoAto_Leave() Handles mskcdTipoMovimentoAto.Leave
      Controlador.mskcdTipoMovimentoAto_Leave()
   End Sub

   Private Sub mskDtAnoDoctoLegal_Leave() Handles mskDtAnoDoctoLegal.Leave
      Controlador.mskDtAnoDoctoLegal_Leave()
   End Sub

   Private Sub mskDtFinalValidade_Leave() Handles mskDtFinalValidade.Leave
      Controlador.mskDtFinalValidade_Leave()
   End Sub

   Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave
      Controlador.mskDtInicioValidade_Leave()
   End Sub

   Private Sub mskNrOcor_Leave() Handles msknrOcor.Leave
      Controlador.mskNrOcor_Leave()
   End Sub

   ''' <summary>
   ''' All five grid events go to the controller, which decides what a cell edit, click or cell
   ''' button means for the table data.
   ''' </summary>
   Private Sub TgrTabela_CellChange() Handles tgrTabela.CellChange
      Controlador.TgrTabela_CellChange()
   End Sub

   Private Sub TgrTabela_Click() Handles tgrTabela.Click
      Controlador.TgrTabela_Click()
   End Sub

   Private Sub TgrTabela_ButtonClick() Handles tgrTabela.ButtonClick
      Controlador.TgrTabela_ButtonClick()
   End Sub

   Private Sub TgrTabela_Enter() Handles tgrTabela.Enter
      Controlador.TgrTabela_Enter()
   End Sub

   Private Sub TgrTabela_Leave() Handles tgrTabela.Leave
      Controlador.TgrTabela_Leave()
   End Sub

   ''' <summary>
   ''' KeyCode and Shift are ByRef, so the controller can change or clear the key before the control
   ''' processes it.
   ''' </summary>
   Private Sub txtcdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown
      Controlador.txtcdLotacao_KeyDown(KeyCode, Shift)
   End Sub

   ''' <summary>
   ''' KeyAscii is ByRef as well, so a character changed by the controller here is what the lotacao
   ''' field receives.
   ''' </summary>
   Private Sub txtcdLotacao_KeyPress(ByRef KeyAscii As Short) Handles txtcdLotacao.KeyPress
      Controlador.txtcdLotacao_KeyPress(KeyAscii)
   End Sub

   Private Sub txtcdLotacao_Leave() Handles txtcdLotacao.Leave
      Controlador.txtcdLotacao_Leave()
   End Sub

   Private Sub txtNrDocto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrDocto.KeyDown
      Controlador.txtNrDocto_KeyDown(KeyCode, Shift)
   End Sub

   Private Sub txtNrDocto_Leave() Handles txtNrDocto.Leave
      Controlador.txtNrDocto_Leave()
   End Sub

   ''' <summary>
   ''' This method has no Handles clause, so it runs only if attached to an event with AddHandler.
   ''' Its sender/EventArgs signature fits the standard EventHandler delegate, and both arguments
   ''' are forwarded unchanged.
   ''' </summary>
   Private Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As EventArgs)
      Controlador.SelecaoFuncionario_AposSelecao(sender, e)
   End Sub

End Class
