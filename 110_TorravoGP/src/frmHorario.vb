' Provides a form for editing schedule records whose event handlers hold no logic of their own:
' each one forwards to a single clrHorario controller. The controller is built on first access
' through the Controlador property. It receives the form itself and references to the form's
' masked boxes, text boxes, combos, option buttons, navigation buttons and button bar. After that
' the same instance serves every later event, so the controller's state persists across all
' handlers for the life of the form.
Option Explicit On

Imports SULibrary
Imports GP.Comum

''' <summary>
''' Implementing ISUFormControlado(Of clrHorario) exposes Controlador and CriaAssociaControlador to
''' code that works against that interface rather than against this form type.
''' </summary>
Public Class frmHorario
    Inherits frmBase

    Implements ISUFormControlado(Of clrHorario)

#Region " Controlador "

    ''' <summary>
    ''' Controlador do formulário, se não existe cria um.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrHorario Implements ISUFormControlado(Of clrHorario).Controlador
        Get
            ' The first read from any handler creates and caches the controller, and later reads
            ' return that cached instance; the first event therefore fixes which controller all
            ' later events reach.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = Me.CriaAssociaControlador
            End If
            Return Me.glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read and is not
    ''' cleared anywhere in this class.
    ''' </summary>
    Private glfControlador As clrHorario

    ''' <summary>
    ''' Each call returns a brand-new controller and does not store it in glfControlador, so calling
    ''' this directly yields an instance separate from the one the Controlador property hands out.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrHorario Implements ISUFormControlado(Of clrHorario).CriaAssociaControlador

        ' Passing Me gives the controller a reference back to the owning form, in addition to the
        ' individual controls assigned below.
        CriaAssociaControlador = New clrHorario(Me)
        ' The controller works on the controls it is given here, so a control it must read or
        ' update has to be assigned in this block. A control left out stays unset on the
        ' controller, while the form compiles unchanged.
        With CriaAssociaControlador
            .txtHrTotal = txtHrTotal
            .txtHrNoturna = txtHrNoturna
            .txtHrDiurnaExcede = txtHrDiurnaExcede
            .txtHrNoturnaExcede = txtHrNoturnaExcede
            .mskCdHorario = mskCdHorario
            .mskCdTurno = mskCdTurno
            .mskHrEntrada = mskHrEntrada
            .sbbButtonBar = sbbButtonBar
            .txtdsHorario = txtdsHorario
            .mskHrInicioIntervalo = mskHrInicioIntervalo
            .mskHrFimIntervalo = mskHrFimIntervalo
            .mskHrSaida = mskHrSaida
            .cboHrFlexivel = cboHrFlexivel
            .cboJornada = cboJornada
            .optRelogio = optRelogio
            .cmdHorarioAnterior = cmdHorarioAnterior
            .cmdPrimeiroHorario = cmdPrimeiroHorario
            .cmdProximoHorario = cmdProximoHorario
            .cmdUltimoHorario = cmdUltimoHorario
            .lblDsTurno = lblDsTurno
            .optDecimal = optDecimal
        End With
    End Function


#End Region

#Region " Eventos - delega para o Controlador"

    ''' <summary>
    ''' This handler, like those after it, goes through Controlador, so whichever event fires first
    ''' is what creates the controller.
    ''' </summary>
    Private Sub mskCdHorario_ButtonClick() Handles mskCdHorario.ButtonClick

        Controlador.mskCdHorario_ButtonClick()

    End Sub

    Private Sub mskcdTurno_ButtonClick() Handles mskCdTurno.ButtonClick

        Controlador.mskcdTurno_ButtonClick()

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Controlador.sbbButtonBar_Exclui()

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Controlador.sbbButtonBar_Grava()

    End Sub

    Private Sub cmdHorarioAnterior_Click() Handles cmdHorarioAnterior.Click

        Controlador.cmdHorarioAnterior_Click()

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Controlador.sbbButtonBar_Imprime()

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Controlador.sbbButtonBar_Limpa()

    End Sub

    Private Sub cmdPrimeiroHorario_Click() Handles cmdPrimeiroHorario.Click

        Controlador.cmdPrimeiroHorario_Click()

    End Sub

    Private Sub cmdProximoHorario_Click() Handles cmdProximoHorario.Click

        Controlador.cmdProximoHorario_Click()

    End Sub

    Private Sub cmdUltimoHorario_Click() Handles cmdUltimoHorario.Click

        Controlador.cmdUltimoHorario_Click()

    End Sub

    Private Sub Form_Load()

        Controlador.Form_Load()

    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any change the controller makes to them, such as
    ''' replacing the key code, is written back into the event's arguments.
    ''' </summary>
    Private Sub mskcdHorario_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdHorario.KeyDown

        Controlador.mskcdHorario_KeyDown(KeyCode, Shift)

    End Sub

    ''' <summary>
    ''' Leave handlers forward only the notification; the controller reads the current value from
    ''' the control references assigned in CriaAssociaControlador.
    ''' </summary>
    Private Sub mskcdHorario_Leave() Handles mskCdHorario.Leave

        Controlador.mskcdHorario_Leave()

    End Sub

    Private Sub mskcdTurno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdTurno.KeyDown

        Controlador.mskcdTurno_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub mskCdTurno_Leave() Handles mskCdTurno.Leave

        Controlador.mskCdTurno_Leave()

    End Sub

    Private Sub mskHrEntrada_Leave() Handles mskHrEntrada.Leave

        Controlador.mskHrEntrada_Leave()

    End Sub

    Private Sub mskHrFimIntervalo_Leave() Handles mskHrFimIntervalo.Leave

        Controlador.mskHrFimIntervalo_Leave()

    End Sub

    Private Sub mskHrInicioIntervalo_Leave() Handles mskHrInicioIntervalo.Leave

        Controlador.mskHrInicioIntervalo_Leave()

    End Sub

    Private Sub mskHrSaida_Leave() Handles mskHrSaida.Leave

        Controlador.mskHrSaida_Leave()

    End Sub

    Private Sub optDecimal_Click() Handles optDecimal.Click

        Controlador.optDecimal_Click()

    End Sub

    Private Sub optRelogio_Click() Handles optRelogio.Click

        Controlador.optRelogio_Click()

    End Sub

    Private Sub txtdsHorario_Leave() Handles txtdsHorario.Leave

        Controlador.txtdsHorario_Leave()

    End Sub

    Private Sub txtHrDiurnaExcede_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrDiurnaExcede.KeyDown

        Controlador.txtHrDiurnaExcede_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtHrDiurnaExcede_Leave() Handles txtHrDiurnaExcede.Leave

        Controlador.txtHrDiurnaExcede_Leave()

    End Sub

    Private Sub txtHrNoturna_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrNoturna.KeyDown

        Controlador.txtHrNoturna_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtHrNoturna_Leave() Handles txtHrNoturna.Leave

        Controlador.txtHrNoturna_Leave()

    End Sub

    Private Sub txtHrNoturnaExcede_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrNoturnaExcede.KeyDown

        Controlador.txtHrNoturnaExcede_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtHrNoturnaExcede_Leave() Handles txtHrNoturnaExcede.Leave

        Controlador.txtHrNoturnaExcede_Leave()

    End Sub

    Private Sub txtHrTotal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtHrTotal.KeyDown

        Controlador.txtHrTotal_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub txtHrTotal_Leave() Handles txtHrTotal.Leave

        Controlador.txtHrTotal_Leave()

    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one uses the standard sender and EventArgs signature and
    ''' hands both to the controller unchanged.
    ''' </summary>
    Private Sub cboJornada_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboJornada.Leave

        Me.Controlador.cboJornada_Leave(sender, e)

    End Sub


#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
