' Writes the personnel records of an export to a text file, one employee contract at a time.
' geraPessoal opens the output file and selects the contracts active in the start month of the
' chosen period, reading through a temporary work table when the filters need one. For each
' contract it checks the transfer-out and cedência histories, then calls GravaAdmissao,
' GravaRescisao and GravaAfastamento, which share the glf* fields (file number, counters, cancel
' flag, competência dates). All writes run inside one transaction, which is committed after the
' loop and rolled back when the user cancels or a Grava call sets glfCancela.
Imports SULibrary

Partial Public Class clrGeraSigfis
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' The Object result holds a Boolean. It becomes True only at FimGeracao, and only when
    ''' glfCancela is still zero.
    ''' </summary>
    Private Function geraPessoal() As Object

        Dim rdoHistoricoLotacao As VBLibrary.DAORecordset
        Dim rdoFuncionario As VBLibrary.DAORecordset
        Dim rdoHistoricoCedencia As VBLibrary.DAORecordset
        Dim sql As String

        Try
            ' Each Exit Function below leaves this False. The Finally block still closes the
            ' recordsets and restores the cursor on those paths.
            geraPessoal = False

            VBLibrary.VB6Methods.DoEvents6()

            ' If none of the four checkboxes is set, a name already in glfNmArquivo is kept and an
            ' empty one falls back to PESSOAL.TXT. If any box is set, the name is forced to
            ' PESSOAL.TXT.
            If chkCargos.Value = 0 And chkBolsa.Value = 0 And chkPensao.Value = 0 And chkProventoPensao.Value = 0 Then
                If glfNmArquivo = "" Then
                    glfNmArquivo = "PESSOAL.TXT"
                End If
            Else
                glfNmArquivo = "PESSOAL.TXT"
            End If

            'Pessoal
            glfNumeroArquivo = AbreArquivo(glfNmArquivo)
            ' AbreArquivo signals failure with -1, so the method stops before any query runs.
            If glfNumeroArquivo = -1 Then
                Exit Function
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            InstanciaProgressoCria("", 1, True, "Selecionando Pessoal", " ", " ", " ", False)

            ' glfCdContador counts rows processed. glfCdContador1 is only read here, as the first
            ' number in the progress text.
            glfCdContador = 0
            glfCdContador1 = 0
            glfCancela = 0

            ' A zero organogram code means none was chosen, so the main organogram is used for the
            ' mask and the SQL filter.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            glfMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            Dim glfNivelLotacao As Short
            ' The deeper of the two grouping levels is used. For example, totalization level 2 and
            ' page-break level 3 give 3, and glfTamanhoMascara becomes the length of a lotação
            ' code built to level 3. When both levels are 0 the length stays 0 and the prefix
            ' column x is not selected.
            glfNivelLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            glfTamanhoMascara = 0
            If glfNivelLotacao > 0 Then
                glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, glfNivelLotacao))
            End If

            glfTabelaWork = "Funcionario"
            ' A work table is built when the start month differs from the reference month, or when
            ' the cedência or função filter is on. Its name adds Timer6 (seconds since midnight)
            ' as six digits, so 3725 gives Work003725.
            If (VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                glfTabelaWork = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(glfTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If


            sql = "SELECT DISTINCT Pessoa.NrCPF, Funcionario.DtAdmissao, Funcionario.CdMatricula, Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.DtNascimento, "
            sql = sql & "Funcionario.DtRescisao, Funcionario.CdAdmissao, Funcionario.dtFimContrato, Funcionario.cdVinculoEmpregaticio, "
            sql = sql & "Funcionario.cdfuncaocargo,"
            sql = sql & "VinculoEmpregaticio.dsVinculoEmpregaticio, "
            sql = sql & "Funcionario.cdFilial, cdCargo, "
            sql = sql & "Funcionario.CdLocal, Funcionario.SqContrato, Lotacao.cdLotacao,Funcionario.DtConcurso "
            sql = sql & ", SigfisBolsistaVinculo.cdRegimeContrato AS TpRegime"
            If glfNivelLotacao > 0 Then
                sql = sql & String.Format(", left(Lotacao.cdLotacao, {0}) as x ", glfTamanhoMascara)
            End If

            ' numContratosAtivos counts the person's contracts that are not rescinded before the
            ' first day of the dtDe month and were admitted no later than one month after dtDe
            ' minus a day. For dtDe 01/03/2024 the bounds are #03/01/2024# and #03/31/2024#. Dates
            ' are written mm/dd/yyyy inside # literals.
            sql = sql & ", (SELECT Count(*) FROM Funcionario As F1"
            sql = sql & " Where F1.cdPessoa = Funcionario.cdPessoa "
            sql = sql & String.Format(" And (F1.dtRescisao Is Null OR F1.dtRescisao >= #{0}#) ", VBLibrary.VB6Methods.Format6(String.Format("01/{0}", VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0))
            sql = sql & String.Format(" AND F1.dtAdmissao <= #{0}#", VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0))
            sql = sql & " GROUP BY F1.cdPessoa) AS numContratosAtivos"
            ' CARGOACUMULADO is the cargo name of the person's most recently admitted contract
            ' within the same date bounds.
            sql = sql & " ,(SELECT  TOP 1 Cargo.nmCargo"
            sql = sql & "     FROM funcionario AS F1"
            sql = sql & "     INNER JOIN CARGO ON CARGO.CdCargo = F1.CdCargo"
            sql = sql & " Where F1.cdPessoa = Funcionario.cdPessoa "
            sql = sql & String.Format(" And (F1.dtRescisao Is Null OR F1.dtRescisao >= #{0}#) ", VBLibrary.VB6Methods.Format6(String.Format("01/{0}", VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0))
            sql = sql & String.Format(" AND F1.dtAdmissao <= #{0}#", VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0))
            sql = sql & " order by F1.DtAdmissao DESC) CARGOACUMULADO"
            sql = sql & " FROM Empresa, Funcionario, Pessoa, Lotacao, Filial, VinculoEmpregaticio  "
            ' The LEFT JOIN keeps vínculos that have no SigfisBolsistaVinculo row; for those,
            ' TpRegime comes back Null.
            sql = sql & " LEFT JOIN SigfisBolsistaVinculo On SigfisBolsistaVinculo.cdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
            sql = sql & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa"
            sql = sql & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
            sql = sql & " AND   Funcionario.CdFilial = Filial.CdFilial"
            sql = sql & " AND   Funcionario.inSituacaoFuncional <> 3"
            sql = sql & String.Format(" AND   Lotacao.cdOrganograma = {0}", dadosSelecaoFuncionario.cdOrganograma)
            sql = sql & " AND    VinculoEmpregaticio.CdVinculoEmpregaticio = Funcionario.CdVinculoEmpregaticio)"
            ' Main rows are kept only if not rescinded before the first day of the dtDe month.
            sql = sql & String.Format(" AND   (Funcionario.dtRescisao Is Null OR Funcionario.dtRescisao >= #{0}#) ", VBLibrary.VB6Methods.Format6(String.Format("01/{0}", VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0))
            ' funSQLSelecao appends the user's remaining filters, written against the table name
            ' passed in.
            sql = sql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)

            If glfTabelaWork <> "Funcionario" Then
                ' The finished SQL is rewritten so it reads from the work table instead of
                ' Funcionario.
                sql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, sql)
            End If

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RS_RO, glbPlataforma, rdoFuncionario) Then
                Exit Function
            End If
            If Not rdoFuncionario.EOF Then

                InstanciaProgressoAtualiza("Gerando Arquivo ", "", "", "", 0)
                glfCdContador = 0
                ' Both dates hold the competência date as a dd/mm/yyyy string. glfDtInicio is
                ' compared with the transfer date below.
                glfDtInicio = VBLibrary.VB6Methods.Format6(glfDtCompetencia, "dd/mm/yyyy", 0, 0)
                glfDtFim = VBLibrary.VB6Methods.Format6(glfDtCompetencia, "dd/mm/yyyy", 0, 0)

                ' A single transaction covers every write in the loop, so a cancel rolls back all
                ' employees, not only the current one.
                Call supBeginTrans()

                Do While Not rdoFuncionario.EOF
                    ' Cancel is checked once per row. glfCancela = -1 makes FimGeracao leave the
                    ' result False.
                    If glbInstanciaProgresso.Cancelado Then
                        InstanciaProgressoDestroi()
                        Call supRollback()
                        glfCancela = -1
                        GoTo FimGeracao
                    Else
                        glfTemHistCedencia = False

                        ' The cedência history is looked up by matricula and contract sequence.
                        sql = "SELECT  * FROM HISTORICOCEDENCIA  "
                        sql = sql & String.Format(" WHERE cdmatricula = {0}", rdoFuncionario!cdMatricula.Value)
                        sql = sql & String.Format(" AND sqContrato = {0}", rdoFuncionario!Sqcontrato.Value)
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RS_RO, glbPlataforma, rdoHistoricoCedencia) Then
                            Exit Function
                        End If

                        ' Only the first history row is examined. The flag is set when its start
                        ' or end date falls in the competência month, comparing year and month
                        ' only.
                        If Not rdoHistoricoCedencia.EOF Then
                            If VBLibrary.VB6Methods.IsDate6(rdoHistoricoCedencia!dtInicio.Value) Then
                                If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoHistoricoCedencia!dtInicio.Value, "yyyymm", 0, 0)) = VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(glfDtCompetencia, "yyyymm", 0, 0)) Then
                                    glfTemHistCedencia = True
                                End If
                            End If

                            If VBLibrary.VB6Methods.IsDate6(rdoHistoricoCedencia!dtFim.Value) Then
                                If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoHistoricoCedencia!dtFim.Value, "yyyymm", 0, 0)) = VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(glfDtCompetencia, "yyyymm", 0, 0)) Then
                                    glfTemHistCedencia = True
                                End If
                            End If
                        End If

                        'ver historico lotacao caso tenha sido transferido para fora da empresa
                        sql = "SELECT  DtTransferencia, inTransferencia "
                        sql = sql & " FROM HistoricoLotacao "
                        sql = sql & String.Format(" WHERE HistoricoLotacao.cdmatricula = {0}", rdoFuncionario!cdMatricula.Value)
                        sql = sql & String.Format(" AND HistoricoLotacao.sqContrato = {0}", rdoFuncionario!Sqcontrato.Value)
                        sql = sql & " AND HistoricoLotacao.TpTransferencia = ""E"""
                        sql = sql & " AND HistoricoLotacao.inTransferencia = ""O"""
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.RS_RO, glbPlataforma, rdoHistoricoLotacao) Then
                            Exit Function
                        End If
                        If Not rdoHistoricoLotacao.EOF Then
                            If VBLibrary.VB6Methods.CDate6(glfDtInicio) < VBLibrary.VB6Methods.CDate6(rdoHistoricoLotacao![DtTransferencia].Value) Then
                                rdoHistoricoLotacao.Close()
                                GoTo ProximoFuncionario
                            End If
                        End If
                        rdoHistoricoLotacao.Close()

                        'admissão
                        If VBLibrary.VB6Methods.IsDate6(rdoFuncionario!dtAdmissao.Value) Then
                            ' An admission after the dtAte month skips the employee entirely. One
                            ' within the dtDe to dtAte months is written. For example, with a
                            ' 01/2024 to 03/2024 period: admission 02/2024 is written, 04/2024 is
                            ' skipped, and 12/2023 writes nothing here but goes on to the
                            ' rescission check.
                            If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoFuncionario!dtAdmissao.Value, "yyyymm", 0, 0)) > VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0)) Then
                                GoTo ProximoFuncionario
                            End If
                            If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoFuncionario!dtAdmissao.Value, "yyyymm", 0, 0)) >= VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyymm", 0, 0)) Then
                                Call GravaAdmissao(rdoFuncionario, rdoHistoricoCedencia)

                                ' GravaAdmissao can set glfCancela. When it does, everything
                                ' written is rolled back and the method returns False.
                                If glfCancela Then
                                    InstanciaProgressoDestroi()
                                    Call supRollback()
                                    GoTo FimGeracao
                                End If
                            End If
                        End If

                        'rescisão
                        If VBLibrary.VB6Methods.IsDate6(rdoFuncionario!dtRescisao.Value) Then
                            ' A rescission before the dtDe month skips the employee. One up to the
                            ' dtAte month is written.
                            If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoFuncionario!dtRescisao.Value, "yyyymm", 0, 0)) < VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "yyyymm", 0, 0)) Then
                                GoTo ProximoFuncionario
                            End If
                            If VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(rdoFuncionario!dtRescisao.Value, "yyyymm", 0, 0)) <= VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyymm", 0, 0)) Then
                                Call GravaRescisao(rdoFuncionario, rdoHistoricoCedencia)

                                If glfCancela Then
                                    InstanciaProgressoDestroi()
                                    Call supRollback()
                                    GoTo FimGeracao
                                End If
                            End If
                        End If

                        'devido ao sigfis
                        If glfTemHistCedencia Then
                            ' An afastamento is written only for a cedência that starts or ends in
                            ' the competência month.
                            Call GravaAfastamento(rdoFuncionario, rdoHistoricoCedencia)

                        End If
                        rdoHistoricoCedencia.Close()
                    End If
' Skipped rows also land here, so the counter and progress text ("written of processed/total")
' advance for every row.
ProximoFuncionario:
                    glfCdContador = glfCdContador + 1
                    InstanciaProgressoAtualiza("Gerando Arquivo... ", glfCdContador1 & " de " & glfCdContador & "/" & rdoFuncionario.RecordCount, "", "", 0)

                    VBLibrary.VB6Methods.DoEvents6()
                    rdoFuncionario.MoveNext()
                Loop

                ' The log entry is recorded inside the transaction, before the commit.
                Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERA SIGFIS: PESSOAL")

                Call supCommitTrans()

                InstanciaProgressoDestroi()
            End If
            rdoFuncionario.Close()

            ' A zero file length means no Grava call wrote anything, so the user is warned. The
            ' file is closed on both branches.
            If VBLibrary.VB6FileMethods.LOF6(glfNumeroArquivo) = 0 Then
                Call supSMsgBox("Não existem dados para a geração.", vbExclamation)
                Call VBLibrary.VB6FileMethods.FileClose6(glfNumeroArquivo)
            Else
                VBLibrary.VB6FileMethods.FileClose6(glfNumeroArquivo)
            End If

            If glfTabelaWork <> "Funcionario" Then
                ' This drops the temporary work table created before the query.
                Call subTabWorkFuncionarioDelecao(glfTabelaWork)
            End If

            txtnmArquivo.Clear()

FimGeracao:
            ' glfCancela is nonzero only on the cancel paths, which jump here past the file close
            ' and table drop.
            If Not glfCancela Then
                geraPessoal = True
            End If

        Finally
            ' The Finally block runs on every exit path, including Exit Function and exceptions,
            ' and closes whichever recordsets were created.
            If rdoHistoricoLotacao IsNot Nothing Then
                rdoHistoricoLotacao.Close()
            End If
            If rdoFuncionario IsNot Nothing Then
                rdoFuncionario.Close()
            End If
            If rdoHistoricoCedencia IsNot Nothing Then
                rdoHistoricoCedencia.Close()
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Function
End Class
