' Builds the per-account detail ("conta corrente") data that goes with accounting postings.
' fugCarregaElementos reads which common elements an account code needs, adds a typed field for
' each to the movement container and copies the element rows into parElementosCC. The other
' methods fill the fixed columns of a row to insert, write source and application values back to
' commitment rows, resolve element values through rules, and recover the detail of an original
' posting for a reversal. funGravaFR_DDR reads the NaoInformado column that fugCarregaElementos
' selects. Queries are built as strings and run through supConsultaSQL, supValorSQL or
' supCreateRecordset against databases chosen by global settings.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary


Partial Public Class clsContaCorrenteTCE


#Region " Atualiza Movimento "
	''' <summary>
	''' Writes the fixed columns into the current record of parInsere.Data, taking values from the
	''' posting container, the arguments and global state. parNrSequencia, the account codes, the
	''' date and the value are stored as given, with no checks.
	''' </summary>
	Private Sub subAtualizaCamposBasicosCC(parDadosLancamentoContabil As SULibrary.clsContainer,
										   paridSuperavitFinanceiro As String,
										   parNrSequencia As Integer,
										   ByVal parTipoLancamento As String,
										   ByVal parContaCorrenteTCE As Integer,
										   ByVal parContaContabil As Integer,
										   ByVal pardtAlteracao As Date,
										   ByVal parValor As Decimal,
										   ByVal parInsere As clsContainerDB)

		' Audit columns come from the global user code and the calendar module's current date, not
		' from the posting.
		parInsere.Data.fieldbyname("cdUsuario").AsInteger = SULibrary.modSULIB.glbCdUsuario
		parInsere.Data.fieldbyname("dtAtual").AsDate = modCalendario.fugRetornaDataCorrente
		parInsere.Data.fieldbyname("cdUnidadeGestora").AsInteger = parDadosLancamentoContabil.fieldbyname("cdUnidadeGestora").AsInteger
		parInsere.Data.fieldbyname("nrSequencia").AsInteger = parNrSequencia
		parInsere.Data.fieldbyname("dtMovimento").AsDate = parDadosLancamentoContabil.fieldbyname("dtMovimento").AsDate

		' The movement type depends on the functionality and the debit/credit letter, compared
		' after UCase so lower case also matches. Functionality 133 gives 460 for "D" and 461
		' otherwise. Functionality 134 tests "C" instead, giving 462 for "C" and 463 otherwise.
		' Any other functionality gives 464 for "D" and 465 otherwise.
		If parDadosLancamentoContabil.fieldbyname("idFuncionalidade").AsInteger = 133 Then
			parInsere.Data.fieldbyname("cdTipoMovimento").AsInteger = If(UCase(parTipoLancamento) = "D", 460, 461)
		ElseIf parDadosLancamentoContabil.fieldbyname("idFuncionalidade").AsInteger = 134 Then
			parInsere.Data.fieldbyname("cdTipoMovimento").AsInteger = If(UCase(parTipoLancamento) = "C", 462, 463)
		Else
			parInsere.Data.fieldbyname("cdTipoMovimento").AsInteger = If(UCase(parTipoLancamento) = "D", 464, 465)
		End If

		' The letter is stored as passed, without the UCase used in the test above.
		parInsere.Data.fieldbyname("idtipovalor").AsString = parTipoLancamento
		parInsere.Data.fieldbyname("cdContaCorrenteTCE").AsInteger = parContaCorrenteTCE
		parInsere.Data.fieldbyname("cdContaContabil").AsInteger = parContaContabil
		parInsere.Data.fieldbyname("dtAlteracao").AsDate = pardtAlteracao
		parInsere.Data.fieldbyname("vlMovimento").AsCurrency = parValor

		' "N" is the default. The block below replaces it only when the posting container has an
		' idBcteFinanceiro field, and an empty value there still falls back to "N".
		parInsere.Data.fieldbyname("idBcteFinanceiro").Value = "N"

		' #12/30/1899# is the OLE Automation zero date. vlVencimento is filled only when the row
		' already holds a later due date.
		If parInsere.Data.fieldbyname("dtVencimento").AsDate > #12/30/1899# Then
			parInsere.Data.fieldbyname("vlVencimento").AsCurrency = parValor
		End If

		parInsere.Data.fieldbyname("idSuperavitFinanceiro").AsString = paridSuperavitFinanceiro
		If parDadosLancamentoContabil.FieldExists("idBcteFinanceiro") Then
			parInsere.Data.fieldbyname("idBcteFinanceiro").Value = If(parDadosLancamentoContabil.fieldbyname("idBcteFinanceiro").AsString <> "", parDadosLancamentoContabil.fieldbyname("idBcteFinanceiro").AsString, "N")
		End If

		' With glfCC_MSC on, a PODER_ORGAO of 0 is looked up in the cache by management unit. A
		' nonzero value already in the row is kept.
		If glfCC_MSC AndAlso parInsere.Data.fieldbyname("PODER_ORGAO").AsInteger = 0 Then
			parInsere.Data.fieldbyname("PODER_ORGAO").AsInteger = CacheCadastrosMSC.ObterPoderOrgao(parDadosLancamentoContabil.fieldbyname("cdUnidadeGestora").AsInteger)
		End If

	End Sub
#End Region

#Region "Retorna Elementos"

	''' <summary>
	''' Does nothing and returns True unless parCC_DDR is set and the posting's idEmpenho is 2. When
	''' an element row is flagged NaoInformado, it builds an UPDATE of Movimento setting
	''' cdFonteRecurso and/or cdAplicacao from parMovimentoCC. It also copies those values into
	''' parDadosLancamentoContabil. It returns False only when the statement fails.
	''' </summary>
	Private Function funGravaFR_DDR(parElementosCC As SULibrary.clsContainer, parMovimentoCC As SULibrary.clsContainer, parDadosLancamentoContabil As SULibrary.clsContainer, parCC_DDR As Boolean) As Boolean

		If parCC_DDR = False Then
			Return True
		End If

		If (parDadosLancamentoContabil.fieldbyname("idEmpenho").AsInteger <> 2) Then
			Return True
		End If

		Dim xSQL As String = ""
		Dim xCampos As String = ""

		' If parMovimentoCC lacks the field, the value stays 0, and 0 is what gets written.
		Dim xCdFonteRecurso As Integer = 0
		If (parMovimentoCC.FieldExists("cdFonteRecurso")) Then
			xCdFonteRecurso = parMovimentoCC.fieldbyname("cdFonteRecurso").AsInteger
		End If

		Dim xCdAplicacao As Integer = 0
		If (parMovimentoCC.FieldExists("cdAplicacao")) Then
			xCdAplicacao = parMovimentoCC.fieldbyname("cdAplicacao").AsInteger
		End If

		xCampos = ""
		' Locate finds the first row whose NaoInformado is true. Rows loaded by one
		' fugCarregaElementos call share the same flag value.
		If parElementosCC.Locate("NaoInformado", True) = True Then
			xSQL = "UPDATE Movimento SET "
			' Locate moved the cursor, so the loop rewinds before scanning every element.
			parElementosCC.MoveFirst()
			While parElementosCC.EOF = False
				If parElementosCC.fieldbyname("idElementoComum").AsInteger = enumElementoComum.FonteRecurso Then
					' A comma goes in only after the first assignment. With both elements, source
					' 5 and application 0, the text becomes "cdFonteRecurso = 5,  cdAplicacao =
					' 0".
					If Not String.IsNullOrWhiteSpace(xCampos) Then
						xCampos &= ", "
					End If
					xCampos &= " cdFonteRecurso = " & xCdFonteRecurso
					parDadosLancamentoContabil.FieldByName("cdFonteRecurso").AsInteger = xCdFonteRecurso
				ElseIf parElementosCC.fieldbyname("idElementoComum").AsInteger = enumElementoComum.Aplicacao Then
					If Not String.IsNullOrWhiteSpace(xCampos) Then
						xCampos &= ", "
					End If
					xCampos &= " cdAplicacao = " & xCdAplicacao
					parDadosLancamentoContabil.FieldByName("cdAplicacao").AsInteger = xCdAplicacao
				End If
				parElementosCC.MoveNext()
			End While
			xSQL &= xCampos

			' The rows targeted belong to the same commitment (number, unit, year). They are
			' either the row whose nrSequencia is the system sequence, or rows pointing to it
			' through nrSequenciaSistema with type 464 or 465. Those are the types
			' subAtualizaCamposBasicosCC assigns outside functionalities 133 and 134.
			xSQL &= " WHERE idEmpenho = 2"
			' Only nrEmpenho goes through funSQLAjustaString; the numeric values are concatenated
			' directly.
			xSQL &= "   AND nrEmpenho = " & funSQLAjustaString(parDadosLancamentoContabil.FieldByName("nrEmpenho").AsString)
			xSQL &= "   AND cdUnidadeGestora = " & parDadosLancamentoContabil.fieldbyname("cdUnidadeGestora").AsInteger
			xSQL &= "   AND dtAnoEmissao = " & parDadosLancamentoContabil.fieldbyname("dtAnoEmissao").AsInteger
			xSQL &= "   AND (nrSequencia = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger & " OR "
			xSQL &= "       (nrSequenciaSistema = " & parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger & " AND cdTipoMovimento in (464,465))"
			xSQL &= "       )"

			' The statement runs through supCreateRecordset with a forward read-only type. A
			' failure is reported as False, with no message.
			If Not supCreateRecordset(xSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuRsForwardReadOnly, glbPlataforma) Then
				Return False
			End If
		End If
		Return True
	End Function

	''' <summary>
	''' For each configured movement element of the account code and revision date, adds a field
	''' named by dsCampoElementoComum to parMovimentoCC and appends the element row to
	''' parElementosCC. If the query fails, it returns False and leaves parMensagemErro untouched.
	''' If no elements are configured, it returns False with a message.
	''' </summary>
	Public Function fugCarregaElementos(ByVal parElementosCC As clsContainer, ByVal parMovimentoCC As clsContainer, ByVal parCdContaCorrenteTCE As Integer, ByVal pardtAlteracao As Date, ByVal parManutencaoContaCorrente As Boolean, ByRef parMensagemErro As String) As Boolean

		Dim xRsElementos As DAORecordset

		Dim xSQL As String = "SELECT TCE.cdContaCorrenteTCE, TCE.idElementoComum, TCE.idTipo, TCE.idClassificacao, Elemento.dsFinalidade, Elemento.dsCampoElementoComum, Elemento.dsElementoComum, Elemento.idTipoCampo, "
		' NaoInformado is a constant column: -1 in maintenance mode, 0 otherwise. funGravaFR_DDR
		' later searches for it.
		xSQL &= If(parManutencaoContaCorrente, "-1 as 'NaoInformado'", "0 as 'NaoInformado'")
		xSQL &= "  FROM PPACC_TCE_Elementos TCE, PPAElementoComum Elemento"
		xSQL &= " WHERE TCE.idElementoComum = Elemento.idElementoComum"
		xSQL &= "   AND Elemento.idTipo = " & enumTipoAgrupamentoElemento.enuTipoAgrupamentoElemento_Movimentacao
		xSQL &= "   AND TCE.dtAlteracao = " & funSQLAjustaData_SQLSemConversao(pardtAlteracao)
		xSQL &= "   AND TCE.cdContaCorrenteTCE = " & parCdContaCorrenteTCE
		' The Department element is left out whenever glbUsaDepartamento is off.
		If glbUsaDepartamento = False Then
			xSQL &= "   AND TCE.idElementoComum <> " & enumElementoComum.Departamento
		End If
		' Only the listed element ids get a sort key (their field name). The others sort on NULL,
		' so the database decides their relative order.
		xSQL &= " ORDER BY CASE WHEN TCE.idElementoComum IN (27,62,85,136,137) THEN dsCampoElementoComum END"

		If Not supConsultaSQL(xSQL, TipoRecordset.enuRsStatic, glbDataBasePAODBC, xRsElementos) Then
			fugCarregaElementos = False
			Exit Function
		End If

		If xRsElementos.EOF Then
			xRsElementos.Close()
			parMensagemErro = "Não foram definidos os elementos da conta corrente"
			Return False
		End If

		Dim xTipoCampo As enuContainerDataType

		Do While xRsElementos.EOF = False
			' Fixed id lists override the table's idTipoCampo. Any other id uses the table's type,
			' and a type of 0 is mapped to numeric.
			Select Case xRsElementos("idElementoComum").Value
				Case 47, 48, 54, 56, 58, 59, 61, 64, 65, 67, 68, 69, 70, 94, 99, 101, 104
					xTipoCampo = enuContainerDataType.enuContainerDataType_Moeda
				Case 25, 26, 45, 46, 49, 50, 60, 62, 71, 74, 98, 100, 102, 105, 130
					xTipoCampo = enuContainerDataType.enuContainerDataType_Caracter
				Case 57
					xTipoCampo = enuContainerDataType.enuContainerDataType_Data
				Case 23, 22, 133, 35, 46
					xTipoCampo = enuContainerDataType.enuContainerDataType_Numerico
				Case Else
					xTipoCampo = xRsElementos("idTipoCampo").Value
					If xRsElementos("idTipoCampo").Value = 0 Then
						xTipoCampo = enuContainerDataType.enuContainerDataType_Numerico
					End If
			End Select

			' The chosen type is also written back to the element row, so its idTipoCampo matches
			' the field actually added.
			parMovimentoCC.AddField(xRsElementos("dsCampoElementoComum").Value, xTipoCampo)
			parElementosCC.Insert()
			parElementosCC.LoadRecordFromRecordset(xRsElementos)
			parElementosCC.fieldbyname("idTipoCampo").AsInteger = xTipoCampo

			' REINF
			If xRsElementos("idElementoComum").Value = enumElementoComum.ValorNaturezaOrigem OrElse xRsElementos("idElementoComum").Value = enumElementoComum.ValorNaturezaOrigemExercAnterior Then
				' The two natureza-origem value elements also need the commitment key fields. Each
				' is added only if missing, so repeated elements or earlier blocks never add a
				' field twice.
				If Not parMovimentoCC.FieldExists("dtAnoEmissao") Then
					parMovimentoCC.AddField("dtAnoEmissao", enuContainerDataType.enuContainerDataType_Numerico)
				End If
				If Not parMovimentoCC.FieldExists("idEmpenho") Then
					parMovimentoCC.AddField("idEmpenho", enuContainerDataType.enuContainerDataType_Numerico)
				End If
				If Not parMovimentoCC.FieldExists("nrSequenciaSubEmpenho") Then
					parMovimentoCC.AddField("nrSequenciaSubEmpenho", enuContainerDataType.enuContainerDataType_Numerico)
				End If
				If Not parMovimentoCC.FieldExists("idNaturezaDespesa") Then
					parMovimentoCC.AddField("idNaturezaDespesa", enuContainerDataType.enuContainerDataType_Numerico)
				End If
			End If
			' COSIF shares idNaturezaDespesa with the block above, and the FieldExists guard keeps
			' a single copy.
			If (xRsElementos("idElementoComum").Value = enumElementoComum.COSIF AndAlso Not parMovimentoCC.FieldExists("idNaturezaDespesa")) Then
				parMovimentoCC.AddField("idNaturezaDespesa", enuContainerDataType.enuContainerDataType_Numerico)
			End If
			If (xRsElementos("idElementoComum").Value = enumElementoComum.NaturezaReceitaContra AndAlso Not parMovimentoCC.FieldExists("idNaturezaReceita")) Then
				parMovimentoCC.AddField("idNaturezaReceita", enuContainerDataType.enuContainerDataType_Numerico)
			End If

			xRsElementos.MoveNext()
		Loop
		xRsElementos.Close()

		' The field and an empty record are added only when the field is missing. A container that
		' already has it gets no new record here.
		If parMovimentoCC.FieldExists("idOperacaoImplantacaoSld") = False Then
			parMovimentoCC.AddField("idOperacaoImplantacaoSld", enuContainerDataType.enuContainerDataType_Numerico)
			parMovimentoCC.Insert()
		End If

		Return True
	End Function

	Private Function funContabilizacaoNivelDDR() As Boolean
		If Left(glfNivelContabil, 5) = "7.2.1" OrElse Left(glfNivelContabil, 5) = "8.2.1" Then
			Return True
		Else
			Return False
		End If
	End Function

#End Region

#Region " Inserir Valor Array da Variavel de Movimento CC"

	''' <summary>
	''' Looks in PPACC_TCE_Regras for a rule supplying this element for the posting, account
	''' revision and side. It returns the rule's origin through paridOrigem. When
	''' funIdOrigemLancamentoContabil accepts the functionality, it returns False at once and does
	''' not assign paridOrigem.
	''' </summary>
	Private Function funExisteRegraEspecificaCalculoElementoComum(ByVal parcdContaCorrenteTCE As Integer,
																  ByVal pardtAlteracao As Date,
																  ByVal paridLancamento As Integer,
																  ByVal parTipoLancamento As String,
																  ByVal paridElementoComum As enumElementoComum,
																  ByVal paridFuncionalidade As enumEngrenagem,
																  ByRef paridOrigem As enumTipoOrigemCC_TCE) As Boolean

		If funIdOrigemLancamentoContabil(paridFuncionalidade) = True Then
			Return False
		End If

		Dim xSQL As String = "SELECT idOrigem "
		xSQL &= "  FROM PPACC_TCE_Regras"
		xSQL &= " WHERE cdContaCorrenteTCE = " & parcdContaCorrenteTCE
		xSQL &= "   AND dtAlteracao = " & funSQLAjustaData_SQLSemConversao(pardtAlteracao)
		xSQL &= "   AND idLancamento = " & paridLancamento
		' The side is compared case-sensitively: "D" maps to 1 and anything else to 2.
		xSQL &= "   AND idDC = " & If(parTipoLancamento = "D", 1, 2)
		xSQL &= "   AND idElementoComum = " & paridElementoComum

		' With no matching row, supValorSQL is given enuTipoOrigemCC_Vazia as the default, which
		' makes the function return False.
		paridOrigem = supValorSQL(xSQL, TipoRecordset.enuRsStatic, glbDataBasePAODBC, "idOrigem", enumTipoOrigemCC_TCE.enuTipoOrigemCC_Vazia)

		Return paridOrigem <> enumTipoOrigemCC_TCE.enuTipoOrigemCC_Vazia

	End Function

	''' <summary>
	''' Runs in two steps. First it finds the search field name for the element, and
	''' funBuscaValorRegra fetches the value into parValorPesquisa. Then funConverteValorMSC
	''' converts that same ByRef value in place. If either step fails, it returns False with
	''' whatever message that helper left.
	''' </summary>
	Private Function funCalculaValorElementoComumRegraEspecifica(ByVal paridElemento As enumElementoComum,
																 ByVal parNomeCampo As String,
																 ByVal parDadosLancamentoContabil As SULibrary.clsContainer,
																 ByVal paridOrigem As enumTipoOrigemCC_TCE,
																 ByVal parTipoLancamento As String,
																 ByVal parnrSequencia As Integer,
																 ByRef parValorPesquisa As Object,
																 ByRef parMensagemErro As String) As Boolean

		Dim xCampoPesquisaMSC As String = funBuscaCampoPesquisaMSC(paridElemento, parNomeCampo)
		If funBuscaValorRegra(parDadosLancamentoContabil,
							  paridOrigem,
							  parTipoLancamento,
							  parnrSequencia,
							  xCampoPesquisaMSC,
							  parValorPesquisa,
							  parMensagemErro) = False Then
			Return False
		End If

		If funConverteValorMSC(parDadosLancamentoContabil,
							   paridOrigem,
							   paridElemento,
							   parTipoLancamento,
							   parnrSequencia,
							   parValorPesquisa,
							   parMensagemErro) = False Then
			Return False
		End If

		Return True

	End Function

#End Region

#Region "Funcao para Obter o Detalhamento da CC do Lançamento original da Contabilizacao"
	''' <summary>
	''' Loads into parMovimentoCC the detail rows of the original posting that a reversal refers to.
	''' It tries a special path first, then a general one. It returns False only when a query fails.
	''' An empty result still returns True and leaves parMovimentoCC unchanged.
	''' </summary>
	Private Function funObterDetalhamentoCCLancamentoOriginal(ByVal parDadosLancamentoContabil As SULibrary.clsContainer,
															  ByVal parcdUnidadeGestora As Short,
															  ByVal parnrSequencia As Integer,
															  ByVal parContaContabil As Integer,
															  ByVal parcdContaCorrenteTCE As Short,
															  ByRef parMovimentoCC As SULibrary.clsContainer) As Boolean

		Dim xRs As DAORecordset
		' The first path runs only when glfRefazMovimentoCC is on and the functionality is 2.
		' Through a parent movement of type 412, it finds a sibling row with the same account,
		' counterpart, expense, value, commitment, source and application but a different
		' sequence. It then takes that sibling's detail rows.
		If glfRefazMovimentoCC = True AndAlso parDadosLancamentoContabil.fieldbyname("idFuncionalidade").AsInteger = 2 Then
			If supConsultaSQL("SELECT cc.*" &
									 " FROM Movimento estornoreserva2" &
									"  INNER JOIN Movimento pai" &
									"          ON ( pai.nrsequencia = estornoreserva2.nrsequenciasistema" &
									"           AND pai.cdunidadegestora = estornoreserva2.cdunidadegestora )" &
									"  INNER JOIN Movimento estornoreserva1" &
									"          ON estornoreserva1.nrsequenciasistema = pai.nrsequencia" &
									"         AND estornoreserva1.cdunidadegestora = pai.cdunidadegestora" &
									"         AND estornoreserva1.cdcontacontabil = estornoreserva2.cdcontacontabil" &
									"         AND estornoreserva1.cdcontrapartida = estornoreserva2.cdcontrapartida" &
									"         AND estornoreserva1.cddespesa = estornoreserva2.cddespesa" &
									"         AND estornoreserva1.vlmovimento = estornoreserva2.vlmovimento" &
									"         AND estornoreserva1.nrempenho = estornoreserva2.nrempenho" &
									"         AND estornoreserva1.dtanoemissao = estornoreserva2.dtanoemissao" &
									"         AND estornoreserva1.cdfonterecurso = estornoreserva2.cdfonterecurso" &
									"         AND estornoreserva1.cdaplicacao = estornoreserva2.cdaplicacao" &
									"         AND estornoreserva1.idempenho = estornoreserva2.idempenho" &
									"         AND estornoreserva1.nrsequencia <> estornoreserva2.nrsequencia" &
									"  INNER JOIN Movimentocc_tce cc" &
									"          ON ( cc.nrsequencia = estornoreserva1.nrsequencia" &
									"           AND cc.cdunidadegestora = estornoreserva1.cdunidadegestora" &
									"           AND cc.cdContaContabil = estornoreserva1.cdContaContabil)" &
									" WHERE pai.cdUnidadeGestora = " & parcdUnidadeGestora &
									"   AND pai.cdtipomovimento = 412" &
									"   AND estornoreserva2.nrsequencia = " & parnrsequencia &
									"   AND estornoreserva2.cdcontacontabil = " & parContaContabil &
									"   AND CC.cdContaCorrenteTCE = " & parcdContaCorrenteTCE, TipoRecordset.enuRsStatic, glbDatabaseMvtoODBC, xRs) = False Then
				Return False
			End If

			' A hit loads the rows and jumps past the general query. A miss falls through to it.
			If xRs.EOF = False Then
				parMovimentoCC.LoadFromRecordset(xRs, False)
				xRs.Close()
				GoTo FimDaFuncaoDetalhamento
			Else
				xRs.Close()
			End If
		End If

		'JIRA 1236 - Novo desenvolvimento, pegando o detalhamento de estorno do próprio movimentocc_tce
		If supConsultaSQL("SELECT CC.*" &
										"  FROM MovimentoCC_TCE CC, Movimento MovtoPrincipal, Movimento MovtoContabil, Movimento MovtoOrigem" &
										" WHERE MovtoContabil.cdUnidadeGestora = MovtoPrincipal.cdUnidadeGestora" &
										"   AND MovtoContabil.nrSequenciaSistema = MovtoPrincipal.nrSequencia" &
										"   AND MovtoContabil.cdContaContabil = CC.cdContaContabil" &
										"   AND MovtoContabil.cdUnidadeGestora = CC.cdUnidadeGestora" &
										"   AND MovtoContabil.cdUnidadeGestora = " & parcdUnidadeGestora &
										"   AND MovtoContabil.nrSequencia = " & parnrSequencia &
										"   AND MovtoOrigem.cdUnidadeGestora = MovtoPrincipal.cdUnidadeGestora" &
										"   AND MovtoOrigem.nrSequenciaSistema = MovtoPrincipal.nrSequenciaSistema" &
										"   AND MovtoOrigem.nrSequencia = CC.nrSequencia" &
										"   AND MovtoOrigem.idEstorno = 0" &
										"   AND MovtoOrigem.cdContaContabil = MovtoContabil.cdContaContabil" &
										"   AND MovtoOrigem.cdContraPartida = MovtoContabil.cdContraPartida" &
										"   AND MovtoOrigem.cdTipoMovimento <> MovtoContabil.cdTipoMovimento" &
										"   AND CC.cdContaCorrenteTCE = " & parcdContaCorrenteTCE &
										"   AND CC.cdContaContabil = " & parContaContabil &
										" ORDER BY CC.nrSequenciaCC_TCE",
										TipoRecordset.enuRsStatic,
										glbDatabaseMvtoODBC,
										xRs) = False Then
			Return False
		End If

		' The general query goes from the current posting to its principal movement. From there it
		' finds a non-reversal row (idEstorno = 0) under the same principal, with the same account
		' and counterpart but a different movement type. Its detail rows are loaded in
		' nrSequenciaCC_TCE order.
		If xRs.EOF = False Then
			parMovimentoCC.LoadFromRecordset(xRs, False)
		End If
		xRs.Close()

		If parMovimentoCC.Count = 0 Then
			'Inconsistencia
		End If

FimDaFuncaoDetalhamento:
		' Both paths end with True. Callers that need rows must check parMovimentoCC.Count
		' themselves.
		Return True
	End Function

#End Region

End Class
