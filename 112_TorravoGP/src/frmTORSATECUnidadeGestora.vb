' Passes the screen's control events on to a business-logic controller, which works on the form's
' own controls. Every event handler goes through the Controlador property, which creates the
' controller the first time it is read and keeps it in glfControlador. Later events reuse that
' same instance. The controller gets references to the form's controls when it is built, so
' control flow goes from a control event, to the form handler, to the matching controller method.
Imports SULibrary

Partial Class frmTORSATECUnidadeGestora
   Implements ISUFormControlado(Of clrTORSATECUnidadeGestora)


#Region "Procedimentos Implementados"
   ''' <summary>
   ''' Stays Nothing until the first read of Controlador; after that, every handler shares this one
   ''' instance.
   ''' </summary>
   Private glfControlador As clrTORSATECUnidadeGestora 'Objeto que contem a lógica de negócio ( Codigo ) da tela

   Public ReadOnly Property Controlador() As clrTORSATECUnidadeGestora Implements ISUFormControlado(Of Torravo.GP.clrTORSATECUnidadeGestora).Controlador
      Get
         ' The first event to reach Controlador creates the controller, so the controls are
         ' assigned to it before any controller method runs.
         If glfControlador Is Nothing Then
            glfControlador = CriaAssociaControlador()
         End If
         Return glfControlador
      End Get
   End Property

   ''' <summary>
   ''' Each call builds a new controller bound to Me. Only the Controlador property stores the
   ''' result in glfControlador.
   ''' </summary>
   Public Overloads Function CriaAssociaControlador() As clrTORSATECUnidadeGestora Implements ISUFormControlado(Of Torravo.GP.clrTORSATECUnidadeGestora).CriaAssociaControlador
      'Cria o objeto da classe com regras de negócio
      CriaAssociaControlador = New clrTORSATECUnidadeGestora(Me)
      'Passa os controles de tela que serão usafos 
      With CriaAssociaControlador
         ' Control objects are reference types, so the controller acts on the same on-screen
         ' controls, not copies.
         .cmdAnterior = cmdAnterior
         .mskcdUG = mskcdUG
         .txtDsUG = txtDsUG
         .sbbButtonBar = sbbButtonBar
         .mskcdTCM = mskcdTCM
         .lblcdTCMOrgao = lblcdTCMOrgao
         .mskTipoUG = mskTipoUG
         .lbldsTipoUG = lbldsTipoUG
         .mskNrInscricao = mskNrInscricao
         .cmdPrimeiro = cmdPrimeiro
         .cmdProximo = cmdProximo
         .cmdUltimo = cmdUltimo
      End With
   End Function

#End Region

#Region "Delegates"
   ''' <summary>
   ''' The handlers leave out the sender and event-args parameters, so the controller methods get no
   ''' event data.
   ''' </summary>
   Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
      Controlador.cmdAnterior_Click()
   End Sub
   Private Sub mskcdTCM_ButtonClick() Handles mskcdTCM.ButtonClick
      Controlador.mskcdTCM_ButtonClick()
   End Sub
   Private Sub mskTipoUG_ButtonClick() Handles mskTipoUG.ButtonClick
      Controlador.mskTipoUG_ButtonClick()
   End Sub
   Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
      Controlador.mskcdUG_ButtonClick()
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
   Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
      Controlador.cmdPrimeiro_Click()
   End Sub
   Private Sub cmdProximo_Click() Handles cmdProximo.Click
      Controlador.cmdProximo_Click()
   End Sub
   Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
      Controlador.cmdUltimo_Click()
   End Sub
   ''' <summary>
   ''' If no earlier event has read Controlador, this call is the one that creates the controller.
   ''' </summary>
   Private Sub Form_Load() Handles MyBase.Load
      Controlador.Form_Load()
   End Sub
   ''' <summary>
   ''' Paint can fire many times, and each time it reuses the controller that already exists.
   ''' </summary>
   Private Sub Form_Paint() Handles MyBase.Paint
      Controlador.Form_Paint()
   End Sub
   ''' <summary>
   ''' The Leave handlers pass on the moment each field loses focus.
   ''' </summary>
   Private Sub mskcdTCM_Leave() Handles mskcdTCM.Leave
      Controlador.mskcdTCM_Leave()
   End Sub
   Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
      Controlador.mskcdUG_Leave()
   End Sub
   Private Sub msknrInscricao_Leave() Handles mskNrInscricao.Leave
      Controlador.msknrInscricao_Leave()
   End Sub
   Private Sub mskTipoUG_Leave() Handles mskTipoUG.Leave
      Controlador.mskTipoUG_Leave()
   End Sub
   Private Sub txtDsUG_Leave() Handles txtDsUG.Leave
      Controlador.txtDsUG_Leave()
   End Sub

#End Region

   <DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      MyBase.ObjectIsInitializing = True
      InitializeComponent()
      MyBase.ObjectIsInitializing = False
   End Sub

End Class
