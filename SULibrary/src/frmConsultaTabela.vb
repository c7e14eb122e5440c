Imports System.Windows.Forms

''' <summary>The framework's query window (supConsultaTabela2): the rows of a query in a list,
''' titled glbTituloConsulta, with glbNomeColunas' headers ("[Código] [Nome]") and
''' glbTamanhoColunas' widths (in characters); the user picks one with a double click or Enter,
''' and the values of its glbRetorno columns, joined by "@", go to glbItemSelect (the glbCampo
''' column's, or the first column's, when glbRetorno names none).</summary>
Namespace Formularios

Public Class frmConsultaTabela
    Inherits VBLibrary.VB6Form

    Private ReadOnly _lista As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}

    ''' <summary>A query window whose width (twips) the program may set before it opens.</summary>
    Public Sub New()
        MyBase.New()
        MyBase.Width = 9600 : MyBase.Height = 6300
    End Sub

    ''' <summary>Fills the window with the query's rows; a width (twips) over 0 replaces the one set.</summary>
    Friend Sub Carrega(ByVal tabela As DataTable, Optional ByVal largura As Single = 0)
        Text = If(glbTituloConsulta <> "", glbTituloConsulta, "Consulta")
        StartPosition = FormStartPosition.CenterParent
        If largura > 0 Then Width = largura
        _lista.DataSource = tabela
        Controls.Add(_lista)
        Dim cabecalhos = System.Text.RegularExpressions.Regex.Matches(If(glbNomeColunas, ""), "\[([^\]]*)\]").Cast(Of System.Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToList()
        Dim larguras = If(glbTamanhoColunas, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        AddHandler _lista.DataBindingComplete, Sub()
                                                   For i = 0 To _lista.Columns.Count - 1
                                                       If i < cabecalhos.Count Then _lista.Columns(i).HeaderText = cabecalhos(i)
                                                       Dim caracteres As Integer
                                                       If i < larguras.Length AndAlso Integer.TryParse(larguras(i), caracteres) AndAlso caracteres > 0 Then _lista.Columns(i).Width = caracteres * TextRenderer.MeasureText("0", _lista.Font).Width
                                                   Next
                                               End Sub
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
        Dim colunas = If(glbRetorno, "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Where(Function(c) tabela.Columns.Contains(c)).ToList()
        If colunas.Count = 0 Then colunas.Add(If(glbCampo <> "" AndAlso tabela.Columns.Contains(glbCampo), glbCampo, tabela.Columns(0).ColumnName))
        Dim linha = CType(_lista.CurrentRow.DataBoundItem, DataRowView)
        glbItemSelect = String.Join("@", colunas.Select(Function(c) If(IsDBNull(linha(c)), "", CStr(linha(c)))))
        DialogResult = DialogResult.OK
        Close()
    End Sub
End Class

End Namespace

Partial Public Module modSULIB
    ''' <summary>Opens the query window, parLargura twips wide (0: the default width), over a
    ''' query (or table name) of the database (the program's by default); True when the user
    ''' picked a row (its values in glbItemSelect).</summary>
    Public Function supConsultaTabela2(Optional ByVal parNome As String = "", Optional ByVal parSQL As String = "", Optional ByVal parLargura As Single = 0, Optional ByVal parBanco As VBLibrary.DAODatabase = Nothing) As Boolean
        glbItemSelect = ""
        Dim sql = parSQL
        If String.IsNullOrEmpty(sql) Then sql = "SELECT * FROM " & glbNomeTabela
        Dim tabela = modSUSQL.supLeTabela(sql, parBanco)
        Using frm = modSUFORMS.frmConsultaTabela
            frm.Carrega(tabela, parLargura)
            Return frm.ShowDialog() = DialogResult.OK
        End Using
    End Function
End Module
