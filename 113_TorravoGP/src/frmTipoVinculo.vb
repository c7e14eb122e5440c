' Wires a form's input controls and button bar to a controller object that holds the screen's
' behaviour. The controller is built on first use of the Controlador property and receives the
' form itself plus references to its five controls. Every event handler below forwards to the
' controller method of the same name, so the logic lives in the controller rather than in the
' form.
Imports SULibrary

Public Class frmTipoVinculo
    Implements ISUFormControlado(Of Torravo.GP.clrTipoVinculo)

    Private glfControlador As clrTipoVinculo
    Public ReadOnly Property Controlador() As clrTipoVinculo Implements ISUFormControlado(Of Torravo.GP.clrTipoVinculo).Controlador
        Get
            ' The first event to fire, whether a handler or Load, builds the controller; later
            ' calls reuse that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoVinculo Implements ISUFormControlado(Of Torravo.GP.clrTipoVinculo).CriaAssociaControlador
        ' The controls are assigned after the constructor runs, so the constructor cannot rely on
        ' them yet.
        Return New clrTipoVinculo(Me) With _
            {
                .cboBaseVencimento = Me.cboBaseVencimento,
                .cboSituacaoFuncional = Me.cboSituacaoFuncional,
                .mskcdTipoVinculo = Me.mskcdTipoVinculo,
                .mskdsTipoVinculo = Me.mskdsTipoVinculo,
                .sbbButtonBar = Me.sbbButtonBar}
    End Function
    Private Sub cboBaseVencimento_Leave() Handles cboBaseVencimento.Leave
      Controlador.cboBaseVencimento_Leave()
    End Sub

    Private Sub cboSituacaoFuncional_Leave() Handles cboSituacaoFuncional.Leave
      Controlador.cboSituacaoFuncional_Leave()
    End Sub

    Private Sub mskcdTipoVinculo_ButtonClick() Handles mskcdTipoVinculo.ButtonClick
      Controlador.mskcdTipoVinculo_ButtonClick()
    End Sub

    Private Sub mskcdTipoVinculo_Leave() Handles mskcdTipoVinculo.Leave
      Controlador.mskcdTipoVinculo_Leave()
    End Sub

    Private Sub mskdsTipoVinculo_Leave() Handles mskdsTipoVinculo.Leave
      Controlador.mskdsTipoVinculo_Leave()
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

  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

End Class
