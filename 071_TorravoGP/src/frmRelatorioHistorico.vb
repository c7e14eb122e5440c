' Forwards the button bar's print and other-event notifications and the form's load event to a
' clrRelatorioHistorico controller, so the form itself holds no report logic. Every handler
' reaches the controller through Controlador, which builds it once on demand.
Imports SULibrary
Imports GP

Public Class frmRelatorioHistorico
  Inherits frmBase
  Implements ISUFormControlado(Of clrRelatorioHistorico)

  Private glfControlador As clrRelatorioHistorico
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

  Public ReadOnly Property Controlador As clrRelatorioHistorico Implements ISUFormControlado(Of clrRelatorioHistorico).Controlador
    '--
    Get
      ' The first caller builds the controller and stores it, so all later handlers share one
      ' instance.
      If (glfControlador Is Nothing) Then glfControlador = CriaAssociaControlador()
      '
      Return glfControlador
    End Get

  End Property

  Public Function CriaAssociaControlador() As clrRelatorioHistorico Implements ISUFormControlado(Of clrRelatorioHistorico).CriaAssociaControlador
    '--
    Return New clrRelatorioHistorico(Me) With {.sbbButtonBar = sbbButtonBar, .mskDtDe = mskDtDe, .mskdtAte = mskdtAte}
  End Function

End Class
