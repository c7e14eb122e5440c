' Builds the opening health-plan financial entries for policyholders (beneficiary rows with
' cdPessoaDep = 0) for one reference month of the previous year, inside a single database
' transaction. The amounts come from postings already in the payroll financial records. For each
' operator's verba configuration it expands formula verbas into their 'VM' codes and requires the
' previous year to have postings for them. Then, for each policyholder, it sums those postings
' into company and employee values and writes a header row plus one beneficiary row, unless an
' entry marked 'U' or 'S' already exists. An optional consistency check writes to a text file that
' is closed after the commit or by the L4 handler, and the result code tells the caller how the
' run ended.
Imports GP.Comum.Modulo
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Module modPLANOSAUDE

#Region "Rotinas de processamento"

    'Carga Inicial da Ficha Financeira
    Function fugCargaInicialFichaFinanceiraTitularMes12(Optional parcdMatricula As Integer = 0 _
                                                        , Optional parsqContrato As Short = 0 _
                                                        , Optional parcdPessoa As Integer = 0 _
                                                        , Optional parcdPessoaDep As Integer = 0 _
                                                        , Optional pardtMesAno As Date = #12/30/1899# _
                                                        , Optional parcdOperadora As Integer = 0 _
                                                        , Optional parEfetuaConsistencia As Boolean = False) As Short

        ' rsPlano walks operator verba configuration rows, rsVerba holds payroll postings,
        ' rsInscrição holds the current operator's policyholders, and rsDependente holds the
        ' active beneficiary rows counted for the 100% company share case. locFg is never assigned
        ' in this function, so it keeps its default of zero where it is added.
        Dim rsPlano As DAORecordset,
            rsVerba As DAORecordset,
            rsDependente As DAORecordset,
            rsInscrição As DAORecordset,
            locSQL As String = "",
            locTpRegIR As String = "",
            LocSituacao As String = "",
            LocVerbasFaixaPart As String = "",
            LocVerbasDifBaseFuncionario As String = "",
            LocVerbasFaixaPart_Aux As String = "",
            LocVerbasDifBaseFuncionario_Aux As String = "",
            numReg As Short,
            nv As Short,
            arq As Short,
            locNumRegMatricula As Short,
            locNumRegSqContrato As Short,
            locFg As Double,
            locVlEmpresa As Decimal,
            locVlFuncionario As Decimal,
            LocMudouFaixa As Boolean,
            locGeraNovaFicha As Boolean,
            locInParticipa As Boolean

        ' Years counted back from glbDtRef; only LocExercicio_1 is read in this function, both as
        ' the year of the reference month and as the year of the postings summed. For glbDtRef in
        ' 2024 it is 2023.
        LocExercicio_1 = Year(glbDtRef) - 1
        LocExercicio_2 = Year(glbDtRef) - 2
        LocExercicio_3 = Year(glbDtRef) - 3

        'INICIO DO ROTEIRO DE PROCESSAMENTO -  CARGA INICIAL 
        On Error GoTo L4
        ' Result codes: 0 when the load stops early or fails, -1 when it commits, -95 when it
        ' commits without creating any new entry, and -99 when the consistency check flagged
        ' differences (this overrides -95).
        fugCargaInicialFichaFinanceiraTitularMes12 = 0


        ' Cleared here and resized to one slot for each operator row below, so index 1 holds that
        ' row's two verba codes.
        ReDim LocArrayVerbas(0)
        ' File number for the consistency report. It is passed to the consistency routine and
        ' closed on the commit path, on the missing-postings exit and in the L4 handler.
        arq = FreeFile6(0)

        locVlFuncionario = 0
        locVlEmpresa = 0
        loccdVerbaBaseFaixaPart = 0
        loccdVerbaDifBaseFuncionario = 0
        LocMudouFaixa = False
        locGeraNovaFicha = False
        ' Passed to the consistency routine and read at the end to choose the -99 result.
        glfAchouInconsistencias = False
        LocVerbasDifBaseFuncionario_Aux = ""
        LocVerbasFaixaPart_Aux = ""

        ' Output mode replaces any earlier report with the same name on each run.
        FileOpen6(arq, RetornaDiretorioGPG() & "\" & "FichaFinanceiraPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Every delete and insert below runs in this transaction, so supRollback on the
        ' missing-postings path or at L4 also undoes work already done for earlier operators.
        supBeginTrans()


        ' Totals passed to the consistency routine; they are reset once per run, not once per
        ' policyholder.
        glfvlEmpresa = 0
        glfvlFuncionario = 0
        glfvlInscricao = 0

        ' Distinct verba configuration rows of operators that have at least one policyholder row.
        ' When a matrícula is given, only that matrícula and contract are considered.
        locSQL = "Select DISTINCT OCV.* from PlanoBeneficiarioDep DEP "
        locSQL = locSQL & " inner join OperadoraConvenioVerba OCV on ( DEP.cdOperadora = OCV.cdOperadora  )"
        locSQL = locSQL & " where Dep.cdPessoaDep = 0 "
        If parcdMatricula <> 0 Then
            locSQL = locSQL & " and DEP.cdMatricula =  " & parcdMatricula
            locSQL = locSQL & " and DEP.sqContrato =  " & parsqContrato
        End If

        ' tpRegimeIR selects the period. With 'M' the reference month is the December entry of the
        ' previous year and postings are filtered by competence year. With 'C' it is the November
        ' entry and postings are filtered by payment year. Any other value adds no date filter.
        locTpRegIR = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

        If locTpRegIR = "M" Then
            locSQL = locSQL & " AND dtMesAno = #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
        ElseIf locTpRegIR = "C" Then
            locSQL = locSQL & " AND dtMesAno = #" & Format6("01/11/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
        End If

        ' A failed query leaves with the default result 0.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma, rsPlano) Then
            Exit Function
        End If

        Dim gp As String = ""
        Do While Not rsPlano.EOF

            ' Holds only this operator row's codes, so the loop below runs once per row.
            ReDim LocArrayVerbas(1)
            LocArrayVerbas(1).cdVerbaBaseFaixaPart = rsPlano("cdVerbaBaseFaixaPart").Value
            LocArrayVerbas(1).cdVerbaDifBaseFuncionario = rsPlano("cdVerbaDifBaseFuncionario").Value
            LocVerbasDifBaseFuncionario_Aux = ""
            LocVerbasFaixaPart_Aux = ""


            ' Planos_Das Verbas_BaseFuncionario
            For numReg = 1 To UBound6(LocArrayVerbas, 1)
                'Trato as verbas_base_faixa_participacao 
                locSQL = "Select * from VERBA "
                locSQL = locSQL & " WHERE cdVerba = " & Val(LocArrayVerbas(numReg).cdVerbaBaseFaixaPart)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                    GoTo L4
                End If
                If Not glbSnapShot.EOF Then
                    ' Only formula verbas (TpCategoria 'F') are expanded. For other categories the
                    ' list stays empty and the row's own code is used later.
                    If glbSnapShot("TpCategoria").Value = "F" Then
                        locSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                            GoTo L4
                        End If
                        If Not glbSnapShot.EOF Then
                            gp = glbSnapShot("dsComposicaoFormula").Value

                            ' Scans the formula text for tokens made of 'VM' plus four digits and
                            ' appends each code to a comma list. Example: 'VM0012+VM0034' gives nv
                            ' = 1 and code 12, leaving '+VM0034'; then nv = 2 and code 34, leaving
                            ' '', so the list is '12,34'. When no 'VM' is found, six characters
                            ' are dropped per pass until five or fewer remain. A non-numeric code
                            ' makes CShort raise an error, which On Error sends to L4.
                            Do While Len6(gp) > 5
                                ' Verifica se é uma verba de ponto ou de sistema
                                nv = InStr(1, gp, "VM")

                                If nv > 0 Then

                                    gp = Mid(gp, nv)
                                    If Trim(LocVerbasFaixaPart) = "" Then
                                        LocVerbasFaixaPart = LocVerbasFaixaPart & CInt(CShort(Mid(gp, 3, 4)))
                                    Else
                                        LocVerbasFaixaPart = LocVerbasFaixaPart & "," & CInt(CShort(Mid(gp, 3, 4)))
                                    End If
                                End If
                                ' Skips the six characters of the token just read ('VM' plus four
                                ' digits).
                                gp = Mid(gp, 7)
                            Loop
                        End If
                    End If
                End If

                'Trato as verbas_base_diferenciada_funcionario 
                locSQL = "Select * from VERBA "
                ' Same expansion for the employee differentiated-base verba, collected into its
                ' own list.
                locSQL = locSQL & " WHERE cdVerba = " & Val(LocArrayVerbas(numReg).cdVerbaDifBaseFuncionario)
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                    GoTo L4
                End If
                If Not glbSnapShot.EOF Then
                    If glbSnapShot("TpCategoria").Value = "F" Then
                        locSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                            GoTo L4
                        End If
                        If Not glbSnapShot.EOF Then
                            gp = glbSnapShot("dsComposicaoFormula").Value
                            Do While Len6(gp) > 5
                                ' Verifica se é uma verba de ponto ou de sistema
                                nv = InStr(1, gp, "VM")
                                If nv > 0 Then

                                    gp = Mid(gp, nv)
                                    If Trim(LocVerbasDifBaseFuncionario) = "" Then
                                        LocVerbasDifBaseFuncionario = LocVerbasDifBaseFuncionario & CInt(CShort(Mid(gp, 3, 4)))
                                    Else
                                        LocVerbasDifBaseFuncionario = LocVerbasDifBaseFuncionario & "," & CInt(CShort(Mid(gp, 3, 4)))
                                    End If
                                End If
                                gp = Mid(gp, 7)
                            Loop
                        End If
                    End If
                End If
            Next

            ' Verifica se já houve carga nas fichas financeiras 
            glbSQL = "Select top 1 dtCompetencia from fichafinanceira "
            ' Existence test: TOP 1 previous-year posting for this operator row's verbas. The IN
            ' list uses the formula-derived codes when there are any, otherwise the row's own
            ' codes.
            glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("
            If Trim(LocVerbasFaixaPart) = "" Then
                If UBound6(LocArrayVerbas, 1) > 0 Then
                    For numReg = 1 To UBound6(LocArrayVerbas, 1)
                        glbSQL = glbSQL & Val(LocArrayVerbas(numReg).cdVerbaBaseFaixaPart)
                        glbSQL = glbSQL & ","
                    Next
                Else
                    glbSQL = glbSQL & "0"
                End If

            Else
                glbSQL = glbSQL & LocVerbasFaixaPart
                ' The _Aux copies keep the expanded lists for the per-policyholder query and sums,
                ' because the working lists are cleared for each policyholder.
                LocVerbasFaixaPart_Aux = LocVerbasFaixaPart_Aux & LocVerbasFaixaPart
            End If
            If Trim(LocVerbasDifBaseFuncionario) = "" Then
                If UBound6(LocArrayVerbas, 1) > 0 Then
                    For numReg = 1 To UBound6(LocArrayVerbas, 1)
                        glbSQL = glbSQL & CInt(CShort(LocArrayVerbas(numReg).cdVerbaDifBaseFuncionario))
                        If numReg < UBound6(LocArrayVerbas, 1) Then
                            glbSQL = glbSQL & ","
                        End If
                    Next
                End If
            Else
                glbSQL = glbSQL & LocVerbasDifBaseFuncionario
                LocVerbasDifBaseFuncionario_Aux = LocVerbasDifBaseFuncionario_Aux & LocVerbasDifBaseFuncionario
            End If
            glbSQL = glbSQL & ")"
            If locTpRegIR = "M" Then
                glbSQL = glbSQL & " AND YEar(FichaFinanceira.dtCompetencia) = " & LocExercicio_1
            ElseIf locTpRegIR = "C" Then
                glbSQL = glbSQL & " AND year(FichaFinanceira.dtPagamento) = " & LocExercicio_1
            End If
            ' Only postings with these tpCalculo values and with sqHabilitacao > 0 count; the
            ' per-policyholder query repeats the same filter.
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7, 1,2 )  ) "
            If locTpRegIR = "C" Then
                ' Under 'C', only postings paid in a month other than their competence month are
                ' taken.
                glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
            End If
            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma, rsVerba) Then
                Exit Function
            End If
            ' If this operator's verbas have no postings in the previous year, the whole load
            ' stops: everything done so far is rolled back and the result stays 0.
            If rsVerba.EOF Then
                supRollback()
                FileClose6(arq) ' fecha arquivo
                Exit Function
            End If
            'Trato planos instalados
            locSQL = "Select DEP.*, OCV.* from PlanoBeneficiarioDep DEP "
            locSQL = locSQL & " inner join OperadoraConvenioVerba OCV on ( DEP.cdOperadora = OCV.cdOperadora  )"
            locSQL = locSQL & " where Dep.cdPessoaDep = 0 "
            ' Policyholders of the current operator only, with the same matrícula and
            ' reference-month filters as the outer query.
            locSQL = locSQL & " and DEP.cdOperadora = " & rsPlano("cdOperadora").Value
            If parcdMatricula <> 0 Then
                locSQL = locSQL & " and DEP.cdMatricula =  " & parcdMatricula
                locSQL = locSQL & " and DEP.sqContrato =  " & parsqContrato
            End If

            locTpRegIR = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

            If locTpRegIR = "M" Then
                locSQL = locSQL & " AND dtMesAno = #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
            ElseIf locTpRegIR = "C" Then
                locSQL = locSQL & " AND dtMesAno = #" & Format6("01/11/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
            End If

            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma, rsInscrição) Then
                Exit Function
            End If

            If Not rsInscrição.EOF Then
                InstanciaProgressoCria("Carga Inicial da Ficha Financeira do Plano de Saúde", 1, False, "Gerando fichas financeiras do plano de saúde - operadora " & rsInscrição("cdOperadora").Value, "Iniciando...", "", " ", False)

                Do While Not rsInscrição.EOF

                    locQtidadeRegistros = 0
                    locVlFuncionario = 0
                    locVlEmpresa = 0
                    LocSituacao = ""
                    LocVerbasFaixaPart = ""
                    LocVerbasDifBaseFuncionario = ""
                    ' The working lists and LocMudouFaixa are reset for each policyholder and then
                    ' passed to the consistency routine.
                    LocMudouFaixa = True

                    'REGRA PARA O AUMENTO DA CABEÇA
                    glbSQL = "Select DtCompetencia, cdverba, VlMensal from fichafinanceira "
                    glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("
                    ' Verbas summed for this policyholder: the expanded formula codes when
                    ' present, otherwise the codes from the join row.
                    If LocVerbasDifBaseFuncionario_Aux = "" Then
                        glbSQL = glbSQL & rsInscrição("cdVerbaDifBaseFuncionario").Value
                    Else
                        glbSQL = glbSQL & LocVerbasDifBaseFuncionario_Aux
                    End If
                    glbSQL = glbSQL & ","
                    If LocVerbasFaixaPart_Aux = "" Then
                        glbSQL = glbSQL & rsInscrição("cdVerbaBaseFaixaPart").Value
                    Else
                        glbSQL = glbSQL & LocVerbasFaixaPart_Aux
                    End If
                    glbSQL = glbSQL & ")"
                    If locTpRegIR = "M" Then
                        glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = " & LocExercicio_1
                    ElseIf locTpRegIR = "C" Then
                        glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = " & LocExercicio_1
                    End If
                    glbSQL = glbSQL & "    )"
                    glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7, 1,2 )  ) "
                    If locTpRegIR = "C" Then
                        glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
                    End If
                    glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
                    glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & rsInscrição("cdMatricula").Value
                    glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & rsInscrição("Sqcontrato").Value
                    ' Ordered by competence so the last row is the latest competence month, which
                    ' the participation lookup reads.
                    glbSQL = glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia "

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma, rsVerba) Then
                        Exit Function
                    End If

                    ' A policyholder without postings gets no entry and skips the consistency
                    ' check.
                    If rsVerba.EOF Then
                        GoTo Proximo
                    End If

                    Do While Not rsVerba.EOF
                        ' Company share: postings of the base participation-band verba or of any
                        ' code in its expanded list. Membership is tested with InStr on the comma
                        ' text. A code present in both lists adds to both totals.
                        If rsVerba("CdVerba").Value = rsInscrição("cdVerbaBaseFaixaPart").Value _
                            Or InStr(LocVerbasFaixaPart_Aux, rsVerba("CdVerba").Value) > 0 Then
                            locVlEmpresa = locVlEmpresa + rsVerba("VlMensal").Value
                        End If
                        If rsVerba("CdVerba").Value = rsInscrição("cdVerbaDifBaseFuncionario").Value _
                            Or InStr(LocVerbasDifBaseFuncionario_Aux, rsVerba("CdVerba").Value) > 0 Then
                            locVlFuncionario = locVlFuncionario + rsVerba("VlMensal").Value
                        End If
                        rsVerba.MoveNext()
                    Loop

                    ' Leaves the cursor on the last posting, whose DtCompetencia becomes the date
                    ' used for the 100% participation band lookup.
                    rsVerba.MoveFirst()
                    rsVerba.MoveLast(0)

                    'VERIFICA SE A MATRICULA/CONTRATO JÁ ESTA INSERIDA 
                    glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaudeBenef "
                    glbSQL = glbSQL & " WHERE cdMatricula = " & rsInscrição("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & rsInscrição("Sqcontrato").Value
                    glbSQL = glbSQL & " AND cdOperadora = " & rsInscrição("cdOperadora").Value

                    If locTpRegIR = "M" Then
                        glbSQL = glbSQL & " AND dtMesAno = #12/01/" & LocExercicio_1 & "#"
                    ElseIf locTpRegIR = "C" Then
                        glbSQL = glbSQL & " AND dtMesAno = #11/01/" & LocExercicio_1 & "#"
                    End If

                    ' An entry already marked 'U' or 'S' is left untouched; old rows are deleted
                    ' and new ones written only when no such entry exists.
                    glbSQL = glbSQL & " AND (inGerado = 'U' OR inGerado = 'S')"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Reaching this branch sets locGeraNovaFicha, which stays True for the rest of
                    ' the run and chooses between the -1 and -95 results.
                    If glbSnapShot.EOF Then

                        ' Excluo os valores a maior que estão inseridos no archive 02
                        locGeraNovaFicha = True

                        ' Removes any remaining rows for this key and reference month, which can
                        ' only have other InGerado values, before the header and beneficiary rows
                        ' are written again.
                        glbSQL = "DELETE "
                        glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef where 1=1 "
                        glbSQL = glbSQL & " AND cdMatricula = " & rsInscrição("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqContrato = " & rsInscrição("Sqcontrato").Value
                        glbSQL = glbSQL & " AND cdOperadora = " & rsInscrição("cdOperadora").Value

                        If locTpRegIR = "M" Then
                            glbSQL = glbSQL & " AND dtMesAno = #12/01/" & LocExercicio_1 & "#"
                        ElseIf locTpRegIR = "C" Then
                            glbSQL = glbSQL & " AND dtMesAno = #11/01/" & LocExercicio_1 & "#"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Execute, glbPlataforma) Then
                            GoTo L4
                        End If

                        glbSQL = "DELETE FROM FichaFinanceiraPlanoSaude where 1=1 "
                        glbSQL = glbSQL & " AND cdMatricula = " & rsInscrição("cdMatricula").Value
                        glbSQL = glbSQL & " AND sqContrato = " & rsInscrição("Sqcontrato").Value
                        glbSQL = glbSQL & " AND cdOperadora = " & rsInscrição("cdOperadora").Value

                        If locTpRegIR = "M" Then
                            glbSQL = glbSQL & " AND dtMesAno = #12/01/" & LocExercicio_1 & "#"
                        ElseIf locTpRegIR = "C" Then
                            glbSQL = glbSQL & " AND dtMesAno = #11/01/" & LocExercicio_1 & "#"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Execute, glbPlataforma) Then
                            GoTo L4
                        End If

                        'EXECUTA INSERT NO CABEÇA DE PLANO 

                        glbSQL = "INSERT INTO FichaFinanceiraPlanoSaude ("
                        glbSQL = glbSQL & " cdMatricula, "
                        glbSQL = glbSQL & " sqContrato, "
                        glbSQL = glbSQL & " cdOperadora, "
                        glbSQL = glbSQL & " dtMesAno, "
                        glbSQL = glbSQL & " cdVerbaBaseEmpresa, "
                        glbSQL = glbSQL & " cdVerbaBaseFuncionario, "
                        glbSQL = glbSQL & " cdVerbaDifBaseFuncionario, "
                        glbSQL = glbSQL & " cdVerbaBaseFaixaPart, "
                        glbSQL = glbSQL & " cdVerbaInscricaoFuncionario"
                        glbSQL = glbSQL & " )"
                        glbSQL = glbSQL & " VALUES ("
                        glbSQL = glbSQL & rsInscrição("cdMatricula").Value & ","
                        glbSQL = glbSQL & rsInscrição("Sqcontrato").Value & ","
                        glbSQL = glbSQL & rsInscrição("cdOperadora").Value & ","
                        If locTpRegIR = "M" Then
                            glbSQL = glbSQL & " #12/01/" & LocExercicio_1 & "#, "
                        ElseIf locTpRegIR = "C" Then
                            glbSQL = glbSQL & " #11/01/" & LocExercicio_1 & "#, "
                        End If
                        ' The base company, base employee and enrolment verba codes come from
                        ' variables not set in this function; the differentiated-base and
                        ' participation-band codes come from the policyholder's join row.
                        glbSQL = glbSQL & loccdVerbaBaseEmpresa & ","
                        glbSQL = glbSQL & loccdVerbaBaseFuncionario & ","
                        glbSQL = glbSQL & rsInscrição("cdVerbaDifBaseFuncionario").Value & ","
                        glbSQL = glbSQL & rsInscrição("cdVerbaBaseFaixaPart").Value & ","
                        glbSQL = glbSQL & loccdVerbaInscricaoFuncionario & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Execute, glbPlataforma) Then
                            GoTo L4
                        End If

                        'VERIFICA CASO ESTEJA COM 100% DE PARTICIPAÇÃO DA EMPRESA 

                        locInParticipa = False

                        ' Checks whether the plan has company participation. If so, it looks for a
                        ' 100% band on the last competence date; plan 0 acts as a generic band,
                        ' and ORDER BY cdPlano DESC puts the plan's own band first.
                        locSQL = "SELECT inEmpresaparticipa FROM OPERADORAPLANO "
                        locSQL = locSQL & " WHERE cdPlano = " & rsInscrição("cdPlano").Value
                        locSQL = locSQL & " AND cdoperadora = " & rsInscrição("cdOperadora").Value

                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                            Exit Function
                        End If

                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("inEmpresaParticipa").Value <> 0 Then
                                locSQL = "SELECT COALESCE(vlValor, 0) AS vlValor FROM FaixaParticipacaoEmpresaFaixa"
                                locSQL = locSQL & " WHERE cdPlano in (0,  " & rsInscrição("cdPlano").Value & ") AND cdoperadora = " & rsInscrição("cdOperadora").Value
                                locSQL = locSQL & " AND dtMesAno =  #" & Format6(rsVerba("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                locSQL = locSQL & " AND vlValor = 100 "
                                locSQL = locSQL & " ORDER BY cdPlano DESC "
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma) Then
                                    Exit Function
                                End If
                                ' With a 100% company band, values are split per beneficiary. The
                                ' dependent query has no cdPessoaDep filter, so the policyholder
                                ' row is counted too, and the count minus one gives the number of
                                ' other beneficiaries.
                                If Not glbSnapShot.EOF Then
                                    locInParticipa = True
                                    locQtidadeRegistros = 0
                                    'VERIFICA SE EXISTE DEPENDENTES ATIVOS 
                                    locSQL = "Select * from PlanoBeneficiarioDep "
                                    locSQL = locSQL & " where cdMatricula = " & rsInscrição("cdMatricula").Value
                                    locSQL = locSQL & " and sqContrato = " & rsInscrição("Sqcontrato").Value
                                    locSQL = locSQL & " and cdOperadora = " & rsInscrição("cdOperadora").Value
                                    ' A row counts as active when its inclusion date is on or
                                    ' before the formatted '01/12/' date of the previous year and
                                    ' it has no end date or ends on or after that date.
                                    locSQL = locSQL & " and dtInclusao <= #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                                    locSQL = locSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#)"
                                    locSQL = locSQL & " ORDER BY nrDependente ASC "
                                    If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Forward, glbPlataforma, rsDependente) Then
                                        Exit Function
                                    End If

                                    If Not rsDependente.EOF Then
                                        locQtidadeRegistros = rsDependente.RecordCount
                                    End If
                                    ' With no active beneficiary rows, the header stays written
                                    ' but no beneficiary row is inserted.
                                    If locQtidadeRegistros = 0 Then
                                        GoTo Proximo
                                    End If
                                    locQtidadeRegistros = locQtidadeRegistros - 1
                                End If
                            End If
                        End If
                        ' Closes the last snapshot opened above, whichever query produced it.
                        glbSnapShot.Close()

                        ' One beneficiary row for the policyholder: nrDependente and
                        ' cdGrauParentesco 0, InGerado 'C', and zero for inscription, INSS,
                        ' expense and age band.
                        glbSQL = "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                        glbSQL = glbSQL & "cdMatricula,"
                        glbSQL = glbSQL & "sqContrato,"
                        glbSQL = glbSQL & "cdOperadora,"
                        glbSQL = glbSQL & "dtMesAno,"
                        glbSQL = glbSQL & "nrDependente,"
                        glbSQL = glbSQL & "cdGrauParentesco,"
                        glbSQL = glbSQL & "cdPlano,"
                        glbSQL = glbSQL & "vlEmpresa,"
                        glbSQL = glbSQL & "vlFuncionario,"
                        glbSQL = glbSQL & "vlInscricao,"
                        glbSQL = glbSQL & "InGerado,"
                        glbSQL = glbSQL & "vlINSS,"
                        glbSQL = glbSQL & "vlDespesa,"
                        glbSQL = glbSQL & "nrFaixaEtariaDe)"
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & rsInscrição("cdMatricula").Value
                        glbSQL = glbSQL & ", " & rsInscrição("Sqcontrato").Value
                        glbSQL = glbSQL & ", " & Val(rsInscrição("cdOperadora").Value)
                        If locTpRegIR = "M" Then
                            glbSQL = glbSQL & " , #12/01/" & LocExercicio_1 & "#"
                        ElseIf locTpRegIR = "C" Then
                            glbSQL = glbSQL & " , #11/01/" & LocExercicio_1 & "#"
                        End If
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", 0"
                        glbSQL = glbSQL & ", " & rsInscrição("cdPlano").Value
                        If locInParticipa = False Then
                            ' Without the 100% band, the summed totals are stored whole, truncated
                            ' to two decimals.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlEmpresa, 2))
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlFuncionario, 2))
                        Else
                            ' With the 100% band and n other beneficiaries, the company total is
                            ' divided by n + 1 and the employee total keeps the other n shares.
                            ' Example: 3 active rows give n = 2, so a company total of 900 becomes
                            ' 300 and an employee total of 600 becomes 600 - 200 = 400. locFg adds
                            ' zero.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlEmpresa / (locQtidadeRegistros + 1), 2) + locFg)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal((locVlFuncionario - ((locVlFuncionario / (locQtidadeRegistros + 1)))), 2))
                        End If

                        glbSQL = glbSQL & ",  0"
                        glbSQL = glbSQL & ", 'C' ,"
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ") "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset_Execute, glbPlataforma) Then
                            GoTo L4
                        End If

                    End If

                    ' Runs for every policyholder with postings, whether or not a new entry was
                    ' written, and receives the report file, the run totals and the flag read at
                    ' the end. A False result shows a message and exits with result 0 before the
                    ' commit.
                    If parEfetuaConsistencia AndAlso funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira(CInt(rsInscrição("cdMatricula").Value), CType(rsInscrição("Sqcontrato").Value, Short), locNumRegMatricula, locNumRegSqContrato, loccdVerbaBaseEmpresa, loccdVerbaBaseFuncionario, loccdVerbaDifBaseFuncionario, loccdVerbaBaseFaixaPart, loccdVerbaInscricaoFuncionario, True, glfvlEmpresa, glfvlFuncionario, glfvlInscricao, arq, glfAchouInconsistencias, LocSituacao, LocVerbasFaixaPart, LocVerbasDifBaseFuncionario, LocMudouFaixa) = False Then
                        supSMsgBox("Ocorreram erros durante a consistência dos valores entre as fichas financeiras do plano de saúde e as fichas financeiras! Processo cancelado.", 64)
                        InstanciaProgressoDestroi()
                        Exit Function
                    End If
' Jump target for skipping a policyholder; on this path the consistency check above is bypassed.
Proximo:
                    rsInscrição.MoveNext()
                Loop
            End If
            rsPlano.MoveNext()
        Loop

        'DESTROI OBJETOS DO RECORD-SET
        rsPlano.Close()

        InstanciaProgressoDestroi()

        ' Commits only after every operator row and every policyholder has been processed.
        supCommitTrans()

        FileClose6(arq) ' fecha arquivo

        fugCargaInicialFichaFinanceiraTitularMes12 = (-1)

        ' -95 when no policyholder reached the delete-and-insert step, for example because each
        ' one already had a 'U' or 'S' entry or had no postings.
        If locGeraNovaFicha = False Then

            fugCargaInicialFichaFinanceiraTitularMes12 = (-95)
        End If
        ' Inconsistencies reported by the consistency routine override the previous result with
        ' -99.
        If glfAchouInconsistencias = False Then
            Exit Function
        End If
        fugCargaInicialFichaFinanceiraTitularMes12 = (-99)
        Exit Function

' Error handler and jump target for failed statements: it closes the progress window, rolls back
' the transaction and closes the report file, leaving the result at 0.
L4:
        InstanciaProgressoDestroi()
        supRollback()

        FileClose6(arq) ' fecha arquivo
        Exit Function

    End Function

#End Region

End Module
