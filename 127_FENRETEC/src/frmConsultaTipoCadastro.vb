' Shows a list of TipoCadastroTributo records in a grid so the user can pick one, and exposes the
' chosen record to the caller through ItemSelecionado. The caller must set DataSource before the
' form loads, because the Load handler binds that list to the grid. Typing in the search box
' narrows the grid by description. Double-click or Enter takes the code from the current row's
' first cell, finds the matching record in the full list and closes the form. Escape closes the
' form without picking a record.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports JALTENOR.AR.DAL.DTOs

Public Class frmConsultaTipoCadastro

    Private _dataSource As IEnumerable(Of TipoCadastroTributo)
    ''' <summary>
    ''' Stays at its prior value, Nothing unless the caller set it, when the form closes by Escape
    ''' or no record matches the code.
    ''' </summary>
    Private _itemSelecionado As TipoCadastroTributo

    Public Property ItemSelecionado() As TipoCadastroTributo
        Get
            Return Me._itemSelecionado
        End Get
        Set(ByVal value As TipoCadastroTributo)
            Me._itemSelecionado = value
        End Set
    End Property

    Public Property DataSource() As IEnumerable(Of TipoCadastroTributo)
        Get
            Return Me._dataSource
        End Get
        Set(ByVal value As IEnumerable(Of TipoCadastroTributo))
            Me._dataSource = value
        End Set
    End Property

    Private Sub frmConsultaTipoCadastro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToParent()
        Me.dgvConsulta.DataSource = Me._dataSource
        Me.Controls.Add(Me.dgvConsulta)
        Me.txtPesquisa.Select()
    End Sub

    Private Sub SelecionaItem(ByVal pCodigo As Integer)
        ' Searches the full list rather than the filtered grid. FirstOrDefault returns the first
        ' match among duplicates, or Nothing if no record has that code.
        Me._itemSelecionado = Me._dataSource.Where(Function(c) c.CODIGO_TIPO_CADASTRO = pCodigo).FirstOrDefault()
        Me.Close()
    End Sub

    Private Sub dgvConsulta_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvConsulta.DoubleClick
        If Me.dgvConsulta.Rows.Count > 0 Then
            ' The first cell of the current row is read as the record's code.
            Me.SelecionaItem(CInt(Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentCell.RowIndex).Cells(0).Value))
        End If
    End Sub

    Private Sub dgvConsulta_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvConsulta.KeyDown
        Select Case e.KeyData
            Case Keys.Escape
                Me.Close()
            Case Keys.Enter
                If Me.dgvConsulta.CurrentCell.RowIndex > -1 Then
                    Me.SelecionaItem(CInt(Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentCell.RowIndex).Cells(0).Value))
                End If
                Exit Select
        End Select
    End Sub

    Private Sub TextPesquisa_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPesquisa.KeyUp
        ' The search ignores case because both sides are lowercased, so typing "imp" matches a
        ' description "IMPOSTO".
        Dim dados = (From descr In Me._dataSource
                     Where descr.DESCRICAO_TIPO_CADASTRO.ToLower.Contains(Me.txtPesquisa.Text.ToLower)
                     Select descr).ToList()
        ' If nothing matches, the grid shows the full list instead of an empty grid.
        If dados.Count > 0 Then Me.dgvConsulta.DataSource = dados Else Me.dgvConsulta.DataSource = Me._dataSource
    End Sub

    Private Sub frmConsultaTipoCadastro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

End Class
