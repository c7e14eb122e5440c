''' <summary>
''' Holds the vacancy fields, a button bar and a grid, and leaves all behaviour to a
''' clrQuadroVagasLotacao controller. Each event handler only forwards to the matching controller
''' method through Controlador, so whichever handler fires first creates the controller. At creation
''' the controller is given this form and references to its controls.
''' </summary>
Public Class frmQuadroVagasLotacao
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrQuadroVagasLotacao)


  ''' <summary>
  ''' Stays Nothing until Controlador is first read, then holds the one controller that every
  ''' handler shares.
  ''' </summary>
  Private glfControlador As clrQuadroVagasLotacao
  Public Overloads ReadOnly Property Controlador() As clrQuadroVagasLotacao Implements SULibrary.ISUFormControlado(Of clrQuadroVagasLotacao).Controlador
    Get
      ' Created only once, so state the controller keeps carries over between events.
      If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
      Return glfControlador
    End Get
  End Property

  Public Overloads Function CriaAssociaControlador() As clrQuadroVagasLotacao Implements SULibrary.ISUFormControlado(Of clrQuadroVagasLotacao).CriaAssociaControlador
    ' A control the controller must reach has to be assigned here as well as placed on the form.
    Return New clrQuadroVagasLotacao(Me) With {
      .sbbButtonBar = Me.sbbButtonBar,
        .mskCdCargo = Me.mskCdCargo,
        .mskQdoVagas = Me.mskQdoVagas,
        .mskDtIni = Me.mskDtIni,
        .mskDtFim = Me.mskDtFim,
        .mskQtdQdroVagas = Me.mskQtdQdroVagas,
        .mskQtdVagasDist = Me.mskQtdVagasDist,
        .mskQtdVagasADist = Me.mskQtdVagasADist,
      .trgGrade = Me.trgGrade
      }
  End Function

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

#Region " Componentes declarados WithEvents e inclusão de novo componente "

  Private Sub Form_Load() Handles Me.Load
    Me.Controlador.Form_Load()
  End Sub

  Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
    Me.Controlador.mskCdCargo_ButtonClick()
  End Sub

  Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
    Me.Controlador.mskCdCargo_Leave()
  End Sub

  Private Sub mskQdoVagas_ButtonClick() Handles mskQdoVagas.ButtonClick
    Me.Controlador.mskQdoVagas_ButtonClick()
  End Sub

  Private Sub mskQdoVagas_Leave() Handles mskQdoVagas.Leave
    Me.Controlador.mskQdoVagas_Leave()
  End Sub

  Private Sub mskDtIni_Leave() Handles mskDtIni.Leave
    Me.Controlador.mskDtIni_Leave()
  End Sub

  Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
    Me.Controlador.mskDtFim_Leave()
  End Sub

  Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
    Me.Controlador.sbbButtonBar_Consulta()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Me.Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Me.Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Me.Controlador.sbbButtonBar_Grava()
  End Sub

  ''' <summary>
  ''' The grid's row index is passed through unchanged.
  ''' </summary>
  Private Sub trgGrade_RowDelete(ByVal Row As Integer) Handles trgGrade.RowDelete
    Me.Controlador.trgGrade_RowDelete(Row)
  End Sub

#End Region

End Class
