' Builds the per-user work tables that hold an employee's counted service time. Query_52 lists
' each flagged service-history period of the current contract in FDWORK52_<user>. When those
' periods hold any days, it also writes a grand total to FDWORK56_<user>. Query_53 counts the days
' from admission to the rescission or selected end date into FDWORK53_<user>, split at 15/12/1998
' when the span crosses it, and adds them to FDWORK56. Both read the employee from the shared
' snpFuncionarioHabilita record, turn day counts into years, months and days through
' RetornaDataFimINSS plus two supRetiraRetorno calls, and share glfdtInicioPeriodo,
' glfdtFimPeriodo and the glfNr* fields; each ends by opening its work table into
' glbMatrizSnapShot at UBoundGlbMatrizSnapShot.
Imports VBLibrary
Imports System.Math
Imports SULibrary
Imports SULibrary.modSUMETODOSARQUIVO
Imports Microsoft.VisualBasic
Partial Module modDOCUMENT

    'PROGRAMA PRINCIPAL DA GERAÇÃO DO DOCUMENTOS

    Private Sub Query_52()

        ' Rebuilds FDWORK52_<user> with one row per counted service-history period. When the
        ' periods hold any days, it appends a total row to FDWORK56_<user> and then leaves the
        ' listing in the snapshot array.
        Dim sql As String = ""
        Dim snpFuncionarioTS As VBLibrary.DAORecordset
        ' Sum of nrDias over every selected period; it decides whether a total row is written and
        ' is the day count behind the total years, months and days.
        Dim totdiastotal As Integer = 0
        ' These three add up the per-period years, months and days in the loop. After the loop
        ' they are overwritten by a conversion of the raw day total, so the total text does not
        ' use the summed parts.
        Dim AnosTempoServicoAposentadoria As Integer = 0
        Dim MesesTempoServicoAposentadoria As Integer = 0
        Dim DiasTempoServicoAposentadoria As Integer = 0

        Dim textotempo As String = ""

        ' Each user gets a separate copy of the table, created only when the check returns False;
        ' all columns are text because they hold formatted strings.
        If Not AuditaBaseDados_AuditaDB("GP", "FDWORK52_" & glbCdUsuario, "", "", 0) Then
            sql = "CREATE TABLE FDWORK52_" & glbCdUsuario & " ("
            sql = sql & "cdOrgaoEmpresaINSS varchar(100),"
            sql = sql & "dtPeriodo varchar(100),"
            sql = sql & "nrTempoLiquido varchar(100)"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)
        End If

        ' Emptied on every run so the listing holds only the periods found by this call.
        sql = "Delete * FROM FDWORK52_" & glbCdUsuario
        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        totdiastotal = 0

        AnosTempoServicoAposentadoria = 0
        MesesTempoServicoAposentadoria = 0
        DiasTempoServicoAposentadoria = 0

        ' Joins each contract link row to its history row on person, start date and sequence, for
        ' the employee and contract in snpFuncionarioHabilita. Only rows with inTempoServico = -1
        ' (the VB/Access True value) count, sorted by start date so the listing reads
        ' chronologically.
        glbSQL = "Select HistoricoTempoServicoContr.cdMatricula, HistoricoTempoServicoContr.sqContrato, "
        glbSQL = glbSQL & " HistoricoTempoServico.dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.cdAgenteNocivo, HistoricoTempoServico.nrDias , HistoricoTempoServico.nmEmpresa "

        glbSQL = glbSQL & " FROM HistoricoTempoServico, HistoricoTempoServicoContr "
        glbSQL = glbSQL & " where (HistoricoTempoServicoContr.cdMatricula =" & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value & ")"
        glbSQL = glbSQL & " and HistoricoTempoServico.cdPessoa =  HistoricoTempoServicoContr.cdPessoa"
        glbSQL = glbSQL & " and HistoricoTempoServico.dtDe = HistoricoTempoServicoContr.dtDe"
        glbSQL = glbSQL & " and HistoricoTempoServico.nrSequencia = HistoricoTempoServicoContr.nrSequencia"
        glbSQL = glbSQL & " and inTempoServico =-1"
        glbSQL = glbSQL & " order by HistoricoTempoServicoContr.dtDe, HistoricoTempoServico.cdAgenteNocivo "

        ' If the query cannot be opened nothing more happens: no total row, and the snapshot slot
        ' keeps its old value, although FDWORK52 has already been emptied.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCUpdate, glbPlataforma, snpFuncionarioTS) Then
            Exit Sub
        End If

        Do While snpFuncionarioTS.EOF = False

            totdiastotal = totdiastotal + snpFuncionarioTS("nrDias").Value

            ' RetornaDataFimINSS turns a day count from a start date into elapsed time. Its return
            ' value is the days part, and the next two supRetiraRetorno calls give years and then
            ' months, so those calls must stay in this order.
            glbItemSelect = RetornaDataFimINSS(snpFuncionarioTS("dtDe").Value, VB6VariantMethods.Null6, snpFuncionarioTS("nrDias").Value, "dtFim")
            glfNrAnos = supRetiraRetorno()
            glfNrMeses = supRetiraRetorno()
            glfnrDias = glbItemSelect

            AnosTempoServicoAposentadoria = AnosTempoServicoAposentadoria + glfNrAnos
            MesesTempoServicoAposentadoria = MesesTempoServicoAposentadoria + glfNrMeses
            DiasTempoServicoAposentadoria = DiasTempoServicoAposentadoria + glfnrDias

            ' Builds text such as '02 anos, 01 mês e 15 dias'. Each part is padded to two digits
            ' and takes the singular for 0 or 1, so a zero part shows as '00 ano' or '00 mês'.
            textotempo = ""
            textotempo = textotempo & VB6Methods.Format6(glfNrAnos, "00", 0, 0)
            If glfNrAnos > 1 Then
                textotempo = textotempo & " anos, "
            Else
                textotempo = textotempo & " ano, "
            End If
            textotempo = textotempo & VB6Methods.Format6(glfNrMeses, "00", 0, 0)
            If glfNrMeses > 1 Then
                textotempo = textotempo & " meses e "
            Else
                textotempo = textotempo & " mês e "
            End If
            textotempo = textotempo & VB6Methods.Format6(glfnrDias, "00", 0, 0)
            If glfnrDias > 1 Then
                textotempo = textotempo & " dias"
            Else
                textotempo = textotempo & " dia "
            End If

            sql = "INSERT INTO FDWORK52_" & glbCdUsuario & " ("
            sql = sql & "cdOrgaoEmpresaINSS ,"
            sql = sql & "dtPeriodo ,"
            sql = sql & "nrTempoLiquido "
            sql = sql & ") Values ("
            ' Values are wrapped in double quotes, with supDuplicaAspas applied to the free-text
            ' fields; the period column reads like '01/02/1990 a 31/12/1995'.
            sql = sql & """" & supDuplicaAspas(snpFuncionarioTS("nmEmpresa").Value) & """, "
            sql = sql & """" & VB6Methods.Format6(snpFuncionarioTS("dtDe").Value, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(snpFuncionarioTS("dtAte").Value, "dd/mm/yyyy", 0, 0) & ""","
            sql = sql & """" & supDuplicaAspas(textotempo) & """"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

            snpFuncionarioTS.MoveNext()

        Loop

        snpFuncionarioTS.Close()

        ' With no days (empty result or all zero) no total row is written. This method never
        ' clears FDWORK56, so each run with a positive total inserts another row.
        If Val(totdiastotal) > 0 Then

            ' Inside this branch the total is always positive, so the text starts with the day
            ' count (thousands grouping, at least two digits) followed by ' dias ou '.
            textotempo = VB6Methods.Format6(totdiastotal, "###,#00", 0, 0) & If(Val(totdiastotal) > 0, " dias ou ", " dias")

            ' The total is converted again as one span from glfdtInicioPeriodo, so months and days
            ' come from a single calendar span rather than from summed parts that could exceed 11
            ' months. This method never sets glfdtInicioPeriodo; Query_53 leaves it at the
            ' admission date.
            glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VB6VariantMethods.Null6, totdiastotal, "dtFim")
            AnosTempoServicoAposentadoria = supRetiraRetorno()
            MesesTempoServicoAposentadoria = supRetiraRetorno()
            DiasTempoServicoAposentadoria = glbItemSelect

            textotempo = textotempo & VB6Methods.Format6(AnosTempoServicoAposentadoria, "00", 0, 0)
            If AnosTempoServicoAposentadoria > 1 Then
                textotempo = textotempo & " anos, "
            Else
                textotempo = textotempo & " ano, "
            End If
            textotempo = textotempo & VB6Methods.Format6(MesesTempoServicoAposentadoria, "00", 0, 0)
            If MesesTempoServicoAposentadoria > 1 Then
                textotempo = textotempo & " meses e "
            Else
                textotempo = textotempo & " mês e "
            End If
            textotempo = textotempo & VB6Methods.Format6(DiasTempoServicoAposentadoria, "00", 0, 0)
            If DiasTempoServicoAposentadoria > 1 Then
                textotempo = textotempo & " dias"
            Else
                textotempo = textotempo & " dia "
            End If

            ' Same create-if-missing check as above, for the totals table that Query_53 also
            ' writes.
            If Not AuditaBaseDados_AuditaDB("GP", "FDWORK56_" & glbCdUsuario, "", "", 0) Then
                sql = "CREATE TABLE FDWORK56_" & glbCdUsuario & " ("
                sql = sql & "nrComputoTotal varchar(100),"
                sql = sql & "nrQuinquenio varchar(100),"
                sql = sql & "vlTotalINSS varchar(100)"
                sql = sql & ")"
                supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)
            End If

            sql = "INSERT INTO FDWORK56_" & glbCdUsuario & " ("
            sql = sql & "nrComputoTotal ,"
            sql = sql & "nrQuinquenio ,"
            sql = sql & "vlTotalINSS "
            sql = sql & ") Values ("
            ' nrComputoTotal gets the raw day total, nrQuinquenio gets an unquoted 0, and
            ' vlTotalINSS gets the formatted years/months/days text.
            sql = sql & """" & Val(totdiastotal) & """, "
            sql = sql & 0 & ","
            sql = sql & """" & supDuplicaAspas(textotempo) & """"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)
        End If

        Dim snpFuncionario As VBLibrary.DAORecordset

        ' The listing is reopened and stored in the shared snapshot array; if opening fails, the
        ' slot keeps its previous value.
        sql = "Select * FROM FDWORK52_" & glbCdUsuario
        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCUpdate, glbPlataforma, snpFuncionario) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpFuncionario
        End If

    End Sub

    ''' <summary>
    ''' Counts the employee's days from admission to the end date into FDWORK53_&lt;user&gt;,
    ''' writing one row per period and a TOTAL row, then adds the total to FDWORK56_&lt;user&gt;.
    ''' dadosSelecaoFuncionario.dtAte is the end date used when there is no rescission date.
    ''' </summary>
    Private Sub Query_53(ByVal dadosSelecaoFuncionario As Seleciona)

        Dim sql As String = ""
        Dim snpFuncionario As VBLibrary.DAORecordset

        Dim nrDiasCalcular As Integer = 0

        Dim nrTotalDias As Integer

        Dim nrAnosTempoTotal As Integer
        Dim nrMesesTempoTotal As Integer
        Dim nrDiasTempoTotal As Integer

        Dim textotempo As String = ""

        ' True when admission is before 15/12/1998 and the end date is after it, which means a
        ' second period row must be written.
        Dim inPeriodoAPartir19981215 As Boolean = False

        Dim dtAposentadoria As String = ""

        ' Set to the rescission date when there is one, otherwise to the selection end date; it
        ' ends the last period.
        Dim dtFalecimento As Date

        If Not AuditaBaseDados_AuditaDB("GP", "FDWORK53_" & glbCdUsuario, "", "", 0) Then
            sql = "CREATE TABLE FDWORK53_" & glbCdUsuario & " ("
            sql = sql & "nrPeriodoContagem varchar(100),"
            sql = sql & "dsContagem varchar(100)"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)
        End If

        sql = "Delete * FROM FDWORK53_" & glbCdUsuario
        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        ' Kept as a dd/mm/yyyy string and converted implicitly wherever it is assigned to a date.
        dtAposentadoria = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

        If VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
            dtFalecimento = snpFuncionarioHabilita("dtRescisao").Value
        Else
            dtFalecimento = dtAposentadoria
        End If

        ' The shared start date is set to admission; RetornaDataFimINSS and the period text read
        ' it from this field.
        glfdtInicioPeriodo = snpFuncionarioHabilita("dtAdmissao").Value

        ' Dates are compared as 'YYYY/mm/dd' strings, whose text order matches calendar order.
        ' Example: admission 10/03/1995 with end 20/05/2000 ends the first period at 15/12/1998
        ' and sets the flag. An admission on or after 15/12/1998, or an end on or before it, gives
        ' a single period up to the end date.
        If VB6Methods.Format6(VB6Methods.CDate6(glfdtInicioPeriodo), "YYYY/mm/dd", 0, 0) < VB6Methods.Format6(VB6Methods.CDate6("15/12/1998"), "YYYY/mm/dd", 0, 0) Then
            If VB6Methods.Format6(VB6Methods.CDate6(dtFalecimento), "YYYY/mm/dd", 0, 0) > VB6Methods.Format6(VB6Methods.CDate6("15/12/1998"), "YYYY/mm/dd", 0, 0) Then
                glfdtFimPeriodo = VB6Methods.CDate6("15/12/1998")
                inPeriodoAPartir19981215 = True
            Else
                glfdtFimPeriodo = dtFalecimento
            End If
        Else
            glfdtFimPeriodo = dtFalecimento
        End If

        ' DateDiff counts day boundaries, so the +1 makes the count include both ends: 01/12/1998
        ' to 15/12/1998 gives 14 + 1 = 15 days.
        nrDiasCalcular =
            VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

        'PARA ZERAR O TOTAL DO CONTRATO 
        nrTotalDias = 0

        nrTotalDias = nrTotalDias + nrDiasCalcular

        ' Splits the period into years, months and days from its start, with the same
        ' supRetiraRetorno order as Query_52.
        glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VB6VariantMethods.Null6, nrDiasCalcular, "dtFim")
        glfNrAnos = supRetiraRetorno()
        glfNrMeses = supRetiraRetorno()
        glfnrDias = glbItemSelect

        nrAnosTempoTotal = nrAnosTempoTotal + glfNrAnos
        nrMesesTempoTotal = nrMesesTempoTotal + glfNrMeses
        nrDiasTempoTotal = nrDiasTempoTotal + glfnrDias

        ' With parts 0, 0 and 15, this gives '15 dias ou 00 ano, 00 mês e 15 dias'.
        textotempo = VB6Methods.Format6(nrDiasCalcular, "###,#00", 0, 0) & If(Val(nrDiasCalcular) > 0, " dias ou ", " dias")
        textotempo = textotempo & VB6Methods.Format6(glfNrAnos, "00", 0, 0)
        If glfNrAnos > 1 Then
            textotempo = textotempo & " anos, "
        Else
            textotempo = textotempo & " ano, "
        End If
        textotempo = textotempo & VB6Methods.Format6(glfNrMeses, "00", 0, 0)
        If glfNrMeses > 1 Then
            textotempo = textotempo & " meses e "
        Else
            textotempo = textotempo & " mês e "
        End If
        textotempo = textotempo & VB6Methods.Format6(glfnrDias, "00", 0, 0)
        If glfnrDias > 1 Then
            textotempo = textotempo & " dias"
        Else
            textotempo = textotempo & " dia "
        End If

        sql = "INSERT INTO FDWORK53_" & glbCdUsuario & " ("
        sql = sql & " nrPeriodoContagem , "
        sql = sql & " dsContagem "
        sql = sql & ") Values ("
        sql = sql & """" & VB6Methods.Format6(glfdtInicioPeriodo, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(glfdtFimPeriodo, "dd/mm/yyyy", 0, 0) & ""","
        sql = sql & """" & supDuplicaAspas(textotempo) & """"
        sql = sql & ")"
        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        ' The second period starts the day after 15/12/1998, that is 16/12/1998, and runs to the
        ' end date. Its days are added to nrTotalDias so the TOTAL row covers both periods.
        If inPeriodoAPartir19981215 = True Then

            glfdtInicioPeriodo = VB6VariantMethods.DateAdd6("d", 1, glfdtFimPeriodo)
            glfdtFimPeriodo = dtFalecimento
            glfNrDiasCalcular = 1
            nrDiasCalcular =
                VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, glfdtFimPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1

            nrTotalDias = nrTotalDias + nrDiasCalcular

            glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VB6VariantMethods.Null6, nrDiasCalcular, "dtFim")
            glfNrAnos = supRetiraRetorno()
            glfNrMeses = supRetiraRetorno()
            glfnrDias = glbItemSelect

            nrAnosTempoTotal = 0
            nrMesesTempoTotal = 0
            nrDiasTempoTotal = 0

            nrAnosTempoTotal = nrAnosTempoTotal + glfNrAnos
            nrMesesTempoTotal = nrMesesTempoTotal + glfNrMeses
            nrDiasTempoTotal = nrDiasTempoTotal + glfnrDias

            ' Unlike the first row, zero parts are left out here, so 0 years, 5 months and 4 days
            ' reads as '... dias ou 05 meses e 04 dias'.
            textotempo = VB6Methods.Format6(nrDiasCalcular, "###,#00", 0, 0) & If(Val(nrDiasCalcular) > 0, " dias ou ", " dias")

            If glfNrAnos > 0 Then
                textotempo = textotempo & VB6Methods.Format6(glfNrAnos, "00", 0, 0)
                If glfNrAnos > 1 Then
                    textotempo = textotempo & " anos, "
                Else
                    textotempo = textotempo & " ano, "
                End If
            End If

            If glfNrMeses > 0 Then
                textotempo = textotempo & VB6Methods.Format6(glfNrMeses, "00", 0, 0)
                If glfNrMeses > 1 Then
                    textotempo = textotempo & " meses e "
                Else
                    textotempo = textotempo & " mês e "
                End If
            End If

            If glfnrDias > 0 Then
                textotempo = textotempo & VB6Methods.Format6(glfnrDias, "00", 0, 0)
                If glfnrDias > 1 Then
                    textotempo = textotempo & " dias"
                Else
                    textotempo = textotempo & " dia "
                End If
            End If

            sql = "INSERT INTO FDWORK53_" & glbCdUsuario & " ("
            sql = sql & " nrPeriodoContagem , "
            sql = sql & " dsContagem "
            sql = sql & ") Values ("
            sql = sql & """" & VB6Methods.Format6(glfdtInicioPeriodo, "dd/mm/yyyy", 0, 0) & " a " & VB6Methods.Format6(glfdtFimPeriodo, "dd/mm/yyyy", 0, 0) & ""","
            sql = sql & """" & supDuplicaAspas(textotempo) & """"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        End If

        ' Start and end are reset to admission and to the rescission or selection end date, so
        ' glfdtInicioPeriodo is left at admission when this method returns.
        glfdtInicioPeriodo = snpFuncionarioHabilita("dtAdmissao").Value

        If VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
            glfdtFimPeriodo = snpFuncionarioHabilita("dtRescisao").Value
        Else
            glfdtFimPeriodo = dtAposentadoria
        End If

        ' The TOTAL row converts the combined day count from admission as one span. When the span
        ' was split, the two inclusive counts add up to the inclusive count of the whole span,
        ' because the second period starts the day after the first ends.
        glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VB6VariantMethods.Null6, nrTotalDias, "dtFim")
        glfNrAnos = supRetiraRetorno()
        glfNrMeses = supRetiraRetorno()
        glfnrDias = glbItemSelect

        nrAnosTempoTotal = 0
        nrMesesTempoTotal = 0
        nrDiasTempoTotal = 0

        nrAnosTempoTotal = nrAnosTempoTotal + glfNrAnos
        nrMesesTempoTotal = nrMesesTempoTotal + glfNrMeses
        nrDiasTempoTotal = nrDiasTempoTotal + glfnrDias

        textotempo = VB6Methods.Format6(nrTotalDias, "###,#00", 0, 0) & If(Val(nrTotalDias) > 0, " dias ou ", " dias")
        textotempo = textotempo & VB6Methods.Format6(glfNrAnos, "00", 0, 0)
        If glfNrAnos > 1 Then
            textotempo = textotempo & " anos, "
        Else
            textotempo = textotempo & " ano, "
        End If
        textotempo = textotempo & VB6Methods.Format6(glfNrMeses, "00", 0, 0)
        If glfNrMeses > 1 Then
            textotempo = textotempo & " meses e "
        Else
            textotempo = textotempo & " mês e "
        End If
        textotempo = textotempo & VB6Methods.Format6(glfnrDias, "00", 0, 0)
        If glfnrDias > 1 Then
            textotempo = textotempo & " dias"
        Else
            textotempo = textotempo & " dia "
        End If

        sql = "INSERT INTO FDWORK53_" & glbCdUsuario & " ("
        sql = sql & " nrPeriodoContagem , "
        sql = sql & " dsContagem "
        sql = sql & ") Values ("
        ' 'TOTAL' goes in the period column, so the last row is labelled instead of dated.
        sql = sql & """TOTAL"","
        sql = sql & """" & supDuplicaAspas(textotempo) & """"
        sql = sql & ")"
        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        ' Same totals table as Query_52; it is also created here so this method works when
        ' Query_52 has not created it.
        If Not AuditaBaseDados_AuditaDB("GP", "FDWORK56_" & glbCdUsuario, "", "", 0) Then
            sql = "CREATE TABLE FDWORK56_" & glbCdUsuario & " ("
            sql = sql & "nrComputoTotal varchar(100),"
            sql = sql & "nrQuinquenio varchar(100),"
            sql = sql & "vlTotalINSS varchar(100)"
            sql = sql & ")"
            supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)
        End If

        ' Opened with no output recordset, and the code then reads glbSnapShot, so this call is
        ' relied on to leave the TOP 1 row there.
        sql = "Select top 1 * from FDWORK56_" & glbCdUsuario
        supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCUpdate, glbPlataforma)

        ' If a totals row exists (for example one written by Query_52), this contract's days are
        ' added to its nrComputoTotal. The UPDATE has no WHERE, so it applies to every row in the
        ' table.
        If glbSnapShot.EOF = False Then
            sql = "UPDATE FDWORK56_" & glbCdUsuario
            sql = sql & " SET nrComputoTotal = " & Val(glbSnapShot("nrComputoTotal").Value) + Val(nrTotalDias)
        Else
            ' Otherwise a new row stores these days plus the value funNrDiasMovimentoTS returns
            ' for this employee and contract between 01/01/1900 and the end date. The other two
            ' columns get 0 and a single space.
            sql = "INSERT INTO FDWORK56_" & glbCdUsuario & " ("
            sql = sql & "nrComputoTotal ,"
            sql = sql & "nrQuinquenio ,"
            sql = sql & "vlTotalINSS "
            sql = sql & ") Values ("
            sql = sql & """" & Val(nrTotalDias + funNrDiasMovimentoTS(snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, VB6Methods.CDate6("01/01/1900"), glfdtFimPeriodo)) & """, "
            sql = sql & 0 & ","
            sql = sql & """" & Space(1) & """"
            sql = sql & ")"
        End If

        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBC, glbPlataforma)

        ' The period listing becomes the current snapshot entry, as at the end of Query_52.
        sql = "Select * FROM FDWORK53_" & glbCdUsuario
        If supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpODBCUpdate, glbPlataforma, snpFuncionario) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snpFuncionario
        End If

    End Sub

End Module
