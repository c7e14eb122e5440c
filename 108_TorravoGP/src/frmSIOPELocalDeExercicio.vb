' Forwards every event of this form, unchanged, to a controller of type clrSIOPELocalDeExercicio,
' so the form itself holds no logic. Each handler reaches the controller through Controlador,
' which builds it on first use and hands it the form and four of its controls. All later events
' reuse that one instance.
Partial Public Class frmSIOPELocalDeExercicio
    Implements SULibrary.ISUFormControlado(Of clrSIOPELocalDeExercicio)

    Private glfControlador As clrSIOPELocalDeExercicio
    Public ReadOnly Property Controlador As clrSIOPELocalDeExercicio Implements SULibrary.ISUFormControlado(Of clrSIOPELocalDeExercicio).Controlador
        Get
            ' CriaAssociaControlador runs only while glfControlador is Nothing, so the controller
            ' and its control references are set up once.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrSIOPELocalDeExercicio Implements SULibrary.ISUFormControlado(Of clrSIOPELocalDeExercicio).CriaAssociaControlador
        ' The four controls are read from the form's fields at this moment, so replacing one of
        ' those fields later is not seen by the controller.
        Return New clrSIOPELocalDeExercicio(Me) With {.cmdAchaArquivo = cmdAchaArquivo, .sbbButtonBar = sbbButtonBar, .mskcdLocalExercicio = mskcdLocalExercicio, .txtdsLocalExercicio = txtdsLocalExercicio}
    End Function

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are ByRef, so a value the controller writes to them comes back to
        ' the caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskcdLocalExercicio_ButtonClick() Handles mskcdLocalExercicio.ButtonClick
        Controlador.mskcdLocalExercicio_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskcdLocalExercicio_Leave() Handles mskcdLocalExercicio.Leave
        Controlador.mskcdLocalExercicio_Leave()
    End Sub
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub txtdsLocalExercicio_Leave() Handles txtdsLocalExercicio.Leave
        Controlador.txtdsLocalExercicio_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
