' Form that holds no logic of its own: each load, button-bar, grid and unload event is forwarded
' to a controller object, which receives references to the form's grid, button bar and input
' boxes. The controller is built on first use of the Controlador property and kept in
' glfControlador, so every handler shares one instance.
Partial Public Class frmMovimentoMultiploVinculo
    Implements SULibrary.ISUFormControlado(Of clrMovimentoMultiploVinculo)

#Region "Inicialização e processamento dos dados"
    Public Property Controlador() As clrMovimentoMultiploVinculo Implements SULibrary.ISUFormControlado(Of clrMovimentoMultiploVinculo).Controlador
        Get
            ' Lazy creation: any first access from a handler builds the controller, and setting
            ' the property to Nothing makes the next access build a fresh one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
        Set(value As clrMovimentoMultiploVinculo)
            glfControlador = value
        End Set
    End Property
    Private glfControlador As clrMovimentoMultiploVinculo
    Public Function CriaAssociaControlador() As clrMovimentoMultiploVinculo Implements ISUFormControlado(Of clrMovimentoMultiploVinculo).CriaAssociaControlador
        ' Control references are read once, here, so the controller keeps whichever control
        ' objects the form holds at its first access.
        Return New clrMovimentoMultiploVinculo(Me) With {.trgMovimentoMultiploVinculo = trgMovimentoMultiploVinculo, .sbbButtonBar = sbbButtonBar, .txtCdMatricula = txtCdMatricula, .txtNmFuncionario = txtNmFuncionario, .mskSqContrato = mskSqContrato}
    End Function
    Private Sub Form_Load()
        Controlador.Form_Load()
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
    Private Sub trgMovimentoMultiploVinculo_Click() Handles trgMovimentoMultiploVinculo.Click
        Controlador.trgMovimentoMultiploVinculo_Click()
    End Sub
    Private Sub trgMovimentoMultiploVinculo_keyPress(ByRef KeyAscii As Short) Handles trgMovimentoMultiploVinculo.KeyPress
        Controlador.trgMovimentoMultiploVinculo_keyPress(KeyAscii)
    End Sub
    Private Sub frmMovimentoMultiploVinculo_Unload(ByRef value As Short)
        Controlador.frmMovimentoMultiploVinculo_Unload(value)
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
