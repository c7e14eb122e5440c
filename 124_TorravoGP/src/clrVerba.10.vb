' Part of the controller for the payroll item (Verba) screen: it prints two listings and loads one
' item by its code into the form. Each print routine builds a SQL query from the option buttons
' and opens it with supCreateRecordset. It then starts a report layout with
' supInicializaRelatorio, fills the shared glbColunas for each row, emits the row with
' supMontaImprimeLinhaDetalhe and ends with supFinalizaRelatorio. Leitura reads into the shared
' snpVerba and sets locInclusao to pick edit or insert mode. It then feeds the TCE parameters,
' loads the eSocial rubric data and enables buttons.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SUControls
Imports ESocialServices
Imports SCONTROLS
Imports GARMETIX.GP.Comum.TCE
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.AcessoDados

Imports VBLibrary

Partial Public Class clrVerba
	Inherits SULibrary.SUControlador
	
	Public WithEvents lstProcesso As SUControls.ISUListBox
	Public WithEvents optTipoProcessoNum As SUControls.ISUOptionButton
	Public WithEvents optTipoProcessoAlfa As SUControls.ISUOptionButton
	Public WithEvents optNumerica As SUControls.ISUOptionButton
	Public WithEvents optAlfabetica As SUControls.ISUOptionButton
	Public WithEvents optCategoriaNum As SUControls.ISUOptionButton
	Public WithEvents optCategoriaAlfa As SUControls.ISUOptionButton
	Public WithEvents lstTipoProcesso As SUControls.ISUListBox

	''' <summary>
	''' Lists the items linked to the process type chosen in cmbTipoProcesso, sorted by code or by
	''' description. Any exception is passed to supTrataErro.
	''' </summary>
	Private Sub Imprime_TipoProcesso()
		
		Dim snpRecord As DAORecordset
		
		Dim lstrSQL As String
		Dim lintCod As Short
		
		Dim mstrTitulo As String
		Dim mstrNota As String
		
		lstrSQL = ""
		
		Try
			' The code is the text before the first hyphen, trimmed: "12 - Rescisão" gives 12.
			' Text with no hyphen makes Mid get a length of -1, which throws and is handled by the
			' Catch.
			lintCod = CShort(Trim(Mid(cmbTipoProcesso.Text, 1, InStr(cmbTipoProcesso.Text, "-") - 1)))
			mstrTitulo = cmbTipoProcesso.Text
			
			lstrSQL = "SELECT VerbaTipoProcesso.*, Verba.dsVerba from VerbaTipoProcesso,Verba "
			lstrSQL = lstrSQL & " where VerbaTipoProcesso.cdTipoProcesso  = " & lintCod
			lstrSQL = lstrSQL & " and VerbaTipoProcesso.cdVerba = Verba.cdVerba"
			
			' If neither option is set, no ORDER BY is added and mstrNota stays Nothing, so the
			' title is just the combo text.
			If optTipoProcessoNum.Value = True Then 
				lstrSQL = lstrSQL & " ORDER BY Verba.cdVerba"
				mstrNota = "  (ordem Numérica)"
			ElseIf optTipoProcessoAlfa.Value = True Then 
				lstrSQL = lstrSQL & " ORDER BY Verba.dsVerba"
				mstrNota = "  (ordem Alfabética)"
			End If
			
			mstrTitulo = mstrTitulo & mstrNota
			
			' The comparison holds when the call returns True (or -1), so the block runs only when
			' the recordset was opened.
			If (Not supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.General, glbPlataforma, snpRecord)) = 0 Then 
				If snpRecord.EOF = True Then 
					Call supSMsgBox("Nenhum registro selecionado na Tabela Tipo Processo X Verba.", 16)
				Else
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
					
					' The header values are packed as <@...@> segments: company name, title with
					' sort note, and the reference month as mm/yyyy.
					If supInicializaRelatorio(91, "<@" & glbNomeEmpresa & "@><@" & mstrTitulo & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = True Then 
						Do While Not snpRecord.EOF
							' Column 2 is a single-space spacer between code and description.
							' Columns 4, 6, 8, 10 and 12 in Imprime_Verba work the same way.
							glbColunas.Item(1).dsTexto = snpRecord("cdVerba").Value
							glbColunas.Item(2).dsTexto = " "
							glbColunas.Item(3).dsTexto = snpRecord("DsVerba").Value
							
							Call supMontaImprimeLinhaDetalhe()
							
							snpRecord.MoveNext()
							If snpRecord.EOF = True Then Exit Do
						Loop 
						Call supFinalizaRelatorio(Nothing)
					End If
				End If
				' The recordset is closed on both the empty and the printed paths, but only when
				' it was opened.
				snpRecord.Close()
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Prints the whole Verba table in one of five orders, with type, category and reference codes
	''' turned into words.
	''' </summary>
	Private Sub Imprime_Verba()
		
		Dim snpRecord As DAORecordset
		
		Dim lstrSQL As String
		Dim mstrNota As String
		
		lstrSQL = ""
		
		Try
			' When none of the four option buttons is set, the listing falls back to calculation
			' sequence order.
			If optNumerica.Value = True Then 
				lstrSQL = "Select * from Verba order by cdVerba"
				mstrNota = "Ordem Numérica"
			ElseIf optAlfabetica.Value = True Then 
				lstrSQL = "Select * from Verba order by dsAbreviada"
				mstrNota = "Ordem Alfabética"
			ElseIf optCategoriaNum.Value = True Then 
				lstrSQL = "Select * from Verba order by TpCategoria, cdVerba"
				mstrNota = "Categoria e Numérica"
			ElseIf optCategoriaAlfa.Value = True Then 
				lstrSQL = "Select * from Verba order by TpCategoria, dsAbreviada"
				mstrNota = "Categoria e Alfabética"
			Else
				lstrSQL = "Select * from Verba order by sqCalculo"
				mstrNota = "Ordem Sequência de Cálculo"
			End If
			
			If (Not supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.General, glbPlataforma, snpRecord)) = 0 Then 
				If snpRecord.EOF = True Then 
					Call supSMsgBox("Tabela de Verba Vazia.", 16)
				Else
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
					
					If supInicializaRelatorio(31, "<@" & glbNomeEmpresa & "@><@" & mstrNota & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) = True Then 
						Do While Not snpRecord.EOF
							glbColunas.Item(1).dsTexto = snpRecord("cdVerba").Value
							glbColunas.Item(2).dsTexto = " "
							glbColunas.Item(3).dsTexto = snpRecord("DsAbreviada").Value
							glbColunas.Item(4).dsTexto = " "
							
							' Codes not listed here leave the column with the text it already
							' held, because glbColunas is not reset between rows.
							Select Case snpRecord("TpVerba").Value
								Case "F"
									glbColunas.Item(5).dsTexto = "Folha"
								Case "E"
									glbColunas.Item(5).dsTexto = "Extra"
							End Select
							
							glbColunas.Item(6).dsTexto = " "
							
							Select Case snpRecord("TpCategoria").Value
								Case "P"
									glbColunas.Item(7).dsTexto = "Provento"
								Case "D"
									glbColunas.Item(7).dsTexto = "Desconto"
								Case "F"
									glbColunas.Item(7).dsTexto = "Formadora"
								Case "V"
									glbColunas.Item(7).dsTexto = "Vantagem"
							End Select
							
							glbColunas.Item(8).dsTexto = " "
							
							Select Case snpRecord("TpReferencia").Value
								Case "H"
									glbColunas.Item(9).dsTexto = "Horas"
								Case "V"
									glbColunas.Item(9).dsTexto = "Valor"
								Case "D"
									glbColunas.Item(9).dsTexto = "Dias"
								Case "P"
									glbColunas.Item(9).dsTexto = "Percentual"
								Case "U"
									glbColunas.Item(9).dsTexto = "Unidade"
							End Select
							
							glbColunas.Item(10).dsTexto = " "
							' A formula code of 0 prints as blank, so 0 gives " " and 37 gives
							' "37".
							glbColunas.Item(11).dsTexto = If(snpRecord("CdFormula").Value = 0, " ", snpRecord("CdFormula").Value)
							glbColunas.Item(12).dsTexto = " "
							glbColunas.Item(13).dsTexto = snpRecord("SqCalculo").Value
							
							Call supMontaImprimeLinhaDetalhe()
							
							snpRecord.MoveNext()
						Loop 
						Call supFinalizaRelatorio(Nothing)
					End If
				End If
				snpRecord.Close()
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Only for companies whose state abbreviation is MG: "Desconto" maps to nature "D" and every
	''' other category maps to "R". The value is written into the TCE parameter set.
	''' </summary>
	Private Sub AdicionarTipoNatureza()
		If RetornaSiglaUFEmpresa() = "MG" Then
			If cboCategoria.Text <> "Desconto" Then
				tpNaturezaRubrica = "R"
			Else
				tpNaturezaRubrica = "D"
			End If
			locParametrosTCE.FieldByName("tpNaturezaRubrica").Value = tpNaturezaRubrica
		End If
	End Sub
	
	Private Sub Leitura()
		Dim mstrSQL As String
		
		' Val reads the leading digits of the mask, so "12a" looks up 12 and text with no digits
		' looks up 0.
		mstrSQL = "SELECT * FROM Verba WHERE Verba.cdVerba = " & Val(mskcdVerba.Text)
		If (Not supCreateRecordset(mstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.General, glbPlataforma, snpVerba)) = 0 Then 
			If snpVerba.EOF = False Then 
				cmdAtoLegal.Enabled = True
				Mostra_Campo()
				' locInclusao 0 marks edit mode. The not-found branch sets -1 (insert mode) and
				' resets formula, combos and the positive incidence list to defaults.
				locInclusao = 0
				If supAmbienteDesktop() Then
					If Me.Form.Caption = "Verba" Then 
						sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
					End If
				End If
			Else 
				cmdAtoLegal.Enabled = False
				locInclusao = -1
				locFormula = 0
				cboTipo.ListIndex = 0
				cboCategoria.ListIndex = 0
				cboReferencia.ListIndex = 1
				lstVerbaIncidenciaPositivo.Clear()
			End If
			
			lstVerbaIncidenciaPositivo.Enabled = True
			lstVerbaIncidenciaNegativo.Enabled = True
			lstIncidencia.Enabled = True
			lstTipoProcesso.Enabled = True
			lstProcesso.Enabled = True
			
			Mostra_Incidencia()
			MostraProporcional()
			
			Call Mostra_TipoProcesso()
			
			' The code and nature must be set before Ler so that the TCE read sees them.
			locParametrosTCE.FieldByName("CdVerba").Value = Val(mskcdVerba.Text)
			Call AdicionarTipoNatureza()
			locFactoryTriggerTCE.Ler(locParametrosTCE)

			Select Case VerbaDoSistema()
				Case True

					' For a system item, insert mode (-1 is truthy) is refused. The focus returns
					' to the code field, which stays enabled because Exit Sub skips the lock
					' below.
					If locInclusao Then
						Call supSMsgBox("Verba deverá ser menor que 1000, ou entre 4000 e 5999.", 16)
						Call supVoltaCampo(Me.mskcdVerba)
						Exit Sub
					End If

					Me.sbbButtonBar.Buttons("Exclui").Enabled = False
					Me.mskFormula.Enabled = False
					Me.cboTipo.Enabled = False
					Me.cboCategoria.Enabled = False
					Me.cboReferencia.Enabled = False
				Case Else
					Me.mskFormula.Enabled = True
					Me.cboTipo.Enabled = True
					Me.cboCategoria.Enabled = True
					Me.cboReferencia.Enabled = True
					'[Esocial/Proprio] - 03/08/2018 - Scripts Esocial tabela 3 - inicio
					Me.picTabs.TabEnabled(3) = True
					Me.picTabs.TabEnabled(2) = True
					'[Esocial/Proprio] - 03/08/2018 - Scripts Esocial tabela 3 - fim

			End Select
			' The key field is locked once an item is loaded, so the code cannot change while it
			' is edited.
			Me.mskcdVerba.Enabled = False
			Call TraduzFormula()
			
			' This call passes no recordset variable, and its result is read from glbSnapShot. If
			' the query fails, the formula is disabled and the rest of the loading is skipped.
			If Not supCreateRecordset("SELECT cdVerba from IncidenciaCalculo where cdVerba = " & Val(mskcdVerba.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.General, glbPlataforma) Then 
				mskFormula.Enabled = False
				Exit Sub
			End If
			' An item already referenced in IncidenciaCalculo keeps its formula locked.
			If glbSnapShot.EOF = False Then mskFormula.Enabled = False
			glbSnapShot.Close()
			'[Esocial/Proprio] - 03/08/2018 - Scripts Esocial tabela 3 - inicio
			glfIDtpProcesso = glfclseSocialValida.RetornaCampoItemID(glfclseSocialValida.RetornaCampoID("tpProc"), 2)
			RubricaCarrega()
			RubricaHabilitaCampos()
			' snpVerba is closed only after every routine above has read from it.
			Call snpVerba.Close()
			Call HabilitaBotoes()

		End If
		
	End Sub
End Class
