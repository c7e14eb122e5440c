' Routes the form's events to a controller object, creating it lazily and handing it the form plus
' four of its controls. Each handler only forwards to the controller method of the same name, so
' behavior lives in the controller. Designer setup runs with the base class's initializing flag
' raised.
Partial Public Class frmTCSPPlanilhaAnexo19

    Private glfControlador As clrTCSPPlanilhaAnexo19

    Public ReadOnly Property Controlador() As clrTCSPPlanilhaAnexo19 Implements SULibrary.ISUFormControlado(Of clrTCSPPlanilhaAnexo19).Controlador
        Get
            ' Created on first access and reused afterwards, so all handlers share one controller;
            ' that access must come after the controls exist.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPPlanilhaAnexo19 Implements ISUFormControlado(Of clrTCSPPlanilhaAnexo19).CriaAssociaControlador
        ' Control references are captured once here, so controls replaced later are not seen by
        ' the controller.
        Return New clrTCSPPlanilhaAnexo19(Me) With {.mskDestinoArquivo = mskDestinoArquivo, .mskData = mskData, .cmdAchaArquivo = cmdAchaArquivo, .sbbButtonBar = sbbButtonBar}
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskData_Leave() Handles mskData.Leave
        Controlador.mskData_Leave()
    End Sub

    Private Sub mskDestinoArquivo_ButtonClick() Handles mskDestinoArquivo.ButtonClick
        Controlador.mskDestinoArquivo_ButtonClick()
    End Sub

    Private Sub mskDestinoArquivo_KeyPress(ByRef KeyAscii As Short) Handles mskDestinoArquivo.KeyPress
        ' KeyAscii is ByRef, so a value the controller assigns flows back into the key event.
        Controlador.mskDestinoArquivo_KeyPress(KeyAscii)
    End Sub

    Private Sub mskDestinoArquivo_Leave() Handles mskDestinoArquivo.Leave
        Controlador.mskDestinoArquivo_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
