' Lets the user pick a management unit from a grid of unit groups that the caller supplies in
' dataSource before showing the form. The grid is built on Load and refilled as the user types a
' description filter. A double-click or Enter loads the full UnidadeGestora for the chosen code
' into itemSelecionado and closes the form, which the caller then reads. Escape closes without a
' selection.
Imports Torravo.AdmDados.Common

Public Class FrmConsulta

#Region " PROPRIEDADES "

    Public Property selecionado As Boolean
    Public Property itemSelecionado As UnidadeGestora
    ''' <summary>
    ''' Must be set before the form loads, since Load and every filter pass iterate it.
    ''' </summary>
    Public Property dataSource As List(Of GrupoUnidadeGestora)
    Public Property colunasCriadas As Boolean = False

#End Region

    Private Sub FrmConsulta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CenterToScreen()
        CreateCollumns()
        CarregaDadosGrid(dataSource)
    End Sub

    Public Sub CreateCollumns()

        ' Setting ColumnCount creates two plain text columns, code then description, which the row
        ' arrays in CarregaDadosGrid fill by position.
        dgvConsulta.ColumnCount = 2

        dgvConsulta.Columns(0).Name = "Código"
        dgvConsulta.Columns(0).Width = 50
        dgvConsulta.Columns(0).Resizable = DataGridViewTriState.NotSet
        dgvConsulta.Columns(0).ReadOnly = True
        dgvConsulta.Columns(1).Name = "Descrição"
        dgvConsulta.Columns(1).Width = 300
        dgvConsulta.Columns(1).Resizable = DataGridViewTriState.NotSet
        dgvConsulta.Columns(1).ReadOnly = True

        Me.Controls.Add(dgvConsulta)

    End Sub

    Public Sub CarregaDadosGrid(lista As List(Of GrupoUnidadeGestora))

        ' Clearing first lets each filter pass replace the rows rather than append to them.
        dgvConsulta.Rows.Clear()

        For Each unidGestora As GrupoUnidadeGestora In lista.ToArray
            Dim row() As String = {unidGestora.codigoGrupoUnidadeGestora, unidGestora.dsGrupoUnidadeGestora}
            Me.dgvConsulta.Rows.Add(row)
        Next

    End Sub

    Private Sub TextPesquisa_KeyUp(sender As Object, e As KeyEventArgs) Handles TextPesquisa.KeyUp

        ' Case-insensitive substring match on the description, rerun on every key release.
        Dim vRet = (From x In dataSource
                    Where x.dsGrupoUnidadeGestora.ToLower().Contains(Me.TextPesquisa.Text.ToLower)).ToList

        ' With no match the full list is shown again rather than an empty grid.
        If vRet.Count > 0 Then
            CarregaDadosGrid(vRet)
        Else
            CarregaDadosGrid(dataSource)
        End If

    End Sub

    Private Sub dgvConsulta_DoubleClick(sender As Object, e As EventArgs) Handles dgvConsulta.DoubleClick

        If Me.dgvConsulta.Rows.Count > 0 Then

            Dim unidade As UnidadeGestora = New UnidadeGestora

            If Not IsNothing(Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentCell.RowIndex).Cells(0).Value) Then

                Try

                    ' The first-column code is passed as the key array to the DAO, and the first
                    ' record returned becomes the selection. Any exception here leaves the form
                    ' open and itemSelecionado unchanged.
                    unidade = AdmDadosController.GetDAO(Of UnidadeGestora).Open(New Object() {Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentCell.RowIndex).Cells(0).Value})(0)
                    Me.itemSelecionado = unidade
                    Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentRow.Index).Selected = True

                    Me.Close()

                Catch ex As Exception
                End Try
            Else
                MsgBox("Unidade Gestora Inválida", MsgBoxStyle.Information, "Mensagem Informativa")
            End If

        End If

    End Sub

    Private Sub dgvConsulta_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvConsulta.CellClick

        If Me.dgvConsulta.Rows.Count > 0 Then
            Me.dgvConsulta.Rows(Me.dgvConsulta.CurrentRow.Index).Selected = True
        End If

    End Sub

    Private Sub FrmConsulta_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyData

            Case Keys.Enter
                ' Enter reuses the double-click path, so keyboard and mouse selection behave
                ' alike.
                dgvConsulta_DoubleClick(sender, EventArgs.Empty)
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

End Class
