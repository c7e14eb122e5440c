' Rebuilds, inside one database transaction, the health-plan financial records for the previous
' fiscal year from payroll entries already stored in FichaFinanceira: one
' FichaFinanceiraPlanoSaude header per employee and operator, plus one
' FichaFinanceiraPlanoSaudeBenef row per active plan member. The single function walks the
' operator verba setups and expands formula-type verbas into the payroll codes they reference. It
' then totals each employee's company and employee amounts for the year and splits those totals
' across the members active at year end. The company's tpRegimeIR picks the reference month and
' whether the year is matched on competence or payment date. Module-level values such as
' LocArrayVerbas, the loccdVerba codes, locQtidadeRegistros and the glf totals and flag are shared
' with the consistency routine it can call. glbSnapShot carries the result of every query run
' without a named recordset.
Imports GP.Utils
Imports VB = Microsoft.VisualBasic
Imports GP.Global
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modPLANOSAUDE

    ''' <summary>
    ''' Returns -1 when all operators were processed and committed. It returns -95 when no employee
    ''' had records regenerated, and -99 (which takes precedence) when glfAchouInconsistencias is
    ''' True at the end. It returns 0 when a query fails, when an operator's verbas have no
    ''' qualifying payroll, when the consistency check fails, or when an error reaches Erro. A zero
    ''' parcdMatricula leaves the employee filter off so every employee is processed; parsqContrato
    ''' is applied only together with it.
    ''' </summary>
    Public Function fugCargaInicialFichaFinanceiraTodosMes12(Optional parcdMatricula As Integer = 0, Optional parsqContrato As Short = 0, Optional parcdPessoa As Integer = 0, Optional parcdPessoaDep As Integer = 0, Optional pardtMesAno As Date = #12/30/1899#, Optional parcdOperadora As Integer = 0, Optional parEfetuaConsistencia As Boolean = False) As Short
        Dim rtCVerbas As DAORecordset, rtFichaFinanceira As DAORecordset
        Dim rtdependente As DAORecordset
        Dim rtBeneficiarios As DAORecordset
        Dim versao As Short
        Dim sql As String, i As Short, nmArquivoErro As Short
        Dim locTpRegimeIR As String
        Dim locPlano As Boolean
        Dim locPlanoBeneficiario As Boolean
        Dim locAchouPlano As Boolean
        Dim loctarefa As String
        Dim locfor As Short
        Dim locVlRateioEmpresa As Decimal, locVlRateioFunc As Decimal
        Dim locverbas As String, locverbasDif As String
        Dim locBasesCalculosVerba As String, locBasesCalculosVerbaDif As String
        Dim locFimForula As Short

        'Somente para as inconsistências
        Dim locVerbaBCEmpresa As String

        ' Any runtime error jumps to Erro, which rolls back the transaction and returns 0. This
        ' includes CShort failing on a non-numeric code inside a formula.
        On Error GoTo Erro

        ' LocArrayVerbas is module-level; it starts empty here and is resized to a single entry
        ' (index 1) for each operator row below.
        ReDim LocArrayVerbas(0)

        'somente para os avisos do FichaFinanceiraPlanoSaque
        nmArquivoErro = FreeFile6(0)
        locVlRateioEmpresa = 0
        locVlRateioFunc = 0
        ' Cleared so codes left by an earlier call do not reach the consistency check, which
        ' receives these module-level values.
        loccdVerbaBaseFaixaPart = 0
        loccdVerbaDifBaseFuncionario = 0
        locPlano = False
        locPlanoBeneficiario = False
        ' Reset so the -99 result reflects only inconsistencies found in this run.
        glfAchouInconsistencias = False
        locBasesCalculosVerbaDif = ""
        locBasesCalculosVerba = ""
        ' LocExercicio_1 is the calendar year before glbDtRef (a 2024 reference gives 2023), and
        ' it drives every year and month filter below.
        LocExercicio_1 = Year(CDate(glbDtRef)) - 1
        LocExercicio_2 = Year(CDate(glbDtRef)) - 2
        LocExercicio_3 = Year(CDate(glbDtRef)) - 3

        'deleta esse arquivo se existir
        FileOpen6(nmArquivoErro, RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Every delete and insert below runs in this transaction. A missing payroll for any
        ' operator rolls back the work already done for earlier operators as well.
        Call supBeginTrans() ' Inicializa transação

        glfvlEmpresa = 0
        glfvlFuncionario = 0
        glfvlInscricao = 0

        ' Selects distinct operator verba setups that have employee-level (cdPessoaDep = 0) plan
        ' links, optionally narrowed to one matricula and contract; each returned row drives one
        ' pass of the outer loop.
        sql = "Select DISTINCT OCV.* from PlanoBeneficiarioDep DEP "
        sql &= " inner join OperadoraConvenioVerba OCV on ( DEP.cdOperadora = OCV.cdOperadora  )"
        sql &= " where Dep.cdPessoaDep = 0 "
        If parcdMatricula <> 0 Then
            sql &= " and DEP.cdMatricula =  " & CStr(parcdMatricula)
            sql &= " and DEP.sqContrato =  " & CStr(parsqContrato)
        End If
        ' The regime decides the reference month written into dtMesAno below, 12/01 for "M" and
        ' 11/01 for "C" of LocExercicio_1 (MM/DD order). Any other value adds no month filter.
        locTpRegimeIR = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "tpRegimeIR", "")
        If locTpRegimeIR = "M" Then
            sql &= " AND dtMesAno = #" & Format6("01/12/" & CStr(LocExercicio_1), "MM/DD/YYYY", 0, 0) & "#"
        ElseIf locTpRegimeIR = "C" Then
            sql &= " AND dtMesAno = #" & Format6("01/11/" & CStr(LocExercicio_1), "MM/DD/YYYY", 0, 0) & "#"
        End If


        ' A failed query returns 0 at once, before any data has been changed.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rtCVerbas) Then
            fugCargaInicialFichaFinanceiraTodosMes12 = 0
            Exit Function       ' Abandona a função
        End If

        'Verbas da operadora


        While Not rtCVerbas.EOF

            ' Adquire as verbas da empresa e funcionário
            ReDim LocArrayVerbas(1)

            ' Only entry 1 is ever filled, so the For loops over LocArrayVerbas run once per
            ' operator row.
            LocArrayVerbas(1).cdVerbaBaseFaixaPart = rtCVerbas("cdVerbaBaseFaixaPart").Value
            LocArrayVerbas(1).cdVerbaDifBaseFuncionario = rtCVerbas("cdVerbaDifBaseFuncionario").Value

            ' The expanded code lists are copied into these two variables when the payroll probe
            ' is built, and they stay in force for all beneficiaries of this operator.
            locBasesCalculosVerbaDif = "" : locBasesCalculosVerba = ""
            For locfor = 1 To UBound6(LocArrayVerbas, 1)
                sql = "Select * from VERBA "
                sql &= " WHERE cdVerba = " & Val(LocArrayVerbas(locfor).cdVerbaBaseFaixaPart)
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Erro
                If Not glbSnapShot.EOF Then
                    ' Only verbas whose TpCategoria is "F" are expanded from a formula; for any
                    ' other category the verba's own code is used in the lists below.
                    If glbSnapShot("TpCategoria").Value = "F" Then
                        sql = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Erro
                        If Not glbSnapShot.EOF Then
                            loctarefa = glbSnapShot("dsComposicaoFormula").Value
                            ' Scans the formula text for "VM" tokens, each followed by a
                            ' four-character verba code. Example: "VM0100+VM0200" first appends
                            ' 100; the remaining "+VM0200" is then scanned and 200 is appended,
                            ' giving "100,200". After each step the first six characters are
                            ' dropped, so text without another "VM" shrinks by six until five or
                            ' fewer characters remain.
                            Do While Len6(loctarefa) > 5
                                locFimForula = InStr(1, loctarefa, "VM")
                                If locFimForula > 0 Then
                                    loctarefa = Mid(loctarefa, locFimForula)
                                    If Trim(locverbas) = "" Then
                                        ' CShort drops leading zeros, so "0100" is stored as 100,
                                        ' in the same form as the numeric cdVerba values in the
                                        ' payroll.
                                        locverbas &= CStr(CShort(Mid(loctarefa, 3, 4)))
                                    Else
                                        locverbas &= "," & CStr(CShort(Mid(loctarefa, 3, 4)))
                                    End If
                                End If
                                loctarefa = Mid(loctarefa, 7)
                            Loop

                        End If
                    End If
                End If

                ' Same expansion for the employee difference verba, feeding locverbasDif.
                sql = "Select * from VERBA "
                sql &= " WHERE cdVerba = " & Val(LocArrayVerbas(locfor).cdVerbaDifBaseFuncionario)
                If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Erro
                If Not glbSnapShot.EOF Then
                    If glbSnapShot("TpCategoria").Value = "F" Then
                        sql = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then GoTo Erro
                        If Not glbSnapShot.EOF Then
                            loctarefa = glbSnapShot("dsComposicaoFormula").Value
                            Do While Len6(loctarefa) > 5
                                locFimForula = InStr(1, loctarefa, "VM")
                                If locFimForula > 0 Then
                                    loctarefa = Mid(loctarefa, locFimForula)
                                    If Trim(locverbasDif) = "" Then
                                        locverbasDif &= CStr(CShort(Mid(loctarefa, 3, 4)))
                                    Else
                                        locverbasDif &= "," & CStr(CShort(Mid(loctarefa, 3, 4)))
                                    End If
                                End If
                                loctarefa = Mid(loctarefa, 7)
                            Loop

                        End If
                    End If
                End If
            Next

            ' Probe query: if no qualifying payroll entry exists for this operator's verbas in the
            ' year, the whole run is abandoned below.
            glbSQL = "Select top 1 dtCompetencia from fichafinanceira "
            glbSQL &= "   WHERE FichaFinanceira.cdVerba in ("
            ' Without formula codes, the base verba codes themselves are listed, each followed by
            ' a comma so the difference codes can follow. An empty array starts the list with 0.
            If Trim(locverbas) = "" Then
                If UBound6(LocArrayVerbas, 1) > 0 Then
                    For locfor = 1 To UBound6(LocArrayVerbas, 1)
                        glbSQL &= Val(LocArrayVerbas(locfor).cdVerbaBaseFaixaPart)
                        glbSQL &= ","
                    Next
                Else
                    glbSQL &= "0"
                End If
            Else
                ' The formula codes are also kept in locBasesCalculosVerba. This replaces the
                ' beneficiary's own base verba in the per-employee query and extends the
                ' company-total test.
                glbSQL &= locverbas & ","
                locBasesCalculosVerba &= locverbas
            End If

            ' Difference codes close the IN list, with a comma after each one except the last.
            If Trim(locverbasDif) = "" Then
                If UBound6(LocArrayVerbas, 1) > 0 Then
                    For locfor = 1 To UBound6(LocArrayVerbas, 1)
                        glbSQL &= LocArrayVerbas(locfor).cdVerbaDifBaseFuncionario
                        If locfor < UBound6(LocArrayVerbas, 1) Then glbSQL &= ","
                    Next
                End If
            Else
                glbSQL &= locverbasDif
                locBasesCalculosVerbaDif &= locverbasDif
            End If
            glbSQL &= ")"

            ' Regime M matches the year on competence date and C on payment date.
            If locTpRegimeIR = "M" Then
                glbSQL &= " AND YEar(FichaFinanceira.dtCompetencia) = " & CStr(LocExercicio_1)
            ElseIf locTpRegimeIR = "C" Then
                glbSQL &= " AND year(FichaFinanceira.dtPagamento) = " & CStr(LocExercicio_1)
            End If

            ' Only entries with these calculation types and with sqHabilitacao above zero are
            ' counted, both here and in the per-employee query.
            glbSQL &= " and (FichaFinanceira.tpCalculo in ( 9, 6,7, 1,2 )  ) "
            'Requisição Corrigida:             000096
            'Número de controle do Redmine:    25225
            If locTpRegimeIR = "C" Then
                ' In regime C, entries paid in the same month as their competence are left out.
                glbSQL &= " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
            End If
            glbSQL &= "   and FichaFinanceira.sqHabilitacao > 0 "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rtFichaFinanceira) Then
                fugCargaInicialFichaFinanceiraTodosMes12 = 0
                Exit Function
            End If

            ' No payroll for this operator ends the whole run. Everything done so far, including
            ' the work for earlier operators, is rolled back and 0 is returned.
            If rtFichaFinanceira.EOF Then
                Call supRollback()
                ' Apaga arquivo temporário de erro e avisos
                FileClose6(nmArquivoErro)
                fugCargaInicialFichaFinanceiraTodosMes12 = 0
                Exit Function
            End If

            'Verbas dos beneficiários do plano de saúde
            sql = "Select DEP.*, OCV.* from PlanoBeneficiarioDep DEP "
            sql &= " inner join OperadoraConvenioVerba OCV on ( DEP.cdOperadora = OCV.cdOperadora  )"
            sql &= " where Dep.cdPessoaDep = 0 "
            ' Restricted to the current operator. DEP columns supply matricula, contract and
            ' operator, and OCV columns supply the verba codes used below.
            sql &= " and DEP.cdOperadora = " & rtCVerbas("cdOperadora").Value
            If parcdMatricula <> 0 Then
                sql &= " and DEP.cdMatricula =  " & CStr(parcdMatricula)
                sql &= " and DEP.sqContrato =  " & CStr(parsqContrato)
            End If
            ' Read again with the same company key, so the filters below stay in step with the
            ' outer query.
            locTpRegimeIR = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "tpRegimeIR", "")
            If locTpRegimeIR = "M" Then
                sql &= " AND dtMesAno = #" & Format6("01/12/" & CStr(LocExercicio_1), "MM/DD/YYYY", 0, 0) & "#"
            ElseIf locTpRegimeIR = "C" Then
                sql &= " AND dtMesAno = #" & Format6("01/11/" & CStr(LocExercicio_1), "MM/DD/YYYY", 0, 0) & "#"
            End If

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rtBeneficiarios) Then
                fugCargaInicialFichaFinanceiraTodosMes12 = 0
                Exit Function
            End If
            If Not rtBeneficiarios.EOF Then
                ' Created for each operator that has at least one beneficiary row.
                InstanciaProgressoCria("Carga Inicial da Ficha Financeira do Plano de Saúde", 1, False,
                                       "Gerando fichas financeiras do plano de saúde", "Iniciando...", "", " ", False)

                'Loop para gerar as fichas financeiras
                While Not rtBeneficiarios.EOF
                    ' Per-employee totals and code lists are cleared before each beneficiary.
                    locVlRateioEmpresa = 0
                    locVlRateioFunc = 0
                    locVerbaBCEmpresa = ""
                    locverbas = ""
                    locverbasDif = ""
                    '
                    locPlano = True          'achou plano
                    ' Per-employee payroll query: difference codes come first, then base codes.
                    ' Each list falls back to the beneficiary's own verba code when the operator's
                    ' verba had no formula expansion.
                    glbSQL = "Select DtCompetencia, cdverba, VlMensal from fichafinanceira "
                    glbSQL &= "   WHERE FichaFinanceira.cdVerba in ("
                    If locBasesCalculosVerbaDif = "" Then
                        glbSQL &= rtBeneficiarios("cdVerbaDifBaseFuncionario").Value
                    Else
                        glbSQL &= locBasesCalculosVerbaDif
                    End If
                    glbSQL &= ","
                    If locBasesCalculosVerba = "" Then
                        glbSQL &= rtBeneficiarios("cdVerbaBaseFaixaPart").Value
                    Else
                        glbSQL &= locBasesCalculosVerba
                    End If
                    glbSQL &= ")"
                    '
                    If locTpRegimeIR = "M" Then
                        glbSQL &= " AND (Year(FichaFinanceira.dtCompetencia) =  " & CStr(LocExercicio_1)
                    ElseIf locTpRegimeIR = "C" Then
                        glbSQL &= " AND (Year(FichaFinanceira.dtPagamento) =  " & CStr(LocExercicio_1)
                    End If
                    glbSQL &= "    )"

                    glbSQL &= " and (FichaFinanceira.tpCalculo in (9, 6, 7, 1, 2)  ) "
                    If locTpRegimeIR = "C" Then
                        glbSQL &= " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
                    End If
                    glbSQL &= "   and FichaFinanceira.sqHabilitacao > 0 "
                    glbSQL &= "   and FichaFinanceira.cdMatricula = " & rtBeneficiarios("cdMatricula").Value
                    glbSQL &= "   and FichaFinanceira.sqContrato = " & rtBeneficiarios("Sqcontrato").Value

                    'Colocado para pegar uma ficha, para gerar uma verba junta!!!!
                    glbSQL &= "   ORDER BY FichaFinanceira.dtCompetencia "
                    ' Rows come in ascending dtCompetencia order, so the first row is the earliest
                    ' competence of the year.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rtFichaFinanceira) Then
                        fugCargaInicialFichaFinanceiraTodosMes12 = 0 'cancelado
                        Exit Function
                    End If
                    ' An employee without payroll in the year gets no records and no consistency
                    ' check.
                    If rtFichaFinanceira.EOF Then GoTo proximaFichaFinanceira_2

                    'Somar os rateios a serem gerados
                    While Not rtFichaFinanceira.EOF
                        ' A row adds to the company total when its verba is the beneficiary's base
                        ' verba or one of the expanded base codes. It adds to the employee total
                        ' when it matches the difference verba or its codes. The two tests are
                        ' independent, so a code present in both lists counts toward both totals.
                        If rtFichaFinanceira("CdVerba").Value = rtBeneficiarios("cdVerbaBaseFaixaPart").Value Or
                           (InStr(locBasesCalculosVerba, rtFichaFinanceira("CdVerba").Value) > 0) Then
                            locVlRateioEmpresa += rtFichaFinanceira("VlMensal").Value
                        End If

                        If rtFichaFinanceira("CdVerba").Value = rtBeneficiarios("cdVerbaDifBaseFuncionario").Value Or
                           (InStr(locBasesCalculosVerbaDif, rtFichaFinanceira("CdVerba").Value) > 0) Then
                            locVlRateioFunc += rtFichaFinanceira("VlMensal").Value
                        End If
                        rtFichaFinanceira.MoveNext()
                    End While

                    ' Rewinds so the earliest payroll row is current when its DtCompetencia is
                    ' read for the employee's faixa lookup.
                    rtFichaFinanceira.MoveFirst()
                    locQtidadeRegistros = 0
                    '
                    'Verifica se pode gerar o plano do funcionário da ficha financeira  ****
                    sql = "Select * from PlanoBeneficiarioDep "
                    ' Selects members of this employee's plan with this operator who were included
                    ' by 31 December of the year and had not ended before it. Ordering by
                    ' nrDependente puts the employee (0) first, and that first row absorbs the
                    ' rounding remainders.
                    sql &= " where cdMatricula = " & rtBeneficiarios("cdMatricula").Value
                    sql &= " and sqContrato = " & rtBeneficiarios("Sqcontrato").Value
                    sql &= " and cdOperadora = " & rtBeneficiarios("cdOperadora").Value

                    sql &= " and dtInclusao <= #12/31/" & CStr(LocExercicio_1) & "#"
                    sql &= " and  ( dtFim IS NULL OR dtFim >= #12/31/" & CStr(LocExercicio_1) & "#)"
                    sql &= " ORDER BY nrDependente ASC "
                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rtdependente) Then
                        fugCargaInicialFichaFinanceiraTodosMes12 = 0
                        Exit Function
                    End If
                    If Not rtdependente.EOF Then
                        ' This member count is the divisor for splitting both totals.
                        locQtidadeRegistros = rtdependente.RecordCount
                        ' Looks for records of this employee and month already marked U or S. If
                        ' any exist, the employee's records are kept untouched. Records in other
                        ' states, such as the 'C' rows written here, are replaced.
                        glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaudeBenef "
                        glbSQL &= " WHERE cdMatricula = " & rtBeneficiarios("cdMatricula").Value
                        glbSQL &= " AND sqContrato = " & rtBeneficiarios("Sqcontrato").Value
                        glbSQL &= " AND cdOperadora = " & rtBeneficiarios("cdOperadora").Value
                        If locTpRegimeIR = "M" Then
                            glbSQL &= " AND dtMesAno = #" & "12/01/" & CStr(LocExercicio_1) & "#"
                        ElseIf locTpRegimeIR = "C" Then
                            glbSQL &= " AND dtMesAno = #" & "11/01/" & CStr(LocExercicio_1) & "#"
                        End If
                        '
                        glbSQL &= " AND (inGerado = 'U' OR inGerado = 'S')"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            fugCargaInicialFichaFinanceiraTodosMes12 = 0
                            Exit Function
                        End If

                        ' Reached only when nothing marked U or S exists: old rows are deleted,
                        ' then the header and one row per member are inserted.
                        If glbSnapShot.EOF Then
                            ' Marks that at least one employee was regenerated, which keeps the
                            ' result from being -95.
                            locPlanoBeneficiario = True
                            'Exclui
                            glbSQL = "DELETE "
                            glbSQL &= " FROM FichaFinanceiraPlanoSaudeBenef where 1=1 "
                            glbSQL &= " AND cdMatricula = " & rtBeneficiarios("cdMatricula").Value
                            glbSQL &= " AND sqContrato = " & rtBeneficiarios("Sqcontrato").Value
                            glbSQL &= " AND cdOperadora = " & rtBeneficiarios("cdOperadora").Value
                            If locTpRegimeIR = "M" Then
                                glbSQL &= " AND dtMesAno = #" & "12/01/" & CStr(LocExercicio_1) & "#"
                            ElseIf locTpRegimeIR = "C" Then
                                glbSQL &= " AND dtMesAno = #" & "11/01/" & CStr(LocExercicio_1) & "#"
                            End If

                            ' DELETE and INSERT statements go through supCreateRecordset with 4
                            ' where reads use 2. A failed statement jumps to Erro and rolls back
                            ' the whole run.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Erro

                            ' The header row is removed as well so the insert below does not
                            ' duplicate it.
                            glbSQL = "DELETE FROM FichaFinanceiraPlanoSaude where 1=1 "
                            glbSQL &= " AND cdMatricula = " & rtBeneficiarios("cdMatricula").Value
                            glbSQL &= " AND sqContrato = " & rtBeneficiarios("Sqcontrato").Value
                            glbSQL &= " AND cdOperadora = " & rtBeneficiarios("cdOperadora").Value
                            If locTpRegimeIR = "M" Then
                                glbSQL &= " AND dtMesAno = #" & "12/01/" & CStr(LocExercicio_1) & "#"
                            ElseIf locTpRegimeIR = "C" Then
                                glbSQL &= " AND dtMesAno = #" & "11/01/" & CStr(LocExercicio_1) & "#"
                            End If
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Erro

                            ' Insere registro para cada plano do beneficiário
                            ' dtMesAno = primeiro dia do mês da ficha
                            ' nrDependente = 0 - Empregado
                            ' cdVerbaBase = verba base do qual a composição de outra verba é gerada, no caso somente a verba -1008 possui verba base
                            ' cdVerbaBaseFuncionario, cdVerbaDifBaseFuncionario, cdVerbaDifBaseFuncionario para sempre deverão ter o mesmo valor,
                            ' sendo que este último é o valor de participação do funcionário nos planos de saúde
                            'o que é lançado nesta verba: é "VERBA DE DIFERENÇA PARTICIPAÇÃO FUNC"
                            ' cdVerbaBaseFaixaPart = verba base de cálculo para o faixas. É um valor fixo já na ficha financeira plano de saúde,
                            'fica guardado o valor da base para casos em que muda-se a composição da verba base de cálculo. Não haja modificação de faixa.
                            ' o cdVerbaBaseFuncionario, cdVerbaDifBaseFuncionario, cdVerbaDifBaseFuncionario irão para ficha financeira normal, pois é sobre
                            'essas verbas é calculado.

                            glbSQL = "INSERT INTO FichaFinanceiraPlanoSaude ("
                            glbSQL &= " cdMatricula, "
                            glbSQL &= " sqContrato, "
                            glbSQL &= " cdOperadora, "
                            glbSQL &= " dtMesAno, "

                            glbSQL &= " cdVerbaBaseEmpresa, "   'verba base da empresa,
                            glbSQL &= " cdVerbaBaseFuncionario, " 'verba base do funcionário
                            glbSQL &= " cdVerbaDifBaseFuncionario, " 'verba de dif entre a emp e o funcionário
                            glbSQL &= " cdVerbaBaseFaixaPart, " 'pode ser definido pelo usuário;
                            glbSQL &= " cdVerbaInscricaoFuncionario"
                            glbSQL &= " )"
                            glbSQL &= " VALUES ("
                            glbSQL &= rtBeneficiarios("cdMatricula").Value & ","
                            glbSQL &= rtBeneficiarios("Sqcontrato").Value & ","
                            glbSQL &= rtBeneficiarios("cdOperadora").Value & ","
                            If locTpRegimeIR = "M" Then
                                glbSQL &= "#" & "12/01/" & CStr(LocExercicio_1) & "#,"
                            ElseIf locTpRegimeIR = "C" Then
                                glbSQL &= "#" & "11/01/" & CStr(LocExercicio_1) & "#, "
                            End If

                            ' These two codes come from module-level values, not from the
                            ' beneficiary row.
                            glbSQL &= CStr(loccdVerbaBaseEmpresa) & ","     'deixa sempre o registro de que foi o valor antes da composição
                            glbSQL &= CStr(loccdVerbaBaseFuncionario) & ","        'deixa sempre o registro de que foi o valor antes da composição

                            glbSQL &= rtBeneficiarios("cdVerbaDifBaseFuncionario").Value & "," 'deixa sempre o registro de que foi o valor antes da composição
                            glbSQL &= rtBeneficiarios("cdVerbaBaseFaixaPart").Value & ","   'Este fica sempre com o mesmo valor para não acontecer mudança de faixa!
                            glbSQL &= CStr(loccdVerbaInscricaoFuncionario) & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Erro

                            Dim locVlEmpresaProp As Double
                            'Divide os valores referente ao rateio
                            locVlEmpresaProp = CDbl(locVlRateioEmpresa) - TruncaDecimal((locVlRateioEmpresa / locQtidadeRegistros), 2) * locQtidadeRegistros
                            Dim locVlFuncProp As Double
                            ' Same remainder for the employee total. It is recomputed below if the
                            ' company pays the employee's plan in full.
                            locVlFuncProp = CDbl(locVlRateioFunc) - TruncaDecimal((locVlRateioFunc / locQtidadeRegistros), 2) * locQtidadeRegistros

                            ' Each active member gets one FichaFinanceiraPlanoSaudeBenef row.
                            While Not rtdependente.EOF
                                locAchouPlano = False
                                ' Only the employee row (nrDependente 0) checks whether the
                                ' company pays that plan completely.
                                If rtdependente("nrDependente").Value = 0 Then
                                    sql = "SELECT inEmpresaparticipa FROM OPERADORAPLANO "
                                    sql &= " WHERE cdPlano = " & rtdependente("cdPlano").Value
                                    sql &= " AND cdoperadora = " & rtdependente("cdOperadora").Value
                                    If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                        fugCargaInicialFichaFinanceiraTodosMes12 = 0
                                        Exit Function
                                    End If
                                    If Not glbSnapShot.EOF Then
                                        ' When the plan has company participation, a faixa row
                                        ' with vlValor 100 means the company covers the employee
                                        ' fully. The row may be for this plan or for plan 0, and
                                        ' must be dated at the earliest payroll competence.
                                        If glbSnapShot("inEmpresaParticipa").Value <> 0 Then
                                            sql = "SELECT COALESCE(vlValor, 0) AS vlValor FROM FaixaParticipacaoEmpresaFaixa"

                                            sql = sql & " WHERE cdPlano in (0,  " & rtdependente("cdPlano").Value
                                            sql = sql & ") AND cdoperadora = " & rtdependente("cdOperadora").Value
                                            sql = sql & " AND dtMesAno =  #" & Format6(rtFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                            sql = sql & " AND vlValor = 100 "
                                            ' DESC puts a plan-specific row ahead of the plan 0
                                            ' row; any matching row is enough.
                                            sql = sql & " ORDER BY cdPlano DESC "
                                            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                                                fugCargaInicialFichaFinanceiraTodosMes12 = 0
                                                Exit Function
                                            End If
                                            If Not glbSnapShot.EOF Then
                                                ' The employee then pays nothing, and the employee
                                                ' total is split among the remaining members over
                                                ' the smaller count. Example: employee total 50.00
                                                ' with 3 members drops the count to 2, so each
                                                ' dependent gets 25.00 and the employee 0.
                                                locAchouPlano = True
                                                locQtidadeRegistros = locQtidadeRegistros - 1
                                                locVlFuncProp = CDbl(locVlRateioFunc) - TruncaDecimal((locVlRateioFunc / locQtidadeRegistros), 2) * locQtidadeRegistros
                                            End If
                                        End If

                                    End If

                                    ' glbSnapShot holds either the OPERADORAPLANO or the faixa
                                    ' result here, and is closed in both cases.
                                    glbSnapShot.Close()

                                End If

                                glbSQL = "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                                glbSQL &= "cdMatricula,"
                                glbSQL &= "sqContrato,"
                                glbSQL &= "cdOperadora,"
                                glbSQL &= "dtMesAno,"
                                glbSQL &= "nrDependente,"
                                glbSQL &= "cdGrauParentesco,"
                                glbSQL &= "cdPlano,"
                                glbSQL &= "vlEmpresa,"
                                glbSQL &= "vlFuncionario,"
                                glbSQL &= "vlInscricao,"
                                glbSQL &= "InGerado,"
                                glbSQL &= "vlINSS,"
                                glbSQL &= "vlDespesa,"
                                glbSQL &= "nrFaixaEtariaDe)"
                                glbSQL &= "VALUES ("
                                glbSQL &= rtBeneficiarios("cdMatricula").Value
                                glbSQL &= ", " & rtBeneficiarios("Sqcontrato").Value
                                glbSQL &= ", " & Val(rtBeneficiarios("cdOperadora").Value)
                                If locTpRegimeIR = "M" Then
                                    glbSQL &= ", #" & "12/01/" & CStr(LocExercicio_1) & "#"
                                ElseIf locTpRegimeIR = "C" Then
                                    glbSQL &= ", #" & "11/01/" & CStr(LocExercicio_1) & "#"
                                End If
                                glbSQL &= ", " & rtdependente("nrDependente").Value
                                glbSQL &= ", " & rtdependente("cdGrauParentesco").Value
                                glbSQL &= ", " & rtdependente("cdPlano").Value
                                ' Each member gets the truncated share, and the first one written
                                ' also gets the pending remainder. The remainder is then zeroed so
                                ' later members get the plain share.
                                If locAchouPlano = False Then
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(TruncaDecimal((locVlRateioEmpresa / locQtidadeRegistros), 2) + locVlEmpresaProp)
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(TruncaDecimal((locVlRateioFunc / locQtidadeRegistros), 2) + locVlFuncProp)
                                    locVlEmpresaProp = 0
                                    locVlFuncProp = 0
                                Else
                                    ' For a fully covered employee, the company share is divided
                                    ' by the original member count (count + 1 after the
                                    ' decrement). The company total is then reduced by what was
                                    ' given, so the dependents split the rest over the smaller
                                    ' count. Example: 100.00 over 3 gives the employee 33.34 and
                                    ' leaves 66.66, which the two dependents receive as 33.33
                                    ' each.
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(TruncaDecimal((locVlRateioEmpresa / (locQtidadeRegistros + 1)), 2) + locVlEmpresaProp)
                                    glbSQL &= ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(0, 2))
                                    If locVlRateioEmpresa > 0 Then
                                        locVlRateioEmpresa = locVlRateioEmpresa - (TruncaDecimal((locVlRateioEmpresa / (locQtidadeRegistros + 1)), 2) + locVlEmpresaProp)
                                    End If
                                    locVlEmpresaProp = 0
                                End If
                                ' vlInscricao is written as 0 and InGerado as 'C', the state this
                                ' routine's own records carry. vlINSS, vlDespesa and
                                ' nrFaixaEtariaDe are all written as 0.
                                glbSQL &= ",  0"
                                glbSQL &= ", 'C' ,"
                                glbSQL &= supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL &= supConverteNumeroFormatoAmericano(0) & ", "
                                glbSQL &= supConverteNumeroFormatoAmericano(0) & ") "
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then GoTo Erro

                                rtdependente.MoveNext()
                            End While

                            rtdependente.Close()
                        End If

                    End If

                    ' The check runs for each employee that had payroll, whether or not the
                    ' records were regenerated. It receives the warnings file handle and the
                    ' running glf totals.
                    If parEfetuaConsistencia = True Then
                        If funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira(rtBeneficiarios("cdMatricula").Value,
                                    rtBeneficiarios("Sqcontrato").Value, i, versao, loccdVerbaBaseEmpresa,
                                    loccdVerbaBaseFuncionario, loccdVerbaDifBaseFuncionario, loccdVerbaBaseFaixaPart,
                                    loccdVerbaInscricaoFuncionario, True, glfvlEmpresa, glfvlFuncionario,
                                    glfvlInscricao, nmArquivoErro, glfAchouInconsistencias, locVerbaBCEmpresa,
                                    locverbas, locverbasDif, locPlano) = False Then
                            ' A failed check stops the run with 0 after telling the user.
                            SULibrary.modSULIB.supSMsgBox("Ocorreram erros durante a consistência dos valores entre as fichas financeiras do plano de saúde e as fichas financeiras! Processo cancelado.",
                                                         MsgBoxStyle.Information)

                            InstanciaProgressoDestroi()
                            fugCargaInicialFichaFinanceiraTodosMes12 = 0
                            Exit Function
                        End If
                    End If

' Target for employees with no payroll in the year; they skip record generation and the check.
proximaFichaFinanceira_2:
                    rtBeneficiarios.MoveNext()
                End While
            End If
            rtCVerbas.MoveNext()
        End While

        rtCVerbas.Close()
        InstanciaProgressoDestroi()
        ' Commit happens once, after all operators. The result then starts at -1 and may be
        ' overridden below.
        Call supCommitTrans()
        FileClose6(nmArquivoErro)
        fugCargaInicialFichaFinanceiraTodosMes12 = -1

        ' -95 means no employee had records regenerated, for example because every one already had
        ' U or S records or had no active members.
        If locPlanoBeneficiario = False Then
            fugCargaInicialFichaFinanceiraTodosMes12 = -95
        End If

        ' -99 overrides -95 when the inconsistency flag is set.
        If glfAchouInconsistencias = True Then
            fugCargaInicialFichaFinanceiraTodosMes12 = -99
        End If
        Exit Function

' Error exit: closes the progress window, rolls back every change of this run and closes the
' warnings file before returning 0.
Erro:

        InstanciaProgressoDestroi()

        Call supRollback() ' Desfaz transação
        ' Apaga arquivo temporário de erro e avisos
        FileClose6(nmArquivoErro)
        fugCargaInicialFichaFinanceiraTodosMes12 = 0
    End Function
End Module
