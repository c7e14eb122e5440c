' Connects this form to a clrOrganogramaQuebra controller that holds the screen's behaviour. The
' form creates the controller lazily on the first read of Controlador, hands it references to its
' controls, and caches it in glfControlador. Each event handler below only forwards its event,
' with its arguments, to the controller method of the same name, so every handler works against
' one shared controller instance. Because the controller copies whatever the control fields hold
' when it is created, that first read must happen after the controls exist.
Partial Class frmOrganogramaQuebra
    Implements SULibrary.ISUFormControlado(Of clrOrganogramaQuebra)

    'Obtém o controlador do formulário
    Public ReadOnly Property Controlador() As clrOrganogramaQuebra Implements SULibrary.ISUFormControlado(Of clrOrganogramaQuebra).Controlador
        Get
            ' Only the first read builds the controller; later reads return the cached instance,
            ' so state the controller keeps carries over from one event to the next.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is never reset here afterwards.
    ''' </summary>
    Private glfControlador As clrOrganogramaQuebra

    'Método para a inicialização do controlador
    Public Function CriaAssociaControlador() As clrOrganogramaQuebra Implements ISUFormControlado(Of clrOrganogramaQuebra).CriaAssociaControlador

        'Cria o controlador atribuindo-lhe o formulário (Me)
        Dim ControladorTemp As New clrOrganogramaQuebra(Me)

        'Inicializa o controlador atribuindo-lhe os objetos gráficos
        With ControladorTemp
            ' Each assignment hands over a reference to the form's own control, so the controller
            ' reads and changes the same controls the user sees, not copies of them.
            .lstNiveisQuebra = lstNiveisQuebra
            .TxtMascara = TxtMascara
            .mskcdNivelQuebra = mskcdNivelQuebra
            .mskcdOrganogramaQuebra = mskcdOrganogramaQuebra
            .mskcdOrganograma = mskcdOrganograma
            .txtDsOrganograma = txtDsOrganograma
            .sbbButtonBar = sbbButtonBar
            .cboSort = cboSort
            .cmdOrganogramaAnterior = cmdOrganogramaAnterior
            .cmdPrimeiroOrganograma = cmdPrimeiroOrganograma
            .cmdProximoOrganograma = cmdProximoOrganograma
            .cmdUltimoOrganograma = cmdUltimoOrganograma
            .Label13 = Label13
            .Label5 = Label5
            .lstQuebra = lstQuebra
            .lblOrganogramaContabil = lblOrganogramaContabil
            .Label3 = Label3
        End With

        'Retorna o objeto Controlador criado
        Return ControladorTemp
    End Function

#Region "Ações"

    ''' <summary>
    ''' The handlers in this region contain no logic of their own, so any change to what an action
    ''' does belongs in the matching controller method.
    ''' </summary>
    Private Sub mskcdNivelQuebra_ButtonClick() Handles mskcdNivelQuebra.ButtonClick
        Controlador.mskcdNivelQuebra_ButtonClick()
    End Sub
    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub
    Private Sub mskcdOrganogramaQuebra_ButtonClick() Handles mskcdOrganogramaQuebra.ButtonClick
        Controlador.mskcdOrganogramaQuebra_ButtonClick()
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
    Private Sub cmdOrganogramaAnterior_Click() Handles cmdOrganogramaAnterior.Click
        Controlador.cmdOrganogramaAnterior_Click()
    End Sub
    Private Sub cmdPrimeiroOrganograma_Click() Handles cmdPrimeiroOrganograma.Click
        Controlador.cmdPrimeiroOrganograma_Click()
    End Sub
    Private Sub cmdProximoOrganograma_Click() Handles cmdProximoOrganograma.Click
        Controlador.cmdProximoOrganograma_Click()
    End Sub
    Private Sub cmdUltimoOrganograma_Click() Handles cmdUltimoOrganograma.Click
        Controlador.cmdUltimoOrganograma_Click()
    End Sub
    ''' <summary>
    ''' If no earlier event has read Controlador, this call is the one that creates the controller
    ''' and wires the controls to it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub lstNiveisQuebra_DblClick() Handles lstNiveisQuebra.DblClick
        Controlador.lstNiveisQuebra_DblClick()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are declared ByRef to match the event's signature, and they are passed on
    ''' unchanged to the controller.
    ''' </summary>
    Private Sub lstNiveisQuebra_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16) Handles lstNiveisQuebra.KeyDown
        Controlador.lstNiveisQuebra_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub lstQuebra_DblClick() Handles lstQuebra.DblClick
        Controlador.lstQuebra_DblClick()
    End Sub
    Private Sub lstQuebra_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16) Handles lstQuebra.KeyDown
        Controlador.lstQuebra_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskcdNivelQuebra_Leave() Handles mskcdNivelQuebra.Leave
        Controlador.mskcdNivelQuebra_Leave()
    End Sub
    Private Sub mskcdOrganograma_Enter() Handles mskcdOrganograma.Enter
        Controlador.mskcdOrganograma_Enter()
    End Sub
    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Controlador.mskcdOrganograma_Leave()
    End Sub
    Private Sub mskcdOrganogramaQuebra_Leave() Handles mskcdOrganogramaQuebra.Leave
        Controlador.mskcdOrganogramaQuebra_Leave()
    End Sub
    Private Sub txtDsOrganograma_Enter() Handles txtDsOrganograma.Enter
        Controlador.txtDsOrganograma_Enter()
    End Sub
    Private Sub txtDsOrganograma_Leave() Handles txtDsOrganograma.Leave
        Controlador.txtDsOrganograma_Leave()
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef to match the KeyPress event and is forwarded as is, so the controller's
    ''' method receives the same variable the event supplied.
    ''' </summary>
    Private Sub TxtMascara_KeyPress(ByRef KeyAscii As System.Int16) Handles TxtMascara.KeyPress
        Controlador.TxtMascara_KeyPress(KeyAscii)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        'Método ou chamada customizada desta classe para continuar a inicialização
        Me.ObjectIsInitializing = False
    End Sub

End Class
