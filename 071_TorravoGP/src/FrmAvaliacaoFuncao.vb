#Region "Imports"
Imports SULibrary
#End Region

Partial Public Class frmAvaliacaoFuncao
    Inherits frmBase
    Implements ISUFormControlado(Of clrAvaliacaoFuncao)

#Region "Declarações e Rotinas Padrões da Interface"
    Private glfControlador As clrAvaliacaoFuncao

    '** Método acessado para realizar chamadas na classe controladora. **
    Public ReadOnly Property Controlador() As clrAvaliacaoFuncao Implements ISUFormControlado(Of clrAvaliacaoFuncao).Controlador
        Get
            ' The controller is created on first use, so whichever handler runs first (normally
            ' Form_Load) builds it, and every later call reuses that single instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    '** Método para instancia e associa a classe controladora ao formulário. **
    Public Function CriaAssociaControlador() As clrAvaliacaoFuncao Implements ISUFormControlado(Of clrAvaliacaoFuncao).CriaAssociaControlador
        ' Each call builds a new controller; calling this directly rather than through Controlador
        ' returns an instance that is not cached in glfControlador.
        Dim clControlador As New clrAvaliacaoFuncao(Me)

        ' These assignments take the control fields as they are now, so this must run after
        ' InitializeComponent has created the controls, or the controller receives Nothing.
        clControlador.mskcdAvaliacao = Me.mskcdAvaliacao
        clControlador.trgFator = Me.trgFator
        clControlador.sbbButtonBar = Me.sbbButtonBar
        clControlador.mskcdCargo = Me.mskcdCargo

        Return clControlador
    End Function
#End Region

#Region "Métodos com Delegação de Eventos"
    Private Sub Form_Load() Handles MyBase.Load
        '** Comando delegado para a classe controladora **
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdAvaliacao_ButtonClick() Handles mskcdAvaliacao.ButtonClick
        '** Comando delegado para a classe controladora **
        Controlador.mskcdAvaliacao_ButtonClick()
    End Sub

    Private Sub mskcdAvaliacao_Leave() Handles mskcdAvaliacao.Leave
        '** Comando delegado para a classe controladora **
        Controlador.mskcdAvaliacao_Leave()
    End Sub

    Private Sub mskcdCargo_ButtonClick() Handles mskcdCargo.ButtonClick
        '** Comando delegado para a classe controladora **
        Controlador.mskcdCargo_ButtonClick()
    End Sub

    Private Sub mskcdCargo_Leave() Handles mskcdCargo.Leave
        '** Comando delegado para a classe controladora **
        Controlador.mskcdCargo_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        '** Comando delegado para a classe controladora **
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        '** Comando delegado para a classe controladora **
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        '** Comando delegado para a classe controladora **
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        '** Comando delegado para a classe controladora **
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgFator_ButtonClick() Handles trgFator.ButtonClick
        '** Comando delegado para a classe controladora **
        Controlador.trgFator_ButtonClick()
    End Sub

    ''' <summary>
    ''' The row index is passed through unchanged, so the controller sees the grid's own numbering.
    ''' </summary>
    Private Sub trgFator_RowDelete(ByVal Row As Integer) Handles trgFator.RowDelete
        '** Comando delegado para a classe controladora **
        Controlador.trgFator_RowDelete(Row)
    End Sub

    Private Sub trgFator_RowInsert(ByVal Row As Integer) Handles trgFator.RowInsert
        '** Comando delegado para a classe controladora **
        Controlador.trgFator_RowInsert(Row)
    End Sub

#End Region

End Class
