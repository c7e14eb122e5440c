''' <summary>
''' A lookup dialog that shows the DataSource set by the caller in a grid, filters it by description
''' as the user types, and stores the chosen row in ItemSelecionado before closing. Callers set
''' DataSource before the form loads, because Load binds it to the grid. A double-click or Enter on
''' a row passes the first cell's value as a code to SelecionaItem. Escape closes without touching
''' ItemSelecionado.
''' </summary>
Public Class frmConsultaLC

    Private _dataSource As IEnumerable(Of IConsultaLC)
    Private _itemSelecionado As IConsultaLC

    Public Property ItemSelecionado As IConsultaLC
        Get
            Return _itemSelecionado
        End Get
        Set(value As IConsultaLC)
            _itemSelecionado = value
        End Set
    End Property

    Public Property DataSource As IEnumerable(Of IConsultaLC)
        Get
            Return _dataSource
        End Get
        Set(value As IEnumerable(Of IConsultaLC))
            _dataSource = value
        End Set
    End Property

    Private Sub frmConsultaLC_Load(sender As Object, e As EventArgs) Handles Me.Load
        CenterToParent()
        dgvConsulta.DataSource = _dataSource
        Controls.Add(dgvConsulta)
    End Sub

    Private Sub TextPesquisa_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPesquisa.KeyUp
        ' Lowering both sides makes the match case-insensitive, so typing "ab" finds "Abc".
        Dim itens = (From x In _dataSource Where x.Descricao.ToLower.Contains(txtPesquisa.Text.ToLower)).ToList
        If itens.Count > 0 Then
            dgvConsulta.DataSource = itens
        Else
            dgvConsulta.DataSource = _dataSource
        End If
    End Sub

    Private Sub SelecionaItem(pCodigo As Integer)
        ' The exact type check means any other source type leaves the selection unchanged, though
        ' the form still closes.
        If _dataSource.GetType Is GetType(List(Of UnidadeGestoraLC)) Then
            _itemSelecionado = New UnidadeGestoraLC(pCodigo)
        End If

        Close()
    End Sub

    Private Sub dgvConsulta_DoubleClick(sender As Object, e As EventArgs) Handles dgvConsulta.DoubleClick
        If dgvConsulta.Rows.Count > 0 Then
            ' The first column must hold a value CInt can convert to an integer code.
            SelecionaItem(CInt(dgvConsulta.Rows(dgvConsulta.CurrentCell.RowIndex).Cells(0).Value))
        End If
    End Sub

    Private Sub dgvConsulta_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvConsulta.KeyDown
        Select Case e.KeyData
            Case Keys.Enter
                If dgvConsulta.CurrentCell.RowIndex > -1 Then
                    SelecionaItem(CInt(dgvConsulta.Rows(dgvConsulta.CurrentCell.RowIndex).Cells(0).Value))
                End If
            Case Keys.Escape
                Close()
        End Select
    End Sub
End Class
