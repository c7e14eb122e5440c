' Builds the monthly value records for the current row of the snpDirf recordset and writes them
' out as identifier lines. Monthly arrays held in class fields are cleared first. They are then
' filled in one of two ways: from external-entity payments when sqContrato is 9999, or by
' ApuraValores otherwise. Months with no income of any tracked kind are zeroed, and annual totals
' are summed. Rows below the total limits with no withheld tax are skipped. What remains is merged
' with any DirfAgrupada row stored for the same CPF and written back through
' funGrava_DirfAgrupada. The method then peeks at the next snpDirf row. It emits IDREC and the
' per-month identifiers only when that row does not carry the same CPF under a different company.
' The cursor position of snpDirf and glfUltimoCPFGerado carry state from one call to the next.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUArquivo
Imports VBLibrary
Imports SUControls.modSUControls
Imports SULibrary
Imports Torravo.GP.modComum
Imports Torravo.GP.modRotinas

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Works on whatever row snpDirf is positioned on when called, so the caller must position the
    ''' cursor first. Results go into class fields and through the Monta* calls, not a return value.
    ''' The method may leave snpDirf one row further on, may set glfUltimoCPFGerado so a later row
    ''' for the same CPF is skipped, and sets glfGerouDetalhe only when it reaches the end of the
    ''' normal path.
    ''' </summary>
    Private Sub MontaRegistrosDetalhe_2010()

        Dim rs As DAORecordset
        ' Set by the look-ahead on the next snpDirf row. When True, all output for the current row
        ' is bypassed through the jump to NextContract2.
        Dim TemMaisDeUmContratoParaMesmoCPF As Boolean
        ' Starts as False in every call, since it is a local with no initializer. The look-ahead
        ' sets it when the next row has the same CPF and the same company. It then either records
        ' the CPF as generated or advances the cursor past that row.
        Dim ContadorPrimeiraPesquisa As Boolean
        Dim i As Short
        ' Holds the inDescontaIRRF value of the payment row being read. The dependent value is
        ' taken only when it is non-zero.
        Dim DescontaIRRF As Short
        Dim ContadorPensao As Integer


        ' Any exception raised below is handed to supTrataErro in the Catch. The method then
        ' returns normally without setting glfGerouDetalhe.
        Try
            'Declarando vetores
            glfMes = 0

            ' Each monthly array is reallocated with indices 0 through glcMeses, which leaves
            ' every element 0 or False. The loops start at 1, so index 0 is never used. Month 13
            ' values are read and written further down, so glcMeses must be at least 13.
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
            ReDim glfVlRendimento(glcMeses)
            ReDim glfVlDeducao(glcMeses)
            ReDim glfVlIR(glcMeses)
            ReDim glfVlPrevOficial(glcMeses)
            ReDim glfVlPrevFAPI(glcMeses)
            ReDim glfVlPensao(glcMeses)
            ReDim glfVlDependentes(glcMeses)
            ReDim glfTemAcertoRend(glcMeses)
            ReDim glfTemAcertoDeducao(glcMeses)
            ReDim glfTemAcertoIR(glcMeses)

            ' The exempt and special-category arrays are cleared in the same way. This stops
            ' values from the previous snpDirf row from carrying into this one.
            ReDim glfVlMolestiaGrave(0)
            ReDim glfVlMolestiaGrave(glcMeses)
            ReDim glfVlParcelaIsentos65Anos(0)
            ReDim glfVlParcelaIsentos65Anos(glcMeses)
            ReDim glfVlRIAP(0)
            ReDim glfVlRIAP(glcMeses)
            ReDim glfVlRIIRP(0)
            ReDim glfVlRIIRP(glcMeses)
            ReDim glfVlRIO(0)
            ReDim glfVlRIO(glcMeses)
            ReDim glfVlCJAC(0)
            ReDim glfVlCJAC(glcMeses)
            ReDim glfVlCJAA(0)
            ReDim glfVlCJAA(glcMeses)
            ReDim glfVlESRT(0)
            ReDim glfVlESRT(glcMeses)
            ReDim glfVlESPO(0)
            ReDim glfVlESPO(glcMeses)
            ReDim glfVlESPP(0)
            ReDim glfVlESPP(glcMeses)
            ReDim glfVlESDP(0)
            ReDim glfVlESDP(glcMeses)
            ReDim glfVlESPA(0)
            ReDim glfVlESPA(glcMeses)
            ReDim glfVlESIR(0)
            ReDim glfVlESIR(glcMeses)
            ReDim glfVlRIL96(0)
            ReDim glfVlRIL96(glcMeses)
            ReDim glfVlESDJ(0)
            ReDim glfVlESDJ(glcMeses)
            ReDim glfVlRIDAC(0)
            ReDim glfVlRIDAC(glcMeses)
            ReDim glfVlRIP96(0)
            ReDim glfVlRIP96(glcMeses)
            ReDim glfVlRIPTS(0)
            ReDim glfVlRIPTS(glcMeses)

            ' The flag is cleared so that the check after the RTRT call reflects only what this
            ' call writes.
            glfTemIdentificadorRTRT = False

            ' The sequential value 9999 sends the row to the external-entity query. Here
            ' cdMatricula is used as the entity code, and payments are restricted to the calendar
            ' year glfAnoBase.
            If snpDirf("sqContrato").Value = 9999 Then
                'Verifica se eh entidade externa
                If Not supCreateRecordset("Select EEFP.CDDIRF, EEFP.cdFormaPagamento, EEFP.inDescontaIRRF, " &
                                      " EEP.DtPagamento, EEP.vlBrutoIRRF, EEP.vlIRRF ," &
                                      " EEP.vlOutrasDeducoes , EEP.vlDescontoContribuicao, EEP.nrDependentes " &
                                      " from EntidadeExternaFormaPagamento EEFP" &
                                      " Left Join EntidadeExternaPagamento EEP on (EEP.cdFormaPagamento =  EEFP.cdFormaPagamento and EEFP.cdDIRF > 0 )" &
                                      " where EEP.cdEntidade = " & snpDirf("cdMatricula").Value &
                                      " and year(EEP.dtPagamento) = " & CStr(glfAnoBase), 0, glbDataBaseEmpresa, _
                                           glbDatabaseEmpresaODBC, TipoRecordset.CriarInstantaneo, _
                                           glbPlataforma, rs) Then
                    ' If the payment query cannot be created, nothing is written for this row.
                    ' glfGerouDetalhe stays unchanged.
                    Exit Sub
                End If

                ' Each payment row is added into the slot for the month of its DtPagamento. For
                ' example, two March payments with vlBrutoIRRF of 1000 and 500 leave
                ' glfVlRendimento(3) at 1500.
                Do While Not rs.EOF
                    glfVlRendimento(Month(rs("DtPagamento").Value)) += rs("vlBrutoIRRF").Value

                    DescontaIRRF = 0
                    DescontaIRRF = rs("inDescontaIRRF").Value

                    ' Overwritten on every row, so after the loop it holds the cddirf of the last
                    ' payment read. The external-entity exit test further down reads it.
                    glfCodigoDIRFEE = rs("cddirf").Value

                    ' Contribution discounts are added per month in the same way as income.
                    glfVlPrevOficial(Month(rs("DtPagamento").Value)) += rs("vlDescontoContribuicao").Value
                    glfValor = rs("vlDescontoContribuicao").Value + rs("vlOutrasDeducoes").Value
                    ' Dependent values are looked up only for payments that declare at least one
                    ' dependent.
                    If rs("nrDependentes").Value > 0 Then
                        ' Reads the IR table row whose DtReferencia is the first day of the
                        ' payment month in glfAnoBase. The date is written as an mm/dd/yyyy
                        ' literal between # delimiters.
                        If (Not supCreateRecordset("Select * from IR where DtReferencia =#" &
                        Format6(("01/" & Month(rs("DtPagamento").Value) & "/" & CStr(glfAnoBase)), "mm/dd/yyyy", 0, 0) & "#", 0, _
                        glbDatabase, glbDataBaseODBC, TipoRecordset.CriarInstantaneo, _
                        glbPlataforma, snpAcerto)) = 0 Then
                            Try
                                ' Requires both a matching IR row and a non-zero inDescontaIRRF.
                                ' Otherwise the month keeps its current dependent value.
                                If Not snpAcerto.EOF AndAlso DescontaIRRF <> 0 Then
                                    glfValor = glfValor
                                    ' The dependent amount for a month is the largest single
                                    ' product, not a sum. For example, with vlDependente 100, a
                                    ' payment with 2 dependents sets 200, and a later payment that
                                    ' month with 1 dependent gives 100, so the value stays 200.
                                    If snpAcerto("vlDependente").Value * rs("nrDependentes").Value > glfVlDependentes(Month(rs("DtPagamento").Value)) Then
                                        glfVlDependentes(Month(rs("DtPagamento").Value)) = snpAcerto("vlDependente").Value * rs("nrDependentes").Value
                                    End If
                                End If
                            Finally
                                ' The Finally closes snpAcerto even if reading it throws, so the
                                ' next payment row can reuse the variable.
                                snpAcerto.Close()
                            End Try
                        End If
                    End If
                    ' Withheld tax is summed per payment month, independent of the dependent
                    ' lookup.
                    glfVlIR(Month(rs("DtPagamento").Value)) += rs("vlIRRF").Value

                    rs.MoveNext()
                Loop
                ' rs is closed here because the same variable is reused for the DirfAgrupada query
                ' below.
                rs.Close()
            Else
                'Calcula valores para demais sequenciais (Salários, sobrepagamento e expatriados)
                ApuraValores()
            End If
            glfValor = 0
            glfValorMolestia = 0
            glfValor65Anos = 0
            glfValorRIO = 0
            glfValorRIIRP = 0
            glfValorRIL96 = 0
            glfValorIR = 0
            ' Any month with zero income, zero serious-illness value, zero over-65 portion and
            ' zero RIO has its deductions, tax, contributions, pension and dependents cleared. For
            ' example, a month with rendimento 0 but IR 150 ends with IR 0, and the 150 is not
            ' counted in glfValorIR.
            For i = 1 To glcMeses
                If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                    glfVlDeducao(i) = 0
                    glfVlIR(i) = 0
                    glfVlPrevOficial(i) = 0
                    glfVlPrevFAPI(i) = 0
                    glfVlPensao(i) = 0
                    glfVlDependentes(i) = 0
                End If
                ' The annual totals are accumulated after the clearing step, so cleared amounts
                ' never reach the totals used by the skip checks.
                glfValor = glfValor + glfVlRendimento(i)
                glfValorMolestia = glfValorMolestia + glfVlMolestiaGrave(i)
                glfValor65Anos = glfValor65Anos + glfVlParcelaIsentos65Anos(i)
                glfValorRIO = glfValorRIO + glfVlRIO(i)
                glfValorRIIRP = glfValorRIIRP + glfVlRIIRP(i)
                glfValorRIL96 = glfValorRIL96 + glfVlRIL96(i)
                glfValorIR = glfValorIR + glfVlIR(i)
            Next i

            'Verifica se a pensão alimenticia nao zerou toda a DIRF na INEXISTENCIA DE IR 

            If snpDirf("sqContrato").Value = 9999 Then

                ' For external entities with annual income of at most 6000, glfValor is reused to
                ' hold the sum of monthly tax. If that sum is zero, the row produces no output. If
                ' it is not zero, glfValor carries the tax sum from here on instead of the income
                ' total.
                If glfValor <= 6000 Then
                    glfValor = 0
                    For i = 1 To glcMeses
                        glfValor = Me.glfValor + glfVlIR(i)
                    Next
                    If glfValor = 0 Then
                        Exit Sub
                    End If
                End If
            Else
                ' For other rows the skip applies only when no tax was withheld and income,
                ' serious-illness and over-65 totals are each at most 23499.15. The upper bound of
                ' the first dimension of glfArrayEmpresaAgrupada must also be at most 1.
                ' glfValorIR is the same monthly sum the loop recomputes, so whenever this
                ' condition holds the row is skipped.
                If Me.glfValorIR = 0 AndAlso glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 AndAlso UBound6(glfArrayEmpresaAgrupada, 1) <= 1 Then
                    Me.glfValor = 0
                    For i = 1 To glcMeses
                        Me.glfValor = Me.glfValor + glfVlIR(i)
                    Next
                    If glfValor = 0 Then
                        Exit Sub
                    End If
                End If
            End If
            ' A CPF already recorded as generated is not processed again. This is how rows sharing
            ' a CPF and company with an earlier row are suppressed.
            If glfUltimoCPFGerado = snpDirf("nrCPF").Value Then
                Exit Sub
            End If

            ' Looks in the work database for totals already stored for this CPF. Whether a row
            ' exists decides between the merge path and the first-time path below.
            If Not supCreateRecordset("SELECT * FROM DirfAgrupada WHERE nrCPF = " & snpDirf("nrCPF").Value, 128, _
                glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.CriarInstantaneo, glbPlataforma, rs) Then
                ' If the lookup cannot be created, the row is left without output and rs is not
                ' closed here.
                Exit Sub
            End If

            ' A stored row means earlier contracts for this CPF already have totals, so they are
            ' added to this row's values before anything is written.
            If Not rs.EOF Then
                If ContadorPrimeiraPesquisa Then
                    ContadorPrimeiraPesquisa = False
                    TemMaisDeUmContratoParaMesmoCPF = False
                Else
                    ' Only months whose glfTemAcertoRend flag is False receive extra income from
                    ' the cdVerba 1000 lines of the glfNomeTabelaDirf table for this person.
                    For i = 1 To glcMeses
                        If (Not glfTemAcertoRend(i)) Then
                            ' Reads only the positive values of the month column, in ascending
                            ' order. This ordering decides which value the loop below leaves out.
                            If Not supCreateRecordset(" Select vlMes" & CStr(i) & " as valor FROM " & glfNomeTabelaDirf _
                                 & " Where (" & glfNomeTabelaDirf & ".cdPessoa = " & snpDirf("cdPessoa").Value & ")" _
                                 & " and (" & glfNomeTabelaDirf & ".cdVerba = 1000)" _
                                 & " and vlMes" & CStr(i) & "> 0" _
                                 & " order by vlMes" & CStr(i), 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.CriarInstantaneo, _
                                 glbPlataforma, snpDed) Then
                                ' A failed query aborts the whole method, even if some months have
                                ' already had income added.
                                Exit Sub
                            End If
                            If Not snpDed.EOF Then
                                ' With two or more rows, every value except the last and largest
                                ' is added to the month's income. For example, values 200, 300 and
                                ' 800 add 500. A single row adds nothing.
                                If snpDed.RecordCount > 1 Then

                                    For ContadorPensao = 1 To snpDed.RecordCount - 1
                                        glfVlRendimento(i) += snpDed("Valor").Value
                                        snpDed.MoveNext()
                                    Next
                                End If
                            End If

                            ' snpDed is closed after each month so it can be reopened for the next
                            ' month's column.
                            snpDed.Close()
                        End If
                    Next i

                    ' Each month block from here through month 13 adds the stored DirfAgrupada
                    ' columns for that month onto the values just computed. A month is filled only
                    ' by its own block, so adding a category means adding a line to all 13 blocks.
                    glfVlRendimento(1) = glfVlRendimento(1) + rs("VlMes1Rendimento").Value
                    glfVlDeducao(1) = glfVlDeducao(1) + rs("VlMes1Deducao").Value
                    glfVlIR(1) = glfVlIR(1) + rs("vlmes1IR").Value
                    glfVlPrevOficial(1) = glfVlPrevOficial(1) + rs("VlMes1PrevOficial").Value
                    glfVlPrevFAPI(1) = glfVlPrevFAPI(1) + rs("VlMes1PrevFAPI").Value
                    glfVlPensao(1) = glfVlPensao(1) + rs("VlMes1Pensao").Value
                    glfVlDependentes(1) = glfVlDependentes(1) + rs("VlMes1Dependentes").Value
                    glfVlRIAP(1) += rs("vlmes1riap").Value
                    glfVlRIIRP(1) += rs("vlmes1riirp").Value
                    glfVlRIO(1) += rs("vlmes1rio").Value
                    glfVlCJAC(1) += rs("vlmes1CJAC").Value
                    glfVlCJAA(1) += rs("vlmes1CJAA").Value
                    glfVlESRT(1) += rs("vlmes1ESRT").Value
                    glfVlESPO(1) += rs("vlmes1ESPO").Value
                    glfVlESPP(1) += rs("vlmes1ESPP").Value
                    glfVlESDP(1) += rs("vlmes1ESDP").Value
                    glfVlESPA(1) += rs("vlmes1ESpa").Value
                    glfVlESIR(1) += rs("vlmes1ESIR").Value
                    glfVlESDJ(1) += rs("vlmes1ESdj").Value
                    glfVlRIDAC(1) += rs("vlmes1Ridac").Value
                    glfVlRIP96(1) += rs("vlmes1Rip96").Value
                    glfVlRIPTS(1) += rs("vlmes1Ripts").Value
                    glfVlRIL96(1) += rs("vlmes1RIL96").Value

                    glfVlRendimento(2) = glfVlRendimento(2) + rs("VlMes2Rendimento").Value
                    glfVlDeducao(2) = glfVlDeducao(2) + rs("VlMes2Deducao").Value
                    glfVlIR(2) = glfVlIR(2) + rs("VlMes2IR").Value
                    glfVlPrevOficial(2) = glfVlPrevOficial(2) + rs("VlMes2PrevOficial").Value
                    glfVlPrevFAPI(2) = glfVlPrevFAPI(2) + rs("VlMes2PrevFAPI").Value
                    glfVlPensao(2) = glfVlPensao(2) + rs("VlMes2Pensao").Value
                    glfVlDependentes(2) = glfVlDependentes(2) + rs("VlMes2Dependentes").Value
                    glfVlRIAP(2) += rs("vlmes2riap").Value
                    glfVlRIIRP(2) += rs("vlmes2riirp").Value
                    glfVlRIO(2) += rs("vlmes2rio").Value
                    glfVlCJAC(2) += rs("vlmes2CJAC").Value
                    glfVlCJAA(2) += rs("vlmes2CJAA").Value
                    glfVlESRT(2) += rs("vlmes2ESRT").Value
                    glfVlESPO(2) += rs("vlmes2ESPO").Value
                    glfVlESPP(2) += rs("vlmes2ESPP").Value
                    glfVlESDP(2) += rs("vlmes2ESDP").Value
                    glfVlESPA(2) += rs("vlmes2ESpa").Value
                    glfVlESIR(2) += rs("vlmes2ESIR").Value
                    glfVlESDJ(2) += rs("vlmes2ESdj").Value
                    glfVlRIDAC(2) += rs("vlmes2Ridac").Value
                    glfVlRIP96(2) += rs("vlmes2Rip96").Value
                    glfVlRIPTS(2) += rs("vlmes2Ripts").Value
                    glfVlRIL96(2) += rs("vlmes2RIL96").Value

                    glfVlRendimento(3) = glfVlRendimento(3) + rs("VlMes3Rendimento").Value
                    glfVlDeducao(3) = glfVlDeducao(3) + rs("VlMes3Deducao").Value
                    glfVlIR(3) = glfVlIR(3) + rs("VlMes3IR").Value
                    glfVlPrevOficial(3) = glfVlPrevOficial(3) + rs("VlMes3PrevOficial").Value
                    glfVlPrevFAPI(3) = glfVlPrevFAPI(3) + rs("VlMes3PrevFAPI").Value
                    glfVlPensao(3) = glfVlPensao(3) + rs("VlMes3Pensao").Value
                    glfVlDependentes(3) = glfVlDependentes(3) + rs("VlMes3Dependentes").Value
                    glfVlRIAP(3) += rs("vlmes3riap").Value
                    glfVlRIIRP(3) += rs("vlmes3riirp").Value
                    glfVlRIO(3) += rs("vlmes3rio").Value
                    glfVlCJAC(3) += rs("vlmes3CJAC").Value
                    glfVlCJAA(3) += rs("vlmes3CJAA").Value
                    glfVlESRT(3) += rs("vlmes3ESRT").Value
                    glfVlESPO(3) += rs("vlmes3ESPO").Value
                    glfVlESPP(3) += rs("vlmes3ESPP").Value
                    glfVlESDP(3) += rs("vlmes3ESDP").Value
                    glfVlESPA(3) += rs("vlmes3ESpa").Value
                    glfVlESIR(3) += rs("vlmes3ESIR").Value
                    glfVlESDJ(3) += rs("vlmes3ESdj").Value
                    glfVlRIDAC(3) += rs("vlmes3Ridac").Value
                    glfVlRIP96(3) += rs("vlmes3Rip96").Value
                    glfVlRIPTS(3) += rs("vlmes3Ripts").Value
                    glfVlRIL96(3) += rs("vlmes3RIL96").Value

                    glfVlRendimento(4) = glfVlRendimento(4) + rs("VlMes4Rendimento").Value
                    glfVlDeducao(4) = glfVlDeducao(4) + rs("VlMes4Deducao").Value
                    glfVlIR(4) = glfVlIR(4) + rs("VlMes4IR").Value
                    glfVlPrevOficial(4) = glfVlPrevOficial(4) + rs("VlMes4PrevOficial").Value
                    glfVlPrevFAPI(4) = glfVlPrevFAPI(4) + rs("VlMes4PrevFAPI").Value
                    glfVlPensao(4) = glfVlPensao(4) + rs("VlMes4Pensao").Value
                    glfVlDependentes(4) = glfVlDependentes(4) + rs("VlMes4Dependentes").Value
                    glfVlRIAP(4) += rs("vlmes4riap").Value
                    glfVlRIIRP(4) += rs("vlmes4riirp").Value
                    glfVlRIO(4) += rs("vlmes4rio").Value
                    glfVlCJAC(4) += rs("vlmes4CJAC").Value
                    glfVlCJAA(4) += rs("vlmes4CJAA").Value
                    glfVlESRT(4) += rs("vlmes4ESRT").Value
                    glfVlESPO(4) += rs("vlmes4ESPO").Value
                    glfVlESPP(4) += rs("vlmes4ESPP").Value
                    glfVlESDP(4) += rs("vlmes4ESDP").Value
                    glfVlESPA(4) += rs("vlmes4ESpa").Value
                    glfVlESIR(4) += rs("vlmes4ESIR").Value
                    glfVlESDJ(4) += rs("vlmes4ESdj").Value
                    glfVlRIDAC(4) += rs("vlmes4Ridac").Value
                    glfVlRIP96(4) += rs("vlmes4Rip96").Value
                    glfVlRIPTS(4) += rs("vlmes4Ripts").Value
                    glfVlRIL96(4) += rs("vlmes4RIL96").Value

                    glfVlRendimento(5) = glfVlRendimento(5) + rs("VlMes5Rendimento").Value
                    glfVlDeducao(5) = glfVlDeducao(5) + rs("VlMes5Deducao").Value
                    glfVlIR(5) = glfVlIR(5) + rs("VlMes5IR").Value
                    glfVlPrevOficial(5) = glfVlPrevOficial(5) + rs("VlMes5PrevOficial").Value
                    glfVlPrevFAPI(5) = glfVlPrevFAPI(5) + rs("VlMes5PrevFAPI").Value
                    glfVlPensao(5) = glfVlPensao(5) + rs("VlMes5Pensao").Value
                    glfVlDependentes(5) = glfVlDependentes(5) + rs("VlMes5Dependentes").Value
                    glfVlRIAP(5) += rs("vlmes5riap").Value
                    glfVlRIIRP(5) += rs("vlmes5riirp").Value
                    glfVlRIO(5) += rs("vlmes5rio").Value
                    glfVlCJAC(5) += rs("vlmes5CJAC").Value
                    glfVlCJAA(5) += rs("vlmes5CJAA").Value
                    glfVlESRT(5) += rs("vlmes5ESRT").Value
                    glfVlESPO(5) += rs("vlmes5ESPO").Value
                    glfVlESPP(5) += rs("vlmes5ESPP").Value
                    glfVlESDP(5) += rs("vlmes5ESDP").Value
                    glfVlESPA(5) += rs("vlmes5ESpa").Value
                    glfVlESIR(5) += rs("vlmes5ESIR").Value
                    glfVlESDJ(5) += rs("vlmes5ESdj").Value
                    glfVlRIDAC(5) += rs("vlmes5Ridac").Value
                    glfVlRIP96(5) += rs("vlmes5Rip96").Value
                    glfVlRIPTS(5) += rs("vlmes5Ripts").Value
                    glfVlRIL96(5) += rs("vlmes5RIL96").Value

                    glfVlRendimento(6) = glfVlRendimento(6) + rs("VlMes6Rendimento").Value
                    glfVlDeducao(6) = glfVlDeducao(6) + rs("VlMes6Deducao").Value
                    glfVlIR(6) = glfVlIR(6) + rs("VlMes6IR").Value
                    glfVlPrevOficial(6) = glfVlPrevOficial(6) + rs("VlMes6PrevOficial").Value
                    glfVlPrevFAPI(6) = glfVlPrevFAPI(6) + rs("VlMes6PrevFAPI").Value
                    glfVlPensao(6) = glfVlPensao(6) + rs("VlMes6Pensao").Value
                    glfVlDependentes(6) = glfVlDependentes(6) + rs("VlMes6Dependentes").Value
                    glfVlRIAP(6) += rs("vlmes6riap").Value
                    glfVlRIIRP(6) += rs("vlmes6riirp").Value
                    glfVlRIO(6) += rs("vlmes6rio").Value
                    glfVlCJAC(6) += rs("vlmes6CJAC").Value
                    glfVlCJAA(6) += rs("vlmes6CJAA").Value
                    glfVlESRT(6) += rs("vlmes6ESRT").Value
                    glfVlESPO(6) += rs("vlmes6ESPO").Value
                    glfVlESPP(6) += rs("vlmes6ESPP").Value
                    glfVlESDP(6) += rs("vlmes6ESDP").Value
                    glfVlESPA(6) += rs("vlmes6ESpa").Value
                    glfVlESIR(6) += rs("vlmes6ESIR").Value
                    glfVlESDJ(6) += rs("vlmes6ESdj").Value
                    glfVlRIDAC(6) += rs("vlmes6Ridac").Value
                    glfVlRIP96(6) += rs("vlmes6Rip96").Value
                    glfVlRIPTS(6) += rs("vlmes6Ripts").Value
                    glfVlRIL96(6) += rs("vlmes6RIL96").Value

                    glfVlRendimento(7) = glfVlRendimento(7) + rs("VlMes7Rendimento").Value
                    glfVlDeducao(7) = glfVlDeducao(7) + rs("VlMes7Deducao").Value
                    glfVlIR(7) = glfVlIR(7) + rs("VlMes7IR").Value
                    glfVlPrevOficial(7) = glfVlPrevOficial(7) + rs("VlMes7PrevOficial").Value
                    glfVlPrevFAPI(7) = glfVlPrevFAPI(7) + rs("VlMes7PrevFAPI").Value
                    glfVlPensao(7) = glfVlPensao(7) + rs("VlMes7Pensao").Value
                    glfVlDependentes(7) = glfVlDependentes(7) + rs("VlMes7Dependentes").Value
                    glfVlRIAP(7) += rs("vlmes7riap").Value
                    glfVlRIIRP(7) += rs("vlmes7riirp").Value
                    glfVlRIO(7) += rs("vlmes7rio").Value
                    glfVlCJAC(7) += rs("vlmes7CJAC").Value
                    glfVlCJAA(7) += rs("vlmes7CJAA").Value
                    glfVlESRT(7) += rs("vlmes7ESRT").Value
                    glfVlESPO(7) += rs("vlmes7ESPO").Value
                    glfVlESPP(7) += rs("vlmes7ESPP").Value
                    glfVlESDP(7) += rs("vlmes7ESDP").Value
                    glfVlESPA(7) += rs("vlmes7ESpa").Value
                    glfVlESIR(7) += rs("vlmes7ESIR").Value
                    glfVlESDJ(7) += rs("vlmes7ESdj").Value
                    glfVlRIDAC(7) += rs("vlmes7Ridac").Value
                    glfVlRIP96(7) += rs("vlmes7Rip96").Value
                    glfVlRIPTS(7) += rs("vlmes7Ripts").Value
                    glfVlRIL96(7) += rs("vlmes7RIL96").Value

                    glfVlRendimento(8) = glfVlRendimento(8) + rs("VlMes8Rendimento").Value
                    glfVlDeducao(8) = glfVlDeducao(8) + rs("VlMes8Deducao").Value
                    glfVlIR(8) = glfVlIR(8) + rs("VlMes8IR").Value
                    glfVlPrevOficial(8) = glfVlPrevOficial(8) + rs("VlMes8PrevOficial").Value
                    glfVlPrevFAPI(8) = glfVlPrevFAPI(8) + rs("VlMes8PrevFAPI").Value
                    glfVlPensao(8) = glfVlPensao(8) + rs("VlMes8Pensao").Value
                    glfVlDependentes(8) = glfVlDependentes(8) + rs("VlMes8Dependentes").Value
                    glfVlRIAP(8) += rs("vlmes8riap").Value
                    glfVlRIIRP(8) += rs("vlmes8riirp").Value
                    glfVlRIO(8) += rs("vlmes8rio").Value
                    glfVlCJAC(8) += rs("vlmes8CJAC").Value
                    glfVlCJAA(8) += rs("vlmes8CJAA").Value
                    glfVlESRT(8) += rs("vlmes8ESRT").Value
                    glfVlESPO(8) += rs("vlmes8ESPO").Value
                    glfVlESPP(8) += rs("vlmes8ESPP").Value
                    glfVlESDP(8) += rs("vlmes8ESDP").Value
                    glfVlESPA(8) += rs("vlmes8ESpa").Value
                    glfVlESIR(8) += rs("vlmes8ESIR").Value
                    glfVlESDJ(8) += rs("vlmes8ESdj").Value
                    glfVlRIDAC(8) += rs("vlmes8Ridac").Value
                    glfVlRIP96(8) += rs("vlmes8Rip96").Value
                    glfVlRIPTS(8) += rs("vlmes8Ripts").Value
                    glfVlRIL96(8) += rs("vlmes8RIL96").Value

                    glfVlRendimento(9) = glfVlRendimento(9) + rs("VlMes9Rendimento").Value
                    glfVlDeducao(9) = glfVlDeducao(9) + rs("VlMes9Deducao").Value
                    glfVlIR(9) = glfVlIR(9) + rs("VlMes9IR").Value
                    glfVlPrevOficial(9) = glfVlPrevOficial(9) + rs("VlMes9PrevOficial").Value
                    glfVlPrevFAPI(9) = glfVlPrevFAPI(9) + rs("VlMes9PrevFAPI").Value
                    glfVlPensao(9) = glfVlPensao(9) + rs("VlMes9Pensao").Value
                    glfVlDependentes(9) = glfVlDependentes(9) + rs("VlMes9Dependentes").Value
                    glfVlRIAP(9) += rs("vlmes9riap").Value
                    glfVlRIIRP(9) += rs("vlmes9riirp").Value
                    glfVlRIO(9) += rs("vlmes9rio").Value
                    glfVlCJAC(9) += rs("vlmes9CJAC").Value
                    glfVlCJAA(9) += rs("vlmes9CJAA").Value
                    glfVlESRT(9) += rs("vlmes9ESRT").Value
                    glfVlESPO(9) += rs("vlmes9ESPO").Value
                    glfVlESPP(9) += rs("vlmes9ESPP").Value
                    glfVlESDP(9) += rs("vlmes9ESDP").Value
                    glfVlESPA(9) += rs("vlmes9ESpa").Value
                    glfVlESIR(9) += rs("vlmes9ESIR").Value
                    glfVlESDJ(9) += rs("vlmes9ESdj").Value
                    glfVlRIDAC(9) += rs("vlmes9Ridac").Value
                    glfVlRIP96(9) += rs("vlmes9Rip96").Value
                    glfVlRIPTS(9) += rs("vlmes9Ripts").Value
                    glfVlRIL96(9) += rs("vlmes9RIL96").Value

                    glfVlRendimento(10) = glfVlRendimento(10) + rs("VlMes10Rendimento").Value
                    glfVlDeducao(10) = glfVlDeducao(10) + rs("VlMes10Deducao").Value
                    glfVlIR(10) = glfVlIR(10) + rs("VlMes10IR").Value
                    glfVlPrevOficial(10) = glfVlPrevOficial(10) + rs("VlMes10PrevOficial").Value
                    glfVlPrevFAPI(10) = glfVlPrevFAPI(10) + rs("VlMes10PrevFAPI").Value
                    glfVlPensao(10) = glfVlPensao(10) + rs("VlMes10Pensao").Value
                    glfVlDependentes(10) = glfVlDependentes(10) + rs("VlMes10Dependentes").Value
                    glfVlRIAP(10) += rs("vlmes10riap").Value
                    glfVlRIIRP(10) += rs("vlmes10riirp").Value
                    glfVlRIO(10) += rs("vlmes10rio").Value
                    glfVlCJAC(10) += rs("vlmes10CJAC").Value
                    glfVlCJAA(10) += rs("vlmes10CJAA").Value
                    glfVlESRT(10) += rs("vlmes10ESRT").Value
                    glfVlESPO(10) += rs("vlmes10ESPO").Value
                    glfVlESPP(10) += rs("vlmes10ESPP").Value
                    glfVlESDP(10) += rs("vlmes10ESDP").Value
                    glfVlESPA(10) += rs("vlmes10ESpa").Value
                    glfVlESIR(10) += rs("vlmes10ESIR").Value
                    glfVlESDJ(10) += rs("vlmes10ESdj").Value
                    glfVlRIDAC(10) += rs("vlmes10Ridac").Value
                    glfVlRIP96(10) += rs("vlmes10Rip96").Value
                    glfVlRIPTS(10) += rs("vlmes10Ripts").Value
                    glfVlRIL96(10) += rs("vlmes10RIL96").Value

                    glfVlRendimento(11) = glfVlRendimento(11) + rs("VlMes11Rendimento").Value
                    glfVlDeducao(11) = glfVlDeducao(11) + rs("VlMes11Deducao").Value
                    glfVlIR(11) = glfVlIR(11) + rs("VlMes11IR").Value
                    glfVlPrevOficial(11) = glfVlPrevOficial(11) + rs("VlMes11PrevOficial").Value
                    glfVlPrevFAPI(11) = glfVlPrevFAPI(11) + rs("VlMes11PrevFAPI").Value
                    glfVlPensao(11) = glfVlPensao(11) + rs("VlMes11Pensao").Value
                    glfVlDependentes(11) = glfVlDependentes(11) + rs("VlMes11Dependentes").Value
                    glfVlRIAP(11) += rs("vlmes11riap").Value
                    glfVlRIIRP(11) += rs("vlmes11riirp").Value
                    glfVlRIO(11) += rs("vlmes11rio").Value
                    glfVlCJAC(11) += rs("vlmes11CJAC").Value
                    glfVlCJAA(11) += rs("vlmes11CJAA").Value
                    glfVlESRT(11) += rs("vlmes11ESRT").Value
                    glfVlESPO(11) += rs("vlmes11ESPO").Value
                    glfVlESPP(11) += rs("vlmes11ESPP").Value
                    glfVlESDP(11) += rs("vlmes11ESDP").Value
                    glfVlESPA(11) += rs("vlmes11ESpa").Value
                    glfVlESIR(11) += rs("vlmes11ESIR").Value
                    glfVlESDJ(11) += rs("vlmes11ESdj").Value
                    glfVlRIDAC(11) += rs("vlmes11Ridac").Value
                    glfVlRIP96(11) += rs("vlmes11Rip96").Value
                    glfVlRIPTS(11) += rs("vlmes11Ripts").Value
                    glfVlRIL96(11) += rs("vlmes11RIL96").Value

                    glfVlRendimento(12) = glfVlRendimento(12) + rs("VlMes12Rendimento").Value
                    glfVlDeducao(12) = glfVlDeducao(12) + rs("VlMes12Deducao").Value
                    glfVlIR(12) = glfVlIR(12) + rs("VlMes12IR").Value
                    glfVlPrevOficial(12) = glfVlPrevOficial(12) + rs("VlMes12PrevOficial").Value
                    glfVlPrevFAPI(12) = glfVlPrevFAPI(12) + rs("VlMes12PrevFAPI").Value
                    glfVlPensao(12) = glfVlPensao(12) + rs("VlMes12Pensao").Value
                    glfVlDependentes(12) = glfVlDependentes(12) + rs("VlMes12Dependentes").Value
                    glfVlRIAP(12) += rs("vlmes12riap").Value
                    glfVlRIIRP(12) += rs("vlmes12riirp").Value
                    glfVlRIO(12) += rs("vlmes12rio").Value
                    glfVlCJAC(12) += rs("vlmes12CJAC").Value
                    glfVlCJAA(12) += rs("vlmes12CJAA").Value
                    glfVlESRT(12) += rs("vlmes12ESRT").Value
                    glfVlESPO(12) += rs("vlmes12ESPO").Value
                    glfVlESPP(12) += rs("vlmes12ESPP").Value
                    glfVlESDP(12) += rs("vlmes12ESDP").Value
                    glfVlESPA(12) += rs("vlmes12ESpa").Value
                    glfVlESIR(12) += rs("vlmes12ESIR").Value
                    glfVlESDJ(12) += rs("vlmes12ESdj").Value
                    glfVlRIDAC(12) += rs("vlmes12Ridac").Value
                    glfVlRIP96(12) += rs("vlmes12Rip96").Value
                    glfVlRIPTS(12) += rs("vlmes12Ripts").Value
                    glfVlRIL96(12) += rs("vlmes12RIL96").Value

                    ' The stored thirteenth-month columns go into index 13, which is why the
                    ' arrays must reach at least that index.
                    glfVlRendimento(13) = glfVlRendimento(13) + rs("VlMes13Rendimento").Value
                    glfVlDeducao(13) = glfVlDeducao(13) + rs("VlMes13Deducao").Value
                    glfVlIR(13) = glfVlIR(13) + rs("VlMes13IR").Value
                    glfVlPrevOficial(13) = glfVlPrevOficial(13) + rs("VlMes13PrevOficial").Value
                    glfVlPrevFAPI(13) = glfVlPrevFAPI(13) + rs("VlMes13PrevFAPI").Value
                    glfVlPensao(13) = glfVlPensao(13) + rs("VlMes13Pensao").Value
                    glfVlDependentes(13) = glfVlDependentes(13) + rs("VlMes13Dependentes").Value
                    glfVlRIAP(13) += rs("vlmes13riap").Value
                    glfVlRIIRP(13) += rs("vlmes13riirp").Value
                    glfVlRIO(13) += rs("vlmes13rio").Value
                    glfVlCJAC(13) += rs("vlmes13CJAC").Value
                    glfVlCJAA(13) += rs("vlmes13CJAA").Value
                    glfVlESRT(13) += rs("vlmes13ESRT").Value
                    glfVlESPO(13) += rs("vlmes13ESPO").Value
                    glfVlESPP(13) += rs("vlmes13ESPP").Value
                    glfVlESDP(13) += rs("vlmes13ESDP").Value
                    glfVlESPA(13) += rs("vlmes13ESpa").Value
                    glfVlESIR(13) += rs("vlmes13ESIR").Value
                    glfVlESDJ(13) += rs("vlmes13ESdj").Value
                    glfVlRIDAC(13) += rs("vlmes13Ridac").Value
                    glfVlRIP96(13) += rs("vlmes13Rip96").Value
                    glfVlRIPTS(13) += rs("vlmes13Ripts").Value
                    glfVlRIL96(13) += rs("vlmes13RIL96").Value

                    ' The merged monthly values are stored back for this CPF with flag 1 before
                    ' any output. If storing fails, the method exits without writing anything.
                    If Not funGrava_DirfAgrupada(snpDirf("nrCPF").Value, 1) Then
                        Exit Sub
                    End If

                    TemMaisDeUmContratoParaMesmoCPF = False
                    ContadorPrimeiraPesquisa = False

                    ' Peeks at the next snpDirf row when one exists, treating AbsolutePosition as
                    ' zero-based. For example, with RecordCount 5, position 3 peeks because 4 < 5,
                    ' while position 4 does not.
                    If Me.snpDirf.AbsolutePosition + 1 < Me.snpDirf.RecordCount Then
                        glfCPF = snpDirf("nrCPF").Value
                        glfNrEmpresa = snpDirf("cdEmpresa").Value
                        Me.snpDirf.MoveNext()
                        ' Same CPF under a different company marks the current row as not yet
                        ' final. Same CPF and same company sets ContadorPrimeiraPesquisa. A
                        ' different CPF leaves both flags False.
                        If snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa <> snpDirf("cdEmpresa").Value Then
                            TemMaisDeUmContratoParaMesmoCPF = True
                        ElseIf snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa = snpDirf("cdEmpresa").Value Then
                            ContadorPrimeiraPesquisa = True
                        End If
                        ' The cursor is moved back so the reads below and the caller still see the
                        ' current row.
                        Me.snpDirf.MovePrevious()
                    End If
                    ' The jump bypasses all output, the closing of rs and the resets at the end,
                    ' so glfGerouDetalhe is not set for this row.
                    If TemMaisDeUmContratoParaMesmoCPF Then
                        GoTo NextContract2
                    End If

                    ' The totals are recomputed because the merge changed the monthly arrays. The
                    ' checks below must see the combined values, not the pre-merge ones.
                    glfValor = 0
                    glfValorMolestia = 0
                    glfValor65Anos = 0
                    glfValorRIO = 0
                    glfValorRIIRP = 0
                    glfValorRIL96 = 0
                    glfValorIR = 0


                    For i = 1 To glcMeses
                        If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                            glfVlDeducao(i) = 0
                            glfVlIR(i) = 0
                            glfVlPrevOficial(i) = 0
                            glfVlPrevFAPI(i) = 0
                            glfVlPensao(i) = 0
                            glfVlDependentes(i) = 0
                        End If

                        glfValor = glfValor + glfVlRendimento(i)
                        glfValorMolestia = glfValorMolestia + glfVlMolestiaGrave(i)
                        glfValor65Anos = glfValor65Anos + glfVlParcelaIsentos65Anos(i)
                        glfValorRIO = glfValorRIO + glfVlRIO(i)
                        glfValorRIIRP = glfValorRIIRP + glfVlRIIRP(i)
                        glfValorRIL96 = glfValorRIL96 + glfVlRIL96(i)
                        glfValorIR = glfValorIR + glfVlIR(i)
                    Next i


                    'Verifica se a pensão alimenticia nao zerou toda a DIRF na INEXISTENCIA DE IR 
                    If snpDirf("sqContrato").Value = 9999 Then
                        ' Same external-entity check as above, now on merged values.
                        If glfValor <= 6000 Then
                            glfValor = 0
                            For i = 1 To glcMeses
                                glfValor = Me.glfValor + glfVlIR(i)
                            Next

                            If glfValor = 0 Then
                                If ContadorPrimeiraPesquisa Then
                                    ' Recording the CPF makes the following row, which has the
                                    ' same CPF and company, stop at the glfUltimoCPFGerado check
                                    ' on its own call.
                                    glfUltimoCPFGerado = snpDirf("nrCPF").Value
                                End If
                                Exit Sub
                            End If
                        End If
                    Else
                        ' Same limits as the earlier check, without the glfArrayEmpresaAgrupada
                        ' condition.
                        If Me.glfValorIR = 0 AndAlso glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 Then
                            glfValor = 0
                            For i = 1 To glcMeses
                                glfValor = Me.glfValor + glfVlIR(i)
                            Next
                            If glfValor = 0 Then
                                If ContadorPrimeiraPesquisa Then
                                    glfUltimoCPFGerado = snpDirf("nrCPF").Value
                                End If
                                Exit Sub
                            End If
                        End If
                    End If

                    ' The IDREC line is written only when the current cddirf is greater than
                    ' glfCdDIRFGeradoArquivo. For external entities glfMontouIdentificadorIDRECEE
                    ' is also reset to 0.
                    If snpDirf("sqContrato").Value = 9999 Then
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            MontaIdentificadorIDREC("RTRT")
                            glfMontouIdentificadorIDRECEE = 0
                        End If
                    Else
                        If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                            MontaIdentificadorIDREC("RTRT")
                        End If
                    End If

                    ' RTRT is always attempted first. Every other identifier is written only if
                    ' glfTemIdentificadorRTRT is set afterwards.
                    MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)
                    If glfTemIdentificadorRTRT Then
                        MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)
                        MontaIdentificadorValoresMensais("RTPP", glfVlPrevFAPI)
                        MontaIdentificadorValoresMensais("RTDP", glfVlDependentes)
                        MontaIdentificadorValoresMensais("RTPA", glfVlPensao)
                        MontaIdentificadorValoresMensais("RTIRF", glfVlIR)
                        MontaIdentificadorValoresMensais("CJAC", glfVlCJAC)
                        MontaIdentificadorValoresMensais("CJAA", glfVlCJAA)
                        MontaIdentificadorValoresMensais("ESRT", glfVlESRT)
                        MontaIdentificadorValoresMensais("ESPO", glfVlESPO)
                        MontaIdentificadorValoresMensais("ESPP", glfVlESPP)
                        MontaIdentificadorValoresMensais("ESDP", glfVlESDP)
                        MontaIdentificadorValoresMensais("ESPA", glfVlESPA)
                        MontaIdentificadorValoresMensais("ESIR", glfVlESIR)
                        MontaIdentificadorValoresMensais("ESDJ", glfVlESDJ)
                        MontaIdentificadorValoresMensais("RIDAC", glfVlRIDAC)
                        ' These three identifiers use annual totals against 70497.45. A total of
                        ' exactly 70497.45 is not written, while 70497.46 is.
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
                        If glfValorRIO > 70497.45 Then
                            MontaIdentificadorValoresMensais("RIO", glfVlRIO)
                        End If
                        ' The CPF is recorded only after its identifiers were written, so later
                        ' rows with this CPF stop at the glfUltimoCPFGerado check.
                        glfUltimoCPFGerado = snpDirf("nrCPF").Value
                    End If
                End If

            Else
                ' With no stored row for this CPF, this row's own values are stored with flag 0
                ' before output. If storing fails, the method exits.
                If Not funGrava_DirfAgrupada(snpDirf("nrCPF").Value, 0) Then
                    Exit Sub
                End If

                TemMaisDeUmContratoParaMesmoCPF = False
                ContadorPrimeiraPesquisa = False

                ' Same look-ahead as in the merge path, with the same outcomes.
                If Me.snpDirf.AbsolutePosition + 1 < Me.snpDirf.RecordCount Then
                    glfCPF = snpDirf("nrCPF").Value
                    glfNrEmpresa = snpDirf("cdEmpresa").Value
                    Me.snpDirf.MoveNext()
                    If snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa <> snpDirf("cdEmpresa").Value Then
                        TemMaisDeUmContratoParaMesmoCPF = True
                    ElseIf snpDirf("nrCPF").Value = glfCPF And glfNrEmpresa = snpDirf("cdEmpresa").Value Then
                        ContadorPrimeiraPesquisa = True
                    End If
                    Me.snpDirf.MovePrevious()
                End If
                If TemMaisDeUmContratoParaMesmoCPF Then
                    GoTo NextContract2
                End If
                ' Totals are recomputed after storing, using the arrays as cleared and summed
                ' above.
                glfValor = 0
                glfValorMolestia = 0
                glfValor65Anos = 0
                glfValorRIO = 0
                glfValorRIIRP = 0
                glfValorRIL96 = 0
                glfValorIR = 0


                For i = 1 To glcMeses
                    If glfVlRendimento(i) = 0 And glfVlMolestiaGrave(i) = 0 And glfVlParcelaIsentos65Anos(i) = 0 And glfVlRIO(i) = 0 Then
                        glfVlDeducao(i) = 0
                        glfVlIR(i) = 0
                        glfVlPrevOficial(i) = 0
                        glfVlPrevFAPI(i) = 0
                        glfVlPensao(i) = 0
                        glfVlDependentes(i) = 0
                    End If

                    glfValor = glfValor + glfVlRendimento(i)
                    glfValorMolestia = glfValorMolestia + glfVlMolestiaGrave(i)
                    glfValor65Anos = glfValor65Anos + glfVlParcelaIsentos65Anos(i)
                    glfValorRIO = glfValorRIO + glfVlRIO(i)
                    glfValorRIIRP = glfValorRIIRP + glfVlRIIRP(i)
                    glfValorRIL96 = glfValorRIL96 + glfVlRIL96(i)
                    glfValorIR = glfValorIR + glfVlIR(i)
                Next i


                'Verifica se a pensão alimenticia nao zerou toda a DIRF na INEXISTENCIA DE IR 

                If snpDirf("sqContrato").Value = 9999 Then

                    ' Same external-entity check as in the merge path.
                    If glfValor <= 6000 Then
                        glfValor = 0
                        For i = 1 To glcMeses
                            glfValor = Me.glfValor + glfVlIR(i)
                        Next
                        If glfValor = 0 Then
                            If ContadorPrimeiraPesquisa Then
                                glfUltimoCPFGerado = snpDirf("nrCPF").Value
                            End If
                            Exit Sub
                        End If
                    End If
                Else
                    ' Same limits as in the merge path.
                    If Me.glfValorIR = 0 AndAlso glfValor <= 23499.15 AndAlso glfValorMolestia <= 23499.15 AndAlso glfValor65Anos <= 23499.15 Then
                        glfValor = 0
                        For i = 1 To glcMeses
                            glfValor = Me.glfValor + glfVlIR(i)
                        Next
                        If glfValor = 0 Then
                            If ContadorPrimeiraPesquisa Then
                                glfUltimoCPFGerado = snpDirf("nrCPF").Value
                            End If
                            Exit Sub
                        End If
                    End If
                End If

                ' Unlike the merge path, an external-entity row with no new cddirf is dropped
                ' entirely when the last payment read had a cddirf of 0.
                If snpDirf("sqContrato").Value = 9999 Then
                    If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                        MontaIdentificadorIDREC("RTRT")
                        glfMontouIdentificadorIDRECEE = 0
                    Else
                        If glfCodigoDIRFEE = 0 Then
                            Exit Sub
                        End If
                    End If
                Else
                    If glfCdDIRFGeradoArquivo < snpDirf("cddirf").Value Then
                        MontaIdentificadorIDREC("RTRT")
                    End If
                End If

                ' Output order and thresholds match the merge path.
                MontaIdentificadorValoresMensais("RTRT", glfVlRendimento)
                If glfTemIdentificadorRTRT Then
                    MontaIdentificadorValoresMensais("RTPO", glfVlPrevOficial)
                    MontaIdentificadorValoresMensais("RTPP", glfVlPrevFAPI)
                    MontaIdentificadorValoresMensais("RTDP", glfVlDependentes)
                    MontaIdentificadorValoresMensais("RTPA", glfVlPensao)
                    MontaIdentificadorValoresMensais("RTIRF", glfVlIR)
                    MontaIdentificadorValoresMensais("CJAC", glfVlCJAC)
                    MontaIdentificadorValoresMensais("CJAA", glfVlCJAA)
                    MontaIdentificadorValoresMensais("ESRT", glfVlESRT)
                    MontaIdentificadorValoresMensais("ESPO", glfVlESPO)
                    MontaIdentificadorValoresMensais("ESPP", glfVlESPP)
                    MontaIdentificadorValoresMensais("ESDP", glfVlESDP)
                    MontaIdentificadorValoresMensais("ESPA", glfVlESPA)
                    MontaIdentificadorValoresMensais("ESIR", glfVlESIR)
                    MontaIdentificadorValoresMensais("ESDJ", glfVlESDJ)
                    MontaIdentificadorValoresMensais("RIDAC", glfVlRIDAC)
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
                    If glfValorRIO > 70497.45 Then
                        MontaIdentificadorValoresMensais("RIO", glfVlRIO)
                    End If
                    ' The CPF is marked as generated only when the RTRT flag was set.
                    glfUltimoCPFGerado = snpDirf("nrCPF").Value
                End If
                ' The cursor is left on the following row, which has the same CPF and company, so
                ' that row is not handled as a separate record.
                If ContadorPrimeiraPesquisa Then
                    Me.snpDirf.MoveNext()
                End If
            End If
            ' The RTRT flag, rs and glfValor are reset only on this normal path. Early exits leave
            ' them as they are.
            glfTemIdentificadorRTRT = False
            rs.Close()
            glfValor = 0
            ' Set only when the method reaches this point. Every exit, the jump and any exception
            ' leave it unchanged.
            glfGerouDetalhe = True
' Target of both look-ahead jumps. Nothing runs here except the end of the Try block.
NextContract2:
        Catch ex As Exception
            ' Errors are reported through supTrataErro with the current Err object, and the method
            ' returns normally.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
