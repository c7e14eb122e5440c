' Produces a fixed-width text export of employee registration data for the selected employees.
' GeraServidor opens the output file and builds an employee query from dadosSelecaoFuncionario,
' using a temporary work table when the selection needs one. It skips employees whose transfer
' history in the start year falls outside the period. For each employee it keeps, it writes a type
' 1 line, a type 2 line per dependent and a type 3 line per prior service period. A type 0 header
' goes out with the first employee and a trailer of nines at the end. Every query reuses the
' shared glbSQL text and the shared recordsets snpProcesso, glbSnapShot and snpWk2, so each result
' must be read before the next query replaces it.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6TypeFunctions
Imports SULibrary
Imports GP.Com.Acesso
Imports GP.Acesso
Imports SUControls


Partial Friend Class frmPridemexGera
    Inherits frmBase
    ''' <summary>
    ''' Returns 0 on any failure or cancel. After a full run it returns True, which a Short holds as
    ''' -1. Each field is appended to locRegistro in a fixed order and width. The file layout
    ''' depends entirely on the order of the steps below, so inserting, removing or resizing a field
    ''' shifts every field that follows it.
    ''' </summary>
    Private Function GeraServidor() As Short
        ' These address parts are reset for every employee and then filled from either
        ' EnderecoPessoa or the Logradouro tables. The neighbourhood code is then used to look up
        ' the neighbourhood, city and state, and the postal code is written at the end of the type
        ' 1 line.
        Dim locEndereco As String = ""
        Dim locBairro As Short
        Dim locCep As Double
        Dim intContador As Short
        ' This recordset is used only to test whether a dependent's person record has a name
        ' matching 'Dependente%'.
        Dim snpFuncao As DAORecordset

        pnlAviso.Caption = "Aguarde... Gerando Dados Cadastrais do Servidor."
        ' Setting 0 first means every Exit Function below reports failure without further
        ' assignment.
        GeraServidor = 0
        locTxtNomeArq = "ADMPREVSERV.TXT"
        ' AbreArquivo signals failure with -1. In that case nothing is written and the function
        ' returns 0.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo <> -1 Then
            LocTotalReg = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' An organogram code of 0 means none was chosen. The principal organogram is written
            ' back into the selection, so the later query filter and funSQLSelecao both see it.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The header level is the deeper of the totalisation and page-break levels. For
            ' example, totalisation 2 and page break 3 give 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            locTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                ' The mask length is the length of the lotação text built at the header level. It
                ' stays 0 when neither level is set.
                locTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."
            locTabelaWork = "Funcionario"
            ' A work table is built when the end date's month/year differs from glbDtRef, or when
            ' the cedência or função option is on. Its name is "Work" plus the Timer value in six
            ' digits, for example 3725 gives "Work003725".
            If If(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy"), True, False) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & Format6(Timer6(), "000000")
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Pessoa.cdPessoa is aliased as Pessoa, which is the column read later as
            ' snpProcesso("PESSOA") for the birthplace, address, dependent and service-history
            ' queries.
            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel "

            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "

            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' People with a CPF of zero are never exported.
            glbSQL = glbSQL & " AND Pessoa.nrCPF <> 0"

            ' With optAdmitidos, only employees admitted inside the period are taken. Otherwise,
            ' everyone admitted up to the end date is taken. Dates go in mm/dd/yyyy between #
            ' marks, the Access SQL date literal form.
            If optAdmitidos.Value Then
                glbSQL = glbSQL & " and Funcionario.DtAdmissao Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
            Else
                glbSQL = glbSQL & " and Funcionario.DtAdmissao <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
            End If

            ' funSQLSelecao receives the work table name and the selection and adds further filter
            ' text. It must come before ORDER BY, because anything added after the ORDER BY clause
            ' would break the query.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Inclusion class "A" sorts by name. Any other value sorts by matricula and contract.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                glbSQL = glbSQL & " order by Pessoa.NmFuncionario "
            Else
                glbSQL = glbSQL & " order by cdMatricula, sqcontrato "
            End If

            ' The finished query text is passed with the work table name, and the returned text
            ' replaces glbSQL. This runs only when a work table was created.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            ' If the employee query fails, the function exits with 0 before the header or trailer
            ' is written.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpProcesso) = True Then
                Do While snpProcesso.EOF = False
                    locValor = 0
                    ' Cancellation is checked once per employee, before any line for that employee
                    ' is written, so a cancel never leaves a half-built employee block. DoEvents6
                    ' keeps the form responsive during the long loop.
                    If locCancela <> 0 Then Exit Do
                    DoEvents6()
                    ' The counter counts employees read, including those later skipped by the
                    ' transfer filter, so the progress text and the header test both use it.
                    LocTotalReg += 1

                    pnlAviso.Caption = "Aguarde...Gerando Dados Cadastrais do Servidor " & LocTotalReg & " de " & snpProcesso.RecordCount
                    ' The period bounds are kept as dd/mm/yyyy text and turned back into dates
                    ' with CDate6 wherever a year or month is compared.
                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
                    LocInTransfer = ""

                    ' The query finds this contract's transfers to another company
                    ' (cdEmpresaTransf different from glbCdEmpresa) of type E and service L,
                    ' limited to the year of the start date. The loop below reads glbSnapShot,
                    ' which this call fills because no target recordset is passed.
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL = glbSQL & " FROM HistoricoLotacao "

                    glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & """" & "E" & """"
                    glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & """" & "L" & """"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) = True Then
                        Do While glbSnapShot.EOF = False
                            ' For a D transfer, the query already fixes the year to the start
                            ' year, so the employee is skipped when the transfer month is after
                            ' the start month or after the end month. For example, with start
                            ' month 3 and end month 5, a transfer in month 4 skips the employee
                            ' and one in month 2 keeps them.
                            If glbSnapShot("inTransferencia").Value = "D" Then
                                If Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) Then
                                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) Then
                                        GoTo Prox_FUNC
                                    ElseIf Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio)) Then
                                        GoTo Prox_FUNC
                                    End If
                                End If
                                ' An empty branch here means the transfer date lies inside the end
                                ' bound and the employee is kept. Only a later year, or the same
                                ' year with a later month, jumps to Prox_FUNC.
                                If Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtFim)) Then
                                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) Then

                                    ElseIf Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then

                                    Else
                                        GoTo Prox_FUNC
                                    End If
                                Else
                                    GoTo Prox_FUNC
                                End If
                            Else
                                ' For an O transfer, the employee is skipped when the transfer
                                ' month is after the start month. With start month 3, an O
                                ' transfer in month 4 skips the employee, while one in month 3
                                ' passes on to the end check below.
                                If glbSnapShot("inTransferencia").Value = "O" Then
                                    If Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                        If Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                            GoTo Prox_FUNC
                                        ElseIf Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                            GoTo Prox_FUNC
                                        End If
                                    End If
                                End If
                                ' This end-bound check runs for every transfer that is not D, not
                                ' only for O. It skips the employee when the transfer falls after
                                ' the end month, for example end month 5 and transfer month 6.
                                If Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                    If Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                        GoTo Prox_FUNC
                                    ElseIf Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                        GoTo Prox_FUNC
                                    End If

                                End If
                            End If
                            ' Every history row is tested. A single row that triggers a skip drops
                            ' the whole employee.
                            glbSnapShot.MoveNext()
                        Loop

                        glbSnapShot.Close()

                        ' The header is written only while the read counter is 1, together with
                        ' the first employee. It holds type 0, locEntePublico, today's date, the
                        ' competence month/year from mskdtCompetencia, and "1" for a complete
                        ' export or "2" otherwise.
                        If LocTotalReg = 1 Then
                            locRegistro = "0"
                            locRegistro = locRegistro & locEntePublico
                            locRegistro = locRegistro & Format6(Now, "dd/mm/yyyy")
                            locRegistro = locRegistro & Format6(mskdtCompetencia.FormattedText, "mm/yyyy")
                            If optCompleta.Value Then
                                locRegistro = locRegistro & "1"
                            Else
                                locRegistro = locRegistro & "2"
                            End If
                            FilePrintLine6(1, locRegistro)
                        End If
                        locRegistro = "1"
                        ' The matricula is written as 10 digits, for example 1234 becomes
                        ' 0000001234.
                        locRegistro = locRegistro & Format6(snpProcesso("cdMatricula").Value, "0000000000")
                        locNome = funTiraAcentuacao(snpProcesso("NmPessoa").Value)
                        locNome = LimpaDados(locNome, 1)
                        ' Names are stripped of accents, cleaned with LimpaDados mode 1, cut to 50
                        ' characters, uppercased and space-padded to exactly 50. For example, a
                        ' 12-character name gets 38 trailing spaces.
                        locNome = UCase(Trim(Mid(locNome, 1, 50)))
                        locRegistro = locRegistro & locNome & Space(50 - Len6(Mid(locNome, 1, 50)))
                        locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "dd/mm/yyyy")
                        locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "dd/mm/yyyy")
                        'Modificado, conforme e-mail enviado dia 18/10/06 (PRIDEMEX)
                        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
                            locRegistro = locRegistro & "0"
                        Else
                            If snpProcesso("inSituacaoFuncional").Value = 1 Then
                                locRegistro = locRegistro & "1"
                            ElseIf snpProcesso("inSituacaoFuncional").Value = 2 Then
                                locRegistro = locRegistro & "8"
                            Else
                                locRegistro = locRegistro & "9"
                            End If
                        End If
                        '-Percorrer o arquivo de Função Cargo
                        If Trim(snpProcesso("cdFuncaoCargo").Value) <> "" Then
                            locNome = BuscaFuncaoCargo(snpProcesso("cdCargo").Value, snpProcesso("cdFuncaoCargo").Value)
                            locNome = funTiraAcentuacao(locNome)
                            locNome = LimpaDados(locNome, 1)
                            locNome = UCase(Trim(Mid(locNome, 1, 50)))
                            locRegistro = locRegistro & locNome & Space(50 - Len6(Mid(locNome, 1, 50)))
                        Else
                            locNome = BuscaDescricao("Cargo", snpProcesso("cdCargo").Value, "cdcargo", "dsCargo", "")
                            locNome = funTiraAcentuacao(locNome)
                            locNome = LimpaDados(locNome, 1)
                            locNome = UCase(Trim(Mid(locNome, 1, 50)))
                            locRegistro = locRegistro & locNome & Space(50 - Len6(Mid(locNome, 1, 50)))
                        End If
                        glbItemSelect = ""
                        glbItemSelect = BuscaDescricaoTabela("PRIDEMEX2Vinculo", snpProcesso("cdVinculoEmpregaticio").Value, "cdVinculo", "cdVinculoPridemex", True)
                        ' The PRIDEMEX vínculo code is padded to two characters.
                        locRegistro = locRegistro & Trim(CType(glbItemSelect, String)) & Space(2 - Len6(Trim(glbItemSelect)))
                        ' locValor is zeroed at the top of each employee and written right after
                        ' LeituraFicha(9), in cents as 14 digits. For example, 1234.56 becomes
                        ' 00000000123456.
                        LeituraFicha(9)
                        locRegistro = locRegistro & Format6(locValor * 100, "00000000000000")
                        ' The harmful-agent code is appended as stored, with no padding, so its
                        ' stored width directly sets where the following fields start.
                        locRegistro = locRegistro & snpProcesso("cdAgenteNocivo").Value
                        '-PIS/PASEP
                        locRegistro = locRegistro & Format6(Format6(snpProcesso("NrPis").Value, "00000000000"), "@@@@@@@@@@@")
                        locRegistro = locRegistro & Format6(Format6(snpProcesso("nrCPF").Value, "00000000000"), "@@@@@@@@@@@")
                        ' A blank identity writes nine zeros plus a check character of "0".
                        ' Otherwise, the cleaned value is split: everything but its last character
                        ' becomes a 9-digit number, and the last character follows separately. For
                        ' example, a cleaned 123456789 gives 012345678 then 9.
                        If Trim(snpProcesso("NrIdentidade").Value) = "" Then
                            locRegistro = locRegistro & "000000000"
                            glbItemSelect = "0"
                        Else
                            glbItemSelect = LimpaDados(Trim(snpProcesso("NrIdentidade").Value), 2)
                            locRegistro = locRegistro & Format6(Format6(CDbl(Strings.Left(Trim(glbItemSelect), Len6(Trim(glbItemSelect)) - 1)), "000000000"), "@@@@@@@@@")
                        End If
                        locRegistro = locRegistro & Strings.Right(Trim(glbItemSelect), 1)
                        ' The mother's name gets the same cleaning as the employee name, but its
                        ' field is 70 characters wide.
                        locNome = (funTiraAcentuacao(snpProcesso("nmMae").Value))
                        locNome = LimpaDados(locNome, 1)
                        locNome = (UCase(Trim(Mid(locNome, 1, 70))))
                        locRegistro = locRegistro & locNome & Space(70 - Len6(Mid(locNome, 1, 70)))

                        ' The start date of the employee's own pension scheme comes from the
                        ' actuarial record. When it is missing, the date field holds 00/00/0000.
                        glbItemSelect = BuscaInformacaoCadastroAtuarial(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, "DtIniPrevPropria")
                        If Trim(glbItemSelect) <> "" Then
                            locRegistro = locRegistro & Format6(glbItemSelect, "dd/mm/yyyy")
                        Else
                            locRegistro = locRegistro & "00/00/0000"
                        End If
                        ' The rescission date is repeated here as a date field. When it is not a
                        ' valid date, 00/00/0000 keeps the width.
                        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
                            locRegistro = locRegistro & Format6(snpProcesso("dtCalcRescisao").Value, "dd/mm/yyyy")
                        Else
                            locRegistro = locRegistro & "00/00/0000"

                        End If
                        locRegistro = locRegistro & snpProcesso("tpSexo").Value
                        ' The schooling level is looked up by the person code taken from the
                        ' Pessoa alias.
                        glbItemSelect = ProcuraGrauInstrucao(snpProcesso("PESSOA").Value)

                        ' The schooling level goes through the PRIDEMEX mapping table. Val turns an
                        ' unmatched or blank result into "00".
                        glbItemSelect = BuscaDescricaoTabela("PRIDEMEX2NivelEscola", CType(glbItemSelect, Short), "cdNivelEscola", "cdNivelEscolaPridemex", True)


                        locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "00")

                        ' Nationality is written as two digits.
                        locRegistro = locRegistro & Format6(snpProcesso("cdNacionalidade").Value, "00")
                        ' The birthplace city is matched through the person's country, state
                        ' abbreviation and city of birth. It is written padded to 35 characters,
                        ' or as 35 blanks when no match exists.
                        glbSQL = "SELECT nmMunicipio FROM Municipio, UnidadeFederacao, Pessoa"

                        glbSQL = glbSQL & " WHERE Municipio.cdPais = UnidadeFederacao.cdPais"
                        glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Pessoa.cdPaisNascimento"
                        glbSQL = glbSQL & " AND Municipio.cdUF = UnidadeFederacao.cdUF"
                        glbSQL = glbSQL & " AND UnidadeFederacao.sgUF = Pessoa.SgEstadoNascimento"
                        glbSQL = glbSQL & " AND Municipio.cdMunicipio = Pessoa.CdCidadeNascimento"
                        glbSQL = glbSQL & " AND  Pessoa.cdPessoa = " & snpProcesso("PESSOA").Value

                        ' If any lookup query fails, the whole export stops with 0, skipping the
                        ' trailer and the file close below.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                   glbPlataforma, snpWk2) Then Exit Function

                        If snpWk2.EOF = False Then
                            locRegistro = locRegistro & Trim(snpWk2("nmMunicipio").Value) & Space(35 - Len6(Trim(snpWk2("nmMunicipio").Value)))
                        Else
                            locRegistro = locRegistro & Space(35)
                        End If
                        snpWk2.Close()

                        ' A blank work-card number writes ten zeros. Otherwise, the cleaned text
                        ' is converted with CDbl and written as 10 digits.
                        If Trim(snpProcesso("NrCarteiraProf").Value) = "" Then
                            locRegistro = locRegistro & "0000000000"
                        Else
                            glbItemSelect = LimpaDados(Trim(snpProcesso("NrCarteiraProf").Value), 2)
                            'Modificado dia 29/10/09
                            locRegistro = locRegistro & Format6(Format6(CDbl(glbItemSelect), "0000000000"), "@@@@@@@@@@")
                        End If

                        If Trim(snpProcesso("nrseriecarteiraprof").Value) = "" Then
                            locRegistro = locRegistro & "0000000000"
                        Else
                            ' The series goes through Val before CDbl, so only its leading numeric
                            ' part counts. For example, "12A" is written as 0000000012.
                            glbItemSelect = LimpaDados(Trim(snpProcesso("nrseriecarteiraprof").Value), 2)
                            locRegistro = locRegistro & Format6(Format6(CDbl(Val(CStr(glbItemSelect))), "0000000000"), "@@@@@@@@@@")
                        End If

                        ' The identity issue date is written when it is valid, and 00/00/0000 when
                        ' it is not.
                        If IsDate6(snpProcesso("DtExpedicaoIdentidade").Value) Then
                            locRegistro = locRegistro & Format6(snpProcesso("DtExpedicaoIdentidade").Value, "dd/mm/yyyy")
                        Else
                            locRegistro = locRegistro & "00/00/0000"
                        End If

                        ' The issuing body is cut to 10 characters and padded to 10.
                        locRegistro = locRegistro & Trim(Mid(snpProcesso("NmOrgaoIdentidade").Value, 1, 10)) & Space(10 - Len6(Trim(Mid(snpProcesso("NmOrgaoIdentidade").Value, 1, 10))))


                        ' Marital status is mapped through PridemexEstadoCivilTC and reduced with
                        ' Val to a single digit. An unmapped value gives 0.
                        glbItemSelect = Val(BuscaDescricaoTabela("PridemexEstadoCivilTC", snpProcesso("cdEstadoCivil").Value, "cdEstadoCivil", "cdEstadoCivilTC", True))
                        locRegistro = locRegistro & Format6(glbItemSelect, "0")
                        locEndereco = ""
                        locBairro = 0
                        locCep = 0
                        ' A street code of 0 means the address is free text in EnderecoPessoa. Any
                        ' other code reads the street name, postal code and neighbourhood from
                        ' Logradouro and PosicaoLogradouro for the person's segment, with the
                        ' street type in front.
                        If snpProcesso("cdLogradouro").Value = 0 Then
                            glbSQL = "SELECT * FROM EnderecoPessoa WHERE cdPessoa = " & snpProcesso("PESSOA").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk2) Then Exit Function

                            If snpWk2.EOF = False Then
                                locEndereco = Trim(snpWk2("dsEndereco").Value)
                                locBairro = snpWk2("cdBairro").Value
                                locCep = snpWk2("cdCep").Value
                            End If
                        Else
                            glbSQL = "Select Logradouro.naLogradouro, PosicaoLogradouro.cdCEP,PosicaoLogradouro.cdBairro, PosicaoLogradouro.cdTipoLogradouro from Logradouro, PosicaoLogradouro "
                            glbSQL = glbSQL & " WHERE Logradouro.CdPais = PosicaoLogradouro.CdPais"
                            glbSQL = glbSQL & " AND Logradouro.CdUF = PosicaoLogradouro.CdUF"
                            glbSQL = glbSQL & " AND Logradouro.CdMunicipio = PosicaoLogradouro.CdMunicipio"
                            glbSQL = glbSQL & " AND Logradouro.CdLogradouro = PosicaoLogradouro.CdLogradouro"

                            glbSQL = glbSQL & " AND Logradouro.CdPais = " & snpProcesso("cdPais").Value
                            glbSQL = glbSQL & " AND Logradouro.CdUF = " & snpProcesso("cdUF").Value
                            glbSQL = glbSQL & " AND Logradouro.CdMunicipio = " & snpProcesso("cdMunicipio").Value
                            glbSQL = glbSQL & " AND Logradouro.CdLogradouro = " & snpProcesso("cdLogradouro").Value
                            glbSQL = glbSQL & " AND PosicaoLogradouro.nrSegmento = " & snpProcesso("nrSegmento").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk2) Then Exit Function

                            If snpWk2.EOF = False Then
                                locEndereco = ProcuraTpLogradouro(snpWk2("cdTipoLogradouro").Value)
                                locEndereco = locEndereco & " " & Trim(snpWk2("NaLogradouro").Value)
                                locBairro = snpWk2("cdBairro").Value
                                locCep = snpWk2("cdCep").Value
                            End If
                            snpWk2.Close()
                        End If

                        ' The house number is added after a comma. For example, "RUA X" and 120
                        ' give "RUA X,120", padded to 70 characters.
                        locEndereco = locEndereco & "," & TrataNulo(snpProcesso("nrEndereco").Value, "S")
                        locRegistro = locRegistro & locEndereco & Space(70 - Len6(locEndereco))

                        ' The neighbourhood is searched inside the employee's own country, state
                        ' and municipality using the neighbourhood code found above. The name
                        ' (70), city (35) and state (2) are written, or 107 blanks when the search
                        ' finds no row.
                        glbSQL = "SELECT nmBairro, nmMunicipio, sgUF FROM Bairro, Municipio, UnidadeFederacao"
                        glbSQL = glbSQL & " WHERE Bairro.cdPais = Municipio.cdPais"
                        glbSQL = glbSQL & " AND Bairro.CdUF = Municipio.CdUF"
                        glbSQL = glbSQL & " AND Bairro.CdMunicipio = Municipio.CdMunicipio"
                        glbSQL = glbSQL & " AND  UnidadeFederacao.CdPais = Municipio.CdPais"
                        glbSQL = glbSQL & " AND UnidadeFederacao.CdUF = Municipio.CdUF"

                        glbSQL = glbSQL & " AND Bairro.CdPais = " & snpProcesso("cdPais").Value
                        glbSQL = glbSQL & " AND Bairro.CdUF = " & snpProcesso("cdUF").Value
                        glbSQL = glbSQL & " AND Bairro.CdMunicipio = " & snpProcesso("cdMunicipio").Value

                        glbSQL = glbSQL & " AND Bairro.cdBairro = " & locBairro

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk2) Then Exit Function

                        If snpWk2.EOF = False Then
                            locRegistro = locRegistro & Trim(snpWk2("NmBairro").Value) & Space(70 - Len6(Trim(snpWk2("NmBairro").Value)))
                            locRegistro = locRegistro & Trim(snpWk2("nmMunicipio").Value) & Space(35 - Len6(Trim(snpWk2("nmMunicipio").Value)))
                            locRegistro = locRegistro & Mid(Trim(snpWk2("sgUF").Value), 1, 2)
                        Else
                            locRegistro = locRegistro & Space(70)
                            locRegistro = locRegistro & Space(35)
                            locRegistro = locRegistro & Space(2)
                        End If
                        snpWk2.Close()

                        glbItemSelect = ""
                        ' The area code is cleaned and written as two digits. A blank or
                        ' non-numeric value becomes "00".
                        If Trim(snpProcesso("NrDDD").Value) = "" Then
                            locRegistro = locRegistro & "00"
                        Else
                            glbItemSelect = LimpaDados(CStr(snpProcesso("NrDDD").Value), 2)
                            If IsNumeric6(glbItemSelect) Then
                                locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "00")
                            Else
                                locRegistro = locRegistro & "00"
                            End If
                        End If

                        glbItemSelect = ""
                        ' Only the last 8 characters of the phone are used, then cleaned and
                        ' checked for being numeric. For example, 987654321 keeps 87654321.
                        If Trim(snpProcesso("NrFone").Value) = "" Then
                            locRegistro = locRegistro & "00000000"
                        Else
                            glbItemSelect = LimpaDados(Strings.Right(CStr(snpProcesso("NrFone").Value), 8), 2)
                            If IsNumeric6(glbItemSelect) Then
                                locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "00000000")
                            Else
                                locRegistro = locRegistro & "00000000"
                            End If
                        End If

                        ' A constant "00" fills the field between the phone and the mobile number.
                        locRegistro = locRegistro & "00"

                        glbItemSelect = ""
                        ' The mobile number follows the same last-8-characters rule as the phone,
                        ' with eight zeros when it is blank or not numeric.
                        If Trim(snpProcesso("nrCelular").Value) = "" Then
                            locRegistro = locRegistro & "00000000"
                        Else
                            glbItemSelect = LimpaDados(Strings.Right(CStr(snpProcesso("nrCelular").Value), 8), 2)
                            If IsNumeric6(glbItemSelect) Then
                                locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "00000000")
                            Else
                                locRegistro = locRegistro & "00000000"
                            End If
                        End If

                        ' The father's name gets the same 70-character treatment as the mother's.
                        locNome = funTiraAcentuacao(snpProcesso("nmPai").Value)
                        locNome = LimpaDados(locNome, 1)
                        locNome = UCase(Trim(Mid(locNome, 1, 70)))
                        locRegistro = locRegistro & locNome & Space(70 - Len6(Mid(locNome, 1, 70)))

                        '-- Lotação
                        glbItemSelect = BuscaDescricaoTabela("PRIDEMEXOrgaoLotacao", snpProcesso("cdLotacao").Value, "cdLotacao", "cdOrgao", False)
                        locRegistro = locRegistro & (glbItemSelect & Space(70 - Len6(glbItemSelect)))

                        ' The postal code is written as 8 digits, and as zeros when no address row
                        ' supplied one.
                        locRegistro = locRegistro & Format6(locCep, "00000000")
                        ' The full type 1 line is written only after every lookup has succeeded,
                        ' so a failed lookup never leaves a partial employee line in the file.
                        FilePrintLine6(1, locRegistro)


                        ''''''''  DEPENDENTES ''''''''
                        glbSQL = "SELECT Dependente.cdDependente, Pessoa.nmPessoa as nmFuncionario, Dependente.CdGrauDependencia, " &
                                 "Pessoa.tpSexo, Pessoa.dtNascimento, Pessoa.cdEstadoCivil, Pessoa.cdPessoa"
                        glbSQL &= " FROM Dependente, Pessoa"
                        glbSQL &= " Where Dependente.CdPessoa = " & snpProcesso("PESSOA").Value
                        glbSQL &= " and Dependente.cdPessoaDependente = Pessoa.cdPessoa"
                        glbSQL &= " ORDER BY Dependente.cdDependente"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk2) Then Exit Function

                        Do Until snpWk2.EOF
                            'REGISTRO TIPO DEPENDENTE (02)
                            locRegistro = "2"
                            locRegistro = locRegistro & Trim(Format6(snpProcesso("cdMatricula").Value, "0000000000"))
                            locRegistro = locRegistro & Format6(snpWk2("cdDependente").Value, "0000000000")

                            'BUSCA E GRAVA NOME
                            glbSQL = "SELECT cdPessoa, nmPessoa as nmfuncionario FROM pessoa"
                            glbSQL &= " WHERE nmFuncionario Like 'Dependente%'"
                            glbSQL &= " And cdPessoa = " & snpWk2("CdPessoa").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpFuncao) Then Exit Function
                            If snpFuncao.EOF = True Then
                                locNome = funTiraAcentuacao(snpWk2("nmFuncionario").Value)
                                locNome = LimpaDados(locNome, 1)
                                locNome = UCase(Trim(Mid(locNome, 1, 50)))
                                locRegistro = locRegistro & locNome & Space(50 - Len6(Mid(locNome, 1, 50)))
                                snpFuncao.Close()
                            Else
                                snpFuncao.Close()
                                GoTo Prox_Dep
                            End If

                            ' The degree of dependency is mapped twice: first to a PRIDEMEX kinship
                            ' code, then to that kinship's group. The group is what gets written.
                            glbItemSelect = BuscaDescricaoTabela("PRIDEMEXGrauDependencia", snpWk2("cdGrauDependencia").Value, "cdGrauDependencia", "cdGrauParentesco", True)
                            glbItemSelect = BuscaDescricao("PRIDEMEXGrauParentesco", Val(CStr(glbItemSelect)), "cdGrauParentesco", "cdGrupo", "")
                            ' The kinship group is written uppercased, with no padding.
                            locRegistro = locRegistro & UCase(CStr(glbItemSelect))

                            ' The dependent's birth date is written as dd/mm/yyyy.
                            locRegistro = locRegistro & Format6(snpWk2("DtNascimento").Value, "dd/mm/yyyy")
                            ' The dependent's marital status uses the same mapping as the
                            ' employee's and is written as one digit.
                            glbItemSelect = Val(BuscaDescricaoTabela("PridemexEstadoCivilTC", snpWk2("cdEstadoCivil").Value, "cdEstadoCivil", "cdEstadoCivilTC", True))
                            locRegistro = locRegistro & Format6(Val(CStr(glbItemSelect)), "0")

                            locRegistro = locRegistro & snpWk2("tpSexo").Value

                            FilePrintLine6(1, locRegistro)
' Skipped dependents jump here, so the recordset still advances.
Prox_Dep:
                            snpWk2.MoveNext()
                        Loop
                        snpWk2.Close()


                        ' The sequence of type 3 lines restarts for each employee. Whether
                        ' glbCdMatricula already holds this matricula or not, the first history
                        ' row gets 01 and the following rows 02, 03 and so on.
                        intContador = 0
                        ' Atualização do Tempo de Serviço
                        glbSQL = "SELECT HistoricoTempoServico.* "

                        glbSQL = glbSQL & " FROM HistoricoTempoServico "
                        glbSQL = glbSQL & " WHERE HistoricoTempoServico.cdPessoa = " & snpProcesso("PESSOA").Value

                        ' Prior service periods are numbered in order of their start date, then
                        ' their end date.
                        glbSQL = glbSQL & " ORDER BY HistoricoTempoServico.dtDE, HistoricoTempoServico.dtAte"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk2) Then Exit Function
                        Do Until snpWk2.EOF
                            'REGISTRO TIPO EXPERIENCIA ANTERIOR
                            locRegistro = "3"
                            locRegistro = locRegistro & Trim(Format6(snpProcesso("cdMatricula").Value, "0000000000"))
                            If glbCdMatricula = (Trim(Format6(snpProcesso("cdMatricula").Value, "0000000000"))) Then
                                intContador = intContador + 1
                            Else
                                intContador = 1
                                glbCdMatricula = (Trim(Format6(snpProcesso("cdMatricula").Value, "0000000000")))
                            End If
                            locRegistro = locRegistro & Format6(intContador, "00")
                            ' The previous employer's name is padded to 50 characters when
                            ' shorter, and cut to 50 otherwise.
                            If Len6(Trim(snpWk2("nmEmpresa").Value)) < 50 Then
                                locRegistro = locRegistro & CStr(Trim(snpWk2("nmEmpresa").Value)) & Space(50 - Len6(Trim(snpWk2("nmEmpresa").Value)))
                            Else
                                locRegistro = locRegistro & CStr(Mid(Trim(snpWk2("nmEmpresa").Value), 1, 50))
                            End If
                            ' The employer's registration number is written as 14 digits, followed
                            ' by the period's start and end dates.
                            locRegistro = locRegistro & Format6(snpWk2("nrInscricao").Value, "00000000000000")
                            locRegistro = locRegistro & Format6(snpWk2("dtDe").Value, "dd/mm/yyyy")
                            locRegistro = locRegistro & Format6(snpWk2("dtAte").Value, "dd/mm/yyyy")
                            glbItemSelect = BuscaDescricaoTabela("PridemexTipoEmpresa", snpWk2("cdTipoEmpresa").Value, "cdTipoEmpresa", "cdTipoEnte", True)
                            ' The PRIDEMEX ente type 1 is written as "AP" and 2 as "AR". Any other or
                            ' missing type is written as "SP".
                            If Val(CStr(glbItemSelect)) = 1 Then
                                locRegistro = locRegistro & "AP"
                            ElseIf Val(CStr(glbItemSelect)) = 2 Then
                                locRegistro = locRegistro & "AR"
                            Else
                                locRegistro = locRegistro & "SP"
                            End If
                            FilePrintLine6(1, locRegistro)
                            snpWk2.MoveNext()
                        Loop

                        snpWk2.Close()

' Employees dropped by the transfer filter arrive here, with no lines written for them. The Else
' belongs to the transfer-history query: if that query fails, the export exits with 0.
Prox_FUNC:
                    Else
                        Exit Function
                    End If
                    ' The move to the next employee happens after both a kept and a skipped
                    ' employee.
                    snpProcesso.MoveNext()
                Loop
            Else
                Exit Function
            End If
            ' The trailer is written only when at least one employee was read, even if all of them
            ' were skipped.
            If LocTotalReg > 0 Then
                locRegistro = "999999999999999999"
                FilePrintLine6(1, locRegistro)
            End If

            FileClose6(locNroArquivo)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' A cancelled run still writes the trailer and closes the file, but the function
            ' returns 0. Otherwise, True is stored, which a Short holds as -1.
            If Not locCancela Then GeraServidor = True
        End If
    End Function

End Class
