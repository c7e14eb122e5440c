' Builds three per-user work tables and hands their rows to a document for the employee currently
' positioned in snpFuncionarioHabilita. Each table is named with FDWORK, a query number and
' glbCdUsuario. Each routine makes sure its table exists, fills it with rows derived from the
' employee's history, reopens it and stores that recordset in glbMatrizSnapShot at index
' UBoundGlbMatrizSnapShot, so the index and the employee recordset must be set before a routine
' runs. Query_54 lists history periods as numbered date ranges, Query_55 writes one sentence per
' granted leave period, and Query_56 works out a total day count, its years-months-days form and
' its whole five-year blocks. supCreateRecordset is called with 4 for statements that return no
' rows and with 2 to open a recordset into its last argument.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports GP.Dominio
Imports System.Data.OleDb
Imports SULibrary

Partial Public Module modDOCUMENT


    ''' <summary>
    ''' Lists each HistoricoFaixaTempo period of the current employee and contract whose band has
    ''' inRetorno 'D' and whose inSituacao is not 'A', writing one work-table row per period.
    ''' </summary>
    Private Sub Query_54()
        Dim snp As VBLibrary.DAORecordset

        Dim strSQL As String

        strSQL = ""

        ' The table is created only when AuditaBaseDados_AuditaDB returns False for it; both
        ' columns are text, so the label and the date range are stored already formatted.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK54_" & glbCdUsuario, "", "", 0) Then

            strSQL = "CREATE TABLE FDWORK54_" & glbCdUsuario & " ("

            strSQL = strSQL & "nrPeriodoFicticio varchar(100),"
            strSQL = strSQL & "dsPeríodoFicticio varchar(100)"

            strSQL = strSQL & ")"

            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        ' Emptied on every call so rows left by an earlier run for the same user do not mix with
        ' this employee's.
        strSQL = "Delete * FROM FDWORK54_" & glbCdUsuario

        supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)


        strSQL = "Select * FROM HistoricoFaixaTempo"


        strSQL = strSQL & " where cdFaixa in ("
        strSQL = strSQL & " select cdfaixa from FaixaTempo where inRetorno = 'D' )"

        strSQL = strSQL & " AND inSituacao <> 'A' "

        ' Matrícula and contract are concatenated unquoted, so both go into the SQL as numeric
        ' values.
        strSQL = strSQL & " AND cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        strSQL = strSQL & " AND sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value


        ' When the history query cannot be opened the routine leaves without assigning
        ' glbMatrizSnapShot, so that slot keeps whatever it held before.
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then Exit Sub

        ' Numbers the periods in read order; the query has no ORDER BY, so the numbering follows
        ' the order the database returns.
        Dim n_seq As Short
        n_seq = 0

        Do While Not snp.EOF

            n_seq = n_seq + 1

            strSQL = "INSERT INTO FDWORK54_" & glbCdUsuario & " ("

            strSQL = strSQL & "nrPeriodoFicticio ,"
            strSQL = strSQL & "dsPeríodoFicticio "

            strSQL = strSQL & ") Values ("

            ' With n_seq = 2 the first value becomes "2º Período "; string values are delimited
            ' with Chr(34), a double quote, here and in the other inserts.
            strSQL = strSQL & Chr(34) & Val(n_seq) & "º Período " & Chr(34) & ", "

            ' A period from 1 March 2019 to 28 February 2024 is stored as "01/03/2019 a
            ' 28/02/2024".
            strSQL = strSQL & Chr(34) & VBLibrary.VB6Methods.Format6(snp("dtInicioPeriodo").Value, "dd/mm/yyyy") & " a " & VBLibrary.VB6Methods.Format6(snp("dtFimPeriodo").Value, "dd/mm/yyyy") & Chr(34)

            strSQL = strSQL & ")"


            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            snp.MoveNext()

        Loop

        ' The history recordset is closed before snp is reused to open the filled work table.
        snp.Close()


        strSQL = "Select * FROM FDWORK54_" & glbCdUsuario

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then

            ' The document receives the reopened work table, not the history query.
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp

        End If
    End Sub

    ''' <summary>
    ''' Writes one descriptive sentence per granted leave period of the current employee and
    ''' contract, taken from HistoricoFaixaTempo joined to HistoricoFaixaTempoConcessao.
    ''' </summary>
    Private Sub Query_55()
        Dim snp As VBLibrary.DAORecordset
        Dim strSQL As String

        strSQL = ""

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK55_" & glbCdUsuario, "", "", 0) Then

            strSQL = "CREATE TABLE FDWORK55_" & glbCdUsuario & " ("

            strSQL = strSQL & "dsConcessao varchar(200)"

            strSQL = strSQL & ")"

            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        strSQL = "Delete * FROM FDWORK55_" & glbCdUsuario

        supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        strSQL = ""
        ' The join on matrícula, contract, band and period start matches each concession row to
        ' the history row of the same period. Only bands with inRetorno 'D' and periods with more
        ' than zero days granted are kept.
        strSQL = strSQL & "Select HistoricoFaixaTempo.*, HistoricoFaixaTempoConcessao.dtInicioConcessao, HistoricoFaixaTempoConcessao.dtFimConcessao"
        strSQL = strSQL & " FROM HistoricoFaixaTempo, HistoricoFaixaTempoConcessao "
        strSQL = strSQL & " WHERE HistoricoFaixaTempo.cdMatricula =  HistoricoFaixaTempoConcessao.cdMatricula and "
        strSQL = strSQL & " HistoricoFaixaTempo.sqContrato =  HistoricoFaixaTempoConcessao.sqContrato and "
        strSQL = strSQL & " HistoricoFaixaTempo.cdFaixa =  HistoricoFaixaTempoConcessao.cdFaixa  and "
        strSQL = strSQL & " HistoricoFaixaTempo.dtInicioPeriodo =  HistoricoFaixaTempoConcessao.dtInicioPeriodo and "
        strSQL = strSQL & " HistoricoFaixaTempo.cdfaixa in ("
        strSQL = strSQL & " select cdfaixa from FaixaTempo where inRetorno = 'D' )"

        strSQL = strSQL & " AND HistoricoFaixaTempo.nrDiasConcedidos > 0 "


        strSQL = strSQL & " AND HistoricoFaixaTempo.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        strSQL = strSQL & " AND HistoricoFaixaTempo.sqContrato =" & snpFuncionarioHabilita("Sqcontrato").Value

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then Exit Sub

        Do While Not snp.EOF

            Dim strTexto As String

            strTexto = "Concedido "

            ' Days become months by dividing by 30 without rounding. For example, 90 days gives 3
            ' and " meses ", 30 days gives 1 and " mês ", and 45 days gives 1.5, which is above 1
            ' and so takes the plural.
            strTexto = strTexto & Val(snp("nrDiasConcedidos").Value / 30)

            strTexto = strTexto & If(Val(snp("nrDiasConcedidos").Value / 30) > 1, " meses ", " mês ")

            strTexto = strTexto & "de licença prêmio, no período de "

            strTexto = strTexto & VBLibrary.VB6Methods.Format6(snp("dtInicioConcessao").Value, "dd/mm/yyyy") & " a " & VBLibrary.VB6Methods.Format6(snp("dtFimConcessao").Value, "dd/mm/yyyy") & "."

            ' The portaria and processo parts are appended only when their trimmed value is not
            ' empty; the portaria date comes from dtInicioPgto, not from the concession dates.
            If Trim(snp("nrPortaria").Value) <> "" Then

                strTexto = strTexto & " Portaria Nº " & Trim(snp("nrPortaria").Value) & " de " & VBLibrary.VB6Methods.Format6(snp("dtInicioPgto").Value, "dd/mm/yyyy") & "."

            End If

            If Trim(snp("nrProcesso").Value) <> "" Then

                strTexto = strTexto & " Processo nº " & Trim(snp("nrProcesso").Value) & "."

            End If
            strSQL = "INSERT INTO FDWORK55_" & glbCdUsuario & " ("

            strSQL = strSQL & "dsConcessao "

            strSQL = strSQL & ") Values ("

            ' The assembled sentence, which can contain the portaria and processo numbers, goes
            ' through supDuplicaAspas before being wrapped in double quotes.
            strSQL = strSQL & Chr(34) & supDuplicaAspas(strTexto) & Chr(34)

            strSQL = strSQL & ")"


            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            snp.MoveNext()

        Loop

        snp.Close()


        strSQL = "Select * FROM FDWORK55_" & glbCdUsuario

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then

            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp

        End If
    End Sub

    ''' <summary>
    ''' Produces a single work-table row holding the employee's total counted days, that total as
    ''' years, months and days, and the number of whole five-year blocks it contains, with
    ''' dadosSelecaoFuncionario.dtAte as the reference end date. Unlike the other routines the table
    ''' is not emptied first: it is read, and the branch taken depends on whether it already has a
    ''' row.
    ''' </summary>
    Private Sub Query_56(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim snp As VBLibrary.DAORecordset
        Dim snpHistoricoTempoServico As VBLibrary.DAORecordset
        Dim nrQuinquenio As Integer
        Dim strSQL As String

        strSQL = ""

        Dim nrAnos As Integer
        Dim nrMeses As Integer
        Dim nrDias As Integer
        Dim strTempoServicoDesconsiderado As String

        strTempoServicoDesconsiderado = ""

        ' nrComputoTotal first holds a raw day count and later the formatted text, so all three
        ' columns are text.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK56_" & glbCdUsuario, "", "", 0) Then

            strSQL = "CREATE TABLE FDWORK56_" & glbCdUsuario & " ("

            strSQL = strSQL & "nrComputoTotal varchar(100),"
            strSQL = strSQL & "nrQuinquenio varchar(100),"
            strSQL = strSQL & "vlTotalINSS varchar(100)"

            strSQL = strSQL & ")"

            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

        glbSQL = "Select * from FDWORK56_" & glbCdUsuario

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp)


        Dim strComputoTotal As String
        strComputoTotal = ""

        ' The table is emptied at the end of this routine, so this branch runs only when rows are
        ' already present on entry; the usual path is the Else branch, which computes the total
        ' from history.
        If Not snp.EOF Then

            If Val(snp("nrComputoTotal").Value) > 0 Then

                ' Five-year blocks count 365 days per year and drop the fraction. For example,
                ' 3650 / 365 / 5 = 2, while 3000 days gives about 1.64 and is kept as 1.
                nrQuinquenio = TruncaDecimal(Val(snp("nrComputoTotal").Value) / 365 / 5, 0)

                ' The period is rebuilt backwards from the reference date: it starts at dtAte
                ' minus the total days and ends at dtAte itself.
                glfdtInicioPeriodo = VBLibrary.VB6VariantMethods.DateAdd6("d", -Val(snp("nrComputoTotal").Value), dadosSelecaoFuncionario.dtAte)

                glfdtFimPeriodo = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "Dd/MM/YYYY")

            End If

        Else

            ' Reads the service-time records linked to this employee's contract with
            ' inTempoServico = -1, ordered by start date and cdAgenteNocivo.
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

            ' If this query fails, the routine exits before inserting anything, so no snapshot is
            ' stored and the table stays as it was.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHistoricoTempoServico) Then Exit Sub

            ' Holds the running total of nrDias across the records; as a Short it holds at most
            ' 32767, and a larger sum raises an overflow error on the addition.
            Dim vlSomaTempoServicoDesconsiderado As Short

            vlSomaTempoServicoDesconsiderado = 0

            Do While Not snpHistoricoTempoServico.EOF

                'Acumulando os tempos de servicos desconsiderados como tempo de carencia
                'DIAS, MESES E ANOS
                'No final do aplica o minimo para descarte do quinquenio

                vlSomaTempoServicoDesconsiderado = vlSomaTempoServicoDesconsiderado + snpHistoricoTempoServico("nrDias").Value

                ' The code takes years from the first supRetiraRetorno call, months from the
                ' second and the remaining days from glbItemSelect, so these three reads must stay
                ' in this order after RetornaDataFimINSS.
                glbItemSelect = RetornaDataFimINSS(snpHistoricoTempoServico("dtDe").Value, VBLibrary.VB6VariantMethods.Null6, snpHistoricoTempoServico("nrDias").Value, "dtFim")

                glfNrAnos = supRetiraRetorno()
                glfNrMeses = supRetiraRetorno()
                glfnrDias = glbItemSelect

                nrAnos = nrAnos + glfNrAnos
                nrMeses = nrMeses + glfNrMeses
                nrDias = nrDias + glfnrDias

                snpHistoricoTempoServico.MoveNext()

            Loop

            ' A zero total skips the conversion and shows 00 for years, months and days.
            If Val(vlSomaTempoServicoDesconsiderado) > 0 Then

                glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VBLibrary.VB6VariantMethods.Null6, vlSomaTempoServicoDesconsiderado, "dtFim")

                glfNrAnos = supRetiraRetorno()
                glfNrMeses = supRetiraRetorno()
                glfnrDias = glbItemSelect

            Else

                glfNrAnos = 0
                glfNrMeses = 0
                glfnrDias = 0

            End If

            strTempoServicoDesconsiderado = vlSomaTempoServicoDesconsiderado

            ' The text reads "<days> dias ou YY anos, MM meses e DD dias". Each unit takes the
            ' singular word when its value is 0 or 1, so a split of 1 year, 0 months and 5 days
            ' gives "01 ano, 00 mês e 05 dias".
            strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & If(Val(vlSomaTempoServicoDesconsiderado) > 0, " dias ou ", " dias")

            strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & VBLibrary.VB6Methods.Format6(glfNrAnos, "00")

            If glfNrAnos > 1 Then
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " anos, "
            Else
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " ano, "
            End If

            strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & VBLibrary.VB6Methods.Format6(glfNrMeses, "00")

            If glfNrMeses > 1 Then
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " meses e "
            Else
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " mês e "
            End If

            strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & VBLibrary.VB6Methods.Format6(glfnrDias, "00")

            If glfnrDias > 1 Then
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " dias"
            Else
                strTempoServicoDesconsiderado = strTempoServicoDesconsiderado & " dia "
            End If

            Dim dtInicioContrato As Date
            Dim dtFimContrato As Date
            Dim nrDiasComputo As Short
            Dim nrDiasDescontoFicha As Short

            ' The contract ends on the reference date unless dtRescisao holds a valid date, in
            ' which case the termination date is used; it starts on dtAdmissao.
            dtFimContrato = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            If VBLibrary.VB6Methods.IsDate6(snpFuncionarioHabilita("dtRescisao").Value) Then
                dtFimContrato = snpFuncionarioHabilita("dtRescisao").Value
            End If
            dtInicioContrato = snpFuncionarioHabilita("dtAdmissao").Value

            glfdtInicioPeriodo = dtInicioContrato
            glfdtFimPeriodo = dtFimContrato

            ' The day count is inclusive: an admission on 01/01/2020 with an end on 31/12/2020
            ' gives a DateDiff of 365, plus 1, so 366.
            nrDiasComputo = VBLibrary.VB6VariantMethods.DateDiff6("d", glfdtInicioPeriodo, glfdtFimPeriodo) + 1

            nrDiasDescontoFicha = nrDiasDescontoFicha + nrDiasComputo

            ' Adds the day count that funNrDiasMovimentoTS returns for this contract, from
            ' 01/01/1900 up to the period end, to the contract's own days.
            nrDiasDescontoFicha = nrDiasDescontoFicha + funNrDiasMovimentoTS(snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, VBLibrary.VB6Methods.CDate6("01/01/1900"), glfdtFimPeriodo)


            strSQL = "INSERT INTO FDWORK56_" & glbCdUsuario & " ("

            strSQL = strSQL & "nrComputoTotal ,"
            strSQL = strSQL & "nrQuinquenio ,"
            strSQL = strSQL & "vlTotalINSS "
            strSQL = strSQL & ") Values ("

            ' nrComputoTotal stores the summed history days plus the contract days as a plain
            ' number, nrQuinquenio is written as 0, and vlTotalINSS receives the text built above.
            strSQL = strSQL & Chr(34) & Val(vlSomaTempoServicoDesconsiderado + nrDiasDescontoFicha) & Chr(34) & ", "
            strSQL = strSQL & 0 & ","
            strSQL = strSQL & Chr(34) & supDuplicaAspas(strTempoServicoDesconsiderado) & Chr(34)

            strSQL = strSQL & ")"


            supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = "Select * from FDWORK56_" & glbCdUsuario

            ' The inserted row is read back so the five-year count and period dates below are
            ' computed the same way as in the first branch.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp)

            If Val(snp("nrComputoTotal").Value) > 0 Then

                nrQuinquenio = TruncaDecimal(Val(snp("nrComputoTotal").Value) / 365 / 5, 0)

                glfdtInicioPeriodo = VBLibrary.VB6VariantMethods.DateAdd6("d", -Val(snp("nrComputoTotal").Value), dadosSelecaoFuncionario.dtAte)

                glfdtFimPeriodo = VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "Dd/MM/YYYY")

            End If

        End If

        ' Both branches meet here: the total in nrComputoTotal is split into years, months and
        ' days starting from glfdtInicioPeriodo, using the same three-read order as in the loop.
        glbItemSelect = RetornaDataFimINSS(glfdtInicioPeriodo, VBLibrary.VB6VariantMethods.Null6, snp("nrComputoTotal").Value, "dtFim")

        glfNrAnos = supRetiraRetorno()
        glfNrMeses = supRetiraRetorno()
        glfnrDias = glbItemSelect


        ' The total is shown with grouped thousands and at least two digits, so 5 days appears as
        ' "05" before " dias ou ".
        strComputoTotal = VBLibrary.VB6Methods.Format6(snp("nrComputoTotal").Value, "###,#00")

        strComputoTotal = strComputoTotal & If(Val(snp("nrComputoTotal").Value) > 0, " dias ou ", " dias")

        strComputoTotal = strComputoTotal & VBLibrary.VB6Methods.Format6(glfNrAnos, "00")

        If glfNrAnos > 1 Then
            strComputoTotal = strComputoTotal & " anos, "
        Else
            strComputoTotal = strComputoTotal & " ano, "
        End If

        strComputoTotal = strComputoTotal & VBLibrary.VB6Methods.Format6(glfNrMeses, "00")

        If glfNrMeses > 1 Then
            strComputoTotal = strComputoTotal & " meses e "
        Else
            strComputoTotal = strComputoTotal & " mês e "
        End If

        strComputoTotal = strComputoTotal & VBLibrary.VB6Methods.Format6(glfnrDias, "00")

        If glfnrDias > 1 Then
            strComputoTotal = strComputoTotal & " dias"
        Else
            strComputoTotal = strComputoTotal & " dia "
        End If

        ' When a row is present, its nrComputoTotal is replaced by the full text and nrQuinquenio
        ' by the two-digit count, such as "02". The UPDATE has no WHERE, so it rewrites every row
        ' in the table.
        If Not snp.EOF Then


            strSQL = "UPDATE FDWORK56_" & glbCdUsuario & " SET nrComputoTotal = " & Chr(34) & strComputoTotal & Chr(34)
            strSQL = strSQL & ", nrQuinquenio = " & Chr(34) & VBLibrary.VB6Methods.Format6(Val(nrQuinquenio), "00") & Chr(34)

        Else

            ' When there is no row, the text and count are inserted as a new row instead.
            strSQL = "INSERT INTO FDWORK56_" & glbCdUsuario & " ("

            strSQL = strSQL & "nrComputoTotal, nrQuinquenio "

            strSQL = strSQL & ") Values ("

            strSQL = strSQL & Chr(34) & strComputoTotal & Chr(34)

            strSQL = strSQL & Chr(34) & VBLibrary.VB6Methods.Format6(Val(nrQuinquenio), "00") & Chr(34)

            strSQL = strSQL & ")"

        End If

        supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "Select * from FDWORK56_" & glbCdUsuario


        ' The snapshot is taken before the DELETE below; moving the DELETE earlier would hand the
        ' document an empty table.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snp) Then

            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp

        End If

        ' Emptying the table at the end is what makes the next call start on the Else branch.
        strSQL = "DELETE FROM FDWORK56_" & glbCdUsuario

        supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)


    End Sub


End Module
