' Fills the external-entity payment screen from the current row of the already open payment
' recordset snpPagamento, and validates the entity and branch fields when they lose focus.
' MostraDados copies the stored figures into the controls and reads the payment method's tax
' rates, the INSS ceiling, the IRRF table, other payments of the same entity in the same month and
' the item breakdown. It then calls the total, expense and net-value routines. State is shared
' through form-level gl* fields and recordsets. mskcdEntidade must already hold the entity code
' before MostraDados runs, because its queries filter on it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN.MousePointerConstants
Imports VBLibrary
Imports SULibrary
Imports System.Math


Partial Public Class clrEntidadeExternaPagtoDirf
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Needs snpPagamento open and positioned on a record, and closes it itself. Each early Exit
	''' Sub leaves the form partly filled and skips the calculations and glfxVlBruto at the end.
	''' </summary>
	Private Sub MostraDados()
		Dim snpAux As DAORecordset
		
		msksqPagamento.Text = snpPagamento("sqPagamento").Value
		mskNumRPA.Text = snpPagamento("nrReciboRPA").Value
		mskNrContrato.Text = snpPagamento("nrContrato").Value
		' BuscaDescricao takes the table, the key value, the key column and the column to return;
		' an empty result means the key was not found.
		mskNrContrato.Description = BuscaDescricao("EntidadeExternaContrato", mskNrContrato.Text, "nrContrato", "dsServicos", "")
		mskDtPagamento.Text = snpPagamento("DtPagamento").Value
		txtdsServico.Text = snpPagamento("dsServico").Value
		mskcdFilialPagamento.Text = snpPagamento("cdFilialPagamento").Value
		mskcdLocal.Text = snpPagamento("cdlocal").Value
		mskcdLocal.Description = ProcuraLocal(mskcdLocal.Text)
		mskcdFilialPagamento.Description = BuscaDescricao("Filial", mskcdFilialPagamento.Text, "cdFilial", "nmFilial", "")
		mskcdFormaPagamento.Text = snpPagamento("cdFormaPagamento").Value
		' CShort raises an error if the payment method text is empty or not numeric.
		glbcdFormaPagamentoAnterior = CShort(mskcdFormaPagamento.Text)
		glfTPRzSocial = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "inRazaoSocial", "")
		glfTpRazaoSocial = glfTPRzSocial
		mskcdFormaPagamento.Description = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "dsFormaPagamento", "")
		' Each rate is a separate lookup on the same payment-method row. The value is kept in its
		' field and also shown with two decimals.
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
		' The INSS and IRRF base rates are only stored in fields; no control shows them.
		glfAliquotaINSS = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseINSS", "")
		glfAliquotaIRRF = BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaBaseIRRF", "")

        ' The ceiling is read from the INSS table only when none is loaded yet and
        ' glbcdFormaPagamentoPessoaFisica is set; otherwise the value already on screen is used.
        If (glfVlTetoINSS = 0) And glbcdFormaPagamentoPessoaFisica Then
            ' The payment date dd/mm/yyyy is cut to mm/yyyy, prefixed with "01/" and reformatted
            ' as mm/dd/yyyy for the # literal. This matches the first day of the payment month.
            ' Sorting sqIntervalo descending with TOP 1 takes the last band, whose upper limit is
            ' the ceiling.
            If Not supCreateRecordset("SELECT TOP 1 * " & vbNewLine & _
                        "FROM INSS " & vbNewLine & _
                       "WHERE DtReferencia =#" & Format6("01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# " & vbNewLine & _
                    "ORDER BY sqIntervalo DESC", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpINSS) Then
                Screen6.MousePointer = VBRUN.vbDefault
                Exit Sub
            End If
            If snpINSS.EOF Then
                supSMsgBox("Tabela de INSS não cadastrada.", vbExclamation)
                snpINSS.Close()
                LimpaForm()
                Exit Sub
            End If

            glfVlTetoINSS = snpINSS("VlFinalIntervalo").Value
            ' Example: a ceiling of 5000 at a 11% contribution rate gives a maximum discount of
            ' 550.
            glfVlDescontoContribMax = (glfVlTetoINSS * glfAliquotaDescContrib / 100)
            snpINSS.Close()
        Else
            If Trim(mskvlBrutoINSS.Text) = "" Then
                glfVlTetoINSS = 0
            Else
                glfVlTetoINSS = CDbl(mskvlBrutoINSS.Text)
            End If

            ' A maximum discount already computed is kept; it is recomputed only when it is zero.
            If glfVlDescontoContribMax = 0 Then
                glfVlDescontoContribMax = (glfVlTetoINSS * glfAliquotaDescContrib / 100)
            End If
        End If


        txtVlBruto.Text = Format6(snpPagamento("vlBruto").Value, "0.00", 0, 0)
		txtnrDependentes.Text = snpPagamento("nrDependentes").Value
		' These gl*Ant fields keep the values as loaded, separately from the editable text.
		glfnrDependentesAnt = txtnrDependentes.Text
		txtvlPensao.Text = Format6(snpPagamento("vlPensao").Value, "0.00", 0, 0)
		txtvlAdiantamento.Text = Format6(snpPagamento("vlAdiantamento").Value, "0.00", 0, 0)
		txtvlBaseOutrasEmp.Text = Format6(snpPagamento("vlBaseOutrasEmpresas").Value, "0.00", 0, 0)
		glfvlBaseOutrasEmpresasAnt = snpPagamento("vlBaseOutrasEmpresas").Value
		txtVlDescontoContrib.Text = Format6(snpPagamento("vlDescontoContribuicao").Value, "0.00", 0, 0)
		glfVlDescontoContribAnt = snpPagamento("vlDescontoContribuicao").Value
		glfVlEmpresa = snpPagamento("vlINSSEmpresa").Value
		txtvlINSSEmpresa.Text = Format6(glfVlEmpresa, "0.00", 0, 0)
		txtvlIRRF.Text = Format6(snpPagamento("vlIRRF").Value, "0.00", 0, 0)
		txtAliquotaIRRF.Text = Format6(snpPagamento("vlAliquotaIRRF").Value, "0.00", 0, 0)
		txtvlLiquido.Text = Format6(snpPagamento("vlLiquido").Value, "0.00", 0, 0)
		txtvlContribuicaoIndividual.Text = Format6(snpPagamento("vlINSSIndividual").Value, "0.00", 0, 0)
		txtvlOutrasDeducoes.Text = Format6(snpPagamento("vlOutrasDeducoes").Value, "0.00", 0, 0)
		
		txtvlBaseIRRFAtual.Text = Format6(snpPagamento("vlBaseIRRF").Value, "0.00", 0, 0)
		txtvlDeducoesFrete.Text = Format6(snpPagamento("vlFrete").Value, "0.00", 0, 0)
		txtvlLiqCalculo.Text = Format6(snpPagamento("vlLiqCalculo").Value, "0.00", 0, 0)
		txtvlDeducoesMateriais.Text = Format6(snpPagamento("vlMateriais").Value, "0.00", 0, 0)
		txtAliquotaDescRAT.Text = Format6(snpPagamento("vlAliquotaRat").Value, "0.00", 0, 0)
		txtVlDescontoRAT.Text = Format6(snpPagamento("vlDescRat").Value, "0.00", 0, 0)
		mskvlBrutoINSS.Text = Format6(snpPagamento("vlBrutoInss").Value, "0.00", 0, 0)
		mskvlBrutoIRRF.Text = Format6(snpPagamento("vlBrutoIRRF").Value, "0.00", 0, 0)
		mskvlDespesasMateriais.Text = Format6(snpPagamento("vlDedDespesaMatlINSS").Value, "0.00", 0, 0)
		txtVlrISS.Text = Format6(snpPagamento("vlISS").Value, "0.00", 0, 0)
		txtVlrPIS.Text = Format6(snpPagamento("vlPIS").Value, "0.00", 0, 0)
		txtVlrIRPJ.Text = Format6(snpPagamento("vlIRPJ").Value, "0.00", 0, 0)
		txtVlrCofins.Text = Format6(snpPagamento("vlCofins").Value, "0.00", 0, 0)
		txtVlrCSLL.Text = Format6(snpPagamento("vlCsll").Value, "0.00", 0, 0)
		mskvlOutrasEntidades.Text = Format6(snpPagamento("vloutrasentidades").Value, "0.00", 0, 0)
		mskVlTxExpediente.Text = snpPagamento("VlTxExpediente").Value
		
		If Not supCreateRecordset("SELECT * " & vbNewLine & _
                    "FROM IR " & vbNewLine & _
                   "WHERE DtReferencia =#" & Format6("01/" & Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpWork) Then
			Screen6.MousePointer = VBRUN.vbDefault
			Exit Sub
		End If
		If snpWork.EOF Then
			supSMsgBox("Tabela de IRRF não cadastrada.", vbExclamation)
			snpWork.Close()
			LimpaForm()
			Exit Sub
		End If
		
		' If this query fails, snpPagamento and snpWork are closed before leaving.
		If Not supCreateRecordset("SELECT * " & vbNewLine & _
                    "FROM EntidadeExternaFormaPagamento " & vbNewLine & _
                   "WHERE cdFormaPagamento = " & Val(mskcdFormaPagamento.Text), _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpAux) Then
			snpPagamento.Close()
			snpWork.Close()
			Exit Sub
		End If
		
		' The dependent deduction is the per-dependent value times the dependent count, e.g.
		' 189.59 × 2 = 379.18. When the payment method does not deduct IRRF, txtvlDependente keeps
		' its previous text.
		If snpAux("inDescontaIRRF").Value Then
			picIRRF.Enabled = True
			
			txtvlDependente.Text = Format6(snpWork("vlDependente").Value * Val(txtnrDependentes.Text), "0.00", 0, 0)
		End If
		
		txtAliquotaINSSEmpresa.Text = Format6(snpAux("vlAliquotaINSSEmpresa").Value, "0.00", 0, 0)
		
		snpPagamento.Close()
		snpAux.Close()
		snpWork.Close()
		
		' Selects the entity's other payments in the same year and month. A row counts as "other"
		' when its gross value, sequence or date differs from the current payment. The gross value
		' is converted to dot-decimal form for the SQL text.
		If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                     "FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbNewLine & _
                    "WHERE (cdEntidade         =   {0})" & vbNewLine & _
                      "AND (YEAR(dtPagamento)  = ""{1}"")" & vbNewLine & _
                      "AND (MONTH(dtPagamento) = ""{2}"")" & vbNewLine & _
                      "AND (" & vbNewLine & _
                            "(vlBruto <>  {3}) " & vbNewLine & _
                            "OR (sqPagamento <> {4}) " & vbNewLine & _
                            "OR (dtPagamento <> #{5}#)" & vbNewLine & _
                          ")", Val(mskcdEntidade.Text), supDuplicaAspas(Year(mskDtPagamento.Text)), supDuplicaAspas(Month(mskDtPagamento.Text)), _
                          supConverteNumeroFormatoAmericano(txtVlBruto.Text), Val(msksqPagamento.Text), _
                          Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)), _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpAux) Then
			
			Screen6.MousePointer = VBRUN.vbDefault
			Exit Sub
			
		End If
		
		' The totals restart at zero and each row is added to the numeric value of the text, then
		' reformatted. glfvlBaseOutEmprOutrosPagto is reset but not accumulated in this loop.
		txtvlBaseIRRFOutros.Text = "0"
		txtvlIRRFOutrosPagtos.Text = "0"
		glfvlBaseOutEmprOutrosPagto = 0
		Do While Not snpAux.EOF
			txtvlBaseIRRFOutros.Text = Format6(txtvlBaseIRRFOutros.Text + snpAux("vlBaseIRRF").Value, "0.00", 0, 0)
			txtvlIRRFOutrosPagtos.Text = Format6(txtvlIRRFOutrosPagtos.Text + snpAux("vlIRRF").Value, "0.00", 0, 0)
			snpAux.MoveNext()
		Loop 
		snpAux.Close()
		
		' Element 0 of glfDescricaoValores stays unused and items start at index 1, so UBound6
		' equals the item count used for the grid rows.
		glfTotalPagto = 0
		ReDim glfDescricaoValores(0)
		If Not supCreateRecordset(String.Format("SELECT * " & vbNewLine & _
                     "FROM EntidadeExternaDescPagto" & vbNewLine & _
                    "WHERE cdEntidade  =  {0}" & vbNewLine & _
                      "AND dtPagamento = #{1}#" & vbNewLine & _
                      "AND sqPagamento =  {2}", Val(mskcdEntidade.Text), _
                      Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0), Val(msksqPagamento.Text)), _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpDescPagto) Then
			
			Screen6.MousePointer = VBRUN.vbDefault
			Exit Sub
			
		Else
			
			Do While Not snpDescPagto.EOF
				
				' The array grows by one slot per stored item, and the new last slot receives the
				' item's description and value.
				ReDim Preserve glfDescricaoValores(UBound6(glfDescricaoValores, 1) + 1)
				glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo1 = snpDescPagto("dsItem").Value
				glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo2 = snpDescPagto("vlItem").Value
				snpDescPagto.MoveNext()
				
			Loop 
			
			' With no stored breakdown, one item is built from the service description and the
			' gross value, so the grid always shows at least one row.
			If snpDescPagto.RecordCount = 0 Then
				ReDim Preserve glfDescricaoValores(UBound6(glfDescricaoValores, 1) + 1)
				glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo1 = txtdsServico.Text
				glfDescricaoValores(UBound6(glfDescricaoValores, 1)).campo2 = txtVlBruto.Text
				tgrDescricaoValores.Rows = UBound6(glfDescricaoValores, 1)
			End If
			
			tgrDescricaoValores.Rows = UBound6(glfDescricaoValores, 1)
			tgrDescricaoValores.Refresh(0)
			
			snpDescPagto.Close()
			
			' Order matters: the total comes from the array just built, then the expense check for
			' the payment method, then the net value.
			CalculaTotalPagto()
			
			VerificaDespesasFormaPagto(mskcdFormaPagamento.Text)
			
			calculaValorLiquido()
			
		End If
		
		' CDbl raises an error if the gross value text is empty.
		glfxVlBruto = CDbl(txtVlBruto.Text)
	
	End Sub
	
	''' <summary>
	''' Checks the entity code, then fills its name, glfcdpessoa and the rural-producer flag. Focus
	''' is sent back when the code is empty or unknown.
	''' </summary>
	Public Sub mskCdEntidade_Leave()
		Dim snpAux As DAORecordset
		
		Try 
			If Not supValidaCampo(mskcdEntidade) Then Exit Sub
			
			If Not supCampoPreenchido(mskcdEntidade) Then
				supVoltaCampo(mskcdEntidade)
				Exit Sub
			End If
			
			mskcdEntidade.Description = BuscaDescricao("ENTIDADEEXTERNAOUTROS", mskcdEntidade.Text, "cdEntidade", "nmEntidade", "")
			
			' glfcdpessoa is set before the existence check; for an unknown entity the lookup
			' gives an empty value, which Val turns into 0.
			glfcdpessoa = Val(BuscaDescricao("ENTIDADEEXTERNAOUTROS", mskcdEntidade.Text, "cdEntidade", "cdPessoa", ""))
			
			If mskcdEntidade.Description = "" Then
				supSMsgBox("Entidade não cadastrada.", vbExclamation)
				supVoltaCampo(mskcdEntidade)
				Exit Sub
			End If
			
			If Not supCreateRecordset("SELECT inProdutorRural " & vbNewLine & _
                            "FROM ENTIDADEEXTERNAOUTROS" & vbNewLine & _
                           "WHERE cdEntidade = " & Val(mskcdEntidade.Text), _
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpConsulta, glbPlataforma, snpAux) Then
				
				' If the query fails, the entity is treated as not a rural producer.
				glfProdutorRural = False
				Exit Sub
				
			Else
				
				' The stored flag is compared with -1, the numeric value of True; any other value
				' counts as False.
				If snpAux("inProdutorRural").Value = -1 Then
					glfProdutorRural = True
				Else
					glfProdutorRural = False
				End If
				
				snpAux.Close()
				
			End If
			
		Catch e As Exception
			
			' Any error is passed to supTrataErro with the Err object instead of leaving the
			' event.
			supTrataErro(Err, Nothing)
			
		End Try
	
	End Sub
	
	''' <summary>
	''' The branch code is required. Its name comes from LeituraFilial, and an empty name means the
	''' branch is not registered, so focus returns to the field.
	''' </summary>
	Public Sub mskcdFilialPagamento_Leave()
		
		Try 
			If Not supValidaCampo(mskcdFilialPagamento) Then Exit Sub
			
			If mskcdFilialPagamento.Text = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
				supVoltaCampo(mskcdFilialPagamento)
				Exit Sub
			End If
			
			mskcdFilialPagamento.Description = LeituraFilial(mskcdFilialPagamento.Text)
			
			If mskcdFilialPagamento.Description = "" Then
				supSMsgBox("Filial não cadastrada.", vbExclamation)
				supVoltaCampo(mskcdFilialPagamento)
			End If
			
		Catch e As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
	
	End Sub
End Class
