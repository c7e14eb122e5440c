' These are the focus-leave and lookup-button handlers of a form that records proof documents
' (daily allowances, invoices, receipts, tickets) against an empenho and subempenho. When a
' document key field loses focus, its handler does three things. It ignores the event if focus
' went to the tab strip or another key field. It validates the field. It then looks up an existing
' row in the TC database by year, month, empenho, subempenho, key and UG. A found row fills the
' fields and sets locAltera to -1, with locValorAnterior holding the stored value. Otherwise the
' default value is the amount still to be proven, read from ValoresEmpenho in the movement
' database. Button clicks open a lookup and send TAB so the Leave handler loads the choice.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports SUControls.SUMask
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Loads or starts a daily-allowance document keyed by employee registration, using the
	''' empenho, month and UG already on the form.
	''' </summary>
	Private Sub txtMatriculaDiaria_Leave() Handles txtMatriculaDiaria.Leave
		
		Dim rs As DAORecordset
		
		' Reset before any early exit, so an edit flag or previous value from an earlier lookup
		' never carries over into this one.
		locAltera = 0
		locValorAnterior = 0
		
		' Moving focus to the tab strip or to any key field, including this one, skips the lookup,
		' so the user can switch between keys without triggering queries.
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		
		If supValidaCampo(txtMatriculaDiaria) = False Then
			Exit Sub
		End If
		
		If supCampoPreenchido(txtMatriculaDiaria) = True Then
			
			glbSQL = "SELECT * FROM SC_DocumentoDiarias"
			' Numeric keys go through Val, so an empty or non-numeric mask becomes 0. Text keys
			' double their quotes, so O'Brien is sent as O''Brien. The year caption is
			' concatenated as it stands.
			glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & CType(lblAno, VB6Label).Caption
			glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
			glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
			glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text) & " "
			glbSQL = glbSQL & " AND nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
			glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
			
			' If the query cannot be opened, the pointer is restored and the handler stops with
			' the fields untouched.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If rs.EOF = False Then
				' A supplier code of 0 is shown as an empty field rather than "0".
				mskCredorDiaria.Text = IIf(rs.Item("cdFornecedor").Value = 0, "", rs.Item("cdFornecedor").Value)
				txtDestinoDiaria.Text = rs.Item("dsDestinoViagem").Value
				mskDtChegadaDiaria.Text = rs.Item("dtRetorno").Value
				txtHrChegadaDiaria.Text = Format6(rs.Item("hsRetorno").Value, "00:00", 0, 0)
				mskDtSaidaDiaria.Text = rs.Item("dtSaida").Value
				txtHrSaidaDiaria.Text = Format6((rs.Item("hsSaida").Value), "00:00", 0, 0)
				txtRazaoDiaria.Text = rs.Item("nmFuncionario").Value
				txtValorDiaria.Text = rs.Item("vlTotal").Value
				' The stored total is kept in locValorAnterior before formatting changes the text.
				locValorAnterior = rs.Item("vlTotal").Value
				Call supFormataConteudo(txtValorDiaria)
				txtDescricaoDiaria.Text = rs.Item("dsObjetivo").Value
				mskDtComprovacaoDiaria.Text = rs.Item("dtPagamento").Value
				mskQuantidadeDiaria.Text = rs.Item("nrDiarias").Value
				Call supFormataConteudo(mskQuantidadeDiaria)
				' -1 marks that an existing document is being edited, and deletion is offered only
				' in this case.
				locAltera = -1
				sbbButtonBar.ButtonEnabled("Exclui") = True
			End If
			
			' Closed here because the new-entry branch below opens a different recordset.
			rs.Close()
			
			If locAltera = 0 Then
				
				glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
				glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
				glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				txtValorDiaria.Text = IIf(IsNull(snpValoresEmpenho.Item("VlAPrestar").Value), 0, snpValoresEmpenho.Item("VlAPrestar").Value)
				Call supFormataConteudo(txtValorDiaria)
				
				' Zero or a negative balance means everything paid is already proven (1000 - 1000
				' = 0), so entry is refused and focus returns to the registration field.
				If CDec(txtValorDiaria.Text) <= 0 Then
					supSMsgBox("Não há valor a comprovar!", vbCritical)
					supVoltaCampo(txtMatriculaDiaria)
					Call snpValoresEmpenho.Close()
					Exit Sub
				End If
				
				Call snpValoresEmpenho.Close()
				
				' The payment check applies only when the movement year is after 2000.
				' DataPagamento fills locdtPagamento, and an empty result sends the user back to
				' the empenho field.
				If Year(VariaveisGlobais.glbDtMovimento) > 2000 Then
					Call DataPagamento()
					If locdtPagamento = "" Then
						supSMsgBox("Não existe pagamento para este empenho!", vbInformation)
						supVoltaCampo(mskEmpenho)
						Exit Sub
					End If
				End If
			End If
			
			' Both the edit and new paths reach here. Save is enabled and the key fields are
			' locked, but a blocked movement (locMvtoBloqueado "1") turns off both save and delete
			' again.
			sbbButtonBar.ButtonEnabled("Grava") = True
			txtMatriculaDiaria.Enabled = False
			Call DesabilitaChave()
			If locMvtoBloqueado.Value = "1" Then
				sbbButtonBar.ButtonEnabled("Grava") = False
				sbbButtonBar.ButtonEnabled("Exclui") = False
			End If
		End If
	End Sub
	
	''' <summary>
	''' Runs only the shared focus guard and field validation; filling the field triggers no further
	''' action.
	''' </summary>
	Private Sub txtNomeDoc_Leave() Handles txtNomeDoc.Leave
		
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtNomeDoc, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtNomeDoc, Control)) = True Then
		End If
	End Sub
	
	''' <summary>
	''' Opens the invoice lookup with an hourglass pointer, and LocControle is True only while
	''' funConsultaTabela runs.
	''' </summary>
	Private Sub txtnrNota_ButtonClick() Handles txtnrNota.ButtonClick
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		LocControle = True
		
		Call funConsultaTabela("Nota Fiscal", True)
		
		LocControle = False
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' A selection is copied into the field and glbItemSelect is cleared to Null6, so it cannot
		' be reused. The TAB then moves focus on, raising txtNrNota_Leave to load the chosen
		' invoice.
		If glbItemSelect <> "" Then
			txtnrNota.Text = glbItemSelect
			glbItemSelect = VB6VariantMethods.Null6
			Call modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
	
	''' <summary>
	''' Loads or starts an invoice document keyed by invoice number, following the same pattern as
	''' the daily-allowance handler.
	''' </summary>
	Private Sub txtNrNota_Leave() Handles txtnrNota.Leave
		
		Dim RsServiconota As DAORecordset
		
		locAltera = 0
		locValorAnterior = 0
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		
		If supValidaCampo(txtnrNota) = False Then
			Exit Sub
		End If
		
		If supCampoPreenchido(txtnrNota) = True Then
			glbSQL = "SELECT * FROM SC_DocumentoNotaFiscal"
			glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & CType(lblAno, VB6Label).Caption
			glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
			glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
			glbSQL = glbSQL & " AND idEmpenho = 1 And nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text) & " "
			glbSQL = glbSQL & " AND nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
			glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RsServiconota) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If RsServiconota.EOF = False Then
				txtSerieNota.Text = RsServiconota.Item("nrSerieNotaFiscal").Value
				txtSubserieNota.Text = RsServiconota.Item("nrSubserieNotaFiscal").Value
				mskCredorNota.Text = IIf(RsServiconota.Item("cdFornecedor").Value = 0, "", RsServiconota.Item("cdFornecedor").Value)
				txtRazaoNota.Text = RsServiconota.Item("nmRazaoSocial").Value
				mskTipoCredorNota.Text = RsServiconota.Item("idTipoJuridico").Value
				' The mask is set before the text, so the stored digits fall into the right
				' pattern. Legal type 1 uses the 11-digit CPF layout and type 2 the 14-digit CGC
				' layout. Any other type keeps the current mask.
				If Val(mskTipoCredorNota.Text) = 1 Then
					mskCgcNota.Mask = "000000000-00"
					mskCgcNota.Text = RsServiconota.Item("nrCGCCPF").Value
					If Not supValidaCPF(mskCgcNota) Then
					End If
				ElseIf Val(mskTipoCredorNota.Text) = 2 Then
					mskCgcNota.Mask = "00000000/0000-00"
					mskCgcNota.Text = RsServiconota.Item("nrCGCCPF").Value
					Call supValidaCGC(mskCgcNota)
				End If
				mskDataNota.Text = RsServiconota.Item("dtEmissao").Value
				txtValorNota.Text = RsServiconota.Item("vlTotal").Value
				Call supFormataConteudo(txtValorNota)
				txtvlComprometidoNota.Text = RsServiconota.Item("vlComprometido").Value
				' For invoices, the committed value, not the total, is kept as the previous value.
				locValorAnterior = RsServiconota.Item("vlComprometido").Value
				Call supFormataConteudo(txtvlComprometidoNota)
				' These dates may be Null in the table and are shown as empty masks.
				mskDtLiquidacaoNota.Text = IIf(IsNull(RsServiconota.Item("dtLiquidacao").Value), "", RsServiconota.Item("dtLiquidacao").Value)
				mskDtExigibilidadeNota.Text = IIf(IsNull(RsServiconota.Item("dtExigibilidade").Value), "", RsServiconota.Item("dtExigibilidade").Value)
				mskDtJustificativaNota.Text = IIf(IsNull(RsServiconota.Item("dtJustificativa").Value), "", RsServiconota.Item("dtJustificativa").Value)
				txtDescricaoNota.Text = RsServiconota.Item("dsNotaFiscal").Value
				mskDtComprovacaoNota.Text = RsServiconota.Item("dtPagamento").Value
				locAltera = -1
				sbbButtonBar.ButtonEnabled("Exclui") = True
			End If
			Call RsServiconota.Close()
			
			If locAltera = 0 Then
				
				glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
				glbSQL = glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
				glbSQL = glbSQL & " AND dtAnoEmissao = " & Val(CType(lblAno, VB6Label).Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpValoresEmpenho) Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				
				' For a new invoice, both the total and the committed value start as the
				' outstanding balance, with Null read as 0.
				txtValorNota.Text = IIf(IsNull(snpValoresEmpenho.Item("VlAPrestar").Value), 0, snpValoresEmpenho.Item("VlAPrestar").Value)
				txtvlComprometidoNota.Text = IIf(IsNull(snpValoresEmpenho.Item("VlAPrestar").Value), 0, snpValoresEmpenho.Item("VlAPrestar").Value)
				
				' A balance of zero or less refuses the entry, as for daily allowances.
				If CDec(txtvlComprometidoNota.Text) <= 0 Then
					supSMsgBox("Não há valor a comprovar!", vbCritical)
					supVoltaCampo(txtnrNota)
					Call snpValoresEmpenho.Close()
					Exit Sub
				Else
					Call snpValoresEmpenho.Close()
					Call supFormataConteudo(txtvlComprometidoNota)
					Call supFormataConteudo(txtValorNota)
					' Invoices must have a liquidation before anything else. DataLiquidacao fills
					' locDtLiquidacao, and the payment check runs only once a liquidation exists
					' and the movement year is after 2000.
					Call DataLiquidacao()
					If locDtLiquidacao = "" Then
						Call supSMsgBox("Não existe liquidação para este empenho!", vbCritical)
						Call supVoltaCampo(mskEmpenho)
						Exit Sub
					ElseIf Year(VariaveisGlobais.glbDtMovimento) > 2000 Then
						Call DataPagamento()
						If locdtPagamento = "" Then
							Call supSMsgBox("Não existe pagamento para este empenho!", vbInformation)
							Call supVoltaCampo(mskEmpenho)
							Exit Sub
						End If
					End If
				End If
			End If
			
			' Save is enabled on both paths, then turned off again together with delete when the
			' movement is blocked. The key fields are locked last.
			sbbButtonBar.ButtonEnabled("Grava") = True
			txtnrNota.Enabled = False
			If locMvtoBloqueado.Value = "1" Then
				sbbButtonBar.ButtonEnabled("Grava") = False
				sbbButtonBar.ButtonEnabled("Exclui") = False
			End If
			Call DesabilitaChave()
		End If
	End Sub
	
	''' <summary>
	''' Like the other name fields, this handler only applies the focus guard and validation.
	''' </summary>
	Private Sub txtRazaoBilhete_Leave() Handles txtRazaoBilhete.Leave
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtRazaoBilhete, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtRazaoBilhete, Control)) = True Then
		End If
	End Sub
	
	Private Sub txtRazaoDiaria_Leave() Handles txtRazaoDiaria.Leave
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtRazaoDiaria, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtRazaoDiaria, Control)) = True Then
		End If
	End Sub
	
	Private Sub txtRazaoDoc_Leave() Handles txtRazaoDoc.Leave
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtRazaoDoc, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtRazaoDoc, Control)) = True Then
		End If
	End Sub
	
	Private Sub txtRazaoNota_Leave() Handles txtRazaoNota.Leave
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtRazaoNota, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtRazaoNota, Control)) = True Then
		End If
	End Sub
	
	Private Sub txtRazaoRecibo_Leave() Handles txtRazaoRecibo.Leave
		If ActiveControl6 Is picTabs Or ActiveControl6 Is txtnrNota Or ActiveControl6 Is txtRecibo Or ActiveControl6 Is txtBilhete Or ActiveControl6 Is mskAnoFolha Or ActiveControl6 Is txtMatriculaDiaria Or ActiveControl6 Is txtDocumento Then Exit Sub
		If supValidaCampo(CType(txtRazaoRecibo, Control)) = False Then Exit Sub
		
		If supCampoPreenchido(CType(txtRazaoRecibo, Control)) = True Then
		End If
	End Sub
	
	''' <summary>
	''' Opens the receipt lookup; a selection fills txtRecibo and the TAB moves focus on so the
	''' receipt field's Leave handling runs.
	''' </summary>
	Private Sub txtRecibo_ButtonClick() Handles txtRecibo.ButtonClick
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		LocControle = True
		Call funConsultaTabela("Recibo", True)
		LocControle = False
		
		If glbItemSelect <> "" Then
			txtRecibo.Text = glbItemSelect
			glbItemSelect = VB6VariantMethods.Null6
			Call modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
End Class
