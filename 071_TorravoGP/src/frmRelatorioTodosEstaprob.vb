' Hands the load event and the button bar's print and other-event notifications to a
' clrRelatorioTodosEstaprob controller. The controller is made lazily, on whichever access to
' Controlador comes first, and keeps references to the form, its button bar and the mskDtDe and
' mskdtAte controls.
Imports SULibrary
Imports GP

Public Class frmRelatorioTodosEstaprob
  Inherits frmBase
  Implements ISUFormControlado(Of clrRelatorioTodosEstaprob)

  Private glfControlador As clrRelatorioTodosEstaprob
  '
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    '----
    Controlador.sbbButtonBar_Imprime()
  End Sub
  '
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    '----
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub
  '
  Private Sub Form_Load() Handles MyBase.Load 'Load
    '--
    Controlador.Form_Load()
  End Sub

  Public ReadOnly Property Controlador As clrRelatorioTodosEstaprob Implements ISUFormControlado(Of clrRelatorioTodosEstaprob).Controlador
    '--
    Get
      If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
      '
      Return glfControlador
    End Get

  End Property

  ''' <summary>
  ''' Calling this directly yields a fresh controller that glfControlador does not keep.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrRelatorioTodosEstaprob Implements ISUFormControlado(Of clrRelatorioTodosEstaprob).CriaAssociaControlador
    '--
    Return New clrRelatorioTodosEstaprob(Me) With {.sbbButtonBar = sbbButtonBar, .mskDtDe = mskDtDe, .mskdtAte = mskdtAte}
  End Function

End Class
