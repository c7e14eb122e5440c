' Computes the tax and withholding figures for one payment to an external entity from the values
' typed on the form, and writes the results back into the form's text boxes. calculaLiquido first
' normalizes the inputs and derives the INSS and IRRF bases from the gross amount. It then sums
' the same entity's other payments in the same month and loads the IR table for that month, the
' installation tables and the chosen payment form. The payment form's inRazaoSocial and
' inDescontaIRRF flags choose how IRRF, the contribution discount and the company INSS are
' computed, partly through arrayVerbaFicha and modTABELAS.CalculaFormula. It ends with
' calculaValorLiquido. The recordsets snpWork, snpWork1 and snpInstalacaoGeral are class-level,
' stay open across the branches and are closed only at the end of a full run.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6StringMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recomputes every derived amount in a fixed order: bases, then other payments in the month,
    ''' then lookup tables, then the branch for the payment form, then the flat-rate taxes, then the
    ''' net value. Each step reads text boxes written by the steps before it, so reordering the
    ''' steps changes the results.
    ''' </summary>
    Private Sub calculaLiquido()
        Dim snpVerba1 As VBLibrary.DAORecordset = Nothing
        Dim vlTabela As Double
        Dim vlMinRetencao As Double
        Dim vlBruto As Object = Nothing
        Dim Faixa As Boolean = False
        Dim slcSQL As New System.Text.StringBuilder
        ' Runs once before any field is normalized. Faixa records whether that first pass left the
        ' contribution discount at zero.
        Call CalculaDescContrib(True)
        If Val(txtVlDescontoContrib.Text) = 0 Then Faixa = True

        ' Every numeric field goes through TrataNulo in "V" mode before the CDbl and arithmetic
        ' below. txtvlIRRF is instead forced to "0", so each run computes IRRF afresh rather than
        ' adding to an earlier result.
        txtVlBruto.Text = modComum.TrataNulo(txtVlBruto.Text, "V")
        txtnrDependentes.Text = modComum.TrataNulo(txtnrDependentes.Text, "V")
        txtvlAdiantamento.Text = modComum.TrataNulo(txtvlAdiantamento.Text, "V")
        txtvlBaseOutrasEmp.Text = modComum.TrataNulo(txtvlBaseOutrasEmp.Text, "V")
        txtVlDescontoContrib.Text = modComum.TrataNulo(txtVlDescontoContrib.Text, "V")
        txtvlIRRF.Text = "0"
        txtvlPensao.Text = modComum.TrataNulo(txtvlPensao.Text, "V")
        txtvlContribuicaoIndividual.Text = modComum.TrataNulo(txtvlContribuicaoIndividual.Text, "V")
        txtvlOutrasDeducoes.Text = modComum.TrataNulo(txtvlOutrasDeducoes.Text, "V")
        txtvlBaseIRRFAtual.Text = modComum.TrataNulo(txtvlBaseIRRFAtual.Text, "V")
        txtvlIRRFOutrosPagtos.Text = modComum.TrataNulo(txtvlIRRFOutrosPagtos.Text, "V")
        txtVlDescontoRAT.Text = modComum.TrataNulo(txtVlDescontoRAT.Text, "V")
        txtvlLiquido.Text = modComum.TrataNulo(txtvlLiquido.Text, "V")
        txtAliquotaIRRF.Text = modComum.TrataNulo(txtAliquotaIRRF.Text, "V")
        txtAliquotaDescContrib.Text = modComum.TrataNulo(txtAliquotaDescContrib.Text, "V")
        mskvlOutrasEntidades.Text = modComum.TrataNulo(mskvlOutrasEntidades.Text, "V")

        ' INSS base is gross times glfAliquotaINSS percent, minus material expenses. For example,
        ' gross 1000 with rate 20 gives 200.00, and 50 of materials leaves 150.00. IRRF base is
        ' gross times glfAliquotaIRRF percent, so rate 60 gives 600.00.
        mskvlBrutoINSS.Text =
            Format6(CDbl(txtVlBruto.Text) * glfAliquotaINSS / 100, "0.00")
        mskvlBrutoINSS.Text = Format6(CDbl(mskvlBrutoINSS.Text) - CDbl(mskvlDespesasMateriais.Text), "0.00")
        mskvlBrutoIRRF.Text =
            Format6(CDbl(txtVlBruto.Text) * glfAliquotaIRRF / 100, "0.00")

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        slcSQL.Clear()
        ' Selects the entity's other payments in the same year and month as this one. A row is
        ' left out only when its gross, sequence and date all equal the current payment's, so the
        ' payment being edited is not counted twice. The amount is sent in American number format
        ' and the date as a #mm/dd/yyyy# literal.
        slcSQL.Append("SELECT * FROM EntidadeExternaPagamento")
        slcSQL.Append(String.Format(" WHERE (cdEntidade = {0})", Val(mskcdEntidade.Text)))
        slcSQL.Append(String.Format("   AND (Year(dtPagamento) = ""{0}"")", supDuplicaAspas(Year(CDate(mskDtPagamento.Text)))))
        slcSQL.Append(String.Format("   AND (Month(dtPagamento) = ""{0}"")", supDuplicaAspas(Month(CDate(mskDtPagamento.Text)))))
        slcSQL.Append(String.Format("   AND ((vlBruto <> {0}) Or (sqPagamento <> {1}) OR (dtPagamento <> #{2}#))", supConverteNumeroFormatoAmericano(txtVlBruto.Text), Val(msksqPagamento.Text), Format6(mskDtPagamento.Text, "mm/dd/yyyy")))

        ' If the query fails, the pointer is restored and the method stops before any field is
        ' reset.
        If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpVerba1) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Zeroes the accumulators for other payments and the related totals, so that a second run
        ' does not add to the first run's sums.
        txtvlBaseIRRFOutros.Text = "0"
        txtvlIRRFOutrosPagtos.Text = "0"
        txtvlDeducoesFrete.Text = "0"
        txtvlLiqCalculo.Text = "0"
        txtvlDeducoesMateriais.Text = "0"
        glfVlBaseOutEmprOutrosPagto = 0
        ' Each row's vlBaseIRRF and vlIRRF are added to the running text. With Option Strict Off,
        ' text plus a number adds numerically, so rows with bases 300 and 200 give "500.00".
        While Not snpVerba1.EOF
            txtvlBaseIRRFOutros.Text =
                Format6(txtvlBaseIRRFOutros.Text + snpVerba1!vlBaseIRRF.Value, "0.00")
            txtvlIRRFOutrosPagtos.Text =
                Format6(txtvlIRRFOutrosPagtos.Text + snpVerba1!vlIRRF.Value, "0.00")
            snpVerba1.MoveNext()
        End While
        snpVerba1.Close()

        slcSQL.Clear()
        ' Looks up the IR table by the first day of the payment's month. The day is forced to 01
        ' and the date is then reformatted as mm/dd/yyyy for the query.
        slcSQL.Append(String.Format("SELECT * FROM IR WHERE DtReferencia =#{0}#", Format6(String.Format("01/{0}", Format6(mskDtPagamento.Text, "mm/yyyy")), "mm/dd/yyyy")))
        If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Without an IR table for the month nothing can be computed, so the form is cleared and
        ' the method stops.
        If snpWork.EOF Then
            supSMsgBox("Tabela de IRRF não cadastrada.", MB_ICONEXCLAMATION)
            snpWork.Close()
            LimpaForm()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        slcSQL.Clear()
        ' Selects from the five installation tables together. The result is only checked for being
        ' non-empty, and it stays open until the end of the method.
        slcSQL.Append("SELECT * FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao")
        If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpInstalacaoGeral) Then
            Exit Sub
        End If
        If snpInstalacaoGeral.EOF Then
            supSMsgBox("Verifique Tabelas de Instalação Geral.", MB_ICONEXCLAMATION)
            snpWork.Close()
            snpInstalacaoGeral.Close()
            Exit Sub
        End If

        slcSQL.Clear()
        slcSQL.Append("SELECT * FROM EntidadeExternaFormaPagamento ")
        slcSQL.Append(String.Format(" WHERE cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
        ' snpWork1 holds the chosen payment form. Its inRazaoSocial, inDescontaIRRF and
        ' vlAliquotaINSSEmpresa fields drive the branches below, and it is closed at the end.
        If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork1) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' If the payment form is not found, every branch is skipped and only the defaults and the
        ' flat-rate taxes further down are applied.
        If Not snpWork1.EOF Then
            ' Branch taken when inRazaoSocial is 0. The -1 case is a separate If, so any other
            ' value runs neither branch.
            If snpWork1!inRazaoSocial.Value = 0 Then
                glfCdFormaPagamentoPessoaFisica = False
                If snpWork1!inDescontaIRRF.Value Then
                    ' locDtPagtoFolha is set to the first of the payment month, in the same
                    ' dd/mm/yyyy form as the IR table lookup.
                    locDtPagtoFolha = "01/" & Format6(mskDtPagamento.Text, "mm/yyyy")
                    slcSQL.Clear()
                    ' Joins the payment form with its TabelaIR row to get the IRRF rate
                    ' (vlDesconto), the minimum withholding and the company INSS rate.
                    slcSQL.Append("SELECT A.vlAliquotaINSSEmpresa, A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto ")
                    slcSQL.Append(" FROM EntidadeExternaFormaPagamento A, TabelaIR B ")
                    slcSQL.Append(" WHERE")
                    slcSQL.Append(String.Format(" cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
                    slcSQL.Append(" AND A.cdTabelaIR = B.cdTabelaIR")
                    If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpVerba1) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If snpVerba1.EOF Then
                        supSMsgBox("Tabela de IRRF não cadastrada.", MB_ICONEXCLAMATION)
                        snpVerba1.Close()
                        LimpaForm()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    vlTabela = snpVerba1!vlDesconto.Value
                    vlMinRetencao = snpVerba1!vlMinRetencao.Value
                    txtAliquotaIRRF.Text =
                    Format6(snpVerba1!vlDesconto.Value, "0.00")

                    txtAliquotaIRRF.Text =
                        Format6(snpVerba1!vlDesconto.Value, "0.00")

                    ' IRRF is the IRRF base times the table rate. For example, base 600.00 at 1.5
                    ' gives 9.00. If vlMinRetencao is 10, the result is below the minimum, so 0.00
                    ' is withheld.
                    vlBruto =
                        Format6(mskvlBrutoIRRF.Text * snpVerba1!vlDesconto.Value / 100, "0.00")
                    If CDbl(vlBruto) < CDbl(snpVerba1!vlMinRetencao.Value) Then
                        txtvlIRRF.Text = "0.00"
                    Else
                        txtvlIRRF.Text =
                            Format6(vlBruto, "0.00")
                    End If
                    ' The contribution discount is the INSS base times the typed rate. For
                    ' example, 150.00 at 11 gives 16.50. A positive glfVlDesconto that differs
                    ' from it takes precedence, through TruncaDecimal to 2 places.
                    txtVlDescontoContrib.Text =
                                Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00")
                    If Not (CDbl(txtVlDescontoContrib.Text) = glfVlDesconto) And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text =
                            TruncaDecimal(glfVlDesconto, 2)
                    End If
                    ' Company INSS is the INSS base times the form's company rate, so 150.00 at 20
                    ' gives 30.00. glfVlEmpresa keeps the unformatted value.
                    glfVlEmpresa = mskvlBrutoINSS.Text *
                             snpVerba1!vlAliquotaINSSEmpresa.Value / 100
                    txtvlINSSEmpresa.Text =
                        Format6(glfVlEmpresa, "0.00")
                    txtAliquotaINSSEmpresa.Text =
                        Format6(snpVerba1!vlAliquotaINSSEmpresa.Value, "0.00")
                    snpVerba1.Close()
                Else
                    ' When IRRF is not deducted, no IR table join is needed. txtvlIRRF keeps the
                    ' "0" set at the start.
                    slcSQL.Clear()
                    slcSQL.Append("SELECT A.vlAliquotaINSSEmpresa, A.vlAliquotaDescontoContribuicao")
                    slcSQL.Append(" FROM EntidadeExternaFormaPagamento A")
                    slcSQL.Append(" WHERE")
                    slcSQL.Append(String.Format(" cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
                    If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpVerba1) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    txtVlDescontoContrib.Text =
                            Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00")
                    If Not (CDbl(txtVlDescontoContrib.Text) = glfVlDesconto) And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text =
                            TruncaDecimal(glfVlDesconto, 2)
                    End If
                    glfVlEmpresa = mskvlBrutoINSS.Text *
                                   snpVerba1!vlAliquotaINSSEmpresa.Value / 100
                    txtvlINSSEmpresa.Text =
                        Format6(glfVlEmpresa, "0.00")
                    txtAliquotaINSSEmpresa.Text =
                        Format6(snpVerba1!vlAliquotaINSSEmpresa.Value, "0.00")
                    snpVerba1.Close()
                End If
            End If

            ' Branch taken when inRazaoSocial is -1.
            If snpWork1!inRazaoSocial.Value = -1 Then
                glfCdFormaPagamentoPessoaFisica = True
                If snpWork1!inDescontaIRRF.Value Then
                    txtVlDescontoContrib.Text =
                            Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00")
                    ' CalculaDescContrib runs again after the discount is recomputed from the
                    ' rate. Any positive glfVlDesconto then overrides that discount, as in the
                    ' other branch.
                    Call CalculaDescContrib(True)
                    If Faixa Then Faixa = False
                    If Not (CDbl(txtVlDescontoContrib.Text) = glfVlDesconto) And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text =
                            TruncaDecimal(glfVlDesconto, 2)
                    End If
                    picIRRF.Enabled = True

                    ' Fills the arrayVerbaFicha entries reached through arrayVerbaApontador by
                    ' code. The entry for 1158 gets the IR table's VlDependente times the number
                    ' of dependents, so 100 times 2 gives 200.
                    arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).vlMensal =
                               snpWork!VlDependente.Value * Val(txtnrDependentes.Text)
                    txtvlDependente.Text =
                        Format6(snpWork!VlDependente.Value * Val(txtnrDependentes.Text), "0.00")

                    ' The entry for 3120 gets the IRRF base. The entry for 3150 gets the sum of
                    ' advance, alimony, individual contribution, other deductions and contribution
                    ' discount.
                    arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).vlMensal =
                        CDbl(mskvlBrutoIRRF.Text)
                    arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).vlMensal =
                            CDbl(txtvlAdiantamento.Text) +
                            CDbl(txtvlPensao.Text) +
                            CDbl(txtvlContribuicaoIndividual.Text) +
                            CDbl(txtvlOutrasDeducoes.Text) +
                            CDbl(txtVlDescontoContrib.Text)

                    ' The entries for 1187 and 1182 receive the base and IRRF totals summed from
                    ' the month's other payments.
                    arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = CDbl(txtvlBaseIRRFOutros.Text)
                    arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlMensal = CDbl(txtvlIRRFOutrosPagtos.Text)

                    ' Scans the whole arrayVerbaSequencia, starting at index 1, and applies the
                    ' formula step to each entry whose cdVerba is 1114.
                    For x = 1 To UBound6(arrayVerbaSequencia, 1)
                        If arrayVerbaSequencia(x).cdVerba = 1114 Then
                            locDtPagtoFolha = "01/" & Format6(mskDtPagamento.Text, "mm/yyyy")
                            If glfTpRazaoSocial = -1 Then

                                ' When glfTpRazaoSocial is -1, CalculaFormula gets zero for both
                                ' the table rate and the minimum withholding.
                                Call modTABELAS.CalculaFormula(glfTpRazaoSocial, 0, 0)

                            Else
                                slcSQL.Clear()
                                slcSQL.Append("SELECT A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto ")
                                slcSQL.Append(" FROM EntidadeExternaFormaPagamento A, TabelaIR B ")
                                slcSQL.Append(" WHERE")
                                slcSQL.Append(String.Format(" cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
                                slcSQL.Append(" AND A.cdTabelaIR = B.cdTabelaIR")
                                If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpVerba1) Then
                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                                ' If the join finds no row, vlTabela and vlMinRetencao stay 0. In
                                ' this branch nothing else assigns them, so CalculaFormula then
                                ' receives zeros.
                                If Not snpVerba1.EOF Then
                                    vlTabela = snpVerba1!vlDesconto.Value
                                    vlMinRetencao = snpVerba1!vlMinRetencao.Value
                                    txtAliquotaIRRF.Text =
                                        Format6(snpVerba1!vlDesconto.Value, "0.00")
                                End If

                                Call modTABELAS.CalculaFormula(glfTpRazaoSocial, vlTabela, vlMinRetencao)
                            End If
                            ' IRRF is reset after CalculaFormula and then taken only from
                            ' glcForm_ValorEtapa in the cases below.
                            txtvlIRRF.Text = "0"

                            ' A zero glcForm_ValorEtapa leaves IRRF at 0.00. Only company INSS is
                            ' set: from the form's company rate when glfTpRazaoSocial is -1, or
                            ' from vlAliquotaDescontoContribuicao when it is 0.
                            If glcForm_ValorEtapa = 0 Then
                                If glfTpRazaoSocial = -1 Then

                                    txtAliquotaINSSEmpresa.Text =
                                        Format6(snpWork1!vlAliquotaINSSEmpresa.Value, "0.00")
                                    glfVlEmpresa =
                                    mskvlBrutoINSS.Text * snpWork1!vlAliquotaINSSEmpresa.Value / 100
                                    txtvlINSSEmpresa.Text =
                                        Format6(glfVlEmpresa, "0.00")
                                    txtvlIRRF.Text = "0.00"
                                ElseIf glfTpRazaoSocial = 0 Then
                                    If Not snpVerba1.EOF Then
                                        txtAliquotaINSSEmpresa.Text =
                                            Format6(snpVerba1!vlAliquotaDescontoContribuicao.Value, "0.00")
                                        glfVlEmpresa =
                                        mskvlBrutoINSS.Text * snpVerba1!vlAliquotaDescontoContribuicao.Value / 100
                                        txtvlINSSEmpresa.Text =
                                            Format6(glfVlEmpresa, "0.00")
                                        txtvlIRRF.Text = "0.00"
                                    End If
                                    snpVerba1.Close()
                                End If
                            ElseIf glcForm_ValorEtapa < txtVlBruto.Text Then
                                If glfTpRazaoSocial = -1 Then
                                    txtvlIRRF.Text =
                                        Format6(glcForm_ValorEtapa, "0.00")
                                    glfVlEmpresa =
                                    mskvlBrutoINSS.Text * snpWork1!vlAliquotaINSSEmpresa.Value / 100
                                    txtvlINSSEmpresa.Text =
                                        Format6(glfVlEmpresa, "0.00")
                                    txtAliquotaINSSEmpresa.Text =
                                        Format6(snpWork1!vlAliquotaINSSEmpresa.Value, "0.00")
                                    ' The IRRF rate shown is glcForm_ValorComplemento here, and
                                    ' the table rate from snpVerba1 in the case where
                                    ' glfTpRazaoSocial is 0.
                                    txtAliquotaIRRF.Text =
                                        Format6(glcForm_ValorComplemento, "0.00")
                                ElseIf glfTpRazaoSocial = 0 Then
                                    If Not snpVerba1.EOF Then
                                        txtvlIRRF.Text =
                                            Format6(glcForm_ValorEtapa, "0.00")
                                        glfVlEmpresa =
                                            mskvlBrutoINSS.Text *
                                            snpVerba1!vlAliquotaDescontoContribuicao.Value / 100
                                        txtvlINSSEmpresa.Text =
                                            Format6(glfVlEmpresa, "0.00")
                                        txtAliquotaINSSEmpresa.Text =
                                            Format6(snpVerba1!vlAliquotaDescontoContribuicao.Value, "0.00")
                                        txtAliquotaIRRF.Text = snpVerba1!vlDesconto.Value
                                    End If
                                    snpVerba1.Close()
                                End If
                            End If
                        End If
                    Next

                    ' Current IRRF base is the IRRF base minus the deduction total in entry 3150.
                    ' For example, 600.00 minus 216.50 gives 383.50.
                    txtvlBaseIRRFAtual.Text =
                            Format6(CDbl(mskvlBrutoIRRF.Text) - arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).vlMensal, "0.00")
                    Call CalculaDescContrib(True)

                Else
                    ' When IRRF is not deducted, the IRRF panel is disabled. Only company INSS is
                    ' computed, choosing the rate by glfTpRazaoSocial.
                    picIRRF.Enabled = False

                    slcSQL.Clear()
                    slcSQL.Append("SELECT A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto ")
                    slcSQL.Append(" FROM EntidadeExternaFormaPagamento A, TabelaIR B ")
                    slcSQL.Append(" WHERE")
                    slcSQL.Append(String.Format(" cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
                    slcSQL.Append(" AND A.cdTabelaIR = B.cdTabelaIR")
                    If Not supCreateRecordset(slcSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpVerba1) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If glfTpRazaoSocial = -1 Then
                        glfVlEmpresa =
                                    mskvlBrutoINSS.Text *
                                    snpWork1!vlAliquotaINSSEmpresa.Value / 100
                        txtvlINSSEmpresa.Text = TruncaDecimal(glfVlEmpresa, 2)
                        txtAliquotaINSSEmpresa.Text =
                            Format6(snpWork1!vlAliquotaINSSEmpresa.Value, "0.00")
                    Else
                        glfVlEmpresa =
                                   mskvlBrutoINSS.Text *
                                   snpVerba1!vlAliquotaDescontoContribuicao.Value / 100
                        txtvlINSSEmpresa.Text = TruncaDecimal(glfVlEmpresa, 2)
                        txtAliquotaINSSEmpresa.Text =
                            Format6(snpVerba1!vlAliquotaDescontoContribuicao.Value, "0.00")
                    End If
                    snpVerba1.Close()
                    Call CalculaDescContrib(True)
                    ' Blanks the IRRF-related fields so that values from an earlier IRRF
                    ' calculation do not stay on screen.
                    txtnrDependentes.Text = ""
                    txtvlDependente.Text = ""
                    txtvlContribuicaoIndividual.Text = ""
                    txtvlPensao.Text = ""
                    txtvlOutrasDeducoes.Text = ""
                    txtvlBaseIRRFAtual.Text = ""
                    txtvlIRRFOutrosPagtos.Text = ""
                    txtvlBaseIRRFOutros.Text = ""
                End If
            End If
        End If
        ' Restores "0" in fields that the branches above may have left empty, before the net value
        ' is computed from them.
        If (IsNull(txtVlDescontoRAT.Text) Or txtVlDescontoRAT.Text = "") Then txtVlDescontoRAT.Text = "0"
        If (IsNull(txtvlAdiantamento.Text) Or txtvlAdiantamento.Text = "") Then txtvlAdiantamento.Text = "0"
        If (IsNull(txtvlIRRF.Text) Or txtvlIRRF.Text = "") Then txtvlIRRF.Text = "0"
        If (IsNull(txtVlDescontoContrib.Text) Or txtVlDescontoContrib.Text = "") Then txtVlDescontoContrib.Text = "0"

        ' Each flat-rate tax is gross times its rate, rounded to 2 places by funArredonda_ABNT.
        ' For example, gross 1000 at an ISS rate of 5 gives 50. A rate of 0 leaves the field as it
        ' was.
        If glfAliquotaISS > 0 Then
            txtVlrISS.Text = CDec(funArredonda_ABNT((CDbl(txtVlBruto.Text) * glfAliquotaISS / 100), 2))
        End If
        If glfAliquotaPIS > 0 Then
            txtVlrPIS.Text = CDec(funArredonda_ABNT((CDbl(txtVlBruto.Text) * glfAliquotaPIS / 100), 2))
        End If
        If glfAliquotaIRPJ > 0 Then
            txtVlrIRPJ.Text = CDec(funArredonda_ABNT((CDbl(txtVlBruto.Text) * glfAliquotaIRPJ / 100), 2))
        End If
        If glfAliquotaCofins > 0 Then
            txtVlrCofins.Text = CDec(funArredonda_ABNT((CDbl(txtVlBruto.Text) * glfAliquotaCofins / 100), 2))
        End If
        If glfAliquotaCSLL > 0 Then
            txtVlrCSLL.Text = CDec(funArredonda_ABNT((CDbl(txtVlBruto.Text) * glfAliquotaCSLL / 100), 2))
        End If
        If glfAliquotaOutrasEntidades > 0 Then
            ' Unlike the other flat-rate taxes, the other-entities amount is based on the INSS
            ' base rather than the gross.
            mskvlOutrasEntidades.Text = funArredonda_ABNT((CDbl(mskvlBrutoINSS.Text) * glfAliquotaOutrasEntidades / 100), 2)
        End If
        ' For a rural producer the net field is set to the gross before calculaValorLiquido runs.
        If glfProdutorRural = True Then txtvlLiquido.Text = Format6(txtVlBruto.Text, "0.00")

        Call calculaValorLiquido()

        ' Closes the class-level recordsets opened above. Only a run that reaches this point
        ' closes them.
        snpWork.Close()
        snpWork1.Close()
        snpInstalacaoGeral.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

End Class
