' Windows form that keeps no logic of its own: each event handler here forwards the event to a
' clrCamposObrigatoriosPessoa controller, which does the actual work. The controller is created
' the first time Controlador is read and is then reused, so every forwarded call shares one
' instance and whatever state it holds. When it is created, the controller receives the form
' itself and its option buttons, combo box, button bar, grid and labels, so it works on the same
' controls the user sees.
Partial Public Class frmCamposObrigatoriosPessoa
    Implements SULibrary.ISUFormControlado(Of clrCamposObrigatoriosPessoa)

    Public ReadOnly Property Controlador() As clrCamposObrigatoriosPessoa Implements SULibrary.ISUFormControlado(Of clrCamposObrigatoriosPessoa).Controlador
        Get
            If glfControlador Is Nothing Then
                ' The first handler to run builds the controller, and every later read gets the
                ' cached instance from glfControlador, so only one controller exists per form.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrCamposObrigatoriosPessoa

    Public Function CriaAssociaControlador() As clrCamposObrigatoriosPessoa Implements SULibrary.ISUFormControlado(Of clrCamposObrigatoriosPessoa).CriaAssociaControlador
        ' The With initializer assigns the control properties only after the constructor has
        ' returned, so the constructor itself cannot rely on those controls being set yet.
        Return New clrCamposObrigatoriosPessoa(ME) With {.optNaoPermiteInformacoesParciais = optNaoPermiteInformacoesParciais, _
                                                         .optPermiteInformacoesParciais = optPermiteInformacoesParciais, _
                                                         .cboGuia = cboGuia, _
                                                         .sbbButtonBar = sbbButtonBar, _
                                                         .trgParametros = trgParametros, _
                                                         .lblPermitirInformacoes = lblPermitirInformacoes, _
                                                         .lblGuia = lblGuia}
    End Function

    Private Sub cboGuia_Leave() Handles cboGuia.Leave
        Controlador.cboGuia_Leave()
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub optNaoPermiteInformacoesParciais_Click() Handles optNaoPermiteInformacoesParciais.Click
        Controlador.optNaoPermiteInformacoesParciais_Click()
    End Sub

    Private Sub optPermiteInformacoesParciais_Click() Handles optPermiteInformacoesParciais.Click
        Controlador.optPermiteInformacoesParciais_Click()
    End Sub

    Private Sub optPermiteInformacoesParciais_Leave() Handles optPermiteInformacoesParciais.Leave
        Controlador.optPermiteInformacoesParciais_Leave()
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

    Private Sub trgParametros_RowDelete(ByVal Row As Integer) Handles trgParametros.RowDelete
        ' The row index from the grid's RowDelete event is passed to the controller unchanged.
        Controlador.trgParametros_RowDelete(Row)
    End Sub

    Private Sub trgParametros_Enter() Handles trgParametros.Enter
        Controlador.trgParametros_Enter()
    End Sub

    Private Sub trgParametros_Leave() Handles trgParametros.Leave
        Controlador.trgParametros_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
