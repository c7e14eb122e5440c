' Forwards every event handler of this form to a clrProgressaoFuncional controller method of the
' same name, so the form holds no logic of its own. The controller is created only on the first
' read of Controlador and is then reused, which means whichever handler runs first, normally Load,
' creates it. When created, it receives the form itself plus the check box, the button bar and the
' masked reference-date field it works with.
Imports SUControls

Public Class frmProgressaoFuncional
    Implements SULibrary.ISUFormControlado(Of clrProgressaoFuncional)

    Private glfControlador As clrProgressaoFuncional
  Public ReadOnly Property Controlador() As clrProgressaoFuncional Implements SULibrary.ISUFormControlado(Of clrProgressaoFuncional).Controlador
		Get
			' Lazy creation lets every handler use Controlador without a separate setup step.
			If glfControlador Is Nothing Then
				glfControlador = CriaAssociaControlador()
			End If

			Return glfControlador
		End Get
	End Property
  Public Function CriaAssociaControlador() As clrProgressaoFuncional Implements ISUFormControlado(Of clrProgressaoFuncional).CriaAssociaControlador

    ' The With block sets these members only after the constructor has returned, so the
    ' constructor cannot use them yet.
    CriaAssociaControlador = New clrProgressaoFuncional(Me) With {.chkProgressoesMes = chkProgressoesMes, .sbbButtonBar = sbbButtonBar, .mskdtReferencia = mskdtReferencia}

  End Function
#Region "Controles"
  Private Sub chkProgressoesMes_Leave() Handles chkProgressoesMes.Leave
    Controlador.chkProgressoesMes_Leave()
  End Sub
#End Region
#Region "Barra de Botões"
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
  End Sub
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub
#End Region
#Region "Form"
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub
  Private Sub Form_Unload(ByRef Cancel As Short)
    Controlador.Form_Unload(Cancel)
  End Sub
#End Region
End Class
