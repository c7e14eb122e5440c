' Connects the form's load, code-field and button-bar events to a controller object that does the
' actual work. The controller is built on the first read of Controlador and receives the form and
' references to its code field, description box and button bar. It is then reused for every later
' event, and each handler only forwards to the controller method of the same name.
Imports SULibrary, VBLibrary, GP.Comum, GP.Dominio

Partial Public Class frmConcursoLocalPublicacao
  Implements ISUFormControlado(Of clrConcursoLocalPublicacao)

  Private glfControlador As clrConcursoLocalPublicacao
  Public ReadOnly Property Controlador As clrConcursoLocalPublicacao Implements ISUFormControlado(Of clrConcursoLocalPublicacao).Controlador
    Get
      ' The first event, normally Load, builds the controller, so the controls must already exist
      ' by then, because the controller keeps the references copied at that moment.
      If Me.glfControlador Is Nothing Then
        Me.glfControlador = Me.CriaAssociaControlador()
      End If
      Return (Me.glfControlador)
    End Get
  End Property
  Public Function CriaAssociaControlador() As clrConcursoLocalPublicacao Implements ISUFormControlado(Of clrConcursoLocalPublicacao).CriaAssociaControlador
    Dim lComp As New clrConcursoLocalPublicacao(Me)
    lComp.txtDescricao = Me.txtDescricao
    lComp.sbbButtonBar = Me.sbbButtonBar
    lComp.mskCodigo = Me.mskCodigo    
    Return lComp
  End Function

  Private Sub Form_Load() Handles MyBase.Load
    Me.Controlador.Form_Load()
  End Sub
  Private Sub mskCodigo_ButtonClick() Handles mskCodigo.ButtonClick
    Me.Controlador.mskCodigo_ButtonClick()
  End Sub
  Private Sub mskCodigo_Leave() Handles mskCodigo.Leave
    Me.Controlador.mskCodigo_Leave()
  End Sub
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Me.Controlador.sbbButtonBar_Exclui()
  End Sub
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Me.Controlador.sbbButtonBar_Grava()
  End Sub
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Me.Controlador.sbbButtonBar_Imprime()
  End Sub
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Me.Controlador.sbbButtonBar_Limpa()
  End Sub
End Class
