' A lookup form that shows a caller-supplied list of tax registration types in a grid and filters
' it as the user types. DataSource must be set before the form loads, because Load binds the grid
' to it and each key release filters it.
Imports JALTENOR.AR.DAL.DTOs

Public Class frmConsultaTipoCadastroTributo

    Dim _dataSource As IEnumerable(Of TipoCadastroTributo)

    Public Property DataSource() As IEnumerable(Of TipoCadastroTributo)
        Get
            Return _dataSource
        End Get
        Set(ByVal value As IEnumerable(Of TipoCadastroTributo))
            _dataSource = value
        End Set
    End Property

    Private Sub frmConsultaTipoCadastroTributo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.CenterToParent()
        Me.dgvConsulta.DataSource = _dataSource

        Me.Controls.Add(dgvConsulta)

        Me.txtPesquisa.Select()

    End Sub

    Private Sub TextPesquisa_KeyUp(sender As Object, e As KeyEventArgs) _
     Handles txtPesquisa.KeyUp

        ' Matches on description text, case-insensitively.
        Dim itemsVinculados As IEnumerable(Of TipoCadastroTributo) = _dataSource.Where(Function(x) x.DESCRICAO_TRIBUTO.ToLower().Contains(txtPesquisa.Text.ToLower())).ToList()
        ' When no rows match, the grid shows the full list again instead of an empty grid.
        If itemsVinculados.Count() > 0 Then
            Me.dgvConsulta.DataSource = itemsVinculados
        Else
            Me.dgvConsulta.DataSource = _dataSource
        End If

    End Sub

    Private Sub frmConsultaTipoCadastroTributo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
