Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>A column of the report being printed (glbColunas), as ColunasRelatorio defines it; the
''' program puts the row's text in dsTexto.</summary>
Public Class clsColunaRelatorio
    Public Property nrColuna As Integer
    Public Property inColunaVisivel As Boolean = True
    Public Property dsTituloColuna As String = ""
    ''' <summary>Width in characters.</summary>
    Public Property tmColuna As Integer
    ''' <summary>VB6's alignments: 0 left, 1 right, 2 centre.</summary>
    Public Property inAlinhamentoTitulo As Integer
    Public Property inAlinhamentoDados As Integer
    Public Property dsTexto As String = ""
End Class

''' <summary>The columns of the report being printed, 1-based (glbColunas(1).dsTexto = ...).</summary>
Public Class clsColunasRelatorio
    Implements IEnumerable(Of clsColunaRelatorio)

    Private ReadOnly _colunas As New List(Of clsColunaRelatorio)

    Default Public ReadOnly Property Item(ByVal parIndice As Integer) As clsColunaRelatorio
        Get
            Return _colunas(parIndice - 1)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _colunas.Count
        End Get
    End Property

    Friend Sub Adiciona(ByVal parColuna As clsColunaRelatorio)
        _colunas.Add(parColuna)
    End Sub

    ''' <summary>Leaves parTotal columns (empty ones added, the last ones dropped).</summary>
    Friend Sub Redimensiona(ByVal parTotal As Integer)
        Do While _colunas.Count < parTotal
            _colunas.Add(New clsColunaRelatorio With {.nrColuna = _colunas.Count + 1})
        Loop
        If _colunas.Count > parTotal Then _colunas.RemoveRange(Math.Max(parTotal, 0), _colunas.Count - Math.Max(parTotal, 0))
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of clsColunaRelatorio) Implements IEnumerable(Of clsColunaRelatorio).GetEnumerator
        Return _colunas.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

''' <summary>
''' The framework's text reports. A report is defined by the program in ParametrosRelatorio
''' (cdRelatorio: dsTituloPrincipal, dsCabecalho1, dsCabecalho2, nrLinhasPagina, inSaidaPadrao 1
''' printer, 2 screen, 3 file, dsNomeArquivo, dsTextoFinal, inImprimeRodape) and ColunasRelatorio
''' (its columns: nrColuna, inColunaVisivel, dsTituloColuna, tmColuna, alignments).
''' supInicializaRelatorio starts one with the values of its header ("&lt;@value@&gt;" each; the
''' titles' "@" marks take them in order, else they are the header's lines) and its options
''' ("&lt;MS:nn&gt;" top margin lines, "&lt;ME:nn&gt;" left margin, "&lt;SR&gt;" no footer); the
''' program prints lines (supImprimeLinha, built by supMontaLinha or from glbColunas by
''' supMontaImprimeLinhaDetalhe); each page starts with the header and the columns' titles, and
''' glbSaltouPagina tells the program a page was turned (it prints its own headings then);
''' supFinalizaRelatorio ends it: the report is a text file, shown on the screen (printer and
''' screen alike here) or left on disk (glbNomeArquivoDisco) when it goes to a file.
''' </summary>
Partial Public Module modSUPRINT

    ''' <summary>The columns of the report being printed.</summary>
    Public glbColunas As New clsColunasRelatorio
    ''' <summary>True once a page was filled: the next line starts a new page (the program prints
    ''' its headings first); the next line printed clears it.</summary>
    Public glbSaltouPagina As Boolean
    ''' <summary>Lines left on the current page.</summary>
    Public glbLinhasRestantes As Integer

    ''' <summary>Resizes glbColunas to parTotal columns (0 empties it; supInicializaRelatorio fills it).</summary>
    Public Sub ReDimGlbColunas(ByVal parTotal As Integer)
        glbColunas.Redimensiona(parTotal)
    End Sub

    ''' <summary>The number of the last of glbColunas (its count: they are numbered from 1).</summary>
    Public ReadOnly Property UBoundGlbColunas As Integer
        Get
            Return glbColunas.Count
        End Get
    End Property

    ''' <summary>The line of the current page last printed (0 at a page's start).</summary>
    Public ReadOnly Property glbNumeroLinha As Integer
        Get
            Return _linhaAtual
        End Get
    End Property

    Private Const SAIDA_ARQUIVO As Integer = 3

    Private _arquivo As StreamWriter
    Private _nomeArquivo As String = ""
    Private _saida As Integer
    Private _linhasPagina As Integer
    Private _linhaAtual As Integer
    Private _pagina As Integer
    Private _paginaPendente As Boolean
    Private _margemSuperior As Integer
    Private _margemEsquerda As String = ""
    Private _imprimeRodape As Boolean
    Private _cabecalho As New List(Of String)
    Private _textoFinal As String = ""
    Private _largura As Integer
    Private _linhaSobreposta As String
    ' The output asked by supParametrosConfiguracaoRelatorio for the next report.
    Private _arquivoPedido As String
    Private _linhasPedidas As Integer = -1

    ''' <summary>Asks that the next report go to a file (parArquivo, its "@@@" the user's code;
    ''' in the temporary folder unless a folder is given), with parLinhas lines a page (-1 for the
    ''' report's own). The printer, line size and copies are kept as the programs pass them.</summary>
    Public Sub supParametrosConfiguracaoRelatorio(ByVal parTipoSaida As String, ByVal parImpressora As Short, ByVal parArquivo As String, ByVal parLinhas As Short,
                                                  ByVal parColunas As Short, ByVal parCopias As Short)
        _arquivoPedido = If(parArquivo, "").Replace("@@@", glbCdUsuario.ToString("000"))
        _linhasPedidas = parLinhas
    End Sub

    ''' <summary>Starts report parCdRelatorio (see the module; parForm may be a clsConfiguracaoRelatorio
    ''' giving its output, file and margins); False, the user told, when it is not defined or its file
    ''' cannot be made.</summary>
    Public Function supInicializaRelatorio(ByVal parCdRelatorio As Integer, ByVal parParametros As String, Optional ByVal parForm As Object = Nothing) As Boolean
        FechaArquivo()
        glbRelatorioCancelado = False
        glbColunas = New clsColunasRelatorio
        Dim configuracao = TryCast(parForm, clsConfiguracaoRelatorio)
        If configuracao IsNot Nothing Then
            If configuracao.SaidaPadrao >= enuTipoSaidaImpressao.Arquivo Then
                _arquivoPedido = Path.Combine(configuracao.EnderecoArquivo, configuracao.NomeArquivo)
            Else
                _arquivoPedido = Nothing
                modSUFORMS.frmConfiguracoesRelatorio.optSaida(configuracao.SaidaPadrao - 1).Checked = True
            End If
        End If
        Try
            Dim r = AplicaDefinicao(parCdRelatorio, parParametros)
            If r Is Nothing Then Return False
            If configuracao IsNot Nothing Then
                _margemEsquerda = Space(configuracao.EspacosMargemEsquerda)
                _margemSuperior = configuracao.LinhasMargemSuperior
            End If
            Dim texto = Function(c As String) If(r.Table.Columns.Contains(c) AndAlso Not IsDBNull(r(c)), CStr(r(c)).Trim(), "")
            Dim nome = If(_saida = SAIDA_ARQUIVO, If(_arquivoPedido <> "", _arquivoPedido, texto("dsNomeArquivo")), "")
            If nome = "" Then nome = "REL" & parCdRelatorio & "_" & glbCdUsuario & ".rel"
            nome = nome.Replace("@@@", glbCdUsuario.ToString("000")).Replace("\"c, Path.DirectorySeparatorChar)
            _nomeArquivo = If(Path.IsPathRooted(nome), nome, Path.Combine(Path.GetTempPath(), nome))
            _arquivo = New StreamWriter(_nomeArquivo, False, Encoding.GetEncoding(1252)) With {.NewLine = vbCrLf}
            _arquivoPedido = Nothing
            _linhasPedidas = -1
            _pagina = 0
            _linhaAtual = 0
            _paginaPendente = True
            _linhaSobreposta = Nothing
            glbSaltouPagina = False
            glbLinhasRestantes = _linhasPagina
            Return True
        Catch ex As Exception
            modSUSQL.glbMensagemErroODBC = ex.Message
            FechaArquivo()
            supSMsgBox("Não foi possível iniciar o relatório " & parCdRelatorio & ": " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Takes the definition of report parCdRelatorio (ParametrosRelatorio, its columns
    ''' into glbColunas) with the header's values and options of parParametros; Nothing, the user
    ''' told, when it is not defined.</summary>
    Private Function AplicaDefinicao(ByVal parCdRelatorio As Integer, ByVal parParametros As String) As DataRow
        Dim definicao = modSUSQL.supLeTabela("SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = ?", Nothing, parCdRelatorio)
        If definicao.Rows.Count = 0 Then
            supSMsgBox("Relatório " & parCdRelatorio & " não cadastrado (ParametrosRelatorio).", MsgBoxStyle.Exclamation)
            Return Nothing
        End If
        Dim r = definicao.Rows(0)
        Dim texto = Function(c As String) If(r.Table.Columns.Contains(c) AndAlso Not IsDBNull(r(c)), CStr(r(c)).Trim(), "")
        Dim numero = Function(c As String, padrao As Integer) If(r.Table.Columns.Contains(c) AndAlso Not IsDBNull(r(c)), CInt(r(c)), padrao)
        glbColunas = New clsColunasRelatorio
        For Each c As DataRow In modSUSQL.supLeTabela("SELECT * FROM ColunasRelatorio WHERE cdRelatorio = ? ORDER BY nrColuna", Nothing, parCdRelatorio).Rows
            glbColunas.Adiciona(New clsColunaRelatorio With {.nrColuna = CInt(c("nrColuna")),
                .inColunaVisivel = Not String.Equals(Convert.ToString(c("inColunaVisivel")).Trim(), "N", StringComparison.OrdinalIgnoreCase),
                .dsTituloColuna = If(IsDBNull(c("dsTituloColuna")), "", CStr(c("dsTituloColuna")).Trim()), .tmColuna = If(IsDBNull(c("tmColuna")), 0, CInt(c("tmColuna"))),
                .inAlinhamentoTitulo = If(IsDBNull(c("inAlinhamentoTitulo")), 0, CInt(c("inAlinhamentoTitulo"))), .inAlinhamentoDados = If(IsDBNull(c("inAlinhamentoDados")), 0, CInt(c("inAlinhamentoDados")))})
        Next
        Dim parametros = If(parParametros, "")
        Dim valores = Regex.Matches(parametros, "<@(.*?)@>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value.Trim()).ToList()
        Dim opcao = Function(sigla As String) Regex.Match(parametros, "<" & sigla & ":(\d+)>", RegexOptions.IgnoreCase)
        _margemSuperior = If(opcao("MS").Success, CInt(opcao("MS").Groups(1).Value), 0)
        _margemEsquerda = Space(If(opcao("ME").Success, CInt(opcao("ME").Groups(1).Value), 0))
        _imprimeRodape = parametros.IndexOf("<SR>", StringComparison.OrdinalIgnoreCase) < 0 AndAlso Not {"N", "0", "FALSE"}.Contains(texto("inImprimeRodape").ToUpperInvariant())
        _linhasPagina = If(_linhasPedidas > 0, _linhasPedidas, numero("nrLinhasPagina", 66))
        If _linhasPagina < 10 Then _linhasPagina = 66
        _saida = If(_arquivoPedido IsNot Nothing AndAlso _arquivoPedido <> "", SAIDA_ARQUIVO, modSUFORMS.frmConfiguracoesRelatorio.Saida(numero("inSaidaPadrao", 2)))
        _textoFinal = texto("dsTextoFinal")
        _largura = Math.Max(80, glbColunas.Where(Function(c) c.inColunaVisivel).Sum(Function(c) c.tmColuna + 1))
        MontaCabecalho(texto("nmRelatorio"), {texto("dsTituloPrincipal"), texto("dsCabecalho1"), texto("dsCabecalho2")}, valores)
        Return r
    End Function

    ''' <summary>Reads report parCdRelatorio's columns into glbColunas (without starting it).</summary>
    Public Sub supParametrosColunas(ByVal parCdRelatorio As Integer)
        AplicaDefinicao(parCdRelatorio, "")
    End Sub

    ''' <summary>The output of the report being printed as text: "Saida=n;Arquivo=...;Linhas=n" (1
    ''' printer, 2 screen, 3 file), for supAplicaConfiguracaoRelatorio to repeat it.</summary>
    Public Function supRetornaConfiguracaoRelatorio() As String
        Return "Saida=" & _saida & ";Arquivo=" & _nomeArquivo & ";Linhas=" & _linhasPagina
    End Function

    ''' <summary>Asks for the next report the output of a configuration text (as
    ''' supRetornaConfiguracaoRelatorio gives it, changed by supGravaParametro): its Saida (a file
    ''' to Arquivo), its Linhas a page.</summary>
    Public Sub supAplicaConfiguracaoRelatorio(ByVal parConfiguracao As String)
        Dim saida = CInt(Val(modSUSQL.supRetornaParametro(parConfiguracao, "Saida", "0")))
        Dim arquivo = modSUSQL.supRetornaParametro(parConfiguracao, "Arquivo")
        If saida = SAIDA_ARQUIVO AndAlso arquivo <> "" Then
            _arquivoPedido = arquivo
        ElseIf saida >= 1 AndAlso saida <= 3 Then
            _arquivoPedido = Nothing
            modSUFORMS.frmConfiguracoesRelatorio.optSaida(saida - 1).Checked = True
        End If
        Dim linhas = CInt(Val(modSUSQL.supRetornaParametro(parConfiguracao, "Linhas", "0")))
        If linhas > 0 Then _linhasPedidas = linhas
    End Sub

    ''' <summary>Goes on with the report being printed under report parCdRelatorio's layout: its
    ''' columns, header (with parParametros' values) and options; the same output goes on.</summary>
    Public Function supAlteraLayOutRelatorio(ByVal parCdRelatorio As Integer, ByVal parParametros As String) As Boolean
        Try
            AplicaDefinicao(parCdRelatorio, parParametros)
            Return True
        Catch ex As Exception
            supSMsgBox("Não foi possível mudar o relatório para " & parCdRelatorio & ": " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Options given to the report being printed, from here on, with the marks of
    ''' supInicializaRelatorio's parameters: "&lt;SR&gt;" no footer, "&lt;MS:n&gt;" n lines of top
    ''' margin, "&lt;ME:n&gt;" n columns of left margin.</summary>
    Public Sub supTrataParametrosRelatorio(ByVal parParametros As String)
        Dim parametros = If(parParametros, "")
        If parametros.IndexOf("<SR>", StringComparison.OrdinalIgnoreCase) >= 0 Then _imprimeRodape = False
        Dim superior = Regex.Match(parametros, "<MS:(\d+)>", RegexOptions.IgnoreCase)
        If superior.Success Then _margemSuperior = CInt(superior.Groups(1).Value)
        Dim esquerda = Regex.Match(parametros, "<ME:(\d+)>", RegexOptions.IgnoreCase)
        If esquerda.Success Then _margemEsquerda = Space(CInt(esquerda.Groups(1).Value))
    End Sub

    ''' <summary>The header's lines: the titles with their "@" marks taking the values in order,
    ''' or, when they have none, the values; then the columns' titles.</summary>
    Private Sub MontaCabecalho(ByVal parNome As String, ByVal parTitulos As String(), ByVal parValores As List(Of String))
        _cabecalho = New List(Of String)
        Dim proximo = 0
        If parTitulos.Any(Function(t) t.Contains("@")) Then
            For Each t In parTitulos.Where(Function(x) x <> "")
                _cabecalho.Add(Regex.Replace(t, "@", Function(m)
                                                         proximo += 1
                                                         Return If(proximo <= parValores.Count, parValores(proximo - 1), "")
                                                     End Function))
            Next
        Else
            _cabecalho.AddRange(parValores.Where(Function(v) v <> ""))
            If _cabecalho.Count = 0 Then _cabecalho.AddRange(parTitulos.Where(Function(x) x <> ""))
        End If
        If _cabecalho.Count = 0 AndAlso parNome <> "" Then _cabecalho.Add(parNome)
        If glbColunas.Any(Function(c) c.inColunaVisivel AndAlso c.dsTituloColuna <> "") Then
            _cabecalho.Add(New String("-"c, _largura))
            _cabecalho.Add(LinhaColunas(Function(c) c.dsTituloColuna, Function(c) c.inAlinhamentoTitulo))
        End If
        _cabecalho.Add(New String("-"c, _largura))
    End Sub

    Private Function LinhaColunas(ByVal parTexto As Func(Of clsColunaRelatorio, String), ByVal parAlinhamento As Func(Of clsColunaRelatorio, Integer)) As String
        Dim linha = ""
        Dim posicao = 1
        For Each c In glbColunas.Where(Function(x) x.inColunaVisivel)
            supMontaLinha(linha, parTexto(c), c.tmColuna, If(parAlinhamento(c) = 1, "D", If(parAlinhamento(c) = 2, "C", "E")), posicao)
            posicao += c.tmColuna + 1
        Next
        Return linha.TrimEnd()
    End Function

    Private Sub Escreve(ByVal parLinha As String)
        _arquivo.WriteLine(If(parLinha = "", "", _margemEsquerda & parLinha))
        _linhaAtual += 1
    End Sub

    ''' <summary>Prints a line of the report (the page's header first when a page starts).
    ''' parFormato: "&lt;N&gt;" bold (as the text is), "&lt;CR&gt;" no line feed (the next line is
    ''' printed over this one).</summary>
    Public Sub supImprimeLinha(ByVal parLinha As String, Optional ByVal parFormato As String = "")
        If _arquivo Is Nothing Then Exit Sub
        Dim linha = If(parLinha, "").TrimEnd()
        If _linhaSobreposta IsNot Nothing Then
            linha = Sobrepoe(_linhaSobreposta, linha)
            _linhaSobreposta = Nothing
        End If
        If If(parFormato, "").IndexOf("<CR>", StringComparison.OrdinalIgnoreCase) >= 0 Then
            _linhaSobreposta = linha
            Exit Sub
        End If
        If _paginaPendente Then IniciaPagina()
        glbSaltouPagina = False
        Escreve(linha)
        glbLinhasRestantes = _linhasPagina - _linhaAtual - If(_imprimeRodape, 2, 0)
        If glbLinhasRestantes <= 0 Then supNovaPagina()
    End Sub

    ''' <summary>What one line leaves visible under another printed over it.</summary>
    Private Function Sobrepoe(ByVal parBaixo As String, ByVal parCima As String) As String
        Dim sb As New StringBuilder(parBaixo.PadRight(parCima.Length))
        For i = 0 To parCima.Length - 1
            If parCima(i) <> " "c Then sb(i) = parCima(i)
        Next
        Return sb.ToString()
    End Function

    Private Sub IniciaPagina()
        _paginaPendente = False
        _pagina += 1
        If _pagina > 1 Then _arquivo.Write(vbFormFeed)
        _linhaAtual = 0
        For i = 1 To _margemSuperior
            Escreve("")
        Next
        Dim pagina = "Página: " & _pagina.ToString("0000")
        For i = 0 To _cabecalho.Count - 1
            Escreve(If(i = 0, _cabecalho(i).PadRight(Math.Max(_cabecalho(i).Length + 1, _largura - pagina.Length)) & pagina, _cabecalho(i)))
        Next
    End Sub

    ''' <summary>Ends the page: the next line starts a new one (glbSaltouPagina set).</summary>
    Public Sub supNovaPagina()
        If _arquivo Is Nothing OrElse _paginaPendente Then Exit Sub
        If _imprimeRodape Then
            While _linhaAtual < _linhasPagina - 2
                Escreve("")
            End While
            Escreve(New String("-"c, _largura))
            Escreve(Now.ToString("dd/MM/yyyy HH:mm") & If(glbnmUsuario <> "", " - " & glbnmUsuario, ""))
        End If
        _paginaPendente = True
        glbSaltouPagina = True
        glbLinhasRestantes = 0
    End Sub

    ''' <summary>Puts parTexto in the line at column parPosicao (1-based), in parTamanho
    ''' characters (the text's own length when left out), aligned "E" left (the default), "D" right
    ''' or "C" centre (cut when longer); the line grows as needed.</summary>
    Public Sub supMontaLinha(ByRef parLinha As String, ByVal parTexto As Object, Optional ByVal parTamanho As Integer = 0, Optional ByVal parAlinhamento As String = "E", Optional ByVal parPosicao As Integer = 1)
        Dim texto = If(clsContainer.EhNulo(parTexto), "", CStr(parTexto))
        If parTamanho <= 0 Then parTamanho = texto.Length
        If texto.Length > parTamanho Then texto = texto.Substring(0, parTamanho)
        Select Case UCase(Left(If(parAlinhamento, "E"), 1))
            Case "D" : texto = texto.PadLeft(parTamanho)
            Case "C" : texto = texto.PadLeft((parTamanho + texto.Length) \ 2).PadRight(parTamanho)
            Case Else : texto = texto.PadRight(parTamanho)
        End Select
        Dim inicio = Math.Max(0, parPosicao - 1)
        Dim linha = If(parLinha, "").PadRight(inicio + parTamanho)
        parLinha = linha.Substring(0, inicio) & texto & linha.Substring(inicio + parTamanho)
    End Sub

    ''' <summary>supMontaLinha on a VB6 fixed-length line ("String * n"): the line keeps its size
    ''' (one not made yet is made as long as the text put in it).</summary>
    Public Sub supMontaLinha(ByRef parLinha As VBLibrary.VB6FixedString, ByVal parTexto As Object, Optional ByVal parTamanho As Integer = 0, Optional ByVal parAlinhamento As String = "E", Optional ByVal parPosicao As Integer = 1)
        Dim linha As String = If(parLinha Is Nothing, "", parLinha.Value)
        supMontaLinha(linha, parTexto, parTamanho, parAlinhamento, parPosicao)
        If parLinha Is Nothing Then parLinha = New VBLibrary.VB6FixedString(linha.Length)
        parLinha.Value = linha
    End Sub

    ''' <summary>Prints the line made of the columns' texts (glbColunas, the visible ones, each in
    ''' its width and alignment) and clears them.</summary>
    Public Sub supMontaImprimeLinhaDetalhe()
        Dim linha = LinhaColunas(Function(c) c.dsTexto, Function(c) c.inAlinhamentoDados)
        For Each c In glbColunas
            c.dsTexto = ""
        Next
        supImprimeLinha(linha, "")
    End Sub

    ''' <summary>Prints the text wrapped in lines of parLargura characters from column parPosicao,
    ''' when parImprime; the number of lines.</summary>
    Public Function supWordWrapString(ByVal parTexto As Object, ByVal parLargura As Integer, ByVal parPosicao As Integer, ByVal parImprime As Boolean) As Integer
        Dim linhas As New List(Of String)
        Dim atual = ""
        For Each palavra In If(clsContainer.EhNulo(parTexto), "", CStr(parTexto)).Replace(vbCr, "").Split({" "c, vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
            While palavra.Length > parLargura AndAlso parLargura > 0
                If atual <> "" Then linhas.Add(atual) : atual = ""
                linhas.Add(palavra.Substring(0, parLargura))
                palavra = palavra.Substring(parLargura)
            End While
            If atual = "" Then
                atual = palavra
            ElseIf atual.Length + 1 + palavra.Length <= parLargura Then
                atual &= " " & palavra
            Else
                linhas.Add(atual)
                atual = palavra
            End If
        Next
        If atual <> "" Then linhas.Add(atual)
        If parImprime Then
            For Each l In linhas
                Dim linha = ""
                supMontaLinha(linha, l, parLargura, "E", parPosicao)
                supImprimeLinha(linha, "")
            Next
        End If
        Return linhas.Count
    End Function

    ''' <summary>Ends the report: its final text, the last page's footer; a report to a file stays
    ''' there (glbNomeArquivoDisco), the others are shown, unless the user cancelled.</summary>
    Public Sub supFinalizaRelatorio(Optional ByVal parForm As Object = Nothing)
        If _arquivo Is Nothing Then Exit Sub
        If _textoFinal <> "" AndAlso Not glbRelatorioCancelado Then
            supImprimeLinha("", "")
            supWordWrapString(_textoFinal, _largura, 1, True)
        End If
        If _linhaSobreposta IsNot Nothing Then supImprimeLinha("", "")
        supNovaPagina()
        FechaArquivo()
        glbNomeArquivoDisco = _nomeArquivo
        If Not glbRelatorioCancelado AndAlso _saida <> SAIDA_ARQUIVO Then supVisualizacaoRelatorio(True, _nomeArquivo)
        Dim configuracao = TryCast(parForm, clsConfiguracaoRelatorio)
        If Not glbRelatorioCancelado AndAlso configuracao IsNot Nothing AndAlso configuracao.SaidaPadrao = enuTipoSaidaImpressao.Arquivo_PDF AndAlso configuracao.AbrirDocumentoPDFAposGerar Then supAbreArquivo(Nothing, _nomeArquivo)
    End Sub

    Private Sub FechaArquivo()
        If _arquivo Is Nothing Then Exit Sub
        _arquivo.Dispose()
        _arquivo = Nothing
    End Sub

    ''' <summary>Shows a report's file on the screen (when parMostra).</summary>
    Public Sub supVisualizacaoRelatorio(ByVal parMostra As Boolean, ByVal parArquivo As String)
        If Not parMostra Then Exit Sub
        Dim impressao As New clsImpressao With {.NomeArquivo = If(parArquivo, "").Replace("\"c, Path.DirectorySeparatorChar)}
        impressao.ApresentaVisualizacaoRelatorio()
    End Sub
End Module
