' For each person in the open snpPessoa recordset, this builds the per-contract time table and
' works out the net service span in years, months and days. It keeps only people whose years and
' age fit the male or female ranges typed on the form, then prints a service-time certificate: a
' header, the employee's data, employment-bond and harmful-agent histories, a yearly attendance
' sheet and the separately listed credited periods from glfMtzHistoricoTempo. It ends with
' combined totals and a declaration page. Class-level fields (LocTabelaTempo, LocDiaAnt,
' LocDtAdmissao, locdtRescisao, locDtRef and the glf* fields) pass data in and out of the helper
' calls, so each must be set before the helper that reads it. Printing happens only between
' supInicializaRelatorio and supFinalizaRelatorio.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls
Imports GP.DAO
Imports GP.Dominio

Partial Public Class clrCertidaoTempoServico
    Inherits SUControlador

#Region "MÉTODOS PRIVADOS"
    ''' <summary>
    ''' parImprime seeds locImprimeRodape. When it is False and no person produces a certificate,
    ''' the report is flagged as cancelled at the end with a message. When it is True, that message
    ''' is suppressed even if nothing was printed.
    ''' </summary>
    Private Sub subImprimeRelatorioSeparado(parImprime As Boolean)
        Dim snpWorkFuncionario As vbLibrary.DAORecordset = Nothing
        Dim locAno As Short
        ' Texto is a 96-character line buffer. supMontaLinha places text into it at a given width
        ' and column, and supImprimeLinha sends Texto.Value to the report.
        Dim Texto As New VB6FixedString(96)
        Dim locIndice As Short
        Dim locNrLinhas As Short
        Dim locTotalDias As Integer
        Dim locDtInicio As String = ""
        Dim locDTFim As String = ""
        Dim locHoje As String = ""
        Dim locAnos As Short
        Dim locMes As Short
        Dim locEstadoEmp As String = ""
        Dim locExtenso As String = ""
        Dim locTotalAnoHis As Short
        ' Per-year accumulators for the attendance sheet, indexed by the slots used below: 1 is
        ' gross days, 2 absences, 3 leave and 13 other deductions.
        Dim mtzTempo() As Short
        Dim locTpVinculo As Short
        Dim locImprimeRodape As Boolean = parImprime

        Try
            ' The title passes the company name and the four-digit year of locDtRef inside
            ' "<@...@>" markers. Nothing is printed unless initialisation returns True, but
            ' snpPessoa is closed either way.
            If supInicializaRelatorio(127, "<@" + glbNomeEmpresa + "@>" + "<@/" + VB6Methods.Format6(locDtRef, "yyyy", 0, 0) + "@>", Nothing) Then
                ' Filling the buffer with 96 spaces makes supImprimeLinha(Texto.Value) emit a
                ' blank line wherever the layout needs spacing.
                Texto.Value = VB6Methods.String6(96, " ")
                While Not snpPessoa.EOF
                    ' Checked once per person, so a cancellation stops the loop before the next
                    ' certificate starts, and the report is still finalised.
                    If glbRelatorioCancelado Then
                        Exit While
                    End If
                    ' Per-person state is reset here. Only index 0 survives the ReDim, and every
                    ' loop below starts at 1, so an empty table has UBound 0 and prints nothing.
                    ' LocDiaAnt is zeroed so that only the helper calls below can move the start
                    ' date.
                    ReDim LocTabelaTempo(0)
                    locTotalDias = 0
                    LocVinculos = ""
                    LocDiaAnt = 0
                    LoccdMatricula = snpPessoa.Fields("cdMatricula").Value
                    locSqcontrato = snpPessoa.Fields("sqContrato").Value
                    LocDtAdmissao = snpPessoa.Fields("dtAdmissao").Value
                    ' A missing or non-date termination leaves locdtRescisao empty. The contract
                    ' then counts as still active, and the span ends at the reference date.
                    If VB6Methods.IsDate6(snpPessoa.Fields("dtRescisao").Value) Then
                        locdtRescisao = snpPessoa.Fields("dtRescisao").Value
                    Else
                        locdtRescisao = ""
                    End If
                    ' The table rows must exist before subVerificaDiasConcomitantes runs, and both
                    ' calls must finish before LocDiaAnt is read on the next step.
                    subCriaTabelaTempo(snpPessoa.Fields("cdMatricula").Value, snpPessoa.Fields("sqContrato").Value, LocDtAdmissao, locdtRescisao)
                    subVerificaDiasConcomitantes()

                    ' The start date moves back by LocDiaAnt days. For example, admission
                    ' 10/03/2010 with LocDiaAnt = 5 starts the span on 05/03/2010.
                    locDtInicio = VB6VariantMethods.DateAdd6("d", LocDiaAnt * -1, LocDtAdmissao)
                    If VB6Methods.IsDate6(locdtRescisao) Then
                        locDTFim = VB6Methods.Format6(locdtRescisao, "dd/mm/yyyy", 0, 0)
                    Else
                        locDTFim = VB6Methods.Format6(locDtRef, "dd/mm/yyyy", 0, 0)
                    End If

                    locNrLinhas = 0
                    ' locNrLinhas is reused here as a day counter. It sums campo5, campo6 and
                    ' campo13 over every row, the same columns later deducted as absences, leave
                    ' and other days.
                    For locIndice = 1 To VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                        locNrLinhas = locNrLinhas + (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6) + Val(LocTabelaTempo(locIndice).campo13))
                    Next
                    ' Pulling the end date back by the deducted days makes the years/months/days
                    ' split reflect net time. For example, an end of 31/12/2020 with 10 deducted
                    ' days becomes 21/12/2020.
                    locDTFim = VB6VariantMethods.DateAdd6("d", -locNrLinhas, locDTFim)
                    ' Dates are compared as "yyyy/mm/dd" strings because that text order matches
                    ' calendar order. The clamp keeps the end from falling before the start when
                    ' the deductions exceed the span.
                    If VB6Methods.Format6(locDTFim, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locDtInicio, "yyyy/mm/dd", 0, 0) Then
                        locDTFim = locDtInicio
                    End If
                    locNrLinhas = 0

                    ' DateDiff in months counts month boundaries crossed, not full months, so the
                    ' first estimate can overshoot. Whole years come from months \ 12, and the
                    ' leftover months are measured from start plus those years.
                    locMes = VB6VariantMethods.DateDiff6("m", locDtInicio, locDTFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    locAnos = locMes \ 12
                    locHoje = VB6VariantMethods.DateAdd6("yyyy", locAnos, locDtInicio)
                    locMes = VB6VariantMethods.DateDiff6("m", locHoje, locDTFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                    locHoje = VB6VariantMethods.DateAdd6("m", locMes, locHoje)
                    ' This corrects an overshoot by one month. Example: start 20/01/2010, end
                    ' 10/03/2015 gives 62 months, so 5 years. The date becomes 20/01/2015, then
                    ' 20/03/2015 after 2 months; that is past the end, so it steps back to
                    ' 20/02/2015 with 1 month.
                    If VB6Methods.Format6(locHoje, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locDTFim, "yyyy/mm/dd", 0, 0) Then
                        locHoje = VB6VariantMethods.DateAdd6("m", -1, locHoje)
                        locMes = locMes - 1
                        ' A count of -1 means the year step itself overshot. Example: start
                        ' 20/01/2010, end 10/01/2015 gives 60 months, so 5 years and 0 months, but
                        ' 20/01/2015 is past the end. The split is then redone against the end
                        ' minus one month (10/12/2014): 4 years and 11 months, landing on
                        ' 20/12/2014.
                        If locMes = -1 Then
                            locMes = VB6VariantMethods.DateDiff6("m", locDtInicio, VB6VariantMethods.DateAdd6("m", -1, locDTFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            locAnos = locMes \ 12
                            locHoje = VB6VariantMethods.DateAdd6("yyyy", locAnos, locDtInicio)
                            locMes = VB6VariantMethods.DateDiff6("m", locHoje, VB6VariantMethods.DateAdd6("m", -1, locDTFim), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            locHoje = VB6VariantMethods.DateAdd6("m", locMes, locHoje)

                        End If

                    End If
                    ' The leftover days are counted inclusively, so both ends count. In the first
                    ' example, 20/02/2015 to 10/03/2015 gives 18 + 1 = 19, for 5 years, 1 month
                    ' and 19 days.
                    locNrLinhas = VB6VariantMethods.DateDiff6("d", locHoje, locDTFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                    ' Men must have whole years within the male from/to fields, and women within
                    ' the female fields. Any other tpSexo value passes both tests. Val turns an
                    ' empty field into 0.
                    If (snpPessoa.Fields("tpSexo").Value <> "M" OrElse (locAnos >= Val(CType(mskqtTempoDeMasc, ISUControl).Text) And locAnos <= Val(CType(mskqtTempoAMasc, ISUControl).Text))) Then
                        If (snpPessoa.Fields("tpSexo").Value <> "F" OrElse (locAnos >= Val(CType(mskqtTempoDeFem, ISUControl).Text) And locAnos <= Val(CType(mskqtTempoAFem, ISUControl).Text))) Then
                            ' Age is DateDiff in years up to locDtRef, which counts calendar-year
                            ' boundaries. Someone born 15/06/1960 therefore counts as 60 on
                            ' 10/01/2020. Any sex other than "M" is checked against the female
                            ' minimum age.
                            If snpPessoa.Fields("tpSexo").Value = "M" Then
                                If CShort(VB6VariantMethods.DateDiff6("yyyy", snpPessoa.Fields("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(CType(mskIdadeMasc, ISUControl).Text) Then
                                    GoTo LtrataProx
                                End If
                            Else
                                If CShort(VB6VariantMethods.DateDiff6("yyyy", snpPessoa.Fields("DtNascimento").Value, locDtRef, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) < Val(CType(mskIdadeFem, ISUControl).Text) Then
                                    GoTo LtrataProx
                                End If
                            End If
                            ' A certificate is printed only when the time table has at least one
                            ' row. Marking locImprimeRodape here is what suppresses the "no
                            ' periods" message at the end.
                            If VB6ArrayMethods.UBound6(LocTabelaTempo, 1) > 0 Then
                                locImprimeRodape = True
                                supImprimeLinha(Texto.Value, "")
                                supImprimeLinha(modGPLIB.CentralizaLinha(glbNomeEmpresa, 96), "")
                                supImprimeLinha(Texto.Value, "")
                                locEstadoEmp = funEstadoEmpresa()
                                supImprimeLinha(modGPLIB.CentralizaLinha(locEstadoEmp, 96), "")
                                supImprimeLinha(Texto.Value, "")
                                supImprimeLinha(Texto.Value, "")

                                supImprimeLinha(modGPLIB.CentralizaLinha("Certidão de Tempo de Serviço", 96), "")
                                supImprimeLinha(Texto.Value, "")

                                ' Fetches the employee's unit, position, name, branch and location
                                ' codes for this contract, restricted to the organisational chart
                                ' chosen in dadosSelecaoFuncionario.
                                glbSQL = "SELECT Lotacao.cdLotacao, Lotacao.nmLotacao, Cargo.DsCargo, Pessoa.Nmfuncionario, "
                                glbSQL += " Funcionario.CdMatricula, Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdVinculoEmpregaticio, Filial.nmFilial, Filial.CdMunicipio,"
                                glbSQL += " Pessoa.CdPais, Pessoa.CdUF"
                                glbSQL += " FROM Funcionario, Cargo, Pessoa, Lotacao, Filial"
                                glbSQL += " WHERE Funcionario.CdCargo = Cargo.CdCargo"
                                glbSQL += " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
                                glbSQL += " AND   Funcionario.CdLocal = Lotacao.cdLocal"
                                glbSQL += " AND   Funcionario.CdFilial = Filial.CdFilial"

                                glbSQL += " AND   Funcionario.CdMatricula =" & LoccdMatricula
                                glbSQL += " AND   Funcionario.SqContrato =" & locSqcontrato
                                glbSQL += " AND   Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma

                                ' A failed query leaves the method at once, so
                                ' supFinalizaRelatorio and the closing of snpPessoa further down
                                ' are not reached on this path.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSQLDireto, glbPlataforma, snpWorkFuncionario) Then
                                    Exit Sub
                                End If

                                ' No row means no matching unit or branch under that chart. The
                                ' header lines already printed stay, a warning shows the
                                ' registration and contract numbers, and processing moves on to
                                ' the next person.
                                If snpWorkFuncionario.EOF Then
                                    supSMsgBox("Funcionário não possui Lotação ou Filial = Matr. " & VB6Methods.Str6(LoccdMatricula) & VB6Methods.Str6(locSqcontrato), 48)
                                    GoTo ProcProx
                                End If

                                ' Each data line is laid into the buffer at column 1, 80 wide, and
                                ' then printed. "E" is the flag used for text here, and "D" for
                                ' numbers in the tables below.
                                supMontaLinha(Texto, "Órgão Expedidor: " & snpWorkFuncionario.Fields("NmFilial").Value, 80, "E", 1)
                                supImprimeLinha(Texto.Value, "")
                                supMontaLinha(Texto, "Nome do Servidor: " & snpWorkFuncionario.Fields("nmFuncionario").Value, 80, "E", 1)
                                supImprimeLinha(Texto.Value, "")
                                supMontaLinha(Texto, "Cargo: " & snpWorkFuncionario.Fields("DsCargo").Value, 80, "E", 1)
                                supImprimeLinha(Texto.Value, "")
                                supImprimeLinha(Texto.Value, "")
                                ' The unit code is formatted with locMascara, and the whole label
                                ' is cut to 80 characters so it fits the field.
                                supMontaLinha(Texto, Left("Órgão a que Presta Serviço: " & supEditaMascara(snpWorkFuncionario.Fields("cdLotacao").Value, locMascara) & "-" & snpWorkFuncionario.Fields("nmLotacao").Value, 80), 80, "E", 1)
                                supImprimeLinha(Texto.Value, "")

                                ' The bond history is read in start-date order. Each period runs
                                ' from its own start to the day before the next row's start, and
                                ' the last one is open-ended ("ate Hoje").
                                glbSQL = "select * from HistoricoVinculo"
                                glbSQL &= " where cdMatricula =" & snpPessoa.Fields("cdMatricula").Value
                                glbSQL &= " and sqContrato =" & snpPessoa.Fields("sqContrato").Value
                                glbSQL += " order by dtInicio"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSQLDireto, glbPlataforma, snpWork) Then
                                    Exit Sub
                                End If
                                If Not snpWork.EOF Then
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, "Período de Tempo de Serviço (Atual): ", 50, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    glbItemSelect = CStr(snpWork.Fields("dtInicio").Value)
                                    locTpVinculo = snpWork.Fields("cdVinculoEmpregaticio").Value
                                    ' VB's And binds tighter than Or. The first start is therefore
                                    ' replaced by the admission date when it precedes admission,
                                    ' or when it follows admission and is the only row.
                                    If VB6Methods.CDate6(snpWork.Fields("dtInicio").Value) < VB6Methods.CDate6(snpPessoa.Fields("dtAdmissao").Value) Or
                                        VB6Methods.CDate6(snpWork.Fields("dtInicio").Value) > VB6Methods.CDate6(snpPessoa.Fields("dtAdmissao").Value) And snpWork.RecordCount = 1 Then
                                        glbItemSelect = CStr(snpPessoa.Fields("dtAdmissao").Value)
                                    End If
                                    ' glbItemSelect and locTpVinculo hold the pending period's
                                    ' start and bond code. Each later row closes the pending
                                    ' period and becomes the new pending one. For example, rows
                                    ' 01/01/2015 (1) and 01/07/2018 (2) with admission 01/03/2015
                                    ' print "01/03/2015 a 30/06/2018 001" and then "01/07/2018 ate
                                    ' Hoje 002".
                                    snpWork.MoveNext()
                                    While (Not snpWork.EOF)
                                        ' The bond code is zero-padded to three digits, and its
                                        ' description from BuscaDescricao is cut to 20 characters.
                                        supMontaLinha(Texto, glbItemSelect & " a " & VB6VariantMethods.DateAdd6("d", -1, snpWork.Fields("dtInicio").Value) & " " & VB6Methods.Format6(locTpVinculo, "000", 0, 0) & " - " & Mid(BuscaDescricao("VinculoEmpregaticio", locTpVinculo, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 60, "E", 1)
                                        supImprimeLinha(Texto.Value, "")
                                        glbItemSelect = CStr(snpWork.Fields("dtInicio").Value)
                                        locTpVinculo = snpWork.Fields("cdVinculoEmpregaticio").Value
                                        snpWork.MoveNext()
                                    End While
                                    supMontaLinha(Texto, glbItemSelect & " ate  Hoje   " & " " & VB6Methods.Format6(locTpVinculo, "000", 0, 0) & " - " & Mid(BuscaDescricao("VinculoEmpregaticio", locTpVinculo, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20), 60, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                End If
                                snpWork.Close()

                                ' The harmful-agent history follows the same pending-period
                                ' pattern, ordered by dtHistorico. locTpVinculo is reused to hold
                                ' the agent code, and only a first date earlier than admission is
                                ' moved to admission.
                                glbSQL = "select * from HistoricoAgenteNocivo"
                                glbSQL &= " where cdMatricula =" & snpPessoa.Fields("cdMatricula").Value
                                glbSQL &= " and sqContrato =" & snpPessoa.Fields("sqContrato").Value
                                glbSQL += " order by dtHistorico"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSQLDireto, glbPlataforma, snpWork) Then
                                    Exit Sub
                                End If
                                If Not snpWork.EOF Then
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, "Período de Tempo Serviço exposição Agente Nocivo (Atual): ", 60, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    glbItemSelect = CStr(snpWork.Fields("dtHistorico").Value)
                                    If VB6Methods.CDate6(snpWork.Fields("dtHistorico").Value) < VB6Methods.CDate6(snpPessoa.Fields("dtAdmissao").Value) Then
                                        glbItemSelect = CStr(snpPessoa.Fields("dtAdmissao").Value)
                                    End If
                                    locTpVinculo = snpWork.Fields("cdAgenteNocivo").Value
                                    snpWork.MoveNext()
                                    While (Not snpWork.EOF)
                                        supMontaLinha(Texto, glbItemSelect & " a " & VB6VariantMethods.DateAdd6("d", -1, snpWork.Fields("dtHistorico").Value) & " " & VB6Methods.Format6(locTpVinculo, "000", 0, 0) & " - " & Mid(BuscaDescricao("AgenteNocivo", locTpVinculo, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                                        supImprimeLinha(Texto.Value, "")
                                        glbItemSelect = CStr(snpWork.Fields("dtHistorico").Value)
                                        locTpVinculo = snpWork.Fields("cdAgenteNocivo").Value
                                        snpWork.MoveNext()
                                    End While
                                    supMontaLinha(Texto, glbItemSelect & " ate  Hoje   " & " " & VB6Methods.Format6(locTpVinculo, "000", 0, 0) & " - " & Mid(BuscaDescricao("AgenteNocivo", locTpVinculo, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                Else
                                    ' With no history rows, the person's own agent code, when
                                    ' greater than 0, is printed as a single period from admission
                                    ' to today.
                                    If snpPessoa.Fields("cdAgenteNocivo").Value > 0 Then
                                        supMontaLinha(Texto, snpPessoa.Fields("dtAdmissao").Value & " ate  Hoje   " & " " & VB6Methods.Format6(snpPessoa.Fields("cdAgenteNocivo").Value, "000", 0, 0) & " - " & Mid(BuscaDescricao("AgenteNocivo", snpPessoa.Fields("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 60, "E", 1)
                                        supImprimeLinha(Texto.Value, "")
                                    End If
                                End If
                                snpWork.Close()
                                supImprimeLinha(Texto.Value, "")
                                supImprimeLinha(modGPLIB.CentralizaLinha("Planilha de Frequência em Dias", 64), "")
                                supImprimeLinha(Texto.Value, "")

                                ' The sheet uses 64-column rules. Year, gross time, absences,
                                ' leave, suspensions, other, sum and net time each start at fixed
                                ' columns that the value rows below must match.
                                supMontaLinha(Texto, VB6Methods.String6(64, "-"), 96, "E", 1)

                                supImprimeLinha(Texto.Value, "")

                                supMontaLinha(Texto, "Ano", 4, "E", 2)
                                supMontaLinha(Texto, "Tempo", 5, "E", 7)
                                supMontaLinha(Texto, "Faltas", 6, "E", 15)
                                supMontaLinha(Texto, "Licença", 7, "E", 23)
                                supMontaLinha(Texto, "Suspensões", 10, "E", 32)
                                supMontaLinha(Texto, "Outras", 6, "E", 44)
                                supMontaLinha(Texto, "Soma", 4, "E", 52)
                                supMontaLinha(Texto, "Tempo", 5, "E", 59)
                                supImprimeLinha(Texto.Value, "")
                                supMontaLinha(Texto, "Bruto", 5, "E", 7)
                                supMontaLinha(Texto, "Líquido", 7, "E", 58)
                                supImprimeLinha(Texto.Value, "")
                                supMontaLinha(Texto, VB6Methods.String6(64, "-"), 96, "E", 1)

                                supImprimeLinha(Texto.Value, "")
                                supImprimeLinha(Texto.Value, "")
                                ' The value -1 marks that no nonzero year has been seen yet. The
                                ' first row with a nonzero year seeds locAno, so that row
                                ' accumulates instead of triggering a year-change line.
                                locTotalAnoHis = -1
                                ReDim mtzTempo(13)
                                For locIndice = 1 To VB6ArrayMethods.UBound6(LocTabelaTempo, 1)
                                    'joga os dados para imprimir na tabela Impressa

                                    If glbSaltouPagina = True Then
                                        ' Once printing has set glbSaltouPagina for a new page,
                                        ' the sheet header is repeated before the next row, and
                                        ' the flag is cleared so the header appears once per page.
                                        supImprimeLinha(Texto.Value, "")
                                        supImprimeLinha(modGPLIB.CentralizaLinha("Planilha de Frequência em Dias", 96), "")
                                        supImprimeLinha(Texto.Value, "")
                                        supMontaLinha(Texto, VB6Methods.String6(64, "-"), 96, "E", 1)
                                        supImprimeLinha(Texto.Value, "")
                                        supMontaLinha(Texto, "Ano", 4, "E", 2)
                                        supMontaLinha(Texto, "Tempo", 5, "E", 7)
                                        supMontaLinha(Texto, "Faltas", 6, "E", 15)
                                        supMontaLinha(Texto, "Licença", 7, "E", 23)
                                        supMontaLinha(Texto, "Suspensões", 10, "E", 32)
                                        supMontaLinha(Texto, "Outras", 6, "E", 44)
                                        supMontaLinha(Texto, "Soma", 4, "E", 52)
                                        supMontaLinha(Texto, "Tempo", 5, "E", 59)

                                        supImprimeLinha(Texto.Value, "")
                                        supMontaLinha(Texto, "Bruto", 5, "E", 7)
                                        supMontaLinha(Texto, "Líquido", 7, "E", 58)
                                        supImprimeLinha(Texto.Value, "")
                                        supMontaLinha(Texto, VB6Methods.String6(64, "-"), 96, "E", 1)
                                        supImprimeLinha(Texto.Value, "")
                                        supImprimeLinha(Texto.Value, "")
                                        glbSaltouPagina = False
                                    End If

                                    If locTotalAnoHis = -1 And Val(LocTabelaTempo(locIndice).campo3) <> 0 Then
                                        locAno = Val(LocTabelaTempo(locIndice).campo3)
                                        locTotalAnoHis = 0
                                    End If
                                    ' Rows with year 0 are printed on their own at once. Their
                                    ' campo4 serves as both gross and net, every deduction shows
                                    ' as 0, and the year column stays blank.
                                    If Val(LocTabelaTempo(locIndice).campo3) = 0 Then
                                        supMontaLinha(Texto, Val(LocTabelaTempo(locIndice).campo4), 5, "D", 7)
                                        supMontaLinha(Texto, "0", 6, "D", 15)
                                        supMontaLinha(Texto, "0", 7, "D", 23)
                                        supMontaLinha(Texto, "0", 10, "E", 41)
                                        supMontaLinha(Texto, "0", 6, "E", 49)
                                        supMontaLinha(Texto, "0", 4, "D", 52)

                                        supMontaLinha(Texto, Val(LocTabelaTempo(locIndice).campo4), 7, "D", 58)
                                        supImprimeLinha(Texto.Value, "")
                                        locAno = Val(LocTabelaTempo(locIndice).campo3)
                                    ElseIf locAno = Val(LocTabelaTempo(locIndice).campo3) Then

                                        ' Rows in the current year add to the accumulators. Gross
                                        ' is campo4 + campo12 + campo14, absences come from
                                        ' campo5, leave from campo6 and other days from campo13.
                                        mtzTempo(1) = mtzTempo(1) + (Val(LocTabelaTempo(locIndice).campo4) + Val(LocTabelaTempo(locIndice).campo12) + Val(LocTabelaTempo(locIndice).campo14))
                                        mtzTempo(2) = mtzTempo(2) + Val(LocTabelaTempo(locIndice).campo5)
                                        mtzTempo(3) = mtzTempo(3) + Val(LocTabelaTempo(locIndice).campo6)
                                        mtzTempo(4) = mtzTempo(4) + (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6))
                                        mtzTempo(5) = mtzTempo(5) + (Val(LocTabelaTempo(locIndice).campo4) - (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6)))
                                        mtzTempo(13) = mtzTempo(13) + Val(LocTabelaTempo(locIndice).campo13)
                                    Else
                                        ' A new year first prints the finished year's line.
                                        ' Suspensions are always "0", the sum is absences + leave
                                        ' + other, and net is gross minus that sum. For example,
                                        ' 365 gross with 3 absences, 10 leave and 2 other prints a
                                        ' sum of 15 and a net of 350.
                                        supMontaLinha(Texto, locAno, 4, "D", 1)
                                        supMontaLinha(Texto, mtzTempo(1), 5, "D", 7)
                                        supMontaLinha(Texto, mtzTempo(2), 6, "D", 15)
                                        supMontaLinha(Texto, mtzTempo(3), 7, "D", 23)
                                        supMontaLinha(Texto, "0", 10, "E", 41)
                                        supMontaLinha(Texto, mtzTempo(13), 6, "E", 49)
                                        supMontaLinha(Texto, mtzTempo(2) + mtzTempo(3) + mtzTempo(13), 4, "D", 52)
                                        supMontaLinha(Texto, mtzTempo(1) - (mtzTempo(2) + mtzTempo(3) + mtzTempo(13)), 7, "D", 58)
                                        supImprimeLinha(Texto.Value, "")
                                        locAno = Val(LocTabelaTempo(locIndice).campo3)
                                        ' The accumulators are zeroed and then seeded with the
                                        ' current row, so that row opens the new year instead of
                                        ' being lost.
                                        mtzTempo(1) = 0
                                        mtzTempo(2) = 0
                                        mtzTempo(3) = 0
                                        mtzTempo(4) = 0
                                        mtzTempo(5) = 0
                                        mtzTempo(13) = 0
                                        mtzTempo(1) = mtzTempo(1) + (Val(LocTabelaTempo(locIndice).campo4) + Val(LocTabelaTempo(locIndice).campo12) + Val(LocTabelaTempo(locIndice).campo14))
                                        mtzTempo(2) = mtzTempo(2) + Val(LocTabelaTempo(locIndice).campo5)
                                        mtzTempo(3) = mtzTempo(3) + Val(LocTabelaTempo(locIndice).campo6)
                                        mtzTempo(4) = mtzTempo(4) + (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6) + Val(LocTabelaTempo(locIndice).campo13))
                                        mtzTempo(5) = mtzTempo(5) + (Val(LocTabelaTempo(locIndice).campo4) - (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6) + Val(LocTabelaTempo(locIndice).campo13)))
                                        mtzTempo(13) = mtzTempo(13) + Val(LocTabelaTempo(locIndice).campo13)
                                    End If
                                    ' The running net total counts every row, including year-0
                                    ' rows. It adds campo4 + campo12 + campo14 and subtracts
                                    ' campo5 + campo6 + campo13, which matches the per-year net
                                    ' columns.
                                    locTotalDias = locTotalDias + (Val(LocTabelaTempo(locIndice).campo4) + Val(LocTabelaTempo(locIndice).campo12) + Val(LocTabelaTempo(locIndice).campo14) - (Val(LocTabelaTempo(locIndice).campo5) + Val(LocTabelaTempo(locIndice).campo6) + Val(LocTabelaTempo(locIndice).campo13)))
                                Next
                                ' The last year has no following year to trigger its line, so it
                                ' is printed here when its gross is positive.
                                If mtzTempo(1) > 0 Then
                                    supMontaLinha(Texto, locAno, 4, "D", 1)
                                    supMontaLinha(Texto, mtzTempo(1), 5, "D", 7)
                                    supMontaLinha(Texto, mtzTempo(2), 6, "D", 15)
                                    supMontaLinha(Texto, mtzTempo(3), 7, "D", 23)
                                    supMontaLinha(Texto, "0", 10, "E", 41)
                                    supMontaLinha(Texto, mtzTempo(13), 6, "E", 49)
                                    supMontaLinha(Texto, mtzTempo(2) + mtzTempo(3) + mtzTempo(13), 4, "D", 52)
                                    supMontaLinha(Texto, mtzTempo(1) - (mtzTempo(2) + mtzTempo(3) + mtzTempo(13)), 7, "D", 58)
                                    supImprimeLinha(Texto.Value, "")
                                End If

                                ' The totals, the credited periods and the declaration page are
                                ' printed only when the net total is not negative.
                                If locTotalDias >= 0 Then
                                    ' With the standard INSS-count box ticked, RetornaDataFimINSS
                                    ' is given the start date and net days. Years and then months
                                    ' are taken, in that order, from two successive
                                    ' supRetiraRetorno calls, and the returned value is turned
                                    ' into the day count.
                                    If chkApuracaoPadraoINSS.Value = 1 Then
                                        glbItemSelect = RetornaDataFimINSS(locDtInicio, VB6VariantMethods.Null6, locTotalDias, "dtFim")
                                        locAnos = CShort(supRetiraRetorno())
                                        locMes = CShort(supRetiraRetorno())
                                        locNrLinhas = CShort(glbItemSelect)
                                    End If
                                    supMontaLinha(Texto, VB6Methods.String6(64, "-"), 96, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, "Total Líquido do Tempo de Serviço em Dias......", 47, "E", 1)
                                    supMontaLinha(Texto, VB6Methods.Format6(locTotalDias, "###,###", 0, 0), 7, "E", 49)
                                    supImprimeLinha(Texto.Value, "")
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, "Averbações de Tempo de Serviço(B)", 40, "E", 33)
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, VB6Methods.String6(93, "-"), 96, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, "Orgão/Empresa", 15, "E", 1)
                                    supMontaLinha(Texto, "Período", 10, "E", 57)
                                    supMontaLinha(Texto, "Bruto", 5, "E", 75)
                                    supMontaLinha(Texto, "Conc.", 5, "E", 81)
                                    supMontaLinha(Texto, "Líquido", 7, "E", 87)
                                    supImprimeLinha(Texto.Value, "")
                                    supMontaLinha(Texto, VB6Methods.String6(93, "-"), 96, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    ' Only entries of glfMtzHistoricoTempo flagged
                                    ' InImprimeSeparado are listed. Each shows the organisation
                                    ' (cut to 30 characters), the period, and the gross,
                                    ' overlapping and net days.
                                    For locIndice = 1 To VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1)
                                        If glfMtzHistoricoTempo(locIndice).InImprimeSeparado Then
                                            ' Blanking the buffer before each row stops text from
                                            ' a longer earlier row from showing through in the
                                            ' fixed columns.
                                            Texto.Value = Space(132)
                                            supMontaLinha(Texto, Left(glfMtzHistoricoTempo(locIndice).nmOrgaoEmpresa, 30), 30, "E", 1)
                                            supMontaLinha(Texto, VB6Methods.Format6(glfMtzHistoricoTempo(locIndice).dtInicial, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(glfMtzHistoricoTempo(locIndice).dtFinal, "dd/mm/yyyy", 0, 0), 25, "E", 50)
                                            supMontaLinha(Texto, VB6Methods.Format6(glfMtzHistoricoTempo(locIndice).nrDiasBruto, "#,##0", 0, 0), 5, "D", 75)
                                            supMontaLinha(Texto, VB6Methods.Format6(glfMtzHistoricoTempo(locIndice).nrDiasComcomitantes, "#,##0", 0, 0), 5, "D", 81)
                                            supMontaLinha(Texto, VB6Methods.Format6(glfMtzHistoricoTempo(locIndice).nrDiasLiquido, "#,##0", 0, 0), 7, "D", 87)
                                            supImprimeLinha(Texto.Value, "")
                                        End If
                                    Next
                                    supMontaLinha(Texto, VB6Methods.String6(93, "-"), 96, "E", 1)
                                    supImprimeLinha(Texto.Value, "")
                                    ' This line prints glfNrDiasBrutoSeparado minus
                                    ' glfNrDiasConcomitantes equals glfNrDiasLiquidoSeparado. All
                                    ' three totals come in already computed; none is recalculated
                                    ' here.
                                    supMontaLinha(Texto, "Total Líquido do Tempo de Serviço Averbado(B):", 47, "E", 1)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasBrutoSeparado, "#,##0", 0, 0), 6, "D", 47)
                                    supMontaLinha(Texto, "-", 2, "E", 54)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasConcomitantes, "#,##0", 0, 0), 6, "D", 57)
                                    supMontaLinha(Texto, "(dias concomitantes) =", 23, "E", 64)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasLiquidoSeparado, "#,##0", 0, 0), 7, "D", 87)
                                    supImprimeLinha(Texto.Value, "")
                                    supImprimeLinha(Texto.Value, "")

                                    ' subCalculaTempoAnosMesesDias reads glfdtInicioPeriodo,
                                    ' glfdtFimPeriodo and glfNrDiasCalcular and fills glfNrAnos,
                                    ' glfNrMeses and glfnrDias, so the inputs must be set first.
                                    ' With no entries, the three outputs are zeroed instead.
                                    If VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1) > 0 Then
                                        glfdtInicioPeriodo = glfMtzHistoricoTempo(1).dtInicial
                                        glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", glfNrDiasLiquidoSeparado, glfdtInicioPeriodo)
                                        glfNrDiasCalcular = glfNrDiasLiquidoSeparado
                                        subCalculaTempoAnosMesesDias()
                                    Else
                                        glfNrAnos = 0
                                        glfnrDias = 0
                                        glfNrMeses = 0
                                    End If

                                    supMontaLinha(Texto, "O tempo liquido averbado(B) é de:", 33, "E", 1)
                                    ' When the INSS rule setting is on,
                                    ' PopularGlobaisTempoTempoUsandoRegraINSS is given the
                                    ' credited net days before glfNrAnos, glfNrMeses and glfnrDias
                                    ' are printed below.
                                    If glbConsiderarRegraINSSCalculoTempoServico Then
                                        Call PopularGlobaisTempoTempoUsandoRegraINSS(glfNrDiasLiquidoSeparado)
                                    End If
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasLiquidoSeparado, "#,##0", 0, 0), 5, "D", 35)
                                    ' Each unit word switches between singular and plural on
                                    ' whether its number equals 1.
                                    supMontaLinha(Texto, If(glfNrDiasLiquidoSeparado = 1, "dia", "dias") & ", ou seja,", 14, "E", 41)
                                    supMontaLinha(Texto, glfNrAnos, 2, "D", 56)
                                    supMontaLinha(Texto, If(glfNrAnos = 1, "ano,", "anos,"), 7, "E", 59)
                                    supMontaLinha(Texto, glfNrMeses, 3, "D", 67)
                                    supMontaLinha(Texto, If(glfNrMeses = 1, " mês e", " meses e"), 7, "E", 70)
                                    supMontaLinha(Texto, glfnrDias, 3, "D", 78)
                                    supMontaLinha(Texto, If(glfnrDias = 1, " dia.", " dias."), 5, "E", 82)
                                    supImprimeLinha(Texto.Value, "")

                                    ' This line prints the A + B total: the contract's net days
                                    ' plus the credited net days. For example, 7,300 + 1,000
                                    ' prints 8,300.
                                    supMontaLinha(Texto, "Total de tempo de serviço para Aposentadoria (A+B):", 51, "E", 1)
                                    supMontaLinha(Texto, VB6Methods.Format6(locTotalDias, "#,##0", 0, 0), 5, "D", 52)
                                    supMontaLinha(Texto, "+", 1, "E", 59)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasLiquidoSeparado, "#,##0", 0, 0), 5, "D", 60)
                                    supMontaLinha(Texto, " =", 2, "E", 65)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasLiquidoSeparado + locTotalDias, "#,##0", 0, 0), 6, "D", 67)

                                    supImprimeLinha(Texto.Value, "")

                                    ' The combined span starts at the first credited entry's start
                                    ' and ends N - 1 days later for N days. With no entries, it
                                    ' falls back to this contract's start and its already-reduced
                                    ' end.
                                    If VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1) > 0 Then
                                        glfdtInicioPeriodo = glfMtzHistoricoTempo(1).dtInicial
                                        glfdtFimPeriodo = VB6VariantMethods.DateAdd6("d", glfNrDiasLiquidoSeparado + locTotalDias - 1, glfdtInicioPeriodo)
                                        glfNrDiasCalcular = glfNrDiasLiquidoSeparado + locTotalDias
                                    Else
                                        glfdtInicioPeriodo = locDtInicio
                                        glfdtFimPeriodo = locDTFim
                                        glfNrDiasCalcular = locTotalDias
                                    End If

                                    subCalculaTempoAnosMesesDias()

                                    supMontaLinha(Texto, "O tempo líquido averbado (A+B) é de:", 36, "E", 1)
                                    supMontaLinha(Texto, VB6Methods.Format6(glfNrDiasLiquidoSeparado + locTotalDias, "#,##0", 0, 0), 6, "D", 37)
                                    supMontaLinha(Texto, If(glfNrDiasLiquidoSeparado + locTotalDias = 1, "dia", "dias") & ", ou seja,", 14, "E", 44)
                                    supMontaLinha(Texto, glfNrAnos, 3, "D", 58)
                                    supMontaLinha(Texto, If(glfNrAnos = 1, "ano,", "anos,"), 5, "E", 62)
                                    supMontaLinha(Texto, glfNrMeses, 2, "D", 68)
                                    supMontaLinha(Texto, If(glfNrMeses = 1, "mês e", "meses e"), 7, "E", 71)
                                    supMontaLinha(Texto, glfnrDias, 3, "D", 78)
                                    supMontaLinha(Texto, If(glfnrDias = 1, "dia.", "dias."), 5, "E", 82)
                                    supImprimeLinha(Texto.Value, "")
                                    ' Character 12 is a form feed, so the declaration starts on a
                                    ' new page.
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                                    supImprimeLinha(Texto.Value, "")
                                    supImprimeLinha(modGPLIB.CentralizaLinha(glbNomeEmpresa, 96), "")
                                    supImprimeLinha(Texto.Value, "")

                                    ' locEstadoEmp is reused to build the declaration paragraph.
                                    ' It names the employee and states the combined net days in
                                    ' digits and words, then the years, months and days.
                                    locEstadoEmp = "     Certificamos que no período especificado, o"
                                    locEstadoEmp &= " servidor(a) " & snpWorkFuncionario.Fields("nmFuncionario").Value

                                    locEstadoEmp = locEstadoEmp + " , conta de exercício ou serviço, o tempo "
                                    locEstadoEmp = locEstadoEmp & " líquido de " & VB6Methods.Format6(glfNrDiasLiquidoSeparado + locTotalDias, "###,###", 0, 0) & " ("
                                    locExtenso = glbGenericas.NumeroPorExtenso(glfNrDiasLiquidoSeparado + locTotalDias, True)
                                    ' The words form of each number is kept only up to two
                                    ' characters before the first "rea" found by a case-sensitive
                                    ' search.
                                    locEstadoEmp = locEstadoEmp + Mid(locExtenso, 1, InStr(locExtenso, "rea", vbBinaryCompare) - 2) + ") dias, correspondendo a "
                                    ' Words are recomputed only for a nonzero part. A zero years,
                                    ' months or days part is left out of the sentence altogether.
                                    If glfNrAnos > 0 Then
                                        locExtenso = glbGenericas.NumeroPorExtenso(glfNrAnos, True)
                                    End If
                                    locEstadoEmp = locEstadoEmp + If(glfNrAnos > 0, CStr(glfNrAnos) + " (" + Mid(locExtenso, 1, InStr(locExtenso, "rea", vbBinaryCompare) - 2) + ") ano(s), ", "")
                                    If glfNrMeses > 0 Then
                                        locExtenso = glbGenericas.NumeroPorExtenso(glfNrMeses, True)
                                    End If
                                    locEstadoEmp = locEstadoEmp + If(glfNrMeses > 0, CStr(glfNrMeses) + " (" + Mid(locExtenso, 1, InStr(locExtenso, "rea", vbBinaryCompare) - 2) + ") mese(s)", "")
                                    If glfnrDias > 0 Then
                                        locExtenso = glbGenericas.NumeroPorExtenso(glfnrDias, True)
                                    End If
                                    locEstadoEmp = locEstadoEmp + If(glfnrDias > 0, " e " + CStr(glfnrDias) + " (" + Mid(locExtenso, 1, InStr(locExtenso, "rea", vbBinaryCompare) - 2) + ") dia(s),", "")
                                    locEstadoEmp = locEstadoEmp + " cujo serviço é assegurado pela Lei Federal nº "
                                    locEstadoEmp = locEstadoEmp + " 6.864/80, de 01 de dezembro de 1980, e "
                                    locEstadoEmp = locEstadoEmp + " Legislação Municipal vigente, para contagem recíproca de "
                                    locEstadoEmp = locEstadoEmp + " Tempo de Serviço para fins de Aposentadoria e Outros."

                                    ' supWordWrapString receives the whole paragraph with a width
                                    ' of 95, so the paragraph can be longer than one buffer line.
                                    supWordWrapString(locEstadoEmp, 95, 0, True)
                                    supImprimeLinha(Texto.Value, "")
                                    locEstadoEmp = "     E, para fazer constar, firmamos a presente Certidão,"
                                    locEstadoEmp = locEstadoEmp + " datamos e damos fé."

                                    supMontaLinha(Texto, locEstadoEmp, 80, "E", 7)
                                    supImprimeLinha(Texto.Value, "")
                                    supImprimeLinha(Texto.Value, "")
                                    ' The place line is the branch name, the municipality looked
                                    ' up from the country, state and municipality codes, and
                                    ' locDtRef written as day, month name and year.
                                    locEstadoEmp = snpWorkFuncionario.Fields("NmFilial").Value & ", " & funTrazMunicipio(snpWorkFuncionario.Fields("cdPais").Value, snpWorkFuncionario.Fields("cdUF").Value, snpWorkFuncionario.Fields("cdMunicipio").Value)
                                    locEstadoEmp = locEstadoEmp & ", " & Day(locDtRef) & " de " & MesExtenso(Month(locDtRef)) & Year(locDtRef) & "."
                                    supMontaLinha(Texto, locEstadoEmp, 80, "E", 7)
                                    supImprimeLinha(Texto.Value, "")
                                    supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                                    ' The employee recordset is closed here, once a full
                                    ' certificate has been printed.
                                    snpWorkFuncionario.Close()
                                End If
                            End If
                        End If
                    End If
' Both labels land on the same MoveNext. People skipped by the age check, people with a missing
' unit, and those filtered out by years or an empty table all continue with the next person.
LtrataProx:
ProcProx:
                    snpPessoa.MoveNext()
                End While
                ' The cancel flag and message apply only when no certificate was printed and
                ' parImprime was False. The report is finalised in both cases.
                If Not locImprimeRodape Then
                    glbRelatorioCancelado = True
                    supSMsgBox("Não existem períodos para emissão, relatório cancelado!", 64)
                End If
                supFinalizaRelatorio(Nothing)
            End If
            snpPessoa.Close()
        Catch ex As Exception
            ' Any exception is shown as a translated error message, and the rest of the method is
            ' skipped, including the closing of snpPessoa.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

#End Region



End Class
