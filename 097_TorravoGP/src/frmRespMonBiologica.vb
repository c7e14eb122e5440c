' Connects this form to a controller of type clrRespMonBiologica and hands nearly all of its event
' handling to that controller. The controller is built the first time the Controlador property is
' read. It receives the form itself plus references to mskNrNIT, txtNmFuncionario, txtnrConselho,
' the button bar, the four navigation buttons and the trgMovimento grid. Each handler calls the
' controller method of the same name, passing along row indexes and ByRef arguments. Only the
' grid's column change is handled here, where the help context is switched per column.
Imports SULibrary

Public Class frmRespMonBiologica
    Inherits frmBase
    Implements ISUFormControlado(Of clrRespMonBiologica)

    'utilizado para guardar o controlador
    Private glfControlador As clrRespMonBiologica

    ''' <summary>
    ''' Retorna o Controlador
    ''' </summary>
    Public ReadOnly Property Controlador As clrRespMonBiologica Implements ISUFormControlado(Of clrRespMonBiologica).Controlador
        Get

            'cria o controlador apenas na primeira utilização
            If glfControlador Is Nothing Then
                ' Every handler reaches the controller through this property, so the first event
                ' to fire creates it and later events reuse the same instance and whatever state
                ' it holds.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria e associa um controlador a este form.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrRespMonBiologica Implements ISUFormControlado(Of clrRespMonBiologica).CriaAssociaControlador

        ' The controller gets references to these controls, not copies of their values, so it
        ' works on the live controls of this form alongside the form passed to its constructor.
        Return New clrRespMonBiologica(Me) With {.mskNrNIT = Me.mskNrNIT, _
                                              .txtNmFuncionario = Me.txtNmFuncionario, _
                                              .sbbButtonBar = Me.sbbButtonBar, _
                                              .cmdFuncionarioAnterior = Me.cmdFuncionarioAnterior, _
                                              .cmdFuncionarioPrimeiro = Me.cmdFuncionarioPrimeiro, _
                                              .cmdFuncionarioProximo = Me.cmdFuncionarioProximo, _
                                              .cmdFuncionarioUltimo = Me.cmdFuncionarioUltimo, _
                                              .trgMovimento = Me.trgMovimento, _
                                                .txtnrConselho = Me.txtnrConselho}



    End Function

    ''' <summary>
    ''' Like the handlers below, this one holds no logic of its own; the behaviour for the event is
    ''' in the controller method with the matching name.
    ''' </summary>
    Private Sub mskNrNIT_ButtonClick() Handles mskNrNIT.ButtonClick
        Me.Controlador.mskNrNIT_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Me.Controlador.cmdFuncionarioAnterior_Click()
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Me.Controlador.cmdFuncionarioPrimeiro_Click()
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Me.Controlador.cmdFuncionarioProximo_Click()
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Me.Controlador.cmdFuncionarioUltimo_Click()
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

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns to it is returned to whatever called this
    ''' routine.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)

    End Sub

    Private Sub mskNrNIT_Leave() Handles mskNrNIT.Leave
        Me.Controlador.mskNrNIT_Leave()

    End Sub



    Private Sub trgMovimento_CellChange() Handles trgMovimento.CellChange
        Me.Controlador.trgMovimento_CellChange()

    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Me.Controlador.trgMovimento_Click()

    End Sub

    ''' <summary>
    ''' Sets the grid's help context from the selected column: index 1 gets 335040, index 2 gets
    ''' 335050, and any other column keeps the context it already had.
    ''' </summary>
    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Try
            Select Case trgMovimento.ColumnIndex

                Case 1 ' Data Inicio
                    trgMovimento.HelpContextID = 335040

                Case 2 ' Data Fim
                    trgMovimento.HelpContextID = 335050

            End Select

        Catch ex As Exception
            ' An exception raised while switching the help context is passed to supTrataErro
            ' through Err instead of leaving the handler.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Me.Controlador.trgMovimento_Enter()

    End Sub

    ''' <summary>
    ''' The row index from the grid event is forwarded unchanged.
    ''' </summary>
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Me.Controlador.trgMovimento_RowInsert(Row)

    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Me.Controlador.trgMovimento_RowDelete(Row)

    End Sub



    ''' <summary>
    ''' KeyAscii is ByRef, so a change the controller makes to it is carried back to the event's
    ''' caller.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Me.Controlador.trgMovimento_KeyPress(KeyAscii)

    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Me.Controlador.trgMovimento_Leave()

    End Sub

    Private Sub txtNmFuncionario_Leave() Handles txtNmFuncionario.Leave
        Me.Controlador.txtNmFuncionario_Leave()

    End Sub
    Private Sub txtnrConselho_Leave() Handles txtnrConselho.Leave
        Me.Controlador.txtnrConselho_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
