' Lookup dialog that lists CampoBoletim items in a grid, filters them by description as the user
' types, and returns the chosen item. The caller must set DataSource before the form loads. A
' double-click or Enter finds the item whose Codigo matches the row's first cell, stores it in
' ItemSelecionado and closes the form. Escape closes without setting a selection.
Imports JALTENOR.AR.DAL.DTOs
Imports System.Linq

Public Class frmConsultaCampoBoletim

  Private _itemSelecionado As CampoBoletim

  Public Property ItemSelecionado() As CampoBoletim
    Get
      Return _itemSelecionado
    End Get
    Set(value As CampoBoletim)
      _itemSelecionado = value
    End Set
  End Property

  Private _dataSource As IEnumerable(Of CampoBoletim)

  Public Property DataSource() As IEnumerable(Of CampoBoletim)
    Get
      Return _dataSource
    End Get
    Set(value As IEnumerable(Of CampoBoletim))
      _dataSource = value
    End Set
  End Property


  Private Sub frmConsultaCampoBoletim_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Me.CenterToParent()

    dgvConsulta.DataSource = _dataSource
    Me.Controls.Add(dgvConsulta)

    txtPesquisa.Select()

  End Sub

  Private Sub SelecionaItem(pCodigo As Integer)
    ' FirstOrDefault leaves Nothing when no item has that code, and with duplicate codes the first
    ' match wins.
    _itemSelecionado = _dataSource.Where(Function(x) x.Codigo = pCodigo).FirstOrDefault()
    Me.Close()
  End Sub

  Private Sub dgvConsulta_DoubleClick(sender As Object, e As EventArgs) Handles dgvConsulta.DoubleClick
    If dgvConsulta.Rows.Count > 0 Then
      ' The first grid cell is taken as the code.
      SelecionaItem(CType(dgvConsulta.Rows(dgvConsulta.CurrentCell.RowIndex).Cells(0).Value, Integer))
    End If
  End Sub

  Private Sub dgvConsulta_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvConsulta.KeyDown
    Select Case e.KeyData
      Case Keys.Enter
        If (dgvConsulta.CurrentCell.RowIndex > -1) Then
          SelecionaItem(CType(dgvConsulta.Rows(dgvConsulta.CurrentCell.RowIndex).Cells(0).Value, Integer))
        End If
      Case Keys.Escape
        Me.Close()
    End Select
  End Sub

  Private Sub TextPesquisa_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPesquisa.KeyUp
    Dim _filtro As IEnumerable(Of CampoBoletim) = _dataSource.Where(Function(x) x.Descricao.ToLower().Contains(txtPesquisa.Text.ToLower())).ToList()

    ' An empty match restores the full list instead of an empty grid, so typing "xyz" with no
    ' matching description shows every item.
    If _filtro.Count() > 0 Then
      dgvConsulta.DataSource = _filtro
    Else
      dgvConsulta.DataSource = _dataSource
    End If
  End Sub

  Private Sub FrmConsultaCampoBoletim_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    If e.KeyCode = Keys.Escape Then
      Me.Close()
    End If
  End Sub
End Class
