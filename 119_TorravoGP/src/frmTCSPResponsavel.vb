' Form whose load event and Exclui, Grava and Limpa button-bar events each forward to a
' clrTCSPResponsavel built with the form and its own controls. Every handler reads Controlador,
' which creates that instance the first time it is read. So whichever event fires first builds it,
' and all later events share the same instance and the control references it was given.
Partial Public Class frmTCSPResponsavel
  Implements SULibrary.ISUFormControlado(Of clrTCSPResponsavel)

#Region "Controlador"
  Private glfControlador As clrTCSPResponsavel
  Public ReadOnly Property Controlador() As clrTCSPResponsavel Implements SULibrary.ISUFormControlado(Of clrTCSPResponsavel).Controlador
    Get
      ' Creation happens only once, so the control assignments in CriaAssociaControlador run a
      ' single time and later reads return the cached instance.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Each direct call returns a new, separate instance rather than the cached one, so shared state
  ''' is reached only through Controlador.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrTCSPResponsavel Implements SULibrary.ISUFormControlado(Of clrTCSPResponsavel).CriaAssociaControlador
    'Passar todos os controles aqui como parâmetro para dentro do controlador
    'Lembrar que deve ser OBRIGATÓRIO esses objetos serem públicos!
    Return New clrTCSPResponsavel(Me) With {.txtCdMatricula = Me.txtCdMatricula,
                                            .mskSqContrato = Me.mskSqContrato,
                                            .lblCargoDescricao = Me.lblCargoDescricao,
                                            .txtNmFuncionario = Me.txtNmFuncionario,
                                            .sbbButtonBar = Me.sbbButtonBar,
                                            .lblCargo = Me.lblCargo,
                                            .SuMaskGambiarraFocoLeave = Me.SuMaskGambiarraFocoLeave}
  End Function
#End Region

  Private Sub Form_Load() Handles Me.Load
    Me.Controlador.Form_Load()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Me.Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Me.Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Me.Controlador.sbbButtonBar_Limpa()
  End Sub

End Class
