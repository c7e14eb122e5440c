''' <summary>
''' A data-entry form whose event handlers each forward, with no logic of their own, to a method of
''' the same name on a clrRespRegAmbiental controller. The controller is built on first access to
''' Controlador. It receives the form itself plus references to the NIT mask, the employee name and
''' council number boxes, the four employee navigation buttons, the button bar and the trgMovimento
''' grid. All behaviour therefore lives in the controller, and the form keeps that one instance for
''' its lifetime.
''' </summary>
Public Class frmRespRegAmbiental
    Implements SULibrary.ISUFormControlado(Of clrRespRegAmbiental)

    'Inclua-o no próprio form e ajuste como controlador:
    Private glfControlador As clrRespRegAmbiental

    Public ReadOnly Property Controlador() As clrRespRegAmbiental Implements SULibrary.ISUFormControlado(Of clrRespRegAmbiental).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller. Later calls
            ' reuse the cached instance, so CriaAssociaControlador normally runs once per form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRespRegAmbiental Implements ISUFormControlado(Of clrRespRegAmbiental).CriaAssociaControlador
        ' The controls are captured as they stand at this moment, so InitializeComponent must
        ' already have created them. Replacing a control field afterwards would leave the
        ' controller pointing at the old instance.
        Return New clrRespRegAmbiental(Me) With { _
            .mskNrNIT = mskNrNIT, _
            .txtNmFuncionario = txtNmFuncionario, _
            .sbbButtonBar = sbbButtonBar, _
            .cmdFuncionarioAnterior = cmdFuncionarioAnterior, _
            .cmdFuncionarioPrimeiro = cmdFuncionarioPrimeiro, _
            .cmdFuncionarioProximo = cmdFuncionarioProximo, _
            .cmdFuncionarioUltimo = cmdFuncionarioUltimo, _
            .trgMovimento = trgMovimento, _
            .txtnrConselho = txtnrConselho}
    End Function

    Private Sub mskNrNIT_ButtonClick() Handles mskNrNIT.ButtonClick
        Controlador.mskNrNIT_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Controlador.cmdFuncionarioAnterior_Click()
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Controlador.cmdFuncionarioPrimeiro_Click()
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Controlador.cmdFuncionarioProximo_Click()
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Controlador.cmdFuncionarioUltimo_Click()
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

    ''' <summary>
    ''' This is forwarded on every repaint, so any work in the controller's Form_Paint runs each
    ''' time the form is redrawn.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskNrNIT_Leave() Handles mskNrNIT.Leave
        Controlador.mskNrNIT_Leave()
    End Sub

    Private Sub trgMovimento_CellChange() Handles trgMovimento.CellChange
        Controlador.trgMovimento_CellChange()
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange()
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged, and the same holds for RowDelete below.
    ''' </summary>
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Controlador.txtNmFuncionario_Leave()
    End Sub

    Private Sub txtnrConselho_Leave() Handles txtnrConselho.Leave
        Controlador.txtnrConselho_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
