' Forwards each handled event of this data-generation form to a controller of type clrGeraSigfis,
' which holds references to the form's checkboxes, file name box, file lookup button, button bar
' and competence date mask. The Controlador property creates and wires that controller on first
' access, so any handler can run first without separate setup.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6
Imports SULibrary
Imports SUControls

Partial Public Class frmGeraSigfis

   ''' <summary>
   ''' Cached controller; it stays Nothing until the Controlador property first reads it.
   ''' </summary>
   Private glfControlador As clrGeraSigfis

   Public ReadOnly Property Controlador() As clrGeraSigfis Implements ISUFormControlado(Of clrGeraSigfis).Controlador
      Get
         ' Lazy creation means CriaAssociaControlador runs only once, so every handler below
         ' shares one controller and its control references.
         If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
         Return glfControlador
      End Get
   End Property

   Public Function CriaAssociaControlador() As clrGeraSigfis Implements ISUFormControlado(Of clrGeraSigfis).CriaAssociaControlador
      CriaAssociaControlador = New clrGeraSigfis(Me)
      ' Assigns the form's own control instances to the controller.
      With CriaAssociaControlador
         .chkPessoal = chkPessoal
         .chkPensao = chkPensao
         .chkProventoPensao = chkProventoPensao
         .chkCargos = chkCargos
         .chkBolsa = chkBolsa
         .txtnmArquivo = txtnmArquivo
         .sbbButtonBar = sbbButtonBar
         .cmdAchaArquivo = cmdAchaArquivo
         .mskdtCompetencia = mskdtCompetencia
      End With
   End Function


   ''' <summary>
   ''' Each handler below only delegates, keeping event logic in the controller.
   ''' </summary>
   Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
      Controlador.sbbButtonBar_OutrosEventos(parEvento)
   End Sub

   Private Sub txtnmArquivo_ButtonClick() Handles txtnmArquivo.ButtonClick
      Controlador.txtnmArquivo_ButtonClick()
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

Private Sub Form_Paint()
	Controlador.Form_Paint()
End Sub


Private Sub txtnmArquivo_Enter() Handles txtnmArquivo.Enter
	Controlador.txtnmArquivo_Enter()
End Sub

Private Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short) Handles txtnmArquivo.KeyPress
	Controlador.txtNMArquivo_KeyPress(KeyAscii)
End Sub

Private Sub txtNMArquivo_Leave() Handles txtnmArquivo.Leave
	Controlador.txtNMArquivo_Leave()
End Sub


   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overloads Overrides Sub InitializeComponents()
      ObjectIsInitializing = True
      InitializeComponent()
      ObjectIsInitializing = False
   End Sub

End Class
