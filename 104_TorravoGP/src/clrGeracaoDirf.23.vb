' Collects one person's monthly amounts for the current snpDirf record into shared arrays with
' slots 0 to 13, and then decides whether that person is written out as monthly identifier lines.
' The amounts come either from external-entity payment rows or from ApuraValores. A work table,
' DirfAgrupada, keyed by CPF carries figures between calls: when the CPF is already there, its
' stored months are added onto the new ones before writing. A peek at the next snpDirf record can
' postpone output when the same CPF follows under another company. Annual totals in the shared
' glfValor fields are compared with fixed thresholds to drop people with low income and no
' withheld IR. Output goes through MontaIdentificadorIDREC and MontaIdentificadorValoresMensais,
' and glfUltimoCPFGerado records the last CPF written so that a repeat is skipped.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Comum.modComum
Imports SULibrary.TipoRecordset

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Works on the record snpDirf points at and leaves the cursor there, except that the
    ''' first-seen path may step one record ahead at its end. It returns nothing; its results are
    ''' the shared arrays, the glfValor totals, DirfAgrupada and the identifier lines. Any Exit Sub
    ''' before the final statements leaves glfGerouDetalhe as it was.
    ''' </summary>
    Private Sub subMontaRegistrosDetalhe_2011()
        Try
        Dim snpRendimento As DAORecordset
        Dim nlfCount As Short
        Dim nlfDeducao As Short
        Dim nLin As Integer
        ' bDuplicado and bPossuiOutraEmpresa are locals, so they start False on every call and
        ' only carry the outcome of this call's peek at the next snpDirf record.
        Dim bDuplicado As Boolean
        Dim bPossuiOutraEmpresa As Boolean

            glfMes = 0
            ' ReDim without Preserve replaces each array with a new zero-filled one, so nothing
            ' from the previous person survives. An upper bound of 13 gives indexes 0 to 13. The
            ' loops here run 1 To 13 and never read index 0.
            ReDim glfVlRendimento(0)
            ReDim glfVlDeducao(0)
            ReDim glfVlIR(0)
            ReDim glfVlPrevOficial(0)
            ReDim glfVlPrevFAPI(0)
            ReDim glfVlPensao(0)
            ReDim glfVlDependentes(0)
            ReDim glfTemAcertoRend(0)
            ReDim glfTemAcertoDeducao(0)
            ReDim glfTemAcertoIR(0)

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

            ' The MolestiaGrave and 65-years arrays are cleared the same way. They feed the month
            ' filter and the totals below and are written as RIMOG and RIP65.
            ReDim glfVlMolestiaGrave(0)
            ReDim glfVlMolestiaGrave(13)
            ReDim glfVlParcelaIsentos65Anos(0)
            ReDim glfVlParcelaIsentos65Anos(13)
            'No detalhe
            ReDim glfVlRIAP(0)
            ReDim glfVlRIAP(13)
            ReDim glfVlRIIRP(0)
            ReDim glfVlRIIRP(13)
            ReDim glfVlRIO(0)
            ReDim glfVlRIO(13)
            ReDim glfVlCJAC(0)
            ReDim glfVlCJAC(13)
            ReDim glfVlCJAA(0)
            ReDim glfVlCJAA(13)
            ReDim glfVlESRT(0)
            ReDim glfVlESRT(13)
            ReDim glfVlESPO(0)
            ReDim glfVlESPO(13)
            ReDim glfVlESPP(0)
            ReDim glfVlESPP(13)
            ReDim glfVlESDP(0)
            ReDim glfVlESDP(13)
            ReDim glfVlESPA(0)
            ReDim glfVlESPA(13)
            ReDim glfVlESIR(0)
            ReDim glfVlESIR(13)
            ReDim glfVlRIL96(0)
            ReDim glfVlRIL96(13)
            ReDim glfVlESDJ(0)
            ReDim glfVlESDJ(13)
            ReDim glfVlRIDAC(0)
            ReDim glfVlRIDAC(13)
            ReDim glfVlRIP96(0)
            ReDim glfVlRIP96(13)
            ReDim glfVlRIPTS(0)
            ReDim glfVlRIPTS(13)

            ' Cleared before any output, so the check after the RTRT call sees only a value set
            ' during this call. This method never sets it to True itself.
            glfTemIdentificadorRTRT = False
            ' An sqContrato value of 9999 selects the route where amounts come straight from
            ' payment rows for the base year, matched on cdMatricula as the entity code. Any other
            ' value leaves filling the arrays to ApuraValores. The same 9999 test recurs below
            ' with its own income rule and IDREC handling.
            If snpDirf("sqContrato").Value = 9999 Then
                ' The join only matches payment forms whose cdDIRF is above zero. The WHERE on EEP
                ' columns drops rows the left join leaves unmatched, so only actual payments in
                ' year glfAnoBase count. If the query cannot be opened, the method leaves before
                ' any totals are built.
                If Not supCreateRecordset("Select EEFP.CDDIRF, EEFP.cdFormaPagamento, EEFP.inDescontaIRRF, " &
                                       " EEP.DtPagamento, EEP.vlBrutoIRRF, EEP.vlIRRF , EEP.vlOutrasDeducoes , EEP.vlDescontoContribuicao, EEP.nrDependentes " &
                                       " from EntidadeExternaFormaPagamento EEFP" &
                                       " Left Join EntidadeExternaPagamento EEP on (EEP.cdFormaPagamento =  EEFP.cdFormaPagamento and EEFP.cdDIRF > 0 )" &
                                       " where EEP.cdEntidade = " & snpDirf("cdMatricula").Value &
                                       " and year(EEP.dtPagamento) = " & glfAnoBase, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDadosNaoTotalizados, glbPlataforma, snpRendimento) Then
                    Exit Sub
                End If

                ' Each payment row is added into the month of its DtPagamento. Month() yields 1 to
                ' 12, so slot 13 stays zero on this route. Several payments in the same month
                ' accumulate.
                Do While Not snpRendimento.EOF
                    'VERIFICAR MES
                    glfVlRendimento(Month(snpRendimento("DtPagamento").Value)) += snpRendimento("vlBrutoIRRF").Value

                    nlfDeducao = 0
                    ' nlfDeducao only holds inDescontaIRRF, and only gates the dependent lookup
                    ' below.
                    nlfDeducao = snpRendimento("inDescontaIRRF").Value
                    ' glfCodigoDIRFEE keeps the cddirf of the last row read. It is a shared field
                    ' not reset here, so with no rows it keeps whatever an earlier call left, and
                    ' it is tested before output on this route.
                    glfCodigoDIRFEE = snpRendimento("cddirf").Value
                    glfVlPrevOficial(Month(snpRendimento("DtPagamento").Value)) += snpRendimento("vlDescontoContribuicao").Value
                    glfValor = snpRendimento("vlDescontoContribuicao").Value + snpRendimento("vlOutrasDeducoes").Value
                    ' The dependent amount is looked up only when the payment lists dependents.
                    ' The IR row is matched on the first day of the payment month, formatted
                    ' mm/dd/yyyy inside # delimiters. It is used only if such a row exists and
                    ' inDescontaIRRF is nonzero.
                    If snpRendimento("nrDependentes").Value > 0 Then
                        If (Not supCreateRecordset("Select * from IR where DtReferencia =#" & VB6Methods.Format6(("01/" & Month(snpRendimento("DtPagamento").Value) & "/" & glfAnoBase), "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabase, glbDataBaseODBC, tpDadosNaoTotalizados, glbPlataforma, snpAcerto)) = 0 Then
                            If (Not snpAcerto.EOF) AndAlso nlfDeducao <> 0 Then
                                glfValor = glfValor
                                ' Dependents are not summed across payments: the month keeps the
                                ' largest vlDependente times nrDependentes seen. With vlDependente
                                ' 150, March payments listing 2 and then 3 dependents store 300
                                ' and then 450, and a later one with 1 dependent leaves 450.
                                If (snpAcerto("vlDependente").Value * snpRendimento("nrDependentes").Value) > glfVlDependentes(Month(snpRendimento("DtPagamento").Value)) Then
                                    glfVlDependentes(Month(snpRendimento("DtPagamento").Value)) = snpAcerto("vlDependente").Value * snpRendimento("nrDependentes").Value
                                End If
                            End If
                            ' snpAcerto is opened and closed once per payment row that lists
                            ' dependents, inside the branch where the IR query was made.
                            snpAcerto.Close()
                        End If
                    End If
                    glfVlIR(Month(snpRendimento("DtPagamento").Value)) += snpRendimento("vlIRRF").Value
                    snpRendimento.MoveNext()
                Loop
                snpRendimento.Close()
            Else
                ' ApuraValores takes no arguments. Whatever it produces is read back below from
                ' the same shared arrays.
                ApuraValores()
            End If 'If snpDirf("sqContrato").Value = 9999 Then

            ' The annual totals are rebuilt from zero because glfValor may still hold a leftover
            ' from the payment loop and the other totals from an earlier call.
            glfValor = 0
            glfValorMolestia = 0
            glfValor65Anos = 0
            glfValorRIO = 0
            glfValorRIIRP = 0
            glfValorRIL96 = 0
            glfValorIR = 0
            For nlfCount = 1 To 13         'Acerto do limite do rendimento ate 4 salario minimo S.M de abril/2011
                ' A month with no Rendimento, no MolestiaGrave and no 65-years amount has its
                ' Deducao, IR, PrevOficial, PrevFAPI, Pensao and Dependentes forced to zero before
                ' the totals are taken, so those amounts never reach glfValorIR or the output. For
                ' example, month 5 with IR 30 and all three income arrays at zero adds 0 to
                ' glfValorIR.
                If glfVlRendimento(nlfCount) = 0 And glfVlMolestiaGrave(nlfCount) = 0 And glfVlParcelaIsentos65Anos(nlfCount) = 0 Then
                    glfVlDeducao(nlfCount) = 0
                    glfVlIR(nlfCount) = 0
                    glfVlPrevOficial(nlfCount) = 0
                    glfVlPrevFAPI(nlfCount) = 0
                    glfVlPensao(nlfCount) = 0
                    glfVlDependentes(nlfCount) = 0
                End If
                glfValor += glfVlRendimento(nlfCount)
                glfValorMolestia += glfVlMolestiaGrave(nlfCount)
                glfValor65Anos += glfVlParcelaIsentos65Anos(nlfCount)
                glfValorRIO += glfVlRIO(nlfCount)
                glfValorRIIRP += glfVlRIIRP(nlfCount)
                glfValorRIL96 += glfVlRIL96(nlfCount)
                glfValorIR += glfVlIR(nlfCount)
            Next

            ' On the 9999 route, a person whose Rendimento total is at most 6000 is kept only if
            ' some month still holds IR. Twelve months of 500 give exactly 6000, so IR is summed
            ' and the person is skipped if that sum is zero. A total of 6000.01 bypasses the
            ' check.
            If snpDirf("sqContrato").Value = 9999 Then 'Retirar Funcionario retional caso não tenha IR
                If glfValor <= 6000 Then
                    glfValor = 0
                    For nlfCount = 1 To 13
                        glfValor += glfVlIR(nlfCount)
                    Next
                    If glfValor = 0 Then
                        Exit Sub
                    End If
                End If
            ElseIf glfValorIR = 0 Then
                ' The low-income rules apply only when the Rendimento, MolestiaGrave and 65-years
                ' totals are all at most 23499.15. If any one exceeds it, only the cddirf 588 rule
                ' further down can still drop the person.
                If glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 Then
                    ' When glfArrayEmpresaAgrupada has an upper bound above 1, this branch is
                    ' empty. The person passes this filter and goes on to the DirfAgrupada step.
                    If VB6ArrayMethods.UBound6(glfArrayEmpresaAgrupada, 1) > 1 Then
                    'Retirar Funcionario com rendimento abaixo do SM caso não tenha IR
                    ElseIf Not snpDirf("cddirf").Value = 588 Then
                        glfValor = 0
                        For nlfCount = 1 To 13
                            glfValor += glfVlIR(nlfCount)
                        Next
                        If glfValor <> 0 Then
                        Else 'bDIPE259
                            Exit Sub
                        End If
                    ElseIf glfValor < 6000 Then
                        Exit Sub
                    End If
                ElseIf (snpDirf("sqContrato").Value <> 9999) And (snpDirf("cddirf").Value = 588) Then
                    If glfValor < 6000 Then
                        Exit Sub
                    End If
                End If
            End If

            'Retirar Funcionario caso não tenha IR
            If glfUltimoCPFGerado = snpDirf("nrCPF").Value Then
                ' A CPF equal to glfUltimoCPFGerado was either written by an earlier call or
                ' marked when an earlier record for it was dropped while a same-company record
                ' followed. Either way, nothing more is written for it.
                Exit Sub
            End If
            ' DirfAgrupada lives in the work database and is looked up by the CPF, concatenated
            ' into the SQL as a number. Finding a row sends the person down the merge branch; no
            ' row means the first-seen branch. A failed query leaves the method.
            If Not supCreateRecordset("SELECT * FROM DirfAgrupada WHERE nrCPF = " & snpDirf("nrCPF").Value, 128, glbDatabaseWork, glbDataBaseWorkODBC, tpDadosNaoTotalizados, glbPlataforma, snpRendimento) Then Exit Sub
            If (Not snpRendimento.EOF) Then
                If (bPossuiOutraEmpresa = True) Then
                    bPossuiOutraEmpresa = False
                    bDuplicado = False
                Else
                    'AcertarRecibo Entidade Externa
                    For nlfCount = 1 To 13
                        ' For each month whose glfTemAcertoRend flag is False, extra Rendimento is
                        ' read from verba 1000 rows of glfNomeTabelaDirf for this cdPessoa. This
                        ' method only resets those flags to False, so the lookup runs for every
                        ' month unless other code, such as ApuraValores, sets them.
                        If Not glfTemAcertoRend(nlfCount) Then
                            If Not supCreateRecordset($"SELECT 
                            	vlMes{nlfCount} AS valor
                            FROM {glfNomeTabelaDirf}
                            WHERE {glfNomeTabelaDirf}.cdPessoa = {snpDirf("cdPessoa").Value}
                            	AND {glfNomeTabelaDirf}.cdVerba = 1000
                            	AND vlMes{nlfCount} > 0
                            ORDER BY vlMes{nlfCount}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpDadosNaoTotalizados,
                                   glbPlataforma, snpDed) Then
                                Exit Sub
                            End If
                            Try
                                ' Rows come in ascending order of the month value, and the loop
                                ' adds the first RecordCount minus 1 of them. The largest value is
                                ' therefore left out, and a single row adds nothing. For example,
                                ' values 100, 250 and 900 add 350 to that month.
                                If (Not snpDed.EOF) Then
                                    If snpDed.RecordCount > 1 Then
                                        For nLin = 1 To snpDed.RecordCount - 1
                                            glfVlRendimento(nlfCount) += snpDed("Valor").Value
                                            snpDed.MoveNext()
                                        Next nLin
                                    End If
                                End If
                            Finally
                                ' Finally closes snpDed for every month, even when reading a row
                                ' throws, before the exception reaches the outer handler.
                                snpDed.Close()
                            End Try
                        End If
                    Next nlfCount

                    ' Each stored month column of the DirfAgrupada row is added onto the figures
                    ' just gathered, month by month from 1 to 13. The values written are therefore
                    ' the sum over the records seen for this CPF.
                    glfVlRendimento(1) += snpRendimento("VlMes1Rendimento").Value
                    glfVlDeducao(1) += snpRendimento("VlMes1Deducao").Value
                    glfVlIR(1) += snpRendimento("vlmes1IR").Value
                    glfVlPrevOficial(1) += snpRendimento("VlMes1PrevOficial").Value
                    glfVlPrevFAPI(1) += snpRendimento("VlMes1PrevFAPI").Value
                    glfVlPensao(1) += snpRendimento("VlMes1Pensao").Value
                    glfVlDependentes(1) += snpRendimento("VlMes1Dependentes").Value
                    glfVlRIAP(1) += snpRendimento("vlmes1riap").Value
                    glfVlRIIRP(1) += snpRendimento("vlmes1riirp").Value
                    glfVlRIO(1) += snpRendimento("vlmes1rio").Value
                    glfVlCJAC(1) += snpRendimento("vlmes1CJAC").Value
                    glfVlCJAA(1) += snpRendimento("vlmes1CJAA").Value
                    glfVlESRT(1) += snpRendimento("vlmes1ESRT").Value
                    glfVlESPO(1) += snpRendimento("vlmes1ESPO").Value
                    glfVlESPP(1) += snpRendimento("vlmes1ESPP").Value
                    glfVlESDP(1) += snpRendimento("vlmes1ESDP").Value
                    glfVlESPA(1) += snpRendimento("vlmes1ESpa").Value
                    glfVlESIR(1) += snpRendimento("vlmes1ESIR").Value
                    glfVlESDJ(1) += snpRendimento("vlmes1ESdj").Value
                    glfVlRIDAC(1) += snpRendimento("vlmes1Ridac").Value
                    glfVlRIP96(1) += snpRendimento("vlmes1Rip96").Value
                    glfVlRIPTS(1) += snpRendimento("vlmes1Ripts").Value
                    glfVlRIL96(1) += snpRendimento("vlmes1RIL96").Value

                    glfVlRendimento(2) += snpRendimento("VlMes2Rendimento").Value
                    glfVlDeducao(2) += snpRendimento("VlMes2Deducao").Value
                    glfVlIR(2) += snpRendimento("VlMes2IR").Value
                    glfVlPrevOficial(2) += snpRendimento("VlMes2PrevOficial").Value
                    glfVlPrevFAPI(2) += snpRendimento("VlMes2PrevFAPI").Value
                    glfVlPensao(2) += snpRendimento("VlMes2Pensao").Value
                    glfVlDependentes(2) += snpRendimento("VlMes2Dependentes").Value
                    glfVlRIAP(2) += snpRendimento("vlmes2riap").Value
                    glfVlRIIRP(2) += snpRendimento("vlmes2riirp").Value
                    glfVlRIO(2) += snpRendimento("vlmes2rio").Value
                    glfVlCJAC(2) += snpRendimento("vlmes2CJAC").Value
                    glfVlCJAA(2) += snpRendimento("vlmes2CJAA").Value
                    glfVlESRT(2) += snpRendimento("vlmes2ESRT").Value
                    glfVlESPO(2) += snpRendimento("vlmes2ESPO").Value
                    glfVlESPP(2) += snpRendimento("vlmes2ESPP").Value
                    glfVlESDP(2) += snpRendimento("vlmes2ESDP").Value
                    glfVlESPA(2) += snpRendimento("vlmes2ESpa").Value
                    glfVlESIR(2) += snpRendimento("vlmes2ESIR").Value
                    glfVlESDJ(2) += snpRendimento("vlmes2ESdj").Value
                    glfVlRIDAC(2) += snpRendimento("vlmes2Ridac").Value
                    glfVlRIP96(2) += snpRendimento("vlmes2Rip96").Value
                    glfVlRIPTS(2) += snpRendimento("vlmes2Ripts").Value
                    glfVlRIL96(2) += snpRendimento("vlmes2RIL96").Value

                    glfVlRendimento(3) += snpRendimento("VlMes3Rendimento").Value
                    glfVlDeducao(3) += snpRendimento("VlMes3Deducao").Value
                    glfVlIR(3) += snpRendimento("VlMes3IR").Value
                    glfVlPrevOficial(3) += snpRendimento("VlMes3PrevOficial").Value
                    glfVlPrevFAPI(3) += snpRendimento("VlMes3PrevFAPI").Value
                    glfVlPensao(3) += snpRendimento("VlMes3Pensao").Value
                    glfVlDependentes(3) += snpRendimento("VlMes3Dependentes").Value
                    glfVlRIAP(3) += snpRendimento("vlmes3riap").Value
                    glfVlRIIRP(3) += snpRendimento("vlmes3riirp").Value
                    glfVlRIO(3) += snpRendimento("vlmes3rio").Value
                    glfVlCJAC(3) += snpRendimento("vlmes3CJAC").Value
                    glfVlCJAA(3) += snpRendimento("vlmes3CJAA").Value
                    glfVlESRT(3) += snpRendimento("vlmes3ESRT").Value
                    glfVlESPO(3) += snpRendimento("vlmes3ESPO").Value
                    glfVlESPP(3) += snpRendimento("vlmes3ESPP").Value
                    glfVlESDP(3) += snpRendimento("vlmes3ESDP").Value
                    glfVlESPA(3) += snpRendimento("vlmes3ESpa").Value
                    glfVlESIR(3) += snpRendimento("vlmes3ESIR").Value
                    glfVlESDJ(3) += snpRendimento("vlmes3ESdj").Value
                    glfVlRIDAC(3) += snpRendimento("vlmes3Ridac").Value
                    glfVlRIP96(3) += snpRendimento("vlmes3Rip96").Value
                    glfVlRIPTS(3) += snpRendimento("vlmes3Ripts").Value
                    glfVlRIL96(3) += snpRendimento("vlmes3RIL96").Value

                    glfVlRendimento(4) += snpRendimento("VlMes4Rendimento").Value
                    glfVlDeducao(4) += snpRendimento("VlMes4Deducao").Value
                    glfVlIR(4) += snpRendimento("VlMes4IR").Value
                    glfVlPrevOficial(4) += snpRendimento("VlMes4PrevOficial").Value
                    glfVlPrevFAPI(4) += snpRendimento("VlMes4PrevFAPI").Value
                    glfVlPensao(4) += snpRendimento("VlMes4Pensao").Value
                    glfVlDependentes(4) += snpRendimento("VlMes4Dependentes").Value
                    glfVlRIAP(4) += snpRendimento("vlmes4riap").Value
                    glfVlRIIRP(4) += snpRendimento("vlmes4riirp").Value
                    glfVlRIO(4) += snpRendimento("vlmes4rio").Value
                    glfVlCJAC(4) += snpRendimento("vlmes4CJAC").Value
                    glfVlCJAA(4) += snpRendimento("vlmes4CJAA").Value
                    glfVlESRT(4) += snpRendimento("vlmes4ESRT").Value
                    glfVlESPO(4) += snpRendimento("vlmes4ESPO").Value
                    glfVlESPP(4) += snpRendimento("vlmes4ESPP").Value
                    glfVlESDP(4) += snpRendimento("vlmes4ESDP").Value
                    glfVlESPA(4) += snpRendimento("vlmes4ESpa").Value
                    glfVlESIR(4) += snpRendimento("vlmes4ESIR").Value
                    glfVlESDJ(4) += snpRendimento("vlmes4ESdj").Value
                    glfVlRIDAC(4) += snpRendimento("vlmes4Ridac").Value
                    glfVlRIP96(4) += snpRendimento("vlmes4Rip96").Value
                    glfVlRIPTS(4) += snpRendimento("vlmes4Ripts").Value
                    glfVlRIL96(4) += snpRendimento("vlmes4RIL96").Value

                    glfVlRendimento(5) += snpRendimento("VlMes5Rendimento").Value
                    glfVlDeducao(5) += snpRendimento("VlMes5Deducao").Value
                    glfVlIR(5) += snpRendimento("VlMes5IR").Value
                    glfVlPrevOficial(5) += snpRendimento("VlMes5PrevOficial").Value
                    glfVlPrevFAPI(5) += snpRendimento("VlMes5PrevFAPI").Value
                    glfVlPensao(5) += snpRendimento("VlMes5Pensao").Value
                    glfVlDependentes(5) += snpRendimento("VlMes5Dependentes").Value
                    glfVlRIAP(5) += snpRendimento("vlmes5riap").Value
                    glfVlRIIRP(5) += snpRendimento("vlmes5riirp").Value
                    glfVlRIO(5) += snpRendimento("vlmes5rio").Value
                    glfVlCJAC(5) += snpRendimento("vlmes5CJAC").Value
                    glfVlCJAA(5) += snpRendimento("vlmes5CJAA").Value
                    glfVlESRT(5) += snpRendimento("vlmes5ESRT").Value
                    glfVlESPO(5) += snpRendimento("vlmes5ESPO").Value
                    glfVlESPP(5) += snpRendimento("vlmes5ESPP").Value
                    glfVlESDP(5) += snpRendimento("vlmes5ESDP").Value
                    glfVlESPA(5) += snpRendimento("vlmes5ESpa").Value
                    glfVlESIR(5) += snpRendimento("vlmes5ESIR").Value
                    glfVlESDJ(5) += snpRendimento("vlmes5ESdj").Value
                    glfVlRIDAC(5) += snpRendimento("vlmes5Ridac").Value
                    glfVlRIP96(5) += snpRendimento("vlmes5Rip96").Value
                    glfVlRIPTS(5) += snpRendimento("vlmes5Ripts").Value
                    glfVlRIL96(5) += snpRendimento("vlmes5RIL96").Value

                    glfVlRendimento(6) += snpRendimento("VlMes6Rendimento").Value
                    glfVlDeducao(6) += snpRendimento("VlMes6Deducao").Value
                    glfVlIR(6) += snpRendimento("VlMes6IR").Value
                    glfVlPrevOficial(6) += snpRendimento("VlMes6PrevOficial").Value
                    glfVlPrevFAPI(6) += snpRendimento("VlMes6PrevFAPI").Value
                    glfVlPensao(6) += snpRendimento("VlMes6Pensao").Value
                    glfVlDependentes(6) += snpRendimento("VlMes6Dependentes").Value
                    glfVlRIAP(6) += snpRendimento("vlmes6riap").Value
                    glfVlRIIRP(6) += snpRendimento("vlmes6riirp").Value
                    glfVlRIO(6) += snpRendimento("vlmes6rio").Value
                    glfVlCJAC(6) += snpRendimento("vlmes6CJAC").Value
                    glfVlCJAA(6) += snpRendimento("vlmes6CJAA").Value
                    glfVlESRT(6) += snpRendimento("vlmes6ESRT").Value
                    glfVlESPO(6) += snpRendimento("vlmes6ESPO").Value
                    glfVlESPP(6) += snpRendimento("vlmes6ESPP").Value
                    glfVlESDP(6) += snpRendimento("vlmes6ESDP").Value
                    glfVlESPA(6) += snpRendimento("vlmes6ESpa").Value
                    glfVlESIR(6) += snpRendimento("vlmes6ESIR").Value
                    glfVlESDJ(6) += snpRendimento("vlmes6ESdj").Value
                    glfVlRIDAC(6) += snpRendimento("vlmes6Ridac").Value
                    glfVlRIP96(6) += snpRendimento("vlmes6Rip96").Value
                    glfVlRIPTS(6) += snpRendimento("vlmes6Ripts").Value
                    glfVlRIL96(6) += snpRendimento("vlmes6RIL96").Value

                    glfVlRendimento(7) += snpRendimento("VlMes7Rendimento").Value
                    glfVlDeducao(7) += snpRendimento("VlMes7Deducao").Value
                    glfVlIR(7) += snpRendimento("VlMes7IR").Value
                    glfVlPrevOficial(7) += snpRendimento("VlMes7PrevOficial").Value
                    glfVlPrevFAPI(7) += snpRendimento("VlMes7PrevFAPI").Value
                    glfVlPensao(7) += snpRendimento("VlMes7Pensao").Value
                    glfVlDependentes(7) += snpRendimento("VlMes7Dependentes").Value
                    glfVlRIAP(7) += snpRendimento("vlmes7riap").Value
                    glfVlRIIRP(7) += snpRendimento("vlmes7riirp").Value
                    glfVlRIO(7) += snpRendimento("vlmes7rio").Value
                    glfVlCJAC(7) += snpRendimento("vlmes7CJAC").Value
                    glfVlCJAA(7) += snpRendimento("vlmes7CJAA").Value
                    glfVlESRT(7) += snpRendimento("vlmes7ESRT").Value
                    glfVlESPO(7) += snpRendimento("vlmes7ESPO").Value
                    glfVlESPP(7) += snpRendimento("vlmes7ESPP").Value
                    glfVlESDP(7) += snpRendimento("vlmes7ESDP").Value
                    glfVlESPA(7) += snpRendimento("vlmes7ESpa").Value
                    glfVlESIR(7) += snpRendimento("vlmes7ESIR").Value
                    glfVlESDJ(7) += snpRendimento("vlmes7ESdj").Value
                    glfVlRIDAC(7) += snpRendimento("vlmes7Ridac").Value
                    glfVlRIP96(7) += snpRendimento("vlmes7Rip96").Value
                    glfVlRIPTS(7) += snpRendimento("vlmes7Ripts").Value
                    glfVlRIL96(7) += snpRendimento("vlmes7RIL96").Value

                    glfVlRendimento(8) += snpRendimento("VlMes8Rendimento").Value
                    glfVlDeducao(8) += snpRendimento("VlMes8Deducao").Value
                    glfVlIR(8) += snpRendimento("VlMes8IR").Value
                    glfVlPrevOficial(8) += snpRendimento("VlMes8PrevOficial").Value
                    glfVlPensao(8) += snpRendimento("VlMes8Pensao").Value
                    glfVlDependentes(8) += snpRendimento("VlMes8Dependentes").Value
                    glfVlRIAP(8) += snpRendimento("vlmes8riap").Value
                    glfVlRIIRP(8) += snpRendimento("vlmes8riirp").Value
                    glfVlRIO(8) += snpRendimento("vlmes8rio").Value
                    glfVlCJAC(8) += snpRendimento("vlmes8CJAC").Value
                    glfVlCJAA(8) += snpRendimento("vlmes8CJAA").Value
                    glfVlESRT(8) += snpRendimento("vlmes8ESRT").Value
                    glfVlESPO(8) += snpRendimento("vlmes8ESPO").Value
                    glfVlESPP(8) += snpRendimento("vlmes8ESPP").Value
                    glfVlESDP(8) += snpRendimento("vlmes8ESDP").Value
                    glfVlESPA(8) += snpRendimento("vlmes8ESpa").Value
                    glfVlESIR(8) += snpRendimento("vlmes8ESIR").Value
                    glfVlESDJ(8) += snpRendimento("vlmes8ESdj").Value
                    glfVlRIDAC(8) += snpRendimento("vlmes8Ridac").Value
                    glfVlRIP96(8) += snpRendimento("vlmes8Rip96").Value
                    glfVlRIPTS(8) += snpRendimento("vlmes8Ripts").Value
                    glfVlRIL96(8) += snpRendimento("vlmes8RIL96").Value

                    glfVlRendimento(9) += snpRendimento("VlMes9Rendimento").Value
                    glfVlDeducao(9) += snpRendimento("VlMes9Deducao").Value
                    glfVlIR(9) += snpRendimento("VlMes9IR").Value
                    glfVlPrevOficial(9) += snpRendimento("VlMes9PrevOficial").Value
                    glfVlPrevFAPI(9) += snpRendimento("VlMes9PrevFAPI").Value
                    glfVlPensao(9) += snpRendimento("VlMes9Pensao").Value
                    glfVlDependentes(9) += snpRendimento("VlMes9Dependentes").Value
                    glfVlRIAP(9) += snpRendimento("vlmes9riap").Value
                    glfVlRIIRP(9) += snpRendimento("vlmes9riirp").Value
                    glfVlRIO(9) += snpRendimento("vlmes9rio").Value
                    glfVlCJAC(9) += snpRendimento("vlmes9CJAC").Value
                    glfVlCJAA(9) += snpRendimento("vlmes9CJAA").Value
                    glfVlESRT(9) += snpRendimento("vlmes9ESRT").Value
                    glfVlESPO(9) += snpRendimento("vlmes9ESPO").Value
                    glfVlESPP(9) += snpRendimento("vlmes9ESPP").Value
                    glfVlESDP(9) += snpRendimento("vlmes9ESDP").Value
                    glfVlESPA(9) += snpRendimento("vlmes9ESpa").Value
                    glfVlESIR(9) += snpRendimento("vlmes9ESIR").Value
                    glfVlESDJ(9) += snpRendimento("vlmes9ESdj").Value
                    glfVlRIDAC(9) += snpRendimento("vlmes9Ridac").Value
                    glfVlRIP96(9) += snpRendimento("vlmes9Rip96").Value
                    glfVlRIPTS(9) += snpRendimento("vlmes9Ripts").Value
                    glfVlRIL96(9) += snpRendimento("vlmes9RIL96").Value

                    glfVlRendimento(10) += snpRendimento("VlMes10Rendimento").Value
                    glfVlDeducao(10) += snpRendimento("VlMes10Deducao").Value
                    glfVlIR(10) += snpRendimento("VlMes10IR").Value
                    glfVlPrevOficial(10) += snpRendimento("VlMes10PrevOficial").Value
                    glfVlPrevFAPI(10) += snpRendimento("VlMes10PrevFAPI").Value
                    glfVlPensao(10) += snpRendimento("VlMes10Pensao").Value
                    glfVlDependentes(10) += snpRendimento("VlMes10Dependentes").Value
                    glfVlRIAP(10) += snpRendimento("vlmes10riap").Value
                    glfVlRIIRP(10) += snpRendimento("vlmes10riirp").Value
                    glfVlRIO(10) += snpRendimento("vlmes10rio").Value
                    glfVlCJAC(10) += snpRendimento("vlmes10CJAC").Value
                    glfVlCJAA(10) += snpRendimento("vlmes10CJAA").Value
                    glfVlESRT(10) += snpRendimento("vlmes10ESRT").Value
                    glfVlESPO(10) += snpRendimento("vlmes10ESPO").Value
                    glfVlESPP(10) += snpRendimento("vlmes10ESPP").Value
                    glfVlESDP(10) += snpRendimento("vlmes10ESDP").Value
                    glfVlESPA(10) += snpRendimento("vlmes10ESpa").Value
                    glfVlESIR(10) += snpRendimento("vlmes10ESIR").Value
                    glfVlESDJ(10) += snpRendimento("vlmes10ESdj").Value
                    glfVlRIDAC(10) += snpRendimento("vlmes10Ridac").Value
                    glfVlRIP96(10) += snpRendimento("vlmes10Rip96").Value
                    glfVlRIPTS(10) += snpRendimento("vlmes10Ripts").Value
                    glfVlRIL96(10) += snpRendimento("vlmes10RIL96").Value

                    glfVlRendimento(11) += snpRendimento("VlMes11Rendimento").Value
                    glfVlDeducao(11) += snpRendimento("VlMes11Deducao").Value
                    glfVlIR(11) += snpRendimento("VlMes11IR").Value
                    glfVlPrevOficial(11) += snpRendimento("VlMes11PrevOficial").Value
                    glfVlPrevFAPI(11) += snpRendimento("VlMes11PrevFAPI").Value
                    glfVlPensao(11) += snpRendimento("VlMes11Pensao").Value
                    glfVlDependentes(11) += snpRendimento("VlMes11Dependentes").Value
                    glfVlRIAP(11) += snpRendimento("vlmes11riap").Value
                    glfVlRIIRP(11) += snpRendimento("vlmes11riirp").Value
                    glfVlRIO(11) += snpRendimento("vlmes11rio").Value
                    glfVlCJAC(11) += snpRendimento("vlmes11CJAC").Value
                    glfVlCJAA(11) += snpRendimento("vlmes11CJAA").Value
                    glfVlESRT(11) += snpRendimento("vlmes11ESRT").Value
                    glfVlESPO(11) += snpRendimento("vlmes11ESPO").Value
                    glfVlESPP(11) += snpRendimento("vlmes11ESPP").Value
                    glfVlESDP(11) += snpRendimento("vlmes11ESDP").Value
                    glfVlESPA(11) += snpRendimento("vlmes11ESpa").Value
                    glfVlESIR(11) += snpRendimento("vlmes11ESIR").Value
                    glfVlESDJ(11) += snpRendimento("vlmes11ESdj").Value
                    glfVlRIDAC(11) += snpRendimento("vlmes11Ridac").Value
                    glfVlRIP96(11) += snpRendimento("vlmes11Rip96").Value
                    glfVlRIPTS(11) += snpRendimento("vlmes11Ripts").Value
                    glfVlRIL96(11) += snpRendimento("vlmes11RIL96").Value

                    glfVlRendimento(12) += snpRendimento("VlMes12Rendimento").Value
                    glfVlDeducao(12) += snpRendimento("VlMes12Deducao").Value
                    glfVlIR(12) += snpRendimento("VlMes12IR").Value
                    glfVlPrevOficial(12) += snpRendimento("VlMes12PrevOficial").Value
                    glfVlPrevFAPI(12) += snpRendimento("VlMes12PrevFAPI").Value
                    glfVlPensao(12) += snpRendimento("VlMes12Pensao").Value
                    glfVlDependentes(12) += snpRendimento("VlMes12Dependentes").Value
                    glfVlRIAP(12) += snpRendimento("vlmes12riap").Value
                    glfVlRIIRP(12) += snpRendimento("vlmes12riirp").Value
                    glfVlRIO(12) += snpRendimento("vlmes12rio").Value
                    glfVlCJAC(12) += snpRendimento("vlmes12CJAC").Value
                    glfVlCJAA(12) += snpRendimento("vlmes12CJAA").Value
                    glfVlESRT(12) += snpRendimento("vlmes12ESRT").Value
                    glfVlESPO(12) += snpRendimento("vlmes12ESPO").Value
                    glfVlESPP(12) += snpRendimento("vlmes12ESPP").Value
                    glfVlESDP(12) += snpRendimento("vlmes12ESDP").Value
                    glfVlESPA(12) += snpRendimento("vlmes12ESpa").Value
                    glfVlESIR(12) += snpRendimento("vlmes12ESIR").Value
                    glfVlESDJ(12) += snpRendimento("vlmes12ESdj").Value
                    glfVlRIDAC(12) += snpRendimento("vlmes12Ridac").Value
                    glfVlRIP96(12) += snpRendimento("vlmes12Rip96").Value
                    glfVlRIPTS(12) += snpRendimento("vlmes12Ripts").Value
                    glfVlRIL96(12) += snpRendimento("vlmes12RIL96").Value

                    ' Slot 13 has its own stored columns, so it merges like the other months even
                    ' though the payment route never fills it.
                    glfVlRendimento(13) += snpRendimento("VlMes13Rendimento").Value
                    glfVlDeducao(13) += snpRendimento("VlMes13Deducao").Value
                    glfVlIR(13) += snpRendimento("VlMes13IR").Value
                    glfVlPrevOficial(13) += snpRendimento("VlMes13PrevOficial").Value
                    glfVlPrevFAPI(13) += snpRendimento("VlMes13PrevFAPI").Value
                    glfVlPensao(13) += snpRendimento("VlMes13Pensao").Value
                    glfVlDependentes(13) += snpRendimento("VlMes13Dependentes").Value
                    glfVlRIAP(13) += snpRendimento("vlmes13riap").Value
                    glfVlRIIRP(13) += snpRendimento("vlmes13riirp").Value
                    glfVlRIO(13) += snpRendimento("vlmes13rio").Value
                    glfVlCJAC(13) += snpRendimento("vlmes13CJAC").Value
                    glfVlCJAA(13) += snpRendimento("vlmes13CJAA").Value
                    glfVlESRT(13) += snpRendimento("vlmes13ESRT").Value
                    glfVlESPO(13) += snpRendimento("vlmes13ESPO").Value
                    glfVlESPP(13) += snpRendimento("vlmes13ESPP").Value
                    glfVlESDP(13) += snpRendimento("vlmes13ESDP").Value
                    glfVlESPA(13) += snpRendimento("vlmes13ESpa").Value
                    glfVlESIR(13) += snpRendimento("vlmes13ESIR").Value
                    glfVlESDJ(13) += snpRendimento("vlmes13ESdj").Value
                    glfVlRIDAC(13) += snpRendimento("vlmes13Ridac").Value
                    glfVlRIP96(13) += snpRendimento("vlmes13Rip96").Value
                    glfVlRIPTS(13) += snpRendimento("vlmes13Ripts").Value
                    glfVlRIL96(13) += snpRendimento("vlmes13RIL96").Value

                    ' funGrava_DirfAgrupada is called with the CPF and flag 1 once the merge is
                    ' done; the first-seen path uses 0. If it returns False, the method leaves
                    ' without writing identifiers.
                    If Not funGrava_DirfAgrupada(CDbl(snpDirf("nrCPF").Value), 1) Then Exit Sub
                    bDuplicado = False
                    bPossuiOutraEmpresa = False
                    ' Peeks one record ahead without losing its place: MoveNext, compare CPF and
                    ' company, then MovePrevious. The peek runs only when the position test shows
                    ' a record after this one. Same CPF with another company sets bDuplicado; same
                    ' CPF and same company sets bPossuiOutraEmpresa.
                    If (snpDirf.AbsolutePosition + 1) < snpDirf.RecordCount Then
                        glfCPF = CDbl(snpDirf("nrCPF").Value)
                        glfNrEmpresa = CShort(snpDirf("cdEmpresa").Value)
                        snpDirf.MoveNext()
                        If snpDirf("nrCPF").Value = glfCPF AndAlso glfNrEmpresa <> snpDirf("cdEmpresa").Value Then
                            bDuplicado = True
                        ElseIf (snpDirf("nrCPF").Value = glfCPF) And (glfNrEmpresa = snpDirf("cdEmpresa").Value) Then
                            bPossuiOutraEmpresa = True
                        End If
                        snpDirf.MovePrevious()
                    End If

                    ' A duplicate ends the call with no output, leaving the merged figures in
                    ' DirfAgrupada. If the next record is then passed through this method, the
                    ' lookup above finds that row and adds them in, so the person is written once
                    ' with combined amounts.
                    If bDuplicado Then
                        Exit Sub
                    Else
                        ' The totals and the month filter are recomputed because the merge added
                        ' stored months and verba 1000 amounts that the first pass did not see.
                        glfValor = 0
                        glfValorMolestia = 0
                        glfValor65Anos = 0
                        glfValorRIO = 0
                        glfValorRIIRP = 0
                        glfValorRIL96 = 0
                        glfValorIR = 0
                        For nlfCount = 1 To 13         'Acerto do limite do rendimento ate 4 salario minimo S.M de abril/2011
                            If glfVlRendimento(nlfCount) = 0 AndAlso glfVlMolestiaGrave(nlfCount) = 0 AndAlso glfVlParcelaIsentos65Anos(nlfCount) = 0 Then
                                glfVlDeducao(nlfCount) = 0
                                glfVlIR(nlfCount) = 0
                                glfVlPrevOficial(nlfCount) = 0
                                glfVlPrevFAPI(nlfCount) = 0
                                glfVlPensao(nlfCount) = 0
                                glfVlDependentes(nlfCount) = 0
                            End If
                            glfValor += glfVlRendimento(nlfCount)
                            glfValorMolestia += glfVlMolestiaGrave(nlfCount)
                            glfValor65Anos += glfVlParcelaIsentos65Anos(nlfCount)
                            glfValorRIO += glfVlRIO(nlfCount)
                            glfValorRIIRP += glfVlRIIRP(nlfCount)
                            glfValorRIL96 += glfVlRIL96(nlfCount)
                            glfValorIR += glfVlIR(nlfCount)
                        Next

                        ' The rules match the first pass, with one addition. A dropped person
                        ' whose next record has the same CPF and company is recorded in
                        ' glfUltimoCPFGerado, so that record is skipped by the CPF check when it
                        ' is processed.
                        If snpDirf("sqContrato").Value = 9999 Then 'Retirar Funcionario retional caso não tenha IR
                            If glfValor <= 6000 Then
                                glfValor = 0
                                For nlfCount = 1 To 13
                                    glfValor += glfVlIR(nlfCount)
                                Next
                                If glfValor = 0 Then
                                    If bPossuiOutraEmpresa Then
                                        glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                                    End If
                                    Exit Sub
                                End If
                            End If
                        Else
                            ' Here the cddirf 588 exception is folded into one condition. There is
                            ' neither a glfArrayEmpresaAgrupada test nor a 6000 floor for 588. As
                            ' before, the IR re-sum is zero whenever glfValorIR is zero, so anyone
                            ' meeting the condition is dropped.
                            If glfValorIR = 0 Then
                                'Retirar Funcionario com rendimento abaixo do SM caso não tenha IR
                                If glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 AndAlso Not snpDirf("cddirf").Value = 588 Then
                                    glfValor = 0
                                    For nlfCount = 1 To 13
                                        glfValor += glfVlIR(nlfCount)
                                    Next
                                    If glfValor <> 0 Then
                                    Else 'bDIPE259
                                        If bPossuiOutraEmpresa Then
                                            glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                                        End If
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If

                        ' An IDREC line for RTRT is sent only when this record's cddirf is greater
                        ' than glfCdDIRFGeradoArquivo; this method never changes
                        ' glfCdDIRFGeradoArquivo. On the 9999 route, glfMontouIdentificadorIDRECEE
                        ' is also cleared after it.
                        If (snpDirf("sqContrato").Value = 9999) Then
                            If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                                'MandarIdentificadorRTRT
                                MontaIdentificadorIDREC("RTRT") 'grava no final do rtrt do projeto
                                glfMontouIdentificadorIDRECEE = 0
                            End If
                        ElseIf (glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value) Then
                            'MandarIdentificadorRTRT
                            MontaIdentificadorIDREC("RTRT") 'grava no final do rtrt do projeto
                        End If

                        ' RTRT is sent for everyone who passes the filters. The rest of the group
                        ' depends on glfTemIdentificadorRTRT being True after that call, since
                        ' this method only ever sets it False.
                        MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)
                        If glfTemIdentificadorRTRT Then
                            MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)
                            MontaIdentificadorValoresMensais("RTPP", glfVlPrevFAPI)
                            MontaIdentificadorValoresMensais("RTDP", glfVlDependentes)
                            MontaIdentificadorValoresMensais("RTPA", glfVlPensao)
                            MontaIdentificadorValoresMensais("RTIRF", glfVlIR)

                            'MandarIdentificadorCJAC
                            MontaIdentificadorValoresMensais("CJAC", glfVlCJAC)

                            'MandarIdentificadorCJAA
                            MontaIdentificadorValoresMensais("CJAA", glfVlCJAA)

                            'MandarIdentificadorESRT
                            MontaIdentificadorValoresMensais("ESRT", glfVlESRT)
                            MontaIdentificadorValoresMensais("ESPO", glfVlESPO)
                            MontaIdentificadorValoresMensais("ESPP", glfVlESPP)
                            MontaIdentificadorValoresMensais("ESDP", glfVlESDP)
                            MontaIdentificadorValoresMensais("ESPA", glfVlESPA)
                            MontaIdentificadorValoresMensais("ESIR", glfVlESIR)
                            MontaIdentificadorValoresMensais("ESDJ", glfVlESDJ)
                            MontaIdentificadorValoresMensais("RIDAC", glfVlRIDAC)
                            'MandarIdentificadorRIL96
                            If glfValorRIIRP > 70497.45 Then
                                MontaIdentificadorValoresMensais("RIIRP", glfVlRIIRP)
                            End If
                            If glfValorRIL96 > 70497.45 Then
                                MontaIdentificadorValoresMensais("RIL96", glfVlRIL96)
                            End If
                            MontaIdentificadorValoresMensais("RIAP", glfVlRIAP)
                            MontaIdentificadorValoresMensais("RIMOG", glfVlMolestiaGrave)
                            MontaIdentificadorValoresMensais("RIP65", glfVlParcelaIsentos65Anos)
                            MontaIdentificadorValoresMensais("RIP96", glfVlRIP96)
                            MontaIdentificadorValoresMensais("RIPTS", glfVlRIPTS)
                            'MandarIdentificadorRIO
                            If glfValorRIO > 70497.45 Then
                                MontaIdentificadorValoresMensais("RIO", glfVlRIO)
                            End If

                            ' glfUltimoCPFGerado is set only after the full group is sent, so when
                            ' the RTRT call leaves the flag False, the CPF is not marked as
                            ' written.
                            glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                        End If
                    End If
                End If
            Else
                ' On the first-seen path, funGrava_DirfAgrupada is called with flag 0 before any
                ' filtering. The same one-record peek then decides whether to postpone.
                If Not funGrava_DirfAgrupada(CDbl(snpDirf("nrCPF").Value), 0) Then Exit Sub
                bDuplicado = False
                bPossuiOutraEmpresa = False
                If (snpDirf.AbsolutePosition + 1) < snpDirf.RecordCount Then
                    glfCPF = CDbl(snpDirf("nrCPF").Value)
                    glfNrEmpresa = CShort(snpDirf("cdEmpresa").Value)
                    snpDirf.MoveNext()
                    If (snpDirf("nrCPF").Value = glfCPF) And (glfNrEmpresa <> snpDirf("cdEmpresa").Value) Then
                        bDuplicado = True
                    ElseIf (snpDirf("nrCPF").Value = glfCPF) And (glfNrEmpresa = snpDirf("cdEmpresa").Value) Then
                        bPossuiOutraEmpresa = True
                    End If
                    snpDirf.MovePrevious()
                End If

                ' Postpones output for a CPF that continues under another company, as on the merge
                ' path.
                If bDuplicado Then
                    Exit Sub
                Else
                    ' The totals are rebuilt so the filter sees the arrays after the month
                    ' zeroing. This path has no verba 1000 step.
                    glfValor = 0
                    glfValorMolestia = 0
                    glfValor65Anos = 0
                    glfValorRIO = 0
                    glfValorRIIRP = 0
                    glfValorRIL96 = 0
                    glfValorIR = 0
                    For nlfCount = 1 To 13         'Acerto do limite do rendimento ate 4 salario minimo S.M de abril/2011
                        If glfVlRendimento(nlfCount) = 0 And glfVlMolestiaGrave(nlfCount) = 0 And glfVlParcelaIsentos65Anos(nlfCount) = 0 Then
                            glfVlDeducao(nlfCount) = 0
                            glfVlIR(nlfCount) = 0
                            glfVlPrevOficial(nlfCount) = 0
                            glfVlPrevFAPI(nlfCount) = 0
                            glfVlPensao(nlfCount) = 0
                            glfVlDependentes(nlfCount) = 0
                        End If
                        glfValor += glfVlRendimento(nlfCount)
                        glfValorMolestia += glfVlMolestiaGrave(nlfCount)
                        glfValor65Anos += glfVlParcelaIsentos65Anos(nlfCount)
                        glfValorRIO += glfVlRIO(nlfCount)
                        glfValorRIIRP += glfVlRIIRP(nlfCount)
                        glfValorRIL96 += glfVlRIL96(nlfCount)
                        glfValorIR += glfVlIR(nlfCount)
                    Next

                    If snpDirf("sqContrato").Value = 9999 Then 'Retirar Funcionario retional caso não tenha IR
                        If glfValor <= 6000 Then
                            glfValor = 0
                            For nlfCount = 1 To 13
                                glfValor += glfVlIR(nlfCount)
                            Next
                            If glfValor = 0 Then
                                If bPossuiOutraEmpresa Then
                                    glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                                End If
                                Exit Sub
                            End If
                        End If
                    Else
                        If glfValorIR = 0 Then
                            If glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 AndAlso Not snpDirf("cddirf").Value = 588 Then
                                glfValor = 0
                                For nlfCount = 1 To 13
                                    glfValor += glfVlIR(nlfCount)
                                Next
                                If glfValor <> 0 Then
                                Else 'bDIPE259
                                    If bPossuiOutraEmpresa Then
                                        glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                                    End If
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If

                    ' On the 9999 route, when no new IDREC is due and glfCodigoDIRFEE is 0, the
                    ' person is dropped here. glfCodigoDIRFEE comes from the last payment row
                    ' read, or from an earlier call if there were none. The merge path has no such
                    ' check.
                    If snpDirf("sqContrato").Value = 9999 Then
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            'MandarIdentificadorRTRT
                            MontaIdentificadorIDREC("RTRT") 'grava no final do rtrt do projeto
                            glfMontouIdentificadorIDRECEE = 0
                        ElseIf glfCodigoDIRFEE = 0 Then
                            Exit Sub
                        End If
                    Else
                        If (glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value) Then
                            'MandarIdentificadorRTRT
                            MontaIdentificadorIDREC("RTRT") 'grava no final do rtrt do projeto
                        End If
                    End If

                    MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)
                    If glfTemIdentificadorRTRT Then
                        MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)
                        MontaIdentificadorValoresMensais("RTPP", glfVlPrevFAPI)
                        MontaIdentificadorValoresMensais("RTDP", glfVlDependentes)
                        MontaIdentificadorValoresMensais("RTPA", glfVlPensao)
                        MontaIdentificadorValoresMensais("RTIRF", glfVlIR)

                        'MandarIdentificadorCJAC
                        MontaIdentificadorValoresMensais("CJAC", glfVlCJAC)

                        'MandarIdentificadorCJAA
                        MontaIdentificadorValoresMensais("CJAA", glfVlCJAA)

                        'MandarIdentificadorESRT
                        MontaIdentificadorValoresMensais("ESRT", glfVlESRT)
                        MontaIdentificadorValoresMensais("ESPO", glfVlESPO)
                        MontaIdentificadorValoresMensais("ESPP", glfVlESPP)
                        MontaIdentificadorValoresMensais("ESDP", glfVlESDP)
                        MontaIdentificadorValoresMensais("ESPA", glfVlESPA)
                        MontaIdentificadorValoresMensais("ESIR", glfVlESIR)
                        MontaIdentificadorValoresMensais("ESDJ", glfVlESDJ)
                        MontaIdentificadorValoresMensais("RIDAC", glfVlRIDAC)
                        'MandarIdentificadorRIL96
                        If glfValorRIIRP > 70497.45 Then
                            MontaIdentificadorValoresMensais("RIIRP", glfVlRIIRP)
                        End If
                        If glfValorRIL96 > 70497.45 Then
                            MontaIdentificadorValoresMensais("RIL96", glfVlRIL96)
                        End If
                        MontaIdentificadorValoresMensais("RIAP", glfVlRIAP)
                        MontaIdentificadorValoresMensais("RIMOG", glfVlMolestiaGrave)
                        MontaIdentificadorValoresMensais("RIP65", glfVlParcelaIsentos65Anos)
                        MontaIdentificadorValoresMensais("RIP96", glfVlRIP96)
                        MontaIdentificadorValoresMensais("RIPTS", glfVlRIPTS)
                        'MandarIdentificadorRIO
                        If glfValorRIO > 70497.45 Then
                            MontaIdentificadorValoresMensais("RIO", glfVlRIO)
                        End If

                        glfUltimoCPFGerado = CDbl(snpDirf("nrCPF").Value)
                    End If

                    ' When the next record has the same CPF and company, the cursor is moved onto
                    ' it, so a caller that then advances steps past it. Dropped people never get
                    ' here; they rely on glfUltimoCPFGerado instead.
                    If bPossuiOutraEmpresa = True Then
                        snpDirf.MoveNext()
                    End If
                End If
            End If

            ' Cleared again so later code does not see this person's RTRT state.
            glfTemIdentificadorRTRT = False

            ' snpRendimento holds the DirfAgrupada query at this point. On the 9999 route, the
            ' payment rows it held earlier were already closed after their loop.
            snpRendimento.Close()

            glfValor = 0
            ' Set to -1, the integer value of True in VB, only by runs that passed every filter
            ' and were not postponed, whether or not the full identifier group was sent.
            glfGerouDetalhe = -1
        Catch ex As Exception
            ' Any exception, including a failed field read, goes to supTrataErro with the Err
            ' object rather than ex, and the method then returns normally.
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub 'Fim Gera Registros Detalhe

End Class
