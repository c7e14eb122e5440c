' Builds a fixed-width "HistoricoFuncional" text file of employee contracts for the current
' company and for each grouped company listed in SOLLERIO_EmpresaAgrupada. For each company it
' opens that company's database and runs one query that creates a shared work table (first
' company) or appends to it (later companies). It then deletes contracts that have no
' HistoricoCargo entry up to the start year. After the loop it reads the whole work table ordered
' by CPF, writes one line per row whose functional situation is selected, and drops the table. The
' loop shares glbSnapShot, snpProcesso, locCancela and pnlAviso, and it must end with the database
' reopened for glbCdEmpresa.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraTCEPE
    Inherits SUControlador

    ''' <summary>
    ''' The result stays 0 on every early exit. It becomes True, converted to the Short value -1,
    ''' only when locCancela is still false at the end.
    ''' </summary>
    Private Function funGeraHistoricoFuncional() As Short

        pnlAviso.Caption = "Aguarde... Gerando Histórico Funcional"

        funGeraHistoricoFuncional = 0

        ' Index 0 is never read. Slot 1 holds the current company and grouped companies are
        ' appended from index 2, so every loop runs from 1 to UBound.
        Dim locArEmpAgrupadas(1) As Short

        locArEmpAgrupadas(1) = glbCdEmpresa

        LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
        LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

        Dim locI As Short
        Dim locSQL As String

        locSQL = "SELECT * FROM SOLLERIO_EmpresaAgrupada"
        ' If the grouping table cannot be read, the function returns 0 before any work table or
        ' file exists.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SOMENTE_LEITURA, glbPlataforma) Then Exit Function

        Do While Not glbSnapShot.EOF
            ' Each grouping row grows the array by one. With two grouped rows, UBound ends at 3:
            ' glbCdEmpresa, then the two grouped codes.
            ReDim Preserve locArEmpAgrupadas(VB6ArrayMethods.UBound6(locArEmpAgrupadas, 1) + 1)
            locArEmpAgrupadas(VB6ArrayMethods.UBound6(locArEmpAgrupadas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        Loop

        ' The table name comes from the seconds since midnight, rounded to six digits. For
        ' example, 45296.7 gives "WorkFolhaPagamento045297".
        locTabWorkAgr = "WorkFolhaPagamento" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

        For locI = 1 To VB6ArrayMethods.UBound6(locArEmpAgrupadas, 1)

            ' A cancel stops before the next company starts, and the work table is still dropped
            ' at the end.
            If locCancela Then Exit For

            ' The first company uses the database that is already open. Later companies switch
            ' connections here, and the main company is reopened afterwards.
            If locI > 1 Then
                AbreDatabaseEmpresa(locArEmpAgrupadas(locI))
            End If

            ' The organogram found here is written back into dadosSelecaoFuncionario. Later
            ' companies therefore reuse the code chosen for the first one.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' The header level is the larger of the totalization and page-break levels. The mask
            ' length stays 0 when both levels are 0.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários (Empresa " & locArEmpAgrupadas(locI) & ")"

            LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

            locTabelaWork = "Funcionario"
            ' The Funcionario table is used directly only when dtAte falls in the same month and
            ' year as glbDtRef and neither the cedência nor the função flag is set. Otherwise a
            ' timer-named copy is built, and its name is substituted into the query before it
            ' runs.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
                    dadosSelecaoFuncionario.inCedencia Or
                    dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            locSQL = ""

            ' The first company's SELECT ... INTO creates the table, so the column list is only
            ' needed for appends. Its order must match the SELECT column order below.
            If locI <> 1 Then
                locSQL = locSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr & "(" & _
                    "[CDEMPRESA]" & _
                    ",[Pessoa]" & _
                    ",[dtAdmissao]" & _
                    ",[dtRescisao]" & _
                    ",[cdMatricula]" & _
                    ",[sqContrato]" & _
                    ",[NrCpf]" & _
                    ",[cdCargo]" & _
                    ",[cdGrupoFuncional]" & _
                    ",[cdVinculoEmpregaticio]" & _
                    ",[cdlocal]" & _
                    ",[CdTipoaposentadoria]" & _
                    ",[cdOrganograma]" & _
                    ",[CdLotacao]" & _
                    ",[NrNivel]" & _
                    ",[cdTipoVinculo]" & _
                    ", [cdTipoRegimePrevidencia]" & _
                    ",[inSituacaoFuncional]" & _
                    ",[cdTipoRegimeTrabalho]" & _
                    ",[cdTipoInativacao]" & _
                    ",[cdAtoPessoal]" & _
                    ",[dtObito]" & _
                    ",[cdFaixa]" & _
                    ")"
            End If

            ' The company code is embedded as a literal. Each row then carries its source company
            ' for the later per-company read, delete and record key.
            locSQL = locSQL & " Select " & locArEmpAgrupadas(locI) & " as cdEmpresa, Pessoa.cdPessoa as Pessoa,"
            locSQL = locSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdMatricula, Funcionario.sqContrato, "
            locSQL = locSQL & " Pessoa.NrCpf, FichaFinanceiraHeader.cdCargo, Funcionario.cdGrupoFuncional, Funcionario.cdVinculoEmpregaticio, Funcionario.cdlocal,"
            locSQL = locSQL & " Funcionario.CdTipoaposentadoria, "
            locSQL = locSQL & " Lotacao.cdOrganograma, "
            locSQL = locSQL & " Lotacao.CdLotacao, "
            locSQL = locSQL & " Lotacao.NrNivel, "
            locSQL = locSQL & " COALESCE(SOLLERIO_TipoVinculoGP.cdTipoVinculo, 0) AS cdTipoVinculo,"
            locSQL = locSQL & " COALESCE(SOLLERIO_TipoRegimePrevidencia_GP.cdTipoRegimePrevidencia,0) as cdTipoRegimePrevidencia, "
            locSQL = locSQL & " Funcionario.inSituacaoFuncional, COALESCE(SOLLERIO_TipoRegimeTrabalho_GP.cdTipoRegimeTrabalho,0) AS cdTipoRegimeTrabalho, "
            locSQL = locSQL & " COALESCE(SOLLERIO_TipoInativacao_GP.cdTipoInativacao,0) AS cdTipoInativacao, "
            locSQL = locSQL & " COALESCE(SOLLERIO_AtoPessoal_GP.cdAtoPessoal, 0) AS cdAtoPessoal, "
            locSQL = locSQL & " PESSOA.DtObito, "
            ' CdFaixa is an 8-character string: 2-digit salary structure, 4-digit group and
            ' 2-digit sequence, each zero-padded. For example, 3, 15 and 7 give "03001507".
            locSQL = locSQL & " RIGHT('00' + CONVERT(VARCHAR, FichaFinanceiraHeader.cdEstruturaSalarial), 2) + "
            locSQL = locSQL & " RIGHT('0000' + CONVERT(VARCHAR, FichaFinanceiraHeader.cdGrupoFaixaSalarial), 4) + "
            locSQL = locSQL & " RIGHT('00' + CONVERT(VARCHAR, FichaFinanceiraHeader.nrSequenciaFaixa), 2) as CdFaixa "
            If locI = 1 Then
                locSQL = locSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
            End If
            locSQL = locSQL & " FROM Pessoa, Lotacao, Funcionario "
            locSQL = locSQL & " left join VINCULOEMPREGATICIO on VINCULOEMPREGATICIO.CdvinculoEmpregaticio = Funcionario.CdvinculoEmpregaticio"
            locSQL = locSQL & " left join SOLLERIO_TipoVinculoGP on SOLLERIO_TipoVinculoGP.cdTipoCargoGP = VINCULOEMPREGATICIO.CdvinculoEmpregaticio"
            locSQL = locSQL & " LEFT JOIN SOLLERIO_TipoRegimePrevidencia_GP ON (SOLLERIO_TipoRegimePrevidencia_GP.cdTipoRegimePrevidenciaGP = VINCULOEMPREGATICIO.tpinss )"
            locSQL = locSQL & " left join SOLLERIO_TipoRegimeTrabalho_GP on SOLLERIO_TipoRegimeTrabalho_GP.cdTipoRegimeTrabalhoGP = VINCULOEMPREGATICIO.CdvinculoEmpregaticio"
            locSQL = locSQL & " left join SOLLERIO_TipoInativacao_GP on SOLLERIO_TipoInativacao_GP.cdTipoInativacaoGP = FUNCIONARIO.CdTipoaposentadoria"
            ' The inner join keeps only contracts that have a financial header for the same
            ' contract sequence at exactly the dtDe competence date.
            locSQL = locSQL & " INNER JOIN FichaFinanceiraHeader ON FichaFinanceiraHeader.cdMatricula = Funcionario.cdMatricula "

            locSQL = locSQL & "        AND FichaFinanceiraHeader.dtcompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "# "
            locSQL = locSQL & "        AND FichaFinanceiraHeader.sqContrato = Funcionario.SqContrato "
            locSQL = locSQL & " LEFT JOIN CARGO on CARGO.CdCargo = FichaFinanceiraHeader.CdCargo"
            ' OUTER APPLY takes the latest legal-act movement per contract, ordered by validity
            ' start and then by movement sequence. Contracts without one still appear, with
            ' cdAtoPessoal coalesced to 0.
            locSQL = locSQL & " OUTER APPLY ( SELECT TOP 1 * FROM MOVIMENTOATOLEGAL "
            locSQL = locSQL & "                WHERE MOVIMENTOATOLEGAL.cdMatricula = FUNCIONARIO.cdMatricula "
            locSQL = locSQL & "                  AND MOVIMENTOATOLEGAL.SqContrato = FUNCIONARIO.SqContrato "
            locSQL = locSQL & "             ORDER BY MOVIMENTOATOLEGAL.DtInicioValidade DESC, MOVIMENTOATOLEGAL.SqMovimento DESC ) MOVIMENTOATOLEGAL "
            locSQL = locSQL & " LEFT JOIN SOLLERIO_AtoPessoal_GP ON SOLLERIO_AtoPessoal_GP.cdAtoPessoalGP = MOVIMENTOATOLEGAL.cdAtoPessoal "
            locSQL = locSQL & " LEFT JOIN SOLLERIO_AtoPessoal ON SOLLERIO_AtoPessoal.cdAtoPessoal = SOLLERIO_AtoPessoal_GP.cdAtoPessoal "

            locSQL = locSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"

            locSQL = locSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            locSQL = locSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Persons with CPF 0 are excluded. Contracts terminated before dtDe are dropped, while
            ' open contracts with a null rescission date are kept.
            locSQL = locSQL & " AND Pessoa.nrCPF <> 0 "
            locSQL = locSQL & " AND (Funcionario.dtRescisao >= #" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & " OR Funcionario.dtRescisao IS NULL )"

            ' The caller's selection filters from funSQLSelecao are appended after the fixed WHERE
            ' conditions.
            locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            locSQL = locSQL & " order by NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

            If locTabelaWork <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
            End If

            ' On failure the main company database is reopened before returning 0, so later code
            ' does not run against a grouped company's connection.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA, glbPlataforma, snpProcesso) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If

            ' Only the rows just added for this company are read back. Rows from earlier companies
            ' are not checked again.
            locSQL = "SELECT * FROM " & locTabWorkAgr
            locSQL = locSQL & " WHERE cdEmpresa = " & locArEmpAgrupadas(locI)
            locSQL = locSQL & " order by cdMatricula, sqcontrato "

            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TIPO_RECORDSET_SOMENTE_LEITURA, glbPlataforma, snpProcesso) Then Exit Function

            LocTotalReg = 0

            Do While Not snpProcesso.EOF
                If locCancela Then Exit Do
                VB6Methods.DoEvents6()
                LocTotalReg += 1

                pnlAviso.Caption = "Aguarde... Atualizando Histórico Funcional " & "(Empresa " & locArEmpAgrupadas(locI) & ") " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop() Then
                    Form.Refresh()
                End If

                ' The comparison is by year only. With dtDe 15/03/2023, any history dated up to
                ' 31/12/2023 counts.
                locSQL = "SELECT * FROM HistoricoCargo H  "
                locSQL = locSQL & " WHERE H.cdmatricula = " & snpProcesso("cdMatricula").Value
                locSQL = locSQL & " AND H.sqContrato = " & snpProcesso("Sqcontrato").Value
                locSQL = locSQL & " AND Year(H.dtHistorico) <= " & Year(VB6Methods.CDate6(LocDtInicio))
                locSQL = locSQL & " ORDER BY H.dtHistorico DESC"

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_SOMENTE_LEITURA, glbPlataforma) Then Exit Function

                ' A contract with no cargo history is removed from the work table so it never
                ' reaches the file. The cdEmpresa filter keeps the same matrícula in other
                ' companies.
                If glbSnapShot.EOF Then
                    locSQL = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                    locSQL = locSQL & " WHERE cdMatricula = " & snpProcesso("cdMatricula").Value
                    locSQL = locSQL & " AND sqContrato = " & snpProcesso("Sqcontrato").Value
                    locSQL = locSQL & " AND cdEmpresa =  " & locArEmpAgrupadas(locI)
                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_EXECUTA, glbPlataforma) Then Exit Function
                End If

                ' glbSnapShot is a shared recordset, so it is closed on every iteration before the
                ' next query reuses it.
                glbSnapShot.Close()

                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
        Next

        ' The main company database is reopened here whether the loop finished or was cancelled.
        AbreDatabaseEmpresa(glbCdEmpresa)

        If locCancela = False Then

            locTxtNomeArq = ""
            ' The file name is the six-digit glfcdUG, followed by the competence month and year,
            ' followed by a fixed suffix.
            locTxtNomeArq = VB6Methods.Format6(glfcdUG, "000000", 0, 0) & VB6Methods.Format6(mskdtCompetencia.FormattedText, "MMYYYY", 0, 0) & "HistoricoFuncional.txt"

            locNroArquivo = AbreArquivo(locTxtNomeArq)

            ' AbreArquivo returning -1 ends the function with result 0 and writes nothing.
            If locNroArquivo = -1 Then Exit Function

            LocTotalReg = 0

            locSQL = "SELECT * FROM " & locTabWorkAgr
            ' Ordering by CPF first places all of a person's contracts, across companies, on
            ' consecutive lines.
            locSQL = locSQL & " order by NrCPF, cdMatricula, sqcontrato, cdEmpresa "

            If Not supCreateRecordset(locSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TIPO_RECORDSET_SOMENTE_LEITURA, glbPlataforma, snpProcesso) Then Exit Function

            Do While Not snpProcesso.EOF
                If locCancela Then Exit Do

                VB6Methods.DoEvents6()
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde... Gerando Histórico Funcional " & LocTotalReg & " de " & snpProcesso.RecordCount

                If supAmbienteDesktop() Then
                    Form.Refresh()
                End If

                ' The empty branches skip a row whose situation is 1 to 4 but was not selected. A
                ' selected situation, or any other value, falls through to Else and is written.
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpProcesso("inSituacaoFuncional").Value = 1 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpProcesso("inSituacaoFuncional").Value = 2 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpProcesso("inSituacaoFuncional").Value = 3 Then
                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpProcesso("inSituacaoFuncional").Value = 4 Then
                Else

                    LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                    LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

                    LocRegistro = "000000"

                    ' With only the current company, the key is six zeros plus matrícula and
                    ' 2-digit contract, padded to 15 digits. For example, matrícula 1234 with
                    ' contract 1 gives "000000000123401". With grouped companies, the key is a
                    ' 4-digit company code plus 11 digits.
                    If VB6ArrayMethods.UBound6(locArEmpAgrupadas, 1) = 1 Then
                        LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "000000000000000", 0, 0)
                    Else
                        LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdMatricula").Value & VB6Methods.Format6(snpProcesso("Sqcontrato").Value, "00", 0, 0), "00000000000", 0, 0)
                    End If

                    ' The CPF is zero-padded to 11 digits, and the @ placeholders then hold that
                    ' 11-character width.
                    LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("nrCPF").Value, "00000000000", 0, 0), "@@@@@@@@@@@", 0, 0)
                    ' This 8-character field is the 4-digit company code followed by the 4-digit
                    ' cargo code.
                    LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("cdEmpresa").Value, "0000", 0, 0) & VB6Methods.Format6(snpProcesso("cdCargo").Value, "0000", 0, 0), "@@@@@@@@", 0, 0)
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdAtoPessoal").Value, "00", 0, 0)
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("dtAdmissao").Value, "ddmmyyyy", 0, 0)
                    ' The previdência and work-regime codes each take one digit. The COALESCE in
                    ' the query turns unmapped values into 0.
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdTipoRegimePrevidencia").Value, "0", 0, 0)
                    LocRegistro = LocRegistro & VB6Methods.Format6(snpProcesso("cdTipoRegimeTrabalho").Value, "0", 0, 0)

                    LocNome = snpProcesso("cdlocal").Value

                    ' The company code is padded to 11 digits and the location code to 4. Both
                    ' first pass through TrataNulo.
                    LocRegistro = LocRegistro & VB6Methods.Format6(TrataNulo(snpProcesso("cdEmpresa").Value, "V"), "00000000000", 0, 0) & VB6Methods.Format6(TrataNulo(LocNome, "V"), "0000", 0, 0)

                    ' A zero inactivation code becomes one blank. Otherwise only its first
                    ' character is written, which keeps the field at one position.
                    If Val(snpProcesso("cdTipoInativacao").Value) = 0 Then
                        LocRegistro = LocRegistro & Space(1)
                    Else
                        LocRegistro = LocRegistro & TrataNulo(Mid(snpProcesso("cdTipoInativacao").Value, 1, 1), "S")
                    End If

                    LocRegistro = LocRegistro & VB6Methods.Format6(VB6Methods.Format6(snpProcesso("cdTipoVinculo").Value, "00", 0, 0), "@@", 0, 0)

                    ' A missing death date is written as 8 spaces, the same width as a ddmmyyyy
                    ' date, so later columns stay aligned.
                    LocRegistro = LocRegistro & If(IsNull(snpProcesso("DtObito").Value), Space(8), VB6Methods.Format6(snpProcesso("DtObito").Value, "ddmmyyyy", 0, 0))
                    ' cdFaixa is left-padded with zeros to 20 characters, and the @ placeholders
                    ' keep that 20-character width.
                    LocRegistro = LocRegistro & VB6Methods.Format6(Right("00000000000000000000" & snpProcesso("cdFaixa").Value, 20), "@@@@@@@@@@@@@@@@@@@@", 0, 0)
                    ' 100 blank positions and a closing six zeros finish every record.
                    LocRegistro = LocRegistro & Space(100)
                    LocRegistro = LocRegistro & "000000"

                    Call TiraEnter()
                    ' TiraEnter runs before each write, and each record becomes one line of the
                    ' file.
                    VB6FileMethods.FilePrintLine6(1, LocRegistro)

                End If

                snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()
        End If

        ' The file is closed both after the writing loop and when the run was cancelled.
        VB6FileMethods.FileClose6(locNroArquivo)

        If Not locCancela Then funGeraHistoricoFuncional = True

        ' The timer-named work table is dropped at the end. The result of the drop is not checked
        ' and does not affect the return value.
        locSQL = "Drop Table " & locTabWorkAgr

        supCreateRecordset(locSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TIPO_RECORDSET_EXECUTA, glbPlataforma)

    End Function

End Class
