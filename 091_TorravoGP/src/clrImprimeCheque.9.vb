Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUTreeView
Imports SUFormatacaoST
Imports System.Security.Permissions


Partial Public Class clrImprimeCheque
	Inherits SUControlador
	
	
	
#Region "Declarações"
	
	Dim dadosSelecaoFuncionario As New Seleciona
	
	Dim locPrimeiroExtenso As String = "" 'Armazena o 1º bloco de caracteres no Extenso
	Dim locSegundoExtenso As String = "" 'Armazena o 2º bloco de caracteres no Extenso
	Dim locRetorno As String = "" 'Armazena o Bloco de caracteres no Extenso que foi dividido na 30º posição
	
	Dim locVlExtenso As String = "" 'Recebe o VB.Val do valor a ser gravado
	Dim locExtenso As String = "" 'Recebe o Extenso já dividido com a função VALOR para verificar a prox letras
	
	Dim locPriLinhaExtenso As String = "" 'Armazena a 1º linha em extenso
	Dim locSegLinhaExtenso As String = "" 'Armazena a 2º linha em extenso
	
	Dim locDataCompetencia As String = "" 'Pega o ANO DA DATA INICIAL E FINAL PARA GERAR NO PLANO DE COMUNICAÇÃO
	
	Dim locSqlCadastro As String = "" 'Armazena a Sql da tabela Cadastro('FUNCIONÁRIO')
	
	Dim locMascara As String = "" ' Políticas de Conferência de Horas
	Dim locHorarioDiario As String = "" ' Políticas de Conferência de Horas
	Dim locHorarioSemanal As String = "" ' Políticas de Conferência de Horas
	Dim locDescansoSemanal As String = "" ' Políticas de Conferência de Horas
	Dim locTextoHorarioSemanal As String = "" ' Políticas de Conferência de Horas
	
	Dim locNomeTabela As String = ""
	
	Public WithEvents txtCaracterValor As SUControls.ISUMask
	Public WithEvents txtCaracterExtenso As SUControls.ISUMask
	
#End Region
	
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
#Region "Rotinas"
	
	''' <summary>
	''' Runs once per cheque, with locQuantidadeCheques as the current cheque number, and must run
	''' for cheque 1 first: that call stores locValorCheque and locDiferenca in class fields, and
	''' later calls reuse them.
	''' </summary>
	Private Sub VerificaValores()
		If optTipoPagamento_000.Value = True Then
			locValorCheque = snpSelecao("vlParcela").Value
		ElseIf optTipoPagamento_001.Value = True Then
			If optTipoDivisao_000.Value = True Then
				'Divisão por número
				If locQuantidadeCheques = 1 Then ' PRIMEIRA QUANTIDADE - LOCVALORCHEQUE RECEBE A DIVISÃO DO VALOR DA PARCELA PELA QUANT. INFORMADAD PARA O TRATO FOLHA
					' Splits evenly to two decimals, e.g. 100 over 3 cheques gives 33.33 each.
					locValorCheque = VB6Methods.Format6(snpSelecao("vlParcela").Value / Val(mskQuantidadeCheques.Text), "############.##", 0, 0)
					
					Dim vlSubParcela As System.Decimal : vlSubParcela = locValorCheque * Val(mskQuantidadeCheques.Text)
					
					' The rounding remainder, e.g. 100 - 33.33 * 3 = 0.01, is kept for the last
					' cheque only.
					locDiferenca = snpSelecao("vlParcela").Value - vlSubParcela
				Else
					' Only the last cheque changes value, so with 3 cheques of 100 the last one is
					' 33.34.
					If locQuantidadeCheques = mskQuantidadeCheques.Text Then
						'SOMA A DIFERENÇA COM A ÚLTIMA QUANTIDADE(SE FOR MAIOR QUE 2) DO GRID
						locValorCheque = locValorCheque + locDiferenca
					End If
				End If
				
			ElseIf optTipoDivisao_001.Value = True Then
				'DIVISÃO POR VALOR
				'SE O VALOR DA PARCELA FOR MENOR QUE O VALOR DO CHEQUE INFORMADO
				If snpSelecao("vlParcela").Value < Val(VB6Methods.Format6(mskValorCheque.Text, "############.##", 0, 0)) Then
					locValorCheque = snpSelecao("vlParcela").Value 'valor do cheque recebe o valor do primeiro funcionário do grid
					locQuantidadeCheques = 1 'quantidade de cheques recebe 1
					' The count box is overwritten so that the recorded quantity matches the
					' single cheque.
					mskQuantidadeCheques.Text = "1" 'O TEXT DO LUGAR RECEBE UM PARA GRAVAR NA TABELA
				Else
					If locQuantidadeCheques = 1 Then 'SE A QUANTIDADE DE CHEQUES FOR IGUAL A UM (1)
						' Number of whole cheques, e.g. 1050 at 300 each gives 3. Being Short, a
						' quotient above 32767 raises OverflowException.
						Dim locDivisaoInt As Short : locDivisaoInt = Int(snpSelecao("vlParcela").Value / Val(VB6Methods.Format6(mskValorCheque.Text, "############.##", 0, 0)))
						
						Dim vlSubParcela As System.Decimal : vlSubParcela = locDivisaoInt * Val(VB6Methods.Format6(mskValorCheque.Text, "############.##", 0, 0))

						' What the whole cheques leave over, e.g. 1050 - 900 = 150.
						locDiferenca = snpSelecao("vlParcela").Value - vlSubParcela
						
						'SE O VALOR MINIMO ESTIVER FILTRADO, VERIFICA SE EXISTE UM VALOR A SER PAGO
						If mskValorMinimo.Text = "" Then
							' An empty minimum is set to "0" because comparing a Double with ""
							' throws InvalidCastException.
							mskValorMinimo.Text = "0"
						End If
						'SE A Diferença for MAIOR que o VALOR MINIMO INFORMADO NA APLICAÇÃO
						If locDiferenca >= mskValorMinimo.Text Then
							' The remainder gets its own cheque, e.g. 150 with a minimum of 100
							' gives 4 cheques. The count box set here becomes the last cheque
							' number tested below.
							mskQuantidadeCheques.Text = CStr(locDivisaoInt + 1) 'QUANTIDADE É + 1
						Else
							'SE NÃO HOUVER UM RESTO(DIFERENÇA MAIOR OU AUSENTE) - CALCULO BATE, TODOS OS CHEQUES GERADOS SÃO IGUAIS
							mskQuantidadeCheques.Text = CStr(locDivisaoInt)
						End If
						' Every cheque before the last pays the entered cheque value.
						locValorCheque = mskValorCheque.Text
					Else
						If locQuantidadeCheques = mskQuantidadeCheques.Text Then
							'SE A DIFERENÇA FOR MAIOR HAVER VAI RECEBER UMA NOVA QUANTIDADE DE PARCELA
							If locDiferenca >= mskValorMinimo.Text Then
								locValorCheque = locDiferenca
							Else
								locValorCheque = locValorCheque + locDiferenca
							End If
						End If
					End If
				End If
			End If
		End If
	End Sub
	
#End Region
	
#Region "Controles"
#Region "optTipoImpressao_000"
	''' <summary>
	''' Leaving the print option switches the screen to print mode: recovery fields are disabled and
	''' general fields enabled. Nothing changes if validation fails.
	''' </summary>
	Public Sub optTipoImpressao_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		Try
			
			If supValidaCampo(optTipoImpressao_000) = False Then
				Exit Sub
			End If
			
			DesabilitaRecuperacao()
			HabilitaGeral()
			
		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
#End Region
	
#Region "optTipoImpressao_001"
	''' <summary>
	''' Leaving the recovery option does the reverse of the print option: general fields are
	''' disabled and recovery fields enabled.
	''' </summary>
	Public Sub optTipoImpressao_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		Try
			
			If supValidaCampo(optTipoImpressao_001) = False Then
				Exit Sub
			End If
			
			DesabilitaGeral()
			HabilitaRecuperacao()

		Catch excecao As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
		
	End Sub
#End Region

#Region "optTipoDivisao_000"
	Public Sub optTipoDivisao_000_Click()
		
		'Habilita campo de quantidade de cheque
		HabilitaQuantidadeCheque()
		
		'Desabilita campo de valor
		DesabilitaValorCheque()
		
	End Sub
	
	Public Sub optTipoDivisao_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		' Leave repeats what Click does, but only once the option passes validation.
		If supValidaCampo(optTipoDivisao_000) Then
			
			'Habilita campo de quantidade de cheque
			HabilitaQuantidadeCheque()
			
			'Desabilita campo de valor
			DesabilitaValorCheque()
			
		End If
		
	End Sub
#End Region
	
#Region "optTipoDivisao_001"
	Public Sub optTipoDivisao_001_Click()
		
		'Habilita campo de valor
		HabilitaValorCheque()
		
		'Desabilita campo de quantidade de cheque
		DesabilitaQuantidadeCheque()
		
	End Sub
	
	Public Sub optTipoDivisao_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		If supValidaCampo(optTipoDivisao_001) Then
			
			'Habilita campo de valor
			HabilitaValorCheque()
			
			'Desabilita campo de quantidade de cheque
			DesabilitaQuantidadeCheque()
		End If
		
	End Sub
#End Region
	
#Region "optTipoPagamento_000"
	Public Sub optTipoPagamento_000_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		If supValidaCampo(optTipoPagamento_000) = False Then
			Exit Sub
		End If
		
	End Sub
#End Region
	
#Region "optTipoPagamento_001"
	
	Public Sub optTipoPagamento_001_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		If supValidaCampo(optTipoPagamento_001) = False Then
			Exit Sub
		End If
		
	End Sub
#End Region
	
#End Region
End Class
