''' <summary>
''' Routes every user interaction on a selection screen (a user-code mask box, a button bar and two
''' grids, one for registration types and one for bulletin fields) to a separate controller object.
''' The controller is created on first use, receives the form itself and references to these four
''' controls, and is then reused for the form's lifetime. Each event handler only forwards its
''' arguments to the controller method of matching name, so all behaviour lives in the controller
''' and this class holds no other state.
''' </summary>
Public Class frmSelecionaCampo
  Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrSelecionaCampo)

  'Controlador
  Private glfControlador As clrSelecionaCampo = Nothing
  ''' <summary>
  ''' Each handler reaches the controller through this property, so the first event of any kind
  ''' creates it. Later events reuse the same instance, which keeps state set by one event (such as
  ''' grid contents) available to the next.
  ''' </summary>
  Public ReadOnly Property Controlador() As clrSelecionaCampo Implements SULibrary.ISUFormControlado(Of clrSelecionaCampo).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property
  Public Function CriaAssociaControlador() As clrSelecionaCampo Implements SULibrary.ISUFormControlado(Of clrSelecionaCampo).CriaAssociaControlador
    ' The controller gets the same control instances the form displays, so any change it makes
    ' shows on screen.
    Return New clrSelecionaCampo(Me) With {.mskcdUsuario = mskcdUsuario, _
                                           .sbbButtonBar = sbbButtonBar, _
                                           .tgrTipoCadastro = tgrTipoCadastro, _
                                           .tgrCampoBoletim = tgrCampoBoletim}
  End Function
  Private Sub mskcdusuario_ButtonClick() Handles mskcdUsuario.ButtonClick
    Controlador.mskcdusuario_ButtonClick()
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
  Private Sub Form_Load()
    Controlador.Form_Load()
  End Sub
  Private Sub Form_Paint()
    Controlador.Form_Paint()
  End Sub
  Private Sub mskcdUsuario_Leave() Handles mskcdUsuario.Leave
    Controlador.mskcdUsuario_Leave()
  End Sub
  Private Sub tgrCampoBoletim_DblClick() Handles tgrCampoBoletim.DblClick
    Controlador.tgrCampoBoletim_DblClick()
  End Sub
  ''' <summary>
  ''' Row, Col and Value are passed ByRef so the controller can write the cell text back to the grid
  ''' through Value.
  ''' </summary>
  Private Sub tgrCampoBoletim_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Controlador.tgrCampoBoletim_Fetch(Row, Col, Value)
  End Sub
  Private Sub tgrCampoBoletim_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrCampoBoletim.KeyDown
    Controlador.tgrCampoBoletim_KeyDown(KeyCode, Shift)
  End Sub
  Private Sub tgrCampoBoletim_Leave() Handles tgrCampoBoletim.Leave
    Controlador.tgrCampoBoletim_Leave()
  End Sub
  ''' <summary>
  ''' Cancel is ByRef, so setting it to True in the controller rejects the edit for that cell.
  ''' </summary>
  Private Sub tgrCampoBoletim_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Controlador.tgrCampoBoletim_CellValidate(Row, Col, Value, Cancel)
  End Sub
  Private Sub tgrTipoCadastro_CellChange() Handles tgrTipoCadastro.CellChange
    Controlador.tgrTipoCadastro_CellChange()
  End Sub

  Private Sub tgrTipoCadastro_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
    Controlador.tgrTipoCadastro_Fetch(Row, Col, Value)
  End Sub
  Private Sub tgrTipoCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrTipoCadastro.KeyDown
    Controlador.tgrTipoCadastro_KeyDown(KeyCode, Shift)
  End Sub
  Private Sub tgrTipoCadastro_Leave() Handles tgrTipoCadastro.Leave
    Controlador.tgrTipoCadastro_Leave()
  End Sub
  Private Sub tgrTipoCadastro_RowChange()
    Controlador.tgrTipoCadastro_RowChange()
  End Sub

  Private Sub tgrTipoCadastro_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
    Controlador.tgrTipoCadastro_CellValidate(Row, Col, Value, Cancel)
  End Sub
  <Global.System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    Me.InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub
End Class
