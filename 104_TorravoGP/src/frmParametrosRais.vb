' Hosts a screen whose logic lives in a controller of type clrParametrosRais, while the form only
' forwards events. The controller is built on first use of Controlador and receives references to
' the form's grid, masked fields, navigation buttons, text box and button bar, so it reads and
' changes those controls itself. Every event handler below passes control to the matching
' controller method. Only the first access creates the controller, so all handlers share one
' instance and any state it keeps.
Imports SULibrary
Imports SUControls
Public Class frmParametrosRais
    Inherits frmBase
    Implements ISUFormControlado(Of clrParametrosRais)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, then holds the one
    ''' instance for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrParametrosRais
    Public ReadOnly Property Controlador() As clrParametrosRais Implements ISUFormControlado(Of clrParametrosRais).Controlador
        Get
            ' Lazy creation means whichever event fires first, usually Load, builds the
            ' controller, and later calls reuse it instead of creating a fresh one that would lose
            ' state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametrosRais Implements ISUFormControlado(Of clrParametrosRais).CriaAssociaControlador
        ' The With initializer assigns the control references after the constructor has run, so
        ' the constructor itself receives only the form and cannot use these controls yet.
        Return New clrParametrosRais(Me) With {
            .tgrnrCampo = tgrnrCampo,
            .mskMes = mskMes,
            .cmdPrimeiroTopico = cmdPrimeiroTopico,
            .mskcdTopico = mskcdTopico,
            .cmdProximoTopico = cmdProximoTopico,
            .cmdTopicoAnterior = cmdTopicoAnterior,
            .cmdUltimoTopico = cmdUltimoTopico,
            .mskAnoBase = mskAnoBase,
            .sbbButtonBar = sbbButtonBar,
            .txtDsTopico = txtDsTopico
        }

    End Function

    ''' <summary>
    ''' Handlers pass no sender or event arguments; the controller reads whatever it needs from the
    ''' control references it was given.
    ''' </summary>
    Private Sub cmdPrimeiroTopico_Click() Handles cmdPrimeiroTopico.Click
        Controlador.cmdPrimeiroTopico_Click()
    End Sub

    Private Sub cmdProximoTopico_Click() Handles cmdProximoTopico.Click
        Controlador.cmdProximoTopico_Click()
    End Sub

    Private Sub cmdTopicoAnterior_Click() Handles cmdTopicoAnterior.Click
        Controlador.cmdTopicoAnterior_Click()
    End Sub

    Private Sub cmdUltimoTopico_Click() Handles cmdUltimoTopico.Click
        Controlador.cmdUltimoTopico_Click()
    End Sub

    Private Sub mskMes_ButtonClick() Handles mskMes.ButtonClick
        Controlador.mskMes_ButtonClick()
    End Sub

    Private Sub mskcdTopico_ButtonClick() Handles mskcdTopico.ButtonClick
        Controlador.mskcdTopico_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub

    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub

    Private Sub mskcdTopico_Leave() Handles mskcdTopico.Leave
        Controlador.mskcdTopico_Leave()
    End Sub

    Private Sub mskMes_Leave() Handles mskMes.Leave
        Controlador.mskMes_Leave()
    End Sub

    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Controlador.tgrnrCampo_CellChange()
    End Sub

    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Controlador.tgrnrCampo_Enter()
    End Sub

    ''' <summary>
    ''' The row index from the grid event is forwarded unchanged for the controller to act on.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a value changed by a ByRef controller parameter flows back into this
    ''' handler's argument.
    ''' </summary>
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Controlador.tgrnrCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub tgrnrCampo_Leave() Handles tgrnrCampo.Leave
        Controlador.tgrnrCampo_Leave()
    End Sub

    Private Sub txtdsTopico_Leave() Handles txtDsTopico.Leave
        Controlador.txtdsTopico_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

End Class
