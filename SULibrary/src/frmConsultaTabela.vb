Imports System.Windows.Forms

''' <summary>The framework's query window (supConsultaTabela2): the rows of a query in a list,
''' titled glbTituloConsulta; the user picks one with a double click or Enter, and the value of
''' its glbCampo column (the first column when none is named) goes to glbItemSelect.</summary>
Friend Class frmConsultaTabela
    Inherits Form

    Private ReadOnly _lista As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}

    Friend Sub New(ByVal tabela As DataTable)
        Text = If(glbTituloConsulta <> "", glbTituloConsulta, "Consulta")
        StartPosition = FormStartPosition.CenterParent
        Width = 640 : Height = 420
        _lista.DataSource = tabela
        Controls.Add(_lista)
        If glbMensagemConsulta <> "" Then Controls.Add(New Label With {.Text = glbMensagemConsulta, .Dock = DockStyle.Top})
        AddHandler _lista.CellDoubleClick, Sub() Escolhe()
        AddHandler _lista.KeyDown, Sub(s, e)
                                       If e.KeyCode = Keys.Enter Then e.Handled = True : Escolhe()
                                       If e.KeyCode = Keys.Escape Then Close()
                                   End Sub
    End Sub

    Friend ReadOnly Property Lista As DataGridView
        Get
            Return _lista
        End Get
    End Property

    Friend Sub Escolhe()
        If _lista.CurrentRow Is Nothing Then Exit Sub
        Dim tabela = CType(_lista.DataSource, DataTable)
        Dim coluna = If(glbCampo <> "" AndAlso tabela.Columns.Contains(glbCampo), glbCampo, tabela.Columns(0).ColumnName)
        Dim valor = CType(_lista.CurrentRow.DataBoundItem, DataRowView)(coluna)
        glbItemSelect = If(IsDBNull(valor), "", CStr(valor))
        glbRetorno = glbItemSelect
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class

Partial Public Module modSULIB
    ''' <summary>Opens the query window over a query (or table name) of the database (the
    ''' program's by default); True when the user picked a row (its value in glbItemSelect).</summary>
    Public Function supConsultaTabela2(ByVal parNome As String, ByVal parSQL As String, ByVal parOpcoes As Integer, ByVal parBanco As VBLibrary.DAODatabase) As Boolean
        glbItemSelect = ""
        Dim sql = parSQL
        If String.IsNullOrEmpty(sql) Then sql = "SELECT * FROM " & glbNomeTabela
        Dim tabela = modSUSQL.supLeTabela(sql, parBanco)
        Using frm As New frmConsultaTabela(tabela)
            Return frm.ShowDialog() = DialogResult.OK
        End Using
    End Function
End Module
