' Builds and prints a report of job positions and their vacancies, grouped by job type, job,
' level, contract situation and vacancy number, with occupied and budgeted counts.
' ImprimeCargoNivel first builds a SQL query over employees, people, locations, jobs and the
' financial header of the reference month, and opens it as snpFuncionario for
' ProcessaFuncionarios. It then reads the sorted rows back from the work table locNomeTabela and
' walks them once. Class-level fields carry state between rows and between the helper methods:
' previous job, level, situation, expected vacancy number, and page or header flags. Every exit
' path goes through LabelSaida, which closes recordsets, drops any temporary work table and resets
' the form.
Imports VBLibrary.modDeclaracoesAuxiliares
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary.vb6
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrVagasCargo
    Inherits SULibrary.SUControlador

    Private Sub ImprimeCargoNivel()
        'Descricao: Imprime o Relatório ordenado por Cargo e Nível
        Dim locNivel As Short, rst As VBLibrary.DAORecordset
        ' locCargoDetalhe is the vacancy number expected on the next row, and it drives blank-line
        ' filling. locVagasMax and locVagaDetalhe hold the budgeted and occupied counts for the
        ' current job. locControleQV says whether that job is under vacancy-table control.
        Dim locCargoDetalhe As Short, locVagaDetalhe As Short, locVagasMax As Short, locCdTiposCargo As String, locControleQV As Boolean
        ' locMatriculaSqcontratoAnt holds a "cargo;matricula;contrato" key for the last occupant
        ' counted. It stops the same occupant on consecutive rows from being counted twice.
        Dim locMatriculaSqcontratoAnt As String, locSQL As String
        ' In level ordering the blank-vacancy option is forced off. Every blank-line block below
        ' requires chkLinhaVaga to be checked, so none of them print in this mode.
        If optCargoNivel.Value = True Then chkLinhaVaga.Value = 0
        locMatriculaSqcontratoAnt = ""

        ' With no organogram selected, the main one is used and analytic (detailed) output is
        ' switched on. Because the selection structure itself is changed, later calls see these
        ' values.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            dadosSelecaoFuncionario.inAnalitico = True
        End If

        'Localiza qual o nivel que possui a mascara de lotacao para poder montar a mascara do
        'nivel a qual a quebra deve ser feita.
        LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
        ' Both values start at zero. The page-break block inside the loop only runs when
        ' locNivelCabecalho is positive.
        locNivelCabecalho = 0
        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        ' By default the query reads the Funcionario table directly. A generated work table
        ' replaces it only when cession or function filtering is requested.
        Dim locTabWork As Object = "Funcionario"


        If dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name comes from Timer6() formatted to six digits, so a value of 45296.7 gives
            ' "Work045297". The same name is used again for the SQL rewrite at 107 and for
            ' deletion at 670.
            locTabWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Pulls one row per employee and contract that has a financial header (tpregistro 0) in
        ' the month and year of LocDataReferencia, joined to person, location, job, job type and
        ' employment bond.
        LocSQL = "SELECT Pessoa.CdPessoa, Pessoa.Nmfuncionario, Lotacao.cdLotacao, Funcionario.dtRescisao, Funcionario.dtAdmissao, "
        LocSQL = LocSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdLocal, Funcionario.cdCargo, Funcionario.sqVaga, Funcionario.dtConcurso, FFH.nrNivelCargo, Cargo.ID as IdCargo, Lotacao.ID as IdLotacao, Cargo.dsCargo, Cargo.tpCargo, TipoCargo.dsTipoCargo, VinculoEmpregaticio.cdVinculoEmpregaticio, VinculoEmpregaticio.tpRegimeContrato "
        LocSQL = LocSQL & " FROM Pessoa, Lotacao, Cargo, TipoCargo, VinculoEmpregaticio, Funcionario"
        LocSQL = LocSQL & "    INNER JOIN FichaFinanceiraHeader FFH ON (FFH.cdMatricula = Funcionario.cdMatricula "
        LocSQL = LocSQL & "       AND FFH.sqContrato = Funcionario.SqContrato) "
        LocSQL = LocSQL & " Where Funcionario.CdPessoa = Pessoa.CdPessoa "
        LocSQL = LocSQL & "    AND YEAR(FFH.dtCompetencia) = #" & Format6(LocDataReferencia, "YYYY") & "# "
        LocSQL = LocSQL & "    AND MONTH(FFH.dtCompetencia) = #" & Format6(LocDataReferencia, "MM") & "# "
        LocSQL = LocSQL & "    AND FFH.tpregistro = 0 "

        LocSQL = LocSQL & "    AND Funcionario.cdLocal = Lotacao.cdLocal"
        LocSQL = LocSQL & "    AND Cargo.cdCargo = Funcionario.cdCargo"

        ' Keeps jobs that are still active, or that were deactivated on or after the end of the
        ' selection period. The date is written as a mm/dd/yyyy literal.
        LocSQL = LocSQL & " and (Cargo.dtDesativacao IS NULL"
        LocSQL = LocSQL & " or Cargo.dtDesativacao >= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"

        ' glbParametro becomes True as soon as one job-type list item is selected. The loop stops
        ' at the first selected item.
        glbParametro = False
        For locNivel = 0 To lstTipoCargo.ListCount - 1
            If lstTipoCargo.[Selected](locNivel) = True Then
                glbParametro = True
                Exit For
            End If
        Next

        locCdTiposCargo = ""

        If CBool(glbParametro) = True Then

            ' The job-type join is added in both branches. Only the IN/EXISTS filter depends on
            ' whether a job type is selected.
            LocSQL = LocSQL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"

            LocSQL = LocSQL & " and (TipoCargo.cdTipoCargo in ("
            For locNivel = 0 To lstTipoCargo.ListCount - 1
                If lstTipoCargo.[Selected](locNivel) = True Then
                    ' Each list item must contain "-# " followed by a number. The text after the
                    ' marker is converted to Short, so "Efetivo -# 12" gives 12. The same code
                    ' goes into the SQL list and into locCdTiposCargo, and the latter is reused in
                    ' the second query at 159.
                    LocSQL = LocSQL & CShort(Mid(lstTipoCargo.[List](locNivel), InStr(lstTipoCargo.[List](locNivel), "-# ") + 3)) & ","

                    If locCdTiposCargo <> "" Then
                        locCdTiposCargo = locCdTiposCargo & ", "
                    End If
                    locCdTiposCargo = locCdTiposCargo & ("") & CShort(Mid(lstTipoCargo.[List](locNivel), InStr(lstTipoCargo.[List](locNivel), "-# ") + 3))
                End If
            Next

            ' Removes the comma left after the last code, so "in (1,4," becomes "in (1,4".
            LocSQL = Mid(LocSQL, 1, Len6(LocSQL) - 1)
            LocSQL = LocSQL & ")"

            ' An employee also qualifies when any financial header between dtDe and dtAte refers
            ' to a job of a selected type. This covers people whose current job is of another
            ' type.
            LocSQL = LocSQL & " OR EXISTS (SELECT 1 FROM FichaFinanceiraHeader FH, Cargo C"
            LocSQL = LocSQL & " WHERE C.cdCargo = FH.cdCargo"
            LocSQL = LocSQL & "   AND FH.cdMatricula = Funcionario.cdMatricula AND FH.sqContrato = Funcionario.SqContrato AND FH.dtCompetencia BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#  and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
            LocSQL = LocSQL & "   AND C.TpCargo in (" & locCdTiposCargo & ")  )"

            LocSQL = LocSQL & ")"

        Else
            LocSQL = LocSQL & " and Cargo.tpCargo = TipoCargo.cdTipoCargo"
        End If

        LocSQL = LocSQL & " and Funcionario.cdVinculoEmpregaticio = VinculoEmpregaticio.cdVinculoEmpregaticio"
        ' The location must belong to the main organogram in glbcdOrganogramaPrincipal, whatever
        ' organogram was selected.
        LocSQL = LocSQL & " and Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

        dadosSelecaoFuncionario.inFuncao = 1
        LocSQL = LocSQL & funSQLSelecao(locTabWork, dadosSelecaoFuncionario)

        If locTabWork <> "Funcionario" Then
            ' Once a work table was created, the finished SQL is rewritten to refer to it.
            LocSQL = subTabWorkFuncionarioSubstituicao(locTabWork, LocSQL)
        End If

        ' The first query runs against the company database. If the recordset cannot be opened,
        ' the method returns at once.
        If Not supCreateRecordset(LocSQL, _
                              0, _
                             glbDatabaseEmpresa, _
                             glbDatabaseEmpresaODBC, _
                             SULibrary.TipoRecordset.wkOpenStatic, _
                             glbPlataforma, _
                             snpFuncionario) Then Exit Sub

        ' The cancel flag is cleared before processing, because both this loop and the print loop
        ' stop when it becomes True.
        glbRelatorioCancelado = False

        glbBotaoCancela = -1

        Call InstanciaProgressoCria("Processando", 1)
        LocMantemFormAberto = True
        DoEvents6()

        ' snpFuncionario is opened just before this call and closed right after it. The progress
        ' window exists only for the length of this call.
        ProcessaFuncionarios()

        Call InstanciaProgressoDestroi()

        LocMantemFormAberto = False

        snpFuncionario.Close()

        ' The second pass reads from locNomeTabela in the work database. The WHERE keyword is
        ' added only when at least one of the two filters below applies.
        LocSQL = "Select * from " & locNomeTabela
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo) > 0 Or locCdTiposCargo <> "" Then
            LocSQL = LocSQL & " WHERE "
        End If

        ' SelecaoCargo is read from index 1. A UBound of 0 therefore means no job filter. Each
        ' entry contributes its first four characters, trimmed, so "0012 Auxiliar" adds 0012.
        If UBound6(dadosSelecaoFuncionario.SelecaoCargo) > 0 Then
            LocSQL = LocSQL & " cdCargo In ("

            For K = 1 To UBound6(dadosSelecaoFuncionario.SelecaoCargo)

                If K > 1 Then LocSQL = LocSQL & ", "

                LocSQL = LocSQL & Trim(Mid(CStr(dadosSelecaoFuncionario.SelecaoCargo(K)), 1, 4))

            Next

            LocSQL = LocSQL & ")"

        End If

        ' AND is needed only when the job filter was already written. Otherwise the job-type
        ' filter follows WHERE directly.
        If locCdTiposCargo <> "" Then
            If UBound6(dadosSelecaoFuncionario.SelecaoCargo) > 0 Then
                LocSQL = LocSQL & " AND "
            End If

            LocSQL = LocSQL & " cdTipoCargo" & " in (" & locCdTiposCargo & ")"

        End If

        ' The sort order matches the nesting of breaks in the loop: job type, job, level,
        ' situation, vacancy number, then employee and record type. If it changes, headers and
        ' totals split into the wrong groups.
        If optCargoNivel.Value = True Then LocSQL = LocSQL & " order by cdTipoCargo, dsCargo, cdcargo, nrNivelCargo, cdSituacaoContrato, sqVaga, nmFuncionario, cdmatricula, sqContrato, cdtiporegistro"

        If Not supCreateRecordset(LocSQL, _
                              0, _
                              glbDatabaseWork, _
                              glbDataBaseWorkODBC, _
                              SULibrary.TipoRecordset.wkOpenStatic, _
                              glbPlataforma, _
                              snpRelatorio) Then Exit Sub

        ' An empty result shows a message and jumps to the cleanup label, so the report is never
        ' initialised.
        If snpRelatorio.EOF Then
            supSMsgBox("Não existem dados para impressão.", vbExclamation)
            GoTo LabelSaida
        End If

        ' The header holds the company name and the reference date as mm/yyyy. If initialisation
        ' fails, the method goes to cleanup without printing.
        If supInicializaRelatorio(92, _
                                  "<@" & glbNomeEmpresa & "@><@ @><@" & _
                                  "Data Ref. " & Format6(LocDataReferencia, "mm/yyyy") & _
                                  "@>") = False Then
            GoTo LabelSaida
        End If

        ' Every accumulator and flag is reset before the loop. glbSaltouPagina starts True so that
        ' the first row prints the page header.
        locTotalOrcadas = 0
        locTotalOcupadas = 0
        locTotalOrcadasRel = 0
        locTotalOcupadasRel = 0
        locImprimeTotal = -1
        locLinha = Space(132)
        glbSaltouPagina = True
        locCdCargoAnterior = 0
        locVlrTotalCargo = 0
        locSaltarDePagina = 0
        locQuebrouCargo = 0
        locOcupadasLotacao = 0
        locOrcadasLotacao = 0
        locControleQV = False

        locTipoCargoAnt = 0

        'Analisa a quebra para trazer as consistencias da quebra
        If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
            ' With the per-job break option on, the first job is analysed before any row is
            ' printed.
            Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
        End If

        ' Priming from the first row: the previous job and type are set to match it, so the loop
        ' does not see a job change on row one and print trailing blanks for a job that does not
        ' exist. locTotalOrcadas adds up across jobs, but locTotalOcupadas is overwritten with
        ' each job's count.
        If Not snpRelatorio.EOF Then
            If snpRelatorio("nrNivelCargo").Value > 0 Then
                locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
                locCargoAnt = snpRelatorio("cdCargo").Value

                locCargoDetalhe = 1

                locVagasMax = locQuadroVagas.RetornaQuantidadeVagasNivel(snpRelatorio("cdCargo").Value, _
                                                                         LocDataReferencia, _
                                                                         snpRelatorio("nrNivelCargo").Value, _
                                                                         "QUADROVAGASNIVEL")

                locVagaDetalhe = locQuadroVagas.RetornaQuantidadeVagasOcupadasRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia)
                locControleQV = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value, 3, False)

                locVagasOrcadasCargo = locVagasMax
                locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
                locTotalOcupadas = locVagaDetalhe

            End If
        End If

        Do Until snpRelatorio.EOF

            If glbRelatorioCancelado = True Then
                Exit Do
            End If

            If snpRelatorio("nrNivelCargo").Value > 0 Then

                ' A change of job type sets locCargoAnt to -2, so the job-change block below runs
                ' even when the same job code appears under two types.
                If locTipoCargoAnt <> snpRelatorio("cdtipocargo").Value Then
                    locSituacaoAnt = -1
                    locCargoAnt = -2
                End If

                If locCargoAnt <> snpRelatorio("cdCargo").Value Then
                    locSituacaoAnt = -1

                    If dadosSelecaoFuncionario.inAnalitico = True Then
                        If locControleQV = True And chkLinhaVaga.Value = vbChecked Then
                            If locVagaDetalhe > locVagasMax Then
                                locVagasMax = locVagaDetalhe
                            End If

                            If locVagasOcupadasCargo = 0 Then
                                locCargoDetalhe = 1
                            End If

                            For locNivel = locCargoDetalhe To locVagasMax
                                supMontaLinha(locLinha, Format6(locNivel, "####"), 4, "D", 10)
                                supMontaLinha(locLinha, "______-_", 8, "D", 16)
                                supMontaLinha(locLinha, "/__", 3, "E", 24)
                                supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                                supImprimeLinha(locLinha)
                                VerificaImpressaoCabecalhoNivel()
                            Next
                        End If
                    End If

                    QuebraNivel()

                    locTipoCargoAnt = snpRelatorio("cdtipocargo").Value
                    locCargoAnt = snpRelatorio("cdCargo").Value
                    locLotacaoAnt = ""

                    'Analisa a quebra para trazer as consistencias da quebra
                    Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)

                    locCargoDetalhe = 1

                    ' Loads the budgeted count, the occupied count and the control flag for the
                    ' new job, in the same way as the priming block at 214.
                    locVagasMax = locQuadroVagas.RetornaQuantidadeVagasNivel(snpRelatorio("cdCargo").Value, _
                                                                   LocDataReferencia, _
                                                                   snpRelatorio("nrNivelCargo").Value, _
                                                                   "QUADROVAGASNIVEL")

                    locVagaDetalhe = locQuadroVagas.RetornaQuantidadeVagasOcupadasRelSintetico(snpRelatorio("cdCargo").Value, LocDataReferencia)
                    locControleQV = locQuadroVagas.RetornaControleQuadroVagas(snpRelatorio("cdCargo").Value, 3, False)

                    locVagasOrcadasCargo = locVagasMax
                    locTotalOrcadas = locTotalOrcadas + locVagasOrcadasCargo
                    locTotalOcupadas = locVagaDetalhe

                End If

                'Analisa a quebra para trazer as consistencias da quebra
                If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                    Call Analisar_Quebra_De_Cargo(snpRelatorio("cdCargo").Value)
                End If

                'Se o cabeçalho foi configurado para cada nivel, então as condições de quebra de página para cada
                'nivel devem ser testadas
                If locNivelCabecalho > 0 Then

                    ' When a page jump is pending, a form feed (Chr 12) is sent and a header is
                    ' requested for the next block.
                    If locSaltarDePagina Then
                        Dim locComandoPagina As String

                        locComandoPagina = Chr6(12)
                        supImprimeLinha(locComandoPagina)
                        glbSaltouPagina = True

                        locSaltarDePagina = 0
                        locImprimeCabecalho = True
                    End If
                End If

                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                'Verifica a necessidade da impressao de cabeçalho no caso de troca de página
                If glbSaltouPagina Or locImprimeCabecalho Then
                    Dim locParam As String

                    locImprimeCabecalho = False

                    If glbSaltouPagina = False Then
                        locParam = ""
                        supImprimeLinha(locParam)

                        locParam = ""
                        supImprimeLinha(locParam)
                    End If

                    If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
                        'Impressao do nome do Cargo
                        ImprimeNomeCargo(snpRelatorio("cdCargo").Value, LeituraCargo(snpRelatorio("cdCargo").Value))
                    End If

                ElseIf locQuebrouCargo Then
                    'Impressao do nome do Cargo
                    ImprimeNomeCargo(snpRelatorio("cdCargo").Value, LeituraCargo(snpRelatorio("cdCargo").Value))

                End If

                If locLotacaoAnt <> snpRelatorio("nrNivelCargo").Value And optCargoNivel.Value = True Then
                    QuebraNivel()
                    VerificaImpressaoCabecalhoNivel()

                    supMontaLinha(locLinha, snpRelatorio("nrNivelCargo").Value & _
                                            " - " & _
                                            funBuscaDsNivel(snpRelatorio("cdCargo").Value, _
                                                            snpRelatorio("nrNivelCargo").Value), 80, "E", 1)
                    supImprimeLinha(locLinha)

                    locLotacaoAnt = snpRelatorio("nrNivelCargo").Value

                End If

                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                ' A row counts as an occupied vacancy when its record type is neither 2 nor 3, the
                ' registration has no vacancy leave in the period, and its
                ' "cargo;matricula;contrato" key (for example "15;1234;1") differs from the last
                ' one counted. Type 2 subtracts one from both counters, and type 3 leaves them
                ' unchanged.
                If snpRelatorio("cdMatricula").Value > 0 Then

                    'No caso de vacância, substituicao eventual e férias, não deve ser contada como
                    'vaga ocupada
                    If snpRelatorio("cdTipoRegistro").Value <> 2 And _
                            snpRelatorio("cdTipoRegistro").Value <> 3 And _
                            Not funMatriculaPossuiVacancia(snpRelatorio("cdMatricula").Value, _
                                          snpRelatorio("Sqcontrato").Value, _
                                          snpRelatorio("cdCargo").Value, _
                                          dadosSelecaoFuncionario.dtDe, _
                                          dadosSelecaoFuncionario.dtAte) And _
                            locMatriculaSqcontratoAnt <> snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value Then

                        locOcupadasLotacao = locOcupadasLotacao + 1
                        locVagasOcupadasCargo = locVagasOcupadasCargo + 1
                        locMatriculaSqcontratoAnt = snpRelatorio("cdCargo").Value & ";" & snpRelatorio("cdMatricula").Value & ";" & snpRelatorio("Sqcontrato").Value

                    ElseIf snpRelatorio("cdTipoRegistro").Value = 2 Then
                        locOcupadasLotacao = locOcupadasLotacao - 1
                        locVagasOcupadasCargo = locVagasOcupadasCargo - 1
                    End If

                End If

                ' A contract-situation subheading prints at column 7, only in analytic mode,
                ' whenever the situation changes. It is reset to -1 on every job change.
                If locSituacaoAnt <> snpRelatorio("cdSituacaoContrato").Value Then

                    If dadosSelecaoFuncionario.inAnalitico = True Then
                        supMontaLinha(locLinha, snpRelatorio("dsSituacaoContrato").Value, 50, "E", 7)
                        supImprimeLinha(locLinha)
                    End If

                    locSituacaoAnt = snpRelatorio("cdSituacaoContrato").Value

                End If

                If dadosSelecaoFuncionario.inAnalitico = True Then

                    ' A row with vacancy number 0 has no slot in the sequence, so it is printed
                    ' without blank filling. Type 2 prints a "replaced by" line with the holder's
                    ' job, vacancy and registration. Type 3 prints the function dates and shows
                    ' the holder only when it differs from the row's registration. Any other type
                    ' prints the full employee line.
                    If snpRelatorio("sqVaga").Value = 0 Then
                        If snpRelatorio("cdMatricula").Value > 0 Then
                            If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then
                                If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                    supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                Else
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                        If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                            supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                        End If
                                    End If
                                End If

                                supImprimeLinha(locLinha)
                            Else
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 4)
                                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
                                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)

                                supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)

                                supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                End If

                                supImprimeLinha(locLinha)

                            End If

                        End If

                    ElseIf locCargoDetalhe = snpRelatorio("sqVaga").Value Then

                        If snpRelatorio("cdMatricula").Value > 0 Then

                            If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then

                                If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                    supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                Else
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                        If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                            supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                        End If
                                    End If
                                End If

                                supImprimeLinha(locLinha)

                                If Trim(locMarca) <> "" Then

                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)

                                End If

                            Else
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 4)
                                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
                                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)

                                supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)

                                supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                End If

                                supImprimeLinha(locLinha)
                            End If

                        End If

                    Else

                        ' The vacancy number has moved past the expected one. With the blank-line
                        ' option on, the missing numbers are printed as blanks first: expected 3
                        ' and row vacancy 6 prints blanks for 3, 4 and 5.
                        If chkLinhaVaga.Value = vbChecked Then

                            For locNivel = locCargoDetalhe To snpRelatorio("sqVaga").Value - 1
                                supMontaLinha(locLinha, Format6(locNivel, "####"), 4, "D", 10)
                                supMontaLinha(locLinha, "______-_", 8, "D", 16)
                                supMontaLinha(locLinha, "/__", 3, "E", 24)
                                supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                                supImprimeLinha(locLinha)
                                VerificaImpressaoCabecalhoNivel()
                            Next

                        End If

                        locCargoDetalhe = snpRelatorio("sqVaga").Value

                        If snpRelatorio("cdMatricula").Value > 0 Then

                            If snpRelatorio("cdTipoRegistro").Value = 2 Or snpRelatorio("cdTipoRegistro").Value = 3 Then

                                If snpRelatorio("cdTipoRegistro").Value = 2 Then
                                    supMontaLinha(locLinha, "......Substituído por:", 22, "E", 85)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                Else
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                    supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                    If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                        If snpRelatorio("cdMatricula").Value <> snpRelatorio("cdMatriculaTitular").Value Then
                                            supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                            supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                        End If
                                    End If
                                End If

                                supImprimeLinha(locLinha)

                                If Trim(locMarca) <> "" Then

                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)

                                End If

                            Else
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVaga").Value, "####"), 4, "D", 1)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@"), 8, "D", 4)
                                supMontaLinha(locLinha, "/" & snpRelatorio("Sqcontrato").Value, 3, "E", 12)
                                supMontaLinha(locLinha, locMarca & Mid(snpRelatorio("nmFuncionario").Value, 1, 26), 30, "E", 18)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtAdmissao").Value, "dd/mm/yyyy"), 10, "E", 48)

                                supMontaLinha(locLinha, Format6(snpRelatorio("DtConcurso").Value, "dd/mm/yyyy"), 10, "E", 60)

                                supMontaLinha(locLinha, snpRelatorio("tpRegime").Value, 11, "E", 72)

                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoInicio").Value, "dd/mm/yyyy"), 10, "E", 84)
                                supMontaLinha(locLinha, Format6(snpRelatorio("dtFuncaoFim").Value, "dd/mm/yyyy"), 10, "E", 97)

                                supMontaLinha(locLinha, Format6(snpRelatorio("cdCargoFuncao").Value, "####"), 4, "D", 109)
                                supMontaLinha(locLinha, Format6(snpRelatorio("sqVagaTitular").Value, "####"), 4, "D", 115)
                                If snpRelatorio("cdMatriculaTitular").Value > 0 Then
                                    supMontaLinha(locLinha, Format6(snpRelatorio("cdMatriculaTitular").Value, "@@@@@@-@"), 8, "D", 121)
                                    supMontaLinha(locLinha, "/" & snpRelatorio("sqContratoTitular").Value, 3, "E", 129)
                                End If

                                supImprimeLinha(locLinha)

                                If Trim(locMarca) <> "" Then

                                    supMontaLinha(locLinha, "......Vacância:", 22, "E", 85)
                                    supImprimeLinha(locLinha)
                                    supMontaLinha(locLinha, Format6(locDtInicioAfastamento, "dd/mm/yyyy"), 10, "E", 84)
                                    supMontaLinha(locLinha, Format6(locDtFimfastamento, "dd/mm/yyyy"), 10, "E", 97)
                                    supImprimeLinha(locLinha)
                                End If

                            End If

                        End If

                    End If

                    VerificaImpressaoCabecalhoNivel()

                End If

                ' Counts every printed row of a positive level, whether or not it is analytic.
                locVlrTotalCargo = locVlrTotalCargo + 1
                VerificaImpressaoCabecalhoNivel()

            End If

            snpRelatorio.MoveNext()

            ' After each row the next vacancy number is expected, including after skipped rows
            ' whose level is 0 or less.
            locCargoDetalhe = locCargoDetalhe + 1

        Loop

        If dadosSelecaoFuncionario.inAnalitico = True Then
            If locControleQV = True And chkLinhaVaga.Value = vbChecked Then
                If locVagaDetalhe > locVagasMax Then
                    locVagasMax = locVagaDetalhe
                End If

                If locVagasOcupadasCargo = 0 Then
                    locCargoDetalhe = 1
                End If

                For locNivel = locCargoDetalhe To locVagasMax
                    supMontaLinha(locLinha, Format6(locNivel, "####"), 4, "D", 10)
                    supMontaLinha(locLinha, "______-_", 8, "D", 16)
                    supMontaLinha(locLinha, "/__", 3, "E", 24)
                    supMontaLinha(locLinha, String6(30, "_"), 30, "E", 28)
                    supImprimeLinha(locLinha)
                Next
            End If
        End If


        If optCargoNivel.Value = True Then

            ' The level total uses the budgeted count for the last job and level that were seen.
            ' For example, 10 budgeted and 7 occupied prints 10, 7 and 3 in columns 28, 38 and 47.
            ' The occupied counter is then cleared.
            locOrcadasLotacao = BuscaOrcadasNivel(locCargoAnt, locLotacaoAnt)

            supMontaLinha(locLinha, "  Total do Nível..........:", 29, "E", 1)
            supMontaLinha(locLinha, Format6(locOrcadasLotacao, "###,##0"), 7, "D", 28)
            supMontaLinha(locLinha, Format6(locOcupadasLotacao, "###,##0"), 7, "D", 38)
            supMontaLinha(locLinha, Format6(locOrcadasLotacao - locOcupadasLotacao, "###,##0"), 7, "D", 47)
            supImprimeLinha(locLinha)
            locOcupadasLotacao = 0

        End If

        ' Called with 0 after the loop, once every real job code has been passed in.
        Call Analisar_Quebra_De_Cargo(0)

        TotalGeral()

        supFinalizaRelatorio()

' Reached after a normal finish, after an empty result, and after a failed report initialisation.
LabelSaida:

        ' Errors are ignored here so that one failed close does not stop the temporary work table
        ' from being deleted.
        On Error Resume Next

        snpRelatorio.Close()
        rst.Close()
        If locTabWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabWork)
        End If
        On Error GoTo 0

        ' The mouse pointer is restored and the form is cleared on every path through the label.
        Screen6.MousePointer = vbDefault

        Call supLimpaForm(Me.Form)
    End Sub


End Class
