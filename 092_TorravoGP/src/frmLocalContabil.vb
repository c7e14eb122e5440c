' Every control event handler in the form forwards directly to the same-named method on a
' clrLocalContabil controller, which holds the actual behavior. The Controlador property builds
' that controller on first read, passing the form itself and its controls. The controller gets
' each control reference as it stands at that moment. If a control field were replaced later, the
' controller would keep the old control while the form's Handles clauses follow the new one.
Partial Public Class frmLocalContabil
    Implements SULibrary.ISUFormControlado(Of clrLocalContabil)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read, after which every
    ''' handler uses this single instance and whatever state it holds.
    ''' </summary>
    Private glfControlador As clrLocalContabil

    Public ReadOnly Property Controlador As clrLocalContabil Implements SULibrary.ISUFormControlado(Of clrLocalContabil).Controlador
        Get
            ' The controller is created only on the first read. Later reads return the same
            ' object, so the navigation, save and delete handlers all work on one shared
            ' controller.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLocalContabil Implements SULibrary.ISUFormControlado(Of clrLocalContabil).CriaAssociaControlador
        ' The With initializer assigns the control properties after the constructor has finished,
        ' so the constructor body cannot rely on these controls being set.
        Return New clrLocalContabil(Me) With {
        .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
        .mskcdLocal = Me.mskcdLocal,
        .txtnmLocal = Me.txtnmLocal,
        .ocxDescricaoEstendida = Me.ocxDescricaoEstendida,
        .sbbButtonBar = Me.sbbButtonBar,
        .cmdLocalAnterior = Me.cmdLocalAnterior,
        .cmdPrimeiroLocal = Me.cmdPrimeiroLocal,
        .cmdProximoLocal = Me.cmdProximoLocal,
        .cmdUltimoLocal = Me.cmdUltimoLocal
        }
    End Function

#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub ocxDescricaoEstendida_Enter() Handles ocxDescricaoEstendida.Enter
        Controlador.ocxDescricaoEstendida_Enter()
    End Sub

    Private Sub ocxDescricaoEstendida_Leave() Handles ocxDescricaoEstendida.Leave
        Controlador.ocxDescricaoEstendida_Leave()
    End Sub

    ''' <summary>
    ''' The button bar's event name string is passed on unchanged, and the controller decides which
    ''' action it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdLocal_ButtonClick() Handles mskcdLocal.ButtonClick
        Controlador.mskcdLocal_ButtonClick()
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

    Private Sub cmdProximoLocal_Click() Handles cmdProximoLocal.Click
        Controlador.cmdProximoLocal_Click()
    End Sub

    Private Sub cmdUltimoLocal_Click() Handles cmdUltimoLocal.Click
        Controlador.cmdUltimoLocal_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdLocal_Leave() Handles mskcdLocal.Leave
        Controlador.mskcdLocal_Leave()
    End Sub

    Private Sub txtnmLocal_Enter() Handles txtnmLocal.Enter
        Controlador.txtnmLocal_Enter()
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, so this handler is bound to txtnmLocal despite the
    ''' different capitalization.
    ''' </summary>
    Private Sub txtNmLocal_Leave() Handles txtnmLocal.Leave
        Controlador.txtNmLocal_Leave()
    End Sub
#Enable Warning IDE1006 ' Estilos de Nomenclatura

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Required for Windows Form Designer support
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False

    End Sub

End Class
