' Supports a payroll net-pay listing: it answers form control events, looks up bank agencies and
' payment dates in the company database, and keeps the running state for the report's group
' breaks. Leave handlers validate each field; Click handlers enable or clear the page-break
' options that depend on bank and agency grouping. The break routines read the current row of
' snpControleQuebra, so it must be positioned on the row being printed before they are called. The
' type of calculation chosen in cboTpCalculo sets locTpCalculo, which the payment-date query then
' uses.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.DB
Imports GP.Dominio
Imports SULibrary
Imports SU

Partial Public Class clrLiquidoPagar
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Job-title code of the last row seen; a different code on the next row triggers the job-title
	''' total.
	''' </summary>
	Dim locCdCargoAnterior As Short
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' Short flag set to True (-1) by a job-title break that calls for a new page.
	''' </summary>
	Dim locSaltarDePagina As Short
	Dim locQuebrouCargo As Short
	Dim locVlrTotalBanco As Double
	Dim locQtdTotalBanco As Short
	Dim locVlrTotalAgencia As Double
	Dim locQtdTotalAgencia As Short
	Dim snpControleQuebra As VBLibrary.DAORecordset
	Dim snpBanco As VBLibrary.DAORecordset
	''' <summary>
	''' Stack of per-level totals; locIndNivel points at the deepest level still open.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	Dim locIndNivel As Short

	Dim locImprimeTotal As Short
	Dim locImprimeCabecalho As Short
	Dim LocTamanhoMascara As Short
	Dim locNivelCabecalho As Short
	Dim locImprimeCabecalhoBanco As Short
	Dim locImprimeCabecalhoAgencia As Short
	Dim locTotalPagina As Decimal
	Dim locTotalFuncP As Short
	Dim locNrBanco As Short
	Dim locNrAgencia As Short
	Dim locImprimeTotalPagina As Short
	Dim snpRelatorio As VBLibrary.DAORecordset
	Dim snpFuncionario As VBLibrary.DAORecordset
	Dim snpTipoCalculo As VBLibrary.DAORecordset
	Dim locTpCalculo As Short
	Dim snpbloqueado As VBLibrary.DAORecordset
	Dim locTabelaWork As Object
	Dim snpBeneficiario As VBLibrary.DAORecordset
	Dim locinPermiteFeriasRetroativa As Short
	
	Public WithEvents cboSqCalculo As SUControls.ISUComboBox
	Public WithEvents cboTpCalculo As SUControls.ISUComboBox
	Public WithEvents mskdtRef As SUControls.ISUMask
	Public WithEvents chkIgnoraBloqueado As SUControls.ISUCheckBox
	Public WithEvents chkInAgencia As SUControls.ISUCheckBox
	Public WithEvents chkQuebraPaginaAgencia As SUControls.ISUCheckBox
	Public WithEvents chkinBanco As SUControls.ISUCheckBox
	Public WithEvents chkQuebraPaginaBanco As SUControls.ISUCheckBox
	Public WithEvents chkinContaCorrente_000 As SUControls.ISUCheckBox
	Public WithEvents chkinContaCorrente_001 As SUControls.ISUCheckBox
	Public WithEvents chkinContaCorrente_002 As SUControls.ISUCheckBox
	Public WithEvents chkinPagamento_000 As SUControls.ISUCheckBox
	Public WithEvents chkinPagamento_001 As SUControls.ISUCheckBox
	Public WithEvents chkinPagamento_002 As SUControls.ISUCheckBox
	Public WithEvents chkParcela As SUControls.ISUCheckBox
	Public WithEvents mskDataPagamentoAte As SUControls.ISUMask
	Public WithEvents msknrAgencia As SUControls.ISUMask
	Public WithEvents msknrBanco As SUControls.ISUMask
	
	
	''' <summary>
	''' When the job-title code changes, prints the previous title's total (only if it is above
	''' zero) and then starts a new count. Example: previous code 5, read 7, total 3 prints a
	''' quantity of 3 and leaves code 7 with total 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = True
				supImprimeLinha("", "")
				locImprimeTotal = 0
				supImprimeLinha("                   Total do Cargo ", "<CR>")
				' The 61 spaces line the quantity up under its column; the "@@@@" mask formats it
				' to four characters.
				supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
			End If
			
			' A page jump is requested when the row's level is within the configured page-break
			' level or job titles break pages, but never right after a page was already skipped.
			If ((snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) Or dadosSelecaoFuncionario.inCargoSaltaPagina) And (Not glbSaltouPagina) Then
				locSaltarDePagina = True
			End If
			
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
		
	End Sub
	
	
	''' <summary>
	''' Three cases: a deeper level opens a new slot; the same level with a different cdLotacao
	''' closes the current slot; a shallower level closes every slot from the deepest one back to
	''' NivelLido.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		
		Dim Conta As Short
		
		
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis((locIndNivel), (0))
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then 
			' Assumes locIndNivel is at least 1 here, since the slot one level up receives the
			' closing slot's amounts and record count.
			If (locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value) Then
				locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				
				Imprimir_Totais_Por_Nivel((locIndNivel))
				Inicializar_Array_De_Niveis((locIndNivel), (0))
			End If
		Else
			' Each closed slot is added into its parent before printing, so the higher levels
			' accumulate their children. Slots deeper than NivelLido are reset with -1 and the
			' slot at NivelLido with 0. NivelLido is used directly as an array index.
			For Conta = locIndNivel To NivelLido Step -1
				If Conta > 0 Then
					locTabNiveis(Conta - 1).ValAtu = locTabNiveis(Conta - 1).ValAtu + locTabNiveis(Conta).ValAtu
					locTabNiveis(Conta - 1).reglidos = locTabNiveis(Conta - 1).reglidos + locTabNiveis(Conta).reglidos
				End If
				Imprimir_Totais_Por_Nivel((Conta))
				If Conta > NivelLido Then
					Inicializar_Array_De_Niveis((Conta), (-1))
				Else
					Inicializar_Array_De_Niveis((Conta), (0))
				End If
			Next 
			' With Step -1 the loop ends at NivelLido - 1, so locIndNivel becomes NivelLido.
			' Example: index 3, level read 1 closes slots 3, 2 and 1 and leaves the index at 1; a
			' level read of 0 ends at -1 and sets 0.
			If Conta < 0 Then
				locIndNivel = 0
			Else
				locIndNivel = Conta + 1
			End If
		End If
		
	End Sub

	''' <summary>
	''' Returns the agency name, or an empty string when either number is zero or not numeric, no
	''' row matches, or the query cannot be opened.
	''' </summary>
	Private Function BuscaAgencia(ByVal parbanco As Object, ByVal parAgencia As Object) As String
		Dim snpAgencia As DAORecordset

		BuscaAgencia = ""

		If Val(parbanco) <> 0 And Val(parAgencia) <> 0 Then
			' Buscar o nome da Agencia
			glbSQL = "SELECT nmAgencia FROM Agencia WHERE nrBanco = " & Val(parbanco) & " AND nrAgencia = " & Val(parAgencia)
			' (Not x) = 0 is met only when supCreateRecordset returns True.
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpAgencia)) = 0 Then
				If Not snpAgencia.EOF Then
					BuscaAgencia = snpAgencia("NmAgencia").Value
				Else
					BuscaAgencia = ""
				End If
				snpAgencia.Close()
			End If
		End If

	End Function


	''' <summary>
	''' Each Leave handler hands its control to supValidaCampo and sends any error to supTrataErro.
	''' </summary>
	Public Sub cboSqCalculo_Leave()
		
		Try
			
			Call supValidaCampo(cboSqCalculo)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Clears the sequence list so that it is reloaded for whichever type is chosen when the field
	''' is left.
	''' </summary>
	Public Sub cboTpCalculo_Enter()
		
		Try
			
			cboSqCalculo.Clear()
			
		Catch ex As System.Exception
			' 16 shows the translated error with the critical icon.
			Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
		End Try
		
	End Sub
	
	
	Public Sub cboTpCalculo_Leave()
		
		Try
			
			If Not (supValidaCampo(cboTpCalculo)) Then
				Exit Sub
			End If
			
			'Apurar o Código do Tipo de Calculo
			
			Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
			
			' Reloads the sequence options for the type just derived and for the reference month.
			Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkIgnoraBloqueado_Leave()
		
		Try
			
			Call supValidaCampo(chkIgnoraBloqueado)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkInAgencia_Click()
		
		Try
			
			' Page breaks by agency only make sense while agency grouping is on, so unchecking
			' also clears the option.
			If chkInAgencia.Value Then
				chkQuebraPaginaAgencia.Enabled = True
			Else
				chkQuebraPaginaAgencia.Enabled = False
				chkQuebraPaginaAgencia.Value = 0
			End If
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkInAgencia_Leave()
		
		Try
			
			Call supValidaCampo(chkInAgencia)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinBanco_Click()
		
		Try
			
			' Agency grouping depends on bank grouping, so unchecking the bank disables and clears
			' both the bank page break and the agency options.
			If chkinBanco.Value = 1 Then
				
				chkQuebraPaginaBanco.Enabled = True
				
				chkInAgencia.Enabled = True
				
			Else
				
				chkQuebraPaginaBanco.Enabled = False
				
				chkQuebraPaginaBanco.Value = 0
				
				chkInAgencia.Enabled = False
				
				chkInAgencia.Value = 0
				
			End If
			
		Catch ex As System.Exception
			
			Call supTrataErro(Err(), Nothing)
			
		End Try
		
	End Sub
	
	
	Public Sub chkinBanco_Leave()
		
		Try
			
			Call supValidaCampo(chkinBanco)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinContaCorrente_000_Leave()
		
		Try
			
			Call supValidaCampo(chkinContaCorrente_000)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinContaCorrente_001_Leave()
		
		Try
			
			Call supValidaCampo(chkinContaCorrente_001)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinContaCorrente_002_Leave()
		
		Try
			
			Call supValidaCampo(chkinContaCorrente_002)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinPagamento_000_Click()
		
		Try
			
			' The account option at index 002 follows this payment option, on or off.
			If chkinPagamento_000.Value = 1 Then
				chkinContaCorrente_002.Value = 1
				
			Else
				chkinContaCorrente_002.Value = 0
			End If
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinPagamento_000_Leave()
		
		Try
			
			Call supValidaCampo(chkinPagamento_000)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinPagamento_001_Leave()
		
		Try
			
			Call supValidaCampo(chkinPagamento_001)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkinPagamento_002_Leave()
		
		Try
			
			Call supValidaCampo(chkinPagamento_002)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkParcela_Leave()
		
		Try
			
			Call supValidaCampo(chkParcela)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkQuebraPaginaAgencia_Leave()
		
		Try
			
			Call supValidaCampo(chkQuebraPaginaAgencia)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub chkQuebraPaginaBanco_Leave()
		
		Try
			
			Call supValidaCampo(chkQuebraPaginaBanco)
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Offers a payment date for the chosen competence and calculation type: fills it in when there
	''' is exactly one, and opens the date picker when there are several.
	''' </summary>
	Public Sub mskDataPagamentoAte_Enter()
		
		Try
			
			glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
			' The reference field holds month/year; prefixing "01/" gives the first day of the
			' month, written in the # delimited month/day/year form.
			glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskdtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND "
			' For calculation type 3 when retroactive vacation is allowed, the competence filter
			' is replaced by the month and year of the payment date itself.
			If locinPermiteFeriasRetroativa And (locTpCalculo = 3) Then
				glbSQL = "SELECT DISTINCT dtPagamento FROM Liquido "
				glbSQL = glbSQL & " WHERE MONTH(dtPagamento) =" & CStr(Month(CDate(mskdtRef.FormattedText)))
				glbSQL = glbSQL & " and YEAR(dtPagamento) =" & CStr(Year(CDate(mskdtRef.FormattedText)))
				glbSQL = glbSQL & " and "
			End If
			
			glbSQL = glbSQL & " tpCalculo = " & locTpCalculo
			
			' For types 8, 9 and 10 the dates are narrowed to the chosen sequence, and only when
			' one is chosen.
			If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
				If Trim(cboSqCalculo.Text) <> "" Then
					glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
				End If
			End If
			
			glbSQL = glbSQL & " ORDER BY dtPagamento DESC"
			
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork)) = 0 Then
				
				' Nothing is changed when the field already holds a date or no payment exists.
				If (mskDataPagamentoAte.Text = "") And (Not snpWork.EOF) Then
					If (snpWork.RecordCount = 1) Then
						mskDataPagamentoAte.Text = VB6Methods.Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
					Else
						' Closed here because the early exit skips the Close below.
						snpWork.Close()
						cmdDataLiquidoAte_Click()
						VB6Methods.DoEvents6()
						Exit Sub
					End If
				End If
				
				snpWork.Close()
				
			End If
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		
		Try
			
			' Only the "Seleciona" button is handled; any other event is ignored.
			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select
			
		Catch ex As System.Exception
			
			Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
			
		End Try
		
	End Sub
	
	
	Public Sub msknrAgencia_ButtonClick()
		
		Try
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' These globals describe the lookup that supConsultaTabela shows: title, table,
			' fields, column headers and the column returned in glbItemSelect.
			glbTituloConsulta = "Agência Bancária"
			
			'DEFINE SQL DE CONSULTA.
			
			glbNomeTabela = "Agencia"
			
			glbCampo = "[nrAgencia]" & "[nmAgencia]"
			
			glbNomeColunas = "[Código]" & " " & "[Nome da Agência]"
			
			glbRetorno = "nrAgencia"
			
			' Limits the agencies to the bank typed in msknrBanco; Val gives 0 when that field is
			' empty.
			glbSQL = "SELECT nrAgencia, nmAgencia " & "FROM Agencia Where nrBanco = " & Val(msknrBanco.Text)
			
			glbNomeDatabase = ""
			
			glbConnect = glbDatabaseEmpresaODBC.Connect
			
			Call supConsultaTabela("", Nothing)
			
			Call supVoltaCampo(msknrAgencia)
			
			If glbItemSelect <> "" Then
				msknrAgencia.Text = glbItemSelect
				' The Tab moves focus on, so the field's own Leave validation runs on the picked
				' value.
				Call SendKeys("{TAB}", False)
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			Call supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	
	Public Sub msknrBanco_ButtonClick()
		
		Try
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			'Retorna a Consulta
			
			Call ConsultaTabela("Banco", "")
			
			Call supVoltaCampo(msknrBanco)
			
			If glbItemSelect <> "" Then
				
				msknrBanco.Text = glbItemSelect
				
				Call SendKeys("{TAB}", False)
				
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			
			Call supTrataErro(Err(), Nothing)
			
		End Try
		
	End Sub
	
End Class
