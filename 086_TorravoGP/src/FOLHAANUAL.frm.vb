' Builds, for the employee on the current SnpRelatorio row, the list locHistoricoDatas of events
' that touch the reference period from locDataReferencia to locDataReferenciaFim. The events are
' admission, leaves, local cession, function movement, company cession in both directions,
' dismissal, and transfers of lotação, branch or company. Each event is one appended row: a label
' in campo1, a code and a 20-character description in campo2/campo3, a day count in campo5, start
' and end dates in campo6/campo7, origin and destination text in campo8/campo9, and a type code
' from 3 to 13 in campo10. Every query goes through supCreateRecordset into a shared recordset,
' and any failed query ends the routine with only the rows gathered so far.
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Comum


Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Relies on form state the caller must set first: SnpRelatorio positioned on an employee, plus
    ''' locDataReferencia, locDataReferenciaFim, glbDtRef and locdtRescisao. Rows are added in a
    ''' fixed order (9, 3, 5, 6, 7, 8, 10, 11, 12, 13), not in date order.
    ''' </summary>
    Public Sub ProcessaMovimentos()
        Dim snpAfastamentoHistoric As DAORecordset
        Dim snpMovFrequencia As DAORecordset
        Dim vlDataInicioAfastamento As String = ""
        Dim vlDataFimAfastamento As String = ""


        ' Resets the list to a single element at index 0, which is never filled; each append grows
        ' the array by one and writes at the new upper bound, so the first real row sits at index
        ' 1.
        ReDim locHistoricoDatas(0)

        ' Compares month and year only, so any admission day inside the reference month counts: an
        ' admission on 15/03/2023 and a reference of 01/03/2023 both format to "03/2023".
        If VB6Methods.Format6(SnpRelatorio("dtAdmissao").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDataReferencia, "mm/yyyy", 0, 0) Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Admissão"
            ' The admission code is fetched here and fetched again on the next line to look up its
            ' description, which Strings.Left cuts to 20 characters.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = BuscaInformacaoFuncionario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, "CdAdmissao")
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Strings.Left(BuscaDescricao("TipoAdmissao", BuscaInformacaoFuncionario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, "CdAdmissao"), "CdAdmissao", "DsAdmissao", ""), 20)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "9"
        End If

        '  Verifica se existe Afastamento
        '---------------------------------------------------------------------------------------------
        glbSQL = "SELECT cdMatricula, sqContrato, cdMotivoAfastamento, dtInicioAfastamento, dtFimAfastamento "
        ' Selects every leave that overlaps the period, ordered by reason and dates, so one
        ' employee can add several rows here.
        glbSQL = glbSQL & " FROM HistoricoAfastamento "
        glbSQL = glbSQL & " WHERE cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnpRelatorio("Sqcontrato").Value
        ' Overlap test: the leave started on or before the period's last day and either has no end
        ' or ends on or after its first day. For a March period, a leave from 20/02 to 10/03
        ' qualifies and one ending 28/02 does not. Dates go in as mm/dd/yyyy between # delimiters.
        glbSQL = glbSQL & " AND dtInicioAfastamento <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND ((dtFimAfastamento is NULL) "
        glbSQL = glbSQL & " OR   (dtFimAfastamento >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
        glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato, cdMotivoAfastamento, dtInicioAfastamento, dtFimAfastamento "

        ' A failed query leaves at most the admission row in the list.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpAfastamentoHistoric) Then Exit Sub

        While Not snpAfastamentoHistoric.EOF
            '  Carrega Array com Afastamentos
            '-----------------------------------
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Afastamento"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpAfastamentoHistoric("cdMotivoAfastamento").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Strings.Left(BuscaDescricao("MotivoAfastamento", snpAfastamentoHistoric("cdMotivoAfastamento").Value, "cdAfastamento", "dsAfastamento", ""), 20)

            ' The "yyyy/mm" strings sort like the dates they hold, because the year comes first
            ' and the month is zero-padded. When glbDtRef's month comes before the leave's start
            ' month, counting begins at glbDtRef; otherwise it begins at the leave's own start
            ' date.
            If VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) < VB6Methods.Format6(snpAfastamentoHistoric("dtInicioAfastamento").Value, "yyyy/mm", 0, 0) Then
                vlDataInicioAfastamento = glbDtRef
            Else
                vlDataInicioAfastamento = snpAfastamentoHistoric("dtInicioAfastamento").Value
            End If

            ' An open leave is counted up to the day before the same day one month after glbDtRef.
            ' For a glbDtRef of 01/02/2024 that is 01/03/2024 minus one day, which gives
            ' 29/02/2024.
            If Not VB6Methods.IsDate6(snpAfastamentoHistoric("dtFimAfastamento").Value) Then
                vlDataFimAfastamento = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
            Else
                ' A leave that ended in a month before glbDtRef's month is also counted to that
                ' end-of-month day; otherwise its real end date is used.
                If VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) > VB6Methods.Format6(snpAfastamentoHistoric("dtFimAfastamento").Value, "yyyy/mm", 0, 0) Then
                    vlDataFimAfastamento = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                Else
                    vlDataFimAfastamento = snpAfastamentoHistoric("dtFimAfastamento").Value
                End If
            End If

            ' The count is inclusive of both ends: from 10/03 to 12/03, DateDiff gives 2 and the
            ' +1 makes it 3 days.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", vlDataInicioAfastamento, vlDataFimAfastamento, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            ' The displayed dates are the leave's stored dates, not the start and end used for the
            ' day count above.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpAfastamentoHistoric("dtInicioAfastamento").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpAfastamentoHistoric("dtFimAfastamento").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "3"
            snpAfastamentoHistoric.MoveNext()
        End While
        snpAfastamentoHistoric.Close()

        '  Verifica se ocorreu Cedencia Local
        '----------------------------------------------
        glbSQL = "SELECT * FROM HistoricoCedencia"
        ' Local cession counts only when cdLocalCedencia is non-zero and the cession covers the
        ' period's last day. A cession that ends partway through the period is not found by this
        ' test.
        glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.cdLocalCedencia <> 0"
        glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        ' Only the first matching cession becomes a row, even if several cover that day.
        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência Local"
            ' The day count covers the whole cession span, not just the part inside the period.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork("dtFim").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork("cdLocalOrigem").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork("cdlocalcedencia").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "5"
        End If

        ' snpWork is not declared in this routine and is reused by each later query, so it is
        ' closed before the next supCreateRecordset call fills it again.
        snpWork.Close()

        '  Verifica se ocorreu Movimento de Funcao
        '---------------------------------------------------
        glbSQL = "SELECT * FROM MovimentoFuncao"
        ' A function movement is picked only when its DtInicio to DtFim range contains the
        ' period's last day; only the first match is used.
        glbSQL = glbSQL & " WHERE MovimentoFuncao.cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND   MovimentoFuncao.sqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN MovimentoFuncao.DtInicio AND MovimentoFuncao.DtFim"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Movto Função"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpWork("CdMotivo").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Strings.Left(BuscaDescricao("MotivoEvolucao", snpWork("CdMotivo").Value, "cdMotivo", "DsMotivo", ""), 20)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork("dtFim").Value, "dd/mm/yyyy", 0, 0)

            ' With a non-blank cdFuncaoCargo, a second query looks up its description. The columns
            ' pair as written: the row's cdFuncao is matched against cdCargo, and cdFuncaoCargo
            ' against cdFuncao.
            If Trim$(snpWork("cdFuncaoCargo").Value) <> "" Then

                glbSQL = "SELECT dsFuncao "
                glbSQL = glbSQL & "FROM CargoFuncao"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " cdCargo =" & snpWork("cdFuncao").Value
                ' supDuplicaAspas is applied because the value sits inside a double-quoted literal
                ' in the SQL text.
                glbSQL = glbSQL & " AND cdFuncao = """ & supDuplicaAspas(snpWork("cdFuncaoCargo").Value) & """"

                ' This lookup fills SnpFuncaoCargo, a separate recordset, so snpWork stays
                ' positioned on the movement row for the lines that follow.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, SnpFuncaoCargo) Then
                    Exit Sub
                End If

                ' dsFuncao is read from the first row the lookup returns and joined to the code as
                ' "code/description".
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Cargo/Função: " & snpWork("cdFuncao").Value & "/" & SnpFuncaoCargo("dsFuncao").Value

            Else
                ' Without a cdFuncaoCargo value, only the cdFuncao code is shown.
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Cargo/Função: " & snpWork("cdFuncao").Value
            End If

            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "6"
        End If

        snpWork.Close()

        '  Verifica se ocorreu Cedencia de Empresa
        '----------------------------------------------
        glbSQL = "SELECT * FROM HistoricoCedencia"
        ' Received cession: cdEntidade must be non-zero and inCedido 1, again tested against the
        ' period's last day.
        glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.cdEntidade <> 0"
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 1"
        glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência(Recebido)"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork("dtFim").Value, "dd/mm/yyyy", 0, 0)
            ' For a received cession, the entity is shown as origin and cdLocalOrigem as
            ' destination; the ceded case below reverses the two.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork("cdEntidade").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork("cdLocalOrigem").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "7"
        End If

        snpWork.Close()

        glbSQL = "SELECT * FROM HistoricoCedencia"
        glbSQL = glbSQL & " WHERE HistoricoCedencia.cdmatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.sqContrato  = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND   HistoricoCedencia.cdEntidade <> 0"
        ' Ceded cession is the same query with inCedido 0. Unlike the received case, it also
        ' carries a reason in cdAfastamento, described from MotivoAfastamento.
        glbSQL = glbSQL & " AND   HistoricoCedencia.inCedido = 0"
        glbSQL = glbSQL & " AND   #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Cedência(Cedido)"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = snpWork("cdAfastamento").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Strings.Left(BuscaDescricao("MotivoAfastamento", snpWork("cdAfastamento").Value, "cdAfastamento", "dsAfastamento", ""), 20)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = VB6VariantMethods.DateDiff6("d", snpWork("dtInicio").Value, snpWork("dtFim").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = VB6Methods.Format6(snpWork("dtInicio").Value, "dd/mm/yyyy", 0, 0)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = VB6Methods.Format6(snpWork("dtFim").Value, "dd/mm/yyyy", 0, 0)
            ' Origin is the employee's own local and destination is the entity it was ceded to.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork("cdLocalOrigem").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork("cdEntidade").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "8"
        End If

        snpWork.Close()

        '  Verifica  Ausencia
        '----------------------------------------------------
        glbSQL = "SELECT cdMatricula, sqContrato, cdAusencia, dtInicio, dtFim "
        ' Selects absences that overlap the period, using the same rule as the leave query:
        ' started by the last day and either open or ending on or after the first day.
        glbSQL = glbSQL & " FROM MovimentoFrequencia "
        glbSQL = glbSQL & " WHERE cdMatricula = " & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " AND dtInicio <= #" & VB6Methods.Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND ((dtFim is NULL) "
        glbSQL = glbSQL & " OR   (dtFim    >= #" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# ))"
        glbSQL = glbSQL & " ORDER BY cdMatricula, sqContrato, cdAusencia, dtInicio, dtFim "

        ' A failed absence query ends the routine before the dismissal and transfer rows are
        ' added.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpMovFrequencia) Then Exit Sub


        '---------- DEMISSÃO----------------------
        If (VB6Methods.IsDate6(locdtRescisao)) Then
            ' IsDate6 is checked first so only a real date reaches the month/year comparison. As
            ' with admission, any dismissal day in the reference month qualifies.
            If VB6Methods.Format6(locdtRescisao, "mm/yyyy", 0, 0) = VB6Methods.Format6(locDataReferencia, "mm/yyyy", 0, 0) Then  '-----se está na data de referencia

                '  Grava Demissão na lista
                '----------------------------------
                ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Demissão"
                ' The dismissal code is read twice, here and inside the description lookup on the
                ' next line; the description is cut to 20 characters.
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = BuscaInformacaoFuncionario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, "CdDesligamento")
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = Strings.Left(BuscaDescricao("TipoDesligamento", BuscaInformacaoFuncionario(SnpRelatorio("cdMatricula").Value, SnpRelatorio("Sqcontrato").Value, "CdDesligamento"), "CdDesligamento", "DsDesligamento", ""), 20)
                locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "10"
                '-----------------------------------
            End If
        End If

        '----------------------------------------------------------
        '   Verifica Transferencia Empresa 11-Local 12-Filial 13-Empresa
        '----------------------------------------------------------
        'Lotação
        glbSQL = "Select * from HistoricoLotacao"
        ' Transfers match only a DtTransferencia exactly equal to locDataReferencia, not any date
        ' in the period. TpTransferencia picks the kind: 'L' here, then 'F' and 'E'.
        glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and TpTransferencia = 'L'"
        '--------------------------------------
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Lotação"
            ' The unused fields are set to empty strings so the row carries blank text rather than
            ' whatever the element held before.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = ""
            ' Only the destination lotação is shown, taken from the first matching transfer.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork("cdLocalTransf").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "11"
        End If
        snpWork.Close()

        'Filial
        '--------------------------------------
        glbSQL = "Select * from HistoricoLotacao"
        glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and TpTransferencia = 'F'"
        '--------------------------------------
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Filial"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
            ' For a branch transfer, CdFilialTransf is written to campo8 with an "Orig:" prefix,
            ' while campo9 is left blank.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = "Orig: " & snpWork("CdFilialTransf").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "12"
        End If
        snpWork.Close()

        'Empresa
        '--------------------------------------
        glbSQL = "Select * from HistoricoLotacao"
        glbSQL = glbSQL & " where cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & SnpRelatorio("Sqcontrato").Value
        glbSQL = glbSQL & " and DtTransferencia =#" & VB6Methods.Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and TpTransferencia = 'E'"
        '--------------------------------------
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            ReDim Preserve locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1) + 1)
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo1 = "Transf. Empresa"
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo2 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo3 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo5 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo6 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo7 = ""
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo8 = ""
            ' For a company transfer, CdEmpresaTransf goes to campo9 as the destination.
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo9 = "Dest: " & snpWork("CdEmpresaTransf").Value
            locHistoricoDatas(VB6ArrayMethods.UBound6(locHistoricoDatas, 1)).campo10 = "13"
        End If
        ' After this last close, locHistoricoDatas holds every row found from index 1 up to its
        ' upper bound, ready for the caller to read.
        snpWork.Close()
    End Sub

End Class
