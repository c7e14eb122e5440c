' Maintains the allocation amounts for one competence month, chosen in a month/year mask, per pay
' item (verba) and organizational unit (lotacao), and prints how each amount splits across
' employees. Loading reads the month's MovimentoRateio rows into LocMovimento and into a second
' copy in ArrayAnterior. The grid reads cells from LocMovimento through its fetch handler and
' writes a cell back only after CellValidate accepts it. Saving compares the two arrays to log
' inclusions, changes and removals and to discard affected payroll calculations, then replaces all
' rows of the month inside one transaction. LocMovimento is 1-based with slot 0 unused, and the
' grid row count is kept equal to its upper bound.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports GP.DAO
Imports GP.Dominio
Imports GP.Layouts
Imports GARMETIX.GP.Utils
Imports SULibrary
Imports VBLibrary

Public Class clrMovimentoRateio
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Recordset shared by ReabreArquivo and sbbButtonBar_Imprime for the month's MovimentoRateio
	''' rows; each opens it and closes it on its normal path.
	''' </summary>
	Dim snpMovimentoRateio As VBLibrary.DAORecordset
	''' <summary>
	''' Rows shown in the grid, 1-based with slot 0 unused: campo1 verba code, campo2 organogram
	''' level, campo3 lotacao code, campo4 lotacao description, campo5 amount as text with two
	''' decimals.
	''' </summary>
	Dim LocMovimento() As typQualquer
	''' <summary>
	''' Copy of the rows as loaded by ReabreArquivo, left untouched by editing; sbbButtonBar_Grava
	''' matches it against LocMovimento by verba and lotacao to tell removed, new and changed rows
	''' apart.
	''' </summary>
	Dim ArrayAnterior() As typQualquer
	''' <summary>
	''' First-paint flag set in Form_Load and cleared by Form_Paint, so the grid is cleared only
	''' once.
	''' </summary>
	Dim locPrimeiraVez As Short
	''' <summary>
	''' Scratch text for audit log entries, rebuilt before each supLogAtualizacao call.
	''' </summary>
	Dim locDescricaoLog As String = ""
	
	''' <summary>
	''' Returns the nrNivel of the given lotacao in the main organogram, or 0 when the query fails
	''' or finds no row, since the Short result is then never assigned. ReabreArquivo and
	''' CellValidate use it to keep the level column consistent with the chosen lotacao.
	''' </summary>
	Private Function BuscaNivelLotacao(ByVal PLotacao As Object) As Short
		
		'-- busca o nivel da lotacao
		glbSQL = "Select nrNivel from Lotacao"
		glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
		glbSQL = glbSQL & "   and cdLotacao ='" & TextoSQL(PLotacao) & "'"
		' With Option Strict Off the negated result compared to 0 is true when supCreateRecordset
		' succeeds, so the lookup runs only on success; the result arrives through the shared
		' glbSnapShot, which is closed here.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				BuscaNivelLotacao = glbSnapShot("nrNivel").Value
			End If
			glbSnapShot.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Doubles single quotes so a value can sit inside a quoted SQL literal; for example O'X
	''' becomes O''X. A null reference yields an empty string through Convert.ToString.
	''' </summary>
	Private Function TextoSQL(ByVal PValor As Object) As String
		Return Convert.ToString(PValor).Replace("'", "''")
	End Function
	
	''' <summary>
	''' Deletes every listed row of the month: after the closed-calculation check and two
	''' confirmations, each row with a verba is removed from MovimentoRateio, its payroll
	''' calculations are discarded through ExcluiFichaMensal and the deletion is logged, all in one
	''' transaction, and then the form is cleared.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		
		Dim X As Object
		
		' Only when VerificaDataMovimentoFolha accepts the month's first day is
		' VerificaCalculoFechado consulted; if it reports a closed type-9 calculation, nothing is
		' deleted.
		If VerificaDataMovimentoFolha("01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) Then
			If VerificaCalculoFechado(-1, 9) Then
				Exit Sub
			End If
		End If
		
		' Style 36 is a question icon with Yes/No buttons and 7 is the No answer, so declining
		' stops here.
		If supFMsgBox("Confirma Exclusão da FichaFinanceira?", 36, 0) = 7 Then
			Exit Sub
		End If
		
		If VB6Methods.MsgBox6("Excluir todos os lançamentos? " & Chr(13) & "Para excluir individualmente, utilize as teclas shift+del", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") = MsgBoxResult.No Then
			Exit Sub
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		On Error GoTo Erro_Exclui
		
		If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
			Exit Sub
		End If
		
		Call supBeginTrans()
		' Rows without a verba, such as the trailing blank row added for entry, are skipped.
		For X = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
			If LocMovimento(X).campo1 <> vbNullString Then
				glbSQL = "Delete * from MovimentoRateio"
				' The mask holds month/year; prefixing "01/" gives the month's first day,
				' reformatted month-first inside # delimiters as a Jet date literal, the same key
				' every query on dtCompetencia here uses.
				glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "   and cdVerba =" & Val(LocMovimento(X).campo1)
				glbSQL = glbSQL & "   and cdLotacao ='" & TextoSQL(LocMovimento(X).campo3) & "'"
				' A failed statement jumps to the handler, where supVerificaErro decides between
				' retrying and clearing.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Grava, glbPlataforma) Then
					GoTo Erro_Exclui
				End If
				
				Call ExcluiFichaMensal(LocMovimento(X).campo1, LocMovimento(X).campo3)
				
				locDescricaoLog = "EXC MOVIMENTO RATEIO - Verba:" & LocMovimento(X).campo1
				locDescricaoLog = locDescricaoLog & " ;Lotação:" & LocMovimento(X).campo3
				locDescricaoLog = locDescricaoLog & " ;valor:" & LocMovimento(X).campo5
				If Not supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog) Then
					GoTo Erro_Exclui
				End If
			End If
		Next X
		
		Call supCommitTrans()
		
		Call supLimpaForm(Me.Form)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Erro_Exclui: 
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' Result 1 resumes at the failing statement, result 2 clears the form, and other results
		' just leave.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
				Call supLimpaForm(Me.Form)
				Exit Sub
		End Select
		
	End Sub
	
	''' <summary>
	''' Saves the grid for the month. It first logs and discards calculations for loaded rows that
	''' are no longer present, then logs new or changed rows and discards their calculations, and
	''' finally deletes every MovimentoRateio row of the month and inserts the current rows, all in
	''' one transaction.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		
		Dim Pos As Short
		Dim X As Short
		Dim Situacao As Short
		
		' A grid whose only row has no verba in column 1 means nothing was entered.
		If trgMovimentoRateio.Rows = 1 And Val(trgMovimentoRateio.ColumnText(1)) = 0 Then
			supSMsgBox("Falta informar Movimento !", 48)
			supVoltaCampo(Me.trgMovimentoRateio)
			Exit Sub
		End If
		
		If VerificaDataMovimentoFolha("01/" & mskDtMov.FormattedText, "01/" & mskDtMov.FormattedText) Then
			If VerificaCalculoFechado(-1, 9) Then
				Exit Sub
			End If
		End If
		
		If supFMsgBox("Confirma Exclusão da FichaFinanceira?", 36, 0) = 7 Then
			Exit Sub
		End If
		
		On Error GoTo Erro_Grava
		If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
			Exit Sub
		End If
		
		Call supBeginTrans()
		Situacao = 0
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' Situacao 3 marks a loaded row with no current row of the same verba and lotacao; it is
		' logged with its old values and its calculations are discarded.
		For Pos = 1 To VB6ArrayMethods.UBound6(ArrayAnterior, 1)
			Situacao = 3
			For X = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
				If ArrayAnterior(Pos).campo1 = LocMovimento(X).campo1 And ArrayAnterior(Pos).campo3 = LocMovimento(X).campo3 Then
					Situacao = 0
					Exit For
				End If
			Next X
			If Situacao = 3 Then
				locDescricaoLog = "EXC MOVIMENTO RATEIO - : Verba" & ArrayAnterior(Pos).campo1
				locDescricaoLog = locDescricaoLog & " ;Lotação:" & ArrayAnterior(Pos).campo3
				locDescricaoLog = locDescricaoLog & " ;Valor:" & ArrayAnterior(Pos).campo5
				Call supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog)
				Call ExcluiFichaMensal(ArrayAnterior(Pos).campo1, ArrayAnterior(Pos).campo3)
			End If
		Next Pos
		
		' Situacao 1 means new (no loaded row with the same verba and lotacao), 2 means matched
		' but with a different level, description or amount after trimming, and 0 means unchanged.
		For X = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
			If LocMovimento(X).campo1 <> "" Then
				Situacao = 1
				For Pos = 1 To VB6ArrayMethods.UBound6(ArrayAnterior, 1)
					If ArrayAnterior(Pos).campo1 = LocMovimento(X).campo1 And ArrayAnterior(Pos).campo3 = LocMovimento(X).campo3 Then
						Situacao = 0
						If ArrayAnterior(Pos).campo2 <> LocMovimento(X).campo2 Then
							Situacao = 2
						End If
						If ArrayAnterior(Pos).campo3 <> LocMovimento(X).campo3 Then
							Situacao = 2
						End If
						If Trim(ArrayAnterior(Pos).campo4) <> Trim(LocMovimento(X).campo4) Then
							Situacao = 2
						End If
						If Trim(ArrayAnterior(Pos).campo5) <> Trim(LocMovimento(X).campo5) Then
							Situacao = 2
							Exit For
						End If
						Exit For
					End If
				Next Pos
				If Situacao = 1 Then
					locDescricaoLog = "INC MOVIMENTO RATEIO - Verba:" & LocMovimento(X).campo1
					locDescricaoLog = locDescricaoLog & " ;Lotação:" & LocMovimento(X).campo3
					locDescricaoLog = locDescricaoLog & " ;Valor:" & LocMovimento(X).campo5
					' The result is not acted on, so a failed log entry does not stop the save.
					If Not supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog) Then
					End If
				ElseIf Situacao = 2 Then 
					' Pos still indexes the matched loaded row because the search loop left early
					' with Exit For, so this entry records the values before the change.
					locDescricaoLog = "ALT MOVIMENTO RATEIO - : Verba" & ArrayAnterior(Pos).campo1
					locDescricaoLog = locDescricaoLog & " ;Lotação:" & ArrayAnterior(Pos).campo3
					locDescricaoLog = locDescricaoLog & " ;Valor:" & ArrayAnterior(Pos).campo5
					Call supLogAtualizacao(Me.sbbButtonBar.Menu, locDescricaoLog)
				End If
				If Situacao = 1 Or Situacao = 2 Then
					Call ExcluiFichaMensal(LocMovimento(X).campo1, LocMovimento(X).campo3)
				End If
			End If
		Next X
		
		' The month's rows are replaced as a whole; the per-row classification above only drives
		' logging and ExcluiFichaMensal.
		glbSQL = "DELETE * "
		glbSQL = glbSQL & " FROM MovimentoRateio "
		glbSQL = glbSQL & "WHERE dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Grava, glbPlataforma) Then
			Exit Sub
		End If
		
		For X = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
			' Only rows with a positive verba and a non-blank amount are inserted, so a row whose
			' amount was cleared disappears from the month.
			If (Val(LocMovimento(X).campo1) > 0) And Trim(LocMovimento(X).campo5) <> vbNullString Then
				glbSQL = "INSERT INTO MovimentoRateio ("
				glbSQL = glbSQL & "dtCompetencia, "
				glbSQL = glbSQL & "cdVerba, "
				glbSQL = glbSQL & "tpCalculo, "
				glbSQL = glbSQL & "cdLotacao, "
				glbSQL = glbSQL & "vlMontante) "
				glbSQL = glbSQL & "VALUES ( "
				glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & ", " & Val(LocMovimento(X).campo1)
				' Calculation type is fixed at 9, the same type checked by VerificaCalculoFechado
				' and used in ExcluiFichaMensal.
				glbSQL = glbSQL & ", " & 9
				glbSQL = glbSQL & ", '" & TextoSQL(LocMovimento(X).campo3) & "'"
				' campo5 holds display text, so it passes through
				' supConverteNumeroFormatoAmericano before being placed in the SQL text.
				glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LocMovimento(X).campo5)
				glbSQL = glbSQL & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Grava, glbPlataforma) Then
					GoTo Erro_Grava
				End If
			End If
		Next X
		
		Call supCommitTrans()
		
		Call supLimpaForm(Me.Form)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
Erro_Grava: 
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' Result 1 retries the failing statement and result 2 falls through to clear the form; any
		' other result leaves with the form as it was.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
			Case Else
				Exit Sub
		End Select
		
		Call supLimpaForm(Me.Form)
		
	End Sub
	
	''' <summary>
	''' Prints the month's rows grouped by verba, with one line per lotacao that has matching
	''' MovimentoRateioFuncionario rows, showing the employee count, the amount, the truncated
	''' per-employee share and the remainder the truncation leaves.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		
		Dim conta As Object
		Dim locConta As Short
		Dim locLinha As String
		
		On Error GoTo trataErro
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		locLinha = Space(132)
		
		glbSQL = "SELECT * from MovimentoRateio"
		glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " order by cdVerba, cdLotacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, snpMovimentoRateio) Then
			Exit Sub
		End If
		
		If snpMovimentoRateio.EOF Then
			supSMsgBox("Tabela Vazia!", 48)
		Else
			' The month in the report header comes from glbDtRef, not from the mask.
			If supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@>" & "<@Rateio de Valores@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ Lotação                                            Qtd         Montante                Unit.               Ajuste @>") = False Then
				GoTo SAIDA
			Else
				
				While Not snpMovimentoRateio.EOF
					
					' conta holds the verba of the last heading, so a heading with code and
					' description is printed whenever the verba changes in the ordered recordset.
					If conta <> snpMovimentoRateio("cdverba").Value Then
						Call supMontaLinha(locLinha, VB6Methods.Format6(snpMovimentoRateio("cdverba").Value, "0000", 0, 0) & "-" & Procuraverba(snpMovimentoRateio("cdverba").Value, "A"), 50, "E", 10)
						Call supImprimeLinha(locLinha)
						conta = snpMovimentoRateio("cdverba").Value
					End If
					
					glbSQL = "Select * from MovimentoRateioFuncionario"
					' Matches rows whose lotacao starts with this lotacao, so units below it in
					' the organogram are counted too; the compared length is the code's own
					' length.
					glbSQL = glbSQL & "   where mid(cdLotacao,1," & Len(snpMovimentoRateio("cdLotacao").Value) & ") = '" & TextoSQL(snpMovimentoRateio("cdLotacao").Value) & "'"
					glbSQL = glbSQL & "     and cdVerba =" & snpMovimentoRateio("cdverba").Value
					glbSQL = glbSQL & "     and tpCalculo = 9"
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma) Then
						Exit Sub
					End If
					
					locConta = glbSnapShot.RecordCount
					
					glbSnapShot.Close()
					
					' Lotacoes with no matching rows are left out, which also keeps the divisions
					' below away from zero.
					If locConta > 0 Then
						Call supMontaLinha(locLinha, snpMovimentoRateio("cdLotacao").Value, 50, "E", 1)
						Call supMontaLinha(locLinha, VB6Methods.Format6(locConta, "00000", 0, 0), 5, "D", 52)
						Call supMontaLinha(locLinha, funFormataValor(snpMovimentoRateio("vlMontante").Value, 2), 15, "D", 58)
						' Example: an amount of 100.00 over 3 employees gives a unit of 33.33
						' after truncation to two places, and the adjustment column shows 100.00 -
						' 3 x 33.33 = 0.01, the cents the truncation left over.
						Call supMontaLinha(locLinha, funFormataValor(TruncaDecimal(snpMovimentoRateio("vlMontante").Value / locConta, 2), 2), 20, "D", 74)
						Call supMontaLinha(locLinha, funFormataValor(TruncaDecimal(snpMovimentoRateio("vlMontante").Value - (locConta * TruncaDecimal(snpMovimentoRateio("vlMontante").Value / locConta, 2)), 2), 2), 20, "D", 95)
						Call supImprimeLinha(locLinha)
					End If
					
					snpMovimentoRateio.MoveNext()
				End While
' Reached at the end of the loop or when the report cannot start; the recordset is closed and the
' report finalized either way.
SAIDA: 
				
				snpMovimentoRateio.Close()
				supFinalizaRelatorio()
				
			End If
			
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
trataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Clears the grid and returns focus to the month mask.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		
		On Error GoTo TrataErro
		
		Call Limpa_form()
		
		Call supVoltaCampo(Me.mskDtMov)
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Finds the employees whose FichaFinanceira for the month has verba 2100 with calculation type
	''' 9 and whose location belongs to a lotacao under PLotacao, and calls DeletaCalculoMatricula
	''' for each with glbDtRef and type 9. Rows come through the shared glbSnapShot, so a caller
	''' must not rely on glbSnapShot across this call.
	''' </summary>
	Private Sub ExcluiFichaMensal(ByVal PVerba As Object, ByVal PLotacao As Object)
		
		glbSQL = "Select distinct Funcionario.cdPessoa,Funcionario.cdMatricula,Funcionario.sqContrato from Funcionario,FichaFinanceira,Lotacao"
		glbSQL = glbSQL & " where FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
		glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = Funcionario.sqContrato"
		glbSQL = glbSQL & "   and FichaFinanceira.cdVerba = 2100"
		glbSQL = glbSQL & "   and tpCalculo = 9"
		glbSQL = glbSQL & "   and cdOrganograma =" & glbcdOrganogramaPrincipal
		glbSQL = glbSQL & "   and Lotacao.cdLocal = Funcionario.cdLocal"
		' In Jet SQL * is the LIKE wildcard, so any lotacao whose code begins with PLotacao
		' matches, PLotacao itself included.
		glbSQL = glbSQL & "   and cdLotacao like '" & TextoSQL(PLotacao) & "*'"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma) Then
			Exit Sub
		End If
		
		While Not glbSnapShot.EOF
			Call DeletaCalculoMatricula(glbSnapShot("cdPessoa").Value, glbSnapShot("cdMatricula").Value, glbSnapShot("sqContrato").Value, glbDtRef, 9, 1, False, False, False, 0, True, 0)
			glbSnapShot.MoveNext()
		End While
		
		glbSnapShot.Close()
		
	End Sub
	
	''' <summary>
	''' Removes the grid's current row by shifting later entries up one slot and shrinking
	''' LocMovimento. Example: with rows 1 to 3 and row 2 current, entry 3 moves into slot 2 and the
	''' upper bound becomes 2. If no row remains a blank one is added. ArrayAnterior is left as
	''' loaded, so Grava later treats the removed row as deleted.
	''' </summary>
	Private Sub excluilinha()
		
		Dim i As Short
		
		' Row 0 is the unused slot, so nothing is removed when no row is current.
		If trgMovimentoRateio.RowIndex > 0 Then
			
			For i = trgMovimentoRateio.RowIndex + 1 To trgMovimentoRateio.Rows
				LocMovimento(i - 1) = LocMovimento(i)
			Next 
			ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocMovimento, 1) = 0 Then
				Call IncluiNovaLinha()
				Exit Sub
			End If
			
			trgMovimentoRateio.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
			
			trgMovimentoRateio.Refresh(0)
			
		End If
		
	End Sub
	
	''' <summary>
	''' Prepares the form: lookup buttons on the verba, level and lotacao columns, served by
	''' trgMovimentoRateio_ButtonClick, the month mask preset to glbDtRef's month and year, and the
	''' flag that lets Form_Paint clear the grid once.
	''' </summary>
	Public Sub Form_Load()
		
		On Error GoTo TrataErro
		
		Call ajustaPropriedadesPadrao(Me.Form)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		locPrimeiraVez = True
		
		trgMovimentoRateio.Column(1).HelpButton = True
		trgMovimentoRateio.Column(2).HelpButton = True
		trgMovimentoRateio.Column(3).HelpButton = True
		
		Me.mskDtMov.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		glbCdAtivo = 0
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Runs Limpa_form on the first paint only; later paints do nothing.
	''' </summary>
	Public Sub Form_Paint()
		
		On Error GoTo TrataErro
		
		If locPrimeiraVez = True Then
			locPrimeiraVez = False
			
			Call Limpa_form()
		End If
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Appends one blank entry and sets the grid row count to the new upper bound, keeping grid row
	''' N on LocMovimento(N).
	''' </summary>
	Private Sub IncluiNovaLinha()
		
		ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)
		trgMovimentoRateio.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
		
	End Sub
	
	''' <summary>
	''' Empties the grid and disables saving and deleting until ReabreArquivo loads a month;
	''' LocMovimento is reset to the unused slot 0 alone.
	''' </summary>
	Private Sub Limpa_form()
		
		On Error GoTo TrataErro
		
		Me.sbbButtonBar.Buttons("Grava").Enabled = False
		Me.sbbButtonBar.Buttons("Exclui").Enabled = False
		
		ReDim LocMovimento(0)
		
		trgMovimentoRateio.Rows = 0
		
		trgMovimentoRateio.Refresh(0)
		
		glbCdAtivo = 0
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Leaving the mask with a valid month reloads the grid for it.
	''' </summary>
	Public Sub mskDtMov_Leave()
		
		On Error GoTo TrataErro
		
		If Not supValidaCampo(Me.mskDtMov) Then
			Exit Sub
		End If
		
		Call ReabreArquivo()
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Reloads both arrays from the month's MovimentoRateio rows ordered by verba and lotacao,
	''' filling level and description through lookups, then appends a blank row for new entries and
	''' positions the grid on the last row.
	''' </summary>
	Private Sub ReabreArquivo()
		
		Dim X As Short
		
		If supPermiteGravacao(Me.Form) And Me.mskDtMov.ValueMask.Length >= 8 Then
			' inserido a verificação para que o botão gravar nao fique acessível
			' quando o campo mskDtMov não estiver completo  - Solicitação: 12041
			' botão liberado
			Me.sbbButtonBar.Buttons("Grava").Enabled = True
		Else
			' botão desabilitado
			Me.sbbButtonBar.Buttons("Grava").Enabled = False
		End If
		
		' Deleting depends only on permission, not on the mask being complete.
		Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form)
		
		ReDim LocMovimento(0)
		ReDim ArrayAnterior(0)
		
		glbSQL = "Select * from MovimentoRateio where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " order by cdVerba, cdLotacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma, snpMovimentoRateio) Then
			Exit Sub
		End If
		
		If snpMovimentoRateio.EOF = False Then
			' Moving to the end and back makes RecordCount cover all rows before it sizes the
			' arrays.
			snpMovimentoRateio.MoveLast()
			snpMovimentoRateio.MoveFirst()
			' Index 0 stays unused; rows fill 1 to RecordCount.
			ReDim LocMovimento(snpMovimentoRateio.RecordCount)
			ReDim ArrayAnterior(snpMovimentoRateio.RecordCount)
			For X = 1 To snpMovimentoRateio.RecordCount
				LocMovimento(X).campo1 = snpMovimentoRateio("cdverba").Value
				' The level is looked up, not stored, and comes back as 0 when the lotacao is not
				' in the main organogram.
				LocMovimento(X).campo2 = BuscaNivelLotacao(snpMovimentoRateio("cdLotacao").Value)
				LocMovimento(X).campo3 = snpMovimentoRateio("cdLotacao").Value
				LocMovimento(X).campo4 = LeituraLotacao(snpMovimentoRateio("cdLotacao").Value, glbcdOrganogramaPrincipal)
				' Formatted with two decimals, the same form CellValidate stores, so the trimmed
				' comparison in Grava reflects real amount changes.
				LocMovimento(X).campo5 = VB6Methods.Format6(snpMovimentoRateio("vlMontante").Value, "0.00", 0, 0)
				ArrayAnterior(X).campo1 = LocMovimento(X).campo1
				ArrayAnterior(X).campo2 = LocMovimento(X).campo2
				ArrayAnterior(X).campo3 = LocMovimento(X).campo3
				ArrayAnterior(X).campo4 = LocMovimento(X).campo4
				ArrayAnterior(X).campo5 = LocMovimento(X).campo5
				
				snpMovimentoRateio.MoveNext()
			Next X
		End If
		
		' With no rows loaded the array holds slot 0 plus this blank row, so the grid shows one
		' empty row.
		Call IncluiNovaLinha()
		
		trgMovimentoRateio.Rows = UBound(LocMovimento)
		
		If UBound(LocMovimento) > 0 Then
			Call supTGPosicionaUltimaLinha(trgMovimentoRateio)
		End If
		
		snpMovimentoRateio.Close()
		
	End Sub
	
	''' <summary>
	''' Steers the cursor: a row without a verba is forced to column 1 so the verba is entered
	''' first, and column 4, which only shows the looked-up description, is redirected to the
	''' lotacao column 3.
	''' </summary>
	Public Sub trgMovimentoRateio_Click()
		
		On Error GoTo TrataErro
		
		If LocMovimento(trgMovimentoRateio.RowIndex).campo1 = "" Then
			trgMovimentoRateio.ColumnIndex = 1
		End If
		If trgMovimentoRateio.ColumnIndex = 4 Then
			trgMovimentoRateio.ColumnIndex = 3
		End If
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Opens the lookup for the current column and, when an item is picked, puts it into the cell,
	''' sends TAB to move on and resets the selection.
	''' </summary>
	Public Sub trgMovimentoRateio_ButtonClick()
		
		On Error GoTo TrataErro
		
		glbItemSelect = ""
		
		Select Case trgMovimentoRateio.ColumnIndex
			Case 1
				glbParametro = "31" 'Rateio de Valores
				Call ConsultaTabela("VerbaTipoProcesso", "")
			Case 2
				glbParametro = glbcdOrganogramaPrincipal
				Call ConsultaTabela("Nivel", "")
			Case 3
				glbTituloConsulta = "Lotação"
				glbNomeTabela = "Lotacao"
				glbCampo = "[cdLotacao][nmLotacao]"
				glbNomeColunas = "[Código] [Descrição]"
				glbTamanhoColunas = "30 20"
				glbRetorno = "cdLotacao"
				glbSQL = "Select cdLotacao, nmLotacao from Lotacao where cdOrganograma = " & glbcdOrganogramaPrincipal
				' The lotacao lookup lists only units at the level in column 2 of the same row; a
				' blank level becomes 0.
				glbSQL = glbSQL & " and nrNivel =" & Val(LocMovimento(trgMovimentoRateio.RowIndex).campo2)
				' Platform 1 passes a database name to the lookup, any other platform the ODBC
				' connect string.
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				Call supConsultaTabela("", Nothing)
		End Select
		If glbItemSelect <> "" Then
			Call supTGItemSelect(trgMovimentoRateio)
			Call SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' The grid pulls each cell from LocMovimento, using the row number as the array index and
	''' mapping columns 1 to 5 onto campo1 to campo5.
	''' </summary>
	Public Sub trgMovimentoRateio_fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgMovimentoRateio.Fetch
		
		On Error GoTo TrataErro
		
		Select Case col
			Case 1
				Value = LocMovimento(Row).campo1
			Case 2
				Value = LocMovimento(Row).campo2
			Case 3
				Value = LocMovimento(Row).campo3
			Case 4
				Value = LocMovimento(Row).campo4
			Case 5
				Value = LocMovimento(Row).campo5
		End Select
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub trgMovimentoRateio_Enter()
		
		' ** Objetivo : Tratamento para Dar Entrada no GRID
		' ** Retorno  : Nada
		
		On Error GoTo TrataErro
		
		Call supTGGotFocus(trgMovimentoRateio)
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Codes from supTGKeyDown: 800 and 900 move focus to the button bar, 1000 adds a row, 1100
	''' removes the current row and 1200 opens the lookup as the help button would.
	''' </summary>
	Public Sub trgMovimentoRateio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		
		On Error GoTo TrataErro
		
		Select Case supTGKeyDown(trgMovimentoRateio, KeyCode, Shift)
			Case 800
				Call supVoltaCampo(sbbButtonBar)
			Case 900
				Call supVoltaCampo(sbbButtonBar)
			Case 1000
				Call IncluiNovaLinha()
			Case 1100
				Call excluilinha()
			Case 1200
				Call trgMovimentoRateio_ButtonClick()
		End Select
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub trgMovimentoRateio_RowInsert(ByVal Row As Integer)
		
		On Error GoTo TrataErro
		
		Call IncluiNovaLinha()
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Row removal here is allowed only while the Exclui button is enabled.
	''' </summary>
	Public Sub trgMovimentoRateio_RowDelete(ByVal Row As Integer)
		
		On Error GoTo TrataErro
		
		If Not Me.sbbButtonBar.Buttons("Exclui").Enabled Then
			Exit Sub
		End If
		
		Call excluilinha()
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub trgMovimentoRateio_KeyPress(ByRef KeyAscii As Short)
		
		On Error GoTo TrataErro
		
		Call supTGKeyPress(trgMovimentoRateio, KeyAscii)
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' When supTGLostFocus reports an invalid cell, focus returns to the grid.
	''' </summary>
	Public Sub trgMovimentoRateio_Leave()
		
		Const ERRO_CELL_INVALID As Short = 1
		
		On Error GoTo TrataErro
		
		If supTGLostFocus(Me.trgMovimentoRateio) = (ERRO_CELL_INVALID) Then
			supVoltaCampo(Me.trgMovimentoRateio)
		End If
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub trgMovimentoRateio_RowChange() Handles trgMovimentoRateio.RowChange
		
		On Error GoTo TrataErro
		
		supTGRowChange(trgMovimentoRateio)
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Checks an edited cell and stores it in LocMovimento only if it passes; setting Cancel
	''' rejects the edit. Column 1 needs a verba of process type 31, unique per lotacao; column 2 a
	''' level that exists and matches the chosen lotacao; column 3 a registered lotacao at that
	''' level with no ancestor or descendant already listed for the same verba; column 5 is stored
	''' with two decimals.
	''' </summary>
	Public Sub trgMovimentoRateio_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimentoRateio.CellValidate
		
		Dim pos As Short
		Dim e As Short
		
		On Error GoTo TrataErro
		
		If Not supValidaCampo(Me.trgMovimentoRateio) Then
			Exit Sub
		End If
		
		Select Case col
			Case 1
				' Blank or non-positive input clears the verba instead of being rejected.
				If Trim(Value) <> "" And Val(Value) > 0 Then
					If Procuraverba(Value, "A") = "" Then
						supSMsgBox("Data de início inválida", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
					
					glbSQL = "Select * from VerbaTipoProcesso"
					glbSQL = glbSQL & " where cdVerba = " & Val(Value)
					glbSQL = glbSQL & "   and cdTipoProcesso = 31"
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Somente_Leitura, glbPlataforma) Then
						Exit Sub
					End If
					
					If glbSnapShot.EOF Then
						glbSnapShot.Close()
						supSMsgBox("Verba não é do Tipo Processo Rateio", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
					glbSnapShot.Close()
					' The verba and lotacao pair can only be checked once a lotacao is set;
					' otherwise column 3 checks it when the lotacao is entered.
					If LocMovimento(Row).campo3 <> "" Then
						For pos = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
							If LocMovimento(pos).campo1 = Value And LocMovimento(pos).campo3 = LocMovimento(Row).campo3 And pos <> Row Then
								supSMsgBox("Movimento já informado!", 48)
								Cancel = True
								Exit Sub
							End If
						Next pos
					End If
					LocMovimento(Row).campo1 = Value
				Else
					LocMovimento(Row).campo1 = ""
				End If
			Case 2
				If Trim(Value) <> "" And Val(Value) > 0 Then
					If ProcuraNivel(glbcdOrganogramaPrincipal, Value) = vbNullString Then
						supSMsgBox("Nível inválido", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
					LocMovimento(Row).campo2 = Value
				Else
					LocMovimento(Row).campo2 = ""
				End If
				' After a level change, an already chosen lotacao must still sit at that level.
				If LocMovimento(Row).campo3 <> "" Then
					If BuscaNivelLotacao(LocMovimento(Row).campo3) <> CShort(Value) Then
						supSMsgBox("Nível inválido", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
				End If
			Case 3
				' se campo é diferente de vazio
				If Value <> vbNullString Then
					' verificação de movimento já informado (grupo e lotação já existentes)
					For pos = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
						If LocMovimento(pos).campo1 = LocMovimento(Row).campo1 And LocMovimento(pos).campo3 = Value And pos <> Row Then
							supSMsgBox("Movimento já informado!", 48)
							Cancel = True
							Exit Sub
						End If
					Next pos
					LocMovimento(Row).campo4 = LeituraLotacao(Value, glbcdOrganogramaPrincipal)
					If LocMovimento(Row).campo4 = vbNullString Then
						supSMsgBox("Lotação não Cadastrada!", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
					
					' glbParametro receives the organogram mask that splits a lotacao code into
					' levels.
					glbParametro = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")
					
					' For a row at level n, each ancestor code from level n-1 down to 1 is cut
					' from the masked code; if another row with the same verba lists one of them,
					' the entry is rejected. Example: at level 3 the level-2 and level-1 prefixes
					' are checked.
					If Val(LocMovimento(Row).campo2) > 1 Then
						e = Val(LocMovimento(Row).campo2)
						Do While e > 1
							e = e - 1
							glbParametro1 = supEditaMascara(Value, glbParametro)
							glbParametro1 = supRetornaNNiveisMascara(glbParametro1, e)
							For pos = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
								If LocMovimento(pos).campo1 = LocMovimento(Row).campo1 And LocMovimento(pos).campo3 = glbParametro1 And pos <> Row Then
									supSMsgBox("Nível Superior já informado!", 48)
									Cancel = True
									Exit Sub
								End If
							Next pos
						Loop 
					End If
					' Another row with the same verba whose lotacao starts with this code lies
					' below it in the organogram, so the two would overlap.
					For pos = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
						If LocMovimento(pos).campo1 = LocMovimento(Row).campo1 And Mid(LocMovimento(pos).campo3, 1, Len(Value)) = Value And pos <> Row Then
							supSMsgBox("Nível Inferior já informado!", 48)
							Cancel = True
							Exit Sub
						End If
					Next pos
					' Solução 22260
					If BuscaNivelLotacao(Value) <> Val(LocMovimento(Row).campo2) Then
						' The lotacao's own level must equal the level in column 2.
						supSMsgBox("Nível inválido", 48)
						trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
						Cancel = True
						Exit Sub
					End If
					' The code is stored only after every check has passed.
					LocMovimento(Row).campo3 = Value
				End If
			Case 5
				LocMovimento(Row).campo5 = VB6Methods.Format6(Value, "0.00", 0, 0)
		End Select
		
		trgMovimentoRateio.Refresh(trgMovimentoRateio.RowIndex)
		trgMovimentoRateio.Refresh(0)
		
		Exit Sub
		
TrataErro: 
		
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' The form passed in is handed to the SUControlador base.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
	
	''' <summary>
	''' Controls of the hosted form; the handlers above react to their events.
	''' </summary>
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	
	Public WithEvents mskDtMov As SUControls.ISUMask
	
	Public WithEvents trgMovimentoRateio As SUControls.ISUGrid
	
End Class
