Imports SULibrary
Imports System.ComponentModel
Imports VBLibrary
Imports GP.Dominio
Imports GP.Comum


''' <summary>
''' Thin form: every event handler only forwards to the controller, which holds the logic of this
''' screen.
''' </summary>
Public Class frmMVAfastamentoFalta
    Inherits frmBase
    Implements ISUFormControlado(Of clrMVAfastamentoFalta)

    Private glfControlador As clrMVAfastamentoFalta


    '<summary>
    'Recupera ou cria/associa controlador automaticamente
    '</summary>
    Public ReadOnly Property Controlador As clrMVAfastamentoFalta Implements ISUFormControlado(Of clrMVAfastamentoFalta).Controlador
        Get
            ' The controller is built on first use, so whichever event fires first creates it, and
            ' all later events share that one instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria o controlador e associa a ele os controles do formulário.
    ''' </summary>
    ''' <returns>Retorna o controlador com os controles do formulário associados.</returns>
    Public Function CriaAssociaControlador() As clrMVAfastamentoFalta Implements ISUFormControlado(Of clrMVAfastamentoFalta).CriaAssociaControlador
        ' The object initializer assigns the grids, combo and button bar only after the
        ' constructor returns, so the controller's constructor cannot use them yet. Each call
        ' builds a new controller; only the Controlador property keeps one.
        Return New clrMVAfastamentoFalta(Me) With {.trgAfastamento = Me.trgAfastamento,
                              .trgFalta = Me.trgFalta,
                              .cboTipoCritica = Me.cboTipoCritica,
                              .sbbButtonBar = Me.sbbButtonBar}
    End Function

    ''' <summary>
    ''' Descricao de cboTipoCritica_Leave
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub cboTipoCritica_Leave() Handles cboTipoCritica.Leave
        Controlador.cboTipoCritica_Leave()

    End Sub


    ''' <summary>
    ''' Descricao de sbbButtonBar_Exclui
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' In the designer the Exclui and Limpa buttons have CausesValidation set to False, unlike
        ' Grava.
        Controlador.sbbButtonBar_Exclui()

    End Sub

    ''' <summary>
    ''' Descricao de sbbButtonBar_Grava
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()

    End Sub

    ''' <summary>
    ''' Descricao de sbbButtonBar_Limpa
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()

    End Sub


    ''' <summary>
    ''' Descricao de Form_Load
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub Form_Load()
        Controlador.Form_Load()

    End Sub


    ''' <summary>
    ''' Descricao de trgAfastamento_CellChange
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgAfastamento_CellChange() Handles trgAfastamento.CellChange
        ' Only the absence grid forwards CellChange; the absence-type grid has no such handler
        ' here.
        Controlador.trgAfastamento_CellChange()

    End Sub


    ''' <summary>
    ''' Descricao de trgAfastamento_ButtonClick
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgAfastamento_ButtonClick() Handles trgAfastamento.ButtonClick
        Controlador.trgAfastamento_ButtonClick()

    End Sub


    ''' <summary>
    ''' Descricao de trgAfastamento_RowInsert
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgAfastamento_RowInsert(ByVal Row As Integer) Handles trgAfastamento.RowInsert
        ' The row index from the grid is passed on unchanged; the insert and delete handlers of
        ' both grids follow the same rule.
        Controlador.trgAfastamento_RowInsert(Row)

    End Sub


    ''' <summary>
    ''' Descricao de trgAfastamento_RowDelete
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgAfastamento_RowDelete(ByVal Row As Integer) Handles trgAfastamento.RowDelete
        Controlador.trgAfastamento_RowDelete(Row)

    End Sub


    ''' <summary>
    ''' Descricao de trgFalta_ButtonClick
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgFalta_ButtonClick() Handles trgFalta.ButtonClick
        Controlador.trgFalta_ButtonClick()

    End Sub


    ''' <summary>
    ''' Descricao de trgFalta_RowDelete
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgFalta_RowDelete(ByVal Row As Integer) Handles trgFalta.RowDelete
        Controlador.trgFalta_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' Descricao de trgFalta_RowInsert
    ''' </summary>
    ''' <remarks>Pode alterar o código abaixo</remarks>
    Private Sub trgFalta_RowInsert(ByVal Row As Integer) Handles trgFalta.RowInsert
        Controlador.trgFalta_RowInsert(Row)

    End Sub

End Class
