' Prints a per-employee report of contribution amounts taken from FichaFinanceira ledger entries,
' for one competência month or, with chkCompetencia13 checked, for a whole year, filtered by the
' chosen calculation type. sbbButtonBar_Imprime drives the run: it selects the qualifying
' employees, ProcessaFuncionarios copies one row per matricula and contract into a temporary work
' table, and that table is read back in lotação, cdGRFC and name or matricula order. A lotação
' recordset is walked in step with those rows so Analisar_Quebra_De_Nivel can detect level breaks.
' For each row, ImprimeFuncionario sums ledger codes into per-employee fields and adds them to the
' T1 totals; imprimeTotal moves T1 into T3 when cdGRFC changes, and the lotação loop moves T3 into
' the T4 grand total. Form_Load must run first, because it names the temporary table and fills the
' calculation-type list, and locTpCalculo is only set once TesteTpCalculo runs when the combo
' loses focus.
Option Strict Off
Option Explicit On

Imports GP.modGPLIB
Imports GP.ConstantesSOC
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports SULibrary.modSUENVIOEMAIL
Imports VBLibrary.modEnumGlobal

Public Class clrDemonstrativoINSSSEFIP
	Inherits SULibrary.SUControlador

#Region "Variáveis Globais"

	''' <summary>
	''' Selection criteria shared with frmSeleciona; its dtDe is the competência source, and its
	''' level, order and analytic options shape the printed report.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Lotações of the organograma ordered by code, advanced in step with the work-table rows so
	''' each prefix change can be fed to Analisar_Quebra_De_Nivel.
	''' </summary>
	Dim snpControleQuebra As DAORecordset
	''' <summary>
	''' Level table: slot 0 holds "Total Geral", and slots 1 to locNivelCabecalho hold the lotação
	''' currently open at each level; ImprimeNomeLotacoes prints these names as the block header.
	''' </summary>
	Dim locTabNiveis() As GlbTotais
	''' <summary>
	''' Index of the deepest slot in locTabNiveis currently in use; reset to 0 before every print
	''' run.
	''' </summary>
	Dim locIndNivel As Short
	''' <summary>
	''' Flags set by Imprimir_Totais_Por_Nivel and consumed by the print loop; stored as Short, so
	''' True is -1 and a test like If locSaltarDePagina succeeds for any nonzero value.
	''' </summary>
	Dim locSaltarDePagina As Short
	Dim locImprimeTotal As Short
	Dim locImprimeCabecalho As Short
	Dim snpEmpresa As DAORecordset
	''' <summary>
	''' Rows read back from the temporary table, in the order that the grouping and break logic rely
	''' on.
	''' </summary>
	Dim snpRelatorio As DAORecordset
	Dim snpWork As DAORecordset
	Dim snpFicha As DAORecordset
	''' <summary>
	''' Competência date as an Object. It may hold a dd/mm/yyyy string or a date, and it is set to
	''' 31/12 of the year in annual mode so that ledger equality tests use that date.
	''' </summary>
	Dim locDtCompetencia As Object
	Dim locNivelCabecalho As Short
	''' <summary>
	''' Number of leading characters of cdLotacao that identify a lotação at the header level. Codes
	''' are truncated to this length before they are stored and compared, so employees group by that
	''' prefix.
	''' </summary>
	Dim LocTamanhoMascara As Short
	Dim locMascara As String = ""
	''' <summary>
	''' Fixed-length 142-character buffer used to build each detail or total line before it is
	''' printed.
	''' </summary>
	Dim locLinhadetalhe As New VB6FixedString(142)
	''' <summary>
	''' Calculation-type code resolved by TesteTpCalculo. It is 0 until the combo has been left
	''' once, and sbbButtonBar_Imprime refuses to print while it is 0.
	''' </summary>
	Dim locTpCalculo As Short
	''' <summary>
	''' Matricula and contract of the last row inserted by ProcessaFuncionarios; a row repeating
	''' both values right after it is skipped.
	''' </summary>
	Dim locMatriculaAnt As Double
	Dim locSeqAnt As Short
	Dim locContador As Short
	''' <summary>
	''' Per-block flag showing that the column header and lotação names were already printed for the
	''' current lotação block.
	''' </summary>
	Dim locprivez As Short
	Dim locTamanho As Short
	''' <summary>
	''' Name of the temporary work table, built at Form_Load as "TMP" followed by six digits of
	''' Timer6(), then created, emptied and dropped by each print run.
	''' </summary>
	Dim LocNomeTabela As String = ""
	Dim snpFuncionario As DAORecordset
	''' <summary>
	''' Comma-separated ledger codes, used both in the employee EXISTS filter and in the
	''' per-employee ledger query, so the two queries always see the same codes.
	''' </summary>
	Dim LocVerbasFicha As String = ""

	''' <summary>
	''' Per-employee amounts, zeroed at the start of ImprimeFuncionario and filled from that
	''' employee's ledger rows. The fields ending in 13 hold the 13th-salary amounts printed on the
	''' second line.
	''' </summary>
	Dim locVlBase As Decimal
	Dim locVlcomp As Double
	Dim locVlInss As Decimal
	Dim locVlInssEm As Decimal
	Dim locVlInssEm13 As Decimal
	Dim locVlBase13 As Decimal
	Dim locVlInss13 As Decimal
	Dim locVlcomp13 As Double
	Dim locVlSAT As Decimal
	Dim locVlSAT13 As Decimal
	Dim locVlCompSAT As Double
	Dim locVlConvenio As Decimal
	Dim locVlConvenio13 As Decimal
	Dim locVlCompConv As Double
	Dim locVlSalFamilia As Decimal
	Dim locVlSalFamilia13 As Decimal
	Dim locVlSalMaternidade As Decimal
	Dim locVlSalMaternidade13 As Decimal
	''' <summary>
	''' Whole-number value read from the complement of ledger code 501, printed as a two-digit
	''' column.
	''' </summary>
	Dim locVlCompSF As Short
	''' <summary>
	''' T1 totals: the current cdGRFC group inside a lotação block, built by ImprimeFuncionario and
	''' printed and reset by imprimeTotal.
	''' </summary>
	Dim locT1Empregados As Short
	Dim locT1VlBase As Decimal
	Dim locT1VlInss As Decimal
	Dim locT1VlInssEm As Decimal
	Dim locT1VlInssEm13 As Decimal
	Dim locT1VlComp As Double
	Dim locT1VlBase13 As Decimal
	Dim locT1VlInss13 As Decimal
	Dim locT1VlComp13 As Double
	Dim locT1VlSAT As Decimal
	Dim locT1VlSAT13 As Decimal
	Dim locT1VlConvenio As Decimal
	Dim locT1VlConvenio13 As Decimal
	Dim locT1VlSalFamilia As Decimal
	Dim locT1VlSalFamilia13 As Decimal
	Dim locT1VlSalMaternidade As Decimal
	Dim locT1VlSalMaternidade13 As Decimal
	Dim locT2Empregados As Short
	Dim locT2VlBase As Decimal
	Dim locT2VlInss As Decimal
	Dim locT2VlInssEm As Decimal
	Dim locT2VlInssEm13 As Decimal
	Dim locT2VlBase13 As Decimal
	Dim locT2VlInss13 As Decimal
	Dim locT2VlSAT As Decimal
	Dim locT2VlSAT13 As Decimal
	Dim locT2VlConvenio As Decimal
	Dim locT2VlConvenio13 As Decimal
	Dim locT2VlSalFamilia As Decimal
	Dim locT2VlSalFamilia13 As Decimal
	Dim locT2VlSalMaternidade As Decimal
	Dim locT2VlSalMaternidade13 As Decimal
	''' <summary>
	''' T3 totals: the whole lotação block, built from T1 in imprimeTotal and printed and moved into
	''' T4 at the end of each block.
	''' </summary>
	Dim locT3Empregados As Short
	Dim loct3VlBase As Decimal
	Dim locT3VlInss As Decimal
	Dim locT3VlInssEm As Decimal
	Dim locT3VlInssEm13 As Decimal
	Dim loct3VlBase13 As Decimal
	Dim locT3VlInss13 As Decimal
	Dim locT3VlSAT As Decimal
	Dim locT3VlSAT13 As Decimal
	Dim locT3VlConvenio As Decimal
	Dim locT3VlConvenio13 As Decimal
	Dim locT3VlSalFamilia As Decimal
	Dim locT3VlSalFamilia13 As Decimal
	Dim locT3VlSalMaternidade As Decimal
	Dim locT3VlSalMaternidade13 As Decimal
	''' <summary>
	''' T4 totals: the grand total across all blocks. locT4Empregados also tells ImprimeNomeLotacoes
	''' and Imprimir_Totais_Por_Nivel whether any block has finished yet.
	''' </summary>
	Dim locT4Empregados As Short
	Dim loct4VlBase As Decimal
	Dim locT4VlInss As Decimal
	Dim locT4VlInssEm As Decimal
	Dim locT4VlInssEm13 As Decimal
	Dim loct4VlBase13 As Decimal
	Dim locT4VlInss13 As Decimal
	Dim locT4VlSAT As Decimal
	Dim locT4VlSAT13 As Decimal
	Dim locT4VlConvenio As Decimal
	Dim locT4VlConvenio13 As Decimal
	Dim locT4VlSalFamilia As Decimal
	Dim locT4VlSalFamilia13 As Decimal
	Dim locT4VlSalMaternidade As Decimal
	Dim locT4VlSalMaternidade13 As Decimal

	''' <summary>
	''' Set per employee by ImprimeFuncionario when a dismissal falls in the competência month and a
	''' type-1 ledger entry exists there; it switches the ledger query from type 9 to type 1.
	''' </summary>
	Dim LocTemRescisao As Object
	''' <summary>
	''' cdGRFC of the group being printed. 99 marks the start of a block before any row has been
	''' seen; 0 selects the Rescisão caption and total label, and 1 selects the Folha ones.
	''' </summary>
	Dim locGrfcant As Short

#End Region

#Region "Get Controles"
	''' <summary>
	''' Form controls bound by the base controller; their events are the public handlers below.
	''' </summary>
	Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
	Public WithEvents chkCompetencia13 As SUControls.ISUCheckBox
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskdtCompetencia As SUControls.ISUMask
	Public WithEvents OptInGeraTrabalhador As SUControls.ISUOptionButton
#End Region

#Region "Funções"

	''' <summary>
	''' Updates locTabNiveis when snpControleQuebra moves to a lotação at level NivelLido. Each
	''' closed slot's ValAtu and reglidos are added to its parent before the slot is reused, and
	''' Imprimir_Totais_Por_Nivel is told that the level closed.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)

		' A deeper level opens a new slot under the current one, with no break at all.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, False)
		Else
			' At the same level, a break happens only when the lotação code differs; the old slot
			' is rolled into its parent, the break is signalled, and the slot is reloaded with the
			' new lotação.
			If locTabNiveis(locIndNivel).Nivel = NivelLido Then 'mesmo nível?
				If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
					'A Lotação do relatório mudou
					locTabNiveis(locIndNivel - 1).ValAtu = locTabNiveis(locIndNivel - 1).ValAtu + locTabNiveis(locIndNivel).ValAtu
					locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
					Imprimir_Totais_Por_Nivel(locIndNivel)
					Inicializar_Array_De_Niveis(locIndNivel, False)
				End If
			Else 'nível lido é menor do que o array guardado
				Dim locCont As Short
				' Shallower level: the loop closes every slot from the current depth up to
				' NivelLido, clearing those deeper than NivelLido and reloading NivelLido with the
				' new lotação. For example, with locIndNivel 3 and NivelLido 1, slots 3 and 2 are
				' cleared, slot 1 is reloaded, and the loop ends with locCont 0.
				For locCont = locIndNivel To NivelLido Step -1
					' Slot 0 has no parent, so the rollup is skipped when the loop reaches it.
					If locCont > 0 Then
						locTabNiveis(locCont - 1).ValAtu = locTabNiveis(locCont - 1).ValAtu + locTabNiveis(locCont).ValAtu
						locTabNiveis(locCont - 1).reglidos = locTabNiveis(locCont - 1).reglidos + locTabNiveis(locCont).reglidos
					End If
					Imprimir_Totais_Por_Nivel(locCont)
					If locCont > NivelLido Then
						Inicializar_Array_De_Niveis(locCont, True)
					Else
						Inicializar_Array_De_Niveis(locCont, False)
					End If
				Next 
				' After the loop locCont is one below NivelLido, so this points back at the
				' reloaded slot; with the trace above, locCont 0 gives locIndNivel 1.
				locIndNivel = IIf(locCont >= 0, locCont + 1, 0)
			End If
		End If

	End Sub

	''' <summary>
	''' Returns the parCampoDescricao field of the first row whose key equals Val(parCodigo) and
	''' whose cdrelatorio equals Val(parRelatorio). It returns "" when nothing matches or the query
	''' cannot be opened.
	''' </summary>
	Private Function BuscaDescricao2(ByVal parTabela, ByVal parCodigo, ByVal parCampoChave, ByVal parCampoDescricao, ByVal parRelatorio) As String

		Dim rsRetorno As DAORecordset
		BuscaDescricao2 = ""
		If supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Val(parCodigo) & " and cdrelatorio = " & Val(parRelatorio), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rsRetorno) Then
			With rsRetorno
				If Not .EOF Then
					BuscaDescricao2 = .Fields(parCampoDescricao).Value
				End If
				.Close()
			End With
		End If

	End Function

	''' <summary>
	''' Prints the four-line column header: a 138-dash rule, two caption lines whose column
	''' positions match the detail lines from ImprimeFuncionario, and another rule.
	''' </summary>
	Private Sub Cabecalho()
		Dim CharacterString As String
		CharacterString = String6(138, "-")
		supImprimeLinha(CharacterString, "")
		CharacterString = "Matric/ContR. Nome Funcionário                                   VÍNCULO  CATEG.    % SAT     % Convenio    Dep.S.Familia               "
		supImprimeLinha(CharacterString, "")
		CharacterString = "                   Base INSS    %INSS       Valor INSS      INSS Empresa        Valor SAT   Vlr.Convenio    Vlr.S.Familia  Vlr.S.Matern."
		supImprimeLinha(CharacterString, "")
		CharacterString = String6(138, "-")
		supImprimeLinha(CharacterString, "")
	End Sub

	''' <summary>
	''' Prints the group caption for the current cdGRFC, framed by blank lines; any value other than
	''' 0 or 1 prints nothing.
	''' </summary>
	Private Sub Cabecalho2()
		Dim CharacterString As String
		If locGrfcant = 0 Then
			CharacterString = ""
			supImprimeLinha(CharacterString, "")
			locLinhadetalhe.Value = "---- (GPS) Rescisão "
			supImprimeLinha(locLinhadetalhe.Value, "")
			CharacterString = ""
			supImprimeLinha(CharacterString, "")
		ElseIf locGrfcant = 1 Then 
			CharacterString = ""
			supImprimeLinha(CharacterString, "")
			locLinhadetalhe.Value = "---- (GPS) Folha    "
			supImprimeLinha(locLinhadetalhe.Value, "")
			CharacterString = ""
			supImprimeLinha(CharacterString, "")
		End If
	End Sub

	''' <summary>
	''' Fills the combo with calculation types 9, 6 and 1 in descending code order, so the default
	''' first entry is type 9. It does not set locTpCalculo; that happens in TesteTpCalculo when the
	''' combo is left.
	''' </summary>
	Private Sub carregaTpCalculo()
		Dim rs As DAORecordset

		glbSQL = "select * from TipoCalculo "
		glbSQL = glbSQL & " where cdTipoCalculo = 9 or cdTipoCalculo = 6 or cdTipoCalculo = 1"
		glbSQL = glbSQL & " order by cdtipoCalculo DESC"

		cboTipoCalculo.Clear()

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then Exit Sub

		With rs
			Do While Not .EOF
				cboTipoCalculo.AddItem(.Fields("dsTipoCalculo").Value, -1)
				.MoveNext()
			Loop 
			.Close()
			' Selects the first entry when nothing is selected, so the combo is never left empty
			' after a successful load.
			If cboTipoCalculo.ListIndex = -1 Then cboTipoCalculo.ListIndex = 0
		End With
	End Sub

	Public Sub cboTipoCalculo_Enter()
		Try

			' Loads the list only while nothing is selected, so re-entering the combo keeps the
			' user's choice.
			If cboTipoCalculo.ListIndex = - 1 Then carregaTpCalculo()


		Catch ex As System.Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
		End Try
	End Sub

	Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			' F2 is translated into F4 so the key opens the combo list.
			If KeyCode = vbKeyF2 Then modRotinas.SendKeys("{F4}", False)


		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub cboTipoCalculo_Leave()
		Try

			' Resolves the code only after the base validation accepts the field; if validation
			' fails, locTpCalculo keeps its previous value.
			If Not supValidaCampo(cboTipoCalculo) Then Exit Sub
			TesteTpCalculo()


		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Reloads the calculation types whenever the annual checkbox is left, which resets the combo
	''' selection.
	''' </summary>
	Public Sub chkCompetencia13_Leave()
		Try

			If Not supValidaCampo(chkCompetencia13) Then Exit Sub
			carregaTpCalculo()
			If chkCompetencia13.Value Then
			End If


		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' The button bar routes extra buttons through this event by name; only "Seleciona" is handled.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try

			Select Case parEvento
				Case "Seleciona"
					Call cmdSeleciona_Click()
			End Select


		Catch ex As System.Exception
			supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
		End Try
	End Sub

	''' <summary>
	''' Runs the whole report. It validates the type, resets totals, fills the temporary table from
	''' the employee query, prints grouped blocks with subtotals and a grand total, then cleans up
	''' at L4.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		' locTpCalculo 0 means TesteTpCalculo has never run, even if the combo shows an entry.
		If cboTipoCalculo.ListIndex = - 1 Or locTpCalculo = 0 Then
			supSMsgBox("Falta indicar o Tipo Cálculo!", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
			supVoltaCampo(cboTipoCalculo)
			Exit Sub
		End If
		' Both buttons stay disabled during the run and are enabled again at L4.
		sbbButtonBar.Buttons("Imprime").Enabled = False
		sbbButtonBar.Buttons("Seleciona").Enabled = False
		' All per-employee and T1 to T4 accumulators are zeroed so that a second run on the same
		' form starts from nothing.
		locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0
		locVlBase = 0
		locVlInss = 0
		locVlBase13 = 0
		locVlInss13 = 0
		locVlInssEm = 0
		locVlInssEm13 = 0
		locVlSAT = 0
		locVlSAT13 = 0
		locVlConvenio = 0
		locVlConvenio13 = 0
		locVlSalFamilia = 0
		locVlSalFamilia13 = 0
		locVlSalMaternidade = 0
		locVlSalMaternidade13 = 0
		locVlcomp = 0
		locVlcomp13 = 0
		locVlCompSAT = 0
		locVlCompConv = 0
		locVlCompSF = 0
		locT1VlBase = 0
		locT1VlInss = 0
		locT1VlBase13 = 0
		locT1VlInss13 = 0
		locT1Empregados = 0
		locT1VlInssEm = 0
		locT1VlInssEm13 = 0
		locT1VlSAT = 0
		locT1VlSAT13 = 0
		locT1VlConvenio = 0
		locT1VlConvenio13 = 0
		locT1VlSalFamilia = 0
		locT1VlSalFamilia13 = 0
		locT1VlSalMaternidade = 0
		locT1VlSalMaternidade13 = 0
		locT2VlBase = 0
		locT2VlInss = 0
		locT2VlBase13 = 0
		locT2VlInss13 = 0
		locT2Empregados = 0
		locT2VlInssEm = 0
		locT2VlInssEm13 = 0
		locT2VlSAT = 0
		locT2VlSAT13 = 0
		locT2VlConvenio = 0
		locT2VlConvenio13 = 0
		locT2VlSalFamilia = 0
		locT2VlSalFamilia13 = 0
		locT2VlSalMaternidade = 0
		locT2VlSalMaternidade13 = 0
		loct3VlBase = 0
		locT3VlInss = 0
		locT3VlInssEm = 0
		locT3VlInss13 = 0
		locT3Empregados = 0
		loct3VlBase13 = 0
		locT3VlInssEm13 = 0
		locT3VlSAT = 0
		locT3VlSAT13 = 0
		locT3VlConvenio = 0
		locT3VlConvenio13 = 0
		locT3VlSalFamilia = 0
		locT3VlSalFamilia13 = 0
		locT3VlSalMaternidade = 0
		locT3VlSalMaternidade13 = 0
		loct4VlBase = 0
		locT4VlInss = 0
		loct4VlBase13 = 0
		locT4VlInss13 = 0
		locT4Empregados = 0
		locT4VlInssEm = 0
		locT4VlInssEm13 = 0
		locT4VlSAT = 0
		locT4VlSAT13 = 0
		locT4VlConvenio = 0
		locT4VlConvenio13 = 0
		locT4VlSalFamilia = 0
		locT4VlSalFamilia13 = 0
		locT4VlSalMaternidade = 0
		locT4VlSalMaternidade13 = 0
		' dtAte becomes the last day of dtDe's month: 01/03 plus one month is 01/04, and minus one
		' day gives 31/03.
		dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", - 1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe))

		' The same code list feeds the selection filter and ImprimeFuncionario's ledger query.
		LocVerbasFicha = "3123, 3159, 3275, 1110, 1160, 1302, 1075, 1347, 1259, 1258, 501, 3124, 1111, 1354, 1355, 1356, 1357, 910, 1400"

		' CriaTabelaTemp also reports success when the error number is 3010, so the DELETE that
		' follows empties any rows already in the table.
		If Not CriaTabelaTemp() Then Resume Next
		glbSQL = "DELETE from " & LocNomeTabela
		If supCreateRecordset(glbSQL, DaoFlags.dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpModeRunOnly, glbPlataforma) Then
		End If
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' An organograma code of 0 means none was chosen, so the main organograma is used.
		If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())

		locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma)) 'le máscara da Lotação

		' The header level is the larger of the totalling and page-break levels, for example 2 and
		' 3 give 3. LocTamanhoMascara is then the length of Monta_Lotacao's result for that level,
		' or 0 when no level is set.
		locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
		LocTamanhoMascara = 0
		If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
		locIndNivel = 0
		locMatriculaAnt = 0
		locSeqAnt = 0

		' In annual mode the period runs from 01/01 to 31/12 of the competência year, and the
		' competência becomes 31/12; otherwise it is the first day of the selected month.
		If chkCompetencia13.Value Then
			dadosSelecaoFuncionario.dtDe = "01/01/" & Year(locDtCompetencia)
			dadosSelecaoFuncionario.dtAte = "31/12/" & Year(locDtCompetencia)
			locDtCompetencia = dadosSelecaoFuncionario.dtAte
		Else
			locDtCompetencia = dadosSelecaoFuncionario.dtDe
		End If

		Dim TabFuncionario As Object
		Dim CharacterString As String
		TabFuncionario = "Funcionario"
		' A work copy of Funcionario, named "Work" plus Timer6 digits, is used when the period
		' month differs from glbDtRef, when cedência or função options are on, or in annual mode.
		' Its name is later substituted into the SQL, and the copy is dropped at L4.
		If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Or chkCompetencia13.Value Then
			TabFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
			subTabWorkFuncionarioCriacao(TabFuncionario, dadosSelecaoFuncionario, False, False, False)
		End If

		' Employee query: distinct employee, contract and lotação rows in the chosen organograma
		' with CdLocal above 0. Transfer dates must fall on the right side of the competência, and
		' at least one ledger entry must match the type, period and code list. When levels are in
		' use, column x holds the lotação prefix written in each platform's own substring syntax.
		glbSQL = "SELECT DISTINCT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.NmFuncionario, "
		glbSQL = glbSQL & " Funcionario.CdLocal, Lotacao.cdLotacao, Funcionario.DtRescisao,  Funcionario.CdCargo, Funcionario.CdFilial, "
		glbSQL = glbSQL & " Funcionario.dtTransfOrigem, Funcionario.DtTransfDestino, Funcionario.cdVinculoEmpregaticio "
		If locNivelCabecalho > 0 Then
			Select Case glbPlataforma
				Case EPlataformaSQL.ACCESS
					glbSQL = glbSQL & ", left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x "
				Case EPlataformaSQL.SQLSERVER
					glbSQL = glbSQL & ", substring(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & ") as x "
				Case EPlataformaSQL.POSTGRESQL
					glbSQL = glbSQL & ", substr(Lotacao.cdLotacao, 1, " & CStr(LocTamanhoMascara) & ") as x "
			End Select
		End If
		glbSQL = glbSQL & " FROM Funcionario, lotacao, Pessoa "
		glbSQL = glbSQL & " WHERE ((Pessoa.cdPessoa = Funcionario.cdPessoa) "
		glbSQL = glbSQL & " AND (Lotacao.CdLocal = Funcionario.CdLocal)  "
		glbSQL = glbSQL & " AND (Funcionario.CdLocal > 0) "
		glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & "))"
		' Dates are embedded as #mm/dd/yyyy# literals, so locDtCompetencia must be convertible to
		' a date by Format6.
		glbSQL = glbSQL & " and  (dtTransfDestino is null or dtTransfDestino <= #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & " and  (dtTransfOrigem  is null or dtTransfOrigem  >= #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"

		glbSQL = glbSQL & " AND EXISTS (select FichaFinanceira.cdmatricula"
		glbSQL = glbSQL & " from fichafinanceira "
		glbSQL = glbSQL & " WHERE (Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND  Funcionario.sqContrato = FichaFinanceira.sqContrato)"
		' Type 9 also accepts type-1 entries, so employees whose only entries are type 1 are still
		' selected; ImprimeFuncionario then decides per employee which of the two types to read.
		If locTpCalculo = 9 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 9 or FichaFinanceira.tpCalculo = 1) "
		ElseIf locTpCalculo = 10 Then
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = 10) "
		Else
			glbSQL = glbSQL & " AND (FichaFinanceira.tpCalculo = " & CStr(locTpCalculo) & ") "
		End If

		' A monthly run matches the exact competência date, while an annual run matches any entry
		' in the competência year.
		If Not chkCompetencia13.Value Then
			glbSQL = glbSQL & " AND (FichaFinanceira.dtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		Else
			glbSQL = glbSQL & " AND (year(FichaFinanceira.DtCompetencia) = " & Year(locDtCompetencia) & ")"
		End If

		glbSQL = glbSQL & " AND (FichaFinanceira.cdVerba in(" & LocVerbasFicha & ")))"

		' funSQLSelecao appends the user's selection filters for the chosen table. When a work
		' copy is in use, the substitution call rewrites the statement to read from it.
		glbSQL = glbSQL & funSQLSelecao(TabFuncionario, dadosSelecaoFuncionario)
		If TabFuncionario <> "Funcionario" Then glbSQL = subTabWorkFuncionarioSubstituicao(TabFuncionario, glbSQL)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFuncionario) Then Exit Sub

		' The report is set up and the temporary table filled only when at least one employee
		' qualifies; otherwise the read-back below finds no rows and shows the "no data" message.
		If Not snpFuncionario.EOF Then

			glbSQL = BuscaDescricao("Organograma", dadosSelecaoFuncionario.cdOrganograma, "cdOrganograma", "dsOrganograma", "")
			glbItemSelect = "DEMONSTRATIVO INSS (SEFIP)    -    " & dadosSelecaoFuncionario.cdOrganograma & "-" & Trim(glbSQL)

			supParametrosConfiguracaoRelatorio("C", 0, "Dinss@@@.rel", 0, -1, 1)
			CType(frmConfiguracoesRelatorio, System.Windows.Forms.Control).Tag = "#PROTEGE#"
			' If the report cannot be started, control jumps straight to cleanup without reading
			' the temporary table.
			If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then GoTo L4
			' Copies the selected employees into the temporary table; this is the only place that
			' table gets rows.
			ProcessaFuncionarios(True)

		End If

		snpFuncionario.Close()


		' A cancel during ProcessaFuncionarios skips printing, but cleanup at L4 still runs.
		If SULibrary.modSUPRINT.glbRelatorioCancelado Then

		Else

			' Rows are ordered by lotação prefix when levels are in use, then by cdGRFC so group 0
			' comes before group 1, then by name or by matricula and contract according to
			' inOrdemClass.
			glbSQL = "SELECT * FROM " & LocNomeTabela & " ORDER BY "
			If locNivelCabecalho > 0 Then
				glbSQL = glbSQL & "cdlotacao, cdGRFC, "
			Else
				glbSQL = glbSQL & "cdGRFC, "
			End If
			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				glbSQL = glbSQL & " NmFuncionario, cdmatricula, SqContrato"
			Else
				glbSQL = glbSQL & " cdmatricula, SqContrato"
			End If
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpRelatorio) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			If snpRelatorio.EOF Then
				supSMsgBox("Não há dados para impressão do relatório!", vbExclamation + vbOKOnly)

			Else

				' Recomputes the header level and prefix length from the same selection fields,
				' giving the same values as before.
				locNivelCabecalho = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
				LocTamanhoMascara = 0
				If locNivelCabecalho > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
				' Lotações up to the header level, ordered by code so they advance in the same
				' order as the temporary table rows.
				glbSQL = "Select * from Lotacao where Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
				If locNivelCabecalho > 0 Then
					glbSQL = glbSQL & " AND Lotacao.nrNivel <= " & CStr(locNivelCabecalho)
				End If
				glbSQL = glbSQL & " order by Lotacao.CdLotacao"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpControleQuebra) Then
					Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				If snpControleQuebra.EOF Then
					snpControleQuebra.Close()
					supSMsgBox("Não há Lotações para Classificação!", vbExclamation + vbOKOnly)
				Else

					' The level table gets slots 0 to locNivelCabecalho, or 0 to 1 when no level
					' is configured, so slot 1 always exists for the first call to
					' Analisar_Quebra_De_Nivel.
					If locNivelCabecalho > 0 Then
						VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, locNivelCabecalho)
					Else
						VB6ArrayMethods.Redim6(Of GlbTotais)(locTabNiveis, 0, 1)
					End If
					' Slot 0 is the grand-total slot and is never reloaded;
					' Analisar_Quebra_De_Nivel only reads it as a parent.
					locTabNiveis(0).Nivel = 0
					locTabNiveis(0).cdLotacao = ""
					locTabNiveis(0).nome = "Total Geral"
					locTabNiveis(0).ValAtu = 0
					locTabNiveis(0).reglidos = 0
					locIndNivel = 0
					' The first lotação is registered before any employee row, so the level table
					' holds at least one name when the first header prints.
					Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
					If SULibrary.modSUPRINT.glbRelatorioCancelado Then GoTo L4

					' One pass of this loop prints one lotação block: all consecutive rows whose
					' cdLotacao prefix matches the current lotação.
					Do While Not snpRelatorio.EOF 'GERA RELATORIO PELA LOTACAO DO FUNCIONARIO
						' Advances the lotação recordset until its prefix matches the current row,
						' registering every lotação passed as a possible level break. With no
						' header level the condition is true at once and nothing moves.
						Do While Not (Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0)
							snpControleQuebra.MoveNext()

							Analisar_Quebra_De_Nivel(CShort(snpControleQuebra("nrNivel").Value))
						Loop
						' A page eject requested by Imprimir_Totais_Por_Nivel is done here, before
						' the block, by printing a form feed character (Chr 12); the header is
						' also forced.
						If locNivelCabecalho > 0 Then
							If locSaltarDePagina Then
								CharacterString = VB6VariantMethods.Chr6(CShort(12))
								supImprimeLinha(CharacterString, "")
								SULibrary.modSUPRINT.glbSaltouPagina = True
								locSaltarDePagina = 0
								locImprimeCabecalho = True
							End If
						End If

						' Per-block reset: 99 makes the first row start a new group, and locprivez
						' 0 lets the header print once.
						locGrfcant = 99
						locprivez = 0
						' Consumes rows while the prefix matches; with no header level every row
						' belongs to one block, and the loop ends only at end of data.
						Do While Left(snpControleQuebra("cdLotacao").Value, LocTamanhoMascara) = Left(snpRelatorio("cdLotacao").Value, LocTamanhoMascara) Or locNivelCabecalho = 0
							If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Do
							' The header is reprinted after a page break or when forced. Otherwise
							' it prints once per block, guarded by locprivez.
							If SULibrary.modSUPRINT.glbSaltouPagina Or locImprimeCabecalho Then
								locImprimeCabecalho = False
								If SULibrary.modSUPRINT.glbSaltouPagina = True Then
									SULibrary.modSUPRINT.glbSaltouPagina = False
									CharacterString = ""
									supImprimeLinha(CharacterString, "")
								End If
								Cabecalho()
								ImprimeNomeLotacoes(locNivelCabecalho)
								locprivez = True
							Else
								If Not locprivez Then
									locprivez = True
									Cabecalho()
									ImprimeNomeLotacoes(locNivelCabecalho)
								End If
							End If
							' The first row of a block only opens its group. A later cdGRFC change
							' prints the T1 subtotal of the old group first, then the new caption.
							If locGrfcant = 99 Then
								locGrfcant = snpRelatorio("cdGRFC").Value
								Cabecalho2()
							ElseIf locGrfcant <> snpRelatorio("cdGRFC").Value Then 
								imprimeTotal()
								locGrfcant = snpRelatorio("cdGRFC").Value
								Cabecalho2()
							End If

							ImprimeFuncionario()

							snpRelatorio.MoveNext()
							' End of data ends the block here, and the outer loop then ends too.
							If snpRelatorio.EOF Then Exit Do
						Loop
						' Closes the last group of the block, which adds T1 into T3.
						imprimeTotal()
						' A form feed is printed when fewer than 4 lines remain, so the block
						' total's three lines are not split across pages.
						If SULibrary.modSUPRINT.glbLinhasRestantes < 4 Then
							CharacterString = VB6VariantMethods.Chr6(CShort(12))
							supImprimeLinha(CharacterString, "")
						End If
						CharacterString = ""
						supImprimeLinha(CharacterString, "")
						' Each number is right-aligned by padding it with spaces to its column
						' width minus its formatted length. For example, 1234 formats as "1,234"
						' (5 characters), which gets one leading space in the 6-wide count column.
						locLinhadetalhe.Value = "Total ................................: " & String6(6 - Len6(Format6(locT3Empregados, "##,##0", 0, 0)), " ") & Format6(locT3Empregados, "##,##0", 0, 0) & Space(30)
						supImprimeLinha(locLinhadetalhe.Value, "")
						locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(loct3VlBase, "###,###,##0.00", 0, 0)), " ") & Format6(loct3VlBase, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT3VlInss, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlInss, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT3VlInssEm, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlInssEm, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT3VlSAT, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSAT, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT3VlConvenio, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlConvenio, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT3VlSalFamilia, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSalFamilia, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT3VlSalMaternidade, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSalMaternidade, "##,###,##0.00", 0, 0)
						supImprimeLinha(locLinhadetalhe.Value, "")
						locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(loct3VlBase13, "###,###,##0.00", 0, 0)), " ") & Format6(loct3VlBase13, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT3VlInss13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlInss13, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT3VlInssEm13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlInssEm13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT3VlSAT13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSAT13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT3VlConvenio13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlConvenio13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT3VlSalFamilia13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSalFamilia13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT3VlSalMaternidade13, "##,###,##0.00", 0, 0)), " ") & Format6(locT3VlSalMaternidade13, "##,###,##0.00", 0, 0)
						supImprimeLinha(locLinhadetalhe.Value, "")
						' The block total is added into the grand total and T3 is cleared for the
						' next block.
						locT4Empregados = locT4Empregados + locT3Empregados
						loct4VlBase = loct4VlBase + loct3VlBase
						locT4VlInss = locT4VlInss + locT3VlInss
						loct4VlBase13 = loct4VlBase13 + loct3VlBase13
						locT4VlInss13 = locT4VlInss13 + locT3VlInss13
						locT4VlInssEm = locT4VlInssEm + locT3VlInssEm
						locT4VlInssEm13 = locT4VlInssEm13 + locT3VlInssEm13
						locT4VlSAT = locT4VlSAT + locT3VlSAT
						locT4VlSAT13 = locT4VlSAT13 + locT3VlSAT13
						locT4VlConvenio = locT4VlConvenio + locT3VlConvenio
						locT4VlConvenio13 = locT4VlConvenio13 + locT3VlConvenio13
						locT4VlSalFamilia = locT4VlSalFamilia + locT3VlSalFamilia
						locT4VlSalFamilia13 = locT4VlSalFamilia13 + locT3VlSalFamilia13
						locT4VlSalMaternidade = locT4VlSalMaternidade + locT3VlSalMaternidade
						locT4VlSalMaternidade13 = locT4VlSalMaternidade13 + locT3VlSalMaternidade13
						loct3VlBase = 0
						locT3VlInss = 0
						loct3VlBase13 = 0
						locT3VlInss13 = 0
						locT3Empregados = 0
						locT3VlInssEm = 0
						locT3VlInssEm13 = 0
						locT3VlSAT = 0
						locT3VlSAT13 = 0
						locT3VlConvenio = 0
						locT3VlConvenio13 = 0
						locT3VlSalFamilia = 0
						locT3VlSalFamilia13 = 0
						locT3VlSalMaternidade = 0
						locT3VlSalMaternidade13 = 0

					Loop
					' Final da Quebra
					If dadosSelecaoFuncionario.nrNivelSaltoPagina > 0 Then
						CharacterString = VB6VariantMethods.Chr6(CShort(12))
						supImprimeLinha(CharacterString, "")
					End If
					If SULibrary.modSUPRINT.glbLinhasRestantes < 5 Then
						CharacterString = VB6VariantMethods.Chr6(CShort(12))
						supImprimeLinha(CharacterString, "")
					End If
					CharacterString = String6(132, "-")
					supImprimeLinha(CharacterString, "")
					' Grand-total lines use the same column layout as the block and group totals.
					locLinhadetalhe.Value = "Total Geral...........................: " & String6(6 - Len6(Format6(locT4Empregados, "##,##0", 0, 0)), " ") & Format6(locT4Empregados, "##,##0", 0, 0) & Space(30)
					supImprimeLinha(locLinhadetalhe.Value, "")
					locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(loct4VlBase, "###,###,##0.00", 0, 0)), " ") & Format6(loct4VlBase, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT4VlInss, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlInss, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT4VlInssEm, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlInssEm, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT4VlSAT, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSAT, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT4VlConvenio, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlConvenio, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT4VlSalFamilia, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSalFamilia, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT4VlSalMaternidade, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSalMaternidade, "##,###,##0.00", 0, 0)
					supImprimeLinha(locLinhadetalhe.Value, "")
					locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(loct4VlBase13, "###,###,##0.00", 0, 0)), " ") & Format6(loct4VlBase13, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT4VlInss13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlInss13, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT4VlInssEm13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlInssEm13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT4VlSAT13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSAT13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT4VlConvenio13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlConvenio13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT4VlSalFamilia13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSalFamilia13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT4VlSalMaternidade13, "##,###,##0.00", 0, 0)), " ") & Format6(locT4VlSalMaternidade13, "##,###,##0.00", 0, 0)
					supImprimeLinha(locLinhadetalhe.Value, "")
					CharacterString = String6(132, "-")
					supImprimeLinha(CharacterString, "")
					SULibrary.modSUPRINT.supFinalizaRelatorio(Nothing)
				End If
			End If
		End If

' Cleanup runs for a normal end, a cancel and a failed report start. On Error Resume Next lets
' closing a recordset that was never opened, or dropping tables, fail quietly so the buttons are
' always re-enabled.
L4:
		On Error Resume Next
		snpRelatorio.Close()

		ExcluiTabelaTemp()


		' The work copy of Funcionario exists only when the name was changed above, so it is
		' dropped only then.
		If TabFuncionario <> "Funcionario" Then subTabWorkFuncionarioDelecao(TabFuncionario)

		sbbButtonBar.Buttons("Imprime").Enabled = True
		sbbButtonBar.Buttons("Seleciona").Enabled = True
		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		SULibrary.modSULIB.supVoltaCampo(MyBase.Form)
	End Sub

	''' <summary>
	''' Resets the form to defaults: unchecks annual mode, restores the option button, shows dtDe's
	''' month in the read-only field, and reloads the calculation types.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		On Error Resume Next
		Call LimpaFormNovo(MyBase.Form)
		chkCompetencia13.Value = 0
		OptInGeraTrabalhador.Value = True
		mskdtCompetencia.Enabled = False
		mskdtCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
		Call carregaTpCalculo()
		supVoltaCampo(cboTipoCalculo)
	End Sub

	''' <summary>
	''' Forces the selection form to include and show dismissed employees and the function option,
	''' while hiding its from/to dates. The lines after Show then derive the competência and the
	''' month-end dtAte from whatever dtDe holds when it returns.
	''' </summary>
	Private Sub cmdSeleciona_Click()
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

		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Creates the temporary table with platform-specific column types: SQL Server syntax or the
	''' Access-style dialect. It returns True (-1) on success and False otherwise.
	''' </summary>
	Private Function CriaTabelaTemp() As Short
		CriaTabelaTemp = True
		On Error GoTo L0

		If glbPlataforma = EPlataformaSQL.SQLSERVER Then
			glbSQL = "CREATE TABLE [dbo].[" & LocNomeTabela & "] ("
			glbSQL = glbSQL & "[cdLotacao] [varchar] (50) NULL ,"
			glbSQL = glbSQL & "[cdGRFC] [smallint] NOT NULL ,"
			glbSQL = glbSQL & "[cdMatricula] [int] NOT NULL ,"
			glbSQL = glbSQL & "[sqContrato] [smallint] NOT NULL ,"
			glbSQL = glbSQL & "[cdVinculoEmpregaticio] [smallint] NOT NULL ,"
			glbSQL = glbSQL & "[DtRescisao] [datetime] NULL ,"
			glbSQL = glbSQL & "[dtTransfdestino] [datetime] NULL ,"
			glbSQL = glbSQL & "[dtTransfOrigem] [datetime] NULL ,"
			glbSQL = glbSQL & "[nmFuncionario] [varchar] (50) NULL ,"
			glbSQL = glbSQL & "[CdPessoa] [float] NOT NULL)"
		Else

			glbSQL = "CREATE TABLE " & LocNomeTabela & " ("
			glbSQL = glbSQL & "cdLotacao TEXT (50),"
			glbSQL = glbSQL & "cdGRFC INTEGER,"
			glbSQL = glbSQL & "cdMatricula LONG,"
			glbSQL = glbSQL & "sqContrato INTEGER,"
			glbSQL = glbSQL & "cdVinculoEmpregaticio INTEGER,"
			glbSQL = glbSQL & "DtRescisao DATETIME,"
			glbSQL = glbSQL & "dtTransfdestino DATETIME,"
			glbSQL = glbSQL & "dtTransfOrigem DATETIME,"
			glbSQL = glbSQL & "nmFuncionario TEXT (50),"
			glbSQL = glbSQL & "CdPessoa DOUBLE)"
		End If
		If supCreateRecordset(glbSQL, DaoFlags.dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpModeRunOnly, glbPlataforma) Then
			' Access needs TableDefs refreshed so that later statements see the new table.
			If glbPlataforma = EPlataformaSQL.ACCESS Then glbDatabaseWork.TableDefs.Refresh()
			Exit Function
		End If

L0:
		' Reached on a raised error, or when supCreateRecordset returns False without raising, in
		' which case Err.Number is 0 and the result is False. Only error number 3010 keeps the
		' True result.
		If Err.Number <> 3010 Then CriaTabelaTemp = False
	End Function

	''' <summary>
	''' Drops the temporary table; the outcome is not checked.
	''' </summary>
	Private Sub ExcluiTabelaTemp()


		glbSQL = "Drop Table " & LocNomeTabela
		supCreateRecordset(glbSQL, DaoFlags.dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpModeRunOnly, glbPlataforma)

	End Sub

	''' <summary>
	''' Initialises the controller: opens the first Empresa row, sets the period to glbDtRef's month
	''' (dtDe to glbDtRef, dtAte to that month's last day), sets the selection defaults, names the
	''' temporary table and loads the calculation types.
	''' </summary>
	Public Sub Form_Load()
		Try

			Call ajustaPropriedadesPadrao(Me.Form)

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbSQL = "Select TOP 1 * from Empresa"
			' If the Empresa query fails, setup stops here, leaving the temporary table name and
			' the combo unset.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpEmpresa) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", - 1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
			dadosSelecaoFuncionario.dtDe = glbDtRef
			locDtCompetencia = Format6(CDate6(glbDtRef), "dd/mm/yyyy", 0, 0)
			mskdtCompetencia.Text = Format6(CDate6(glbDtRef), "mm/yyyy", 0, 0)
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inOpcaoQuebraCargo = 0
			' Six digits of Timer6() give each form instance its own temporary table name.
			LocNomeTabela = "TMP" & Format6(Timer6(), "000000", 0, 0)
			carregaTpCalculo()

			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Prints and totals one temporary-table row. It may skip an employee because of inter-company
	''' transfers, picks the ledger type, sums the ledger codes into the per-employee fields, prints
	''' the detail lines in analytic mode, and adds the amounts to T1.
	''' </summary>
	Private Sub ImprimeFuncionario()

		Dim locVerba As String
		Dim CharacterString As String
		locVerba = ""
		LocTemRescisao = False
		' The transfer history check runs only when neither transfer date is stored on the
		' employee row.
		If IsNull(snpRelatorio("dtTransfdestino").Value) And IsNull(snpRelatorio("dtTransfOrigem").Value) Then
			glbSQL = "SELECT  DtTransferencia, inTransferencia, InServico "
			glbSQL = glbSQL & " FROM HistoricoLotacao "
			glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpRelatorio("cdMatricula").Value
			glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpRelatorio("Sqcontrato").Value
			glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(dadosSelecaoFuncionario.dtDe))
			glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
			glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
			' History rows read: transfers of type "E" in the dtDe year to a company other than
			' glbCdEmpresa.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Sub
			With snpWork
				Do While Not .EOF
					' Rows with InServico "A" are ignored. Type "D" with dtDe after the transfer
					' date, or type "O" with dtDe before it, ends the method, so the employee is
					' neither printed nor counted.
					If .Fields("InServico").Value <> "A" Then
						If .Fields("inTransferencia").Value = "D" Then
							If CDate6(dadosSelecaoFuncionario.dtDe) > CDate6(.Fields("DtTransferencia").Value) Then
								.Close()
								Exit Sub
							End If
						ElseIf .Fields("inTransferencia").Value = "O" Then 
							If CDate6(dadosSelecaoFuncionario.dtDe) < CDate6(.Fields("DtTransferencia").Value) Then
								.Close()
								Exit Sub
							End If
						End If
					End If
					.MoveNext()
				Loop 
				.Close()
			End With
		End If

		' Except for type 10, a dismissal dated in the competência's month and year is checked for
		' a type-1 ledger entry on the competência date. The answer decides the ledger type when
		' the selected type is 9.
		If locTpCalculo <> 10 Then
			If snpRelatorio("dtRescisao").Value > 0 AndAlso (Year(snpRelatorio("dtRescisao").Value) = Year(locDtCompetencia) And Month(snpRelatorio("dtRescisao").Value) = Month(locDtCompetencia)) Then
				locVerba = "Select top 1 FichaFinanceira.cdVerba "
				locVerba = locVerba & " from FichaFinanceira where cdMatricula = " & snpRelatorio("cdMatricula").Value
				locVerba = locVerba & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
				locVerba = locVerba & " AND   tpCalculo = 1 "
				locVerba = locVerba & " AND DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
				If Not supCreateRecordset(locVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpWork) Then Exit Sub

				With snpWork
					If Not .EOF Then LocTemRescisao = True
					.Close()
				End With

			End If
		End If

		' Per-employee amounts start at zero before the ledger rows are summed.
		locVlBase = 0
		locVlInss = 0
		locVlBase13 = 0
		locVlInss13 = 0
		locVlInssEm = 0
		locVlInssEm13 = 0
		locVlSAT = 0
		locVlSAT13 = 0
		locVlConvenio = 0
		locVlConvenio13 = 0
		locVlSalFamilia = 0
		locVlSalFamilia13 = 0
		locVlSalMaternidade = 0
		locVlSalMaternidade13 = 0
		locVlcomp = 0
		locVlcomp13 = 0

		locVerba = "Select Fichafinanceira.cdVerba, FichaFinanceira.vlMensal, FichaFinanceira.inRetificacao, "
		locVerba = locVerba & " Fichafinanceira.VlComplemento, Verba.TpCategoria "
		locVerba = locVerba & " from FichaFinanceira, verba where ((cdMatricula = " & snpRelatorio("cdMatricula").Value
		locVerba = locVerba & " AND sqContrato = " & snpRelatorio("Sqcontrato").Value
		locVerba = locVerba & ") AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
		' Types 6, 10 and 1 read their own entries. Any other type, such as the default 9, reads
		' type 1 when LocTemRescisao is set and type 9 otherwise.
		If locTpCalculo = 6 Then
			locVerba = locVerba & " AND   (tpCalculo = " & CStr(locTpCalculo) & ")"
		ElseIf locTpCalculo = 10 Then 
			locVerba = locVerba & " AND   (tpCalculo = 10) "
		ElseIf locTpCalculo = 1 Then 
			locVerba = locVerba & " AND   (tpCalculo = 1) "
		Else
			If LocTemRescisao = True Then
				locVerba = locVerba & " AND   (tpCalculo = 1) "
			Else
				locVerba = locVerba & " AND   (tpCalculo = 9) "
			End If
		End If
		' Entries must carry exactly the competência date; in annual mode that date is 31/12 of
		' the year.
		locVerba = locVerba & " AND (DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#)"
		locVerba = locVerba & " AND (FichaFinanceira.cdVerba in(" & LocVerbasFicha & ")))"

		If Not supCreateRecordset(locVerba, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpFicha) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		With snpFicha
			Do While Not .EOF


				' Each ledger code feeds one field: 3123, 3159 and 3275 add to locVlBase; 1110 and
				' 1160 add to locVlInss, while 1302 subtracts from it; 3124 and 1111 feed the 13th
				' base and amount; 1075 and 1354 feed locVlInssEm and its 13th field.
				If snpFicha("cdverba").Value = 3123 Or snpFicha("cdverba").Value = 3159 Or snpFicha("cdverba").Value = 3275 Then
					locVlBase = locVlBase + snpFicha("vlMensal").Value
				End If
				If snpFicha("cdverba").Value = 1110 Or snpFicha("cdverba").Value = 1160 Then
					locVlInss = locVlInss + snpFicha("vlMensal").Value
				End If
				' The complement text of code 1110 becomes the percentage printed next to the
				' base. It is assigned rather than added, so the last such row read wins.
				If snpFicha("cdverba").Value = 1110 Then
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						' Numeric text converts directly; any other text goes through LimpaDados
						' with argument 2 before conversion.
						If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
							locVlcomp = CDbl(Trim(snpFicha("vlComplemento").Value))
						Else
							locVlcomp = CDbl(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
						End If
					End If
				End If

				If snpFicha("cdverba").Value = 1302 Then
					locVlInss = locVlInss - snpFicha("vlMensal").Value
				End If
				If snpFicha("cdverba").Value = 3124 Then
					locVlBase13 = locVlBase13 + snpFicha("vlMensal").Value
				End If
				If snpFicha("cdverba").Value = 1111 Then
					locVlInss13 = locVlInss13 + snpFicha("vlMensal").Value
				End If
				If snpFicha("cdverba").Value = 1075 Then
					locVlInssEm = locVlInssEm + snpFicha("vlMensal").Value
				End If
				If snpFicha("cdverba").Value = 1354 Then
					locVlInssEm13 = locVlInssEm13 + snpFicha("vlMensal").Value
				End If
				' Code 1347 adds to locVlSAT and always overwrites the SAT percentage when its
				' complement is present.
				If snpFicha("cdverba").Value = 1347 Then
					locVlSAT = locVlSAT + snpFicha("vlMensal").Value
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
							locVlCompSAT = CDbl(Trim(snpFicha("vlComplemento").Value))
						Else
							locVlCompSAT = CDbl(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
						End If
					End If
				End If
				' Code 1355 fills the SAT percentage only while it is still 0, so a 1347
				' complement wins whether its row comes before or after.
				If snpFicha("cdverba").Value = 1355 Then
					locVlSAT13 = locVlSAT13 + snpFicha("vlMensal").Value
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						If locVlCompSAT = 0 Then
							If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
								locVlCompSAT = CDbl(Trim(snpFicha("vlComplemento").Value))
							Else
								locVlCompSAT = CDbl(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
							End If
						End If
					End If
				End If

				' Codes 1258 and 1259 add to locVlConvenio and set the percentage, while 1356 and
				' 1357 add to the 13th field and set it only while it is 0, the same precedence
				' used for SAT.
				If snpFicha("cdverba").Value = 1258 Or snpFicha("cdverba").Value = 1259 Then
					locVlConvenio = locVlConvenio + snpFicha("vlMensal").Value
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
							locVlCompConv = CDbl(Trim(snpFicha("vlComplemento").Value))
						Else
							locVlCompConv = CDbl(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
						End If
					End If
				End If
				If snpFicha("cdverba").Value = 1356 Or snpFicha("cdverba").Value = 1357 Then
					locVlConvenio13 = locVlConvenio13 + snpFicha("vlMensal").Value
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						If locVlCompConv = 0 Then
							If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
								locVlCompConv = CDbl(Trim(snpFicha("vlComplemento").Value))
							Else
								locVlCompConv = CDbl(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
							End If
						End If
					End If
				End If

				' Code 501 adds to locVlSalFamilia, and its complement, converted with Val,
				' becomes the whole number printed in the last column of the name line.
				If snpFicha("cdverba").Value = 501 Then
					locVlSalFamilia = locVlSalFamilia + snpFicha("vlMensal").Value
					If Trim(snpFicha("vlComplemento").Value) <> "" Then
						If IsNumeric6(Trim(snpFicha("vlComplemento").Value)) Then
							locVlCompSF = Val(Trim(snpFicha("vlComplemento").Value))
						Else
							locVlCompSF = Val(Trim(LimpaDados(snpFicha("vlComplemento").Value, 2)))
						End If
					End If
				End If
				' The maternity amount comes from code 1400 for type 6 and from code 910 for every
				' other type.
				If locTpCalculo = 6 Then
					If snpFicha("cdverba").Value = 1400 Then
						locVlSalMaternidade = locVlSalMaternidade + snpFicha("vlMensal").Value
					End If
				Else
					If snpFicha("cdverba").Value = 910 Then
						locVlSalMaternidade = locVlSalMaternidade + snpFicha("vlMensal").Value
					End If
				End If


				snpFicha.MoveNext()
			Loop 
		End With
		' The 13th line reuses the monthly percentage only when there is a 13th base. It is copied
		' before the monthly value is cleared, so a zero monthly base still keeps the 13th
		' percentage; for example, 8 with locVlBase13 500 prints 8 on the 13.Slr line.
		If locVlBase13 > 0 Then
			locVlcomp13 = locVlcomp
		Else
			locVlcomp13 = 0
		End If
		If locVlBase <= 0 Then
			locVlcomp = 0
		End If
		' A percentage is cleared when no matching amount was found, so no rate is printed next to
		' zero values.
		If locVlCompSAT > 0 Then
			If locVlSAT = 0 And locVlSAT13 = 0 Then
				locVlCompSAT = 0
			End If
		End If
		If locVlCompConv > 0 Then
			If locVlConvenio = 0 And locVlConvenio13 = 0 Then
				locVlCompConv = 0
			End If
		End If
		If locVlCompSF > 0 Then
			If locVlSalFamilia = 0 Then
				locVlCompSF = 0
			End If
		End If

		' Detail lines print only in analytic mode; the T1 accumulation below happens either way.
		If dadosSelecaoFuncionario.inAnalitico Then
			If SULibrary.modSUPRINT.glbLinhasRestantes < 4 Then
				CharacterString = VB6VariantMethods.Chr6(CShort(12))
				supImprimeLinha(CharacterString, "")
			End If
			' A blank line separates employees within a group, but not before the group's first
			' one.
			If locT1Empregados > 0 Then
				CharacterString = ""
				supImprimeLinha(CharacterString, "")
			End If
			' Places "matricula/contract" right-aligned in an 11-space field. For example, 1234567
			' and contract 1 give "123456-7/1" (10 characters), so locTamanho is 2 and the text
			' starts at position 2. A 12-character result gives 0, which is raised to 1.
			glbSQL = String6(11, " ")
			glbItemSelect = Format6(snpRelatorio("cdMatricula").Value, "######-#", 0, 0) & "/" & Format6(snpRelatorio("Sqcontrato").Value, "##", 0, 0)
			locTamanho = 12 - Len6(glbItemSelect)
			If locTamanho = 0 Then locTamanho = 1
			Mid(glbSQL, locTamanho) = glbItemSelect
			' The category code comes from the employee's employment-bond row and is printed as
			' two digits through Val.
			glbItemSelect = BuscaDescricao("VinculoEmpregaticio", snpRelatorio("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "cdCategoriaTrabalhador", "")


			locLinhadetalhe.Value = glbSQL & "   " & Mid(snpRelatorio("nmFuncionario").Value, 1, 50) & Space(50 - Len6(Mid(snpRelatorio("nmFuncionario").Value, 1, 50))) & "      " & Format6(snpRelatorio("cdVinculoEmpregaticio").Value, "00", 0, 0) & "   " & Format6(Val(glbItemSelect), "00", 0, 0) & "       " & String6(5 - Len6(Format6(locVlCompSAT, "#0.00", 0, 0)), " ") & Format6(locVlCompSAT, "#0.00", 0, 0) & "          " & String6(5 - Len6(Format6(locVlCompConv, "#0.00", 0, 0)), " ") & Format6(locVlCompConv, "#0.00", 0, 0) & "               " & String6(2 - Len6(Format6(locVlCompSF, "#0", 0, 0)), " ") & Format6(locVlCompSF, "#0", 0, 0)

			supImprimeLinha(locLinhadetalhe.Value, "")
			locLinhadetalhe.Value = "     Folha    " & String6(14 - Len6(Format6(locVlBase, "###,###,##0.00", 0, 0)), " ") & Format6(locVlBase, "###,###,##0.00", 0, 0) & "    " & String6(5 - Len6(Format6(locVlcomp, "#0.00", 0, 0)), " ") & Format6(locVlcomp, "#0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlInss, "##,###,##0.00", 0, 0)), " ") & Format6(locVlInss, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locVlInssEm, "##,###,##0.00", 0, 0)), " ") & Format6(locVlInssEm, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlSAT, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSAT, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locVlConvenio, "##,###,##0.00", 0, 0)), " ") & Format6(locVlConvenio, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlSalFamilia, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSalFamilia, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locVlSalMaternidade, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSalMaternidade, "##,###,##0.00", 0, 0)
			supImprimeLinha(locLinhadetalhe.Value, "")
			locLinhadetalhe.Value = "     13.Slr   " & String6(14 - Len6(Format6(locVlBase13, "###,###,##0.00", 0, 0)), " ") & Format6(locVlBase13, "###,###,##0.00", 0, 0) & "    " & String6(5 - Len6(Format6(locVlcomp13, "#0.00", 0, 0)), " ") & Format6(locVlcomp13, "#0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlInss13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlInss13, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locVlInssEm13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlInssEm13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlSAT13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSAT13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locVlConvenio13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlConvenio13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locVlSalFamilia13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSalFamilia13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locVlSalMaternidade13, "##,###,##0.00", 0, 0)), " ") & Format6(locVlSalMaternidade13, "##,###,##0.00", 0, 0)
			supImprimeLinha(locLinhadetalhe.Value, "")
		End If
		' Every employee that reaches this point counts once in T1, along with all its amounts.
		locT1Empregados = locT1Empregados + 1
		locT1VlBase = locT1VlBase + locVlBase
		locT1VlInss = locT1VlInss + locVlInss
		locT1VlBase13 = locT1VlBase13 + locVlBase13
		locT1VlInss13 = locT1VlInss13 + locVlInss13
		locT1VlInssEm = locT1VlInssEm + locVlInssEm
		locT1VlInssEm13 = locT1VlInssEm13 + locVlInssEm13
		locT1VlSAT = locT1VlSAT + locVlSAT
		locT1VlSAT13 = locT1VlSAT13 + locVlSAT13
		locT1VlConvenio = locT1VlConvenio + locVlConvenio
		locT1VlConvenio13 = locT1VlConvenio13 + locVlConvenio13
		locT1VlSalFamilia = locT1VlSalFamilia + locVlSalFamilia
		locT1VlSalFamilia13 = locT1VlSalFamilia13 + locVlSalFamilia13
		locT1VlSalMaternidade = locT1VlSalMaternidade + locVlSalMaternidade
		locT1VlSalMaternidade13 = locT1VlSalMaternidade13 + locVlSalMaternidade13

		snpFicha.Close()


	End Sub

	''' <summary>
	''' Prints the lotação names for levels 1 to parNivel, each indented by as many spaces as its
	''' stored level. Before them, a dash rule is printed in analytic mode without page-break levels
	''' once any block has finished.
	''' </summary>
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		Dim CharacterString As String
		If (dadosSelecaoFuncionario.nrNivelSaltoPagina = 0) And dadosSelecaoFuncionario.inAnalitico Then
			If locT4Empregados > 0 Then
				CharacterString = String6(132, "-")
				supImprimeLinha(CharacterString, "")
			End If
		End If
		With Me
			' locContador is a class field, so this loop must not run while another loop relies on
			' that field.
			For locContador = 1 To parNivel
				glbSQL = String6(locTabNiveis(locContador).Nivel, " ") & locTabNiveis(locContador).nome
				supImprimeLinha(glbSQL, "<N>")
			Next 
		End With
	End Sub

	''' <summary>
	''' Prints the subtotal of the current cdGRFC group from T1, labelled by locGrfcant, then adds
	''' T1 to T3 and zeroes T1. It must run before locGrfcant changes so the label matches the
	''' totals.
	''' </summary>
	Private Sub imprimeTotal()
		Dim CharacterString As String
		' A form feed is printed when fewer than 4 lines remain, so the subtotal's rule and its
		' three lines stay on one page.
		If SULibrary.modSUPRINT.glbLinhasRestantes < 4 Then
			CharacterString = VB6VariantMethods.Chr6(CShort(12))
			supImprimeLinha(CharacterString, "")
		End If
		locLinhadetalhe.Value = Space(14) & String6(14, "-") & "             " & String6(13, "-") & "     " & String6(13, "-") & "    " & String6(13, "-") & "  " & String6(13, "-") & "    " & String6(13, "-") & "  " & String6(13, "-")
		supImprimeLinha(locLinhadetalhe.Value, "")
		locLinhadetalhe.Value = ""
		If locGrfcant = 0 Then
			glbSQL = "                    Total Rescisão....: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
		ElseIf locGrfcant = 1 Then 
			glbSQL = "                    Total Folha.......: " & String6(6 - Len6(Format6(locT1Empregados, "##,##0", 0, 0)), " ") & Format6(locT1Empregados, "##,##0", 0, 0) & Space(30)
		End If
		locLinhadetalhe.Value = glbSQL
		supImprimeLinha(locLinhadetalhe.Value, "")

		locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(locT1VlBase, "###,###,##0.00", 0, 0)), " ") & Format6(locT1VlBase, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT1VlInss, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlInss, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT1VlInssEm, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlInssEm, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT1VlSAT, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSAT, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT1VlConvenio, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlConvenio, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT1VlSalFamilia, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSalFamilia, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT1VlSalMaternidade, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSalMaternidade, "##,###,##0.00", 0, 0)
		supImprimeLinha(locLinhadetalhe.Value, "")
		locLinhadetalhe.Value = Space(14) & String6(14 - Len6(Format6(locT1VlBase13, "###,###,##0.00", 0, 0)), " ") & Format6(locT1VlBase13, "###,###,##0.00", 0, 0) & "             " & String6(13 - Len6(Format6(locT1VlInss13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlInss13, "##,###,##0.00", 0, 0) & "     " & String6(13 - Len6(Format6(locT1VlInssEm13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlInssEm13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT1VlSAT13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSAT13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT1VlConvenio13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlConvenio13, "##,###,##0.00", 0, 0) & "    " & String6(13 - Len6(Format6(locT1VlSalFamilia13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSalFamilia13, "##,###,##0.00", 0, 0) & "  " & String6(13 - Len6(Format6(locT1VlSalMaternidade13, "##,###,##0.00", 0, 0)), " ") & Format6(locT1VlSalMaternidade13, "##,###,##0.00", 0, 0)
		supImprimeLinha(locLinhadetalhe.Value, "")
		locT3Empregados = locT3Empregados + locT1Empregados
		loct3VlBase = loct3VlBase + locT1VlBase
		locT3VlInss = locT3VlInss + locT1VlInss
		loct3VlBase13 = loct3VlBase13 + locT1VlBase13
		locT3VlInss13 = locT3VlInss13 + locT1VlInss13
		locT3VlInssEm = locT3VlInssEm + locT1VlInssEm
		locT3VlInssEm13 = locT3VlInssEm13 + locT1VlInssEm13
		locT3VlSAT = locT3VlSAT + locT1VlSAT
		locT3VlSAT13 = locT3VlSAT13 + locT1VlSAT13
		locT3VlConvenio = locT3VlConvenio + locT1VlConvenio
		locT3VlConvenio13 = locT3VlConvenio13 + locT1VlConvenio13
		locT3VlSalFamilia = locT3VlSalFamilia + locT1VlSalFamilia
		locT3VlSalFamilia13 = locT3VlSalFamilia13 + locT1VlSalFamilia13
		locT3VlSalMaternidade = locT3VlSalMaternidade + locT1VlSalMaternidade
		locT3VlSalMaternidade13 = locT3VlSalMaternidade13 + locT1VlSalMaternidade13
		locT1VlBase = 0
		locT1VlInss = 0
		locT1VlBase13 = 0
		locT1VlInss13 = 0
		locT1Empregados = 0
		locT1VlInssEm = 0
		locT1VlInssEm13 = 0
		locT1VlSAT = 0
		locT1VlSAT13 = 0
		locT1VlConvenio = 0
		locT1VlConvenio13 = 0
		locT1VlSalFamilia = 0
		locT1VlSalFamilia13 = 0
		locT1VlSalMaternidade = 0
		locT1VlSalMaternidade13 = 0


	End Sub

	''' <summary>
	''' Despite its name it prints nothing: for levels within the totalling depth, and once any
	''' block has been added to T4, it requests a header reprint and possibly a page eject for the
	''' print loop.
	''' </summary>
	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)

		If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
			If locT4Empregados = 0 Then Exit Sub
			' A page eject is requested only when the lotação now current is within the page-break
			' depth and no page was ejected since the last one.
			If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not SULibrary.modSUPRINT.glbSaltouPagina Then
				locSaltarDePagina = True
			End If
			locImprimeCabecalho = True
			If locImprimeTotal Then locImprimeTotal = False
		End If

	End Sub

	''' <summary>
	''' With ZeraNivel set, the slot is emptied; otherwise it is loaded from the current
	''' snpControleQuebra row, with the slot index stored as its level and the name built as the
	''' masked code, "-" and nmLotacao. ValAtu and reglidos are reset in both cases.
	''' </summary>
	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value

			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, locMascara) & "-" & snpControleQuebra("nmLotacao").Value
		End If
		locTabNiveis(Nivel).ValAtu = 0
		locTabNiveis(Nivel).reglidos = 0

	End Sub

	''' <summary>
	''' Copies each employee row from snpFuncionario into the temporary table, checking the cancel
	''' flag between rows.
	''' </summary>
	Private Sub ProcessaFuncionarios(ByVal parTodos As Short)


		locMatriculaAnt = 0
		locSeqAnt = 0

		With snpFuncionario


			.MoveFirst()
			Do While Not .EOF
				' DoEvents6 lets the interface respond during the loop, which is how
				' glbRelatorioCancelado can become true mid-run.
				DoEvents6()

				If SULibrary.modSUPRINT.glbRelatorioCancelado Then Exit Sub

				' A row with the same matricula and contract as the row just before it is not
				' inserted again.
				If Not((.Fields("cdMatricula").Value = locMatriculaAnt) And (.Fields("Sqcontrato").Value = locSeqAnt)) Then

					locMatriculaAnt = .Fields("cdMatricula").Value
					locSeqAnt = .Fields("Sqcontrato").Value


					glbSQL = "INSERT INTO " & LocNomeTabela & " ("
					glbSQL = glbSQL & "cdLotacao, "
					glbSQL = glbSQL & "cdGRFC, "
					glbSQL = glbSQL & "cdMatricula, "
					glbSQL = glbSQL & "sqContrato, "
					glbSQL = glbSQL & "cdVinculoEmpregaticio, "
					glbSQL = glbSQL & "DtRescisao, "
					glbSQL = glbSQL & "dtTransfOrigem, "
					glbSQL = glbSQL & "dtTransfdestino, "
					glbSQL = glbSQL & "nmFuncionario, "
					glbSQL = glbSQL & "CdPessoa) "
					glbSQL = glbSQL & "VALUES ("
					' With a header level, only the lotação prefix is stored, so rows of
					' sub-lotações sort and group under their header-level lotação.
					If locNivelCabecalho > 0 Then
						glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Left(.Fields("cdLotacao").Value, LocTamanhoMascara)) & Chr(34) ''cdLotacao
					Else
						glbSQL = glbSQL & Chr(34) & supDuplicaAspas(.Fields("cdLotacao").Value) & Chr(34) ''cdLotacao
					End If

					' cdGRFC is 0 for rows with a dismissal date and 1 for the rest, which both
					' orders the groups and selects the Rescisão or Folha captions.
					If IsDate6(.Fields("dtRescisao").Value) Then
						glbSQL = glbSQL & ", 0"
					Else
						glbSQL = glbSQL & ", 1"
					End If

					glbSQL = glbSQL & ", " & .Fields("cdMatricula").Value
					glbSQL = glbSQL & ", " & .Fields("Sqcontrato").Value ''Contrato
					glbSQL = glbSQL & ", " & .Fields("cdVinculoEmpregaticio").Value

					If IsDate6(.Fields("dtRescisao").Value) Then
						glbSQL = glbSQL & ", #" & Format6(.Fields("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", null "
					End If

					If IsDate6(.Fields("dtTransfOrigem").Value) Then
						glbSQL = glbSQL & ", #" & Format6(.Fields("dtTransfOrigem").Value, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", null "
					End If

					If IsDate6(.Fields("dtTransfdestino").Value) Then
						glbSQL = glbSQL & ", #" & Format6(.Fields("dtTransfdestino").Value, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", null "
					End If

					' supDuplicaAspas is applied to the name and lotação before they are wrapped
					' in double quotes.
					glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(.Fields("nmFuncionario").Value) & Chr(34) ''Nome FUncionario

					glbSQL = glbSQL & ", 0"
					glbSQL = glbSQL & ")"

					' The insert's result is not checked, so a failed insert just leaves that
					' employee out of the report.
					If supCreateRecordset(glbSQL, DaoFlags.dbFailOnError, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpModeRunOnly, glbPlataforma) Then
					End If
				End If


				.MoveNext()
			Loop 
		End With

	End Sub

	''' <summary>
	''' Maps the combo text to its cdTipoCalculo, doubling single quotes for the SQL literal.
	''' Unknown text gives type 9, and a failed query leaves locTpCalculo unchanged.
	''' </summary>
	Private Sub TesteTpCalculo()
		glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
		Dim rs As DAORecordset

		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpForwardOnly, glbPlataforma, rs) Then Exit Sub

		With rs
			If Not .EOF = True Then
				locTpCalculo = .Fields("cdTipoCalculo").Value
			Else
				locTpCalculo = 9
			End If
			.Close()
		End With

	End Sub

#End Region

	''' <summary>
	''' Hands the form to SUControlador, which binds the WithEvents controls to it.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
