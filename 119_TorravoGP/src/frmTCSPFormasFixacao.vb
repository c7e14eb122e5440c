' Turns the form into a thin shell whose event handlers each forward to a controller object that
' holds the screen's behaviour. The controller is created on first access of Controlador. It
' receives the form itself plus references to the navigation buttons, the agent and competence
' fields, the button bar and the grid, so it can act on them directly. Any change to which
' controls the controller needs has to be made in the initializer below.
Imports GP.Dominio
Imports GP.Comum
Imports SULibrary

Partial Public Class frmTCSPFormasFixacao
    Inherits frmBase
    Implements ISUFormControlado(Of clrTCSPFormasFixacao)

    ' Virtualiza objeto controlador
#Region "  "

    ' vbPorting - Handling Controls
    Private glfControlador As clrTCSPFormasFixacao
    ''' <summary>
    ''' Creates the controller only once and caches it in glfControlador. Every handler goes through
    ''' this property, so whichever event fires first builds the controller, and later events share
    ''' its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrTCSPFormasFixacao Implements ISUFormControlado(Of clrTCSPFormasFixacao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Each call returns a brand-new controller. Calling this directly instead of through
    ''' Controlador gives a second instance that is cut off from the cached one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCSPFormasFixacao Implements ISUFormControlado(Of clrTCSPFormasFixacao).CriaAssociaControlador
        Return New clrTCSPFormasFixacao(Me) With _
        {.cmdAnterior = cmdAnterior, _
        .mskcdAgente = mskcdAgente, _
        .txtDsAgente = txtDsAgente, _
        .mskdtCompetencia = mskdtCompetencia, _
        .sbbButtonBar = sbbButtonBar, _
        .tgrnrCampo = tgrnrCampo, _
        .cmdPrimeiro = cmdPrimeiro, _
        .cmdProximo = cmdProximo, _
        .cmdUltimo = cmdUltimo}
    End Function

#End Region

    ' Callbacks da implementação padrão
#Region " Callbacks Padrões "
    ''' <summary>
    ''' The handlers hold no logic of their own. Each one calls the controller method with the
    ''' matching name, so behaviour changes belong in the controller.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub
    Private Sub mskcdAgente_ButtonClick() Handles mskcdAgente.ButtonClick
        Controlador.mskcdAgente_ButtonClick()
    End Sub
    Private Sub mskdtCompetencia_Leave() Handles mskdtCompetencia.Leave
        Controlador.mskdtCompetencia_Leave()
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
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Controlador.cmdPrimeiro_Click()
    End Sub
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Controlador.cmdUltimo_Click()
    End Sub
    ''' <summary>
    ''' Load normally comes before the other handled events, so the controller is usually built
    ''' here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdAgente_Leave() Handles mskcdAgente.Leave
        Controlador.mskcdAgente_Leave()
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
    Private Sub tgrnrCampo_ColumnChange() Handles tgrnrCampo.ColumnChange
        Controlador.tgrnrCampo_ColumnChange()
    End Sub
    ''' <summary>
    ''' The parameters are passed ByRef, so whatever the controller assigns to Value reaches the
    ''' caller of the grid's Fetch event.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Controlador.tgrnrCampo_Fetch(Row, col, Value)
    End Sub
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Controlador.tgrnrCampo_Enter()
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Row, col, Value and Cancel are also passed ByRef. Any change the controller makes, such as
    ''' setting Cancel to True, goes back to the event's caller.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Controlador.tgrnrCampo_CellValidate(Row, col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' The controller reads this field through the txtDsAgente reference it received in the
    ''' initializer.
    ''' </summary>
    Private Sub txtDsAgente_Leave() Handles txtDsAgente.Leave
        Controlador.txtDsAgente_Leave()
    End Sub

#End Region
End Class
