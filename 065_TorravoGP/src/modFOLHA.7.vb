' Builds the twelve-month initial load of health-plan financial records inside one database
' transaction. It reads payroll lines from FichaFinanceira and writes a header into
' FichaFinanceiraPlanoSaude plus one row per active beneficiary into
' FichaFinanceiraPlanoSaudeBenef. For each month and each PlanoBeneficiarioDep row with
' cdPessoaDep = 0, it takes the verba codes from the operator's agreement for that month and
' expands formula verbas into the codes they reference. It then queries payroll twice: once for
' calculation types 9, 6 and 7, and once for types 1 and 2. Company and employee shares come from
' the plan price, the SOS add-on and, when the company participates, a salary band, while
' inscription fees are drawn from the payroll total. An optional cross-check writes to a text file
' through a shared handle and can stop the run; the result is 0 on failure, -1 on success or -99
' when glfAchouInconsistencias ends up set.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary

Partial Public Module modFOLHA

    ''' <summary>
    ''' A nonzero parcdMatricula limits the load to that matricula and parsqContrato, and
    ''' parEfetuaConsistencia turns on the cross-check after each payroll pass. The Short result is
    ''' 0 from any exit before the commit or from the error handler, CShort(True) = -1 after a
    ''' commit, or -99 when glfAchouInconsistencias is set at the end.
    ''' </summary>
    Function CargaInicialFichaFinanceiraPlanoSaude(Optional ByVal parcdMatricula As Integer = 0, Optional ByVal parsqContrato As Short = 0, Optional ByVal parcdPessoa As Integer = 0, Optional ByVal parcdPessoaDep As Integer = 0, Optional ByVal pardtMesAno As Date = #12/30/1899#, Optional ByVal parcdOperadora As Integer = 0, Optional ByVal parEfetuaConsistencia As Boolean = False) As Short

        ' rec holds the payroll lines of one pass, recBenef the driving rows, recDep the
        ' beneficiaries active on the competence date and recPlano the plan prices of the current
        ' beneficiary.
        Dim rec As DAORecordset
        Dim recBenef As DAORecordset
        Dim recDep As DAORecordset
        Dim recPlano As DAORecordset
        ' File handle passed to the consistency function, so that function writes to the report
        ' file opened here.
        Dim intHandle As Short
        Dim iMes As Short
        Dim tpCalc As String = ""
        ' These verba codes are copied out of OPERADORACONVENIO before glbSnapShot is reused by
        ' the following lookups. They stay valid for both payroll passes of the current
        ' beneficiary and month.
        Dim i_cdOperadora As Short
        Dim cdVerbaBaseEmpresa As Short
        Dim cdVerbaBaseFuncionario As Short
        Dim cdVerbaDifBaseFuncionario As Short
        Dim cdVerbaBaseFaixaPart As Short
        Dim cdVerbaInscricaoFuncionario As Short
        Dim inEmpresaParticipa As Short
        Dim vlValorEmpresa As Decimal
        Dim vlValorFuncionario As Decimal
        Dim vlValorInscricao As Decimal
        ' From here any runtime error jumps to TrataErro, which rolls back everything inserted so
        ' far. This includes a CShort failing on malformed formula text.
        On Error GoTo TrataErro

        ' Stays 0 unless the success path at the end is reached, so every earlier Exit Function
        ' reports failure.
        CargaInicialFichaFinanceiraPlanoSaude = 0

        Dim SQL As String = ""

        intHandle = FreeFile6(0)
        ' False before the first payroll pass and True between the two passes; it drives the
        ' Do…Loop While that runs each beneficiary-month twice.
        Dim flagAlternaMesFichaTipoCalculo6 As Boolean = False

        ' The report file in the GPG directory is opened for output before the transaction starts,
        ' and it is closed on both the success path and the error path.
        FileOpen6(intHandle, RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' All inserts below share this transaction; supCommitTrans at the end or supRollback in
        ' TrataErro decides whether any of them persist.
        supBeginTrans()

        ' Payroll totals per verba group. They are recomputed whenever a header row is inserted
        ' and handed to the consistency check, and vlTotalInscricao is also drawn down as
        ' inscription fees are assigned to dependents.
        Dim vlTotalEmpresa As Decimal = Decimal.Zero
        Dim vlTotalFuncionario As Decimal = Decimal.Zero
        Dim vlTotalInscricao As Decimal = Decimal.Zero

        ' cdPessoaDep = 0 selects the driving rows, which supply cdMatricula, sqContrato,
        ' cdOperadora and cdPlano to every query below.
        SQL = "Select * from PlanoBeneficiarioDep "
        SQL += " where cdPessoaDep = 0 "
        If parcdMatricula <> 0 Then
            SQL = SQL & " and cdMatricula =  " & parcdMatricula
            SQL = SQL & " and sqContrato =  " & parsqContrato
        End If

        ' Snapshot type, so the list can be rewound with MoveFirst for each of the twelve months.
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, recBenef) Then Exit Function

        ' sIdPla, sPartEmpreg and incl collect, as comma-separated text, the verba codes found in
        ' the formulas of the employee base, company base and employee difference verbas. iId and
        ' iId2 hold positions of "VM" within that formula text.
        Dim sVerba As String = ""
        Dim sIdPla As String = ""
        Dim iId As Short
        Dim sPartEmpreg As String = ""
        Dim iId2 As Short

        ' Working copies of the formula text, consumed six characters at a time by the parsing
        ' loops.
        Dim sSalBase As String = ""
        Dim sSalPart As String = ""
        Dim sSalPla As String = ""

        Dim incl As String = ""

        ' An empty driving list shows a message, closes the progress window and returns 0 without
        ' writing anything.
        If Not (recBenef.EOF) Then

            Call InstanciaProgressoCria("Carga Inicial da Ficha Financeira do Plano de Saúde", 1, False, "Gerando fichas financeiras do plano de saúde", "Iniciando...", "", " ", False)

            ' The outer loop runs over months 1 to 12 of 2010 and the inner loop over every
            ' driving row, which is rewound after each month.
            For iMes = 1 To 12 'contador dos meses
                While Not recBenef.EOF 'recordset de beneficiarios

                    sVerba = ""
                    glbSQL = "Select * from OPERADORACONVENIO"
                    ' tpRegimeIR of the current company sets the month mapping. 'M' reads
                    ' agreements and payroll by the same competence month; 'C' reads the agreement
                    ' of the previous month and payroll by payment month.
                    tpCalc = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")
                    If tpCalc = "M" Then 'MENSAL
                        ' The date string is built day-first and reformatted as MM/DD/YYYY for the
                        ' # date literal; sVerba is only the month label shown in the progress
                        ' window.
                        glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/" & iMes & "/2010", "MM/DD/YYYY", 0, 0) & "#"
                        sVerba = iMes & "/2010"
                    ElseIf tpCalc = "C" Then 'COMPETÊNCIA
                        'Não usar carga inicial no mês 1
                        If iMes = 1 Then
                            ' In 'C' mode January uses the agreement of December 2009, and every
                            ' later month uses the month before it, so iMes = 5 reads 4/2010.
                            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/12/2009", "MM/DD/YYYY", 0, 0) & "#"
                            sVerba = "12/2009"
                        ElseIf iMes <= 12 Then
                            glbSQL = glbSQL & " WHERE dtMesAno = #" & Format6("01/" & iMes - 1 & "/2010", "MM/DD/YYYY", 0, 0) & "#"
                            sVerba = iMes - 1 & "/2010"
                        End If
                    End If

                    ' The agreement is looked up per operator, taken from the current driving row.
                    glbSQL = glbSQL & " AND cdOperadora = " & recBenef.Fields("cdOperadora").Value

                    ' Called without a recordset argument, the result lands in glbSnapShot, as the
                    ' reads below show; every later call of this kind overwrites it.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

                    ' A month with no agreement for this operator is skipped for this beneficiary:
                    ' no payroll pass runs and no rows are written.
                    If Not glbSnapShot.EOF Then

                        ' The counter shows AbsolutePosition + 1 of RecordCount + 1 next to the
                        ' month label held in sVerba.
                        Call InstanciaProgressoAtualiza("", "Gerando registro " & recBenef.AbsolutePosition + 1 & " de " & recBenef.RecordCount + 1, "Mês: " & sVerba, "", 0)

                        If Not glbSnapShot.EOF Then

                            ' These six codes must be copied now, because the VERBA and Formula
                            ' lookups below replace glbSnapShot.
                            i_cdOperadora = glbSnapShot.Fields("cdOperadora").Value

                            cdVerbaBaseEmpresa = glbSnapShot.Fields("cdVerbaEmpresa").Value

                            cdVerbaBaseFuncionario = glbSnapShot.Fields("cdVerbaBaseFuncionario").Value

                            cdVerbaDifBaseFuncionario = glbSnapShot.Fields("cdVerbaDifBaseFuncionario").Value

                            cdVerbaBaseFaixaPart = glbSnapShot.Fields("cdVerbaBaseFaixaPart").Value

                            cdVerbaInscricaoFuncionario = glbSnapShot.Fields("cdVerbaInscricaoFuncionario").Value

                        End If

                        ' Reset for each beneficiary-month, so codes from an earlier formula are
                        ' not carried into the next payroll filter.
                        sIdPla = ""
                        sPartEmpreg = ""
                        incl = ""

                        ' Each of the three base verbas is examined the same way. If its VERBA row
                        ' has TpCategoria 'F', its formula text is scanned for referenced verbas,
                        ' and those codes replace the verba itself in the payroll filter.
                        SQL = "Select * from VERBA "
                        SQL = SQL & " WHERE cdVerba = " & cdVerbaBaseFuncionario
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                        If Not glbSnapShot.EOF Then
                            'grupo de calculo
                            If glbSnapShot.Fields("TpCategoria").Value = "F" Then
                                SQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot.Fields("CdFormula").Value
                                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                                If Not glbSnapShot.EOF Then
                                    sSalBase = glbSnapShot.Fields("dsComposicaoFormula").Value

                                    ' Parsing example: 'VM0010+VM0020' finds VM at 1 and adds
                                    ' CShort("0010") = 10. Dropping six characters leaves
                                    ' '+VM0020', where VM is found at 2; 20 is added and sIdPla
                                    ' becomes "10,20". Text of five characters or fewer ends the
                                    ' loop.
                                    Do While (Len6(sSalBase) > 5)
                                        ' When no "VM" remains, iId is 0, yet the loop still drops
                                        ' six characters, so trailing text without codes is
                                        ' consumed without effect.
                                        iId = CShort(InStr(1, sSalBase, "VM", CompareMethod.Binary))
                                        If iId > 0 Then
                                            sSalBase = Mid(sSalBase, iId)
                                            If Trim(sIdPla) = "" Then
                                                ' The four characters after "VM" must be numeric;
                                                ' anything else makes CShort raise an error and
                                                ' sends control to TrataErro.
                                                sIdPla = sIdPla & CShort(Mid(sSalBase, 3, 4))
                                            Else
                                                sIdPla = sIdPla & "," & CShort(Mid(sSalBase, 3, 4))
                                            End If
                                        End If
                                        sSalBase = Mid(sSalBase, 7)
                                    Loop
                                End If
                            End If
                        End If
                        ' Same parsing for the company base verba, filling sPartEmpreg.
                        SQL = "Select * from VERBA "
                        SQL = SQL & " WHERE cdVerba = " & cdVerbaBaseEmpresa
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                        If Not glbSnapShot.EOF Then
                            'grupo de calculo
                            If glbSnapShot.Fields("TpCategoria").Value = "F" Then
                                SQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot.Fields("CdFormula").Value
                                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                                If Not glbSnapShot.EOF Then
                                    sSalPart = glbSnapShot.Fields("dsComposicaoFormula").Value

                                    Do While (Len6(sSalPart) > 5)
                                        iId2 = CShort(InStr(1, sSalPart, "VM", CompareMethod.Binary))
                                        If iId2 > 0 Then
                                            sSalPart = Mid(sSalPart, iId2)
                                            If Trim(sPartEmpreg) = "" Then
                                                sPartEmpreg = sPartEmpreg & CShort(Mid(sSalPart, 3, 4))
                                            Else
                                                sPartEmpreg = sPartEmpreg & "," & CShort(Mid(sSalPart, 3, 4))
                                            End If
                                        End If
                                        sSalPart = Mid(sSalPart, 7)
                                    Loop
                                End If
                            End If
                        End If

                        ' Same parsing for the employee difference verba, filling incl.
                        SQL = "Select * from VERBA "
                        SQL = SQL & " WHERE cdVerba = " & cdVerbaDifBaseFuncionario
                        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                        If Not glbSnapShot.EOF Then
                            'grupo de calculo
                            If glbSnapShot.Fields("TpCategoria").Value = "F" Then
                                SQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot.Fields("CdFormula").Value
                                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then GoTo TrataErro
                                If Not glbSnapShot.EOF Then
                                    sSalPla = glbSnapShot.Fields("dsComposicaoFormula").Value

                                    Do While (Len6(sSalPla) > 5)
                                        Dim iId3 As Short = CShort(InStr(1, sSalPla, "VM", CompareMethod.Binary))
                                        If iId3 > 0 Then
                                            sSalPla = Mid(sSalPla, iId3)
                                            If Trim(incl) = "" Then
                                                incl = incl & CShort(Mid(sSalPla, 3, 4))
                                            Else
                                                incl = incl & "," & CShort(Mid(sSalPla, 3, 4))
                                            End If
                                        End If
                                        sSalPla = Mid(sSalPla, 7)
                                    Loop
                                End If
                            End If
                        End If

                        ' Runs exactly twice per beneficiary-month. The first pass sets
                        ' flagAlternaMesFichaTipoCalculo6 to True and so repeats; the second sets
                        ' it back to False and ends the loop.
                        Do
                            glbSQL = "Select DtCompetencia, cdverba, VlMensal from fichafinanceira "
                            glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("
                            ' Each group contributes its expanded formula codes, or the verba code
                            ' itself when the formula gave none. For example, cdVerbaBaseEmpresa
                            ' 5, sIdPla "10,20", an empty incl and cdVerbaDifBaseFuncionario 7
                            ' produce "in (5, 10,20, 7".
                            If Trim(sPartEmpreg) = "" Then
                                glbSQL = glbSQL & cdVerbaBaseEmpresa
                            Else
                                glbSQL = glbSQL & sPartEmpreg
                            End If
                            If Trim(sIdPla) = "" Then
                                glbSQL = glbSQL & ", " & cdVerbaBaseFuncionario
                            Else
                                glbSQL = glbSQL & ", " & sIdPla
                            End If

                            If Trim(incl) = "" Then
                                glbSQL = glbSQL & ", " & cdVerbaDifBaseFuncionario
                            Else
                                glbSQL = glbSQL & ", " & incl
                            End If


                            ' The salary-band and inscription verbas are added to the list only
                            ' when they are nonzero.
                            If Val(cdVerbaBaseFaixaPart) <> 0 Then
                                glbSQL = glbSQL & "   , " & cdVerbaBaseFaixaPart
                            End If

                            If Val(cdVerbaInscricaoFuncionario) <> 0 Then
                                glbSQL = glbSQL & "   , " & cdVerbaInscricaoFuncionario
                            End If

                            glbSQL = glbSQL & "   )"
                            ' 'M' filters by competence date and 'C' by payment date, both in 2010
                            ' and month iMes; the parenthesis opened here is closed two lines
                            ' below.
                            If tpCalc = "M" Then '"MENSAL
                                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = 2010 and Month(FichaFinanceira.dtCompetencia) = " & iMes
                            ElseIf tpCalc = "C" Then 'COMPETÊNCIA
                                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = 2010 and Month(FichaFinanceira.dtPagamento) =  " & iMes
                            End If
                            glbSQL = glbSQL & "    )"

                            ' The first pass reads calculation types 9, 6 and 7, and in 'C' mode
                            ' only lines whose competence and payment months differ; the second
                            ' pass reads types 1 and 2.
                            If Not flagAlternaMesFichaTipoCalculo6 Then
                                glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7)  ) "
                                If tpCalc = "C" Then
                                    glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
                                End If
                                flagAlternaMesFichaTipoCalculo6 = True
                            Else
                                glbSQL = glbSQL & "   and (FichaFinanceira.tpCalculo = 1 or  FichaFinanceira.tpCalculo = 2 )"
                                flagAlternaMesFichaTipoCalculo6 = False
                            End If
                            ' Only lines with sqHabilitacao above zero that belong to this
                            ' beneficiary's matricula and contract are read.
                            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
                            glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & recBenef.Fields("cdMatricula").Value
                            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & recBenef.Fields("Sqcontrato").Value
                            ' Ordered by competence date, so the first row's DtCompetencia becomes
                            ' the dtMesAno of every row written in this pass.
                            glbSQL = glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia "

                            ' rec feeds both the totals loop and the date reads below; a failed
                            ' query returns 0.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rec) Then Exit Function

                            ' A pass with no payroll lines writes nothing and skips the
                            ' consistency check.
                            If Not rec.EOF Then

                                ' Selects beneficiaries active on the competence date: included on
                                ' or before it and not ended before it.
                                SQL = "Select * from PlanoBeneficiarioDep "
                                SQL = SQL & " where cdMatricula = " & recBenef.Fields("cdMatricula").Value
                                SQL = SQL & " and sqContrato = " & recBenef.Fields("Sqcontrato").Value
                                SQL = SQL & " and cdOperadora = " & i_cdOperadora
                                SQL = SQL & " and dtInclusao <= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                SQL = SQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#)"
                                ' Descending nrDependente handles dependents before nrDependente
                                ' 0, so dependents draw inscription fees from the pool first and
                                ' the nrDependente 0 row takes none.
                                SQL = SQL & " ORDER BY nrDependente DESC "
                                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, recDep) Then Exit Function

                                If Not recDep.EOF Then

                                    ' The header key is matricula, contract, operator and
                                    ' dtMesAno. If a header with that key already exists, for
                                    ' example from the other pass of the same month, neither the
                                    ' header nor the beneficiary rows are written again.
                                    glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaude "
                                    glbSQL = glbSQL & " WHERE cdMatricula = " & recBenef.Fields("cdMatricula").Value
                                    glbSQL = glbSQL & " AND sqContrato = " & recBenef.Fields("Sqcontrato").Value
                                    glbSQL = glbSQL & " AND cdOperadora = " & i_cdOperadora
                                    glbSQL = glbSQL & " AND dtMesAno = #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function

                                    If glbSnapShot.EOF Then

                                        ' The header records which verba codes were in force for
                                        ' this operator and month.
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
                                        glbSQL = glbSQL & recBenef.Fields("cdMatricula").Value & ","
                                        glbSQL = glbSQL & recBenef.Fields("Sqcontrato").Value & ","
                                        glbSQL = glbSQL & i_cdOperadora & ","
                                        glbSQL = glbSQL & "#" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#, "
                                        glbSQL = glbSQL & cdVerbaBaseEmpresa & ","
                                        glbSQL = glbSQL & cdVerbaBaseFuncionario & ","
                                        glbSQL = glbSQL & cdVerbaDifBaseFuncionario & ","
                                        glbSQL = glbSQL & cdVerbaBaseFaixaPart & ","
                                        glbSQL = glbSQL & cdVerbaInscricaoFuncionario & ")"

                                        ' Inserts go through supCreateRecordset with the
                                        ' forward-only type; a failure rolls back the whole load
                                        ' via TrataErro.
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then GoTo TrataErro

                                        If Not recDep.EOF Then

                                            ' The totals are rebuilt from every payroll line of
                                            ' this pass before any beneficiary is priced.
                                            vlTotalEmpresa = 0
                                            vlTotalFuncionario = 0
                                            vlTotalInscricao = 0

                                            rec.MoveFirst()
                                            While Not rec.EOF

                                                ' Direct matches: the company base verba adds to the
                                                ' company total, the employee base and difference
                                                ' verbas to the employee total, and the inscription
                                                ' verba to the inscription pool.
                                                Select Case rec("cdVerba").Value

                                                    Case cdVerbaBaseEmpresa
                                                        vlTotalEmpresa = vlTotalEmpresa + rec("vlMensal").Value

                                                    Case cdVerbaBaseFuncionario, cdVerbaDifBaseFuncionario
                                                        vlTotalFuncionario = vlTotalFuncionario + rec("vlMensal").Value

                                                    Case cdVerbaInscricaoFuncionario
                                                        vlTotalInscricao = vlTotalInscricao + rec("vlMensal").Value

                                                End Select

                                                'busca informações de verbas base plano
                                                If InStr(1, sIdPla, rec("cdVerba").Value) > 0 Then
                                                    ' Lines whose verba occurs in an expanded formula
                                                    ' list are added as well; InStr tests whether the
                                                    ' code's text appears in the comma-separated list.
                                                    vlTotalFuncionario = vlTotalFuncionario + rec("vlMensal").Value
                                                End If

                                                'busca informações de verbas base faixa participação do empregado
                                                If InStr(1, incl, rec("cdVerba").Value) > 0 Then
                                                    vlTotalFuncionario = vlTotalFuncionario + rec("vlMensal").Value
                                                End If

                                                'busca informações de verbas base faixa participação da empresa
                                                If InStr(1, sPartEmpreg, rec("cdVerba").Value) > 0 Then
                                                    vlTotalEmpresa = vlTotalEmpresa + rec("vlMensal").Value
                                                End If

                                                rec.MoveNext()

                                            End While
                                        End If

                                        ' The totals loop left rec at EOF; rewinding makes the
                                        ' first line's DtCompetencia readable again for the price
                                        ' lookups and inserts below.
                                        rec.MoveFirst()
                                        While Not recDep.EOF

                                            ' Plan prices are read for the beneficiary's own plan
                                            ' at the competence date.
                                            SQL = "Select vlInscricao, vlMensalidade, vlSOS, inEmpresaParticipa from OperadoraPlano "
                                            SQL = SQL & " WHERE cdOperadora = " & Val(i_cdOperadora)
                                            SQL = SQL & " and cdPlano = " & Val(recDep("cdPlano").Value)
                                            SQL = SQL & " and dtMesAno = #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, recPlano) Then Exit Function

                                            If Not recPlano.EOF Then

                                                ' inEmpresaParticipa = 1 selects the salary-band
                                                ' split; with any other value, 0 is written as the
                                                ' company share.
                                                inEmpresaParticipa = recPlano("inEmpresaParticipa").Value

                                                Dim vlValorSalario As Decimal = 0

                                                vlValorEmpresa = 0

                                                vlValorFuncionario = 0

                                                If inEmpresaParticipa = 1 Then
                                                    'BUSCA INFORMAÇÕES SALÁRIO
                                                    Dim vlSalario As Decimal
                                                    vlSalario = 0

                                                    ' Salary base: the sum of the band verba over all
                                                    ' five calculation types for the month, or of verba
                                                    ' 3120 when no band verba is configured. A NULL sum
                                                    ' leaves vlSalario at 0.
                                                    glbSQL = "select sum(vlMensal) as valorSalario from FichaFinanceira where cdverba = " & If(Val(cdVerbaBaseFaixaPart) = 0, 3120, cdVerbaBaseFaixaPart)
                                                    glbSQL = glbSQL & " AND cdMatricula = " & recBenef.Fields("cdMatricula").Value
                                                    glbSQL = glbSQL & " and sqContrato = " & recBenef.Fields("Sqcontrato").Value
                                                    glbSQL = glbSQL & "   and  "
                                                    If tpCalc = "M" Then '"MENSAL
                                                        glbSQL = glbSQL & "   (Year(FichaFinanceira.dtCompetencia) = 2010 and Month(FichaFinanceira.dtCompetencia) = " & iMes & ")"
                                                    ElseIf tpCalc = "C" Then 'COMPETÊNCIA
                                                        glbSQL = glbSQL & " (Year(FichaFinanceira.dtPagamento) = 2010  and Month(FichaFinanceira.dtPagamento) = " & iMes & ")"
                                                    End If

                                                    glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 or  FichaFinanceira.tpCalculo =  6 or FichaFinanceira.tpCalculo = 7  "
                                                    glbSQL = glbSQL & "   or  FichaFinanceira.tpCalculo = 1 or  FichaFinanceira.tpCalculo = 2 )"
                                                    glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
                                                    If Not glbSnapShot.EOF Then

                                                        If Not IsNull(glbSnapShot.Fields("valorSalario").Value) Then

                                                            vlSalario = glbSnapShot.Fields("valorSalario").Value

                                                        End If

                                                        glbSnapShot.Close()


                                                    End If


                                                    'Busca o valor da faixa de participação da empresa conforme o salário
                                                    glbSQL = "SELECT TOP 1 vlValor from FaixaParticipacaoEmpresafaixa "
                                                    ' Band lookup: the band whose vlDe to vlAte range
                                                    ' contains the salary, for the driving row's plan or
                                                    ' the generic plan 0. ORDER BY cdPlano DESC with TOP
                                                    ' 1 prefers the plan-specific band when both exist.
                                                    glbSQL = glbSQL & " WHERE cdOperadora = " & recBenef.Fields("cdOperadora").Value
                                                    glbSQL = glbSQL & " and cdPlano in (" & recBenef.Fields("cdPlano").Value & ",0)                                 "
                                                    glbSQL = glbSQL & " and vlDe <= " & supConverteNumeroFormatoAmericano(vlSalario)
                                                    glbSQL = glbSQL & " and vlAte >= " & supConverteNumeroFormatoAmericano(vlSalario)
                                                    glbSQL = glbSQL & "   and  "
                                                    ' The band month follows the agreement month: the
                                                    ' same month in 'M' mode, the previous month in 'C'
                                                    ' mode, with January mapping to December 2009.
                                                    If tpCalc = "M" Then '"MENSAL
                                                        glbSQL = glbSQL & "   (Year(dtMesAno) = 2010 and Month(dtMesAno) = " & iMes & ")"
                                                    ElseIf tpCalc = "C" Then 'COMPETÊNCIA
                                                        If iMes = 1 Then
                                                            glbSQL = glbSQL & " (Year(dtMesAno) = " & Year(CDate("01/12/2009")) & " and Month(dtMesAno) = " & Month(CDate("01/12/2009")) & ")"
                                                        ElseIf iMes <= 12 Then
                                                            glbSQL = glbSQL & " (Year(dtMesAno) = 2010  and Month(dtMesAno) = " & iMes - 1 & ")"
                                                        End If
                                                    End If
                                                    glbSQL = glbSQL & " ORDER BY cdPlano DESC"

                                                    ' This lookup runs against glbDatabase rather than
                                                    ' the company database used elsewhere. With no
                                                    ' matching band, vlValorSalario stays 0, so the
                                                    ' company share is 0.
                                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
                                                    If Not glbSnapShot.EOF Then
                                                        vlValorSalario = glbSnapShot.Fields("vlValor").Value
                                                        glbSnapShot.Close()

                                                    End If

                                                    ' The band value becomes the company's share for
                                                    ' this beneficiary.
                                                    vlValorEmpresa = vlValorSalario

                                                    'Percorre parâmetros carga inicial definindo qual valor sera gerado na ficha sobre o valor da mensalidade
                                                    glbSQL = "SELECT inSOS from PlanoBeneficiarioDep"
                                                    ' The inSOS flag of this beneficiary's own row
                                                    ' decides whether the SOS add-on is charged.
                                                    glbSQL = glbSQL & " WHERE cdOperadora = " & recBenef.Fields("cdOperadora").Value
                                                    glbSQL = glbSQL & " AND cdMatricula = " & recBenef.Fields("cdMatricula").Value
                                                    glbSQL = glbSQL & " and sqContrato = " & recBenef.Fields("Sqcontrato").Value
                                                    glbSQL = glbSQL & " and nrDependente = " & recDep("nrDependente").Value
                                                    glbSQL = glbSQL & " and dtInclusao <= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                                    glbSQL = glbSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#)"
                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                        Exit Function
                                                    Else
                                                        If Not glbSnapShot.EOF Then

                                                            If glbSnapShot.Fields("inSOS").Value = 0 Then
                                                                ' The employee share is the price minus the company
                                                                ' share. For example, vlMensalidade 300, vlSOS 20, a
                                                                ' band of 120 and inSOS 1 give 300 + 20 - 120 = 200.
                                                                vlValorFuncionario = recPlano.Fields("vlMensalidade").Value - vlValorSalario
                                                            Else
                                                                vlValorFuncionario = recPlano.Fields("vlMensalidade").Value + recPlano.Fields("vlSOS").Value - vlValorSalario
                                                            End If

                                                            glbSnapShot.Close()
                                                        End If
                                                    End If

                                                    ' When the plan has no price and no share was
                                                    ' derived, the employee's payroll total for the
                                                    ' month is used instead.
                                                    If vlValorFuncionario = 0 And recPlano.Fields("vlMensalidade").Value = 0 Then
                                                        vlValorFuncionario = vlTotalFuncionario
                                                    End If

                                                    'verifica os valores de inscrição
                                                    If recDep("nrDependente").Value = 0 Then
                                                        ' nrDependente 0 gets no inscription. Other
                                                        ' beneficiaries take the fee from the pool while it
                                                        ' lasts: a pool of 100 and a fee of 40 give 40 and
                                                        ' 40, then no deduction for a third beneficiary,
                                                        ' leaving 20.
                                                        vlValorInscricao = 0
                                                    ElseIf vlTotalInscricao >= recPlano.Fields("vlInscricao").Value Then
                                                        'Verifica se existe valor de inscrição para ser gerado
                                                        vlValorInscricao = recPlano.Fields("vlInscricao").Value
                                                        vlTotalInscricao = vlTotalInscricao - recPlano.Fields("vlInscricao").Value
                                                    End If

                                                Else
                                                    ' Without participation the split is not band-based:
                                                    ' the employee share is the full price, plus vlSOS
                                                    ' when inSOS is nonzero.
                                                    vlValorEmpresa = recPlano.Fields("vlMensalidade").Value
                                                    'Percorre parâmetros carga inicial definindo qual valor sera gerado na ficha sobre o valor da mensalidade
                                                    glbSQL = "SELECT inSOS from PlanoBeneficiarioDep"
                                                    glbSQL = glbSQL & " WHERE cdOperadora = " & recBenef.Fields("cdOperadora").Value
                                                    glbSQL = glbSQL & " AND cdMatricula = " & recBenef.Fields("cdMatricula").Value
                                                    glbSQL = glbSQL & " and sqContrato = " & recBenef.Fields("Sqcontrato").Value
                                                    glbSQL = glbSQL & " and nrDependente = " & recDep("nrDependente").Value
                                                    glbSQL = glbSQL & " and dtInclusao <= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#"
                                                    glbSQL = glbSQL & " and  ( dtFim IS NULL OR dtFim >= #" & Format6(rec.Fields("DtCompetencia").Value, "MM/DD/YYYY", 0, 0) & "#)"
                                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                        Exit Function
                                                    Else
                                                        If Not glbSnapShot.EOF Then

                                                            If glbSnapShot.Fields("inSOS").Value = 0 Then
                                                                vlValorFuncionario = recPlano.Fields("vlMensalidade").Value
                                                            Else
                                                                vlValorFuncionario = recPlano.Fields("vlMensalidade").Value + recPlano.Fields("vlSOS").Value
                                                            End If

                                                            glbSnapShot.Close()
                                                        End If
                                                    End If

                                                    If vlValorFuncionario = 0 And recPlano.Fields("vlMensalidade").Value = 0 Then
                                                        vlValorFuncionario = vlTotalFuncionario
                                                    End If

                                                    'verifica os valores de inscrição
                                                    If recDep("nrDependente").Value = 0 Then
                                                        ' Here the pool must strictly exceed the fee,
                                                        ' whereas the participating branch also accepts an
                                                        ' equal pool.
                                                        vlValorInscricao = 0
                                                    ElseIf vlTotalInscricao > recPlano.Fields("vlInscricao").Value Then
                                                        'Verifica se existe valor de inscrição para ser gerado
                                                        vlValorInscricao = recPlano.Fields("vlInscricao").Value
                                                        vlTotalInscricao = vlTotalInscricao - recPlano.Fields("vlInscricao").Value
                                                    End If

                                                End If

                                            End If

                                            ' Writes one row per active beneficiary with the
                                            ' shares computed above; InGerado is always 'S' for
                                            ' rows written by this load.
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
                                            glbSQL = glbSQL & "InGerado)"
                                            glbSQL = glbSQL & "VALUES ("
                                            glbSQL = glbSQL & recBenef.Fields("cdMatricula").Value
                                            glbSQL = glbSQL & ", " & recBenef.Fields("Sqcontrato").Value
                                            glbSQL = glbSQL & ", " & Val(i_cdOperadora)
                                            glbSQL = glbSQL & ", #" & Format6(rec.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & ", " & recDep("nrDependente").Value
                                            glbSQL = glbSQL & ", " & recDep("cdGrauParentesco").Value
                                            glbSQL = glbSQL & ", " & recDep("cdPlano").Value
                                            ' The company share is written only when
                                            ' inEmpresaParticipa = 1; otherwise 0 is written.
                                            If inEmpresaParticipa = 1 Then
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorEmpresa)
                                            Else
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                                            End If

                                            ' Employee share by inclusion date: nrDependente 0 and
                                            ' anyone included before the competence date pay the
                                            ' full share.
                                            If recDep("nrDependente").Value = 0 Then
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorFuncionario)

                                            ElseIf recDep("dtInclusao").Value < rec.Fields("DtCompetencia").Value Then

                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorFuncionario)

                                            ElseIf recDep("dtInclusao").Value >= rec.Fields("DtCompetencia").Value Then
                                                ' Inclusion in a later month of the same or a later
                                                ' year skips the row entirely via JumpNext, so no
                                                ' insert is made for it.
                                                If Month(recDep("dtInclusao").Value) > Month(rec.Fields("DtCompetencia").Value) And _
                                                   Year(recDep("dtInclusao").Value) >= Year(rec.Fields("DtCompetencia").Value) Then
                                                    GoTo JumpNext
                                                Else

                                                    ' Inclusion exactly on the competence date pays the
                                                    ' full share; otherwise the share is prorated over
                                                    ' the remaining days of the inclusion month.
                                                    If recDep("dtInclusao").Value = rec.Fields("DtCompetencia").Value Then
                                                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorFuncionario)
                                                    Else

                                                        Dim qtdeDiasMes As Short
                                                        qtdeDiasMes = Day(RetornaUltimoDiaMes(CDate(recDep("dtInclusao").Value)))

                                                        ' Example: in a 30-day month, with inclusion on day
                                                        ' 11 and a share of 90, the result is 90 / 30 * (30
                                                        ' - 10) = 60. The prorated value replaces
                                                        ' vlValorFuncionario.
                                                        vlValorFuncionario = (vlValorFuncionario / qtdeDiasMes) * (qtdeDiasMes - (Day(recDep("dtInclusao").Value) - 1))

                                                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorFuncionario)
                                                    End If

                                                End If
                                            End If
                                            'VALOR DO CUSTO DE INSCRIÇÃO
                                            If Not recDep("nrDependente").Value = 0 Then
                                                ' Inscription is written only for beneficiaries
                                                ' other than nrDependente 0, which always gets 0.
                                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(vlValorInscricao)
                                            Else
                                                glbSQL = glbSQL & ",  " & "0"
                                            End If

                                            glbSQL = glbSQL & ", " & "'S' )"
                                            ' A failed insert rolls back the whole load through
                                            ' TrataErro.
                                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then GoTo TrataErro

' Both skipped and inserted beneficiaries advance to the next recDep row here.
JumpNext:
                                            recDep.MoveNext()

                                        End While
                                    End If

                                    ' The cross-check runs after every pass that found payroll
                                    ' lines and active beneficiaries, whether or not rows were
                                    ' inserted just now. Because the flag has already been
                                    ' toggled, the last argument is False on the types 9, 6, 7
                                    ' pass and True on the types 1, 2 pass.
                                    If parEfetuaConsistencia AndAlso Not funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira_FOLHA(recBenef.Fields("cdMatricula").Value, recBenef.Fields("Sqcontrato").Value, i_cdOperadora, iMes, _
                                                                                            cdVerbaBaseEmpresa, cdVerbaBaseFuncionario, cdVerbaDifBaseFuncionario, _
                                                                                            cdVerbaBaseFaixaPart, cdVerbaInscricaoFuncionario, _
                                                                                            True, _
                                                                                            vlTotalEmpresa, vlTotalFuncionario, vlTotalInscricao, intHandle, glfAchouInconsistencias, _
                                                                                            sIdPla, sPartEmpreg, incl, Not flagAlternaMesFichaTipoCalculo6) Then

                                        ' A failed check shows a message, closes the progress
                                        ' window and returns 0.
                                        supSMsgBox("Ocorreram erros durante a consistência dos valores entre as fichas financeiras do plano de saúde e as fichas financeiras! Processo cancelado.", vbInformation)

                                        InstanciaProgressoDestroi()

                                        Exit Function

                                    End If
                                End If

                            End If
                        Loop While flagAlternaMesFichaTipoCalculo6

                    End If

                    ' Advances to the next driving row; months without an agreement for the
                    ' operator arrive here directly.
                    recBenef.MoveNext()

                End While
                ' Rewinds so the next month walks the same driving rows again.
                recBenef.MoveFirst()

            Next

        Else
            supSMsgBox("Não há beneficiários do plano de saúde cadastrados.", vbInformation + vbOKOnly)
            Call InstanciaProgressoDestroi()
            Exit Function

        End If

        ' Success path: close the progress window, commit all inserted rows, then close the report
        ' file.
        Call InstanciaProgressoDestroi()

        Call supCommitTrans()

        FileClose6(intHandle)

        ' True converts to -1 in the Short result.
        CargaInicialFichaFinanceiraPlanoSaude = True

        If glfAchouInconsistencias Then
            ' -99 signals a committed load with glfAchouInconsistencias set.
            CargaInicialFichaFinanceiraPlanoSaude = -99
        End If

        Exit Function

' Error path: undoes every insert of the run, closes the report file and returns 0.
TrataErro:
        Call InstanciaProgressoDestroi()
        Call supRollback()
        FileClose6(intHandle)
        Exit Function

    End Function

End Module
