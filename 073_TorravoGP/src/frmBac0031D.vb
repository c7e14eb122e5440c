' Windows form whose UI events are each forwarded to a clrBac0031D controller, created on first
' use and then kept for the form's lifetime. On creation the controller receives the form and the
' verba mask field, warning panel, cancel button, calculation-type combo and button bar, so all
' behaviour lives in the controller.
Partial Public Class frmBac0031D
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrBac0031D)

    Private glfControlador As clrBac0031D

    Public ReadOnly Property Controlador() As clrBac0031D Implements SULibrary.ISUFormControlado(Of clrBac0031D).Controlador
        Get
            ' The control references are copied into the controller only once, here, so the first
            ' access must come after the controls exist.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrBac0031D Implements SULibrary.ISUFormControlado(Of clrBac0031D).CriaAssociaControlador
        ' The controller is given this form plus the five controls it works on, set through
        ' object-initializer properties.
        Return New clrBac0031D(Me) With {
            .mskcdVerba = mskcdVerba,
            .pnlAviso = pnlAviso,
            .cmdCancelaProcesso = cmdCancelaProcesso,
            .cboTpCalculo = cboTpCalculo,
            .sbbButtonBar = sbbButtonBar
        }
    End Function

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles mskcdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        ' The button bar's event name is passed through unchanged so the controller can decide
        ' which action to run.
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is handed on as received, so any value the controller writes back decides whether
        ' the unload goes ahead.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskcdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
