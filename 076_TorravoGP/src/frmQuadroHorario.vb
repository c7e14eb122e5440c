' Hands every event of this report-style form to a clrQuadroHorario controller. The Controlador
' property creates that controller on first use and caches it. The controller is given this form
' and direct references to its check boxes, masked fields, notes box and button bar, so all event
' logic and control state live in the controller.
Partial Public Class frmQuadroHorario
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrQuadroHorario)

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    ObjectIsInitializing = True
    ' Required by the Windows Form Designer
    InitializeComponent()
    ObjectIsInitializing = False
  End Sub

#Region " código gerador do componente de formulários do visual basic! cuidado ao mecher caso resolvam atualizar "

  Private glfControlador As clrQuadroHorario
  Public ReadOnly Property Controlador() As clrQuadroHorario Implements SULibrary.ISUFormControlado(Of clrQuadroHorario).Controlador
    Get
      ' Lazy creation means the first handler to run builds the controller, and every later
      ' handler reuses the same instance.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Builds a new controller on every call and does not cache it, so reading Controlador is the
  ''' only way to get the shared instance.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrQuadroHorario Implements ISUFormControlado(Of clrQuadroHorario).CriaAssociaControlador
    Dim ObjControlador As New clrQuadroHorario(Me)
    With ObjControlador
      .chkListarMaiores = Me.chkListarMaiores
      .chkListarMenores = Me.chkListarMenores
      .sbbButtonBar = Me.sbbButtonBar
      .mskCdFilial = Me.mskCdFilial
      .chkSexoFeminino = Me.chkSexoFeminino
      .chkSexoMasculino = Me.chkSexoMasculino
      .txtObservacoes = Me.txtObservacoes
      .mskdtRelat = Me.mskdtRelat
    End With
    Return ObjControlador
  End Function

  Private Sub chkListarMaiores_Leave() Handles chkListarMaiores.Leave
    Controlador.chkListarMaiores_Leave()
  End Sub
  Private Sub chkListarMenores_Leave() Handles chkListarMenores.Leave
    Controlador.chkListarMenores_Leave()
  End Sub
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub
  Private Sub mskCdFilial_ButtonClick() Handles mskCdFilial.ButtonClick
    Controlador.mskCdFilial_ButtonClick()
  End Sub
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
  End Sub
  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub
  ''' <summary>
  ''' Cancel stays ByRef here, so the controller can only stop the unload if its own method also
  ''' takes Cancel by reference.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Controlador.Form_Unload(Cancel)
  End Sub
  Private Sub mskCdFilial_Leave() Handles mskCdFilial.Leave
    Controlador.mskCdFilial_Leave()
  End Sub
  Private Sub txtObservacoes_Leave() Handles txtObservacoes.Leave
    Controlador.txtObservacoes_Leave()
  End Sub

#End Region

End Class
