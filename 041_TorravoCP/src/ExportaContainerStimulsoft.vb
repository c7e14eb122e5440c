Option Explicit On
Option Strict On

Imports GeradorStimulsoft
Imports GeradorStimulsoft.Dominio.Entidades
Imports GeradorStimulsoft.Estilos
Imports GeradorStimulsoft.Estilos.Enuns

''' <summary>
''' Shows a container as a Stimulsoft report (through the report generator, 002): a title, the
''' lines of the first page, one column per configured field, an optional totals row, the
''' prefecture's state and the footer text; the report opens in a viewer window.
''' </summary>
Public Class ExportaContainerStimulsoft

    Private ReadOnly glfColunas As New List(Of ColunaExportacao)
    Private ReadOnly glfLinhasPrimeiraPagina As New List(Of String)

    ''' <summary>The report's title (the screen's caption, as the callers set it).</summary>
    Public Property TituloRelatorio As String = ""

    Private Class ColunaExportacao
        Public Titulo As String
        Public Campo As String
        Public Tipo As Integer
        Public Mascara As String
        Public Largura As Short
        Public Alinhamento As SUControls.SUGridAlignment
        Public Visivel As Boolean
    End Class

    ''' <summary>A text line printed under the title on the first page.</summary>
    Public Sub AdicionaLinhasPrimeiraPagina(ByVal parTexto As String)
        glfLinhasPrimeiraPagina.Add(parTexto)
    End Sub

    ''' <summary>A filter field of the screen as "caption: text" on the first page.</summary>
    Public Sub AdicionaLinhasPrimeiraPagina(ByVal parControle As Control)
        glfLinhasPrimeiraPagina.Add(LegendaControle(parControle) & ": " & TextoControle(parControle))
    End Sub

    ''' <summary>A frame of options as "frame caption: caption of the option chosen".</summary>
    Public Sub AdicionaLinhasPrimeiraPagina(ByVal parQuadro As Control, ByVal parOpcoes As IEnumerable)
        Dim escolhida As String = ""
        For Each opcao As Object In parOpcoes
            Dim botao = TryCast(opcao, RadioButton)
            If botao IsNot Nothing AndAlso botao.Checked Then escolhida = botao.Text
        Next
        glfLinhasPrimeiraPagina.Add(LegendaControle(parQuadro) & ": " & escolhida)
    End Sub

    ''' <summary>
    ''' Adds a column for a field of the container: its heading, type (a container or grid column
    ''' type), mask, width in the grid's units, alignment and whether it is printed.
    ''' </summary>
    Public Sub ConfiguraColuna(ByVal parTitulo As String, ByVal parNomeCampo As String, ByVal parTipo As Integer,
                               ByVal parMascara As String, ByVal parLargura As Short,
                               ByVal parAlinhamento As SUControls.SUGridAlignment, ByVal parVisivel As Boolean)
        glfColunas.Add(New ColunaExportacao With {.Titulo = parTitulo, .Campo = parNomeCampo, .Tipo = parTipo,
                                                  .Mascara = parMascara, .Largura = parLargura,
                                                  .Alinhamento = parAlinhamento, .Visivel = parVisivel})
    End Sub

    Public Function ExportaContainer(ByVal parDados As SULibrary.clsContainer, ByVal parUFPrefeitura As String, ByVal parRodape As String) As Boolean
        Return ExportaContainer(parDados, New SULibrary.clsContainer, parUFPrefeitura, parRodape)
    End Function

    ''' <summary>
    ''' Builds the report from the configured columns (all fields of the container when none was
    ''' configured) and shows it; False when the container has no rows.
    ''' </summary>
    Public Function ExportaContainer(ByVal parDados As SULibrary.clsContainer, ByVal parDadosTotalizacao As SULibrary.clsContainer,
                                     ByVal parUFPrefeitura As String, ByVal parRodape As String) As Boolean
        If parDados Is Nothing OrElse parDados.Count = 0 Then Return False

        If glfColunas.Count = 0 Then
            For indice As Short = 1 To CShort(parDados.FieldCount)
                Dim campo = parDados.Field(indice)
                ConfiguraColuna(campo.Name, campo.Name, 0, "", 20, SUControls.SUGridAlignment.sgaLeft, True)
            Next
        End If

        Dim relatorio As New Relatorio(Orientacao.Retrato, TituloRelatorio, TituloRelatorio, 0, "", True, parRodape)
        relatorio.Titulo.Add(TituloRelatorio)
        If Not String.IsNullOrEmpty(parUFPrefeitura) Then relatorio.SubTitulo.Add(parUFPrefeitura)
        relatorio.TextoPrimeiraPagina.AddRange(glfLinhasPrimeiraPagina)

        Dim indiceColuna As Integer = 0
        For Each coluna In glfColunas.Where(Function(c) c.Visivel)
            relatorio.Colunas.Add(New Coluna(indiceColuna, coluna.Titulo, coluna.Largura, coluna.Campo, "", Alinhamento(coluna.Alinhamento)) With {.Mascara = coluna.Mascara})
            If parDadosTotalizacao IsNot Nothing AndAlso parDadosTotalizacao.FieldExists(coluna.Campo) Then
                relatorio.ColunasTotais.Add(New Coluna(indiceColuna, coluna.Titulo, coluna.Largura, coluna.Campo, "", Alinhamento(coluna.Alinhamento)) With {.Mascara = coluna.Mascara})
            End If
            indiceColuna += 1
        Next

        relatorio.MontarPagina(Tabela(parDados, "Dados"), Tabela(parDadosTotalizacao, "Totais"))

        Dim janela As New Form With {.Text = TituloRelatorio, .WindowState = FormWindowState.Maximized}
        Dim visualizador As New Stimulsoft.Report.Viewer.StiViewerControl With {.Dock = DockStyle.Fill}
        janela.Controls.Add(visualizador)
        relatorio.Exibir(visualizador)
        janela.Show()
        Return True
    End Function

    ''' <summary>The container's rows as a table with the configured fields (all of them as text
    ''' but numbers and dates, which keep their values for the masks).</summary>
    Private Function Tabela(ByVal parDados As SULibrary.clsContainer, ByVal parNome As String) As DataTable
        Dim resultado As New DataTable(parNome)
        If parDados Is Nothing OrElse parDados.FieldCount = 0 Then Return resultado
        Dim campos = glfColunas.Where(Function(c) c.Visivel AndAlso parDados.FieldExists(c.Campo)).Select(Function(c) c.Campo).Distinct().ToList()
        For Each nome In campos
            resultado.Columns.Add(nome, GetType(Object))
        Next
        If parDados.Count > 0 Then
            parDados.MoveFirst()
            Do While Not parDados.EOF
                Dim linha = resultado.NewRow()
                For Each nome In campos
                    linha(nome) = If(parDados.FieldByName(nome).Value, DBNull.Value)
                Next
                resultado.Rows.Add(linha)
                parDados.MoveNext()
            Loop
        End If
        Return resultado
    End Function

    Private Shared Function Alinhamento(ByVal parAlinhamento As SUControls.SUGridAlignment) As AlinhamentoHorizontal
        Select Case parAlinhamento
            Case SUControls.SUGridAlignment.sgaRight : Return AlinhamentoHorizontal.Direita
            Case SUControls.SUGridAlignment.sgaCenter : Return AlinhamentoHorizontal.Centro
            Case Else : Return AlinhamentoHorizontal.Esquerda
        End Select
    End Function

    Private Shared Function LegendaControle(ByVal parControle As Control) As String
        Dim propriedade = parControle.GetType().GetProperty("Caption")
        If propriedade IsNot Nothing Then Return CStr(propriedade.GetValue(parControle, Nothing))
        Return parControle.Text
    End Function

    Private Shared Function TextoControle(ByVal parControle As Control) As String
        Return parControle.Text
    End Function

End Class
