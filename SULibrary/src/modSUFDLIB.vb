Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions
Imports VBLibrary

''' <summary>The document being formatted (glbFormataDocumento), as supInicializaImpressaoFormatacao
''' read it from FD_FormataDocumento.</summary>
Public Structure typFormataDocumento
    Public cdTipoDocumento As Short
    Public nrDocumento As Short
    Public nrSequencia As Short
    Public dsDocumento As String
    ''' <summary>1 Word (.DOC), 2 the text editor's (.EDC), 3 OpenOffice (.SXW).</summary>
    Public inTipoFormatacao As Short
    ''' <summary>The model's file.</summary>
    Public nmArquivoModelo As String
    ''' <summary>The output file, without the extension (that of inTipoFormatacao).</summary>
    Public nmArquivoSaida As String
    ''' <summary>The fields the model holds.</summary>
    Public nrTotalCampos As Short
    ''' <summary>How many times the model is filled into the output (once per person, ...).</summary>
    Public nrRepeticoes As Integer
End Structure

''' <summary>
''' The framework's formatted documents (FD). A model of FD_FormataDocumento (cdTipoDocumento,
''' nrDocumento, nrSequencia; its file nmArquivoFisico in the folder nmSubDiretorio of the
''' database's folder glbPathDatabase) holds fields (FD_FormataDocumentoCampoQuery: nrQuery, nrCampo,
''' nmCampoWord, dsPergunta) that come from the program's numbered queries (FD_FormataCampoQuery:
''' nmCampo, tpCampo as DAO's field types). The program opens each query the model uses into a new
''' slot of glbMatrizSnapShot (supUtilizaQuery, then supCreateRecordsetMatrizSnapshot into
''' UBoundGlbMatrizSnapShot); the fields of query 9999 are asked of the user (supCarregaCamposInformativos
''' and the window's "INFORMADOS" service). Each formatting (the window's "FORMATAÇÃO" service, or
''' supProcessaImpressaoFormatacao) fills the model's fields with the current row of their query's
''' snapshot (a field the snapshot lacks is asked of the program's FDCamposInternos) and adds the
''' filled copy to the output; after the nrRepeticoes-th copy the output file is written (the copies
''' one after the other) and opened. A field stands in the model's text as «nmCampoWord»; the text
''' is the file's (plain or RTF) or, for a zipped model (.SXW), its content.xml.
''' </summary>
Public Module modSUFDLIB

    ''' <summary>The informative query: its fields are typed by the user.</summary>
    Friend Const QUERY_INFORMATIVOS As Integer = 9999

    Public glbFormataDocumento As typFormataDocumento

    Friend Class CampoDocumento
        Public nrQuery As Integer
        Public nrCampo As Integer
        Public nmCampoWord As String = ""
        Public dsPergunta As String = ""
        Public nmCampo As String = ""
        Public tpCampo As Integer
    End Class

    Private ReadOnly _campos As New List(Of CampoDocumento)
    ''' <summary>The query of each slot of glbMatrizSnapShot that supCriaNovaOcorrencia made.</summary>
    Private ReadOnly _querysOcorrencias As New Dictionary(Of Integer, Integer)
    ''' <summary>The informative fields (query 9999) and the user's answers, by nrCampo.</summary>
    Friend ReadOnly glfCamposInformativos As New List(Of CampoDocumento)
    Friend ReadOnly glfRespostasInformativos As New Dictionary(Of Integer, String)
    Private _modelo As String
    Private _modeloZip As Boolean
    Private _modeloRTF As Boolean
    Private _codificacao As Encoding
    Private ReadOnly _copias As New List(Of String)
    Private _copiasGravadas As Integer
    Private _abreDocumento As Boolean

    ''' <summary>
    ''' Starts a formatted document: reads the model (document parNrDocumento of type
    ''' parCdTipoDocumento, sequence parNrSequencia) and its fields, into glbFormataDocumento; the
    ''' output goes to parArquivoSaida (a temporary file named after the model when ""), and is
    ''' opened when done if parAbreDocumento. glbMatrizSnapShot is emptied and glbRelatorioCancelado
    ''' cleared. False (the user told) when the model or its file is missing or cannot be filled.
    ''' parOpcao is kept as the programs pass it (0).
    ''' </summary>
    Public Function supInicializaImpressaoFormatacao(ByVal parCdTipoDocumento As Short, ByVal parNrDocumento As Short, Optional ByVal parNrSequencia As Short = 0,
                                                     Optional ByVal parArquivoSaida As String = "", Optional ByVal parOpcao As Short = 0, Optional ByVal parAbreDocumento As Boolean = True) As Boolean
        supFinalizaImpressaoFormatacao(True)
        glbRelatorioCancelado = False
        ReDimGlbMatrizSnapShot(0)
        Try
            Dim documento = modSUSQL.supLeTabela("SELECT dsDocumento, nmSubDiretorio, nmArquivoFisico, inTipoFormatacao, nrTotalCampos FROM FD_FormataDocumento" &
                                                 " WHERE cdTipoDocumento = ? AND nrDocumento = ? AND nrSequencia = ?", Nothing, parCdTipoDocumento, parNrDocumento, parNrSequencia)
            If documento.Rows.Count = 0 Then
                supSMsgBox("Documento para formatação não cadastrado (tipo " & parCdTipoDocumento & ", documento " & parNrDocumento & ", sequência " & parNrSequencia & ").", MsgBoxStyle.Exclamation)
                Return False
            End If
            Dim linha = documento.Rows(0)
            Dim texto = Function(c As String) If(IsDBNull(linha(c)), "", CStr(linha(c)).Trim())
            Dim tipo = If(IsDBNull(linha("inTipoFormatacao")), 2S, CShort(linha("inTipoFormatacao")))
            Dim extensao = ExtensaoFormatacao(tipo)
            Dim pasta = If(glbPathDatabase <> "", glbPathDatabase, If(modSUFORMS.frmImpressaoFormatacaoDocumento.Caminho <> "", modSUFORMS.frmImpressaoFormatacaoDocumento.Caminho, supCaminhoAplicacao()))
            Dim modelo = CaminhoLocal(Path.Combine(CaminhoLocal(pasta), CaminhoLocal(texto("nmSubDiretorio")), texto("nmArquivoFisico") & extensao))
            Dim saida = If(String.IsNullOrEmpty(parArquivoSaida), Path.Combine(Path.GetTempPath(), texto("nmArquivoFisico")), CaminhoLocal(parArquivoSaida))
            If Not File.Exists(modelo) Then
                supSMsgBox("Modelo do documento não encontrado: " & modelo, MsgBoxStyle.Exclamation)
                Return False
            End If
            If Not LeModelo(modelo) Then Return False
            For Each c As DataRow In modSUSQL.supLeTabela("SELECT D.nrQuery, D.nrCampo, D.nmCampoWord, D.dsPergunta, C.nmCampo, C.tpCampo FROM FD_FormataDocumentoCampoQuery D" &
                                                           " LEFT JOIN FD_FormataCampoQuery C ON C.nrQuery = D.nrQuery AND C.nrCampo = D.nrCampo" &
                                                           " WHERE D.cdTipoDocumento = ? AND D.nrDocumento = ? AND D.nrSequencia = ? ORDER BY D.nrQuery, D.nrCampo",
                                                           Nothing, parCdTipoDocumento, parNrDocumento, parNrSequencia).Rows
                _campos.Add(New CampoDocumento With {.nrQuery = CInt(c("nrQuery")), .nrCampo = CInt(c("nrCampo")),
                            .nmCampoWord = If(IsDBNull(c("nmCampoWord")), "", CStr(c("nmCampoWord")).Trim()), .dsPergunta = If(IsDBNull(c("dsPergunta")), "", CStr(c("dsPergunta")).Trim()),
                            .nmCampo = If(IsDBNull(c("nmCampo")), "", CStr(c("nmCampo")).Trim()), .tpCampo = If(IsDBNull(c("tpCampo")), 10, CInt(c("tpCampo")))})
            Next
            glbFormataDocumento = New typFormataDocumento With {.cdTipoDocumento = parCdTipoDocumento, .nrDocumento = parNrDocumento, .nrSequencia = parNrSequencia,
                .dsDocumento = texto("dsDocumento"), .inTipoFormatacao = tipo, .nmArquivoModelo = modelo, .nmArquivoSaida = saida,
                .nrTotalCampos = If(IsDBNull(linha("nrTotalCampos")), CShort(_campos.Count), CShort(linha("nrTotalCampos"))), .nrRepeticoes = 1}
            _abreDocumento = parAbreDocumento
            Return True
        Catch ex As Exception
            modSUSQL.glbMensagemErroODBC = ex.Message
            supSMsgBox("Não foi possível iniciar a formatação do documento: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    Private Function ExtensaoFormatacao(ByVal parTipo As Short) As String
        Select Case parTipo
            Case 1 : Return ".DOC"
            Case 3 : Return ".SXW"
            Case Else : Return ".EDC"
        End Select
    End Function

    ''' <summary>A path of the programs (Windows' separators) as this machine writes it.</summary>
    Private Function CaminhoLocal(ByVal parCaminho As String) As String
        Return If(parCaminho, "").Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>Reads the model's text: a zip's content.xml, or the file's text (RTF or plain); a
    ''' binary Word file cannot be filled here.</summary>
    Private Function LeModelo(ByVal parArquivo As String) As Boolean
        Dim bytes = File.ReadAllBytes(parArquivo)
        _modeloZip = bytes.Length > 3 AndAlso bytes(0) = &H50 AndAlso bytes(1) = &H4B
        If _modeloZip Then
            Using zip = ZipFile.OpenRead(parArquivo)
                Dim conteudo = zip.GetEntry("content.xml")
                If conteudo Is Nothing Then
                    supSMsgBox("O modelo " & parArquivo & " não tem o conteúdo do documento (content.xml).", MsgBoxStyle.Exclamation)
                    Return False
                End If
                Using leitor As New StreamReader(conteudo.Open(), Encoding.UTF8)
                    _modelo = leitor.ReadToEnd()
                End Using
            End Using
        ElseIf bytes.Length > 3 AndAlso bytes(0) = &HD0 AndAlso bytes(1) = &HCF AndAlso bytes(2) = &H11 AndAlso bytes(3) = &HE0 Then
            supSMsgBox("O modelo " & parArquivo & " está no formato binário do Word, que não pode ser preenchido nesta instalação. Salve-o como RTF.", MsgBoxStyle.Exclamation)
            Return False
        Else
            ' Text in UTF-8 (with its mark or valid as such), else in Windows' code page.
            _codificacao = Encoding.GetEncoding(1252)
            Dim inicio = If(bytes.Length > 2 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF, 3, 0)
            Try
                _modelo = New UTF8Encoding(False, True).GetString(bytes, inicio, bytes.Length - inicio)
                _codificacao = New UTF8Encoding(inicio > 0)
            Catch ex As DecoderFallbackException
                _modelo = _codificacao.GetString(bytes)
            End Try
        End If
        _modeloRTF = Not _modeloZip AndAlso _modelo.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal)
        Return True
    End Function

    ''' <summary>Empties glbMatrizSnapShot down to parUltimo slots (their queries forgotten).</summary>
    Public Sub ReDimGlbMatrizSnapShot(ByVal parUltimo As Integer)
        ReDim glbMatrizSnapShot(Math.Max(0, parUltimo))
        For Each slot In _querysOcorrencias.Keys.Where(Function(s) s > parUltimo).ToList()
            _querysOcorrencias.Remove(slot)
        Next
    End Sub

    ''' <summary>True when the model being formatted holds a field of query parNrQuery.</summary>
    Public Function supSeQueryUtilizada(ByVal parNrQuery As Short) As Boolean
        Return _campos.Any(Function(c) c.nrQuery = parNrQuery)
    End Function

    ''' <summary>A new slot of glbMatrizSnapShot (the last, UBoundGlbMatrizSnapShot) for query
    ''' parNrQuery: its snapshot is opened there next.</summary>
    Public Sub supCriaNovaOcorrencia(ByVal parNrQuery As Short)
        ReDim Preserve glbMatrizSnapShot(UBoundGlbMatrizSnapShot + 1)
        _querysOcorrencias(UBoundGlbMatrizSnapShot) = parNrQuery
    End Sub

    ''' <summary>True when the model uses query parNrQuery; its new slot of glbMatrizSnapShot is then
    ''' made (but for the informative query, which the user answers).</summary>
    Public Function supUtilizaQuery(ByVal parNrQuery As Short) As Boolean
        If Not supSeQueryUtilizada(parNrQuery) Then Return False
        If parNrQuery <> QUERY_INFORMATIVOS Then supCriaNovaOcorrencia(parNrQuery)
        Return True
    End Function

    ''' <summary>Gets the model's informative fields (query 9999) ready for the user to answer
    ''' (the window's "INFORMADOS" service); False when no document is being formatted.</summary>
    Public Function supCarregaCamposInformativos() As Boolean
        If _modelo Is Nothing Then Return False
        glfCamposInformativos.Clear()
        glfCamposInformativos.AddRange(_campos.Where(Function(c) c.nrQuery = QUERY_INFORMATIVOS))
        glfRespostasInformativos.Clear()
        Return True
    End Function

    ''' <summary>Asks the user the informative fields (the window's "INFORMADOS" service).</summary>
    Public Sub supProcessaCamposInformativos()
        modSUFORMS.frmImpressaoFormatacaoDocumento.txtServico.Text = "INFORMADOS"
        modSUFORMS.frmImpressaoFormatacaoDocumento.Show(1)
    End Sub

    ''' <summary>Fills the model with the current values and adds the copy to the output; after the
    ''' nrRepeticoes-th copy the output is written (and opened). The output's file, or "" when it is
    ''' not written yet.</summary>
    Public Function supProcessaImpressaoFormatacao() As String
        If _modelo Is Nothing Then Return ""
        Dim copia = _modelo
        For Each campo In _campos
            copia = PreencheCampo(copia, campo.nmCampoWord, ValorCampo(campo))
        Next
        _copias.Add(copia)
        If _copias.Count <> Math.Max(1, glbFormataDocumento.nrRepeticoes) Then Return ""
        Return GravaDocumento()
    End Function

    ''' <summary>Ends the formatting: copies not yet written go to the output (unless the user
    ''' cancelled); with parLibera the model, its fields and the answers are let go.</summary>
    Public Sub supFinalizaImpressaoFormatacao(ByVal parLibera As Boolean)
        If _modelo IsNot Nothing AndAlso _copias.Count > _copiasGravadas AndAlso Not glbRelatorioCancelado Then GravaDocumento()
        If Not parLibera Then Exit Sub
        _modelo = Nothing
        _campos.Clear()
        _copias.Clear()
        _copiasGravadas = 0
        glfCamposInformativos.Clear()
        glfRespostasInformativos.Clear()
    End Sub

    ''' <summary>The field's value: the user's answer (informative query), the current row of its
    ''' query's first snapshot, or what the program's FDCamposInternos gives for a field the
    ''' snapshot lacks; "" when there is none.</summary>
    Private Function ValorCampo(ByVal parCampo As CampoDocumento) As String
        If parCampo.nrQuery = QUERY_INFORMATIVOS Then
            Dim resposta As String = Nothing
            Return If(glfRespostasInformativos.TryGetValue(parCampo.nrCampo, resposta), resposta, "")
        End If
        Dim slot = _querysOcorrencias.Where(Function(o) o.Value = parCampo.nrQuery AndAlso o.Key <= UBoundGlbMatrizSnapShot).Select(Function(o) o.Key).DefaultIfEmpty(0).Min()
        If slot = 0 Then Return ""
        Dim rs = glbMatrizSnapShot(slot)
        Dim nome = If(parCampo.nmCampo <> "", parCampo.nmCampo, parCampo.nmCampoWord)
        If rs IsNot Nothing AndAlso rs.Table IsNot Nothing AndAlso rs.Table.Columns.Contains(nome) Then
            Return If(rs.EOF, "", Formata(rs(nome).Value, parCampo.tpCampo))
        End If
        Dim retorno As Object = ""
        If clsSuporteVB6.Atual IsNot Nothing Then clsSuporteVB6.Atual.FDCamposInternos(CShort(slot), CShort(parCampo.nrQuery), nome, retorno)
        Return If(clsContainer.EhNulo(retorno), "", CStr(retorno))
    End Function

    ''' <summary>A value as the document shows it by its DAO field type: dates dd/mm/yyyy, currency
    ''' with two decimals, Booleans Sim or Não.</summary>
    Private Function Formata(ByVal parValor As Object, ByVal parTipo As Integer) As String
        If clsContainer.EhNulo(parValor) Then Return ""
        Dim brasil = CultureInfo.GetCultureInfo("pt-BR")
        Select Case parTipo
            Case 1 : Return If(CBool(parValor), "Sim", "Não")
            Case 5 : Return Convert.ToDecimal(parValor).ToString("#,##0.00", brasil)
            Case 8 : Return CDate(parValor).ToString("dd/MM/yyyy", brasil)
            Case Else : Return Convert.ToString(parValor, brasil)
        End Select
    End Function

    ''' <summary>Puts the value in place of the field's marks («nome», also written as RTF's \'ab
    ''' nome \'bb), written as the model's text needs it.</summary>
    Private Function PreencheCampo(ByVal parTexto As String, ByVal parNome As String, ByVal parValor As String) As String
        If parNome = "" Then Return parTexto
        Dim valor = If(_modeloZip, Security.SecurityElement.Escape(parValor), If(_modeloRTF, TextoRTF(parValor), parValor))
        Dim marca = "«" & Regex.Escape(parNome) & "»"
        If _modeloRTF Then marca = "(?:«|\\'ab)" & Regex.Escape(parNome) & "(?:»|\\'bb)"
        Return Regex.Replace(parTexto, marca, Function(m) valor, RegexOptions.IgnoreCase)
    End Function

    Private Function TextoRTF(ByVal parTexto As String) As String
        Dim sb As New StringBuilder()
        For Each c In If(parTexto, "")
            Select Case c
                Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(c)
                Case vbLf(0) : sb.Append("\par ")
                Case vbCr(0)
                Case Else
                    If AscW(c) < 128 Then sb.Append(c) Else sb.Append("\u").Append(AscW(c)).Append("?")
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Writes the copies made so far to the output file (one after the other, a page apart)
    ''' and opens it when asked; the file's path.</summary>
    Private Function GravaDocumento() As String
        Dim arquivo = glbFormataDocumento.nmArquivoSaida & ExtensaoFormatacao(glbFormataDocumento.inTipoFormatacao)
        Dim pasta = Path.GetDirectoryName(arquivo)
        If pasta <> "" Then Directory.CreateDirectory(pasta)
        If _modeloZip Then
            File.Copy(glbFormataDocumento.nmArquivoModelo, arquivo, True)
            Using zip = ZipFile.Open(arquivo, ZipArchiveMode.Update)
                zip.GetEntry("content.xml").Delete()
                Using escritor As New StreamWriter(zip.CreateEntry("content.xml").Open(), New UTF8Encoding(False))
                    escritor.Write(JuntaXML(_copias))
                End Using
            End Using
        Else
            File.WriteAllText(arquivo, If(_modeloRTF, JuntaRTF(_copias), String.Join(vbFormFeed, _copias)), _codificacao)
        End If
        _copiasGravadas = _copias.Count
        If _abreDocumento Then supAbreArquivo(Nothing, arquivo)
        Return arquivo
    End Function

    ''' <summary>RTF copies in the first one's document: each later copy's body (from its first
    ''' \pard) after a page break.</summary>
    Private Function JuntaRTF(ByVal parCopias As List(Of String)) As String
        Dim documento = parCopias(0).TrimEnd()
        If parCopias.Count = 1 Then Return documento
        Dim sb As New StringBuilder(documento.Substring(0, documento.LastIndexOf("}"c)))
        For Each copia In parCopias.Skip(1)
            Dim c = copia.TrimEnd()
            Dim inicio = c.IndexOf("\pard", StringComparison.Ordinal)
            If inicio < 0 Then inicio = c.IndexOf(" "c) + 1
            sb.Append("\page ").Append(c.Substring(inicio, c.LastIndexOf("}"c) - inicio))
        Next
        Return sb.Append("}").ToString()
    End Function

    ''' <summary>content.xml copies in the first one's document: each later copy's text joined to
    ''' the first one's body.</summary>
    Private Function JuntaXML(ByVal parCopias As List(Of String)) As String
        If parCopias.Count = 1 Then Return parCopias(0)
        Dim corpo = Function(d As XDocument)
                        Dim b = d.Descendants().First(Function(e) e.Name.LocalName = "body")
                        Return If(b.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "text"), b)
                    End Function
        Dim documento = XDocument.Parse(parCopias(0))
        Dim destino = corpo(documento)
        For Each copia In parCopias.Skip(1)
            destino.Add(corpo(XDocument.Parse(copia)).Elements())
        Next
        Return documento.Declaration?.ToString() & documento.ToString(SaveOptions.DisableFormatting)
    End Function

    ''' <summary>Stores a document model's file (a .DOC template) in the database: its bytes go to
    ''' FD_FormataArquivo.sbDocumento of the document parCdTipoDocumento/parNrDocumento. False,
    ''' the user told, when the file can't be read or no such document row is there. The last two
    ''' arguments (the caller passes 0, 1) change nothing.</summary>
    Public Function supGravaDocumentoBanco(ByVal parArquivo As String, ByVal parCdTipoDocumento As Short, ByVal parNrDocumento As Short,
                                           Optional ByVal parOpcao1 As Integer = 0, Optional ByVal parOpcao2 As Integer = 0) As Boolean
        Dim conteudo As Byte()
        Try
            conteudo = File.ReadAllBytes(parArquivo)
        Catch ex As Exception
            supSMsgBox("Não foi possível ler o arquivo " & parArquivo & ": " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        If Not modSUSQL.supExecutaSQLParametros("UPDATE FD_FormataArquivo SET sbDocumento = ? WHERE cdTipoDocumento = ? AND nrDocumento = ?",
                                                modSUSQL.glbDataBaseODBC, conteudo, parCdTipoDocumento, parNrDocumento) Then Return False
        If modSUSQL.glbRegistrosExecuteSQL = 0 Then
            supSMsgBox("O documento " & parCdTipoDocumento & "/" & parNrDocumento & " não está cadastrado.", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function
End Module
