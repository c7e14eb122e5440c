' Builds an XML document of careers from the SIPREVCARGOS table and saves it as CARREIRAS.XML in
' the folder typed in txtNMArquivo. GeraCarreirasXML creates a root element with an ente child
' holding locCdSiafi and LocCNPJ. It then walks the cargo rows in cdCargo order, adding one
' carreiras element per row with its career data, an optional creation act read through
' glbSnapShot, and its organ. It shares form state (locCancela, LocTotalReg) and shows progress in
' pnlAviso.
Imports SULibrary
Imports VBLibrary
Imports System.Xml

Partial Friend Class frmSiprevGeraXML
	Inherits frmBase

    Private Function GeraCarreirasXML() As Short
        Dim ocarreira As XmlElement
        Dim cargo As XmlElement
        Dim dadosCarreira As XmlElement
        Dim atoCriacao As XmlElement
        Dim orgao As XmlElement
        Dim obj As New SULibrary.clsXML
        ' The cancel flag is cleared so that a cancel from an earlier run cannot stop this one.
        locCancela = 0
        pnlAviso.Caption = "Aguarde... Gerando Carreiras.XML "
        ' The result starts at 0, so every early Exit Function reports failure and no file is
        ' saved.
        GeraCarreirasXML = 0
        LocTotalReg = 0
        obj.CriaDocumento()
        obj.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")
        ocarreira = obj.CriaElemento("ns2:siprev", Nothing, Nothing)
        obj.CriaAtributo(ocarreira, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

        Dim ENTE As XmlElement = obj.CriaElemento("ente", Nothing, ocarreira)
        obj.CriaAtributo(ENTE, "siafi", locCdSiafi)
        obj.CriaAtributo(ENTE, "cnpj", LocCNPJ)

        glbSQL = "SELECT * from SIPREVCARGOS order by cdCargo"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) = True Then
            If snpWork.EOF Then
                ' An empty table logs a message and returns 0 without writing a file.
                log.AddMemError(arqCarreira, "Não há carreiras a gerar.")
                Exit Function
            End If

            Do While Not snpWork.EOF
                ' Letting pending UI events run here is what allows locCancela to change while the
                ' loop is running.
                VB6Methods.DoEvents6()
                If locCancela = True Then
                    Exit Function
                End If
                ' carreira
                cargo = obj.CriaElemento("carreiras", Nothing, ocarreira)
                obj.CriaAtributo(cargo, "operacao", "I")

                dadosCarreira = obj.CriaElemento("dadosCarreira", Nothing, cargo)
                ' The career name is cut to at most 60 characters.
                obj.CriaAtributo(dadosCarreira, "nome", Strings.Left(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dsCargo", ""), 60))
                ' The code is zero-padded to six digits, so cdCargo 42 becomes 000042.
                obj.CriaAtributo(dadosCarreira, "codigoOrigem", VB6Methods.Format6(snpWork("cdCargo").Value, "000000", 0, 0))
                ' A date attribute is written only when the looked-up value parses as a date, and
                ' it is formatted as YYYY-MM-DD.
                If VB6Methods.IsDate6(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dtLeiCargo", "")) Then
                    obj.CriaAtributo(dadosCarreira, "dataCriacao", VB6Methods.Format6(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dtLeiCargo", ""), "YYYY-MM-DD", 0, 0))
                End If
                If VB6Methods.IsDate6(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dtDesativacao", "")) Then
                    obj.CriaAtributo(dadosCarreira, "dataExtincao", VB6Methods.Format6(BuscaDescricao(arqCargo, snpWork("cdCargo").Value, "cdCargo", "dtDesativacao", ""), "YYYY-MM-DD", 0, 0))
                End If
                'MovimentoAto

                glbSQL = "Select MovimentoAtoLegalTabela.*, DocumentoLegal.dtPublicacao from MovimentoAtoLegalTabela, DocumentoLegal "
                ' The cargo code is concatenated into the SQL, and the act is joined to
                ' DocumentoLegal by year and number to get its publication date.
                glbSQL = glbSQL & " where MovimentoAtoLegalTabela.cdTabela = 1 and MovimentoAtoLegalTabela.cdChave = " & snpWork("cdCargo").Value
                glbSQL = glbSQL & " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 7 "
                glbSQL = glbSQL & " and DocumentoLegal.DtAnoDocumentoLegal = MovimentoAtoLegalTabela.dtAnoDocumentoLegal "
                glbSQL = glbSQL & " and DocumentoLegal.NrDocumentoLegal = MovimentoAtoLegalTabela.NrDocumentoLegal "
                ' No recordset is passed here, so the results are read from glbSnapShot. A failed
                ' query aborts the whole export with 0.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
                    Exit Function
                End If


                ' Only the first matching act row is used, and a career with no act gets no
                ' atoCriacao element.
                If Not glbSnapShot.EOF Then
                    atoCriacao = obj.CriaElemento("atoCriacao", Nothing, dadosCarreira)
                    ' The legal document type is mapped through siprevtipoatolegal, and Val turns
                    ' a missing mapping into 0.
                    obj.CriaAtributo(atoCriacao, "tipoAto", Val(BuscaDescricao("siprevtipoatolegal", glbSnapShot("cdTipoDocumentoLegal").Value, "cdTipoAtoLegal", "cdTipoAtoLegalSiprev", "")))
                    obj.CriaAtributo(atoCriacao, "numero", glbSnapShot("nrDocumentoLegal").Value)
                    obj.CriaAtributo(atoCriacao, "ano", glbSnapShot("dtAnoDocumentoLegal").Value)
                    If VB6Methods.IsDate6(glbSnapShot("dtPublicacao").Value) Then
                        obj.CriaAtributo(atoCriacao, "dataPublicacao", VB6Methods.Format6(glbSnapShot("dtPublicacao").Value, "YYYY-MM-DD", 0, 0))
                    End If
                    If VB6Methods.IsDate6(glbSnapShot("dtInicioValidade").Value) Then
                        obj.CriaAtributo(atoCriacao, "dataInicioVigencia", VB6Methods.Format6(glbSnapShot("dtInicioValidade").Value, "YYYY-MM-DD", 0, 0))
                    End If
                End If
                orgao = obj.CriaElemento("orgao", Nothing, dadosCarreira)
                ' The organ name comes from the same SiprevCargos row and is cut to 100
                ' characters.
                obj.CriaAtributo(orgao, "nome", Strings.Left(BuscaDescricao("SiprevCargos", snpWork("cdCargo").Value, "cdCargo", "dsOrgao", ""), 100))
                obj.CriaAtributo(orgao, "poder", BuscaDescricao("SiprevCargos", snpWork("cdCargo").Value, "cdCargo", "cdPoderOrgao", ""))
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde...Gerando Carreiras XML " & VB6Methods.Format6(LocTotalReg, "00000", 0, 0)
                snpWork.MoveNext()
            Loop

            ' This avoids a doubled separator: "C:\Out\" gives "C:\Out\CARREIRAS.XML", and
            ' "C:\Out" gets the backslash added.
            If Strings.Right(txtNMArquivo.Text, 1) = "\" Then
                obj.SalvaDocumento(txtNMArquivo.Text & "CARREIRAS.XML")
            Else
                obj.SalvaDocumento(txtNMArquivo.Text & "\CARREIRAS.XML")
            End If
            obj.DestroiDocumento()
            obj = Nothing
            ' Stored in a Short, True becomes -1, which marks a successful save.
            GeraCarreirasXML = True
        End If
    End Function
End Class
