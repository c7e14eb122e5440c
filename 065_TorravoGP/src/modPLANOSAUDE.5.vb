' Rebuilds the health-plan financial records of plan holders for each of the twelve months of the
' prior exercise year, using the amounts already posted in the payroll financial records
' (FichaFinanceira). The function loops over operators, then months, then holder beneficiaries.
' For each one it reads the operator's verb configuration for the month, expands formula verbs
' into their component verb codes and sums the matching payroll entries. It then writes a header
' row to FichaFinanceiraPlanoSaude and per-holder rows marked 'C' to
' FichaFinanceiraPlanoSaudeBenef. All writes run inside one transaction that ends in
' supCommitTrans or supRollback, and many queries reuse the global glbSnapShot and glbSQL, so each
' result is read before the next such query is issued.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modPLANOSAUDE

    Public Function fugCargaInicialFichaFinanceiraTitularTodosMeses(Optional ByVal parcdMatricula As Integer = 0, Optional ByVal parsqContrato As Short = 0, Optional ByVal parcdPessoa As Integer = 0, Optional ByVal parcdPessoaDep As Integer = 0, Optional ByVal pardtMesAno As Date = #12/30/1899#, Optional ByVal parcdOperadora As Integer = 0, Optional ByVal parEfetuaConsistencia As Boolean = False) As Short
        Dim incr As Short, locrsOperadoras As DAORecordset, locRs As DAORecordset
        Dim locrsPlano As DAORecordset, loccdOperadora As Short, locSQL As String
        Dim locTpRegimeIR As String
        Dim locstMes As String
        Dim locrsFichaFinanceira As DAORecordset
        Dim loccpFormula As String
        Dim locFileNum As Short
        Dim loclAchou As Boolean, locFoiGerada As Boolean
        Dim lngPos As Short
        Dim locLinha As String
        Dim locFormulaVerbasDif As String
        Dim loccpVerbaFaixa As String, locFormulaVerbaFaixa As String
        Dim loccpVerbasDifIR As String
        Dim locrsBeneficiarios As DAORecordset
        Dim linMensalidadeValor As Boolean

        '// tem de ser 3 anos de retroação pois a ficha gerada é uma retroação
        LocExercicio_1 = Year(CDate(glbDtRef)) - 1
        ' LocExercicio_2 supplies the December of the year before the exercise, which regime 'C'
        ' uses for January.
        LocExercicio_2 = Year(CDate(glbDtRef)) - 2
        LocExercicio_3 = Year(CDate(glbDtRef)) - 3

        ' Any runtime error jumps to L5, which rolls back the transaction and closes the text
        ' file. The result then stays 0.
        On Error GoTo L5
        fugCargaInicialFichaFinanceiraTitularTodosMeses = 0

        ' One file handle serves the whole run and is passed to the consistency routine with the
        ' other accumulators.
        locFileNum = FreeFile6(0)

        loclAchou = False
        locFoiGerada = False

        ' Reset once per run and examined at the end to choose the -99 result. The consistency
        ' call receives it as an argument.
        glfAchouInconsistencias = False

        ' These lists collect formula verb codes across all beneficiaries and months of the run
        ' and are not cleared inside the loops. The InStr tests in the summing loop therefore
        ' match any code gathered so far.
        loccpVerbasDifIR = ""
        loccpVerbaFaixa = ""

        FileOpen6(locFileNum, RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Every delete and insert below belongs to this one transaction, so none becomes permanent
        ' unless the run reaches supCommitTrans.
        supBeginTrans()

        ' Run-wide totals handed to the consistency routine. They are zeroed once, so they cover
        ' every operator, month and beneficiary.
        glfvlEmpresa = 0
        glfvlFuncionario = 0
        glfvlInscricao = 0

        '//usado na tela e no relatorio
        locSQL = "Select distinct cdOperadora from PlanoBeneficiarioDep "
        ' Only holders (cdPessoaDep = 0) are read. Distinct operators drive the outer loop so each
        ' operator's configuration is matched only against its own beneficiaries.
        locSQL = locSQL & " where cdPessoaDep = 0 "
        ' A registration filter also needs the contract sequence, so both conditions are appended
        ' together.
        If parcdMatricula <> 0 Then
            locSQL = locSQL & " and cdMatricula =  " & parcdMatricula
            locSQL = locSQL & " and sqContrato =  " & parsqContrato
        End If
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrsOperadoras) Then Exit Function

        ' An empty operator list goes to the Else branch, which rolls back and returns 0.
        If Not locrsOperadoras.EOF Then
            InstanciaProgressoCria("Carga Inicial da Ficha Financeira do Plano de Saúde", 1, False, "Gerando fichas financeiras do plano de saúde", "Iniciando...", "", " ", False)

            Do While Not locrsOperadoras.EOF
                locSQL = "Select * from PlanoBeneficiarioDep "
                locSQL = locSQL & " where cdPessoaDep = 0 "
                If parcdMatricula <> 0 Then
                    locSQL = locSQL & " and cdMatricula =  " & parcdMatricula
                    locSQL = locSQL & " and sqContrato =  " & parsqContrato
                End If
                ' Every beneficiary in this recordset shares this cdOperadora. That is why a
                ' missing verb configuration further down can end the whole month's pass for all
                ' of them.
                locSQL = locSQL & " and cdOperadora =  " & locrsOperadoras("cdOperadora").Value
                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrsBeneficiarios) Then Exit Function

                '//'pegar os meses do exercício atual

                For incr = 1 To 12

                    ' incr is the month from 1 to 12. The beneficiary recordset is rewound after
                    ' each month, so every month visits every holder.
                    Do While Not locrsBeneficiarios.EOF

                        ' Per beneficiary-month accumulators. locVlMes sums the
                        ' range-participation verbs, locVlRetroativo sums the difference verbs,
                        ' and locDiferenca keeps the last difference amount for the duplicate skip
                        ' test.
                        Dim locVlMes As Decimal
                        Dim locVlRetroativo As Decimal
                        Dim locDiferenca As Decimal
                        ' A Dim inside a loop does not reset the value in VB, so this explicit
                        ' zeroing is what starts each beneficiary-month at zero.
                        locVlRetroativo = 0
                        locDiferenca = 0
                        locVlMes = 0

                        locstMes = ""
                        glbSQL = "Select * from OperadoraConvenioVerba"
                        ' tpRegimeIR decides how a plan month maps to payroll entries. 'M' works
                        ' by competence month and 'C' works by payment month.
                        locTpRegimeIR = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

                        If locTpRegimeIR = "M" Then
                            ' Regime 'M' reads the configuration dated the first of month incr in
                            ' the exercise year. For example, incr = 5 reads the May row of that
                            ' year. The day/month text is reformatted to MM/DD/YYYY for the # date
                            ' literal.
                            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/" & incr & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                            locstMes = incr & "/" & LocExercicio_1
                        ElseIf locTpRegimeIR = "C" Then

                            ' Regime 'C' shifts one month back. January reads December of
                            ' LocExercicio_2, and incr = 5 reads April of the exercise year.
                            If incr = 1 Then
                                glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/12/" & LocExercicio_2, "MM/DD/YYYY", 0, 0) & "#"
                                locstMes = "12" & "/" & LocExercicio_2
                            ElseIf incr <= 12 Then
                                glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/" & incr - 1 & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                                locstMes = incr - 1 & "/" & LocExercicio_1
                            End If
                        End If

                        glbSQL = glbSQL & " AND cdOperadora = " & locrsBeneficiarios("cdOperadora").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                        ' No configuration for this operator and month means none of the remaining
                        ' beneficiaries can match either, because they share the operator. The
                        ' loop is left and the next month starts.
                        If glbSnapShot.EOF Then Exit Do

                        ' The current position is shown 1-based. The figure shown as the total is
                        ' RecordCount + 1.
                        InstanciaProgressoAtualiza("", "Gerando registro " & locrsBeneficiarios.AbsolutePosition + 1 & " de " & locrsBeneficiarios.RecordCount + 1, "Mês: " & locstMes, "", 0)

                        If Not glbSnapShot.EOF Then

                            '//guarda os dados para gerar as fichas mensais do beneficiario
                            loccdOperadora = glbSnapShot("cdOperadora").Value

                            ' The configuration row supplies the payroll verbs for the employee
                            ' base, the base difference, the range participation and the
                            ' enrollment fee. These codes drive the payroll queries, the header
                            ' insert and the consistency call.
                            loccdVerbaBaseFuncionario = glbSnapShot("cdVerbaBaseFuncionario").Value
                            loccdVerbaDifBaseFuncionario = glbSnapShot("cdVerbaDifBaseFuncionario").Value
                            loccdVerbaBaseFaixaPart = glbSnapShot("cdVerbaBaseFaixaPart").Value
                            loccdVerbaInscricaoFuncionario = glbSnapShot("cdVerbaInscricaoFuncionario").Value
                            linMensalidadeValor = glbSnapShot("inMensalidadeValor").Value

                        End If

                        ' Cleared per beneficiary-month, so each formula expansion starts from an
                        ' empty list.
                        locLinha = ""
                        locFormulaVerbaFaixa = ""
                        locFormulaVerbasDif = ""

                        locSQL = "Select * from VERBA "
                        ' When the difference verb is a formula (TpCategoria 'F'), its composition
                        ' text is scanned for the component verb codes.
                        locSQL = locSQL & " WHERE cdVerba = " & loccdVerbaDifBaseFuncionario
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L5

                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("TpCategoria").Value = "F" Then
                                locSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L5
                                If Not glbSnapShot.EOF Then
                                    loccpFormula = glbSnapShot("dsComposicaoFormula").Value
                                    ' Each token is 'VM' followed by a four-character code. The
                                    ' loop cuts the text at the next 'VM', converts characters 3
                                    ' to 6 to a number and then drops six characters. For example,
                                    ' 'VM0012+VM0034' yields 12, leaves '+VM0034', then yields 34,
                                    ' giving '12,34'. Text of five characters or fewer ends the
                                    ' scan, and a non-numeric code raises an error that goes to
                                    ' L5.
                                    Do While Len6(loccpFormula) > 5
                                        lngPos = InStr(1, loccpFormula, "VM")
                                        If lngPos > 0 Then
                                            loccpFormula = Mid(loccpFormula, lngPos)
                                            If Trim(locFormulaVerbasDif) = "" Then
                                                locFormulaVerbasDif = locFormulaVerbasDif & CShort(Mid(loccpFormula, 3, 4))
                                            Else
                                                locFormulaVerbasDif = locFormulaVerbasDif & "," & CShort(Mid(loccpFormula, 3, 4))
                                            End If

                                        End If
                                        loccpFormula = Mid(loccpFormula, 7)
                                    Loop
                                End If
                            End If
                        End If

                        ' The same expansion is applied to the range-participation verb, producing
                        ' locFormulaVerbaFaixa.
                        locFormulaVerbaFaixa = ""
                        locSQL = "Select * from VERBA "
                        locSQL = locSQL & " WHERE cdVerba = " & loccdVerbaBaseFaixaPart
                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L5

                        If Not glbSnapShot.EOF Then
                            If glbSnapShot("TpCategoria").Value = "F" Then
                                locSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot("cdFormula").Value
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then GoTo L5
                                If Not glbSnapShot.EOF Then
                                    loccpFormula = glbSnapShot("dsComposicaoFormula").Value
                                    Do While Len6(loccpFormula) > 5
                                        lngPos = InStr(1, loccpFormula, "VM")
                                        If lngPos > 0 Then
                                            loccpFormula = Mid(loccpFormula, lngPos)
                                            If Trim(locFormulaVerbaFaixa) = "" Then
                                                locFormulaVerbaFaixa = locFormulaVerbaFaixa & CShort(Mid(loccpFormula, 3, 4))
                                            Else
                                                locFormulaVerbaFaixa = locFormulaVerbaFaixa & "," & CShort(Mid(loccpFormula, 3, 4))
                                            End If

                                        End If
                                        loccpFormula = Mid(loccpFormula, 7)
                                    Loop
                                End If
                            End If
                        End If


                        ' Existence probe: one matching payroll entry is enough to decide whether
                        ' this beneficiary has anything to load for the month.
                        glbSQL = "Select top 1 dtCompetencia from fichafinanceira "

                        glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("

                        ' The IN list always gets a first element: the expanded range verbs, else
                        ' the base range verb, else 0. The difference codes can then always follow
                        ' after a comma.
                        If Trim(locFormulaVerbaFaixa) = "" Then
                            If loccdVerbaBaseFaixaPart <> 0 Then
                                glbSQL = glbSQL & loccdVerbaBaseFaixaPart
                            Else
                                glbSQL = glbSQL & "0"
                            End If
                        Else
                            glbSQL = glbSQL & locFormulaVerbaFaixa
                            ' The accumulated copy feeds the InStr matching in the summing loop.
                            loccpVerbaFaixa = loccpVerbaFaixa & locFormulaVerbaFaixa
                        End If

                        ' Difference codes come from the formula expansion when one exists,
                        ' otherwise from the single difference verb when it is non-zero.
                        If Trim(locFormulaVerbasDif) = "" Then
                            If Val(loccdVerbaDifBaseFuncionario) <> 0 Then
                                glbSQL = glbSQL & If(Trim(loccdVerbaDifBaseFuncionario) = "", "", ", ") & loccdVerbaDifBaseFuncionario
                            End If
                        Else
                            glbSQL = glbSQL & ", " & locFormulaVerbasDif
                            loccpVerbasDifIR = loccpVerbasDifIR & locFormulaVerbasDif
                        End If
                        glbSQL = glbSQL & "   )"


                        ' Regime 'M' matches the competence date exactly to the first of month
                        ' incr. Regime 'C' matches the payment year and month instead.
                        If locTpRegimeIR = "M" Then
                            glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6("01/" & incr & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                        ElseIf locTpRegimeIR = "C" Then
                            glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = " & LocExercicio_1 & " and Month(FichaFinanceira.dtPagamento) =  " & incr & " )"
                        End If
                        ' Only these calculation types count. The detail query below uses the same
                        ' set, so the probe and the sum agree.
                        glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7,1,2)  ) "
                        ' Under regime 'C', only entries paid in a different month from their
                        ' competence are taken.
                        If locTpRegimeIR = "C" Then
                            glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
                        End If
                        ' loclAchou is set before the probe result is known and is handed to the
                        ' consistency routine.
                        loclAchou = True
                        ' Only entries with a positive sqHabilitacao count, in both the probe and
                        ' the detail query.
                        glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
                        glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                        glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & locrsBeneficiarios("Sqcontrato").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrsFichaFinanceira) Then Exit Function

                        If Not locrsFichaFinanceira.EOF Then

                            Dim linDescontoFolha As Boolean = False
                            ' The installation flag inNaoTransitaRescFolha is inverted. A zero
                            ' flag makes linDescontoFolha true, which enables the duplicate skip
                            ' in the summing loop.
                            linDescontoFolha = Not CLng(BuscaInformacaoTabela("GP", "INSTALACAORESCISAO", "", "inNaoTransitaRescFolha"))

                            ' The detail query uses the probe's filters but returns every entry.
                            ' It is ordered by competence, verb and calculation type so the
                            ' previous-row comparison sees related entries side by side.
                            glbSQL = " SELECT DtCompetencia, cdverba, VlMensal , tpCalculo from fichafinanceira "

                            glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("

                            If Trim(locFormulaVerbaFaixa) = "" Then
                                If loccdVerbaBaseFaixaPart <> 0 Then
                                    glbSQL = glbSQL & loccdVerbaBaseFaixaPart
                                Else
                                    glbSQL = glbSQL & "0"
                                End If
                            Else
                                glbSQL = glbSQL & locFormulaVerbaFaixa
                            End If

                            If Trim(locFormulaVerbasDif) = "" Then
                                If Val(loccdVerbaDifBaseFuncionario) <> 0 Then
                                    glbSQL = glbSQL & If(Trim(loccdVerbaDifBaseFuncionario) = "", "", ", ") & loccdVerbaDifBaseFuncionario
                                End If
                            Else
                                glbSQL = glbSQL & ", " & locFormulaVerbasDif
                            End If
                            glbSQL = glbSQL & "   )"


                            If locTpRegimeIR = "M" Then
                                ' Unlike the probe, regime 'M' here matches competence by year and
                                ' month rather than by an exact date.
                                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = " & LocExercicio_1 & " and Month(FichaFinanceira.dtCompetencia) = " & incr
                            ElseIf locTpRegimeIR = "C" Then
                                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = " & LocExercicio_1 & " and Month(FichaFinanceira.dtPagamento) =  " & incr
                            End If
                            ' Closes the parenthesis opened by whichever regime branch ran.
                            glbSQL = glbSQL & "    )"

                            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7,2,1)  ) "
                            If locTpRegimeIR = "C" Then
                                glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
                            End If

                            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
                            glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & locrsBeneficiarios("Sqcontrato").Value

                            glbSQL = glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba  , FichaFinanceira.tpCalculo "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrsFichaFinanceira) Then Exit Function
                            If Not locrsFichaFinanceira.EOF Then
                                Dim linTpCalculoAnterior As Short
                                ' Seeded from the first row, so the first comparison never sees a
                                ' type change.
                                linTpCalculoAnterior = locrsFichaFinanceira("tpCalculo").Value
                                Do While Not locrsFichaFinanceira.EOF
                                    ' An entry is skipped when all three conditions hold: the
                                    ' calculation type changes after a type-1 row,
                                    ' linDescontoFolha is true, and the amount equals the last
                                    ' difference amount. For example, a type-1 difference of 30.00
                                    ' followed by a type-2 entry of 30.00 counts only the first.
                                    If (linTpCalculoAnterior <> locrsFichaFinanceira("tpCalculo").Value) And ((linDescontoFolha = True) And (linTpCalculoAnterior = 1)) And (locDiferenca = locrsFichaFinanceira("VlMensal").Value) Then
                                        GoTo proximoRegistro

                                    End If
                                    ' Range verbs add into locVlMes. A code counts when it equals
                                    ' the base verb or appears as text inside the accumulated
                                    ' formula list.
                                    If (locrsFichaFinanceira("CdVerba").Value = loccdVerbaBaseFaixaPart) Or (InStr(loccpVerbaFaixa, locrsFichaFinanceira("CdVerba").Value) > 0) Then
                                        locVlMes = locVlMes + locrsFichaFinanceira("VlMensal").Value
                                    End If

                                    ' Difference verbs add into locVlRetroativo and also update
                                    ' locDiferenca, which the next row's skip test compares
                                    ' against. A code found in both lists is added to both sums.
                                    If (locrsFichaFinanceira("CdVerba").Value = loccdVerbaDifBaseFuncionario) Or (InStr(loccpVerbasDifIR, locrsFichaFinanceira("CdVerba").Value) > 0) Then

                                        locDiferenca = locrsFichaFinanceira("VlMensal").Value
                                        locVlRetroativo = locVlRetroativo + locrsFichaFinanceira("VlMensal").Value
                                    End If

proximoRegistro:
                                    ' Also updated for skipped rows, so the skip test always
                                    ' compares with the row just before.
                                    linTpCalculoAnterior = locrsFichaFinanceira("tpCalculo").Value
                                    locrsFichaFinanceira.MoveNext()

                                Loop
                                linTpCalculoAnterior = 0
                                ' Rewound so the first row's DtCompetencia, the earliest
                                ' competence, becomes the dtMesAno of every row written below.
                                locrsFichaFinanceira.MoveFirst()

                                locSQL = "Select * from PlanoBeneficiarioDep "
                                locSQL = locSQL & " where cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                                locSQL = locSQL & " and sqContrato = " & locrsBeneficiarios("Sqcontrato").Value
                                locSQL = locSQL & " and cdOperadora = " & loccdOperadora
                                ' Holder rows of this registration that are active in the month:
                                ' included by the month's last day and not ended before its first
                                ' day.
                                locSQL = locSQL & " and nrDependente = 0 "

                                ' The last day is the first of the next month minus one day. For
                                ' incr = 2 that gives the last day of February, whether the 28th
                                ' or the 29th.
                                locSQL = locSQL & " and dtInclusao <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & incr & "/" & LocExercicio_1)), "MM/DD/YYYY", 0, 0) & "#"

                                locSQL = locSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6("01/" & incr & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#)"
                                locSQL = locSQL & " ORDER BY nrDependente DESC "

                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locRs) Then Exit Function

                                If Not locRs.EOF Then
                                    ' This count divides the month's totals among the inserted
                                    ' rows.
                                    locQtidadeRegistros = locRs.RecordCount

                                    '//antes de gerar a ficha verifica se já não foi gerado para o beneficiário no mês em questão
                                    glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaudeBenef "

                                    glbSQL = glbSQL & " WHERE cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                                    glbSQL = glbSQL & " AND sqContrato = " & locrsBeneficiarios("Sqcontrato").Value
                                    glbSQL = glbSQL & " AND cdOperadora = " & loccdOperadora


                                    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"

                                    ' If rows marked 'U' or 'S' already exist for this month, the
                                    ' month is left untouched. Otherwise the month is regenerated,
                                    ' replacing rows with other markers, such as the 'C' rows this
                                    ' routine writes.
                                    glbSQL = glbSQL & " AND (inGerado = 'U' OR inGerado = 'S')"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

                                    If glbSnapShot.EOF Then
                                        ' Marks that at least one month was generated. Without it
                                        ' the result becomes -95.
                                        locFoiGerada = True
                                        'apaga o histórico financeiro do benef.

                                        glbSQL = "DELETE "
                                        glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef where 1=1 "
                                        glbSQL = glbSQL & " AND cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                                        glbSQL = glbSQL & " AND sqContrato = " & locrsBeneficiarios("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdOperadora = " & locrsBeneficiarios("cdOperadora").Value
                                        glbSQL = glbSQL & " AND dtMesAno = #" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"

                                        ' DELETE and INSERT statements run through
                                        ' supCreateRecordset with a snapshot type. A false return
                                        ' rolls everything back via L5.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L5

                                        '//apaga o histórico mensal do beneficiário - ficha financeira do plano.
                                        glbSQL = "DELETE FROM FichaFinanceiraPlanoSaude where 1=1 "
                                        glbSQL = glbSQL & " AND cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                                        glbSQL = glbSQL & " and sqContrato = " & locrsBeneficiarios("Sqcontrato").Value
                                        glbSQL = glbSQL & " AND cdOperadora = " & locrsBeneficiarios("cdOperadora").Value
                                        glbSQL = glbSQL & " AND dtMesAno = #" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L5

                                        '//FichaFinanceiraPlanoSaude
                                        glbSQL = "INSERT INTO FichaFinanceiraPlanoSaude ("
                                        ' The header row records which verb codes were in force
                                        ' for this competence month.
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
                                        glbSQL = glbSQL & locrsBeneficiarios("cdMatricula").Value & ","
                                        glbSQL = glbSQL & locrsBeneficiarios("Sqcontrato").Value & ","
                                        glbSQL = glbSQL & locrsBeneficiarios("cdOperadora").Value & ","
                                        glbSQL = glbSQL & "#" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#,"
                                        glbSQL = glbSQL & loccdVerbaBaseEmpresa & ","
                                        glbSQL = glbSQL & loccdVerbaBaseFuncionario & ","
                                        glbSQL = glbSQL & loccdVerbaDifBaseFuncionario & ","
                                        glbSQL = glbSQL & loccdVerbaBaseFaixaPart & ","
                                        glbSQL = glbSQL & loccdVerbaInscricaoFuncionario & ")"

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L5

                                        '//historico financeiro dos beneficiários
                                        Dim loc_sum_cm_vl As Double
                                        Dim loc_sum_sm_vl As Double

                                        ' Each share is truncated to cents, and the cents lost go
                                        ' to the first inserted row. For example, locVlMes =
                                        ' 100.00 split over 3 rows gives shares of 33.33 and a
                                        ' remainder of 0.01, so the first row gets 33.34 and the
                                        ' others 33.33.
                                        loc_sum_cm_vl = locVlMes - (TruncaDecimal(locVlMes / locQtidadeRegistros, 2) * locQtidadeRegistros)
                                        loc_sum_sm_vl = locVlRetroativo - (TruncaDecimal(locVlRetroativo / locQtidadeRegistros, 2) * locQtidadeRegistros)

                                        Do While Not locRs.EOF

                                            Dim locFuncionaLei9250 As Boolean
                                            locFuncionaLei9250 = False

                                            ' The query keeps only nrDependente = 0, so every row
                                            ' here goes through this company-participation check.
                                            If locRs("nrDependente").Value = 0 Then
                                                locSQL = "SELECT inEmpresaparticipa FROM OPERADORAPLANO "
                                                locSQL = locSQL & " WHERE cdPlano = " & locRs("cdPlano").Value & " AND cdoperadora = " & locRs("cdOperadora").Value
                                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                                                If Not glbSnapShot.EOF Then
                                                    ' When the plan has company participation and a 100
                                                    ' percent range exists for this plan or for plan 0
                                                    ' at this competence, the holder receives the whole
                                                    ' totals instead of a share.
                                                    If glbSnapShot("inEmpresaParticipa").Value <> 0 Then
                                                        locSQL = "SELECT COALESCE(vlValor, 0) AS vlValor FROM FaixaParticipacaoEmpresaFaixa"
                                                        locSQL = locSQL & " WHERE cdPlano in (0,  " & locRs("cdPlano").Value & ") AND cdoperadora = " & locRs("cdOperadora").Value
                                                        locSQL = locSQL & " AND dtMesAno =  #" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                                        locSQL = locSQL & " AND vlValor = 100 "
                                                        ' Descending cdPlano puts a plan-specific range
                                                        ' ahead of the generic plan 0.
                                                        locSQL = locSQL & " ORDER BY cdPlano DESC "
                                                        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
                                                        If Not glbSnapShot.EOF Then
                                                            locFuncionaLei9250 = True

                                                            '//pegar dependentes
                                                            locQtidadeRegistros = 0
                                                            locSQL = "Select * from PlanoBeneficiarioDep "
                                                            locSQL = locSQL & " where cdMatricula = " & locrsBeneficiarios("cdMatricula").Value
                                                            locSQL = locSQL & " and sqContrato = " & locrsBeneficiarios("Sqcontrato").Value
                                                            locSQL = locSQL & " and cdOperadora = " & locrsBeneficiarios("cdOperadora").Value

                                                            locSQL = locSQL & " and dtInclusao <= #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"

                                                            locSQL = locSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6("01/12/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#)"
                                                            locSQL = locSQL & " ORDER BY nrDependente ASC "
                                                            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locrsPlano) Then Exit Function
                                                            If Not locrsPlano.EOF Then

                                                                locQtidadeRegistros = locrsPlano.RecordCount

                                                            End If
                                                            locrsPlano.Close()
                                                            ' With nobody active in December, L1 moves straight
                                                            ' to the next beneficiary. No row is written for
                                                            ' this one and its consistency check is skipped.
                                                            If locQtidadeRegistros = 0 Then GoTo L1
                                                            locQtidadeRegistros = locQtidadeRegistros - 1
                                                        End If
                                                    End If

                                                End If
                                                ' Closes the global snapshot left by the
                                                ' participation queries before the insert reuses
                                                ' glbSQL.
                                                glbSnapShot.Close()

                                            End If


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
                                            glbSQL = glbSQL & locrsBeneficiarios("cdMatricula").Value
                                            glbSQL = glbSQL & ", " & locrsBeneficiarios("Sqcontrato").Value
                                            glbSQL = glbSQL & ", " & Val(locrsBeneficiarios("cdOperadora").Value)
                                            glbSQL = glbSQL & " , #" & Format6(locrsFichaFinanceira("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                            glbSQL = glbSQL & ", " & locRs("nrDependente").Value
                                            glbSQL = glbSQL & ", " & locRs("cdGrauParentesco").Value
                                            glbSQL = glbSQL & ", " & locRs("cdPlano").Value
                                            ' Shared mode divides both totals by the row count and
                                            ' adds the remainders. Full mode writes the whole
                                            ' truncated totals plus remainders. vlEmpresa takes
                                            ' the range amount and vlFuncionario the difference
                                            ' amount.
                                            If Not locFuncionaLei9250 Then
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlMes / locQtidadeRegistros, 2) + loc_sum_cm_vl)
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlRetroativo / locQtidadeRegistros, 2) + loc_sum_sm_vl)
                                                loc_sum_cm_vl = 0
                                                loc_sum_sm_vl = 0
                                            Else
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlMes, 2) + loc_sum_cm_vl)
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(locVlRetroativo, 2) + loc_sum_sm_vl)

                                                loc_sum_cm_vl = 0

                                            End If
                                            ' Both remainders are zeroed after the first row, so
                                            ' only that row carries the lost cents.
                                            loc_sum_cm_vl = 0
                                            loc_sum_sm_vl = 0

                                            ' vlInscricao is written as 0 and the row is marked
                                            ' 'C'. vlINSS, vlDespesa and nrFaixaEtariaDe follow as
                                            ' zeros.
                                            glbSQL = glbSQL & ",  0"

                                            glbSQL = glbSQL & ", 'C' ,"
                                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                                            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ") "

                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo L5
                                            locRs.MoveNext()

                                        Loop

                                        ' locRs is reopened by the next beneficiary-month query.
                                        locRs.Close()

                                    End If

                                    ' The check runs for each beneficiary-month that has payroll
                                    ' entries and active holder rows, whether or not rows were
                                    ' regenerated. It receives the run-wide totals, the file
                                    ' handle and the expanded verb lists.
                                    If parEfetuaConsistencia Then
                                        If Not funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira(locrsBeneficiarios("cdMatricula").Value, locrsBeneficiarios("Sqcontrato").Value, loccdOperadora, incr, loccdVerbaBaseEmpresa, loccdVerbaBaseFuncionario, loccdVerbaDifBaseFuncionario, loccdVerbaBaseFaixaPart, loccdVerbaInscricaoFuncionario, True, glfvlEmpresa, glfvlFuncionario, glfvlInscricao, locFileNum, glfAchouInconsistencias, locLinha, locFormulaVerbaFaixa, locFormulaVerbasDif, loclAchou) Then
                                            ' On failure the run ends with result 0 after the
                                            ' message and the progress cleanup.
                                            supSMsgBox("Ocorreram erros durante a consistência dos valores entre as fichas financeiras do plano de saúde e as fichas financeiras! Processo cancelado.", 64)
                                            InstanciaProgressoDestroi()
                                            Exit Function
                                        End If
                                    End If
                                End If

                            End If
                        End If

L1:
                        ' L1 is also reached from the December count check, moving on to the next
                        ' holder.
                        locrsBeneficiarios.MoveNext()

                    Loop

                    ' Rewinds the beneficiaries so the next month starts from the first holder.
                    locrsBeneficiarios.MoveFirst()

                Next 'loop de mês

                locrsOperadoras.MoveNext()

            Loop

        Else
            ' Without any holder there is nothing to load, so the transaction is rolled back and 0
            ' is returned.
            supSMsgBox("Não há beneficiários do plano de saúde cadastrados.", 64)
            supRollback()
            InstanciaProgressoDestroi()
            Exit Function
        End If

        ' Normal end: the progress window is removed, the transaction is committed and the file is
        ' closed before the return code is chosen.
        InstanciaProgressoDestroi()

        supCommitTrans()

        FileClose6(locFileNum)

        fugCargaInicialFichaFinanceiraTitularTodosMeses = -1

        ' -95 tells the caller that every month was skipped, either for lack of payroll entries or
        ' because generated rows already existed.
        If Not locFoiGerada Then
            fugCargaInicialFichaFinanceiraTitularTodosMeses = -95
        End If

        ' Inconsistencies override both -1 and -95.
        If glfAchouInconsistencias Then
            Return -99
        End If

        Exit Function
' Error exit: undoes all deletes and inserts of the run and closes the file, with the result left
' at 0.
L5:
        InstanciaProgressoDestroi()
        supRollback()
        FileClose6(locFileNum)
    End Function

End Module
