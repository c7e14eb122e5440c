' Collects liquidation entries for empenhos in an in-memory clsContainer, sends them to the CP
' through clsIntegrador, then records each entry in MOVIMENTOLIQUIDACAOEMP. InsereLiquidacao
' normalises the empenho number, merges entries that share a key and flags movements tied to an
' earlier financial year. GravaLiquidacao groups adjacent entries and sends one CP command per
' group. It copies the protocol and sequence the CP returns back onto the entries, then inserts
' them into the table. The collected rows persist between calls, so callers use
' InicializaLancamentos to start a new batch, and BuscaTotalLiquidado reflects only rows that
' already carry a CP answer.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports [AS].Comum

''' <summary>
'''
''' Classe responsável por gerar o envio dos dados da Liquidação utilizado por outros sistemas (CP).
'''
''' </summary>
Public Class clsLiquidacaoEmpenhos
	''' <summary>
	''' Holds the latest failure message for the caller; it is only assigned on failure paths, so
	''' after a successful call it can still hold an earlier message.
	''' </summary>
	Private locMsgRetorno As String = ""
	''' <summary>
	''' Working set of pending entries shared by every method: InsereLiquidacao fills it,
	''' GravaLiquidacao and AtualizaLancamentoCP read and update it, and the Busca functions sum it.
	''' </summary>
	Private locDadosEmpenhos As New clsContainer

	''' <summary>
	''' Defines the row layout once, from New; every FieldByName lookup in the class depends on
	''' these names existing.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		locDadosEmpenhos.AddField("CdUG", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("cdItem", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("dtAnoEmpenho", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("nrEmpenho", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("dtMovimento", enuContainerDataType.dtAsDate)
		locDadosEmpenhos.AddField("vlMovimento", enuContainerDataType.dtAsCurrency)
		locDadosEmpenhos.AddField("nrProtocoloEntrega", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("nrSequenciaEstorno", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("chMovimentoCP", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("inConferencia", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("inLiqAutomatica", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("inConsumoImediato", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("nrProtocoloEstorno", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("dsHistorico", enuContainerDataType.dtAsstring)
		locDadosEmpenhos.AddField("nrSequenciaEmLiquidacao", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("chMovimento", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("chMovimentoReferencia", enuContainerDataType.dtAsInteger)
		locDadosEmpenhos.AddField("inMovimentoRestos", enuContainerDataType.dtAsByte)
		locDadosEmpenhos.AddField("inMovimentoRestosSequenciaALiquidar", enuContainerDataType.dtAsByte)
		locDadosEmpenhos.AddField("CdContaContabil", enuContainerDataType.dtAsInteger)
	End Sub

	Private Sub Class_Finalize()
		locDadosEmpenhos = Nothing
	End Sub

	''' <summary>
	''' Clears all pending entries; GravaLiquidacao does not empty the container, so without this a
	''' second batch would resend and reinsert the first.
	''' </summary>
	Public Sub InicializaLancamentos()
		locDadosEmpenhos.DeleteAll()
	End Sub

	Public ReadOnly Property MsgRetorno As String
		Get
			MsgRetorno = locMsgRetorno
		End Get
	End Property

	''' <summary>
	''' True as soon as any entry is queued, whether or not it has been sent to the CP yet.
	''' </summary>
	Public ReadOnly Property GerouLancamentos() As Boolean
		Get
			GerouLancamentos = locDadosEmpenhos.Count > 0
		End Get
	End Property

	''' <summary>
	''' Returns True when the entry was merged or added; on a badly formed empenho number or a
	''' runtime error it returns False with the reason in MsgRetorno.
	''' </summary>
	Public Function InsereLiquidacao(parnrEmpenho As String, parDtAnoEmpenho As Int16, parCdItem As Integer, parVlMovimento As Decimal, parDtMovimento As Date, parcdUG As Integer, parHistorico As String, parinConferencia As String, parNrSequenciaEstorno As Integer, parProtocoloEstorno As String, parChMovimentoEstornado As Integer, parNrSeqEmLiquidacao As Integer, parChMovtoReferencia As Integer) As Boolean
		Dim nrEmpenho As String
		Dim locAcumulouValor As Boolean
		Dim CdClasseReduzido As Integer
		Dim CdContaContabil As Integer

		On Error GoTo Trata_Erro

		InsereLiquidacao = False


		' Reduces the empenho number to six characters padded on the left with "0": for
		' "123/2023", InStr finds "/" at 4, so Mid keeps "123" and String6 is asked for 3 zeros,
		' giving "000123".
		If Len6(parnrEmpenho) = 6 Then
			If InStr(parnrEmpenho, "/") > 0 Then
				nrEmpenho = String6(6 - (InStr(1, parnrEmpenho, "/") - 1), "0") & Mid(parnrEmpenho, 1, InStr(1, parnrEmpenho, "/") - 1)
			Else
				nrEmpenho = parnrEmpenho
			End If
		Else
			If InStr(parnrEmpenho, "/") > 0 Then
				nrEmpenho = String6(6 - (InStr(1, parnrEmpenho, "/") - 1), "0") & Mid(parnrEmpenho, 1, InStr(1, parnrEmpenho, "/") - 1)
			Else
				' Without a slash the last four characters are dropped as the year: for "1232023"
				' the kept part is "123", padded to "000123".
				nrEmpenho = String6(6 - ((Len6(parnrEmpenho) - 4)), "0") & Mid(parnrEmpenho, 1, Len6(parnrEmpenho) - 4)
			End If
		End If

		' Rejects results that are blank, all zeros or not exactly six characters, for example
		' when the part before "/" already exceeds six characters.
		If Trim(nrEmpenho) = "" Or nrEmpenho = "000000" Or (Not (Len6(nrEmpenho) = 6)) Then
			locMsgRetorno = "Integração com o CP. Não foi possível formatar o número do Empenho. "
			GoTo Trata_Saida
		End If

		' Scans every row; a row with the same UG, number, year, item, estorno protocol and
		' estorno sequence absorbs the new value, so the same key never gets two rows here.
		locAcumulouValor = False
		locDadosEmpenhos.MoveFirst()
		Do While Not locDadosEmpenhos.EOF
			If locDadosEmpenhos.FieldByName("CdUG").AsInteger = parcdUG And locDadosEmpenhos.FieldByName("nrEmpenho").AsString = nrEmpenho And locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsString = parDtAnoEmpenho And locDadosEmpenhos.FieldByName("CdItem").AsInteger = parCdItem And locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString = parProtocoloEstorno And locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger = parNrSequenciaEstorno Then
				locAcumulouValor = True
				locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency = locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency + parVlMovimento
			End If

			locDadosEmpenhos.MoveNext()
		Loop

		' Only a new key creates a row; a merged call keeps the date, history and flags of the
		' first row inserted for that key.
		If Not locAcumulouValor Then
			locDadosEmpenhos.Insert()
			locDadosEmpenhos.FieldByName("CdUG").AsInteger = parcdUG
			locDadosEmpenhos.FieldByName("dtMovimento").AsDate = parDtMovimento
			locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsInteger = parDtAnoEmpenho
			locDadosEmpenhos.FieldByName("nrEmpenho").AsString = nrEmpenho
			locDadosEmpenhos.FieldByName("cdItem").AsInteger = parCdItem
			locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger = parNrSequenciaEstorno
			locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString = parProtocoloEstorno
			' chMovimento holds the key of the movement being reversed; GravaLiquidacao writes it
			' to ChMovimentoEstornado only for estorno rows.
			locDadosEmpenhos.FieldByName("chMovimento").AsString = CStr(parChMovimentoEstornado)
			locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency = parVlMovimento
			locDadosEmpenhos.FieldByName("inConferencia").AsString = parinConferencia
			locDadosEmpenhos.FieldByName("inConsumoImediato").AsString = "0"
			locDadosEmpenhos.FieldByName("inLiqAutomatica").AsString = "0"
			locDadosEmpenhos.FieldByName("dsHistorico").AsString = parHistorico
			locDadosEmpenhos.FieldByName("nrSequenciaEmLiquidacao").AsInteger = parNrSeqEmLiquidacao
			locDadosEmpenhos.FieldByName("chMovimentoReferencia").AsInteger = parChMovtoReferencia
			locDadosEmpenhos.FieldByName("inMovimentoRestos").AsInteger = 0
			locDadosEmpenhos.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = 0

			' obtém o código da conta cpntábil classificação
			CdClasseReduzido = FunRetornaCdClasseReduzido(parCdItem, parDtMovimento)
			' The accounting account is resolved from the item's reduced class for the movement
			' year and sent to the CP as CdContaContabil.
			CdContaContabil = FunRetornaCdContaContabilClassificacao(Year(parDtMovimento), CdClasseReduzido)
			locDadosEmpenhos.FieldByName("CdContaContabil").AsInteger = CdContaContabil

			' VERIFICA SE É UMA LIQUIDAÇÃO REFERENTE A ESTORNO, EM CASO AFIRMATIVO NÃO ANALISAMOS INCONFERÊNCIA
			If parChMovimentoEstornado > 0 Then
				' An estorno of an empenho from an earlier year is flagged as restos when the
				' reversed movement itself was dated in an earlier year.
				If parDtAnoEmpenho < Year(parDtMovimento) Then
					If VerificaMovimentoExercicioAnterior(parnrEmpenho, parDtAnoEmpenho, Year(parDtMovimento), parChMovimentoEstornado, parcdUG) Then
						locDadosEmpenhos.FieldByName("inMovimentoRestos").AsInteger = True
					End If
				End If
			Else
				' For a normal liquidation of an earlier-year empenho, the sequence-to-liquidate
				' flag is set only when the empenho had an earlier-year movement and inConferencia
				' is false; CBool requires inConferencia to be a convertible value such as "0" or
				' "1".
				If parDtAnoEmpenho < Year(parDtMovimento) Then
					If VerificaMovimentoExercicioAnterior(parnrEmpenho, parDtAnoEmpenho, Year(parDtMovimento), parChMovimentoEstornado, parcdUG) Then
						If Not CBool(parinConferencia) Then
							locDadosEmpenhos.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = True
						End If
					End If
				End If
			End If
		End If

		' Reached by both the merge and the insert paths.
		InsereLiquidacao = True

Trata_Saida:
		Exit Function

' Shows the translated error and keeps its description for MsgRetorno; the function stays False.
Trata_Erro:
		Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

		locMsgRetorno = Err.Description

		GoTo Trata_Saida
	End Function

	''' <summary>
	''' Despite its name, parDtMovimento carries a year, which is compared against the year of the
	''' earliest stored movement for the empenho.
	''' </summary>
	Public Function VerificaMovimentoExercicioAnterior(parnrEmpenho As String, parAnoEmpenho As Int16, parDtMovimento As Int16, parChMovimentoEstornado As Integer, parcdUG As Integer) As Boolean
		Dim RsLiq As DAORecordset

		VerificaMovimentoExercicioAnterior = False

		' The SQL is built in the shared glbSQL, so anything else relying on glbSQL sees it
		' overwritten.
		glbSQL = "Select TOP 1 dtMovimento from MOVIMENTOLIQUIDACAOEMP"

		glbSQL = glbSQL & " Where nrEmpenho= '" & Replace(parnrEmpenho, "'", "''") & "'"
		glbSQL = glbSQL & " And dtAnoEmpenho =" & parAnoEmpenho
		glbSQL = glbSQL & " And cdUnidadeGestora = " & parcdUG

		' When reversing, only the reversed movement itself is looked up; otherwise any
		' liquidation of the empenho in the UG counts.
		If parChMovimentoEstornado > 0 Then
			glbSQL = glbSQL & " And chMovimento = " & parChMovimentoEstornado
		End If

		' TOP 1 with this order picks the row with the lowest InConferencia first, so that row's
		' date decides the answer.
		glbSQL = glbSQL & " Order by InConferencia"

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenDynamic, glbPlataforma, RsLiq) Then
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
			locMsgRetorno = Err.Description
		Else
			If Not RsLiq.EOF Then
				' For example, a stored movement dated in 2022 checked against year 2023 returns
				' True; no matching row or a query failure returns False.
				If Year(CDate(RsLiq("DtMovimento").Value)) < parDtMovimento Then
					VerificaMovimentoExercicioAnterior = True
				End If
			End If
		End If
	End Function

	''' <summary>
	''' Sends all pending entries to the CP and then records them locally; returns True on success,
	''' including when nothing is queued, and False with MsgRetorno set on any failure.
	''' </summary>
	Public Function GravaLiquidacao(parAnoExercicio As Int16) As Boolean
		On Error GoTo Trata_Erro

		Dim Integrador As clsIntegrador

		Dim ParamCP As New clsContainer
		Dim RetornoCP As New clsContainer
		Dim BancoCP As String = ""

		Dim containerAtualizaLiquidacao As New clsContainer

		Dim locnrEmpenho As New VB6FixedString(6)
		Dim loranoEmpenho As Int16
		Dim loruG As Int16
		Dim locEstorno As Integer
		Dim locProtocoloEstorno As String = ""
		Dim locTotalLiquidacao As Decimal

		Dim nrSequenciaEmLiquidacao As Integer

		GravaLiquidacao = False

		' An empty batch succeeds without checking the CP version or connecting.
		If locDadosEmpenhos.Count = 0 Then
			GravaLiquidacao = True
			Exit Function
		End If

		Integrador = New clsIntegrador

		ParamCP.AddField("Comando", enuContainerDataType.dtAsstring)
		ParamCP.AddField("cdUnidadeGestora", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("dtMovimento", enuContainerDataType.dtAsDate)
		ParamCP.AddField("dtAnoEmissao", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("nrEmpenho", enuContainerDataType.dtAsstring)
		ParamCP.AddField("idEstorno", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("nrSequenciaEstorno", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("vlMovimento", enuContainerDataType.dtAsCurrency)
		ParamCP.AddField("idSistema", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("dsComplemento", enuContainerDataType.dtAsstring)
		ParamCP.AddField("cdProtocoloEstorno", enuContainerDataType.dtAsstring)
		ParamCP.AddField("idSistemaOrigem", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("cdTipoMovimento", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("idDespesaConsumoImediato", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("idSistemaOrigem", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("nrSequenciaALiquidar", enuContainerDataType.dtAsInteger)
		ParamCP.AddField("inMovimentoRestos", enuContainerDataType.dtAsByte)
		ParamCP.AddField("inMovimentoRestosSequenciaALiquidar", enuContainerDataType.dtAsByte)
		ParamCP.AddField("CdContaContabil", enuContainerDataType.dtAsInteger)

		' The minimum accepted CP version is built by appending the formatted 310 to 5200100 and
		' comparing it as a number with glbVersaoCP; the message shows both versions through the
		' "###.##.##.###" mask.
		If glbVersaoCP < CDec(5200100 & Format6(CShort(310), "000", 0, 0)) Then
			locMsgRetorno = String.Format("A Versão do {0} é incompatível.", "GARMETIX CP") & vbCrLf & _
			String.Format("Versão do {0} Compatível (", "GARMETIX CP") & supEditaMascara(CStr(CDec(5200100 & Format6(CShort(310), "000", 0, 0))), "###.##.##.###") & ") Versão encontrada (" & supEditaMascara(CStr(glbVersaoCP), "###.##.##.###") & ")."

			GoTo Trata_Saida
		End If

		' The CP database is chosen by the exercise year passed in, not by the entries' own dates.
		BancoCP = funRetornaCaminhoCPODBCPorAno(parAnoExercicio)
		If BancoCP = "" Then
			supRollback()
			locMsgRetorno = "Integração com o CP. Não foi possível localizar o banco de dados do CP. "
			GoTo Trata_Saida
		End If

		Integrador.Registra(Of MelroNex.FinanceiroServico)()
		' The last argument is True outside the desktop environment; a failed connection calls
		' supRollback and adds the integrator's error text.
		If Not Integrador.Conecta("Financeiro", BancoCP, Not supAmbienteDesktop()) Then
			supRollback()
			locMsgRetorno = "Integração com o CP. Não foi possível conectar ao serviço de integração. "
			locMsgRetorno = locMsgRetorno & vbCrLf & Integrador.DescricaoErro
			GoTo Trata_Saida
		End If

		' Seeds the first group with a copy of the first row's fields and values; the group key
		' starts as that row's key.
		locDadosEmpenhos.MoveFirst()

		containerAtualizaLiquidacao.LoadFieldsFromContainer(locDadosEmpenhos)
		containerAtualizaLiquidacao.Insert()
		containerAtualizaLiquidacao.LoadRecordFromContainer(locDadosEmpenhos)

		locnrEmpenho.Value = locDadosEmpenhos.FieldByName("nrEmpenho").AsString
		loranoEmpenho = locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsString
		loruG = locDadosEmpenhos.FieldByName("CdUG").AsInteger
		locEstorno = locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger
		locProtocoloEstorno = locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString
		locTotalLiquidacao = 0

		Do While Not locDadosEmpenhos.EOF
			' Groups consecutive rows with the same number, UG, year, estorno sequence and
			' protocol; item is not part of this key. When the key changes, the finished total is
			' written to the current group and a new group starts from the current row.
			If Not (locDadosEmpenhos.FieldByName("nrEmpenho").AsString = locnrEmpenho.Value And locDadosEmpenhos.FieldByName("CdUG").AsInteger = loruG And locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsInteger = loranoEmpenho And locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger = locEstorno And locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString = locProtocoloEstorno) Then
				containerAtualizaLiquidacao.FieldByName("vlMovimento").AsCurrency = locTotalLiquidacao

				containerAtualizaLiquidacao.Insert()
				containerAtualizaLiquidacao.LoadRecordFromContainer(locDadosEmpenhos)

				locnrEmpenho.Value = locDadosEmpenhos.FieldByName("nrEmpenho").AsString
				loranoEmpenho = locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsString
				loruG = locDadosEmpenhos.FieldByName("CdUG").AsInteger
				locEstorno = locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger
				locProtocoloEstorno = locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString
				locTotalLiquidacao = 0
			End If

			' Each value is rounded to two decimals before summing: rows A 10.00, A 5.50, B 3.00
			' give group A 15.50 and group B 3.00.
			locTotalLiquidacao = locTotalLiquidacao + CDec(Format6(locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0))

			locDadosEmpenhos.MoveNext()
		Loop

		' The last group is closed after the loop, because the key-change test only fires when a
		' following row differs.
		containerAtualizaLiquidacao.FieldByName("vlMovimento").AsCurrency = locTotalLiquidacao

		containerAtualizaLiquidacao.MoveFirst()

		Do While Not containerAtualizaLiquidacao.EOF

			' Parameters and results are rebuilt for each group so that fields from the previous
			' command are not carried over.
			ParamCP.DeleteAll()
			RetornoCP = New clsContainer

			ParamCP.Insert()

			ParamCP.FieldByName("cdUnidadeGestora").AsInteger = containerAtualizaLiquidacao.FieldByName("cdUG").AsInteger
			ParamCP.FieldByName("dtMovimento").AsDate = containerAtualizaLiquidacao.FieldByName("dtMovimento").AsDate
			ParamCP.FieldByName("dtAnoEmissao").AsInteger = containerAtualizaLiquidacao.FieldByName("dtAnoEmpenho").AsInteger
			ParamCP.FieldByName("nrEmpenho").AsString = containerAtualizaLiquidacao.FieldByName("nrEmpenho").AsString
			ParamCP.FieldByName("vlMovimento").AsCurrency = CDec(Format6(containerAtualizaLiquidacao.FieldByName("vlMovimento").AsCurrency, "0.00", 0, 0))
			ParamCP.FieldByName("idSistema").AsInteger = 3
			ParamCP.FieldByName("dsComplemento").AsString = containerAtualizaLiquidacao.FieldByName("dsHistorico").AsString
			ParamCP.FieldByName("idSistemaOrigem").AsInteger = 3

			' Rows with inConferencia "1" go through EmpenhoEmLiquidacao. All other rows go
			' through IntegracaoStatusEmpenho, with type 443 for a normal liquidation.
			If containerAtualizaLiquidacao.FieldByName("inConferencia").AsString = "1" Then
				If containerAtualizaLiquidacao.FieldByName("nrSequenciaEstorno").AsInteger > 0 Then
					ParamCP.FieldByName("idEstorno").AsInteger = 1
					ParamCP.FieldByName("nrSequenciaEstorno").AsInteger = containerAtualizaLiquidacao.FieldByName("nrSequenciaEstorno").AsInteger
				End If

				ParamCP.FieldByName("Comando").AsString = "EmpenhoEmLiquidacao"
			Else
				ParamCP.FieldByName("Comando").AsString = "IntegracaoStatusEmpenho"
				ParamCP.FieldByName("cdTipoMovimento").AsInteger = 443

				' Asks the CP, on a separate connection, for the sequence to liquidate; a failure
				' there has already set MsgRetorno and called supRollback, so this just exits with
				' False.
				If Not RetornaNumeroSequenciaEmpenhoALiquidar(parAnoExercicio, containerAtualizaLiquidacao.FieldByName("CdUG").AsShort, containerAtualizaLiquidacao.FieldByName("dtAnoEmpenho").AsShort, containerAtualizaLiquidacao.FieldByName("nrEmpenho").AsString, nrSequenciaEmLiquidacao) Then
					GoTo Trata_Saida
				End If

				ParamCP.FieldByName("nrSequenciaALiquidar").AsInteger = nrSequenciaEmLiquidacao
				ParamCP.FieldByName("idDespesaConsumoImediato").AsString = containerAtualizaLiquidacao.FieldByName("inConsumoImediato").AsString

				If containerAtualizaLiquidacao.FieldByName("nrSequenciaEstorno").AsInteger > 0 Or containerAtualizaLiquidacao.FieldByName("nrProtocoloEstorno").AsString <> "" Then
					ParamCP.FieldByName("idEstorno").AsInteger = 1

					' se o estorno tem referência deve estornar via IntegracaoStatusEmpenho, diferente 443 (operação normal da liquidação) deve ser estorno manual do próprio sistema
					ParamCP.FieldByName("cdTipoMovimento").AsInteger = 444

					ParamCP.FieldByName("cdProtocoloEstorno").AsString = containerAtualizaLiquidacao.FieldByName("nrProtocoloEstorno").AsString
				End If
			End If

			ParamCP.FieldByName("inMovimentoRestos").AsInteger = containerAtualizaLiquidacao.FieldByName("inMovimentoRestos").AsInteger

			' A sequence above zero forces inMovimentoRestosSequenciaALiquidar to True. When the
			' lookup returned no record the sequence stays 0, and the flag computed by
			' InsereLiquidacao is used instead.
			If ParamCP.FieldByName("nrSequenciaALiquidar").AsInteger > 0 Then
				' se ParamCP.FieldByName("nrSequenciaALiquidar").AsInteger = True ambém passamos inMovimentoRestosSequenciaALiquidar TRUE, para a Liquidação com Restos a Pagar Não Processados, 
				'somente ParamCP.FieldByName("nrSequenciaALiquidar").AsInteger conforme o item 6.2.4 do manual, já que o Id#69 foi ocultado do CP

				ParamCP.FieldByName("inMovimentoRestosSequenciaALiquidar").AsBoolean = True
			Else
				ParamCP.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger = containerAtualizaLiquidacao.FieldByName("inMovimentoRestosSequenciaALiquidar").AsInteger
			End If

			ParamCP.FieldByName("CdContaContabil").AsInteger = containerAtualizaLiquidacao.FieldByName("CdContaContabil").AsInteger

			RetornoCP.Insert()

			' The first failing group calls supRollback and stops the batch; groups already sent
			' are not undone here. The message gathers every "Retorno" line and the integrator's
			' error.
			If Not Integrador.Executa2(ParamCP.FieldByName("Comando").AsString, ParamCP, RetornoCP) Then
				supRollback()

				locMsgRetorno = "Integração com o CP - Liquidação do Empenho: " & containerAtualizaLiquidacao.FieldByName("nrEmpenho").AsString
				If RetornoCP.FieldExists("Retorno") Then
					locMsgRetorno = locMsgRetorno & vbCrLf & RetornoCP.FieldByName("Retorno").Join(vbCrLf)
				End If

				locMsgRetorno = locMsgRetorno & vbCrLf & Integrador.DescricaoErro
				GoTo Trata_Saida
			End If

			' The CP's protocol and sequence are kept on the group, then copied onto the original
			' rows so the table insert below can store them.
			If RetornoCP.FieldExists("Protocolo") Then
				containerAtualizaLiquidacao.FieldByName("nrProtocoloEntrega").AsString = RetornoCP.FieldByName("Protocolo").Join("")
			End If

			If RetornoCP.FieldExists("nrSequencia") Then
				containerAtualizaLiquidacao.FieldByName("ChMovimentoCP").AsInteger = RetornoCP.FieldByName("nrSequencia").Join("")
			End If

			' Propagates the CP answer to every queued row with the same empenho, UG, year and
			' estorno sequence, which is how each row of a merged group receives it.
			Call AtualizaLancamentoCP(containerAtualizaLiquidacao.FieldByName("cdUG").AsInteger, containerAtualizaLiquidacao.FieldByName("nrEmpenho").AsString, containerAtualizaLiquidacao.FieldByName("nrSequenciaEstorno").AsInteger, containerAtualizaLiquidacao.FieldByName("nrProtocoloEntrega").AsString, containerAtualizaLiquidacao.FieldByName("ChMovimentoCP").AsInteger, containerAtualizaLiquidacao.FieldByName("dtAnoEmpenho").AsInteger)

			containerAtualizaLiquidacao.MoveNext()
		Loop

		' Local recording starts only after every group was accepted by the CP.
		Integrador.Desconecta()

		' GRAVA AS LIQUIDAÇÕES NA TABELA DO SIAPEM
		locDadosEmpenhos.MoveFirst()

		' Inserts one table row per queued entry, not per group, each with a fresh chMovimento
		' from funProcuraProximoMvt.
		Do While Not locDadosEmpenhos.EOF

			glbSQL = "INSERT INTO MOVIMENTOLIQUIDACAOEMP ("
			glbSQL = glbSQL & "chMovimento, "
			glbSQL = glbSQL & "nrEmpenho, "
			glbSQL = glbSQL & "dtAnoEmpenho, "
			glbSQL = glbSQL & "cdUnidadeGestora, "
			glbSQL = glbSQL & "cdItem, "
			glbSQL = glbSQL & "vlMovimento, "
			glbSQL = glbSQL & "vlDevolucao, "
			glbSQL = glbSQL & "dtMovimento, "
			glbSQL = glbSQL & "ChMovimentoCP, "
			glbSQL = glbSQL & "nrProtocoloEntrega, "
			glbSQL = glbSQL & "InLiqAutomatica,"
			glbSQL = glbSQL & "InConferencia,"
			glbSQL = glbSQL & "ChMovimentoEstornado,"
			glbSQL = glbSQL & "chMovimentoReferencia"
			glbSQL = glbSQL & ")"
			glbSQL = glbSQL & "VALUES ("
			glbSQL = glbSQL & funProcuraProximoMvt("MOVIMENTOLIQUIDACAOEMP", "chMovimento", False)
			glbSQL = glbSQL & ", '" & Replace(locDadosEmpenhos.FieldByName("nrEmpenho").AsString, "'", "''") & "'"
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsInteger
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("cdUG").AsInteger
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("cdItem").AsInteger

			' An estorno, meaning one with a sequence above zero or a non-empty protocol, stores 0
			' as vlMovimento and its value as vlDevolucao; other rows store the value in
			' vlMovimento.
			If locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger > 0 Or locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString <> "" Then
				glbSQL = glbSQL & ", 0"
				glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency)
			Else
				glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locDadosEmpenhos.FieldByName("vlMovimento").AsCurrency)
				glbSQL = glbSQL & ", 0"
			End If

			glbSQL = glbSQL & ", " & supRetornaDataSQL(locDadosEmpenhos.FieldByName("dtMovimento").AsDate)
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("ChMovimentoCP").AsInteger
			glbSQL = glbSQL & ", '" & Replace(locDadosEmpenhos.FieldByName("NrProtocoloEntrega").AsString, "'", "''") & "'"
			' inLiqAutomatica and inConferencia are concatenated without quotes, so they must hold
			' numeric text; InsereLiquidacao sets inLiqAutomatica to "0".
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("inLiqAutomatica").AsString
			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("inConferencia").AsString

			' Only estornos record the reversed movement key taken from chMovimento; other rows
			' store 0.
			If locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger > 0 Or locDadosEmpenhos.FieldByName("nrProtocoloEstorno").AsString <> "" Then
				glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("ChMovimento").AsInteger
			Else
				glbSQL = glbSQL & ", 0"
			End If

			glbSQL = glbSQL & ", " & locDadosEmpenhos.FieldByName("chMovimentoReferencia").AsInteger
			glbSQL = glbSQL & ")"

			' A failed insert calls supRollback and returns False, naming the empenho in
			' MsgRetorno.
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rsOpenSnapshot, glbPlataforma) Then
				supRollback()
				locMsgRetorno = "Integração com o CP - Liquidação do Empenho: " & locDadosEmpenhos.FieldByName("nrEmpenho").AsString
				locMsgRetorno = locMsgRetorno & vbCrLf & "Não foi possível gravar a movimentação de liquidação."

				GoTo Trata_Saida
			End If

			locDadosEmpenhos.MoveNext()
		Loop

		GravaLiquidacao = True

Trata_Saida:
		Integrador = Nothing
		ParamCP = Nothing
		RetornoCP = Nothing
		containerAtualizaLiquidacao = Nothing

		Exit Function

' Any runtime error calls supRollback, stores the translated message and leaves through the common
' cleanup with the function still False.
Trata_Erro:

		supRollback()

		locMsgRetorno = supRetornaErroTraduzido(Err, True)

		GoTo Trata_Saida

		Resume
	End Function

	'RotineCP: Retornar Número de Sequencia ao Liquidar
	Private Function RetornaNumeroSequenciaEmpenhoALiquidar(anoExercicio As Int16, codigoUnidadeGestora As Int16, anoEmpenho As Int16, numeroEmpenho As String, ByRef numeroSequenciaEmLiquidacao As Integer) As Boolean

		' Opens its own integrator connection, separate from the one GravaLiquidacao holds, and
		' returns the sequence through the ByRef argument: 0 when the CP returns no record.
		Dim Integrador As New clsIntegrador

		Dim Parametros As New clsContainer
		Dim Retorno As New clsContainer

		' inicializações
		numeroSequenciaEmLiquidacao = 0

		' parâmetros
		Parametros.AddField("comando", enuContainerDataType.dtAsstring)
		Parametros.AddField("CodigoUnidadeGestora", enuContainerDataType.dtAsInteger)
		Parametros.AddField("AnoEmissao", enuContainerDataType.dtAsInteger)
		Parametros.AddField("NumeroEmpenho", enuContainerDataType.dtAsInteger)

		Parametros.Insert()
		' The comando field travels inside the parameters, while the command actually passed to
		' Executa2 is IntegracaoEmLiquidacao.
		Parametros.FieldByName("comando").AsString = "ObterLancamentosComSaldo"
		Parametros.FieldByName("CodigoUnidadeGestora").AsInteger = codigoUnidadeGestora
		Parametros.FieldByName("AnoEmissao").AsInteger = anoEmpenho
		Parametros.FieldByName("NumeroEmpenho").AsString = numeroEmpenho

		Integrador.Registra(Of MelroNex.FinanceiroServico)()

		' The CP database is again chosen by the exercise year; a failed connection calls
		' supRollback and returns False without calling Desconecta.
		If Not Integrador.Conecta("Financeiro", funRetornaCaminhoCPODBCPorAno(anoExercicio), Not supAmbienteDesktop()) Then

			supRollback()

			' retorna mensagem de erro
			locMsgRetorno = String.Format("Não foi possível conectar-se ao serviço de integração com o {0}.", "GARMETIX CP")
			If Len(Trim(Integrador.DescricaoErro)) > 0 Then
				locMsgRetorno &= vbCrLf & vbCrLf & String.Format("Descrição do Erro do {0}: ", "GARMETIX CP") & Integrador.DescricaoErro
			End If

			' retorna false
			RetornaNumeroSequenciaEmpenhoALiquidar = False

		Else

			' Finally disconnects whether the command succeeds, fails or throws.
			Try

				' consulata lista de empenhos no CP
				If Not Integrador.Executa2("IntegracaoEmLiquidacao", Parametros, Retorno) Then

					supRollback()

					' retorna mensagem de erro
					locMsgRetorno = String.Format("Integração com o {0} - Liquidação do Empenho: ", "GARMETIX CP") & numeroEmpenho & "/" & anoEmpenho & "."
					If Retorno.FieldExists("Retorno") Then
						locMsgRetorno &= vbCrLf & vbCrLf & String.Format("Retorno do {0}: ", "GARMETIX CP") & Retorno.FieldByName("Retorno").Join(vbCrLf)
					End If
					If Len(Trim(Integrador.DescricaoErro)) > 0 Then
						locMsgRetorno &= vbCrLf & vbCrLf & String.Format("Descrição do Erro do {0}: ", "GARMETIX CP") & Integrador.DescricaoErro
					End If

					' retorna false
					RetornaNumeroSequenciaEmpenhoALiquidar = False

				Else

					' Only the current record of the result is read; a successful call with no
					' records still returns True with sequence 0.
					If Retorno.Count > 0 Then

						' retorna número sequencia
						numeroSequenciaEmLiquidacao = Retorno.FieldByName("nrSequenciaEmLiquidacao").AsInteger

					End If

					' retorna true
					RetornaNumeroSequenciaEmpenhoALiquidar = True

				End If

			Finally
				Integrador.Desconecta()
			End Try

		End If

	End Function

	''' <summary>
	''' Matches on number, UG, year and estorno sequence but not on protocol, and overwrites
	''' protocol and CP key on every matching row. The record position of locDadosEmpenhos is moved,
	''' which is safe here because GravaLiquidacao is iterating the separate group container.
	''' </summary>
	Private Sub AtualizaLancamentoCP(parcdUG As Int16, parnrEmpenho As String, parNrEstorno As Integer, parNrProtocolo As String, parNrLanctoCP As Integer, parAnoEmpenho As Int16)
		locDadosEmpenhos.MoveFirst()
		Do While Not locDadosEmpenhos.EOF
			If locDadosEmpenhos.FieldByName("nrEmpenho").AsString = parnrEmpenho And locDadosEmpenhos.FieldByName("CdUG").AsInteger = parcdUG And locDadosEmpenhos.FieldByName("dtAnoEmpenho").AsInteger = parAnoEmpenho And locDadosEmpenhos.FieldByName("nrSequenciaEstorno").AsInteger = parNrEstorno Then
				locDadosEmpenhos.FieldByName("nrProtocoloEntrega").AsString = parNrProtocolo
				locDadosEmpenhos.FieldByName("ChMovimentoCP").AsInteger = parNrLanctoCP
			End If

			locDadosEmpenhos.MoveNext()
		Loop
	End Sub

	''' <summary>
	''' Sums only rows that received a CP key or protocol, so before GravaLiquidacao runs, or after
	''' it fails early, the total covers just the rows already answered.
	''' </summary>
	Public Function BuscaTotalLiquidado() As Decimal
		BuscaTotalLiquidado = 0

		locDadosEmpenhos.MoveFirst()

		Do While Not locDadosEmpenhos.EOF
			' Either marker counts, since the CP may return a protocol, a sequence or both.
			If locDadosEmpenhos.FieldByName("ChMovimentoCP").AsInteger > 0 Or locDadosEmpenhos.FieldByName("nrProtocoloEntrega").AsString <> "" Then
				BuscaTotalLiquidado = BuscaTotalLiquidado + locDadosEmpenhos.FieldByName("VlMovimento").AsCurrency
			End If
			locDadosEmpenhos.MoveNext()
		Loop
	End Function

	''' <summary>
	''' Normalises the number exactly as InsereLiquidacao does so that it compares equal to the
	''' stored six-character form.
	''' </summary>
	Public Function BuscaValorLiquidadoEmpenho(parnrEmpenho As String) As Decimal

		Dim nrEmpenho As String = ""

		BuscaValorLiquidadoEmpenho = 0

		If Len6(parnrEmpenho) = 6 Then
			If InStr(parnrEmpenho, "/") > 0 Then
				nrEmpenho = String6(6 - (InStr(1, parnrEmpenho, "/") - 1), "0") & Mid(parnrEmpenho, 1, InStr(1, parnrEmpenho, "/") - 1)
			Else
				nrEmpenho = parnrEmpenho
			End If
		Else
			If InStr(parnrEmpenho, "/") > 0 Then
				nrEmpenho = String6(6 - (InStr(1, parnrEmpenho, "/") - 1), "0") & Mid(parnrEmpenho, 1, InStr(1, parnrEmpenho, "/") - 1)
			Else
				nrEmpenho = String6(6 - ((Len6(parnrEmpenho) - 4)), "0") & Mid(parnrEmpenho, 1, Len6(parnrEmpenho) - 4)
			End If
		End If

		If Trim(nrEmpenho) = "" Or nrEmpenho = "000000" Or (Not (Len6(nrEmpenho) = 6)) Then
			locMsgRetorno = "Integração com o CP. Não foi possível formatar o número do Empenho. "
			' Unlike InsereLiquidacao, an unformattable number raises error 1 with the message
			' instead of returning a value.
			Err.Raise(1, "", locMsgRetorno)
		End If

		locDadosEmpenhos.MoveFirst()
		Do While Not locDadosEmpenhos.EOF
			If locDadosEmpenhos.FieldByName("nrEmpenho").AsString = nrEmpenho Then
				' Matches on number only, ignoring UG and year, and assigns rather than adds, so
				' with several matches the last row's value is returned.
				BuscaValorLiquidadoEmpenho = locDadosEmpenhos.FieldByName("VlMovimento").AsCurrency
			End If
			locDadosEmpenhos.MoveNext()
		Loop
	End Function

	'RotineCP: Consultar Dados do Empenho(Unico caso pra retornar UG nova do Empenho)
	Private Function funRetornaUGEmpenho(pardtAnoMovimento As Int16, pardtAnoEmissao As Int16, parnrEmpenho As String, parcdUnidadeGestora As Integer) As Integer

		' Asks the CP for the empenho's data and returns a different UG only when the CP shows the
		' empenho moved away from the given one. Otherwise it returns the UG it received.
		Dim Integrador As clsIntegrador
		Dim BancoCP As String = ""

		Dim Parametro As New clsContainer
		Dim RetCP As New clsContainer

		Dim InTransaction As Boolean

		On Error GoTo Trata_Saida

		' The default result is the UG passed in, returned unchanged when the CP data shows no
		' change.
		funRetornaUGEmpenho = parcdUnidadeGestora

		Integrador = New clsIntegrador

		'* Cria o Container de Parâmetros *'
		Parametro.AddField("Comando", enuContainerDataType.dtAsstring)
		Parametro.AddField("dtAnoEmissao", enuContainerDataType.dtAsInteger)
		Parametro.AddField("nrEmpenho", enuContainerDataType.dtAsstring)
		Parametro.Insert()

		Parametro.FieldByName("Comando").AsString = "ConsultaEmpenhoOrcamentario"
		Parametro.FieldByName("dtAnoEmissao").AsInteger = pardtAnoEmissao
		Parametro.FieldByName("nrEmpenho").AsString = parnrEmpenho

		InTransaction = False
		' Opens a transaction only when none is active, and commits or rolls back only the one it
		' opened.
		If Not glbInTransacao Then
			InTransaction = True
			Call supBeginTrans()
		End If

		BancoCP = funRetornaCaminhoCPODBCPorAno(pardtAnoMovimento)
		If BancoCP = "" Then
			locMsgRetorno = "Integração com o CP. Não foi possível localizar o banco de dados do CP. "
			If InTransaction Then supRollback()
			GoTo Trata_Saida
		End If

		If Not Integrador.Conecta("Financeiro", BancoCP, False) Then
			locMsgRetorno = "Integração com o CP. Não foi possível conectar ao serviço de integração do CP. " & vbCrLf
			locMsgRetorno = locMsgRetorno & Integrador.DescricaoErro
			If InTransaction Then supRollback()
			GoTo Trata_Saida
		Else

			If Not Integrador.Executa2(Parametro.FieldByName("Comando").AsString, Parametro, RetCP) Then

				supRollback()
				locMsgRetorno = "Integração com o CP - Consulta de Empenhos."
				locMsgRetorno = locMsgRetorno & vbCrLf & RetCP.FieldByName("Retorno").Join(vbCrLf)

				If InTransaction Then supRollback()
				GoTo Trata_Saida

			Else

				'* Fecha Conexão com o CP *'
				Integrador.Desconecta()

				If InTransaction Then supCommitTrans()

				If RetCP.Count > 0 Then
					If RetCP.FieldExists("cdUnidadeGestoraOriginal") Then
						' The new UG is accepted only when the CP's original UG equals the
						' caller's UG and differs from the current one: original 10 and current 20
						' with a given UG of 10 returns 20.
						If RetCP.FieldByName("cdUnidadeGestora").AsInteger <> RetCP.FieldByName("cdUnidadeGestoraOriginal").AsInteger And _
							RetCP.FieldByName("cdUnidadeGestoraOriginal").AsInteger = parcdUnidadeGestora Then
							funRetornaUGEmpenho = RetCP.FieldByName("cdUnidadeGestora").AsInteger
						End If
					End If
				End If
				Exit Function

			End If
		End If

' Every failure path ends here. Objects are released and a transaction opened by this function is
' rolled back. An error is raised carrying MsgRetorno, or the runtime description when MsgRetorno
' is empty.
Trata_Saida:
		Integrador = Nothing

		Parametro = Nothing
		RetCP = Nothing

		If InTransaction Then supRollback()
		Err.Raise(Err.Number, "funRetornaUGEmpenho", If(locMsgRetorno <> "", locMsgRetorno, Err.Description))

		Resume
	End Function

	''' <summary>
	''' Sets up the field layout before any other member can use locDadosEmpenhos.
	''' </summary>
	Public Sub New()
		Class_Initialize_VB6()
	End Sub

End Class
