' Builds and prints a text report of retention records whose forecast due date falls in a chosen
' range. The records are optionally narrowed to one management unit and to the filter fields held
' in objFiltro. The UG and date fields are validated on Leave; Imprime validates the dates again,
' runs subCarregaConsulta into snpRelatorio, logs the query and drives subImprimeRelatorio.
' Printing walks the recordset in due-date order. The glfDia/glfMes markers detect day and month
' breaks, and the glfvlDia, glfvlMes and glfvlTotal accumulators produce the subtotals. Every
' print routine writes through the shared locLinha buffer and reprints the header whenever
' SULibrary reports a page skip.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmRelPrevisaoVencimentoRetencao
	Inherits SUControls.SUForm
	''' <summary>
	''' Date values filled by supValidaData from the two date masks; they feed the header, the log
	''' text and the calendar, while the SQL reads the mask text directly.
	''' </summary>
	Dim locdtInicial As Object
	Dim locdtFinal As Object
	''' <summary>
	''' Day and month of the due-date group printed last; 0 before the first group and -1 for a
	''' record with no due date, so a real Day/Month value never equals either.
	''' </summary>
	Dim glfDia As Short
	Dim glfMes As Short
	''' <summary>
	''' Report code, set to 880 in Form_Load and passed to the parameter, configuration, signatory
	''' and additional-information routines.
	''' </summary>
	Dim glfCdRelatorio As Short
	Dim glfdsTitulo1 As String = ""
	''' <summary>
	''' Running sums: the day and month sums grow per record; the grand total only grows when
	''' subImprimeTotalMes folds in the month sum.
	''' </summary>
	Dim glfvlDia As Decimal
	Dim glfvlMes As Decimal
	Dim glfvlTotal As Decimal
	''' <summary>
	''' Shared 132-column line buffer; supMontaLinha places text at a column and width, and
	''' supImprimeLinha emits it.
	''' </summary>
	Dim locLinha As String = ""
	''' <summary>
	''' Result of subCarregaConsulta, read row by row by the print routines and closed at the end of
	''' sbbButtonBar_Imprime.
	''' </summary>
	Dim snpRelatorio As DAORecordset
	''' <summary>
	''' Filter whose SQL fragment is appended to the query and whose used fields are listed in the
	''' page header.
	''' </summary>
	Private objFiltro As New clsFiltro

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub

	''' <summary>
	''' Rebuilds objFiltro for a UG. On load the UG comes from the creation UG; otherwise it comes
	''' from the UG mask. The filter is limited to the three field ids added below.
	''' </summary>
	Private Sub SubCriaFiltros(ByVal parEstaNoLoad As Boolean)

		Dim strUg As String = ""
		Dim parCampos As New clsContainer

		' Clears and reuses an existing filter instead of allocating a new one, so any reference
		' already held stays valid.
		If objFiltro Is Nothing Then
			objFiltro = New clsFiltro
		Else
			objFiltro.subClear()
		End If
		' During Form_Load the UG mask has not been validated yet, so the creation UG is used
		' instead of its text.
		If parEstaNoLoad = False Then
			strUg = Trim(mskcdUG.Text)
		Else
			strUg = VB6Methods.Str6(glbCdUgCriacao)
		End If
		' Each call appends one row to parCampos; the order here is the order the field ids are
		' passed to sub_Inicializa_LOA.
		Call subIncluiFiltros(parCampos, enuCamposDoFiltro.enuCampoUG)
		Call subIncluiFiltros(parCampos, enuCamposDoFiltro.enuCampoFonteRecurso)
		Call subIncluiFiltros(parCampos, enuCamposDoFiltro.enuCampoContaContabil)

		objFiltro.sub_Inicializa_LOA(trgSelecao, strUg, 0, Nothing, True, enuPosicaoDados.enuPosicaoEspecifica, VB6Support.DoubleToDate6(Year(VariaveisGlobais.glbDtMovimento)), False, parCampos, "")

	End Sub
	''' <summary>
	''' Appends one field id as a new row in a single-column container.
	''' </summary>
	Private Sub subIncluiFiltros(ByVal parCampos As clsContainer, ByVal paridCampo As Integer)

		' The idCampo column is defined only while the container is empty, so later calls just
		' insert rows into it.
		If parCampos.Count = 0 Then parCampos.AddField("idCampo", enuContainerDataType.enuIntegerData)
		parCampos.Insert()
		parCampos.FieldByName("idCampo").AsInteger = paridCampo

	End Sub
	''' <summary>
	''' Sets up permissions, layout and report parameters, then builds the initial filter from the
	''' creation UG.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Call subPoeHelpContexIdObjetos(Me)

		SULibrary.supAtribuiPermissaoBotoes(Me)
		SULibrary.supCentralizaForm(Me)
		SULibrary.supTornaLabelTransparente(Me)

		' Marker read by Form_Paint so the form is cleared exactly once, on its first paint after
		' loading.
		Me.Tag = "#LIMPAR#"
		glfCdRelatorio = 880
		' Registers the report code with its title and header templates before any printing uses
		' them.
		Call funParametrosRelatorio(SISTEMA_ENTRADA, glfCdRelatorio, 57, "I", "Previsão de Vencimento da Retenção", "<@                                      @> Previsão de Vencimento da Retenção                                              Folha: " & Chr(14) & "#### ", "<@                                                   @>", " ")
		Call SubCriaFiltros(True)

	End Sub
	''' <summary>
	''' Clears the marker first, so later repaints skip the clear and keep what the user typed.
	''' </summary>
	Private Sub Form_Paint() Handles MyBase.Paint
		If Me.Tag = "#LIMPAR#" Then
			Me.Tag = ""
			SULibrary.supLimpaForm(Me)
			Me.KeyPreview = True
		End If
	End Sub
	''' <summary>
	''' Opens the UG lookup with a WHERE clause that depends on the user's UG permission and
	''' institution type.
	''' </summary>
	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		' With permission 9999 the list depends on glbTipoInstituicao; any other permission limits
		' the list to that single UG code.
		If glbPermissaoUG = 9999 Then
			If glbTipoInstituicao = 1 Then
				glbWhere = "(cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) OR cdUnidadeGestora IN (0,9998,9999)"
			Else
				glbWhere = "cdUnidadeGestora < 9998"
			End If
		Else
			glbWhere = " cdUnidadeGestora = " & CInt(glbPermissaoUG)
		End If
		Call funConsultaTabela("UnidadeGestora", True)
		' The lookup returns its choice through glbItemSelect; it is formatted to four digits and
		' then cleared so a stale value is not reused.
		If glbItemSelect <> "" Then
			mskcdUG.Text = glbItemSelect
			mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
			glbItemSelect = VB6VariantMethods.Null6
			' Sending TAB moves focus out of the mask, which fires mskcdUG_Leave and validates the
			' chosen UG.
			modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
	''' <summary>
	''' Validates the UG code against UnidadeGestora, the institution type and the user's
	''' permission. On success it rebuilds the filter and locks the field.
	''' </summary>
	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

		Dim Snp01 As DAORecordset
		If SULibrary.supValidaCampo(mskcdUG) = True Then
			' An empty field falls back to the creation UG, and the value is padded to four
			' digits, so "12" becomes "0012".
			If Trim(mskcdUG.Text) = "" Then mskcdUG.Text = glbCdUgCriacao
			mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
			glbSQL = "SELECT * FROM UnidadeGestora "
			glbSQL = glbSQL & "WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
			' If the recordset cannot be created the handler returns without a message and leaves
			' the field enabled.
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, Snp01) Then Exit Sub
			If Snp01.EOF = True Then
				SULibrary.supSMsgBox("Unidade Gestora não cadastrada!", 64)
				Snp01.Close()
				SULibrary.supVoltaCampo(mskcdUG)
				Exit Sub
			Else
				mskcdUG.Description = Snp01("dsUnidadeGestora").Value
				' For institution type 1, a UG whose idFormaContabilizacao is not 1 is rejected
				' after its description has been shown.
				If glbTipoInstituicao = 1 And Snp01("idFormaContabilizacao").Value <> 1 Then
					SULibrary.supSMsgBox("Unidade Gestora com processamento descentralizado ou autônomo, não poderá ser usada!", 64)
					Snp01.Close()
					SULibrary.supVoltaCampo(mskcdUG)
					Exit Sub
				End If
				Snp01.Close()
				' A user limited to one UG may only type that code; the range check below applies
				' only when the permission is 9999.
				If glbPermissaoUG <> 9999 Then
					If Val(mskcdUG.Text) <> glbPermissaoUG Then
						SULibrary.supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", 64)
						SULibrary.supVoltaCampo(mskcdUG)
						Exit Sub
					End If
				ElseIf (glbTipoInstituicao = 1) And (Val(mskcdUG.Text) > 9000) And (Val(mskcdUG.Text) <> 9998) And (Val(mskcdUG.Text) <> 9999) Then
					SULibrary.supSMsgBox("Unidade Gestora inválida para esta opção!", 64)
					SULibrary.supVoltaCampo(mskcdUG)
					Exit Sub
				End If
			End If
			' The filter is rebuilt from the accepted code, and the field stays disabled until
			' sbbButtonBar_Limpa re-enables it.
			Call SubCriaFiltros(False)
			mskcdUG.Enabled = False
		End If
	End Sub
	''' <summary>
	''' Opens the modal calendar next to the final-date mask and copies the date it returns back
	''' into the mask.
	''' </summary>
	Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
		If Not VB6Methods.IsDate6(mskdtFinal.Text) Then
			' An unreadable date is replaced by the last day of the fiscal year before validating
			' it into locdtFinal.
			mskdtFinal.Text = "31/12/" & glbExercicio
			If Not SULibrary.supValidaData(mskdtFinal, locdtFinal) Then Exit Sub
		End If
		' The calendar form exchanges its date and screen position through these globals, so they
		' must be set before Show.
		glbDtCalendario = locdtInicial
		glbTopCalendario = mskdtFinal.Top + Me.Top + 1260

		' The top is capped at 4140 and the left is pulled back by 2655 when it passes the limit
		' below, keeping the popup in place.
		If glbTopCalendario > 4140 Then
			glbTopCalendario = 4140
		End If
		glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270

		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If
		' Modal show: execution waits here until the calendar closes, and glbDtCalendario then
		' holds the picked value.
		CPGeral.frmCalendario.Show(1, Nothing)
		If VB6Methods.IsDate6(glbDtCalendario) Then
			mskdtFinal.Text = glbDtCalendario
		End If
	End Sub
	''' <summary>
	''' Validates the final date and rejects it when it falls before the initial date.
	''' </summary>
	Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
		If SULibrary.supValidaCampo(mskdtFinal) = True Then
			If SULibrary.supCampoPreenchido(mskdtFinal) Then
				If Not SULibrary.supValidaData(mskdtFinal, locdtFinal) Then
					SULibrary.supVoltaCampo(mskdtFinal)
					Exit Sub
				Else
					mskdtFinal.Text = mskdtFinal.Text
					' The comparison needs a valid initial date, so focus goes back to the initial
					' mask when locdtInicial is not yet a date.
					If Not VB6Methods.IsDate6(locdtInicial) Then
						SULibrary.supVoltaCampo(mskdtInicial)
						Exit Sub
					End If
					' DateDiff in days is final minus initial: an initial date on day 10 and a
					' final date on day 5 of the same month give -5, so the final date is cleared.
					If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
						SULibrary.supSMsgBox("Data Final Inválida!", 64)
						mskdtFinal.Text = ""
						SULibrary.supVoltaCampo(mskdtFinal)
						Exit Sub
					Else
						Exit Sub
					End If
				End If
			Else
				Exit Sub
			End If
		End If
	End Sub
	''' <summary>
	''' Same calendar flow as the final-date button, defaulting to the first day of the fiscal year.
	''' </summary>
	Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
		If Not VB6Methods.IsDate6(mskdtInicial.Text) Then
			mskdtInicial.Text = "01/01/" & glbExercicio
			If Not SULibrary.supValidaData(mskdtInicial, locdtInicial) Then Exit Sub
		End If
		glbDtCalendario = locdtInicial
		glbTopCalendario = mskdtInicial.Top + Me.Top + 1260

		If glbTopCalendario > 4140 Then
			glbTopCalendario = 4140
		End If
		glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270

		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If

		CPGeral.frmCalendario.Show(1, Nothing)
		If VB6Methods.IsDate6(glbDtCalendario) Then
			mskdtInicial.Text = glbDtCalendario
		End If
	End Sub
	''' <summary>
	''' Only checks that the initial date is valid; ordering against the final date is checked on
	''' the final field and again at print time.
	''' </summary>
	Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
		If SULibrary.supValidaCampo(mskdtInicial) = True Then
			If SULibrary.supCampoPreenchido(mskdtInicial) Then
				If Not SULibrary.supValidaData(mskdtInicial, locdtInicial) Then
					SULibrary.supVoltaCampo(mskdtInicial)
					Exit Sub
				Else
					mskdtInicial.Text = mskdtInicial.Text
					Exit Sub
				End If
			Else
				Exit Sub
			End If
		End If
	End Sub
	''' <summary>
	''' Builds the report SQL and opens it into snpRelatorio; returns False when the recordset
	''' cannot be created.
	''' </summary>
	Private Function subCarregaConsulta() As Boolean

		'-------------------------------------------
		'Monta consulta com base na Seleção          
		'-------------------------------------------

		Dim strConsulta As String

		strConsulta = "SELECT CR.cdRetencao, CR.cdUnidadeGestora, CR.cdFornecedor, F.nmFornecedor, CR.cdContaContabil, vlRetencao,"
		strConsulta = strConsulta & "dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho, dtAnoEmissaoDoctoExtra , nrDocumentoExtra, dsHistorico, dtPrevisaoVencimento, "
		' Computed Tipo column: idEmpenho 2 gives 'Extra'; idEmpenho 1 gives 'Restos' when the
		' issue year is before the movement year and 'Orç' otherwise; any other value gives a
		' blank.
		strConsulta = strConsulta & " IIF(CR.idEmpenho = 2, 'Extra', IIF(CR.idEmpenho = 1, IIF(CR.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Orç'), ' ')) Tipo"
		strConsulta = strConsulta & "  FROM ControleRetencao CR"
		' LEFT JOIN keeps retentions that have no supplier under the creation UG, so nmFornecedor
		' can be Null and the print code guards for it.
		strConsulta = strConsulta & "  LEFT JOIN QueryFornecedor F ON (CR.cdFornecedor = F.cdFornecedor AND F.cdUnidadeGestora = " & Val(glbCdUgCriacao) & ")"
		' An always-true condition lets every following fragment start with AND.
		strConsulta = strConsulta & " WHERE 1 = 1 "
		strConsulta = strConsulta & objFiltro.fugRetornaSQLFiltro("CR", 0)

		' No UG condition is added for 9999. For 9998 under institution type 1, the query keeps
		' UGs whose idTipoInstituicao is 1, 2 or 7; any other code restricts to that exact UG.
		If Val(mskcdUG.Text) <> 9999 Then
			If glbTipoInstituicao = 1 And Val(mskcdUG.Text) = 9998 Then
				strConsulta = strConsulta & " AND EXISTS (SELECT cdUnidadeGestora FROM UnidadeGestora"
				strConsulta = strConsulta & " WHERE CR.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
				strConsulta = strConsulta & " AND idTipoInstituicao IN (1,2,7) )"
			Else
				strConsulta = strConsulta & " AND CR.cdUnidadeGestora = " & Val(mskcdUG.Text)
			End If
		End If

		' When the box is checked, rows with no forecast date are kept alongside the inclusive
		' date range; otherwise only dated rows in range qualify.
		If chkRegistrosSemVenc.Value = CheckBoxConstants.vbChecked Then
			strConsulta = strConsulta & " AND ((CR.dtPrevisaoVencimento IS NULL) OR"
			strConsulta = strConsulta & "     ((CR.dtPrevisaoVencimento >= " & funSQLAjustaData(mskdtInicial.Text) & ")"
			strConsulta = strConsulta & "   AND (CR.dtPrevisaoVencimento <= " & funSQLAjustaData(mskdtFinal.Text) & ")))"
		Else
			strConsulta = strConsulta & "   AND  ((CR.dtPrevisaoVencimento >= " & funSQLAjustaData(mskdtInicial.Text) & ")"
			strConsulta = strConsulta & "   AND (CR.dtPrevisaoVencimento <= " & funSQLAjustaData(mskdtFinal.Text) & "))"
		End If

		' Keeps idTipo 1 rows, plus idTipo 3 rows whose extra document has no ValoresEmpenhoExtra
		' row with a paid value above zero.
		strConsulta = strConsulta & "   AND (idTipo = 1 OR (idTipo = 3 AND "
		strConsulta = strConsulta & "        NOT EXISTS (SELECT 1 FROM ValoresEmpenhoExtra VE"
		strConsulta = strConsulta & "                     WHERE VE.cdUnidadeGestora = CR.cdUnidadeGestora"
		strConsulta = strConsulta & "                       AND VE.dtAnoEmissao = CR.dtAnoEmissaoDoctoExtra"
		strConsulta = strConsulta & "                       AND VE.vlPago > 0"
		strConsulta = strConsulta & "                       AND VE.nrEmpenho = CR.nrDocumentoExtra)))"

		' Sorting by due date first is required, because the day/month subtotal breaks in
		' subImprimeDadosRelatorio assume rows of one date arrive together.
		strConsulta = strConsulta & " ORDER BY dtPrevisaoVencimento, CR.cdUnidadeGestora, CR.cdFornecedor, CR.cdContaContabil"

		' snpRelatorio is only meaningful when this returns True; the caller skips printing
		' otherwise.
		If Not supCreateRecordset(strConsulta, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.enuSnapShot, glbPlataforma, snpRelatorio) Then
			subCarregaConsulta = False
		Else
			subCarregaConsulta = True
		End If

	End Function
	''' <summary>
	''' Print entry point. It validates both dates, loads the data, logs the query, prints when
	''' there are rows, then resets the form.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		If SULibrary.supCampoPreenchido(mskdtInicial) Then
			If Not SULibrary.supValidaData(mskdtInicial, locdtInicial) Then
				SULibrary.supVoltaCampo(mskdtInicial)
				Exit Sub
			Else
				' An empty final date makes the handler return without printing or showing a
				' message.
				If SULibrary.supCampoPreenchido(mskdtFinal) Then
					If Not SULibrary.supValidaData(mskdtFinal, locdtFinal) Then
						SULibrary.supVoltaCampo(mskdtFinal)
						Exit Sub
					End If
				Else
					Exit Sub
				End If
				' The masks' text is compared directly, so a final date before the initial one is
				' caught here even if the Leave handlers were bypassed.
				If Trim(mskdtInicial.Text) <> "" And Trim(mskdtFinal.Text) <> "" Then
					If VB6VariantMethods.DateDiff6("d", mskdtInicial.Text, mskdtFinal.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
						SULibrary.supSMsgBox("A data final não pode ser menor que data inicial!", 48)
						mskdtFinal.Text = ""
						SULibrary.supVoltaCampo(mskdtFinal)
						Exit Sub
					End If
				End If
				' The rest of the flow only runs when the query opened; a logging failure stops it
				' before the report configuration is loaded.
				If subCarregaConsulta() Then
					glbFuncao = Me.Caption
					glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & "-" & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)
					If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = False Then Exit Sub

					' Loads the report configuration that subImprimeRelatorio and
					' subImprimeComentarioFinal read for margins, footer and comments.
					Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(glfCdRelatorio), glbDataBaseODBC)
					' Disables Imprime for the duration of the run; sbbButtonBar_Limpa turns it
					' back on.
					sbbButtonBar.ButtonEnabled("Imprime") = False

					VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
					If snpRelatorio.EOF Then
						SULibrary.supSMsgBox("M1950 - Não possui registros a serem impressos.", 64)
					Else
						Call subImprimeRelatorio()
					End If
					VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
					' The recordset is closed whether or not rows existed, and the form is reset
					' for the next query.
					snpRelatorio.Close()
					Call sbbButtonBar_Limpa()
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Restores the UG from the user's permission and the dates to the whole fiscal year, then
	''' rebuilds the filter from that UG.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		If glbPermissaoUG = 9999 Then
			Me.mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
			Me.mskcdUG.Description = glbdsUGCriacao
		Else
			mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
			Me.mskcdUG.Description = glbdsPermissaoUG
		End If
		mskcdUG.Enabled = True
		mskdtInicial.Text = "01/01/" & glbExercicio
		mskdtFinal.Text = "31/12/" & glbExercicio
		' Runs after the UG text is set, because SubCriaFiltros(False) reads the UG from the mask.
		Call SubCriaFiltros(False)
		sbbButtonBar.ButtonEnabled("Imprime") = True
		SULibrary.supVoltaCampo(mskcdUG)
	End Sub
	''' <summary>
	''' Routes extra toolbar events; any exception is shown as a translated error message instead of
	''' propagating.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		Try
			Select Case parEvento
				Case "Configura"
					Call cmdConfigura_Click()
			End Select
		Catch excecao As Exception
			SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err(), True), 16)
		End Try
	End Sub
	''' <summary>
	''' Prepares the global report variables for this report code and opens the configuration form
	''' with daily period selection.
	''' </summary>
	Private Sub cmdConfigura_Click()
		Call supLimpaVariaveisRelatorio()
		glbcdRelatorio = glfCdRelatorio
		glbdsTitulo1.Value = glfdsTitulo1
		glbnrTitulo1 = 8
		Dim vllConfRelatorio As clrConfiguracaoRelatorio
		vllConfRelatorio = SULibrary.supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
		vllConfRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
		SULibrary.supAbreFormModal(vllConfRelatorio, "", True)
	End Sub
	''' <summary>
	''' Initialises the report output, prints every row with its breaks, adds the closing totals,
	''' and ends with comments and footer.
	''' </summary>
	Private Sub subImprimeRelatorio()

		Dim strConjuntoAssinantes As String

		Dim intUG As Integer

		intUG = Val(mskcdUG.Text)
		' Only the money accumulators are zeroed here; the day and month markers are updated by
		' subImprimeDataPrevisao.
		glfvlDia = 0
		glfvlMes = 0
		glfvlTotal = 0

		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

		' Header tags carry the state, city and caption, plus the top and left margins padded to
		' two digits, so a margin of 3 becomes "03". <SR> is added only when the footer is turned
		' off.
		strConjuntoAssinantes = "<@ " & glbnmEstado & "@><@ " & glbnmPrefeitura & "@><@ " & Me.Caption & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & "><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

		' Either initialisation step failing restores the mouse pointer and abandons printing
		' before any line is written.
		If Not modImpressaoRelatorios.FugPublicarAssinantesRelatorio(glfCdRelatorio, intUG, enuTipoSaidaRelatorio.enuTexto, strConjuntoAssinantes) Then
			VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
			Exit Sub
		End If

		If Not SULibrary.supInicializaRelatorio(glfCdRelatorio, strConjuntoAssinantes, Nothing) Then
			VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
			Exit Sub
		End If

		' Each row is printed before MoveNext, so the print routines always read the current row;
		' a user cancel stops the loop early.
		Do While Not snpRelatorio.EOF
			If SULibrary.glbRelatorioCancelado Then Exit Do
			Call subImprimeDadosRelatorio()
			snpRelatorio.MoveNext()
		Loop

		' Closing block for the last group, skipped when both the month and the grand total are
		' zero; the header is reprinted if the previous line skipped a page.
		If Not glfvlMes = 0 Or Not glfvlTotal = 0 Then
			If SULibrary.glbSaltouPagina Then
				Call subImprimeCabecalho()
			End If
			Call subImprimeTotalDia()
			If SULibrary.glbSaltouPagina Then
				Call subImprimeCabecalho()
			End If
			' subImprimeTotalMes adds the final month into glfvlTotal, so the grand total printed
			' next includes it.
			Call subImprimeTotalMes()
			supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------------", "")
			Call supMontaLinha(locLinha, "Total Geral .: ", 15, "E", 50)
			Call supMontaLinha(locLinha, VB6Methods.Format6(glfvlTotal, "####,###,###,##0.00", 0, 0), 19, "D", 71)
			supImprimeLinha(locLinha, "")
		End If

		' Final comments are printed only when the additional-information routine returns False.
		If modImpressaoRelatorios.fugImprimeInformacaoAdicionalRelatorio(CShort(intUG), glfCdRelatorio, enuTipoSaidaRelatorio.enuTexto, VB6Methods.CDate6(mskdtInicial.Text), VB6Methods.CDate6(mskdtFinal.Text), 0, 0, Nothing, 0, SULibrary.enuOrientacao.enuRetrato, False, 0, 0, #1/1/1900#) = False Then
			subImprimeComentarioFinal()
		End If


		modImpressaoRelatorios.ImprimeRodapeRelatorioRel()
		supFinalizaRelatorio(Nothing)
		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault

	End Sub
	''' <summary>
	''' Prints the day subtotal with the label at column 50 and the value right-aligned in 19
	''' columns at column 71, then zeroes it for the next day.
	''' </summary>
	Private Sub subImprimeTotalDia()
		supMontaLinha(locLinha, "Total do Dia : ", 15, "E", 50)
		supMontaLinha(locLinha, VB6Methods.Format6(glfvlDia, "####,###,###,##0.00", 0, 0), 19, "D", 71)
		supImprimeLinha(locLinha, "")
		glfvlDia = 0
	End Sub
	''' <summary>
	''' Same layout as the day total; it also adds the month into the grand total before zeroing it,
	''' so it must be called once per month.
	''' </summary>
	Private Sub subImprimeTotalMes()
		supMontaLinha(locLinha, "Total do Mes : ", 15, "E", 50)
		supMontaLinha(locLinha, VB6Methods.Format6(glfvlMes, "####,###,###,##0.00", 0, 0), 19, "D", 71)
		supImprimeLinha(locLinha, "")
		glfvlTotal += glfvlMes
		glfvlMes = 0
	End Sub
	''' <summary>
	''' Prints the page header: UG, date range, one block per filter field used in objFiltro, and
	''' the column titles that match the detail layout.
	''' </summary>
	Private Sub subImprimeCabecalho()

		Dim intID As Short
		Dim objFiltroReg As New clsFiltroRegistro

		' Starts from a blank 132-column buffer so leftovers from the previous detail line do not
		' leak into the header.
		locLinha = VB6Methods.String6(132, " ")

		Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
		Call supMontaLinha(locLinha, mskcdUG.Description, 100, "E", 19)
		Call supImprimeLinha(locLinha, "")
		Call supImprimeLinha(locLinha, "")

		supMontaLinha(locLinha, "Data Inicial de Previsão de Vencimento ...:", 43, "E", 1)
		supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0), 10, "E", 45)
		Call supImprimeLinha(locLinha, "")

		supMontaLinha(locLinha, "Data Final de Previsão de Vencimento .....:", 43, "E", 1)
		supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0), 10, "E", 45)
		Call supImprimeLinha(locLinha, "")

		Dim arrConta As Object = Nothing
		Dim arrCredor As Object = Nothing
		Dim arrFonteRecurso As Object = Nothing
		Dim arrCodigoAplicacao As Object = Nothing

		' Each array starts with only index 0, which stays unused; entries go from index 1, so an
		' upper bound of 0 means the field had no values.
		VB6ArrayMethods.Redim6(arrConta, 0, 0)
		VB6ArrayMethods.Redim6(arrCredor, 0, 0)
		VB6ArrayMethods.Redim6(arrFonteRecurso, 0, 0)
		VB6ArrayMethods.Redim6(arrCodigoAplicacao, 0, 0)

		' Sorts each used filter entry into the array for its field type; entries of any other
		' field type are ignored.
		For intID = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
			objFiltroReg = objFiltro.CamposUtilizadosNoFiltro.Item(intID)
			Select Case objFiltroReg.Campo.idCampo
				Case enuCamposDoFiltro.enuCampoCredor
					VB6ArrayMethods.RedimPreserve6(arrCredor, 0, VB6ArrayMethods.UBound6(arrCredor, 1) + 1)
					' The formatted value is left-padded to 6 characters before " - " and the
					' description, so "123" becomes "   123 - " followed by the description.
					arrCredor(VB6ArrayMethods.UBound6(arrCredor, 1)) = VB6Methods.String6(6 - VB6Methods.Len6(objFiltroReg.ConteudoFormatado), " ") & objFiltroReg.ConteudoFormatado & " - " & objFiltroReg.Descricao
				Case enuCamposDoFiltro.enuCampoFonteRecurso
					VB6ArrayMethods.RedimPreserve6(arrFonteRecurso, 0, VB6ArrayMethods.UBound6(arrFonteRecurso, 1) + 1)
					arrFonteRecurso(VB6ArrayMethods.UBound6(arrFonteRecurso, 1)) = VB6Methods.String6(6 - VB6Methods.Len6(objFiltroReg.ConteudoFormatado), " ") & objFiltroReg.ConteudoFormatado & " - " & objFiltroReg.Descricao
				Case enuCamposDoFiltro.enuCampoCodAplicacao
					VB6ArrayMethods.RedimPreserve6(arrCodigoAplicacao, 0, VB6ArrayMethods.UBound6(arrCodigoAplicacao, 1) + 1)
					arrCodigoAplicacao(VB6ArrayMethods.UBound6(arrCodigoAplicacao, 1)) = VB6Methods.String6(6 - VB6Methods.Len6(objFiltroReg.ConteudoFormatado), " ") & objFiltroReg.ConteudoFormatado & " - " & objFiltroReg.Descricao
				Case enuCamposDoFiltro.enuCampoContaContabil
					VB6ArrayMethods.RedimPreserve6(arrConta, 0, VB6ArrayMethods.UBound6(arrConta, 1) + 1)
					arrConta(VB6ArrayMethods.UBound6(arrConta, 1)) = VB6Methods.String6(6 - VB6Methods.Len6(objFiltroReg.ConteudoFormatado), " ") & objFiltroReg.ConteudoFormatado & " - " & objFiltroReg.Descricao
			End Select
		Next

		' The first entry prints beside the label; the rest print alone at column 23, and each is
		' cut to 100 characters.
		If VB6ArrayMethods.UBound6(arrFonteRecurso, 1) > 0 Then
			supMontaLinha(locLinha, "Fonte de Recurso ...:", 21, "E", 1)
			supMontaLinha(locLinha, Mid(CStr(arrFonteRecurso(1)), 1, 100), 100, "E", 23)
			Call supImprimeLinha(locLinha, "")
			For intID = 2 To VB6ArrayMethods.UBound6(arrFonteRecurso, 1)
				supMontaLinha(locLinha, Mid(CStr(arrFonteRecurso(intID)), 1, 100), 100, "E", 23)
				Call supImprimeLinha(locLinha, "")
			Next
		End If
		arrFonteRecurso = Nothing

		If VB6ArrayMethods.UBound6(arrCodigoAplicacao, 1) > 0 Then
			supMontaLinha(locLinha, "Código de Aplicação :", 21, "E", 1)
			supMontaLinha(locLinha, Mid(CStr(arrCodigoAplicacao(1)), 1, 100), 100, "E", 23)
			Call supImprimeLinha(locLinha, "")
			For intID = 2 To VB6ArrayMethods.UBound6(arrCodigoAplicacao, 1)
				supMontaLinha(locLinha, Mid(CStr(arrCodigoAplicacao(intID)), 1, 100), 100, "E", 23)
				Call supImprimeLinha(locLinha, "")
			Next
		End If
		arrCodigoAplicacao = Nothing

		If VB6ArrayMethods.UBound6(arrCredor, 1) > 0 Then
			supMontaLinha(locLinha, "Credor         .....:", 21, "E", 1)
			supMontaLinha(locLinha, Mid(CStr(arrCredor(1)), 1, 100), 100, "E", 23)
			Call supImprimeLinha(locLinha, "")
			For intID = 2 To VB6ArrayMethods.UBound6(arrCredor, 1)
				supMontaLinha(locLinha, Mid(CStr(arrCredor(intID)), 1, 100), 100, "E", 23)
				Call supImprimeLinha(locLinha, "")
			Next
		End If
		arrCredor = Nothing

		If VB6ArrayMethods.UBound6(arrConta, 1) > 0 Then
			supMontaLinha(locLinha, "Conta Contábil .....:", 21, "E", 1)
			supMontaLinha(locLinha, Mid(CStr(arrConta(1)), 1, 100), 100, "E", 23)
			Call supImprimeLinha(locLinha, "")
			For intID = 2 To VB6ArrayMethods.UBound6(arrConta, 1)
				supMontaLinha(locLinha, Mid(CStr(arrConta(intID)), 1, 100), 100, "E", 23)
				Call supImprimeLinha(locLinha, "")
			Next
		End If

		arrConta = Nothing

		Call supImprimeLinha(locLinha, "")

		' Column titles; their columns must match the positions used by subImprimeDadosRelatorio
		' and subImprimeDataPrevisao.
		Call supMontaLinha(locLinha, "Previsão", 8, "D", 1)
		' The UG column appears only for codes of 9000 and above, matching the per-row UG printed
		' in the detail lines.
		If Val(mskcdUG.Text) >= 9000 Then
			Call supMontaLinha(locLinha, "UG", 4, "D", 10)
		End If
		Call supMontaLinha(locLinha, "Tipo", 8, "E", 15)
		Call supMontaLinha(locLinha, "Empenho", 8, "E", 24)
		Call supMontaLinha(locLinha, "Sub", 3, "D", 37)
		Call supMontaLinha(locLinha, "Ret.", 4, "E", 41)
		Call supMontaLinha(locLinha, "Conta", 5, "D", 46)
		Call supMontaLinha(locLinha, "Credor", 6, "D", 53)
		Call supMontaLinha(locLinha, "Valor", 10, "D", 85)
		Call supMontaLinha(locLinha, "Docto Extra", 11, "E", 97)
		Call supMontaLinha(locLinha, "Histórico", 13, "E", 109)
		Call supImprimeLinha(locLinha, "")
		Call supImprimeLinha(locLinha, "")

	End Sub
	''' <summary>
	''' Prints up to three configured closing comments after a gap of blank lines, all starting at
	''' one column chosen from the longest comment.
	''' </summary>
	Private Sub subImprimeComentarioFinal()

		Dim intID As Short
		Dim intSaltos As Short
		Dim intComentario As Short
		Dim intMaiorComentario As Short
		Dim intPosicao As Short

		' Emits NumeroLinhasSalto blank lines first; a value of 0 or less prints none.
		intSaltos = ConfiguracaoRelatorio.NumeroLinhasSalto
		For intID = 1 To intSaltos
			supImprimeLinha(" ", "")
		Next intID

		' The maximum right-trimmed length of the three comments decides the common starting
		' column.
		intComentario = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))

		If intComentario > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) Then
			intMaiorComentario = intComentario
		Else
			intMaiorComentario = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2))
		End If

		If intMaiorComentario > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) Then
			intComentario = intMaiorComentario
		Else
			intComentario = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3))
		End If
		' Longer comments start further left: a longest length of 45 gives Int(2.25) = 2, so
		' column 1 + 40 = 41; an empty set gives column 61.
		intPosicao = 1 + (6 - Int(intComentario / 20)) * 10

		' A form feed (Chr 12) is sent when the lines left cannot hold comments 2 and 3 together,
		' or comment 2 alone.
		If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
			If glbLinhasRestantes < 3 Then
				supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
			End If
		Else
			If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
				If glbLinhasRestantes < 2 Then
					supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
				End If
			End If
		End If

		If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
			locLinha = VB6Methods.String6(132, " ")
			' The start column adds the count of leading spaces (right-trimmed length minus fully
			' trimmed length), so "  ABC" starts two columns right of intPosicao.
			Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), CType(VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), Short), "E", CType(intPosicao + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), Short))
			supImprimeLinha(locLinha, "")
		End If

		If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
			locLinha = VB6Methods.String6(132, " ")
			Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), CType(VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), Short), "E", CType(intPosicao + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), Short))
			supImprimeLinha(locLinha, "")
		End If

		If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
			locLinha = VB6Methods.String6(132, " ")
			Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), CType(VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), Short), "E", CType(intPosicao + VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), Short))
			supImprimeLinha(locLinha, "")
		End If

	End Sub
	''' <summary>
	''' Prints one detail row, closing the previous day or month group first when the forecast date
	''' changes, and wraps a long history over extra lines.
	''' </summary>
	Private Sub subImprimeDadosRelatorio()

		Dim locHistorico As String
		Dim locDiaPrevisao As Short
		Dim locMesPrevisao As Short
		locHistorico = ""
		' A missing due date maps to day and month -1, so all undated rows form one group apart
		' from every real date.
		If IsNull(snpRelatorio("dtPrevisaoVencimento").Value) Then
			locDiaPrevisao = -1
			locMesPrevisao = -1
		Else
			locDiaPrevisao = Day(snpRelatorio("dtPrevisaoVencimento").Value)
			locMesPrevisao = Month(snpRelatorio("dtPrevisaoVencimento").Value)
		End If
		' After a page skip the header is reprinted, and the date line is repeated when this row
		' continues the same group.
		If SULibrary.glbSaltouPagina Then
			Call subImprimeCabecalho()
			If glfDia = locDiaPrevisao And glfMes = locMesPrevisao Then
				Call subImprimeDataPrevisao()
			End If
		End If

		' Breaks compare only day and month numbers. A month change closes the day and month
		' totals when the month held a value, then starts a new date line.
		If glfMes <> locMesPrevisao Then
			If glfvlMes <> 0 Then
				' Five lines are needed for the two totals, the separator and the new date line;
				' if fewer remain, a form feed and a header come first, unless a page was just
				' skipped.
				If SULibrary.glbLinhasRestantes < 5 Then
					If Not SULibrary.glbSaltouPagina Then
						supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
					End If
					subImprimeCabecalho()
				End If
				subImprimeTotalDia()
				subImprimeTotalMes()
				supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------------", "")
			End If
			subImprimeDataPrevisao()

		End If
		' After a month change, subImprimeDataPrevisao has already set glfDia to this day, so this
		' branch only fires for a new day within the same month.
		If glfDia <> locDiaPrevisao Then
			If glfvlDia <> 0 Then
				If SULibrary.glbLinhasRestantes < 4 Then
					If Not SULibrary.glbSaltouPagina Then
						supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
					End If
					subImprimeCabecalho()
				End If
				subImprimeTotalDia()
			End If
			supImprimeLinha("----------------------------------------------------------------------------------------------------------------------------------------", "")
			subImprimeDataPrevisao()
		End If
		' UG code for the consolidated codes of 9000 and above, right-aligned under the UG
		' heading.
		If Val(mskcdUG.Text) >= 9000 Then
			Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 10)
		End If
		Call supMontaLinha(locLinha, snpRelatorio("Tipo").Value, 8, "E", 15)
		' Rows with an issue year of 0 leave the commitment year, slash and number blank, and the
		' supplier code is blanked under the same test.
		Call supMontaLinha(locLinha, If(snpRelatorio("dtAnoEmissao").Value = 0, "", snpRelatorio("dtAnoEmissao").Value), 4, "E", 24)
		Call supMontaLinha(locLinha, If(snpRelatorio("dtAnoEmissao").Value = 0, "", "/"), 1, "E", 28)
		Call supMontaLinha(locLinha, If(snpRelatorio("dtAnoEmissao").Value = 0, "", snpRelatorio("nrEmpenho").Value), 6, "E", 29)
		Call supMontaLinha(locLinha, If(snpRelatorio("nrSequenciaSubEmpenho").Value = 0, "", snpRelatorio("nrSequenciaSubEmpenho").Value), 3, "D", 37)
		Call supMontaLinha(locLinha, snpRelatorio("cdRetencao").Value, 4, "D", 41)
		Call supMontaLinha(locLinha, snpRelatorio("cdContaContabil").Value, 5, "D", 46)
		Call supMontaLinha(locLinha, If(snpRelatorio("dtAnoEmissao").Value = 0, "", snpRelatorio("cdFornecedor").Value), 5, "D", 53)
		' nmFornecedor is Null when the LEFT JOIN finds no supplier, so an empty string is used;
		' names are cut to 25 characters.
		Call supMontaLinha(locLinha, Mid(If(IsNull(snpRelatorio("nmFornecedor").Value), "", snpRelatorio("nmFornecedor").Value), 1, 25), 25, "E", 59)
		Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("vlRetencao").Value, "#,##0.00", 0, 0), 12, "D", 83)
		' The extra document is shown as year/number only when its year is above 0.
		If snpRelatorio("dtAnoEmissaoDoctoExtra").Value > 0 Then
			Call supMontaLinha(locLinha, snpRelatorio("dtAnoEmissaoDoctoExtra").Value, 4, "E", 97)
			Call supMontaLinha(locLinha, "/", 1, "E", 101)
			Call supMontaLinha(locLinha, snpRelatorio("nrDocumentoExtra").Value, 6, "E", 102)
		End If
		' Leading spaces are removed before the first 24 characters go into the history column.
		locHistorico = LTrim(snpRelatorio("dsHistorico").Value)
		Call supMontaLinha(locLinha, Mid(locHistorico, 1, 24), 24, "E", 109)
		' The value goes into both day and month sums; the grand total receives it later through
		' subImprimeTotalMes.
		glfvlDia += snpRelatorio("vlRetencao").Value
		glfvlMes += snpRelatorio("vlRetencao").Value
		supImprimeLinha(locLinha, "")

		' The detail line may have filled the page, so the header and date line are restored
		' before any history continuation.
		If SULibrary.glbSaltouPagina Then
			Call subImprimeCabecalho()
			If glfDia = locDiaPrevisao And glfMes = locMesPrevisao Then
				Call subImprimeDataPrevisao()
			End If
		End If
		' Drops the first 24 characters already printed: a 70-character history leaves 46, printed
		' as 29 characters and then 17.
		If VB6Methods.Len6(locHistorico) <= 24 Then locHistorico = ""
		If VB6Methods.Len6(locHistorico) > 0 Then locHistorico = Mid(locHistorico, 25, VB6Methods.Len6(locHistorico) - 24) Else locHistorico = ""

		' Each pass prints up to 29 characters at column 104 and removes them, handling page skips
		' like the main line.
		Do While VB6Methods.Len6(locHistorico) > 0
			Call supMontaLinha(locLinha, Mid(locHistorico, 1, 29), 29, "E", 104)
			supImprimeLinha(locLinha, "")
			If SULibrary.glbSaltouPagina Then
				Call subImprimeCabecalho()
				If glfDia = locDiaPrevisao And glfMes = locMesPrevisao Then
					Call subImprimeDataPrevisao()
				End If
			End If
			If VB6Methods.Len6(locHistorico) - 29 > 0 Then locHistorico = Mid(locHistorico, 30, VB6Methods.Len6(locHistorico) - 29) Else locHistorico = ""
		Loop

	End Sub
	''' <summary>
	''' Prints the date line for the current row as dd/mm/yyyy, or "Sem Previsão" when the date is
	''' Null, and records it as the current group.
	''' </summary>
	Private Sub subImprimeDataPrevisao()

		Dim locDiaPrevisao As Short
		Dim locMesPrevisao As Short

		If IsNull(snpRelatorio("dtPrevisaoVencimento").Value) Then
			locDiaPrevisao = -1
			locMesPrevisao = -1
		Else
			locDiaPrevisao = Day(snpRelatorio("dtPrevisaoVencimento").Value)
			locMesPrevisao = Month(snpRelatorio("dtPrevisaoVencimento").Value)
		End If

		' With only one line left the date would sit alone at the page bottom, so a new page is
		' forced first.
		If SULibrary.glbLinhasRestantes = 1 Then
			supNovaPagina()
		End If
		' After a page skip the header is printed; at end of data nothing more is written, and an
		' unchanged date is printed through a recursive call.
		If SULibrary.glbSaltouPagina Then
			Call subImprimeCabecalho()
			If snpRelatorio.EOF = True Then
				Exit Sub
			End If
			If glfDia = locDiaPrevisao And glfMes = locMesPrevisao Then
				Call subImprimeDataPrevisao()
			End If
		End If

		' glfDia is 0 only before the first group, so the first row always sets the markers;
		' later, any day or month change updates them.
		If (glfDia = 0 Or Not glfDia = locDiaPrevisao) Or Not glfMes = locMesPrevisao Then
			If Not IsNull(snpRelatorio("dtPrevisaoVencimento").Value) Then
				supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtPrevisaoVencimento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 1)
			Else
				supMontaLinha(locLinha, "Sem Previsão", 12, "D", 1)
			End If
			glfDia = locDiaPrevisao
			glfMes = locMesPrevisao
		Else
			If Not IsNull(snpRelatorio("dtPrevisaoVencimento").Value) Then
				supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtPrevisaoVencimento").Value, "dd/mm/yyyy", 0, 0), 10, "D", 1)
			Else
				supMontaLinha(locLinha, "Sem Previsão", 12, "D", 1)
			End If
		End If
		' Emits the buffer holding the date or "Sem Previsão" right-aligned at column 1.
		supImprimeLinha(locLinha, "")

	End Sub
End Class
