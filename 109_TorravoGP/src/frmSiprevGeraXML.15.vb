' Builds an XML document describing public bodies (órgãos) from the SiprevOrgaoLotacao table and
' saves it as ORGAO.XML in the folder typed in txtNMArquivo. GeraOrgaoXML first runs a chain of
' configuration checks; each one logs a message through log.AddMemError and stops the run when its
' row is missing. It then walks the organ cursor snpWork and appends one orgaos element per row,
' with its address and, for managing units, its legal act and legal representative. Most lookups
' go through supCreateRecordset without a recordset argument and are then read from the shared
' glbSnapShot, so each such query replaces the result of the previous one and the order of the
' reads matters. Progress is shown in pnlAviso, and the loop polls locCancela between rows,
' leaving at once when it holds -1.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSiprevGeraXML
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' The Boolean result is converted to Short, so a caller sees -1 after the file is saved and 0
    ''' on every early exit, failed query, cancellation or exception. Nothing is written to disk
    ''' unless the loop runs to its end.
    ''' </summary>
    Private Function GeraOrgaoXML() As Short
        Dim ConfigDoc As New SULibrary.clsXML
        Dim dsOrgao As String = ""
        Try
            pnlAviso.Caption = "Aguarde... Gerando Orgao.XML "

            ' Set first so that each Exit Function below returns 0. locCancela and LocTotalReg are
            ' reset so that a previous run's flag or count does not carry over.
            GeraOrgaoXML = False
            locCancela = 0
            LocTotalReg = 0

            Call ConfigDoc.CriaDocumento()
            ' The processing instruction declares ISO-8859-1 as the encoding and marks the
            ' document as standalone.
            Call ConfigDoc.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")


            Dim ElementoRaiz As Xml.XmlElement
            Dim docElement As Xml.XmlElement
            Dim Orgao As Xml.XmlElement
            ' ElementoRaiz is never assigned, so it is Nothing when passed as the parent of
            ' ns2:siprev. docElement is then the parent of ente and of every orgaos element added
            ' in the loop.
            docElement = ConfigDoc.CriaElemento("ns2:siprev", Nothing, ElementoRaiz)
            ' Binds the ns2 prefix that the root element's name uses.
            ConfigDoc.CriaAtributo(docElement, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")
            Dim ElementoENTE As Xml.XmlElement
            ElementoENTE = ConfigDoc.CriaElemento("ente", Nothing, docElement)
            ConfigDoc.CriaAtributo(ElementoENTE, "siafi", locCdSiafi)
            ConfigDoc.CriaAtributo(ElementoENTE, "cnpj", LocCNPJ)
            Dim ElementoOrgao As Xml.XmlElement
            Dim ElementoEndereco As Xml.XmlElement
            Dim ElementoRepresentanteLegal As Xml.XmlElement
            Dim ElementoUnidadeGestora As Xml.XmlElement
            Dim ElementoAtoLegal As Xml.XmlElement

            ' *** CARREGA O RECORDSET DE ÓRGAOS LOTADOS ***
            Dim rsAtoLegal As DAORecordset


            ' This first query only probes the table. Its first row's cdLotacao decides which of
            ' the two joined queries below feeds the loop, and an empty table stops generation
            ' with a log entry.
            glbSQL = "SELECT * from SiprevOrgaoLotacao"
            ' *** Verifica o último, o final, para gerar o arquivo *** 
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
            If glbSnapShot.EOF Then
                Call log.AddMemError(arqOrgao, "Não há órgãos a gerar.")
                Exit Function
            End If
            ' Blank cdLotacao: the table is read against Empresa only, with no join condition, so
            ' each SiprevOrgaoLotacao row is paired with each Empresa row of the main organograma.
            ' Empty sgLotacao and nmLotacao columns give the loop the same column names as in the
            ' other branch.
            If Trim(glbSnapShot("cdLotacao").Value) = "" Then

                glbSQL = "SELECT DISTINCT SiprevOrgaoLotacao.*, Empresa.nmEmpresa, Empresa.nrInscricao, Empresa.cdFilial, "
                glbSQL += " '' as sgLotacao, '' as nmLotacao " & ", Empresa.cdFilial"
                glbSQL += " FROM SiprevOrgaoLotacao, Empresa "
                glbSQL = glbSQL & " Where Empresa.cdOrganograma = " & glbcdOrganogramaPrincipal & " and cdpoder <> 0 "
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWork) Then Exit Function

                If snpWork.EOF Then
                    Call log.AddMemError(arqOrgao, "Não há órgãos a gerar.")
                    Exit Function
                End If
            Else
                ' Filled cdLotacao: each row is joined to Lotacao through cdLotacao and restricted
                ' to Lotacao entries of glbcdOrganogramaPrincipal. Rows with cdpoder 0 are left
                ' out in both branches.
                glbSQL = "SELECT DISTINCT SiprevOrgaoLotacao.*, Empresa.nmEmpresa, Empresa.nrInscricao, "
                glbSQL += " Lotacao.sgLotacao, Lotacao.nmLotacao " & ", Empresa.cdFilial"
                glbSQL += " FROM SiprevOrgaoLotacao, Empresa, Lotacao"
                glbSQL += " Where lotacao.cdlotacao = SiprevOrgaoLotacao.cdLotacao and cdpoder <> 0 "
                glbSQL = glbSQL & " AND lotacao.cdOrganograma =  " & glbcdOrganogramaPrincipal
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, snpWork) Then Exit Function
                If snpWork.EOF Then
                    Call log.AddMemError(arqOrgao, "Não há órgãos a gerar.")
                    Exit Function
                End If
            End If

            ' This pre-check covers every distinct legal document type used with the fixed
            ' cdTabela and cdTipoMovimentoAto filters. Each type must have a matching
            ' siprevtipoatolegal row; otherwise the run stops before any organ is written.
            glbSQL = "Select distinct MovimentoAtoLegalTabela.cdTipoDocumentoLegal from MovimentoAtoLegalTabela, DocumentoLegal "
            glbSQL += " where MovimentoAtoLegalTabela.cdTabela = 4 "
            glbSQL += " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 66 "
            glbSQL += " and DocumentoLegal.DtAnoDocumentoLegal = MovimentoAtoLegalTabela.dtAnoDocumentoLegal "
            glbSQL += " and DocumentoLegal.NrDocumentoLegal = MovimentoAtoLegalTabela.NrDocumentoLegal "

            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsAtoLegal) Then Exit Function
            If rsAtoLegal.EOF = False Then
                Do While rsAtoLegal.EOF = False
                    glbSQL = "Select * from siprevtipoatolegal "
                    ' Val turns a non-numeric or empty code into 0, so such a value is checked as
                    ' type 0.
                    glbSQL = glbSQL & " where cdTipoAtoLegal =  " & Val(rsAtoLegal("cdTipoDocumentoLegal").Value)
                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                    If glbSnapShot.EOF Then
                        Call log.AddMemError(arqOrgao, "Não foram efetuadas as configurações dos tipos de ato legal.")
                        Exit Function
                    End If

                    rsAtoLegal.MoveNext()
                Loop
                rsAtoLegal.Close()
            End If

            ' ** Verifica se o responsável foi configurado
            glbSQL = "SELECT * FROM Responsavel WHERE cdProcesso = 5 "
            ' Responsavel rows with cdProcesso 5 are read again later for representanteLegal.
            ' Requiring one here stops the run before the loop starts.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
            If glbSnapShot.EOF Then
                Call log.AddMemError(arqOrgao, "Não foi configurado o responsável para o processo Ato Legal.")
                Exit Function
            End If

            'verifica se o tipo de empresa ts ta configurado
            glbSQL = "SELECT top 1 cdTipoEmpresaTS  from SiprevTipoEmpresaTS where dsTipoServico = 'S'"
            ' The same query is repeated inside the loop to fill esfera, so this check makes that
            ' attribute expected on every organ.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
            If glbSnapShot.EOF Then
                log.AddMemError(arqOrgao, "Não foi configurado o Tipo de Empresa (TS) Serviço Público.")
                Exit Function
            End If

            ' snpWork is the forward-only cursor chosen above, so each organ row is visited once,
            ' in query order.
            Do While snpWork.EOF = False

                ' *** MONTA O ELEMENTO DO ÓRGÃO ***
                VB6Methods.DoEvents6()
                ' DoEvents6 lets the form process pending events before this test, so a change to
                ' locCancela made during the run is seen here. A value of -1 leaves with 0, and
                ' the partial document is never saved.
                If locCancela = -1 Then
                    Exit Function
                End If
                ' Each row becomes its own orgaos element under the root, marked with operacao I.
                Orgao = ConfigDoc.CriaElemento("orgaos", Nothing, docElement)
                ConfigDoc.CriaAtributo(Orgao, "operacao", "I")
                ElementoOrgao = ConfigDoc.CriaElemento("dadosOrgao", Nothing, Orgao)

                ' *** ESCREVE O ELEMENTO DO ÓRGÃO ***
                ConfigDoc.CriaAtributo(ElementoOrgao, "nome", Strings.Left(Trim(BuscaDescricao("SiprevCargos", snpWork("cdPoder").Value, "cdPoderOrgao", "dsOrgao", "")), 100))
                ConfigDoc.CriaAtributo(ElementoOrgao, "razaoSocial", Strings.Left(Trim(BuscaDescricao("SiprevCargos", snpWork("cdPoder").Value, "cdPoderOrgao", "dsOrgao", "")), 100))
                ConfigDoc.CriaAtributo(ElementoOrgao, "cnpj", snpWork("nrInscricao").Value)

                glbSQL = "SELECT top 1 cdTipoEmpresaTS  from SiprevTipoEmpresaTS where dsTipoSErvico = 'S'"
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                If glbSnapShot.EOF = False Then
                    ' Val turns the code into a number. If no row matches, esfera is simply
                    ' omitted.
                    ConfigDoc.CriaAtributo(ElementoOrgao, "esfera", Val(glbSnapShot("cdTipoEmpresaTS").Value))
                End If

                ConfigDoc.CriaAtributo(ElementoOrgao, "naturezaJuridica", snpWork("cdNaturezaJuridica").Value)
                ' poder is written raw from cdPoder, the same key used for the name lookup.
                ConfigDoc.CriaAtributo(ElementoOrgao, "poder", snpWork("cdPoder").Value)


                ' *** PEGA DADOS DA FILIAL ***
                glbSQL = "SELECT * FROM FILIAL "
                ' cdFilial is concatenated without quotes, so it must hold a numeric value for the
                ' query to run.
                glbSQL = glbSQL & " Where FILIAL.cdFilial = " & snpWork("cdFilial").Value
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                If glbSnapShot.EOF = False Then


                    ' For example, a 10-character value "1133334444" gives dddTelefone "11" and
                    ' telefone "33334444". An 8-character value is written whole with no DDD, and
                    ' any other length writes no telephone at all.
                    If VB6Methods.Len6(glbSnapShot("nrFone").Value) = 10 Then   ' Se digitado com DDD 40010101
                        ConfigDoc.CriaAtributo(ElementoOrgao, "dddTelefone", Strings.Left(glbSnapShot("nrFone").Value, 2))           ' 40
                        ConfigDoc.CriaAtributo(ElementoOrgao, "telefone", Strings.Right(glbSnapShot("nrFone").Value, 8)) ' 10101010
                    ElseIf VB6Methods.Len6(glbSnapShot("nrFone").Value) = 8 Then        ' Se sem
                        ConfigDoc.CriaAtributo(ElementoOrgao, "telefone", glbSnapShot("nrFone").Value)     ' 10101010 
                    End If



                    ' Any non-empty fax keeps only its last 8 characters, so "1133335555" becomes
                    ' "33335555".
                    If VB6Methods.Len6(glbSnapShot("nrFoneFax").Value) <> 0 Then
                        ConfigDoc.CriaAtributo(ElementoOrgao, "fax", Strings.Right(glbSnapShot("nrFoneFax").Value, 8))
                    ElseIf VB6Methods.Len6(glbSnapShot("nrFone").Value) = 8 Then
                        ConfigDoc.CriaAtributo(ElementoOrgao, "telefone", glbSnapShot("nrFoneFax").Value)     ' 10101010 
                    End If
                    ' The email is trimmed and truncated to 40 characters.
                    ConfigDoc.CriaAtributo(ElementoOrgao, "email", Strings.Left(Trim(glbSnapShot("email").Value), 40))


                End If


                ' *** ESCREVE SE É UNIDADE GESTORA OU NÃO ***
                ConfigDoc.CriaAtributo(ElementoOrgao, "gestora", snpWork("inUnidadeGestora").Value)

                ' *** ESCREVE ENDEREÇO DA EMPRESA ***
                glbSQL = "SELECT FILIAL.*, ENDERECOFILIAL.DSENDERECO, ENDERECOFILIAL.CDCEP, ENDERECOFILIAL.CDBAIRRO, BAIRRO.NMBAIRRO FROM FILIAL,ENDERECOFILIAL , BAIRRO "
                ' The address query joins FILIAL, ENDERECOFILIAL and BAIRRO by country, state,
                ' municipality and neighbourhood codes. When no row matches, no endereco element
                ' is written for this organ.
                glbSQL = glbSQL & " Where FILIAL.cdFilial = " & snpWork("cdFilial").Value
                glbSQL = glbSQL & " AND FILIAL.CDFILIAL = ENDERECOFILIAL.CDFILIAL "
                glbSQL = glbSQL & " AND FILIAL.cdPais = Bairro.cdPais AND FILIAL.cdUF = Bairro.cdUF AND FILIAL.cdMunicipio = Bairro.cdMunicipio AND Enderecofilial.cdBAirro = Bairro.cdBairro "
                ' Rotina que verifica se existe o logradouro com seu CEP para ser gravado, caso contrário será gravado o endereço só com numero literal
                If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                If glbSnapShot.EOF = False Then
                    ' With a street code above 0, a second query reads the street and its
                    ' neighbourhood. That query replaces glbSnapShot, so the endereco attributes
                    ' in this branch come from the new result, and an empty result writes no
                    ' endereco.
                    If Val(glbSnapShot("cdLogradouro").Value) > 0 Then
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
                        glbSQL = glbSQL & " where logradouro.cdlogradouro = " & snpWork("cdLogradouro").Value
                        glbSQL = glbSQL & " and logradouro.cdPais = " & snpWork("cdPais").Value
                        glbSQL = glbSQL & " and logradouro.cdmunicipio = " & snpWork("cdMunicipio").Value
                        glbSQL = glbSQL & " and logradouro.cduf = " & snpWork("cdUF").Value
                        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                        If glbSnapShot.EOF = False Then
                            ElementoEndereco = ConfigDoc.CriaElemento("endereco", Nothing, ElementoOrgao)
                            ConfigDoc.CriaAtributo(ElementoEndereco, "logradouro", Strings.Left(Trim(glbSnapShot("dsEndereco").Value), 40))
                            ConfigDoc.CriaAtributo(ElementoEndereco, "numero", glbSnapShot("nrEndereco").Value)
                            If Trim(glbSnapShot("dsComplemento").Value) <> "" Then
                                ConfigDoc.CriaAtributo(ElementoEndereco, "complemento", glbSnapShot("dsComplemento").Value)
                            End If

                            ' In this branch the neighbourhood name is cut to 30 characters; the
                            ' branch without a street code writes NmBairro uncut.
                            ConfigDoc.CriaAtributo(ElementoEndereco, "bairro", Strings.Left(glbSnapShot("NmBairro").Value, 30))
                            ' cep is written only when Val of cdCep is above 0, so an empty or
                            ' zero code omits it.
                            If Val(glbSnapShot("cdCep").Value) > 0 Then
                                ConfigDoc.CriaAtributo(ElementoEndereco, "cep", glbSnapShot("cdCep").Value)
                            End If
                            ' municipio joins cdUF with the first 4 characters of cdMunicipio; for
                            ' example, "35" and "12345" give "351234".
                            ConfigDoc.CriaAtributo(ElementoEndereco, "municipio", glbSnapShot("cdUF").Value & Strings.Left(glbSnapShot("cdMunicipio").Value, 4))
                            glbSnapShot.Close()
                        End If
                    Else
                        ' Without a street code, the address comes straight from the
                        ' FILIAL/ENDERECOFILIAL row already held in glbSnapShot.
                        ElementoEndereco = ConfigDoc.CriaElemento("endereco", Nothing, ElementoOrgao)
                        ConfigDoc.CriaAtributo(ElementoEndereco, "logradouro", Strings.Left(Trim(glbSnapShot("dsEndereco").Value), 40))
                        ConfigDoc.CriaAtributo(ElementoEndereco, "numero", glbSnapShot("nrEndereco").Value)
                        If Trim(glbSnapShot("dsComplemento").Value) <> "" Then
                            ConfigDoc.CriaAtributo(ElementoEndereco, "complemento", glbSnapShot("dsComplemento").Value)
                        End If

                        ConfigDoc.CriaAtributo(ElementoEndereco, "bairro", glbSnapShot("NmBairro").Value)
                        If Val(glbSnapShot("cdCep").Value) > 0 Then
                            ConfigDoc.CriaAtributo(ElementoEndereco, "cep", glbSnapShot("cdCep").Value)
                        End If
                        ConfigDoc.CriaAtributo(ElementoEndereco, "municipio", glbSnapShot("cdUF").Value & Strings.Left(glbSnapShot("cdMunicipio").Value, 4))
                    End If
                End If


                ' Only rows whose inUnidadeGestora equals 1 get a unidadeGestora element with its
                ' act and representative. Other rows carry only the gestora attribute.
                If snpWork("inUnidadeGestora").Value = 1 Then
                    ' *** MONTA O ELEMENTO DO ÓRGÃO GESTOR ***
                    ElementoUnidadeGestora = ConfigDoc.CriaElemento("unidadeGestora", Nothing, ElementoOrgao)

                    ' Monta a máscara
                    dsOrgao = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")

                    glbSQL = "Select MovimentoAtoLegalTabela.*, DocumentoLegal.dtPublicacao from MovimentoAtoLegalTabela, DocumentoLegal "
                    ' Single quotes in the masked code are doubled so that the value stays inside
                    ' the SQL string literal.
                    glbSQL = glbSQL & " where MovimentoAtoLegalTabela.cdTabela = 4 and MovimentoAtoLegalTabela.cdChave = '" & Replace(supEditaMascara(snpWork("cdLotacao").Value, dsOrgao), "'", "''") & "'"
                    glbSQL += " and MovimentoAtoLegalTabela.cdTipoMovimentoAto = 66 "
                    glbSQL += " and DocumentoLegal.DtAnoDocumentoLegal = MovimentoAtoLegalTabela.dtAnoDocumentoLegal "
                    glbSQL += " and DocumentoLegal.NrDocumentoLegal = MovimentoAtoLegalTabela.NrDocumentoLegal "

                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function

                    ' O campo cdLotacao contém o código do órgão.
                    If glbSnapShot.EOF = False Then
                        ' Only the first matching act row is read, and atoLegal is omitted when
                        ' none matches.
                        ElementoAtoLegal = ConfigDoc.CriaElemento("atoLegal", Nothing, ElementoUnidadeGestora)

                        Dim cdDocLegal As Short
                        ' The document type is mapped to cdTipoAtoLegalSiprev. Val gives 0 when
                        ' the mapping row is absent or its value is empty. In that case a message
                        ' box is shown, locCancela is set to -9, and the method returns 0 without
                        ' saving.
                        cdDocLegal = Val(BuscaDescricao("siprevtipoatolegal", glbSnapShot("cdTipoDocumentoLegal").Value, "cdTipoAtoLegal", "cdTipoAtoLegalSiprev", ""))
                        If cdDocLegal = 0 Then
                            supSMsgBox("Não foi efetuada a parametrização dos Tipos de Atos Legais. Geração do arquivo cancelada.", vbInformation + vbOKOnly)
                            locCancela = -9
                            Exit Function
                        Else
                            ConfigDoc.CriaAtributo(ElementoAtoLegal, "tipoAto", cdDocLegal)
                        End If
                        ConfigDoc.CriaAtributo(ElementoAtoLegal, "numero", glbSnapShot("nrDocumentoLegal").Value)
                        ConfigDoc.CriaAtributo(ElementoAtoLegal, "ano", glbSnapShot("dtAnoDocumentoLegal").Value)
                        ' Each date is written only when IsDate6 accepts it, in year-month-day
                        ' form.
                        If VB6Methods.IsDate6(glbSnapShot("dtPublicacao").Value) Then
                            ConfigDoc.CriaAtributo(ElementoAtoLegal, "dataPublicacao", VB6Methods.Format6(glbSnapShot("dtPublicacao").Value, "YYYY-MM-DD", 0, 0))
                        End If
                        If VB6Methods.IsDate6(glbSnapShot("dtInicioValidade").Value) Then
                            ConfigDoc.CriaAtributo(ElementoAtoLegal, "dataInicioVigencia", VB6Methods.Format6(glbSnapShot("dtInicioValidade").Value, "YYYY-MM-DD", 0, 0))
                        End If
                    End If

                    ' ** Verifica se o responsável foi configurado
                    glbSQL = "SELECT * FROM Responsavel WHERE cdProcesso = 5 "
                    ' The earlier responsible-person query runs again because the act lookup
                    ' replaced glbSnapShot. Only the first row supplies the representative.
                    If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
                    If glbSnapShot.EOF = False Then
                        ElementoRepresentanteLegal = ConfigDoc.CriaElemento("representanteLegal", Nothing, ElementoUnidadeGestora)
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "nome", Strings.Left(Trim(glbSnapShot("nmResponsavel").Value), 50))
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "numeroCPF", glbSnapShot("nrCPF").Value)
                        ' The cargo is resolved in two steps: Funcionario by cdMatriculaResp gives
                        ' cdCargo, then arqCargo gives dsCargo, which is trimmed and cut to 50
                        ' characters.
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "cargo", Strings.Left(Trim(BuscaDescricao(arqCargo, BuscaDescricao("Funcionario", glbSnapShot("cdMatriculaResp").Value, "cdMatricula", "cdCargo", ""), "cdCArgo", "dsCargo", "")), 50))

                        ' The representative's phone keeps its first 8 characters and the DDD its
                        ' first 2, whereas the organ's phone takes its last 8.
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "telefone", Strings.Left(Trim(glbSnapShot("nrFoneRespons").Value), 8))
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "dddTelefone", Strings.Left(Trim(glbSnapShot("nrDDDRespons").Value), 2))
                        ConfigDoc.CriaAtributo(ElementoRepresentanteLegal, "email", Strings.Left(Trim(glbSnapShot("dsEmailRespons").Value), 40))
                    End If
                End If

                LocTotalReg += 1
                ' The count is shown zero-padded, so the seventh organ displays 00007.
                pnlAviso.Caption = "Aguarde...Gerando Orgao.XML " & VB6Methods.Format6(LocTotalReg, "00000", 0, 0)

                ' *** PRÓXIMO REGISTRO DO CURSOR ***
                snpWork.MoveNext()

            Loop

            ' *** SALVA E DESTROI O DOCUMENTO XML ***
            If Strings.Right(txtNMArquivo.Text, 1) = "\" Then
                ' Folder and file name are joined with exactly one backslash, so "C:\Saida" and
                ' "C:\Saida\" both lead to C:\Saida\ORGAO.XML.
                Call ConfigDoc.SalvaDocumento(txtNMArquivo.Text & "ORGAO.XML")
            Else
                Call ConfigDoc.SalvaDocumento(txtNMArquivo.Text & "\" & "ORGAO.XML")
            End If
            ' The document is released only after it has been saved.
            Call ConfigDoc.DestroiDocumento()

            ' *** DESTRÓI O OBJETO ***
            ConfigDoc = Nothing

            ' This is the only place where the result becomes True, which is -1 as a Short.
            GeraOrgaoXML = True
        Catch ex As Exception
            ' Any exception shows the translated error text, and the method returns the 0 assigned
            ' earlier; the document is not saved.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
