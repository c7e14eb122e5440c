''' <summary>
''' Forwards each button-bar and grid event to a clrContraChequeCriterio controller and keeps no
''' logic of its own. The controller is created on first use and is given the form's grid and button
''' bar, so every forwarded handler works on the same controls.
''' </summary>
Public Class frmContraChequeCriterio
    Implements SULibrary.ISUFormControlado(Of clrContraChequeCriterio)

    Public Property Controlador As clrContraChequeCriterio Implements SULibrary.ISUFormControlado(Of clrContraChequeCriterio).Controlador
        Get
            ' The first read creates and stores the controller, and later reads return that same
            ' instance. If the setter stores Nothing, the next read builds a fresh one.
            If Me.glfControlador Is Nothing Then Me.glfControlador = CriaAssociaControlador()
            Return Me.glfControlador
        End Get
        Set(value As clrContraChequeCriterio)
            Me.glfControlador = value
        End Set
    End Property
    Private glfControlador As Torravo.GP.clrContraChequeCriterio

    Public Function CriaAssociaControlador() As clrContraChequeCriterio Implements ISUFormControlado(Of clrContraChequeCriterio).CriaAssociaControlador
        ' The controller is built with a reference back to this form.
        Dim lccControlador As New clrContraChequeCriterio(Me)
        '
        With lccControlador
            ' Hands the form's own grid and button bar to the controller before it is returned, so
            ' the controller already holds these controls when the first forwarded event arrives.
            .tgrnrCampo = Me.tgrnrCampo
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return lccControlador
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub


    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub
    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Me.Controlador.tgrnrCampo_CellChange()
    End Sub
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Me.Controlador.tgrnrCampo_Click()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Me.Controlador.tgrnrCampo_ButtonClick()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are passed on as the form's own ByRef variables. If the controller also
    ''' takes them ByRef, its changes reach the grid.
    ''' </summary>
    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        Me.Controlador.tgrnrCampo_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Me.Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Me.Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Me.Controlador.tgrnrCampo_KeyPress(KeyAscii)
    End Sub


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ObjectIsInitializing = False
    End Sub

End Class
