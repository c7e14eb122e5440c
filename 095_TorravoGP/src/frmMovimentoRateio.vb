Partial Public Class frmMovimentoRateio
    Implements SULibrary.ISUFormControlado(Of clrMovimentoRateio)

    '
    'Variável do controlador
    '
    Private glfControlador As clrMovimentoRateio

    Public ReadOnly Property Controlador() As clrMovimentoRateio Implements SULibrary.ISUFormControlado(Of clrMovimentoRateio).Controlador
        Get
            ' The controller is created on first use, so it must not be read before
            ' InitializeComponent has created the controls it captures.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    '
    'Cria o controlador e associa com os controles
    '
    Public Function CriaAssociaControlador() As clrMovimentoRateio Implements ISUFormControlado(Of clrMovimentoRateio).CriaAssociaControlador
        ' The controller keeps these exact control instances, so replacing a control later leaves
        ' the controller holding the old one.
        Dim Controlador As New clrMovimentoRateio(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .mskDtMov = mskDtMov,
            .trgMovimentoRateio = trgMovimentoRateio
        }
        Return Controlador
    End Function

    '
    'Delegate para o click do botão Exclui
    '
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    '
    'Delegate para o click do botão Grava
    '
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    '
    'Delegate para o click do botão Imprimir
    '
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    '
    'Delegate para o click do botão Limpar
    '
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    '
    'Delegate para o load do form
    '
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    '
    'Delegate para o Paint do form
    '
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    '
    'Delegate para o Leave do Maskedit mskDtMov
    '
    Private Sub mskDtMov_Leave() Handles mskDtMov.Leave
        Controlador.mskDtMov_Leave()
    End Sub
    '
    ' Delegate para o click do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_Click() Handles trgMovimentoRateio.Click
        Controlador.trgMovimentoRateio_Click()
    End Sub
    '
    ' Delegate para o click do botão do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_ButtonClick() Handles trgMovimentoRateio.ButtonClick
        Controlador.trgMovimentoRateio_ButtonClick()
    End Sub

    '
    ' Delegate para o ColumnChange grid trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_ColumnChange() Handles trgMovimentoRateio.ColumnChange
        Try
            ' Cases follow the column order in the grid layout, not the SUGridColumn variable
            ' numbers. Reordering the layout means updating these cases. Any other column keeps
            ' the help context set last.
            Select Case Me.trgMovimentoRateio.ColumnIndex
                Case 1 'VERBA
                    Me.trgMovimentoRateio.HelpContextID = 99473
                Case 2 'NIVEL
                    Me.trgMovimentoRateio.HelpContextID = 99474
                Case 3 'LOTACAO
                    Me.trgMovimentoRateio.HelpContextID = 99475
                Case 4 'DESCRICAO
                    ' Descrição uses the same help topic as Lotação.
                    Me.trgMovimentoRateio.HelpContextID = 99475
            End Select
        Catch ex As Exception
            ' Errors are passed to supTrataErro instead of escaping the grid event.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '
    'Delegate para o fetch do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        ' Arguments are passed ByRef so the Value the controller sets reaches the grid.
        Controlador.trgMovimentoRateio_fetch(Row, col, Value)
    End Sub

    '
    'Delegate para o enter do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_Enter() Handles trgMovimentoRateio.Enter
        Controlador.trgMovimentoRateio_Enter()
    End Sub

    '
    'Delegate para o keydown do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_KeyDown(ByRef KeyCode As System.Int16, ByRef Shift As System.Int16) Handles trgMovimentoRateio.KeyDown
        ' ByRef lets the controller change or clear the key before the grid processes it.
        Controlador.trgMovimentoRateio_KeyDown(KeyCode, Shift)
    End Sub

    '
    'Delegate para o rowInsert do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_RowInsert(ByVal Row As Integer) Handles trgMovimentoRateio.RowInsert
        Controlador.trgMovimentoRateio_RowInsert(Row)
    End Sub

    '
    'Delegate para o rowDelete do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_RowDelete(ByVal Row As Integer) Handles trgMovimentoRateio.RowDelete
        Controlador.trgMovimentoRateio_RowDelete(Row)
    End Sub

    '
    'Delegate para o Keypress do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_KeyPress(ByRef KeyAscii As System.Int16) Handles trgMovimentoRateio.KeyPress
        ' ByRef lets the controller replace or clear the typed character.
        Controlador.trgMovimentoRateio_KeyPress(KeyAscii)
    End Sub

    '
    'Delegate para o leave do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_Leave() Handles trgMovimentoRateio.Leave
        Controlador.trgMovimentoRateio_Leave()
    End Sub

    '
    'Delegate para o rowchange do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_RowChange()
        Controlador.trgMovimentoRateio_RowChange()
    End Sub

    '
    'Delegate para a triggerização do CellValidate do trgMovimentoRateio
    '
    Private Sub trgMovimentoRateio_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        ' ByRef lets the controller set Cancel to reject the cell's value.
        Controlador.trgMovimentoRateio_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

End Class
