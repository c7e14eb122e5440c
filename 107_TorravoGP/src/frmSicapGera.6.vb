' Builds the SicapSer.TXT text file of employees ("servidores") for the selected period and
' organogram. One SQL query joins each contract to its person and lotação. When the reference
' month or the cedência/função options require it, the query is redirected to a temporary work
' table. Each row is first checked against its external lotação transfers, and rows that pass are
' written field by field, one value per line. The work passes through form-level loc* fields and
' shared globals (glbSQL, glbParametro, glbItemSelect, glbSnapShot), so the order of assignments
' and calls matters.
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports Torravo.GP.modComum
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modSELECAO


Partial Friend Class frmSicapGera
    Inherits frmBase

    ''' <summary>
    ''' Returns 0 when the file cannot be opened, a query fails or the run is cancelled, and -1
    ''' (True in VB) only after every selected row has been processed; pnlAviso shows progress
    ''' throughout.
    ''' </summary>
    Private Function GeraServidor() As Short
        'Gera o arquivo de servidores

        GeraServidor = 0
        CType(pnlAviso, VB6Label).Caption = "Aguarde... Gerando Servidores."


        locTxtNomeArq = "SicapSer.TXT"
        ' AbreArquivo signals failure with -1, in which case nothing is written and the function
        ' keeps its initial 0.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo = -1 Then Exit Function
        LocTotalReg = 0
        ' intServidores counts records actually written, while LocTotalReg counts rows read, so
        ' the two differ by the employees skipped because of transfers.
        Dim intServidores As Double
        intServidores = 0
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        '-- verifica se órgão/empresa controla lotação
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' A zero organogram means none was chosen, so the main one is used; it is stored back
            ' into dadosSelecaoFuncionario, so the mask lookup, the query and the selection filter
            ' all see it.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        '-- procura total de níveis da maior mascara de lotações
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The header level is the larger of the totalization and page-break levels, e.g. 2 and
            ' 3 give 3, and the mask length is the length of the lotação code built down to that
            ' level; with both levels at zero it stays 0.
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        '-- cria tabela de trabalho

        CType(pnlAviso, VB6Label).Caption = "Aguarde... Selecionando Funcionários."

        'cria tabela combase nos seguintes parametros
        'se inOrdemClass.Value = "A" then Ordenação Alfabética else Matricula

        locTabelaWork = "Funcionario"
        ' A work table is built when the month of dtAte differs from the glbDtRef month, or when
        ' cedência or função must be considered; otherwise the Funcionario table is queried
        ' directly.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            'para pegar a competencia correta
            'cria tabela temporaria
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            ' The table name is "Work" plus Timer's seconds since midnight padded to six digits,
            ' e.g. 3723.6 gives Work003724.
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Pessoa.cdPessoa is aliased as Pessoa because Funcionario.* also carries a cdPessoa
        ' column; the loop reads the alias to look up birthplace and schooling.
        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL = glbSQL & "Funcionario.*, "
        glbSQL = glbSQL & " Lotacao.cdOrganograma, "
        glbSQL = glbSQL & " Lotacao.CdLotacao, "
        glbSQL = glbSQL & " Lotacao.NrNivel "
        glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
        glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' People without a CPF are left out, since a CPF is written for every record.
        glbSQL = glbSQL & " AND Pessoa.nrCPF <> 0"

        If CType(optAdmitidos, VB6OptionButton).Value Then
            ' Dates go in as #mm/dd/yyyy# literals; with optAdmitidos only admissions inside
            ' dtDe..dtAte are taken, otherwise everyone admitted up to dtAte.
            glbSQL = glbSQL & " and Funcionario.DtAdmissao " & _
                    "Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# " & _
                    "and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"

        Else
            glbSQL = glbSQL & " and Funcionario.DtAdmissao " & _
                    "<= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
        End If

        'aplica as demais condições de selecao
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        'Ordem de Pesquisa

        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " order by Pessoa.NmFuncionario "
        Else
            glbSQL = glbSQL & " order by cdMatricula, sqcontrato "
        End If


        'Se for o caso Transforma o SQL para a selecao na work gerada
        If locTabelaWork <> "Funcionario" Then
            ' Must run after the statement is complete, including the ORDER BY, so that every
            ' Funcionario reference is redirected to the work table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        'cria objeto com o SQL
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssLockOptimistic, glbPlataforma, snpProcesso) Then Exit Function

        Do While snpProcesso.EOF = False
            ' Cancel is checked before yielding to the UI; leaving here still closes the file but
            ' returns 0.
            If locCancela Then Exit Do
            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Servidores " & LocTotalReg & " de " & snpProcesso.RecordCount & " - Gerados = " & intServidores
            ' The period bounds are kept as dd/mm/yyyy strings and converted back with CDate6 in
            ' each comparison below.
            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
            LocInTransfer = ""

            ' Finds external lotação transfers (TpTransferencia "E", inServico "L") involving
            ' another company in the year of dtDe; any matching row that trips a test below
            ' excludes the employee.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "
            glbSQL = glbSQL & " FROM HistoricoLotacao "
            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso!cdMatricula.Value
            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso!sqContrato.Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
            'cria objeto com o SQL
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssLockOptimistic, glbPlataforma) Then Exit Function

            ' The loop reads glbSnapShot, the recordset the preceding call without a named
            ' recordset is relied on to fill.
            Do While glbSnapShot.EOF = False
                ' For "D", the query already fixes the transfer year to dtDe's year, so the first
                ' test skips the employee when the transfer month is after dtDe's month: with dtDe
                ' in March, a May transfer skips and a February one passes.
                If glbSnapShot!inTransferencia.Value = "D" Then
                    If Year(CDate6(glbSnapShot!DtTransferencia.Value)) <= Year(CDate6(LocDtInicio)) Then
                        If Year(CDate6(glbSnapShot!DtTransferencia.Value)) < Year(CDate6(LocDtInicio)) Or Month(CDate6(glbSnapShot!DtTransferencia.Value)) > Month(CDate6(LocDtInicio)) Then
                            GoTo NextRec
                        End If
                    End If
                    ' Reached only for transfers in or before the start month; the employee is
                    ' skipped if the transfer also falls after the month of dtAte.
                    If Year(CDate6(glbSnapShot!DtTransferencia.Value)) > Year(CDate6(LocDtFim)) Then
                        GoTo NextRec
                    ElseIf Year(CDate6(glbSnapShot!DtTransferencia.Value)) = Year(CDate6(LocDtFim)) Then
                        If Month(CDate6(glbSnapShot!DtTransferencia.Value)) > Month(CDate6(LocDtFim)) Then
                            GoTo NextRec
                        End If
                    End If
                ElseIf glbSnapShot!inTransferencia.Value = "O" Then
                    ' For "O", each test skips when the transfer is in a later month than the
                    ' bound: with dtDe in March and dtAte in December, a June transfer skips and a
                    ' February one passes both.
                    If Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot!DtTransferencia.Value)) And (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot!DtTransferencia.Value)) Or Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot!DtTransferencia.Value))) Then
                        GoTo NextRec
                    End If
                    If Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot!DtTransferencia.Value)) And (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot!DtTransferencia.Value)) Or Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot!DtTransferencia.Value))) Then
                        GoTo NextRec
                    End If
                End If
                ' A row that trips no test moves on; only when every transfer row passes is the
                ' employee written.
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' Fields are written one per line in a fixed order, and that order is the record
            ' layout, so adding or moving a line shifts every field after it.
            intServidores = intServidores + 1
            CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Servidores " & LocTotalReg & " de " & snpProcesso.RecordCount & " - Gerados = " & intServidores
            ' The "0-0" mask puts a hyphen before the last digit, e.g. matrícula 12345 becomes
            ' 1234-5.
            FilePrintLine6(1, New Object() {Trim(Format6(snpProcesso!cdMatricula.Value, "0-0", 0, 0))})

            locNome = CStr(funTiraAcentuacao(snpProcesso!NmPessoa.Value))
            glbParametro = locNome
            ' TiraEnter works through glbParametro, so the value is assigned before the call and
            ' read back after it; the name is then cut to 60 characters and uppercased.
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 60)))})

            'Data de Nascimento
            FilePrintLine6(1, New Object() {Trim(Format6(snpProcesso!DtNascimento.Value, "dd/mm/yyyy", 0, 0))})

            'Nome do Pai
            locNome = CStr(funTiraAcentuacao(snpProcesso!nmPai.Value))
            glbParametro = locNome
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 60)))})

            'Nome da Mae
            locNome = CStr(funTiraAcentuacao(snpProcesso!nmMae.Value))
            glbParametro = locNome
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 60)))})

            locNome = BuscaDescricao("Nacionalidade", snpProcesso!cdNacionalidade.Value, "cdnacionalidade", "dsNacionalidade", "")
            locNome = funTiraAcentuacao(locNome)
            glbParametro = locNome
            TiraEnter()
            ' Nationality description, accents removed, limited to 40 characters.
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 40)))})


            ' The birthplace is resolved from the person's birth country, state abbreviation and
            ' city code; with no match an empty line is still written to keep the layout.
            glbSQL = "SELECT nmMunicipio FROM Municipio, UnidadeFederacao, Pessoa"
            glbSQL = glbSQL & " WHERE Municipio.cdPais = UnidadeFederacao.cdPais"
            glbSQL = glbSQL & " AND UnidadeFederacao.cdPais = Pessoa.cdPaisNascimento"
            glbSQL = glbSQL & " AND Municipio.cdUF = UnidadeFederacao.cdUF"
            glbSQL = glbSQL & " AND UnidadeFederacao.sgUF = Pessoa.SgEstadoNascimento"
            glbSQL = glbSQL & " AND Municipio.cdMunicipio = Pessoa.CdCidadeNascimento"
            glbSQL = glbSQL & " AND  Pessoa.cdPessoa = " & snpProcesso!PESSOA.Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ssLockOptimistic, glbPlataforma, snpWk2) Then Exit Function

            If snpWk2.EOF = False Then
                locNome = snpWk2!nmMunicipio.Value
            Else
                locNome = ""
            End If
            snpWk2.Close()
            locNome = funTiraAcentuacao(locNome)
            glbParametro = locNome
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 40)))})

            'UF
            locRegistro = Trim(snpProcesso!SgEstadoNascimento.Value)
            ' The UF is written as stored, without accent removal or truncation.
            FilePrintLine6(1, New Object() {locRegistro})


            glbItemSelect = ProcuraGrauInstrucao(snpProcesso!PESSOA.Value)
            locNome = funTiraAcentuacao(glbItemSelect)
            glbParametro = locNome
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 40)))})


            ' Sex is coded 0 for "M" and 1 for any other value, including an empty one.
            If snpProcesso!tpSexo.Value = "M" Then
                FilePrintLine6(1, New Object() {Trim(Str(0))})
            Else
                FilePrintLine6(1, New Object() {Trim(Str(1))})
            End If


            ' Marital status is translated through SicapEstadoCivilTC; Val turns a non-numeric
            ' result into 0.
            glbItemSelect = Val(BuscaDescricaoTabela("SicapEstadoCivilTC", snpProcesso!cdEstadoCivil.Value, "cdEstadoCivil", "cdEstadoCivilTC", True))
            FilePrintLine6(1, New Object() {Trim(Format6(glbItemSelect, "0", 0, 0))})

            ' A CPF stored as a number loses its leading zeros, so the split depends on its
            ' length: the last two digits are the check digits and the rest is padded by the mask
            ' to nine digits. For example, 123456789 gives body 1234567 and check digits 89.
            If Len6(snpProcesso!nrCPF.Value) < 10 Then
                FilePrintLine6(1, New Object() {Trim(Format6(Mid(snpProcesso!nrCPF.Value, 1, 7), "000,000,000", 0, 0) & "-" & Format6(Mid(snpProcesso!nrCPF.Value, 8, 2), "00", 0, 0))})
            ElseIf Len6(snpProcesso!nrCPF.Value) < 11 Then
                FilePrintLine6(1, New Object() {Trim(Format6(Mid(snpProcesso!nrCPF.Value, 1, 8), "000,000,000", 0, 0) & "-" & Format6(Mid(snpProcesso!nrCPF.Value, 9, 2), "00", 0, 0))})
            Else
                FilePrintLine6(1, New Object() {Trim(Format6(Mid(snpProcesso!nrCPF.Value, 1, 9), "000,000,000", 0, 0) & "-" & Format6(Mid(snpProcesso!nrCPF.Value, 10, 2), "00", 0, 0))})
            End If

            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrIdentidade.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NmOrgaoIdentidade.Value)})

            ' Missing dates are written as 00/00/0000, so the line still exists.
            If IsDate6(snpProcesso!DtExpedicaoIdentidade.Value) Then
                FilePrintLine6(1, New Object() {Trim(Format6(snpProcesso!DtExpedicaoIdentidade.Value, "dd/mm/yyyy", 0, 0))})
            Else
                FilePrintLine6(1, New Object() {Trim("00/00/0000")})
            End If


            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrCarteiraProf.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!nrseriecarteiraprof.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrPis.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrTituloEleitoral.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrZonaEleitoral.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrSecaoEleitoral.Value)})
            FilePrintLine6(1, New Object() {Trim(snpProcesso!NrCarteiraReservista.Value)})

            FilePrintLine6(1, New Object() {Trim(Format6(snpProcesso!dtAdmissao.Value, "dd/mm/yyyy", 0, 0))})

            If IsDate6(snpProcesso!DtPosseCargo.Value) Then
                FilePrintLine6(1, New Object() {Trim(Format6(snpProcesso!DtPosseCargo.Value, "dd/mm/yyyy", 0, 0))})
            Else
                FilePrintLine6(1, New Object() {Trim("00/00/0000")})
            End If

            ' The start of the selected period is written for every employee, not a per-employee
            ' date.
            FilePrintLine6(1, New Object() {Trim(Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0))})

            If Trim(snpProcesso!cdFuncaoCargo.Value) <> "" Then
                ' The função name is used when cdFuncaoCargo is filled, otherwise the cargo
                ' description; either way it is cut to 30 characters.
                locNome = BuscaFuncaoCargo(snpProcesso!cdCargo.Value, snpProcesso!cdFuncaoCargo.Value)
            Else
                locNome = BuscaDescricao("Cargo", snpProcesso!cdCargo.Value, "cdcargo", "dsCargo", "")
            End If
            locNome = funTiraAcentuacao(locNome)
            glbParametro = locNome
            TiraEnter()
            FilePrintLine6(1, New Object() {UCase(Trim(Mid(glbParametro, 1, 30)))})

            ' Maps the lotação to an órgão code through SicapOrgaoLotacao, limited to 60
            ' characters.
            glbItemSelect = UCase(BuscaDescricaoTabela("SicapOrgaoLotacao", snpProcesso!cdLotacao.Value, "cdLotacao", "cdOrgao", False))
            glbItemSelect = funTiraAcentuacao(glbItemSelect)
            FilePrintLine6(1, New Object() {Mid(Trim(glbItemSelect), 1, 60)})

            'carga horária
            If snpProcesso!cdEscalaTrabalho.Value <> 0 Then
                ' Monthly workload is the escala's daily hours times 30, e.g. 8 hours gives
                ' 240.00; without an escala it writes 0.00.
                locVlAux = CDbl(BuscaDescricao("Escala", snpProcesso!cdEscalaTrabalho.Value, "cdEscala", "nrHorasDia", ""))
            Else
                locVlAux = 0
            End If
            FilePrintLine6(1, New Object() {Trim(Format6(locVlAux * 30, "0.00", 0, 0))})


            'Categoria
            glbItemSelect = ""
            glbItemSelect = BuscaDescricaoTabela("SicapCategFunCargo", snpProcesso!cdCargo.Value, "cdcargo", "cdcargo", True)
            ' The category flag is 1 when the cargo lookup in SicapCategFunCargo returns anything,
            ' else 0.
            FilePrintLine6(1, New Object() {Trim(CStr(If(glbItemSelect <> "", 1, 0)))})

' Employees skipped by the transfer tests jump here, so no partial record is written for them.
NextRec:
            snpProcesso.MoveNext()
        Loop

        '   Fecha o arquivo
        FileClose6(locNroArquivo)

        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' A cancelled run keeps the return value 0 even though the lines already written stay in
        ' the closed file.
        If Not locCancela Then
            GeraServidor = -1
        End If

    End Function


End Class
