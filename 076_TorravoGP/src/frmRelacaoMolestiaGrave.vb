' Provides a date-range report screen with two masked date fields and a button bar, whose events,
' together with the form's Load and Unload, are all forwarded to a clrRelacaoMolestiaGrave
' controller. The controller is built lazily on first use of Controlador and then reused, so the
' form itself holds no report logic.
Partial Public Class frmRelacaoMolestiaGrave
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMolestiaGrave)

    'Controlador do Form
    Private glfControlador As Torravo.GP.clrRelacaoMolestiaGrave
    Public ReadOnly Property Controlador() As Torravo.GP.clrRelacaoMolestiaGrave Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMolestiaGrave).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As Torravo.GP.clrRelacaoMolestiaGrave Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRelacaoMolestiaGrave).CriaAssociaControlador
        ' Both date fields and the button bar are handed over at creation, and the controller
        ' reads them through these copied references.
        Return New Torravo.GP.clrRelacaoMolestiaGrave(Me) With {.mskDataDe = mskDataDe, .mskDataAte = mskDataAte, .sbbButtonBar = sbbButtonBar}
    End Function
    Private Sub mskDataDe_Leave() Handles mskDataDe.Leave
        Controlador.mskDataDe_Leave()
    End Sub

    Private Sub mskDataAte_Leave() Handles mskDataAte.Leave
        Controlador.mskDataAte_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel is ByRef, so a value the controller assigns is seen by the code that raised
        ' Unload.
        Controlador.Form_Unload(Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
