' Partial form that hands its load and save-button events to one clrAlteraEmpresa controller,
' created lazily and given references to the form's two text boxes and button bar.
Imports System.ComponentModel
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Events
Imports VBLibrary.DForm
Imports SUControls

Partial Public Class frmAlteraEmpresa
Implements ISUFormControlado(Of clrAlteraEmpresa)


   Private glfControlador As clrAlteraEmpresa

   Public ReadOnly Property Controlador() As clrAlteraEmpresa Implements ISUFormControlado(Of clrAlteraEmpresa).Controlador
      Get
         ' Built on first access, so Form_Load and the save handler share the same controller
         ' instance.
         If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
         Return glfControlador
      End Get
   End Property
   Public Function CriaAssociaControlador() As clrAlteraEmpresa Implements ISUFormControlado(Of clrAlteraEmpresa).CriaAssociaControlador
      Dim lClasse As clrAlteraEmpresa
      lClasse = New clrAlteraEmpresa(Me)

      ' References are assigned once, so the controls must already exist.
      lClasse.txtnmEmpresa = txtnmEmpresa
      lClasse.txtnaEmpresa = txtnaEmpresa
      lClasse.sbbButtonBar = sbbButtonBar

      Return lClasse
   End Function

   Private Sub Form_Load() Handles Me.Load
      Controlador.Form_Load()
   End Sub
   Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
      Controlador.sbbButtonBar_Grava()
   End Sub

End Class
