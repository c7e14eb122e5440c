' Provides lookups and conversions for a record layout called CALBEFEN, drawn from the GP payroll
' database: sex and disability code mapping, a worker's spouse and youngest eligible dependent,
' age, pension-fund membership and plan, career type, pension origin, and monthly contribution,
' base and raise values as zero-padded text. Several methods load a query or a whole table into a
' class-level container on first use and then scan it in memory by registration (cdMatricula) and
' contract sequence (sqContrato). The dependent and spouse caches are set back to Nothing after
' each call, so the next call reloads them; the fund caches stay loaded for the object's life. The
' other methods query through supCreateRecordset and overwrite the shared globals glbSQL and
' glbSnapShot.
Imports SULibrary
Friend Class clsCalbefenUtil

    Dim loccdOrgao As String = ""
    Dim LocNivel As Short
    Dim locTeste As String = ""
    ''' <summary>
    ''' Both are filled by LeDependente: 0 when no dependent qualifies, otherwise that dependent's
    ''' birth date. This one holds the youngest dependent with GP disability code 1;
    ''' locDtNascimentoCacula holds the youngest with code 2.
    ''' </summary>
    Private locDtNascimentoCaculaInvalido As Object
    Private locDtNascimentoCacula As Object
    ''' <summary>
    ''' Whole HistoricoFundoPrevidencia table, loaded once by ObterDadosFuncFundoPrev and kept for
    ''' the life of this object.
    ''' </summary>
    Dim locContainerHistFundoprev As clsContainer
    ''' <summary>
    ''' Whole TIPOFUNDOPREVIDENCIA table, loaded once by ObterComposicaoMassa and kept for later
    ''' calls.
    ''' </summary>
    Dim locContainerTpFundoPrev As clsContainer
    ''' <summary>
    ''' Spouse rows for one worker; ObterDadosConjuge loads it and sets it back to Nothing before
    ''' returning.
    ''' </summary>
    Dim locContainerConjuge As clsContainer
    ''' <summary>
    ''' Dependent rows for all workers; ObterDtNascimentoDepMaisNovo loads it and sets it back to
    ''' Nothing before returning.
    ''' </summary>
    Dim locContainerDepNovo As clsContainer
    ''' <summary>
    ''' Disabled-dependent rows for all workers; ObterDtNascimentoDepMaisNovoComDeficiencia loads it
    ''' and keeps it after returning.
    ''' </summary>
    Dim locContainerDepNovoDef As clsContainer

    ''' <summary>
    ''' Maps the GP sex code "M" to 2 and "F" to 1; any other value, including an empty string,
    ''' returns 0.
    ''' </summary>
    Public Function ObterSexoCalbefen(ByVal parSexoGP As String) As Short
        Dim sexoCalbefen As Short = 0
        If parSexoGP = "M" Then
            sexoCalbefen = 2
        ElseIf parSexoGP = "F" Then
            sexoCalbefen = 1
        End If
        Return sexoCalbefen
    End Function

    ''' <summary>
    ''' Translates the GP flag into CALBEFEN codes: GP 1 becomes 2, and every other value (0, 2 or
    ''' anything else) becomes 1, so the output is never 0.
    ''' </summary>
    Public Function ObterDeficienciaCALBEFEN(cdDeficienciaGP As Short) As Short
        Dim defCalbefen As Short = 0

        If cdDeficienciaGP = 1 Then 'No GP deficiência sim = 1
            defCalbefen = 2
        Else
            defCalbefen = 1
        End If

        Return defCalbefen
    End Function

    ''' <summary>
    ''' Scans the dependents passed in and keeps the one with the lowest age at the competence date
    ''' among those still within their own idadeLimite. Returns a single-record container with
    ''' PossuiDep, DtNascimento and DefCalbefen filled.
    ''' </summary>
    Private Function ObterContainerDadosDepMaisNovo(ByVal parContainer As clsContainer,
                                                    ByVal pardtCompetencia As Date) As clsContainer

        Dim dtNasc As Date
        Dim idadeAux As Short
        Dim menorIdade As Short = 0
        Dim containerRetorno = New clsContainer
        ' PossuiDep starts as False so callers can test it even when no row qualifies;
        ' DtNascimento and DefCalbefen are then left unset.
        containerRetorno.Fields("PossuiDep").AsBoolean = False

        parContainer.MoveFirst()
        While Not parContainer.EOF  'Percorre todos os dependentes para pegar o mais novo

            dtNasc = parContainer.Fields("dtNascimentoDep").AsDate
            ' Age in completed years on the competence date, from CalcularIdade.
            idadeAux = CalcularIdade(dtNasc, pardtCompetencia)

            ' An age equal to the limit still qualifies, because the test is <=.
            If idadeAux <= parContainer.Fields("idadeLimite").AsInteger Then 'Verifica se regra de interesse

                ' menorIdade = 0 marks that nothing has been stored yet.
                If menorIdade = 0 Then 'é o primeiro dependente encontrado

                    menorIdade = idadeAux

                    containerRetorno.Fields("PossuiDep").AsBoolean = True
                    containerRetorno.Fields("DtNascimento").AsDate = dtNasc
                    containerRetorno.Fields("DefCalbefen").AsInteger = ObterDeficienciaCALBEFEN(parContainer.Fields("DefDependente").AsInteger)

                ElseIf idadeAux < menorIdade Then  'Já existe um dependente encontrado, este é mais novo

                    menorIdade = idadeAux

                    containerRetorno.Fields("DtNascimento").AsDate = dtNasc
                    containerRetorno.Fields("DefCalbefen").AsInteger = ObterDeficienciaCALBEFEN(parContainer.Fields("DefDependente").AsInteger)

                End If


            End If

            parContainer.MoveNext()
        End While

        Return containerRetorno
    End Function

    ''' <summary>
    ''' Loads dependents that have verba 1158 and have not passed their age limit at the end of the
    ''' competence month. It copies the rows for the given registration and contract into a work
    ''' container and passes them to ObterContainerDadosDepMaisNovo to pick the youngest.
    ''' </summary>
    Public Function ObterDtNascimentoDepMaisNovo(ByVal parCdMatricula As Integer,
                                                  ByVal parSqContrato As Short,
                                                  ByVal pardtCompetencia As Date) As clsContainer

        Dim sqlBuscaAux As String = ""
        Dim containerDepAux = New clsContainer()
        Dim containerRetornoAux = New clsContainer()
        Dim dataComparacao As Date

        ' Adds one month, then subtracts one day. When pardtCompetencia is the first of a month
        ' this gives that month's last day: 01/02 becomes 01/03 and then the last day of February
        ' (28 or 29).
        dataComparacao = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, pardtCompetencia))

        ' locContainerDepNovo is set to Nothing at the end of every call, so this query runs on
        ' every call and returns rows for all workers; the filter by registration and contract
        ' happens in the loop below.
        If locContainerDepNovo Is Nothing Then
            sqlBuscaAux = "       SELECT depVerba.CdPessoa as pessoaTitular "
            sqlBuscaAux = sqlBuscaAux & "       ,depVerba.NrIdadeLimite as idadeLimite "
            sqlBuscaAux = sqlBuscaAux & "       ,PESDEP.DtNascimento as dtNascimentoDep "
            sqlBuscaAux = sqlBuscaAux & "       ,PESDEP.CdDeficiente as DefDependente "
            sqlBuscaAux = sqlBuscaAux & "       , depVerba.CdMatricula "
            sqlBuscaAux = sqlBuscaAux & "       , depVerba.SqContrato "
            sqlBuscaAux = sqlBuscaAux & "  FROM DependenteVerba  depVerba"
            sqlBuscaAux = sqlBuscaAux & " INNER JOIN DEPENDENTE DEP ON  DEP.CdDependente =  depVerba.CdDependente"
            sqlBuscaAux = sqlBuscaAux & "                            AND DEP.CdPessoa = depVerba.CdPessoa"
            sqlBuscaAux = sqlBuscaAux & "  INNER JOIN PESSOA PESDEP ON PESDEP.CdPessoa =  DEP.cdPessoaDependente"
            sqlBuscaAux = sqlBuscaAux & "  INNER JOIN INSTALACAODEPENDENTE instDep on instDep.cdVerba = depVerba.CdVerba "
            sqlBuscaAux = sqlBuscaAux & "    WHERE depVerba.CdVerba = 1158"
            ' The date is joined into the SQL as text. With InLimite 'P' the date the dependent
            ' reaches the limit age must fall after dataComparacao; with 'A' (next line) it may
            ' also be equal to it.
            sqlBuscaAux = sqlBuscaAux & "   and ((DATEADD(year, depVerba.NrIdadeLimite, PesDep.dtNascimento) > " & dataComparacao & " and instDep.InLimite = 'P') "
            sqlBuscaAux = sqlBuscaAux & "   Or (DATEADD(year, depVerba.NrIdadeLimite, PesDep.dtNascimento) >= " & dataComparacao & " and instDep.InLimite = 'A')) "
            locContainerDepNovo = New clsContainer
            locContainerDepNovo.LoadFromSQL(sqlBuscaAux, glbDatabaseEmpresaODBC, 0, False)


        End If
        locContainerDepNovo.MoveFirst()
        While Not locContainerDepNovo.EOF
            ' Both the registration and the contract sequence must match; rows of other contracts
            ' of the same worker are skipped.
            If locContainerDepNovo.Fields("CdMatricula").AsInteger = parCdMatricula And locContainerDepNovo.Fields("SqContrato").AsInteger = parSqContrato Then
                ' Each match becomes a new row in containerDepAux, with the field names that
                ' ObterContainerDadosDepMaisNovo reads.
                containerDepAux.Insert()
                containerDepAux.Fields("pessoaTitular").AsInteger = locContainerDepNovo.Fields("pessoaTitular").AsInteger
                containerDepAux.Fields("idadeLimite").AsInteger = locContainerDepNovo.Fields("idadeLimite").AsInteger
                containerDepAux.Fields("DefDependente").AsInteger = locContainerDepNovo.Fields("DefDependente").AsInteger
                containerDepAux.Fields("dtNascimentoDep").AsDate = locContainerDepNovo.Fields("dtNascimentoDep").AsDate
            End If
            locContainerDepNovo.MoveNext()
        End While


        containerRetornoAux = ObterContainerDadosDepMaisNovo(containerDepAux, pardtCompetencia)

        ' Clears the cache so the next call runs the query again with its own competence date.
        locContainerDepNovo = Nothing

        Return containerRetornoAux

    End Function

    ''' <summary>
    ''' Same flow as ObterDtNascimentoDepMaisNovo, but the join keeps only dependents whose GP
    ''' disability code is 1. The cache is not cleared here, so later calls on the same object reuse
    ''' the rows loaded by the first call, which were filtered with that call's dataComparacao.
    ''' </summary>
    Public Function ObterDtNascimentoDepMaisNovoComDeficiencia(ByVal parCdMatricula As Integer,
                                                               ByVal parSqContrato As Short,
                                                               ByVal pardtCompetencia As Date) As clsContainer


        Dim sqlBuscaAux As String = ""
        Dim containerDepAux = New clsContainer()
        Dim containerRetornoAux = New clsContainer()
        Dim dataComparacao As Date

        dataComparacao = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, pardtCompetencia))

        If locContainerDepNovoDef Is Nothing Then
            sqlBuscaAux = "       SELECT depVerba.CdPessoa as pessoaTitular "
            sqlBuscaAux = sqlBuscaAux & "       ,depVerba.NrIdadeLimite as idadeLimite "
            sqlBuscaAux = sqlBuscaAux & "       ,PESDEP.DtNascimento as dtNascimentoDep "
            sqlBuscaAux = sqlBuscaAux & "       , PESDEP.CdDeficiente as DefDependente "
            sqlBuscaAux = sqlBuscaAux & "       , depVerba.CdMatricula "
            sqlBuscaAux = sqlBuscaAux & "       , depVerba.SqContrato "
            sqlBuscaAux = sqlBuscaAux & "  FROM DependenteVerba  depVerba"
            sqlBuscaAux = sqlBuscaAux & " INNER JOIN DEPENDENTE DEP ON  DEP.CdDependente =  depVerba.CdDependente"
            sqlBuscaAux = sqlBuscaAux & "                          AND DEP.CdPessoa = depVerba.CdPessoa"
            sqlBuscaAux = sqlBuscaAux & "  INNER JOIN PESSOA PESDEP ON PESDEP.CdPessoa =  DEP.cdPessoaDependente"
            ' Limits the rows to dependents whose PESSOA record has CdDeficiente 1.
            sqlBuscaAux = sqlBuscaAux & "                          AND PESDEP.CdDeficiente =  1"
            sqlBuscaAux = sqlBuscaAux & "  INNER JOIN INSTALACAODEPENDENTE instDep on instDep.cdVerba = depVerba.CdVerba "
            sqlBuscaAux = sqlBuscaAux & "    WHERE depVerba.CdVerba = 1158"
            sqlBuscaAux = sqlBuscaAux & "   and ((DATEADD(year, depVerba.NrIdadeLimite, PesDep.dtNascimento) > " & dataComparacao & " and instDep.InLimite = 'P') "
            sqlBuscaAux = sqlBuscaAux & "   Or (DATEADD(year, depVerba.NrIdadeLimite, PesDep.dtNascimento) >= " & dataComparacao & " and instDep.InLimite = 'A')) "
            locContainerDepNovoDef = New clsContainer
            locContainerDepNovoDef.LoadFromSQL(sqlBuscaAux, glbDatabaseEmpresaODBC, 0, False)
        End If
        locContainerDepNovoDef.MoveFirst()
        While Not locContainerDepNovoDef.EOF
            If locContainerDepNovoDef.Fields("CdMatricula").AsInteger = parCdMatricula And locContainerDepNovoDef.Fields("SqContrato").AsInteger = parSqContrato Then
                containerDepAux.Insert()
                containerDepAux.Fields("pessoaTitular").AsInteger = locContainerDepNovoDef.Fields("pessoaTitular").AsInteger
                containerDepAux.Fields("idadeLimite").AsInteger = locContainerDepNovoDef.Fields("idadeLimite").AsInteger
                containerDepAux.Fields("DefDependente").AsInteger = locContainerDepNovoDef.Fields("DefDependente").AsInteger
                containerDepAux.Fields("dtNascimentoDep").AsDate = locContainerDepNovoDef.Fields("dtNascimentoDep").AsDate
            End If
            locContainerDepNovoDef.MoveNext()

        End While

        Return ObterContainerDadosDepMaisNovo(containerDepAux, pardtCompetencia)

    End Function

    ''' <summary>
    ''' Builds DTINT_FC_BASE, the last birthday on or before the competence date, then counts years
    ''' from the birth date to it. The dates are built as day/month/year text, so parsing them
    ''' depends on a day-first date format.
    ''' </summary>
    Public Function CalcularIdade(ByVal DTNasc As Date, ByVal pardtCompetencia As Date) As Short

        Dim idade As Single

        Dim iMESINT_FC_BASE As String
        Dim DTINT_FC_BASE As String

        DTINT_FC_BASE = ""
        iMESINT_FC_BASE = ""

        ' The birthday falls in the competence year when the birth month is earlier, or when it is
        ' the same month and the birth day is not later. Otherwise it falls in the year before.
        If Month(DTNasc) <= Month(pardtCompetencia) Then
            If Month(DTNasc) <> Month(pardtCompetencia) Then
                ' Someone born on 29/02 gets 28/02 as the birthday when the competence year is not
                ' a leap year, so that CDate6 receives a valid date.
                If AnoBisexto(VBLibrary.VB6Methods.Format6(pardtCompetencia, "yyyy", 0, 0)) = False And VBLibrary.VB6Methods.Format6(DTNasc, "DDMM", 0, 0) = "2902" Then
                    DTINT_FC_BASE = VBLibrary.VB6Methods.CDate6("28" & "/" & VBLibrary.VB6Methods.Format6(DTNasc, "MM", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(pardtCompetencia, "yyyy", 0, 0))
                Else
                    DTINT_FC_BASE = VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(DTNasc, "DD/MM", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(pardtCompetencia, "yyyy", 0, 0))
                End If
            ElseIf Day(DTNasc) <= Day(pardtCompetencia) Then
                DTINT_FC_BASE = VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.Format6(DTNasc, "DD/MM", 0, 0) & "/" & VBLibrary.VB6Methods.Format6(pardtCompetencia, "yyyy", 0, 0))
            Else 'dia maior
                ' The birth day is still ahead within the same month, so the last birthday was in
                ' the previous year. Year() takes the year from the formatted competence date, and
                ' 1 is subtracted.
                DTINT_FC_BASE = Day(DTNasc) & "/" & Month(DTNasc) & "/" & Year(VBLibrary.VB6Methods.Format6(pardtCompetencia, "dd/mm/yyyy", 0, 0)) - 1
            End If
        Else
            ' The birth month comes later in the year than the competence month, so the last
            ' birthday was in the previous year.
            DTINT_FC_BASE = Day(DTNasc) & "/" & Month(DTNasc) & "/" & Year(VBLibrary.VB6Methods.Format6(pardtCompetencia, "dd/mm/yyyy", 0, 0)) - 1
        End If

        ' DateDiff with "yyyy" counts calendar-year changes. Because DTINT_FC_BASE has the birth
        ' day and month, this equals completed years. For a birth on 10/05 of year Y and a
        ' competence date of 03/08 of Y+24, the base is 10/05/(Y+24) and the age is 24; for 03/04
        ' of Y+24 the base is 10/05/(Y+23) and the age is 23.
        idade = VBLibrary.VB6VariantMethods.DateDiff6("yyyy", DTNasc, DTINT_FC_BASE, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

        iMESINT_FC_BASE = VBLibrary.VB6VariantMethods.DateDiff6("m", DTINT_FC_BASE, pardtCompetencia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If Day(pardtCompetencia) < Day(DTINT_FC_BASE) Then
            ' Temos que diminuir um mês.
            iMESINT_FC_BASE = iMESINT_FC_BASE - 1
            VBLibrary.VB6VariantMethods.DateDiff6("d", VBLibrary.VB6VariantMethods.DateAdd6("m", -1, Day(DTNasc) & "/" & Month(pardtCompetencia) & "/" & Year(VBLibrary.VB6Methods.Format6(pardtCompetencia, "dd/mm/yyyy", 0, 0))), pardtCompetencia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        ElseIf Day(pardtCompetencia) <> Day(DTINT_FC_BASE) Then
            ' Sabemos que é maior que a data base.
            ' Se o dia de nascimento maior que o dia da data base.
            If Day(pardtCompetencia) > Day(DTINT_FC_BASE) Then
                VBLibrary.VB6VariantMethods.DateDiff6("d", Day(DTNasc) & "/" & Month(pardtCompetencia) & "/" & Year(VBLibrary.VB6Methods.Format6(pardtCompetencia, "dd/mm/yyyy", 0, 0)), pardtCompetencia, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            End If
        End If
        '
        ' Retornamos o valor.
        Return idade
    End Function

    ''' <summary>
    ''' Returns one record with PossuiConjuge, plus DtNascimento and DeficienciaCalbefen when found,
    ''' for dependents of grau 11 of the worker with this registration and contract. With several
    ''' such rows, the last one read overwrites the earlier ones.
    ''' </summary>
    Public Function ObterDadosConjuge(ByVal cdMatricula As Integer, ByVal sqContrato As Short) As clsContainer
        Dim sqlBuscaConge As String
        Dim containerAux As clsContainer
        Dim containerTmp = New clsContainer()
        sqlBuscaConge = ""

        ' The query already filters by registration and contract, and the cache is cleared at the
        ' end, so every call reads the database.
        If locContainerConjuge Is Nothing Then
            sqlBuscaConge = " SELECT PESSOADEP.DtNascimento, PESSOADEP.CdDeficiente,FUNC.cdMatricula,FUNC.SqContrato "
            sqlBuscaConge = sqlBuscaConge & " FROM FUNCIONARIO FUNC "
            sqlBuscaConge = sqlBuscaConge & " INNER JOIN DEPENDENTE DEP ON DEP.CdPessoa =  FUNC.CdPessoa"
            sqlBuscaConge = sqlBuscaConge & "                        AND DEP.CdGrauDependencia = 11 "
            sqlBuscaConge = sqlBuscaConge & " INNER JOIN PESSOA PESSOADEP ON PESSOADEP.CdPessoa = DEP.cdPessoaDependente"
            sqlBuscaConge = sqlBuscaConge & " WHERE FUNC.cdMatricula = " & cdMatricula
            sqlBuscaConge = sqlBuscaConge & " AND FUNC.sqContrato = " & sqContrato
            locContainerConjuge = New clsContainer
            locContainerConjuge.LoadFromSQL(sqlBuscaConge, glbDatabaseEmpresaODBC, 0, False)
        End If
        containerTmp.Fields("PossuiConjuge").AsBoolean = False
        locContainerConjuge.MoveFirst()
        While Not locContainerConjuge.EOF
            ' The disability is stored already converted by ObterDeficienciaCALBEFEN: GP 1 becomes
            ' 2, anything else becomes 1.
            containerTmp.Fields("DeficienciaCalbefen").AsInteger = ObterDeficienciaCALBEFEN(locContainerConjuge.Fields("CdDeficiente").AsInteger)
            containerTmp.Fields("DtNascimento").AsDate = locContainerConjuge.Fields("DtNascimento").AsDate
            containerTmp.Fields("PossuiConjuge").AsBoolean = True

            locContainerConjuge.MoveNext()

        End While

        containerAux = containerTmp

        locContainerConjuge = Nothing
        Return containerAux
    End Function

    ''' <summary>
    ''' Reads vlComplemento of verba 1158 with tpCalculo 9 for this registration, contract and
    ''' competence date. Returns 0 when no row exists.
    ''' </summary>
    Public Function ObterNumeroDependente(ByVal PcdMatricula As Integer, ByVal pSqContrato As Short, ByVal pDtCompentencia As Date) As Short

        Dim sqlNumDep As String = "     SELECT top 1 vlComplemento "
        Dim ContainerAux = New clsContainer
        ObterNumeroDependente = 0
        sqlNumDep = sqlNumDep & " FROM FICHAFINANCEIRA"
        sqlNumDep = sqlNumDep & " WHERE cdMatricula = " & PcdMatricula
        sqlNumDep = sqlNumDep & "  AND sqContrato = " & pSqContrato
        sqlNumDep = sqlNumDep & "  AND tpCalculo = 9"
        sqlNumDep = sqlNumDep & "  AND cdverba  = 1158"
        ' The date goes into the SQL as a #mm/dd/yyyy# literal, so the day of pDtCompentencia must
        ' match the stored dtCompetencia exactly.
        sqlNumDep = sqlNumDep & "  AND dtCompetencia = #" & VBLibrary.VB6Methods.Format6(pDtCompentencia, "mm/dd/yyyy", 0, 0) & "# "

        ContainerAux.LoadFromSQL(sqlNumDep, glbDatabaseEmpresaODBC, 0, False)

        ' Any nonzero row count counts as True; with TOP 1 it is at most 1.
        If ContainerAux.Count Then
            ObterNumeroDependente = ContainerAux.Fields("vlComplemento").AsInteger
        End If

    End Function


    ''' <summary>
    ''' Returns cdTipoPlano of the first TIPOFUNDOPREVIDENCIA row whose cdFundoPrevidencia equals
    ''' the argument, or 0 when none matches. The table is read from the database only on the first
    ''' call for this object.
    ''' </summary>
    Public Function ObterComposicaoMassa(ByVal parCdfundoPrev As Short) As Short
        Dim sqlBuscaCadastro As String
        sqlBuscaCadastro = ""

        ObterComposicaoMassa = 0
        If locContainerTpFundoPrev Is Nothing Then
            locContainerTpFundoPrev = New clsContainer()
            sqlBuscaCadastro = " SELECT * FROM  TIPOFUNDOPREVIDENCIA "

            locContainerTpFundoPrev.LoadFromSQL(sqlBuscaCadastro, glbDatabaseEmpresaODBC, 0, False)
        End If
        locContainerTpFundoPrev.MoveFirst()
        While Not locContainerTpFundoPrev.EOF
            If locContainerTpFundoPrev.Fields("cdFundoPrevidencia").AsInteger = parCdfundoPrev Then
                ObterComposicaoMassa = locContainerTpFundoPrev.Fields("cdTipoPlano").AsInteger
                Exit While
            End If
            locContainerTpFundoPrev.MoveNext()
        End While

    End Function

    ''' <summary>
    ''' Returns one record with ehFundoPrev and CdFundoPrev. The defaults are False and 0, and they
    ''' are replaced by the first history row of this registration and contract that covers the
    ''' competence date.
    ''' </summary>
    Public Function ObterDadosFuncFundoPrev(ByVal PcdMatricula As Integer,
                                            ByVal pSqContrato As Integer,
                                            ByVal pDtCompetencia As Date) As clsContainer


        Dim SQL As String = ""
        Dim dtInicioFundo, dtFimFundo As Date
        Dim ContainerAux = New clsContainer()
        ' Insert() creates the single row before the defaults are written.
        ContainerAux.Insert()
        ContainerAux.Fields("ehFundoPrev").AsBoolean = False
        ContainerAux.Fields("CdFundoPrev").AsInteger = 0
        ' The full history for all workers is loaded once and searched in memory on every later
        ' call.
        If locContainerHistFundoprev Is Nothing Then
            locContainerHistFundoprev = New clsContainer()
            'Verifica se o funcionário é FUNDO_PREVIDENCIÁRIO
            SQL = "SELECT * FROM HistoricoFundoPrevidencia"
            locContainerHistFundoprev.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)
        End If
        locContainerHistFundoprev.MoveFirst()
        While Not locContainerHistFundoprev.EOF
            If locContainerHistFundoprev.Fields("cdMatricula").AsInteger = PcdMatricula And locContainerHistFundoprev.Fields("sqContrato").AsInteger = pSqContrato Then

                dtInicioFundo = locContainerHistFundoprev.Fields("DtInicio").AsDate
                dtFimFundo = locContainerHistFundoprev.Fields("DtFim").AsDate

                ' Dates are compared as yyyymmdd text, which sorts in the same order as the
                ' calendar. And binds tighter than Or, so a row whose DtFim reads as empty matches
                ' whatever its DtInicio.
                If VBLibrary.VB6Methods.Format6(pDtCompetencia, "yyyymmdd", 0, 0) >= VBLibrary.VB6Methods.Format6(dtInicioFundo, "yyyymmdd", 0, 0) And
                    VBLibrary.VB6Methods.Format6(pDtCompetencia, "yyyymmdd", 0, 0) <= VBLibrary.VB6Methods.Format6(dtFimFundo, "yyyymmdd", 0, 0) Or
                    (locContainerHistFundoprev.Fields("DtFim").AsString = "") Then
                    'Encotrou um registro de fundo previdenciário ativo na competencia
                    ContainerAux.Fields("ehFundoPrev").AsBoolean = True
                    ContainerAux.Fields("CdFundoPrev").AsInteger = locContainerHistFundoprev.Fields("cdFundoPrevidencia").AsInteger
                    ' Returns at once, so later history rows that also match are not looked at.
                    ObterDadosFuncFundoPrev = ContainerAux
                    Exit Function
                End If
            End If
            locContainerHistFundoprev.MoveNext()
        End While

        ObterDadosFuncFundoPrev = ContainerAux

    End Function

    ''' <summary>
    ''' Returns a career code from AtSaseCargo.TpCargo, looked up by the origin cargo id when it is
    ''' positive and otherwise by the contract's cargo code. TpCargo 1 gives 2, 2 gives 1, 4 gives 4
    ''' and 5 gives 3; any other value, a missing row or a failed query leaves the default 3.
    ''' </summary>
    Public Function BuscaCarreiraQueSeDeuAposentadoria(ByVal pCargoContrato As Integer, ByVal pidCargoOrigemAposentadoria As Integer) As Short
        Dim Sql As String = ""

        BuscaCarreiraQueSeDeuAposentadoria = 3

        If pidCargoOrigemAposentadoria > 0 Then
            Sql = "SELECT AtSaseCargo.TpCargo FROM AtSaseCargo"
            Sql = Sql & " inner join Cargo on cargo.cdcargo = AtSaseCargo.cdCargo"
            Sql = Sql & " WHERE Cargo.id = " & Val(pidCargoOrigemAposentadoria)
        Else
            Sql = "SELECT TpCargo FROM AtSaseCargo WHERE CDCARGO = " & pCargoContrato
        End If


        ' A return value of -1 is treated as success, with the rows in the shared glbSnapShot;
        ' only then is the snapshot read and closed.
        If supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
            ' Existe cargo
            If glbSnapShot.EOF = False Then
                If glbSnapShot("TpCargo").Value = 1 Then ' Magistratura
                    BuscaCarreiraQueSeDeuAposentadoria = 2
                ElseIf glbSnapShot("TpCargo").Value = 2 Then ' Substituto
                    BuscaCarreiraQueSeDeuAposentadoria = 1
                ElseIf glbSnapShot("TpCargo").Value = 4 Then
                    BuscaCarreiraQueSeDeuAposentadoria = CShort(glbSnapShot("TpCargo").Value)
                ElseIf glbSnapShot("TpCargo").Value = 5 Then
                    BuscaCarreiraQueSeDeuAposentadoria = 3
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds a new string one character at a time. Accented vowels, ç, ñ, º and ª of either case
    ''' become a plain letter; other characters outside ASCII 32–126 become spaces; the result is
    ''' uppercased. The output has the same length as the input, e.g. "São nº 5" gives "SAO NO 5".
    ''' </summary>
    Public Function funTiraAcentuacao(ByVal pLinha) As Object
        Dim locLetra As String
        Dim locLinha As String
        Dim x As Short
        Dim intTamLetra As Short ' Total de Caracteres (tamanho) da linha

        locLetra = ""
        locLinha = ""


        intTamLetra = VBLibrary.VB6Methods.Len6(pLinha) ' Total de Caracteres (tamanho) da linha

        For x = 1 To intTamLetra
            On Error GoTo Err_Uti01_00

            On Error Resume Next

            ' Carrega Um Caractere da Linha
            locLetra = Mid(pLinha, x, 1)

            Select Case locLetra

                Case "á", "à", "â", "ä", "ã"
                    locLetra = "A"

                Case "Á", "À", "Â", "Ä", "Ã"
                    locLetra = "A"

                Case "é", "è", "ê", "ë"
                    locLetra = "E"

                Case "É", "È", "Ê", "Ë"
                    locLetra = "E"

                Case "í", "ì", "î", "ï"
                    locLetra = "I"

                Case "Í", "Ì", "Î", "Ï"
                    locLetra = "I"

                Case "ó", "ò", "ô", "ö", "õ"
                    locLetra = "O"

                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    locLetra = "O"

                Case "ú", "ù", "û", "ü"
                    locLetra = "U"

                Case "Ú", "Ù", "Û", "Ü"
                    locLetra = "U"

                Case "ý", "ÿ"
                    locLetra = "Y"

                Case "Ý"
                    locLetra = "Y"

                Case "ç"
                    locLetra = "C"

                Case "Ç"
                    locLetra = "C"

                Case "ñ"
                    locLetra = "N"

                Case "Ñ"
                    locLetra = "N"

                Case "º"
                    locLetra = "O"

                Case "ª"
                    locLetra = "A"

                Case Else
                    ' Printable ASCII characters are kept as they are; UCase at the end uppercases
                    ' any lowercase letters among them.
                    If Asc(locLetra) > 31 And Asc(locLetra) < 127 Then
                    Else
                        locLetra = " "
                    End If

            End Select

            locLinha = locLinha & locLetra


        Next

        funTiraAcentuacao = UCase(locLinha)

        Exit Function

' When control reaches this handler, a message box is shown and the function returns Nothing.
Err_Uti01_00:

        supSMsgBox("Ocorreu um erro na conversão da acentuação.", vbExclamation + vbOKOnly)

    End Function

    ''' <summary>
    ''' Reads ORIGEM_PENSAO from AtSaseCadastro for the titular's registration and contract first.
    ''' Only when that returns no row does it read the pensioner's own registration and contract. A
    ''' missing row, a NULL value or a failed query gives 0.
    ''' </summary>
    Public Function BuscaOrigemDaPensao(ByVal PcdMatricula As Integer, ByVal pSqContrato As Integer, ByVal pcdMatriculaTitular As Integer, ByVal psqContratoTitular As Integer) As Short
        Dim SQL As String = "SELECT ORIGEM_PENSAO FROM AtSaseCadastro "
        'Monta o select com os dados do funcionário
        BuscaOrigemDaPensao = 0
        If supCreateRecordset(SQL & " where cdmatricula =  " & Val(pcdMatriculaTitular) & " and sqcontrato = " & Val(psqContratoTitular), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
            If glbSnapShot.EOF = True Then
                ' This second query replaces glbSnapShot, so the EOF test and the read below apply
                ' to the pensioner's own row.
                If supCreateRecordset("SELECT ORIGEM_PENSAO FROM AtSaseCadastro " & " where cdmatricula =  " & Val(PcdMatricula) & " and sqcontrato = " & Val(pSqContrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) = -1 Then
                    If glbSnapShot.EOF = True Then
                    End If
                Else
                    Exit Function
                End If
            End If

            If glbSnapShot.EOF = False Then
                ' Existe CALBEFEN
                If IsNull(glbSnapShot("ORIGEM_PENSAO").Value) = False Then
                    BuscaOrigemDaPensao = CShort(glbSnapShot("ORIGEM_PENSAO").Value)
                End If
            End If
            glbSnapShot.Close()
        End If

    End Function


    ''' <summary>
    ''' Fills locDtNascimentoCacula and locDtNascimentoCaculaInvalido from two queries that each
    ''' take the youngest dependent with verba 1158 and a birth date. The first uses disability code
    ''' 2 and the second code 1. Active files also accept grau codes 31 and 32.
    ''' </summary>
    Public Sub LeDependente(ByVal parTipo As enuTipoArquivo, ByVal snpFuncionario As VBLibrary.DAORecordset, ByVal locDtCompetencia As String)

        Dim strSQL As String = " SELECT TOP 1  "
        Dim Deps As New clsContainer
        ' Both fields are reset first, so they stay 0 whenever a query fails or no dependent
        ' qualifies.
        locDtNascimentoCaculaInvalido = 0
        locDtNascimentoCacula = 0
        strSQL = strSQL & "        d.cdPessoaDependente,  "
        strSQL = strSQL & "        pd.dtNascimento, "
        strSQL = strSQL & "        dv.nrIdadeLimite "
        strSQL = strSQL & "   FROM Dependente d "
        strSQL = strSQL & "  INNER JOIN Pessoa p ON p.cdPessoa = d.cdPessoa "
        strSQL = strSQL & "  INNER JOIN Pessoa pd ON pd.CdPessoa = d.cdPessoaDependente "
        strSQL = strSQL & "  INNER JOIN DependenteVerba dv ON dv.cdPessoa = d.cdPessoa "
        strSQL = strSQL & "                               AND dv.cdDependente = d.cdDependente "
        strSQL = strSQL & "                               AND dv.cdVerba = 1158 "
        strSQL = strSQL & "  WHERE p.cdPessoa = " & snpFuncionario("cdPessoa").Value
        If parTipo = enuTipoArquivo.enuAtivo Then
            strSQL = strSQL & " AND d.cdGrauDependencia IN (21, 22, 23, 31, 32) "
        Else
            strSQL = strSQL & " AND d.cdGrauDependencia IN (21, 22, 23) "
        End If
        strSQL = strSQL & "    AND pd.cdDeficiente = 2 "
        strSQL = strSQL & "    AND pd.dtNascimento IS NOT NULL "
        ' Newest birth date first, so TOP 1 gives the youngest dependent; only that one row is
        ' tested, and older dependents are not tried.
        strSQL = strSQL & "  ORDER BY pd.dtNascimento DESC "

        ' The second query runs only if this first load succeeds.
        If Deps.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            If Deps.EOF = False Then
                ' locDtCompetencia is month/year text; prefixing "01/" gives the first of the
                ' month, and adding a month then subtracting a day gives its last day. The
                ' dependent qualifies when the date they reach nrIdadeLimite is later than that
                ' day, compared as YYYYMMDD text.
                If VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("YYYY", Deps.FieldByName("nrIdadeLimite").AsInteger, Deps.FieldByName("dtNascimento").AsDate), "YYYYMMDD", 0, 0) > VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("D", -1, VBLibrary.VB6VariantMethods.DateAdd6("M", 1, "01/" & locDtCompetencia)), "YYYYMMDD", 0, 0) Then
                    locDtNascimentoCacula = (Deps.FieldByName("dtNascimento").AsDate)
                End If
            End If

            strSQL = " SELECT TOP 1  "
            strSQL = strSQL & "        d.cdPessoaDependente,  "
            strSQL = strSQL & "        pd.dtNascimento, "
            strSQL = strSQL & "        dv.nrIdadeLimite "
            strSQL = strSQL & "   FROM Dependente d "
            strSQL = strSQL & "  INNER JOIN Pessoa p ON p.cdPessoa = d.cdPessoa "
            strSQL = strSQL & "  INNER JOIN Pessoa pd ON pd.CdPessoa = d.cdPessoaDependente "
            strSQL = strSQL & "  INNER JOIN DependenteVerba dv ON dv.cdPessoa = d.cdPessoa "
            strSQL = strSQL & "                               AND dv.cdDependente = d.cdDependente "
            strSQL = strSQL & "                               AND dv.cdVerba = 1158 "
            strSQL = strSQL & "  WHERE p.cdPessoa = " & snpFuncionario("cdPessoa").Value
            If parTipo = enuTipoArquivo.enuAtivo Then
                strSQL = strSQL & " AND d.cdGrauDependencia IN (21, 22, 23, 31, 32) "
            Else
                strSQL = strSQL & " AND d.cdGrauDependencia IN (21, 22, 23) "
            End If
            strSQL = strSQL & "    AND pd.cdDeficiente = 1 "
            strSQL = strSQL & "    AND pd.dtNascimento IS NOT NULL "
            strSQL = strSQL & "  ORDER BY pd.dtNascimento DESC "

            ' Deps is reused for the code-1 query; its rows replace those of the first query.
            If Deps.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
                If Deps.EOF = False Then
                    If VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("YYYY", Deps.FieldByName("nrIdadeLimite").AsInteger, Deps.FieldByName("dtNascimento").AsDate), "YYYYMMDD", 0, 0) > VBLibrary.VB6Methods.Format6(VBLibrary.VB6VariantMethods.DateAdd6("D", -1, VBLibrary.VB6VariantMethods.DateAdd6("M", 1, "01/" & locDtCompetencia)), "YYYYMMDD", 0, 0) Then
                        locDtNascimentoCaculaInvalido = (Deps.FieldByName("dtNascimento").AsDate)
                    End If
                End If
                Deps = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds up the positive vlMensal values, with tpCalculo 9 at the competence date, of the fund's
    ''' payroll-deduction verba and its vacation-deduction verba; UNION ALL keeps rows from both.
    ''' Returns the total in hundredths as ten zero-padded digits, e.g. 123.45 + 10.00 = 133.45
    ''' gives "0000013345"; no rows gives "0000000000".
    ''' </summary>
    Public Function ObterValorMensalContribuicao(ByVal cdMatricula As Integer, ByVal sqContrato As Short, ByVal locDtCompetencia As String) As String

        Dim rst As VBLibrary.DAORecordset
        Dim vlTotal As Decimal = 0

        glbSQL = "SELECT ff.vlMensal from TIPOFUNDOPREVIDENCIA tf "
        glbSQL = glbSQL & " INNER JOIN historicofundoprevidencia HF ON (HF.cdFundoPrevidencia = tf.cdFundoPrevidencia) "
        glbSQL = glbSQL & " INNER JOIN fichafinanceira ff ON (ff.cdverba = tf.cdVerbaDescFolha) "
        glbSQL = glbSQL & " WHERE HF.cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " AND HF.sqContrato = " & sqContrato
        glbSQL = glbSQL & " AND  FF.cdMatricula =  HF.cdMatricula "
        glbSQL = glbSQL & " AND  FF.sqContrato =  HF.sqContrato "
        glbSQL = glbSQL & " AND ff.tpCalculo = 9 "
        glbSQL = glbSQL & " AND ff.dtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " UNION ALL "

        glbSQL = glbSQL & "SELECT ff.vlMensal from TIPOFUNDOPREVIDENCIA tf "
        glbSQL = glbSQL & " INNER JOIN historicofundoprevidencia HF ON (HF.cdFundoPrevidencia = tf.cdFundoPrevidencia) "
        glbSQL = glbSQL & " INNER JOIN fichafinanceira ff ON (ff.cdverba = tf.cdVerbaDescFerias) "
        glbSQL = glbSQL & " WHERE HF.cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " AND HF.sqContrato = " & sqContrato
        glbSQL = glbSQL & " AND  FF.cdMatricula =  HF.cdMatricula "
        glbSQL = glbSQL & " AND  FF.sqContrato =  HF.sqContrato "
        glbSQL = glbSQL & " AND ff.tpCalculo = 9 "
        glbSQL = glbSQL & " AND ff.dtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

        ' This overload takes rst as the output recordset, and any nonzero return is treated as
        ' success.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) <> 0 Then
            If Not rst.EOF Then
                While Not rst.EOF

                    ' Zero and negative values are left out of the total.
                    If rst("vlMensal").Value > 0 Then
                        vlTotal = vlTotal + rst("vlMensal").Value
                    End If

                    rst.MoveNext()
                End While
            End If
            rst.Close()
        End If

        ObterValorMensalContribuicao = VBLibrary.VB6Methods.Format6(vlTotal * 100, VBLibrary.VB6Methods.String6(10, "0"), 0, 0)

    End Function

    ''' <summary>
    ''' Same as ObterValorMensalContribuicao but sums vlBaseCalculo from the fund's payroll-base and
    ''' vacation-base verbas. The total is in hundredths, ten digits wide, e.g. 2500.00 gives
    ''' "0000250000".
    ''' </summary>
    Public Function ObterBaseCalculoMensal(ByVal cdMatricula As Integer, ByVal sqContrato As Short, ByVal locDtCompetencia As String) As String

        Dim rst As VBLibrary.DAORecordset
        Dim vlTotal As Decimal = 0

        glbSQL = "SELECT ff.vlBaseCalculo from TIPOFUNDOPREVIDENCIA tf "
        glbSQL = glbSQL & " INNER JOIN historicofundoprevidencia HF ON (HF.cdFundoPrevidencia = tf.cdFundoPrevidencia) "
        glbSQL = glbSQL & " INNER JOIN fichafinanceira ff ON (ff.cdverba = tf.cdVerbaBaseFolha) "
        glbSQL = glbSQL & " WHERE HF.cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " AND HF.sqContrato = " & sqContrato
        glbSQL = glbSQL & " AND  FF.cdMatricula =  HF.cdMatricula "
        glbSQL = glbSQL & " AND  FF.sqContrato =  HF.sqContrato "
        glbSQL = glbSQL & " AND ff.tpCalculo = 9 "
        glbSQL = glbSQL & " AND ff.dtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " UNION ALL "

        glbSQL = glbSQL & "SELECT ff.vlBaseCalculo from TIPOFUNDOPREVIDENCIA tf "
        glbSQL = glbSQL & " INNER JOIN historicofundoprevidencia HF ON (HF.cdFundoPrevidencia = tf.cdFundoPrevidencia) "
        glbSQL = glbSQL & " INNER JOIN fichafinanceira ff ON (ff.cdverba = tf.cdVerbaBaseFerias) "
        glbSQL = glbSQL & " WHERE HF.cdMatricula = " & cdMatricula
        glbSQL = glbSQL & " AND HF.sqContrato = " & sqContrato
        glbSQL = glbSQL & " AND  FF.cdMatricula =  HF.cdMatricula "
        glbSQL = glbSQL & " AND  FF.sqContrato =  HF.sqContrato "
        glbSQL = glbSQL & " AND ff.tpCalculo = 9 "
        glbSQL = glbSQL & " AND ff.dtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rst) <> 0 Then
            If Not rst.EOF Then
                While Not rst.EOF

                    If rst("vlBaseCalculo").Value > 0 Then
                        vlTotal = vlTotal + rst("vlBaseCalculo").Value
                    End If

                    rst.MoveNext()
                End While
            End If
            rst.Close()
        End If

        ObterBaseCalculoMensal = VBLibrary.VB6Methods.Format6(vlTotal * 100, VBLibrary.VB6Methods.String6(10, "0"), 0, 0)

    End Function

    ''' <summary>
    ''' Returns through the ByRef locValor the sum of vlMensal for every verba listed in
    ''' AtSaseVerbas with cdTipo 3, for this worker, calculation type and competence date. Unlike
    ''' the monthly totals above, negative values are added as well.
    ''' </summary>
    Public Sub ApuraVLPensionista(ByVal snpFuncionario As VBLibrary.DAORecordset,
                                  ByVal CboTipoArquivo As Short,
                                  ByRef locValor As Decimal,
                                  ByVal locTpCalculo As Short,
                                  ByVal locDtCompetencia As String)


        Dim snpEventosFixos As VBLibrary.DAORecordset
        Dim Valor As Double

        ' Reset first, so a failed query leaves 0 in the caller's variable.
        locValor = 0

        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, AtSaseVerbas "
        glbSQL = glbSQL & " WHERE FichaFinanceira.cdVerba = AtSaseVerbas.CdVerba "
        glbSQL = glbSQL & " AND AtSaseVerbas.cdTipo = 3 "
        glbSQL = glbSQL & " AND FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        glbSQL = glbSQL & " AND FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEventosFixos) = -1 Then
            While snpEventosFixos.EOF = False

                locValor = locValor + snpEventosFixos("vlMensal").Value
                snpEventosFixos.MoveNext()

            End While
            snpEventosFixos.Close()

            If CboTipoArquivo = 1 Then

                glbSQL = "SELECT FichaFinanceira.VlMensal"
                glbSQL = glbSQL & " FROM FichaFinanceira "
                glbSQL = glbSQL & " where FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
                glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & locTpCalculo
                glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia = #" & VBLibrary.VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and FichaFinanceira.CdVerba = 1013"

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpEventosFixos) = -1 Then
                    If snpEventosFixos.EOF = False Then
                        Valor = snpEventosFixos("vlMensal").Value
                    End If
                    snpEventosFixos.Close()
                End If

            End If


        End If

    End Sub

    ''' <summary>
    ''' Returns "1" whatever the data.
    ''' </summary>
    Public Function BuscarComposicaoMassa1() As String

        BuscarComposicaoMassa1 = "1"


    End Function

    ''' <summary>
    ''' Returns the argument unchanged unless IsNull reports it as null, in which case it returns
    ''' "1".
    ''' </summary>
    Public Function BuscarComposicaoMassa2(ByVal massa2 As String) As String

        BuscarComposicaoMassa2 = "1"

        If IsNull(massa2) = False Then
            BuscarComposicaoMassa2 = massa2
        End If


    End Function

    ''' <summary>
    ''' Compares the highest salary of the two most recent years in HISTORICOSALARIAL (inMovtoFuncao
    ''' = 0). Returns the rise as a percentage times 100 in four zero-padded digits. It returns
    ''' "0000" when fewer than two years exist or either salary is not positive.
    ''' </summary>
    Public Function CalculaPercentualReajuste(ByVal cdMatricula As Integer, ByVal sqContrato As Short) As String

        Dim snpAux As VBLibrary.DAORecordset
        Dim aliquota As Double = 1.0
        Dim percReajuste As Double = 0.0
        Dim vlSalDA As Double

        CalculaPercentualReajuste = VBLibrary.VB6Methods.String6(4, "0")

        ' One row per year, newest first, so the first row is the latest year and the second row
        ' the year before.
        glbSQL = "SELECT TOP(2) year(DtHistorico), max(vlSalario) as vlSalario " & _
                 " FROM HISTORICOSALARIAL WHERE inMovtoFuncao = 0 and cdMatricula = " & cdMatricula & _
                 " AND SqContrato = " & sqContrato & _
                 " GROUP BY year(DtHistorico) ORDER BY year(DtHistorico) DESC"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpAux) <> 0 Then

            ' The loop body runs once: it reads the latest year's salary, moves to the second row
            ' and exits, leaving the recordset on the previous year.
            While snpAux.EOF = False
                If snpAux("vlSalario").Value > 0 Then
                    vlSalDA = snpAux("vlSalario").Value
                End If

                snpAux.MoveNext()
                Exit While
            End While

            If snpAux.EOF = False AndAlso snpAux("vlSalario").Value > 0 And vlSalDA > 0 Then

                ' Multiplying by aliquota (1.0) leaves the value unchanged. Example: 5500 against
                ' 5000 gives 10%, stored as 1000 and returned as "1000". A fall is clamped to 0. A
                ' rise of 100% or more gives five or more digits, because the format pads but does
                ' not cut.
                percReajuste = ((vlSalDA - snpAux("vlSalario").Value) * aliquota * 100) / snpAux("vlSalario").Value
                If percReajuste < 0 Then
                    percReajuste = 0
                End If
                CalculaPercentualReajuste = VBLibrary.VB6Methods.Format6(percReajuste * 100, VBLibrary.VB6Methods.String6(4, "0"), 0, 0)
            End If

            snpAux.Close()
        End If

        Return CalculaPercentualReajuste

    End Function

    ''' <summary>
    ''' Returns exactly parTamanho characters, padding with spaces or cutting on the right, e.g.
    ''' "ABC" with 5 gives "ABC  ". Because parString is ByRef, a shorter caller variable is itself
    ''' padded with parTamanho extra spaces. When IsNull reports it null, the result is all spaces.
    ''' </summary>
    Public Function TruncarString(ByRef parString As String, ByVal parTamanho As Short) As String
        Dim strRetorno As String
        strRetorno = VBLibrary.VB6Methods.String6(parTamanho, " ")
        If IsNull(parString) = False Then
            If VBLibrary.VB6Methods.Len6(parString) < parTamanho Then
                parString = parString & VBLibrary.VB6Methods.String6(parTamanho, " ")
            End If
            strRetorno = Left(parString, parTamanho)
        End If
        Return strRetorno
    End Function

End Class
