' Fills a calculation-type combo box from the TipoCalculo table and builds, in
' locMovimentoContabilidade, a list of accounting movement entries read from the table named by
' glfNomeTabela. TratamentoLancamentosRetificacao adds each row's amount as a new entry. Rows
' marked as rectifications are first netted against entries already collected, which shrinks those
' entries or removes them through subRemoveMovimento. Some removals are logged in the
' locContainerRemoveTipo1 container. Rectification amounts that cannot be absorbed are also
' written as fixed-column lines to glfMsgCriticas.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrIntegracaoContabilIC
	Inherits SUControlador
	''' <summary>
	''' Class-level loop counter shared by the scans in TratamentoLancamentosRetificacao; being a
	''' Short, it overflows if the entry list passes 32767 items.
	''' </summary>
	Private x As Short
	''' <summary>
	''' TratamentoLancamentosRetificacao declares a local with this name, so that method never
	''' touches this field.
	''' </summary>
	Private snpMovimentoContabilidade As DAORecordset
	Private glfTpCalculo As Short
	Private glfTipoPadrao As Short
	Private glfGeracaoMovimentoContabil_lazy As clsMovimentoContabil
	''' <summary>
	''' Slot 0 is a placeholder: live entries run from index 1 to UBound, so ReDim (0) means an
	''' empty list and every scan starts at 1.
	''' </summary>
	Private locMovimentoContabilidade() As TypMovimentoContabilidade
	Private locContainerICTipo_lazy As clsContainer
	Private locFactoryTriggerTCE As clsTriggerTCE_GPCP
	''' <summary>
	''' Collects one record (local contábil, lotação, old and new conta) for each removal that
	''' subRemoveMovimento logs.
	''' </summary>
	Private locContainerRemoveTipo1_lazy As clsContainer
	Public WithEvents cboTipoCalculo As ISUComboBox

	''' <summary>
	''' Creates the instance on first read; assigning Nothing makes the next read build a fresh one.
	''' The two container properties below follow the same pattern.
	''' </summary>
	Private Property locGeracaoMovimentoContabil As clsMovimentoContabil
		Get
			If glfGeracaoMovimentoContabil_lazy Is Nothing Then
				glfGeracaoMovimentoContabil_lazy = New clsMovimentoContabil()
			End If
			Return glfGeracaoMovimentoContabil_lazy
		End Get
		Set(value As clsMovimentoContabil)
			glfGeracaoMovimentoContabil_lazy = value
		End Set
	End Property

	Private Property locContainerICTipo As clsContainer
		Get
			If locContainerICTipo_lazy Is Nothing Then
				locContainerICTipo_lazy = New clsContainer()
			End If
			Return locContainerICTipo_lazy
		End Get
		Set(value As clsContainer)
			locContainerICTipo_lazy = value
		End Set
	End Property

	Private Property locContainerRemoveTipo1 As clsContainer
		Get
			If locContainerRemoveTipo1_lazy Is Nothing Then
				locContainerRemoveTipo1_lazy = New clsContainer()
			End If
			Return locContainerRemoveTipo1_lazy
		End Get
		Set(value As clsContainer)
			locContainerRemoveTipo1_lazy = value
		End Set
	End Property

	''' <summary>
	''' Loads dsTipoCalculo values into cboTipoCalculo in cdtipoCalculo order without clearing the
	''' combo first, so a second call adds the types again.
	''' </summary>
	Private Sub carregaTpCalculo()
		Dim lngTpCalculo As DAORecordset

		' The load runs only when Not of the result is 0, i.e. when supCreateRecordset returns
		' True (-1); any other result leaves the combo unchanged.
		If (Not supCreateRecordset("SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Tabela, glbPlataforma, lngTpCalculo)) = 0 Then
			Try
				While lngTpCalculo.EOF = False
					cboTipoCalculo.AddItem(CStr(lngTpCalculo("dsTipoCalculo").Value), -1)
					Call lngTpCalculo.MoveNext()
				End While
			Finally
				' Runs even if AddItem throws, so the recordset is never left open.
				Call lngTpCalculo.Close()
			End Try
		End If
	End Sub

	''' <summary>
	''' Deletes entry parIndex by copying each later entry one slot down and then shrinking the
	''' array by one. For example, with entries 1..4, removing 2 copies 3 into 2 and 4 into 3, then
	''' keeps 1..3.
	''' </summary>
	Private Sub subRemoveMovimento(parIndex As Short)
		Dim lngIndex As Integer

		' When parIndex is already the last entry the loop body never runs and only the final
		' shrink happens; a one-entry list therefore becomes empty.
		For lngIndex = parIndex To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
			If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
				ReDim locMovimentoContabilidade(0)
			Else
				' Checked only on the first pass, before any copying, so parIndex + 1 still holds
				' the entry that is about to take the removed one's place; its conta is recorded
				' as the new conta.
				If lngIndex = parIndex AndAlso funRetornaRegistroTipo4DespesaRemovida(parIndex) Then
					locContainerRemoveTipo1.Insert()
					locContainerRemoveTipo1.FieldByName("cdLocalContabil").AsInteger = locMovimentoContabilidade(parIndex).cdLocalContabil
					locContainerRemoveTipo1.FieldByName("cdLotacao").AsString = locMovimentoContabilidade(parIndex).cdLotacao
					locContainerRemoveTipo1.FieldByName("dsContaAntiga").AsString = locMovimentoContabilidade(parIndex).dsConta
					locContainerRemoveTipo1.FieldByName("dsContaNova").AsString = locMovimentoContabilidade(parIndex + 1).dsConta
				End If
				' Fields copied one by one; any member of TypMovimentoContabilidade not listed
				' here keeps the value from the overwritten slot.
				locMovimentoContabilidade(lngIndex).cdLotacao = locMovimentoContabilidade(lngIndex + 1).cdLotacao
				locMovimentoContabilidade(lngIndex).nmLotacao = locMovimentoContabilidade(lngIndex + 1).nmLotacao
				locMovimentoContabilidade(lngIndex).cdVerbaRetencao = locMovimentoContabilidade(lngIndex + 1).cdVerbaRetencao
				locMovimentoContabilidade(lngIndex).dsEvento = locMovimentoContabilidade(lngIndex + 1).dsEvento
				locMovimentoContabilidade(lngIndex).cdFilial = locMovimentoContabilidade(lngIndex + 1).cdFilial
				locMovimentoContabilidade(lngIndex).cdTipoDespesa = locMovimentoContabilidade(lngIndex + 1).cdTipoDespesa
				locMovimentoContabilidade(lngIndex).dsTipoDespesa = locMovimentoContabilidade(lngIndex + 1).dsTipoDespesa
				locMovimentoContabilidade(lngIndex).cdTipoDespesaRetencao = locMovimentoContabilidade(lngIndex + 1).cdTipoDespesaRetencao
				locMovimentoContabilidade(lngIndex).dtLancamento = locMovimentoContabilidade(lngIndex + 1).dtLancamento
				locMovimentoContabilidade(lngIndex).idLancamento = locMovimentoContabilidade(lngIndex + 1).idLancamento
				locMovimentoContabilidade(lngIndex).tpNatureza = locMovimentoContabilidade(lngIndex + 1).tpNatureza
				locMovimentoContabilidade(lngIndex).vlLotacao = locMovimentoContabilidade(lngIndex + 1).vlLotacao
				locMovimentoContabilidade(lngIndex).dsVariavel = locMovimentoContabilidade(lngIndex + 1).dsVariavel
				locMovimentoContabilidade(lngIndex).dsConta = locMovimentoContabilidade(lngIndex + 1).dsConta
				locMovimentoContabilidade(lngIndex).dsContaContabil = locMovimentoContabilidade(lngIndex + 1).dsContaContabil
				locMovimentoContabilidade(lngIndex).tpRegistro = locMovimentoContabilidade(lngIndex + 1).tpRegistro
				locMovimentoContabilidade(lngIndex).cdLocalContabil = locMovimentoContabilidade(lngIndex + 1).cdLocalContabil
				locMovimentoContabilidade(lngIndex).nrSequenciaIndicadorContabil = locMovimentoContabilidade(lngIndex + 1).nrSequenciaIndicadorContabil
				locMovimentoContabilidade(lngIndex).cdTipoDespesaRetencao = locMovimentoContabilidade(lngIndex + 1).cdTipoDespesaRetencao
				locMovimentoContabilidade(lngIndex).cdverba = locMovimentoContabilidade(lngIndex + 1).cdverba
				locMovimentoContabilidade(lngIndex).dsVerba = locMovimentoContabilidade(lngIndex + 1).dsVerba
				locMovimentoContabilidade(lngIndex).cdCategoriaEconomica = locMovimentoContabilidade(lngIndex + 1).cdCategoriaEconomica
				locMovimentoContabilidade(lngIndex).cdCategoriaRetencao = locMovimentoContabilidade(lngIndex + 1).cdCategoriaRetencao
			End If
		Next lngIndex
		' Drops the now-duplicated last slot while keeping slot 0.
		ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)
	End Sub

	''' <summary>
	''' Rebuilds locMovimentoContabilidade from scratch from glfNomeTabela rows whose cdTipoDespesa
	''' is '1' or '2', netting rectification rows against earlier entries.
	''' </summary>
	Public Sub TratamentoLancamentosRetificacao(PTipo As String)
		Dim snpMovimentoContabilidade As DAORecordset
		Dim valTotalD As Double
		Dim valTotalC As Double
		Dim lngSqFinal As Short
		Dim valRetidoD As Decimal
		Dim valMovimento As Double
		Dim dsContaMontado As String
		Dim cdContaContabil As String
		Dim cdContaContabilSQL As String
		Dim cdVariavelContabil As String
		Dim cdVariavelSQL As String
		Dim blnRetificado As Boolean
		Dim blnZerado As Boolean
		Dim dsMsgCriticas As String
		ReDim locMovimentoContabilidade(0)

		' The sort groups rows by lotação, category, conta, verba and expense type, with 'D'
		' natures first, so earlier rows in a group are already in the list when a rectification
		' row of that group is read.
		If (Not supCreateRecordset("SELECT * " & vbCrLf &
						"            FROM " & glfNomeTabela & vbCrLf &
						"            WHERE cdTipoDespesa IN ('1', '2')" & vbCrLf &
						"            ORDER BY " & vbCrLf &
						"                tpNatureza DESC" & vbCrLf &
						"                ,cdLotacao" & vbCrLf &
						"                ,cdCategoriaEconomica" & vbCrLf &
						"                ,dsConta" & vbCrLf &
						"                ,cdVerba" & vbCrLf &
						"                ,cdTipoDespesa" & vbCrLf &
						"                ,inRetificacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma, snpMovimentoContabilidade)) = 0 Then
			Try
				While snpMovimentoContabilidade.EOF = False
					dsContaMontado = snpMovimentoContabilidade("cdLotacao").Value & snpMovimentoContabilidade("cdVerbaRetencao").Value & VB6Methods.Format6(snpMovimentoContabilidade("cdverba").Value, "0000", 0, 0) & snpMovimentoContabilidade("dsConta").Value
					' Fields 4 and 5 of the '@'-separated dsConta are used to match entries;
					' dsConta needs at least six fields or the index fails.
					cdVariavelContabil = VB6Methods.Split6(CStr(snpMovimentoContabilidade("dsConta").Value), "@", -1, CompareMethod.Binary)(4)
					cdContaContabil = VB6Methods.Split6(CStr(snpMovimentoContabilidade("dsConta").Value), "@", -1, CompareMethod.Binary)(5)
					' Totals are reset per row, so only one of them holds the row's value.
					valTotalD = 0
					valTotalC = 0
					lngSqFinal = 0
					If snpMovimentoContabilidade("inRetificacao").Value = "D" Then
						blnRetificado = True
					Else
						blnRetificado = False
					End If
					If snpMovimentoContabilidade("tpNatureza").Value = "D" Then
						valTotalD += snpMovimentoContabilidade("vlLotacao").Value
					Else
						valTotalC += snpMovimentoContabilidade("vlLotacao").Value
					End If
					' The net effect is the absolute vlLotacao: a D row of -5 gives D = -5, C = 0,
					' fails the test and yields 0 - (-5) = 5; a C row of 5 gives 5 - 0 = 5.
					If valTotalD > valTotalC Then
						valTotalD -= valTotalC
					Else
						valTotalD = valTotalC - valTotalD
					End If
					blnZerado = False
					' Rectification rows consume the amount from existing entries in three passes
					' with progressively looser matching. Each pass repeatedly picks the largest
					' positive matching entry, then shrinks it or removes it until the amount is
					' used or nothing matches.
					If blnRetificado Then
						' Pass 1 matches lotação, category, conta contábil and variável. Entries
						' with zero or negative value are never picked, because valMovimento
						' starts at 0.
						Do While (valTotalD > 0) And (blnZerado = False)
							valMovimento = 0
							For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
								cdVariavelSQL = VB6Methods.Split6(locMovimentoContabilidade(x).dsConta, "@", -1, CompareMethod.Binary)(4)
								cdContaContabilSQL = VB6Methods.Split6(locMovimentoContabilidade(x).dsConta, "@", -1, CompareMethod.Binary)(5)
								If (locMovimentoContabilidade(x).cdLotacao = snpMovimentoContabilidade("cdLotacao").Value) And (snpMovimentoContabilidade("cdCategoriaEconomica").Value = locMovimentoContabilidade(x).cdCategoriaEconomica) And (cdContaContabil = cdContaContabilSQL) And (cdVariavelContabil = cdVariavelSQL) And (locMovimentoContabilidade(x).vlLotacao > valMovimento) Then
									lngSqFinal = x
									valMovimento = locMovimentoContabilidade(x).vlLotacao
								End If
							Next x
							If valMovimento > 0 Then
								' If the entry covers the rest, it is reduced and the amount is
								' done. Otherwise the entry is used up and removed, and the loop
								' searches again for the remaining amount.
								If locMovimentoContabilidade(lngSqFinal).vlLotacao > valTotalD Then
									locMovimentoContabilidade(lngSqFinal).vlLotacao -= valTotalD
									valTotalD = 0
								Else
									valTotalD -= locMovimentoContabilidade(lngSqFinal).vlLotacao
									Call subRemoveMovimento(lngSqFinal)
								End If
							Else
								blnZerado = True
							End If
						Loop
						blnZerado = False
						' Pass 2 matches lotação, category and expense type. It ranks entries by
						' value minus the amount retained against their verba, so entries with the
						' most free value are consumed first.
						Do While (valTotalD > 0) And (blnZerado = False)
							valMovimento = 0
							For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
								If (locMovimentoContabilidade(x).cdLotacao = snpMovimentoContabilidade("cdLotacao").Value) And (snpMovimentoContabilidade("cdCategoriaEconomica").Value = locMovimentoContabilidade(x).cdCategoriaEconomica) And (locMovimentoContabilidade(x).vlLotacao > valMovimento) And (snpMovimentoContabilidade("cdTipoDespesa").Value = locMovimentoContabilidade(x).cdTipoDespesa) Then
									valRetidoD = funBuscaValorRetidoContraEstaVerba(glfNomeTabela, locMovimentoContabilidade(x).cdLotacao, locMovimentoContabilidade(x).cdverba, locMovimentoContabilidade(x).cdCategoriaEconomica)
									If (locMovimentoContabilidade(x).vlLotacao - valRetidoD) > valMovimento Then
										lngSqFinal = x
										valMovimento = locMovimentoContabilidade(x).vlLotacao - valRetidoD
									End If
								End If
							Next x
							If valMovimento > 0 Then
								' The ranking used the net value, but this comparison and the
								' subtraction use the entry's full vlLotacao.
								If locMovimentoContabilidade(lngSqFinal).vlLotacao > valTotalD Then
									locMovimentoContabilidade(lngSqFinal).vlLotacao -= valTotalD
									valTotalD = 0
								Else
									valTotalD -= locMovimentoContabilidade(lngSqFinal).vlLotacao
									Call subRemoveMovimento(lngSqFinal)
								End If
							Else
								blnZerado = True
							End If
						Loop
						blnZerado = False
						' Pass 3 drops the category match and asks for retained values with an
						' empty category. Here the net value is both compared and subtracted.
						Do While (valTotalD > 0) And (blnZerado = False)
							valMovimento = 0
							For x = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
								If (locMovimentoContabilidade(x).cdLotacao = snpMovimentoContabilidade("cdLotacao").Value) AndAlso (locMovimentoContabilidade(x).vlLotacao > valMovimento) AndAlso (snpMovimentoContabilidade("cdTipoDespesa").Value = locMovimentoContabilidade(x).cdTipoDespesa) Then
									valRetidoD = funBuscaValorRetidoContraEstaVerba(glfNomeTabela, locMovimentoContabilidade(x).cdLotacao, locMovimentoContabilidade(x).cdverba, "")
									If (locMovimentoContabilidade(x).vlLotacao - valRetidoD) > valMovimento Then
										lngSqFinal = x
										valMovimento = locMovimentoContabilidade(x).vlLotacao - valRetidoD
									End If
								End If
							Next x
							If valMovimento > 0 Then
								If valMovimento > valTotalD Then
									locMovimentoContabilidade(lngSqFinal).vlLotacao -= valTotalD
									valTotalD = 0
								Else
									valTotalD -= valMovimento
									' Converted to Decimal before the test, so an entry is removed
									' only when nothing positive remains after subtracting the net
									' value.
									If CDec(locMovimentoContabilidade(lngSqFinal).vlLotacao - valMovimento) > 0 Then
										locMovimentoContabilidade(lngSqFinal).vlLotacao -= valMovimento
									Else
										Call subRemoveMovimento(lngSqFinal)
									End If
								End If
							Else
								blnZerado = True
							End If
						Loop
						' Any amount left after all three passes is reported as a 120-character
						' line. It holds variável, masked category, verba and the row's formatted
						' value at columns 1, 9, 70 and 81, and is appended to glfMsgCriticas
						' after an '@' separator.
						If valTotalD > 0 Then
							dsMsgCriticas = Space(120)
							Call supMontaLinha(dsMsgCriticas, cdVariavelContabil, 7, "D", 1)
							Call supMontaLinha(dsMsgCriticas, supEditaMascara(CStr(snpMovimentoContabilidade("cdCategoriaEconomica").Value), CStr(locContainerICTipo.FieldByName("dsMascaraCatEconomica").Value)), 61, "E", 9)
							Call supMontaLinha(dsMsgCriticas, CStr(snpMovimentoContabilidade("cdverba").Value), 6, "D", 70)
							Call supMontaLinha(dsMsgCriticas, funFormataValor(snpMovimentoContabilidade("vlLotacao").Value, 2), 21, "D", 81)
							glfMsgCriticas &= "@" & dsMsgCriticas
						End If
					End If
					' For ordinary rows this adds the absolute amount as a new entry; for
					' rectification rows it adds only what the passes could not absorb. A zero
					' amount adds nothing.
					If valTotalD > 0 Then
						ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) + 1)
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdLotacao = snpMovimentoContabilidade("cdLotacao").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdVerbaRetencao = snpMovimentoContabilidade("cdVerbaRetencao").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdverba = snpMovimentoContabilidade("cdverba").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdTipoDespesa = snpMovimentoContabilidade("cdTipoDespesa").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dtLancamento = snpMovimentoContabilidade("dtLancamento").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).idLancamento = snpMovimentoContabilidade("idLancamento").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).tpNatureza = snpMovimentoContabilidade("tpNatureza").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).vlLotacao = valTotalD
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).dsConta = snpMovimentoContabilidade("dsConta").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdTipoDespesaRetencao = snpMovimentoContabilidade("cdTipoDespesaRetencao").Value
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdLocalContabil = snpMovimentoContabilidade("cdLocalContabil").Value
						' Appending a space turns the field value into a string before Trim strips
						' the padding.
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdCategoriaEconomica = Trim(snpMovimentoContabilidade("cdCategoriaEconomica").Value & " ")
						locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)).cdCategoriaRetencao = snpMovimentoContabilidade("cdCategoriaRetencao").Value
					End If
					' MoveNext followed by the EOF check ends the loop once the last row has been
					' handled.
					Call snpMovimentoContabilidade.MoveNext()
					If snpMovimentoContabilidade.EOF Then
						Exit While
					End If
				End While
			Finally
				Call snpMovimentoContabilidade.Close()
			End Try
		End If
	End Sub
End Class
