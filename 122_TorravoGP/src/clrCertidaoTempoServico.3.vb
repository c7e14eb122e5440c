' Prints one service-time certificate for each employee contract in the shared snpPessoa
' recordset, skipping contracts outside the year and age limits typed on the form. For each
' contract, subCriaTabelaTempo rebuilds the shared LocTabelaTempo period table, and a net span in
' years, months and days is derived from it to apply the filters. The routine then queries
' registration data, previous and current employment links and harmful-agent history, prints them,
' and prints a per-year frequency table. The net days summed from that table drive the closing
' certificate text. The report is opened by supInicializaRelatorio before any line and closed by
' supFinalizaRelatorio, and snpPessoa is closed at the end of a normal run.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCertidaoTempoServico
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' parImprime is passed ByVal, so the caller never sees it change; here it only records whether
    ''' at least one certificate was printed, and passing True suppresses the final "no periods"
    ''' message.
    ''' </summary>
    Private Sub subImprimeRelatorio(ByVal parImprime As Boolean)

        ' x walks LocTabelaTempo from index 1; slot 0 is never read, so an upper bound of 0 means
        ' the table has no periods.
        Dim x As Short
        ' y is the net day total for the current employee, summed row by row over LocTabelaTempo;
        ' it is reset for each employee.
        Dim y As Integer
        Dim snpCadastroFuncionario As VBLibrary.DAORecordset
        ' intAnosLiq, intMesesLiq and intDiasLiq first hold the span used by the filters, then are
        ' overwritten with the values written in the certificate text.
        Dim intAnosLiq As Short
        Dim intMesesLiq As Short
        Dim intDiasLiq As Short
        ' A single 96-character fixed buffer is filled by supMontaLinha and printed by
        ' supImprimeLinha for every line of the report.
        Dim strLinha As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(96)
        Dim strMensagem As String
        Dim strMenPrincipal As String
        ' -1 means no non-zero year has been met yet in the frequency table of the current
        ' employee.
        Dim intContAnos As Short
        Dim dtInicio As String

        ' Dates are kept as dd/mm/yyyy strings; every ordering test reformats them to yyyy/mm/dd
        ' first so that string comparison follows date order.
        Dim strDtaDe As String
        Dim strDtaAte As String

        ' Year whose totals are being accumulated in intDiasAtivo until a row with a different
        ' year flushes them.
        Dim intAnoBrutoAnoAnt As Short
        Dim strExtenso As String

        ' Per-year counters: index 1 gross days, 2 absences, 3 leave, 13 "other" days; the array
        ' is sized 13 so that index 13 exists.
        Dim intDiasAtivo() As Short

        ' Employment-link code and harmful-agent code of the previous history record; each is
        ' printed only when the next record's start date closes its period.
        Dim intHistVinAnt As Short
        Dim intAgenteAnt As Short

        ' Any runtime error jumps to TrataErro, which shows a translated message and leaves the
        ' routine.
        On Error GoTo TrataErro

        ' When initialisation fails, no certificate is printed and supFinalizaRelatorio is not
        ' called, but snpPessoa is still closed below.
        If supInicializaRelatorio(127, "<@" & glbNomeEmpresa & "@>" &
                                       "<@/" & VB6Methods.Format6(locDtRef, "yyyy", 0, 0) & "@>", Nothing) Then
            ' Start from a blank line so that the first prints before any supMontaLinha output
            ' blank lines.
            strLinha.Value = VB6Methods.String6(96, " ")

            ' One pass per contract row; every path, including the filter skips, reaches
            ' snpPessoa.MoveNext at the NaoHaQueImprimir label.
            Do While Not snpPessoa.EOF

                ' The cancel flag is tested once per employee, so cancelling stops before the next
                ' contract and still finalises the report.
                If glbRelatorioCancelado Then
                    Exit Do
                End If

                'zerar a tabela de periodo de tempo
                ReDim LocTabelaTempo(0)

                ' The net-day total and the link list are cleared so that nothing carries over
                ' from the previous employee.
                y = 0
                LocVinculos = ""

                ' LocDiaAnt is zeroed before subCriaTabelaTempo, which can set it; the span then
                ' starts LocDiaAnt days before admission.
                LocDiaAnt = 0
                ' These shared fields hold the current contract for subCriaTabelaTempo and the
                ' queries below.
                LoccdMatricula = snpPessoa("cdMatricula").Value
                locSqcontrato = snpPessoa("sqContrato").Value
                LocDtAdmissao = snpPessoa("dtAdmissao").Value
                ' A non-date rescission becomes an empty string, so the IsDate6 test further down
                ' falls back to the reference date.
                If VB6Methods.IsDate6(snpPessoa("dtRescisao").Value) Then
                    locdtRescisao = snpPessoa("dtRescisao").Value
                Else
                    locdtRescisao = ""
                End If

                ' Builds LocTabelaTempo for this contract from admission up to rescission, or
                ' open-ended when locdtRescisao is empty.
                subCriaTabelaTempo(snpPessoa("cdMatricula").Value, snpPessoa("sqContrato").Value, LocDtAdmissao, locdtRescisao)

                'criar a tabela de periodos de licença / ferias / faltas injustificadas sem 
                'vinculo ativo por funcionario numa variavel temporaria
                'calcular tempo de servico liquido final em anos
                strDtaDe = VB6VariantMethods.DateAdd6("d", LocDiaAnt * -1, LocDtAdmissao)
                ' The span ends at rescission for dismissed staff and at the form's reference date
                ' for active staff.
                If VB6Methods.IsDate6(locdtRescisao) Then
                    strDtaAte = VB6Methods.Format6(locdtRescisao, "dd/mm/yyyy", 0, 0)
                Else
                    strDtaAte = VB6Methods.Format6(locDtRef, "dd/mm/yyyy", 0, 0)
                End If

                'verificar se existem periodos para uma menor rescisão
                intDiasLiq = 0
                ' Sums columns campo5, campo6 and campo13 over every period row; these are the
                ' same columns later printed as Faltas, Licença and Outras.
                For x = 1 To VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                    ' Val returns 0 for empty or non-numeric cells, so blank cells add nothing to
                    ' the deduction.
                    intDiasLiq = intDiasLiq + (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6) + Val(LocTabelaTempo(x).campo13))
                Next

                'Retirar este tempo para calculo de apuração
                strDtaAte = VB6VariantMethods.DateAdd6("d", intDiasLiq * -1, strDtaAte)

                ' When the deductions exceed the whole span, the end is clamped to the start,
                ' which yields 0 years and 0 months, and the day count below becomes 1.
                If VB6Methods.Format6(strDtaAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(strDtaDe, "yyyy/mm/dd", 0, 0) Then
                    strDtaAte = strDtaDe
                End If

                ' Reset so that the later day count is not mixed with the deduction total just
                ' applied.
                intDiasLiq = 0

                ' DateDiff "m" counts calendar-month boundaries, not whole months; integer
                ' division by 12 gives the years. Example: 15/03/2010 to 10/06/2015 gives 63
                ' months and 5 years.
                intMesesLiq = VB6VariantMethods.DateDiff6("m", strDtaDe, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                intAnosLiq = intMesesLiq \ 12

                ' Moves the start forward by the whole years. In the example it becomes
                ' 15/03/2015.
                dtInicio = VB6VariantMethods.DateAdd6("yyyy", intAnosLiq, strDtaDe)

                ' Months left after the years: 3 in the example, which moves dtInicio to
                ' 15/06/2015.
                intMesesLiq = VB6VariantMethods.DateDiff6("m", dtInicio, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                dtInicio = VB6VariantMethods.DateAdd6("m", intMesesLiq, dtInicio)

                'redução de tempo de serviço de 1 mes
                If VB6Methods.Format6(dtInicio, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(strDtaAte, "yyyy/mm/dd", 0, 0) Then
                    ' Because DateDiff counted a boundary that is not a full month, dtInicio
                    ' passed the end; one month is taken back. In the example dtInicio becomes
                    ' 15/05/2015 and the months become 2.
                    dtInicio = VB6VariantMethods.DateAdd6("m", -1, dtInicio)
                    intMesesLiq = intMesesLiq - 1
                    ' -1 happens when the year step itself overshot. Example: 20/03/2010 to
                    ' 10/03/2015 gives 60 months and 5 years, then 0 months and a step back to -1.
                    ' Recounting against 10/02/2015 gives 59 months, 4 years, then 11 months, with
                    ' dtInicio at 20/02/2015.
                    If intMesesLiq = -1 Then
                        intMesesLiq = VB6VariantMethods.DateDiff6("m", strDtaDe, VB6VariantMethods.DateAdd6("m", -1, strDtaAte), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        intAnosLiq = intMesesLiq \ 12
                        dtInicio = VB6VariantMethods.DateAdd6("yyyy", intAnosLiq, strDtaDe)

                        intMesesLiq = VB6VariantMethods.DateDiff6("m", dtInicio, VB6VariantMethods.DateAdd6("m", -1, strDtaAte), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                        dtInicio = VB6VariantMethods.DateAdd6("m", intMesesLiq, dtInicio)
                    End If
                End If

                ' Days are counted inclusively up to the real end date. First example: 15/05/2015
                ' to 10/06/2015 is 26 + 1 = 27, so the span is 5 years, 2 months and 27 days.
                ' Second example: 19 days.
                intDiasLiq = VB6VariantMethods.DateDiff6("d", dtInicio, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

                ' The year-range filter applies only to "M" and "F". Val of an empty mask field is
                ' 0, so an empty upper limit excludes everyone with more than 0 years.
                If snpPessoa("tpSexo").Value = "M" Then
                    If intAnosLiq < Val(Me.mskqtTempoDeMasc.Text) Or intAnosLiq > Val(Me.mskqtTempoAMasc.Text) Then
                        GoTo NaoHaQueImprimir
                    End If
                End If
                If snpPessoa("tpSexo").Value = "F" Then
                    If intAnosLiq < Val(Me.mskqtTempoDeFem.Text) Or intAnosLiq > Val(Me.mskqtTempoAFem.Text) Then
                        GoTo NaoHaQueImprimir
                    End If
                End If

                ' Age is the difference of calendar years between birth and the reference date,
                ' with no check of the birthday. Any sex other than "M" uses the female minimum
                ' age.
                If snpPessoa("tpSexo").Value = "M" Then
                    If CShort(VB6VariantMethods.DateDiff6("yyyy", snpPessoa("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(Me.mskIdadeMasc.Text) Then
                        GoTo NaoHaQueImprimir
                    End If
                Else
                    If CShort(VB6VariantMethods.DateDiff6("yyyy", snpPessoa("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(Me.mskIdadeFem.Text) Then
                        GoTo NaoHaQueImprimir
                    End If
                End If

                ' A contract with no period rows is skipped even when it passed the filters.
                If VB6ArrayMethods.UBound6(LocTabelaTempo, 1) <= 0 Then GoTo NaoHaQueImprimir

                ' Records that at least one certificate is being printed, which blocks the
                ' cancellation at the end.
                parImprime = True

                supImprimeLinha(strLinha.Value, "")
                supImprimeLinha(CentralizaLinha(glbNomeEmpresa, 96), "")
                supImprimeLinha(strLinha.Value, "")

                ' funEstadoEmpresa supplies the second centred heading under the company name.
                strMensagem = funEstadoEmpresa()
                supImprimeLinha(CentralizaLinha(strMensagem, 96), "")
                supImprimeLinha(strLinha.Value, "")

                'Imprimir o cabecalho da certidao
                supImprimeLinha(strLinha.Value, "")
                supImprimeLinha(CentralizaLinha("Certidão de Tempo de Serviço", 96), "")
                supImprimeLinha(strLinha.Value, "")

                'RECUPERAR INFORMACOES DA PESSOA A SER IMPRESSA NO DOCUMENTO
                glbSQL = "SELECT Lotacao.cdLotacao, Lotacao.nmLotacao, Cargo.DsCargo, Pessoa.Nmfuncionario, "
                ' Joins the employee to position, person, workplace and branch, restricted to the
                ' workplace of the organogram chosen in dadosSelecaoFuncionario, for this
                ' registration and contract.
                glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdVinculoEmpregaticio, Filial.nmFilial, Filial.CdMunicipio,"
                glbSQL = glbSQL & " Pessoa.CdPais, Pessoa.CdUF"
                glbSQL = glbSQL & " FROM Funcionario, Cargo, Pessoa, Lotacao, Filial"
                glbSQL = glbSQL & " WHERE Funcionario.CdCargo = Cargo.CdCargo"
                glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
                glbSQL = glbSQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal"
                glbSQL = glbSQL & " AND   Funcionario.CdFilial = Filial.CdFilial"
                glbSQL = glbSQL & " AND   Funcionario.CdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & " AND   Funcionario.SqContrato =" & CStr(locSqcontrato)
                glbSQL = glbSQL & " AND   Lotacao.cdOrganograma =" & CStr(dadosSelecaoFuncionario.cdOrganograma)

                ' A failed query ends the whole routine at once, so later employees are not
                ' processed on that run.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                      glbPlataforma, snpCadastroFuncionario) Then
                    Exit Sub
                End If

                If snpCadastroFuncionario.EOF Then
                    ' With no matching row, only a warning is shown. The certificate body is
                    ' skipped, and the loop moves to the next contract. Str6 puts a leading space
                    ' before each positive number.
                    supSMsgBox("Funcionário não possui Lotação ou Filial = Matr. " & VB6Methods.Str6(LoccdMatricula) & VB6Methods.Str6(locSqcontrato), 48)
                Else

                    supMontaLinha(strLinha, "Órgão Expedidor: " & snpCadastroFuncionario("NmFilial").Value, 80, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    supMontaLinha(strLinha, "Nome do Servidor: " & snpCadastroFuncionario("nmFuncionario").Value, 80, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    supMontaLinha(strLinha, "Cargo: " & snpCadastroFuncionario("DsCargo").Value, 80, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    supImprimeLinha(strLinha.Value, "")
                    ' The workplace code is shown through the locMascara edit mask; the whole text
                    ' is cut to 80 characters before it is placed.
                    supMontaLinha(strLinha, Left("Órgão a que Presta Serviço: " & supEditaMascara(snpCadastroFuncionario("cdLotacao").Value, locMascara) & "-" & snpCadastroFuncionario("nmLotacao").Value, 80), 80, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    ' Previous-employment periods are listed only when the "other jobs" box is
                    ' ticked.
                    If chkOutrosEmpregos.Value = 1 Then
                        glbSQL = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdVinculoEmpregaticio,HistoricoTempoServico.nrDias "
                        glbSQL = glbSQL & " from HistoricoTempoServico, HistoricoTempoServicoContr "
                        glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula =" & snpPessoa("cdMatricula").Value
                        glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpPessoa("sqContrato").Value
                        glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                        glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                        glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                        glbSQL = glbSQL & " and inTempoServico =-1"
                        glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If

                        ' The section title prints only when at least one previous period exists.
                        If Not snpWork.EOF Then
                            supImprimeLinha(strLinha.Value, "")
                            supMontaLinha(strLinha, "Período de Tempo de Serviço (Anterior): ", 50, "E", 1)
                            supImprimeLinha(strLinha.Value, "")

                            Do While Not snpWork.EOF
                                ' Rows whose dtDe equals that literal date print their nrDias,
                                ' thousands-grouped and right-aligned in 7 characters by the "@"
                                ' format, instead of a date range.
                                If snpWork("dtDe").Value = "01/01/1900" Then
                                    supMontaLinha(strLinha, VB6Methods.Format6(VB6Methods.Format6(snpWork("NrDias").Value, "###,###", 0, 0), "@@@@@@@", 0, 0) & " Dias " & VB6Methods.Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & Mid$(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 50, "E", 1)
                                    supImprimeLinha(strLinha.Value, "")
                                Else
                                    supMontaLinha(strLinha, snpWork("dtDe").Value & " a " & snpWork("dtAte").Value & " " & VB6Methods.Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & Mid$(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 50, "E", 1)
                                    supImprimeLinha(strLinha.Value, "")
                                End If
                                snpWork.MoveNext()
                            Loop
                        End If
                        ' snpWork is closed here so that it can be reopened for the
                        ' current-history query.
                        snpWork.Close()
                    End If

                    'localizar o historico de tempo de servico e descobrir periodos a averbar
                    glbSQL = "select * from HistoricoVinculo"
                    ' HistoricoVinculo rows are ordered by start date so that each row's period
                    ' ends the day before the next row starts.
                    glbSQL = glbSQL & " where cdMatricula =" & snpPessoa("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & snpPessoa("sqContrato").Value
                    glbSQL = glbSQL & " order by dtInicio"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                          glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then

                        supImprimeLinha(strLinha.Value, "")
                        supMontaLinha(strLinha, "Período de Tempo de Serviço (Atual): ", 50, "E", 1)
                        supImprimeLinha(strLinha.Value, "")

                        ' glbItemSelect holds the start date of the period not yet printed.
                        glbItemSelect = CStr(snpWork("dtInicio").Value)

                        intHistVinAnt = snpWork("cdVinculoEmpregaticio").Value

                        ' And binds tighter than Or, so the admission date replaces the first
                        ' start when that start is earlier than admission, or when it is later and
                        ' the history has exactly one row.
                        If VB6Methods.CDate6(snpWork("dtInicio").Value) < VB6Methods.CDate6(snpPessoa("dtAdmissao").Value) Or VB6Methods.CDate6(snpWork("dtInicio").Value) > VB6Methods.CDate6(snpPessoa("dtAdmissao").Value) And snpWork.RecordCount = 1 Then
                            glbItemSelect = CStr(snpPessoa("dtAdmissao").Value)
                        End If
                        ' The first row is consumed here; each loop pass then prints the period of
                        ' the previous row.
                        snpWork.MoveNext()  'descarregar buffer

                        Do While Not snpWork.EOF

                            ' Example: rows starting 01/02/2012 (link A) and 01/07/2014 (link B)
                            ' print "01/02/2012 a 30/06/2014" with link A. The description is cut
                            ' to 20 characters.
                            supMontaLinha(strLinha, glbItemSelect & " a " & CStr(VB6VariantMethods.DateAdd6("d", -1, snpWork("dtInicio").Value)) & " " & VB6Methods.Format6(intHistVinAnt, "000", 0, 0) & " - " & Mid$(BuscaDescricao("VinculoEmpregaticio", CStr(intHistVinAnt), "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 60, "E", 1)
                            supImprimeLinha(strLinha.Value, "")

                            glbItemSelect = CStr(snpWork("dtInicio").Value)

                            intHistVinAnt = snpWork("cdVinculoEmpregaticio").Value

                            snpWork.MoveNext()  'descarregar buffer
                        Loop

                        ' The last link has no successor, so it is printed as running up to today.
                        supMontaLinha(strLinha, glbItemSelect & " ate  Hoje   " & " " & VB6Methods.Format6(intHistVinAnt, "000", 0, 0) & " - " & Mid$(BuscaDescricao("VinculoEmpregaticio", CStr(intHistVinAnt), "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 60, "E", 1)
                        supImprimeLinha(strLinha.Value, "")
                    End If
                    ' Closed whether or not rows were found, so snpWork can be reused by the next
                    ' query.
                    snpWork.Close()

                    ' Previous harmful-agent periods are also listed only when the "other jobs"
                    ' box is ticked.
                    If chkOutrosEmpregos.Value = 1 Then
                        glbSQL = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.cdVinculoEmpregaticio "
                        glbSQL = glbSQL & " from HistoricoTempoServico, HistoricoTempoServicoContr "
                        glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula =" & snpPessoa("cdMatricula").Value
                        glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpPessoa("sqContrato").Value
                        glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                        glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                        ' Only previous periods with a harmful-agent code above 0 are listed.
                        glbSQL = glbSQL & " and HistoricoTempoServico.cdAgenteNocivo > 0"
                        glbSQL = glbSQL & " and inTempoServico =-1"
                        glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                            Exit Sub
                        End If
                        If Not snpWork.EOF Then
                            supImprimeLinha(strLinha.Value, "")
                            supMontaLinha(strLinha, "Período de Tempo Serviço exposição Agente Nocivo (Anterior): ", 61, "E", 1)
                            supImprimeLinha(strLinha.Value, "")

                            Do While Not snpWork.EOF
                                supMontaLinha(strLinha, snpWork("dtDe").Value & " a " & snpWork("dtAte").Value & " " & VB6Methods.Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & Mid$(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 60, "E", 1)
                                supImprimeLinha(strLinha.Value, "")
                                snpWork.MoveNext()
                            Loop

                        End If
                        snpWork.Close()
                    End If

                    ' The harmful-agent history is ordered by dtHistorico, and each change of
                    ' agent closes the previous period.
                    glbSQL = "select * from HistoricoAgenteNocivo"
                    glbSQL = glbSQL & " where cdMatricula =" & snpPessoa("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & snpPessoa("sqContrato").Value
                    glbSQL = glbSQL & " order by dtHistorico"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot,
                                          glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then
                        supImprimeLinha(strLinha.Value, "")
                        supMontaLinha(strLinha, "Período de Tempo Serviço exposição Agente Nocivo (Atual): ", 60, "E", 1)
                        supImprimeLinha(strLinha.Value, "")

                        glbItemSelect = CStr(snpWork("dtHistorico").Value)

                        ' Unlike the link history, the first agent date is moved only when it is
                        ' earlier than admission.
                        If VB6Methods.CDate6(snpWork("dtHistorico").Value) < VB6Methods.CDate6(snpPessoa("dtAdmissao").Value) Then
                            glbItemSelect = CStr(snpPessoa("dtAdmissao").Value)
                        End If

                        intAgenteAnt = snpWork("cdAgenteNocivo").Value
                        snpWork.MoveNext()  'descarregar buffer

                        Do While Not snpWork.EOF

                            ' Same chaining as the links: each period ends one day before the next
                            ' dtHistorico and shows the previous agent code.
                            supMontaLinha(strLinha, glbItemSelect & " a " & CStr(VB6VariantMethods.DateAdd6("d", -1, snpWork("dtHistorico").Value)) & " " & VB6Methods.Format6(intAgenteAnt, "000", 0, 0) & " - " & Mid$(BuscaDescricao("AgenteNocivo", CStr(intAgenteAnt), "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                            supImprimeLinha(strLinha.Value, "")

                            glbItemSelect = CStr(snpWork("dtHistorico").Value)
                            intAgenteAnt = snpWork("cdAgenteNocivo").Value
                            snpWork.MoveNext()  'descarregar buffer

                        Loop

                        supMontaLinha(strLinha, glbItemSelect & " ate  Hoje   " & " " & VB6Methods.Format6(intAgenteAnt, "000", 0, 0) & " - " & Mid$(BuscaDescricao("AgenteNocivo", CStr(intAgenteAnt), "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                        supImprimeLinha(strLinha.Value, "")

                    Else

                        ' Without agent history, the agent stored on the contract row, if above 0,
                        ' is shown from admission up to today.
                        If snpPessoa("cdAgenteNocivo").Value > 0 Then
                            supMontaLinha(strLinha, snpPessoa("dtAdmissao").Value & " ate  Hoje   " & " " & VB6Methods.Format6(snpPessoa("cdAgenteNocivo").Value, "000", 0, 0) & " - " & Mid$(BuscaDescricao("AgenteNocivo", snpPessoa("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                            supImprimeLinha(strLinha.Value, "")
                        End If

                    End If
                    snpWork.Close()

                    supImprimeLinha(strLinha.Value, "")
                    ' Frequency table heading, followed by the column titles at fixed positions;
                    ' the value rows below use the same positions.
                    supImprimeLinha(CentralizaLinha("Planilha de Frequência em Dias", 64), "")
                    supImprimeLinha(strLinha.Value, "")

                    supMontaLinha(strLinha, VB6Methods.String6(64, "-"), 96, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    ' Column starts: Ano 1 to 2, Tempo Bruto 7, Faltas 15, Licença 23, Suspensões
                    ' 32 to 41, Outras 44 to 49, Soma 52, Tempo Líquido 58 to 59.
                    supMontaLinha(strLinha, "Ano", 4, "E", 2)
                    supMontaLinha(strLinha, "Tempo", 5, "E", 7)
                    supMontaLinha(strLinha, "Faltas", 6, "E", 15)
                    supMontaLinha(strLinha, "Licença", 7, "E", 23)
                    supMontaLinha(strLinha, "Suspensões", 10, "E", 32)
                    supMontaLinha(strLinha, "Outras", 6, "E", 44)
                    supMontaLinha(strLinha, "Soma", 4, "E", 52)
                    supMontaLinha(strLinha, "Tempo", 5, "E", 59)
                    supImprimeLinha(strLinha.Value, "")

                    supMontaLinha(strLinha, "Bruto", 5, "E", 7)
                    supMontaLinha(strLinha, "Líquido", 7, "E", 58)
                    supImprimeLinha(strLinha.Value, "")
                    supMontaLinha(strLinha, VB6Methods.String6(64, "-"), 96, "E", 1)
                    supImprimeLinha(strLinha.Value, "")

                    supImprimeLinha(strLinha.Value, "")

                    ' A new table starts with no current year and with all counters at zero.
                    intContAnos = -1
                    ReDim intDiasAtivo(13)

                    For x = 1 To VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                        ' When the shared glbSaltouPagina flag is -1, the table heading is printed
                        ' again and the flag is cleared, so it is repeated once for each time the
                        ' flag is set.
                        If glbSaltouPagina = -1 Then
                            supImprimeLinha(strLinha.Value, "")
                            supImprimeLinha(CentralizaLinha("Planilha de Frequência em Dias", 96), "")
                            supImprimeLinha(strLinha.Value, "")
                            supMontaLinha(strLinha, VB6Methods.String6(64, "-"), 96, "E", 1)
                            supImprimeLinha(strLinha.Value, "")

                            supMontaLinha(strLinha, "Ano", 4, "E", 2)
                            supMontaLinha(strLinha, "Tempo", 5, "E", 7)
                            supMontaLinha(strLinha, "Faltas", 6, "E", 15)
                            supMontaLinha(strLinha, "Licença", 7, "E", 23)
                            supMontaLinha(strLinha, "Suspensões", 10, "E", 32)
                            supMontaLinha(strLinha, "Outras", 6, "E", 44)
                            supMontaLinha(strLinha, "Soma", 4, "E", 52)
                            supMontaLinha(strLinha, "Tempo", 5, "E", 59)
                            supImprimeLinha(strLinha.Value, "")

                            supMontaLinha(strLinha, "Bruto", 5, "E", 7)
                            supMontaLinha(strLinha, "Líquido", 7, "E", 58)
                            supImprimeLinha(strLinha.Value, "")
                            supMontaLinha(strLinha, VB6Methods.String6(64, "-"), 96, "E", 1)
                            supImprimeLinha(strLinha.Value, "")
                            supImprimeLinha(strLinha.Value, "")

                            glbSaltouPagina = 0
                        End If

                        ' The first non-zero year becomes the current year, so its row accumulates
                        ' instead of flushing an empty year.
                        If intContAnos = -1 And (Val(LocTabelaTempo(x).campo3) <> 0) Then
                            intAnoBrutoAnoAnt = Val(LocTabelaTempo(x).campo3)
                            intContAnos = 0
                        End If

                        ' Rows with year 0 print at once, without a year and with zero deductions,
                        ' showing campo4 as both gross and net. They become the current year 0,
                        ' and still add their days to y.
                        If Val(LocTabelaTempo(x).campo3) = 0 Then
                            supMontaLinha(strLinha, Val(LocTabelaTempo(x).campo4), 5, "D", 7)
                            supMontaLinha(strLinha, "0", 6, "D", 15)
                            supMontaLinha(strLinha, "0", 7, "D", 23)
                            supMontaLinha(strLinha, "0", 10, "E", 41)
                            supMontaLinha(strLinha, "0", 6, "E", 49)
                            supMontaLinha(strLinha, "0", 4, "D", 52)
                            supMontaLinha(strLinha, Val(LocTabelaTempo(x).campo4), 7, "D", 58)
                            supImprimeLinha(strLinha.Value, "")
                            intAnoBrutoAnoAnt = Val(LocTabelaTempo(x).campo3)
                        ElseIf intAnoBrutoAnoAnt = Val(LocTabelaTempo(x).campo3) Then
                            ' CONTABILIZAR POR ANO
                            intDiasAtivo(1) = intDiasAtivo(1) + (Val(LocTabelaTempo(x).campo4) + Val(LocTabelaTempo(x).campo12) + Val(LocTabelaTempo(x).campo14))
                            ' Rows of the current year add to the running totals. Index 1 has
                            ' already taken campo4 + campo12 + campo14 as gross days.
                            intDiasAtivo(2) = intDiasAtivo(2) + Val(LocTabelaTempo(x).campo5)
                            intDiasAtivo(3) = intDiasAtivo(3) + Val(LocTabelaTempo(x).campo6)
                            intDiasAtivo(4) = intDiasAtivo(4) + (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6))
                            intDiasAtivo(5) = intDiasAtivo(5) + (Val(LocTabelaTempo(x).campo4) - (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6)))
                            intDiasAtivo(13) = intDiasAtivo(13) + Val(LocTabelaTempo(x).campo13)
                        Else
                            ' The year changed, so the finished year is printed. Example: two 2010
                            ' rows with 180 and 185 gross days, 3 absences and 10 leave days print
                            ' Bruto 365, Faltas 3, Licença 10, Soma 13, Líquido 352.
                            supMontaLinha(strLinha, intAnoBrutoAnoAnt, 4, "D", 1)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(1)), 5, "D", 7)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(2)), 6, "D", 15)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(3)), 7, "D", 23)
                            supMontaLinha(strLinha, "0", 10, "E", 41)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(13)), 6, "E", 49)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(2) + intDiasAtivo(3) + intDiasAtivo(13)), 4, "D", 52)
                            supMontaLinha(strLinha, CStr(intDiasAtivo(1) - (intDiasAtivo(2) + intDiasAtivo(3) + intDiasAtivo(13))), 7, "D", 58)
                            supImprimeLinha(strLinha.Value, "")
                            ' The counters are reset and then seeded with the row that opened the
                            ' new year.
                            intAnoBrutoAnoAnt = Val(LocTabelaTempo(x).campo3)
                            intDiasAtivo(1) = 0
                            intDiasAtivo(2) = 0
                            intDiasAtivo(3) = 0
                            intDiasAtivo(4) = 0
                            intDiasAtivo(5) = 0
                            intDiasAtivo(13) = 0
                            intDiasAtivo(1) = intDiasAtivo(1) + (Val(LocTabelaTempo(x).campo4) + Val(LocTabelaTempo(x).campo12) + Val(LocTabelaTempo(x).campo14))
                            intDiasAtivo(2) = intDiasAtivo(2) + Val(LocTabelaTempo(x).campo5)
                            intDiasAtivo(3) = intDiasAtivo(3) + Val(LocTabelaTempo(x).campo6)
                            intDiasAtivo(4) = intDiasAtivo(4) + (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6) + Val(LocTabelaTempo(x).campo13))
                            intDiasAtivo(5) = intDiasAtivo(5) + (Val(LocTabelaTempo(x).campo4) - (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6) + Val(LocTabelaTempo(x).campo13)))
                            intDiasAtivo(13) = intDiasAtivo(13) + Val(LocTabelaTempo(x).campo13)
                        End If
                        'COntar o tempo Liquido Final
                        y = y + (Val(LocTabelaTempo(x).campo4) + Val(LocTabelaTempo(x).campo12) + Val(LocTabelaTempo(x).campo14) - (Val(LocTabelaTempo(x).campo5) + Val(LocTabelaTempo(x).campo6) + Val(LocTabelaTempo(x).campo13)))

                    Next

                    'mandar o ultimo ano se existir
                    If intDiasAtivo(1) > 0 Then
                        ' The loop prints a year only when the next year appears, so the last year
                        ' is flushed here when it has gross days.
                        supMontaLinha(strLinha, intAnoBrutoAnoAnt, 4, "D", 1)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(1)), 5, "D", 7)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(2)), 6, "D", 15)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(3)), 7, "D", 23)
                        supMontaLinha(strLinha, "0", 10, "E", 41)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(13)), 6, "E", 49)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(2) + intDiasAtivo(3) + intDiasAtivo(13)), 4, "D", 52)
                        supMontaLinha(strLinha, CStr(intDiasAtivo(1) - (intDiasAtivo(2) + intDiasAtivo(3) + intDiasAtivo(13))), 7, "D", 58)
                        supImprimeLinha(strLinha.Value, "")
                    End If

                    ' The closing total and certificate text are printed only for a non-negative
                    ' net total.
                    If y >= 0 Then

                        ' With the standard-INSS box ticked, RetornaDataFimINSS turns the start
                        ' date and y days into the span. Its return value supplies the days, and
                        ' supRetiraRetorno then supplies the years and the months, in that order.
                        If chkApuracaoPadraoINSS.Value = 1 Then
                            'obter data final do INSS
                            glbItemSelect = RetornaDataFimINSS(strDtaDe, VB6VariantMethods.Null6, y, "dtFim")
                            intAnosLiq = supRetiraRetorno()
                            intMesesLiq = supRetiraRetorno()
                            intDiasLiq = glbItemSelect
                        Else
                            ' Otherwise the end is placed y - 1 days after the start, making a
                            ' y-day inclusive span, and it is split with the same year/month/day
                            ' steps as above.
                            strDtaAte = VB6VariantMethods.DateAdd6("d", y - 1, strDtaDe)
                            intMesesLiq = VB6VariantMethods.DateDiff6("m", strDtaDe, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            intAnosLiq = intMesesLiq \ 12
                            dtInicio = VB6VariantMethods.DateAdd6("yyyy", intAnosLiq, strDtaDe)

                            intMesesLiq = VB6VariantMethods.DateDiff6("m", dtInicio, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            ' Example: y = 365 from 01/01/2010 gives 31/12/2010, 11 months, 0
                            ' years, dtInicio 01/12/2010, and 30 + 1 = 31 days.
                            dtInicio = VB6VariantMethods.DateAdd6("m", intMesesLiq, dtInicio)
                            'redução de tempo de serviço de 1 mes
                            If VB6Methods.Format6(dtInicio, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(strDtaAte, "yyyy/mm/dd", 0, 0) Then
                                dtInicio = VB6VariantMethods.DateAdd6("m", -1, dtInicio)
                                intMesesLiq = intMesesLiq - 1
                                If intMesesLiq = -1 Then
                                    intMesesLiq = VB6VariantMethods.DateDiff6("m", strDtaDe, VB6VariantMethods.DateAdd6("m", -1, strDtaAte), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                    intAnosLiq = intMesesLiq \ 12
                                    dtInicio = VB6VariantMethods.DateAdd6("yyyy", intAnosLiq, strDtaDe)

                                    intMesesLiq = VB6VariantMethods.DateDiff6("m", dtInicio, VB6VariantMethods.DateAdd6("m", -1, strDtaAte), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                    dtInicio = VB6VariantMethods.DateAdd6("m", intMesesLiq, dtInicio)
                                End If
                            End If

                            intDiasLiq = VB6VariantMethods.DateDiff6("d", dtInicio, strDtaAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                        End If

                        supMontaLinha(strLinha, VB6Methods.String6(64, "-"), 96, "E", 1)
                        supImprimeLinha(strLinha.Value, "")

                        supMontaLinha(strLinha, "Total Líquido do Tempo de Serviço em Dias......", 47, "E", 1)
                        ' The net total in days is printed grouped with thousands separators.
                        supMontaLinha(strLinha, VB6Methods.Format6(y, "###,###", 0, 0), 7, "E", 49)
                        supImprimeLinha(strLinha.Value, "")

                        ' Chr(12) is a form feed, so the certificate text starts on a new page.
                        supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")

                        supImprimeLinha(strLinha.Value, "")
                        supImprimeLinha(CentralizaLinha(glbNomeEmpresa, 96), "")
                        supImprimeLinha(strLinha.Value, "")

                        strMenPrincipal = "     Certificamos que no período especificado, o"
                        strMenPrincipal = strMenPrincipal & " servidor(a) " & snpCadastroFuncionario("nmFuncionario").Value
                        strMenPrincipal = strMenPrincipal & " , conta de exercício ou serviço, o tempo "
                        strMenPrincipal = strMenPrincipal & " líquido de " & VB6Methods.Format6(y, "###,###", 0, 0) & " ("
                        ' Each spelled-out number keeps only the text before the word that starts
                        ' with "rea", without the space before it. When "rea" is absent, the
                        ' negative length makes Mid raise an error, which jumps to TrataErro.
                        strExtenso = glbGenericas.NumeroPorExtenso(y, True)
                        strMenPrincipal = strMenPrincipal & Mid$(strExtenso, 1, InStr(strExtenso, "rea") - 2)
                        strMenPrincipal = strMenPrincipal & ") dias, correspondendo a "
                        ' Years, months and days appear only when above zero; strExtenso is
                        ' respelled under the same condition that decides whether the part is
                        ' added.
                        If intAnosLiq > 0 Then strExtenso = glbGenericas.NumeroPorExtenso(intAnosLiq, True)
                        strMenPrincipal = strMenPrincipal & If(intAnosLiq > 0, CStr(intAnosLiq) & " (" & Mid$(strExtenso, 1, InStr(strExtenso, "rea") - 2) & ") ano(s), ", "")
                        If intMesesLiq > 0 Then strExtenso = glbGenericas.NumeroPorExtenso(intMesesLiq, True)
                        strMenPrincipal = strMenPrincipal & If(intMesesLiq > 0, CStr(intMesesLiq) & " (" & Mid$(strExtenso, 1, InStr(strExtenso, "rea") - 2) & ") mese(s)", "")
                        If intDiasLiq > 0 Then strExtenso = glbGenericas.NumeroPorExtenso(intDiasLiq, True)
                        strMenPrincipal = strMenPrincipal & If(intDiasLiq > 0, " e " & CStr(intDiasLiq) & " (" & Mid$(strExtenso, 1, InStr(strExtenso, "rea") - 2) & ") dia(s),", "")
                        strMenPrincipal = strMenPrincipal & " cujo serviço é assegurado pela Lei Federal nº "
                        strMenPrincipal = strMenPrincipal & " 6.864/80, de 01 de dezembro de 1980, e "
                        strMenPrincipal = strMenPrincipal & " Legislação Municipal vigente, para contagem recíproca de "
                        strMenPrincipal = strMenPrincipal & " Tempo de Serviço para fins de Aposentadoria e Outros."
                        ' The assembled paragraph is printed wrapped at 95 columns.
                        supWordWrapString(strMenPrincipal, 95, 0, True)

                        supImprimeLinha(strLinha.Value, "")

                        strMenPrincipal = "     E, para fazer constar, firmamos a presente Certidão,"
                        strMenPrincipal = strMenPrincipal & " datamos e damos fé."
                        supMontaLinha(strLinha, strMenPrincipal, 80, "E", 7)

                        supImprimeLinha(strLinha.Value, "")
                        supImprimeLinha(strLinha.Value, "")

                        ' The closing place line uses the branch name, the municipality from
                        ' country, state and municipality codes, and the reference date with the
                        ' month name.
                        strMenPrincipal = snpCadastroFuncionario("NmFilial").Value & ", " & funTrazMunicipio(snpCadastroFuncionario("cdPais").Value, snpCadastroFuncionario("cdUF").Value, snpCadastroFuncionario("cdMunicipio").Value)
                        strMenPrincipal = strMenPrincipal & ", " & Day(locDtRef) & " de " & MesExtenso(CShort(Month(locDtRef))) & Year(locDtRef) & "."
                        supMontaLinha(strLinha, strMenPrincipal, 80, "E", 7)

                        supImprimeLinha(strLinha.Value, "")

                        ' A form feed ends this employee's certificate page.
                        supImprimeLinha(CStr(VB6VariantMethods.Chr6(CShort(12))), "")

                        ' The registration recordset is closed only on this path. The EOF and
                        ' negative-total paths reopen it on the next employee without closing it.
                        snpCadastroFuncionario.Close()

                    End If

                End If

                ' FUNCIONARIO NAO ATENDE AO FILTRO
NaoHaQueImprimir:

                ' Filter skips, the EOF case and printed certificates all continue with the next
                ' contract.
                snpPessoa.MoveNext()
            Loop

            ' When no contract produced a certificate, the report is flagged as cancelled and the
            ' user is warned before finalisation.
            If Not parImprime Then
                glbRelatorioCancelado = True
                supSMsgBox("Não existem períodos para emissão, relatório cancelado!", 48)
            End If

            ' Closes the report opened by supInicializaRelatorio; it runs after both normal
            ' completion and a user cancel.
            supFinalizaRelatorio(Nothing)
        End If

        ' snpPessoa is closed even when initialisation failed, so it must not be reused after this
        ' call.
        snpPessoa.Close()

        Exit Sub

TrataErro:
        ' The error object is turned into a readable message shown with style 16; the routine then
        ' leaves with no further cleanup.
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub

    End Sub


End Class
