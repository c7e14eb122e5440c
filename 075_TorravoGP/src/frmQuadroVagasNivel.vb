' Windows form whose handlers each forward a form, field, button-bar or grid event to one
' controller that holds the screen's behaviour. The controller is built lazily on first use of
' Controlador and receives references to the form's input fields, button bar, grid and grid data
' helper. The form itself keeps no screen state beyond those controls and the cached controller.
Imports SULibrary.Udt
Imports SUControls.Enumeracoes
Imports GP.Comum

Partial Public Class frmQuadroVagasNivel
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrQuadroVagasNivel)

#Region " Componentes "

#End Region

#Region " Atributos "

  ''' <summary>
  ''' Grid data helper; whatever reference it holds when the controller is first created is the one
  ''' handed over.
  ''' </summary>
  Private WithEvents glfGrid As SULibrary.clsGridData

#End Region

#Region " Construtores "

#End Region

#Region " Propriedades "

  ''' <summary>
  ''' Whichever event fires first creates the controller, so every handler shares the same instance.
  ''' </summary>
  ReadOnly Property Controlador() As clrQuadroVagasNivel Implements SULibrary.ISUFormControlado(Of clrQuadroVagasNivel).Controlador
    Get
      ' The null check keeps creation to once per form, so control references are assigned only
      ' one time.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property
  Private glfControlador As clrQuadroVagasNivel

  '
  ' Cria o controlador associando os principais controls
  '
  Public Function CriaAssociaControlador() As clrQuadroVagasNivel Implements SULibrary.ISUFormControlado(Of clrQuadroVagasNivel).CriaAssociaControlador
    ' The object initializer assigns these members after the constructor returns, so the
    ' controller's constructor cannot use them yet.
    Return New clrQuadroVagasNivel(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                             .mskCdCargo = Me.mskCdCargo,
                                             .mskQdoVagas = Me.mskQdoVagas,
                                             .mskDtIni = Me.mskDtIni,
                                             .mskDtFim = Me.mskDtFim,
                                             .mskQtdQdroVagas = Me.mskQtdQdroVagas,
                                             .mskQtdVagasDist = Me.mskQtdVagasDist,
                                             .mskQtdVagasADist = Me.mskQtdVagasADist,
                                             .trgGrade = Me.trgGrade,
                                             .glfGrid = Me.glfGrid
                                             }
  End Function

  ''' <summary>
  ''' Load is normally the first event, so this call usually creates the controller.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub

  Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
    Controlador.mskCdCargo_ButtonClick()
  End Sub

  Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
    Controlador.mskCdCargo_Leave()
  End Sub

  Private Sub mskQdoVagas_ButtonClick() Handles mskQdoVagas.ButtonClick
    Controlador.mskQdoVagas_ButtonClick()
  End Sub

  Private Sub mskQdoVagas_Leave() Handles mskQdoVagas.Leave
    Controlador.mskQdoVagas_Leave()
  End Sub

  Private Sub mskDtIni_Leave() Handles mskDtIni.Leave
    Controlador.mskDtIni_Leave()
  End Sub

  Private Sub mskDtFim_Leave() Handles mskDtFim.Leave
    Controlador.mskDtFim_Leave()
  End Sub

  Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
    Controlador.sbbButtonBar_Consulta()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub

  ''' <summary>
  ''' The deleted row index is passed unchanged to the controller.
  ''' </summary>
  Private Sub trgGrade_RowDelete(ByVal Row As Integer) Handles trgGrade.RowDelete
    Controlador.trgGrade_RowDelete(Row)
  End Sub

#End Region

#Region " Métodos "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    '
    ' Esta chamada é requerida pelo Windows Form Designer.
    '
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
    '
    ' Adicione qualquer inicialização após a chamada InitializeComponent()
    '
  End Sub

#End Region

#Region " Friends "

#End Region

#Region " Eventos "

#End Region

End Class
