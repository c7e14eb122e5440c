' Location-maintenance form with no logic of its own: each handled control event is forwarded to a
' clrManutencaoLocal controller. The controller is built lazily on first use of Controlador and
' receives the form plus references to fifteen of its controls. It is then reused for every later
' event. The references are copied when the controller is built, so InitializeComponent must run
' first, and the constructor ensures this.
Imports Torravo.GP.clrManutencaoLocal
Imports System.ComponentModel
Imports SULibrary
Imports Torravo.GP.Dominio
Imports Torravo.GP.DAO
Imports Torravo.GP.Comum
Imports SUControls

Partial Public Class frmManutencaoLocal
    Inherits frmBase
    Implements ISUFormControlado(Of clrManutencaoLocal)

    ''' <summary>
    ''' Builds the designer controls before returning, so a controller created afterwards receives
    ''' live controls rather than Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Cached controller; Nothing until Controlador is first read, then kept and reused.
    ''' </summary>
    Private glfControlador As clrManutencaoLocal

    Public ReadOnly Property Controlador() As clrManutencaoLocal Implements ISUFormControlado(Of clrManutencaoLocal).Controlador
        Get
            ' The first handler or caller to reach here creates the controller, so all handlers
            ' share one instance and whatever state it keeps.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me to the constructor, then assigns each control through the object initializer; a
    ''' control not listed here is not reachable through these controller properties.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrManutencaoLocal Implements ISUFormControlado(Of clrManutencaoLocal).CriaAssociaControlador
        Return New clrManutencaoLocal(Me) With {.mskcdLocal = Me.mskcdLocal,
         .mskcdLocalDestino = Me.mskcdLocalDestino,
         .chkAlteraFuncionario = Me.chkAlteraFuncionario,
         .sbbButtonBar = Me.sbbButtonBar,
         .chkDesativar = Me.chkDesativar,
         .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
         .lblnmLocalDestino = Me.lblnmLocalDestino,
         .chkHistoricosFuncionario = Me.chkHistoricosFuncionario,
         .cmdLocalAnterior = Me.cmdLocalAnterior,
         .lblnmLocal = Me.lblnmLocal,
         .cmdPrimeiroLocal = Me.cmdPrimeiroLocal,
         .cmdProximoLocal = Me.cmdProximoLocal,
         .cmdUltimoLocal = Me.cmdUltimoLocal,
         .lblFuncionarios = Me.lblFuncionarios,
         .optDesativado = Me.optDesativado}
    End Function

    Private Sub chkAlteraFuncionario_Leave() Handles chkAlteraFuncionario.Leave
        Controlador.chkAlteraFuncionario_Leave()
    End Sub

    Private Sub chkDesativar_Click() Handles chkDesativar.Click
        Controlador.chkDesativar_Click()
    End Sub

    Private Sub chkDesativar_Leave() Handles chkDesativar.Leave
        Controlador.chkDesativar_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub mskcdLocal_ButtonClick() Handles mskcdLocal.ButtonClick
        Controlador.mskcdLocal_ButtonClick()
    End Sub

    Private Sub mskcdLocalDestino_ButtonClick() Handles mskcdLocalDestino.ButtonClick
        Controlador.mskcdLocalDestino_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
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

    ''' <summary>
    ''' Load is routed like the other events; if nothing earlier read Controlador, the controller is
    ''' created here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdLocal_Leave() Handles mskcdLocal.Leave
        Controlador.mskcdLocal_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed on ByRef, so any change the controller makes to them flows back
    ''' to the raiser of KeyDown.
    ''' </summary>
    Private Sub mskcdLocalDestino_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdLocalDestino.KeyDown
        Controlador.mskcdLocalDestino_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdLocalDestino_Leave() Handles mskcdLocalDestino.Leave
        Controlador.mskcdLocalDestino_Leave()
    End Sub

    Private Sub optDesativado_Leave() Handles optDesativado.Leave
        Controlador.optDesativado_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
