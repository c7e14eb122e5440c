' Hands the form's button-bar, load and grid row events to a controller, which is created on first
' use and then reused. The controller gets the form itself, its button bar and its grid.
Imports SULibrary

Public Class frmVerbaSIAPC : Inherits frmBase : Implements ISUFormControlado(Of clrVerbaSIAPC)

 Private glfControlador As clrVerbaSIAPC

 Public ReadOnly Property Controlador As clrVerbaSIAPC Implements ISUFormControlado(Of clrVerbaSIAPC).Controlador
  Get
   ' The first access builds the controller, so whichever handler runs first creates it, and later
   ' calls reuse the same instance.
   If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
   Return glfControlador
  End Get
 End Property

 Public Function CriaAssociaControlador() As clrVerbaSIAPC Implements ISUFormControlado(Of clrVerbaSIAPC).CriaAssociaControlador
  ' The button bar and grid are copied onto the controller when it is built, so they must already
  ' exist before Controlador is first read.
  Return New clrVerbaSIAPC(Me) With {
      .sbbButtonBar = sbbButtonBar,
      .tgrnrCampo = tgrnrCampo}
 End Function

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

#Region "Declarações do SuperUsuário"

 Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
  Controlador.sbbButtonBar_Exclui()
 End Sub

 Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
  Controlador.sbbButtonBar_Grava()
 End Sub

 Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
  Controlador.sbbButtonBar_Limpa()
 End Sub

 Private Sub Form_Load() Handles MyBase.Load
  Controlador.Form_Load()
 End Sub

 ''' <summary>
 ''' The row index goes to the controller unchanged.
 ''' </summary>
 Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
  Controlador.tgrnrCampo_RowDelete(Row)
 End Sub

 Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert
  Controlador.tgrnrCampo_RowInsert(Row)
 End Sub

#End Region

End Class
