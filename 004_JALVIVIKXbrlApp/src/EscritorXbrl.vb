Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Torravo.Financeira.Comum

Namespace Global.JALVIVIK.Xbrl.Writer

    ''' <summary>
    ''' Writes the balance matrix (MSC) of a period as an XBRL GL instance document, and the same
    ''' rows as the CSV of the matrix. IniciarEscrita opens both in memory and writes the context
    ''' and the period; the caller writes the CSV header lines through EscritorCsv; each
    ''' EscreverEntryDetail adds one gl-cor:entryDetail and one CSV row; SalvarArquivo closes the
    ''' document and writes the XBRL file and, beside it with the extension .csv, the CSV file.
    ''' Nothing reaches the disk before SalvarArquivo.
    ''' </summary>
    Public Class EscritorXbrl

        Private Const cNsXbrli As String = "http://www.xbrl.org/2003/instance"
        Private Const cNsLink As String = "http://www.xbrl.org/2003/linkbase"
        Private Const cNsXlink As String = "http://www.w3.org/1999/xlink"
        Private Const cNsIso4217 As String = "http://www.xbrl.org/2003/iso4217"
        Private Const cNsGlCor As String = "http://www.xbrl.org/int/gl/cor/2015-03-25"
        Private Const cNsGlBus As String = "http://www.xbrl.org/int/gl/bus/2015-03-25"
        Private Const cSchemaRef As String = "http://www.xbrl.org/taxonomy/int/gl/2015-03-25/plt/case-c-b-m-u-t-s/gl-plt-all-2015-03-25.xsd"
        Private Const cEsquemaEntidade As String = "http://siconfi.tesouro.gov.br"
        Private Const cUnidadeMoeda As String = "BRL"
        Private Const cUnidadeSemMedida As String = "NotUsed"

        Private glfNomeArquivo As String
        Private glfEncoding As Encoding
        Private glfContexto As String
        Private glfColunasIC As Integer
        Private glfNumeroLinha As Integer
        Private glfStream As MemoryStream
        Private glfXml As XmlWriter
        Private glfCsv As StringWriter

        ''' <summary>The CSV of the matrix, open between IniciarEscrita and SalvarArquivo.</summary>
        Public ReadOnly Property EscritorCsv As TextWriter
            Get
                Return glfCsv
            End Get
        End Property

        ''' <summary>
        ''' Starts a document: parIdentificadorDaEntidadeInformante is the id of the context that
        ''' every fact refers to, parIdentificadorDaEntidadeNoSimec the entity's identifier,
        ''' parIdentificadorDeRelatorio the period as YYYY-MM, and the dates (yyyy-MM-dd) the base
        ''' date of the context and the start and end of the period covered.
        ''' </summary>
        Public Sub IniciarEscrita(ByVal parNomeArquivo As String, ByVal parEncoding As String, ByVal parIdentificadorDaEntidadeInformante As String, ByVal parIdentificadorDaEntidadeNoSimec As String, ByVal parIdentificadorDeRelatorio As String, ByVal parDataInicio As String, ByVal parDataBase As String, ByVal parDataFinal As String)
            If String.IsNullOrEmpty(parNomeArquivo) Then
                Throw New ArgumentException("Nome do arquivo XBRL não informado (EscritorXbrl).", "parNomeArquivo")
            End If

            glfNomeArquivo = parNomeArquivo
            glfEncoding = Encoding.GetEncoding(parEncoding)
            glfContexto = parIdentificadorDaEntidadeInformante
            glfNumeroLinha = 0
            ' The CSV layout of 2020 and 2021 has a seventh pair of IC/TIPO columns.
            Dim locAno As Integer = 0
            Integer.TryParse(parIdentificadorDeRelatorio.Substring(0, Math.Min(4, parIdentificadorDeRelatorio.Length)), locAno)
            glfColunasIC = If(locAno = 2020 OrElse locAno = 2021, 7, 6)

            glfCsv = New StringWriter(CultureInfo.InvariantCulture)
            glfStream = New MemoryStream()
            ' Not indented: the importer's reader (LeitorXbrl over LeitorXML) finds the identifier,
            ' the period and the entryHeader only where no whitespace node stands before them, and
            ' takes the whole text of xbrlInfo as the kind of balance.
            glfXml = XmlWriter.Create(glfStream, New XmlWriterSettings With {.Encoding = glfEncoding, .Indent = False})

            glfXml.WriteStartDocument()
            glfXml.WriteStartElement("xbrli", "xbrl", cNsXbrli)
            glfXml.WriteAttributeString("xmlns", "link", Nothing, cNsLink)
            glfXml.WriteAttributeString("xmlns", "xlink", Nothing, cNsXlink)
            glfXml.WriteAttributeString("xmlns", "iso4217", Nothing, cNsIso4217)
            glfXml.WriteAttributeString("xmlns", "gl-cor", Nothing, cNsGlCor)
            glfXml.WriteAttributeString("xmlns", "gl-bus", Nothing, cNsGlBus)

            glfXml.WriteStartElement("link", "schemaRef", cNsLink)
            glfXml.WriteAttributeString("xlink", "type", cNsXlink, "simple")
            glfXml.WriteAttributeString("xlink", "href", cNsXlink, cSchemaRef)
            glfXml.WriteEndElement()

            glfXml.WriteStartElement("xbrli", "context", cNsXbrli)
            glfXml.WriteAttributeString("id", glfContexto)
            glfXml.WriteStartElement("xbrli", "entity", cNsXbrli)
            glfXml.WriteStartElement("xbrli", "identifier", cNsXbrli)
            glfXml.WriteAttributeString("scheme", cEsquemaEntidade)
            glfXml.WriteString(parIdentificadorDaEntidadeNoSimec)
            glfXml.WriteEndElement()
            glfXml.WriteEndElement()
            glfXml.WriteStartElement("xbrli", "period", cNsXbrli)
            glfXml.WriteElementString("xbrli", "instant", cNsXbrli, parDataBase)
            glfXml.WriteEndElement()
            glfXml.WriteEndElement()

            EscreverUnidade(cUnidadeMoeda, "iso4217:" & cUnidadeMoeda)
            EscreverUnidade(cUnidadeSemMedida, "xbrli:pure")

            glfXml.WriteStartElement("gl-cor", "accountingEntries", cNsGlCor)

            glfXml.WriteStartElement("gl-cor", "documentInfo", cNsGlCor)
            EscreverFato("gl-cor", "entriesType", cNsGlCor, "trialbalance")
            EscreverFato("gl-cor", "periodCoveredStart", cNsGlCor, parDataInicio)
            EscreverFato("gl-cor", "periodCoveredEnd", cNsGlCor, parDataFinal)
            glfXml.WriteEndElement()

            glfXml.WriteStartElement("gl-cor", "entityInformation", cNsGlCor)
            glfXml.WriteStartElement("gl-bus", "reportingCalendar", cNsGlBus)
            glfXml.WriteStartElement("gl-bus", "reportingCalendarPeriod", cNsGlBus)
            EscreverFato("gl-bus", "periodIdentifier", cNsGlBus, parIdentificadorDeRelatorio)
            glfXml.WriteEndElement()
            glfXml.WriteEndElement()
            glfXml.WriteEndElement()

            ' Every row goes into this one entryHeader.
            glfXml.WriteStartElement("gl-cor", "entryHeader", cNsGlCor)
        End Sub

        ''' <summary>
        ''' Writes one row: the account, one accountSub per complementary element (code as
        ''' accountSubID, type as accountSubType), the amount with two decimals, D for
        ''' parNaturezaMovimento 1 and C for 2, and the kind of balance of parTipoMovimento:
        ''' beginning_balance for the opening balance, ending_balance for the closing one and
        ''' period_change for the debits and credits of the period.
        ''' </summary>
        Public Sub EscreverEntryDetail(ByVal parNivelContabil As String, ByVal parElementos As Dictionary(Of String, String), ByVal parValor As Decimal, ByVal parNaturezaMovimento As Integer, ByVal parTipoMovimento As Integer)
            Dim locValor As String = parValor.ToString("0.00", CultureInfo.InvariantCulture)
            Dim locDebitoCredito As String = CodigoDebitoCredito(parNaturezaMovimento)
            Dim locTipoValor As String = TipoDoValor(parTipoMovimento)

            glfNumeroLinha += 1

            glfXml.WriteStartElement("gl-cor", "entryDetail", cNsGlCor)
            glfXml.WriteStartElement("gl-cor", "lineNumberCounter", cNsGlCor)
            glfXml.WriteAttributeString("contextRef", glfContexto)
            glfXml.WriteAttributeString("unitRef", cUnidadeSemMedida)
            glfXml.WriteAttributeString("decimals", "0")
            glfXml.WriteString(glfNumeroLinha.ToString(CultureInfo.InvariantCulture))
            glfXml.WriteEndElement()

            glfXml.WriteStartElement("gl-cor", "account", cNsGlCor)
            EscreverFato("gl-cor", "accountMainID", cNsGlCor, parNivelContabil)
            If parElementos IsNot Nothing Then
                For Each locElemento In parElementos
                    glfXml.WriteStartElement("gl-cor", "accountSub", cNsGlCor)
                    EscreverFato("gl-cor", "accountSubID", cNsGlCor, locElemento.Value)
                    EscreverFato("gl-cor", "accountSubType", cNsGlCor, locElemento.Key)
                    glfXml.WriteEndElement()
                Next
            End If
            glfXml.WriteEndElement()

            glfXml.WriteStartElement("gl-cor", "amount", cNsGlCor)
            glfXml.WriteAttributeString("contextRef", glfContexto)
            glfXml.WriteAttributeString("unitRef", cUnidadeMoeda)
            glfXml.WriteAttributeString("decimals", "2")
            glfXml.WriteString(locValor)
            glfXml.WriteEndElement()

            EscreverFato("gl-cor", "debitCreditCode", cNsGlCor, locDebitoCredito)

            glfXml.WriteStartElement("gl-cor", "xbrlInfo", cNsGlCor)
            EscreverFato("gl-cor", "xbrlInclude", cNsGlCor, locTipoValor)
            glfXml.WriteEndElement()

            glfXml.WriteEndElement()

            ' CSV: CONTA;IC1;TIPO1;...;ICn;TIPOn;Valor;Tipo_valor;Natureza_valor, the unused IC
            ' columns left empty.
            Dim locLinha As New StringBuilder(parNivelContabil)
            Dim locQtde As Integer = 0
            If parElementos IsNot Nothing Then
                For Each locElemento In parElementos
                    locLinha.AppendFormat(";{0};{1}", locElemento.Value, locElemento.Key)
                    locQtde += 1
                Next
            End If
            For locColuna As Integer = locQtde + 1 To glfColunasIC
                locLinha.Append(";;")
            Next
            locLinha.AppendFormat(";{0};{1};{2}", locValor, locTipoValor, locDebitoCredito)
            glfCsv.WriteLine(locLinha.ToString())
        End Sub

        ''' <summary>
        ''' Closes the document and writes the XBRL file at the name given to IniciarEscrita and
        ''' the CSV beside it, both in the encoding given there.
        ''' </summary>
        Public Sub SalvarArquivo()
            glfXml.WriteEndElement() ' entryHeader
            glfXml.WriteEndElement() ' accountingEntries
            glfXml.WriteEndElement() ' xbrl
            glfXml.WriteEndDocument()
            glfXml.Flush()
            glfXml.Close()

            File.WriteAllBytes(glfNomeArquivo, glfStream.ToArray())
            File.WriteAllText(Path.ChangeExtension(glfNomeArquivo, ".csv"), glfCsv.ToString(), glfEncoding)

            glfStream.Dispose()
            glfCsv.Dispose()
            glfXml = Nothing
            glfStream = Nothing
            glfCsv = Nothing
        End Sub

        Private Sub EscreverUnidade(ByVal parId As String, ByVal parMedida As String)
            glfXml.WriteStartElement("xbrli", "unit", cNsXbrli)
            glfXml.WriteAttributeString("id", parId)
            glfXml.WriteElementString("xbrli", "measure", cNsXbrli, parMedida)
            glfXml.WriteEndElement()
        End Sub

        ''' <summary>A fact of text: the element with its contextRef and the value.</summary>
        Private Sub EscreverFato(ByVal parPrefixo As String, ByVal parNome As String, ByVal parNamespace As String, ByVal parValor As String)
            glfXml.WriteStartElement(parPrefixo, parNome, parNamespace)
            glfXml.WriteAttributeString("contextRef", glfContexto)
            glfXml.WriteString(parValor)
            glfXml.WriteEndElement()
        End Sub

        Private Shared Function CodigoDebitoCredito(ByVal parNaturezaMovimento As Integer) As String
            Select Case parNaturezaMovimento
                Case 1
                    Return "D"
                Case 2
                    Return "C"
                Case Else
                    Throw New ArgumentOutOfRangeException("parNaturezaMovimento", parNaturezaMovimento, "Natureza do movimento deve ser 1 (débito) ou 2 (crédito).")
            End Select
        End Function

        Private Shared Function TipoDoValor(ByVal parTipoMovimento As Integer) As String
            Select Case CType(parTipoMovimento, enuTipoMovimento)
                Case enuTipoMovimento.SaldoInicial
                    Return "beginning_balance"
                Case enuTipoMovimento.MovimentoPeriodico, enuTipoMovimento.MovimentoDeTransferencia
                    Return "period_change"
                Case enuTipoMovimento.SaldoFinal
                    Return "ending_balance"
                Case Else
                    Throw New ArgumentOutOfRangeException("parTipoMovimento", parTipoMovimento, "Tipo de movimento sem tipo de valor na MSC.")
            End Select
        End Function

    End Class

End Namespace
