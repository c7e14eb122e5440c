' Gives each query passed to the protected constructor its own tab. The table named after FROM is
' read into a DataTable and bound to a grid, so the user's edits are kept as the DataTable's row
' states. Grava turns each added, deleted or modified row into a parameterised INSERT, DELETE or
' UPDATE on that table, finding existing rows by every column's original value through Onde and
' ValoresOriginais, and then accepts the table's changes. The three subclasses fix only the title
' and the queries. The modSUFORMS properties hand out one live instance of each.
Imports System.Drawing
Imports System.Windows.Forms
Imports VBLibrary

Namespace Formularios

''' <summary>A window that edits framework tables of the program's database, one page a table:
''' rows added, changed or deleted in a page's grid are written by Gravar (each row found by the
''' values it was read with); Fechar leaves what was not saved.</summary>
Public Class frmTabelasSuporte
    Inherits VB6Form

    Private ReadOnly _paginas As New TabControl With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' Holds only the tables that loaded, each paired with the name its statements target. A page
    ''' whose query failed shows a label and is never written.
    ''' </summary>
    Private ReadOnly _tabelas As New List(Of KeyValuePair(Of String, DataTable))

    Protected Sub New(ByVal parTitulo As String, ParamArray parConsultas As String())
        MyBase.New()
        Text = parTitulo
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(820, 480)
        Dim botoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        Dim fechar As New Button With {.Text = "Fechar", .Width = 90}
        Dim gravar As New Button With {.Text = "Gravar", .Width = 90}
        AddHandler fechar.Click, Sub() Close()
        AddHandler gravar.Click, Sub() Grava()
        botoes.Controls.AddRange({fechar, gravar})
        Controls.Add(_paginas)
        Controls.Add(botoes)
        For Each consulta In parConsultas
            ' The table name is the first word after FROM, matched case-insensitively. For
            ' example, "SELECT * FROM ColunasRelatorio ORDER BY cdRelatorio, nrColuna" gives
            ' ColunasRelatorio.
            Dim tabela = System.Text.RegularExpressions.Regex.Match(consulta, "FROM\s+(\w+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Dim pagina As New TabPage(tabela)
            Try
                Dim dados = modSUSQL.supLeTabela(consulta, Nothing)
                ' Marks every row as read Unchanged. GetChanges later returns only the user's
                ' edits, and each row's Original version holds the values the WHERE clauses match.
                dados.AcceptChanges()
                _tabelas.Add(New KeyValuePair(Of String, DataTable)(tabela, dados))
                pagina.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .DataSource = dados})
            Catch ex As Exception
                pagina.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "Não foi possível ler " & tabela & ": " & ex.Message})
            End Try
            _paginas.TabPages.Add(pagina)
        Next
    End Sub

    ''' <summary>Writes each table's changes; the user is told what failed.</summary>
    Public Sub Grava()
        For Each t In _tabelas
            Dim mudancas = t.Value.GetChanges()
            ' GetChanges gives Nothing when the table has nothing pending, and the table is then
            ' skipped.
            If mudancas Is Nothing Then Continue For
            Try
                For Each linha As DataRow In mudancas.Rows
                    Dim colunas = t.Value.Columns.Cast(Of DataColumn)().ToList()
                    Select Case linha.RowState
                        Case DataRowState.Added
                            Executa("INSERT INTO " & t.Key & " (" & String.Join(", ", colunas.Select(Function(c) c.ColumnName)) & ") VALUES (" & String.Join(", ", colunas.Select(Function(c) "?")) & ")",
                                    colunas.Select(Function(c) linha(c.ColumnName)))
                        Case DataRowState.Deleted
                            ' A deleted row has no current version, so only its original values
                            ' are bound.
                            Executa("DELETE FROM " & t.Key & Onde(linha, colunas), ValoresOriginais(linha, colunas))
                        Case DataRowState.Modified
                            ' Values follow the placeholders in order: every column's new value
                            ' for SET, then the non-null originals for WHERE. With columns A and
                            ' B, and B read as null, this gives UPDATE T SET A = ?, B = ? WHERE A
                            ' = ? AND B IS NULL, bound to three values.
                            Executa("UPDATE " & t.Key & " SET " & String.Join(", ", colunas.Select(Function(c) c.ColumnName & " = ?")) & Onde(linha, colunas),
                                    colunas.Select(Function(c) linha(c.ColumnName)).Concat(ValoresOriginais(linha, colunas)))
                    End Select
                Next
                ' Reached only when every statement for this table ran. Clearing the row states
                ' keeps the next Grava from writing them again. A failure leaves all of this
                ' table's changes pending for another try.
                t.Value.AcceptChanges()
            Catch ex As Exception
                supSMsgBox("Não foi possível gravar " & t.Key & ": " & ex.Message, MsgBoxStyle.Critical)
            End Try
        Next
    End Sub

    ' The row as it was read: each column equal to its value (or null).
    Private Shared Function Onde(ByVal parLinha As DataRow, ByVal parColunas As List(Of DataColumn)) As String
        ' A column read as null gets IS NULL and no placeholder, which is why ValoresOriginais
        ' drops the same nulls. Both walk parColunas in the same order, so their counts and
        ' positions agree.
        Return " WHERE " & String.Join(" AND ", parColunas.Select(Function(c) If(IsDBNull(parLinha(c.ColumnName, DataRowVersion.Original)), c.ColumnName & " IS NULL", c.ColumnName & " = ?")))
    End Function

    Private Shared Function ValoresOriginais(ByVal parLinha As DataRow, ByVal parColunas As List(Of DataColumn)) As IEnumerable(Of Object)
        Return parColunas.Select(Function(c) parLinha(c.ColumnName, DataRowVersion.Original)).Where(Function(v) Not IsDBNull(v))
    End Function

    Private Shared Sub Executa(ByVal parSQL As String, ByVal parValores As IEnumerable(Of Object))
        ' DBNull values, such as a new null in a SET, are handed to ComandoComParametros as
        ' Nothing.
        Using cmd = modSUSQL.ComandoComParametros(Nothing, parSQL, parValores.Select(Function(v) If(IsDBNull(v), Nothing, v)).ToArray())
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class

''' <summary>The text reports' definitions: ParametrosRelatorio and their columns (ColunasRelatorio), as supInicializaRelatorio reads them.</summary>
Public Class frmDefinicaoRelatorio
    Inherits frmTabelasSuporte
    Public Sub New()
        MyBase.New("Definição de Relatórios", "SELECT * FROM ParametrosRelatorio ORDER BY cdRelatorio", "SELECT * FROM ColunasRelatorio ORDER BY cdRelatorio, nrColuna")
    End Sub
End Class

''' <summary>The fonts the text reports use on each printer (EquivalenciaFontesImpressora).</summary>
Public Class frmEquivalenciaFontes
    Inherits frmTabelasSuporte
    Public Sub New()
        MyBase.New("Equivalência de Fontes", "SELECT * FROM EquivalenciaFontesImpressora")
    End Sub
End Class

''' <summary>The formatted documents' models (FD_FormataDocumento), their fields and the queries' fields they use.</summary>
Public Class frmFormatacaoDocumento
    Inherits frmTabelasSuporte
    Public Sub New()
        MyBase.New("Formatação de Documentos", "SELECT * FROM FD_FormataDocumento ORDER BY cdTipoDocumento, nrDocumento, nrSequencia", "SELECT * FROM FD_FormataDocumentoCampoQuery", "SELECT * FROM FD_FormataCampoQuery")
    End Sub
End Class

End Namespace

Partial Public Module modSUFORMS
    Private _frmDefinicaoRelatorio As Formularios.frmDefinicaoRelatorio
    Private _frmEquivalenciaFontes As Formularios.frmEquivalenciaFontes
    Private _frmFormatacaoDocumento As Formularios.frmFormatacaoDocumento

    ''' <summary>The report definitions window (VB6's default instance).</summary>
    Public ReadOnly Property frmDefinicaoRelatorio As Formularios.frmDefinicaoRelatorio
        Get
            ' A disposed window is replaced by a new one, which reads its tables again. Otherwise
            ' the same instance is returned, with any edits not yet saved.
            If _frmDefinicaoRelatorio Is Nothing OrElse _frmDefinicaoRelatorio.IsDisposed Then _frmDefinicaoRelatorio = New Formularios.frmDefinicaoRelatorio()
            Return _frmDefinicaoRelatorio
        End Get
    End Property

    ''' <summary>The printers' font equivalences window (VB6's default instance).</summary>
    Public ReadOnly Property frmEquivalenciaFontes As Formularios.frmEquivalenciaFontes
        Get
            If _frmEquivalenciaFontes Is Nothing OrElse _frmEquivalenciaFontes.IsDisposed Then _frmEquivalenciaFontes = New Formularios.frmEquivalenciaFontes()
            Return _frmEquivalenciaFontes
        End Get
    End Property

    ''' <summary>The document models' window (VB6's default instance).</summary>
    Public ReadOnly Property frmFormatacaoDocumento As Formularios.frmFormatacaoDocumento
        Get
            If _frmFormatacaoDocumento Is Nothing OrElse _frmFormatacaoDocumento.IsDisposed Then _frmFormatacaoDocumento = New Formularios.frmFormatacaoDocumento()
            Return _frmFormatacaoDocumento
        End Get
    End Property
End Module
