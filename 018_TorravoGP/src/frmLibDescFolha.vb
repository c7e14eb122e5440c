' Gives the form its behaviour by passing each control and form event, with its arguments,
' straight to one clrLibDescFolha controller. The form creates that controller lazily on first use
' of Controlador and hands it references to its controls. All handlers then work through that
' single instance, so any state the controller keeps is shared across the form's events.
Partial Class frmLibDescFolha
    Implements SULibrary.ISUFormControlado(Of clrLibDescFolha)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller the form uses.
    ''' </summary>
    Private glfControlador As clrLibDescFolha
    Public ReadOnly Property Controlador() As clrLibDescFolha Implements SULibrary.ISUFormControlado(Of clrLibDescFolha).Controlador
        Get
            ' This check limits controller creation to the first access, so every later handler
            ' reuses the same controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes the form and fifteen control references to a new controller; a direct call returns a
    ''' separate instance that glfControlador does not keep. The controls must already exist when
    ''' this runs, or the controller receives Nothing for them.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLibDescFolha Implements SULibrary.ISUFormControlado(Of clrLibDescFolha).CriaAssociaControlador
        Return New clrLibDescFolha(Me) With { _
            .txtCargo = Me.txtCargo, _
            .txtVinculo = Me.txtVinculo, _
            .txtCdMatricula = Me.txtCdMatricula, _
            .mskdtCompetencia = Me.mskdtCompetencia, _
            .txtSalarioBase = Me.txtSalarioBase, _
            .txtLimite = Me.txtLimite, _
            .txtTotal = Me.txtTotal, _
            .trgMovimento = Me.trgMovimento, _
            .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, _
            .sbbButtonBar = Me.sbbButtonBar, _
            .txtSaldoDisponivel = Me.txtSaldoDisponivel, _
            .txtNmFuncionario = Me.txtNmFuncionario, _
            .cmdMesAntes = Me.cmdMesAntes, _
            .cmdMesProximo = Me.cmdMesProximo, _
            .mskSqContrato = Me.mskSqContrato _
        }
    End Function
    Private Sub cmdMesAntes_Click() Handles cmdMesAntes.Click
        Controlador.cmdMesAntes_Click()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskdtCompetencia_ButtonClick() Handles mskdtCompetencia.ButtonClick
        Controlador.mskdtCompetencia_ButtonClick()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdMesProximo_Click() Handles cmdMesProximo.Click
        Controlador.cmdMesProximo_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskdtCompetencia_Enter() Handles mskdtCompetencia.Enter
        Controlador.mskdtCompetencia_Enter()
    End Sub

    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    ''' <summary>
    ''' The row index is passed on unchanged.
    ''' </summary>
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a change made through a ByRef parameter on the controller side reaches
    ''' the grid's event.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub txtTotal_Change() Handles txtTotal.Change
        Controlador.txtTotal_Change()
    End Sub

    ''' <summary>
    ''' value is ByRef, so the controller can set it for the caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef value As Short)
        Controlador.Form_Unload(value)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
