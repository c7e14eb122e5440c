' Acts as a thin view for a cheque-copy screen: each handled control event, plus load, unload,
' print, clear and other button-bar actions, is forwarded unchanged to a clrCopiaCheque
' controller. That controller is built lazily on first access to Controlador and is handed
' references to this form's checkboxes, combos, masked inputs and button bar, so form and
' controller work on the same control instances. The handlers hold no logic of their own.
Partial Class frmCopiaCheque
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrCopiaCheque)

    Private glfControlador As clrCopiaCheque
    Public ReadOnly Property Controlador() As clrCopiaCheque Implements SULibrary.ISUFormControlado(Of clrCopiaCheque).Controlador
        Get
            ' Built only on first access, so every later handler reaches the same controller and
            ' its state carries across events.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrCopiaCheque Implements SULibrary.ISUFormControlado(Of clrCopiaCheque).CriaAssociaControlador
        ' A control on the form that is not assigned here stays invisible to the controller.
        Return New clrCopiaCheque(Me) With {
            .chkinAssinatura = Me.chkinAssinatura,
            .chkinValor = Me.chkinValor,
            .cboTpCalculo = Me.cboTpCalculo,
            .cboSqCalculo = Me.cboSqCalculo,
            .mskdtRef = mskdtRef,
            .chkCancelados = chkCancelados,
            .chkNumeroCheque = chkNumeroCheque,
            .sbbButtonBar = sbbButtonBar,
            .msknrBanco = msknrBanco
        }
    End Function

    Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
        Controlador.cboTpCalculo_Enter()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkCancelados_Leave() Handles chkCancelados.Leave
        Controlador.chkCancelados_Leave()
    End Sub

    Private Sub chkinAssinatura_Leave() Handles chkinAssinatura.Leave
        Controlador.chkinAssinatura_Leave()
    End Sub

    Private Sub chkinValor_Leave() Handles chkinValor.Leave
        Controlador.chkinValor_Leave()
    End Sub

    Private Sub chkNumeroCheque_Leave() Handles chkNumeroCheque.Leave
        Controlador.chkNumeroCheque_Leave()
    End Sub

    ''' <summary>
    ''' parEvento names which extra button-bar action fired and is passed through as is.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub msknrBanco_ButtonClick() Handles msknrBanco.ButtonClick
        Controlador.msknrBanco_ButtonClick()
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

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub msknrBanco_Leave() Handles msknrBanco.Leave
        Controlador.msknrBanco_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
