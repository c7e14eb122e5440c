' Builds a personnel history text file. It gathers the employees of the current company, and of
' every company listed in SOLLERIO_EmpresaAgrupada, into one temporary work table, looks up
' address and bank data for each row, and then writes one fixed-width line per row. Control moves
' company by company: the first company's query creates the table with SELECT ... INTO, and later
' ones append to it with INSERT INTO. Each switch of company database is undone by reopening
' glbCdEmpresa. Progress is shown in pnlAviso, and the shared locCancela flag is checked in each
' loop so the run can be stopped midway.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSQL
Imports SULibrary.udtDSSelecionados
Imports SULibrary.utlCaptura
Imports SULibrary.modSULIB
Imports SULibrary.modNRControle
Imports SULibrary.modSUSQL
Imports SULibrary.modSIS
Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils


Partial Public Class clrGeraTCEPE
Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True (-1 as a Short) only when the run finishes without cancellation. Every early
    ''' exit leaves the default 0.
    ''' </summary>
    Private Function funGeraHistoricoPessoal() As Short

        'DATA INICIAL DA BUSCA DO HISTÓRICO FUNCIONAL 
        LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
        LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

        pnlAviso.Caption = "Aguarde... Gerando Histórico Pessoal"


        '''''' TABELA COM AS EMPRESAS QUE IRÃO RODAR
        Dim LocCodigoTemp As String
        Dim strSQL As String
        ' Index 0 is never used. Index 1 always holds the logged-in company, and grouped companies
        ' are appended after it.
        Dim locCdEmpresas(1) As Short
        Dim LocCodigo As Short

        locCdEmpresas(1) = glbCdEmpresa

        strSQL = "SELECT * FROM SOLLERIO_EmpresaAgrupada"

        ' If the company-group query fails, the function stops before anything is created and
        ' returns 0.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
            Exit Function
        End If

        Do While Not glbSnapShot.EOF
            ' Grows the array by one slot per grouped company. For example, a current company 5
            ' grouped with 7 and 9 gives slots 1..3 = 5, 7, 9.
            ReDim Preserve locCdEmpresas(VB6ArrayMethods.UBound6(locCdEmpresas, 1) + 1)
            locCdEmpresas(VB6ArrayMethods.UBound6(locCdEmpresas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()

        Loop

        'DADOS DA PESSOA !!!!
        locTabWorkAgr = "WorkHistoricoPessoal" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)



        ' Processes the companies in array order, so the logged-in company always comes first and
        ' creates the table.
        For LocCodigo = 1 To VB6ArrayMethods.UBound6(locCdEmpresas, 1)

            If locCancela Then
                Exit For
            End If

            ' The first company's database is already open, so only later companies need
            ' AbreDatabaseEmpresa before querying.
            If LocCodigo > 1 Then
                AbreDatabaseEmpresa(locCdEmpresas(LocCodigo))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & locCdEmpresas(LocCodigo) & ")"

            locTabelaWork = "Funcionario"

            ' A separate employee work table is built only when the end date falls in a different
            ' month/year than glbDtRef, or when the cedência or função filters are set. Otherwise
            ' the query reads Funcionario directly.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            strSQL = ""

            ' Later companies append rows through an explicit column list. This list must match
            ' the column order of the SELECT below, because the table was created from that
            ' SELECT.
            If LocCodigo <> 1 Then
                strSQL = strSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "([CDEMPRESA],[cdPessoa],[dtAdmissao],[dtRescisao],[cdMatricula],[sqContrato],[NrCpf],[cdOrganograma],[CdLotacao],[NrNivel],[cdLogradouro],[cdPais],[cdUF],[cdMunicipio],[NrEndereco],[dscompllogradouro],[sgUF],[dsEndereco],[dsBairro],[cdCEP],[nmMunicipio],[NrFone],[nrCelular],[cdTipoEscolaridade], [NrBancoContaCorrente],[NrAgenciaContaCorrente],[NrContaCorrente],[DgContaCorrente] )"
            End If

            strSQL = strSQL & " Select " & locCdEmpresas(LocCodigo) & " as cdEmpresa, Pessoa.cdPessoa as cdPessoa,"
            strSQL = strSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.NrCpf, "
            strSQL = strSQL & " Lotacao.cdOrganograma, "
            strSQL = strSQL & " Lotacao.CdLotacao, "
            strSQL = strSQL & " Lotacao.NrNivel, "
            strSQL = strSQL & " Pessoa.cdLogradouro, Pessoa.cdPais, Pessoa.cdUF, Pessoa.cdMunicipio, Pessoa.NrEndereco,"
            ' The 255-space literals create address, district and CEP columns 255 characters wide
            ' in the new table. These columns are left blank here and looked up per row
            ' afterwards.
            strSQL = strSQL & " Pessoa.DsComplLogradouro, COALESCE(UnidadeFederacao.SgUf, '  ') AS SGUF, '" & Space(255) & "' as dsEndereco, '" & Space(255) & "' as dsBairro, '" & Space(255) & "' as cdCEP, "
            strSQL = strSQL & " MUNICIPIO.nmMunicipio, Pessoa.nrFone, Pessoa.nrCelular, COALESCE(SOLLERIO_TipoEscolaridadeCargo.cdTipoEscolaridade,0) AS cdTipoEscolaridade, "
            strSQL = strSQL & " Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente , Funcionario.NrContaCorrente , Funcionario.DgContaCorrente "

            ' Only the first company uses SELECT ... INTO, which creates the aggregate table in
            ' the GP work database with the columns of this SELECT.
            If LocCodigo = 1 Then
                strSQL = strSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If

            strSQL = strSQL & " FROM Funcionario "
            strSQL = strSQL & " LEFT JOIN SOLLERIO_TipoEscolaridadeCargo ON (SOLLERIO_TipoEscolaridadeCargo.CDCARGO = Funcionario.cdCargo) ,"
            strSQL = strSQL & " Pessoa "
            strSQL = strSQL & " LEFT JOIN UnidadeFederacao on (UnidadeFederacao.cdUF = Pessoa.cdUF )"

            'Endereco
            strSQL = strSQL & " LEFT JOIN MUNICIPIO ON (MUNICIPIO.CDMUNICIPIO = PESSOA.cdMunicipio "
            strSQL = strSQL & "                       AND MUNICIPIO.CDUF = PESSOA.cdUF "
            strSQL = strSQL & "                       AND MUNICIPIO.cdPais = PESSOA.cdPais )"
            strSQL = strSQL & " , Lotacao"
            strSQL = strSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            strSQL = strSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            strSQL = strSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Persons with a zero CPF are never collected.
            strSQL = strSQL & " AND Pessoa.nrCPF <> 0"

            'MONTAGEM DO FILTRO DE SELEÇÃO DINAMICO
            strSQL = strSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Keeps employees still active (no dtRescisao) or terminated on or after the period
            ' start. The date uses a #mm/dd/yyyy# literal.
            strSQL = strSQL & " AND (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " OR Funcionario.dtRescisao IS NULL )"
            strSQL = strSQL & " order by NrCPF, cdMatricula, sqcontrato "

            ' Only when a separate work table was built is the SQL passed through
            ' subTabWorkFuncionarioSubstituicao with that table's name.
            If locTabelaWork <> "Funcionario" Then
                strSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, strSQL)
            End If

            ' On failure, the logged-in company's database is reopened before leaving, so the
            ' caller is not left pointed at a grouped company.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

            ' Reads back only the rows just inserted for this company, in the same order the file
            ' will be written.
            strSQL = "SELECT * FROM " & locTabWorkAgr
            strSQL = strSQL & " WHERE cdEmpresa = " & locCdEmpresas(LocCodigo)
            strSQL = strSQL & " order by NrCPF, cdMatricula, sqcontrato  "
            If Not supCreateRecordset(strSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            ' The counter restarts per company, so the progress text counts within the current
            ' company's rows.
            LocTotalReg = 0

            Do While Not snpProcesso.EOF
                If locCancela Then
                    Exit Do
                End If

                ' Yields to the UI so the panel updates and a cancel request can set locCancela.
                VB6Methods.DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Atualizando Histórico Pessoal (Empresa " & locCdEmpresas(LocCodigo) & ") " & LocTotalReg & " de " & snpProcesso.RecordCount
                If supAmbienteDesktop Then
                    Form.Refresh()
                End If

                strSQL = ""
                'INFORMAÇÕES DE ENDEREÇO 
                If snpProcesso("cdLogradouro").Value = 0 Then

                    strSQL = "SELECT * FROM ENDERECOPESSOA WHERE CDPESSOA = " & snpProcesso("cdPessoa").Value

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SnpEndereco) Then
                        Exit Function
                    End If
                    If Not SnpEndereco.EOF Then
                        strSQL = strSQL & " dsEndereco = """ & supDuplicaAspas(Trim(SnpEndereco("dsEndereco").Value)) & ""","

                        ' The district is matched by its code together with the person's country,
                        ' state and municipality codes, since a district code alone is not used as
                        ' the key.
                        strSQL = "SELECT * FROM BAIRRO WHERE CDBAIRRO = " & SnpEndereco("cdBairro").Value
                        strSQL = strSQL & " AND cdPais = " & snpProcesso("cdPais").Value
                        strSQL = strSQL & " AND cdUf = " & snpProcesso("cdUF").Value
                        strSQL = strSQL & " AND cdMunicipio = " & snpProcesso("cdMunicipio").Value
                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpBairro) Then
                            Exit Function
                        End If

                        If Not snpBairro.EOF Then
                            strSQL = strSQL & " dsBairro = """ & supDuplicaAspas(Trim(snpBairro("NmBairro").Value)) & ""","
                        End If

                        ' A blank CEP in ENDERECOPESSOA is given as 0 instead of a quoted empty
                        ' value.
                        If Trim(SnpEndereco("cdCep").Value) <> "" Then
                            strSQL = strSQL & " CDCEP = """ & SnpEndereco("cdCep").Value & """"
                        Else
                            strSQL = strSQL & " CDCEP = 0 "
                        End If

                    End If

                Else
                    ' TOP 1 takes a single street position when a street spans several districts
                    ' or positions.
                    strSQL = " SELECT TOP 1 * FROM LOGRADOURO "
                    strSQL = strSQL & " INNER JOIN PosicaoLogradouro ON PosicaoLogradouro.CdPais = LOGRADOURO.CdPais "
                    strSQL = strSQL & "        AND PosicaoLogradouro.cdUf = LOGRADOURO.cdUF "
                    strSQL = strSQL & "        AND PosicaoLogradouro.cdMunicipio = LOGRADOURO.cdMunicipio "
                    strSQL = strSQL & "        AND PosicaoLogradouro.CdLogradouro = LOGRADOURO.cdLogradouro "
                    strSQL = strSQL & " INNER JOIN Bairro ON Bairro.cdPais = PosicaoLogradouro.CdPais "
                    strSQL = strSQL & "        AND Bairro.cdUF = PosicaoLogradouro.cdUF "
                    strSQL = strSQL & "        AND Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio "
                    strSQL = strSQL & "        AND Bairro.cdBairro = PosicaoLogradouro.cdBairro "
                    strSQL = strSQL & "      WHERE LOGRADOURO.CDLOGRADOURO = " & snpProcesso("cdLogradouro").Value
                    strSQL = strSQL & "        AND LOGRADOURO.cdPais = " & snpProcesso("cdPais").Value
                    strSQL = strSQL & "        AND LOGRADOURO.cdUf = " & snpProcesso("cdUF").Value
                    strSQL = strSQL & "        AND LOGRADOURO.cdMunicipio = " & snpProcesso("cdMunicipio").Value

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpLogradouro) Then
                        Exit Function
                    End If

                    If Not snpLogradouro.EOF Then
                        strSQL = strSQL & " dsEndereco = """ & supDuplicaAspas(Trim(snpLogradouro("nmLogradouro").Value)) & ""","
                        strSQL = strSQL & " dsBairro = """ & supDuplicaAspas(Trim(snpLogradouro("NmBairro").Value)) & ""","
                        strSQL = strSQL & " cdCEP = """ & supDuplicaAspas(Trim(snpLogradouro("cdCep").Value)) & """ "
                    End If
                End If

                ' Looks up the latest non-pension bank history entry (tpPensao = 0) for this
                ' contract whose dtHistorico is on or after dtAte. If dtAte is not a valid date,
                ' glbDtRef is used instead.
                strSQL = "SELECT HistoricoBancario.NrContaCorrente , HistoricoBancario.NrAgenciaCC as NrAgenciaContaCorrente, HistoricoBancario.NrBancoCC as NrBancoContaCorrente  , HistoricoBancario.dgContaCorrente FROM HistoricoBancario, Funcionario "
                strSQL = strSQL & " where HistoricoBancario.CdMatricula =funcionario.cdmatricula "
                strSQL = strSQL & " and HistoricoBancario.SqContrato = funcionario.SqContrato "
                strSQL = strSQL & " and HistoricoBancario.tpPensao = 0 "
                strSQL = strSQL & " and HistoricoBancario.dtHistorico = (Select max(dtHistorico) from HistoricoBancario as HGF, Funcionario "
                strSQL = strSQL & " WHERE   dtHistorico >="
                strSQL = strSQL & " #" & VB6Methods.Format6(If(VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte), dadosSelecaoFuncionario.dtAte, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & " and HGF.tpPensao = 0 "
                strSQL = strSQL & " and HGF.CdMatricula =funcionario.cdmatricula "
                strSQL = strSQL & " and HGF.SqContrato = funcionario.SqContrato        "

                strSQL = strSQL & " and funcionario.cdmatricula = " & snpProcesso("cdMatricula").Value
                strSQL = strSQL & " and funcionario.SqContrato = " & snpProcesso("Sqcontrato").Value & " )"
                strSQL = strSQL & " and funcionario.cdmatricula = " & snpProcesso("cdMatricula").Value
                strSQL = strSQL & " and funcionario.SqContrato = " & snpProcesso("Sqcontrato").Value

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    Exit Function
                End If

                ' Val turns the account number and check digit into numbers. For example, "12345X"
                ' becomes 12345.
                If Not glbSnapShot.EOF Then
                    strSQL = strSQL & ", NrBancoContaCorrente = " & glbSnapShot("NrBancoContaCorrente").Value
                    strSQL = strSQL & ", NrAgenciaContaCorrente = " & glbSnapShot("NrAgenciaContaCorrente").Value
                    strSQL = strSQL & ", NrContaCorrente = " & Val(glbSnapShot("NrContaCorrente").Value)
                    strSQL = strSQL & ", DgContaCorrente = " & Val(glbSnapShot("dgContaCorrente").Value)
                End If

                ' The update is keyed by person and company, so every contract of the same person
                ' in that company receives the same values.
                If strSQL <> "" Then
                    strSQL = "UPDATE " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                    strSQL = strSQL & " SET "
                    strSQL = strSQL & strSQL
                    strSQL = strSQL & " WHERE cdPessoa = " & snpProcesso("cdPessoa").Value
                    strSQL = strSQL & " AND cdEmpresa =  " & locCdEmpresas(LocCodigo)
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpProcesso) Then
                        Exit Function
                    End If
                End If

                snpProcesso.MoveNext()
            Loop

            ' Closes the per-company recordset before the next company reuses snpProcesso.
            snpProcesso.Close()
        Next


        ' Restores the logged-in company's database after all companies are processed, whether or
        ' not the loop was cancelled.
        AbreDatabaseEmpresa(glbCdEmpresa)


        ' The file is written only if the run was not cancelled.
        If locCancela = 0 Then
            locTxtNomeArq = ""
            ' The file name is the UG code in six digits, then the competence as MMYYYY, then
            ' HistoricoPessoal.txt. For example, UG 42 gives 000042 followed by the six month-year
            ' digits.
            locTxtNomeArq = VB6Methods.Format6(glfcdUG, "000000", 0, 0) & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MMYYYY", 0, 0) & "HistoricoPessoal.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)
            ' AbreArquivo returns -1 when the file cannot be opened.
            If locNroArquivo = -1 Then
                Exit Function
            End If
            LocTotalReg = 0

            strSQL = "SELECT * FROM " & locTabWorkAgr
            ' cdEmpresa is the last sort key, so the same CPF, registration number and contract
            ' from different companies end up next to each other.
            strSQL = strSQL & " order by NrCPF, cdMatricula, sqcontrato, cdEmpresa "
            If Not supCreateRecordset(strSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Dynaset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF
                If locCancela Then
                    Exit Do
                End If


                VB6Methods.DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Histórico Pessoal " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop Then
                    Form.Refresh()
                End If

                ' Each line starts with six zeros, followed by a 15-digit key.
                LocRegistro = "000000"

                ' With only the logged-in company, the key is registration number plus two-digit
                ' contract, padded to 15 digits. For example, 1234 and 1 give 000000000123401.
                ' With grouped companies, it is a four-digit company code plus 11 digits: 0003 and
                ' 00000123401.
                If VB6ArrayMethods.UBound6(locCdEmpresas, 1) = 1 Then
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "000000000000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "00000000000", 0, 0)
                End If

                ' The CPF field is always 11 digits, and zeros are written when it is not
                ' positive.
                If snpProcesso("nrCPF").Value > 0 Then
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & "00000000000"
                End If

                ' The address is cut or space-padded to exactly 255 characters.
                LocRegistro = LocRegistro & Mid(snpProcesso("dsEndereco").Value, 1, 255) & Space(255 - VB6Methods.Len6(Mid(snpProcesso("dsEndereco").Value, 1, 255)))

                ' Mid keeps the house number at five characters even when formatting produces more
                ' digits. For example, 123456 becomes 12345.
                LocRegistro = LocRegistro & Mid(VB6Methods.Format6(snpProcesso("NrEndereco").Value, "00000", 0, 0), 1, 5)

                ' The complement is cut or padded to 10 characters, and a blank complement becomes
                ' 10 spaces.
                If Trim(snpProcesso("DsComplLogradouro").Value) = "" Then
                    LocRegistro = LocRegistro & Space(10)
                Else
                    LocCodigoTemp = Mid(snpProcesso("DsComplLogradouro").Value, 1, 10)
                    LocRegistro = LocRegistro & LocCodigoTemp & Space(10 - VB6Methods.Len6(LocCodigoTemp))
                End If

                ' The district name is 40 characters, cut or padded.
                If VB6Methods.Len6(Trim(snpProcesso("dsBairro").Value)) > 0 Then
                    LocRegistro = LocRegistro & Mid(snpProcesso("dsBairro").Value, 1, 40) & Space(40 - VB6Methods.Len6(Mid(snpProcesso("dsBairro").Value, 1, 40)))
                Else
                    LocRegistro = LocRegistro & Space(40)
                End If


                ' CEP is written as eight zero-padded digits, or eight zeros when blank.
                If Trim(snpProcesso("cdCep").Value) <> "" Then
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdCep").Value, "00000000", 0, 0)
                Else
                    LocRegistro = LocRegistro & "00000000"
                End If

                ' The municipality name is 40 characters and the state abbreviation is 2, with
                ' spaces when absent.
                If Trim(snpProcesso("nmMunicipio").Value) <> "" Then
                    LocRegistro = LocRegistro & Mid(snpProcesso("nmMunicipio").Value, 1, 40) & Space(40 - VB6Methods.Len6(Mid(snpProcesso("nmMunicipio").Value, 1, 40)))
                Else
                    LocRegistro = LocRegistro & Space(40)
                End If
                If Trim(snpProcesso("sgUF").Value) = "" Then
                    LocRegistro = LocRegistro & Space(2)
                Else
                    LocRegistro = LocRegistro & Mid(snpProcesso("sgUF").Value, 1, 2)
                End If


                ' Each phone number is reduced by TiraMascaraFone, cut to 10 characters, and
                ' zero-padded to 10 digits. A blank number gives ten zeros.
                If Trim(snpProcesso("NrFone").Value) = "" Then
                    LocRegistro = LocRegistro & "0000000000"
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(Mid(TiraMascaraFone(snpProcesso("NrFone").Value), 1, 10), "0000000000", 0, 0)
                End If

                If Trim(snpProcesso("nrCelular").Value) = "" Then
                    LocRegistro = LocRegistro & "0000000000"
                Else
                    LocRegistro = LocRegistro & VB6Methods.Format6(Mid(TiraMascaraFone(snpProcesso("nrCelular").Value), 1, 10), "0000000000", 0, 0)
                End If

                'cdTipoEscolaridade
                LocRegistro = LocRegistro & Mid(snpProcesso("cdTipoEscolaridade").Value, 1, 1)

                'dtAdmissao
                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("dtAdmissao").Value, "ddmmyyyy", 0, 0)

                ' The bank code takes 3 digits and the branch takes 6.
                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("NrBancoContaCorrente").Value, "000", 0, 0)
                LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("NrAgenciaContaCorrente").Value, "000000", 0, 0)

                Dim LocContaCorrente As String
                ' Account number and check digit are joined into one 12-character field, cut or
                ' space-padded. For example, 12345 and 6 give 123456 plus six spaces.
                LocContaCorrente = Trim(snpProcesso("NrContaCorrente").Value) & Trim(snpProcesso("dgContaCorrente").Value)
                If LocContaCorrente = "" Then
                    LocRegistro = LocRegistro & Space(12)
                Else
                    LocRegistro = LocRegistro & Mid(LocContaCorrente, 1, 12) & Space(12 - VB6Methods.Len6(Mid(LocContaCorrente, 1, 12)))
                End If


                ' The line ends with a fixed six-zero field.
                LocRegistro = LocRegistro & "000000"

                TiraEnter()

                VB6FileMethods.FilePrintLine6(1, LocRegistro)
                snpProcesso.MoveNext()
            Loop

            snpProcesso.Close()
        End If

        VB6FileMethods.FileClose6(locNroArquivo)

        ' locCancela stays set if either loop was stopped, and in that case the result stays 0.
        If Not locCancela Then
            funGeraHistoricoPessoal = True
        End If

        ' The aggregate table is dropped whenever the function reaches this point, cancelled or
        ' not. The early Exit Function paths above return before this drop.
        strSQL = "Drop Table " & locTabWorkAgr
        supCreateRecordset(strSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma)


    End Function
End Class
