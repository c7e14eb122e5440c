' Builds and prints a report of fixed payroll movements (MovimentoFixo) for a month range, a list
' of chosen verbas and an optional calculation type. It prints in either Funcionário/Verbas or
' Verba/Funcionários order. The chosen verbas live in locVerbas, whose entry 0 is an unused head,
' and the employee filters and break levels live in a Seleciona object. Impressao sizes the
' accumulator arrays, builds the employee recordset and the lotação recordset snpControleQuebra,
' and then either walks the employees itself or hands over to ImprimeVerbaFuncionarios. Both walks
' move snpControleQuebra forward in step with each employee's lotação and call
' Analisar_Quebra_De_Nivel, which rolls child totals into parent levels and prints them through
' Imprimir_Totais_Por_Nivel. These procedures share module-level recordsets and counters, and they
' depend on Impressao resetting them at the start of each run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GPForms
Imports GPLayouts
Imports SistemaAposentadoria.Controladores
Imports GPClass

Public Class clrDemonstrativoMovFixo
	Inherits SUControlador
	
	''' <summary>
	''' Holds the employee filters, the break levels and the date range; frmSeleciona fills it in
	''' cmdSeleciona_Click, and the printing procedures read it throughout.
	''' </summary>
	Private dadosSelecaoFuncionario As New Seleciona
	
	''' <summary>
	''' Cargo code of the group being printed; it is 0 before the first employee, so the first real
	''' cargo always counts as a change.
	''' </summary>
	Dim locCdCargoAnterior As Short
	''' <summary>
	''' Count printed in the cargo total block; it is cleared whenever the cargo changes.
	''' </summary>
	Dim locVlrTotalCargo As Double
	''' <summary>
	''' Set when a level break or cargo break asks for a new page; the print loops consume it by
	''' emitting a form feed and then clearing it.
	''' </summary>
	Dim locSaltarDePagina As Short
	''' <summary>
	''' Set by Analisar_Quebra_De_Cargo after it prints a cargo total and cleared by
	''' ImprimeNomeCargo, so the next detail line is preceded by the new cargo heading.
	''' </summary>
	Dim locQuebrouCargo As Short ''Apoio Procedimento ImprimeNomeCargo
	
	''' <summary>
	''' Lotações of the selected organograma, ordered by cdLotacao; its current record is the
	''' lotação whose level is open, and level breaks read nrNivel, cdLotacao and nmLotacao from it.
	''' </summary>
	Dim snpControleQuebra As VBLibrary.DAORecordset
	Dim snpFuncionario As DAORecordset
	Dim snpEmpresa As DAORecordset
	Dim locMascara As String
	Dim LoccdOrganograma As Short
	
	Dim locCdOrgao As String
	
	Dim locRetorno As Short
	''' <summary>
	''' Set after a detail line is printed; Imprimir_Totais_Por_Nivel then emits one blank line
	''' before the next total and clears it.
	''' </summary>
	Dim locImprimeTotal As Short
	''' <summary>
	''' Once any total has printed, later totals no longer get their own leading blank line.
	''' </summary>
	Dim locImprimiuTotal As Short
	
	Dim LoctpReferencia As String
	
	Dim locMatriculaAnt As Double
	Dim locSeqAnt As Short
	Dim locTotalHoras As Double
	Dim locTotalValor As Double
	
	''' <summary>
	''' One slot per open lotação level, indexed by level, with slot 0 as the "Geral" total. Each
	''' slot keeps the lotação code and name, the accumulated value and the count of contracts with
	''' movements.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Deepest open slot of locTabNiveis; it is also the first index into locVerbasNivel, so
	''' SomaValor adds into this level.
	''' </summary>
	Dim locIndNivel As Short
	Dim locImprimeCabecalho As Short
	
	''' <summary>
	''' Length of the formatted lotação code at the header level; Left() comparisons over this many
	''' characters decide which header lotação an employee falls under.
	''' </summary>
	Dim LocTamanhoMascara As Short
	
	''' <summary>
	''' The deeper of the totalization level and the page-break level; 0 means no lotação breaks and
	''' no lotação headers.
	''' </summary>
	Dim locNivelCabecalho As Short
	Dim snpMovimento As DAORecordset
	Dim locVerbas() As typQualquer
	''' <summary>
	''' Accumulators indexed by level, month position in LocStringPeriodos, verba slot from
	''' locApontadorVerba, and calculation type. Each cell keeps the sum together with the verba
	''' code, the short description and the mm/yyyy text used when totals print.
	''' </summary>
	Dim locVerbasNivel(,,,) As typverbas
	Dim LocStringPeriodos As String
	''' <summary>
	''' Indexed by verba code; its cdverba member holds the position of that verba in locVerbas,
	''' which is the third index of locVerbasNivel.
	''' </summary>
	Dim locApontadorVerba() As typverbas
	Dim locPeriodoFunc As String
	Dim locVerbaFunc As String
	Dim locTpCalculoFunc As String
	''' <summary>
	''' Employee table named in the SQL: either "Funcionario" or a temporary work table that
	''' Impressao creates and later drops.
	''' </summary>
	Dim locTabelaWork As String
	Dim locContador As Short
	Dim LocRegLidos As Double
	Dim locLinha As String
	Dim LoccdMatricula As Integer
	Dim locsqContrato As Short
	Dim loccdVerba As Short
	Dim locSeq As Integer
	
	Public WithEvents cboClassificacao As SUControls.ISUComboBox
	Public WithEvents chkTotalizar As SUControls.ISUCheckBox
	Public WithEvents chkSelecionaTodas As SUControls.ISUCheckBox
	Public WithEvents mskDtDe As SUControls.ISUMask
	Public WithEvents mskDtAte As SUControls.ISUMask
	Public WithEvents mskcdTipoCalculo As SUControls.ISUMask
	Public WithEvents trgVerbas As SUControls.ISUGrid
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	
	''' <summary>
	''' When the cargo read differs from the stored one, prints the previous cargo's total if its
	''' count is positive and sets locQuebrouCargo so the new heading prints. It then requests a
	''' page break when the current lotação level is within the page-break level, or when the
	''' selection asks for a page per cargo, unless a page was just skipped. Impressao passes 0 at
	''' the end, so any nonzero last cargo gets its block closed.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		
		If locCdCargoAnterior <> CargoLido Then
			
			If locVlrTotalCargo > 0 Then
				
				'Rotina que soma total de vagas realizados no Cargo
				locQuebrouCargo = True
				supImprimeLinha("", "")
				' Clearing locImprimeTotal stops Imprimir_Totais_Por_Nivel from adding a second
				' blank line after this block.
				locImprimeTotal = 0
				supImprimeLinha("                   Total do Cargo ", "<CR>")
				supImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
				
			End If
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
				locSaltarDePagina = True
			End If
			' The new cargo becomes the reference and its count restarts at zero, whether or not a
			' total was printed.
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
		
	End Sub
	
	''' <summary>
	''' Compares the level just read with the deepest open slot. If the level read is deeper, a new
	''' slot opens from the current snpControleQuebra record. If it is the same level but a
	''' different lotação, the slot is added into its parent, printed and reopened. If it is
	''' shallower, every slot from the deepest one up to the level read is rolled into its parent
	''' and printed, so nested totals print innermost first.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		'Rotina que verifica quebra de nível e totalizações
		
		Dim locIndLocal As Short
		Dim locIndVerba As Short
		Dim locIndPeriodo As Short
		Dim locIndA As Short
		
		' Se o proximo nível é maior que o anterior então acrescento nos totais (vetor de totalização)
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			
			' Only one slot opens per call even when levels are skipped, and the new slot takes
			' locIndNivel as its level number rather than NivelLido.
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)
			
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then
			
			' Se o próximo e anterior estiverem no mesmo nível:
			' Totalizo apenas se os locais (lotacao) forem diferentes
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				
				' The roll-up copies the verba code, the description and the month text into the
				' parent along with the sum, so the parent cell can print even if only the child
				' level held values.
				locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				
				For locIndLocal = 0 To UBound6(locVerbasNivel, 2)
					For locIndVerba = 0 To UBound6(locVerbasNivel, 3)
						For locIndPeriodo = 0 To UBound6(locVerbasNivel, 4)
							locVerbasNivel(locIndNivel - 1, locIndLocal, locIndVerba, locIndPeriodo).vlVerba = locVerbasNivel(locIndNivel - 1, locIndLocal, locIndVerba, locIndPeriodo).vlVerba + locVerbasNivel(locIndNivel, locIndLocal, locIndVerba, locIndPeriodo).vlVerba
							locVerbasNivel(locIndNivel - 1, locIndLocal, locIndVerba, locIndPeriodo).cdverba = locVerbasNivel(locIndNivel, locIndLocal, locIndVerba, locIndPeriodo).cdverba
							locVerbasNivel(locIndNivel - 1, locIndLocal, locIndVerba, locIndPeriodo).dsVerba = locVerbasNivel(locIndNivel, locIndLocal, locIndVerba, locIndPeriodo).dsVerba
							locVerbasNivel(locIndNivel - 1, locIndLocal, locIndVerba, locIndPeriodo).vlComplemento.Value = locVerbasNivel(locIndNivel, locIndLocal, locIndVerba, locIndPeriodo).vlComplemento.Value
						Next locIndPeriodo
					Next locIndVerba
				Next locIndLocal
				
				Imprimir_Totais_Por_Nivel(locIndNivel)
				Inicializar_Array_De_Niveis(locIndNivel, 0)
				
			End If
			
		Else
			' Se o nível do próximo é menor que o anterior:
			' Totalizo os array de níveis a partir do array do nível anterior decrementando até o próximo
			For locIndLocal = locIndNivel To NivelLido Step -1
				
				' Se o menor dos níveis for o zero: não instancio o array de verbas pois não existe um de nível zero
				If locIndLocal > 0 Then
					
					' Slot 0 has no parent, so at level 0 nothing is rolled up; the slot is only
					' printed.
					locTabNiveis(locIndLocal - 1).ValAtu = locTabNiveis(locIndLocal - 1).ValAtu + locTabNiveis(locIndLocal).ValAtu
					locTabNiveis(locIndLocal - 1).reglidos = locTabNiveis(locIndLocal - 1).reglidos + locTabNiveis(locIndLocal).reglidos
					
					For locIndA = 0 To UBound6(locVerbasNivel, 2)
						For locIndVerba = 0 To UBound6(locVerbasNivel, 3)
							For locIndPeriodo = 0 To UBound6(locVerbasNivel, 4)
								locVerbasNivel(locIndLocal - 1, locIndA, locIndVerba, locIndPeriodo).vlVerba = locVerbasNivel(locIndLocal - 1, locIndA, locIndVerba, locIndPeriodo).vlVerba + locVerbasNivel(locIndLocal, locIndA, locIndVerba, locIndPeriodo).vlVerba
								locVerbasNivel(locIndLocal - 1, locIndA, locIndVerba, locIndPeriodo).cdverba = locVerbasNivel(locIndLocal, locIndA, locIndVerba, locIndPeriodo).cdverba
								locVerbasNivel(locIndLocal - 1, locIndA, locIndVerba, locIndPeriodo).dsVerba = locVerbasNivel(locIndLocal, locIndA, locIndVerba, locIndPeriodo).dsVerba
								locVerbasNivel(locIndLocal - 1, locIndA, locIndVerba, locIndPeriodo).vlComplemento.Value = locVerbasNivel(locIndLocal, locIndA, locIndVerba, locIndPeriodo).vlComplemento.Value
							Next
						Next
					Next
					
				End If
				
				' Every slot in the range is printed, including the slot at the level read.
				Imprimir_Totais_Por_Nivel(locIndLocal)
				
				' Slots deeper than the level read are emptied. The slot at the level read is
				' reloaded from the current lotação record, which becomes its new owner.
				If locIndLocal > NivelLido Then
					Inicializar_Array_De_Niveis((locIndLocal), -1)
				Else
					Inicializar_Array_De_Niveis((locIndLocal), 0)
				End If
			Next
			
			' With Step -1 the loop variable ends one below NivelLido. Closing from 3 down to 1
			' leaves locIndLocal at 0, so locIndNivel becomes 1; closing down to 0 leaves -1,
			' which gives 0.
			locIndNivel = If(locIndLocal >= 0, locIndLocal + 1, 0)
		End If
	End Sub
	
	Sub cboClassificacao_Leave()
		Try
			If Not supValidaCampo(cboClassificacao) Then Exit Sub
			' Index 1 is the Verba/Funcionários order, whose printing path never prints
			' per-contract totals, so Totalizar is unchecked.
			If cboClassificacao.ListIndex = 1 Then chkTotalizar.Value = vbUnchecked
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Checking the box replaces the grid with every verba that has a qualifying fixed movement;
	''' unchecking it leaves a single blank row for manual entry.
	''' </summary>
	Public Sub chkSelecionaTodas_Click()
		Try
			' Entry 0 stays as the unused head; the visible rows are entries 1 to UBound.
			ReDim locVerbas(0)
			If chkSelecionaTodas.Value = vbChecked Then
				
				'Todas as verbas do Movimento Fixo
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				' Lists only movements whose validity starts on or before the first day of the De
				' month and ends on or after the date built from day 31 of the Até month. It also
				' keeps only employees with no rescission date, or one on or after the first day
				' of the De month.
				glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba "
				glbSQL = glbSQL & " where Verba.cdVerba in"
				glbSQL = glbSQL & " (Select cdVerba from MovimentoFixo,Funcionario"
				glbSQL = glbSQL & " where (DtInicioValidade <= #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & " and  DtFinalValidade >= #" & Format6(AchaDataValida("31/" & mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "#)"
				glbSQL = glbSQL & " and Funcionario.cdMatricula = MovimentoFixo.cdMatricula"
				glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoFixo.sqContrato"
				glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
				' A calculation type of zero or empty means all types, so no tpCalculo filter is
				' added.
				If Val(mskcdTipoCalculo.Text) > 0 Then
					glbSQL = glbSQL & " and tpCalculo =" & CLng(Val(mskcdTipoCalculo.Text))
				End If
				glbSQL = glbSQL & ")"
				glbSQL = glbSQL & " ORDER BY dsVerba"
				
				If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Sub
				While Not snpWork.EOF
					ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
					locVerbas(UBound6(locVerbas, 1)).campo1 = snpWork("cdverba").Value
					' Procuraverba with "A" supplies the description column.
					locVerbas(UBound6(locVerbas, 1)).campo2 = Procuraverba(snpWork("cdverba").Value, "A")
					snpWork.MoveNext()
				End While
				snpWork.Close()
				
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Else
				' The array now holds only the head, so this adds the one blank row.
				Call IncluiNovaLinha()
			End If
			
			trgVerbas.Rows = UBound6(locVerbas, 1)
			trgVerbas.Refresh(0)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub chkSelecionaTodas_Leave()
		Try
			Call supValidaCampo(chkSelecionaTodas)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub chkTotalizar_Leave()
		Try
			Call supValidaCampo(chkTotalizar)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Only the "Seleciona" button event is handled; any other event name does nothing.
	''' </summary>
	Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the TipoCalculo lookup. A selection fills the code and its description and tabs
	''' forward; no selection returns focus to the field.
	''' </summary>
	Sub mskcdTipoCalculo_ButtonClick()
		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			Call ConsultaTabela("TipoCalculo", "")
			If glbItemSelect <> "" Then
				mskcdTipoCalculo.Text = glbItemSelect
				mskcdTipoCalculo.Description = BuscaDescricao("TipoCalculo", mskcdTipoCalculo.Text, "cdTipoCalculo", "dsTipoCalculo", "")
				Call SendKeys("{TAB}", False)
			Else
				Call supVoltaCampo(mskcdTipoCalculo)
			End If
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Validates the range against the payroll month glbDtRef: neither month's first day may come
	''' after glbDtRef, De may not come after Até, and at least one verba row must exist. Errors
	''' jump to TrataErro.
	''' </summary>
	Sub sbbButtonBar_Imprime()
		
		On Error GoTo TrataErro
		
		If CDate6("01/" & mskDtDe.FormattedText) > CDate6(glbDtRef) Then
			Call supSMsgBox("Data (De) maior que a Data da Folha.", vbExclamation)
			Exit Sub
		End If
		
		If CDate6("01/" & mskDtAte.FormattedText) > CDate6(glbDtRef) Then
			Call supSMsgBox("Data (Até) maior que a Data da Folha.", vbExclamation)
			Exit Sub
		End If
		
		If CDate6("01/" & mskDtDe.FormattedText) > CDate6("01/" & mskDtAte.FormattedText) Then
			Call supSMsgBox("Data (De) maior que a Data (Até).", vbExclamation)
			Exit Sub
		End If
		
		' UBound 0 means only the unused head entry is left.
		If UBound6(locVerbas, 1) = 0 Then
			Call supSMsgBox("Informe Verbas.", vbExclamation)
			Call supVoltaCampo(trgVerbas)
			Exit Sub
		End If
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Call Impressao()
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
		glbParametro = Err.Number
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1 'Trata erro
				Resume
		End Select
		
		If glbParametro = "7" Then
			Call supSMsgBox("Diminua a quantidade de Verbas ou Período(De/Até).", vbExclamation)
			Exit Sub
		End If
		Exit Sub
		
TrataErro:
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Clearing resets locVerbas to the head plus one blank row, so the grid still shows an
	''' editable line.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		Try
			Call Limpa_form()
			ReDim locVerbas(0)
			Call IncluiNovaLinha()
			
			trgVerbas.Refresh(0)
			Call supVoltaCampo(mskcdTipoCalculo)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Marks which option groups the selection form shows and opens it, then copies the chosen
	''' dates back into the De/Até masks as mmyyyy.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			
			frmSeleciona.Show(dadosSelecaoFuncionario)
			
			mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
			mskDtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Removes the current grid row by shifting the later entries up one place and shrinking the
	''' array by one; RowIndex 0 does nothing.
	''' </summary>
	Private Sub excluilinha()
		
		Dim locIndLinha As Short
		
		If trgVerbas.RowIndex > 0 Then
			For locIndLinha = (trgVerbas.RowIndex + 1) To trgVerbas.Rows
				locVerbas(locIndLinha - 1).campo1 = locVerbas(locIndLinha).campo1
				locVerbas(locIndLinha - 1).campo2 = locVerbas(locIndLinha).campo2
			Next
			ReDim Preserve locVerbas(UBound6(locVerbas, 1) - 1)
			
			' If no rows remain, a blank one is added, so the grid never empties.
			If UBound6(locVerbas, 1) = 0 Then
				Call IncluiNovaLinha()
			Else
				trgVerbas.Rows = UBound6(locVerbas, 1)
				trgVerbas.Refresh(0)
			End If
			Exit Sub
		End If
		
	End Sub
	
	''' <summary>
	''' Loads the main organograma and its lotação mask, then starts the form with one blank verba
	''' row and the two classification orders.
	''' </summary>
	Public Sub Form_Load()
		Try
			Call ajustaPropriedadesPadrao(MyBase.Form)
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			LoccdOrganograma = ProcuraOrganogramaPrincipal()
			locMascara = ProcuraMascaraLotacao(LoccdOrganograma)
			
			Call Limpa_form()
			' The selection runs from glbDtRef to one month after it minus one day, while both
			' masks show glbDtRef's month.
			dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
			
			mskDtDe.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
			mskDtAte.Text = Format6(glbDtRef, "mmyyyy", 0, 0)
			ReDim locVerbas(0)
			trgVerbas.Column(1).HelpButton = True
			Call IncluiNovaLinha()
			
			cboClassificacao.AddItem("Funcionário/Verbas", -1)
			cboClassificacao.AddItem("Verba/Funcionários", -1)
			cboClassificacao.ListIndex = 0
			
			' The flag stays on while the form is open; Form_Unload turns it off.
			dadosSelecaoFuncionario.inOrganogramaQuebra = True
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		Try
			dadosSelecaoFuncionario.inOrganogramaQuebra = False
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Runs one report: it sizes the accumulators, builds the period string, selects the employees
	''' and lotações, then prints per contract and per movement, and closes all open levels at the
	''' end.
	''' </summary>
	Private Sub Impressao()
		
		' Per-run state is reset here because the break and total logic compares each record
		' against these previous-record values.
		locMatriculaAnt = 0
		locSeqAnt = 0
		locTotalValor = 0
		
		locLinha = Space(132)
		LoccdMatricula = 0
		locsqContrato = 0
		loccdVerba = 0
		locSeq = 0
		LocRegLidos = 0
		locIndNivel = 0
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		'Capturando o maior código de verba cadastrada
		glbSQL = "Select max(cdVerba) as nroVerbas from Verba"
		' The maximum verba code sizes locApontadorVerba so any code can be used as its index; the
		' maximum calculation type bounds the last dimension of locVerbasNivel.
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Sub
		glbSQL = "Select max(cdTipoCalculo) as nrTipoCalculo from TipoCalculo"
		' No recordset is passed here; the result is read back through glbSnapShot below.
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then Exit Sub
		
		If Not snpWork.EOF And Not glbSnapShot.EOF Then
			Redim6(locApontadorVerba, 0, CInt(snpWork("nroVerbas").Value))
			' Levels run from 0 to max(page-break, totalization)+1, so a page-break level of 2 and
			' a totalization level of 3 give slots 0 to 4.
			Dim locColupsNivel As Integer = If(dadosSelecaoFuncionario.nrNivelSaltoPagina > dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao) + 1
			' Months are counted inclusively: De and Até in the same month give 1, and three
			' consecutive months give 3.
			Dim locLinhaPeriodo As Integer = DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
			' Verba slot positions run from 0 to the number of selected rows, matching the
			' locVerbas indexes.
			Dim locNumVerbasSelecionadas As Integer = UBound6(locVerbas, 1)
			Dim locNumTiposCalculo As Integer = CInt(Val(glbSnapShot("nrTipoCalculo").Value))
			Redim6(locVerbasNivel, 0, locColupsNivel, 0, locLinhaPeriodo, 0, locNumVerbasSelecionadas, 0, locNumTiposCalculo)
		End If
		snpWork.Close()
		glbSnapShot.Close()
		
		' Entry 0 has an empty code, so Val gives 0 and pointer 0 maps to slot 0.
		For locContador = 0 To UBound6(locVerbas, 1)
			locApontadorVerba(CInt(Val(locVerbas(locContador).campo1))).cdverba = locContador
		Next
		
		'Calcula a quantidade de meses selecionados e monta string;
		'String que contém os mêses selecionados (de/ate) no formato: (@yyyymm@)
		glbParametro = "01/" & mskDtDe.FormattedText
		LocStringPeriodos = ""
		' Builds one token per month, stepping glbParametro forward one month at a time; for a
		' three-month range the tokens start at positions 1, 9 and 17.
		For locContador = 1 To DateDiff6("m", "01/" & mskDtDe.FormattedText, "01/" & mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
			LocStringPeriodos = LocStringPeriodos & "@" & Format6(glbParametro, "yyyymm", 0, 0) & "@"
			glbParametro = DateAdd6("m", 1, glbParametro)
		Next
		
		'Se não foi escolhido um organograma então capturo o principal
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
		End If
		
		' The mask is read again for the organograma actually used, which may differ from the one
		' loaded in Form_Load.
		locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
		
		'Captura o código da máscara para a área de relatório
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		
		' The prefix length stays 0 when there is no header level, and every prefix comparison
		' below is then bypassed.
		LocTamanhoMascara = 0
		
		'se existe quebra preenchida, captura o valor da mascara de acordo com o nível selecionado
		If locNivelCabecalho > 0 Then
			' The prefix length comes from the formatted lotação code at the header level, so
			' employees whose cdLotacao shares that prefix fall under the same header lotação.
			LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		End If
		
		' The progress window is updated per employee and destroyed at the end of either printing
		' path.
		InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
		InstanciaProgressoAtualiza("", "Aguarde...", "Gerando Relatório", "", 0)
		DoEvents6()
		
		locTabelaWork = "Funcionario"
		' The live Funcionario table is used only when the range ends in the payroll month and
		' neither cedência nor função selection is on. Otherwise a work table named from Timer6 is
		' built, substituted into the SQL below and dropped at the end.
		If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
			locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
			subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
		End If
		
		' Returns one row per employee contract with its lotação and cargo; column x is the
		' lotação prefix at the header level.
		glbSQL = "Select distinct cdMatricula, sqContrato, nmFuncionario, Lotacao.cdLotacao, Funcionario.cdCargo, dtAdmissao, dsCargo "
		'Se há totalização/quebra então insiro a coluna x que sim: o código da lotação correspondente a mascara de acordo com o nível
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
		End If
		glbSQL = glbSQL & " FROM Pessoa, Funcionario, Local, Lotacao, Cargo "
		' For organogramas coded above 100, each employee's lotação comes from
		' TMPSELECAOMATRICULAQUEBRA, which is filled just below and keyed by the current user. For
		' the others it comes from the employee's cdLocal.
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			glbSQL = glbSQL & " , TMPSELECAOMATRICULAQUEBRA "
		End If
		glbSQL = glbSQL & " where   Pessoa.CdPessoa = Funcionario.CdPessoa"
		glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
		' When inIncluiDemitidos is "S", contracts that have any HistoricoRescisao row are
		' excluded.
		If dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S" Then
			glbSQL = glbSQL & "  and not Exists (Select HistoricoRescisao.CdMatricula from HistoricoRescisao "
			glbSQL = glbSQL & " where HistoricoRescisao.CdMatricula = Funcionario.CdMatricula and HistoricoRescisao.SqContrato = Funcionario.SqContrato) "
		End If
		If dadosSelecaoFuncionario.cdOrganograma > 100 Then
			Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
			glbSQL = glbSQL & " AND cdMatriculaTMP = Funcionario.cdMatricula"
			glbSQL = glbSQL & " AND sqContratoTMP = Funcionario.sqContrato"
			glbSQL = glbSQL & " AND cdUsuario =" & glbCdUsuario
			glbSQL = glbSQL & " AND nrUsuario =" & glbNrUsuario
			glbSQL = glbSQL & " AND   lotacao.CdLotacao = cdLotacaoQuebra "
		Else
			glbSQL = glbSQL & " AND   Lotacao.CdLocal = Funcionario.cdLocal "
		End If
		
		If Not dadosSelecaoFuncionario.inDemitidosMes Then
			' Keeps contracts with no rescission date, or one later than dtAte plus one month
			' minus one day.
			glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
		End If
		glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
		' Only contracts with at least one MovimentoFixo row, in any period, are listed.
		glbSQL = glbSQL & " and EXISTS(select MovimentoFixo.cdMatricula from MovimentoFixo "
		glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = MovimentoFixo.cdMatricula"
		glbSQL = glbSQL & "                      and Funcionario.sqContrato = MovimentoFixo.sqContrato))"
		glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
		' The sort order has to match the forward walk of snpControleQuebra by cdLotacao, because
		' employees are matched to lotações only by moving that recordset forward.
		glbSQL = glbSQL & " ORDER BY "
		'Se há opção de quebra por cargo
		If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
			' The And of the two flags is bitwise; a nonzero result puts cargo ahead of lotação in
			' the sort.
			glbSQL = glbSQL & "funcionario.CdCargo,"
		End If
		'Se há quebra por lotação
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
		End If
		
		'Se há opção de quebra por cargo
		If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
			glbSQL = glbSQL & "Funcionario.CdCargo,"
		End If
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.CdMatricula, Funcionario.SqContrato "
		Else
			glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato "
		End If
		' The work table name replaces the Funcionario references in the finished statement.
		If locTabelaWork <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
		End If
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFuncionario) Then
			Exit Sub
		End If
		
		If snpFuncionario.EOF Then
			MsgBox6("Não existem funcionários para impressão.", MsgBoxStyle.Exclamation, Nothing)
		Else
			'----------------------------------------------------------------------------------------------------
			'Select com todas as lotações do organograma selecionado
			glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			'Se será imprimido lotação(ões) no cabeçalho
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If
			
			' The cdLotacao order is what the forward walk relies on to meet each employee's
			' lotação prefix in turn.
			glbSQL = glbSQL & " order by Lotacao.CdLotacao"
			
			'Snapshot com todas as lotações seguindo a hierarquia do organograma
			If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then
				Exit Sub
			End If
			
			' A lotação recordset with no rows ends the report before anything is printed.
			If snpControleQuebra.EOF Then
				Call supSMsgBox("Não existe Lotação para Classificação.", vbExclamation)
				GoTo FimRelatorio
			End If
			' The Verba/Funcionários path does its own printing, its cleanup and the work-table
			' deletion, so Exit Sub skips the cleanup below.
			If cboClassificacao.ListIndex = 1 Then
				Call ImprimeVerbaFuncionarios()
				Exit Sub
			End If
			
			'Inicializando relatório
			If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@" & _
				"Demonstrativo Movto Fixo Funcionário/Verbas (" & mskDtDe.FormattedText & "-" & mskDtAte.FormattedText & ")@><@" & _
				Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Seq.  Matr/Contr Nome" & Space(26) & _
				" Admissão   Cargo                         Início     Calc Fim Movto         Valor@>", Nothing) Then GoTo FimRelatorio
			
			'Inicializando vetor que será usado na impressão dos totais de quebra
			If locNivelCabecalho > 0 Then
				' Allocates slots 0 to locNivelCabecalho, or 0 to 1 when there are no lotação
				' breaks.
				Redim6(locTabNiveis, 0, locNivelCabecalho)
			Else
				Redim6(locTabNiveis, 0, 1)
			End If
			
			locTabNiveis(0).Nivel = 0
			locTabNiveis(0).cdLotacao = ""
			locTabNiveis(0).nome = "Geral"
			locTabNiveis(0).ValAtu = 0
			locTabNiveis(0).reglidos = 0
			
			' Cargo state starts at 0, so the first employee's cargo always counts as a change.
			locCdCargoAnterior = 0
			locVlrTotalCargo = 0
			
			' The first lotação record opens its level's slot before any employee is read.
			Call Analisar_Quebra_De_Nivel((snpControleQuebra("nrNivel").Value))
			If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
				' Primes the cargo comparison with the first employee's cargo. No total prints
				' because the count is 0, but a page break may be requested.
				Call Analisar_Quebra_De_Cargo((snpFuncionario("cdCargo").Value))
			End If
			While Not snpFuncionario.EOF
				' Cancelling from the progress window jumps to FimRelatorio, which skips the
				' closing totals and supFinalizaRelatorio.
				If glbRelatorioCancelado Then
					GoTo FimRelatorio
				End If
				DoEvents6()
				
				' LocRegLidos counts employees on this path and feeds the "n de total" progress
				' text.
				LocRegLidos = LocRegLidos + 1
				InstanciaProgressoAtualiza(Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & snpFuncionario("nmFuncionario").Value, "(" & LocRegLidos & " de " & snpFuncionario.RecordCount & ")", "", "", 0)
				DoEvents6()
				' Selects this contract's movements that overlap the range, meaning they start on
				' or before the Até date and end on or after the first day of the De month,
				' limited to the selected verbas.
				glbSQL = "SELECT MovimentoFixo.*, "
				glbSQL = glbSQL & " Verba.DsAbreviada, Verba.TpReferencia, Verba.TpCategoria "
				glbSQL = glbSQL & " from MovimentoFixo, Verba"
				glbSQL = glbSQL & " WHERE MovimentoFixo.CdMatricula = " & snpFuncionario("cdMatricula").Value
				glbSQL = glbSQL & " AND   MovimentoFixo.SqContrato = " & snpFuncionario("Sqcontrato").Value
				glbSQL = glbSQL & " and (DtInicioValidade <=  #" & Format6(AchaDataValida("31/" & mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "#)"
				glbSQL = glbSQL & " and  DtFinalValidade >=  #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				If Val(mskcdTipoCalculo.Text) > 0 Then
					glbSQL = glbSQL & " and TpCalculo = " & CLng(Val(mskcdTipoCalculo.Text))
				End If
				glbSQL = glbSQL & " AND ("
				For locContador = 1 To UBound6(locVerbas, 1)
					glbSQL = glbSQL & " MovimentoFixo.CdVerba = " & Val((locVerbas(locContador).campo1)) & " OR "
				Next
				' The built list ends with " OR "; cutting the last three characters removes "OR "
				' before the closing parenthesis is added. At least one verba row is needed, which
				' sbbButtonBar_Imprime checks.
				glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 3) & ")"
				glbSQL = glbSQL & " AND   Verba.CdVerba = MovimentoFixo.CdVerba"
				
				glbSQL = glbSQL & " ORDER BY "
				If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
					glbSQL = glbSQL & " MovimentoFixo.CdMatricula, MovimentoFixo.SqContrato, MovimentoFixo.cdVerba, "
					glbSQL = glbSQL & " MovimentoFixo.DtInicioValidade, MovimentoFixo.tpCalculo"
				Else
					glbSQL = glbSQL & " MovimentoFixo.CdMatricula, MovimentoFixo.SqContrato, MovimentoFixo.cdVerba,"
					glbSQL = glbSQL & " MovimentoFixo.DtInicioValidade, MovimentoFixo.tpCalculo "
				End If
				If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
				locPeriodoFunc = ""
				locVerbaFunc = ""
				locTpCalculoFunc = ""
				While Not snpMovimento.EOF
					' When cargo sorts ahead of lotação, a new cargo restarts the lotação walk
					' from the first record and closes levels back to 1, printing their totals.
					If locCdCargoAnterior <> snpFuncionario("cdCargo").Value Then
						If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
							snpControleQuebra.MoveFirst()
							Call Analisar_Quebra_De_Nivel(1)
						End If
					End If
					' When lotação sorts ahead of cargo, the cargo check runs before the lotação
					' walk; in the other order it runs after the walk.
					If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then
						Analisar_Quebra_De_Cargo(snpFuncionario("cdCargo").Value)
					End If
					' A new contract closes the previous one, printing its total when Totalizar is
					' checked and a blank line otherwise. locMatriculaAnt is 0 only before the
					' first printed movement.
					If snpFuncionario("cdMatricula").Value <> locMatriculaAnt Or snpFuncionario("Sqcontrato").Value <> locSeqAnt Then
						If locMatriculaAnt <> 0 Then
							If chkTotalizar.Value = vbChecked Then
								Call ImprimeTotalFuncionario()
							Else
								supImprimeLinha("", "")
							End If
						End If
					End If
					
					'Se o cod de lotecao da tabela snpControleQuebra (que contém todas as lotacao sendo utilizada no relatorio) for
					'diferente da lotacao do funcionario, avanço em um registro
					While Not ((Left((snpControleQuebra("cdLotacao").Value), (LocTamanhoMascara)) = Left((snpFuncionario("cdLotacao").Value), (LocTamanhoMascara))) Or locNivelCabecalho = 0)
						' Each step may open, close or print a level through
						' Analisar_Quebra_De_Nivel. With no header level the loop condition is
						' already false, so the walk does nothing.
						snpControleQuebra.MoveNext()
						'Verifico se houve saldando de nivel
						If Not snpControleQuebra.EOF Then
							Call Analisar_Quebra_De_Nivel((snpControleQuebra("nrNivel").Value))
						End If
					End While
					
					If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then
						Call Analisar_Quebra_De_Cargo((snpFuncionario("cdCargo").Value))
					End If
					
					' A cancel raised during the level totals stops the movement loop before
					' anything else prints.
					If glbRelatorioCancelado Then
						Exit While
					End If
					
					If locNivelCabecalho > 0 Then
						If locSaltarDePagina Then
							' Chr 12 is a form feed. While glbSaltouPagina stays set, level breaks
							' and cargo breaks do not ask for another page.
							supImprimeLinha(Chr6(CShort(12)), "")
							glbSaltouPagina = True
							locSaltarDePagina = False
							locImprimeCabecalho = True
						End If
					End If
					
					' Headers print after a page skip or after a level total, since
					' Imprimir_Totais_Por_Nivel sets locImprimeCabecalho. Without a page skip, two
					' blank lines separate the header from the previous block.
					If glbSaltouPagina Or locImprimeCabecalho Then
						locImprimeCabecalho = False
						If glbSaltouPagina = 0 Then
							supImprimeLinha("", "")
							supImprimeLinha("", "")
						End If
						
						If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
							If dadosSelecaoFuncionario.inSeqLotacaoCargo Then
								Call ImprimeNomeLotacoes((locNivelCabecalho))
							Else
								Call ImprimeNomeCargo((snpFuncionario("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
								
								Call ImprimeNomeLotacoes((locNivelCabecalho))
								
							End If
						Else
							Call ImprimeNomeLotacoes((locNivelCabecalho))
						End If
					ElseIf locQuebrouCargo Then
						' After a cargo total with no lotação header due, only the new cargo
						' heading is printed.
						Call ImprimeNomeCargo((snpFuncionario("cdCargo").Value), BuscaDescricao("Cargo", CStr(snpFuncionario("cdCargo").Value), "cdCargo", "dsCargo", ""))
					End If
					
					' ImprimeDados updates locMatriculaAnt, so the contract-change test above
					' always compares against the contract printed last.
					Call ImprimeDados()
					
					' Tells the next level total to start with a blank line.
					locImprimeTotal = True
					
					snpMovimento.MoveNext()
				End While
				
				' The contract is counted once, in the level open after its last movement,
				' provided any movement matched.
				If snpMovimento.RecordCount > 0 Then
					locTabNiveis(locIndNivel).reglidos += 1
				End If
				
				snpFuncionario.MoveNext()
				
				snpMovimento.Close()
			End While
			
			'o disposebar deve ser instanciado antes da chamada da rotina de verificação do erro
			'não tratando o erro...
			On Error Resume Next
			' From here errors are ignored, so the cleanup always runs.
			Call InstanciaProgressoDestroi()
			
			If Not glbRelatorioCancelado Then
				' The last contract's total prints here because the loop closes a contract only
				' when the next one starts.
				If chkTotalizar.Value = vbChecked And locMatriculaAnt <> 0 Then
					Call ImprimeTotalFuncionario()
				End If
				
				'Faz a totalizando geral de quebra de pagina ou fim do relatario.
				If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
					' Closing down to level 1 first, then forcing a cargo break with 0, and then
					' closing to level 0 prints the lotação totals, then the last cargo total, and
					' the general total last.
					Call Analisar_Quebra_De_Nivel(1)
					Analisar_Quebra_De_Cargo(0)
					Call Analisar_Quebra_De_Nivel(0)
				Else
					Call Analisar_Quebra_De_Nivel((0))
				End If
			End If
			Call supFinalizaRelatorio(Nothing)
' Also the target of the early exits, which skip the totals and supFinalizaRelatorio.
FimRelatorio:
			snpControleQuebra.Close()
			'----------------------------------------------------------------------------------------------------
		End If
		
		On Error Resume Next
		Call InstanciaProgressoDestroi()
		' The temporary employee table exists only when its name differs from "Funcionario".
		If locTabelaWork <> "Funcionario" Then
			Call subTabWorkFuncionarioDelecao(locTabelaWork)
		End If
		
		snpFuncionario.Close()
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		DoEvents6()
		
	End Sub
	
	''' <summary>
	''' Numbers movements within each contract and prints the detail in analytic mode. It always
	''' accumulates through SomaValor, so synthetic runs still produce level totals.
	''' </summary>
	Private Sub ImprimeDados()
		
		' The sequence restarts at 1 for each new contract.
		If Not (snpFuncionario("cdMatricula").Value = locMatriculaAnt And snpFuncionario("Sqcontrato").Value = locSeqAnt) Then
			
			locMatriculaAnt = snpFuncionario("cdMatricula").Value
			locSeqAnt = snpFuncionario("Sqcontrato").Value
			locSeq = 0
		End If
		locSeq = locSeq + 1
		
		If dadosSelecaoFuncionario.inAnalitico Then
			
			' The contract header line prints once per contract. It is tracked through
			' LoccdMatricula and locsqContrato, which Impressao resets to 0.
			If Not (snpMovimento("cdMatricula").Value = LoccdMatricula And snpMovimento("Sqcontrato").Value = locsqContrato) Then
				LoccdMatricula = snpMovimento("cdMatricula").Value
				locsqContrato = snpMovimento("Sqcontrato").Value
				
				Call supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
				Call supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
				Call supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
				Call supMontaLinha(locLinha, Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("DsCargo").Value, 1, 24), 29, "E", 60)
				Call supImprimeLinha(locLinha, "")
			End If
			
			' Column layout: sequence at 1, verba at 18, start date at 90, calculation type at
			' 101, end date at 106, and the value right-aligned in a 15-wide field at 117.
			Call supMontaLinha(locLinha, Format6(locSeq, "00000", 0, 0), 5, "D", 1)
			Call supMontaLinha(locLinha, Format6(snpMovimento("cdverba").Value, "0000", 0, 0) & "-" & snpMovimento("dsAbreviada").Value, 50, "E", 18)
			Call supMontaLinha(locLinha, Format6(snpMovimento("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0), 10, "E", 90)
			
			Call supMontaLinha(locLinha, Format6(Format6(snpMovimento("tpCalculo").Value, "##", 0, 0), "!!", 0, 0), 4, "E", 101)
			Call supMontaLinha(locLinha, Format6(snpMovimento("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0), 10, "E", 106)
			
			Call supMontaLinha(locLinha, Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0), 15, "D", 117)
			
			Call supImprimeLinha(locLinha, "")
			
			' An observation line follows only when the movement has non-blank text.
			If Trim(snpMovimento("DsObservacoes").Value) <> "" Then
				Call supMontaLinha(locLinha, "Observação: ", 12, "E", 6)
				Call supMontaLinha(locLinha, snpMovimento("DsObservacoes").Value, 100, "E", 18)
				Call supImprimeLinha(locLinha, "")
			End If
		End If
		Call SomaValor()
		
	End Sub
	
	''' <summary>
	''' Prints "code - description" as a heading followed by a blank line, and clears
	''' locQuebrouCargo so the heading is not repeated; glbSQL is used here only as a text buffer.
	''' </summary>
	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
		
		glbSQL = parcdCargo & " - " & parDsCargo
		Call supImprimeLinha(glbSQL, "<N>")
		Call supImprimeLinha("", "")
		locQuebrouCargo = 0
	End Sub
	
	''' <summary>
	''' Prints the names of the open lotação levels 1 to parNivel, each indented by its level number
	''' in spaces, then a blank line; level 2's name, for example, gets two leading spaces.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim locIndNivel As Short
		
		For locIndNivel = 1 To parNivel
			glbSQL = String6(locTabNiveis(locIndNivel).Nivel, " ") & locTabNiveis(locIndNivel).nome
			Call supImprimeLinha(glbSQL, "<N>")
			
		Next
		supImprimeLinha("", "")
	End Sub
	
	Private Sub ImprimeTotalFuncionario()
		' Nothing is printed or reset outside analytic mode.
		If Not dadosSelecaoFuncionario.inAnalitico Then Exit Sub
		Call supMontaLinha(locLinha, "Total:", 6, "D", 18)
		Call supMontaLinha(locLinha, Format6(funFormataValor(CDbl(locTotalValor), 2), "###,##0.00", 0, 0), 15, "D", 117)
		Call supImprimeLinha(locLinha, "")
		Call supImprimeLinha(locLinha, "")
		
		' Resets the contract accumulators so the next contract's total starts from zero.
		locTotalValor = 0
		locTotalHoras = 0
	End Sub
	
	''' <summary>
	''' Prints the report grouped by verba. For each selected verba, in code order, it rescans every
	''' employee and the lotação list from the start, prints the matching movements, and adds them
	''' into the same level accumulators as SomaValor. It also keeps a per-verba total.
	''' </summary>
	Private Sub ImprimeVerbaFuncionarios()
		
		Dim snpTotalVerbaTpCalculo As DAORecordset
		Dim locPeriodoVerba As Double
		Dim locUltimoCodigoVerbaImpresso As Short
		Dim locMatriculaAnterior As Integer
		Dim locSqContratoVerba As Short
		
		'Obtém as verbas selecionadas (Passo 3 do assitente)
		glbSQL = "Select * from Verba "
		' with(nolock) is a SQL Server table hint, so this statement assumes that platform.
		glbSQL = glbSQL & "with(nolock) "
		glbSQL = glbSQL & " where ("
		For locContador = 1 To UBound6(locVerbas, 1)
			glbSQL = glbSQL & " CdVerba = " & Val((locVerbas(locContador).campo1)) & " OR "
		Next
		' Removes the trailing "OR " exactly as the movement query in Impressao does.
		glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 3) & ")"
		
		glbSQL = glbSQL & " order by cdVerba"
		
		If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTotalVerbaTpCalculo) Then Exit Sub
		
		' If initialisation fails, the whole body is skipped, but supFinalizaRelatorio and the
		' work-table deletion below still run.
		If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@" & _
			"Demonstrativo Movto Fixo Verba/Funcionários (" & mskDtDe.FormattedText & "-" & mskDtAte.FormattedText & ")@><@" & _
			Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Seq.  Matr/Contr Nome" & Space(26) & _
			" Admissão   Cargo                         Início     Calc Fim Movto         Valor@>", Nothing) Then
			
			'Inicializando vetor que será usado na impressão dos totais de quebra
			If locNivelCabecalho > 0 Then
				Redim6(locTabNiveis, 0, locNivelCabecalho)
			Else
				Redim6(locTabNiveis, 0, 1)
			End If
			locTabNiveis(0).Nivel = 0
			locTabNiveis(0).cdLotacao = ""
			locTabNiveis(0).nome = "Geral"
			locTabNiveis(0).ValAtu = 0
			locTabNiveis(0).reglidos = 0
			
			' Page-break state is cleared before the first lotação level opens.
			locSaltarDePagina = False
			Call Analisar_Quebra_De_Nivel((snpControleQuebra("nrNivel").Value))
			
			While Not snpTotalVerbaTpCalculo.EOF
				If glbRelatorioCancelado Then
					Exit While
				End If
				
				' Each verba restarts the employee walk and the lotação walk from their first
				' records and prints the lotação header again.
				snpFuncionario.MoveFirst()
				locSeq = 0
				
				locPeriodoVerba = 0
				locMatriculaAnterior = 0
				locSqContratoVerba = 0
				snpControleQuebra.MoveFirst()
				
				' Forces the lotação header to print at the start of every verba.
				locImprimeCabecalho = True
				
				locUltimoCodigoVerbaImpresso = 0
				If glbRelatorioCancelado Then
					Exit While
				End If
				
				DoEvents6()
				While Not snpFuncionario.EOF
					If glbRelatorioCancelado Then
						Exit While
					End If
					
					' LocRegLidos counts movements on this path rather than employees.
					InstanciaProgressoAtualiza(Format6(snpFuncionario("cdMatricula").Value, "######-#", 0, 0) & "/" & snpFuncionario("Sqcontrato").Value & snpFuncionario("nmFuncionario").Value, "(" & LocRegLidos & " de " & snpFuncionario.RecordCount & ")", "", "", 0)
					
					glbSQL = "SELECT * from MovimentoFixo "
					glbSQL = glbSQL & "with(nolock) "
					glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario("cdMatricula").Value
					glbSQL = glbSQL & " and sqContrato = " & snpFuncionario("Sqcontrato").Value
					glbSQL = glbSQL & " and DtInicioValidade <= #" & Format6(AchaDataValida("31/" & mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
					glbSQL = glbSQL & " and  DtFinalValidade >= #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
					
					If Val(mskcdTipoCalculo.Text) > 0 Then
						glbSQL = glbSQL & " and TpCalculo = " & CLng(Val(mskcdTipoCalculo.Text))
					End If
					' Limits the query to the one verba being printed in this pass.
					glbSQL = glbSQL & " and MovimentoFixo.CdVerba = " & snpTotalVerbaTpCalculo("cdverba").Value
					glbSQL = glbSQL & " ORDER BY "
					glbSQL = glbSQL & " MovimentoFixo.cdVerba,"
					glbSQL = glbSQL & " MovimentoFixo.CdMatricula, MovimentoFixo.SqContrato, "
					glbSQL = glbSQL & " MovimentoFixo.DtInicioValidade, MovimentoFixo.tpCalculo "
					
					If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpMovimento) Then Exit Sub
					DoEvents6()
					While Not snpMovimento.EOF
						If glbRelatorioCancelado Then
							Exit While
						End If
						If dadosSelecaoFuncionario.inAnalitico Then
							' The verba heading prints once per verba, on the first movement
							' found.
							If locUltimoCodigoVerbaImpresso = 0 Then
								supImprimeLinha(locLinha, "")
								Call supMontaLinha(locLinha, snpTotalVerbaTpCalculo("cdverba").Value & " - " & snpTotalVerbaTpCalculo("dsAbreviada").Value, 50, "E", 1)
								supImprimeLinha(locLinha, "")
								supImprimeLinha(locLinha, "")
								locUltimoCodigoVerbaImpresso = snpTotalVerbaTpCalculo("cdverba").Value
							End If
						End If
						' The same forward prefix walk as in Impressao, which may print level
						' totals in the middle of a verba's list.
						While Not (Left((snpControleQuebra("cdLotacao").Value), (LocTamanhoMascara)) = Left((snpFuncionario("cdLotacao").Value), (LocTamanhoMascara)) Or locNivelCabecalho = 0)
							snpControleQuebra.MoveNext()
							
							'Verifico se houve saldando de nivel
							If Not snpControleQuebra.EOF Then
								Call Analisar_Quebra_De_Nivel((snpControleQuebra("nrNivel").Value))
							End If
						End While
						
						If locNivelCabecalho > 0 Then
							If locSaltarDePagina Then
								supImprimeLinha(Chr6(CShort(12)), "")
								glbSaltouPagina = True
								locSaltarDePagina = False
								locImprimeCabecalho = True
							End If
						End If
						If glbSaltouPagina Or locImprimeCabecalho Then
							locImprimeCabecalho = False
							
							'Imprimi o nome do cargo e das lotações
							Call ImprimeNomeLotacoes((locNivelCabecalho))
						End If
						
						LocRegLidos = LocRegLidos + 1
						locSeq = locSeq + 1
						
						If dadosSelecaoFuncionario.inAnalitico Then
							Call supMontaLinha(locLinha, Format6(locSeq, "00000", 0, 0), 5, "D", 1)
							' Employee columns are filled only when the contract changes within
							' this verba; otherwise the line carries just the sequence and the
							' movement fields.
							If snpMovimento("cdMatricula").Value = locMatriculaAnterior And snpMovimento("Sqcontrato").Value = locSqContratoVerba Then
							Else
								locMatriculaAnterior = snpMovimento("cdMatricula").Value
								locSqContratoVerba = snpMovimento("Sqcontrato").Value
								Call supMontaLinha(locLinha, Format6(snpFuncionario("cdMatricula").Value, "@@@@@@@", 0, 0) & "/" & Format6(snpFuncionario("Sqcontrato").Value, "00", 0, 0), 10, "D", 7)
								Call supMontaLinha(locLinha, snpFuncionario("nmFuncionario").Value, 30, "E", 18)
								Call supMontaLinha(locLinha, snpFuncionario("dtAdmissao").Value, 10, "E", 49)
								Call supMontaLinha(locLinha, Format6(snpFuncionario("cdCargo").Value, "0000", 0, 0) & "-" & Mid(snpFuncionario("DsCargo").Value, 1, 24), 29, "E", 60)
							End If
							
							Call supMontaLinha(locLinha, Format6(snpMovimento("dtInicioValidade").Value, "dd/mm/yyyy", 0, 0), 10, "E", 90)
							
							Call supMontaLinha(locLinha, Format6(Format6(snpMovimento("tpCalculo").Value, "##", 0, 0), "!!", 0, 0), 4, "E", 101)
							
							Call supMontaLinha(locLinha, Format6(snpMovimento("DtFinalValidade").Value, "dd/mm/yyyy", 0, 0), 10, "E", 106)
							
							Call supMontaLinha(locLinha, Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0), 15, "D", 117)
							
							Call supImprimeLinha(locLinha, "")
							' While glbSaltouPagina is set, the verba heading is printed again
							' after each detail line.
							If glbSaltouPagina Then
								Call supMontaLinha(locLinha, snpMovimento("cdverba").Value & " - " & snpTotalVerbaTpCalculo("dsAbreviada").Value, 50, "E", 1)
								supImprimeLinha(locLinha, "")
								supImprimeLinha(locLinha, "")
							End If
						End If
						
						' Accumulates the same way SomaValor does, plus the per-verba total
						' locPeriodoVerba; the description comes from the verba recordset's
						' dsAbreviada.
						locPeriodoVerba = locPeriodoVerba + CDbl(funFormataValor(snpMovimento("vlMovimento").Value, 2))
						locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
						locTotalValor = locTotalValor + Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
						' The period index is (token position + 7) / 8; a token found at position
						' 9 gives 16 / 8 = 2, the second month of the range.
						locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba + CDbl(funFormataValor(snpMovimento("vlMovimento").Value, 2))
						
						locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value
						locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpTotalVerbaTpCalculo("dsAbreviada").Value
						locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("dtInicioValidade").Value, "mm/yyyy", 0, 0)
						snpMovimento.MoveNext()
					End While
					If glbRelatorioCancelado Then
						Exit While
					End If
					
					' A contract is counted once for each verba in which it has movements.
					If snpMovimento.RecordCount > 0 Then
						locTabNiveis(locIndNivel).reglidos += 1
					End If
					
					snpMovimento.Close()
					snpFuncionario.MoveNext()
				End While
				
				If glbRelatorioCancelado Then
					Exit While
				End If
				
				' The verba total prints only when its sum is positive.
				If locPeriodoVerba > 0 Then
					Call supMontaLinha(locLinha, "Total: ", 8, "E", 18)
					Call supMontaLinha(locLinha, Format6(funFormataValor(locPeriodoVerba, 2), "###,##0.00", 0, 0), 15, "D", 117)
					supImprimeLinha(locLinha, "")
				End If
				
				snpTotalVerbaTpCalculo.MoveNext()
			End While
			
			' Closing down to level 0 prints every open level total and the general total.
			If Not glbRelatorioCancelado Then
				Analisar_Quebra_De_Nivel((0))
			End If
			
			snpTotalVerbaTpCalculo.Close()
			snpFuncionario.Close()
			snpControleQuebra.Close()
			On Error Resume Next
			Call InstanciaProgressoDestroi()
		End If
		
		' Runs whether or not supInicializaRelatorio succeeded.
		Call supFinalizaRelatorio(Nothing)
		If locTabelaWork <> "Funcionario" Then
			Call subTabWorkFuncionarioDelecao(locTabelaWork)
		End If
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		On Error Resume Next
		Call InstanciaProgressoDestroi()
		DoEvents6()
	End Sub
	
	''' <summary>
	''' Prints one level's total block, meaning a label line and then one line per positive
	''' accumulator cell, and requests a page break when the current lotação sits within the
	''' page-break level.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		Dim locImprimirTexto As String
		Dim locLocalNivelAnt As String
		Dim locPeriodoAnt As String
		
		Dim locIndLocal As Short
		Dim locIndPeriodo As Short
		Dim locIndVerba As Short
		Dim locInTpCalculo As Short
		
		'Teste para saber se a totalização de um determinado nivel tem que ser impressa ou é maior que o nível máximo escolhido
		If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina) And Not glbSaltouPagina Then
			locSaltarDePagina = True
		End If
		
		' Levels deeper than nrNivelTotalizacao, and levels with no counted contracts, print
		' nothing.
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			' Verifica se há valores acumulados em algum local;
			If locTabNiveis(Nivel).reglidos <> 0 Then
				' A printed total makes the next detail line re-emit the lotação header.
				locImprimeCabecalho = True
				locImprimirTexto = ""
				locLocalNivelAnt = ""
				locPeriodoAnt = ""
				If locImprimeTotal Then
					supImprimeLinha("", "")
					locImprimeTotal = False
				End If
				' The label is the part of the slot name after its first hyphen, followed by the
				' count; "01.02-Vendas" with 4 contracts gives "Total Vendas (4)". "Geral" has no
				' hyphen, so it prints whole.
				locImprimirTexto = "Total " & Mid(locTabNiveis(Nivel).nome, InStr(locTabNiveis(Nivel).nome, "-") + 1, Len6(locTabNiveis(Nivel).nome) - InStr(locTabNiveis(Nivel).nome, "-")) & " (" & locTabNiveis(Nivel).reglidos & ")"
				If locImprimiuTotal = 0 Then
					supImprimeLinha("", "")
				End If
				supImprimeLinha(locImprimirTexto, "")
				locImprimiuTotal = True
				' Dimension 2 is the month position, dimension 3 the verba slot and dimension 4
				' the calculation type, so the innermost index goes into the Calc column.
				For locIndLocal = 0 To UBound6(locVerbasNivel, 2)
					For locIndVerba = 0 To UBound6(locVerbasNivel, 3)
						For locIndPeriodo = 0 To UBound6(locVerbasNivel, 4)
							' Only cells with a positive sum print, which also hides stale codes
							' left in cells whose sum was zeroed.
							If locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlVerba > 0 Then
								' The verba, the month and the calculation type are written into
								' the line only when they differ from the previous printed cell.
								If locLocalNivelAnt <> (Format6(locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).dsVerba) Then
									Call supMontaLinha(locImprimirTexto, Format6(locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).dsVerba, 55, "E", 18)
									locLocalNivelAnt = Format6(locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).cdverba, "0000", 0, 0) & "-" & locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).dsVerba
								End If
								If locPeriodoAnt <> locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlComplemento.Value Then
									Call supMontaLinha(locImprimirTexto, locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlComplemento.Value, 8, "E", 90)
									locPeriodoAnt = locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlComplemento.Value
								End If
								If locInTpCalculo <> locIndPeriodo Then
									Call supMontaLinha(locImprimirTexto, Format6(CStr(locIndPeriodo), "##", 0, 0), 4, "E", 101)
									locInTpCalculo = locIndPeriodo
								End If
								Call supMontaLinha(locImprimirTexto, Format6(funFormataValor(locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlVerba, 2), "###,##0.00", 0, 0), 15, "D", 117)
								supImprimeLinha(locImprimirTexto, "")
							End If
						Next locIndPeriodo
					Next locIndVerba
				Next locIndLocal
			End If
		End If
	End Sub
	
	''' <summary>
	''' Appends an empty entry and sets the grid row count to UBound, so the rows match the entries
	''' after the unused head.
	''' </summary>
	Private Sub IncluiNovaLinha()
		ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
		trgVerbas.Rows = UBound6(locVerbas, 1)
		trgVerbas.Refresh(0)
	End Sub
	
	''' <summary>
	''' Resets one level slot, either emptied or loaded from the current lotação record, and zeroes
	''' its value, its count and every vlVerba of that level.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		
		Dim locIndLocal As Short
		Dim locIndVerba As Short
		Dim locIndPeriodo As Short
		
		' Apenas zera o valor
		If ZeraNivel Then
			' A nonzero ZeraNivel (callers pass -1) empties the slot's identity.
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			' Inicia o item do nivel
			locTabNiveis(Nivel).Nivel = Nivel
			' With ZeraNivel 0 the slot takes the current snpControleQuebra record and is named as
			' the masked code, a hyphen and nmLotacao.
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), locMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		
		' Zerando outros valores
		locTabNiveis(Nivel).ValAtu = 0
		' Only vlVerba is zeroed in locVerbasNivel; the codes and texts stay, and printing relies
		' on the positive-sum test.
		locTabNiveis(Nivel).reglidos = 0
		
		' Zerando o Total de Verbas
		For locIndLocal = 0 To UBound6(locVerbasNivel, 2)
			For locIndVerba = 0 To UBound6(locVerbasNivel, 3)
				For locIndPeriodo = 0 To UBound6(locVerbasNivel, 4)
					locVerbasNivel(Nivel, locIndLocal, locIndVerba, locIndPeriodo).vlVerba = 0
				Next
			Next
		Next
	End Sub
	
	''' <summary>
	''' Clears the calculation type, both checkboxes and the running totals; the verba grid is left
	''' to the caller.
	''' </summary>
	Private Sub Limpa_form()
		Try
			mskcdTipoCalculo.Clear()
			chkTotalizar.Value = vbUnchecked
			chkSelecionaTodas.Value = vbUnchecked
			
			locTotalHoras = 0
			locTotalValor = 0
			LoctpReferencia = ""
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub mskcdTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			Select Case KeyCode
			End Select
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub mskcdTipoCalculo_Leave()
		Try
			If Not supValidaCampo(mskcdTipoCalculo) Then Exit Sub
			' An empty field becomes "0", described as all calculation types; the SQL builders add
			' a tpCalculo filter only for values above 0.
			If mskcdTipoCalculo.Text = "" Then
				mskcdTipoCalculo.Text = "0"
				mskcdTipoCalculo.Description = "Todos tipos de cálculo"
			Else
				mskcdTipoCalculo.Description = BuscaDescricao("TipoCalculo", CStr(mskcdTipoCalculo.Text), "cdTipoCalculo", "dsTipoCalculo", "")
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns the cdOrganograma of the first Empresa row, or 0 when the table is empty; if the
	''' query fails, the function keeps its default of 0.
	''' </summary>
	Private Function ProcuraOrganogramaPrincipal() As Short
		
		glbSQL = "SELECT * from Empresa"
		If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpEmpresa) = True Then
			ProcuraOrganogramaPrincipal = If(snpEmpresa.EOF, 0, snpEmpresa("cdOrganograma").Value)
		End If
		
	End Function
	
	''' <summary>
	''' Adds the current movement to the deepest open level, to the contract total and to the
	''' locVerbasNivel cell for its start month, verba slot and calculation type. ValAtu and
	''' locTotalValor take the value after funFormataValor and Format6, while vlVerba takes the raw
	''' vlMovimento.
	''' </summary>
	Private Sub SomaValor()
		locTabNiveis(locIndNivel).ValAtu = locTabNiveis(locIndNivel).ValAtu + Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
		locTotalValor = locTotalValor + Format6(funFormataValor(snpMovimento("vlMovimento").Value, 2), "###,##0.00", 0, 0)
		locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba = locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlVerba + snpMovimento("vlMovimento").Value
		
		' The cell also records the verba code, the short description and the start month as
		' mm/yyyy, for use when the level total prints.
		locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).cdverba = snpMovimento("cdverba").Value
		locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).dsVerba = snpMovimento("dsAbreviada").Value
		locVerbasNivel(locIndNivel, (InStr(LocStringPeriodos, "@" & Format6(snpMovimento("dtInicioValidade").Value, "yyyymm", 0, 0) & "@") + 7) / 8, locApontadorVerba(snpMovimento("cdverba").Value).cdverba, snpMovimento("tpCalculo").Value).vlComplemento.Value = Format6(snpMovimento("dtInicioValidade").Value, "mm/yyyy", 0, 0)
	End Sub
	
	Sub trgVerbas_CellChange()
		Try
			Call supTGCellChange(trgVerbas)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' A click on the description column moves the cursor back to the code column.
	''' </summary>
	Sub trgVerbas_Click()
		Try
			If trgVerbas.ColumnIndex = 2 Then
				trgVerbas.ColumnIndex = 1
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Opens a lookup of the verbas that have fixed movements in the range, using the same filter
	''' as selecting all verbas; a chosen code is written into the current grid row.
	''' </summary>
	Sub trgVerbas_ButtonClick()
		Try
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			glbTituloConsulta = "Verbas Movimento Fixo do Período"
			glbNomeTabela = "Verba"
			glbCampo = "cdVerba dsVerba"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdVerba"
			
			glbSQL = "SELECT Verba.cdVerba,dsVerba FROM Verba "
			glbSQL = glbSQL & " where Verba.cdVerba in"
			glbSQL = glbSQL & " (Select cdVerba from MovimentoFixo,Funcionario"
			glbSQL = glbSQL & " where (DtInicioValidade <= #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " and  DtFinalValidade >= #" & Format6(AchaDataValida("31/" & mskDtAte.FormattedText), "mm/dd/yyyy", 0, 0) & "#)"
			glbSQL = glbSQL & " and Funcionario.cdMatricula = MovimentoFixo.cdMatricula"
			glbSQL = glbSQL & " and Funcionario.sqContrato = MovimentoFixo.sqContrato"
			glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
			If Val(mskcdTipoCalculo.Text) > 0 Then
				glbSQL = glbSQL & " and tpCalculo =" & CLng(Val(mskcdTipoCalculo.Text))
			End If
			glbSQL = glbSQL & ")"
			glbSQL = glbSQL & " ORDER BY dsVerba"
			
			' Platform 1 passes the DAO database name to the lookup; any other platform passes the
			' ODBC connect string.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			Call supConsultaTabela("", Nothing)
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If glbItemSelect <> "" Then
				Call supTGItemSelect(trgVerbas)
				Call SendKeys("{TAB}", False)
				' Clearing the selection keeps the next lookup from reusing this value.
				glbItemSelect = Null6
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Column 3 sends the cursor back to column 2; nothing is done while the list holds only the
	''' head.
	''' </summary>
	Sub trgVerbas_ColumnChange()
		Try
			If UBound6(locVerbas, 1) = 0 Then Exit Sub
			
			If trgVerbas.ColumnIndex = 3 Then
				trgVerbas.ColumnIndex = 2
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Supplies the grid cell text from locVerbas: column 1 shows the code and column 2 the
	''' description.
	''' </summary>
	Sub trgVerbas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVerbas.Fetch
		Try
			Select Case col
				Case 1
					Value = Trim(locVerbas(Row).campo1)
				Case 2
					Value = locVerbas(Row).campo2
			End Select
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' supTGKeyDown returns action codes: 800 and 900 move focus to the two checkboxes, 1000 adds a
	''' row, 1100 deletes the current row, and 1200 opens the lookup.
	''' </summary>
	Sub trgVerbas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try
			Select Case supTGKeyDown(trgVerbas, KeyCode, Shift)
				Case 800
					Call supVoltaCampo(chkSelecionaTodas)
				Case 900
					Call supVoltaCampo(chkTotalizar)
				Case 1000
					Call IncluiNovaLinha()
				Case 1100
					Call excluilinha()
				Case 1200
					Call trgVerbas_ButtonClick()
			End Select
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgVerbas_RowInsert(ByVal Row As Integer)
		Try
			Call IncluiNovaLinha()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgVerbas_RowDelete(ByVal Row As Integer)
		Try
			Call excluilinha()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgVerbas_KeyPress(ByRef KeyAscii As Short)
		Try
			Call supTGKeyPress(trgVerbas, KeyAscii)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgVerbas_Leave()
		Try
			If supTGLostFocus(trgVerbas) = 1 Then
				Call supVoltaCampo(trgVerbas)
			End If
			Call supValidaCampo(trgVerbas)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgVerbas_RowChange() Handles trgVerbas.RowChange
		Try
			Call supTGRowChange(trgVerbas)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Validates a typed verba code: it must not repeat a code already in another row and must
	''' exist in the verba table; a non-numeric entry raises an error that the handler reports.
	''' </summary>
	Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
		Try
			If Not supValidaCampo(trgVerbas) Then
				Exit Sub
			End If
			
			Dim locIndLinha As Short
			Select Case col
				Case 1
					If Trim(Value) <> "" Then
						If CShort(Value) <> 0 Then
							For locIndLinha = 1 To UBound6(locVerbas, 1)
								' The duplicate check skips the row being edited, and Cancel keeps
								' the edit open.
								If locVerbas(locIndLinha).campo1 = Format6(Value, "0", 0, 0) And locIndLinha <> Row Then
									Call supSMsgBox("Verba já informada.", vbExclamation)
									Cancel = True
									
									Exit Sub
								End If
							Next
							' An empty description from Procuraverba means the verba is not
							' registered.
							locVerbas(Row).campo2 = Procuraverba(CShort(Value), "")
							If locVerbas(Row).campo2 = "" Then
								Call supSMsgBox("Verba não cadastrada.", vbExclamation)
								Cancel = True
								Exit Sub
							End If
						Else
							' Code 0 clears the description instead of being rejected.
							locVerbas(Row).campo2 = ""
						End If
					End If
					' The typed text is stored as entered; Impressao reads it back through Val.
					locVerbas(Row).campo1 = Value
			End Select
			trgVerbas.Refresh(0)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub SbbButtonBar_Grava()
		
	End Sub
	
	''' <summary>
	''' Passes the owning form to SUControlador.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
