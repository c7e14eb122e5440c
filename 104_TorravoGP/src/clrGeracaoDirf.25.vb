' Builds the DIRF detail lines for the row where the snpDirf cursor currently sits, using
' class-level monthly arrays indexed 1 to 13 as shared state. The arrays are filled either from
' third-party payment tables, when sqContrato is 9999, or by ApuraValores. The monthly totals are
' checked against glfValorLimiteIR and fixed amounts to decide whether to return early. Values are
' then merged per CPF through the DirfAgrupada work table and funGrava_DirfAgrupada. Finally the
' MontaIdentificador* routines and subGeraRegistrosDetalhe_2012 emit the lines. The method peeks
' at the next snpDirf row and restores the cursor, except on the grouped-receipt path, which moves
' the caller's cursor forward.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Works on one snpDirf row per call and leaves its results in class fields: the glfVl* arrays,
    ''' the glfValor* totals, glfUltimoCPFGerado and glfGerouDetalhe. The early Exit Sub paths
    ''' return without emitting anything for this row. When the next row has the same CPF but a
    ''' different cdEmpresa, they also leave the merged amounts stored in DirfAgrupada.
    ''' </summary>
    Private Sub subMontaRegistrosDetalhe_2012()
        ' Used first for the third-party payment query, then reused for the DirfAgrupada lookup,
        ' which is the recordset closed at the end of the method.
        Dim snpLanctoRef As DAORecordset
        Dim i As Int16, j As Int16
        Dim intA As Int16
        Dim strSQL As String, strValoresMensais As String
        Dim intMes As Int16, intInsIr As Int16
        Dim X As Int16
        Dim dblMolestiaGrave As Double
        Dim blnGerarOutroBordero As Boolean
        Dim blnMudouNrInscricao As Boolean
        Dim dblTotalRetidoPeloMenosUmaFonte As Double

        Dim blnGerarBorderoPorRecebimento As Boolean

        Dim blnTodosResponsavelLegal As Boolean
        Dim blnMudouAtributosChavePrimaria As Boolean

        Try

            glfMes = 0

            ' ReDim without Preserve zeroes every array, so each call starts with empty months.
            ' Slots 1 to 13 are used and index 0 is left untouched.
            ReDim glfVlRendimento(13)
            ReDim glfVlDeducao(13)
            ReDim glfVlIR(13)
            ReDim glfVlPrevOficial(13)
            ReDim glfVlPrevFAPI(13)
            ReDim glfVlPensao(13)

            ReDim glfVlDependentes(13)

            ReDim glfTemAcertoRend(13)
            ReDim glfTemAcertoDeducao(13)
            ReDim glfTemAcertoIR(13)

            ReDim glfVlMolestiaGrave(13)
            ReDim glfVlParcelaIsentos65Anos(13)
            ReDim glfVlRIAP(13)
            ReDim glfVlRIIRP(13)

            ReDim glfVlRIO(13)
            ReDim glfVlRIVC(13)
            ReDim glfVlRIBMR(13)
            ReDim glfVlRICAP(13)
            ReDim glfVlCJAC(13)
            ReDim glfVlCJAA(13)
            ReDim glfVlESRT(13)
            ReDim glfVlESPO(13)
            ReDim glfVlESPP(13)
            ReDim glfVlESDP(13)
            ReDim glfVlESPA(13)
            ReDim glfVlESIR(13)

            ReDim glfVlRIL96(13)

            ReDim glfVlESDJ(13)

            ReDim glfVlRIDAC(13)
            ReDim glfVlRIP96(13)
            ReDim glfVlRIPTS(13)

            blnGerarOutroBordero = False
            ' The RTRT flag is read after the RTRT monthly line is built, to choose between the
            ' full detail records and the separate RIBMR/RICAP/RIMOG/RIO lines. It is reset again
            ' at the end of the method.
            glfTemIdentificadorRTRT = False

            glfTemIdentificadorRTINFPC = False
            glfTemIdentificadorRTINFPA = False

            ' For rows with sqContrato 9999, the amounts come from payments made by an external
            ' entity, keyed by cdMatricula, instead of from ApuraValores.
            If snpDirf("sqContrato").Value = 9999 Then
                'Deve estar retornando somente os que tem empregador outro na DIRF

                strSQL = "SELECT " + _
                               "EEFP.cdFormaPagamento, EEFP.inDescontaIRRF, EEP.DtPagamento, " + vbNewLine _
                               + "MONTH(EEP.DtPagamento) As Mes, " + vbNewLine _
                               + "EEP.vlBrutoIRRF, EEP.vlIRRF, EEP.vlOutrasDeducoes, EEP.vlDescontoContribuicao, EEP.nrDependentes"
                ' The third-party option buttons choose both the source table and where cdDIRF is
                ' read from: the form of payment in one case, the payment row itself in the other.
                If OptSelecionarTerceirosi0.Value = True Then
                    strSQL = strSQL + ", EEFP.cdDIRF AS cdDIRF "
                    strSQL = strSQL + " FROM EntidadeExternaPagamento EEP "

                ElseIf OptSelecionarTerceirosi1.Value = True Then
                    strSQL = strSQL + ", EEP.cdDIRF AS cdDIRF "
                    strSQL = strSQL + " FROM EntidadeExternaPagamentoOutros EEP "
                End If
                ' Only payments whose form of payment has a positive cdDIRF are counted.
                strSQL = strSQL + " INNER JOIN EntidadeExternaFormaPagamento EEFP on " + _
                "(EEP.cdFormaPagamento =  EEFP.cdFormaPagamento and EEFP.cdDIRF > 0 )"
                ' When the row is linked to a person, joining FUNCIONARIO lets the query limit
                ' payments to that person's employment during glfAnoBase.
                If snpDirf("cdPessoa").Value > 0 Then
                    strSQL = strSQL + " INNER JOIN FUNCIONARIO F ON F.CdPessoa = EEP.cdPessoa"

                End If
                strSQL = strSQL + " where EEP.cdEntidade = " & snpDirf("cdMatricula").Value
                strSQL = strSQL + " and year(EEP.dtPagamento) = " & glfAnoBase

                If snpDirf("cdPessoa").Value > 0 Then
                    ' This keeps employees admitted by the last day of the base year who were
                    ' either not dismissed or dismissed on or after its first day. The two opening
                    ' parentheses are closed by the " ) )" on the following line.
                    strSQL = strSQL + String.Format("      AND ( F.dtAdmissao <= '12/31/{0}'", glfAnoBase)
                    strSQL = strSQL + String.Format("      AND ( F.dtRescisao >= '01/01/{0}'", glfAnoBase)
                    strSQL = strSQL + "             OR F.dtRescisao IS NULL ) )"
                    'entidadeexterna pagamento
                    strSQL = strSQL + " and          eep.dtPagamento > "

                    ' The comparison is strict, so a payment dated exactly on the dismissal date,
                    ' or on the first day of the year when there is no dismissal, is excluded.
                    strSQL = strSQL + String.Format("                 CASE WHEN NOT f.dtRescisao IS NULL THEN f.dtRescisao ELSE '01/01/{0}' END ", glfAnoBase)

                End If

                ' A True return from supCreateRecordset ends the method before any line is built.
                If supCreateRecordset(strSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLanctoRef) Then Exit Sub

                While snpLanctoRef.EOF = False

                    ' MONTH() yields 1 to 12, so this loop never writes slot 13. That slot is
                    ' filled only by ApuraValores or the DirfAgrupada merge.
                    intMes = snpLanctoRef("Mes").Value

                    glfVlRendimento(intMes) += snpLanctoRef("vlBrutoIRRF").Value

                    intInsIr = 0
                    ' A zero flag means the payment had no IRRF withheld. Dependents are then
                    ' ignored for that payment.
                    intInsIr = snpLanctoRef("inDescontaIRRF").Value

                    ' Overwritten for each payment, so the cdDIRF of the last row read is kept. A
                    ' value of 0 later suppresses third-party detail.
                    glfCodigoDIRFEE = CType(snpLanctoRef("cddirf").Value, Int16)

                    glfVlPrevOficial(intMes) += snpLanctoRef("vlDescontoContribuicao").Value

                    glfValor = snpLanctoRef("vlDescontoContribuicao").Value + snpLanctoRef("vlOutrasDeducoes").Value

                    If snpLanctoRef("nrDependentes").Value > 0 Then

                        ' The IR table row for the first day of that month supplies the
                        ' per-dependent amount.
                        strSQL = String.Format("Select * from IR where DtReferencia = '{0}/01/{1}'", intMes, glfAnoBase)


                        If supCreateRecordset(strSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpAcerto) Then Exit Sub

                        If snpAcerto.EOF = False AndAlso Not intInsIr = 0 Then
                            ' Math.Max keeps the largest dependent deduction in the month instead
                            ' of summing it. For example, two payments in one month, each with 2
                            ' dependents at a vlDependente of 100, give 200, not 400.
                            glfVlDependentes(intMes) = Math.Max(glfVlDependentes(intMes), snpAcerto("vlDependente").Value * snpLanctoRef("nrDependentes").Value)
                        End If

                        snpAcerto.Close()
                    End If

                    glfVlIR(intMes) += snpLanctoRef("vlIRRF").Value

                    snpLanctoRef.MoveNext()
                End While

                snpLanctoRef.Close()

            Else

                Call ApuraValores()

            End If

            ' The per-month values are reduced into the glfValor* totals used by the generation
            ' checks below. Note that dblMolestiaGrave is computed only here.
            glfValor = 0
            dblMolestiaGrave = 0
            glfValor65Anos = 0
            glfValorRIO = 0
            glfValorRIIRP = 0

            glfValorRIL96 = 0


            glfValorIR = 0
            For i = 1 To 13
                ' Months with no income, serious-illness, over-65 or RIO amounts have their
                ' deductions cleared. PrevOficial is kept when RIBMR has a value. IR and pension
                ' are cleared only in slot 13, and only when they are not positive. For example,
                ' slot 5 with income 0 and IR 30 keeps its IR of 30.
                If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                    glfVlDeducao(i) = 0
                    If Not glfVlIR(i) > 0 And i = 13 Then
                        glfVlIR(i) = 0
                    End If
                    If glfVlRIBMR(i) = 0 Then
                        glfVlPrevOficial(i) = 0
                    End If
                    glfVlPrevFAPI(i) = 0

                    If Not glfVlIR(i) > 0 And i = 13 Then
                        glfVlPensao(i) = 0
                    End If


                    glfVlDependentes(i) = 0
                End If
                glfValor += glfVlRendimento(i)

                dblMolestiaGrave += glfVlMolestiaGrave(i)
                glfValor65Anos += glfVlParcelaIsentos65Anos(i)

                glfValorRIO += glfVlRIO(i)
                glfValorRIVC += glfVlRIVC(i)
                glfValorRIBMR += glfVlRIBMR(i)
                glfValorRICAP += glfVlRICAP(i)

                glfValorRIIRP += glfVlRIIRP(i)

                glfValorRIL96 += glfVlRIL96(i)

                glfValorIR += glfVlIR(i)
            Next

            ' Third-party rows are not filtered here. When total income is at most 6000, the IR
            ' total is added into glfValor, and control goes on to the merge.
            If snpDirf("sqContrato").Value = 9999 Then

                'Tratamento de URF para Formas de Pagamento de Terceiros.
                '31.10.2012
                '*****************************************

                If glfValor <= 6000 Then
                    glfValor += glfVlIR.Sum()
                End If

            Else

                ' Any withheld IR forces generation. Otherwise income, RIBMR, serious illness and
                ' over-65 totals are tested in that order against glfValorLimiteIR. A zero limit
                ' combined with glfGerarTodosFuncionariosPagamentoSalario also forces generation.
                If Not glfValorIR = 0 Then
                    GoTo lblHasGerarDirf
                Else
                    If glfValor > CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                        GoTo lblHasGerarDirf
                    ElseIf glfValorRIBMR > CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                        GoTo lblHasGerarDirf
                    ElseIf dblMolestiaGrave > CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                        GoTo lblHasGerarDirf
                    ElseIf (glfValor65Anos > CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0)) Then
                        ' With the over-65 total above the limit, generation goes ahead when
                        ' glfArrayEmpresaAgrupada has an upper bound above 1.
                        If glfArrayEmpresaAgrupada.GetUpperBound(0) > 1 Then
                            GoTo lblHasGerarDirf
                        Else

                            ' A CPF listed in glfArrayCPF sets blnTodosResponsavelLegal. That flag
                            ' bypasses the zero-IR exits further down.
                            If glfArrayCPF.Any(Function(cpf As Double) (cpf = snpDirf("nrCPF").Value)) Then
                                blnTodosResponsavelLegal = True
                                GoTo lblHasGerarDirf
                            Else
                                ' For codes other than 588, glfValor is replaced by the IR total
                                ' here. The row is generated only if that total is nonzero or
                                ' generation is forced.
                                If Not snpDirf("cddirf").Value = 588 Then
                                    'Neste Caso, operando com um bordero de folha, não deve ser deixado de gerar DIRF 
                                    'Esta deve ser gerada contendo IR e Molestia = 0. 

                                    glfValor = glfVlIR.Sum()
                                    If Not glfValor = 0 Or glfGerarTodosFuncionariosPagamentoSalario Then
                                        GoTo lblHasGerarDirf
                                    Else
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If

                ' Reached when no threshold test above jumped to the label. With code 588, income
                ' below 6000 and RIBMR below the limit, the row is skipped. For example, a limit
                ' of 6000, income of 5000 and RIBMR of 0 would exit here. Other codes fall through
                ' and are generated.
                If snpDirf("sqContrato").Value <> 9999 _
                    And snpDirf("cddirf").Value = 588 _
                        And glfValor < 6000 _
                            And glfValorRIBMR < CDec(glfValorLimiteIR) Then
                    Exit Sub
                End If

            End If

lblHasGerarDirf:

            ' A DirfAgrupada row for this CPF means earlier snpDirf rows already stored amounts
            ' for it. Those amounts are added into the arrays before emitting.
            strSQL = "SELECT * FROM DirfAgrupada WHERE nrCPF = " & snpDirf("nrCPF").Value
            If supCreateRecordset(strSQL, TipoBusca.SqlServer, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLanctoRef) Then Exit Sub

            If Not snpLanctoRef.EOF Then

                'grava_DirfAgrupada

                If blnGerarOutroBordero Then
                    GoTo proxima_dirf
                End If
                ' For each month without an income adjustment, this reads the positive verba 1000
                ' values for the person from glfNomeTabelaDirf.
                For i = 1 To 13

                    'Import em 01.10.2012
                    If glfTemAcertoRend(i) = True Then GoTo prox_mes
                    'Import em 01.10.2012

                    strSQL = String.Format("SELECT " + vbNewLine + _
                    "	vlMes{0} AS valor" + vbNewLine + _
                    "FROM {1}" + vbNewLine + _
                    "WHERE {2}.cdPessoa = {3}" + vbNewLine + _
                    "	AND {4}.cdVerba = 1000" + vbNewLine + _
                    "	AND vlMes{5} > 0" + vbNewLine + _
                    "ORDER BY vlMes{6}", i, glfNomeTabelaDirf, glfNomeTabelaDirf, snpDirf("cdPessoa").Value, glfNomeTabelaDirf, i, i)

                    If supCreateRecordset(strSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDed) Then Exit Sub

                    'Bloco destinado à inclusao de valores de deducoes "no regime de caixa". 

                    If (Not snpDed.EOF) AndAlso snpDed.RecordCount > 1 Then

                        ' The rows are ordered ascending and RecordCount - 1 of them are added, so
                        ' the largest is left out. For example, values 100, 250 and 400 add 350. A
                        ' single row adds nothing.
                        For intA = 1 To snpDed.RecordCount - 1

                            glfVlRendimento(i) += snpDed("Valor").Value

                            snpDed.MoveNext()

                        Next

                    End If

                    snpDed.Close()

prox_mes:
                Next

                'Bloco destinado à inclusao de valores de restituicoes

                For j = 1 To 13

                    ' The DirfAgrupada columns follow the pattern VlMes plus the month number plus
                    ' a suffix, for example VlMes3Rendimento. Every suffix read here must exist as
                    ' a column for all 13 months.
                    strValoresMensais = "VlMes" & CStr(j)

                    glfVlRendimento(j) += snpLanctoRef(strValoresMensais + "Rendimento").Value
                    glfVlDeducao(j) += snpLanctoRef(strValoresMensais + "Deducao").Value
                    glfVlIR(j) += snpLanctoRef(strValoresMensais + "IR").Value
                    glfVlPrevOficial(j) += snpLanctoRef(strValoresMensais + "PrevOficial").Value
                    glfVlPrevFAPI(j) += snpLanctoRef(strValoresMensais + "PrevFAPI").Value
                    glfVlPensao(j) += snpLanctoRef(strValoresMensais + "Pensao").Value
                    glfVlDependentes(j) += snpLanctoRef(strValoresMensais + "Dependentes").Value


                    glfVlRIAP(j) += snpLanctoRef(strValoresMensais & "riap").Value
                    glfVlRIIRP(j) += snpLanctoRef(strValoresMensais & "riirp").Value
                    glfVlRIO(j) += snpLanctoRef(strValoresMensais & "rio").Value
                    glfVlRIVC(j) += snpLanctoRef(strValoresMensais & "rivc").Value
                    glfVlRIBMR(j) += snpLanctoRef(strValoresMensais & "ribmr").Value
                    glfVlRICAP(j) += snpLanctoRef(strValoresMensais & "RICAP").Value
                    glfVlCJAC(j) += snpLanctoRef(strValoresMensais & "CJAC").Value
                    glfVlCJAA(j) += snpLanctoRef(strValoresMensais & "CJAA").Value
                    glfVlESRT(j) += snpLanctoRef(strValoresMensais & "ESRT").Value
                    glfVlESPO(j) += snpLanctoRef(strValoresMensais & "ESPO").Value
                    glfVlESPP(j) += snpLanctoRef(strValoresMensais & "ESPP").Value
                    glfVlESDP(j) += snpLanctoRef(strValoresMensais & "ESDP").Value
                    glfVlESPA(j) += snpLanctoRef(strValoresMensais & "ESpa").Value
                    glfVlESIR(j) += snpLanctoRef(strValoresMensais & "ESIR").Value

                    glfVlRIL96(j) += snpLanctoRef(strValoresMensais & "RIL96").Value

                    glfVlESDJ(j) += snpLanctoRef(strValoresMensais & "ESdj").Value

                    glfVlRIDAC(j) += snpLanctoRef(strValoresMensais & "Ridac").Value
                    glfVlRIP96(j) += snpLanctoRef(strValoresMensais & "Rip96").Value
                    glfVlRIPTS(j) += snpLanctoRef(strValoresMensais & "Ripts").Value

                Next

                ' Writes the merged arrays back for this CPF with mode 1. A False result stops the
                ' method before emitting.
                If funGrava_DirfAgrupada(snpDirf("nrCPF").Value, 1) = False Then Exit Sub

                blnMudouNrInscricao = False
                blnMudouAtributosChavePrimaria = False
                ' Peeks at the next row, if any, and then steps back with MovePrevious. If the
                ' next row has the same CPF but a different cdEmpresa, the method returns, so the
                ' combined amounts wait in DirfAgrupada for that next row.
                If snpDirf.AbsolutePosition + 1 < snpDirf.RecordCount Then
                    glfCPF = snpDirf("nrCPF").Value
                    glfNrEmpresa = snpDirf("cdEmpresa").Value
                    glfCdDIRF = snpDirf("cddirf").Value
                    snpDirf.MoveNext()
                    If snpDirf("nrCPF").Value = glfCPF And Not glfNrEmpresa = snpDirf("cdEmpresa").Value Then
                        blnMudouNrInscricao = True

                    ElseIf snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa = snpDirf("cdEmpresa").Value And glfCdDIRF = snpDirf("cddirf").Value Then
                        blnMudouAtributosChavePrimaria = True

                    End If
                    snpDirf.MovePrevious()
                End If


                If blnMudouNrInscricao Then Exit Sub

' Also entered from the grouped-receipt path after snpDirf has been moved one row forward. In that
' case the arrays still hold the amounts accumulated before the jump.
lblInitDet:

                glfValor = 0
                glfValorMolestia = 0
                glfValor65Anos = 0
                glfValorRIO = 0
                glfValorRIVC = 0

                glfValorRIBMR = 0
                glfValorRICAP = 0

                glfValorRIIRP = 0

                glfValorRIL96 = 0

                glfValorIR = 0

                For i = 1 To 13

                    ' Unlike the first pass, IR, pension and dependents are cleared for every
                    ' empty month, not only slot 13. For example, slot 5 with income 0 and IR 30
                    ' now has IR 0.
                    If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                        glfVlDeducao(i) = 0
                        glfVlIR(i) = 0

                        If glfVlRIBMR(i) = 0 Then
                            glfVlPrevOficial(i) = 0
                        End If
                        glfVlPrevFAPI(i) = 0
                        glfVlPensao(i) = 0
                        glfVlDependentes(i) = 0
                    End If

                    glfValor += glfVlRendimento(i)

                    glfValorMolestia += glfVlMolestiaGrave(i)

                    glfValor65Anos += glfVlParcelaIsentos65Anos(i)

                    glfValorRIO += glfVlRIO(i)
                    glfValorRIVC += glfVlRIVC(i)
                    glfValorRIBMR += glfVlRIBMR(i)
                    glfValorRICAP += glfVlRICAP(i)

                    glfValorRIIRP += glfVlRIIRP(i)

                    glfValorRIL96 += glfVlRIL96(i)

                    glfValorIR += glfVlIR(i)

                Next

                ' For third-party rows with income at most 6000, glfValor becomes the IR total. If
                ' that total is zero, the method returns without emitting. The CPF is recorded as
                ' generated only when it was flagged as a legal guardian.
                If snpDirf("sqContrato").Value = 9999 Then
                    'Tratamento de URF para Formas de Pagamento de Terceiros
                    'em 11.05.2012
                    If glfValor <= 6000 Then
                        glfValor = 0
                        For i = 1 To 13
                            glfValor += glfVlIR(i)
                        Next i

                        If glfValor = 0 Then
                            If blnTodosResponsavelLegal Then
                                glfUltimoCPFGerado = snpDirf("nrCPF").Value
                            End If
                            Exit Sub
                        End If
                    End If


                Else

                    ' The method returns only when IR is zero, every total is within the limit (or
                    ' forced), the CPF is not flagged, the code is not 588, and the IR sum is
                    ' still zero. Any other case emits lines.
                    If glfValorIR = 0 Then
                        '************************************************************************
                        '17.03.2011
                        'Tratamento de URF (Utilizar aquele que nao teve alteracao) 
                        'tipo De formulario ='132.2. ALTERACAO NA IDENTIFICACAO (INCLUSAO DE FONTE PAGADORA). 
                        If glfValor <= glfValorLimiteIR Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                            If glfValorRIBMR <= glfValorLimiteIR Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                                If dblMolestiaGrave <= glfValorLimiteIR Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                                    If glfValor65Anos <= glfValorLimiteIR Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                                        If Not blnTodosResponsavelLegal Then
                                            If Not snpDirf("cddirf").Value = 588 Then
                                                'Neste Caso, operando com um bordero de folha, não deve ser deixado de gerar DIRF 
                                                'Esta deve ser gerada contendo IR e Molestia = 0. 
                                                glfValor = 0

                                                For i = 1 To 13
                                                    glfValor += glfVlIR(i)
                                                Next

                                                If glfValor = 0 Then
                                                    If blnTodosResponsavelLegal Then
                                                        glfUltimoCPFGerado = snpDirf("nrCPF").Value
                                                    End If
                                                    Exit Sub
                                                End If

                                            End If

                                        End If

                                    End If
                                End If
                            End If
                        End If
                    End If

                End If


                ' This path handles regular contracts, rows with a null tpEntidade, and
                ' third-party rows whose tpEntidade is neither 2 nor 3. Third-party rows of type 2
                ' or 3 take the Else branch.
                If Trim(snpDirf("sqContrato").Value) <> "9999" Or IsNull(snpDirf("tpEntidade").Value) Or (snpDirf("sqContrato").Value = 9999 And snpDirf("tpEntidade").Value <> 2 And snpDirf("tpEntidade").Value <> 3) Then
                    If snpDirf("sqContrato").Value <> 9999 Then
                        ' The IDREC header is written only while glfCdDIRFGeradoArquivo is below
                        ' this row's cddirf. Rows with the same or a lower code add their lines
                        ' under the header already written.
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            MontaIdentificadorIDREC("RTRT")
                            glfMontouIdentificadorIDRECEE = False
                        End If
                    Else
                        ' A third-party row whose payments carried cdDIRF 0 produces no detail at
                        ' all, not even a header.
                        If glfCodigoDIRFEE = 0 Then
                            'não gera detalhamento
                            Exit Sub
                        End If
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            MontaIdentificadorIDREC("RTRT")
                        End If
                    End If

                    ' The RTRT line is built from the monthly income. The RTRT flag tested next
                    ' decides which set of identifiers follows.
                    Call MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)

                    If glfTemIdentificadorRTRT Then

                        'Gera essa linha somente para os codigos de pagamento do tipo = 7.13 (RRA)

                        'esta dentro (glfTemIdentificadorRTRT) da regra acima

                        Call subGeraRegistrosDetalhe_2012(glfTemIdentificadorRTINFPC, glfTemIdentificadorRTINFPA)

                        ' Recording the CPF is what the later glfUltimoCPFGerado comparisons use
                        ' to avoid regenerating this person.
                        glfUltimoCPFGerado = snpDirf("nrCPF").Value

                    Else
                        'ESTE identificador somente é montado caso nao haja rendimentos do prestador - RTRT
                        If glfValorRIBMR >= CDec(glfValorLimiteIR) Or blnGerarOutroBordero Then

                            MontaIdentificadorValoresMensais("RIBMR", glfVlRIBMR)
                            MontaIdentificadorValoresMensais("RICAP", glfVlRICAP)
                            MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)


                            glfUltimoCPFGerado = snpDirf("nrCPF").Value

                            strSQL = "UPDATE " & glfNomeTabela & " SET inGerou_CPF_Outra_Retencao = -1"
                            strSQL = strSQL & " WHERE nrCPF = " & snpDirf("nrCPF").Value

                            If supCreateRecordset(strSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                        End If


                        ' The RIMOG line is emitted when any month has a serious-illness amount. A
                        ' header is written first if the current code has not had one yet.
                        dblTotalRetidoPeloMenosUmaFonte = 0
                        For X = 1 To 13
                            dblTotalRetidoPeloMenosUmaFonte += glfVlMolestiaGrave(X)
                        Next
                        If dblTotalRetidoPeloMenosUmaFonte > 0 Then

                            If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                                MontaIdentificadorIDREC("RTRT")
                            End If

                            MontaIdentificadorValoresMensais("RIMOG", glfVlMolestiaGrave)

                        End If
                    End If

                Else

                    ' Third-party rows of type 2 or 3 get a VPEIM identifier only when they have
                    ' some income. Type 2 then gets a RISEN line plus detail records, and type 3
                    ' gets a RIMUN line.
                    dblTotalRetidoPeloMenosUmaFonte = 0
                    For X = 1 To 13
                        dblTotalRetidoPeloMenosUmaFonte += glfVlRendimento(X)
                    Next

                    If dblTotalRetidoPeloMenosUmaFonte > 0 Then

                        MontaIdentificadorVPEIM()

                        If snpDirf("tpEntidade").Value = 2 Then
                            MontaIdentificadorValoresMensais("RISEN", glfVlRendimento)

                            Call subGeraRegistrosDetalhe_2012(False, False)

                            glfUltimoCPFGerado = snpDirf("nrCPF").Value

                        Else

                            MontaIdentificadorValoresMensais("RIMUN", glfVlRendimento)

                        End If

                    End If


                End If

            Else

                'grava_DirfAgrupada

                If funGrava_DirfAgrupada(snpDirf("nrCPF").Value, 0) = False Then Exit Sub

                ' This branch runs when no DirfAgrupada row exists for the CPF. The row was just
                ' written with mode 0, and the same look-ahead then decides whether to defer to
                ' the next row.
                blnMudouNrInscricao = False
                blnMudouAtributosChavePrimaria = False

                If snpDirf.AbsolutePosition + 1 < snpDirf.RecordCount Then
                    glfCPF = snpDirf("nrCPF").Value
                    glfNrEmpresa = snpDirf("cdEmpresa").Value
                    glfCdDIRF = snpDirf("cddirf").Value


                    snpDirf.MoveNext()

                    If snpDirf("nrCPF").Value = glfCPF And Not glfNrEmpresa = snpDirf("cdEmpresa").Value Then
                        blnMudouNrInscricao = True
                    End If
                    If snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa = snpDirf("cdEmpresa").Value And glfCdDIRF = snpDirf("cddirf").Value Then
                        blnMudouAtributosChavePrimaria = True
                    End If

                    snpDirf.MovePrevious()

                End If

                If blnMudouNrInscricao Then Exit Sub

                ' When the next row repeats CPF, cdEmpresa and cddirf, a clone scans further ahead
                ' without moving snpDirf. The scan stops at a different CPF, at the last row, or
                ' at a same-CPF row with another cdEmpresa, which sets
                ' blnGerarBorderoPorRecebimento. The For bound only caps the scan length.
                If blnMudouAtributosChavePrimaria Then

                    blnGerarBorderoPorRecebimento = False

                    Dim snpDirf_forward As DAORecordset

                    snpDirf_forward = snpDirf.Clone()
                    snpDirf_forward.AbsolutePosition = snpDirf.AbsolutePosition
                    snpDirf_forward.MoveNext()

                    For i = 1 To 30000
                        blnGerarBorderoPorRecebimento = False
                        If snpDirf_forward.AbsolutePosition + 1 < snpDirf_forward.RecordCount Then
                            glfCPF = snpDirf_forward("nrCPF").Value
                            glfNrEmpresa = snpDirf_forward("cdEmpresa").Value
                            glfCdDIRF = snpDirf_forward("cddirf").Value

                            snpDirf_forward.MoveNext()
                            i += 1

                            If snpDirf_forward("nrCPF").Value = glfCPF And Not glfNrEmpresa = snpDirf_forward("cdEmpresa").Value Then
                                blnGerarBorderoPorRecebimento = True


                                Exit For
                            ElseIf Not snpDirf_forward("nrCPF").Value = glfCPF Then

                                Exit For

                            End If

                        End If
                        i += 1
                    Next

                    snpDirf_forward.Close()

                    ' CPFs are compared numerically. If this CPF is above the last one generated
                    ' and a later same-CPF row with another company exists, the cursor moves one
                    ' row forward. Emission then restarts at lblInitDet with the current arrays,
                    ' without reloading values.
                    If glfUltimoCPFGerado < snpDirf("nrCPF").Value And blnGerarBorderoPorRecebimento Then
                        snpDirf.MoveNext()

                        GoTo lblInitDet
                    End If

                End If

                glfValor = 0
                glfValorMolestia = 0
                glfValor65Anos = 0

                glfValorRIO = 0
                glfValorRIVC = 0
                glfValorRIBMR = 0

                glfValorRICAP = 0

                glfValorRIIRP = 0

                glfValorRIL96 = 0

                glfValorIR = 0

                ' As in the first pass, IR is cleared only in slot 13. Pension and dependents are
                ' cleared for every empty month here.
                For i = 1 To 13

                    If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                        glfVlDeducao(i) = 0

                        If Not glfVlIR(i) > 0 And i = 13 Then
                            glfVlIR(i) = 0
                        End If


                        If glfVlRIBMR(i) = 0 Then
                            glfVlPrevOficial(i) = 0
                        End If

                        glfVlPrevFAPI(i) = 0


                        glfVlPensao(i) = 0

                        glfVlDependentes(i) = 0
                    End If
                    glfValor += glfVlRendimento(i)

                    glfValorMolestia += glfVlMolestiaGrave(i)

                    glfValor65Anos += glfVlParcelaIsentos65Anos(i)

                    glfValorRIO += glfVlRIO(i)
                    glfValorRIVC += glfVlRIVC(i)
                    glfValorRIBMR += glfVlRIBMR(i)
                    glfValorRICAP += glfVlRICAP(i)

                    glfValorRIIRP += glfVlRIIRP(i)

                    glfValorRIL96 += glfVlRIL96(i)

                    glfValorIR += glfVlIR(i)
                Next

                ' This is the same third-party income-at-most-6000 test as above. Here the CPF is
                ' recorded as generated when the grouped-receipt flag is set, not the
                ' legal-guardian flag.
                If snpDirf("sqContrato").Value = 9999 Then

                    'Tratamento de URF para Formas de Pagamento de Terceiros
                    '31.10.2012
                    '*****************************************
                    If glfValor <= 6000 Then

                        glfValor = 0

                        For i = 1 To 13

                            glfValor += glfVlIR(i)

                        Next

                        If glfValor = 0 Then
                            If blnGerarBorderoPorRecebimento Then
                                glfUltimoCPFGerado = snpDirf("nrCPF").Value
                            End If

                            Exit Sub
                        End If

                    End If
                Else

                    'somente gerar detalhamento caso haja rendimento. Isto necessariamente quer dizer que tem ir

                    If glfValorIR = 0 Then
                        '************************************************************************
                        '17.03.2011
                        'Tratamento de URF (Utilizar aquele que nao teve alteracao) 
                        'tipo De formulario ='132.2. ALTERACAO NA IDENTIFICACAO (INCLUSAO DE FONTE PAGADORA). 

                        If glfValor <= CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                            If glfValorRIBMR <= CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                                If glfValorMolestia <= CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then

                                    If glfValor65Anos <= CDec(glfValorLimiteIR) Or (glfGerarTodosFuncionariosPagamentoSalario And glfValorLimiteIR = 0) Then
                                        ' Either the legal-guardian flag or the grouped-receipt
                                        ' flag prevents the zero-IR early exit, so those CPFs are
                                        ' still emitted.
                                        If blnTodosResponsavelLegal = False _
                                            And blnGerarBorderoPorRecebimento = False Then
                                            If Not snpDirf("cddirf").Value = 588 Then


                                                'Neste Caso, operando com um bordero de folha, não deve ser deixado de gerar DIRF 
                                                'Esta deve ser gerada contendo IR e Molestia = 0. 
                                                glfValor = 0

                                                For i = 1 To 13
                                                    glfValor += glfVlIR(i)
                                                Next

                                                If glfValor = 0 Then
                                                    If blnGerarBorderoPorRecebimento Then
                                                        glfUltimoCPFGerado = snpDirf("nrCPF").Value
                                                    End If
                                                    Exit Sub
                                                End If

                                            End If
                                        End If

                                    End If


                                End If
                            End If

                        End If

                    End If

                End If


                If Not Trim(snpDirf("sqContrato").Value) = "9999" Or IsNull(snpDirf("tpEntidade").Value) Or (snpDirf("sqContrato").Value = 9999 And snpDirf("tpEntidade").Value <> 2 And snpDirf("tpEntidade").Value <> 3) Then

                    ' For third-party rows, a zero glfCodigoDIRFEE ends the method only when no
                    ' new header is needed. If the code is above glfCdDIRFGeradoArquivo, the
                    ' header is written anyway.
                    If snpDirf("sqContrato").Value = 9999 Then
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then

                            MontaIdentificadorIDREC("RTRT")
                            glfMontouIdentificadorIDRECEE = False
                        ElseIf glfCodigoDIRFEE = 0 Then
                            Exit Sub
                        End If

                    Else
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            MontaIdentificadorIDREC("RTRT")
                        End If
                    End If
                    Call MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)

                    ' In this branch the RTRT case also marks the CPF in glfNomeTabela, not only
                    ' the RIBMR case.
                    If glfTemIdentificadorRTRT Then

                        'Gera essa linha somente para os codigos de pagamento do tipo = 7.13 (RRA)

                        'esta dentro (glfTemIdentificadorRTRT) da regra acima

                        Call subGeraRegistrosDetalhe_2012(False, False)

                        glfUltimoCPFGerado = snpDirf("nrCPF").Value

                        strSQL = "UPDATE " & glfNomeTabela & " SET inGerou_CPF_Outra_Retencao = -1"
                        strSQL = strSQL & " WHERE nrCPF = " & snpDirf("nrCPF").Value

                        If supCreateRecordset(strSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                    Else

                        ' After each identifier is built, if glfLinhaBordero begins with that
                        ' identifier's tag, its array is zeroed. Later steps of this method,
                        ' including subGeraRegistrosDetalhe_2012, then see no values for it. For
                        ' example, once a "RIBMR..." line is built, glfVlRIBMR becomes all zeros.
                        If glfValorRIBMR >= CDec(glfValorLimiteIR) Or glfGerarTodosFuncionariosPagamentoSalario Then

                            MontaIdentificadorValoresMensais("RIBMR", glfVlRIBMR)


                            If CType(Microsoft.VisualBasic.Left(glfLinhaBordero, 5), String) = "RIBMR" Then
                                For X = 1 To 13
                                    glfVlRIBMR(X) = 0
                                Next
                            End If

                            MontaIdentificadorValoresMensais("RICAP", glfVlRICAP)

                            If CType(Microsoft.VisualBasic.Left(glfLinhaBordero, 5), String) = "RICAP" Then
                                For X = 1 To 13
                                    glfVlRICAP(X) = 0
                                Next
                            End If

                            MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)

                            If CType(Microsoft.VisualBasic.Left(glfLinhaBordero, 4), String) = "RTPO" Then
                                For X = 1 To 13
                                    glfVlPrevOficial(X) = 0
                                Next
                            End If

                            glfUltimoCPFGerado = snpDirf("nrCPF").Value

                            strSQL = "UPDATE " & glfNomeTabela & " SET inGerou_CPF_Outra_Retencao = -1"
                            strSQL = strSQL & " WHERE nrCPF = " & snpDirf("nrCPF").Value

                            If supCreateRecordset(strSQL, Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                        End If

                        dblTotalRetidoPeloMenosUmaFonte = 0
                        For X = 1 To 13
                            dblTotalRetidoPeloMenosUmaFonte += glfVlMolestiaGrave(X)
                        Next
                        ' When generation is forced, RIMOG is emitted even if every
                        ' serious-illness month is zero.
                        If dblTotalRetidoPeloMenosUmaFonte > 0 Or glfGerarTodosFuncionariosPagamentoSalario Then

                            MontaIdentificadorValoresMensais("RIMOG", glfVlMolestiaGrave)

                            If CType(Microsoft.VisualBasic.Left(glfLinhaBordero, 5), String) = "RIMOG" Then
                                For X = 1 To 13
                                    glfVlMolestiaGrave(X) = 0
                                Next
                            End If

                        End If

                        ' And binds tighter than Or, so this reads as (RIO above 0 and no RTRT) or
                        ' forced generation.
                        If glfValorRIO > 0 And Not glfTemIdentificadorRTRT Or glfGerarTodosFuncionariosPagamentoSalario Then

                            ' The running total is not reset. It starts from the serious-illness
                            ' sum and adds PrevOficial. For example, illness 0 and PrevOficial 0
                            ' lead to the RIO line, while any positive amount leads to the full
                            ' detail records.
                            For X = 1 To 13

                                dblTotalRetidoPeloMenosUmaFonte += glfVlPrevOficial(X)

                            Next
                            If dblTotalRetidoPeloMenosUmaFonte > 0 Or glfGerarTodosFuncionariosPagamentoSalario Then

                                Call subGeraRegistrosDetalhe_2012(False, False)

                            Else

                                MontaIdentificadorValoresMensais("RIO", glfVlRIO)

                                If CType(Microsoft.VisualBasic.Left(glfLinhaBordero, 3), String) = "RIO" Then
                                    For X = 1 To 13
                                        glfVlRIO(X) = 0
                                    Next
                                End If
                            End If


                        End If


                    End If

                Else

                    ' This is the same tpEntidade 2/3 handling as above, except that type 2 gets
                    ' only the RISEN line here, without detail records or recording the CPF.
                    dblTotalRetidoPeloMenosUmaFonte = 0
                    For X = 1 To 13
                        dblTotalRetidoPeloMenosUmaFonte += glfVlRendimento(X)
                    Next

                    If dblTotalRetidoPeloMenosUmaFonte > 0 Then

                        MontaIdentificadorVPEIM()

                        If snpDirf("tpEntidade").Value = 2 Then
                            MontaIdentificadorValoresMensais("RISEN", glfVlRendimento)
                        Else
                            MontaIdentificadorValoresMensais("RIMUN", glfVlRendimento)

                        End If

                    End If

                End If

            End If

            ' After the grouped-receipt path, snpDirf is advanced past the rows already covered.
            ' It moves two rows per pass, comparing a captured row with the next one. It continues
            ' while they share the CPF and either differ in cdEmpresa or match in both cdEmpresa
            ' and cddirf, or until the last row is reached. The final MovePrevious steps back one
            ' row.
            If blnGerarBorderoPorRecebimento Then

                Do
                    snpDirf.MoveNext()

                    If snpDirf.AbsolutePosition + 1 = snpDirf.RecordCount Then

                        Exit Do

                    End If
                    blnGerarBorderoPorRecebimento = False

                    glfCPF = snpDirf("nrCPF").Value
                    glfNrEmpresa = snpDirf("cdEmpresa").Value
                    glfCdDIRF = snpDirf("cddirf").Value

                    snpDirf.MoveNext()

                    If snpDirf("nrCPF").Value = glfCPF And Not glfNrEmpresa = snpDirf("cdEmpresa").Value Then
                        blnGerarBorderoPorRecebimento = True
                    End If

                    If snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa = snpDirf("cdEmpresa").Value And glfCdDIRF = snpDirf("cddirf").Value Then

                        blnGerarBorderoPorRecebimento = True

                    End If
                Loop While blnGerarBorderoPorRecebimento

                snpDirf.MovePrevious()

            End If

' The early Exit Sub paths skip these steps. So glfGerouDetalhe is set to -1, and the DirfAgrupada
' recordset is closed, only when the method runs to the end.
proxima_dirf:

            glfTemIdentificadorRTRT = False

            snpLanctoRef.Close()

            glfValor = 0

            glfGerouDetalhe = -1

        Catch ex As Exception

            ' Errors are passed to supTrataErro with the VB Err object and are not rethrown, so
            ' the caller continues with whatever state the arrays and cursor were left in.
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
