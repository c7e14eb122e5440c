Public Module modControlesContrato

	''' <summary>
	''' Operações que podem gerar registro na tabela FDFM
	''' </summary>
	''' <param name="parEvento"></param>
	''' <param name="parValor"></param>
	''' <param name="parDtAnoEmissao"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FugPodeContabilizarContrato(ByVal parEvento As GARMETIX.Financeira.Dominio.enumEngrenagem, ByVal parValor As Decimal, ByVal parDtAnoEmissao As Integer) As Boolean
		' Only these commitment and settlement events and their reversals can post a contract
		' entry. Every other event gives False whatever the value.
		If parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.CP_EMPENHAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.CP_EMPENHAR_RESTO_A_PAGAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.CP_LIQUIDAR_RESTO_A_PAGAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.CP_LIQUIDAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.ESTORNO_CP_LIQUIDAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.CP_LIQUIDAR_EXTRA_ORCAMENTARIO_CUSTODIA _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.ESTORNO_CP_EMPENHAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.ESTORNO_CP_EMPENHAR_RESTO_A_PAGAR _
		 Or parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.ESTORNO_CP_LIQUIDAR_RESTO_A_PAGAR _
		 Then
			If parValor > 0 Then
				' Only a positive value can post. For an allowed event, an emission year that
				' FugDesconsideraContratosEmpenhosRestos excludes still gives False.
				Return Not FugDesconsideraContratosEmpenhosRestos(parDtAnoEmissao)
			End If
		End If

		' Zero or negative values, and events not listed, fall through to here.
		Return False

	End Function

	Public Function FugDesconsideraContratosEmpenhosRestos(ByVal pardtAnoEmissao As Integer) As Boolean
		'A partir de 2021 MG não considera contratos advindos de empenhos restos a pagar processados não pgtos.
		If glbUFPrefeitura = "RO" AndAlso pardtAnoEmissao > 0 AndAlso pardtAnoEmissao < 2021 Then
			' Returns True only for RO, MG, RJ and PR with an emission year from 1 to 2020. A year
			' of 0 or less is never excluded, and other states never are. For example, MG 2020
			' gives True and MG 2021 gives False.
			Return True
		ElseIf glbUFPrefeitura = "MG" AndAlso pardtAnoEmissao > 0 AndAlso pardtAnoEmissao < 2021 Then
			Return True
		ElseIf glbUFPrefeitura = "RJ" AndAlso pardtAnoEmissao > 0 AndAlso pardtAnoEmissao < 2021 Then
			Return True
		ElseIf glbUFPrefeitura = "PR" AndAlso pardtAnoEmissao > 0 AndAlso pardtAnoEmissao < 2021 Then
			Return True
		End If

		Return False
	End Function

	''' <summary>
	''' Desconsidera para EU o reemissão de empenho (no SIOFI é dada baixa da conta de despesa orçamentária)
	''' </summary>
	''' <param name="parEvento"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FugDesconsideraLancamentosContaCorrenteContratos(ByVal parEvento As GARMETIX.Financeira.Dominio.enumEngrenagem) As Boolean

		If fugHabilitaContrato() Then
			If (glbUFPrefeitura = "RO" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "MG" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "RJ" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "PR" AndAlso glbExercicio = 2021) Then
				If parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_COM_SALDO _
				   OrElse parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_SEM_SALDO _
					OrElse parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_ANULACAO_RESTO_A_PAGAR _
				   OrElse parEvento = GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_INSCRICAO_RESTO_A_PAGAR Then
					Return True
				End If
			End If
		End If

		Return False

	End Function

	''' <summary>
	''' Solicitado em todas as telas que listam saldos TCE.
	''' </summary>
	''' <param name="parTabelaMovimentoCCTCE"></param>
	''' <param name="parTabelaMovimento"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function FugObterSQLDesconsideraLancamentoContaCorrenteContratos(ByVal parTabelaMovimentoCCTCE As String, ByVal parTabelaMovimento As String) As String

		If fugHabilitaContrato() Then
			If (glbUFPrefeitura = "RO" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "MG" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "RJ" AndAlso glbExercicio = 2021) _
			   OrElse (glbUFPrefeitura = "PR" AndAlso glbExercicio = 2021) Then
				' Both parameters are pasted into the SQL text as table aliases, so they must
				' match aliases in the caller's query. When the state and exercise do not match,
				' the result stays Nothing, which VB concatenation treats as empty.
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = ""
				' The result is a predicate that keeps a row when its current account is not the
				' contract account, or when its fact is not one of the listed events. It removes
				' only rows that match both. With MG and aliases CC and M, this gives " AND (
				' CC.cdContaCorrenteTCE <> 98 OR M.idFatoContabil NOT IN (...)".
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					" AND ("
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("      {0}.cdContaCorrenteTCE <> {1} OR", parTabelaMovimentoCCTCE, FugRetornaCodigoContaCorrenteContrato)
				'Se temos a tabela movimento não desconsideramos ela. Estar desconsiderando somente porque o cod de conta é de contrato.
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("      {0}.idFatoContabil NOT IN (", parTabelaMovimento)
				' GetHashCode is used here to get each event's numeric code for the IN list.
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0},", GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_COM_SALDO.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0},", GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_SEM_SALDO.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0},", GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_ANULACAO_RESTO_A_PAGAR.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0},", GARMETIX.Financeira.Dominio.enumEngrenagem.PC_REEMISSAO_EMPENHO_INSCRICAO_RESTO_A_PAGAR.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0},", GARMETIX.Financeira.Dominio.enumEngrenagem.CONTRATO_INSERIR.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					String.Format("                {0})", GARMETIX.Financeira.Dominio.enumEngrenagem.CONTRATO_ESTORNAR_VINCULO_EMPENHO.GetHashCode)
				FugObterSQLDesconsideraLancamentoContaCorrenteContratos = FugObterSQLDesconsideraLancamentoContaCorrenteContratos &
					"     )"
			End If
		End If

	End Function

	''' <summary>
	''' Habilita contrato conforma UF, utilize este SUPER PARA UTILIZAR SUA VARIAVEL para controle
	''' </summary>
	''' <param name="parDesconsideraExercicio"></param>
	''' <returns></returns>
	Public Function fugHabilitaContrato(ByVal parDesconsideraExercicio As Boolean) As Boolean
		' SP and ES are always enabled, RO and MG from exercise 2021, and RS and SC from 2019.
		' parDesconsideraExercicio lifts the year limit only for RS and SC. Every other state
		' gives False.
		If glbUFPrefeitura = "SP" _
		  OrElse glbUFPrefeitura = "ES" _
		  OrElse (glbUFPrefeitura = "RO" AndAlso glbExercicio >= 2021) _
		  OrElse (glbUFPrefeitura = "MG" AndAlso glbExercicio >= 2021) Then
			fugHabilitaContrato = True
		ElseIf glbUFPrefeitura = "RS" Then
			fugHabilitaContrato = parDesconsideraExercicio OrElse glbExercicio >= 2019
		ElseIf glbUFPrefeitura = "SC" Then
			fugHabilitaContrato = parDesconsideraExercicio OrElse glbExercicio >= 2019
		Else
			fugHabilitaContrato = False
		End If


	End Function

	Public Function fugHabilitaContrato() As Boolean
		fugHabilitaContrato = fugHabilitaContrato(False)
	End Function


	Public Function FugRetornaCodigoContaCorrenteContrato() As Integer
		Select Case glbUFPrefeitura
			Case "ES" : FugRetornaCodigoContaCorrenteContrato = 28
			Case "RS", "MG", "RJ", "PR" : FugRetornaCodigoContaCorrenteContrato = 98
			Case "SC", "RO" : FugRetornaCodigoContaCorrenteContrato = 14
			Case "SP" : FugRetornaCodigoContaCorrenteContrato = 25
			' States with no mapping get 0.
			Case Else : FugRetornaCodigoContaCorrenteContrato = 0
		End Select
	End Function

	Public Function FugValidaContratoMesmoNumeroOutraUGFornecedor() As Boolean
		' True for every state except RS and SC, including states not listed anywhere in this
		' module.
		FugValidaContratoMesmoNumeroOutraUGFornecedor = glbUFPrefeitura <> "RS" AndAlso glbUFPrefeitura <> "SC"
	End Function

	Public Function FugObterRestricaoSQLContratoDuplicado() As String
		FugObterRestricaoSQLContratoDuplicado = ""

		' The fragment refers to the fixed aliases B and C, so the caller's query must use them
		' for the two rows being compared. For states not listed, the result is empty and adds no
		' restriction.
		If glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "PR" Then
			FugObterRestricaoSQLContratoDuplicado = FugObterRestricaoSQLContratoDuplicado & "  AND ( (NOT (B.idSequenciaEmpenhoUG = 2 and B.idTipoInstituicao <> 1) AND NOT (C.idSequenciaEmpenhoUG = 2 and C.idTipoInstituicao <> 1))  "
			FugObterRestricaoSQLContratoDuplicado = FugObterRestricaoSQLContratoDuplicado & "    AND (NOT (B.idSequenciaEmpenhoUG = 1 and B.idTipoInstituicao  = 1) AND NOT (C.idSequenciaEmpenhoUG = 1 and C.idTipoInstituicao = 1)))  "
		ElseIf glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "RO" Then
			FugObterRestricaoSQLContratoDuplicado = FugObterRestricaoSQLContratoDuplicado & "  AND ( (NOT (B.idSequenciaEmpenhoUG = 2 and B.idTipoInstituicao <> 1) AND NOT (C.idSequenciaEmpenhoUG = 2 and C.idTipoInstituicao <> 1))) "
		End If

	End Function

	Public Function FugProcessoCompraObrigatorioContrato() As Boolean
		FugProcessoCompraObrigatorioContrato = glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "RO" OrElse glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "PR"
	End Function

	''' <summary>
	''' Não permite troca de contrato ou emissão de NL sem contrato
	''' </summary>
	''' <param name="parCodigoUnidadeGestora"></param>
	''' <param name="parAnoEmissao"></param>
	''' <param name="parNumeroEmpenho"></param>
	''' <param name="parValorJaLiquidado"></param>
	''' <returns></returns>
	Public Function FugBloqueiaTrocaContratoReemissaoEmpenho(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parValorJaLiquidado As Decimal,
														ByVal parNumeroContrato As String, ByVal parAnoContrato As Short) As Boolean

		'Valida contrato exigido somente a partir de 2021
		If (parAnoEmissao = 2021 AndAlso glbUFPrefeitura = "MG") _
		  OrElse (parAnoEmissao = 2021 AndAlso glbUFPrefeitura = "RJ") OrElse (parAnoEmissao = 2021 AndAlso glbUFPrefeitura = "PR") Then
			' A True result blocks the operation. For MG, RJ and PR in 2021, a non-blank contract
			' number that is not found returns False before any of the settled-value checks below.
			If Not String.IsNullOrWhiteSpace(parNumeroContrato) AndAlso CType(New GARMETIX.Financeira.CP.Aplicacao.ContratoServico(False), GARMETIX.Financeira.CP.Aplicacao.IContratoServico).Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, glbDataBasePAODBC, glbDatabasemvtoODBC) Is Nothing Then
				Return False
			End If
		End If

		'Se pode liquidar não fará controle aqui. Se tem liquidações, considera como estorno de reforço e deve obrigar informantar o contrato.
		If parValorJaLiquidado > 0 Then
			' With any amount already settled, these six states always block.
			If glbUFPrefeitura = "SP" Or glbUFPrefeitura = "ES" OrElse glbUFPrefeitura = "RO" OrElse glbUFPrefeitura = "MG" OrElse glbUFPrefeitura = "RJ" OrElse glbUFPrefeitura = "PR" Then
				Return True
			End If
		End If

		If parValorJaLiquidado > 0 AndAlso String.IsNullOrWhiteSpace(parNumeroContrato) Then
			' This is true unless the state is RS and the exercise is 2020. Outside that case, a
			' settled commitment with no contract number blocks.
			If GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura <> "RS" OrElse GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio <> 2020 Then
				Return True
			End If
		End If

		'Liberado revisão somente com novo contrato informado
		If Not String.IsNullOrWhiteSpace(parNumeroContrato) AndAlso (CType(New GARMETIX.Financeira.Aplicacao.EmpenhoServico(False), GARMETIX.Financeira.Aplicacao.IEmpenhoServico).ExisteMovimentoContrato(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, 0, glbDatabasemvtoODBC) OrElse (GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "RS" AndAlso GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio = 2020)) Then
			Return True
		End If

		Return False

	End Function

	Public Function FugPodeContabilizarEstornoLiquidacaoContrato(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoEmissao As Short, ByVal parNumeroEmpenho As String, ByVal parNumeroSequenciaLiquidacao As Integer) As Boolean
		Dim servicoEmpenho As GARMETIX.Financeira.Aplicacao.IEmpenhoServico = New GARMETIX.Financeira.Aplicacao.EmpenhoServico(False)
		' Outside these state and exercise pairs, a reversal always posts. Inside them, it posts
		' only when that settlement sequence has contract movement.
		If (GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "RS" AndAlso glbExercicio = 2020) OrElse (GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "MG" AndAlso glbExercicio = 2021) _
			OrElse (GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "RJ" AndAlso glbExercicio = 2021) _
			OrElse (GARMETIX.Financeira.Utils.ParametrosSistema.UFPrefeitura = "PR" AndAlso glbExercicio = 2021) Then

			If servicoEmpenho.ExisteMovimentoContrato(parCodigoUnidadeGestora, parAnoEmissao, parNumeroEmpenho, parNumeroSequenciaLiquidacao, glbDatabasemvtoODBC) = False Then
				Return False
			End If

		End If


		Return True

	End Function

	''' <summary>
	''' Na liquidação direta não faz considerações de contratos mas, teria erro ao contabilizar por que a liquidação ainda não está commitada. (A
	'''  não ser que foi autorizada a liquidação e ainda não foi contabilizada
	''' </summary>
	''' <returns></returns>
	Public Function FugValidarMensagemContratoExiste(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoContrato As Short, ByVal parNumeroContrato As String, ByVal parEstorno As Boolean) As Boolean
		' AndAlso binds tighter than OrElse, so the three state tests form one group. The contract
		' lookup runs only for MG, RJ or PR in exercise 2021, with contract control on, a nonzero
		' year, a non-blank number and no reversal.
		If fugHabilitaContrato() = False OrElse parAnoContrato = 0 OrElse String.IsNullOrWhiteSpace(parNumeroContrato) _
			OrElse (glbUFPrefeitura <> "MG" OrElse glbExercicio <> 2021) _
			   AndAlso (glbUFPrefeitura <> "RJ" OrElse glbExercicio <> 2021) _
			   AndAlso (glbUFPrefeitura <> "PR" OrElse glbExercicio <> 2021) _
			OrElse parEstorno Then
			Return True
		Else
			If CType(New GARMETIX.Financeira.CP.Aplicacao.ContratoServico(False), GARMETIX.Financeira.CP.Aplicacao.IContratoServico).Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, glbDataBasePAODBC, glbDatabasemvtoODBC) Is Nothing Then
				' This validation also shows a message box as a side effect, so call it only where
				' a UI is present.
				SULibrary.modSULIB.supSMsgBox("Empenho vinculado a contrato inexistente. É necessário realizar o cadastro do contrato para prosseguir com a operação.", MsgBoxStyle.Information)
				Return False
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Valida se o mês de assinatura do contrato está bloqueado, em relação ao primeiro saldo
	''' </summary>
	''' <param name="parCadastroNovo"></param>
	''' <param name="parDataAssinatura"></param>
	''' <returns></returns>
	Public Function FugValidarAssinaturaContratoMesBloqueado(ByVal parCadastroNovo As Boolean, ByVal parDataAssinatura As DateTime) As Boolean
		' True only for a new registration signed in the current exercise, and only in SP or RO.
		If parCadastroNovo AndAlso parDataAssinatura.Year = glbExercicio AndAlso (glbUFPrefeitura = "SP" OrElse glbUFPrefeitura = "RO") Then
			Return True
		End If

		Return False
	End Function

	''' <summary>
	''' Deve ser validado o credor e UG do contrato
	''' </summary>
	''' <param name="parCodigoUnidadeGestora"></param>
	''' <param name="parAnoContrato"></param>
	''' <param name="parNumeroContrato"></param>
	''' <returns></returns>
	Public Function FugDeveValidarCredorContrato(ByVal parCodigoUnidadeGestora As Short, ByVal parAnoContrato As Short, ByVal parNumeroContrato As String) As Boolean
		Dim contrato As GARMETIX.Financeira.CP.Aplicacao.IContratoServico = New GARMETIX.Financeira.CP.Aplicacao.ContratoServico(False)
		' AndAlso short-circuits, so the contract lookup runs only after the enablement, year and
		' number checks pass.
		Return fugHabilitaContrato() AndAlso parAnoContrato > 0 AndAlso Not String.IsNullOrWhiteSpace(parNumeroContrato) _
			AndAlso contrato.Obter(parCodigoUnidadeGestora, parAnoContrato, parNumeroContrato, glbDataBasePAODBC, glbDatabasemvtoODBC) IsNot Nothing
	End Function

	''' <summary>
	''' Bloqueio de cadastro número do contrato com caracteres diversos nas UF RJ
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function FunPermiteCaracteresDiversosNumeroContrato() As Boolean
		Return glbUFPrefeitura = "RJ"
	End Function

	''' <summary>
	''' Bloqueio de cadastro número do contrato com caracteres somente numericos em UF RS ou PR
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function FunPermiteSomenteNumerosContrato() As Boolean
		Return glbUFPrefeitura = "RS" OrElse glbUFPrefeitura = "PR"
	End Function

	Private Function FunValidarCaracterPermitido(ByVal parKeyAscii As Short, parCaracteresPermitidos As String) As Boolean
		' Convert.ToChar on a negative Short throws OverflowException. Uppercasing lets lowercase
		' letters, including accented ones, match the uppercase lists.
		Dim leCaracter As String = Convert.ToChar(parKeyAscii)
		Return parCaracteresPermitidos.Contains(leCaracter.ToUpper)
	End Function

	Private Function FunCaracterDiverso(ByVal parKeyAscii As Short) As Boolean

		'Caracteres permitidos do sistema
		If parKeyAscii = 8 Then
			Return True
		End If

		'Filtro para UF Rio de Janeiro
		If FunPermiteCaracteresDiversosNumeroContrato() Then
			' Only RJ accepts these extra characters. Every other state rejects them.
			Return FunValidarCaracterPermitido(parKeyAscii, " -./ÀÁÂÃÈÉÊÌÍÎÒÓÔÕÙÚÛÇ")
		End If

		Return False
	End Function

	Private Function FunCaracterNumerico(ByVal parKeyAscii As Short) As Boolean
		Return FunValidarCaracterPermitido(parKeyAscii, "0123456789")
	End Function

	Private Function FunCaracterLetra(ByVal parKeyAscii As Short) As Boolean
		Return FunValidarCaracterPermitido(parKeyAscii, "ABCDEFGHIJKLMNOPQRSTUVWXYZ")
	End Function

	''' <summary>
	''' Verifica se o caracter informado por tecla é valido. 
	'''	Conforme so caracteres permitido pela unidade.
	''' Deve ser usado na rotina Txt e "Nao regra de negócio deve utilizar esta rotina."
	''' </summary>
	''' <param name="parKeyAscii">Identificador do caracter (KeyPress.KeyAscii)</param>
	''' <remarks></remarks>
	Public Sub SugTrataKeyPressMaskContrato(ByRef parKeyAscii As Short)

		'Filtro para UF Rio Grande do Sul
		If FunPermiteSomenteNumerosContrato() Then
			modFuncoesGerais.sugInputNumerico(parKeyAscii)
			Return
		End If

		'Caracter numerico ?
		If FunCaracterNumerico(parKeyAscii) Then Exit Sub

		'Caracter Letra ?
		If FunCaracterLetra(parKeyAscii) Then Exit Sub

		'Caracter diverso ?
		If FunCaracterDiverso(parKeyAscii) Then Exit Sub

		'Invalida caracter digitado
		parKeyAscii = 0

	End Sub

	''' <summary>
	''' Parametrizado máscara de numero contrato por UF
	''' </summary>
	''' <returns>Retorna tamanho maximo de caracteres</returns>
	Public Function FugTamanhoMaximoCampoContrato() As Integer
		' Maximum lengths are 16 for RJ, 9 for PR and 12 for all other states, and they should
		' stay consistent with the characters each state accepts.
		Select Case glbUFPrefeitura
			Case "RJ"
				FugTamanhoMaximoCampoContrato = 16
			Case "PR"
				FugTamanhoMaximoCampoContrato = 9
			Case Else
				FugTamanhoMaximoCampoContrato = 12
		End Select
	End Function

End Module
