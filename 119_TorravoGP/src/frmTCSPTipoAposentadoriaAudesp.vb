' Form that forwards its load, shown, button-bar and grid-validation events to a
' clrTCSPTipoAposentadoriaAudesp. That instance is created on the first read of Controlador and
' reused by every later event. It receives the form itself plus only the message grid and the
' button bar.
Partial Public Class frmTCSPTipoAposentadoriaAudesp
  Implements SULibrary.ISUFormControlado(Of clrTCSPTipoAposentadoriaAudesp)

  Private glfControlador As clrTCSPTipoAposentadoriaAudesp
  Public ReadOnly Property Controlador() As clrTCSPTipoAposentadoriaAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPTipoAposentadoriaAudesp).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  Public Function CriaAssociaControlador() As clrTCSPTipoAposentadoriaAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPTipoAposentadoriaAudesp).CriaAssociaControlador
    ' Only trgMensagens and sbbButtonBar are assigned here. The form is passed to the constructor.
    Return New clrTCSPTipoAposentadoriaAudesp(Me) With {.trgMensagens = Me.trgMensagens,
                                           .sbbButtonBar = Me.sbbButtonBar}

  End Function

  Private Sub Form_Load() Handles Me.Load
    Me.Controlador.Form_Load()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Me.Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Me.Controlador.sbbButtonBar_Limpa()
  End Sub

  ''' <summary>
  ''' Every argument is ByRef here. If the controller also takes them ByRef, whatever it writes to
  ''' Value or Cancel is what the grid's validation sees afterwards.
  ''' </summary>
  Private Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate
    Me.Controlador.trgMensagens_CellValidate(Row, col, Value, Cancel)
  End Sub

  Private Sub frmTCSPTipoAposentadoriaAudesp_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Me.Controlador.frmTCSPTipoAposentadoriaAudesp_Shown(sender, e)
  End Sub
End Class
