' A data-entry form for installments that forwards every load, date-field, button-bar and grid
' event to a controller object and handles none of them itself. The controller is built on the
' first read of Controlador, which hands it the grid, the date field and the button bar, so each
' handler relies on that lazy creation before delegating.
Imports SULibrary

Public Class frmCadastroParcelas
    Implements ISUFormControlado(Of clrCadastroParcelas)

    Private glfControlador As clrCadastroParcelas

    Public ReadOnly Property Controlador As clrCadastroParcelas Implements SULibrary.ISUFormControlado(Of clrCadastroParcelas).Controlador
        Get
            ' Creating the controller only when the field is empty means every event reaches the
            ' same controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property


    Public Function CriaAssociaControlador() As clrCadastroParcelas Implements SULibrary.ISUFormControlado(Of clrCadastroParcelas).CriaAssociaControlador
        ' The form passes itself to the constructor and then copies its controls into the
        ' controller's fields, so a control is reachable from the controller only if it is
        ' assigned here.
        Dim clrControlador As New clrCadastroParcelas(Me)
        With clrControlador
            .trgParcelas = Me.trgParcelas
            .mskDtInicioValidade = Me.mskDtInicioValidade
            .sbbButtonBar = Me.sbbButtonBar

        End With
        Return clrControlador
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskDtInicioValidade_ButtonClick() Handles mskDtInicioValidade.ButtonClick
        Me.Controlador.mskDtInicioValidade_ButtonClick()
    End Sub

    Private Sub mskDtInicioValidade_Leave() Handles mskDtInicioValidade.Leave
        Me.Controlador.mskDtInicioValidade_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgParcelas_ColumnChange() Handles trgParcelas.ColumnChange
        Me.Controlador.trgParcelas_ColumnChange()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged.
    ''' </summary>
    Private Sub trgParcelas_RowDelete(ByVal Row As Integer) Handles trgParcelas.RowDelete
        Me.Controlador.trgParcelas_RowDelete(Row)
    End Sub

    Private Sub trgParcelas_Enter() Handles trgParcelas.Enter
        Me.Controlador.trgParcelas_Enter()
    End Sub

    Private Sub trgParcelas_RowInsert(ByVal Row As Integer) Handles trgParcelas.RowInsert
        Me.Controlador.trgParcelas_RowInsert(Row)
    End Sub

End Class
