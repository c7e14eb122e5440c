' A screen whose button-bar events and load, paint and unload steps are all passed on to one
' controller object, which does the actual work. The controller is built on first use and is
' handed the form plus its button bar and date-mask control, so those events run on the same
' shared instance.
Partial Public Class frmPlanilhaAposentadoria
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPlanilhaAposentadoria)

    Private glfControlador As clrPlanilhaAposentadoria

    Public ReadOnly Property Controlador As clrPlanilhaAposentadoria Implements SULibrary.ISUFormControlado(Of clrPlanilhaAposentadoria).Controlador
        Get
            ' The controller is created once and cached, so every handler below shares its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPlanilhaAposentadoria Implements SULibrary.ISUFormControlado(Of clrPlanilhaAposentadoria).CriaAssociaControlador
        'Cria controlador
        Dim lclControlador As New clrPlanilhaAposentadoria(Me)

        'Associa controles
        With lclControlador
            ' The controller reaches the form's controls only through these references.
            .sbbButtonBar = sbbButtonBar
            .mskDtRefPeriodo = mskDtRefPeriodo

        End With

        'Retorna controlador
        CriaAssociaControlador = lclControlador
    End Function

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller sets is visible to the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
