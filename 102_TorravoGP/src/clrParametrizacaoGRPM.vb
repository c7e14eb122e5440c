' Maintains the GRPM parametrization screen: five grids of fund and verba pairs, one per
' contribution kind, plus the choice of breaking the report by company or by an organogram level.
' Each grid is backed by a 1-based typQualquer array. The grid reads that array through its Fetch
' handler and writes to it through CellValidate, so array length and the grid's Rows must move
' together through the IncluiNovaLinha and excluilinha helpers. sbbButtonBar_Limpa empties the
' arrays and calls subLeitura, which reloads GrpmVerbas rows by cdTipo 1 to 5 and appends a blank
' entry row per grid. sbbButtonBar_Grava validates, then deletes and rewrites GrpmVerbas in one
' transaction; afterwards GravaIndicador stores the break choice in GrpmInstalacao and the screen
' is reloaded from the database.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrParametrizacaoGRPM
	Inherits SUControlador
	
	''' <summary>
	''' Recordset reused by subLeitura for each of its five GrpmVerbas queries; each query opens it
	''' into this field and it is closed before the next query reopens it.
	''' </summary>
	Dim snpWk As DAORecordset
	''' <summary>
	''' Rows of the salary grid (cdTipo 1). Element 0 is never shown: after Inicializacao_de_Campos
	''' only element 0 exists and UBound 0 means no rows, so grid row n reads element n. campo1
	''' holds the fund code, campo2 its description, campo3 the verba code, campo4 its description,
	''' campo5 the "+"/"-" operation, campo6 "Mensal" or "Integral" and campo7 the verba type.
	''' </summary>
	Dim LocTabelaSalario() As typQualquer
	''' <summary>
	''' Employer contribution grid rows (cdTipo 2), with the same field layout and 1-based indexing
	''' as LocTabelaSalario.
	''' </summary>
	Dim LocTabelaContribuicao() As typQualquer
	''' <summary>
	''' Employee grid rows (cdTipo 3); same layout, but its verbas may be of category "F" or "D".
	''' </summary>
	Dim LocTabelaEmpregado() As typQualquer
	''' <summary>
	''' Deduction grid rows (cdTipo 4); only campo1 to campo6 are used, and no verba type is read,
	''' validated or saved for this grid.
	''' </summary>
	Dim LocTabelaDeducao() As typQualquer
	
	''' <summary>
	''' Each row is saved with a cdTipoProvidenciaSuplementar that is derived from which
	''' TipoFundoPrevidencia column its verba matches.
	''' </summary>
	Dim LocTabelaContrSuplem() As typQualquer ' Contribuição Suplementar
	
	''' <summary>
	''' Class-level loop counter shared by sbbButtonBar_Grava and the excluilinha routines;
	''' funInVerbaJaInformada declares its own local x, so its loops do not disturb this one.
	''' </summary>
	Dim x As Short
	
	'Máscara de Lotação
	Dim locMascara As String = ""
	''' <summary>
	''' Set by sbbButtonBar_Limpa: 0 for the lotação break, True for the company break; assigning
	''' True to a Short stores -1.
	''' </summary>
	Dim locInEmpresa As Short
	''' <summary>
	''' Mirror of locInEmpresa: 0 for the company break, -1 (True) for the level break.
	''' </summary>
	Dim locInFilial As Short
	''' <summary>
	''' Break level read from GrpmInstalacao.inQuebraLotacao: 0 means the report breaks by company,
	''' and any other value is the Nivel code used for the lotação break. GravaIndicador updates it
	''' after each save.
	''' </summary>
	Dim LocInQuebra As Short
	
	'Organograma Principal
	Dim loccdOrganograma As Short
	
	''' <summary>
	''' Set True in Form_Load so that the first Form_Paint clears the form once and then switches
	''' the flag off.
	''' </summary>
	Dim glfInPrimeiraVez As Boolean
	''' <summary>
	''' Name of the grid that last received focus, set by each grid's Enter handler; CellValidate
	''' passes it to funInVerbaJaInformada to pick which array to search for duplicates.
	''' </summary>
	Dim glfNomeGrid As String = "" 'nome da grid que chamou a procura de verba
	
	''' <summary>
	''' Grid column holding the verba type (campo7) in the salary, contribution, employee and
	''' supplementary grids.
	''' </summary>
	Const COL_TIPOVERBA As Short = 7
	
	''' <summary>
	''' Tab indexes of tabParametrizacao. Enter handlers pass them to TrocaTab so the tab holding
	''' the focused control is shown, and tabParametrizacao_Click maps them back to the control to
	''' focus.
	''' </summary>
	Const ABA_DADOSGERAIS As Short = 0
	Const ABA_SAL_CONTRIBUICAO As Short = 1
	Const ABA_EMPREGADOR As Short = 2
	Const ABA_EMPREGADO As Short = 3
	Const ABA_DEDUCAO As Short = 4
	Const ABA_CONTRSUPLEM As Short = 5
	
	''' <summary>
	''' Shows the stored break level in mskCdNivel together with its description. A stored 0 is
	''' shown as level "1". For example, LocInQuebra 3 shows "3" with the description ProcuraNivel
	''' returns for the main organogram.
	''' </summary>
	Private Sub CarregaNivel()
		mskCdNivel.Text = CStr(LocInQuebra)
		If mskCdNivel.Text = "0" Then
			mskCdNivel.Text = "1"
		End If
		mskCdNivel.Description = ProcuraNivel(CStr(loccdOrganograma), mskCdNivel.Text)
	End Sub
	
	''' <summary>
	''' Returns True when another row of the grid named by parNmgrid already has the same fund and
	''' verba. Codes are compared with Val, so "07" and "7" are equal, and the row being edited
	''' (parNrLinhaAtual) is skipped. Example: rows 1 (fund 2, verba 10) and 2 (fund 2, verba 11);
	''' checking row 2 with verba 10 matches row 1 and returns True. A name matching none of the
	''' cases returns False.
	''' </summary>
	Private Function funInVerbaJaInformada(parcdFundo As String, parcdVerba As String, parNrLinhaAtual As Short, parNmgrid As String) As Boolean
		
		Dim x As Short
		
		On Error GoTo TrataErro
		
		funInVerbaJaInformada = False 'inicializa com falso
		
		' Select Case compares the names as written under the default binary comparison, so the
		' value taken from ActiveControl6.Name must match these labels exactly, including letter
		' case.
		Select Case parNmgrid
			
			Case "TgrSalario"
				' The loop starts at 1 to skip element 0. An empty array (UBound 0) runs no
				' iterations and leaves the result False.
				For x = 1 To VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
					If x <> parNrLinhaAtual Then 'Não pode comparar com a linha atual
						If Val(LocTabelaSalario(x).campo1) = Val(parcdFundo) And _
							Val(LocTabelaSalario(x).campo3) = Val(parcdVerba) Then
							funInVerbaJaInformada = True
							Exit Function
						End If
					End If
				Next x
			
			Case "tgrContribuicao"
				For x = 1 To VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
					If x <> parNrLinhaAtual Then 'Não pode comparar com a linha atual
						If Val(LocTabelaContribuicao(x).campo1) = Val(parcdFundo) And _
							Val(LocTabelaContribuicao(x).campo3) = Val(parcdVerba) Then
							funInVerbaJaInformada = True
							Exit Function
						End If
					End If
				Next x
			
			Case "tgrEmpregado"
				For x = 1 To VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
					If x <> parNrLinhaAtual Then 'Não pode comparar com a linha atual
						If Val(LocTabelaEmpregado(x).campo1) = Val(parcdFundo) And _
							Val(LocTabelaEmpregado(x).campo3) = Val(parcdVerba) Then
							funInVerbaJaInformada = True
							Exit Function
						End If
					End If
				Next x
			
			Case "tgrdeducao"
				For x = 1 To VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
					If x <> parNrLinhaAtual Then 'Não pode comparar com a linha atual
						If Val(LocTabelaDeducao(x).campo1) = Val(parcdFundo) And _
							Val(LocTabelaDeducao(x).campo3) = Val(parcdVerba) Then
							funInVerbaJaInformada = True
							Exit Function
						End If
					End If
				Next x
			
			Case "trgContrSuplem"
				For x = 1 To VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
					If x <> parNrLinhaAtual Then 'Não pode comparar com a linha atual
						If Val(LocTabelaContrSuplem(x).campo1) = Val(parcdFundo) And _
							Val(LocTabelaContrSuplem(x).campo3) = Val(parcdVerba) Then
							funInVerbaJaInformada = True
							Exit Function
						End If
					End If
				Next x
			
		End Select
		
		Exit Function
		
' On any error the message is shown and the function returns the False set at its start, so the
' edit is treated as not duplicated.
TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
	End Function
	
	' contribuição normal
	Function funVerbaNoFundoPrev(PcdFundoPre As Short, PcdVerbas As Short, PCdtipoVerba As Short, row As Integer) As Short
		' Checks whether the verba is set up as a supplementary contribution verba of the fund.
		' PCdtipoVerba 1 checks the two CD_VERBA_CONSUP_FOLFER columns, and any other value checks
		' the two CD_VERBA_CONSUP_13S columns. Example: fund 4, verba 250 and type 1 give "where
		' cdFundoPrevidencia =4 and (CD_VERBA_CONSUP_FOLFER = 250 or
		' CD_VERBA_CONSUP_FOLFER_PARAM_2 = 250)". The Boolean is returned through a Short, so a
		' match becomes -1 and no match becomes 0.
		Dim sql As String
		Dim snpFundoPrev As DAORecordset
		
		sql = "Select CD_VERBA_CONSUP_FOLFER, CD_VERBA_CONSUP_FOLFER_PARAM_2,CD_VERBA_CONSUP_13S,CD_VERBA_CONSUP_13S_PARAM_2  from TipoFundoPrevidencia"
		sql = sql & " where cdFundoPrevidencia =" & PcdFundoPre
		If PCdtipoVerba = 1 Then
			sql = sql & "   and (CD_VERBA_CONSUP_FOLFER = " & PcdVerbas
			sql = sql & "   or CD_VERBA_CONSUP_FOLFER_PARAM_2 = " & PcdVerbas & ")"
		Else
			sql = sql & "   and (CD_VERBA_CONSUP_13S = " & PcdVerbas
			sql = sql & "   or CD_VERBA_CONSUP_13S_PARAM_2 = " & PcdVerbas & ")"
		End If
		
		supConsultaSQL(sql, False, glbDatabaseEmpresaODBC, snpFundoPrev)
		
		' Only existence matters: any row means the pair is configured. The recordset is closed
		' before the result is returned.
		Dim status As Boolean = snpFundoPrev.EOF = False
		snpFundoPrev.Close()
		
		Return status
	End Function
	
	''' <summary>
	''' Tells which parameter set a supplementary verba belongs to for a fund. It returns 1 when the
	''' verba equals CD_VERBA_CONSUP_FOLFER or CD_VERBA_CONSUP_13S, and 2 when it equals one of the
	''' _PARAM_2 columns. sbbButtonBar_Grava stores the result as cdTipoProvidenciaSuplementar. When
	''' no row matches, or neither test holds, Return Nothing yields 0 for a Short.
	''' </summary>
	Public Function RecuperarCdTipoProvidenciaSuplementar(cdVerba As Short, cdFundoPrevidencia As Short) As Short
		
		Dim snpTipoFundoPrevidencia As DAORecordset
		Dim Sql As String
		
		' Values returned for the first and second parameter sets.
		Dim const_tipoFundoFolhaMensal As Integer = 1
		Dim const_tipoFundoFeriasFolhaMensal As Integer = 2
		
		Try
			' Consulta tipo de fundo, apartir do cd da verba e cd fundo parametrizado.
			Sql = "Select CD_VERBA_CONSUP_FOLFER, CD_VERBA_CONSUP_FOLFER_PARAM_2,CD_VERBA_CONSUP_13S,CD_VERBA_CONSUP_13S_PARAM_2 "
			Sql = Sql & " from TipoFundoPrevidencia"
			' The OR over all four columns finds the fund row whichever column holds the verba;
			' the tests below then decide which set that column belongs to.
			Sql = Sql & " where cdFundoPrevidencia =" & cdFundoPrevidencia
			Sql = Sql & " and (CD_VERBA_CONSUP_FOLFER = " & cdVerba
			Sql = Sql & " or  CD_VERBA_CONSUP_FOLFER_PARAM_2 = " & cdVerba
			Sql = Sql & " or  CD_VERBA_CONSUP_13S = " & cdVerba
			Sql = Sql & " or CD_VERBA_CONSUP_13S_PARAM_2 = " & cdVerba & ")"
			
			supConsultaSQL(Sql, False, glbDatabaseEmpresaODBC, snpTipoFundoPrevidencia)
			
			If snpTipoFundoPrevidencia.EOF = False Then
				' The first-set columns are tested first, so a verba listed in both a first-set
				' column and a _PARAM_2 column gets 1. Example: FOLFER is 300 and FOLFER_PARAM_2
				' is 301; verba 301 fails this test and returns 2.
				If (Val(snpTipoFundoPrevidencia("CD_VERBA_CONSUP_FOLFER").Value) = cdVerba) Or (Val(snpTipoFundoPrevidencia("CD_VERBA_CONSUP_13S").Value) = cdVerba) Then
					
					Return const_tipoFundoFolhaMensal
					
				ElseIf (Val(snpTipoFundoPrevidencia("CD_VERBA_CONSUP_FOLFER_PARAM_2").Value) = cdVerba) Or (Val(snpTipoFundoPrevidencia("CD_VERBA_CONSUP_13S_PARAM_2").Value) = cdVerba) Then
					
					Return const_tipoFundoFeriasFolhaMensal
					
				End If
			End If
			
		Catch ex As Exception
			' Errors are reported through supTrataErro and the function falls through to return 0;
			' the Finally block still closes the recordset.
			supTrataErro(Err, Nothing)
		Finally
			snpTipoFundoPrevidencia.Close()
		End Try
		
		Return Nothing
	End Function
	
	''' <summary>
	''' Clears the form on the first paint after Form_Load only; later paints do nothing because the
	''' flag is switched off before clearing.
	''' </summary>
	Sub Form_Paint()
		
		On Error GoTo TrataErro
		
		If glfInPrimeiraVez Then
			glfInPrimeiraVez = False 'inicializa a variavel
			supLimpaForm(Me.Form)
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Disables the Grava button while the form is closing; Cancel is never set, so unloading goes
	''' ahead.
	''' </summary>
	Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
		
		On Error GoTo TrataErro
		sbbButtonBar.Buttons.Item("Grava").Enabled = False
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the generic lookup over Nivel, restricted to the main organogram. The lookup is
	''' configured entirely through glb globals, so all of them must be set before supConsultaTabela
	''' runs; the chosen code comes back in glbItemSelect.
	''' </summary>
	Sub mskCdNivel_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		glbTituloConsulta = "Nível"
		glbNomeTabela = "Nivel"
		glbCampo = "[cdNivel][dsNivel]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdNivel"
		glbSQL = "Select * from Nivel where cdOrganograma = " & loccdOrganograma
		
		' Platform 1 passes the database by name with no connect string; any other platform passes
		' the ODBC connect string instead.
		If glbPlataforma = 1 Then
			glbConnect = ""
			glbNomeDatabase = glbDataBaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If
		
		supConsultaTabela("", Nothing)
		
		' An empty glbItemSelect means nothing was chosen: focus returns to the field, the pointer
		' is restored and the field is left unchanged.
		If glbItemSelect <> "" Then
			supVoltaCampo(mskCdNivel)
			mskCdNivel.Text = glbItemSelect
			mskCdNivel.Description = ProcuraNivel(CStr(loccdOrganograma), mskCdNivel.Text)
			' TAB moves focus on, so the field's Leave validation runs on the chosen level.
			SendKeys("{TAB}", False)
		Else
			supVoltaCampo(mskCdNivel)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		If mskCdNivel.Text = "" Then
			supVoltaCampo(mskCdNivel)
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Bringing focus to the level field forces the general data tab to the front.
	''' </summary>
	Sub mskCdNivel_Enter()
		On Error GoTo TrataErro
		Call TrocaTab(tabParametrizacao, ABA_DADOSGERAIS)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Saves the whole screen. It first checks the break option and level, then walks the salary,
	''' contribution, employee and deduction arrays row by row, and on the first error puts focus on
	''' the offending cell. Only after supVerificaAutorizacao allows Grava does it open a
	''' transaction, delete FundoPrevRateio and GrpmVerbas, and insert every row with a fund from
	''' all five arrays, using cdTipo 1 to 5.
	''' </summary>
	Sub sbbButtonBar_Grava()
		Dim snpFundoPrev As DAORecordset
		
		On Error GoTo TrataErro
		
		Dim sql As String = ""
		
		If optEmpresa.Value = False And optLotacao.Value = False Then
			supSMsgBox("Informe se a emissão vai ser por empresa ou por lotação.", vbExclamation)
			supVoltaCampo(optEmpresa)
			Exit Sub
		End If
		
		If optEmpresa.Value = True Then
		End If
		
		' With the lotação break a nonzero level is required; "0", blank or non-numeric text all
		' give Val 0 and stop the save.
		If optLotacao.Value = True Then
			'Nível lotação
			If Val(mskCdNivel.Text) = 0 Then
				supSMsgBox("Informe o nível da lotação.", vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
		End If
		
		' Validation loop for the salary grid. The blank entry row added by subLeitura and
		' IncluiNovaLinha has an empty fund, so it ends the loop.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
			
			If LocTabelaSalario(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			glbItemSelect = BuscaDescricao("TipoFundoPrevidencia", LocTabelaSalario(x).campo1, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
			' BuscaDescricao returns an empty description for a fund code not in
			' TipoFundoPrevidencia; the cursor is moved to column 1 of that row before returning.
			If glbItemSelect = "" Then
				supSMsgBox("Fundo não cadastrado.", vbExclamation)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = 1
				supVoltaCampo(TgrSalario)
				Exit Sub
			End If 'valida Fundo
			
			'CONSISTE VERBA
			glbItemSelect = BuscaDescricao("Verba", LocTabelaSalario(x).campo3, "cdVerba", "dsVerba", "")
			If glbItemSelect = "" Then
				supSMsgBox("Verba não cadastrada.", vbExclamation)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = 3
				supVoltaCampo(TgrSalario)
				Exit Sub 'valida verba
			End If
			
			sql = ""
			' Procuraverba with "C" gives the verba's category; salary verbas must be "F".
			sql = Procuraverba(Val(LocTabelaSalario(x).campo3), "C")
			
			If sql <> "F" Then
				'não é de categoria Formadora
				supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = 3
				supVoltaCampo(TgrSalario)
				Exit Sub
			End If
			
			
			'CONSISTE VERBA
			glbSQL = "select cdFundoPrevidencia from TipoFundoPrevidencia"
			' Looks for the fund row in which the verba appears in any of the ten base or discount
			' columns. No row only produces a warning, and the save continues.
			glbSQL = glbSQL & " where (cdVerbaBaseFolha = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseFerias = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBase13Slr = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseEmpFolFer = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseEmp13Slr = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescFolha = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescFerias = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDesc13Slr = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescEmpFolFer = " & Val(LocTabelaSalario(x).campo3)
			glbSQL = glbSQL & " or cdverbaDescEmp13Slr = " & Val(LocTabelaSalario(x).campo3) & ") "
			glbSQL = glbSQL & " AND cdFundoPrevidencia = " & Val(LocTabelaSalario(x).campo1)
			
			' If the query cannot be run, the save stops here with nothing written.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpFundoPrev) Then
				Exit Sub
			End If
			
			If snpFundoPrev.EOF Then
				supSMsgBox("Verba informada não está parametrizada para este fundo de previdência.", vbExclamation)
			End If
			
			snpFundoPrev.Close()
			
			' The operation must be exactly "+" or "-"; an empty cell fails here.
			If LocTabelaSalario(x).campo5 = "+" Or LocTabelaSalario(x).campo5 = "-" Then
			Else
				supSMsgBox("Indique a operação (+/-).", vbExclamation)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = 5
				supVoltaCampo(TgrSalario)
				Exit Sub
			End If
			
			' Compared in upper case, so "mensal" and "INTEGRAL" both pass; the text is converted
			' to "M" or "I" only when it is inserted.
			If UCase(LocTabelaSalario(x).campo6) = "MENSAL" Or UCase(LocTabelaSalario(x).campo6) = "INTEGRAL" Then
			Else
				supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = 6
				supVoltaCampo(TgrSalario)
				Exit Sub
			End If
			
			' Val and then CStr normalise the type before it is matched against one character 1, 2
			' or 3. Example: "2" passes; "" becomes "0" and fails; "12" fails because the pattern
			' is a single character. This failure jumps to TrataSaida, which ends the save without
			' writing anything.
			If (CStr(Val(LocTabelaSalario(x).campo7)) Like "[123]") = False Then
				supSMsgBox("Informe o tipo da verba.", vbExclamation)
				TgrSalario.RowIndex = x
				TgrSalario.ColumnIndex = COL_TIPOVERBA
				supVoltaCampo(TgrSalario)
				GoTo TrataSaida
			End If
			
		Next 
		
		
		' Same checks for the employer contribution grid, whose verbas must also be of category
		' "F".
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
			
			If LocTabelaContribuicao(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			If LocTabelaContribuicao(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			glbItemSelect = BuscaDescricao("TipoFundoPrevidencia", LocTabelaContribuicao(x).campo1, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
			If glbItemSelect = "" Then
				supSMsgBox("Fundo não cadastrado.", vbExclamation)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = 1
				supVoltaCampo(tgrContribuicao)
				Exit Sub
			End If 'valida Fundo
			
			'CONSISTE VERBA
			glbItemSelect = BuscaDescricao("Verba", LocTabelaContribuicao(x).campo3, "cdVerba", "dsVerba", "")
			If glbItemSelect = "" Then
				supSMsgBox("Verba não cadastrada.", vbExclamation)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = 3
				supVoltaCampo(tgrContribuicao)
				Exit Sub 'valida verba
			End If
			
			
			sql = ""
			sql = Procuraverba(Val(LocTabelaContribuicao(x).campo3), "C")
			
			If sql <> "F" Then
				'não é de categoria Formadora
				supSMsgBox("Verba informada não é de categoria 'Formadora'.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = 3
				supVoltaCampo(tgrContribuicao)
				Exit Sub
			End If
			
			'CONSISTE VERBA
			glbSQL = "select cdFundoPrevidencia from TipoFundoPrevidencia"
			glbSQL = glbSQL & " where (cdVerbaBaseFolha = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseFerias = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBase13Slr = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseEmpFolFer = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaBaseEmp13Slr = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescFolha = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescFerias = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDesc13Slr = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdVerbaDescEmpFolFer = " & Val(LocTabelaContribuicao(x).campo3)
			glbSQL = glbSQL & " or cdverbaDescEmp13Slr = " & Val(LocTabelaContribuicao(x).campo3) & ") "
			glbSQL = glbSQL & " AND cdFundoPrevidencia = " & Val(LocTabelaContribuicao(x).campo1)
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpFundoPrev) Then
				Exit Sub
			End If
			
			If snpFundoPrev.EOF Then
				supSMsgBox("Verba informada não está parametrizada para este fundo de previdência.", vbExclamation)
			End If
			
			snpFundoPrev.Close()
			
			If LocTabelaContribuicao(x).campo5 = "+" Or LocTabelaContribuicao(x).campo5 = "-" Then
			Else
				supSMsgBox("Indique a operação (+/-).", vbExclamation)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = 5
				supVoltaCampo(tgrContribuicao)
				Exit Sub
			End If
			
			If UCase(LocTabelaContribuicao(x).campo6) = "MENSAL" Or UCase(LocTabelaContribuicao(x).campo6) = "INTEGRAL" Then
			Else
				supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = 6
				supVoltaCampo(tgrContribuicao)
				Exit Sub
			End If
			
			If (CStr(Val(LocTabelaContribuicao(x).campo7)) Like "[123]") = False Then
				supSMsgBox("Informe o tipo da verba.", vbExclamation)
				tgrContribuicao.RowIndex = x
				tgrContribuicao.ColumnIndex = COL_TIPOVERBA
				supVoltaCampo(tgrContribuicao)
				GoTo TrataSaida
			End If
			
		Next x
		
		
		' Employee grid checks. The parametrization query is not run here, and category "D" is
		' accepted along with "F".
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
			
			If LocTabelaEmpregado(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			If LocTabelaEmpregado(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			glbItemSelect = BuscaDescricao("TipoFundoPrevidencia", LocTabelaEmpregado(x).campo1, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
			If glbItemSelect = "" Then
				supSMsgBox("Fundo não cadastrado.", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = 1
				supVoltaCampo(tgrEmpregado)
				Exit Sub
			End If 'valida Fundo
			
			'CONSISTE VERBA
			glbItemSelect = BuscaDescricao("Verba", LocTabelaEmpregado(x).campo3, "cdVerba", "dsVerba", "")
			If glbItemSelect = "" Then
				supSMsgBox("Verba não cadastrada.", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = 3
				supVoltaCampo(tgrEmpregado)
				Exit Sub 'valida verba
			End If
			
			'se permite somente verbas formadoras ou descontos -
			sql = Procuraverba(Val(LocTabelaEmpregado(x).campo3), "C")
			' The verba is rejected only when it matches neither category; the cursor is placed on
			' the verba cell.
			If (sql <> "F") And (sql <> "D") Then
				'não é de categoria Formadora
				supSMsgBox("Verba informada não é de categoria 'Formadora' ou 'Desconto'.", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = 3
				Exit Sub
			End If
			
			
			If LocTabelaEmpregado(x).campo5 = "+" Or LocTabelaEmpregado(x).campo5 = "-" Then
			Else
				supSMsgBox("Indique a operação (+/-).", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = 5
				supVoltaCampo(tgrEmpregado)
				Exit Sub
			End If
			
			If UCase(LocTabelaEmpregado(x).campo6) = "MENSAL" Or UCase(LocTabelaEmpregado(x).campo6) = "INTEGRAL" Then
			Else
				supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = 6
				supVoltaCampo(tgrEmpregado)
				Exit Sub
			End If
			
			If (CStr(Val(LocTabelaEmpregado(x).campo7)) Like "[123]") = False Then
				supSMsgBox("Informe o tipo da verba.", vbExclamation)
				tgrEmpregado.RowIndex = x
				tgrEmpregado.ColumnIndex = COL_TIPOVERBA
				supVoltaCampo(tgrEmpregado)
				GoTo TrataSaida
			End If
		Next x
		
		' Deduction grid checks cover fund, verba, operation and value indicator, with no category
		' or verba type test. A row with a fund but an empty verba also ends the loop.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
			
			If LocTabelaDeducao(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			If LocTabelaDeducao(x).campo1 = "" Then Exit For
			
			'CONSISTE FUNDO
			glbItemSelect = BuscaDescricao("TipoFundoPrevidencia", LocTabelaDeducao(x).campo1, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
			If glbItemSelect = "" Then
				supSMsgBox("Fundo não cadastrado.", vbExclamation)
				tgrdeducao.RowIndex = x
				tgrdeducao.ColumnIndex = 1
				supVoltaCampo(tgrdeducao)
				Exit Sub
			End If 'valida Fundo
			
			'CONSISTE VERBA
			If LocTabelaDeducao(x).campo3 = "" Then Exit For
			glbItemSelect = BuscaDescricao("Verba", LocTabelaDeducao(x).campo3, "cdVerba", "dsVerba", "")
			If glbItemSelect = "" Then
				supSMsgBox("Verba não cadastrada.", vbExclamation)
				tgrdeducao.RowIndex = x
				tgrdeducao.ColumnIndex = 3
				supVoltaCampo(tgrdeducao)
				Exit Sub 'valida verba
			End If
			
			
			If LocTabelaDeducao(x).campo5 = "+" Or LocTabelaDeducao(x).campo5 = "-" Then
			Else
				supSMsgBox("Indique a operação (+/-).", vbExclamation)
				tgrdeducao.RowIndex = x
				tgrdeducao.ColumnIndex = 5
				supVoltaCampo(tgrdeducao)
				Exit Sub
			End If
			
			If UCase(LocTabelaDeducao(x).campo6) = "MENSAL" Or UCase(LocTabelaDeducao(x).campo6) = "INTEGRAL" Then
			Else
				supSMsgBox("Indique se valor integral ou mensal.", vbExclamation)
				tgrdeducao.RowIndex = x
				tgrdeducao.ColumnIndex = 6
				supVoltaCampo(tgrdeducao)
				Exit Sub
			End If
			
		Next x
		
		
		
		' Authorization is checked after validation, so validation messages appear even for a user
		' who may not save; nothing is deleted in that case.
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
			Exit Sub
		End If
		
		' The deletes and all inserts share this transaction, so an insert failure rolls back the
		' deletes too and leaves the previous configuration in place.
		supBeginTrans()
		
		' FundoPrevRateio is emptied on every save, together with GrpmVerbas.
		glbSQL = "DELETE from FundoPrevRateio"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
			GoTo TrataErroSQL
		End If
		
		' GrpmVerbas is rebuilt from scratch rather than updated row by row, so grid rows the user
		' removed are simply absent from the new set.
		glbSQL = "DELETE from GrpmVerbas"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
			GoTo TrataErroSQL
		End If
		
		' Rows with an empty fund, such as the blank entry row, are skipped here rather than
		' ending the loop.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
			
			If LocTabelaSalario(x).campo1 = "" Then Continue For
			
			glbSQL = "INSERT INTO GrpmVerbas ("
			glbSQL = glbSQL & "cdTipo, "
			glbSQL = glbSQL & "CdFundo, "
			glbSQL = glbSQL & "CdVerba, "
			glbSQL = glbSQL & "InOperacao, "
			glbSQL = glbSQL & "InValor,"
			glbSQL = glbSQL & "CdtipoVerba "
			glbSQL = glbSQL & ") VALUES ("
			
			' cdTipo 1 marks salary rows, and subLeitura filters by this value when reloading.
			' Example: fund "3", verba "101", "+", "Mensal" and type "2" produce VALUES (1, 3,
			' 101, "+", "M", 2).
			glbSQL = glbSQL & "1, "
			glbSQL = glbSQL & Val(LocTabelaSalario(x).campo1) & ", "
			glbSQL = glbSQL & Val(LocTabelaSalario(x).campo3) & ", "
			' Text values pass through supDuplicaAspas and are wrapped in double quotes; numeric
			' codes pass through Val, so non-numeric text is written as 0.
			glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaSalario(x).campo5) & """" & ", "
			
			' The array itself is rewritten to "I" or "M", so the grid shows the code until
			' sbbButtonBar_Limpa reloads the screen after saving.
			If UCase(LocTabelaSalario(x).campo6) = "INTEGRAL" Then LocTabelaSalario(x).campo6 = "I"
			If UCase(LocTabelaSalario(x).campo6) = "MENSAL" Then LocTabelaSalario(x).campo6 = "M"
			
			glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaSalario(x).campo6)) & """" & ", "
			glbSQL = glbSQL & Val(LocTabelaSalario(x).campo7)
			glbSQL = glbSQL & ")"
			
			' On failure the transaction is rolled back and control jumps to AtualizaIndicador,
			' which still saves the break indicator and reloads the screen.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
				supRollback()
				GoTo AtualizaIndicador
			End If
			
		Next x
		
		' cdTipo 2 marks employer contribution rows.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
			
			If LocTabelaContribuicao(x).campo1 = "" Then Continue For
			
			glbSQL = "INSERT INTO GrpmVerbas ("
			glbSQL = glbSQL & "cdTipo, "
			glbSQL = glbSQL & "CdFundo, "
			glbSQL = glbSQL & "CdVerba, "
			glbSQL = glbSQL & "InOperacao, "
			glbSQL = glbSQL & "InValor, "
			glbSQL = glbSQL & "CdtipoVerba"
			glbSQL = glbSQL & ") VALUES ("
			
			glbSQL = glbSQL & "2, "
			glbSQL = glbSQL & Val(LocTabelaContribuicao(x).campo1) & ", "
			glbSQL = glbSQL & Val(LocTabelaContribuicao(x).campo3) & ", "
			glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaContribuicao(x).campo5) & """" & ", "
			If UCase(LocTabelaContribuicao(x).campo6) = "INTEGRAL" Then LocTabelaContribuicao(x).campo6 = "I"
			If UCase(LocTabelaContribuicao(x).campo6) = "MENSAL" Then LocTabelaContribuicao(x).campo6 = "M"
			glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaContribuicao(x).campo6)) & """" & ", "
			glbSQL = glbSQL & Val(LocTabelaContribuicao(x).campo7)
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
				supRollback()
				GoTo AtualizaIndicador
			End If
			
		Next x
		
		' cdTipo 3 marks employee rows.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
			
			If LocTabelaEmpregado(x).campo1 = "" Then Continue For
			
			glbSQL = "INSERT INTO GrpmVerbas ("
			glbSQL = glbSQL & "cdTipo, "
			glbSQL = glbSQL & "CdFundo, "
			glbSQL = glbSQL & "CdVerba, "
			glbSQL = glbSQL & "InOperacao, "
			glbSQL = glbSQL & "InValor, "
			glbSQL = glbSQL & "CdtipoVerba"
			glbSQL = glbSQL & ") VALUES ("
			
			glbSQL = glbSQL & "3, "
			glbSQL = glbSQL & Val(LocTabelaEmpregado(x).campo1) & ", "
			glbSQL = glbSQL & Val(LocTabelaEmpregado(x).campo3) & ", "
			glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaEmpregado(x).campo5) & """" & ", "
			If UCase(LocTabelaEmpregado(x).campo6) = "INTEGRAL" Then LocTabelaEmpregado(x).campo6 = "I"
			If UCase(LocTabelaEmpregado(x).campo6) = "MENSAL" Then LocTabelaEmpregado(x).campo6 = "M"
			glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaEmpregado(x).campo6)) & """" & ", "
			glbSQL = glbSQL & Val(LocTabelaEmpregado(x).campo7)
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
				supRollback()
				GoTo AtualizaIndicador
			End If
			
		Next x
		
		' cdTipo 4 marks deduction rows; only five columns are inserted, so CdtipoVerba is not
		' written for them.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
			
			If LocTabelaDeducao(x).campo1 = "" Then Continue For
			
			glbSQL = "INSERT INTO GrpmVerbas ("
			glbSQL = glbSQL & "cdTipo, "
			glbSQL = glbSQL & "CdFundo, "
			glbSQL = glbSQL & "CdVerba, "
			glbSQL = glbSQL & "InOperacao, "
			glbSQL = glbSQL & "InValor) VALUES ("
			
			glbSQL = glbSQL & "4, "
			glbSQL = glbSQL & Val(LocTabelaDeducao(x).campo1) & ", "
			glbSQL = glbSQL & Val(LocTabelaDeducao(x).campo3) & ", "
			glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaDeducao(x).campo5) & """" & ", "
			If UCase(LocTabelaDeducao(x).campo6) = "INTEGRAL" Then LocTabelaDeducao(x).campo6 = "I"
			If UCase(LocTabelaDeducao(x).campo6) = "MENSAL" Then LocTabelaDeducao(x).campo6 = "M"
			glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaDeducao(x).campo6)) & """)"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
				supRollback()
				GoTo AtualizaIndicador
			End If
			
		Next x
		
		' cdTipo 5 marks supplementary contribution rows, which also carry
		' cdTipoProvidenciaSuplementar.
		For x = 1 To VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
			
			If LocTabelaContrSuplem(x).campo1 = "" Then Continue For
			
			glbSQL = "INSERT INTO GrpmVerbas ("
			glbSQL = glbSQL & "cdTipo, "
			glbSQL = glbSQL & "CdFundo, "
			glbSQL = glbSQL & "CdVerba, "
			glbSQL = glbSQL & "InOperacao, "
			glbSQL = glbSQL & "InValor, "
			glbSQL = glbSQL & "CdtipoVerba,"
			glbSQL = glbSQL & "cdTipoProvidenciaSuplementar"
			glbSQL = glbSQL & ") VALUES ("
			
			glbSQL = glbSQL & "5, "
			glbSQL = glbSQL & Val(LocTabelaContrSuplem(x).campo1) & ", "
			glbSQL = glbSQL & Val(LocTabelaContrSuplem(x).campo3) & ", "
			glbSQL = glbSQL & """" & supDuplicaAspas(LocTabelaContrSuplem(x).campo5) & """" & ", "
			If UCase(LocTabelaContrSuplem(x).campo6) = "INTEGRAL" Then LocTabelaContrSuplem(x).campo6 = "I"
			If UCase(LocTabelaContrSuplem(x).campo6) = "MENSAL" Then LocTabelaContrSuplem(x).campo6 = "M"
			glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocTabelaContrSuplem(x).campo6)) & """" & ", "
			glbSQL = glbSQL & Val(LocTabelaContrSuplem(x).campo7) & ","
			' The verba (campo3) and fund (campo1) strings are converted to Short under Option
			' Strict Off. Example: if the verba equals the fund's CD_VERBA_CONSUP_13S_PARAM_2, the
			' value written is 2; a verba found in none of the four columns writes 0.
			glbSQL = glbSQL & Val(RecuperarCdTipoProvidenciaSuplementar(LocTabelaContrSuplem(x).campo3, LocTabelaContrSuplem(x).campo1))
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
				supRollback()
				GoTo AtualizaIndicador
			End If
			
		Next x
		
		
		' The change is logged inside the transaction, just before the commit.
		supLogAtualizacao(sbbButtonBar.Menu, "ALT INSTALACAOVERBASGRPM")
		
		supCommitTrans()
		
' Reached after the commit or after a rolled-back insert. GravaIndicador runs in its own
' transaction, then Limpa reloads all grids from the database, so the screen shows what was
' stored.
AtualizaIndicador: 
		GravaIndicador()
		sbbButtonBar_Limpa()
		
TrataSaida: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
' supVerificaErro decides the recovery: 1 resumes at the statement that failed, 2 clears the form,
' and any other result just leaves.
TrataErroSQL: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1 : Resume 
			Case 2 : supLimpaForm(Me.Form)
		End Select
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Resets the screen from the stored state. It picks the break option from LocInQuebra, empties
	''' every array and grid, then calls subLeitura. The order matters because subLeitura appends to
	''' the arrays; without Inicializacao_de_Campos first, a reload would add rows after the old
	''' ones.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		
		On Error GoTo TrataErro
		
		If LocInQuebra = 0 Then
			optEmpresa.Value = True
			' True stored in a Short becomes -1, so the company break leaves locInEmpresa at -1
			' and locInFilial at 0.
			locInEmpresa = True
			locInFilial = 0
		Else
			optLotacao.Value = True
			CarregaNivel()
			locInEmpresa = 0
			locInFilial = True
		End If 'limpa form
		
		Inicializacao_de_Campos()
		
		subLeitura()
		
		' Focus goes to the control used to edit the chosen break.
		If LocInQuebra = 0 Then
			supVoltaCampo(optEmpresa)
		Else
			supVoltaCampo(mskCdNivel)
		End If
		
TrataSaida: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Removes the salary grid's current row by shifting later rows up one place and shrinking the
	''' array. Example: with 3 rows, deleting row 2 copies row 3 into row 2, and ReDim leaves UBound
	''' 2, so the grid shows 2 rows. Deleting the only row leaves UBound 0, and a blank row is added
	''' back so the grid is never empty. RowIndex 0 means no row is selected, and nothing happens.
	''' </summary>
	Private Sub excluilinha() ' grid 1
		If tgrSalario.RowIndex > 0 Then
			
			' Iterates up to tgrSalario.Rows, which is expected to equal the array's UBound, so
			' that x stays within the array.
			For x = tgrSalario.RowIndex + 1 To tgrSalario.Rows
				LocTabelaSalario(x - 1).campo1 = LocTabelaSalario(x).campo1
				LocTabelaSalario(x - 1).campo2 = LocTabelaSalario(x).campo2
				LocTabelaSalario(x - 1).campo3 = LocTabelaSalario(x).campo3
				LocTabelaSalario(x - 1).campo4 = LocTabelaSalario(x).campo4
				LocTabelaSalario(x - 1).campo5 = LocTabelaSalario(x).campo5
				LocTabelaSalario(x - 1).campo6 = LocTabelaSalario(x).campo6
				LocTabelaSalario(x - 1).campo7 = LocTabelaSalario(x).campo7
			Next 
			
			' ReDim Preserve keeps elements 0 to UBound-1, dropping the last row, which is now a
			' duplicate.
			ReDim Preserve LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaSalario, 1) = 0 Then
				Call IncluiNovaLinha()
			Else
				tgrSalario.Rows = VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
				tgrSalario.Refresh(0)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Same shift-and-shrink removal for the deduction grid, copying campo1 to campo4 of each later
	''' row.
	''' </summary>
	Private Sub excluilinhaD() ' grid 4
		If tgrdeducao.RowIndex > 0 Then
			
			For x = tgrdeducao.RowIndex + 1 To tgrdeducao.Rows
				LocTabelaDeducao(x - 1).campo1 = LocTabelaDeducao(x).campo1
				LocTabelaDeducao(x - 1).campo2 = LocTabelaDeducao(x).campo2
				LocTabelaDeducao(x - 1).campo3 = LocTabelaDeducao(x).campo3
				LocTabelaDeducao(x - 1).campo4 = LocTabelaDeducao(x).campo4
			Next 
			
			ReDim Preserve LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) = 0 Then
				Call IncluiNovaLinhaD()
			Else
				tgrdeducao.Rows = VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
				tgrdeducao.Refresh(0)
			End If
			
		End If ' tgrdeducao.RowIndex > 0
		
	End Sub
	
	''' <summary>
	''' Same removal for the supplementary contribution grid, copying campo1 to campo4.
	''' </summary>
	Private Sub excluilinhaCS() ' Contrbuição Suplementar
		If trgContrSuplem.RowIndex > 0 Then
			
			For x = trgContrSuplem.RowIndex + 1 To trgContrSuplem.Rows
				LocTabelaContrSuplem(x - 1).campo1 = LocTabelaContrSuplem(x).campo1
				LocTabelaContrSuplem(x - 1).campo2 = LocTabelaContrSuplem(x).campo2
				LocTabelaContrSuplem(x - 1).campo3 = LocTabelaContrSuplem(x).campo3
				LocTabelaContrSuplem(x - 1).campo4 = LocTabelaContrSuplem(x).campo4
			Next 
			
			ReDim Preserve LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) = 0 Then
				Call IncluiNovaLinhaCS()
			Else
				trgContrSuplem.Rows = VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
				trgContrSuplem.Refresh(0)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Same removal for the employer contribution grid, copying all seven fields.
	''' </summary>
	Private Sub excluilinha1() ' grid 2
		If tgrContribuicao.RowIndex > 0 Then
			
			For x = tgrContribuicao.RowIndex + 1 To tgrContribuicao.Rows
				LocTabelaContribuicao(x - 1).campo1 = LocTabelaContribuicao(x).campo1
				LocTabelaContribuicao(x - 1).campo2 = LocTabelaContribuicao(x).campo2
				LocTabelaContribuicao(x - 1).campo3 = LocTabelaContribuicao(x).campo3
				LocTabelaContribuicao(x - 1).campo4 = LocTabelaContribuicao(x).campo4
				LocTabelaContribuicao(x - 1).campo5 = LocTabelaContribuicao(x).campo5
				LocTabelaContribuicao(x - 1).campo6 = LocTabelaContribuicao(x).campo6
				LocTabelaContribuicao(x - 1).campo7 = LocTabelaContribuicao(x).campo7
			Next 
			
			ReDim Preserve LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) = 0 Then
				Call IncluiNovaLinha1()
			Else
				tgrContribuicao.Rows = VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
				tgrContribuicao.Refresh(0)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Same removal for the employee grid, copying all seven fields.
	''' </summary>
	Private Sub excluilinha2() ' grid 3
		If tgrEmpregado.RowIndex > 0 Then
			
			For x = tgrEmpregado.RowIndex + 1 To tgrEmpregado.Rows
				LocTabelaEmpregado(x - 1).campo1 = LocTabelaEmpregado(x).campo1
				LocTabelaEmpregado(x - 1).campo2 = LocTabelaEmpregado(x).campo2
				LocTabelaEmpregado(x - 1).campo3 = LocTabelaEmpregado(x).campo3
				LocTabelaEmpregado(x - 1).campo4 = LocTabelaEmpregado(x).campo4
				LocTabelaEmpregado(x - 1).campo5 = LocTabelaEmpregado(x).campo5
				LocTabelaEmpregado(x - 1).campo6 = LocTabelaEmpregado(x).campo6
				LocTabelaEmpregado(x - 1).campo7 = LocTabelaEmpregado(x).campo7
			Next 
			
			ReDim Preserve LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) - 1)
			
			If VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) = 0 Then
				Call IncluiNovaLinha2()
			Else
				tgrEmpregado.Rows = VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
				tgrEmpregado.Refresh(0)
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Prepares the controls and reads the installation row. The fund and verba columns of four
	''' grids get lookup buttons, the main organogram and its lotação mask are loaded, and
	''' GrpmInstalacao supplies the break level and the RPPS apportionment checkbox. Grid contents
	''' are not loaded here.
	''' </summary>
	Sub Form_Load()
		
		Dim snpVerbas As DAORecordset
		
		On Error GoTo TrataErro
		
		Call ajustaPropriedadesPadrao(Me.Form)
		
		PicGeral.Visible = True
		
		' Columns 1 (fund) and 3 (verba) match the Case 1 and Case 3 branches of the ButtonClick
		' handlers.
		tgrContribuicao.Column(1).HelpButton = True
		tgrContribuicao.Column(3).HelpButton = True
		
		TgrSalario.Column(1).HelpButton = True
		TgrSalario.Column(3).HelpButton = True
		
		tgrEmpregado.Column(1).HelpButton = True
		tgrEmpregado.Column(3).HelpButton = True
		
		tgrdeducao.Column(1).HelpButton = True
		tgrdeducao.Column(3).HelpButton = True
		
		
		'Carrega organograma principal
		loccdOrganograma = glbcdOrganogramaPrincipal
		'Busca Máscara de Lotação
		locMascara = ProcuraMascaraLotacao(CStr(loccdOrganograma))
		
		glbSQL = "select * from GrpmInstalacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpVerbas) Then
			Exit Sub
		End If
		
		' Defaults to the company break when GrpmInstalacao has no row or a blank inQuebraLotacao.
		LocInQuebra = 0
		
		If snpVerbas.EOF = False Then
			
			If Not IsNullOrSpace(snpVerbas("inQuebraLotacao").Value) Then
				LocInQuebra = snpVerbas("inQuebraLotacao").Value
			End If
			
			' InRateioRPPS is assigned as read; GravaIndicador later writes 1 when the box value
			' is 1 and 0 otherwise.
			chkNaoCalcularRateioRPPS.Value = snpVerbas("InRateioRPPS").Value
		End If
		
		' The general data tab is shown first.
		Call TrocaTab(tabParametrizacao, 0)
		glfInPrimeiraVez = True
		
		If supAmbienteDesktop() = True Then
			CObj(Me.Form).HelpContextID = 680000
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Replaces the single GrpmInstalacao row with the current break choice and RPPS checkbox, in
	''' its own transaction. It also updates LocInQuebra so that the following Limpa shows the same
	''' choice. Example: lotação at level "3" with the box checked inserts VALUES (3,1) and sets
	''' LocInQuebra to 3; company with the box clear inserts (0,0).
	''' </summary>
	Private Sub GravaIndicador()
		
		On Error GoTo TrataErroSQL
		supBeginTrans()
		
		' Deleting first keeps at most one row, which Form_Load reads as its first record.
		glbSQL = "Delete From GrpmInstalacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
			GoTo TrataErroSQL
		End If
		
		glbSQL = "INSERT INTO  GrpmInstalacao (InQuebraLotacao,InRateioRPPS) VALUES ("
		
		' Descobre se quebra ta na empresa ou lotação
		If optEmpresa.Value = True Then
			' The company break is stored as level 0.
			glbSQL = glbSQL & "0"
			glbSQL = glbSQL & "," & If(chkNaoCalcularRateioRPPS.Value = 1, "1", "0")
			
			LocInQuebra = 0
			
		Else
			' Grava o nivel
			glbSQL = glbSQL & Val(mskCdNivel.Text)
			glbSQL = glbSQL & "," & If(chkNaoCalcularRateioRPPS.Value = 1, "1", "0")
			' CShort(Val(...)) turns "3" into 3; a 0 here would make Limpa select the company
			' option next time.
			LocInQuebra = CShort(Val(mskCdNivel.Text))
		End If
		
		glbSQL = glbSQL & ")"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetAppendOnly, glbPlataforma) Then
			GoTo TrataErroSQL
		End If
		
		supCommitTrans()
		
		Exit Sub
		
TrataErroSQL: 
		' supVerificaErro picks the recovery: 1 resumes at the failing statement, 2 clears the
		' form and restores the pointer.
		Select Case supVerificaErro(Err)
			Case 1 : Resume 
			Case 2 : supLimpaForm(Me.Form)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Select
		
	End Sub
	
	''' <summary>
	''' Appends one blank element to the salary array and sets the grid's Rows to the new UBound.
	''' Example: UBound 2 becomes 3, and the grid shows 3 rows with the last one empty. Keeping Rows
	''' equal to UBound is what lets Fetch index the array by grid row.
	''' </summary>
	Private Sub IncluiNovaLinha()
		
		ReDim Preserve LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1) + 1)
		tgrSalario.Rows = VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
		
	End Sub
	
	''' <summary>
	''' Same one-row growth for the deduction grid; IncluiNovaLinhaCS, IncluiNovaLinha1 and
	''' IncluiNovaLinha2 below do the same for the supplementary, employer and employee grids.
	''' </summary>
	Private Sub IncluiNovaLinhaD()
		
		ReDim Preserve LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) + 1)
		tgrdeducao.Rows = VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
		
	End Sub
	
	Private Sub IncluiNovaLinhaCS()
		
		ReDim Preserve LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) + 1)
		trgContrSuplem.Rows = VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
		
	End Sub
	
	Private Sub IncluiNovaLinha1()
		
		ReDim Preserve LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) + 1)
		tgrContribuicao.Rows = VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
		
	End Sub
	
	Private Sub IncluiNovaLinha2()
		
		ReDim Preserve LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) + 1)
		tgrEmpregado.Rows = VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
		
	End Sub
	
	''' <summary>
	''' Cuts every array down to the unused element 0 and sets each grid to zero rows, so arrays and
	''' grids start in step at 0.
	''' </summary>
	Private Sub Inicializacao_de_Campos()
		
		ReDim LocTabelaSalario(0)
		ReDim LocTabelaContribuicao(0)
		ReDim LocTabelaEmpregado(0)
		ReDim LocTabelaDeducao(0)
		ReDim LocTabelaContrSuplem(0)
		
		tgrEmpregado.Rows = 0
		tgrContribuicao.Rows = 0
		TgrSalario.Rows = 0
		tgrdeducao.Rows = 0
		trgContrSuplem.Rows = 0
		
	End Sub
	
	''' <summary>
	''' Fills the five arrays from GrpmVerbas, one query per cdTipo 1 to 5, ordered by fund and
	''' verba for the first three and by verba alone for the last two. Each record becomes one array
	''' row, with fund and verba descriptions looked up, a null operation shown as "+", and InValor
	''' "M"/"I" shown as "Mensal"/"Integral". After each load a blank row is appended for typing; an
	''' empty result yields just that blank row. The arrays must be emptied before this runs.
	''' </summary>
	Private Sub subLeitura()
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		On Error GoTo TrataErro
		
		glbSQL = "SELECT cdTipo, cdFundo, cdVerba, InOperacao, InValor, cdTipoVerba, cdTipoProvidenciaSuplementar FROM GrpmVerbas"
		glbSQL = glbSQL & " Where cdTipo = 1 "
		glbSQL = glbSQL & " ORDER BY cdFundo, cdVerba "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpWk) Then
			GoTo TrataSaida
		End If
		
		
		If snpWk.EOF = False Then
			
			Do While snpWk.EOF = False
				
				' The array grows by one before filling, so each record lands at the new UBound.
				ReDim Preserve LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1) + 1)
				
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo1 = snpWk("cdFundo").Value
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWk("cdFundo").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo3 = snpWk("cdverba").Value
				' Procuraverba with " " returns the verba description, whereas "C" elsewhere
				' returns its category.
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo4 = Procuraverba(snpWk("cdverba").Value, " ")
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo5 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
				' campo7 is taken from cdTipoVerba directly here, then overwritten only when the
				' value is non-null and nonzero.
				LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo7 = snpWk("cdTipoVerba").Value
				' Any other InValor leaves campo6 empty, which the value-indicator check in Grava
				' rejects.
				If snpWk("InValor").Value = "M" Then
					LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo6 = "Mensal"
				End If
				If snpWk("InValor").Value = "I" Then
					LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo6 = "Integral"
				End If
				If Not IsNull(snpWk("cdTipoVerba").Value) Then
					If snpWk("cdTipoVerba").Value <> 0 Then
						LocTabelaSalario(VB6ArrayMethods.UBound6(LocTabelaSalario, 1)).campo7 = snpWk("cdTipoVerba").Value
					End If
				End If
				
				snpWk.MoveNext()
				
			Loop 
			
			' Rows first matches the loaded count, and RowInsert then adds the blank row. Example:
			' 2 records give UBound 2; IncluiNovaLinha raises it to 3, and the grid shows 3 rows.
			tgrSalario.Rows = VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
			Call tgrSalario_RowInsert(VB6ArrayMethods.UBound6(LocTabelaSalario, 1) + 1)
			
		Else
			
			Call IncluiNovaLinha()
			
		End If
		
		' The cursor starts on column 1 of the last row, which is the blank one.
		tgrSalario.ColumnIndex = 1
		tgrSalario.RowIndex = VB6ArrayMethods.UBound6(LocTabelaSalario, 1)
		
		snpWk.Close()
		
		' Employer contribution rows (cdTipo 2) use the same mapping, except that campo7 is set
		' only from a non-null, nonzero cdTipoVerba.
		glbSQL = "SELECT * FROM GrpmVerbas"
		glbSQL = glbSQL & " Where cdTipo = 2 "
		glbSQL = glbSQL & " ORDER BY cdFundo, cdVerba "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpWk) Then
			GoTo TrataSaida
		End If
		
		
		If snpWk.EOF = False Then
			
			Do While snpWk.EOF = False
				
				ReDim Preserve LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) + 1)
				
				LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo1 = snpWk("cdFundo").Value
				LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWk("cdFundo").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
				LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo3 = snpWk("cdverba").Value
				LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo4 = Procuraverba(snpWk("cdverba").Value, " ")
				LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo5 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
				If snpWk("InValor").Value = "M" Then
					LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo6 = "Mensal"
				End If
				If snpWk("InValor").Value = "I" Then
					LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo6 = "Integral"
				End If
				
				If Not IsNull(snpWk("cdTipoVerba").Value) Then
					If snpWk("cdTipoVerba").Value <> 0 Then
						LocTabelaContribuicao(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)).campo7 = snpWk("cdTipoVerba").Value
					End If
				End If
				
				snpWk.MoveNext()
				
			Loop 
			
			tgrContribuicao.Rows = VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
			Call tgrContribuicao_RowInsert(VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) + 1)
			
		Else
			
			Call IncluiNovaLinha1()
			
		End If
		
		
		snpWk.Close()
		
		tgrContribuicao.ColumnIndex = 1
		tgrContribuicao.RowIndex = VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1)
		
		' Employee rows (cdTipo 3), mapped the same way as the employer rows.
		glbSQL = "SELECT * FROM GrpmVerbas"
		glbSQL = glbSQL & " Where cdTipo = 3 "
		glbSQL = glbSQL & " ORDER BY cdFundo, cdVerba "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpWk) Then
			GoTo TrataSaida
		End If
		
		
		If snpWk.EOF = False Then
			
			Do While snpWk.EOF = False
				
				ReDim Preserve LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) + 1)
				
				LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo1 = snpWk("cdFundo").Value
				LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWk("cdFundo").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
				LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo3 = snpWk("cdverba").Value
				LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo4 = Procuraverba(snpWk("cdverba").Value, " ")
				LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo5 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
				
				If snpWk("InValor").Value = "M" Then
					LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo6 = "Mensal"
				End If
				If snpWk("InValor").Value = "I" Then
					LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo6 = "Integral"
				End If
				
				If Not IsNull(snpWk("cdTipoVerba").Value) Then
					If snpWk("cdTipoVerba").Value <> 0 Then
						LocTabelaEmpregado(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)).campo7 = snpWk("cdTipoVerba").Value
					End If
				End If
				
				snpWk.MoveNext()
				
			Loop 
			
			tgrEmpregado.Rows = VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
			Call tgrEmpregado_RowInsert(VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) + 1)
			
		Else
			
			Call IncluiNovaLinha2()
			
		End If
		
		
		snpWk.Close()
		
		tgrEmpregado.ColumnIndex = 1
		tgrEmpregado.RowIndex = VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1)
		
		' Deduction rows (cdTipo 4), ordered by verba; cdTipoVerba is not read for them.
		glbSQL = "SELECT * FROM GrpmVerbas"
		glbSQL = glbSQL & " Where cdTipo = 4 "
		glbSQL = glbSQL & " ORDER BY cdVerba "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpWk) Then
			GoTo TrataSaida
		End If
		
		
		If snpWk.EOF = False Then
			
			Do While snpWk.EOF = False
				
				ReDim Preserve LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) + 1)
				
				LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo1 = snpWk("cdFundo").Value
				LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWk("cdFundo").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
				LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo3 = snpWk("cdverba").Value
				LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo4 = Procuraverba(snpWk("cdverba").Value, " ")
				LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo5 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
				
				If snpWk("InValor").Value = "M" Then
					LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo6 = "Mensal"
				End If
				If snpWk("InValor").Value = "I" Then
					LocTabelaDeducao(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)).campo6 = "Integral"
				End If
				
				snpWk.MoveNext()
				
			Loop 
			
			Call tgrdeducao_RowInsert(VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) + 1)
			
		Else
			
			Call IncluiNovaLinhaD()
			
		End If
		
		' Rows is set again after the blank row is appended, so it counts that row too, and the
		' cursor goes to it.
		tgrdeducao.Rows = VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
		tgrdeducao.RowIndex = VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
		tgrdeducao.Refresh(0)
		
		snpWk.Close()
		
		tgrdeducao.ColumnIndex = 1
		tgrdeducao.RowIndex = VB6ArrayMethods.UBound6(LocTabelaDeducao, 1)
		
		' Contribuição Suplementar
		
		glbSQL = "SELECT * FROM GrpmVerbas"
		' Supplementary contribution rows (cdTipo 5), ordered by verba, with campo7 from a
		' non-null, nonzero cdTipoVerba.
		glbSQL = glbSQL & " Where cdTipo = 5 "
		glbSQL = glbSQL & " ORDER BY cdVerba "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpWk) Then
			GoTo TrataSaida
		End If
		
		
		If snpWk.EOF = False Then
			
			Do While snpWk.EOF = False
				
				ReDim Preserve LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) + 1)
				
				LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo1 = snpWk("cdFundo").Value
				LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo2 = BuscaDescricao("TipoFundoPrevidencia", snpWk("cdFundo").Value, "cdFundoPrevidencia", "dsFundoPrevidencia", "")
				LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo3 = snpWk("cdverba").Value
				LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo4 = Procuraverba(snpWk("cdverba").Value, " ")
				LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo5 = If(IsNull(snpWk("inOperacao").Value), "+", snpWk("inOperacao").Value)
				
				If snpWk("InValor").Value = "M" Then
					LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo6 = "Mensal"
				End If
				If snpWk("InValor").Value = "I" Then
					LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo6 = "Integral"
				End If
				
				If Not IsNull(snpWk("cdTipoVerba").Value) Then
					If snpWk("cdTipoVerba").Value <> 0 Then
						LocTabelaContrSuplem(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)).campo7 = snpWk("cdTipoVerba").Value
					End If
				End If
				
				snpWk.MoveNext()
				
			Loop 
			
			Call trgContrSuplem_RowInsert(VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) + 1)
			
		Else
			
			Call IncluiNovaLinhaCS()
			
		End If
		
		trgContrSuplem.Rows = VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
		trgContrSuplem.RowIndex = VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
		trgContrSuplem.Refresh(0)
		
		snpWk.Close()
		
		trgContrSuplem.ColumnIndex = 1
		trgContrSuplem.RowIndex = VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1)
		
		
TrataSaida: 
		Exit Sub
		
' Any error shows the translated message and leaves; the arrays keep whatever rows were loaded up
' to that point.
TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		GoTo TrataSaida
		
	End Sub
	
	''' <summary>
	''' Runs when focus leaves the level field. It returns early if supValidaCampo or
	''' supCampoPreenchido returns False. Otherwise it looks up the level in the main organogram; an
	''' empty description gives a message and sends focus back to the field on tab 0.
	''' </summary>
	Sub mskcdNivel_Leave()
		On Error GoTo TrataErro
		If Not supValidaCampo(mskCdNivel) Then Exit Sub
		If Not supCampoPreenchido(mskCdNivel) Then Exit Sub
		
		mskCdNivel.Description = ProcuraNivel(CStr(loccdOrganograma), mskCdNivel.Text)
		
		If mskCdNivel.Description = "" Then
			supSMsgBox("Nível não cadastrado.", vbExclamation)
			supVoltaCampoComSSTab(tabParametrizacao, mskCdNivel, 0)
		End If
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Choosing the company break hides the level field. Its text is kept, but only the lotação
	''' branches of Grava and GravaIndicador read it.
	''' </summary>
	Sub optEmpresa_Click()
		On Error GoTo TrataErro
		
		mskCdNivel.Visible = False 'empresa
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub optEmpresa_Enter()
		On Error GoTo TrataErro
		Call TrocaTab(tabParametrizacao, 0)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub optEmpresa_Leave()
		
		On Error GoTo TrataErro
		
		Call supValidaCampo(optEmpresa)
		
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Choosing the lotação break shows the level field and focuses it so a level can be entered.
	''' </summary>
	Sub OptLotacao_Click()
		
		On Error GoTo TrataErro
		
		mskCdNivel.Visible = True 'lotacao
		supVoltaCampo(mskCdNivel)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub optLotacao_Enter()
		On Error GoTo TrataErro
		Call TrocaTab(tabParametrizacao, 0)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub OptLotacao_Leave()
		
		On Error GoTo TrataErro
		
		Call supValidaCampo(optLotacao)
		
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	
	''' <summary>
	''' After a tab change, focus goes to that tab's main control. On the general tab it goes to the
	''' company option when that is selected, otherwise to the level field if it is visible.
	''' </summary>
	Sub tabParametrizacao_Click(ByRef PreviousTab As Short)
		On Error GoTo TrataErro
		
		Select Case tabParametrizacao.Tab
			Case ABA_DADOSGERAIS
				If PicGeral.Visible Then
					
					If optEmpresa.Value Then
						supVoltaCampo(optEmpresa)
					ElseIf mskCdNivel.Visible Then 
						supVoltaCampo(mskCdNivel)
					End If
					
				End If
			Case ABA_SAL_CONTRIBUICAO
				supVoltaCampo(TgrSalario)
			Case ABA_EMPREGADOR
				supVoltaCampo(tgrContribuicao)
			Case ABA_EMPREGADO
				supVoltaCampo(tgrEmpregado)
			Case ABA_DEDUCAO
				supVoltaCampo(tgrdeducao)
			Case ABA_CONTRSUPLEM
				supVoltaCampo(trgContrSuplem)
				
		End Select
		
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Handles the lookup button in the employer grid. Column 1 opens the fund lookup set up
	''' through the glb globals, column 3 opens the verba lookup through ConsultaTabela, and any
	''' other column exits. A selection is written into the cell by supTGItemSelect, and TAB moves
	''' on so that CellValidate checks it.
	''' </summary>
	Sub tgrContribuicao_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case tgrContribuicao.ColumnIndex
			Case 1 ' fundos
				
				
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				
				glbTituloConsulta = "Fundo Previdência"
				glbNomeTabela = "TipoFundoPrevidencia"
				glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
				glbNomeColunas = "[Código] [Descição]"
				glbRetorno = "cdFundoPrevidencia"
				glbSQL = "Select * from TipoFundoPrevidencia order by cdFundoPrevidencia"
				
				supConsultaTabela("", Nothing)
				
			Case 3 ' Verbas
				ConsultaTabela("Verba", "")
				
			Case Else ' nada
				Exit Sub
		End Select
		
		If glbItemSelect <> "" Then
			supTGItemSelect(tgrContribuicao)
			SendKeys("{TAB}", False)
			' Clearing glbItemSelect stops a later, cancelled lookup from reusing this value.
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Supplies the grid's cell text from the array: grid row Row reads element Row, and column n
	''' reads campo n, so the displayed data lives only in the array.
	''' </summary>
	Sub tgrContribuicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrContribuicao.Fetch
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				Value = LocTabelaContribuicao(Row).campo1
			Case 2
				Value = LocTabelaContribuicao(Row).campo2
			Case 3
				Value = LocTabelaContribuicao(Row).campo3
			Case 4
				Value = LocTabelaContribuicao(Row).campo4
			Case 5
				Value = LocTabelaContribuicao(Row).campo5
			Case 6
				Value = LocTabelaContribuicao(Row).campo6
			Case 7
				Value = LocTabelaContribuicao(Row).campo7
		End Select
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrContribuicao_Enter()
		Try
			Call TrocaTab(tabParametrizacao, ABA_EMPREGADOR)
			' Records which grid is active, for the duplicate check in CellValidate.
			glfNomeGrid = Me.Form.ActiveControl6.Name
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Inserting a row in the grid grows the array by one blank row; subLeitura also calls this to
	''' add the blank entry row.
	''' </summary>
	Sub tgrContribuicao_RowInsert(ByVal Row As Integer)
		
		Try
			Call IncluiNovaLinha1()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' excluilinha1 removes the row at tgrContribuicao.RowIndex.
	''' </summary>
	Sub tgrContribuicao_RowDelete(ByVal Row As Integer)
		
		Try
			Call excluilinha1()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrContribuicao_Leave()
		On Error GoTo TrataErro
		Call supValidaCampo(tgrContribuicao)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Checks and stores one edited cell of the employer grid. Setting Cancel rejects the edit;
	''' otherwise the value is copied into the array and the row is refreshed so Fetch shows it. An
	''' empty value on a row before the last is accepted without being written, so the array keeps
	''' its previous content for that cell.
	''' </summary>
	Sub tgrContribuicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrContribuicao.CellValidate
		
		Dim snpFundoPrev As DAORecordset
		
		' If supValidaCampo fails, the handler returns before the error trap is set and without
		' touching Cancel.
		If Not supValidaCampo(tgrContribuicao) Then
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					' The description is looked up first, and an unknown positive code is
					' rejected. A code whose Val is 0, such as "0" or "abc", gets an empty
					' description but is still stored.
					LocTabelaContribuicao(Row).campo2 = BuscaDescricao("TipoFundoPrevidencia", Val(Value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
					If LocTabelaContribuicao(Row).campo2 = "" And Val(Value) > 0 Then
						supSMsgBox("Fundo não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				LocTabelaContribuicao(Row).campo1 = Value
				
			Case 3
				
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					
					' The verba description also serves as the existence check: an empty result
					' means an unknown code.
					LocTabelaContribuicao(Row).campo4 = Procuraverba(Val(Value), " ")
					If LocTabelaContribuicao(Row).campo4 = "" Then
						supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' Employer verbas must be of category "F".
					If Procuraverba(Val(Value), "C") <> "F" Then
						supSMsgBox("Verba informada não é de categoria 'Formadora'.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					'CONSISTE VERBA
					glbSQL = "select cdFundoPrevidencia from TipoFundoPrevidencia"
					' Same ten-column parametrization query as in Grava, run against the fund
					' already stored in campo1; no match only warns, and the edit continues.
					glbSQL = glbSQL & " where (cdVerbaBaseFolha = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseFerias = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBase13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseEmpFolFer = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseEmp13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescFolha = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescFerias = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDesc13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescEmpFolFer = " & Val(Value)
					glbSQL = glbSQL & " or cdverbaDescEmp13Slr = " & Val(Value) & ") "
					glbSQL = glbSQL & " AND cdFundoPrevidencia = " & Val(LocTabelaContribuicao(Row).campo1)
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpFundoPrev) Then
						Exit Sub
					End If
					
					If snpFundoPrev.EOF Then
						supSMsgBox("Verba informada não está parametrizada para este fundo de previdência.", vbExclamation)
					End If
					
					snpFundoPrev.Close()
					
					' A duplicate fund and verba in another row cancels the edit; Exit Select
					' skips storing campo3 but still refreshes the row.
					If funInVerbaJaInformada(LocTabelaContribuicao(Row).campo1, Value, Row, glfNomeGrid) Then
						supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
						Cancel = True
						Exit Select
					End If
					
				End If
				
				LocTabelaContribuicao(Row).campo3 = Value
				
				' A newly filled row gets "+" and "Mensal" as defaults; rows that already have an
				' operation keep their values.
				If LocTabelaContribuicao(Row).campo5 = "" Then
					LocTabelaContribuicao(Row).campo5 = "+"
					LocTabelaContribuicao(Row).campo6 = "Mensal"
				End If
				
			Case 5
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				' The operation must be exactly "+" or "-"; on the last row an empty value also
				' fails here.
				If Not (Value = "-" Or Value = "+") Then
					supSMsgBox("Operação inválida. Informe ""+"" ou ""-"".", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaContribuicao(Row).campo5 = Value
				
			Case 6
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContribuicao, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				' The value is compared in upper case but stored as typed; Grava converts it to
				' "M" or "I".
				If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
					supSMsgBox("Indicador valor inválido.", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaContribuicao(Row).campo6 = Value
				
			Case COL_TIPOVERBA
				
				' Any value with Val 0 is refused; Grava further limits the stored value to 1, 2
				' or 3.
				If Val(Value) = 0 Then
					supSMsgBox("Informe o Tipo de Verba.", vbExclamation)
					Cancel = True
				Else
					LocTabelaContribuicao(Row).campo7 = Value
				End If
				
		End Select
		
		tgrContribuicao.Refresh(Row)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	''' <summary>
	''' Same lookup handling as tgrContribuicao_ButtonClick, writing into the deduction grid.
	''' </summary>
	Sub tgrdeducao_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case tgrdeducao.ColumnIndex
			Case 1 ' fundos
				
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				
				glbTituloConsulta = "Fundo Previdência"
				glbNomeTabela = "TipoFundoPrevidencia"
				glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
				glbNomeColunas = "[Código] [Descição]"
				glbRetorno = "cdFundoPrevidencia"
				glbSQL = "Select * from TipoFundoPrevidencia order by cdFundoPrevidencia"
				
				supConsultaTabela("", Nothing)
				
			Case 3 ' Verbas
				ConsultaTabela("Verba", "")
				
			Case Else ' nada
				Exit Sub
		End Select
		
		If glbItemSelect <> "" Then
			supTGItemSelect(tgrdeducao)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Sub tgrdeducao_RowDelete(ByVal Row As Integer)
		
		Try
			Call excluilinhaD()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Supplies deduction cells from LocTabelaDeducao; only columns 1 to 6 are mapped.
	''' </summary>
	Sub tgrdeducao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrdeducao.Fetch
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				Value = LocTabelaDeducao(Row).campo1
			Case 2
				Value = LocTabelaDeducao(Row).campo2
			Case 3
				Value = LocTabelaDeducao(Row).campo3
			Case 4
				Value = LocTabelaDeducao(Row).campo4
			Case 5
				Value = LocTabelaDeducao(Row).campo5
			Case 6
				Value = LocTabelaDeducao(Row).campo6
		End Select
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrdeducao_Enter()
		Try
			Call TrocaTab(tabParametrizacao, ABA_DEDUCAO)
			glfNomeGrid = Me.Form.ActiveControl6.Name
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub tgrdeducao_RowInsert(ByVal Row As Integer)
		
		Try
			Call IncluiNovaLinhaD()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrdeducao_Leave()
		On Error GoTo TrataErro
		Call supValidaCampo(tgrdeducao)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Deduction cell checks. Unlike the salary and employer grids, there is no category or
	''' parametrization test, and an unchanged verba is accepted without any check.
	''' </summary>
	Sub tgrdeducao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrdeducao.CellValidate
		
		On Error GoTo TrataErro
		
		
		If Not supValidaCampo(tgrdeducao) Then
			Exit Sub
		End If
		
		Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					LocTabelaDeducao(Row).campo2 = BuscaDescricao("TipoFundoPrevidencia", Val(Value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
					If LocTabelaDeducao(Row).campo2 = "" And Val(Value) > 0 Then
						supSMsgBox("Fundo não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				LocTabelaDeducao(Row).campo1 = Value
				tgrdeducao.Refresh(0) 'ao trocar o fundo consistir a verba para este fundo
				
			Case 3
				
				'Se o valor retornado foi o mesmo saia da rotina
				If LocTabelaDeducao(Row).campo3 = Value Then
					' Returning here skips the lookup and the duplicate check when the cell is
					' left with the value it already had.
					Exit Sub
				End If
				
				If Value <> "" Then
					
					LocTabelaDeducao(Row).campo4 = Procuraverba(Val(Value), " ")
					If LocTabelaDeducao(Row).campo4 = "" Then
						supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' The duplicate check compares against the fund currently stored in campo1 of
					' this row.
					If funInVerbaJaInformada(LocTabelaDeducao(Row).campo1, Value, Row, glfNomeGrid) Then
						supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
						Cancel = True
						Exit Select
					End If
					
				End If
				
				LocTabelaDeducao(Row).campo3 = Value
				
				If LocTabelaDeducao(Row).campo5 = "" Then
					LocTabelaDeducao(Row).campo5 = "+"
					LocTabelaDeducao(Row).campo6 = "Mensal"
				End If
				
			Case 5
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (Value = "-" Or Value = "+") Then
					supSMsgBox("Operação inválida. Informe ""+"" ou ""-"".", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaDeducao(Row).campo5 = Value
				
			Case 6
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaDeducao, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
					supSMsgBox("Indicador valor inválido.", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaDeducao(Row).campo6 = Value
				
		End Select
		
		tgrdeducao.Refresh(Row)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Same lookup handling for the employee grid.
	''' </summary>
	Sub tgrEmpregado_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case tgrEmpregado.ColumnIndex
			Case 1 ' fundos
				
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				
				glbTituloConsulta = "Fundo Previdência"
				glbNomeTabela = "TipoFundoPrevidencia"
				glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
				glbNomeColunas = "[Código] [Descição]"
				glbRetorno = "cdFundoPrevidencia"
				glbSQL = "Select * from TipoFundoPrevidencia order by cdFundoPrevidencia"
				
				supConsultaTabela("", Nothing)
				
			Case 3 ' Verbas
				ConsultaTabela("Verba", "")
				
			Case Else ' nada
				Exit Sub
		End Select
		
		If glbItemSelect <> "" Then
			supTGItemSelect(tgrEmpregado)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Sub tgrEmpregado_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrEmpregado.Fetch
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				Value = LocTabelaEmpregado(Row).campo1
			Case 2
				Value = LocTabelaEmpregado(Row).campo2
			Case 3
				Value = LocTabelaEmpregado(Row).campo3
			Case 4
				Value = LocTabelaEmpregado(Row).campo4
			Case 5
				Value = LocTabelaEmpregado(Row).campo5
			Case 6
				Value = LocTabelaEmpregado(Row).campo6
			Case 7
				Value = LocTabelaEmpregado(Row).campo7
		End Select
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrEmpregado_Enter()
		Try
			Call TrocaTab(tabParametrizacao, ABA_EMPREGADO)
			glfNomeGrid = Me.Form.ActiveControl6.Name
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub tgrEmpregado_RowInsert(ByVal Row As Integer)
		
		Try
			Call IncluiNovaLinha2()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrEmpregado_RowDelete(ByVal Row As Integer)
		
		Try
			Call excluilinha2()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrEmpregado_Leave()
		On Error GoTo TrataErro
		Call supValidaCampo(tgrEmpregado)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Employee cell checks: like the employer grid, but verbas may be "F" or "D", and no
	''' parametrization query is run.
	''' </summary>
	Sub tgrEmpregado_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrEmpregado.CellValidate
		
		Dim sqlTipoVerbas As String = ""
		
		If Not supValidaCampo(tgrEmpregado) Then
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					LocTabelaEmpregado(Row).campo2 = BuscaDescricao("TipoFundoPrevidencia", Val(Value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
					If LocTabelaEmpregado(Row).campo2 = "" And Val(Value) > 0 Then
						supSMsgBox("Fundo não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				LocTabelaEmpregado(Row).campo1 = Value
				
			Case 3
				
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					LocTabelaEmpregado(Row).campo4 = Procuraverba(Val(Value), " ")
					If LocTabelaEmpregado(Row).campo4 = "" Then
						supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					' Procuraverba with "C" returns the category code; both "F" and "D" are
					' allowed here.
					sqlTipoVerbas = Procuraverba(Val(Value), "C")
					' Se permite somente verbas formadoras ou descontos
					If (sqlTipoVerbas <> "F") And (sqlTipoVerbas <> "D") Then
						supSMsgBox("Verba informada não é de categoria 'Formadora' ou 'Desconto'.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If funInVerbaJaInformada(LocTabelaEmpregado(Row).campo1, Value, Row, glfNomeGrid) Then
						supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
						Cancel = True
						Exit Select
					End If
				End If
				
				LocTabelaEmpregado(Row).campo3 = Value
				
				If LocTabelaEmpregado(Row).campo5 = "" Then
					LocTabelaEmpregado(Row).campo5 = "+"
					LocTabelaEmpregado(Row).campo6 = "Mensal"
				End If
				
			Case 5
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (Value = "-" Or Value = "+") Then
					supSMsgBox("Operação inválida. Informe ""+"" ou ""-"".", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaEmpregado(Row).campo5 = Value
				
			Case 6
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaEmpregado, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
					supSMsgBox("Indicador de valor inválido.", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaEmpregado(Row).campo6 = Value
				
			Case COL_TIPOVERBA
				If Val(Value) = 0 Then
					supSMsgBox("Informe o tipo de verba.", vbExclamation)
					Cancel = True
				Else
					LocTabelaEmpregado(Row).campo7 = Value
				End If
				
		End Select
		
		tgrEmpregado.Refresh(Row)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		
	End Sub
	
	''' <summary>
	''' Same lookup handling for the salary grid.
	''' </summary>
	Sub tgrSalario_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case TgrSalario.ColumnIndex
			Case 1 ' fundos
				
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				
				glbTituloConsulta = "Fundo Previdência"
				glbNomeTabela = "TipoFundoPrevidencia"
				glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
				glbNomeColunas = "[Código] [Descição]"
				glbRetorno = "cdFundoPrevidencia"
				glbSQL = "Select * from TipoFundoPrevidencia order by cdFundoPrevidencia"
				
				supConsultaTabela("", Nothing)
				
			Case 3 ' Verbas
				ConsultaTabela("Verba", "")
				
			Case Else ' nada
				Exit Sub
		End Select
		
		If glbItemSelect <> "" Then
			supTGItemSelect(TgrSalario)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Sub tgrSalario_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TgrSalario.Fetch
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				Value = LocTabelaSalario(Row).campo1
			Case 2
				Value = LocTabelaSalario(Row).campo2
			Case 3
				Value = LocTabelaSalario(Row).campo3
			Case 4
				Value = LocTabelaSalario(Row).campo4
			Case 5
				Value = LocTabelaSalario(Row).campo5
			Case 6
				Value = LocTabelaSalario(Row).campo6
			Case 7
				Value = LocTabelaSalario(Row).campo7
		End Select
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub TgrSalario_Enter()
		Try
			Call TrocaTab(tabParametrizacao, ABA_SAL_CONTRIBUICAO)
			glfNomeGrid = Me.Form.ActiveControl6.Name
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub tgrSalario_RowInsert(ByVal Row As Integer)
		
		Try
			Call IncluiNovaLinha()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrSalario_RowDelete(ByVal Row As Integer)
		
		Try
			Call excluilinha()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub tgrSalario_Leave()
		On Error GoTo TrataErro
		Call supValidaCampo(TgrSalario)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Salary cell checks follow the employer grid's rules: a known fund; a known verba of category
	''' "F"; a warning if the fund is not parametrized for it; no duplicate fund and verba; "+"/"-";
	''' Mensal/Integral; and a nonzero type.
	''' </summary>
	Sub tgrSalario_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrSalario.CellValidate
		
		Dim snpFundoPrev As DAORecordset
		
		If Not supValidaCampo(TgrSalario) Then
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaSalario, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					LocTabelaSalario(Row).campo2 = BuscaDescricao("TipoFundoPrevidencia", Val(Value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
					If LocTabelaSalario(Row).campo2 = "" And Val(Value) > 0 Then
						supSMsgBox("Fundo não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				LocTabelaSalario(Row).campo1 = Value
				
			Case 3
				
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaSalario, 1) Then
						Cancel = False
						' Clearing the verba of a row before the last removes the grid's current
						' row through excluilinha.
						Call excluilinha()
						Exit Sub
					End If
				Else
					
					LocTabelaSalario(Row).campo4 = Procuraverba(Val(Value), " ")
					If LocTabelaSalario(Row).campo4 = "" Then
						supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If Procuraverba(Val(Value), "C") <> "F" Then
						supSMsgBox("Verba informada não é de categoria 'Formadora'.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					'CONSISTE VERBA
					glbSQL = "select cdFundoPrevidencia from TipoFundoPrevidencia"
					glbSQL = glbSQL & " where (cdVerbaBaseFolha = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseFerias = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBase13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseEmpFolFer = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaBaseEmp13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescFolha = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescFerias = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDesc13Slr = " & Val(Value)
					glbSQL = glbSQL & " or cdVerbaDescEmpFolFer = " & Val(Value)
					glbSQL = glbSQL & " or cdverbaDescEmp13Slr = " & Val(Value) & ") "
					glbSQL = glbSQL & " AND cdFundoPrevidencia = " & Val(LocTabelaSalario(Row).campo1)
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, cdCdeclRecordsetSnapShot, glbPlataforma, snpFundoPrev) Then
						Exit Sub
					End If
					
					If snpFundoPrev.EOF Then
						supSMsgBox("Verba informada não está parametrizada para este fundo de previdência.", vbExclamation)
					End If
					
					snpFundoPrev.Close()
					
					If funInVerbaJaInformada(LocTabelaSalario(Row).campo1, Value, Row, glfNomeGrid) Then
						supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
						Cancel = True
						Exit Select
					End If
					
				End If
				
				LocTabelaSalario(Row).campo3 = Value
				
				If LocTabelaSalario(Row).campo5 = "" Then
					LocTabelaSalario(Row).campo5 = "+"
					LocTabelaSalario(Row).campo6 = "Mensal"
				End If
				
			Case 5
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaSalario, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (Value = "-" Or Value = "+") Then
					supSMsgBox("Operação inválida. Informe ""+"" ou ""-"".", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaSalario(Row).campo5 = Value
				
			Case 6
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaSalario, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
					supSMsgBox("Indicador de valor inválido.", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaSalario(Row).campo6 = Value
				
			Case COL_TIPOVERBA
				
				If Val(Value) = 0 Then
					supSMsgBox("Informe o Tipo de Verba.", vbExclamation)
					Cancel = True
				Else
					LocTabelaSalario(Row).campo7 = Value
				End If
				
		End Select
		
		TgrSalario.Refresh(Row)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
	End Sub
	
	''' <summary>
	''' Same lookup handling for the supplementary contribution grid.
	''' </summary>
	Sub trgContrSuplem_ButtonClick()
		
		On Error GoTo TrataErro
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		Select Case trgContrSuplem.ColumnIndex
			Case 1 ' fundos
				
				If glbPlataforma = 1 Then
					glbConnect = ""
					glbNomeDatabase = glbDataBaseEmpresa.Name
				Else
					glbNomeDatabase = ""
					glbConnect = glbDatabaseEmpresaODBC.Connect
				End If
				
				glbTituloConsulta = "Fundo Previdência"
				glbNomeTabela = "TipoFundoPrevidencia"
				glbCampo = "[cdFundoPrevidencia][dsFundoPrevidencia]"
				glbNomeColunas = "[Código] [Descição]"
				glbRetorno = "cdFundoPrevidencia"
				glbSQL = "Select * from TipoFundoPrevidencia order by cdFundoPrevidencia"
				
				supConsultaTabela("", Nothing)
				
			Case 3 ' Verbas
				ConsultaTabela("Verba", "")
				
			Case Else ' nada
				Exit Sub
		End Select
		
		If glbItemSelect <> "" Then
			supTGItemSelect(trgContrSuplem)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	Sub trgContrSuplem_RowDelete(ByVal Row As Integer)
		
		Try
			Call excluilinhaCS()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Supplies supplementary contribution cells from LocTabelaContrSuplem for columns 1 to 7.
	''' </summary>
	Sub trgContrSuplem_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgContrSuplem.Fetch
		On Error GoTo TrataErro
		
		Select Case Col
			Case 1
				Value = LocTabelaContrSuplem(Row).campo1
			Case 2
				Value = LocTabelaContrSuplem(Row).campo2
			Case 3
				Value = LocTabelaContrSuplem(Row).campo3
			Case 4
				Value = LocTabelaContrSuplem(Row).campo4
			Case 5
				Value = LocTabelaContrSuplem(Row).campo5
			Case 6
				Value = LocTabelaContrSuplem(Row).campo6
			Case 7
				Value = LocTabelaContrSuplem(Row).campo7
		End Select
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	Sub trgContrSuplem_Enter()
		Try
			Call TrocaTab(tabParametrizacao, ABA_CONTRSUPLEM)
			glfNomeGrid = Me.Form.ActiveControl6.Name
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Sub trgContrSuplem_RowInsert(ByVal Row As Integer)
		
		Try
			Call IncluiNovaLinhaCS()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub trgContrSuplem_Leave()
		On Error GoTo TrataErro
		Call supValidaCampo(trgContrSuplem)
		Exit Sub
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Supplementary contribution cell checks: a known fund, a known verba, no duplicate, "+"/"-"
	''' and Mensal/Integral. For the type column, the verba must also be a supplementary verba of
	''' the fund.
	''' </summary>
	Sub trgContrSuplem_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgContrSuplem.CellValidate
		
		On Error GoTo TrataErro
		
		
		If Not supValidaCampo(trgContrSuplem) Then
			Exit Sub
		End If
		
		Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					LocTabelaContrSuplem(Row).campo2 = BuscaDescricao("TipoFundoPrevidencia", Val(Value), "cdFundoPrevidencia", "dsFundoPrevidencia", "")
					If LocTabelaContrSuplem(Row).campo2 = "" And Val(Value) > 0 Then
						supSMsgBox("Fundo não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				LocTabelaContrSuplem(Row).campo1 = Value
				trgContrSuplem.Refresh(0) 'ao trocar o fundo consistir a verba para este fundo
				
			Case 3
				
				'Se o valor retornado foi o mesmo saia da rotina
				If LocTabelaContrSuplem(Row).campo3 = Value Then
					Exit Sub
				End If
				
				If Value <> "" Then
					
					LocTabelaContrSuplem(Row).campo4 = Procuraverba(Val(Value), " ")
					If LocTabelaContrSuplem(Row).campo4 = "" Then
						supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					
					If funInVerbaJaInformada(LocTabelaContrSuplem(Row).campo1, Value, Row, glfNomeGrid) Then
						supSMsgBox("Verba já informada para este Fundo de Previdência.", vbExclamation)
						Cancel = True
						Exit Select
					End If
					
				End If
				
				LocTabelaContrSuplem(Row).campo3 = Value
				
				If LocTabelaContrSuplem(Row).campo5 = "" Then
					LocTabelaContrSuplem(Row).campo5 = "+"
					LocTabelaContrSuplem(Row).campo6 = "Mensal"
				End If
				
			Case 5
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (Value = "-" Or Value = "+") Then
					supSMsgBox("Operação inválida. Informe ""+"" ou ""-"".", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaContrSuplem(Row).campo5 = Value
				
			Case 6
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(LocTabelaContrSuplem, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				If Not (UCase(Value) = "MENSAL" Or UCase(Value) = "INTEGRAL") Then
					supSMsgBox("Indicador valor inválido.", vbExclamation)
					Cancel = True
					Exit Sub
				End If
				LocTabelaContrSuplem(Row).campo6 = Value
				
			Case COL_TIPOVERBA
				
				If Val(Value) = 0 Then
					supSMsgBox("Informe o tipo de verba.", vbExclamation)
					Cancel = True
				Else
					
					' funVerbaNoFundoPrev uses the type to choose columns: 1 checks the
					' CD_VERBA_CONSUP_FOLFER pair, other values the CD_VERBA_CONSUP_13S pair.
					' Example: for fund 4 with verba 250 listed only as CD_VERBA_CONSUP_13S, type
					' 1 is refused and type 2 is stored.
					Dim cont = funVerbaNoFundoPrev(LocTabelaContrSuplem(Row).campo1, LocTabelaContrSuplem(Row).campo3, Value, Row)
					
					' The Short result is -1 for a match and 0 otherwise, so CBool gives True or
					' False.
					If Not CBool(cont) Then
						supSMsgBox("Verba não Cadastrada no Fundo de Previdência para Contribuição Suplementar.", vbExclamation)
						Cancel = True
					Else
						LocTabelaContrSuplem(Row).campo7 = Value
					End If
					
				End If
				
		End Select
		
		trgContrSuplem.Refresh(Row)
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Cancels the tab change when ValidaTab returns False for the form and this tab control; an
	''' error is reported and leaves Cancel untouched.
	''' </summary>
	Public Overloads Sub tabParametrizacao_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
		Try
			If Not ValidaTab(Me.Form, tabParametrizacao) Then
				Cancel = True
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Passes the form to the SUControlador base constructor; no other setup happens here.
	''' </summary>
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
	
	''' <summary>
	''' Controls of the form. WithEvents lets the Handles clauses on the Fetch and CellValidate
	''' handlers attach to these grids' events.
	''' </summary>
	Public WithEvents mskCdNivel As ISUMask
	Public WithEvents TgrSalario As ISUGrid
	Public WithEvents tgrContribuicao As ISUGrid
	Public WithEvents tgrEmpregado As ISUGrid
	Public WithEvents tgrdeducao As ISUGrid
	Public WithEvents trgContrSuplem As ISUGrid
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents tabParametrizacao As ISUSSTab
	Public WithEvents optEmpresa As ISUOptionButton
	Public WithEvents optLotacao As ISUOptionButton
	Public WithEvents PicGeral As ISUFrame
	Public WithEvents picSalario As ISUFrame
	Public WithEvents picContribuicao As ISUFrame
	Public WithEvents picEmpregado As ISUFrame
	Public WithEvents picDeducao As ISUFrame
	Public WithEvents fraSalContribuicao As ISUFrame
	Public WithEvents picContrSuplem As ISUFrame
	Public WithEvents chkNaoCalcularRateioRPPS As ISUCheckBox
End Class
