' Routes every control and load event of the salary-type form to a controller object, which holds
' the form's logic. The controller is created lazily on first use and receives the form plus
' references to its navigation buttons, code and description fields and button bar. Each handler
' simply calls the same-named method on that single shared controller instance.
Partial Class frmTipoSalario

#Region "Controlador"
  ''' <summary>
  ''' Stays Nothing until the first read of Controlador, after which every handler reuses this one
  ''' instance.
  ''' </summary>
  Private glfControlador As clrTipoSalario
  Public ReadOnly Property Controlador As clrTipoSalario Implements SULibrary.ISUFormControlado(Of clrTipoSalario).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Calling this directly returns a fresh controller that is not stored in glfControlador, so
  ''' handlers would keep using the old one.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrTipoSalario Implements SULibrary.ISUFormControlado(Of clrTipoSalario).CriaAssociaControlador
    ' The object initializer copies the current control references, so the controls must already
    ' be created when the controller is first requested.
    Return New clrTipoSalario(Me) With {.cmdAtoLegal = cmdAtoLegal, _
                                               .mskcdTipoSalario = mskcdTipoSalario, _
                                               .sbbButtonBar = sbbButtonBar, _
                                               .cmdPrimeiroTipoSalario = cmdPrimeiroTipoSalario, _
                                               .cmdUltimoTipoSalario = cmdUltimoTipoSalario, _
                                               .cmdProximoTipoSalario = cmdProximoTipoSalario, _
                                               .cmdTipoSalarioAnterior = cmdTipoSalarioAnterior, _
                                               .txtdsTipoSalario = txtdsTipoSalario}
  End Function
#End Region

#Region "MetodoPorPropriedade"
  ''' <summary>
  ''' Handlers pass no event arguments; the controller works from the controls it was given.
  ''' </summary>
  Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
    Controlador.cmdAtoLegal_Click()
  End Sub

  Private Sub cmdPrimeiroTipoSalario_Click() Handles cmdPrimeiroTipoSalario.Click
    Controlador.cmdPrimeiroTipoSalario_Click()
  End Sub

  Private Sub cmdProximoTipoSalario_Click() Handles cmdProximoTipoSalario.Click
    Controlador.cmdProximoTipoSalario_Click()
  End Sub

  Private Sub cmdTipoSalarioAnterior_Click() Handles cmdTipoSalarioAnterior.Click
    Controlador.cmdTipoSalarioAnterior_Click()
  End Sub

  Private Sub cmdUltimoTipoSalario_Click() Handles cmdUltimoTipoSalario.Click
    Controlador.cmdUltimoTipoSalario_Click()
  End Sub

  ''' <summary>
  ''' Load is normally the first read of Controlador, so the controller is built here after
  ''' InitializeComponent has created the controls.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub

  Private Sub mskcdTipoSalario_ButtonClick() Handles mskcdTipoSalario.ButtonClick
    Controlador.mskcdTipoSalario_ButtonClick()
  End Sub

  Private Sub mskcdTipoSalario_Leave() Handles mskcdTipoSalario.Leave
    Controlador.mskcdTipoSalario_Leave()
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

  Private Sub txtdsTipoSalario_Leave() Handles txtdsTipoSalario.Leave
    Controlador.txtdsTipoSalario_Leave()
  End Sub

#End Region

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    Me.InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub

End Class
