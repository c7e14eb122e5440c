' Loads a stored payment to an external entity into the entry form and validates the entity code
' typed by the user. MostraDados first copies the payment row into the controls. It then takes the
' payment method's rates, the INSS ceiling and the IR table row for the payment month, totals the
' same entity's other payments in that month, and rebuilds the item grid before recalculating
' totals. Many of the glf class fields it fills (rates, ceiling, previous values) are read by the
' other calculation methods of the class, so it must finish before those run. mskCdEntidade_Leave
' fills the entity's name, person code, rural-producer flag and inscription type when the entity
' field loses focus.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports GP.Comum
Imports Torravo.GP.GPDatabase
Imports Torravo.GP.ESocial
Imports Torravo.GP.ESocial.Layouts

Partial Public Class clrEntidadeExternaPagto
    Inherits SUControlador

    ''' <summary>
    ''' Expects snpPagamento positioned on one EntidadeExternaPagamento row and mskcdEntidade
    ''' already filled, because the later queries filter by that entity; it closes snpPagamento
    ''' itself on its main path.
    ''' </summary>
    Private Sub MostraDados(snpPagamento As DAORecordset)
        Dim sql As New Text.StringBuilder
        Dim snpDescPagto As DAORecordset
        Dim snpFormaPagto As DAORecordset
        msksqPagamento.Text = snpPagamento!sqPagamento
        mskNumRPA.Text = snpPagamento!nrReciboRPA 'pagamento@vb
        mskNrContrato.Text = snpPagamento!nrContrato
        ' The contract description comes from EntidadeExternaContrato, looked up by contract
        ' number.
        mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
        mskDtPagamento.Text = snpPagamento!dtPagamento
        txtdsServico.Text = snpPagamento!dsServico
        mskcdFilialPagamento.Text = snpPagamento!cdFilialPagamento 'pagamento@vb
        mskcdLocal.Text = snpPagamento!cdlocal
        lbldsLocal.Caption = ProcuraLocal(mskcdLocal.Text)
        'IN-27400 # Início
        lbldsFilialPagamento.Caption = BuscaDescricao("Filial", mskcdFilialPagamento.Text, "cdFilial", "nmFilial", "")
        'IN-27400 # Término
        mskcdFormaPagamento.Text = snpPagamento!cdFormaPagamento
        ' Keeps the payment method code as loaded from the stored payment, separately from the
        ' control's current text.
        glfCdFormaPagamentoAnterior = mskcdFormaPagamento.Text
        glfTPRzSocial = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")

        glfTpRazaoSocial = glfTPRzSocial
        lbldsFormaPagamento.Caption = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
        ' Every rate below is read one column at a time from the same
        ' EntidadeExternaFormaPagamento row and shown with two decimals.
        glfAliquotaDescContrib = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaDescontoContribuicao", "")
        txtAliquotaDescContrib.Text = Format6(glfAliquotaDescContrib, "0.00", 0, 0)
        glfAliquotaDescRAT = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaRat", "")
        txtAliquotaDescRAT.Text = Format6(glfAliquotaDescRAT, "0.00", 0, 0)
        glfAliquotaISS = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaISS", "")
        txtPercISS.Text = Format6(glfAliquotaISS, "0.00", 0, 0)
        glfAliquotaPIS = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaPis", "")
        txtPercPIS.Text = Format6(glfAliquotaPIS, "0.00", 0, 0)
        glfAliquotaIRPJ = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaIRPJ", "")
        txtPercIRPJ.Text = Format6(glfAliquotaIRPJ, "0.00", 0, 0)
        glfAliquotaCofins = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCofins", "")
        txtPercCofins.Text = Format6(glfAliquotaCofins, "0.00", 0, 0)
        glfAliquotaCSLL = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaCSLL", "")
        txtPercCSLL.Text = Format6(glfAliquotaCSLL, "0.00", 0, 0)
        glfAliquotaOutrasEntidades = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaOutrasEntidades", "")
        mskvlAliquotaOutrasEntidades.Text = Format6(glfAliquotaOutrasEntidades, "0.00", 0, 0)

        glfAliquotaINSS = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseINSS", "")
        glfAliquotaIRRF = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseIRRF", "")
        ' The INSS ceiling is queried only when it is still zero and the payment method is flagged
        ' as individual; otherwise it is taken from the gross INSS box, and blank text gives 0.
        If (glfVlTetoINSS = 0) And glfCdFormaPagamentoPessoaFisica Then
            sql.Clear()
            ' Builds the first day of the payment month: a payment in March 2024 gives
            ' "01/03/2024", rewritten as the #03/01/2024# date literal. Ordering by sqIntervalo
            ' descending keeps the highest bracket, whose final value is the ceiling.
            sql.Append(String.Format("SELECT TOP 1 * FROM INSS WHERE DtReferencia = #{0}# ORDER BY sqIntervalo DESC", Format6(String.Format("01/{0}", Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0)))
            If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSnapshot, glbPlataforma, snpFormaPagto) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' A missing INSS table for the month clears the form and stops loading.
            If snpFormaPagto.EOF Then
                supSMsgBox("Tabela de INSS não cadastrada.", vbExclamation)
                snpFormaPagto.Close()
                LimpaForm()
                Exit Sub
            End If
            glfVlTetoINSS = snpFormaPagto("VlFinalIntervalo").Value
            ' Maximum contribution discount is the ceiling times the rate percentage, e.g. 5000 ×
            ' 11 / 100 = 550.
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            snpFormaPagto.Close()
        Else
            ' At this point the box still holds its earlier content, because it is refilled from
            ' the record further down.
            If Trim(mskvlBrutoINSS.Text) = "" Then
                glfVlTetoINSS = 0
            Else
                glfVlTetoINSS = CDbl(mskvlBrutoINSS.Text)
            End If
            ' Only computed when no maximum is set yet, so an existing value is kept.
            If glfVlDescontoContribMax = 0 Then
                glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            End If
        End If

        txtVlBruto.Text = Format6(snpPagamento!vlBruto, "0.00", 0, 0)
        txtnrDependentes.Text = snpPagamento!nrDependentes
        ' Dependents, other-company base and contribution discount are also stored in the "Ant"
        ' fields as the values the payment was saved with.
        glfNrDependentesAnt = CDbl(txtnrDependentes.Text)
        txtvlPensao.Text = Format6(snpPagamento!vlPensao, "0.00", 0, 0)
        txtvlAdiantamento.Text = Format6(snpPagamento!vlAdiantamento, "0.00", 0, 0)
        txtvlBaseOutrasEmp.Text = Format6(snpPagamento!vlBaseOutrasEmpresas, "0.00", 0, 0)
        glfVlBaseOutrasEmpresasAnt = snpPagamento!vlBaseOutrasEmpresas
        txtVlDescontoContrib.Text = Format6(snpPagamento!vlDescontoContribuicao, "0.00", 0, 0)
        glfVlDescontoContribAnt = snpPagamento!vlDescontoContribuicao
        glfVlEmpresa = snpPagamento!vlINSSEmpresa
        ' Unlike the neighbouring amounts, the company INSS value goes through TruncaDecimal with
        ' two places instead of Format6.
        txtvlINSSEmpresa.Text = TruncaDecimal(glfVlEmpresa, 2)
        txtvlIRRF.Text = Format6(snpPagamento!vlIRRF, "0.00", 0, 0)
        txtAliquotaIRRF.Text = Format6(snpPagamento!vlAliquotaIRRF, "0.00", 0, 0)
        txtvlLiquido.Text = Format6(snpPagamento!vlLiquido, "0.00", 0, 0)
        txtvlContribuicaoIndividual.Text = Format6(snpPagamento!vlINSSIndividual, "0.00", 0, 0)
        txtvlOutrasDeducoes.Text = Format6(snpPagamento!vlOutrasDeducoes, "0.00", 0, 0)
        txtvlBaseIRRFAtual.Text = Format6(snpPagamento!vlBaseIRRF, "0.00", 0, 0)
        txtvlDeducoesFrete.Text = Format6(snpPagamento!vlFrete, "0.00", 0, 0)
        txtvlLiqCalculo.Text = Format6(snpPagamento!vlLiqCalculo, "0.00", 0, 0)
        txtvlDeducoesMateriais.Text = Format6(snpPagamento!vlMateriais, "0.00", 0, 0)

        ' Replaces the RAT rate shown from the payment method with the rate stored on the payment
        ' itself.
        txtAliquotaDescRAT.Text = Format6(snpPagamento!vlAliquotaRat, "0.00", 0, 0)
        txtVlDescontoRAT.Text = Format6(snpPagamento!vlDescRat, "0.00", 0, 0)

        mskvlBrutoINSS.Text = Format6(snpPagamento!vlBrutoInss, "0.00", 0, 0)
        mskvlBrutoIRRF.Text = Format6(snpPagamento!vlBrutoIRRF, "0.00", 0, 0)
        mskvlDespesasMateriais.Text = Format6(snpPagamento!vlDedDespesaMatlINSS, "0.00", 0, 0)
        txtVlrISS.Text = Format6(snpPagamento!vlISS, "0.00", 0, 0)
        txtVlrPIS.Text = Format6(snpPagamento!vlPIS, "0.00", 0, 0)
        txtVlrIRPJ.Text = Format6(snpPagamento!vlIRPJ, "0.00", 0, 0)
        txtVlrCofins.Text = Format6(snpPagamento!vlCofins, "0.00", 0, 0)
        txtVlrCSLL.Text = Format6(snpPagamento!vlCsll, "0.00", 0, 0)
        mskvlOutrasEntidades.Text = Format6(snpPagamento!vloutrasentidades, "0.00", 0, 0)
        ' The fee field is assigned raw, without the two-decimal format used for the other
        ' amounts.
        mskVlTxExpediente.Text = snpPagamento!VlTxExpediente


        'Carrega o Valor do Teto Maximo
        sql.Clear()
        ' Reads the IR table for the first day of the payment month; snpWork, not declared in this
        ' method, keeps that row open for the dependent deduction below.
        sql.Append(String.Format("SELECT * FROM IR WHERE DtReferencia = #{0}#", Format6(String.Format("01/{0}", Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0)))
        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSnapshot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' No IR table for the month clears the form and ends the load, as with the INSS table.
            If snpWork.EOF Then
                supSMsgBox("Tabela de IRRF não cadastrada.", vbExclamation)
                snpWork.Close()
                LimpaForm()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        sql.Clear()
        sql.Append("SELECT * FROM EntidadeExternaFormaPagamento ")
        ' Val turns a blank or non-numeric code into 0, which matches no payment method row.
        sql.Append(String.Format(" WHERE cdFormaPagamento = {0}", Val(mskcdFormaPagamento.Text)))
        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSnapshot, glbPlataforma, snpFormaPagto) Then
            snpPagamento.Close()
            snpWork.Close()
            Exit Sub
        Else
            ' Only methods that withhold IRRF enable the IRRF panel; the deduction is the
            ' per-dependent value times the count, e.g. 189.59 × 2 = 379.18.
            If CBool(snpFormaPagto("inDescontaIRRF").Value) Then
                picIRRF.Enabled = True
                txtvlDependente.Text = Format6(snpWork("VlDependente").Value * Val(txtnrDependentes.Text), "0.00", 0, 0)
            End If
        End If
        ' snpFormaPagto still points at the payment method row here, before it is closed and
        ' reused for the next query.
        txtAliquotaINSSEmpresa.Text = Format6(snpFormaPagto("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
        snpPagamento.Close()
        snpFormaPagto.Close()
        snpWork.Close()


        sql.Clear()
        sql.Append("SELECT * FROM EntidadeExternaPagamento")
        sql.Append(String.Format(" WHERE (cdEntidade = {0})", Val(mskcdEntidade.Text)))
        sql.Append(String.Format("   AND (Year(dtPagamento) = ""{0}"")", supDuplicaAspas(Year(mskDtPagamento.Text))))
        sql.Append(String.Format("   AND (Month(dtPagamento) = ""{0}"")", supDuplicaAspas(Month(mskDtPagamento.Text))))
        ' Keeps every row of the same entity and month that differs from the loaded payment in
        ' value, sequence or date, so only the other payments are totalled.
        sql.Append(String.Format("   AND ((vlBruto <> {0} ) OR (sqPagamento <> {1}) OR (dtPagamento <> #{2}#))", supConverteNumeroFormatoAmericano(txtVlBruto.Text), Val(msksqPagamento.Text), Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSnapshot, glbPlataforma, snpFormaPagto) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' The totals restart at zero each load so reopening a payment does not add to earlier
            ' sums.
            txtvlBaseIRRFOutros.Text = "0"
            txtvlIRRFOutrosPagtos.Text = "0"
            glfVlBaseOutEmprOutrosPagto = 0
            While Not snpFormaPagto.EOF
                ' The running sum lives in the text box itself and is reformatted to two decimals
                ' after each row.
                txtvlBaseIRRFOutros.Text = Format6(txtvlBaseIRRFOutros.Text + snpFormaPagto.Fields("vlBaseIRRF").Value, "0.00", 0, 0)
                txtvlIRRFOutrosPagtos.Text = Format6(txtvlIRRFOutrosPagtos.Text + snpFormaPagto.Fields("vlIRRF").Value, "0.00", 0, 0)
                snpFormaPagto.MoveNext()
            End While
            snpFormaPagto.Close()
        End If

        glfTotalPagto = 0
        ' Index 0 of glfDescricaoValores stays unused; items start at 1, so the upper bound equals
        ' the number of items and is used as the grid row count.
        ReDim glfDescricaoValores(0)

        sql.Clear()
        sql.Append("SELECT * FROM EntidadeExternaDescPagto")
        sql.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))
        sql.Append(String.Format(" AND dtPagamento = #{0}#", Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
        sql.Append(String.Format(" AND sqPagamento = {0}", Val(msksqPagamento.Text)))
        ' Items belong to this payment by entity, payment date and sequence number.
        If Not supCreateRecordset(sql.ToString(), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RSSnapshot, glbPlataforma, snpDescPagto) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        Do While Not snpDescPagto.EOF
            ReDim Preserve glfDescricaoValores(UBound6(glfDescricaoValores, 1) + 1)
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo1 = snpDescPagto!dsItem
            ' A null quantity is stored as 0.
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo2 = If(IsNull(snpDescPagto!QTDE), 0, snpDescPagto!QTDE)
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo3 = snpDescPagto!vlItem
            snpDescPagto.MoveNext()
        Loop
        ' A payment with no item rows shows one line built from the service description with
        ' quantity 0 and the gross value.
        If snpDescPagto.RecordCount = 0 Then
            ReDim Preserve glfDescricaoValores(UBound6(glfDescricaoValores, 1) + 1)
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo1 = txtdsServico.Text
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo2 = "0"
            glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo3 = txtVlBruto.Text
            tgrDescricaoValores.Rows = UBound6(glfDescricaoValores, 1)
        End If

        tgrDescricaoValores.Rows = UBound6(glfDescricaoValores, 1)
        tgrDescricaoValores.Refresh(0)
        snpDescPagto.Close()

        ' The grid must be filled before this adjustment runs, since it works on the rows just
        ' loaded.
        AjustaGridDescricaoValoresParaFENRETEC()

        ' Loads the trigger container for this entity, date and sequence into glfFactoryTriggerTCE
        ' before the totals are calculated.
        glfFactoryTriggerTCE.Ler(ObterContainerTriggerTCE(Val(mskcdEntidade.Text), mskDtPagamento.Text, Val(msksqPagamento.Text)))

        ' glfTotalPagto was zeroed above, so the total is rebuilt from the freshly loaded items.
        CalculaTotalPagto()
        VerificaDespesasFormaPagto(mskcdFormaPagamento.Text)
        'VL-285008
        glfXVlBruto = txtVlBruto.Text

    End Sub

    '-----------------------------
    Public Sub mskCdEntidade_Leave()
        ' Runs when the entity code field is left; an invalid or empty field sends focus back and
        ' stops the remaining lookups.
        Dim snpProdutorRural As DAORecordset
        Try
            If supValidaCampo(mskcdEntidade) = False Then Exit Sub
            If supCampoPreenchido(mskcdEntidade) = False Then
                supVoltaCampo(mskcdEntidade)
                Exit Sub
            End If

            'carrega Nome da Entidade
            lblnmEntidade.Caption = BuscaDescricao("EntidadeExterna",
                                                   mskcdEntidade.Text,
                                                   "cdEntidade",
                                                   "nmEntidade",
                                                   "")
            'carrega codigo da Pessoa 
            glfCdPessoa = Val(BuscaDescricao("EntidadeExterna",
                                                   mskcdEntidade.Text,
                                                   "cdEntidade",
                                                   "cdPessoa",
                                                   ""))

            ' An empty name means no EntidadeExterna row has that code, so the user is warned and
            ' returned to the field.
            If lblnmEntidade.Caption = "" Then
                supSMsgBox("Entidade não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdEntidade)
                Exit Sub
            End If

            'Obtem se contribuinte da entidade é ou não produtor rural
            If Not supCreateRecordset(String.Format("SELECT inProdutorRural " & _
                                                " FROM EntidadeExterna " & _
                                                "WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)), _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.RSSnapshot, _
                                  glbPlataforma, _
                                  snpProdutorRural) Then
                ' If the query fails, the rural-producer flag is set to False and the method ends
                ' before the inscription type is read.
                glfProdutorRural = False
                Exit Sub
            Else
                ' Any value other than True, including a false stored flag, leaves the entity as
                ' not a rural producer.
                If snpProdutorRural.Fields("inProdutorRural").Value = True Then
                    glfProdutorRural = True
                Else
                    glfProdutorRural = False
                End If
            End If


            ' The inscription type is read only after the rural-producer query succeeds.
            glfTpInscricao = BuscaDescricao("EntidadeExterna",
                                            Val(mskcdEntidade.Text),
                                            "cdEntidade",
                                            "tpInscricao",
                                            "")
            snpProdutorRural.Close()


        Catch ex As Exception
            ' Any exception during the lookups goes to supTrataErro with the VB Err object.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
