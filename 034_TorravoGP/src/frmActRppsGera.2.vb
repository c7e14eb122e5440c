' Writes a semicolon-separated text file with one line per dependent of each active employee who
' has qualifying payroll entries in the selected period. GeraDependentes opens the output through
' AbreArquivo and builds the employee query, using a work table when the selection needs one. For
' each employee it then runs a second query for dependents and formats each row into locRegistro
' before printing it. Form-level fields carry the state: locCancela stops the run, LocTotalReg and
' locRegProcesso count employees and written lines, and locUltimoGerado gets the file name only
' when at least one line was written.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmActRppsGera
    Inherits frmBase

    '------------------------------------------------------------
    Private Function GeraDependentes() As Short

        Dim sSQL As String
        sSQL = ""

        pnlAviso.Caption = "Aguarde... Gerando Dependentes."

        ' The result stays 0 when the file already exists, when either query fails, or when the
        ' run is cancelled. It becomes -1 only after a pass that was not cancelled.
        GeraDependentes = 0
        locTxtNomeArq = "ActDep.txt"
        locNroArquivo = AbreArquivo(txtNMArquivo.Text)
        If locNroArquivo <> -1 Then   'Volta -1 no caso de já existir o arquivo gerado para a competência

            ' The counters are reset on every call because they are form-level fields shared with
            ' other generation steps.
            LocTotalReg = 0
            locRegProcesso = 0
            locUltimoGerado = ""

            pnlAviso.Caption = "Aguarde... Selecionando "
            locTabelaWork = "Funcionario"
            ' The comparison uses "yyyymm" strings, so only the month and year of dtDe matter. The
            ' work table name comes from Timer6 formatted to six digits.
            If VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyymm", 0, 0) < VB6Methods.Format6(modComum.glbDtRef, "yyyymm", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            'Processo Funcionário.
            sSQL = "Select Distinct Pessoa.cdPessoa,"
            sSQL = sSQL & " Pessoa.nrCPF,  Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtrescisao, Funcionario.dtCalcRescisao, Funcionario.dtReintegracao, "
            sSQL = sSQL & " Funcionario.cdVinculoEmpregaticio, "
            sSQL = sSQL & " Pessoa.nmPessoa as nmFuncionario"
            ' Joining ActRppsVerbas keeps only employees paid with verbas listed there. Distinct
            ' collapses their many FichaFinanceira rows into one row per employee contract.
            sSQL = sSQL & " FROM Funcionario, Pessoa , FichaFinanceira, ActRppsVerbas"
            sSQL = sSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
            sSQL = sSQL & " AND Funcionario.inSituacaoFuncional In (1)"
            sSQL = sSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, modComum.glbDtRef)) - 1, "mm/dd/yyyy", 0, 0) & "#) " 'Há casos de pessoas que recebem a parcela 1 antes da rescisão, devido a tabela usar admissão no dia 2.
            sSQL = sSQL & " AND (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
            sSQL = sSQL & "      and FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
            ' Between is inclusive, so entries on both dtDe and dtAte are counted.
            sSQL = sSQL & "      and FichaFinanceira.dtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
            sSQL = sSQL & "      and FichaFinanceira.cdVerba = ActRppsVerbas.cdVerba"
            ' locTpCalculo is inserted as-is and must already be a comma-separated list that is
            ' valid inside In().
            sSQL = sSQL & "      and FichaFinanceira.tpcalculo in(" & locTpCalculo & "))"
            ' funSQLSelecao appends the remaining user filters before the ORDER BY is added.
            sSQL = sSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

            sSQL = sSQL & " ORDER BY "
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                sSQL = sSQL & " Pessoa.nmPessoa, Funcionario.cdmatricula, Funcionario.SqContrato"
            Else
                sSQL = sSQL & " Funcionario.cdmatricula, Funcionario.SqContrato, Pessoa.nmPessoa "
            End If

            ' The substitution runs on the finished SQL string, so it covers the filters that
            ' funSQLSelecao added.
            If locTabelaWork <> "Funcionario" Then
                sSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, sSQL)
            End If
            If Not supCreateRecordset(sSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpProcesso) Then
                Exit Function
            End If

            Do While Not snpProcesso.EOF

                ' Cancellation is checked once per employee, so the dependents of the current
                ' employee are always written completely.
                If locCancela Then
                    Exit Do
                End If

                ' Lets pending UI events, such as a cancel click that sets locCancela, run during
                ' the loop.
                VB6Methods.DoEvents6()

                LocTotalReg = LocTotalReg + 1
                pnlAviso.Caption = "Aguarde...Gerando Dependentes " & LocTotalReg & " de " & snpProcesso.RecordCount

                'Processo Dependentes do Funcionário....
                glbSQL = "SELECT Dependente.cdDependente, Pessoa.nmPessoa as nmFuncionario, Dependente.CdGrauDependencia, "
                glbSQL = glbSQL & " Pessoa.dtNascimento, Pessoa.cdEstadoCivil, Pessoa.cdPessoa, "
                glbSQL = glbSQL & " cdNacionalidade, Dependente.DtInicioRelacao, Dependente.cdMotivoInicioRelacao, tpSexo, Dependente.cdMotivoFimRelacao, Dependente.DtFimRelacao, "
                glbSQL = glbSQL & " InCertidao, nrRegistro, nrLivro, nrFolha, nrCPF, Nrpis, nrIdentidade, DtExpedicaoIdentidade , nmOrgaoIdentidade, sgEstadoIdentidade, "
                glbSQL = glbSQL & " NrTituloEleitoral, NrZonaEleitoral, NrSecaoEleitoral, cdUFcartEleitor, cdCidadeEleitoral, "
                glbSQL = glbSQL & " NrCarteiraProf, NrSerieCarteiraProf, DtExpedicaoCartProf, SgEstadoCarteira, "
                glbSQL = glbSQL & " NrCarteiraHabilitacao, DtValidadeHabilitacao, dtEmissaoCartHabilitacao, dsCategoriaHabilitacao, "
                glbSQL = glbSQL & " NrCarteiraReservista, TipoSanguineo, FatorRh, nrddd, nrFone, nrCelular, EMailPessoal "
                glbSQL = glbSQL & " FROM Dependente, Pessoa"
                ' cdPessoa is concatenated into the SQL, and the dependents come out in
                ' cdDependente order.
                glbSQL = glbSQL & " Where Dependente.CdPessoa = " & snpProcesso!cdPessoa.Value
                glbSQL = glbSQL & " and Dependente.cdPessoaDependente = Pessoa.cdPessoa"
                glbSQL = glbSQL & " ORDER BY Dependente.cdDependente"

                If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpwk2) Then
                    Exit Function
                End If

                Do While Not snpwk2.EOF
                    ' The key is the first 7 characters of the matricula padded to 7 digits,
                    ' followed by sqContrato. For example, matricula 123 with contract 1 gives
                    ' "00001231;".
                    locRegistro = VB6Methods.Format6(Mid(snpProcesso!cdMatricula.Value, 1, 7), "0000000", 0, 0) & snpProcesso!sqContrato.Value & ";"
                    locRegistro = locRegistro & Trim(Strings.Left(snpwk2!nmFuncionario.Value, 70)) & ";"
                    locRegistro = locRegistro & VB6Methods.Format6((snpwk2!DtNascimento.Value), "dd/mm/yyyy", 0, 0) & ";"
                    locRegistro = locRegistro & Mid(snpwk2!tpSexo.Value, 1, 1) & ";"
                    ' A CPF of 0 leaves the field empty. Any other value is padded to 11 digits.
                    If snpwk2!nrCPF.Value = 0 Then
                        locRegistro = locRegistro & ";"
                    Else
                        locRegistro = locRegistro & VB6Methods.Format6((snpwk2!nrCPF.Value), "00000000000", 0, 0) & ";"
                    End If
                    If Trim(snpwk2!nrIdentidade.Value) <> "" Then
                        locRegistro = locRegistro & Mid(snpwk2!nrIdentidade.Value, 1, 15) & ";"
                    Else
                        locRegistro = locRegistro & ";"
                    End If

                    ' Grau codes map to output codes: 11 becomes 1, 21 and 22 become 2, 23 becomes
                    ' 3, and 24, 25, 31, 32 and 41 become 5. Any other code appends nothing, so
                    ' that line ends after the identity field.
                    Select Case snpwk2!cdGrauDependencia.Value
                        Case Is = 11
                            locRegistro = locRegistro & CStr(1) & ";"
                        Case Is = 21, 22
                            locRegistro = locRegistro & CStr(2) & ";"
                        Case Is = 23
                            locRegistro = locRegistro & CStr(3) & ";"
                        Case Is = 24, 25, 31, 32, 41
                            locRegistro = locRegistro & CStr(5) & ";"
                    End Select

                    TiraEnter()

                    'Grava no Arquivo....
                    VB6FileMethods.FilePrintLine6(locNroArquivo, locRegistro)
                    ' This counts written lines, not employees. It decides whether locUltimoGerado
                    ' is set.
                    locRegProcesso = locRegProcesso + 1

                    snpwk2.MoveNext()

                Loop

                ' The dependent recordset is closed before the next employee reuses snpwk2.
                snpwk2.Close()

                snpProcesso.MoveNext()

            Loop

            ' The file is also closed on cancellation, so a partial file remains on disk.
            VB6FileMethods.FileClose6(locNroArquivo)

            ' This check is independent of cancellation, so a cancelled run that already wrote
            ' lines still records the file name.
            If locRegProcesso > 0 Then
                locUltimoGerado = locTxtNomeArq
            End If

            If Not locCancela Then
                GeraDependentes = -1
            End If

            VB6Methods.DoEvents6()

        End If

    End Function

End Class
