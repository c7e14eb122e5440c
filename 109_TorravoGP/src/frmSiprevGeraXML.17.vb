' Builds SERVIDOR.XML for the SIPREV export from the person rows already loaded in the form's
' snpWork recordset. GeraServidorXML first writes the root and ente elements. It then checks the
' education and marital-status mapping tables, logging problems under arqServidor, and stops
' before any servidor is written if any error was logged. A second pass over snpWork adds one
' servidores element per row with personal data, documents, contact and address, and every lookup
' query reuses the shared glbSnapShot. The file is saved in the folder typed in txtNMArquivo; the
' function returns -1 only when it reaches its end, and every early exit returns 0.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class frmSiprevGeraXML
    Inherits frmBase
    '==============================================================================================
    '= 1 - DECLARACOES
    '==============================================================================================
    '-----------------------------------------
    '1.2 - Variaveis
    '-----------------------------------------

    '-----------------------------------------
    '1.3 - Variaveis Constantes
    '-----------------------------------------
    '=================================================================================
    '= SERVIDOR.XML
    '=================================================================================
    Private Function GeraServidorXML() As Short
        Dim Ws As clsXML, xmlLinha As System.Xml.XmlElement, xmlserv As System.Xml.XmlElement
        Dim locDataFirmeza As String

        Dim xmlRegistro As System.Xml.XmlElement
        Dim xmlDadosPessoais As System.Xml.XmlElement
        Dim xmlDocumentos As System.Xml.XmlElement
        Dim xmlEndereco As System.Xml.XmlElement
        Dim xmlContato As System.Xml.XmlElement
        Dim xmlRegistroServ As System.Xml.XmlElement

        Ws = New clsXML
        pnlAviso.Caption = "Aguarde... Gerando Servidor.XML "
        ' The return value stays 0 on every early exit, and only the last statement sets -1.
        ' locCancela is cleared so a -1 left from an earlier run does not stop this one, and
        ' LocTotalReg restarts the progress counter.
        GeraServidorXML = 0
        locCancela = 0
        LocTotalReg = 0

        Call Ws.CriaDocumento()
        Ws.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")
        xmlserv = Ws.CriaElemento("ns2:siprev", , xmlLinha)
        ' The ns2 namespace is declared as an attribute on the root, and the child elements below
        ' are written without a prefix.
        Ws.CriaAtributo(xmlserv, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

        ' The ente element carries the form-level SIAFI code and CNPJ once and comes before all
        ' servidores elements under the root.
        xmlRegistro = Ws.CriaElemento("ente", , xmlserv)
        Ws.CriaAtributo(xmlRegistro, "siafi", locCdSiafi)
        Ws.CriaAtributo(xmlRegistro, "cnpj", LocCNPJ)

        ' An empty snpWork is logged as an error and returns 0 without saving any file.
        If snpWork.EOF Then
            log.AddMemError(arqServidor, "Não há servidores a gerar.")
            Exit Function
        End If
        snpWork.MoveFirst()

        '==============================================================
        'Verifica se esta OK a tabela de SiprevEscolaridade
        '==============================================================
        glbSQL = "select top 1 * from SiprevEscolaridade"
        ' A failed query exits with 0. Each supCreateRecordset call refills the shared
        ' glbSnapShot, so every query below replaces the previous result.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF Then
            log.AddMemError(arqServidor, "Não foram configurados os dados de Escolaridade Siprev.")
            glbSnapShot.Close()
            Exit Function
        End If

        ' This pass only validates: each person with a positive education code (cdOcorrencia)
        ' needs a matching row in SiprevEscolaridade. Every missing mapping is logged with its
        ' description and the loop carries on, so all gaps are reported in one run.
        Do While Not snpWork.EOF
            If Val(snpWork!cdOcorrencia.Value) > 0 Then
                glbSQL = "select * from SiprevEscolaridade WHERE cdGrauInstrucao = " & Val(snpWork!cdOcorrencia.Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
                If glbSnapShot.EOF Then
                    log.AddMemError(arqServidor, "Não foram configurados os dados da Escolaridade Siprev para o escolaridade " & snpWork!cdOcorrencia.Value & " (" & BuscaDescricao_2("EventoOcorrencia", snpWork!cdOcorrencia.Value, "cdOcorrencia", 1, "cdEvento", "dsOcorrencia") & ").")
                End If
            End If
            snpWork.MoveNext()
        Loop
        ' The cursor is rewound so the next pass starts again at the first person.
        snpWork.MoveFirst()
        '==============================================================
        'Verifica se esta OK a tabela SiprevEstadoCivil
        '==============================================================
        glbSQL = "select top 1 * from SIPREVEstadoCivil"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
        If glbSnapShot.EOF Then
            log.AddMemError(arqServidor, "Não foram configurados os estados civis SIPREV.")
            glbSnapShot.Close()
            Exit Function
        End If

        '==============================================================
        'Verifica se esta OK a tabela SiprevEstadoCivil
        '==============================================================
        glbSQL = " Select cdEstadoCivilSIPREV From SIPREVEstadoCivil "
        ' A mapping row whose SIPREV code is 0 ('Outros') makes the whole table invalid, so
        ' generation stops before any servidor is written.
        glbSQL = glbSQL & " where cdEstadoCivilSiprev = 0 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            log.AddMemError(arqServidor, "Os estados civis SIPREV estão configurados incorretamente, pois o item '0 - Outros' não pode ser selecionado.")
            Exit Function
        End If
        ' Escolaridade gaps logged in the first pass have not stopped the function yet. This check
        ' stops it here when any error exists for arqServidor.
        If log.AquivoPossuiLogErro(arqServidor) Then Exit Function
        Dim locEstadoCivil As String = ""
        Do While Not snpWork.EOF
            ' DoEvents6 lets the form process events between rows. A locCancela value of -1 ends
            ' generation with 0 and no file saved.
            DoEvents6()
            If locCancela = -1 Then
                Exit Function
            End If
            xmlRegistroServ = Ws.CriaElemento("servidores", , xmlserv)
            Ws.CriaAtributo(xmlRegistroServ, "operacao", "I")
            xmlDadosPessoais = Ws.CriaElemento("dadosPessoais", , xmlRegistroServ)
            locString = snpWork!NmPessoa.Value
            ' InStr finds only the first €, so only that one is replaced by C: "A€B€" becomes
            ' "ACB€".
            If InStr(1, locString, "€") <> 0 Then
                locString = Microsoft.VisualBasic.Left(snpWork!NmPessoa.Value, InStr(1, snpWork!NmPessoa.Value, "€") - 1) & "C" & Mid(snpWork!NmPessoa.Value, InStr(1, snpWork!NmPessoa.Value, "€") + 1)
            End If

            ' The name is trimmed before being cut to 80 characters, so leading spaces do not use
            ' up the limit.
            Ws.CriaAtributo(xmlDadosPessoais, "nome", Microsoft.VisualBasic.Left(Trim(locString), 80))

            ' A zero marital status omits the attribute. A nonzero code whose SIPREV mapping
            ' evaluates to 0 shows a message, sets locCancela to -1 and returns 0, abandoning the
            ' whole file.
            If Val(snpWork!cdEstadoCivil.Value) <> 0 Then
                locEstadoCivil = BuscaEstadoCivil(snpWork!cdEstadoCivil.Value)
                If Val(locEstadoCivil) <> 0 Then
                    Ws.CriaAtributo(xmlDadosPessoais, "estadoCivil", Val(locEstadoCivil))
                Else
                    supSMsgBox("Os estados civis SIPREV estão configurados incorretamente, pois o item '0 - Outros' não pode ser selecionado.", vbInformation)
                    locCancela = -1
                    Exit Function
                End If
            End If

            If IsDate6(snpWork!DtNascimento.Value) Then
                Ws.CriaAtributo(xmlDadosPessoais, "dataNascimento", Format6(snpWork!DtNascimento.Value, "YYYY-MM-DD"))
            End If

            If IsDate6(snpWork!dtObito.Value) Then
                Ws.CriaAtributo(xmlDadosPessoais, "dataFalecimento", Format6(snpWork!dtObito.Value, "YYYY-MM-DD"))
            End If
            ' Nationality code 10 is written as 76, and any other code is written as an empty
            ' attribute.
            Ws.CriaAtributo(xmlDadosPessoais, "nacionalidade", If(snpWork!cdNacionalidade.Value = 10, 76, ""))

            If snpWork!cdCidadeNascimento.Value <> 0 Then
                ' ProcuraUF returns a value for the birth country and state. The third value taken
                ' by supRetiraRetorno becomes the prefix of naturalidade.
                glbItemSelect = ProcuraUF(snpWork!cdPaisNascimento.Value, snpWork!SgEstadoNascimento.Value)
                supRetiraRetorno()
                supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                ' The city is formatted to five digits and its first four are appended after the
                ' prefix. For example, 12345 gives "00012345" & "0000", and the first four
                ' characters are "1234".
                glbItemSelect = glbSQL & Microsoft.VisualBasic.Left(Format6(snpWork!cdCidadeNascimento.Value, "00000") & String6(4, "0"), 4)
            Else
                ' A birth city of 0 is sent as six zeros.
                glbItemSelect = String6(6, "0")
            End If
            Ws.CriaAtributo(xmlDadosPessoais, "naturalidade", glbItemSelect)

            ' The person's cdOcorrencia is translated through SiprevEscolaridade to the SIPREV
            ' education code, and Val turns a missing mapping into 0.
            Ws.CriaAtributo(xmlDadosPessoais, "escolaridade", Val(BuscaDescricao("SiprevEscolaridade", snpWork!cdOcorrencia.Value, "cdgrauInstrucao", "cdGrauInstrucaoSiprev")))

            Ws.CriaAtributo(xmlDadosPessoais, "sexo", snpWork!tpSexo.Value)
            locString = snpWork!nmMae.Value
            If InStr(1, locString, "€") <> 0 Then
                locString = Microsoft.VisualBasic.Left(snpWork!nmMae.Value, InStr(1, snpWork!nmMae.Value, "€") - 1) & "C" & Mid(snpWork!nmMae.Value, InStr(1, snpWork!nmMae.Value, "€") + 1)
            End If
            ' The mother's name is cut to 50 characters before trimming, unlike nome, so leading
            ' spaces count toward the 50.
            Ws.CriaAtributo(xmlDadosPessoais, "nomeMae", Trim(Microsoft.VisualBasic.Left(locString, 50)))
            locString = snpWork!nmPai.Value
            If InStr(1, locString, "€") <> 0 Then
                locString = Microsoft.VisualBasic.Left(snpWork!nmPai.Value, InStr(1, snpWork!nmPai.Value, "€") - 1) & "C" & Mid(snpWork!nmPai.Value, InStr(1, snpWork!nmPai.Value, "€") + 1)
            End If
            Ws.CriaAtributo(xmlDadosPessoais, "nomePai", Trim(Microsoft.VisualBasic.Left(locString, 50)))

            ' The date comes from FunRetornaMenorDataEnte for this person and is written only when
            ' it parses as a date.
            locDataFirmeza = FunRetornaMenorDataEnte(snpWork!cdPessoa.Value)
            If IsDate6(locDataFirmeza) Then
                Ws.CriaAtributo(xmlDadosPessoais, "dataIngressoServicoPublico", Format6(locDataFirmeza, "YYYY-MM-DD"))
            End If
            ' Only cdDeficiente = 1 gives "1", and every other value, including null-like ones,
            ' gives "0".
            Ws.CriaAtributo(xmlDadosPessoais, "deficiente", If(snpWork!cdDeficiente.Value = 1, "1", "0"))
            xmlDocumentos = Ws.CriaElemento("documentos", , xmlRegistroServ)
            Ws.CriaAtributo(xmlDocumentos, "numeroCPF", snpWork!nrCPF.Value)
            Ws.CriaAtributo(xmlDocumentos, "numeroNIT", snpWork!nrPis.Value)
            Ws.CriaAtributo(xmlDocumentos, "numeroRG", snpWork!nrIdentidade.Value)

            If IsDate6(snpWork!dtExpedicaoIdentidade.Value) Then
                Ws.CriaAtributo(xmlDocumentos, "dataEmissaoRG", Format6(snpWork!dtExpedicaoIdentidade.Value, "YYYY-MM-DD"))
            End If
            ' Only the exact text "SSP" maps to issuer code 1, and anything else becomes 99.
            Ws.CriaAtributo(xmlDocumentos, "orgaoExpedidorRG", If(snpWork!NmOrgaoIdentidade.Value = "SSP", 1, 99))
            ' A blank or all-space value is written as the trimmed empty string. A non-blank value
            ' is written as stored, surrounding spaces included. The same rule applies to the CTPS
            ' number and series.
            Ws.CriaAtributo(xmlDocumentos, "ufRG", If(Len6(Trim(snpWork!sgEstadoIdentidade.Value)) = 0, Trim(snpWork!sgEstadoIdentidade.Value), snpWork!sgEstadoIdentidade.Value))
            ' Dots are stripped from the CTPS number after the blank check, so "12.345" is written
            ' as "12345".
            Ws.CriaAtributo(xmlDocumentos, "numeroCTPS", Replace(If(Len6(Trim(snpWork!nrCarteiraProf.Value)) = 0, Trim(snpWork!nrCarteiraProf.Value), snpWork!nrCarteiraProf.Value), ".", ""))
            Ws.CriaAtributo(xmlDocumentos, "serieCTPS", If(Len6(Trim(snpWork!nrseriecarteiraprof.Value)) = 0, Trim(snpWork!nrseriecarteiraprof.Value), snpWork!nrseriecarteiraprof.Value))
            If IsDate6(snpWork!dtExpedicaoCartProf.Value) Then
                Ws.CriaAtributo(xmlDocumentos, "dataEmissaoCTPS", Format6(snpWork!dtExpedicaoCartProf.Value, "YYYY-MM-DD"))
            End If
            Ws.CriaAtributo(xmlDocumentos, "numeroTituloEleitor", snpWork!nrTituloEleitoral.Value)
            Ws.CriaAtributo(xmlDocumentos, "zonaTituloEleitor", snpWork!nrZonaEleitoral.Value)
            Ws.CriaAtributo(xmlDocumentos, "secaoTituloEleitor", snpWork!nrSecaoEleitoral.Value)
            ' The voter-card state code is converted to its abbreviation through the
            ' unidadefederacao table.
            Ws.CriaAtributo(xmlDocumentos, "ufTituloEleitor", BuscaDescricaoGPG("unidadefederacao", snpWork!cdUFCartEleitor.Value, "cdUF", "sgUF"))

            xmlContato = Ws.CriaElemento("contato", , xmlRegistroServ)

            ' Both the phone and mobile DDD come from nrDDD. Val makes it numeric, dropping
            ' leading zeros, so "011" becomes "11".
            Ws.CriaAtributo(xmlContato, "dddTelefone", Trim(Val(snpWork!nrDDD.Value)))
            ' The value is cut to eight characters before hyphens are removed, so a hyphen counts
            ' toward the eight: "1234-5678" becomes "1234-567" and then "1234567".
            Ws.CriaAtributo(xmlContato, "telefone", Replace(Trim(Microsoft.VisualBasic.Left(snpWork!nrFone.Value, 8)), "-", ""))
            Ws.CriaAtributo(xmlContato, "dddCelular", Trim(Val(snpWork!nrDDD.Value)))
            Ws.CriaAtributo(xmlContato, "celular", Replace(Trim(Microsoft.VisualBasic.Left(snpWork!nrcelular.Value, 8)), "-", ""))
            ' The email attribute is written only when the field is non-blank, cut to 40
            ' characters.
            If Trim(snpWork!email.Value) <> "" Then
                Ws.CriaAtributo(xmlContato, "email", Trim(Microsoft.VisualBasic.Left(snpWork!email.Value, 40)))
            End If

            xmlEndereco = Ws.CriaElemento("endereco", , xmlRegistroServ)

            ' A positive cdLogradouro takes the address from the street tables, with the
            ' neighbourhood reached through PosicaoLogradouro. Otherwise the first enderecopessoa
            ' row of the person is used.
            If Val(snpWork!cdLogradouro.Value) > 0 Then
                glbSQL = " select logradouro.* , PosicaoLogradouro.*, bairro.nmbairro from logradouro"
                glbSQL = glbSQL & " left join PosicaoLogradouro on (PosicaoLogradouro.cdpais = logradouro.cdpais"
                glbSQL = glbSQL & " and PosicaoLogradouro.cdmunicipio = logradouro.cdmunicipio"
                glbSQL = glbSQL & " and PosicaoLogradouro.cduf = logradouro.cduf"
                glbSQL = glbSQL & " and PosicaoLogradouro.cdlogradouro = logradouro.cdlogradouro)"
                glbSQL = glbSQL & " left join bairro  on ("
                glbSQL = glbSQL & " PosicaoLogradouro.cdPais = bairro.cdPais"
                glbSQL = glbSQL & " and PosicaoLogradouro.cdmunicipio = bairro.cdmunicipio"
                glbSQL = glbSQL & " and PosicaoLogradouro.cduf = bairro.cduf"
                glbSQL = glbSQL & " and PosicaoLogradouro.cdbairro = bairro.cdbairro)"
                glbSQL = glbSQL & " where logradouro.cdlogradouro = " & Val(snpWork!cdLogradouro.Value)
                glbSQL = glbSQL & " and logradouro.cdPais = " & Val(snpWork!cdPais.Value)
                glbSQL = glbSQL & " and logradouro.cdmunicipio = " & Val(snpWork!cdMunicipio.Value)
                glbSQL = glbSQL & " and logradouro.cduf = " & Val(snpWork!cdUF.Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Ws.CriaAtributo(xmlEndereco, "logradouro", Microsoft.VisualBasic.Left(glbSnapShot!nmLogradouro.Value, 40))
                    Ws.CriaAtributo(xmlEndereco, "numero", snpWork!nrEndereco.Value)
                    ' This branch always writes an empty complemento, even when the person has
                    ' one.
                    Ws.CriaAtributo(xmlEndereco, "complemento", "")

                    Ws.CriaAtributo(xmlEndereco, "bairro", Microsoft.VisualBasic.Left(glbSnapShot!NmBairro.Value, 30))
                    If Val(glbSnapShot!cdCep.Value) > 0 Then
                        Ws.CriaAtributo(xmlEndereco, "cep", glbSnapShot!cdCep.Value)
                    End If
                    ' The municipio written here is replaced in meaning by the coded value set
                    ' after both branches.
                    Ws.CriaAtributo(xmlEndereco, "municipio", glbSnapShot!cdMunicipio.Value)
                End If
                glbSnapShot.Close()
            Else
                ' The fallback coalesces a missing neighbourhood to an empty name and reads the
                ' complement from pessoa. If the person has no enderecopessoa row, endereco ends
                ' up holding only municipio.
                glbSQL = " select top 1 enderecopessoa.*, coalesce(bairro.nmbairro, '') as nmbairro , pessoa.dscomplLogradouro "
                glbSQL = glbSQL & " from enderecopessoa "
                glbSQL = glbSQL & " left join bairro  on ("
                glbSQL = glbSQL & " enderecopessoa.cdbairro = bairro.cdbairro)"
                glbSQL = glbSQL & " left join pessoa on (pessoa.cdpessoa = enderecopessoa.cdpessoa) "
                glbSQL = glbSQL & " where enderecopessoa.cdpessoa = " & Val(snpWork!cdPessoa.Value)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    Ws.CriaAtributo(xmlEndereco, "logradouro", Trim(Microsoft.VisualBasic.Left(glbSnapShot!dsEndereco.Value, 40)))
                    Ws.CriaAtributo(xmlEndereco, "numero", snpWork!nrEndereco.Value)
                    ' The complement is written only when non-blank, cut to 30 characters.
                    If Trim(glbSnapShot!dscomplLogradouro.Value) <> "" Then
                        Ws.CriaAtributo(xmlEndereco, "complemento", Trim(Microsoft.VisualBasic.Left(glbSnapShot!dscomplLogradouro.Value, 30)))
                    End If
                    Ws.CriaAtributo(xmlEndereco, "bairro", Trim(Microsoft.VisualBasic.Left(glbSnapShot!NmBairro.Value, 30)))
                    If Val(glbSnapShot!cdCep.Value) > 0 Then
                        Ws.CriaAtributo(xmlEndereco, "cep", glbSnapShot!cdCep.Value)
                    End If
                    Ws.CriaAtributo(xmlEndereco, "municipio", snpWork!cdMunicipio.Value)
                End If
                glbSnapShot.Close()
            End If

            ' municipio is set again for every servidor, even when no address row was found. It is
            ' the two-digit UF followed by the first four digits of the five-digit municipality.
            ' For example, UF 35 and municipality 50308 give "35" & "5030" = "355030".
            glbItemSelect = (Format6(snpWork!cdUF.Value, "00") & Microsoft.VisualBasic.Left(Format6(snpWork!cdMunicipio.Value, "00000") & String6(4, "0"), 4))
            Ws.CriaAtributo(xmlEndereco, "municipio", glbItemSelect)


            ' The counter is shown on the panel as five digits, so the 42nd servidor shows
            ' "00042".
            LocTotalReg += 1
            pnlAviso.Caption = "Aguarde...Gerando SERVIDOR.XML " & Format6(LocTotalReg, "00000")
            snpWork.MoveNext()

        Loop

        ' A trailing backslash in the typed folder is kept, and otherwise one is added before the
        ' file name.
        If Microsoft.VisualBasic.Right(txtNMArquivo.Text, 1) = "\" Then
            Ws.SalvaDocumento(txtNMArquivo.Text & "SERVIDOR.XML")
        Else
            Ws.SalvaDocumento(txtNMArquivo.Text & "\SERVIDOR.XML")
        End If
        ' The document is released only on this path; reaching here is what makes the function
        ' return -1.
        Ws.DestroiDocumento()
        Ws = Nothing


        GeraServidorXML = -1

    End Function
End Class
