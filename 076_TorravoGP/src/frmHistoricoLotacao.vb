''' <summary>
''' Forwards each user-interface event it handles (tab changes, button bar actions, grid events,
''' load, paint, unload) to a clrHistoricoLotacao controller and keeps no logic of its own. The
''' controller is built lazily through the Controlador property, on first use, and receives
''' references to the form's tab control, both grids, button bar, text boxes and query button. ByRef
''' arguments are passed straight through, so values the controller sets reach the control that
''' raised the event.
''' </summary>
Public Class frmHistoricoLotacao
    Implements SULibrary.ISUFormControlado(Of clrHistoricoLotacao)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, after which every handler
    ''' shares this one instance.
    ''' </summary>
    Private glfControlador As clrHistoricoLotacao

    Public ReadOnly Property Controlador() As clrHistoricoLotacao Implements SULibrary.ISUFormControlado(Of clrHistoricoLotacao).Controlador
        Get
            ' Lazy creation means the control references are copied only on first access, so the
            ' form's controls need to exist by then or the controller gets Nothing for them.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    'Cria um controlador para o form, altere esta rotina se utilizar classes especializadas
    Public Function CriaAssociaControlador() As clrHistoricoLotacao Implements SULibrary.ISUFormControlado(Of clrHistoricoLotacao).CriaAssociaControlador
        ' The controller receives the form itself plus direct references to its controls, so it
        ' can read and change them without going back through the form.
        Return New clrHistoricoLotacao(Me) With {.SSTab1 = SSTab1,
                                                    .trgMovimento = trgMovimento,
                                                    .trgMovimentoLOG = trgMovimentoLOG,
                                                    .sbbButtonBar = sbbButtonBar,
                                                    .txtCdMatricula = txtCdMatricula,
                                                    .mskSqContrato = mskSqContrato,
                                                    .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
                                                    .txtNmFuncionario = txtNmFuncionario}
    End Function

    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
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
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns is returned to the unload event.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub


    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub
    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub
    
    ''' <summary>
    ''' A KeyAscii change made by the controller reaches the grid through this ByRef parameter.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub
    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel pass by reference so the controller's choice about the tab change takes
    ''' effect.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
