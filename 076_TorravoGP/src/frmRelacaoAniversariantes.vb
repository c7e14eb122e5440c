' Form that creates one controller on demand, passes it the button bar, the three check boxes and
' the date mask, and forwards the load, print, clear and other button-bar events to it, so the
' logic lives in the controller.
Partial Public Class frmRelacaoAniversariantes

   ''' <summary>
   ''' Cached controller; stays Nothing until Controlador is first read.
   ''' </summary>
   Private glfControlador As clrRelacaoAniversariantes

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

   Public ReadOnly Property Controlador() As clrRelacaoAniversariantes Implements SULibrary.ISUFormControlado(Of clrRelacaoAniversariantes).Controlador
      Get
         ' Created once and reused, so every handler works on the same controller. Calling
         ' CriaAssociaControlador directly would build a separate one.
         If (glfControlador Is Nothing) Then
            glfControlador = CriaAssociaControlador()
         End If
         Return glfControlador
      End Get
   End Property

   Public Function CriaAssociaControlador() As GP.clrRelacaoAniversariantes Implements SULibrary.ISUFormControlado(Of clrRelacaoAniversariantes).CriaAssociaControlador
      ' The control references are assigned before returning, so the controller never sees them
      ' unset.
      Dim ctrRetorno As clrRelacaoAniversariantes = New clrRelacaoAniversariantes(Me)
      ctrRetorno.sbbButtonBar = sbbButtonBar
      ctrRetorno.chkListarDependentes = chkListarDependentes
      ctrRetorno.chkAniversario = chkAniversario
      ctrRetorno.chkImprimirTodasMatriculas = chkImprimirTodasMatriculas
      ctrRetorno.mskDtRef = mskDtRef
      Return ctrRetorno
   End Function

   Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
      Controlador.sbbButtonBar_OutrosEventos(parEvento)
   End Sub

   Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
      Controlador.sbbButtonBar_Imprime()
   End Sub

   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      Controlador.sbbButtonBar_Limpa()
   End Sub

   ''' <summary>
   ''' Load runs after the constructor's InitializeComponent, so the controls handed to the
   ''' controller already exist.
   ''' </summary>
   Private Sub Form_Load() Handles MyBase.Load
      Controlador.Form_Load()
   End Sub

End Class
