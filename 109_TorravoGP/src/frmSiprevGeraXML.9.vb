' Produces a fixed-layout XML export of job positions from the SIPREVCARGOS table, plus a helper
' that strips accents from text. GeraCargoXML builds the document through clsXML: a namespaced
' root, one element identifying the employer, then one cargos element per position row with its
' data, an optional legal act, career and organ. Per-row lookups go through BuscaDescricao. A
' second recordset is opened inside the loop for each position's legal act. The file is saved as
' CARGO.XML in the folder typed in txtNMArquivo.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports SULibrary
Imports VBLibrary
Imports System.Xml
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmSiprevGeraXML
    Inherits frmBase

    ''' <summary>
    ''' Builds the result one character at a time. Accented vowels, ç, ñ and the ordinal marks º and
    ''' ª become their plain uppercase letter. Any other character outside printable ASCII (codes 32
    ''' to 126) becomes a space. For example, "Ação" followed by a tab comes back as "ACAO ".
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha) As Object
        Dim Carac As String
        Dim NovaLinha As String
        Dim Contador As Short

        Carac = ""
        NovaLinha = ""

        For Contador = 1 To VB6Methods.Len6(pLinha)
            On Error GoTo L_funTiraAcentuacao0
            On Error Resume Next

            Carac = Mid(pLinha, Contador, 1)

            Select Case Carac
                Case "á", "à", "â", "ä", "ã"
                    Carac = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    Carac = "A"
                Case "é", "è", "ê", "ë"
                    Carac = "E"
                Case "É", "È", "Ê", "Ë"
                    Carac = "E"
                Case "í", "ì", "î", "ï"
                    Carac = "I"
                Case "Í", "Ì", "Î", "Ï"
                    Carac = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    Carac = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    Carac = "O"
                Case "ú", "ù", "û", "ü"
                    Carac = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    Carac = "U"
                Case "ý", "ÿ"
                    Carac = "Y"
                Case "Ý"
                    Carac = "Y"
                Case "ç"
                    Carac = "C"
                Case "Ç"
                    Carac = "C"
                Case "ñ"
                    Carac = "N"
                Case "Ñ"
                    Carac = "N"
                Case "º"
                    Carac = "O"
                Case "ª"
                    Carac = "A"
                Case Else
                    If Asc(Carac) > 31 And Asc(Carac) < 127 Then
                    Else
                        Carac = " "
                    End If
            End Select

            NovaLinha = NovaLinha & Carac
        Next Contador

        ' Uppercasing at the end also covers plain lowercase letters that the Select left
        ' untouched.
        funTiraAcentuacao = UCase(NovaLinha)

        Exit Function

L_funTiraAcentuacao0:
        Call SULibrary.modSULIB.supSMsgBox("Ocorreu um erro na conversão da acentuação.", MsgBoxStyle.Critical)
        Exit Function
    End Function

    ''' <summary>
    ''' Returns 0 on every early exit (failed query, empty table, cancellation) and -1 only after
    ''' the file has been saved.
    ''' </summary>
    Private Function GeraCargoXML() As Short

        Dim loc As SULibrary.clsXML
        Dim loXMLHead As System.Xml.XmlElement
        Dim loXMLDetalhe, loXMLDado, loXMLCarreira, loXMLOrgao, loXMLAtoLegal, loXmlSiprev As XmlElement
        Dim locmsg As String

        loc = New SULibrary.clsXML()
        locmsg = ""
        Me.pnlAviso.Caption = "Aguarde... Gerando Cargo.XML "
        GeraCargoXML = 0
        ' locCancela is reset here and checked on each row; anything that sets it to -1 while
        ' DoEvents runs stops the export without saving.
        locCancela = 0
        LocTotalReg = 0

        loc.CriaDocumento()
        loc.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")

        loXmlSiprev = loc.CriaElemento("ns2:siprev", Nothing, loXMLHead)
        loc.CriaAtributo(loXmlSiprev, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

        ' loXMLCarreira is reused here for the ente element and is reassigned to each row's
        ' carreira element later on.
        loXMLCarreira = loc.CriaElemento("ente", Nothing, loXmlSiprev)
        loc.CriaAtributo(loXMLCarreira, "siafi", locCdSiafi)
        loc.CriaAtributo(loXMLCarreira, "cnpj", LocCNPJ)

        glbSQL = "SELECT cdCargo,cdCargoAcumulavel,cdContagemTempo,inTecnicoCientifico,dsCarreira, dsOrgao, cdPoderOrgao "
        ' coalesce turns null indicators into empty strings, so those attributes are written as ""
        ' rather than from a null field.
        glbSQL = glbSQL & " ,coalesce(inDedicacaoExclusiva,'') as inDedicacaoExclusiva, coalesce(inAposentadoriaEspecial,'') as inAposentadoriaEspecial"
        glbSQL = glbSQL & " FROM SIPREVCARGOS order by cdCargo"

        ' The position list is read into snpWork, so the per-row query below, which fills
        ' glbSnapShot, does not move this cursor.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Static0Dynamic1, glbPlataforma, snpWork) Then Exit Function

        ' When the table is empty, the message is logged under arqCargo and no file is written.
        If snpWork.EOF Then
            locmsg = "Não há cargos a gerar."
            log.AddMemError(arqCargo, locmsg)
            Exit Function
        End If

        While snpWork.EOF = False
            VB6Methods.DoEvents6()

            If locCancela = -1 Then Exit Function
            loXMLDetalhe = loc.CriaElemento("cargos", Nothing, loXmlSiprev)
            loc.CriaAtributo(loXMLDetalhe, "operacao", "I")

            loXMLDado = loc.CriaElemento("dadosCargo", Nothing, loXMLDetalhe)
            loc.CriaAtributo(loXMLDado, "nome", Strings.Left(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", ""), 60))

            loc.CriaAtributo(loXMLDado, "cargoAcumulacao", snpWork("cdCargoAcumulavel").Value)
            loc.CriaAtributo(loXMLDado, "contagemEspecial", snpWork("cdContagemTempo").Value)
            ' The technical/scientific flag is only passed through when cdCargoAcumulavel is 1.
            ' For example, cdCargoAcumulavel 2 with inTecnicoCientifico 1 writes 0.
            loc.CriaAtributo(loXMLDado, "tecnicoCientifico", If(snpWork("cdCargoAcumulavel").Value <> 1, 0, snpWork("inTecnicoCientifico").Value))
            loc.CriaAtributo(loXMLDado, "dedicacaoExclusiva", snpWork("inDedicacaoExclusiva").Value)
            loc.CriaAtributo(loXMLDado, "aposentadoriaEspecial", snpWork("inAposentadoriaEspecial").Value)

            glbSQL = "Select MovimentoAtoLegalTabela.*, DocumentoLegal.dtPublicacao from MovimentoAtoLegalTabela, DocumentoLegal "
            ' Joins the act movement with DocumentoLegal on year and number to bring in the
            ' publication date; cdCargo is placed straight into the SQL text.
            glbSQL = glbSQL & " where MovimentoAtoLegalTabela.cdTabela = 1 and MovimentoAtoLegalTabela.cdChave = " & snpWork("cdCargo").Value
            glbSQL = glbSQL & " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 7 "
            glbSQL = glbSQL & " and DocumentoLegal.DtAnoDocumentoLegal = MovimentoAtoLegalTabela.dtAnoDocumentoLegal "
            glbSQL = glbSQL & " and DocumentoLegal.NrDocumentoLegal = MovimentoAtoLegalTabela.NrDocumentoLegal "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Static0Dynamic1, glbPlataforma) Then Exit Function

            ' Only the first matching act is used; with no match the atoLegal element is omitted.
            If glbSnapShot.EOF = False Then
                loXMLAtoLegal = loc.CriaElemento("atoLegal", Nothing, loXMLDado)
                ' The local document type is mapped through siprevtipoatolegal, and Val turns an
                ' empty lookup result into 0.
                loc.CriaAtributo(loXMLAtoLegal, "tipoAto", Val(BuscaDescricao("siprevtipoatolegal", glbSnapShot("cdTipoDocumentoLegal").Value, "cdTipoAtoLegal", "cdTipoAtoLegalSiprev", "")))
                loc.CriaAtributo(loXMLAtoLegal, "numero", glbSnapShot("nrDocumentoLegal").Value)
                loc.CriaAtributo(loXMLAtoLegal, "ano", glbSnapShot("dtAnoDocumentoLegal").Value)

                ' Dates are only written when they parse as dates, formatted year-month-day.
                If VB6Methods.IsDate6(glbSnapShot("dtPublicacao").Value) Then loc.CriaAtributo(loXMLAtoLegal, "dataPublicacao", VB6Methods.Format6(glbSnapShot("dtPublicacao").Value, "YYYY-MM-DD", 0, 0))
                If VB6Methods.IsDate6(glbSnapShot("dtInicioValidade").Value) Then loc.CriaAtributo(loXMLAtoLegal, "dataInicioVigencia", VB6Methods.Format6(glbSnapShot("dtInicioValidade").Value, "YYYY-MM-DD", 0, 0))
            End If

            loXMLCarreira = loc.CriaElemento("carreira", Nothing, loXMLDado)
            ' The career name is taken from the same cargo description (dsCargo) and the same
            ' 60-character cut as dadosCargo.
            loc.CriaAtributo(loXMLCarreira, "nome", Strings.Left(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", ""), 60))

            loXMLOrgao = loc.CriaElemento("orgao", Nothing, loXMLCarreira)
            ' Organ name and power are read again from SiprevCargos by cdCargo; the name is cut to
            ' 100 characters.
            loc.CriaAtributo(loXMLOrgao, "nome", Strings.Left(BuscaDescricao("SiprevCargos", snpWork("cdCargo").Value, "cdCargo", "dsOrgao", ""), 100))
            loc.CriaAtributo(loXMLOrgao, "poder", BuscaDescricao("SiprevCargos", snpWork("cdCargo").Value, "cdCargo", "cdPoderOrgao", ""))

            LocTotalReg += 1
            ' The counter is zero-padded to five digits, so the seventh row shows 00007.
            Me.pnlAviso.Caption = "Aguarde...Gerando Cargo XML " & VB6Methods.Format6(LocTotalReg, "00000", 0, 0)
            snpWork.MoveNext()
        End While

        ' Adds a backslash only when the folder lacks one, so "C:\out\" and "C:\out" both give
        ' "C:\out\CARGO.XML".
        If Strings.Right(txtNMArquivo.Text, 1) = "\" Then
            loc.SalvaDocumento(txtNMArquivo.Text & "CARGO.XML")
        Else
            loc.SalvaDocumento(txtNMArquivo.Text & "\CARGO.XML")
        End If
        ' The document is released right after saving, so it must not be reused after this point.
        loc.DestroiDocumento()
        loc = Nothing

        GeraCargoXML = -1

    End Function


End Class
