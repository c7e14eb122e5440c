Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' A report built from a report file (CaminhoRelatorio) and what the program hands it: the
''' connections it reads, the variables it prints and the data containers it lists. MostraRelatorio
''' shows the report's variables and data in a preview window, one page per container.
''' </summary>
Public Class clsRelatorioDesenvolvimento

    Private ReadOnly _conexoes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _variaveis As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly _containers As New List(Of KeyValuePair(Of String, clsContainer))

    ''' <summary>With True the containers' rows are one list (GeraRelatorio writes them under one heading).</summary>
    Public Property AgrupaContainers As Boolean

    ''' <summary>The report file (.mrt) the report is laid out by.</summary>
    Public Property CaminhoRelatorio As String = ""
    ''' <summary>The report's parameter text (what the caller published the report with), kept with it.</summary>
    Public Property Parametros As String = ""

    ''' <summary>Gives the report a connection by name (a later one of the same name replaces it).</summary>
    Public Sub AdicionaConexao(ByVal parNome As String, ByVal parConexao As String)
        _conexoes(If(parNome, "")) = parConexao
    End Sub

    ''' <summary>Sets a report variable.</summary>
    Public Sub ConfiguraVariavel(ByVal parNome As String, ByVal parValor As Object)
        _variaveis(parNome) = parValor
    End Sub

    ''' <summary>Hands the report a data container under a source name ("XML" ...).</summary>
    Public Sub AdicionaContainer(ByVal parNome As String, ByVal parContainer As clsContainer)
        _containers.Add(New KeyValuePair(Of String, clsContainer)(parNome, parContainer))
    End Sub

    ''' <summary>The value of a report variable (Nothing when not set).</summary>
    Public ReadOnly Property Variavel(ByVal parNome As String) As Object
        Get
            Dim v As Object = Nothing
            Return If(_variaveis.TryGetValue(parNome, v), v, Nothing)
        End Get
    End Property

    ''' <summary>Shows the report (modal); a missing report file is reported and nothing is shown.</summary>
    Public Sub MostraRelatorio()
        If CaminhoRelatorio <> "" AndAlso Not File.Exists(CaminhoRelatorio) Then
            supSMsgBox("Arquivo " & CaminhoRelatorio & " não encontrado.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Using f = CriaJanela()
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>Opens the report to edit its layout: the layout designer is not here, so the report
    ''' is shown as MostraRelatorio shows it.</summary>
    Public Sub MostraEditor()
        MostraRelatorio()
    End Sub

    ''' <summary>Writes the report to parArquivo (the layout's renderer is not here, so whatever
    ''' parFormato asks it is the report's text: its variables, then each container's rows).</summary>
    Public Sub GeraRelatorio(ByVal parArquivo As String, ByVal parFormato As String)
        Using saida As New StreamWriter(parArquivo, False, Text.Encoding.UTF8)
            For Each v In _variaveis
                saida.WriteLine(v.Key & ": " & If(v.Value Is Nothing, "", Convert.ToString(v.Value)))
            Next
            For Each c In _containers
                Dim tabela = c.Value.ComoTabela()
                If Not AgrupaContainers OrElse c.Equals(_containers(0)) Then
                    saida.WriteLine()
                    saida.WriteLine(c.Key)
                    saida.WriteLine(String.Join(vbTab, tabela.Columns.Cast(Of DataColumn)().Select(Function(col) col.ColumnName)))
                End If
                For Each linha As DataRow In tabela.Rows
                    saida.WriteLine(String.Join(vbTab, linha.ItemArray.Select(Function(x) Convert.ToString(x))))
                Next
            Next
        End Using
    End Sub

    ''' <summary>The preview: a page with the variables and one page per container's rows.</summary>
    Friend Function CriaJanela() As Form
        Dim f As New Form With {.Text = If(CaminhoRelatorio = "", "Relatório", Path.GetFileNameWithoutExtension(CaminhoRelatorio)),
                                .Width = 900, .Height = 600, .StartPosition = FormStartPosition.CenterScreen}
        Dim paginas As New TabControl With {.Dock = DockStyle.Fill, .Name = "tabRelatorio"}
        Dim tabelaVariaveis As New DataTable("Variáveis")
        tabelaVariaveis.Columns.Add("Variável", GetType(String))
        tabelaVariaveis.Columns.Add("Valor", GetType(String))
        For Each v In _variaveis
            tabelaVariaveis.Rows.Add(v.Key, If(v.Value Is Nothing, "", Convert.ToString(v.Value)))
        Next
        paginas.TabPages.Add(Pagina("Variáveis", tabelaVariaveis))
        For Each c In _containers
            paginas.TabPages.Add(Pagina(c.Key & If(c.Value.Name <> "", " - " & c.Value.Name, ""), c.Value.ComoTabela()))
        Next
        f.Controls.Add(paginas)
        Return f
    End Function

    Private Shared Function Pagina(ByVal titulo As String, ByVal dados As DataTable) As TabPage
        Dim p As New TabPage(titulo)
        p.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = dados})
        Return p
    End Function
End Class
