' Routes the form's load, code-field and button-bar events to a lazily created controller that
' holds the real behaviour. The form passes itself and its code field, description box and button
' bar to the controller once, caches it in glfControlador, and forwards each event to the
' controller method of the matching name.
Imports VBLibrary, SULibrary, GP.Comum

Partial Public Class frmConcursoTipoProva
  Implements ISUFormControlado(Of clrConcursoTipoProva)

    Private glfControlador As clrConcursoTipoProva
  Public ReadOnly Property Controlador As clrConcursoTipoProva Implements ISUFormControlado(Of clrConcursoTipoProva).Controlador
    Get
      If Me.glfControlador Is Nothing Then
        Me.glfControlador = Me.CriaAssociaControlador()
      End If
      Return (Me.glfControlador)
    End Get
  End Property
  ''' <summary>
  ''' Controlador calls this only while nothing is cached. A direct call builds a separate
  ''' controller that the event handlers never use, since they always go through Controlador.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrConcursoTipoProva Implements ISUFormControlado(Of clrConcursoTipoProva).CriaAssociaControlador
    Dim lComp As New clrConcursoTipoProva(Me)
    lComp.mskCodigo = Me.mskCodigo
    lComp.txtDescricao = Me.txtDescricao
    lComp.sbbButtonBar = Me.sbbButtonBar 
    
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
