' Repairs vacation acquisition periods in the company database in two passes, which
' AtualizarBaseEmpresa runs in order; AtualizarGPG does nothing. The first pass rewrites end dates
' that fall before their start date. The second pass deletes surplus unused final periods. For
' each affected employee and contract, each pass then copies the latest PeriodoConcessao start
' into Funcionario.DtUltPerFerGoz and calls modCALCULO.AtualizaPeriodoFerias. Both passes first
' set the shared glcDataCalculo to glbDtRef, build SQL with dates embedded as mm/dd/yyyy literals,
' and report progress through MensagemProcessamento.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modString
Imports VBLibrary
Imports VBLibrary.modDatabase
Public Class V5200115005
    Inherits clsVersaoBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub AtualizarGPG()
    End Sub

    ''' <summary>
    ''' The end-date repair runs before the final-period cleanup, so the second pass sees periods
    ''' the first pass has already recalculated.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        AtualizaPeriodosFeriasDataFimMenor()
        AtualizaPeriodosFeriasFinal()
    End Sub

    ''' <summary>
    ''' Finds each acquisition period whose end precedes its start and sets the end to the start
    ''' plus the vacation type's qtMesesAquisicao months, minus one day. For example, a period
    ''' starting on the 10th with 12 months ends on the 9th of the same month a year later.
    ''' dtUltFerias is the latest PeriodoConcessao start for the same employee and contract, or NULL
    ''' when there is none.
    ''' </summary>
    Private Sub AtualizaPeriodosFeriasDataFimMenor()
        Dim sncQuery As DAORecordset

        Try

            '-- Atualiza períodos de férias em que a data fim é menor que a data inicio BUG TFS45420

            Dim SQL As String = "Select DISTINCT Fun.cdMatricula,Fun.sqContrato, PERIODOAQUISICAO.DtInicioPeriodo, PERIODOAQUISICAO.NrPeriodo,PERIODOAQUISICAO.DtFimPeriodo, dateadd(day,-1,(dateadd(month,InstalacaoFerias.qtMesesAquisicao,PERIODOAQUISICAO.dtInicioPeriodo))) as dtFimNova,
            (Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                            where PCA.CdMatricula = PERIODOAQUISICAO.CdMatricula
                            And PCA.SqContrato = PERIODOAQUISICAO.SqContrato) as dtUltFerias
             From PERIODOAQUISICAO inner Join InstalacaoFerias On InstalacaoFerias.CdTipoFerias = PERIODOAQUISICAO.cdTipoFerias
			 inner join Funcionario Fun on Fun.cdMatricula = PERIODOAQUISICAO.CdMatricula
			 and Fun.sqContrato = PERIODOAQUISICAO.SqContrato
			 left join 
			 PeriodoConcessao PC
            on PC.CdMatricula = PERIODOAQUISICAO.CdMatricula
            And PC.sqContrato = PERIODOAQUISICAO.sqContrato
            And PC.DtInicioPeriodo = PERIODOAQUISICAO.DtInicioPeriodo
            Where dtFimPeriodo < PERIODOAQUISICAO.DtInicioPeriodo"

            Call funConsultaSQLEx(SQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, sncQuery)

            ' Sets the shared calculation date before the loop, so every recalculation below runs
            ' against the reference date.
            glcDataCalculo = glbDtRef

            While Not sncQuery.EOF

                Me.MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", sncQuery("CdMatricula").Value, sncQuery("SqContrato").Value)

                '-- Atualiza data fim
                glbSQL = "Update PeriodoAquisicao set DtFimPeriodo = '" & VB6Methods.Format6(sncQuery("dtFimNova").Value, "mm/dd/yyyy", 0, 0) & "'"
                ' The key values go through CLng and CShort before concatenation, so a non-numeric
                ' value or a contract above 32767 raises an exception rather than reaching the SQL
                ' text.
                glbSQL &= " where cdMatricula = " & CLng(sncQuery("CdMatricula").Value)
                glbSQL &= " and SqContrato = " & CShort(sncQuery("SqContrato").Value)
                ' The period is located by employee, contract and start date, and the end-date fix
                ' leaves all three unchanged.
                glbSQL &= " and DtInicioPeriodo = '" & VB6Methods.Format6(sncQuery("DtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "'"
                funExecutaSQLEx(glbSQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

                '-- Atualiza data da última férias
                If IsDate(sncQuery("dtUltFerias").Value) Then
                    ' Runs only when dtUltFerias is a date, so employees with no concession rows
                    ' keep their current DtUltPerFerGoz.
                    glbSQL = "Update Funcionario set DtUltPerFerGoz = '" & VB6Methods.Format6(sncQuery("dtUltFerias").Value, "mm/dd/yyyy", 0, 0) & "'"
                    glbSQL &= " where cdMatricula = " & CLng(sncQuery("CdMatricula").Value)
                    glbSQL &= " and SqContrato = " & CShort(sncQuery("SqContrato").Value)
                    funExecutaSQLEx(glbSQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)
                End If

                '-- Recalcula períodos
                glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
                glbSQL &= " From Funcionario "
                glbSQL &= " where cdMatricula = " & CLng(sncQuery("CdMatricula").Value)
                glbSQL &= " and SqContrato = " & CShort(sncQuery("SqContrato").Value)
                ' The employee row is loaded into sncFuncionario just before the recalculation and
                ' closed just after it, so it stays open only for that call.
                Call funCreateRecordsetEx(glbSQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, sncFuncionario)
                ' The recalculation runs after both updates, so it sees the corrected end date and
                ' the refreshed last vacation date.
                Call modCALCULO.AtualizaPeriodoFerias(sncQuery("CdMatricula").Value, sncQuery("SqContrato").Value)
                sncFuncionario.Close()


                sncQuery.MoveNext()
            End While

        Finally
            ' Closes the outer recordset even when a statement in the loop fails; the exception
            ' still propagates to the caller.
            If sncQuery IsNot Nothing Then
                sncQuery.Close()
            End If


        End Try

    End Sub

    ''' <summary>
    ''' Targets active employees who have a period numbered above their last conceded period, still
    ''' holding its full entitlement, that starts in the same year as an earlier period. The inner
    ''' query compares against the maximum period number in PeriodoConcessao. For employees with no
    ''' concession rows that maximum is NULL, so they are left out. For that reason dtUltFerias is
    ''' written here without the date check the first pass uses.
    ''' </summary>
    Private Sub AtualizaPeriodosFeriasFinal()
        Dim sncQuery As DAORecordset

        Try

            '-- Atualiza período final(último dia) de férias que não foram gozadas e o último período é maior que o total de direito dele

            Dim SQL As String = "Select distinct Query.cdMatricula,Query.sqContrato
                ,(Select max(dtInicioPeriodo) from PeriodoConcessao PCA
                where PCA.CdMatricula = Query.CdMatricula
                and PCA.SqContrato = Query.SqContrato) as dtUltFerias
                 from
                PERIODOAQUISICAO PW
				inner join (
				select * from PERIODOAQUISICAO PA
                where NrDiasSaldoFeriasPeriodo = NrDiasFeriasDireito and NrDiasSaldoFeriasPeriodo > 0
                and nrPeriodo > (Select max(nrPeriodo) from PERIODOCONCESSAO PC
                where PC.CdMatricula = PA.CdMatricula
                and PC.SqContrato = PA.SqContrato)) as query
				on (Pw.CdMatricula = Query.CdMatricula
                and PW.SqContrato = Query.SqContrato) inner join
				Funcionario Fu on FU.cdMatricula = PW.CdMatricula
				and FU.SqContrato = PW.SqContrato
				where Fu.dtRescisao is null
                and year(PW.DtInicioPeriodo) = year(query.dtInicioperiodo)
                and Pw.NrPeriodo < Query.NrPeriodo
                "

            Call funConsultaSQLEx(SQL, CType(512, TipoExecucao), glbDatabaseEmpresaODBC, sncQuery)

            glcDataCalculo = glbDtRef

            ' The employee list is queried before this deletion because the delete removes the
            ' very periods the query matches; issued afterwards, the query would no longer find
            ' them.
            Call Me.ExcluiPeriodosInvalidosFinal()

            While Not sncQuery.EOF

                Me.MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", sncQuery("CdMatricula").Value, sncQuery("SqContrato").Value)

                '-- Atualiza data da última férias
                glbSQL = "Update Funcionario set DtUltPerFerGoz = '" & VB6Methods.Format6(sncQuery("dtUltFerias").Value, "mm/dd/yyyy", 0, 0) & "'"
                glbSQL &= " where cdMatricula = " & CLng(sncQuery("CdMatricula").Value)
                glbSQL &= " and SqContrato = " & CShort(sncQuery("SqContrato").Value)
                funExecutaSQLEx(glbSQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

                '-- Recalcula períodos
                glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
                glbSQL &= " From Funcionario "
                glbSQL &= " where cdMatricula = " & CLng(sncQuery("CdMatricula").Value)
                glbSQL &= " and SqContrato = " & CShort(sncQuery("SqContrato").Value)

                ' Here the employee row is read through funConsultaSQLEx, and the recalculation
                ' runs only when that row exists.
                Call funConsultaSQLEx(glbSQL, TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC, sncFuncionario)

                If sncFuncionario.RecordCount > 0 Then
                    Call modCALCULO.AtualizaPeriodoFerias(sncQuery("CdMatricula").Value, sncQuery("SqContrato").Value)
                End If


                sncQuery.MoveNext()
            End While

        Finally
            ' sncFuncionario is closed here once, after the loop ends or fails, rather than once
            ' per employee as in the first pass.
            If sncFuncionario IsNot Nothing Then
                sncFuncionario.Close()
            End If
            If sncQuery IsNot Nothing Then
                sncQuery.Close()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' For active employees, deletes each acquisition period numbered above their last
    ''' PeriodoConcessao period whose balance equals its full entitlement and is above zero, when an
    ''' earlier-numbered period of the same employee starts in the same year. Example: periods 5 and
    ''' 6 start in the same year, the last conceded period is 4, and period 6 holds 30 of 30 days,
    ''' so period 6 is deleted and period 5 stays. The target row is matched on employee, contract,
    ''' start date and period number.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidosFinal()

        funExecutaSQLEx("delete from PeriodoAquisicao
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
                and PeriodoAquisicao.nrPeriodo = Query1.nrPeriodo",
                   TipoExecucao.PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub

End Class
