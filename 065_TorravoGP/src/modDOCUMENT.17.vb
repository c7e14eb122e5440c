' Builds the work tables behind a service-time certificate for the employee on the current row of
' snpFuncionarioHabilita, all in the single routine Query_CTR_Monta. It clamps the requested
' window to the employee's admission and termination dates, then calls CTR_CriaTabelaTempo and
' reads back the module-level array locTabelaTempoCTR. From that array and several history tables
' it appends period lines to FDWORK35, one row per year to FDWORK36 and one totals row to
' FDWORK37, each table name suffixed with glbCdUsuario. The shared recordset snpWork is opened,
' read and closed once per history query, so those queries must run one after another in this
' order.
Imports VBLibrary.VB6Methods          'Format6, IsDate6, CDate6
Imports VBLibrary.VB6VariantMethods   'DateAdd6
Imports VBLibrary.VB6ArrayMethods     'UBound6
Imports SULibrary.modSULIB            'glbCdUsuario, glbSQL, glbItemSelect, glbGenericas, supDuplicaAspas, supSMsgBox, supRetornaErroTraduzido
Imports SULibrary.modSUSQL            'supCreateRecordset, glbPlataforma, glbSnapShot

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Reads only the current row of snpFuncionarioHabilita, so that recordset must be positioned
    ''' on the employee before the call. parFev28 and parGrupo are only passed through to
    ''' CTR_CriaTabelaTempo. parTipoCertidao chooses the history filter column ("CTR" uses
    ''' inRemocao, anything else inTempoServico) and how the total is split into years, months and
    ''' days ("CTC" versus the rest). A failed SELECT exits after any rows already inserted, failed
    ''' INSERTs are ignored, and any exception ends in a message box rather than reaching the
    ''' caller.
    ''' </summary>
    Private Sub Query_CTR_Monta(ByVal parTipoCertidao As String, ByVal parOutrosEmpregos As Boolean, ByVal pardtInicio As Object, ByVal pardataFim As Object, ByVal parFev28 As Boolean, ByVal parGrupo As Object)

        Dim nrInt_pr As Short
        Dim selAno As Short

        ' Accumulator for one calendar year while locTabelaTempoCTR entries are merged; as a local
        ' structure it starts with every member at zero.
        Dim tm As typFrequencia

        Dim nrInt As Short
        Dim dsLin As String = ""
        ' Local despite its prefix: holds the INSERT and aggregate statements, while the SELECTs
        ' that fill snpWork are built in the shared glbSQL.
        Dim glbSQLCommand As String = ""
        Dim nrDiasAno As Short
        Dim nrTempoContr As Integer

        ' Declared Double but only ever given whole numbers: nrAno and nrMes end as the year and
        ' month parts of the total, and nrDias is the working remainder in the CTC branch.
        Dim nrAno, nrMes, nrDias As Double
        ' Pools leftover days between FDWORK36 rows in the non-CTC branch; it starts at zero
        ' because locals are initialized.
        Dim nrDiasSoma As Short

        Dim dtDe_pr As String = ""
        Dim dtAte_pr As String = ""

        ' Despite the name it holds day counts: first the summed deductions, later the leftover
        ' days printed after the months.
        Dim TotalMeses As Short

        Dim wdsPeriodo As String = ""
        Dim wdsTotalTempoDescritivo As String = ""
        Dim inPrimeiroAno As Short

        Dim wCdVinculoEmpregaticio As Short

        Dim wDtAdmissao As String = ""
        Dim wDtRescisao As String = ""
        Dim wDtDataFim As String = ""

        Try

            ' Empties the module-level table so only what exists after the CTR_CriaTabelaTempo
            ' call is read; index 0 is never read, since every loop starts at 1.
            ReDim locTabelaTempoCTR(0) 'CTR

            nrTempoContr = 0
            nrDiasAno = 0

            wDtDataFim = Format6(pardtInicio, "dd/mm/yyyy", 0, 0)

            ' Dates are compared as yyyymmdd strings so string order matches date order; the start
            ' used is the later of pardtInicio and admission, e.g. 01/01/2005 and 10/03/2008 give
            ' 10/03/2008.
            If Format6(pardtInicio, "yyyymmdd", 0, 0) < Format6(snpFuncionarioHabilita("dtAdmissao").Value, "yyyymmdd", 0, 0) Then
                wDtAdmissao = snpFuncionarioHabilita("dtAdmissao").Value
            Else
                wDtAdmissao = pardtInicio
            End If

            ' The end used is the earlier of pardataFim and the termination date; with no valid
            ' termination date pardataFim is used unchanged.
            If IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
                If Format6(pardataFim, "yyyymmdd", 0, 0) > Format6(snpFuncionarioHabilita("dtRescisao").Value, "yyyymmdd", 0, 0) Then
                    wDtRescisao = snpFuncionarioHabilita("dtRescisao").Value
                Else
                    wDtRescisao = pardataFim
                End If
            Else
                wDtRescisao = pardataFim
            End If

            ' wDtDataFim closes the last line of each current-history section and keeps pardataFim
            ' even when termination comes earlier.
            wDtDataFim = pardataFim

            ' The returned count shifts the start date below, and the array entries present
            ' afterwards drive every later step.
            nrDiasAno = CTR_CriaTabelaTempo(parTipoCertidao, snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, wDtAdmissao, wDtRescisao, snpFuncionarioHabilita("cdFilial").Value, snpFuncionarioHabilita("cdEscalaTrabalho").Value, parOutrosEmpregos, parFev28, parGrupo)

            ' dtDe_pr and dtAte_pr form a window moved back by nrDiasAno at the start and by the
            ' summed deductions at the end.
            dtDe_pr = DateAdd6("d", nrDiasAno * -1, wDtAdmissao) 'CTR
            dtAte_pr = wDtRescisao

            TotalMeses = 0

            ' Adds every deduction category of every entry; nrTempo itself is not included.
            For nrInt = 1 To UBound6(locTabelaTempoCTR, 1)

                TotalMeses = TotalMeses +
                                    (locTabelaTempoCTR(nrInt).nrFalta + locTabelaTempoCTR(nrInt).nrLicenca +
                                    locTabelaTempoCTR(nrInt).nrLicencaSemVcto +
                                    locTabelaTempoCTR(nrInt).nrSupenso + locTabelaTempoCTR(nrInt).nrDisponibilidade + locTabelaTempoCTR(nrInt).nrOutros)

            Next

            dtAte_pr = DateAdd6("d", -TotalMeses, dtAte_pr) 'ctr

            ' yyyy/mm/dd keeps the string comparison chronological, and the clamp stops the end
            ' from falling before the start.
            If Format6(dtAte_pr, "yyyy/mm/dd", 0, 0) < Format6(dtDe_pr, "yyyy/mm/dd", 0, 0) Then
                dtAte_pr = dtDe_pr
            End If

            TotalMeses = 0

            ' No work table gets any row when the time table has nothing beyond index 0.
            If UBound6(locTabelaTempoCTR, 1) > 0 Then
                ' nrInt_pr numbers FDWORK35 lines consecutively across all four sections below, so
                ' section order decides line order.
                nrInt_pr = 0

                ' Earlier employment is listed only when the caller asks for other jobs.
                If parOutrosEmpregos = True Then 'CTR

                    'Select no banco de dados para verificar se já existe um historico de tempo de serviço
                    'Cargo na matricula deste funcionário
                    glbSql = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdVinculoEmpregaticio,HistoricoTempoServico.nrDias "
                    glbSql = glbSql & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSql = glbSql & " where HistoricoTempoServicoContr.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                    glbSql = glbSql & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                    glbSql = glbSql & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSql = glbSql & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSql = glbSql & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
                    If parTipoCertidao = "CTR" Then
                        glbSql = glbSql & " and inRemocao =-1"
                    Else
                        glbSql = glbSql & " and inTempoServico =-1"
                    End If
                    glbSql = glbSql & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    ' A failed query ends the routine without a message; no FDWORK35 row has been
                    ' written yet at this point.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    ' The section header is written only when at least one history row exists.
                    If Not snpWork.EOF Then

                        nrInt_pr = nrInt_pr + 1
                        dsLin = "Período de Tempo de Serviço (Anterior)"
                        ' Text is cut to 100 characters, passed through supDuplicaAspas and
                        ' wrapped in double quotes; the empty If after it means a failed INSERT is
                        ' ignored.
                        glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"

                        If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        Do While Not snpWork.EOF

                            ' Rows dated 01/01/1900 carry only a day count, so they print the
                            ' grouped count padded to seven characters and "Dias" instead of a
                            ' date range, followed by the three-digit vínculo code and at most 20
                            ' characters of its description.
                            If snpWork("dtDe").Value = "01/01/1900" Then
                                nrInt_pr = nrInt_pr + 1
                                dsLin = Format6(Format6(snpWork("nrDias").Value, "###,###", 0, 0), "@@@@@@@", 0, 0) & " Dias " _
                                    & Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & Mid(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20)
                                glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                                If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                End If
                            Else
                                nrInt_pr = nrInt_pr + 1
                                ' Other rows print their stored range "dtDe à dtAte", the
                                ' zero-padded vínculo code (3 gives 003) and at most 20 characters
                                ' of its description.
                                dsLin = snpWork("dtDe").Value & " à " & snpWork("dtAte").Value _
                                & " " & Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) _
                                & " - " & Mid(BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 20)
                                glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                                If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                                End If
                            End If

                            snpWork.MoveNext()

                        Loop

                    End If 'If Not snpWork.EOF Then

                    ' Closed whether or not rows were found, so snpWork can be reopened by the
                    ' next query.
                    snpWork.Close()

                End If 'OK Ver pesquisa no histórico

                ' Current-contract history: each row has only a start date, so each period is
                ' closed by the next row's start.
                glbSQL = "select * FROM HistoricoVinculo"
                glbSQL = glbSQL & " where cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                glbSQL = glbSQL & " order by dtInicio"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                If Not snpWork.EOF Then

                    nrInt_pr = nrInt_pr + 1
                    dsLin = "Período de Tempo de Serviço (Atual)"
                    glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                    'Vinculo e Data Emissao são critérios de agrupamento
                    glbItemSelect = CStr(snpWork("dtInicio").Value)
                    ' Together with glbItemSelect set just above, this holds the period still
                    ' open: its start date and its vínculo code.
                    wCdVinculoEmpregaticio = snpWork("cdVinculoEmpregaticio").Value

                    'Se data menor, pegar a data de admissão:
                    If CDate6(snpWork("dtInicio").Value) < CDate6(snpFuncionarioHabilita("dtAdmissao").Value) Then
                        ' A history entry older than admission is printed from the admission date
                        ' instead.
                        glbItemSelect = CStr(snpFuncionarioHabilita("dtAdmissao").Value)
                    End If

                    ' The first row only opens a period; the loop closes each open period on the
                    ' day before the next row starts. Example: rows 01/03/2010 vínculo 1 and
                    ' 15/06/2012 vínculo 2 give "01/03/2010 à 14/06/2012 001 - …" inside the loop,
                    ' and "15/06/2012 à wDtDataFim 002 - …" after it.
                    snpWork.MoveNext()

                    Do While Not snpWork.EOF
                        nrInt_pr = nrInt_pr + 1
                        ' Descriptions in this section are not cut to 20 characters; only the
                        ' whole line is cut to 100.
                        dsLin = glbItemSelect & " à " & DateAdd6("d", -1, snpWork("dtInicio").Value) & " " & Format6(wCdVinculoEmpregaticio, "000", 0, 0) & " - " & BuscaDescricao("VinculoEmpregaticio", wCdVinculoEmpregaticio, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                        glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                        If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        glbItemSelect = CStr(snpWork("dtInicio").Value)  'Data de referência:
                        wCdVinculoEmpregaticio = snpWork("cdVinculoEmpregaticio").Value 'Percorrer o vinculo de referência: wCdVinculoEmpregaticio

                        snpWork.MoveNext()
                    Loop

                    ' The period left open after the last row runs to wDtDataFim in dd/mm/yyyy.
                    nrInt_pr = nrInt_pr + 1
                    dsLin = glbItemSelect & " à " & Format6(wDtDataFim, "dd/mm/yyyy", 0, 0) & " " & Format6(wCdVinculoEmpregaticio, "000", 0, 0) & " - " & BuscaDescricao("VinculoEmpregaticio", wCdVinculoEmpregaticio, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                    glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                End If

                ' Closes on both paths of the EOF check, before snpWork is reused.
                snpWork.Close()

                ' Earlier exposure to harmful agents, again only when other jobs are requested;
                ' only rows with cdAgenteNocivo above zero are read, and this join does not match
                ' on nrSequencia as the first one does.
                If parOutrosEmpregos = True Then 'ctr

                    'Select no banco de dados para verificar se já existe um historico de insalubridade
                    'Por cargo na matricula deste funcionário
                    glbSql = "Select HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.cdVinculoEmpregaticio "
                    glbSql = glbSql & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
                    glbSql = glbSql & " where HistoricoTempoServicoContr.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                    glbSql = glbSql & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                    glbSql = glbSql & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
                    glbSql = glbSql & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
                    glbSql = glbSql & " and HistoricoTempoServico.cdAgenteNocivo > 0"
                    If parTipoCertidao = "CTR" Then
                        glbSql = glbSql & " and inRemocao =-1"
                    Else
                        glbSql = glbSql & " and inTempoServico =-1"
                    End If
                    glbSql = glbSql & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If

                    If Not snpWork.EOF Then

                        nrInt_pr = nrInt_pr + 1
                        dsLin = "Período de Tempo Serviço exposição Agente Nocivo (Anterior):"
                        glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"

                        If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        Do While Not snpWork.EOF  'Loop

                            nrInt_pr = nrInt_pr + 1

                            ' Each prior-exposure line shows the stored range with the vínculo
                            ' code and description, not the agent.
                            dsLin = snpWork("dtDe").Value & " à " & snpWork("dtAte").Value & " " & Format6(snpWork("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & BuscaDescricao("VinculoEmpregaticio", snpWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                            glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                            If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            End If

                            snpWork.MoveNext()

                        Loop

                    End If 'pesquisa no Histórico

                    snpWork.Close()

                End If

                'Select no banco de dados para verificar se já existe um historico de insalubridade
                'Por cargo na matricula deste funcionário
                glbSql = "Select * FROM HistoricoAgenteNocivo"
                ' Current-contract agent history is read whether or not other jobs were requested.
                glbSql = glbSql & " where cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
                glbSql = glbSql & " and sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value
                glbSql = glbSql & " order by dtHistorico"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                If Not snpWork.EOF Then

                    nrInt_pr = nrInt_pr + 1
                    dsLin = "Período de Tempo Serviço exposição Agente Nocivo (Atual):"
                    glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                    'Agente nosivo é critério de controle
                    glbItemSelect = CStr(snpWork("dtHistorico").Value)

                    'Se data menor, pegar a data de admissão:
                    If CDate6(snpWork("dtHistorico").Value) < CDate6(snpFuncionarioHabilita("dtAdmissao").Value) Then
                        glbItemSelect = CStr(snpFuncionarioHabilita("dtAdmissao").Value)
                    End If

                    ' wCdVinculoEmpregaticio is reused here for the agent code of the open period;
                    ' descriptions come from the AgenteNocivo table.
                    wCdVinculoEmpregaticio = snpWork("cdAgenteNocivo").Value

                    ' Same pairing as the vínculo section: each period ends the day before the
                    ' next dtHistorico, the first start is clamped to admission, and the last
                    ' period ends at wDtDataFim.
                    snpWork.MoveNext()

                    Do While Not snpWork.EOF

                        nrInt_pr = nrInt_pr + 1
                        dsLin = glbItemSelect & " à " & DateAdd6("d", -1, snpWork("dtHistorico").Value) & " " & Format6(wCdVinculoEmpregaticio, "000", 0, 0) & " - " & BuscaDescricao("AgenteNocivo", wCdVinculoEmpregaticio, "cdAgenteNocivo", "dsAgenteNocivo", "")
                        glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                        If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        glbItemSelect = CStr(snpWork("dtHistorico").Value)  'Data de referência:
                        wCdVinculoEmpregaticio = snpWork("cdAgenteNocivo").Value 'Percorrer o vinculo de referência: wCdVinculoEmpregaticio

                        snpWork.MoveNext()
                    Loop

                    nrInt_pr = nrInt_pr + 1
                    dsLin = glbItemSelect & " à " & Format6(wDtDataFim, "dd/mm/yyyy", 0, 0) & " " & Format6(wCdVinculoEmpregaticio, "000", 0, 0) & " - " & BuscaDescricao("AgenteNocivo", wCdVinculoEmpregaticio, "cdAgenteNocivo", "dsAgenteNocivo", "")
                    glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                ElseIf snpFuncionarioHabilita("cdAgenteNocivo").Value > 0 Then

                    ' With no agent history but a nonzero agent on the employee row, one line
                    ' spans admission to wDtDataFim, with the description cut to 20 characters.
                    nrInt_pr = nrInt_pr + 1
                    dsLin = snpFuncionarioHabilita("dtAdmissao").Value & " à " & Format6(wDtDataFim, "dd/mm/yyyy", 0, 0) & " " & Format6(snpFuncionarioHabilita("cdAgenteNocivo").Value, "000", 0, 0) & " - " & Mid(BuscaDescricao("AgenteNocivo", snpFuncionarioHabilita("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20)
                    glbSQLCommand = "INSERT INTO FDWORK35_" & CStr(glbCdUsuario) & " (nrSequencia, dsPeriodo) values (" & nrInt_pr & ",""" & supDuplicaAspas(Mid(dsLin, 1, 100)) & """)"
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                End If

                ' Reached on every path, including when neither branch wrote a line.
                snpWork.Close()

                'Consolidar os números de cada mes
                'Agrupar os dados por ano.

                inPrimeiroAno = -1

                ' Merges consecutive entries with the same nrAno into tm and writes one FDWORK36
                ' row when the year changes, so entries are expected grouped by year. Entries of
                ' one year split by another year give two rows. nrInt_pr is reused as the index
                ' because line numbering is done.
                For nrInt_pr = 1 To UBound6(locTabelaTempoCTR, 1)

                    ' inPrimeiroAno starts at -1 only so the first entry sets selAno; after that
                    ' it stays 0.
                    If inPrimeiroAno <> 0 Then
                        selAno = locTabelaTempoCTR(nrInt_pr).nrAno
                        inPrimeiroAno = 0
                    End If

                    If selAno = locTabelaTempoCTR(nrInt_pr).nrAno Then

                        tm.nrTempo = tm.nrTempo + locTabelaTempoCTR(nrInt_pr).nrTempo
                        tm.nrFalta = tm.nrFalta + locTabelaTempoCTR(nrInt_pr).nrFalta
                        tm.nrLicenca = tm.nrLicenca + locTabelaTempoCTR(nrInt_pr).nrLicenca
                        tm.nrLicencaSemVcto = tm.nrLicencaSemVcto + locTabelaTempoCTR(nrInt_pr).nrLicencaSemVcto
                        tm.nrSupenso = tm.nrSupenso + locTabelaTempoCTR(nrInt_pr).nrSupenso
                        tm.nrDisponibilidade = tm.nrDisponibilidade + locTabelaTempoCTR(nrInt_pr).nrDisponibilidade
                        tm.nrOutros = tm.nrOutros + locTabelaTempoCTR(nrInt_pr).nrOutros

                        'Inconsistência... Se o usuário deu falta maior que 2 meses no mesmo ano...
                        tm.nrSomaDeducoes = tm.nrFalta + tm.nrLicenca + tm.nrLicencaSemVcto + tm.nrSupenso + tm.nrDisponibilidade + tm.nrOutros
                        ' The net for the year is recomputed after each merged entry, e.g. nrTempo
                        ' 365 with 10 faltas and 5 licença days gives nrSomaDeducoes 15 and
                        ' nrTempoLiquidoAno 350.
                        tm.nrTempoLiquidoAno = tm.nrTempo - tm.nrSomaDeducoes

                    Else

                        ' Writes the finished year before tm is overwritten by the new year's
                        ' first entry; the column list and value list must stay in the same order.
                        glbSQLCommand = "INSERT INTO FDWORK36_" & CStr(glbCdUsuario) & " ("
                        glbSQLCommand = glbSQLCommand & "nrAno,"
                        glbSQLCommand = glbSQLCommand & "nrTempo,"
                        glbSQLCommand = glbSQLCommand & "nrFalta,"
                        glbSQLCommand = glbSQLCommand & "nrLicenca,"
                        glbSQLCommand = glbSQLCommand & "nrSupenso,"
                        glbSQLCommand = glbSQLCommand & "nrOutros,"
                        glbSQLCommand = glbSQLCommand & "nrSomaDeducoes,"
                        glbSQLCommand = glbSQLCommand & "nrTempoLiquidoAno,"
                        glbSQLCommand = glbSQLCommand & "nrLicencaSemVcto,"
                        glbSQLCommand = glbSQLCommand & "nrDisponibilidade"
                        glbSQLCommand = glbSQLCommand & ") Values ("
                        glbSQLCommand = glbSQLCommand & CStr(selAno) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrTempo) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrFalta) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrLicenca) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrSupenso) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrOutros) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrSomaDeducoes) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrTempoLiquidoAno) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrLicencaSemVcto) & ","
                        glbSQLCommand = glbSQLCommand & CStr(tm.nrDisponibilidade) & ")"

                        'Inserir os dados no arquivo de trabalho 36 (agrupamento por ano com dedução de faltas e licenças)
                        If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                        End If

                        ' The new year starts from this entry's values instead of adding to them,
                        ' so nothing carries over from the previous year.
                        selAno = locTabelaTempoCTR(nrInt_pr).nrAno
                        tm.nrTempo = locTabelaTempoCTR(nrInt_pr).nrTempo 'Dias trabalhados
                        tm.nrFalta = locTabelaTempoCTR(nrInt_pr).nrFalta 'Dias faltas
                        tm.nrLicenca = locTabelaTempoCTR(nrInt_pr).nrLicenca
                        tm.nrLicencaSemVcto = locTabelaTempoCTR(nrInt_pr).nrLicencaSemVcto
                        tm.nrSupenso = locTabelaTempoCTR(nrInt_pr).nrSupenso 'Dias suspensões
                        tm.nrDisponibilidade = locTabelaTempoCTR(nrInt_pr).nrDisponibilidade
                        tm.nrOutros = locTabelaTempoCTR(nrInt_pr).nrOutros

                        'Inconsistência... Se o usuário deu falta maior que 2 meses no mesmo ano...
                        tm.nrSomaDeducoes = tm.nrFalta + tm.nrLicenca + tm.nrLicencaSemVcto + tm.nrSupenso + tm.nrDisponibilidade + tm.nrOutros
                        tm.nrTempoLiquidoAno = tm.nrTempo - tm.nrSomaDeducoes

                    End If

                    ' Adds the current year's running net on every pass; the total is replaced by
                    ' the FDWORK36 sum below whenever that query returns a row.
                    nrTempoContr = nrTempoContr + tm.nrTempoLiquidoAno 'Contador (em dias) de tempo de trabalho para a empresa

                Next

                ' Writes the last year, which the loop never writes because no later year change
                ' follows it; skipped when that year's nrTempo is zero.
                If tm.nrTempo > 0 Then

                    glbSQLCommand = "INSERT INTO FDWORK36_" & CStr(glbCdUsuario) & " ("
                    glbSQLCommand = glbSQLCommand & "nrAno,"
                    glbSQLCommand = glbSQLCommand & "nrTempo,"
                    glbSQLCommand = glbSQLCommand & "nrFalta,"
                    glbSQLCommand = glbSQLCommand & "nrLicenca,"
                    glbSQLCommand = glbSQLCommand & "nrSupenso,"
                    glbSQLCommand = glbSQLCommand & "nrOutros,"
                    glbSQLCommand = glbSQLCommand & "nrSomaDeducoes,"
                    glbSQLCommand = glbSQLCommand & "nrTempoLiquidoAno,"
                    glbSQLCommand = glbSQLCommand & "nrLicencaSemVcto,"
                    glbSQLCommand = glbSQLCommand & "nrDisponibilidade"
                    glbSQLCommand = glbSQLCommand & ") Values ("
                    glbSQLCommand = glbSQLCommand & CStr(selAno) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrTempo) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrFalta) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrLicenca) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrSupenso) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrOutros) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrSomaDeducoes) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrTempoLiquidoAno) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrLicencaSemVcto) & ","
                    glbSQLCommand = glbSQLCommand & CStr(tm.nrDisponibilidade) & ")"

                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    End If

                End If

                'Pegar o tempo total (em dias) da certidão...
                glbSQLCommand = "Select coalesce(sum(nrTempoLiquidoAno), 0) as totaltempo FROM FDWORK36_" & CStr(glbCdUsuario)
                ' Sums every row in this user's FDWORK36 table, so rows left from earlier runs
                ' would also count; coalesce makes an empty table total 0. Without a target
                ' recordset the result is read through glbSnapShot.
                If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                End If

                If Not glbSnapShot.EOF Then
                    nrTempoContr = glbSnapShot("totaltempo").Value
                End If
                glbSnapShot.Close()

                nrAno = 0
                nrMes = 0
                TotalMeses = 0

                'Meses
                If parTipoCertidao = "CTC" Then

                    ' CTC splits the single total with fixed 365-day years and 30-day months, e.g.
                    ' 800 days gives 2 years (730), then 70 left gives 2 months (60), and 10 days
                    ' end in TotalMeses.
                    nrDias = nrTempoContr
                    nrAno = Val(CLng(nrDias) \ 365)
                    If nrAno > 0 Then
                        nrDias = nrDias - (nrAno * 365)
                    End If

                    nrMes = Val(CLng(nrDias) \ 30)
                    If nrMes > 0 Then
                        nrDias = nrDias - (nrMes * 30) '30 dias/mês
                    End If

                    ' TotalMeses now holds the leftover days, not months.
                    TotalMeses = CShort(nrDias)

                Else

                    '$##### - PROBLEMA NA CTR 2011/000026 (Conversão Val - Shorts contendo dias e meses) ####################
                    glbSQLCommand = "Select * FROM FDWORK36_" & CStr(glbCdUsuario)
                    ' Other certificate types go year by year. A net of 365 or 366 counts as one
                    ' whole year; any other net is pooled into nrDiasSoma and turned into 30-day
                    ' months and 12-month years. Example: rows 365, 200 and 210 give 1 year; then
                    ' 200 gives 6 months with 20 days left; then 230 gives 7 more months that pass
                    ' 12 into a second year, ending at 2 years, 1 month and 20 days.
                    If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                    End If
                    Do While Not glbSnapShot.EOF
                        '>> se for ano bissexto...
                        If glbSnapShot("nrTempoLiquidoAno").Value = 365 Or glbSnapShot("nrTempoLiquidoAno").Value = 366 Then
                            nrAno = nrAno + 1
                        Else
                            '29/10/2010: dias
                            nrDiasSoma = nrDiasSoma + glbSnapShot("nrTempoLiquidoAno").Value

                            ' Only a pool above 365 becomes a year directly; the days left over
                            ' still pass through the month loop.
                            If nrDiasSoma > 365 Then
                                nrAno = nrAno + 1
                                nrDiasSoma = nrDiasSoma - 365
                            End If

                            ' Do…Loop While runs the body at least once, and with under 30 days
                            ' pooled it changes nothing; the 12-month check is inside so the
                            ' rollover to a year happens at once.
                            Do
                                If nrDiasSoma >= 30 Then
                                    nrDiasSoma = nrDiasSoma - 30
                                    nrMes = nrMes + 1
                                End If

                                If nrMes = 12 Then
                                    nrAno = nrAno + 1
                                    nrMes = 0
                                End If

                            Loop While nrDiasSoma >= 30
                        End If

                        glbSnapShot.MoveNext()

                    Loop

                    glbSnapShot.Close()

                    ' The same over-365 carry is applied once more after the last row, and
                    ' TotalMeses takes the leftover days.
                    If nrDiasSoma > 365 Then
                        nrAno = nrAno + 1
                        nrDiasSoma = nrDiasSoma - 365
                    End If
                    TotalMeses = nrDiasSoma

                End If

                'Inseir registro na WORK37 (TOTAIS)
                wDtDataFim = Now

                ' The emission date is the current moment, put into wDtDataFim just above; the
                ' totals row holds nrTempoContr in days plus the texts built below.
                glbSQLCommand = "Insert Into FDWORK37_" & CStr(glbCdUsuario) & " ("
                glbSQLCommand = glbSQLCommand & "nrTotalTempo,"
                glbSQLCommand = glbSQLCommand & "dsTotalTempoExtenso,"
                glbSQLCommand = glbSQLCommand & "dsTotalTempoDescritivo,"
                glbSQLCommand = glbSQLCommand & "dtDataEmissao,"
                glbSQLCommand = glbSQLCommand & "dsDataEmissao" 'Descritivo
                glbSQLCommand = glbSQLCommand & ") Values ("
                glbSQLCommand = glbSQLCommand & nrTempoContr

                wdsPeriodo = ""
                ' Keeps the spelled-out total only up to two characters before the first "rea" in
                ' what NumeroPorExtenso returns when called with True.
                wdsTotalTempoDescritivo = glbGenericas.NumeroPorExtenso(nrTempoContr, True)

                If wdsTotalTempoDescritivo <> "" Then
                    wdsPeriodo = wdsPeriodo & Mid(wdsTotalTempoDescritivo, 1, InStr(wdsTotalTempoDescritivo, "rea") - 2)
                End If

                glbSQLCommand = glbSQLCommand & ",""" & supDuplicaAspas(wdsPeriodo) & """"

                wdsPeriodo = ""
                wdsTotalTempoDescritivo = ""

                ' Builds "N (words) anos", then months and days, using the singular form when a
                ' count is exactly 1; each number's words come from NumeroPorExtenso called with
                ' False.
                If nrAno > 0 Then
                    wdsTotalTempoDescritivo = glbGenericas.NumeroPorExtenso(nrAno, False)
                    wdsPeriodo = nrAno & " (" & wdsTotalTempoDescritivo & ") " & If(nrAno > 1, " anos ", " ano ")
                End If

                If nrMes > 0 Then
                    wdsTotalTempoDescritivo = glbGenericas.NumeroPorExtenso(nrMes, False)
                    ' " e " goes before the months only when no days follow, because the days part
                    ' always adds its own " e "; 2 years, 1 month and 20 days put it only before
                    ' the days, while 2 years, 3 months and 0 days put it before the months.
                    If TotalMeses = 0 Then
                        wdsPeriodo = wdsPeriodo & " e "
                    End If
                    wdsPeriodo = wdsPeriodo & nrMes & " (" & wdsTotalTempoDescritivo & ") " & If(nrMes > 1, " meses ", " mês ")
                End If

                If TotalMeses > 0 Then
                    wdsTotalTempoDescritivo = glbGenericas.NumeroPorExtenso(TotalMeses, False)
                    wdsPeriodo = wdsPeriodo & " e " & TotalMeses & " (" & wdsTotalTempoDescritivo & ") " & If(TotalMeses > 1, " dias ", " dia ")
                End If

                glbSQLCommand = glbSQLCommand & ",""" & supDuplicaAspas(wdsPeriodo) & """"
                ' dtDataEmissao stores the date as dd/mm/yyyy text; dsDataEmissao writes it as the
                ' day, the month name from MesExtenso and the year.
                glbSQLCommand = glbSQLCommand & ",""" & supDuplicaAspas(Format6(wDtDataFim, "dd/mm/yyyy", 0, 0)) & """"  'data
                wdsPeriodo = ""
                wdsPeriodo = wdsPeriodo & Day(wDtDataFim) & " de " & Trim(MesExtenso(Month(wDtDataFim))) & " de " & Year(wDtDataFim)
                glbSQLCommand = glbSQLCommand & ", """ & supDuplicaAspas(wdsPeriodo) & """)"  'data

                ' A failed insert of the totals row is ignored, like every insert in this routine.
                If Not supCreateRecordset(glbSQLCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                End If

            End If

        Catch ex As Exception
            ' Any exception ends the routine here with a translated message box, so the caller
            ' gets no error and may find the work tables only partly filled.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

End Module
