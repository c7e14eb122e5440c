' Windows form for transport types that keeps no logic of its own: every handler it wires forwards
' the event to a clrTipoTransporte controller. The controller is built on first use of the
' Controlador property and receives this form along with the code mask, the description box, the
' button bar and the four navigation buttons, so it works on these controls directly. Whichever
' event fires first creates the controller.
Imports VB = Microsoft.VisualBasic

Partial Public Class frmTipoTransporte
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoTransporte)

    '''<summary>
    '''Obtém o Controlador do formulário
    '''</summary>
    Private glfControlador As clrTipoTransporte
    Public ReadOnly Property Controlador() As clrTipoTransporte Implements SULibrary.ISUFormControlado(Of clrTipoTransporte).Controlador
        Get
            ' The controller is created once and the same instance is reused by every later
            ' handler.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTipoTransporte Implements ISUFormControlado(Of clrTipoTransporte).CriaAssociaControlador

        ' The With initializer assigns the controls after the constructor has run, so the
        ' constructor cannot use them yet.
        Return New clrTipoTransporte(Me) With
            {
                .mskTpTransporte = Me.mskTpTransporte,
                .txtDsTipoTransporte = Me.txtDsTipoTransporte,
                .sbbButtonBar = Me.sbbButtonBar,
                .cmdPrimeiroTipo = Me.cmdPrimeiroTipo,
                .cmdProximoTipo = Me.cmdProximoTipo,
                .cmdTipoAnterior = Me.cmdTipoAnterior,
                .cmdUltimoTipo = Me.cmdUltimoTipo
            }

    End Function

    Private Sub mskTpTransporte_ButtonClick() Handles mskTpTransporte.ButtonClick
        Controlador.mskTpTransporte_ButtonClick()
    End Sub

    ''' <summary>
    ''' Each button bar event goes to the controller method of the same name, with no checks on the
    ''' form side.
    ''' </summary>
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

    ''' <summary>
    ''' The four navigation buttons likewise only forward the click.
    ''' </summary>
    Private Sub cmdPrimeiroTipo_Click() Handles cmdPrimeiroTipo.Click
        Controlador.cmdPrimeiroTipo_Click()
    End Sub

    Private Sub cmdProximoTipo_Click() Handles cmdProximoTipo.Click
        Controlador.cmdProximoTipo_Click()
    End Sub

    Private Sub cmdTipoAnterior_Click() Handles cmdTipoAnterior.Click
        Controlador.cmdTipoAnterior_Click()
    End Sub

    Private Sub cmdUltimoTipo_Click() Handles cmdUltimoTipo.Click
        Controlador.cmdUltimoTipo_Click()
    End Sub

    ''' <summary>
    ''' Form_Load has no Handles clause, so it runs only when something calls it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' No arguments are passed, so the controller can reach the entered value only through the
    ''' control references it was given.
    ''' </summary>
    Private Sub mskTpTransporte_Leave() Handles mskTpTransporte.Leave
        Controlador.mskTpTransporte_Leave()
    End Sub

    Private Sub txtDsTipoTransporte_Leave() Handles txtDsTipoTransporte.Leave
        Controlador.txtDsTipoTransporte_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
