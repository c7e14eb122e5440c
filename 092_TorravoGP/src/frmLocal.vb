' Forwards every event of a location-maintenance form to a controller of type clrLocal, so the
' form holds no logic of its own. The controller is built lazily on first read of Controlador,
' which constructs it with the form and hands it references to the form's controls. Each handler
' below calls the same-named method on that single shared controller instance.
Partial Public Class frmLocal
    Implements SULibrary.ISUFormControlado(Of clrLocal)

    ''' <summary>
    ''' Holds the one controller used by every handler. It stays Nothing until Controlador is first
    ''' read, and only that getter assigns it.
    ''' </summary>
    Private glfControlador As clrLocal

    Public ReadOnly Property Controlador As clrLocal Implements SULibrary.ISUFormControlado(Of clrLocal).Controlador
        Get
            ' The first read creates and wires the controller. Later reads return the same
            ' instance, so state the controller keeps lasts across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new, separate controller. A direct call does not store the result in
    ''' glfControlador, so it is not the instance the handlers use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLocal Implements SULibrary.ISUFormControlado(Of clrLocal).CriaAssociaControlador
        Dim clrTemp As New clrLocal(Me)

        ' The controller is given these control references only here, right after construction
        ' with Me. A control it needs must be assigned in this block for the controller to receive
        ' it.
        With clrTemp
            .sbbButtonBar = sbbButtonBar
            .cboUtilizaEPC = cboUtilizaEPC
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
            .mskcdLocal = mskcdLocal
            .txtnmLocal = txtnmLocal
            .sTabLocal = sTabLocal
            .suPanelLocal = suPanelLocal
            .mskcdLocalContabil = mskcdLocalContabil
            .cmdProximoLocal = cmdProximoLocal
            .cmdLocalAnterior = cmdLocalAnterior
            .cmdPrimeiroLocal = cmdPrimeiroLocal
            .cmdUltimoLocal = cmdUltimoLocal
            .mskFatorDeRisco = mskFatorDeRisco
            .ocxDescricaoEstendida = ocxDescricaoEstendida
            .lbldsLocalContabil = lbldsLocalContabil
        End With

        Return clrTemp
    End Function


    Private Sub cboUtilizaEPC_Leave() Handles cboUtilizaEPC.Leave
        Controlador.cboUtilizaEPC_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub mskcdLocal_ButtonClick() Handles mskcdLocal.ButtonClick
        Controlador.mskcdLocal_ButtonClick()
    End Sub

    Private Sub mskcdLocalContabil_ButtonClick() Handles mskcdLocalContabil.ButtonClick
        Controlador.mskcdLocalContabil_ButtonClick()
    End Sub

    Private Sub mskcdLocalContabil_Leave() Handles mskcdLocalContabil.Leave
        Controlador.mskcdLocalContabil_Leave()
    End Sub

    Private Sub mskFatorDeRisco_Leave() Handles mskFatorDeRisco.Leave
        Controlador.mskFatorDeRisco_Leave()
    End Sub

    Private Sub ocxDescricaoEstendida_Enter() Handles ocxDescricaoEstendida.Enter
        Controlador.ocxDescricaoEstendida_Enter()
    End Sub

    Private Sub ocxDescricaoEstendida_Leave() Handles ocxDescricaoEstendida.Leave
        Controlador.ocxDescricaoEstendida_Leave()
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

    Private Sub cmdLocalAnterior_Click() Handles cmdLocalAnterior.Click
        Controlador.cmdLocalAnterior_Click()
    End Sub

    Private Sub cmdPrimeiroLocal_Click() Handles cmdPrimeiroLocal.Click
        Controlador.cmdPrimeiroLocal_Click()
    End Sub

    ''' <summary>
    ''' If no earlier event has read Controlador, this call is the one that creates and wires the
    ''' controller.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdLocal_Leave() Handles mskcdLocal.Leave
        Controlador.mskcdLocal_Leave()
    End Sub

    ''' <summary>
    ''' The button bar's event name string is passed through unchanged for the controller to
    ''' interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtnmLocal_Enter() Handles txtnmLocal.Enter
        Controlador.txtnmLocal_Enter()
    End Sub

    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so txtNmLocal here and txtnmLocal refer to
    ''' the same control and method.
    ''' </summary>
    Private Sub txtNmLocal_Leave() Handles txtnmLocal.Leave
        Controlador.txtNmLocal_Leave()
    End Sub

    Private Sub cmdProximoLocal_Click() Handles cmdProximoLocal.Click
        Controlador.cmdProximoLocal_Click()
    End Sub

    Private Sub cmdUltimoLocal_Click() Handles cmdUltimoLocal.Click
        Controlador.cmdUltimoLocal_Click()
    End Sub

End Class
