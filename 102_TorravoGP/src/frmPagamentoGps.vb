' Acts as a thin shell that forwards the form's load event and its control events (the key field's
' button click and leave, the button bar's delete, save, print and clear, and four
' record-navigation buttons) to a clrPagamentoGps controller, doing no work itself. The controller
' is built lazily on first use of Controlador and cached in glfControlador, so every handler
' shares one instance. InitializeComponents brackets the designer setup with ObjectIsInitializing
' set to True and then False.
Partial Class frmPagamentoGps
    Implements SULibrary.ISUFormControlado(Of clrPagamentoGps)

    Private glfControlador As clrPagamentoGps

    Public ReadOnly Property Controlador As clrPagamentoGps Implements SULibrary.ISUFormControlado(Of clrPagamentoGps).Controlador
        Get
            ' Creation happens on first read, so whichever event runs first builds the controller
            ' and every later call reuses that cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrPagamentoGps Implements SULibrary.ISUFormControlado(Of clrPagamentoGps).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor returns, so
        ' the clrPagamentoGps constructor cannot yet see these controls.
        Return New clrPagamentoGps(Me) With {.mskcdPagamentoGps = mskcdPagamentoGps, .txtdsPagamentoGps = txtdsPagamentoGps, .sbbButtonBar = sbbButtonBar, .cmdPagamentoGpsAnterior = cmdPagamentoGpsAnterior, .cmdPrimeiroPagamentoGps = cmdPrimeiroPagamentoGps, .cmdProximoPagamentoGps = cmdProximoPagamentoGps, .cmdUltimoPagamentoGps = cmdUltimoPagamentoGps}
    End Function

    Private Sub mskcdPagamentoGps_ButtonClick() Handles mskcdPagamentoGps.ButtonClick
        Controlador.mskcdPagamentoGps_ButtonClick()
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
    Private Sub cmdPagamentoGpsAnterior_Click() Handles cmdPagamentoGpsAnterior.Click
        Controlador.cmdPagamentoGpsAnterior_Click()
    End Sub
    Private Sub cmdPrimeiroPagamentoGps_Click() Handles cmdPrimeiroPagamentoGps.Click
        Controlador.cmdPrimeiroPagamentoGps_Click()
    End Sub
    Private Sub cmdProximoPagamentoGps_Click() Handles cmdProximoPagamentoGps.Click
        Controlador.cmdProximoPagamentoGps_Click()
    End Sub
    Private Sub cmdUltimoPagamentoGps_Click() Handles cmdUltimoPagamentoGps.Click
        Controlador.cmdUltimoPagamentoGps_Click()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub MskCdPagamentoGps_Leave() Handles mskcdPagamentoGps.Leave
        Controlador.MskCdPagamentoGps_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
