' Repairs vacation acquisition periods (PERIODOAQUISICAO) in the company database through a fixed
' sequence of passes run from AtualizarBaseEmpresa. Two passes read the affected employees first
' and only then delete the rows that qualified them, so the recordset already holds each employee
' key when those rows are gone. Each looping pass reloads the employee row through
' supCreateRecordset with sncFuncionario and then calls AtualizaPeriodoFerias for that employee.
' The shared globals glbSQL, glcDataCalculo and sncFuncionario carry state between these steps.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary


Public Class UpgradeVacationPeriods
    Inherits clsVersaoBase

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Does nothing; all work for this upgrade happens in AtualizarBaseEmpresa.
    ''' </summary>
    Public Overrides Sub AtualizarGPG()

    End Sub

    ''' <summary>
    ''' Order matters: AtualizaPeriodosFerias3 fixes the reversed periods that have a concession,
    ''' which are exactly the ones ExcluiPeriodosInvalidos1 leaves, and ExcluiPeriodosInvalidos2
    ''' runs last so duplicate period numbers are judged on corrected rows. An Exit Sub inside one
    ''' pass ends only that pass, and the next call still runs.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        Call AtualizaPeriodosFerias()
        Call AtualizaPeriodosFerias1()
        Call AtualizaPeriodosFerias2()
        Call AtualizaPeriodosFerias3()
        ExcluiPeriodosInvalidos2()
    End Sub

    ''' <summary>
    ''' Targets active employees (dtRescisao null) who have a period with its full entitlement
    ''' unused and a number above their highest concession period, while a lower-numbered period of
    ''' theirs starts in the same year. Example: highest concession period 4, period 6 with 30 of 30
    ''' days open, period 5 starting in the same year as period 6, so the employee is selected and
    ''' period 6 is later deleted. Employees with no concession rows never match, because
    ''' max(nrPeriodo) is null and the comparison fails.
    ''' </summary>
    Private Sub AtualizaPeriodosFerias()
        Dim RsCorrecao As DAORecordset
        Dim Sql As String
        Dim ContLimite As Integer
        Dim LimiteRegProc As Integer


        Sql = "Select distinct Query.cdMatricula,Query.sqContrato
                ,(Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                where PCA.CdMatricula = Query.CdMatricula
                and PCA.SqContrato = Query.SqContrato) as dtUltFerias
                 from
                (select * from PERIODOAQUISICAO PA
                where NrDiasSaldoFeriasPeriodo = NrDiasFeriasDireito and NrDiasSaldoFeriasPeriodo > 0
                and nrPeriodo > (Select max(nrPeriodo) from PERIODOCONCESSAO PC
                where PC.CdMatricula = PA.CdMatricula
                and PC.SqContrato = PA.SqContrato)) as query
                ,PERIODOAQUISICAO PW, Funcionario Fun
                where Pw.CdMatricula = Query.CdMatricula
                and PW.SqContrato = Query.SqContrato
                and Fun.cdMatricula = PW.CdMatricula
                and Fun.SqContrato = Pw.SqContrato
                and Fun.dtRescisao is null
                and year(PW.DtInicioPeriodo) = year(query.dtInicioperiodo)
                and Pw.NrPeriodo < Query.NrPeriodo
                "

        ' Runs before ExcluiPeriodosInvalidos so the employee list is captured while the
        ' qualifying rows still exist.
        funConsultaSQLEx(Sql, 512, glbDatabaseEmpresaODBC, RsCorrecao)

        ' Set once before the loop, so it holds glbDtRef for every per-employee call made in it.
        glcDataCalculo = glbDtRef

        ExcluiPeriodosInvalidos()

        ' dtUltFerias needs no null check here because the filter already requires at least one
        ' concession row. Any failed update or reload ends the whole pass, and later employees are
        ' left unprocessed.
        While Not RsCorrecao.EOF
            glbSQL = "Update Funcionario set DtUltPerFerGoz = '" & VB6Methods.Format6(RsCorrecao("dtUltFerias").Value, "mm/dd/yyyy", 0, 0) & "'"
            glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
            If Not funExecutaSQLEx(glbSQL, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC) Then Exit Sub

            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
            ' The reload comes after the update, so the row it reads already carries the new
            ' DtUltPerFerGoz.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) Then
                Exit Sub
            End If
            AtualizaPeriodoFerias(RsCorrecao("CdMatricula").Value, RsCorrecao("SqContrato").Value)
            RsCorrecao.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Deletes exactly the qualifying rows of the query in AtualizaPeriodosFerias, matched on key,
    ''' start and period number. The higher-numbered period is removed and the lower-numbered period
    ''' from the same year is kept. The statement uses SQL Server's DELETE ... FROM join form.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidos()
        Dim Sql As String

        Sql = "delete from PeriodoAquisicao
                from
                (Select  Query.CdMatricula,Query.SqContrato,Query.DtInicioPeriodo,query.NrPeriodo from
                (select * from PERIODOAQUISICAO PA
                where 
                NrDiasSaldoFeriasPeriodo = NrDiasFeriasDireito and NrDiasSaldoFeriasPeriodo > 0
                and nrPeriodo > (Select max(nrPeriodo) from PERIODOCONCESSAO PC
                where PC.CdMatricula = PA.CdMatricula
                and PC.SqContrato = PA.SqContrato)) as query
                ,PERIODOAQUISICAO PW, Funcionario Fun
                where Pw.CdMatricula = Query.CdMatricula
                and PW.SqContrato = Query.SqContrato
                and Fun.cdMatricula = PW.CdMatricula
                and Fun.SqContrato = Pw.SqContrato
                and Fun.dtRescisao is null
                and year(PW.DtInicioPeriodo) = year(query.dtInicioperiodo)
                and Pw.NrPeriodo < Query.NrPeriodo) as Query1
                where PeriodoAquisicao.cdMatricula = Query1.CdMatricula
                and PeriodoAquisicao.sqContrato = Query1.sqContrato
                and PeriodoAquisicao.DtInicioPeriodo = Query1.DtInicioPeriodo
                and PeriodoAquisicao.nrPeriodo = Query1.nrPeriodo"

        funExecutaSQLEx(Sql, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub


    ''' <summary>
    ''' Deletes periods that end before they start and whose start matches no concession for the
    ''' same employee, which are the rows AtualizaPeriodosFerias2 reads just before this runs.
    ''' Reversed periods that do have a matching concession are kept for AtualizaPeriodosFerias3.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidos1()
        Dim Sql As String

        Sql = "delete from PeriodoAquisicao
            from
            (select cdMatricula,sqContrato, dtInicioPeriodo,
            (Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                            where PCA.CdMatricula = PERIODOAQUISICAO.CdMatricula
                            and PCA.SqContrato = PERIODOAQUISICAO.SqContrato) as dtUltFerias
             from PERIODOAQUISICAO
            where dtFimPeriodo < DtInicioPeriodo
            and not exists(Select cdMatricula from PeriodoConcessao
            where PeriodoConcessao.CdMatricula = PERIODOAQUISICAO.CdMatricula
            and PeriodoConcessao.sqContrato = PERIODOAQUISICAO.sqContrato
            and PeriodoConcessao.DtInicioPeriodo = PERIODOAQUISICAO.DtInicioPeriodo)) as Query
            where PeriodoAquisicao.CdMatricula = Query.CdMatricula
            and PeriodoAquisicao.sqContrato = Query.sqContrato
            and PeriodoAquisicao.DtInicioPeriodo = Query.DtInicioPeriodo"

        funExecutaSQLEx(Sql, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub


    ''' <summary>
    ''' Looks at each employee and period number held by more than one row with different starts.
    ''' Among the rows with no concession on their start, the one with the earliest start is
    ''' deleted. Example: period 3 starts in month 1 and in month 3, and only the month-3 row has a
    ''' concession, so the month-1 row goes. If neither row has a concession, the earlier one is
    ''' deleted. If both have one, nothing is deleted. The outer delete matches on start date, not
    ''' on period number.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidos2()
        Dim Sql As String

        Sql = "delete from PeriodoAquisicao
            from
            (select PA.cdMatricula,PA.sqContrato,min(PA.dtInicioPeriodo) as DtInicioDuplo from PeriodoAquisicao PA
            inner join PeriodoAquisicao PW
            on PW.CdMatricula = PA.CdMatricula
            and PW.SqContrato = PA.SqContrato
            and PW.NrPeriodo = PA.NrPeriodo
            and PW.DtInicioPeriodo <> PA.DtInicioPeriodo
            and not exists(Select cdMatricula from PeriodoConcessao PC
            where PC.CdMatricula = PA.cdMatricula
            and PC.SqContrato = PA.SqContrato
            and PC.DtInicioPeriodo = PA.DtInicioPeriodo
            )
            group by PA.cdMatricula,PA.sqContrato,PA.NrPeriodo) as Query
            where PeriodoAquisicao.CdMatricula = query.CdMatricula
            and PeriodoAquisicao.SqContrato = query.SqContrato
            and PeriodoAquisicao.DtInicioPeriodo = Query.DtInicioDuplo"

        funExecutaSQLEx(Sql, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Reprocesses each period whose DATEDIFF in months exceeds 12, skipping rows with
    ''' DtInicioSuspensao set or a nonzero NrDiasPerdeAfastamento. DATEDIFF counts month boundaries
    ''' crossed, so a start in month 1 and an end in month 3 of the next year gives 14. Nothing is
    ''' changed directly here, and an employee with several such rows is reloaded and recalculated
    ''' once per row.
    ''' </summary>
    Private Sub AtualizaPeriodosFerias1()
        Dim RsCorrecao As DAORecordset
        Dim Sql As String

        funConsultaSQLEx("select cdMatricula,sqContrato,dtInicioPeriodo,dtFimPeriodo,DATEDIFF(month,dtInicioPeriodo,dtFimPeriodo) from PERIODOAQUISICAO
            where (DATEDIFF(month,dtInicioPeriodo,dtFimPeriodo) ) > 12
            and DtInicioSuspensao is null and NrDiasPerdeAfastamento = 0", 512, glbDatabaseEmpresaODBC, RsCorrecao)

        glcDataCalculo = glbDtRef

        While Not RsCorrecao.EOF
            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) Then
                Exit Sub
            End If
            AtualizaPeriodoFerias(RsCorrecao("CdMatricula").Value, RsCorrecao("SqContrato").Value)
            RsCorrecao.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Reads reversed periods with no concession on the same start before ExcluiPeriodosInvalidos1
    ''' deletes them, so each affected employee is still reprocessed afterwards.
    ''' </summary>
    Private Sub AtualizaPeriodosFerias2()
        Dim RsCorrecao As DAORecordset
        Dim Sql As String

        Sql = "select cdMatricula,sqContrato, dtInicioPeriodo,
            (Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                            where PCA.CdMatricula = PERIODOAQUISICAO.CdMatricula
                            and PCA.SqContrato = PERIODOAQUISICAO.SqContrato) as dtUltFerias
             from PERIODOAQUISICAO
            where dtFimPeriodo < DtInicioPeriodo
            and not exists(Select cdMatricula from PeriodoConcessao
            where PeriodoConcessao.CdMatricula = PERIODOAQUISICAO.CdMatricula
            and PeriodoConcessao.sqContrato = PERIODOAQUISICAO.sqContrato
            and PeriodoConcessao.DtInicioPeriodo = PERIODOAQUISICAO.DtInicioPeriodo)"

        funConsultaSQLEx(Sql, 512, glbDatabaseEmpresaODBC, RsCorrecao)
        ExcluiPeriodosInvalidos1()

        glcDataCalculo = glbDtRef

        While Not RsCorrecao.EOF
            ' dtUltFerias can be null here, since the filter only rules out a concession on this
            ' start date; an employee with no concessions at all keeps DtUltPerFerGoz unchanged.
            If IsDate(RsCorrecao("dtUltFerias").Value) Then
                glbSQL = "Update Funcionario set DtUltPerFerGoz = '" & VB6Methods.Format6(RsCorrecao("dtUltFerias").Value, "mm/dd/yyyy", 0, 0) & "'"
                glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
                glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
                If Not funExecutaSQLEx(glbSQL, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC) Then Exit Sub
            End If
            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(RsCorrecao("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(RsCorrecao("SqContrato").Value)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, sncFuncionario) Then
                Exit Sub
            End If
            AtualizaPeriodoFerias(RsCorrecao("CdMatricula").Value, RsCorrecao("SqContrato").Value)
            RsCorrecao.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' New end = start plus qtMesesAquisicao months, minus one day, taken from the InstalacaoFerias
    ''' row of the period's cdTipoFerias. Only reversed periods with a concession on their start are
    ''' touched. Example: 12 months from day 1 of month 3 gives the last day of month 2 in the next
    ''' year. Because of the inner join, rows whose cdTipoFerias has no InstalacaoFerias row stay
    ''' unchanged.
    ''' </summary>
    Private Sub AtualizaPeriodosFerias3()
        Dim RsCorrecao As DAORecordset

        'aqui vamos acertar o final dos periodos negativos.

        funExecutaSQLEx(" update PeriodoAquisicao 
            set DtFimPeriodo = Query.dtFimNova
            from
            (Select cdMatricula,sqContrato, dtInicioPeriodo,dtFimPeriodo,dateadd(day,-1,(dateadd(month,InstalacaoFerias.qtMesesAquisicao,dtInicioPeriodo))) as dtFimNova,
            (Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                            where PCA.CdMatricula = PERIODOAQUISICAO.CdMatricula
                            And PCA.SqContrato = PERIODOAQUISICAO.SqContrato) as dtUltFerias
             From PERIODOAQUISICAO inner Join InstalacaoFerias On InstalacaoFerias.CdTipoFerias = PERIODOAQUISICAO.cdTipoFerias
            Where dtFimPeriodo < DtInicioPeriodo
            And exists(Select cdMatricula from PeriodoConcessao
            where PeriodoConcessao.CdMatricula = PERIODOAQUISICAO.CdMatricula
            And PeriodoConcessao.sqContrato = PERIODOAQUISICAO.sqContrato
            And PeriodoConcessao.DtInicioPeriodo = PERIODOAQUISICAO.DtInicioPeriodo)) as query
            where PeriodoAquisicao.CdMatricula = query.CdMatricula
            And PeriodoAquisicao.sqContrato = query.sqContrato
            And PeriodoAquisicao.DtInicioPeriodo = query.DtInicioPeriodo", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)


    End Sub

End Class
