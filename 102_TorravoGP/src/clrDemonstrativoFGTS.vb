' Builds a printed FGTS statement, per employee, for a chosen competency month, or for the whole
' year when the 13th box is checked, grouped by lotação and by calculation type. Form_Load and
' carregaTpCalculo fill the type and sequence combos. sbbButtonBar_Imprime selects the qualifying
' employees, and ProcessaFuncionarios copies them into a temporary table whose name is fixed in
' Form_Load. The table is then read back sorted, while a second cursor over Lotacao drives group
' breaks through Analisar_Quebra_De_Nivel and locTabNiveis. ImprimeFuncionario adds each employee
' into the T1 totals, imprimeTotal rolls T1 into T3 per type section, and the main loop rolls T3
' into T4 for the grand total.
Option Strict Off
Option Explicit On

Imports GP.Exportacao
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
#If LIBRARY_SULIB Or LIBRARY_FOLHA Then
Imports GARMETIX.eSocial.Model.GP.Columas
#End If

Public Class clrDemonstrativoFGTS
Inherits SUControlador

#If Not CONTROL_LPD Then
	''' <summary>
	''' Selection criteria shared with the frmSeleciona dialog; its dates, organograma, level and
	''' ordering options feed the queries and breaks of the print run.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona

	''' <summary>
	''' Cursor over the organograma's Lotacao rows in code order; it advances alongside
	''' snpRelatorio, and Inicializar_Array_De_Niveis and Imprimir_Totais_Por_Nivel read its current
	''' row.
	''' </summary>
	Private snpControleQuebra As DAORecordset
	''' <summary>
	''' One slot per lotação level, from 0 (Total Geral) to locNivelCabecalho; slot i holds the open
	''' lotação at level i, and locIndNivel points at the deepest open slot.
	''' </summary>
	Private locTabNiveis() As GlbTotais
	Private locIndNivel As Short
	''' <summary>
	''' Set by Imprimir_Totais_Por_Nivel and consumed by the main print loop, which emits a form
	''' feed and forces the lotação heading before the next group.
	''' </summary>
	Private locSaltarDePagina As Short
	Private locQuebrouCargo As Short
	Private locImprimeTotal As Short
	''' <summary>
	''' Forces ImprimeNomeLotacoes to run for the next employee even if the current group has
	''' already printed its heading.
	''' </summary>
	Private locImprimeCabecalho As Short
#End If

Private snpEmpresa As DAORecordset
Private snpInstalacao As DAORecordset
Private snpRelatorio As DAORecordset
Private snpWork As DAORecordset
Private snpFicha As DAORecordset
''' <summary>
''' Competency date held as text. It comes from glbDtRef or the selection dialog, and during a print
''' run becomes the first of the month, or the last day of the year in 13th mode.
''' </summary>
Private locDtCompetencia
Private locData
''' <summary>
''' Grouping depth, taken as the larger of the totalization and page-break levels; zero means no
''' lotação grouping at all.
''' </summary>
Private locNivelCabecalho As Short
''' <summary>
''' Length of a lotação code cut at the grouping depth, used to compare and store only that prefix
''' of the code.
''' </summary>
Private LocTamanhoMascara As Short
Private locMascara As String = ""
#If Not CONTROL_LPD Then
	''' <summary>
	''' Fixed-width print buffer of 132 characters, matching the width of the report's separator
	''' lines.
	''' </summary>
	Dim locLinhadetalhe As New VB6FixedString(132)
	''' <summary>
	''' Selected calculation type, taken from the first two characters of cboTipoCalculo; 0 means
	''' all types, and 6 is set when the 13th box is checked.
	''' </summary>
	Private locTpCalculo As Short
	''' <summary>
	''' Previous matrícula and previous contract-plus-type key in ProcessaFuncionarios, used to skip
	''' consecutive repeated rows.
	''' </summary>
	Private locMatriculaAnt As Double
	Private locSeqAnt As Short
	Private locContador As Short
	''' <summary>
	''' Per-group flag so the lotação heading prints once, before the first employee of a group.
	''' </summary>
	Private locprivez As Short
	Private locFilial As Short
	Private locTamanho As Short
	Private x As Short
	''' <summary>
	''' Name of the temporary table in the work database, built once in Form_Load as TMP followed by
	''' six digits from Timer6.
	''' </summary>
	Private LocNomeTabela As String = ""
	
	
	Private snpFuncionario As DAORecordset
	Private LocCdContador As Double
	Private snpLotacao As DAORecordset
	Private snpWk As DAORecordset
	''' <summary>
	''' Comma-separated ficha verba codes the report reads; RetiraVerbasDecimoRescisao may replace
	''' some of them with 0 for each employee.
	''' </summary>
	Private LocVerbasFicha As String = ""
	
	''' <summary>
	''' Per-employee sums filled by ImprimeFuncionario and reset for each employee; the ADebito pair
	''' holds rows marked D in inRetificacao, which are subtracted at the end.
	''' </summary>
	Private locVlBase As Decimal
	Private locVlfgts As Decimal
	Private LocvlFgtsTemp As Decimal
	Private locVlBaseDecimo As Decimal
	Private locVlBaseDecimoADebito As Decimal
	Private locVlDecimoADebito As Decimal
	Private locVlDecimo As Decimal
	Private locVlDecimoTemp As Decimal
	
	''' <summary>
	''' T1 totals one calculation-type section inside a lotação group; imprimeTotal prints it and
	''' adds it to T3.
	''' </summary>
	Private locT1Empregados As Short
	Private locT1VlBase As Decimal
	Private locT1Vlfgts As Decimal
	Private locT1VlBaseDecimo As Decimal
	Private locT1VlDecimo As Decimal
	
	Private locT2Empregados As Short
	Private locT2VlBase As Decimal
	Private locT2Vlfgts As Decimal
	Private locT2VlBaseDecimo As Decimal
	Private locT2VlDecimo As Decimal
	
	''' <summary>
	''' T3 totals one lotação group across its type sections, and is added to T4 after the group
	''' total line.
	''' </summary>
	Private locT3Empregados As Short
	Private loct3VlBase As Decimal
	Private locT3Vlfgts As Decimal
	Private locT3VlBaseDecimo As Decimal
	Private locT3VlDecimo As Decimal
	
	''' <summary>
	''' T4 holds the report grand total, printed after the last group.
	''' </summary>
	Private locT4Empregados As Short
	Private loct4VlBase As Decimal
	Private locT4Vlfgts As Decimal
	Private locT4VlBaseDecimo As Decimal
	Private locT4VlDecimo As Decimal
	
	''' <summary>
	''' T5 receives T4 after the grand total line has been printed.
	''' </summary>
	Private locT5Empregados As Short
	Private locT5VlBase As Decimal
	Private locT5vlfgts As Decimal
	Private locT5VlBaseDecimo As Decimal
	Private locT5VlDecimo As Decimal
	''' <summary>
	''' True when the employee was rescinded in the competency month and also has a type 1 ficha row
	''' in that month; it changes which calculation types ImprimeFuncionario reads.
	''' </summary>
	Private LocTemRescisao
	''' <summary>
	''' Set when the HistoricoRescisao row of an employee rescinded in the competency month has
	''' InRecolheGRFP = S; such rows are stored with type 0.
	''' </summary>
	Private locRecolheGrfp As Short
	''' <summary>
	''' Calculation type of the section being printed. Cabecalho2 and imprimeTotal choose their
	''' labels from it: 0 GRRF rescisão, 1 GFIP rescisão, 2 rescisão complementar, 9 folha, 10 folha
	''' complementar.
	''' </summary>
	Private locGrfcant As Short
#End If

Public WithEvents cboSequenciaCalculo As ISUComboBox
Public WithEvents lblSequenciaCalculo As ISULabel
Public WithEvents cboTipoCalculo As ISUComboBox
Public WithEvents chkCompetencia13 As ISUCheckBox
Public WithEvents mskdtCompetencia As ISUMask
Public WithEvents sbbButtonBar As ISUButtonBar
Public WithEvents OptInGeraTrabalhador As ISUOptionButton

Public Sub New(ByVal parForm As ISUForm)
	MyBase.New(parForm)
End Sub

''' <summary>
''' Keeps locTabNiveis in step with the lotação cursor, using the fact that
''' Inicializar_Array_De_Niveis stores the slot index as the level. A deeper lotação opens the next
''' slot. A lotação at the same level with a new code closes the current slot and refills it. A
''' shallower one closes each slot from the current one down to NivelLido. Example: with slots 0 to
''' 3 open and NivelLido = 1, x runs 3, 2, 1; slots 3 and 2 are cleared, slot 1 is refilled from the
''' current row, and locIndNivel becomes 1.
''' </summary>
Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
	
	Dim x As Short
	
	If locTabNiveis(locIndNivel).Nivel < NivelLido Then
		locIndNivel = locIndNivel + 1
		Call Inicializar_Array_De_Niveis(locIndNivel, 0)
	Else
		
		If locTabNiveis(locIndNivel).Nivel = NivelLido Then
			
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then
				' Before the slot is reused, its counters are added to the parent slot so the
				' upper level keeps the running figures.
				locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
				locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
				Call Imprimir_Totais_Por_Nivel(locIndNivel)
				Call Inicializar_Array_De_Niveis(locIndNivel, 0)
			End If
			
		Else
			
			For x = locIndNivel To NivelLido Step - 1
				If x > 0 Then
					locTabNiveis(x - 1).ValAtu = locTabNiveis(x - 1).ValAtu + locTabNiveis(x).ValAtu
					locTabNiveis(x - 1).reglidos = locTabNiveis(x - 1).reglidos + locTabNiveis(x).reglidos
				End If
				Call Imprimir_Totais_Por_Nivel(x)
				If x > NivelLido Then
					Call Inicializar_Array_De_Niveis(x, - 1)
				Else
					Call Inicializar_Array_De_Niveis(x, 0)
				End If
			Next 
			' After the loop x is NivelLido - 1, so locIndNivel lands on NivelLido; a negative x
			' resets it to 0.
			locIndNivel = If(x >= 0, x + 1, 0)
		End If
		
	End If
	
End Sub

''' <summary>
''' Returns the parCampoDescricao column of the first row whose key matches parCodigo and whose
''' cdrelatorio matches parRelatorio. It returns an empty string when no row matches or the query
''' cannot be created. Both codes pass through Val, so a non-numeric code becomes 0.
''' </summary>
Private Function BuscaDescricao2(ByVal parTabela, ByVal parCodigo, ByVal parCampoChave, ByVal parCampoDescricao, ByVal parRelatorio) As String
	
	Dim snpBusca As DAORecordset
	
	BuscaDescricao2 = ""
	
	If supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Val(parCodigo) & " and cdrelatorio = " & Val(parRelatorio), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpBusca) Then
		
		If Not snpBusca.EOF Then
			BuscaDescricao2 = snpBusca.Fields(parCampoDescricao).Value
		End If
		
		snpBusca.Close()
	End If
	
	
End Function

''' <summary>
''' Prints the four-line column heading; the Space(49) and Space(77) gaps place the captions over
''' the four value columns that follow the 63-character name field.
''' </summary>
Private Sub Cabecalho()
	
	#If Not CONTROL_LPD Then
		Call supImprimeLinha(String6(132, "-"), "")
		Call supImprimeLinha("Matric/Contr. Nome Funcionário" & Space(49) & "Base FGTS       FGTS         Base FGTS        FGTS", "")
		Call supImprimeLinha(Space(77) & "Folha/Indeniz Folha/Indeniz   13s/Indeniz   13s/Indeniz", "")
		Call supImprimeLinha(String6(132, "-"), "")
	#End If
	
End Sub

''' <summary>
''' Prints the section title chosen by locGrfcant, with a blank line above and below it.
''' </summary>
Private Sub Cabecalho2()
	
	#If Not CONTROL_LPD Then
		
		
		If locGrfcant = 0 Then
			Call supImprimeLinha("", "")
			locLinhadetalhe.Value = "---- (GRRF) Rescisão "
			Call supImprimeLinha(locLinhadetalhe.Value, "")
			Call supImprimeLinha("", "")
		ElseIf locGrfcant = 1 Then
			Call supImprimeLinha("", "")
			locLinhadetalhe.Value = "---- (GFIP) Rescisão "
			Call supImprimeLinha(locLinhadetalhe.Value, "")
			Call supImprimeLinha("", "")
		Else
			Call supImprimeLinha("", "")
			If locGrfcant = 9 Then
				locLinhadetalhe.Value = "---- (GFIP) Folha    "
			ElseIf locGrfcant = 10 Then
				locLinhadetalhe.Value = "---- (GFIP) Folha Complementar "
			ElseIf locGrfcant = 2 Then
				locLinhadetalhe.Value = "---- (GFIP) Rescisão Complementar "
			End If
			Call supImprimeLinha(locLinhadetalhe.Value, "")
			Call supImprimeLinha("", "")
		End If
	#End If
End Sub

Private Sub carregaTpCalculo()
	
	#If Not CONTROL_LPD Then
		Dim snpTipoCalculo As DAORecordset
		
		cboSequenciaCalculo.Enabled = False
		lblSequenciaCalculo.Enabled = False
		
		cboTipoCalculo.Clear()
		
		glbSQL = "select * from TipoCalculo "
		
		If chkCompetencia13.Value = 1 Then
			glbSQL = glbSQL & " where cdTipoCalculo = 6"
			locTpCalculo = 6
		Else
			locTpCalculo = 0
			cboTipoCalculo.AddItem("00-Todos", - 1)
			glbSQL = glbSQL & " where cdTipoCalculo in(1, 2, 5, 9, 10)"
		End If
		
		glbSQL = glbSQL & " order by cdtipoCalculo "
		
		If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SUTipoSnapShot, glbPlataforma, snpTipoCalculo) Then
			
			' ListIndex is reset so that the check below selects entry 0 of the new list.
			cboTipoCalculo.ListIndex = - 1
			
			Do While Not snpTipoCalculo.EOF
				
				' Items read as a two-digit code, a hyphen and the description; other methods
				' recover the code from the first two characters.
				cboTipoCalculo.AddItem(Format6(snpTipoCalculo.Fields("cdTipoCalculo").Value, "00", 0, 0) & "-" & snpTipoCalculo.Fields("dsTipoCalculo").Value, - 1)
				
				snpTipoCalculo.MoveNext()
			Loop 
			
			snpTipoCalculo.Close()
			
			cboSequenciaCalculo.Clear()
			cboSequenciaCalculo.AddItem("1", - 1)
			cboSequenciaCalculo.ListIndex = 0
			
			If cboTipoCalculo.ListIndex = - 1 Then
				cboTipoCalculo.ListIndex = 0
			End If
			
		End If
	#End If
	
End Sub

''' <summary>
''' Loads the list only when the combo is entered with nothing selected.
''' </summary>
Public Sub cboTipoCalculo_Enter()
	
	#If Not CONTROL_LPD Then
		Try
			If cboTipoCalculo.ListIndex = - 1 Then
				Call carregaTpCalculo()
			End If
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	#End If
	
End Sub

''' <summary>
''' F2 (key code 113) is turned into F4, so the key opens the drop-down list.
''' </summary>
Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
	
	#If Not CONTROL_LPD Then
		Try
			If KeyCode = 113 Then
				SendKeys("{F4}", False)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub

Public Sub cboTipoCalculo_Leave()
	
	#If Not CONTROL_LPD Then
		Try
			If supValidaCampo(cboTipoCalculo) = False Then Exit Sub
			
			cboSequenciaCalculo.Enabled = True
			lblSequenciaCalculo.Enabled = True
			
			If Mid(cboTipoCalculo.Text, 1, 2) <> "10" Then
				cboSequenciaCalculo.Clear()
				cboSequenciaCalculo.AddItem("1", - 1)
				cboSequenciaCalculo.ListIndex = 0
				cboSequenciaCalculo.Enabled = False
				lblSequenciaCalculo.Enabled = False
			Else
				
				cboSequenciaCalculo.Clear()
				
				glbSQL = "Select * from HabilitacaoCalculo"
				' The mask holds mm/yyyy, so the 01/ prefix gives the first day of the month,
				' which is written as a #mm/dd/yyyy# literal.
				glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
				glbSQL = glbSQL & "   and tpCalculo = 10"
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma) Then Exit Sub
				
				If glbSnapShot.EOF Then
					Call supSMsgBox("Não existe Cálculo de Folha Complementar Habilitado.", vbExclamation)
					Call supVoltaCampo(cboTipoCalculo)
					glbSnapShot.Close()
					Exit Sub
				End If
				
				Do While Not glbSnapShot.EOF
					cboSequenciaCalculo.AddItem(glbSnapShot.Fields("sqHabilitacao").Value, - 1)
					glbSnapShot.MoveNext()
				Loop 
				
				glbSnapShot.Close()
				
				cboSequenciaCalculo.ListIndex = 0
				
			End If
			
			locTpCalculo = CShort(Mid(cboTipoCalculo.Text, 1, 2))
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub


	
''' <summary>
''' Toggling the 13th box switches the list between type 6 alone and the regular types, so the list
''' is rebuilt on click and again on leaving the box.
''' </summary>
Public Sub chkCompetencia13_Click()
	
	#If Not CONTROL_LPD Then
		Try
			Call carregaTpCalculo()
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub

Public Sub chkCompetencia13_Leave()
	
	#If Not CONTROL_LPD Then
		Try
			If supValidaCampo(chkCompetencia13) = False Then Exit Sub
			
			Call carregaTpCalculo()
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub

''' <summary>
''' Routes the custom Seleciona button to the selection dialog; other event names are ignored.
''' </summary>
Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
	
	#If Not CONTROL_LPD Then
		Try
			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
		End Try
	#End If
	
End Sub

''' <summary>
''' Runs the whole report. It resets the accumulators and fills the temporary table through
''' ProcessaFuncionarios. It then reads that table back in print order and walks it alongside the
''' Lotacao cursor, printing employees, per-type totals, per-group totals and the grand total. Both
''' toolbar buttons stay disabled until FimRoutine, which also drops the temporary table and the
''' work table.
''' </summary>
Public Sub sbbButtonBar_Imprime()
	
	#If Not CONTROL_LPD Then
		sbbButtonBar.Buttons.Item("Imprime").Enabled = False
		sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
		
		locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0
		locVlBase = 0
		locVlfgts = 0
		LocvlFgtsTemp = 0
		locVlBaseDecimo = 0
		locVlDecimo = 0
		locVlBaseDecimoADebito = 0
		locVlDecimoADebito = 0
		locVlDecimoTemp = 0
		
		locT1VlBase = 0
		locT1Vlfgts = 0
		locT1VlBaseDecimo = 0
		locT1VlDecimo = 0
		locT1Empregados = 0
		
		locT2VlBase = 0
		locT2Vlfgts = 0
		locT2VlBaseDecimo = 0
		locT2VlDecimo = 0
		locT2Empregados = 0
		
		loct3VlBase = 0
		locT3Vlfgts = 0
		locT3VlBaseDecimo = 0
		locT3VlDecimo = 0
		locT3Empregados = 0
		
		loct4VlBase = 0
		locT4Vlfgts = 0
		locT4VlBaseDecimo = 0
		locT4VlDecimo = 0
		locT4Empregados = 0
		
		locT5VlBase = 0
		locT5vlfgts = 0
		locT5VlBaseDecimo = 0
		locT5VlDecimo = 0
		locT5Empregados = 0
		
		' dtAte starts as dtDe plus one month minus one day, and is overwritten below once the
		' competency mode is known.
		dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", - 1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))
		
		LocVerbasFicha = "3180, 1117, 3181, 1118, 1129, 1130, 3164, 3236, 1240, 1237"
		
		If Not CriaTabelaTemp() Then
			Resume Next
		End If
		
		' The table name is fixed for the form instance, so rows left from an earlier run are
		' removed before this run inserts its own.
		glbSQL = "DELETE from " & LocNomeTabela
		Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUTipoSnapShotGrava, glbPlataforma)
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' With no organograma chosen, the main one is used so that the lotação mask and the
		' queries have a value.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then
			dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
		End If
		
		locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))
		
		' Example: totalizing at level 2 with page breaks at level 3 gives a grouping depth of 3,
		' and LocTamanhoMascara becomes the length of a level-3 code.
		locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then
			LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
		End If
		
		locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0
		
		' In 13th mode the range covers the whole year of the competency already held, and the
		' competency moves to its last day. Otherwise the competency is the first of the month
		' typed in the mask, and the range runs to the end of that year.
		If chkCompetencia13.Value Then
			dadosSelecaoFuncionario.dtDe = "01/01/" & Year(locDtCompetencia)
			dadosSelecaoFuncionario.dtAte = "31/12/" & Year(locDtCompetencia)
			locDtCompetencia = dadosSelecaoFuncionario.dtAte
		Else
			locDtCompetencia = "01/" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0)
			dadosSelecaoFuncionario.dtDe = locDtCompetencia
			dadosSelecaoFuncionario.dtAte = "31/12/" & Year(locDtCompetencia)
		End If
		
		Dim TabelaWorkFuncionario As Object = "Funcionario"
		
		' Employee data is read from a per-run work table when the range does not end in the month
		' of glbDtRef, or when cedência, função or the 13th option is selected;
		' subTabWorkFuncionarioSubstituicao later rewrites the query to use that table.
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Or chkCompetencia13.Value Then
			TabelaWorkFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
			Call subTabWorkFuncionarioCriacao(TabelaWorkFuncionario, dadosSelecaoFuncionario, False, False, False)
		End If
		
		' Selects each employee, contract and calculation type that has a ficha row of verba 1013
		' in the chosen period; the extra x column carries the lotação prefix when grouping is on.
		glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario,FichaFinanceira.tpCalculo, "
		glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.DtRescisao,  Funcionario.CdCargo, Funcionario.CdFilial, "
		glbSQL = glbSQL & " Funcionario.dtTransfOrigem, Funcionario.DtTransfDestino "
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & ", substring(Lotacao.cdLotacao, 1, " & LocTamanhoMascara & ") as x "
		End If
		' Verifica qual é o tipo de calculo
		glbSQL = glbSQL & " FROM Funcionario, lotacao, Pessoa,FichaFinanceira "
		glbSQL = glbSQL & " WHERE ((Pessoa.cdPessoa = Funcionario.cdPessoa) "
		glbSQL = glbSQL & " AND (Lotacao.CdLocal = Funcionario.CdLocal)  "
		glbSQL = glbSQL & " AND (Funcionario.CdLocal > 0) "
		' Unless the demitidos-do-mês option is set, employees rescinded on or before the day
		' before dtAte plus one month are left out.
		If Not dadosSelecaoFuncionario.inDemitidosMes Then
			glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
		End If
		glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & "))"
		
		' The competency must fall before the day preceding a destination transfer, and on or
		' after an origin transfer.
		glbSQL = glbSQL & " AND (dtTransfDestino is null or #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# <= dateadd(d,-1,dtTransfDestino))"
		glbSQL = glbSQL & " AND (dtTransfOrigem  is null or #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# >= dtTransfOrigem )"
		glbSQL = glbSQL & " AND (Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND  Funcionario.sqContrato = FichaFinanceira.sqContrato)"
		If locTpCalculo = 0 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(1,2,9,10)) "
		ElseIf locTpCalculo = 9 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(1, 9)) "
		ElseIf locTpCalculo = 10 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
		Else
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
		End If
		If chkCompetencia13.Value = 0 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		Else
			glbSQL = glbSQL & " AND (year(FichaFinanceira.DtCompetencia) = " & Year(locDtCompetencia) & ")"
		End If
		glbSQL = glbSQL & " AND (FichaFinanceira.cdVerba = 1013)"
		
		' The EXISTS clause also requires at least one ficha row with a verba from LocVerbasFicha,
		' for the same period and types.
		glbSQL = glbSQL & " AND EXISTS (select FichaFinanceira.cdmatricula"
		glbSQL = glbSQL & " from fichafinanceira "
		glbSQL = glbSQL & " WHERE (Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND  Funcionario.sqContrato = FichaFinanceira.sqContrato)"
		If locTpCalculo = 0 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(1,2,5,9,10)) "
		ElseIf locTpCalculo = 9 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo in(1, 9)) "
		ElseIf locTpCalculo = 10 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
		Else
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & locTpCalculo & ") "
		End If
		If chkCompetencia13.Value = 0 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		Else
			glbSQL = glbSQL & " AND (year(FichaFinanceira.DtCompetencia) = " & Year(locDtCompetencia) & ")"
		End If
		glbSQL = glbSQL & " AND (FichaFinanceira.cdVerba in(" & LocVerbasFicha & ")))"
		
		glbSQL = glbSQL & funSQLSelecao(TabelaWorkFuncionario, dadosSelecaoFuncionario)
		
		If TabelaWorkFuncionario <> "Funcionario" Then
			glbSQL = subTabWorkFuncionarioSubstituicao(TabelaWorkFuncionario, glbSQL)
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpFuncionario) Then Exit Sub
		
		' The report is started only when some employee qualified; glbSQL is reused to carry the
		' organograma description into the title.
		If Not snpFuncionario.EOF Then
			
			glbSQL = BuscaDescricao("Organograma", CStr(dadosSelecaoFuncionario.cdOrganograma), "cdOrganograma", "dsOrganograma", "")
			
			glbItemSelect = "DEMONSTRATIVO FGTS (SEFIP)    -    " & dadosSelecaoFuncionario.cdOrganograma & "-" & Trim(glbSQL)
			Call supParametrosConfiguracaoRelatorio("C", 0, "Dfgts@@@.rel", 0, - 1, 1)
			frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
			If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & Format6(mskdtCompetencia.Text, "00/0000", 0, 0) & "@><@ @>", Nothing) Then GoTo FimRoutine
			
			' Copies the employees into the temporary table; nothing is printed at this point.
			Call ProcessaFuncionarios(- 1)
		End If
		
		Call snpFuncionario.Close()
		
		If glbRelatorioCancelado Then GoTo FimRoutine
		
		' Print order is lotação prefix (when grouping), then calculation type, then name or
		' matrícula as chosen in the dialog. Sorting by type within a lotação is what lets a type
		' change trigger a section total.
		glbSQL = "SELECT distinct * FROM " & LocNomeTabela & " ORDER BY "
		
		If locNivelCabecalho > 0 Then
			glbSQL = glbSQL & "cdlotacao, tpCalculo, "
		Else
			glbSQL = glbSQL & "tpCalculo, "
		End If
		
		If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
			glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
		Else
			glbSQL = glbSQL & " cdmatricula, SqContrato"
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, SUTipoSnapShot, glbPlataforma, snpRelatorio) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		If snpRelatorio.EOF Then
			Call supSMsgBox("Não há dados para impressão do relatório!", vbExclamation)
		Else
			
			' Seeds the current section with the first row's type, so the first Cabecalho2 title
			' matches it.
			locGrfcant = snpRelatorio.Fields("tpCalculo").Value
			locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
			LocTamanhoMascara = 0
			If locNivelCabecalho > 0 Then
				LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
			End If
			
			
			
			' The break cursor reads only lotações down to the grouping depth, in code order,
			' which matches the order of the lotação prefixes in the temporary table.
			glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
			
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & locNivelCabecalho
			End If
			
			glbSQL = glbSQL & " order by Lotacao.CdLotacao"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpControleQuebra) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			If snpControleQuebra.EOF Then
				Call snpControleQuebra.Close()
				Call supSMsgBox("Não há Lotações para Classificação!", vbExclamation)
			Else
				
				Call Cabecalho()
				
				Call Cabecalho2()
				
				If locNivelCabecalho > 0 Then
					' Slots run from 0 to the grouping depth; with no grouping, two slots are
					' still made.
					VB6ArrayMethods.Redim6(locTabNiveis, 0, locNivelCabecalho)
				Else
					VB6ArrayMethods.Redim6(locTabNiveis, 0, 1)
				End If
				
				' Slot 0 is the Total Geral root that the deeper slots roll into.
				locTabNiveis(0).Nivel = 0
				locTabNiveis(0).cdLotacao = ""
				locTabNiveis(0).nome = "Total Geral"
				locTabNiveis(0).ValAtu = 0
				locTabNiveis(0).reglidos = 0
				
				locIndNivel = 0
				LocCdContador = 0
				
				' Opens the slot for the first lotação before any employee is printed.
				Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
				
				If glbRelatorioCancelado Then GoTo FimRoutine
				
				Do Until snpRelatorio.EOF
					
					' Advances the lotação cursor until its code prefix matches the current
					' employee's, opening and closing slots on the way. With no grouping the
					' condition is true at once and the cursor does not move.
					Do Until Left(snpControleQuebra.Fields("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio.Fields("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
						
						Call snpControleQuebra.MoveNext()
						
						Call Analisar_Quebra_De_Nivel(snpControleQuebra.Fields("nrNivel").Value)
						
					Loop 
					
					' A page break flagged by Imprimir_Totais_Por_Nivel is emitted here as a form
					' feed, Chr(12), and the heading is forced for the new page.
					If locNivelCabecalho > 0 Then
						If locSaltarDePagina Then
							Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
							glbSaltouPagina = True
							locSaltarDePagina = False
							locImprimeCabecalho = True
						End If
					End If
					
					locprivez = 0
					
					' Prints each employee of the current lotação prefix. With no grouping the
					' loop ends only at the end of the data, so the outer loop runs once.
					Do While Left(snpControleQuebra.Fields("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio.Fields("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
						
						If glbRelatorioCancelado = True Then Exit Do
						
						' After a page break or a forced heading the lotação names are printed
						' again; otherwise locprivez lets them print once per group.
						If glbSaltouPagina Or locImprimeCabecalho Then
							locImprimeCabecalho = False
							If glbSaltouPagina = True Then
								glbSaltouPagina = False
								Call supImprimeLinha("", "")
							End If
							Call ImprimeNomeLotacoes(locNivelCabecalho)
							locprivez = True
							
						Else
							If Not locprivez Then
								locprivez = True
								Call ImprimeNomeLotacoes(locNivelCabecalho)
							End If
						End If
						
						' A type change inside the group closes the previous section's T1 total
						' and opens a titled section for the new type.
						If locGrfcant <> snpRelatorio.Fields("tpCalculo").Value Then
							Call imprimeTotal()
							
							locGrfcant = snpRelatorio.Fields("tpCalculo").Value
							Call Cabecalho2()
							
						End If
						
						Call ImprimeFuncionario()
						
						Call snpRelatorio.MoveNext()
						If snpRelatorio.EOF Then Exit Do
					Loop 
					
					' Closes the last section, prints the group line built from T3, and then rolls
					' T3 into T4.
					Call imprimeTotal()
					
					' Emits a form feed when fewer than two lines remain, so the blank line and
					' the total line fall on the same page.
					If glbLinhasRestantes < 2 Then
						Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
					End If
					Call supImprimeLinha("", "")
					
					' Counts are right-aligned in 6 characters and values in 12; for example,
					' 1234.5 formats to 1,234.50, which is eight characters, so four spaces are
					' added in front.
					glbSQL = "Total Geral (GRRF + GFIP).............: " & String6(6 - Len6(Format6(locT3Empregados, "##,##0", 0, 0)), " ") & Format6(locT3Empregados, "##,##0", 0, 0) & Space(30)
					glbSQL = glbSQL & "  " & String6(12 - Len6(Format6(loct3VlBase, "#####,##0.00", 0, 0)), " ") & Format6(loct3VlBase, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT3Vlfgts, "#####,##0.00", 0, 0)), " ") & Format6(locT3Vlfgts, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT3VlBaseDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT3VlBaseDecimo, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT3VlDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT3VlDecimo, "#####,##0.00", 0, 0)
					locLinhadetalhe.Value = glbSQL
					Call supImprimeLinha(locLinhadetalhe.Value, "")
					
					locT4Empregados = locT4Empregados + locT3Empregados
					loct4VlBase = loct4VlBase + loct3VlBase
					locT4Vlfgts = locT4Vlfgts + locT3Vlfgts
					locT4VlBaseDecimo = locT4VlBaseDecimo + locT3VlBaseDecimo
					locT4VlDecimo = locT4VlDecimo + locT3VlDecimo
					
					loct3VlBase = 0
					locT3Vlfgts = 0
					locT3VlBaseDecimo = 0
					locT3VlDecimo = 0
					locT3Empregados = 0
					
				Loop 
				
				' When page breaks are configured the grand total starts on a new page; it also
				' does when fewer than five lines remain.
				If dadosSelecaoFuncionario.nrNivelSaltoPagina > 0 Then
					Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
				End If
				
				If glbLinhasRestantes < 5 Then
					Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
				End If
				
				Call supImprimeLinha(String6(132, "-"), "")
				
				glbSQL = "Total Geral...........................: " & String6(6 - Len6(Format6(locT4Empregados, "##,##0", 0, 0)), " ") & Format6(locT4Empregados, "##,##0", 0, 0) & Space(30)
				glbSQL = glbSQL & "  " & String6(12 - Len6(Format6(loct4VlBase, "#####,##0.00", 0, 0)), " ") & Format6(loct4VlBase, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT4Vlfgts, "#####,##0.00", 0, 0)), " ") & Format6(locT4Vlfgts, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT4VlBaseDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT4VlBaseDecimo, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT4VlDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT4VlDecimo, "#####,##0.00", 0, 0)
				locLinhadetalhe.Value = glbSQL
				Call supImprimeLinha(locLinhadetalhe.Value, "")
				
				Call supImprimeLinha(String6(132, "-"), "")
				
				locT5Empregados = locT5Empregados + locT4Empregados
				locT5VlBase = locT5VlBase + loct4VlBase
				locT5vlfgts = locT5vlfgts + locT4Vlfgts
				locT5VlBaseDecimo = locT5VlBaseDecimo + locT4VlBaseDecimo
				locT5VlDecimo = locT5VlDecimo + locT4VlDecimo
				Call supFinalizaRelatorio(Nothing)
				
			End If
			
		End If
' Cleanup for the paths that jump or fall through to FimRoutine, including cancellation; errors
' are ignored so that each step is still attempted.
FimRoutine: 
		On Error Resume Next
		
		snpRelatorio.Close()
		Call ExcluiTabelaTemp()
		
		If TabelaWorkFuncionario <> "Funcionario" Then
			Call subTabWorkFuncionarioDelecao(TabelaWorkFuncionario)
		End If
		
		sbbButtonBar.Buttons.Item("Imprime").Enabled = True
		sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
		
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Call supVoltaCampo(Form)
	#End If
	
End Sub

''' <summary>
''' Resets the form to regular mode: 13th unchecked, the trabalhador option on, the competency mask
''' disabled and showing dtDe, the type list rebuilt, and focus on cboTipoCalculo.
''' </summary>
Public Sub sbbButtonBar_Limpa()
	
	#If Not CONTROL_LPD Then
		On Error Resume Next
		
		Call LimpaFormNovo(Form)
		chkCompetencia13.Value = 0
		OptInGeraTrabalhador.Value = True
		mskdtCompetencia.Enabled = False
		mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
		
		Call carregaTpCalculo()
		
		Call supVoltaCampo(cboTipoCalculo)
		
	#End If
	
End Sub

''' <summary>
''' Opens the selection dialog with the demitidos and função options shown and the date range
''' hidden. Afterwards the competency fields follow the chosen dtDe, and dtAte becomes dtDe plus one
''' month minus one day, which is the month's last day when dtDe is the first.
''' </summary>
Private Sub cmdSeleciona_Click()
	
	#If Not CONTROL_LPD Then
		Try
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			
			dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
			
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			locDtCompetencia = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
			mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
			
			dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", - 1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub

''' <summary>
''' Creates the temporary table in the work database and returns -1 on success. Any path that
''' reaches TrataErro returns False unless the error number is 3010. So a failed create that raises
''' no error also returns False, while error 3010 keeps -1.
''' </summary>
Private Function CriaTabelaTemp() As Short
	
	#If Not CONTROL_LPD Then
		' Cria Tabela temporária
		CriaTabelaTemp = - 1
		On Error GoTo TrataErro
		
		glbSQL = "CREATE TABLE [dbo].[" & LocNomeTabela & "] ("
		glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NULL ,"
		glbSQL = glbSQL & "[tpCalculo] [smallint] NOT NULL ,"
		glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
		glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
		glbSQL = glbSQL & "[DtRescisao] [datetime] NULL ,"
		glbSQL = glbSQL & "[dtTransfdestino] [datetime] NULL ,"
		glbSQL = glbSQL & "[dtTransfOrigem] [datetime] NULL ,"
		glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NULL ,"
		glbSQL = glbSQL & "[CdPessoa] [float] NOT NULL)"
		
		If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUTipoSnapShotGrava, glbPlataforma) Then Exit Function
		
TrataErro: 
		
		If Err.Number <> 3010 Then CriaTabelaTemp = False
		
	#End If
	
End Function


''' <summary>
''' Drops the temporary table at the end of a print run; the result of the call is not checked.
''' </summary>
Private Sub ExcluiTabelaTemp()
	
	#If Not CONTROL_LPD Then
		glbSQL = "Drop Table " & LocNomeTabela
		If supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUTipoSnapShotGrava, glbPlataforma) Then Exit Sub
		
	#End If
	
End Sub

''' <summary>
''' Reads the filial from the first Empresa row and sets the competency and the selection range to
''' the month of glbDtRef. It then fixes the temporary table name for this form instance and loads
''' the type list.
''' </summary>
Public Sub Form_Load()
	
	#If Not CONTROL_LPD Then
		Try
			Call ajustaPropriedadesPadrao(Form)
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			glbSQL = "Select TOP 1 * from Empresa"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpEmpresa) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			locFilial = snpEmpresa.Fields("cdFilial").Value
			
			dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", - 1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
			
			dadosSelecaoFuncionario.dtDe = glbDtRef
			locDtCompetencia = Format6(CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)
			mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
			
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
			
			' Timer6 gives the seconds since midnight, formatted to six digits; every print run of
			' this form reuses this one name.
			LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
			
			Call carregaTpCalculo()
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	#End If
	
End Sub

''' <summary>
''' Computes and prints one line for the current snpRelatorio row, then adds it to T1. It returns
''' early, without printing or counting the employee, when a transfer record rules out the period or
''' a query cannot be created. The values come from this employee's ficha rows for the report
''' verbas, the row's calculation types and the chosen sequence. They are summed into eight fields
''' and then netted.
''' </summary>
Private Sub ImprimeFuncionario()
	
	
	#If Not CONTROL_LPD Then
		
		Dim pesqverba As String = ""
		LocTemRescisao = False
		
		If IsNull(snpRelatorio.Fields("dtTransfdestino").Value) And IsNull(snpRelatorio.Fields("dtTransfOrigem").Value) Then
			
			' Se o Funcionarios teve Transferencia durante o mes, então verifica se existe processamento na
			' Empresa Origem.
			glbSQL = "SELECT  DtTransferencia, inTransferencia, InServico "
			glbSQL = glbSQL & " FROM HistoricoLotacao "
			glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpRelatorio.Fields("cdMatricula").Value
			glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpRelatorio.Fields("Sqcontrato").Value
			glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(dadosSelecaoFuncionario.dtDe))
			glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
			glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpWork) Then Exit Sub
			
			Do While Not snpWork.EOF
				' Records with InServico A are ignored; a D record dated before dtDe, or an O
				' record dated after it, drops the employee from the report.
				If snpWork.Fields("InServico").Value <> "A" Then
					If snpWork.Fields("inTransferencia").Value = "D" Then
						' Processamento Normal
						If CDate6(dadosSelecaoFuncionario.dtDe) > CDate6(snpWork.Fields("DtTransferencia").Value) Then
							snpWork.Close()
							Exit Sub
						End If
					ElseIf snpWork.Fields("inTransferencia").Value = "O" Then 
						If CDate6(dadosSelecaoFuncionario.dtDe) < CDate6(snpWork.Fields("DtTransferencia").Value) Then
							snpWork.Close()
							Exit Sub
						End If
					End If
				End If
				snpWork.MoveNext()
			Loop 
			snpWork.Close()
			
		End If
		
		' Except for type 10, a rescission in the competency month counts only when the employee
		' also has a type 1 ficha row in that month.
		If (locTpCalculo <> 10) AndAlso (Not IsNullOrZero(snpRelatorio.Fields("dtRescisao").Value)) Then
			If Year(snpRelatorio.Fields("dtRescisao").Value) = Year(locDtCompetencia) And Month(snpRelatorio.Fields("dtRescisao").Value) = Month(locDtCompetencia) Then
				pesqverba = "Select top 1 FichaFinanceira.cdVerba "
				pesqverba = pesqverba & " from FichaFinanceira where cdMatricula = " & snpRelatorio.Fields("cdMatricula").Value
				pesqverba = pesqverba & " AND sqContrato = " & snpRelatorio.Fields("Sqcontrato").Value
				pesqverba = pesqverba & " AND   tpCalculo = 1 "
				pesqverba = pesqverba & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/01/yyyy", 0, 0) & "#"
				
				If Not supCreateRecordset(pesqverba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpWork) Then Exit Sub
				
				If Not snpWork.EOF Then
					LocTemRescisao = True
				End If
				
				snpWork.Close()
				
			End If
		End If
		
		Dim locTerceirodebitoxVlBase As Boolean = False
		Dim locTerceirodebitoxVlfgts As Boolean = False
		Dim locTerceirodebitoxVlBaseDecimo As Boolean = False
		Dim locTerceirodebitoxVlDecimo As Boolean = False
		Dim locFolhaFgtsTemp As Boolean = False
		Dim locFolhaDecimoTemp As Boolean = False
		Dim locFolhaFgts As Boolean = False
		Dim locFolhaDecimo As Boolean = False
		Dim locRescFgts As Boolean = False
		Dim locRescDecimo As Boolean = False
		
		locVlBase = 0
		locVlfgts = 0
		LocvlFgtsTemp = 0
		locVlBaseDecimo = 0
		locVlDecimo = 0
		locVlDecimoTemp = 0
		locVlBaseDecimoADebito = 0
		locVlDecimoADebito = 0
		
		' Verba list for this employee, with the 13th codes replaced by 0 when the rescission and
		' the 13th payment fall in different months.
		Dim pTemDecimoRescisao As String = RetiraVerbasDecimoRescisao(snpRelatorio.Fields("cdMatricula").Value, snpRelatorio.Fields("Sqcontrato").Value, LocVerbasFicha, locDtCompetencia, snpRelatorio.Fields("dtRescisao").Value)
		
		pesqverba = "Select Fichafinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.inRetificacao, "
		pesqverba = pesqverba & " Verba.TpCategoria , FichaFinanceira.tpCalculo "
		pesqverba = pesqverba & " from FichaFinanceira, verba where ((cdMatricula = " & snpRelatorio.Fields("cdMatricula").Value
		pesqverba = pesqverba & " AND sqContrato = " & snpRelatorio.Fields("Sqcontrato").Value
		pesqverba = pesqverba & ") AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		
		Dim locTpcalculos As String = ""
		' A type 0 row reads each type listed in cboTipoCalculo, dropping 09 when LocTemRescisao
		' is set. For example, the regular list gives 00,01,02,05,09,10, or 00,01,02,05,10 with a
		' rescission.
		If Val(snpRelatorio.Fields("tpCalculo").Value) = 0 Then
			locTpcalculos = ""
			For x As Short = 0 To cboTipoCalculo.ListCount - 1
				If Not (Format6(Left(cboTipoCalculo.List(x), 2), "00", 0, 0) = "09" And LocTemRescisao = True) Then
					If x > 0 Then
						locTpcalculos = locTpcalculos & ","
					End If
					locTpcalculos = locTpcalculos & Format6(Left(cboTipoCalculo.List(x), 2), "00", 0, 0)
				End If
			Next 
			pesqverba = pesqverba & " AND   (tpCalculo in (" & locTpcalculos & ")"
		Else
			pesqverba = pesqverba & " AND   (tpCalculo = " & snpRelatorio.Fields("tpCalculo").Value
		End If
		
		' With a rescission in the competency month, type 6 rows are read as well; a type 9 row
		' also reads type 5.
		If LocTemRescisao = True Then
			If Format6(snpRelatorio.Fields("dtRescisao").Value, "YYYYMM", 0, 0) = Format6(locDtCompetencia, "YYYYMM", 0, 0) Then
				pesqverba = pesqverba & "  or tpCalculo = 6 "
			End If
		End If
		If snpRelatorio.Fields("tpCalculo").Value = 9 Then
			pesqverba = pesqverba & "  or tpCalculo = 5 "
		End If
		pesqverba = pesqverba & " ) "
		
		' Only rows of the sequence chosen in cboSequenciaCalculo are read; this is 1 unless type
		' 10 was picked.
		pesqverba = pesqverba & " AND sqHabilitacao = " & Val(cboSequenciaCalculo.Text)
		
		If chkCompetencia13.Value = 0 Then
			pesqverba = pesqverba & " AND (FichaFinanceira.dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		Else
			pesqverba = pesqverba & " AND (year(FichaFinanceira.DtCompetencia) = " & Year(locDtCompetencia) & ")"
		End If
		pesqverba = pesqverba & " AND (FichaFinanceira.cdVerba in(" & pTemDecimoRescisao & ")))"
		
		' Sorting by type puts type 5 rows before type 9 rows, which the per-verba flags below
		' rely on.
		pesqverba = pesqverba & " ORDER BY FichaFinanceira.tpCalculo "
		
		If Not supCreateRecordset(pesqverba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma, snpFicha) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' Each verba feeds one sum. When the selected type is 9, the first type 5 row of a verba
		' sets that verba's flag, and later type 9 rows of the same verba are skipped. For
		' example, verba 3180 with a type 5 row of 100 and a type 9 row of 120 adds only 100.
		' Verbas 3180, 3164, 1117, 1240, 3236 and 1237 count only when the 13th box is unchecked.
		Do While Not snpFicha.EOF
			
			
			' FGTS Folha
			If (snpFicha.Fields("cdVerba").Value = 3180 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locTerceirodebitoxVlBase And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlBase = locVlBase + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locTerceirodebitoxVlBase = True
					End If
				End If
			End If
			If (snpFicha.Fields("cdVerba").Value = 3164 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locFolhaFgtsTemp And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlBase = locVlBase + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locFolhaFgtsTemp = True
					End If
				End If
			End If
			If (snpFicha.Fields("cdVerba").Value = 1117 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locTerceirodebitoxVlfgts And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlfgts = locVlfgts + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locTerceirodebitoxVlfgts = True
					End If
				End If
			End If
			
			If (snpFicha.Fields("cdVerba").Value = 1240 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locRescFgts And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlfgts = locVlfgts + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locRescFgts = True
					End If
				End If
			End If
			
			If snpFicha.Fields("cdVerba").Value = 3181 Then
				If Not (locTpCalculo = 9 And locTerceirodebitoxVlBaseDecimo And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					' Rows marked D in inRetificacao go to the ADebito sum and are subtracted
					' after the loop.
					If snpFicha.Fields("inRetificacao").Value = "D" Then
						locVlBaseDecimoADebito = locVlBaseDecimoADebito + snpFicha.Fields("vlMensal").Value
					Else
						locVlBaseDecimo = locVlBaseDecimo + snpFicha.Fields("vlMensal").Value
					End If
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locTerceirodebitoxVlBaseDecimo = True
					End If
				End If
			End If
			
			If (snpFicha.Fields("cdVerba").Value = 3236 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locFolhaDecimoTemp And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlBaseDecimo = locVlBaseDecimo + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locFolhaDecimoTemp = True
					End If
				End If
			End If
			
			If snpFicha.Fields("cdVerba").Value = 1118 Then
				If Not (locTpCalculo = 9 And locTerceirodebitoxVlDecimo And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					If snpFicha.Fields("inRetificacao").Value = "D" Then
						locVlDecimoADebito = locVlDecimoADebito + snpFicha.Fields("vlMensal").Value
					Else
						locVlDecimo = locVlDecimo + snpFicha.Fields("vlMensal").Value
					End If
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locTerceirodebitoxVlDecimo = True
					End If
				End If
			End If
			
			If (snpFicha.Fields("cdVerba").Value = 1237 And chkCompetencia13.Value = 0) Then
				If Not (locTpCalculo = 9 And locRescDecimo And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlDecimo = locVlDecimo + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locRescDecimo = True
					End If
				End If
			End If
			
			' 1129 and 1130 are kept in separate sums and added to the FGTS and 13th FGTS columns
			' when printing and totalling.
			If snpFicha.Fields("cdVerba").Value = 1129 Then
				If Not (locTpCalculo = 9 And locFolhaFgts And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					LocvlFgtsTemp = LocvlFgtsTemp + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locFolhaFgts = True
					End If
				End If
			End If
			
			If snpFicha.Fields("cdVerba").Value = 1130 Then
				If Not (locTpCalculo = 9 And locFolhaDecimo And snpFicha.Fields("tpCalculo").Value = locTpCalculo) Then
					locVlDecimoTemp = locVlDecimoTemp + snpFicha.Fields("vlMensal").Value
					If snpFicha.Fields("tpCalculo").Value = 5 Then
						locFolhaDecimo = True
					End If
				End If
			End If
			snpFicha.MoveNext()
		Loop 
		
		snpFicha.Close()
		
		' Nets the 13th values. For example, 1118 rows of 50 and 10 (the 10 marked D) plus a 1130
		' row of 5 give a 13th FGTS column of 50 - 10 + 5 = 45.
		locVlBaseDecimo = locVlBaseDecimo - locVlBaseDecimoADebito
		locVlDecimo = locVlDecimo - locVlDecimoADebito
		
		If dadosSelecaoFuncionario.inAnalitico Then
			' Matrícula and contract are right-aligned in an 11-character field. For 12345-6/1,
			' nine characters, locTamanho is 3 and the text fills positions 3 to 11. A
			' 12-character value starts at 1, and the Mid statement keeps only its first 11
			' characters.
			glbSQL = String6(11, " ")
			glbItemSelect = Format6(snpRelatorio.Fields("cdMatricula").Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio.Fields("Sqcontrato").Value, "##", 0, 0)
			locTamanho = 12 - Len6(glbItemSelect)
			If locTamanho = 0 Then
				locTamanho = 1
			End If
			Mid(glbSQL, locTamanho) = glbItemSelect
			' The name is cut or padded to 63 characters, followed by four right-aligned 12-wide
			' columns: base, FGTS plus 1129, 13th base, and 13th FGTS plus 1130.
			locLinhadetalhe.Value = glbSQL & "  " & Mid(snpRelatorio.Fields("nmFuncionario").Value, 1, 63) & Space(63 - Len6(Mid(snpRelatorio.Fields("nmFuncionario").Value, 1, 63))) & "  " & String6(12 - Len6(Format6(locVlBase, "#####,##0.00", 0, 0)), " ") & Format6(locVlBase, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locVlfgts + LocvlFgtsTemp, "#####,##0.00", 0, 0)), " ") & Format6(locVlfgts + LocvlFgtsTemp, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locVlBaseDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locVlBaseDecimo, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locVlDecimo + locVlDecimoTemp, "#####,##0.00", 0, 0)), " ") & Format6(locVlDecimo + locVlDecimoTemp, "#####,##0.00", 0, 0)
			Call supImprimeLinha(locLinhadetalhe.Value, "")
		End If
		
		' The employee is totalled even when the analytic line is not printed, so a non-analytic
		' report still carries the totals.
		locT1Empregados = locT1Empregados + 1
		locT1VlBase = locT1VlBase + locVlBase
		locT1Vlfgts = locT1Vlfgts + (locVlfgts + LocvlFgtsTemp)
		locT1VlBaseDecimo = locT1VlBaseDecimo + locVlBaseDecimo
		locT1VlDecimo = locT1VlDecimo + (locVlDecimo + locVlDecimoTemp)
		
#End If
	
End Sub

'Retorna as verbas de Decimo se não for rescisão
Private Function RetiraVerbasDecimoRescisao(ByVal pCdMatricula As Long, ByVal pSqContrato As Integer, ByVal pVerbasFicha As String, ByVal pDataCompet As String, ByVal pDataResc As String) As String
	
	' Reads matrícula and contract from the current snpRelatorio row rather than from pCdMatricula
	' and pSqContrato. When pDataResc is a date and the 13th payment date from BuscaDataPagto13GPS
	' is a date in another month, each 13th code in the list is replaced by 0; for example, 3180,
	' 1117, 3181, 1118 becomes 3180, 1117, 0, 0. Otherwise the list comes back unchanged.
	Dim pDataPagtoDecimo As String
	Dim pTemRescisaoDec As String = pVerbasFicha
	If IsDate(pDataResc) Then
		pDataPagtoDecimo = BuscaDataPagto13GPS(snpRelatorio.Fields("cdMatricula").Value, snpRelatorio.Fields("Sqcontrato").Value, pDataCompet, True)
		If Format6(pDataResc, "YYYYMM", 0, 0) <> Format6(pDataPagtoDecimo, "YYYYMM", 0, 0) And IsDate(pDataPagtoDecimo) Then
			'Tirar verbas de decimo.
			pTemRescisaoDec = Replace(pTemRescisaoDec, "3181", "0")
			pTemRescisaoDec = Replace(pTemRescisaoDec, "1118", "0")
			pTemRescisaoDec = Replace(pTemRescisaoDec, "1130", "0")
			pTemRescisaoDec = Replace(pTemRescisaoDec, "3236", "0")
			pTemRescisaoDec = Replace(pTemRescisaoDec, "1237", "0")
		End If
	End If
	Return pTemRescisaoDec
End Function

''' <summary>
''' Prints the names held in slots 1 to parNivel, each indented by its level in spaces. In analytic
''' reports without page breaks, a separator line comes first once a group has been totalled into
''' T4.
''' </summary>
Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
	
	#If Not CONTROL_LPD Then
		If (dadosSelecaoFuncionario.nrNivelSaltoPagina = 0 And dadosSelecaoFuncionario.inAnalitico) AndAlso locT4Empregados > 0 Then
			Call supImprimeLinha(String6(132, "-"), "")
		End If
		
		For locContador = 1 To parNivel
			glbSQL = String6(locTabNiveis(locContador).Nivel, " ") & locTabNiveis(locContador).nome
			Call supImprimeLinha(glbSQL, "<N>")
		Next 
	#End If
	
End Sub

''' <summary>
''' Does nothing while T1 is empty. Otherwise it underlines the four value columns and prints the
''' label chosen by locGrfcant with the T1 count and values. It then adds T1 into T3 and clears T1.
''' </summary>
Private Sub imprimeTotal()
	
	' Imprimir Total
	#If Not CONTROL_LPD Then
		If locT1Empregados <> 0 Then
			If glbLinhasRestantes < 2 Then
				Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
			End If
			
			locLinhadetalhe.Value = Space(13) & Space(63) & "  " & String6(12, "-") & "  " & String6(12, "-") & "  " & String6(12, "-") & "  " & String6(12, "-")
			Call supImprimeLinha(locLinhadetalhe.Value, "")
			
			locLinhadetalhe.Value = ""
			If locGrfcant = 0 Then
				glbSQL = "             Total (GRRF) Rescisão....: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
			Else
				If locGrfcant = 1 Then
					glbSQL = "             Total (GFIP) Rescisão....: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
				ElseIf locGrfcant = 9 Then
					glbSQL = "             Total (GFIP) Folha.......: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
				ElseIf locGrfcant = 2 Then
					glbSQL = "             Total (GFIP) Rescisão Complementar.......: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
				Else
					glbSQL = "             Total (GFIP) Folha Complementar.......: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
				End If
				' The short labels with count and padding come to exactly 76 characters, and the
				' longer complementar labels are cut to 76. For example, 56 + 6 + 30 = 92
				' characters lose 16 trailing spaces, so the values stay aligned.
				glbSQL = Left(glbSQL, 76)
			End If
			glbSQL = glbSQL & "  " & String6(12 - Len6(Format6(locT1VlBase, "#####,##0.00", 0, 0)), " ") & Format6(locT1VlBase, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT1Vlfgts, "#####,##0.00", 0, 0)), " ") & Format6(locT1Vlfgts, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT1VlBaseDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT1VlBaseDecimo, "#####,##0.00", 0, 0) & "  " & String6(12 - Len6(Format6(locT1VlDecimo, "#####,##0.00", 0, 0)), " ") & Format6(locT1VlDecimo, "#####,##0.00", 0, 0)
			locLinhadetalhe.Value = glbSQL
			Call supImprimeLinha(locLinhadetalhe.Value, "")
			
			locT3Empregados = locT3Empregados + locT1Empregados
			loct3VlBase = loct3VlBase + locT1VlBase
			locT3Vlfgts = locT3Vlfgts + locT1Vlfgts
			locT3VlBaseDecimo = locT3VlBaseDecimo + locT1VlBaseDecimo
			locT3VlDecimo = locT3VlDecimo + locT1VlDecimo
			
			locT1VlBase = 0
			locT1Vlfgts = 0
			locT1VlBaseDecimo = 0
			locT1VlDecimo = 0
			locT1Empregados = 0
		End If
	#End If
	
End Sub

''' <summary>
''' Prints nothing itself. For a closing level within the totalization depth, and once T4 has
''' counted employees, it flags a page break when the current lotação level is within the page-break
''' depth and no page was just broken. It also forces the heading for the next group.
''' </summary>
Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
	
	#If Not CONTROL_LPD Then
		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			If locT4Empregados Then
				
				If snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
					locSaltarDePagina = - 1
				End If
				locImprimeCabecalho = True
				If locImprimeTotal Then locImprimeTotal = False
			End If
		End If
		
	#End If
	
End Sub

''' <summary>
''' A nonzero ZeraNivel blanks the slot. Zero fills it from the current snpControleQuebra row, using
''' the slot index as the level and a name made of the masked code, a hyphen and nmLotacao. Either
''' way the slot's counters restart at zero.
''' </summary>
Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
	
	#If Not CONTROL_LPD Then
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra.Fields("cdLotacao").Value
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra.Fields("cdLotacao").Value, locMascara) & "-" & snpControleQuebra.Fields("nmLotacao").Value
		End If
		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0
		
	#End If
	
End Sub

''' <summary>
''' Walks snpFuncionario from the start and inserts one temporary-table row each time the matrícula,
''' or the contract plus type, changes. For example, contract 1 with type 9 gives key 10, and a
''' following row with the same matrícula and key 10 is skipped. Each row yields to the UI and stops
''' on cancellation; a failed HistoricoRescisao query ends the walk.
''' </summary>
Private Sub ProcessaFuncionarios(ByVal parTodos As Short)
	
	#If Not CONTROL_LPD Then
		LocCdContador = 1
		locMatriculaAnt = 0
		locSeqAnt = 0
		Call snpFuncionario.MoveFirst()
		
		Do While Not snpFuncionario.EOF
			
			DoEvents6()
			If glbRelatorioCancelado Then
				Exit Do
			End If
			
			If Not (snpFuncionario.Fields("cdMatricula").Value = locMatriculaAnt And (snpFuncionario.Fields("Sqcontrato").Value + snpFuncionario.Fields("tpCalculo").Value) = locSeqAnt) Then
				locMatriculaAnt = CDbl(snpFuncionario.Fields("cdMatricula").Value)
				locSeqAnt = snpFuncionario.Fields("Sqcontrato").Value + snpFuncionario.Fields("tpCalculo").Value
				
				' Reset for each new key, and set only for a rescission in the competency month
				' whose HistoricoRescisao row says S.
				locRecolheGrfp = 0
				If Not IsNullOrZero(snpFuncionario.Fields("dtRescisao").Value) Then
					If Year(snpFuncionario.Fields("dtRescisao").Value) = Year(locDtCompetencia) And Month(snpFuncionario.Fields("dtRescisao").Value) = Month(locDtCompetencia) Then
						glbSQL = "Select inRecolheGrfp from HistoricoRescisao "
						glbSQL = glbSQL & " where cdMatricula = " & snpFuncionario.Fields("cdMatricula").Value
						glbSQL = glbSQL & " and SqContrato = " & snpFuncionario.Fields("Sqcontrato").Value
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUTipoSnapShot, glbPlataforma) Then Exit Do
						If Not glbSnapShot.EOF Then
							If glbSnapShot.Fields("InRecolheGRFP").Value = "S" Then
								locRecolheGrfp = True
							End If
						End If
					End If
				End If
				
				glbSQL = "INSERT INTO " & LocNomeTabela & " ("
				glbSQL = glbSQL & "cdLotacao, "
				glbSQL = glbSQL & "tpCalculo, "
				glbSQL = glbSQL & "cdMatricula, "
				glbSQL = glbSQL & "sqContrato, "
				glbSQL = glbSQL & "DtRescisao, "
				glbSQL = glbSQL & "dtTransfOrigem, "
				glbSQL = glbSQL & "dtTransfdestino, "
				glbSQL = glbSQL & "nmFuncionario, "
				glbSQL = glbSQL & "CdPessoa) "
				glbSQL = glbSQL & "VALUES ("
				' With grouping, only the LocTamanhoMascara-character lotação prefix is stored, so
				' the employees of a group sort together; quotes are doubled inside the string
				' literal.
				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & """" & supDuplicaAspas(Left(snpFuncionario.Fields("cdLotacao").Value, LocTamanhoMascara)) & """"
				Else
					glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario.Fields("cdLotacao").Value) & """"
				End If
				
				' A rescission in the competency month with inRecolheGrfp S is stored as type 0,
				' so it prints in the GRRF section; other rows keep their ficha type.
				If IsDate6(snpFuncionario.Fields("dtRescisao").Value) AndAlso Year(snpFuncionario.Fields("dtRescisao").Value) = Year(locDtCompetencia) AndAlso Month(snpFuncionario.Fields("dtRescisao").Value) = Month(locDtCompetencia) AndAlso locRecolheGrfp Then
					glbSQL = glbSQL & ", 0"
				Else
					glbSQL = glbSQL & ", " & snpFuncionario.Fields("tpCalculo").Value
				End If
				
				glbSQL = glbSQL & ", " & snpFuncionario.Fields("cdMatricula").Value
				glbSQL = glbSQL & ", " & snpFuncionario.Fields("Sqcontrato").Value
				' The rescission date is kept only when it falls in the competency month;
				' otherwise null is stored, so later checks on dtRescisao find no rescission.
				If IsDate6(snpFuncionario.Fields("dtRescisao").Value) Then
					If Year(snpFuncionario.Fields("dtRescisao").Value) = Year(locDtCompetencia) And Month(snpFuncionario.Fields("dtRescisao").Value) = Month(locDtCompetencia) Then
						glbSQL = glbSQL & ", #" & Format6(snpFuncionario.Fields("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", null "
					End If
				Else
					glbSQL = glbSQL & ", null "
				End If
				If IsDate6(snpFuncionario.Fields("dtTransfOrigem").Value) Then
					glbSQL = glbSQL & ", #" & Format6(snpFuncionario.Fields("dtTransfOrigem").Value, "mm/dd/yyyy", 0, 0) & "#"
				Else
					glbSQL = glbSQL & ", null "
				End If
				If IsDate6(snpFuncionario.Fields("dtTransfdestino").Value) Then
					glbSQL = glbSQL & ", #" & Format6(snpFuncionario.Fields("dtTransfdestino").Value, "mm/dd/yyyy", 0, 0) & "#"
				Else
					glbSQL = glbSQL & ", null "
				End If
				glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario.Fields("nmFuncionario").Value) & """"
				' CdPessoa is required by the table and is written as 0 for each row.
				glbSQL = glbSQL & ", 0"
				glbSQL = glbSQL & ")"
				
				
				Call supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, SUTipoSnapShotGrava, glbPlataforma)
			End If
			
			Call snpFuncionario.MoveNext()
			LocCdContador = LocCdContador + 1
			
		Loop 
		
		
#End If
	
End Sub



End Class
