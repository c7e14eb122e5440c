' Sends the form's load, cargo-code field, grid and button-bar events to a clrQuadroVagas
' controller method of the same name. The controller is created on the first read of Controlador,
' then reused for the form's lifetime. At creation it gets the form, the button bar, the code
' field, the grid control and the glfGrid data object.
Imports SULibrary
Imports SUControls

Public Class frmQuadroVagas
  Implements SULibrary.ISUFormControlado(Of clrQuadroVagas)

  Private glfControlador As clrQuadroVagas
  Public ReadOnly Property Controlador() As clrQuadroVagas Implements SULibrary.ISUFormControlado(Of clrQuadroVagas).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If

      Return glfControlador
    End Get
  End Property
  Public Function CriaAssociaControlador() As clrQuadroVagas Implements ISUFormControlado(Of clrQuadroVagas).CriaAssociaControlador

    ' glfGrid is passed as the reference it holds right now, so assigning a new object to the
    ' field later would not reach the controller.
    CriaAssociaControlador = New clrQuadroVagas(Me) With {.sbbButtonBar = sbbButtonBar, .mskCdCargo = mskCdCargo, .trgGrade = trgGrade, .glfGrid = glfGrid}

  End Function
  ''' <summary>
  ''' WithEvents lets this form attach Handles clauses to the grid data object's events.
  ''' </summary>
  Private WithEvents glfGrid As clsGridData
#Region "Form"
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub
#End Region
#Region "Controles"
  Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
    Controlador.mskCdCargo_ButtonClick()
  End Sub
#End Region
#Region "Barra de Botões"
  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Controlador.sbbButtonBar_Exclui()
  End Sub
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub
  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub
  Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
    Controlador.mskCdCargo_Leave()
  End Sub
  ''' <summary>
  ''' The row index from the grid's delete event goes to the controller unchanged.
  ''' </summary>
  Private Sub trgGrade_RowDelete(ByVal Row As Integer) Handles trgGrade.RowDelete
    Controlador.trgGrade_RowDelete(Row)
  End Sub
  ''' <summary>
  ''' KeyAscii is passed ByRef, so any change the controller makes to the key code goes back to the
  ''' grid.
  ''' </summary>
  Private Sub trgGrade_KeyPress(ByRef KeyAscii As Short) Handles trgGrade.KeyPress
    Controlador.trgGrade_KeyPress(KeyAscii)
  End Sub
#End Region
End Class
