''' <summary>
''' A Windows form that forwards each event it handles to a clrHistoricoCargo controller and does no
''' work itself. The controller is built lazily on first access through Controlador, receiving the
''' form plus references to its tab control, both grids, the button bar, the query button and three
''' input fields. Each handler passes its arguments through unchanged, including ByRef ones such as
''' Cancel, so values the controller writes back reach the caller that raised the event.
''' </summary>
Public Class frmHistoricoCargo
    Implements SULibrary.ISUFormControlado(Of clrHistoricoCargo)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that the same instance serves every
    ''' event, so controller state persists for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrHistoricoCargo
    Public ReadOnly Property Controlador As clrHistoricoCargo Implements SULibrary.ISUFormControlado(Of clrHistoricoCargo).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrHistoricoCargo Implements SULibrary.ISUFormControlado(Of clrHistoricoCargo).CriaAssociaControlador
        ' Controls are handed to the controller by reference only here, so any control the
        ' controller must reach has to be added to this initializer. trgMovimentoLOG is passed
        ' even though this form handles none of its events.
        Return New clrHistoricoCargo(Me) With _
      { _
         .SSTab1 = SSTab1, _
         .trgMovimento = trgMovimento, _
         .trgMovimentoLOG = trgMovimentoLOG, _
         .sbbButtonBar = sbbButtonBar, _
         .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica, _
         .txtCdMatricula = txtCdMatricula, _
         .txtNmFuncionario = txtNmFuncionario, _
         .mskSqContrato = mskSqContrato _
      }
    End Function


    ''' <summary>
    ''' PreviousTab is ByRef, so a value set by the controller is seen by the tab control
    ''' afterwards.
    ''' </summary>
    Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
        Controlador.SSTab1_Click(PreviousTab)
    End Sub

    Private Sub trgMovimento_CellAttributes(ByVal Row As Integer, ByVal col As Short) Handles trgMovimento.CellAttributes
        Controlador.trgMovimento_CellAttributes(Row, col)
    End Sub



    ''' <summary>
    ''' Proxima and Cancel are ByRef, letting the controller veto or redirect the pending cell
    ''' change.
    ''' </summary>
    Private Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgMovimento.CellWillChange
        Controlador.trgMovimento_CellWillChange(lin, col, Proxima, Cancel)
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
    ''' Cancel travels ByRef, so the controller's decision on whether to stop the unload gets back
    ''' to the caller.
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

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange()
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' The controller can set Cancel or alter NextTab before the switch takes effect.
    ''' </summary>
    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Controlador.SSTab1_Changing(NextTab, Cancel)
    End Sub
End Class
