' Cleans up and rebuilds vacation acquisition periods (PeriodoAquisicao) in the company database,
' run through the clsVersaoBase update flow by way of AtualizarBaseEmpresa. It deletes untouched
' periods that duplicate a year or start before admission. It inserts acquisition periods that are
' missing for existing concession periods. It then hands selected contracts to
' AtualizaPeriodoFerias for recalculation. Before each recalculation call, glcDataCalculo is set
' to glbDtRef and sncFuncionario holds the employee's Funcionario row. All SQL runs against
' glbDatabaseEmpresaODBC.
Imports SULibrary
Imports VBLibrary

Public Class VacationPeriodBaseUpdate
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub
    ''' <summary>
    ''' The steps run in a fixed order. The second duplicate purge inside ExcluiPeriodosInvalidos3
    ''' runs after AtualizaPeriodosDatasMuitoAFrente has recalculated periods. CriaPeriodosFaltantes
    ''' runs before the last two recalculation passes, so the rows it inserts are picked up by their
    ''' selects as well.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()
        Call ExcluiPeriodosInvalidos()
        Call AtualizaPeriodosDatasMuitoAFrente()
        Call ExcluiPeriodosInvalidos3()
        Call CriaPeriodosFaltantes()
        Call AtualizaPeriodosFeriasAMaior()
        Call AtualizaPeriodosFerias1()

    End Sub
    ''' <summary>
    ''' Deletes acquisition periods of active contracts that meet three conditions. Their balance is
    ''' untouched (NrDiasSaldoFeriasPeriodo equals NrDiasFeriasDireito and is positive). Their
    ''' number is above the highest concession period number. Another period of the same contract
    ''' with a lower number starts in the same calendar year. Of two same-year periods numbered 4
    ''' and 5, only 5 is removed.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidos()
        ' When a contract has no PeriodoConcessao rows, max(nrPeriodo) is null and the comparison
        ' fails, so none of that contract's periods are deleted. The delete matches rows by
        ' contract, start date and period number through the derived Query1.
        Call funExecutaSQLEx("delete from PeriodoAquisicao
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
                and PeriodoAquisicao.nrPeriodo = Query1.nrPeriodo", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

    End Sub
    ''' <summary>
    ''' Runs two deletes in sequence: first untouched periods dated before admission, then the same
    ''' same-year duplicate purge as ExcluiPeriodosInvalidos, repeated after the date recalculation
    ''' pass.
    ''' </summary>
    Private Sub ExcluiPeriodosInvalidos3()
        ' Removes untouched positive-balance periods whose start precedes the contract's
        ' dtAdmissao. There is no dtRescisao filter, so terminated contracts are included. A
        ' period whose contract has no Funcionario row gets a null admission date and is kept.
        Call funExecutaSQLEx("delete from PeriodoAquisicao
            from
            (select PA.CdMatricula,PA.SqContrato,PA.NrPeriodo from PeriodoAquisicao PA
            where PA.dtInicioPeriodo < (Select dtAdmissao from Funcionario FU
            where Fu.cdMatricula = PA.CdMatricula
            and FU.SqContrato = PA.SqContrato)
            and NrDiasSaldoFeriasPeriodo = NrDiasFeriasDireito and NrDiasSaldoFeriasPeriodo >0) as Query
            where PeriodoAquisicao.CdMatricula = Query.CdMatricula
            and PeriodoAquisicao.SqContrato = Query.SqContrato
            and PeriodoAquisicao.NrPeriodo = Query.NrPeriodo", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

        Call funExecutaSQLEx("delete from PeriodoAquisicao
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
                and PeriodoAquisicao.nrPeriodo = Query1.nrPeriodo", PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)


    End Sub
    ''' <summary>
    ''' Inserts an acquisition period for each active contract's concession period that has no
    ''' acquisition period with the same start date. Day counts come from the vacation-type setup,
    ''' and balances are computed from the totals left in the glcTotal globals.
    ''' </summary>
    Private Sub CriaPeriodosFaltantes()


        Dim rst As DAORecordset = Nothing

        ' The inner joins drop contracts whose CdTipoFerias has no INSTALACAOFERIAS row or no
        ' InstalacaoAusenciaFerias row with SqAusencia = 1. The QtDiasFerias/QtDiasAbono values
        ' used below come from that SqAusencia = 1 row.
        Call funConsultaSQLEx("select Pc.cdMatricula, Pc.sqContrato,DtInicioPeriodo,PC.NrPeriodo,INfer.qtMesesAquisicao, IFalta.QtDiasFerias, IFalta.QtDiasAbono, Fun.CdTipoFerias from PeriodoConcessao PC  inner join Funcionario FUN
                on Fun.cdMatricula = PC.CdMatricula
                and Fun.SqContrato = PC.SqContrato
                and dtRescisao is null
                inner join INSTALACAOFERIAS INFer  on INFer.CdTipoFerias = Fun.CdTipoFerias
                inner join InstalacaoAusenciaFerias IFalta  on IFalta.CdTipoFerias = Fun.CdTipoFerias and IFalta.SqAusencia = 1
                where not exists(Select cdMAtricula from PeriodoAquisicao PA 
                where PA.CdMatricula = PC.CdMatricula
                and PA.SqContrato = PC.SqContrato
                and PA.DtInicioPeriodo = PC.DtInicioPeriodo)", 512, glbDatabaseEmpresaODBC, rst)


        Do While Not rst.EOF

            MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", rst("CdMatricula").Value, rst("SqContrato").Value)

            glbSQL = "Select dtInicioPeriodo From PeriodoAquisicao "
            glbSQL = glbSQL & "  where cdMatricula =" & CLng(rst("CdMatricula").Value)
            glbSQL = glbSQL & "  and sqContrato =" & CLng(rst("sqContrato").Value)
            glbSQL = glbSQL & "  and nrPeriodo =" & CLng(rst("nrPeriodo").Value)
            glbSQL = glbSQL & "  and dtInicioPeriodo ='" & VB6Methods.Format6(rst("DtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "'"
            ' Rechecks the table by contract, period number and start date just before inserting.
            ' A row already inserted earlier in this loop for the same key is therefore not
            ' inserted a second time.
            If supExisteSQL(glbSQL, 0, glbDatabaseEmpresaODBC) = False Then

                ' Must run before the INSERT is built, because the glcTotalDiasFeriasCalc,
                ' glcTotalDiasAbonoCalc, glcTotalDiasFeriasProg and glcTotalDiasAbonoProg values
                ' read below are taken right after this call for this contract and start date.
                Call BuscaTotalDiasConcedidos(rst("cdMatricula").Value, rst("Sqcontrato").Value, rst("DtInicioPeriodo").Value)

                glbSQL = "INSERT INTO PeriodoAquisicao ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "SqContrato, "
                glbSQL = glbSQL & "NrPeriodo, "
                glbSQL = glbSQL & "DtInicioPeriodo, "
                glbSQL = glbSQL & "DtFimPeriodo, "
                glbSQL = glbSQL & "DtInicioSuspensao, "
                glbSQL = glbSQL & "DtFimSuspensao, "
                glbSQL = glbSQL & "NrDiasAdquiridos, "
                glbSQL = glbSQL & "NrDiasSaldoAquisicao, "
                glbSQL = glbSQL & "NrDiasFeriasDireito, "
                glbSQL = glbSQL & "NrDiasAbonoDireito, "
                glbSQL = glbSQL & "NrDiasAusencia, "
                glbSQL = glbSQL & "NrDiasPerdeAusencia, "
                glbSQL = glbSQL & "NrDiasAfastamento, "
                glbSQL = glbSQL & "NrDiasPerdeAfastamento, "
                glbSQL = glbSQL & "NrDiasFeriasCalculadas, "
                glbSQL = glbSQL & "NrDiasAbonoCalculadas, "
                glbSQL = glbSQL & "NrDiasSaldoFeriasPeriodo, "
                glbSQL = glbSQL & "NrDiasSaldoAbonoPeriodo, "
                glbSQL = glbSQL & "NrDiasFeriasProgramadas, "
                glbSQL = glbSQL & "NrDiasAbonoProgramadas, "

                glbSQL = glbSQL & "NrDiasAbonoAusencia, "
                glbSQL = glbSQL & "NrDiasAbonoAfastamento, "
                glbSQL = glbSQL & "cdTipoFerias,"
                glbSQL = glbSQL & "dtPrescricao,"
                glbSQL = glbSQL & "nrSaldoPrescritoAquisicao,"
                glbSQL = glbSQL & "nrSaldoPrescritoPeriodo,"
                glbSQL = glbSQL & "inSituacaoOrigem,"
                glbSQL = glbSQL & "NrDiasSaldoSemRemuner)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & CLng(rst("CdMatricula").Value)
                glbSQL = glbSQL & ", " & CLng(rst("sqContrato").Value)
                glbSQL = glbSQL & ", " & CLng(rst("nrPeriodo").Value)            '    NrPeriodo, "
                glbSQL = glbSQL & ", '" & VB6Methods.Format6((rst("DtInicioPeriodo").Value), "mm/dd/yyyy", 0, 0) & "'" & ""              '    DtInicioPeriodo, "
                ' The end date is the start plus qtMesesAquisicao months, minus one day. A start
                ' on the 15th with 12 months ends on the 14th of the same month a year later.
                glbSQL = glbSQL & ", '" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", CInt(rst("qtMesesAquisicao").Value), rst("DtInicioPeriodo").Value)), "mm/dd/yyyy", 0, 0) & "'"              '    DtFimPeriodo, "
                glbSQL = glbSQL & ", null"                '    DtInicioSuspensao, "
                glbSQL = glbSQL & ", null"                '    DtFimSuspensao, "
                ' The same QtDiasFerias value fills acquired days, acquisition balance and
                ' entitlement, so a freshly inserted period starts with its full entitlement.
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CLng(rst("QtDiasFerias").Value))                '    NrDiasAdquiridos, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CLng(rst("QtDiasFerias").Value))                '    NrDiasSaldoAquisicao, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CLng(rst("QtDiasFerias").Value))               '    NrDiasFeriasDireito, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CLng(rst("QtDiasAbono").Value))                '    NrDiasAbonoDireito, "
                glbSQL = glbSQL & ", " & 0                '    NrDiasAusencia, "
                glbSQL = glbSQL & ", " & 0                '    NrDiasPerdeAusencia, "
                glbSQL = glbSQL & ", " & 0                '    NrDiasAfastamento, "
                glbSQL = glbSQL & ", " & 0                '    NrDiasPerdeAfastamento, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasCalc)               '    NrDiasFeriasCalculadas, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoCalc)               '    NrDiasAbonoCalculadas, "

                Dim NrDiasSaldoFeriasPeriodo As Double
                ' The vacation balance subtracts both calculated and programmed vacation and abono
                ' days from the entitlement. With 30 days, 10 calculated vacation days, 10
                ' calculated abono days and none programmed, the balance is 30 - 10 - 10 - 0 - 0 =
                ' 10.
                NrDiasSaldoFeriasPeriodo = CLng(rst("QtDiasFerias").Value) - glcTotalDiasFeriasCalc - glcTotalDiasAbonoCalc - glcTotalDiasFeriasProg - glcTotalDiasAbonoProg
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(NrDiasSaldoFeriasPeriodo)               '    NrDiasSaldoFeriasPeriodo, "
                Dim NrDiasSaldoFeriasDireitoPeriodo As Double
                ' The abono balance only subtracts abono totals. With 10 abono days, 10 calculated
                ' and 0 programmed, it is 10 - 10 - 0 = 0.
                NrDiasSaldoFeriasDireitoPeriodo = CLng(rst("QtDiasAbono").Value) - glcTotalDiasAbonoCalc - glcTotalDiasAbonoProg
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(NrDiasSaldoFeriasDireitoPeriodo)               '    NrDiasSaldoAbonoPeriodo, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcTotalDiasFeriasProg)               '    NrDiasFeriasProgramadas, "
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(glcTotalDiasAbonoProg)               '    NrDiasAbonoProgramadas, "
                glbSQL = glbSQL & ", " & 0               '    NrDiasAbonoAusencia, "
                glbSQL = glbSQL & ", " & 0               '    NrDiasAbonoAfastamento, "
                glbSQL = glbSQL & ", " & CLng(rst("CdTipoFerias").Value)
                glbSQL = glbSQL & ", null"     '   dtPrescricao"
                glbSQL = glbSQL & ", 0" '   nrSaldoPrescritoAquisicao
                glbSQL = glbSQL & ", 0" '   nrSaldoPrescritoPeriodo
                glbSQL = glbSQL & ", 'S'" '   inSituacaoOrigem
                glbSQL = glbSQL & ", 0" '   NrDiasSaldoSemRemuner
                glbSQL = glbSQL & ")"

                Call funExecutaSQLEx(glbSQL, PARAMETRO_SEM_CONVERSAO, glbDatabaseEmpresaODBC)

            End If

            rst.MoveNext()
        Loop

        rst.Close()

    End Sub
    ''' <summary>
    ''' Finds active contracts flagged InFerias = 'S' whose second-to-last period does not end the
    ''' day before the latest period starts. Each one is recalculated through AtualizaPeriodoFerias.
    ''' </summary>
    Private Sub AtualizaPeriodosDatasMuitoAFrente()

        Dim rstCalculo As DAORecordset = Nothing

        ' DtUltimoPer and nrUltimoPer are separate maxima and can come from different rows. A
        ' contract yields one row per period numbered nrUltimoPer - 1 that starts before
        ' DtUltimoPer and has an end date other than DtUltimoPer minus one day, so a gap or an
        ' overlap both qualify.
        Call funConsultaSQLEx("select
                PA1.CdMatricula,
                PA1.SqContrato
            from
                PeriodoAquisicao PA1 
                INNER JOIN (
                    Select
                        Fun.cdMatricula,
                        Fun.sqContrato,
                        (
                            Select
                                max(dtInicioPeriodo)
                            from
                                PERIODOaquisicao PA 
                            where
                                PA.CdMatricula = Fun.cdMatricula
                                and PA.SqContrato = Fun.SqContrato
                        ) as DtUltimoPer,
                        (
                            Select
                                max(nrPeriodo)
                            from
                                PERIODOaquisicao PA 
                            where
                                PA.CdMatricula = Fun.cdMatricula
                                and PA.SqContrato = Fun.SqContrato
                        ) as nrUltimoPer
                    from
                        Funcionario Fun 
                    where
                        dtRescisao is null
                        and Fun.InFerias = 'S'
                ) as Query ON (
                        Pa1.CdMatricula = Query.cdMatricula
                    and PA1.SqContrato = Query.SqContrato
                )
            where
                    PA1.DtInicioPeriodo < Query.DtUltimoPer
                and PA1.NrPeriodo = Query.nrUltimoPer -1
                and PA1.DtFimPeriodo <> (dateadd(day, -1, Query.DtUltimoPer))   ", 512, glbDatabaseEmpresaODBC, rstCalculo)

        ' glcDataCalculo is set once before the loop and is not changed inside it, so every
        ' contract is recalculated against glbDtRef.
        glcDataCalculo = glbDtRef

        Do While Not rstCalculo.EOF

            MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", rstCalculo("CdMatricula").Value, rstCalculo("SqContrato").Value)

            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(rstCalculo("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(rstCalculo("SqContrato").Value)

            ' sncFuncionario is reopened with this contract's Funcionario row right before
            ' AtualizaPeriodoFerias and closed right after it. Each iteration therefore starts
            ' with a fresh record set for the next contract.
            Call funConsultaSQLEx(glbSQL, 512, glbDatabaseEmpresaODBC, sncFuncionario)

            Call AtualizaPeriodoFerias(rstCalculo("CdMatricula").Value, rstCalculo("SqContrato").Value)

            sncFuncionario.Close()

            rstCalculo.MoveNext()

        Loop

    End Sub
    'Tenta calcular as férias incorretas
    Private Sub AtualizaPeriodosFerias1()


        Dim sncFerias As DAORecordset = Nothing

        ' datediff(month) counts month boundaries crossed, so only differences of 11 or 12 are
        ' kept out. A period running from the 1st to the last day eleven months later gives 11,
        ' and 11 + 1 = 12, so it is not selected. A difference of 13, or of 10 (10 + 1 = 11), is
        ' selected. Suspended periods and terminated contracts are excluded. A contract appears
        ' once per period selected.
        Call funConsultaSQLEx("select Fun.cdMatricula,Fun.sqContrato,dtInicioPeriodo,dtFimPeriodo from PERIODOAQUISICAO inner join FUNCIONARIO fun on fun.cdMatricula = PeriodoAquisicao.CdMatricula
            and Fun.SqContrato = PERIODOAQUISICAO.SqContrato
            where (datediff(month,dtinicioperiodo,dtfimperiodo) > 12
			or datediff(month,dtinicioperiodo,dtfimperiodo)+1 < 12)
            and DtInicioSuspensao is null
            and dtRescisao is null", 512, glbDatabaseEmpresaODBC, sncFerias)

        glcDataCalculo = glbDtRef
        Do While Not sncFerias.EOF

            MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", sncFerias("CdMatricula").Value, sncFerias("SqContrato").Value)

            glbSQL = "select cdMatricula,Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , NrPeriodo , cdVinculoEmpregaticio "
            glbSQL = glbSQL & " From Funcionario "
            glbSQL = glbSQL & " where cdMatricula = " & CLng(sncFerias("CdMatricula").Value)
            glbSQL = glbSQL & " and SqContrato = " & CShort(sncFerias("SqContrato").Value)

            ' Unlike the other passes, this one opens sncFuncionario forward-only through
            ' supCreateRecordset. When that fails, the loop ends and the remaining selected
            ' periods are not processed.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, OLEDB_FORWARD_ONLY, glbPlataforma, sncFuncionario) Then
                Exit Do
            End If

            ' A contract with several selected periods is recalculated once per period, since the
            ' loop is driven by period rows.
            Call AtualizaPeriodoFerias(sncFerias("CdMatricula").Value, sncFerias("SqContrato").Value)

            sncFuncionario.Close()

            sncFerias.MoveNext()

        Loop

    End Sub
    ''' <summary>
    ''' Here sncFuncionario itself drives the loop, so the row current during each
    ''' AtualizaPeriodoFerias call is the one being iterated. cdTipoFerias and NrPeriodo come from
    ''' the period (PA) rather than from Funcionario. There is no dtRescisao filter, so terminated
    ''' contracts with a qualifying end date are recalculated too, once per matching period.
    ''' </summary>
    Private Sub AtualizaPeriodosFeriasAMaior()
        ' atualiza períodos que estão com dias de férias a mais

        Call funConsultaSQLEx("select FUN.cdMatricula,FUN.Sqcontrato,cdFilial, cdEscalaTrabalho,  dtRescisao, PA.cdTipoFerias, DtUltPerFerGoz, dtAdmissao , dtRescisao , PA.NrPeriodo , cdVinculoEmpregaticio from PERIODOAQUISICAO PA inner join Funcionario Fun
              on Fun.cdMatricula = PA.CdMatricula
                and Fun.SqContrato = PA.SqContrato
                where dtFimPeriodo > = '01/01/2022'", 512, glbDatabaseEmpresaODBC, sncFuncionario)
        glcDataCalculo = glbDtRef
        Do While Not sncFuncionario.EOF
            MensagemProcessamento = String.Format("Atualizando períodos de férias ({0}-{1})", sncFuncionario("CdMatricula").Value, sncFuncionario("SqContrato").Value)


            Call AtualizaPeriodoFerias(sncFuncionario("CdMatricula").Value, sncFuncionario("SqContrato").Value)

            sncFuncionario.MoveNext()

        Loop

        ' The shared sncFuncionario is closed only after the loop, because every iteration reads
        ' from the same open record set.
        sncFuncionario.Close()

    End Sub

End Class
