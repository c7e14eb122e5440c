' Form whose event handlers hold no logic of their own and pass each event straight to a
' restitution controller. The controller is created on first use and keeps references to the form
' and seven of its controls, so it works on the form's live controls rather than copies of their
' values.
Partial Public Class frmRestituicaoPgtoIndevido
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRestituicaoPgtoIndevido)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and holds the single controller used by every
    ''' later call.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrRestituicaoPgtoIndevido

    Public ReadOnly Property Controlador As Torravo.GP.clrRestituicaoPgtoIndevido Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRestituicaoPgtoIndevido).Controlador
        Get
            ' Creating the controller on first read means it is built once, after the controls
            ' exist, and the same instance serves every handler.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrRestituicaoPgtoIndevido Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrRestituicaoPgtoIndevido).CriaAssociaControlador
        ' Only the seven controls assigned here are reachable by the controller, so a new control
        ' it must drive has to be added to this initializer.
        Return New Torravo.GP.clrRestituicaoPgtoIndevido(Me) With {.CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, .mskTipoRestituicao = Me.mskTipoRestituicao, .txtCdMatricula = Me.txtCdMatricula, .txtNmFuncionario = Me.txtNmFuncionario, .mskSqContrato = Me.mskSqContrato, .trgRestituicao = Me.trgRestituicao, .sbbButtonBar = Me.sbbButtonBar}
    End Function

#Region "Chamada para os eventos implementados no controlador"

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only if wired with AddHandler or called directly.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskTipoRestituicao_ButtonClick() Handles mskTipoRestituicao.ButtonClick
        Controlador.mskTipoRestituicao_ButtonClick()
    End Sub

    Private Sub mskTipoRestituicao_Enter() Handles mskTipoRestituicao.Enter
        Controlador.mskTipoRestituicao_Enter()
    End Sub
    Private Sub mskTipoRestituicao_Leave() Handles mskTipoRestituicao.Leave
        Controlador.mskTipoRestituicao_Leave()
    End Sub
    Private Sub trgRestituicao_Click() Handles trgRestituicao.Click
        Controlador.trgRestituicao_Click()
    End Sub

    Private Sub trgRestituicao_Enter() Handles trgRestituicao.Enter
        Controlador.trgRestituicao_Enter()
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
    ''' <summary>
    ''' The row index raised by the grid is passed on unchanged.
    ''' </summary>
    Private Sub trgRestituicao_RowDelete(Row As Integer) Handles trgRestituicao.RowDelete
        Controlador.trgRestituicao_RowDelete(Row)
    End Sub
    Private Sub trgRestituicao_RowInsert(Row As Integer) Handles trgRestituicao.RowInsert
        Controlador.trgRestituicao_RowInsert(Row)
    End Sub

    Private Sub trgRestituicao_ColumnChange() Handles trgRestituicao.ColumnChange
        Controlador.trgRestituicao_ColumnChange()
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when subscribed with AddHandler, forwarding sender
    ''' and e unchanged.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
