' Builds the SIPREV dependents XML file for the employees in the form's snpWork recordset.
' GeraDependenteXML first checks that the SIPREV mapping tables have no rows still mapped to code
' 0. It then makes a first pass over snpWork that only logs employees whose dependents lack a
' dependency degree, and stops if the arqDependente log holds errors. A second pass queries each
' employee's dependents and appends one dependentes element per dependent. That element holds a
' dependencias child (with the employee as servidor), plus dadosPessoais, documentos, contato and,
' when data exists, endereco and certidaoNascimento. The result is saved as DEPENDENTES.XML in the
' folder typed in txtNMArquivo; glbSQL, glbItemSelect, locString, locCancela and LocTotalReg serve
' as shared scratch state throughout.
Imports SULibrary

Partial Friend Class frmSiprevGeraXML
    Inherits frmBase

    ''' <summary>
    ''' Returns a Short used as a flag: False converts to 0 and True to -1, so every early Exit
    ''' Function, a cancel and a caught exception all report 0, and only a saved file reports -1.
    ''' </summary>
    Private Function GeraDependenteXML() As Short
        GeraDependenteXML = False

        ' rssql walks the dependents of the current employee, rssql03 holds the employee's own
        ' person data, and rsEndereco and rsCertidao are reopened for each dependent.
        Dim rssql As VBLibrary.DAORecordset
        Dim rssql03 As VBLibrary.DAORecordset
        Dim rsEndereco As VBLibrary.DAORecordset

        Dim rsCertidao As VBLibrary.DAORecordset
        Dim rsAux As VBLibrary.DAORecordset

        Dim xml As New SULibrary.clsXML

        Dim K As System.Xml.XmlElement

        Try
            pnlAviso.Caption = "Aguarde... Gerando Dependente.XML "

            ' Resets the result, the cancel flag and the record counter before any work, so a
            ' previous run's cancel or count does not carry over.
            GeraDependenteXML = 0
            locCancela = 0
            LocTotalReg = 0

            '========================================================================
            'cria o cabecalho do documento XML
            '========================================================================
            xml.CriaDocumento()

            'cria a instrucao de processamento do documento XML
            xml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")

            'ROOT - cria o elemento raiz do documento XML
            Dim lxmlRoot, lxmlIdentificacao, lxmlServidor, lxmlDados, lxmlDependencia, lxmlDocumentos, lxmlEndereco, lxmlContato, lxmlCertidao As System.Xml.XmlElement

            ' The root element carries the ns2 prefix, and the next line declares that prefix's
            ' namespace as an attribute so the prefixed name is bound in the saved file.
            lxmlRoot = xml.CriaElemento("ns2:siprev", Nothing, K)
            xml.CriaAtributo(lxmlRoot, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

            '==================================================================================================================
            'cria o elemento ente
            '==================================================================================================================
            lxmlIdentificacao = xml.CriaElemento("ente", Nothing, lxmlRoot)
            ' The ente element is filled from the form fields locCdSiafi and LocCNPJ, which must
            ' already hold values before this function is called.
            xml.CriaAtributo(lxmlIdentificacao, "siafi", locCdSiafi)
            xml.CriaAtributo(lxmlIdentificacao, "cnpj", LocCNPJ)

            'Tratamento para verificar se os motivos de início da relação de dependência foram configurados - Início
            glbSQL = " Select CDmotivoinicioRelDep From siprevmotivoinicioREldep "
            ' Any row returned here is a local start reason still mapped to SIPREV code 0, meaning
            ' the mapping is incomplete, so the whole generation stops with a logged error.
            glbSQL = glbSQL & " where CDmotivoinicioRelDepSiprev = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsAux) Then Exit Function
            If Not rsAux.EOF Then
                rsAux.Close()
                log.AddMemError(arqDependente, "Não foram configurados os " & "Motivos de Início da Relação de Dependência." & " Geração do arquivo Dependente cancelada.")
                Exit Function
            End If
            rsAux.Close()
            'Tratamento para verificar se os motivos de início da relação de dependência foram configurados - Fim

            'Tratamento para verificar se os motivos de fim da relação de dependência foram configurados - Início
            glbSQL = " Select CDmotivofimRelDep From siprevmotivofimreldep "
            ' Same rule for end reasons: one row still mapped to 0 is enough to stop before any
            ' dependent is written.
            glbSQL = glbSQL & " where CDmotivofimRelDepSiprev = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsAux) Then Exit Function
            If Not rsAux.EOF Then
                rsAux.Close()
                log.AddMemError(arqDependente, "Não foram configurados os " & "Motivos de Fim da Relação de Dependência.")
                Exit Function
            End If
            rsAux.Close()
            'Tratamento para verificar se os motivos de fim da relação de dependência foram configurados - Fim

            glbSQL = " Select cdEstadoCivilSIPREV From SIPREVEstadoCivil "
            ' A marital status mapped to SIPREV code 0 means the '0 - Outros' item was picked,
            ' which the logged message treats as invalid, so generation stops.
            glbSQL = glbSQL & " where cdEstadoCivilSiprev = 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsAux) Then Exit Function
            If Not rsAux.EOF Then
                rsAux.Close()
                log.AddMemError(arqDependente, "Os estados civis SIPREV estão configurados incorretamente, pois o item '0 - Outros' não pode ser selecionado.")
                Exit Function
            End If
            rsAux.Close()

            'Tratamento para verificar se o tipo de dependente do SIPREV foi configurado
            glbSQL = " Select cdGrauDependenciaSiprev From siprevgraudependencia "
            ' Both 0 and NULL count as an unmapped SIPREV dependency type, and either one blocks
            ' the generation.
            glbSQL = glbSQL & " where (cdGrauDependenciaSiprev = 0 or cdGrauDependenciaSiprev is null)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsAux) Then Exit Function
            If Not rsAux.EOF Then
                rsAux.Close()
                log.AddMemError(arqDependente, "Não foram configurados os tipos de dependência SIPREV.")
                Exit Function
            End If
            rsAux.Close()

            ' snpWork must already be open with one row per employee; an empty set is logged and
            ' the function returns 0 without creating a file.
            If snpWork.EOF Then
                log.AddMemError(arqDependente, "Não existem dependente a serem gerados.")
                Exit Function
            End If

            snpWork.MoveFirst()
            ' The first pass does not stop on the first problem: it logs every employee with a
            ' dependent lacking a degree, so the user sees all of them at once.
            While Not snpWork.EOF
                'Tratamento do grau de dependência para cada dependente - Início
                glbSQL = " Select cdgraudependencia From Dependente "
                glbSQL = glbSQL & " where (cdgraudependencia = 0 or cdgraudependencia is null) "
                ' The employee key is concatenated directly into the SQL text as a number.
                glbSQL = glbSQL & " and cdpessoa = " & snpWork("cdPessoa").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsAux) Then Exit Function
                If Not rsAux.EOF Then
                    rsAux.Close()
                    log.AddMemError(arqDependente, "Existe algum dependente do funcionário " & snpWork("NmPessoa").Value & " que não tem configurado o grau de dependência.")
                Else
                    rsAux.Close()
                End If
                snpWork.MoveNext()
            End While
            'Tratamento do grau de dependência para cada dependente - Fim

            If log.AquivoPossuiLogErro(arqDependente) = True Then Exit Function

            ' The second pass restarts snpWork from the first row because the check pass above
            ' left it at EOF.
            snpWork.MoveFirst()
            While Not snpWork.EOF

                'Validação do grau do dependente - Início
                glbSQL = "Select Dependente.* , pessoa.* , siprevgraudependencia.cdGrauDependenciaSiprev"
                glbSQL = glbSQL & " From Dependente"
                glbSQL = glbSQL & " left join Pessoa on (Pessoa.cdPessoa = Dependente.cdPessoadependente)"
                glbSQL = glbSQL & " left join siprevgraudependencia on (Dependente.cdgraudependencia = siprevgraudependencia.cdgraudependencia)"
                glbSQL = glbSQL & " WHERE dependente.cdpessoa = " & snpWork("cdPessoa").Value
                ' inDependente <> 0 keeps only people flagged as dependents, and the non-null
                ' SIPREV degree drops dependents whose local degree has no mapping, so such rows
                ' are silently skipped rather than logged.
                glbSQL = glbSQL & " and Pessoa.inDependente <> 0 " & " and not siprevgraudependencia.cdGrauDependenciaSiprev is null"
                glbSQL = glbSQL & " order by  Dependente.cdPessoa , cdDependente, nmfuncionario"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rssql) Then Exit Function
                'Validação do grau do dependente - Fim


                While Not rssql.EOF
                    ' Processes pending form events once per dependent, so the screen stays
                    ' responsive and a change to locCancela can be seen here; when it equals True
                    ' the function returns 0 and no file is saved.
                    VBLibrary.VB6Methods.DoEvents6()
                    If locCancela = True Then
                        Exit Function
                    End If

                    ' Every dependent gets its own dependentes element directly under the root,
                    ' always marked with operacao I.
                    lxmlDados = xml.CriaElemento("dependentes", Nothing, lxmlRoot)
                    xml.CriaAtributo(lxmlDados, "operacao", "I")

                    lxmlDependencia = xml.CriaElemento("dependencias", Nothing, lxmlDados)
                    'Tratamento do formato das datas de fim e de início
                    If VBLibrary.VB6Methods.IsDate6(rssql("dtFimRelacao").Value) Then xml.CriaAtributo(lxmlDependencia, "dataFimDependencia", VBLibrary.VB6Methods.Format6(rssql("dtFimRelacao").Value, "YYYY-MM-DD", 0, 0))
                    If VBLibrary.VB6Methods.IsDate6(rssql("dtInicioRelacao").Value) Then xml.CriaAtributo(lxmlDependencia, "dataInicioDependencia", VBLibrary.VB6Methods.Format6(rssql("dtInicioRelacao").Value, "YYYY-MM-DD", 0, 0))
                    'Mapeamento do motivo do fim da dependência pela tabela siprevmotivofimreldep
                    xml.CriaAtributo(lxmlDependencia, "finsPrevidenciarios", "0")
                    ' Reason codes of 0 or blank give Val 0, so the reason attributes are omitted;
                    ' positive codes are translated to SIPREV codes through
                    ' modComum.BuscaDescricao, given the table and its two code columns.
                    If Val(rssql("cdMotivoFimRelacao").Value) > 0 Then
                        xml.CriaAtributo(lxmlDependencia, "motivoFimDependencia", modComum.BuscaDescricao("siprevmotivofimreldep", rssql("cdMotivoFimRelacao").Value + 1, "CDmotivofimRelDep", "CDmotivofimRelDepSiprev", ""))
                    End If
                    If Val(rssql("cdMotivoInicioRelacao").Value) > 0 Then
                        'Mapeamento do motivo de início da dependência pela tabela siprevmotivoinicioREldep
                        xml.CriaAtributo(lxmlDependencia, "motivoInicioDependencia", modComum.BuscaDescricao("siprevmotivoinicioREldep", rssql("cdMotivoInicioRelacao").Value, "CDmotivoinicioRelDep", "CDmotivoinicioRelDepSiprev", ""))
                    End If
                    ' Written unconditionally because the query above already excluded rows with a
                    ' null SIPREV degree.
                    xml.CriaAtributo(lxmlDependencia, "tipoDependencia", rssql("cdGrauDependenciaSiprev").Value)

                    glbSQL = "Select pessoa.nmpessoa , pessoa.nrCPF ,PESSOA.DtNascimento , pessoa.nrPis , pessoa.nrIdentidade , "
                    glbSQL = glbSQL & " pessoa.nmmae "
                    glbSQL = glbSQL & " From Funcionario , PESSOA "
                    glbSQL = glbSQL & " where pessoa.cdpessoa = FUNCIONARIO.cdpessoa and pessoa.cdpessoa = " & snpWork("cdPessoa").Value
                    ' Keeps the employee rows with no termination date or with the latest one. A
                    ' person who has one ended and one active contract can match both rows, and
                    ' only the first row is read below.
                    glbSQL = glbSQL & "  and ( Funcionario.dtRescisao is null OR FUNCIONARIO.DTRESCISAO = (SELECT MAX(DTRESCISAO) AS DTRESCISAO FROM FUNCIONARIO WHERE CDPESSOA = " & snpWork("cdPessoa").Value & "))"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rssql03) Then Exit Function

                    ' When no employee row is found, the servidor element is simply not created
                    ' and the dependent is still written.
                    If Not rssql03.EOF Then
                        lxmlServidor = xml.CriaElemento("servidor", Nothing, lxmlDependencia)
                        xml.CriaAtributo(lxmlServidor, "nome", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(rssql03("NmPessoa").Value), 80))
                        ' A CPF or PIS stored as 0 is written as an empty attribute instead of the
                        ' digit 0.
                        If rssql03("nrCPF").Value = 0 Then
                            xml.CriaAtributo(lxmlServidor, "numeroCPF", "")
                        Else
                            xml.CriaAtributo(lxmlServidor, "numeroCPF", rssql03("nrCPF").Value)
                        End If
                        If rssql03("nrPis").Value = 0 Then
                            xml.CriaAtributo(lxmlServidor, "numeroNIT", "")
                        Else
                            xml.CriaAtributo(lxmlServidor, "numeroNIT", rssql03("nrPis").Value)
                        End If
                        ' Unlike the documentos element below, the employee's RG is written only
                        ' when its numeric value is nonzero, trimmed and cut to 20 characters.
                        If Val(rssql03("nrIdentidade").Value) <> 0 Then
                            xml.CriaAtributo(lxmlServidor, "numeroRG", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(rssql03("nrIdentidade").Value), 20))
                        End If
                        If VBLibrary.VB6Methods.IsDate6(rssql03("DtNascimento").Value) Then xml.CriaAtributo(lxmlServidor, "dataNascimento", VBLibrary.VB6Methods.Format6(rssql03("DtNascimento").Value, "YYYY-MM-DD", 0, 0))
                        locString = rssql03("nmMae").Value
                        ' Only the first € in the mother's name is replaced by C, since InStr
                        ' finds only the first match; for example "A€B€" becomes "ACB€". The name
                        ' is then trimmed and cut to 50 characters.
                        If InStr(1, locString, "€") <> 0 Then locString = Microsoft.VisualBasic.Left(rssql03("nmMae").Value, InStr(1, rssql03("nmMae").Value, "€") - 1) & "C" & Microsoft.VisualBasic.Mid(rssql03("nmMae").Value, InStr(1, rssql03("nmMae").Value, "€") + 1)
                        xml.CriaAtributo(lxmlServidor, "nomeMae", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(locString), 50))
                    End If

                    '==================================================================================================================
                    ' cria o elemento dados pessoais
                    '==================================================================================================================
                    lxmlDocumentos = xml.CriaElemento("dadosPessoais", Nothing, lxmlDados)
                    ' A NULL dependent name becomes an empty string before trimming, and any name
                    ' is cut to 80 characters.
                    xml.CriaAtributo(lxmlDocumentos, "nome", Microsoft.VisualBasic.Left(If(modRotinas.IsNull(rssql("NmPessoa").Value) = True, "", Microsoft.VisualBasic.Trim(rssql("NmPessoa").Value)), 80))


                    Dim i_cdEstadoCivil As Short
                    ' The local marital status is translated by BuscaEstadoCivil; a result of 0
                    ' means no SIPREV equivalent, and the attribute is then omitted.
                    i_cdEstadoCivil = Val(BuscaEstadoCivil(rssql("cdEstadoCivil").Value))

                    If Val(i_cdEstadoCivil) <> 0 Then
                        'Atribui o estado civil do SIPREV
                        xml.CriaAtributo(lxmlDocumentos, "estadoCivil", i_cdEstadoCivil)
                    End If
                    'Tratamento do formato da data
                    If VBLibrary.VB6Methods.IsDate6(rssql("DtNascimento").Value) Then xml.CriaAtributo(lxmlDocumentos, "dataNascimento", VBLibrary.VB6Methods.Format6(rssql("DtNascimento").Value, "YYYY-MM-DD", 0, 0))

                    ' Only nationality code 10 produces a value, 76; any other code writes the
                    ' attribute with an empty string.
                    xml.CriaAtributo(lxmlDocumentos, "nacionalidade", (If(rssql("cdNacionalidade").Value = 10, "76", "")))


                    ' Naturalidade is a prefix obtained from ProcuraUF followed by four characters
                    ' of the birth city code. The city code is padded to five digits, four zeros
                    ' are appended and the first four characters are kept: city 123 gives "00123"
                    ' then "001230000", so the prefix is followed by "0012".
                    If rssql("cdCidadeNascimento").Value <> 0 Then
                        glbItemSelect = ProcuraUF(rssql("cdPaisNascimento").Value, rssql("SgEstadoNascimento").Value)
                        ' The first two values taken by supRetiraRetorno are discarded and the
                        ' third becomes the naturalidade prefix, so these three calls must stay in
                        ' this order.
                        supRetiraRetorno()
                        supRetiraRetorno()
                        glbSQL = supRetiraRetorno()
                        glbItemSelect = glbSQL & Microsoft.VisualBasic.Left((VBLibrary.VB6Methods.Format6(rssql("cdCidadeNascimento").Value, "00000", 0, 0) & VBLibrary.VB6Methods.String6(4, "0")), 4)
                    Else
                        ' Without a birth city, naturalidade is written as six zeros.
                        glbItemSelect = VBLibrary.VB6Methods.String6(6, "0")
                    End If
                    xml.CriaAtributo(lxmlDocumentos, "naturalidade", glbItemSelect)

                    ' tpSexo is copied as stored, with no mapping.
                    xml.CriaAtributo(lxmlDocumentos, "sexo", rssql("tpSexo").Value)
                    locString = rssql("nmMae").Value
                    ' Same single € replacement as the servidor mother's name, applied here to the
                    ' dependent's mother's and father's names, each cut to 50 characters.
                    If InStr(1, locString, "€") <> 0 Then locString = Microsoft.VisualBasic.Left(rssql("nmMae").Value, InStr(1, rssql("nmMae").Value, "€") - 1) & "C" & Microsoft.VisualBasic.Mid(rssql("nmMae").Value, InStr(1, rssql("nmMae").Value, "€") + 1)
                    xml.CriaAtributo(lxmlDocumentos, "nomeMae", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(locString), 50))
                    locString = rssql("nmPai").Value
                    If InStr(1, locString, "€") <> 0 Then locString = Microsoft.VisualBasic.Left(rssql("nmPai").Value, InStr(1, rssql("nmPai").Value, "€") - 1) & "C" & Microsoft.VisualBasic.Mid(rssql("nmPai").Value, InStr(1, rssql("nmPai").Value, "€") + 1)
                    xml.CriaAtributo(lxmlDocumentos, "nomePai", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(locString), 50))

                    '==================================================================================================================
                    'cria o elemento documentos
                    '==================================================================================================================
                    lxmlDocumentos = xml.CriaElemento("documentos", Nothing, lxmlDados)

                    ' Same zero-to-empty rule as for the employee: a CPF or PIS of 0 yields an
                    ' empty attribute.
                    If rssql("nrCPF").Value = 0 Then
                        xml.CriaAtributo(lxmlDocumentos, "numeroCPF", "")
                    Else
                        xml.CriaAtributo(lxmlDocumentos, "numeroCPF", rssql("nrCPF").Value)
                    End If

                    If rssql("nrPis").Value = 0 Then
                        xml.CriaAtributo(lxmlDocumentos, "numeroNIT", "")
                    Else
                        xml.CriaAtributo(lxmlDocumentos, "numeroNIT", rssql("nrPis").Value)
                    End If

                    ' Here numeroRG is always written, trimmed and cut to 20 characters, even when
                    ' the identity number is empty.
                    xml.CriaAtributo(lxmlDocumentos, "numeroRG", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(rssql("nrIdentidade").Value), 20))
                    'Tratamento do formato da data
                    If VBLibrary.VB6Methods.IsDate6(rssql("dtExpedicaoIdentidade").Value) Then xml.CriaAtributo(lxmlDocumentos, "dataEmissaoRG", VBLibrary.VB6Methods.Format6(rssql("dtExpedicaoIdentidade").Value, "YYYY-MM-DD", 0, 0))

                    'Tratamento de órgãos expedidores
                    xml.CriaAtributo(lxmlDocumentos, "orgaoExpedidorRG", If(rssql("NmOrgaoIdentidade").Value = "SSP", 1, 99))
                    xml.CriaAtributo(lxmlDocumentos, "ufRG", Microsoft.VisualBasic.Trim(rssql("sgEstadoIdentidade").Value))
                    '===========================================================================================================
                    'cria o elemento contato
                    '===========================================================================================================

                    lxmlContato = xml.CriaElemento("contato", Nothing, lxmlDados)
                    ' Each contact field that fails ValidarCampoNumerico is still written, but as
                    ' an empty attribute, so the contato element always has the same set of phone
                    ' attributes.
                    If Not ValidarCampoNumerico(rssql("nrDDD").Value) Then
                        xml.CriaAtributo(lxmlContato, "dddTelefone", "")
                    Else
                        ' The area code goes through Val, then is trimmed and cut to two
                        ' characters; phone numbers are cut to their first eight characters and
                        ' then trimmed.
                        xml.CriaAtributo(lxmlContato, "dddTelefone", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Val(rssql("nrDDD").Value)), 2))
                    End If
                    If Not ValidarCampoNumerico(rssql("nrFone").Value) Then
                        xml.CriaAtributo(lxmlContato, "telefone", "")
                    Else
                        xml.CriaAtributo(lxmlContato, "telefone", Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Left(rssql("nrFone").Value, 8)))
                    End If
                    If Not ValidarCampoNumerico(rssql("nrDDD").Value) Then
                        xml.CriaAtributo(lxmlContato, "dddCelular", "")
                    Else
                        xml.CriaAtributo(lxmlContato, "dddCelular", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(Val(rssql("nrDDD").Value)), 2))
                    End If
                    If Not ValidarCampoNumerico(rssql("nrcelular").Value) Then
                        xml.CriaAtributo(lxmlContato, "celular", "")
                    Else
                        xml.CriaAtributo(lxmlContato, "celular", Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Left(rssql("nrcelular").Value, 8)))
                    End If

                    ' The email attribute is added only when the trimmed address is not blank, and
                    ' then it is cut to 40 characters.
                    If Microsoft.VisualBasic.Trim(rssql("email").Value) <> "" Then xml.CriaAtributo(lxmlContato, "email", Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Left(rssql("email").Value, 40)))

                    ' Reset for every dependent, so that the municipio attribute further down is
                    ' never attached to the previous dependent's address element.
                    lxmlEndereco = Nothing
                    ' A positive street code selects the address from the street tables, joined by
                    ' country, state, municipality and street code to reach the neighbourhood
                    ' name; otherwise the address comes from the dependent's EnderecoPessoa rows.
                    If Val(rssql("cdLogradouro").Value) > 0 Then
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

                        glbSQL = glbSQL & " where logradouro.cdlogradouro = " & rssql("cdLogradouro").Value
                        glbSQL = glbSQL & " and logradouro.cdPais = " & rssql("cdPais").Value
                        glbSQL = glbSQL & " and logradouro.cdmunicipio = " & rssql("cdMunicipio").Value
                        glbSQL = glbSQL & " and logradouro.cduf = " & rssql("cdUF").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsEndereco) Then Exit Function

                        ' The endereco element is created only when the street row exists; if no
                        ' row matches, the dependent is written without an address.
                        If Not rsEndereco.EOF Then
                            lxmlEndereco = xml.CriaElemento("endereco", Nothing, lxmlDados)
                            xml.CriaAtributo(lxmlEndereco, "logradouro", Microsoft.VisualBasic.Left(rsEndereco("nmLogradouro").Value, 40))
                            ' In this branch, the house number is taken from the employee's
                            ' snpWork row.
                            xml.CriaAtributo(lxmlEndereco, "numero", snpWork("nrEndereco").Value)
                            xml.CriaAtributo(lxmlEndereco, "complemento", "")
                            xml.CriaAtributo(lxmlEndereco, "bairro", Microsoft.VisualBasic.Left(rsEndereco("NmBairro").Value, 30))

                            ' The CEP is written only when its numeric value is positive.
                            If Val(rsEndereco("cdCep").Value) > 0 Then
                                xml.CriaAtributo(lxmlEndereco, "cep", rsEndereco("cdCep").Value)
                            End If

                        End If
                        rsEndereco.Close()
                    Else  ' sem logradouro: o endereço é buscado na tabela EnderecoPessoa
                        ' coalesce turns a missing neighbourhood into an empty name. The
                        ' neighbourhood is matched through the dependent's country, state and
                        ' municipality on Pessoa.
                        glbSQL = " select enderecopessoa.*, coalesce(bairro.nmbairro, '') as nmbairro from enderecopessoa "
                        glbSQL = glbSQL & " left join pessoa on ( ENDERECOPESSOA.CdPessoa = PESSOA.CdPessoa  ) "
                        glbSQL = glbSQL & " left join bairro  on ("
                        glbSQL = glbSQL & " enderecopessoa.cdbairro = bairro.cdbairro and BAIRRO.cdpais = pessoa.cdpais and BAIRRO.cdUF = PESSOA.cdUF and BAIRRO.cdMunicipio = PESSOA.CdMunicipio )"
                        glbSQL = glbSQL & " where enderecopessoa.cdpessoa = " & rssql("cdPessoadependente").Value

                        'seleciona endereco 

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsEndereco) Then Exit Function

                        If Not rsEndereco.EOF Then
                            lxmlEndereco = xml.CriaElemento("endereco", Nothing, lxmlDados)
                            xml.CriaAtributo(lxmlEndereco, "logradouro", Microsoft.VisualBasic.Left(rsEndereco("dsEndereco").Value, 40))
                            ' Number and complement come from the dependent's row in rssql; the
                            ' complement is added only when not blank, cut to 30 characters.
                            xml.CriaAtributo(lxmlEndereco, "numero", rssql("nrEndereco").Value)
                            If Trim(rssql("dscomplLogradouro").Value) <> "" Then
                                xml.CriaAtributo(lxmlEndereco, "complemento", Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Trim(rssql("dscomplLogradouro").Value), 30))
                            End If
                            xml.CriaAtributo(lxmlEndereco, "bairro", Microsoft.VisualBasic.Left(rsEndereco("NmBairro").Value, 30))

                            If Val(rsEndereco("cdCep").Value) > 0 Then
                                xml.CriaAtributo(lxmlEndereco, "cep", rsEndereco("cdCep").Value)
                            End If

                        End If
                        rsEndereco.Close()
                    End If


                    ' The municipality code is the two-digit state code followed by the first four
                    ' characters of the padded city code: state 35 and city 12345 give "35" &
                    ' "1234", that is "351234".
                    glbItemSelect = VBLibrary.VB6Methods.Format6(rssql("cdUF").Value, "00", 0, 0) & Microsoft.VisualBasic.Left((VBLibrary.VB6Methods.Format6(rssql("cdMunicipio").Value, "00000", 0, 0) & VBLibrary.VB6Methods.String6(4, "0")), 4)
                    ' The attribute is written only when one of the two address branches created
                    ' an endereco element for this dependent.
                    If lxmlEndereco IsNot Nothing Then
                        xml.CriaAtributo(lxmlEndereco, "municipio", glbItemSelect)
                    End If

                    '==================================================================================================================
                    '   cria o elemento certidão de nascimento
                    '==================================================================================================================
                    glbSQL = " Select  nmCartorio, nrRegistro, nrLivro, nrFolha, dtRegistro , CDPESSOA  from pessoa"
                    ' InCertidao must equal -1, the value VB uses for True, so the certificate
                    ' element appears only for people flagged as having one.
                    glbSQL = glbSQL & " Where InCertidao =  -1 "

                    glbSQL = glbSQL & " AND  cdPessoa = " & rssql("cdPessoadependente").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapshot, glbPlataforma, rsCertidao) Then Exit Function

                    If Not rsCertidao.EOF Then

                        lxmlCertidao = xml.CriaElemento("certidaoNascimento", Nothing, lxmlDados)

                        ' Only the registration, sheet and book numbers are written, copied as
                        ' stored.
                        xml.CriaAtributo(lxmlCertidao, "numeroTermoCertidao", rsCertidao("nrRegistro").Value)
                        xml.CriaAtributo(lxmlCertidao, "numeroFolhaCertidao", rsCertidao("nrFolha").Value)
                        xml.CriaAtributo(lxmlCertidao, "numeroLivroCertidao", rsCertidao("nrLivro").Value)

                    End If

                    rsCertidao.Close()

                    ' The counter counts written dependents, not employees, and it is shown on the
                    ' panel in a five-digit format.
                    LocTotalReg += 1
                    pnlAviso.Caption = "Aguarde...Gerando Dependente.XML " & VBLibrary.VB6Methods.Format6(LocTotalReg, "00000", 0, 0)
                    rssql.MoveNext()
                End While

                snpWork.MoveNext()

            End While
            rssql.Close()

            ' txtNMArquivo is treated as a folder: a trailing backslash is added only when
            ' missing, so "pasta" and "pasta\" both save to pasta\DEPENDENTES.XML.
            If Microsoft.VisualBasic.Right(txtNMArquivo.Text, 1) = "\" Then
                xml.SalvaDocumento(txtNMArquivo.Text & "DEPENDENTES.XML")
            Else
                xml.SalvaDocumento(txtNMArquivo.Text & "\DEPENDENTES.XML")
            End If
            xml.DestroiDocumento()
            xml = Nothing

            ' The -1 success value is set only after the file is saved and the document released.
            GeraDependenteXML = True
        Catch ex As Exception
            ' Any exception is shown to the user as a translated error message. The function then
            ' returns the 0 set at the start, and no file is saved unless the failure came after
            ' saving.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


End Class
