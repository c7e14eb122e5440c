' Computes the withholding and contribution amounts of an external entity payment on the form,
' then hands off to calculaValorLiquido for the net value. calculaLiquido reads the form's text
' boxes and derives the INSS and IRRF bases from the gross value. It sums the same entity's other
' payments in the month, then opens the IR table, the installation tables and the payment-form row
' into snpWork, snpWork14 and snpWork1, which are not declared in the method and stay open until
' its end. The payment form's inRazaoSocial flag picks the branch: 0 applies a flat TabelaIR rate,
' -1 fills arrayVerbaFicha and runs CalculaFormula. Results land in text boxes and in shared
' fields such as glfVlEmpresa.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Every Exit Sub skips the calculaValorLiquido call at the end, so the net value is refreshed
    ''' only on a run that reaches the bottom; fields written before an early exit keep their new
    ''' values.
    ''' </summary>
    Private Sub calculaLiquido()
        ' The TabelaIR minimum withholding and rate are held here so they can be passed to
        ' CalculaFormula on the person path.
        Dim fAliquotaIRRFMINIMO As Double
        Dim fVlAliquotaIRRF As Double
        ' Set only when this method made the first CalculaDescContrib call itself, so the person
        ' IRRF path repeats that call once after recomputing the discount.
        Dim statusCalcDescontoContrib As Boolean
        Dim snpOutrosPagtos As DAORecordset = Nothing
        Dim snpWork14 As DAORecordset = Nothing


        ' Val returns 0 for both an empty and a zero discount, so either one triggers the ceiling
        ' routine up front.
        statusCalcDescontoContrib = False 'Chamada da Rotina de Desconto de INSS - Teto
        If Val(txtVlDescontoContrib.Text) = 0 Then
            CalculaDescContrib(True)
            statusCalcDescontoContrib = True
        End If

        ' Each numeric input goes through TrataNulo with "V" before CDbl and the arithmetic below
        ' read it; txtvlIRRF is instead forced to "0", so a previous withholding is shown only if
        ' a branch below sets it again.
        txtVlBruto.Text = TrataNulo(txtVlBruto.Text, "V")
        txtnrDependentes.Text = TrataNulo(txtnrDependentes.Text, "V")
        txtvlAdiantamento.Text = TrataNulo(txtvlAdiantamento.Text, "V")
        txtvlBaseOutrasEmp.Text = TrataNulo(txtvlBaseOutrasEmp.Text, "V")
        txtVlDescontoContrib.Text = TrataNulo(txtVlDescontoContrib.Text, "V")
        txtvlIRRF.Text = "0"
        txtvlPensao.Text = TrataNulo(txtvlPensao.Text, "V")
        txtvlContribuicaoIndividual.Text = TrataNulo(txtvlContribuicaoIndividual.Text, "V")
        txtvlOutrasDeducoes.Text = TrataNulo(txtvlOutrasDeducoes.Text, "V")
        txtvlBaseIRRFAtual.Text = TrataNulo(txtvlBaseIRRFAtual.Text, "V")
        txtvlIRRFOutrosPagtos.Text = TrataNulo(txtvlIRRFOutrosPagtos.Text, "V")
        txtVlDescontoRAT.Text = TrataNulo(txtVlDescontoRAT.Text, "V")
        txtvlLiquido.Text = TrataNulo(txtvlLiquido.Text, "V")
        txtAliquotaIRRF.Text = TrataNulo(txtAliquotaIRRF.Text, "V")
        txtAliquotaDescContrib.Text = TrataNulo(txtAliquotaDescContrib.Text, "V")
        mskvlOutrasEntidades.Text = TrataNulo(mskvlOutrasEntidades.Text, "V")

        ' INSS base is the gross times the global glfAliquotaINSS percentage, less materials
        ' expenses; gross 1000 at 20 gives 200.00, and 50.00 of materials leaves 150.00.
        mskvlBrutoINSS.Text = Format6(CDbl(txtVlBruto.Text) * glfAliquotaINSS / 100, "0.00", 0, 0)
        mskvlBrutoINSS.Text = Format6(CDbl(mskvlBrutoINSS.Text) - CDbl(mskvlDespesasMateriais.Text), "0.00", 0, 0)

        ' IRRF base is the gross times glfAliquotaIRRF percent, e.g. 1000 at 60 gives 600.00; it
        ' feeds the flat-rate withholding and arrayVerbaFicha slot 3120.
        mskvlBrutoIRRF.Text = Format6(CDbl(txtVlBruto.Text) * glfAliquotaIRRF / 100, "0.00", 0, 0)


        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ' Same entity, same month and year, excluding the payment being edited: a row is kept when
        ' it differs from the current one in gross value, sequence or date. Year and month are
        ' compared as quoted strings, and the date literal uses # delimiters in month/day/year
        ' order.
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                               "FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbNewLine &
                              "WHERE (cdEntidade         =   " & Val(mskcdEntidade.Text) & ")" & vbNewLine &
                                "AND (YEAR(dtPagamento)  = """ & supDuplicaAspas(CStr(Year(CDate(mskDtPagamento.Text)))) & """)" & vbNewLine &
                                "And (MONTH(dtPagamento) = """ & supDuplicaAspas(CStr(Month(CDate(mskDtPagamento.Text)))) & """)" & vbNewLine &
                                "AND ((vlBruto           <>  " & supConverteNumeroFormatoAmericano(txtVlBruto.Text) & ") OR (sqPagamento <> " & Val(msksqPagamento.Text) & ") OR (dtPagamento <> #" & Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0) & "#))",
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpOutrosPagtos) Then


            ' Leaving here keeps the INSS and IRRF bases already written above.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' Totals are reset before accumulating, so running the method again does not add the
            ' other payments twice.
            txtvlBaseIRRFOutros.Text = "0"
            txtvlIRRFOutrosPagtos.Text = "0"
            txtvlDeducoesFrete.Text = "0"
            txtvlLiqCalculo.Text = "0"
            txtvlDeducoesMateriais.Text = "0"

            ' This shared total is zeroed here and not accumulated by the loop below.
            glfvlBaseOutEmprOutrosPagto = 0
            Do While snpOutrosPagtos.EOF = False
                ' The text box is the running total: each row's value is added to its current
                ' content and reformatted to two decimals, so rows of 300 and 150.5 give 450.50.
                txtvlBaseIRRFOutros.Text = Format6(txtvlBaseIRRFOutros.Text + snpOutrosPagtos("vlBaseIRRF").Value, "0.00", 0, 0)
                txtvlIRRFOutrosPagtos.Text = Format6(txtvlIRRFOutrosPagtos.Text + snpOutrosPagtos("vlIRRF").Value, "0.00", 0, 0)

                snpOutrosPagtos.MoveNext()

            Loop
            snpOutrosPagtos.Close()

        End If

        ' Lookup date is the first day of the payment month, built as 01/ plus month and year and
        ' rewritten in month/day/year order for the # literal.
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                    "FROM IR " & vbNewLine &
                   "WHERE DtReferencia =#" & Format6("01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpWork) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' snpWork stays open past this point because its vlDependente is read on the person IRRF
        ' path; an empty IR table clears the form through LimpaForm and aborts.
        If snpWork.EOF Then
            supSMsgBox("Tabela de IRRF não cadastrada.", vbExclamation + vbOKOnly)
            snpWork.Close()
            LimpaForm()
            Exit Sub
        End If

        ' Cross join of the installation tables; here only its having at least one row matters,
        ' and the recordset is closed at the end.
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                    "FROM Empresa, InstalacaoGeral, InstalacaoFolha, Instalacao13Salario, InstalacaoRescisao",
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpWork14) Then

            Exit Sub
        End If

        ' Both recordsets opened so far are closed before leaving.
        If snpWork14.EOF Then
            supSMsgBox("Verifique Tabelas de Instalação Geral.", vbExclamation + vbOKOnly)
            snpWork.Close()
            snpWork14.Close()
            Exit Sub
        End If


        ' The payment-form row whose inRazaoSocial and inDescontaIRRF flags choose the branch
        ' below; its vlAliquotaINSSEmpresa is also read on the person path.
        If Not supCreateRecordset("SELECT * " & vbNewLine &
                    "FROM EntidadeExternaFormaPagamento " & vbNewLine &
                   "WHERE cdFormaPagamento = " & Val(mskcdFormaPagamento.Text),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpWork1) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' With no matching payment form every withholding branch is skipped, but the tax fields
        ' after this block are still computed.
        If snpWork1.EOF = False Then
            ' inRazaoSocial 0 takes the flat-rate path and marks the form as not pessoa física.
            If snpWork1("inRazaoSocial").Value = 0 Then
                glbcdFormaPagamentoPessoaFisica = False
                If snpWork1("inDescontaIRRF").Value Then
                    locDtPagtoFolha = "01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)
                    ' Joining the payment form with its TabelaIR row brings the flat rate
                    ' (vlDesconto), the minimum withholding (vlMinRetencao) and the company INSS
                    ' rate in one row.
                    If Not supCreateRecordset("SELECT A.vlAliquotaINSSEmpresa, A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto " & vbNewLine &
                                           "FROM EntidadeExternaFormaPagamento A, TabelaIR B " & vbNewLine &
                                          "WHERE cdFormaPagamento = " & Val(mskcdFormaPagamento.Text) & vbNewLine &
                                            "AND A.cdTabelaIR     = B.cdTabelaIR",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpEntidadeFormaPgto) Then

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    If snpEntidadeFormaPgto.EOF Then
                        supSMsgBox("Tabela de IRRF não cadastrada.", vbExclamation + vbOKOnly)
                        snpEntidadeFormaPgto.Close()
                        LimpaForm()
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    fVlAliquotaIRRF = snpEntidadeFormaPgto("vlDesconto").Value
                    fAliquotaIRRFMINIMO = snpEntidadeFormaPgto("vlMinRetencao").Value

                    txtAliquotaIRRF.Text = Format6(snpEntidadeFormaPgto("vlDesconto").Value, "0.00", 0, 0)

                    txtAliquotaIRRF.Text = Format6(snpEntidadeFormaPgto("vlDesconto").Value, "0.00", 0, 0)

                    Dim fVNIRRF As Double
                    ' Flat withholding is the IRRF base times vlDesconto percent, rounded by
                    ' Format6 to two decimals; anything under vlMinRetencao becomes zero. Base
                    ' 600.00 at 1.5 gives 9.00, which against a minimum of 10.00 shows 0.00.
                    fVNIRRF = Format6((Me.mskvlBrutoIRRF.Text * snpEntidadeFormaPgto("vlDesconto").Value) / 100, "0.00", 0, 0)
                    If fVNIRRF < snpEntidadeFormaPgto("vlMinRetencao").Value Then
                        txtvlIRRF.Text = "0.00"
                    Else
                        txtvlIRRF.Text = Format6(fVNIRRF, "0.00", 0, 0)
                    End If

                    ' Contribution discount is the INSS base times the rate field, e.g. 150.00 at
                    ' 11 gives 16.50.
                    txtVlDescontoContrib.Text = Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00", 0, 0)

                    ' A positive shared glfVlDesconto that differs from the computed amount
                    ' replaces it, truncated rather than rounded to two decimals; a zero
                    ' glfVlDesconto keeps the computed value.
                    If CDbl(txtVlDescontoContrib.Text) <> glfVlDesconto And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text = TruncaDecimal(glfVlDesconto, 2)
                    End If

                    ' glfVlEmpresa keeps the unrounded company INSS, while the text box shows two
                    ' decimals; 150.00 at 20 gives 30.00.
                    glfVlEmpresa = mskvlBrutoINSS.Text * snpEntidadeFormaPgto("vlAliquotaINSSEmpresa").Value / 100
                    txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)


                    txtAliquotaINSSEmpresa.Text = Format6(snpEntidadeFormaPgto("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
                    snpEntidadeFormaPgto.Close()


                Else
                    ' Without IRRF only the payment form's rates are read, TabelaIR is not joined,
                    ' and txtvlIRRF keeps the "0" set at the start.
                    If Not supCreateRecordset("SELECT A.vlAliquotaINSSEmpresa, A.vlAliquotaDescontoContribuicao" & vbNewLine &
                                    "FROM EntidadeExternaFormaPagamento A" & vbNewLine &
                                   "WHERE cdFormaPagamento=" & Val(mskcdFormaPagamento.Text),
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpEntidadeFormaPgto) Then

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' Same discount rule and glfVlDesconto override as the flat-rate path.
                    txtVlDescontoContrib.Text = Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00", 0, 0)

                    If CDbl(txtVlDescontoContrib.Text) <> glfVlDesconto And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text = TruncaDecimal(glfVlDesconto, 2)
                    End If

                    glfVlEmpresa = mskvlBrutoINSS.Text * snpEntidadeFormaPgto("vlAliquotaINSSEmpresa").Value / 100
                    txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)


                    txtAliquotaINSSEmpresa.Text = Format6(snpEntidadeFormaPgto("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
                    snpEntidadeFormaPgto.Close()


                End If

            End If

            ' Tested separately from the 0 case, so an inRazaoSocial other than 0 or -1 takes
            ' neither path.
            If snpWork1("inRazaoSocial").Value = -1 Then
                glbcdFormaPagamentoPessoaFisica = True
                If snpWork1("inDescontaIRRF").Value Then
                    ' The discount is recomputed first; if the ceiling routine ran at the start it
                    ' runs once more here and the flag is cleared so it cannot repeat.
                    txtVlDescontoContrib.Text = Format6(CDbl(mskvlBrutoINSS.Text) * txtAliquotaDescContrib.Text / 100, "0.00", 0, 0)
                    If statusCalcDescontoContrib Then
                        'Chamada da Rotina de Desconto de INSS - Teto
                        CalculaDescContrib(True)
                        statusCalcDescontoContrib = False
                    End If

                    If CDbl(txtVlDescontoContrib.Text) <> glfVlDesconto And glfVlDesconto > 0 Then
                        txtVlDescontoContrib.Text = TruncaDecimal(glfVlDesconto, 2)
                    End If

                    ' picIRRF is enabled only on this path and disabled on the person path without
                    ' withholding.
                    picIRRF.Enabled = True
                    ' Slots found through arrayVerbaApontador by codes 1158, 3120, 3150, 1187 and
                    ' 1182 receive CalculaFormula's inputs; the first is vlDependente times the
                    ' dependant count, e.g. 100.00 × 2 = 200.00.
                    arrayVerbaFicha(arrayVerbaApontador(1158).Apontador).vlMensal = snpWork("vlDependente").Value * Val(txtnrDependentes.Text)
                    txtvlDependente.Text = Format6(snpWork("vlDependente").Value * Val(txtnrDependentes.Text), "0.00", 0, 0)

                    arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).vlMensal = CDbl(mskvlBrutoIRRF.Text)

                    ' Deductions are the sum of advance, pension, individual contribution, other
                    ' deductions and the contribution discount; the same slot is subtracted from
                    ' the IRRF base after the loop.
                    arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).vlMensal = CDbl(txtvlAdiantamento.Text) + CDbl(txtvlPensao.Text) + CDbl(txtvlContribuicaoIndividual.Text) + CDbl(txtvlOutrasDeducoes.Text) + CDbl(txtVlDescontoContrib.Text)

                    arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = CDbl(txtvlBaseIRRFOutros.Text)

                    arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlMensal = CDbl(txtvlIRRFOutrosPagtos.Text)

                    ' Every sequence entry coded 1114 runs the calculation, so a repeated code
                    ' would run it and its queries more than once.
                    For x = 1 To UBound6(arrayVerbaSequencia, 1)
                        If arrayVerbaSequencia(x).cdVerba = 1114 Then
                            locDtPagtoFolha = "01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)
                            ' glfTpRazaoSocial, not the recordset flag, decides here: -1 passes
                            ' zero rate and minimum, any other value fetches the TabelaIR rates
                            ' first.
                            If glfTpRazaoSocial = -1 Then
                                CalculaFormula(glfTpRazaoSocial, 0, 0)
                            Else


                                If Not supCreateRecordset("SELECT A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto " & vbNewLine &
                                                       "FROM EntidadeExternaFormaPagamento A, TabelaIR B " & vbNewLine &
                                                      "WHERE cdFormaPagamento = " & Val(mskcdFormaPagamento.Text) & vbNewLine &
                                                        "AND A.cdTabelaIR     = B.cdTabelaIR",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpEntidadeFormaPgto) Then

                                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' On an empty join the rates keep their previous values, which are
                                ' zero on the first pass.
                                If Not snpEntidadeFormaPgto.EOF Then
                                    fVlAliquotaIRRF = snpEntidadeFormaPgto("vlDesconto").Value
                                    fAliquotaIRRFMINIMO = snpEntidadeFormaPgto("vlMinRetencao").Value
                                    txtAliquotaIRRF.Text = Format6(snpEntidadeFormaPgto("vlDesconto").Value, "0.00", 0, 0)
                                End If

                                CalculaFormula(glfTpRazaoSocial, fVlAliquotaIRRF, fAliquotaIRRFMINIMO)
                            End If

                            ' After CalculaFormula the withholding is reset, and
                            ' glcForm_ValorEtapa decides what is shown.
                            txtvlIRRF.Text = "0"

                            ' A zero glcForm_ValorEtapa means no withholding: company INSS uses
                            ' snpWork1's rate for type -1 or the payment form's
                            ' vlAliquotaDescontoContribuicao for type 0.
                            If glcForm_ValorEtapa = 0 Then
                                If glfTpRazaoSocial = -1 Then
                                    txtAliquotaINSSEmpresa.Text = Format6(snpWork1("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
                                    glfVlEmpresa = mskvlBrutoINSS.Text * snpWork1("vlAliquotaINSSEmpresa").Value / 100
                                    txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)

                                    txtvlIRRF.Text = "0.00"
                                Else
                                    ' For type 0 the recordset opened in this pass is closed here;
                                    ' for type -1 none was opened in the loop.
                                    If glfTpRazaoSocial = 0 Then
                                        If Not snpEntidadeFormaPgto.EOF Then
                                            txtAliquotaINSSEmpresa.Text = Format6(snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value, "0.00", 0, 0)
                                            glfVlEmpresa = mskvlBrutoINSS.Text * snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value / 100
                                            txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
                                            txtvlIRRF.Text = "0.00"
                                        End If
                                        snpEntidadeFormaPgto.Close()

                                    End If
                                End If

                            Else
                                ' A value below the gross becomes the withholding, e.g. 45.00 on a
                                ' gross of 1000 shows 45.00; a value equal to or above the gross
                                ' leaves txtvlIRRF at "0" and the INSS fields unchanged.
                                If glcForm_ValorEtapa < CDbl(txtVlBruto.Text) Then
                                    If glfTpRazaoSocial = -1 Then
                                        txtvlIRRF.Text = Format6(glcForm_ValorEtapa, "0.00", 0, 0)
                                        glfVlEmpresa = mskvlBrutoINSS.Text * snpWork1("vlAliquotaINSSEmpresa").Value / 100
                                        txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
                                        txtAliquotaINSSEmpresa.Text = Format6(snpWork1("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)

                                        ' The rate field shows glcForm_ValorComplemento for type
                                        ' -1, while type 0 shows the TabelaIR vlDesconto.
                                        txtAliquotaIRRF.Text = Format6(glcForm_ValorComplemento, "0.00", 0, 0)
                                    Else
                                        If glfTpRazaoSocial = 0 Then
                                            If Not snpEntidadeFormaPgto.EOF Then
                                                txtvlIRRF.Text = Format6(glcForm_ValorEtapa, "0.00", 0, 0)
                                                glfVlEmpresa = mskvlBrutoINSS.Text * snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value / 100
                                                txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
                                                txtAliquotaINSSEmpresa.Text = Format6(snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value, "0.00", 0, 0)

                                                txtAliquotaIRRF.Text = snpEntidadeFormaPgto("vlDesconto").Value
                                            End If
                                            snpEntidadeFormaPgto.Close()

                                        End If
                                    End If

                                End If
                            End If
                        End If
                    Next x

                    ' Current IRRF base is the IRRF base minus the deductions slot, e.g. 600.00 −
                    ' 16.50 = 583.50; the ceiling routine then runs again.
                    txtvlBaseIRRFAtual.Text = Format6(CDbl(mskvlBrutoIRRF.Text) - arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).vlMensal, "0.00", 0, 0)
                    CalculaDescContrib(True)

                Else
                    picIRRF.Enabled = False

                    ' No IRRF for a person: only the company INSS is computed, then the IRRF
                    ' inputs are cleared.
                    If Not supCreateRecordset("SELECT A.vlAliquotaDescontoContribuicao, A.cdTabelaIR, B.cdTabelaIR, B.vlMinRetencao, B.vlDesconto " & vbNewLine &
                                           "FROM EntidadeExternaFormaPagamento A, TabelaIR B " & vbNewLine &
                                          "WHERE cdFormaPagamento = " & Val(mskcdFormaPagamento.Text) & vbNewLine &
                                            "AND A.cdTabelaIR     = B.cdTabelaIR",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supAbreTabela, glbPlataforma, snpEntidadeFormaPgto) Then

                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' -1 takes the company INSS rate from snpWork1; any other type uses the
                    ' payment form's vlAliquotaDescontoContribuicao.
                    If glfTpRazaoSocial = -1 Then
                        glfVlEmpresa = mskvlBrutoINSS.Text * snpWork1("vlAliquotaINSSEmpresa").Value / 100
                        txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
                        txtAliquotaINSSEmpresa.Text = Format6(snpWork1("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
                    Else
                        glfVlEmpresa = mskvlBrutoINSS.Text * snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value / 100
                        txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
                        txtAliquotaINSSEmpresa.Text = Format6(snpEntidadeFormaPgto("vlAliquotaDescontoContribuicao").Value, "0.00", 0, 0)

                    End If
                    snpEntidadeFormaPgto.Close()

                    CalculaDescContrib(True)
                    ' Clear leaves these fields empty rather than "0"; the defaults below cover
                    ' only four other fields.
                    txtnrDependentes.Clear()
                    txtvlDependente.Clear()

                    txtvlContribuicaoIndividual.Clear()
                    txtvlPensao.Clear()
                    txtvlOutrasDeducoes.Clear()

                    txtvlBaseIRRFAtual.Clear()
                    txtvlIRRFOutrosPagtos.Clear()
                    txtvlBaseIRRFOutros.Clear()

                End If
            End If
        End If

        ' These four fields read as "0" from here on when left empty.
        If IsNull(txtVlDescontoRAT.Text) Or txtVlDescontoRAT.Text = "" Then
            txtVlDescontoRAT.Text = "0"
        End If

        If IsNull(txtvlAdiantamento.Text) Or txtvlAdiantamento.Text = "" Then
            txtvlAdiantamento.Text = "0"
        End If
        If IsNull(txtvlIRRF.Text) Or txtvlIRRF.Text = "" Then
            txtvlIRRF.Text = "0"
        End If
        If IsNull(txtVlDescontoContrib.Text) Or txtVlDescontoContrib.Text = "" Then
            txtVlDescontoContrib.Text = "0"
        End If



        ' Each tax is gross times its global rate over 100, rounded by funArredonda_ABNT to two
        ' places, e.g. 1000 at 4.65 gives 46.50; a zero rate leaves the field's earlier content.
        If glfAliquotaISS > 0 Then
            txtVlrISS.Text = CDec(funArredonda_ABNT(CDbl(txtVlBruto.Text) * glfAliquotaISS / 100, 2))
        End If

        If glfAliquotaPIS > 0 Then
            txtVlrPIS.Text = CDec(funArredonda_ABNT(CDbl(txtVlBruto.Text) * glfAliquotaPIS / 100, 2))
        End If

        If glfAliquotaIRPJ > 0 Then
            txtVlrIRPJ.Text = CDec(funArredonda_ABNT(CDbl(txtVlBruto.Text) * glfAliquotaIRPJ / 100, 2))
        End If


        If glfAliquotaCofins > 0 Then
            txtVlrCofins.Text = CDec(funArredonda_ABNT(CDbl(txtVlBruto.Text) * glfAliquotaCofins / 100, 2))
        End If

        If glfAliquotaCSLL > 0 Then
            txtVlrCSLL.Text = CDec(funArredonda_ABNT(CDbl(txtVlBruto.Text) * glfAliquotaCSLL / 100, 2))
        End If


        ' Unlike the taxes above, this one is applied to the INSS base rather than the gross, e.g.
        ' 150.00 at 5.8 gives 8.70.
        If glfAliquotaOutrasEntidades > 0 Then
            mskvlOutrasEntidades.Text = funArredonda_ABNT(CDbl(mskvlBrutoINSS.Text) * glfAliquotaOutrasEntidades / 100, 2)
        End If

        ' For a rural producer the net field starts as the gross, two decimals, before
        ' calculaValorLiquido runs.
        If glfProdutorRural = True Then
            txtvlLiquido.Text = Format6(txtVlBruto.Text, "0.00", 0, 0)
        End If

        ' Runs only after every field above is filled, since the net value is derived from them.
        calculaValorLiquido()


        ' On the normal path the three shared recordsets are closed only here; snpWork1 is closed
        ' even when no payment form matched.
        snpWork.Close()
        snpWork1.Close()
        snpWork14.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
