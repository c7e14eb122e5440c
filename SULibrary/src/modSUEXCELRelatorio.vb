' Holds an Excel report in memory as a list of sheets, then writes it out in one go as an Excel
' XML spreadsheet. supXLSInicializaRelatorio clears the sheets and picks the output file. The
' cell, border, fill, merge, size and page calls all work on the current sheet (_atual), which
' PlanilhaAtual creates as "Plan1" when none is set. supXLSFinalizaRelatorio adds page breaks and
' headers and lets the registered handler adjust each sheet. Pasta then builds the XML with shared
' styles, and the file is written and opened. Cells are keyed by row × 100000 + column, so the
' order of the keys is row order, then column order.
Imports System.Globalization
Imports System.IO
Imports System.Security
Imports System.Text

''' <summary>One sheet of an Excel report: its cells (by row and column, from 1), merged ranges,
''' column widths, row heights, page breaks and page setup.</summary>
Friend Class PlanilhaXLS
    ''' <summary>
    ''' Sheet name; supXLSSelecionaPlanilha and supXLSExcluiPlanilha match it ignoring case.
    ''' </summary>
    Friend Property Nome As String
    ''' <summary>
    ''' Keyed by Chave: key \ 100000 is the row and key Mod 100000 is the column. Pasta and
    ''' supXLSInsereLinha both depend on this split.
    ''' </summary>
    Friend ReadOnly Celulas As New Dictionary(Of Long, CelulaXLS)
    ''' <summary>
    ''' Each merge is {first row, first column, last row, last column}; supXLSInsereLinha changes
    ''' these arrays in place.
    ''' </summary>
    Friend ReadOnly Mesclas As New List(Of Integer())
    ''' <summary>
    ''' Width in characters by column; 0 means fit to contents.
    ''' </summary>
    Friend ReadOnly Larguras As New Dictionary(Of Integer, Double)
    Friend ReadOnly Alturas As New Dictionary(Of Integer, Double)
    ''' <summary>
    ''' Rows after which a page ends (supXLSNovaPagina stores parLinha - 1). The set keeps them
    ''' sorted and drops duplicates, so Pasta writes them in order.
    ''' </summary>
    Friend ReadOnly Quebras As New SortedSet(Of Integer)
    Friend Paisagem As Boolean
    Friend UmaPagina As Boolean
    ''' <summary>
    ''' Left, right, top, bottom, header and footer margins in centimetres; Pasta divides each by
    ''' 2.54 to write inches.
    ''' </summary>
    Friend Margens As Double() = {1.0, 1.0, 1.0, 1.0, 0.5, 0.5}
    ''' <summary>
    ''' Keyed CABECALHOESQUERDO/CENTRAL/DIREITO. Rodape uses the same keys (supXLSGravaParametros
    ''' renames RODAPE to CABECALHO), so Partes reads both dictionaries alike.
    ''' </summary>
    Friend ReadOnly Cabecalho As New Dictionary(Of String, String)
    Friend ReadOnly Rodape As New Dictionary(Of String, String)

    Friend Shared Function Chave(ByVal linha As Integer, ByVal coluna As Integer) As Long
        ' Example: row 3, column 7 gives 300007. A column of 100000 or more would reach into the
        ' next row's keys.
        Return CLng(linha) * 100000L + coluna
    End Function

    ''' <summary>The cell, made empty when it is not there.</summary>
    Friend Function Celula(ByVal linha As Integer, ByVal coluna As Integer) As CelulaXLS
        Dim c As CelulaXLS = Nothing
        ' The empty cell is stored, so borders, fills or merges set on a cell with no value still
        ' reach Pasta and get written.
        If Not Celulas.TryGetValue(Chave(linha, coluna), c) Then
            c = New CelulaXLS
            Celulas(Chave(linha, coluna)) = c
        End If
        Return c
    End Function
End Class

''' <summary>A cell's value and look.</summary>
Friend Class CelulaXLS
    ''' <summary>
    ''' Nothing or DBNull writes a cell with no Data element (see Dado).
    ''' </summary>
    Friend Valor As Object
    Friend Horizontal As String = ""
    Friend Vertical As String = ""
    Friend TamanhoFonte As Integer
    Friend Estilo As XL_ESTILO
    Friend NomeFonte As String = ""
    ''' <summary>
    ''' Cor turns only indices 1 to 56 into a colour; any other index writes no colour attribute.
    ''' </summary>
    Friend CorFonte As Integer = enuIndiceCores.Automatica
    Friend CorFundo As Integer = enuIndiceCores.Nenhuma
    Friend Formato As String = ""
    Friend Quebra As Boolean
    Friend Recuo As Integer
    ''' <summary>Top, bottom, left, right: "" none, else "LineStyle|Weight|color index".</summary>
    Friend ReadOnly Bordas As String() = {"", "", "", ""}
End Class

''' <summary>
''' The Excel reports. supXLSInicializaRelatorio starts a workbook (its first sheet, the page's
''' header from the report's definition in ParametrosRelatorio); the program writes cells
''' (supXLSImprimeCelula), borders, fills, merges, widths and heights, page breaks and page setup;
''' supXLSFinalizaRelatorio writes the workbook as an Excel XML spreadsheet (what Excel and its
''' like open) and shows it. The program's event handler (supXLSTratadorEventos) is called with
''' "ImpressaoPagina" to set the header and footer (supXLSGravaParametros).
''' </summary>
Partial Public Module modSUEXCEL

    ''' <summary>The page margins and the header's and footer's (centimetres), orientation
    ''' (XL_ORIENTACAO_PAPEL) and lines a page the program lays the report out by.</summary>
    Public glbnrMargemEsquerda As Double = 1.0
    Public glbnrMargemDireita As Double = 1.0
    Public glbnrMargemSuperior As Double = 1.5
    Public glbnrMargemInferior As Double = 1.5
    Public glbnrMargemCabecSuperior As Double = 0.5
    Public glbnrMargemCabecInferior As Double = 0.5
    ''' <summary>
    ''' Read only when a sheet is added, so changing it affects only sheets added afterwards.
    ''' </summary>
    Public glbnrOrientacao As Short = XL_ORIENTACAO_PAPEL.Retrato
    ''' <summary>
    ''' Used by supXLSFinalizaRelatorio only when parQuebraPagina is True; 0 or less gives no
    ''' automatic breaks.
    ''' </summary>
    Public glbnrLinhasPorPagina As Integer = 50
    ''' <summary>With True supXLSFinalizaRelatorio breaks the pages every glbnrLinhasPorPagina rows
    ''' (where the program set no break itself).</summary>
    Public glbQuebraPagina As Boolean

    ''' <summary>
    ''' The sheets in the order they are written to the workbook.
    ''' </summary>
    Private ReadOnly _planilhas As New List(Of PlanilhaXLS)
    Private _atual As PlanilhaXLS
    Private _arquivoXLS As String = ""
    ''' <summary>
    ''' Cleared by each supXLSInicializaRelatorio, so a handler must be registered after the report
    ''' starts.
    ''' </summary>
    Private _tratador As IChamavel

    ''' <summary>Starts the report parCdRelatorio: a new workbook with one sheet. parParametros is the
    ''' header's values ("&lt;@..@&gt;", as supInicializaRelatorio) or the workbook's file (a path);
    ''' without a path it goes to the temporary folder. False, the user told, when it cannot start.</summary>
    Public Function supXLSInicializaRelatorio(ByVal parCdRelatorio As Integer, ByVal parParametros As String, Optional ByVal parMostraProgresso As Boolean = False) As Boolean
        ' _atual is not cleared here; the supXLSAdicionaPlanilha call below replaces it with the
        ' new first sheet.
        _planilhas.Clear()
        _tratador = Nothing
        parParametros = If(parParametros, "")
        Dim titulo = ""
        Try
            ' A failed read or a missing column only leaves the title empty, because the exception
            ' is swallowed.
            Dim definicao = modSUSQL.supLeTabela("SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = ?", Nothing, parCdRelatorio)
            If definicao.Rows.Count > 0 AndAlso definicao.Columns.Contains("dsTituloPrincipal") Then titulo = Convert.ToString(definicao.Rows(0)("dsTituloPrincipal")).Trim()
        Catch ex As Exception
            ' A report with no definition has no title in its header.
        End Try
        ' Example: "<@A@><@ @><@B@>" gives values "A", "" and "B", so without a stored title the
        ' header is "A - B". The name is stamped to the second, so two reports with the same code
        ' started within one second share one file.
        If parParametros.Contains("<@") OrElse parParametros = "" Then
            Dim valores = RegularExpressions.Regex.Matches(parParametros, "<@(.*?)@>").Cast(Of RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToList()
            _arquivoXLS = Path.Combine(Path.GetTempPath(), "Relatorio" & parCdRelatorio & "_" & Now.ToString("yyyyMMddHHmmss") & ".xml")
            If titulo = "" AndAlso valores.Count > 0 Then titulo = String.Join(" - ", valores.Where(Function(v) v <> ""))
        Else
            ' Any other text is taken as the workbook's path as it stands.
            _arquivoXLS = parParametros
        End If
        supXLSAdicionaPlanilha("Plan1", 1)
        If titulo <> "" Then _atual.Cabecalho("CABECALHOCENTRAL") = titulo
        ' Every path returns True.
        Return True
    End Function

    ''' <summary>Writes a value in a cell: alignment "E"/"D"/"C"/"J" (and vertical "S"/"C"/"I"),
    ''' font size, style, name and colour, fill colour, number format (parFormatoPersonalizado when
    ''' given), wrapped text and indent.</summary>
    Public Sub supXLSImprimeCelula(ByVal parConteudo As Object, ByVal parLinha As Integer, ByVal parColuna As Integer, Optional ByVal parAlinhamento As String = "",
                                   Optional ByVal parTamFonte As Integer = 0, Optional ByVal parEstiloFonte As XL_ESTILO = XL_ESTILO.Normal, Optional ByVal parNomeFonte As String = "",
                                   Optional ByVal parCorFonte As Integer = enuIndiceCores.Automatica, Optional ByVal parCorFundo As Integer = enuIndiceCores.Automatica,
                                   Optional ByVal parAlinhaVertical As String = "", Optional ByVal parFormato As XL_FORMATO = XL_FORMATO.Geral, Optional ByVal parFormatoPersonalizado As String = "",
                                   Optional ByVal parRetornoAutomatico As Boolean = False, Optional ByVal parRecuo As Integer = 0, Optional ByVal parIdRegistro As String = "")
        ' PlanilhaAtual creates a "Plan1" sheet if the report has none yet.
        Dim c = PlanilhaAtual().Celula(parLinha, parColuna)
        ' A DAOField is unwrapped to its Value, so Dado sees the field's real type (number, date…)
        ' rather than the field object.
        c.Valor = If(TypeOf parConteudo Is VBLibrary.DAOField, CType(parConteudo, VBLibrary.DAOField).Value, parConteudo)
        c.Horizontal = Horizontal(parAlinhamento)
        ' Only parAlinhaVertical decides the vertical alignment; parAlinhamento is passed but not
        ' read by Vertical.
        c.Vertical = Vertical(parAlinhamento, parAlinhaVertical)
        ' Each call resets the font, style, format, wrap and indent to this call's arguments.
        ' Borders set earlier are kept.
        c.TamanhoFonte = parTamFonte
        c.Estilo = parEstiloFonte
        c.NomeFonte = If(parNomeFonte, "")
        c.CorFonte = parCorFonte
        ' With the default Automatica, a fill set earlier (say by supXLSPintaCelulas) stays on the
        ' cell.
        If parCorFundo <> enuIndiceCores.Automatica Then c.CorFundo = parCorFundo
        c.Formato = If(String.IsNullOrEmpty(parFormatoPersonalizado), FormatoCelula(parFormato), parFormatoPersonalizado)
        c.Quebra = parRetornoAutomatico
        c.Recuo = parRecuo
    End Sub

    Private Function Horizontal(ByVal parAlinhamento As String) As String
        ' Trimmed, case ignored, first letter only: "direita" and "R" both give Right. An unknown
        ' letter gives "", so no Horizontal attribute is written.
        Select Case Left(If(parAlinhamento, "").Trim().ToUpperInvariant(), 1)
            Case "E", "L" : Return "Left"
            Case "D", "R" : Return "Right"
            Case "C" : Return "Center"
            Case "J" : Return "Justify"
        End Select
        Return ""
    End Function

    Private Function Vertical(ByVal parAlinhamento As String, ByVal parVertical As String) As String
        Select Case Left(If(parVertical, "").Trim().ToUpperInvariant(), 1)
            ' Portuguese and English initials both work, e.g. "I" or "B" gives Bottom; anything
            ' else gives "".
            Case "S", "T" : Return "Top"
            Case "C", "M" : Return "Center"
            Case "I", "B" : Return "Bottom"
        End Select
        Return ""
    End Function

    ''' <summary>Excel's number format of an XL_FORMATO ("" for the general one).</summary>
    Public Function supXLSFormatoCelula(ByVal parFormato As XL_FORMATO) As String
        Return FormatoCelula(parFormato)
    End Function

    Private Function FormatoCelula(ByVal parFormato As XL_FORMATO) As String
        Select Case parFormato
            Case XL_FORMATO.Texto : Return "@"
            Case XL_FORMATO.Numero : Return "#,##0.00"
            Case XL_FORMATO.Moeda : Return """R$"" #,##0.00"
            Case XL_FORMATO.Inteiro : Return "#,##0"
            ' The escaped % is a literal sign with no scaling by 100, so the value 12.5 shows as
            ' 12.50%.
            Case XL_FORMATO.Percentual : Return "#,##0.00\%"
            Case XL_FORMATO.Data : Return "dd/mm/yyyy"
        End Select
        ' Geral and any unlisted format give "", so IdEstilo writes no NumberFormat element.
        Return ""
    End Function

    ''' <summary>Draws the borders of a range: the outside ones (parBeirada: the sides and the
    ''' line's kind) and the inside ones (between columns and/or rows), with Excel's weights (1
    ''' hairline, 2 thin, -4138 medium, 4 thick; 0 thin) and colours.</summary>
    Public Sub supXLSPoeBordas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Integer, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Integer,
                               Optional ByVal parBeirada As XL_BORDAEXTERNA = XL_BORDAEXTERNA.Contorno, Optional ByVal parEspessura As Integer = 0, Optional ByVal parEstiloBorda As Integer = 0,
                               Optional ByVal parInterna As XL_BORDAINTERNA = XL_BORDAINTERNA.Nenhuma, Optional ByVal parEspessuraInterna As Integer = 0, Optional ByVal parEstiloBordaInterna As Integer = 0,
                               Optional ByVal parCorBorda As Integer = 0, Optional ByVal parCorBordaInterna As Integer = 0)
        Dim p = PlanilhaAtual()
        Dim externa = Linha(parBeirada, parEspessura, parCorBorda)
        Dim interna = Linha(parInterna, parEspessuraInterna, parCorBordaInterna)
        ' Every cell in the range is created, even empty ones, so its borders get written.
        For l = parLinhaInicial To parLinhaFinal
            For c = parColunaInicial To parColunaFinal
                Dim cel = p.Celula(l, c)
                ' Outside lines go only on the range's edge cells: top row, bottom row, first
                ' column, last column.
                If l = parLinhaInicial AndAlso (parBeirada And XL_BORDAEXTERNA.Superior) <> 0 Then cel.Bordas(0) = externa
                If l = parLinhaFinal AndAlso (parBeirada And XL_BORDAEXTERNA.Inferior) <> 0 Then cel.Bordas(1) = externa
                If c = parColunaInicial AndAlso (parBeirada And XL_BORDAEXTERNA.Esquerda) <> 0 Then cel.Bordas(2) = externa
                If c = parColunaFinal AndAlso (parBeirada And XL_BORDAEXTERNA.Direita) <> 0 Then cel.Bordas(3) = externa
                ' Inside lines use only each cell's bottom and right sides, and only before the
                ' last row or column. Example: rows 2–4 with Horizontal give rows 2 and 3 the
                ' inside bottom, leaving row 4's outside bottom intact.
                If l < parLinhaFinal AndAlso (parInterna And XL_BORDAINTERNA.Horizontal) <> 0 Then cel.Bordas(1) = interna
                If c < parColunaFinal AndAlso (parInterna And XL_BORDAINTERNA.Vertical) <> 0 Then cel.Bordas(3) = interna
            Next
        Next
    End Sub

    ' A border line as the spreadsheet writes it: its style, weight and colour.
    Private Function Linha(ByVal parTipo As Integer, ByVal parEspessura As Integer, ByVal parCor As Integer) As String
        ' Double beats Dash, which beats Dot; with none of these bits the line is Continuous.
        Dim estilo = If((parTipo And XL_BORDAEXTERNA.Dupla) <> 0, "Double", If((parTipo And XL_BORDAEXTERNA.Tracejada) <> 0, "Dash", If((parTipo And XL_BORDAEXTERNA.Pontilhada) <> 0, "Dot", "Continuous")))
        ' Weight mapping: -4138 → 2, 4 → 3, 1 → 0, anything else (0, 2…) → 1. Example:
        ' parEspessura 0 with Grossa is raised to 2 below, giving "Continuous|2|0".
        Dim peso = If(parEspessura = -4138, 2, If(parEspessura = 4, 3, If(parEspessura = 1, 0, 1)))
        If (parTipo And XL_BORDAEXTERNA.Grossa) <> 0 Then peso = Math.Max(peso, 2)
        Return estilo & "|" & peso & "|" & parCor
    End Function

    ''' <summary>Fills a range with a colour (Excel's colour index).</summary>
    Public Sub supXLSPintaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Integer, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Integer,
                                  ByVal parCor As Integer, Optional ByVal parPadrao As Integer = 0)
        For l = parLinhaInicial To parLinhaFinal
            For c = parColunaInicial To parColunaFinal
                ' The fill replaces any earlier one; a later supXLSImprimeCelula with a colour
                ' other than Automatica replaces it in turn.
                PlanilhaAtual().Celula(l, c).CorFundo = parCor
            Next
        Next
    End Sub

    ''' <summary>Merges a range into one cell (its first cell's value).</summary>
    Public Sub supXLSAgrupaCelulas(ByVal parLinhaInicial As Integer, ByVal parColunaInicial As Integer, ByVal parLinhaFinal As Integer, ByVal parColunaFinal As Integer,
                                   Optional ByVal parOrientacao As Integer = 0, Optional ByVal parAutoAjustarAltura As Boolean = False)
        Dim p = PlanilhaAtual()
        ' A merge from the same top-left cell replaces the earlier one, so Pasta finds at most one
        ' merge per anchor.
        p.Mesclas.RemoveAll(Function(m) m(0) = parLinhaInicial AndAlso m(1) = parColunaInicial)
        p.Mesclas.Add({parLinhaInicial, parColunaInicial, parLinhaFinal, parColunaFinal})
        ' Creates the anchor cell, because Pasta writes MergeAcross/MergeDown only on cells that
        ' exist.
        p.Celula(parLinhaInicial, parColunaInicial)
    End Sub

    ''' <summary>Moves the report's row on parIncremento rows.</summary>
    Public Sub supXLSPulaLinha(Optional ByVal parIncremento As Integer = 1, Optional ByRef parLinha As Integer = 0)
        ' Changes only the caller's variable (ByRef); no sheet state is touched.
        parLinha += parIncremento
    End Sub

    ''' <summary>A column's width in characters (0: fitted to its contents).</summary>
    Public Sub supXLSAjustaColuna(ByVal parColuna As Integer, Optional ByVal parLargura As Double = 0)
        ' In Pasta, 0 becomes AutoFitWidth; any other width is written as width × 5.6 + 5 points.
        PlanilhaAtual().Larguras(parColuna) = parLargura
    End Sub

    ''' <summary>A row's height in points.</summary>
    Public Sub supXLSAjustaLinha(ByVal parLinha As Integer, ByVal parAltura As Double)
        PlanilhaAtual().Alturas(parLinha) = parAltura
    End Sub

    ''' <summary>A page starts at row parLinha.</summary>
    Public Sub supXLSNovaPagina(ByVal parLinha As Integer)
        ' Example: parLinha 51 stores a break after row 50. Row 1 or less adds nothing.
        If parLinha > 1 Then PlanilhaAtual().Quebras.Add(parLinha - 1)
    End Sub

    ''' <summary>Inserts an empty row at parLinha: the rows from it on go one down.</summary>
    Public Sub supXLSInsereLinha(ByVal parLinha As Integer)
        Dim p = PlanilhaAtual()
        ' Keys are moved from the highest down, so a cell never lands on a key that has not moved
        ' yet. Example: row 6 moves to row 7 before row 5 moves to row 6.
        For Each k In p.Celulas.Keys.Where(Function(x) x \ 100000L >= parLinha).OrderByDescending(Function(x) x).ToList()
            p.Celulas(k + 100000L) = p.Celulas(k)
            p.Celulas.Remove(k)
        Next
        ' A merge that starts above parLinha but ends at or below it grows by one row. Row heights
        ' and page breaks keep their row numbers.
        For Each m In p.Mesclas
            If m(0) >= parLinha Then m(0) += 1
            If m(2) >= parLinha Then m(2) += 1
        Next
    End Sub

    ''' <summary>The page's margins (centimetres), orientation (XL_ORIENTACAO_PAPEL) and paper; the
    ''' reduction is left to the spreadsheet's printing.</summary>
    Public Sub supXLSAjustaPagina(Optional ByVal parMargemEsquerda As Double = 0, Optional ByVal parMargemDireita As Double = 0, Optional ByVal parMargemSuperior As Double = 0,
                                  Optional ByVal parMargemInferior As Double = 0, Optional ByVal parMargemCabecSuperior As Double = 0, Optional ByVal parMargemCabecInferior As Double = 0,
                                  Optional ByVal parOrientacao As Integer = XL_ORIENTACAO_PAPEL.Retrato, Optional ByVal parReduzTamanho As Integer = 0, Optional ByVal parPapel As Integer = 0)
        Dim p = PlanilhaAtual()
        ' All six margins are replaced, so an omitted one becomes 0 cm.
        p.Margens = {parMargemEsquerda, parMargemDireita, parMargemSuperior, parMargemInferior, parMargemCabecSuperior, parMargemCabecInferior}
        p.Paisagem = parOrientacao = XL_ORIENTACAO_PAPEL.Paisagem
    End Sub

    ''' <summary>The sheet printed on one page, in the orientation given (0 keeps it).</summary>
    Public Sub supXLSAjustaPaginaUnica(Optional ByVal parOrientacao As Integer = 0)
        PlanilhaAtual().UmaPagina = True
        ' A nonzero value other than Paisagem sets portrait.
        If parOrientacao <> 0 Then PlanilhaAtual().Paisagem = parOrientacao = XL_ORIENTACAO_PAPEL.Paisagem
    End Sub

    ''' <summary>Adds a sheet (at parPosicao, from 1) and makes it current.</summary>
    Public Sub supXLSAdicionaPlanilha(ByVal parNome As String, Optional ByVal parPosicao As Integer = 0)
        ' An empty name is numbered by count, e.g. the third sheet becomes "Plan3". Names are not
        ' checked for repeats.
        _atual = New PlanilhaXLS With {.Nome = If(String.IsNullOrEmpty(parNome), "Plan" & (_planilhas.Count + 1), parNome)}
        _atual.Paisagem = glbnrOrientacao = XL_ORIENTACAO_PAPEL.Paisagem
        ' A position out of range appends the sheet. The new sheet becomes current wherever it is
        ' placed.
        If parPosicao >= 1 AndAlso parPosicao <= _planilhas.Count Then _planilhas.Insert(parPosicao - 1, _atual) Else _planilhas.Add(_atual)
    End Sub

    ''' <summary>Makes the sheet of that name current (a new one when there is none).</summary>
    Public Sub supXLSSelecionaPlanilha(ByVal parNome As String)
        ' Names are matched ignoring case; a name not found adds a sheet at the end.
        _atual = _planilhas.FirstOrDefault(Function(p) String.Equals(p.Nome, parNome, StringComparison.OrdinalIgnoreCase))
        If _atual Is Nothing Then supXLSAdicionaPlanilha(parNome)
    End Sub

    ''' <summary>Removes the sheet of that name (the first one left becomes current).</summary>
    Public Sub supXLSExcluiPlanilha(ByVal parNome As String)
        _planilhas.RemoveAll(Function(p) String.Equals(p.Nome, parNome, StringComparison.OrdinalIgnoreCase))
        ' If the current sheet was removed, the first one left becomes current. With none left,
        ' _atual is Nothing and PlanilhaAtual makes a new "Plan1".
        If Not _planilhas.Contains(_atual) Then _atual = _planilhas.FirstOrDefault()
    End Sub

    ''' <summary>The program's handler of the report's events (IChamavel): called with
    ''' ("ImpressaoPagina", sheet, page, pages) before the workbook is written.</summary>
    Public Sub supXLSTratadorEventos(ByVal parTratador As Object)
        ' An object that is not IChamavel leaves no handler, with no error.
        _tratador = TryCast(parTratador, IChamavel)
    End Sub

    ''' <summary>Sets the page's header and footer: "&lt;CABECALHOESQUERDO=..&gt;" (CENTRAL, DIREITO) and
    ''' "&lt;RODAPEESQUERDO=..&gt;"; &lt;@PaginaAtual@&gt;, &lt;@PaginaFinal@&gt;, &lt;@Data@&gt; and
    ''' &lt;@Hora@&gt; are filled when printed.</summary>
    Public Sub supXLSGravaParametros(ByVal parParametros As String)
        ' The key must start with CABECALHO or RODAPE. The value may hold anything but < and >,
        ' except <@word@> tokens. Example: "<RODAPEDIREITO=Pág <@PaginaAtual@> de
        ' <@PaginaFinal@>>" stores "Pág &P de &N".
        For Each m As RegularExpressions.Match In RegularExpressions.Regex.Matches(If(parParametros, ""), "<(CABECALHO\w+|RODAPE\w+)=((?:[^<>]|<@\w+@>)*)>", RegularExpressions.RegexOptions.IgnoreCase)
            Dim texto = m.Groups(2).Value.Replace("<@PaginaAtual@>", "&P").Replace("<@PaginaFinal@>", "&N").Replace("<@Data@>", "&D").Replace("<@Hora@>", "&T")
            Dim chave = m.Groups(1).Value.ToUpperInvariant()
            ' Applies only to the current sheet. Footer keys are stored under CABECALHO names so
            ' that Partes reads both dictionaries the same way.
            If chave.StartsWith("CABECALHO") Then PlanilhaAtual().Cabecalho(chave) = texto Else PlanilhaAtual().Rodape(chave.Replace("RODAPE", "CABECALHO")) = texto
        Next
    End Sub

    ''' <summary>Ends the report: the page breaks (every glbnrLinhasPorPagina rows with
    ''' parQuebraPagina), the handler's header and footer, the workbook written and shown (unless
    ''' parMostra is False). parCabecalho/parRodape, when given, are the page's centre header/footer.</summary>
    Public Sub supXLSFinalizaRelatorio(Optional ByVal parQuebraPagina As Boolean = False, Optional ByVal parCabecalho As String = "", Optional ByVal parRodape As String = "",
                                       Optional ByVal parSomenteSalva As Boolean = False, Optional ByVal parMostra As Boolean = True)
        ' With no sheets nothing is written, and glbNomeArquivoDisco is left unchanged.
        If _planilhas.Count = 0 Then Exit Sub
        For Each p In _planilhas
            ' Only sheets with no break of their own get automatic ones.
            If parQuebraPagina AndAlso p.Quebras.Count = 0 AndAlso glbnrLinhasPorPagina > 0 Then
                ' The last row holding a cell; rows that have only a height are not counted.
                Dim ultima = If(p.Celulas.Count = 0, 0, CInt(p.Celulas.Keys.Max() \ 100000L))
                ' Example: 50 lines a page and a last row of 120 give breaks after rows 50 and
                ' 100. With a last row of 100 only 50 is added, because the loop stops at ultima -
                ' 1.
                For l = glbnrLinhasPorPagina To ultima - 1 Step glbnrLinhasPorPagina
                    p.Quebras.Add(l)
                Next
            End If
            ' Set before the handler runs, so the handler can still override the centre header or
            ' footer.
            If parCabecalho <> "" Then p.Cabecalho("CABECALHOCENTRAL") = parCabecalho
            If parRodape <> "" Then p.Rodape("CABECALHOCENTRAL") = parRodape
            ' The current sheet is switched for the call, so the handler's supXLSGravaParametros
            ' and similar calls reach this sheet. It is restored afterwards. The handler runs once
            ' per sheet, always told page 1 of 1.
            If _tratador IsNot Nothing Then
                Dim anterior = _atual
                _atual = p
                _tratador.Chama("ImpressaoPagina", p.Nome, 1, 1)
                _atual = anterior
            End If
        Next
        Try
            ' GetFullPath resolves a relative path against the process's current folder before the
            ' folder is created.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(_arquivoXLS)))
            ' UTF-8 without a byte-order mark, matching the encoding in the XML declaration Pasta
            ' writes.
            File.WriteAllText(_arquivoXLS, Pasta(), New UTF8Encoding(False))
        Catch ex As Exception
            supSMsgBox("Não foi possível gravar a planilha " & _arquivoXLS & ": " & ex.Message, MsgBoxStyle.Exclamation)
            ' On failure the method returns before glbNomeArquivoDisco is set and before the file
            ' is opened.
            Exit Sub
        End Try
        modSUPRINT.glbNomeArquivoDisco = _arquivoXLS
        ' parSomenteSalva wins over parMostra: either one stops the file from being opened.
        If parMostra AndAlso Not parSomenteSalva Then supAbreArquivo(Nothing, _arquivoXLS)
    End Sub

    Private Function PlanilhaAtual() As PlanilhaXLS
        If _atual Is Nothing Then supXLSAdicionaPlanilha("Plan1")
        Return _atual
    End Function

    ' Excel's 56 colours, by colour index.
    Private ReadOnly _paleta As String() = {"000000", "FFFFFF", "FF0000", "00FF00", "0000FF", "FFFF00", "FF00FF", "00FFFF", "800000", "008000", "000080", "808000", "800080", "008080",
        "C0C0C0", "808080", "9999FF", "993366", "FFFFCC", "CCFFFF", "660066", "FF8080", "0066CC", "CCCCFF", "000080", "FF00FF", "FFFF00", "00FFFF", "800080", "800000", "008080",
        "0000FF", "00CCFF", "CCFFFF", "CCFFCC", "FFFF99", "99CCFF", "FF99CC", "CC99FF", "FFCC99", "3366FF", "33CCCC", "99CC00", "FFCC00", "FF9900", "FF6600", "666699", "969696",
        "003366", "339966", "003300", "333300", "993300", "993366", "333399", "333333"}

    Private Function Cor(ByVal parIndice As Integer) As String
        ' Index 1 takes the first entry. Any index outside 1 to 56 gives "", and the callers then
        ' leave the colour attribute out.
        Return If(parIndice >= 1 AndAlso parIndice <= 56, "#" & _paleta(parIndice - 1), "")
    End Function

    ' The workbook as Excel's XML spreadsheet.
    Private Function Pasta() As String
        ' Maps each style's XML to its id. It is filled while the sheets are built, which is why
        ' sheets go into their own builder and Styles are written first at the end.
        Dim estilos As New Dictionary(Of String, String)
        Dim folhas As New StringBuilder
        Dim inv = CultureInfo.InvariantCulture
        For Each p In _planilhas
            folhas.Append("<Worksheet ss:Name=""").Append(SecurityElement.Escape(p.Nome)).Append("""><Table>")
            For Each larg In p.Larguras.OrderBy(Function(x) x.Key)
                ' Example: a width of 12 characters is written as 72.2 points.
                folhas.Append("<Column ss:Index=""").Append(larg.Key).Append(If(larg.Value > 0, """ ss:Width=""" & (larg.Value * 5.6 + 5).ToString("0.##", inv) & """/>", """ ss:AutoFitWidth=""1""/>"))
            Next
            ' Every cell a merge covers except its top-left one is skipped. The anchor's
            ' MergeAcross/MergeDown already spans them.
            Dim cobertas As New HashSet(Of Long)
            For Each m In p.Mesclas
                For l = m(0) To m(2)
                    For c = m(1) To m(3)
                        If l <> m(0) OrElse c <> m(1) Then cobertas.Add(PlanilhaXLS.Chave(l, c))
                    Next
                Next
            Next
            ' Rows that have a cell or a height set; the rows are written in ascending order.
            Dim linhas = p.Celulas.Keys.Select(Function(k) CInt(k \ 100000L)).Union(p.Alturas.Keys).Distinct().OrderBy(Function(x) x)
            For Each l In linhas
                ' An explicit ss:Index lets empty rows between written rows be skipped.
                folhas.Append("<Row ss:Index=""").Append(l).Append("""")
                If p.Alturas.ContainsKey(l) Then folhas.Append(" ss:Height=""").Append(p.Alturas(l).ToString("0.##", inv)).Append("""")
                folhas.Append(">")
                Dim linhaAtual = l
                ' Keys ordered ascending give the row's columns in order; an explicit index again
                ' allows gaps.
                For Each k In p.Celulas.Keys.Where(Function(x) x \ 100000L = linhaAtual AndAlso Not cobertas.Contains(x)).OrderBy(Function(x) x)
                    Dim col = CInt(k Mod 100000L)
                    Dim cel = p.Celulas(k)
                    folhas.Append("<Cell ss:Index=""").Append(col).Append(""" ss:StyleID=""").Append(IdEstilo(estilos, cel)).Append("""")
                    Dim m = p.Mesclas.FirstOrDefault(Function(x) x(0) = linhaAtual AndAlso x(1) = col)
                    If m IsNot Nothing Then
                        ' Example: a merge {2, 1, 3, 4} writes MergeAcross 3 and MergeDown 1 on
                        ' the cell at row 2, column 1.
                        If m(3) > m(1) Then folhas.Append(" ss:MergeAcross=""").Append(m(3) - m(1)).Append("""")
                        If m(2) > m(0) Then folhas.Append(" ss:MergeDown=""").Append(m(2) - m(0)).Append("""")
                    End If
                    folhas.Append(">").Append(Dado(cel.Valor)).Append("</Cell>")
                Next
                folhas.Append("</Row>")
            Next
            folhas.Append("</Table><WorksheetOptions xmlns=""urn:schemas-microsoft-com:office:excel""><PageSetup>")
            If p.Paisagem Then folhas.Append("<Layout x:Orientation=""Landscape""/>")
            ' Example: a 0.5 cm header margin is written as 0.197 inches.
            folhas.Append("<Header x:Margin=""").Append((p.Margens(4) / 2.54).ToString("0.###", inv)).Append(""" x:Data=""").Append(SecurityElement.Escape(Partes(p.Cabecalho))).Append("""/>")
            folhas.Append("<Footer x:Margin=""").Append((p.Margens(5) / 2.54).ToString("0.###", inv)).Append(""" x:Data=""").Append(SecurityElement.Escape(Partes(p.Rodape))).Append("""/>")
            folhas.Append("<PageMargins x:Left=""").Append((p.Margens(0) / 2.54).ToString("0.###", inv)).Append(""" x:Right=""").Append((p.Margens(1) / 2.54).ToString("0.###", inv))
            folhas.Append(""" x:Top=""").Append((p.Margens(2) / 2.54).ToString("0.###", inv)).Append(""" x:Bottom=""").Append((p.Margens(3) / 2.54).ToString("0.###", inv)).Append("""/></PageSetup>")
            ' Fits the printout to one page both wide and tall.
            If p.UmaPagina Then folhas.Append("<FitToPage/><Print><FitHeight>1</FitHeight><FitWidth>1</FitWidth></Print>")
            folhas.Append("</WorksheetOptions>")
            If p.Quebras.Count > 0 Then
                folhas.Append("<PageBreaks xmlns=""urn:schemas-microsoft-com:office:excel""><RowBreaks>")
                ' Each stored row is one after which Excel starts a new page.
                For Each q In p.Quebras
                    folhas.Append("<RowBreak><Row>").Append(q).Append("</Row></RowBreak>")
                Next
                folhas.Append("</RowBreaks></PageBreaks>")
            End If
            folhas.Append("</Worksheet>")
        Next
        Dim texto As New StringBuilder
        ' The mso-application instruction lets the system open the file in Excel despite its .xml
        ' name.
        texto.Append("<?xml version=""1.0"" encoding=""UTF-8""?><?mso-application progid=""Excel.Sheet""?>")
        texto.Append("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:x=""urn:schemas-microsoft-com:office:excel"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet""><Styles>")
        ' Styles are written in the order they were made, s1, s2 and so on.
        For Each e In estilos
            texto.Append("<Style ss:ID=""").Append(e.Value).Append(""">").Append(e.Key).Append("</Style>")
        Next
        texto.Append("</Styles>").Append(folhas.ToString()).Append("</Workbook>")
        Return texto.ToString()
    End Function

    ' The header's or footer's left, centre and right parts in Excel's codes.
    Private Function Partes(ByVal parPartes As Dictionary(Of String, String)) As String
        Dim t As New StringBuilder
        Dim v As String = Nothing
        ' Left, centre and right follow Excel's &L, &C and &R codes; a missing part is left out.
        ' Example: centre "T" and right "&P" give "&CT&R&P".
        If parPartes.TryGetValue("CABECALHOESQUERDO", v) Then t.Append("&L").Append(v)
        If parPartes.TryGetValue("CABECALHOCENTRAL", v) Then t.Append("&C").Append(v)
        If parPartes.TryGetValue("CABECALHODIREITO", v) Then t.Append("&R").Append(v)
        Return t.ToString()
    End Function

    Private Function Dado(ByVal parValor As Object) As String
        If parValor Is Nothing OrElse IsDBNull(parValor) Then Return ""
        Select Case Type.GetTypeCode(parValor.GetType())
            ' Numbers are written in the invariant culture, so 1234.5 becomes "1234.5" whatever
            ' the local decimal sign. Numeric types not listed here fall to String.
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return "<Data ss:Type=""Number"">" & Convert.ToString(parValor, CultureInfo.InvariantCulture) & "</Data>"
            Case TypeCode.DateTime
                ' The date is written as ISO text without time zone, e.g. "…T14:05:00".
                Return "<Data ss:Type=""DateTime"">" & CDate(parValor).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture) & "</Data>"
            Case TypeCode.Boolean
                Return "<Data ss:Type=""Boolean"">" & If(CBool(parValor), "1", "0") & "</Data>"
        End Select
        ' Any other value is written as text, XML-escaped.
        Return "<Data ss:Type=""String"">" & SecurityElement.Escape(Convert.ToString(parValor)) & "</Data>"
    End Function

    ' The cell's style (made once for each look).
    Private Function IdEstilo(ByVal parEstilos As Dictionary(Of String, String), ByVal parCelula As CelulaXLS) As String
        ' The cell's whole look is built as style XML; that text is the key, so cells that look
        ' the same share one style.
        Dim s As New StringBuilder("<Alignment")
        If parCelula.Horizontal <> "" Then s.Append(" ss:Horizontal=""").Append(parCelula.Horizontal).Append("""")
        If parCelula.Vertical <> "" Then s.Append(" ss:Vertical=""").Append(parCelula.Vertical).Append("""")
        If parCelula.Quebra Then s.Append(" ss:WrapText=""1""")
        If parCelula.Recuo > 0 Then s.Append(" ss:Indent=""").Append(parCelula.Recuo).Append("""")
        s.Append("/><Borders>")
        Dim posicoes = {"Top", "Bottom", "Left", "Right"}
        For i = 0 To 3
            If parCelula.Bordas(i) = "" Then Continue For
            Dim b = parCelula.Bordas(i).Split("|"c)
            s.Append("<Border ss:Position=""").Append(posicoes(i)).Append(""" ss:LineStyle=""").Append(b(0)).Append(""" ss:Weight=""").Append(b(1)).Append("""")
            ' Colour 0 (the default of supXLSPoeBordas) or any index outside 1 to 56 writes no
            ' border colour.
            If Cor(CInt(b(2))) <> "" Then s.Append(" ss:Color=""").Append(Cor(CInt(b(2)))).Append("""")
            s.Append("/>")
        Next
        ' With no font name given, Arial is used; a size of 0 or less gives 10.
        s.Append("</Borders><Font ss:FontName=""").Append(SecurityElement.Escape(If(parCelula.NomeFonte <> "", parCelula.NomeFonte, "Arial"))).Append(""" ss:Size=""").Append(If(parCelula.TamanhoFonte > 0, parCelula.TamanhoFonte, 10)).Append("""")
        ' The style is treated as bit flags, so bold and italic can be combined.
        If (parCelula.Estilo And XL_ESTILO.Negrito) <> 0 Then s.Append(" ss:Bold=""1""")
        If (parCelula.Estilo And XL_ESTILO.Italico) <> 0 Then s.Append(" ss:Italic=""1""")
        If (parCelula.Estilo And XL_ESTILO.Sublinhado) <> 0 Then s.Append(" ss:Underline=""Single""")
        If Cor(parCelula.CorFonte) <> "" Then s.Append(" ss:Color=""").Append(Cor(parCelula.CorFonte)).Append("""")
        s.Append("/>")
        If Cor(parCelula.CorFundo) <> "" Then s.Append("<Interior ss:Color=""").Append(Cor(parCelula.CorFundo)).Append(""" ss:Pattern=""Solid""/>")
        If parCelula.Formato <> "" Then s.Append("<NumberFormat ss:Format=""").Append(SecurityElement.Escape(parCelula.Formato)).Append("""/>")
        Dim chave = s.ToString()
        Dim id As String = Nothing
        If Not parEstilos.TryGetValue(chave, id) Then
            ' Ids are numbered by how many styles already exist, so the first look becomes "s1".
            id = "s" & (parEstilos.Count + 1)
            parEstilos(chave) = id
        End If
        Return id
    End Function
End Module
