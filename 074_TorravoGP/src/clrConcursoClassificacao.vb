' Maintains the classification list of one public contest or selective process for one cargo,
' optionally narrowed to one função linked to that cargo in the contest. The key fields are filled
' in order (type, contest, cargo, and função when the cargo has linked functions); Leitura then
' loads CONC_Classificacao into the `classificados` list, which feeds the virtual grid through
' Fetch and CellValidate. Grava validates the rows, then inserts, updates or deletes each one
' inside a transaction according to its entity state, while Exclui removes every row for the key
' at once. A trigger object chosen by the company's UF is created on the first Paint and is called
' at load, row change, cell fetch and edit, validation, save and delete, always through a
' clsContainer holding the current row.
Imports Torravo.GPFormularios.Comum
Imports SULibrary.clsContainer
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports VBLibrary

''' <summary>
''' Controller behind the classification form; the controls are injected into the WithEvents fields
''' at the end of the class, and every SQL statement builds its key from their current values.
''' </summary>
Public Class clrConcursoClassificacao
	Inherits SUControlador

	''' <summary>
	''' Win32 declaration with nIndex as Short; its only use is the call in Form_Load.
	''' </summary>
	Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer

	''' <summary>
	''' Working copy of the grid rows. Grid row N (1-based) is the (N-1)th entry of
	''' NotDeletedObjects. Rows removed by the user stay in this list, only marked as excluded, so
	''' Grava can still find them and delete them from the database.
	''' </summary>
	Private classificados As New Generic.List(Of ConcursoClassificado)
	''' <summary>
	''' Trigger strategy chosen by FactoryTriggerTCE_Initialize. It remains Nothing until the first
	''' Paint, so every handler that calls it depends on that Paint having already run.
	''' </summary>
	Private locFactoryTriggerTCE As ITriggerTCE
	''' <summary>
	''' True only while Leitura runs. It lets IncluirLinha append a blank row without asking the
	''' trigger for permission; Leitura's Finally block resets it.
	''' </summary>
	Private carregando As Boolean

	''' <summary>
	''' ListIndex doubles as cdTipoConcurso in every query: 0 is "Concurso Público" and 1 is
	''' "Processo Seletivo", matching the AddItem order in Form_Load. Limpa_form sets it to -1, and
	''' leaving the combo with no selection falls back to 0.
	''' </summary>
	Public Sub cboTipo_Leave()
		Try
			If cboTipo.ListIndex = -1 Then
				cboTipo.ListIndex = 0
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Selects the trigger implementation from the company's UF: "ES" gives
	''' clsTriggerTCEESConcClass, "SC" gives clsTriggerFENRETECConcClass, and any other value gives
	''' TriggerTCE. An exception here leaves the field unset.
	''' </summary>
	Private Sub FactoryTriggerTCE_Initialize()
		Try
			If RetornaSiglaUFEmpresa() = "ES" Then
				locFactoryTriggerTCE = New clsTriggerTCEESConcClass
			ElseIf RetornaSiglaUFEmpresa() = "SC" Then
				locFactoryTriggerTCE = New clsTriggerFENRETECConcClass
			Else
				locFactoryTriggerTCE = New TriggerTCE
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Fills the type combo, resets the form and marks the Tag so that the first Paint sets up the
	''' trigger once the form exists.
	''' </summary>
	Public Sub Form_Load()
		Try
			' Parametros do GetSystemMetric
			' 0 - Width of screen in pixels
			' 1 - Height of screen in pixels
			' Utilizado a funcao apenas para carregar a uAPI
			GetSystemMetrics(0)
			ajustaPropriedadesPadrao(Me.Form)

			cboTipo.AddItem("Concurso Público")
			cboTipo.AddItem("Processo Seletivo")
			cboTipo.ListIndex = 0
			' Limpa_form sets ListIndex back to -1 right after the line above, so the combo starts
			' without a selection until cboTipo_Leave picks 0.
			Limpa_form()

			trgClassificados.Column(9).ScrollBar = 1
			' Flag read and cleared by frmConcursoClassificacao_Paint.
			Me.Form.Tag = "#PRIMEIRAVEZ"
		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Passes the cell text to the calendar form through the global glbdtCalendario and shows that
	''' form modally (Show(1)), so execution waits for it to close. The cell is overwritten only
	''' when the global then holds a valid date; otherwise the cell keeps its old text.
	''' </summary>
	Private Sub DataCalendarioGrid(ByVal trgGrid As SUGrid)
		glbdtCalendario = trgGrid.Text
		GPForms.frmCalendario.Show(1)
		If VB6Methods.IsDate6(glbdtCalendario) Then
			trgGrid.Text = glbdtCalendario
		End If
	End Sub

	''' <summary>
	''' Returns the screen to its starting state: the key fields become editable, função stays
	''' disabled until mskCargo_Leave finds linked functions, the list and grid are emptied and the
	''' grid is disabled. Grava and Exclui stay off until Leitura enables them again.
	''' </summary>
	Private Sub Limpa_form()
		Try
			cboTipo.Enabled = True
			lblTipo.Enabled = True

			mskConcurso.Enabled = True
			mskCargo.Enabled = True
			mskFuncao.Enabled = False

			cboTipo.ListIndex = -1
			mskConcurso.Clear()
			mskCargo.Clear()
			mskFuncao.Clear()

			classificados.Clear()
			trgClassificados.Rows = 0
			trgClassificados.Refresh(0)
			trgClassificados.Enabled = False

			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Runs the trigger setup exactly once. Clearing the Tag afterwards makes later Paint events
	''' skip it, and Init receives the form after the trigger instance has been created.
	''' </summary>
	Friend Sub frmConcursoClassificacao_Paint()
		If Me.Form.Tag = "#PRIMEIRAVEZ" Then
			FactoryTriggerTCE_Initialize()
			locFactoryTriggerTCE.Init(Me.Form)
			Me.Form.Tag = String.Empty
		End If
	End Sub

	''' <summary>
	''' Marks the object behind the current grid row as excluded instead of removing it; the -1
	''' converts the 1-based RowIndex to a list position. Example: with 3 visible rows, deleting row
	''' 2 marks NotDeletedObjects(1), and Rows becomes 2. When no visible row is left, a blank row
	''' is appended, so the grid is not left empty while the trigger permits insertion.
	''' </summary>
	Private Sub ExcluirLinha()
		If locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgClassificados) Then
			If trgClassificados.RowIndex > 0 Then
				classificados.NotDeletedObjects(trgClassificados.RowIndex - 1).SetarParaExcluido()
				If classificados.CountNotDeleted() = 0 Then
					IncluirLinha()
				Else
					trgClassificados.Rows = classificados.CountNotDeleted()
					trgClassificados.Refresh(0)
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Appends a blank ConcursoClassificado and sizes the grid with CountNotDeleted rather than
	''' Count, so excluded entries stay hidden. Outside Leitura the trigger must permit insertion.
	''' </summary>
	Private Sub IncluirLinha()
		If carregando OrElse locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgClassificados) Then
			classificados.Add(New ConcursoClassificado())
			trgClassificados.Rows = classificados.CountNotDeleted()
			trgClassificados.Refresh(0)
		End If
	End Sub

	''' <summary>
	''' Returns True when the CONC_CARGO rows for this type, contest and cargo point to a
	''' CARGOFUNCAO of the same cargo. Deactivated functions also count here, unlike in
	''' EhFuncaoCadastradaNoConcurso. mskCargo_Leave uses the result to decide whether função must
	''' be entered. A failed query gives False.
	''' </summary>
	Private Function ExisteFuncaoCadastradaParaCargo(ByVal cdCargo As String) As Boolean
		Dim lSQL As String = "SELECT CARGOFUNCAO.ID"
		Dim lRecordSet As DAORecordset
		Dim vRetorno As Boolean = False

		lSQL += " FROM CARGOFUNCAO"

		lSQL += " INNER JOIN  CONC_CARGO ConcCargo on  ConcCargo.CdTipoConcurso = " & cboTipo.ListIndex
		lSQL += "                                  AND  ConcCargo.CdNroAno = " & mskConcurso.Text
		lSQL += "                                  AND  ConcCargo.CdCargo = " & cdCargo

		lSQL += " WHERE CARGOFUNCAO.cdCargo = ConcCargo.cdCargo"
		lSQL += "   AND CARGOFUNCAO.ID = ConcCargo.ID_CARGOFUNCAO"

		If supConsultaSQL(lSQL, 0, glbDatabaseEmpresaODBC, lRecordSet) Then
			If Not lRecordSet.EOF Then
				vRetorno = True
			End If

			lRecordSet.Close()
		End If

		Return vRetorno
	End Function

	''' <summary>
	''' On every row change the trigger receives the row's object and the whole list.
	''' </summary>
	Public Sub trgClassificados_RowChange()
		Dim classificado As ConcursoClassificado = classificados.GetObjectByGridRowIndex(trgClassificados.RowIndex)
		InformarObjetosParaTrigger(classificado)
	End Sub

	''' <summary>
	''' Returns CARGOFUNCAO.ID for the cargo and função code, or 0 when no row matches or the query
	''' fails. Callers paste the result straight into SQL, so in that case the filter becomes
	''' ID_CARGOFUNCAO = 0.
	''' </summary>
	Private Function BuscarIDFuncaoCargo(cdCargo As String, cdFuncao As String) As Integer
		Dim lSQL As String = "SELECT ID FROM CARGOFUNCAO"
		Dim lRecordSet As DAORecordset
		Dim vRetorno As Integer = 0

		lSQL += " WHERE cdCargo = " + cdCargo
		lSQL += "   AND cdFuncao = """ + supDuplicaAspas(cdFuncao) + """"

		If supConsultaSQL(lSQL, 0, glbDatabaseEmpresaODBC, lRecordSet) Then
			If Not lRecordSet.EOF Then
				vRetorno = lRecordSet.Fields("ID").Value
			End If

			lRecordSet.Close()
		End If

		Return vRetorno
	End Function

	''' <summary>
	''' Returns True when the matching conc_cargo row has NrVagasCotaRacial &gt; 0 or a nonzero
	''' pcVagasCotaRacial (the integer is used as a Boolean in the Or). A non-empty função adds the
	''' function-ID filter. Otherwise the function returns the False assigned at the start.
	''' </summary>
	Private Function BuscaQtdeVagaCotaRacial(ByVal pTipoConcurso As Short, ByVal pConcurso As Double, ByVal pCargo As Short, ByVal pcdFuncao As String) As Boolean
		Dim lSql As String = " Select NrVagasCotaRacial, pcVagasCotaRacial from conc_cargo"
		Dim oCont As clsContainer
		BuscaQtdeVagaCotaRacial = False

		lSql &= " Where cdTipoConcurso = " & pTipoConcurso
		lSql &= "  and cdnroano = " & pConcurso
		lSql &= "  and cdcargo = " & pCargo
		If pcdFuncao <> "" Then
			' Str puts a leading blank before non-negative numbers (Str(12) is " 12"), and
			' BuscarIDFuncaoCargo concatenates that text into its SQL.
			lSql &= " and id_cargofuncao = " & BuscarIDFuncaoCargo(Str(pCargo), pcdFuncao)
		End If

		oCont = New clsContainer
		oCont.LoadFromSQL(lSql, glbDatabaseEmpresaODBC)

		If oCont.Fields("NrVagasCotaRacial").AsInteger > 0 Or oCont.Fields("pcVagasCotaRacial").AsInteger Then
			Return True
		End If
	End Function

	''' <summary>
	''' Sends the focus back to cargo when função is entered before a cargo is typed.
	''' </summary>
	Public Sub mskFuncao_Enter()
		Try
			If mskCargo.Text = "" Then
				supVoltaCampo(mskCargo)
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Same join as ExisteFuncaoCadastradaParaCargo, but it also requires the function to be active
	''' (dtDesativacao null) and to match the code typed in mskFuncao. The code is placed in a
	''' double-quoted literal with embedded quotes doubled.
	''' </summary>
	Private Function EhFuncaoCadastradaNoConcurso() As Boolean
		Dim lSQL As String = "SELECT CARGOFUNCAO.cdFuncao, CARGOFUNCAO.dsFuncao"
		Dim lRecordSet As DAORecordset
		EhFuncaoCadastradaNoConcurso = False

		lSQL += " FROM CARGOFUNCAO"

		lSQL += " INNER JOIN  CONC_CARGO ConcCargo on  ConcCargo.CdTipoConcurso = " & cboTipo.ListIndex
		lSQL += "                                  AND  ConcCargo.CdNroAno = " & mskConcurso.Text
		lSQL += "                                  AND  ConcCargo.CdCargo = " & mskCargo.Text

		lSQL += " WHERE CARGOFUNCAO.cdCargo = ConcCargo.cdCargo"
		lSQL += "   AND CARGOFUNCAO.ID = ConcCargo.ID_CARGOFUNCAO "
		lSQL += "   AND CARGOFUNCAO.dtDesativacao is null "
		lSQL += "   AND CARGOFUNCAO.cdFuncao = """ & supDuplicaAspas(mskFuncao.Text) & """"

		If supConsultaSQL(lSQL, 0, glbDatabaseEmpresaODBC, lRecordSet) Then
			If Not lRecordSet.EOF Then
				EhFuncaoCadastradaNoConcurso = True
			End If

			lRecordSet.Close()

		End If
	End Function

	''' <summary>
	''' Validates função in order: the mask is valid, the field is filled, the function is linked to
	''' the cargo in this contest and active, and its description exists. Only after all of these
	''' pass does it load the grid through Leitura. An empty field exits silently, so no load
	''' happens.
	''' </summary>
	Public Sub mskFuncao_Leave()
		Try
			Dim lCriterio As String = ""
			Dim lContainer As New clsContainer

			If Not supValidaCampo(mskFuncao) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskFuncao) Then
				Exit Sub
			End If

			If Not EhFuncaoCadastradaNoConcurso() Then
				supSMsgBox("Função não vinculada ao cargo neste concurso.", vbExclamation)
				supVoltaCampo(mskFuncao)
				Exit Sub
			End If

			' This criterion quotes the code with single quotes and doubles apostrophes, while the
			' other queries in this class use double-quoted literals.
			lCriterio = "cdCargo = " + mskCargo.Text + " AND cdFuncao = '" + mskFuncao.Text.Replace("'", "''") + "'"

			mskFuncao.Description = BuscaInformacaoTabela("GP", "CARGOFUNCAO", lCriterio, "dsFuncao")

			If mskFuncao.Description = "" Then
				supSMsgBox("Função não Cadastrada para este Cargo.", vbExclamation)
				supVoltaCampo(mskFuncao)
				Exit Sub
			End If

			Leitura()

		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Builds the lookup SQL for the função button: active functions linked to the cargo in the
	''' current contest. It is the join from EhFuncaoCadastradaNoConcurso without the code filter.
	''' The function has no declared type, so it returns the String as Object.
	''' </summary>
	Private Function BuscarSQLFiltroCargoFuncao()
		Dim lSQL As String = "SELECT CARGOFUNCAO.cdFuncao, CARGOFUNCAO.dsFuncao"

		lSQL += " FROM CARGOFUNCAO"

		lSQL += " INNER JOIN  CONC_CARGO ConcCargo on  ConcCargo.CdTipoConcurso = " & cboTipo.ListIndex
		lSQL += "                                  AND  ConcCargo.CdNroAno = " & mskConcurso.Text
		lSQL += "                                  AND  ConcCargo.CdCargo = " & mskCargo.Text

		lSQL += " WHERE CARGOFUNCAO.cdCargo = ConcCargo.cdCargo"
		lSQL += "   AND CARGOFUNCAO.ID = ConcCargo.ID_CARGOFUNCAO"

		lSQL += "   AND CARGOFUNCAO.DtDesativacao is null "

		Return lSQL
	End Function

	''' <summary>
	''' supConsultaTabela reads its title, table, columns, return field and SQL from the globals set
	''' just before it. The chosen code comes back in glbItemSelect. Sending TAB moves the focus off
	''' the field, which triggers mskFuncao_Leave to validate the pick.
	''' </summary>
	Public Sub mskFuncao_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Função Cargo"
			glbNomeTabela = "CARGOFUNCAO"
			glbCampo = "[cdFuncao] [dsFuncao]"
			glbNomeColunas = "[Código] [Descrição] "
			glbRetorno = "cdFuncao"
			glbSQL = BuscarSQLFiltroCargoFuncao()

			supConsultaTabela()

			If glbItemSelect <> "" Then
				mskFuncao.Text = glbItemSelect
				modRotinas.SendKeys("{TAB}", False)
			End If

			supVoltaCampo(mskFuncao)

		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Needs a contest first. It lists that contest's cargos for the current type, and the picked
	''' code then goes through mskCargo_Leave via the TAB key.
	''' </summary>
	Public Sub mskCargo_ButtonClick()
		Try
			If Not supCampoPreenchido(mskConcurso) Then
				Exit Sub
			End If

			ConsultaTabelaConcurso("Cargos do Concurso", cboTipo.ListIndex, mskConcurso.Text, "")
			If glbItemSelect <> "" Then
				mskCargo.Text = glbItemSelect
				modRotinas.SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskCargo)
			End If

		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Loads the grid for the current key. The trigger first reads a container that holds only the
	''' key. The rows are then fetched in classification order and prepared for display, the trigger
	''' reads each row, and a trailing blank row is added before the key fields are locked. There is
	''' no Catch here, so errors reach the calling Leave handler's Catch, while Finally always
	''' clears carregando.
	''' </summary>
	Private Sub Leitura()
		Try
			carregando = True
			Dim lContainer As New clsContainer
			' The container holds a single record with type and contest during the trigger's first
			' Ler; Delete then empties it so the row loop can reuse it.
			lContainer.Insert()
			lContainer.Fields("cdTipoConcurso").AsInteger = cboTipo.ListIndex
			lContainer.Fields("cdNroAno").AsInteger = mskConcurso.Text
			locFactoryTriggerTCE.Ler(lContainer)
			lContainer.Delete()

			' Dates come back as yyyy-mm-dd text (CONVERT style 126, cut to 10 characters) and
			' NULL becomes ''. nrCPF is left-padded to 11 digits: 1234567890 gives STR
			' "1234567890" of length 10, and REPLICATE adds one '0', producing "01234567890".
			Dim lSQL As String = String.Format("
    Select
        cdTipoConcurso,
        cdNroAno,
        cdCargo,
        cdInscricao,
        nrClassificacao,
        nrClassifReservaVaga,
        nrNota,
        dsNome,
        cdTipoDeficiencia,
        COALESCE(CONVERT(VARCHAR(8000), dsObs), '') AS dsObs,
        REPLICATE('0', 11 - LEN(LTRIM(STR(nrCPF, 11, 0)))) + LTRIM(STR(nrCPF, 11, 0)) AS nrCPF,
        inHomologado,
        inDeferido,
        inConvocado,
        inAprovado,
        inAdmitido,
        COALESCE(CONVERT(CHAR(10), DtDesistencia, 126), '') AS DtDesistencia,
        inIndio,
        inAfrodescendente,
        COALESCE(CONVERT(CHAR(10), DtPedidoProrrogacaoPosse, 126), '') AS DtPedidoProrrogacaoPosse,
        COALESCE(CONVERT(CHAR(10), DtPrevistaPosse, 126), '') AS DtPrevistaPosse,
        COALESCE(CONVERT(CHAR(10), DtPrevistaExercicio, 126), '') AS DtPrevistaExercicio,
        COALESCE(CONVERT(CHAR(10), DtPedidoProrrogacaoExercicio, 126), '') AS DtPedidoProrrogacaoExercicio,
        COALESCE(CONVERT(CHAR(10), DtPrevistaExercicioProrrogado, 126), '') AS DtPrevistaExercicioProrrogado,
        COALESCE(CONVERT(CHAR(10), DtOcorrenciaExercicio, 126), '') AS DtOcorrenciaExercicio,
        ID_CARGOFUNCAO,
        ID,
        inCotaRacial,
        NR_RG
    From CONC_Classificacao
    Where cdTipoConcurso = {0}
      and cdNroAno = {1}
      and cdCargo = {2}", cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text)
			' With no função typed, rows of every function of the cargo are loaded.
			If mskFuncao.Text <> "" Then
				lSQL += " and ID_CARGOFUNCAO = " & BuscarIDFuncaoCargo(mskCargo.Text, mskFuncao.Text)
			End If

			lSQL += " order by nrClassificacao"

			classificados.Clear()
			' The old list is emptied before being replaced, so anyone still holding it (such as a
			' container given to the trigger earlier) sees it empty.
			classificados = supEnumeraSQL(Of ConcursoClassificado)(lSQL, 512, glbDatabaseEmpresaODBC).ToList()

			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, , False)

			cboTipo.Enabled = False
			lblTipo.Enabled = False
			mskConcurso.Enabled = False
			mskCargo.Enabled = False
			trgClassificados.Enabled = True

			' With no rows read and insertion allowed, a blank row is added and Exclui stays off.
			' Otherwise Exclui depends on both the user's permission and the trigger, and And
			' evaluates both sides.
			If classificados.Count = 0 And locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgClassificados) Then
				IncluirLinha()
			Else
				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, , False) AndAlso locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgClassificados)
			End If

			' Progress window, updated with each row's classification number and closed after the
			' loop.
			InstanciaProgressoCria("Classificação", 1, False, "", "Aguarde selecionando dados...", "", "", False)

			Dim Contador As Integer = 1
			For Each classificado In classificados
				InstanciaProgressoAtualiza("Aguarde selecionando dados...", "", classificado.nrClassificacao, "", 0)
				' One lookup per row to fill the deficiency description shown in the grid.
				classificado.dsTipoDeficiencia = BuscaInformacaoTabela("GPG", "TipoDeficiencia", String.Format(" cdTipoDeficiencia = {0}", classificado.cdTipoDeficiencia), "dsTipoDeficiencia")
				classificado.inContratado = ""
				' ConcursoFuncionarioContratado is read as: -1 means a read error ("Erro"), above
				' 0 means hired ("Sim"), 0 means not hired ("Não"). Rows without an inscription
				' keep an empty value.
				If classificado.cdInscricao > 0 Then
					Dim contratado As Short = ConcursoFuncionarioContratado(cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text, classificado.cdInscricao)
					If contratado = -1 Then
						classificado.inContratado = "Erro"
					End If
					If contratado > 0 Then
						classificado.inContratado = "Sim"
					End If
					If contratado = 0 Then
						classificado.inContratado = "Não"
					End If
				End If
				' A null observation, CPF or RG becomes empty so the grid shows a blank;
				' IncluirClassificado and AlterarClassificado write an empty CPF back as 0.
				If classificado.dsObs Is Nothing Then
					classificado.dsObs = String.Empty
				End If
				If classificado.nrCPF = "0" Then
					classificado.nrCPF = String.Empty
				ElseIf classificado.nrCPF Is Nothing Then
					classificado.nrCPF = String.Empty
				End If
				If String.IsNullOrWhiteSpace(classificado.NR_RG) Then
					classificado.NR_RG = String.Empty
				End If
				' Database flags become display text: "1" gives "Sim" and anything else gives
				' "Não". The save methods reverse this ("Sim" gives 1, anything else gives 0), and
				' CellValidate stores the cell text unchanged, so these cells must hold exactly
				' "Sim" to count as true.
				classificado.inHomologado = If(classificado.inHomologado = "1", "Sim", "Não")
				classificado.inDeferido = If(classificado.inDeferido = "1", "Sim", "Não")
				classificado.inConvocado = If(classificado.inConvocado = "1", "Sim", "Não")
				classificado.inAprovado = If(classificado.inAprovado = "1", "Sim", "Não")
				classificado.inAdmitido = If(classificado.inAdmitido = "1", "Sim", "Não")
				classificado.inIndio = If(classificado.inIndio = "1", "Sim", "Não")
				classificado.inAfrodescendente = If(classificado.inAfrodescendente = "1", "Sim", "Não")
				classificado.inCotaRacial = If(classificado.inCotaRacial = "1", "Sim", "Não")

				' Per-row trigger read with the object in the container; Delete clears that record
				' before the next row.
				lContainer.Insert()
				lContainer.Fields("objClassificado").AsObject = classificado
				locFactoryTriggerTCE.Ler(lContainer)
				lContainer.Delete()

				Contador += 1
				' Runs after the display conversions above, so those changes do not count as edits
				' and Grava's Select skips rows the user never touched.
				classificado.SetarParaNaoModificado()

			Next

			If locFactoryTriggerTCE.PodeInserirExcluirLinhaNoGrid(trgClassificados) Then
				IncluirLinha()
			End If
			' Points the grid at its first row and resizes it to the visible count before focus
			' moves to it.
			trgClassificados.RowIndex = 1
			trgClassificados.Rows = classificados.CountNotDeleted()
			trgClassificados.Refresh(0)

			InstanciaProgressoDestroi()

			supVoltaCampo(trgClassificados)

		Finally
			carregando = False
		End Try
	End Sub

	''' <summary>
	''' Blocks entry into cargo until a contest has been typed.
	''' </summary>
	Public Sub mskCargo_Enter()
		Try
			If mskConcurso.Text = "" Then
				supVoltaCampo(mskConcurso)
			End If
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Validates cargo in order: the contest is present, the mask is valid, the field is filled,
	''' the cargo exists in Cargo, and it is linked to this contest in CONC_Cargo. If the cargo has
	''' functions in the contest, função is enabled and loading waits for mskFuncao_Leave. Otherwise
	''' função is cleared and disabled and the grid loads at once.
	''' </summary>
	Public Sub mskCargo_Leave()
		Dim lTipoConcurso As String = ""

		Try
			If mskConcurso.Text = "" Then
				supVoltaCampo(mskConcurso)
				Exit Sub
			End If

			If Not supValidaCampo(mskCargo) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskCargo) Then
				Exit Sub
			End If

			mskCargo.Description = BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " + mskCargo.Text, "dsCargo")
			If mskCargo.Description = "" Then
				supSMsgBox("Cargo não cadastrado para este Consurso Público.", vbExclamation)
				supVoltaCampo(mskCargo)
				Exit Sub
			End If

			' glbRetorno is reused as a scratch result for the existence check.
			glbRetorno = BuscaInformacaoTabela("GP", "CONC_Cargo", "cdTipoConcurso = " & cboTipo.ListIndex & " and cdNroAno = " + mskConcurso.Text + " and cdCargo = " + mskCargo.Text, "cdCargo")
			If glbRetorno = "" Then
				lTipoConcurso = If(cboTipo.ListIndex = 0, "Concurso Público", "Processo Seletivo")
				supSMsgBox("Cargo não cadastrado para este " & lTipoConcurso & ".", vbExclamation)
				supVoltaCampo(mskCargo)
				Exit Sub
			End If

			If ExisteFuncaoCadastradaParaCargo(mskCargo.Text) Then
				mskFuncao.Enabled = True
				supVoltaCampo(mskFuncao)
			Else
				mskFuncao.Clear()
				mskFuncao.Enabled = False
				supVoltaCampo(mskCargo)
				Leitura()
			End If

		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Lists the contests of the current type; a pick is written to the field and validated through
	''' mskConcurso_Leave via the TAB key.
	''' </summary>
	Public Sub mskConcurso_ButtonClick()
		Try
			VB6Methods.DoEvents6()

			ConsultaTabelaConcurso("Concurso", cboTipo.ListIndex)
			If glbItemSelect <> "" Then
				mskConcurso.Text = glbItemSelect
				modRotinas.SendKeys("{TAB}", False)
			Else
				supVoltaCampo(mskConcurso)
			End If

		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Skips validation when the focus moved to the button bar, so a toolbar click is not
	''' interrupted by the contest check. It only confirms the contest exists in CONC_Concurso and
	''' loads nothing.
	''' </summary>
	Public Sub mskConcurso_Leave()
		Try
			If Form.ActiveControl6 Is sbbButtonBar Then
				Exit Sub
			End If

			If Not supValidaCampo(mskConcurso) Then
				Exit Sub
			End If

			If Not supCampoPreenchido(mskConcurso) Then
				Exit Sub
			End If

			glbRetorno = BuscaInformacaoTabela("GP", "CONC_Concurso", "cdTipoConcurso = " & cboTipo.ListIndex & " and cdNroAno = " & mskConcurso.Text, "cdNroAno")
			If glbRetorno = "" Then
				supSMsgBox("Concurso não cadastrado.", vbExclamation)
				supVoltaCampo(mskConcurso)
				Exit Sub
			End If

		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Deletes the whole classification for the key. It refuses up front when the check returns -1
	''' or any hired employee exists for the contest and cargo (three-argument call, no
	''' inscription). After confirmation and authorization, each object (including excluded and
	''' blank ones) is offered to the trigger's Excluir inside the transaction, and one refusal
	''' rolls everything back. Then a single DELETE by key, plus the function ID when função is
	''' filled, removes the rows before commit.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		Try
			Dim contratado As Double = ConcursoFuncionarioContratado(cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text)
			Dim lSQL As String = ""

			If contratado = -1 Then
				supSMsgBox("Ocorreu erro de leitura dos funcionários contratados!", vbExclamation)
				Exit Sub
			End If
			If contratado > 0 Then
				supSMsgBox("Existe funcionário contratado neste concurso e cargo!", vbExclamation)
				Exit Sub
			End If

			If supConfirmaExclusao() Then
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
					Exit Sub
				End If
				supBeginTrans()

				Dim lContainer As New clsContainer

				For Each classificado In classificados
					lContainer.Insert()
					lContainer.Fields("objClassificado").AsObject = classificado
					If Not locFactoryTriggerTCE.Excluir(lContainer) Then
						supRollback()
						' Converts the 0-based position among visible rows into the 1-based grid
						' row so focus lands on the row the trigger refused.
						trgClassificados.RowIndex = classificados.NotDeletedObjects.IndexOf(classificado) + 1
						VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						supVoltaCampo(trgClassificados)
						Exit Sub
					Else
						lContainer.DeleteAll()
					End If
				Next

				lSQL = "Delete From CONC_Classificacao"
				lSQL += " Where cdTipoConcurso = " & cboTipo.ListIndex
				lSQL += " and cdNroAno = " & mskConcurso.Text
				lSQL += " and cdCargo = " & mskCargo.Text
				If mskFuncao.Text <> "" Then
					lSQL += " and ID_CARGOFUNCAO = " & BuscarIDFuncaoCargo(mskCargo.Text, mskFuncao.Text)
				End If

				funExecutaSQLEx(lSQL, 512, glbDatabaseEmpresaODBC)

				supLogAtualizacao(sbbButtonBar.Menu, "EXC Concurso Classificação:" & cboTipo.ListIndex & " - " & mskConcurso.FormattedText & " Cargo: " & mskCargo.Text)

				supCommitTrans()
				Limpa_form()

				supVoltaCampo(cboTipo)
			End If

		Catch
			' Rolls back only when a transaction is open, because the error may come before
			' supBeginTrans.
			If glbInTransacao Then
				supRollback()
			End If
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	Private Function ObterIdInserido() As Integer
		Dim lSSQL As String = "Select @@IDENTITY as ID"
		Dim lContainer As New clsContainer
		lContainer.LoadFromSQL(lSSQL, glbDatabaseEmpresaODBC)
		Return lContainer.Fields("ID").AsInteger
	End Function

	''' <summary>
	''' Saves the edits: permission check, Consistedados, trigger validation of each visible row,
	''' then authorization. Inside one transaction, each row with an inscription is deleted,
	''' inserted or updated according to its state, and the trigger's Excluir or Gravar runs
	''' alongside. Any stop after supBeginTrans rolls back; success commits, logs and resets the
	''' form.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Try
			Dim msgErro As String = ""
			Dim funcaoRecebeuID As Short = 0
			Dim identificador As Short = 0
			Dim lContainer As New clsContainer

			If Not supPermiteGravacao(Form, , True) Then
				Exit Sub
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			msgErro = Consistedados()
			If msgErro <> "" Then
				supSMsgBox(msgErro, vbExclamation)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			Dim classificadosNaoExcluidos = classificados.NotDeletedObjects

			' The Evento call with "InformarObjetosParaTrigger" sets the trigger's current row,
			' and ValidarCampos then checks it. The first failing row gets the focus and nothing
			' is written.
			For Each classificado In classificadosNaoExcluidos
				If classificado.EstadoDaEntidade <> Global.GP.Dominio.DominioBase.EstadoEntidade.Excluido Then
					lContainer.Insert()
					lContainer.Fields("objClassificado").AsObject = classificado
					lContainer.Fields("Evento").AsString = "InformarObjetosParaTrigger"
					locFactoryTriggerTCE.Evento(lContainer)
					If Not locFactoryTriggerTCE.ValidarCampos() Then
						' Example: the third visible row has IndexOf 2, so the grid row is 3.
						trgClassificados.RowIndex = classificadosNaoExcluidos.IndexOf(classificado) + 1
						VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						supVoltaCampo(trgClassificados)
						Exit Sub
					Else
						lContainer.Delete()
					End If
				End If
			Next

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			supBeginTrans()

			If mskFuncao.Text <> "" Then
				funcaoRecebeuID = BuscarIDFuncaoCargo(mskCargo.Text, mskFuncao.Text)
			End If

			identificador = 1

			' Rows whose inscription is 0, such as the trailing blank row, are never written,
			' deleted or passed to the trigger here.
			For Each classificado In classificados.Where(Function(c) c.cdInscricao > 0)
				lContainer.Insert()
				lContainer.Fields("objClassificado").AsObject = classificado

				' For an excluded row the trigger's Excluir runs first, and only on success is the
				' row deleted by ID.
				If classificado.Excluido Then
					If Not locFactoryTriggerTCE.Excluir(lContainer) Then
						supRollback()
						trgClassificados.RowIndex = classificados.NotDeletedObjects.IndexOf(classificado) + 1
						VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
						supVoltaCampo(trgClassificados)
						Exit Sub
					Else
						ExcluirClassificado(classificado)
					End If
				Else
					' Rows in any other state are left untouched. For an insert the Gravar result
					' does not stop the save; for an update a False result rolls back and focuses
					' that row.
					Select Case classificado.EstadoDaEntidade
						Case Global.GP.Dominio.DominioBase.EstadoEntidade.Incluido
							IncluirClassificado(classificado)
							locFactoryTriggerTCE.Gravar(True, lContainer)
						Case Global.GP.Dominio.DominioBase.EstadoEntidade.Modificado
							AlterarClassificado(classificado)
							If Not locFactoryTriggerTCE.Gravar(True, lContainer) Then
								supRollback()
								trgClassificados.RowIndex = classificados.NotDeletedObjects.IndexOf(classificado) + 1
								VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
								supVoltaCampo(trgClassificados)
								Exit Sub
							End If
					End Select
				End If

				' Clears the container so the next row starts with a single record.
				lContainer.DeleteAll()

				identificador += 1
			Next

			supCommitTrans()

			supLogAtualizacao(sbbButtonBar.Menu, "INC Concurso Classificação:" & cboTipo.ListIndex & " - " & mskConcurso.FormattedText & " Cargo: " & mskCargo.Text)
			Limpa_form()

			supVoltaCampo(cboTipo)

		Catch
			If glbInTransacao Then
				supRollback()
			End If
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Builds the INSERT with String.Format. Key columns come from the form's controls, not from
	''' the object. Text fields are double-quoted with embedded quotes doubled, and flags are "Sim"
	''' to 1, otherwise 0. Empty dates become NULL, others a #mm/dd/yyyy# literal. An empty CPF
	''' becomes 0, no função gives a NULL function ID, and reserve classification 0 gives NULL (3
	''' stays 3).
	''' </summary>
	Private Sub IncluirClassificado(ByVal classificado As ConcursoClassificado)
		Dim lSQLInsert As String = "
INSERT INTO CONC_Classificacao(
    cdTipoConcurso,
    cdNroAno,
    cdCargo,
    cdInscricao,
    nrClassificacao,
    nrNota,
    dsNome,
    cdTipoDeficiencia,
    dsObs,
    nrCpf,
    NR_RG,
    inHomologado,
    inDeferido,
    inConvocado,
    inAprovado,
    inAdmitido,
    DtDesistencia,
    inIndio,
    inAfrodescendente,
    inCotaRacial,
    DtPedidoProrrogacaoPosse,
    DtPrevistaPosse,
    DtPrevistaExercicio,
    DtPedidoProrrogacaoExercicio,
    DtPrevistaExercicioProrrogado,
    DtOcorrenciaExercicio,
    ID_CARGOFUNCAO,
    nrClassifReservaVaga) 
VALUES(
    {0},
    {1},
    {2},
    {3},
    {4},
    {5},
    {6},
    {7},
    {8},
    {9},
    {10},
    {11},
    {12},
    {13},
    {14},
    {15},
    {16},
    {17},
    {18},
    {19},
    {20},
    {21},
    {22},
    {23},
    {24},
    {25},
    {26},
    {27}
)"

		funExecutaSQLEx(String.Format(lSQLInsert,
	cboTipo.ListIndex,
	mskConcurso.Text,
	mskCargo.Text,
	classificado.cdInscricao,
	classificado.nrClassificacao,
	supConverteNumeroFormatoAmericano(classificado.nrNota),
	"""" & supDuplicaAspas(classificado.dsNome) & """",
	classificado.cdTipoDeficiencia,
	"""" & supDuplicaAspas(classificado.dsObs) & """",
	If(classificado.nrCPF = "", 0, classificado.nrCPF),
	"""" & supDuplicaAspas(classificado.NR_RG) & """",
	If(classificado.inHomologado = "Sim", 1, 0),
	If(classificado.inDeferido = "Sim", 1, 0),
	If(classificado.inConvocado = "Sim", 1, 0),
	If(classificado.inAprovado = "Sim", 1, 0),
	If(classificado.inAdmitido = "Sim", 1, 0),
	If(classificado.dtDesistencia = "", "NULL", "#" & VB6Methods.Format6(classificado.dtDesistencia, "mm/dd/yyyy") & "#"),
	If(classificado.inIndio = "Sim", 1, 0),
	If(classificado.inAfrodescendente = "Sim", 1, 0),
	If(classificado.inCotaRacial = "Sim", 1, 0),
	If(classificado.DtPedidoProrrogacaoPosse = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPedidoProrrogacaoPosse, "mm/dd/yyyy") & "#"),
	If(classificado.DtPrevistaPosse = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaPosse, "mm/dd/yyyy") & "#"),
	If(classificado.DtPrevistaExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaExercicio, "mm/dd/yyyy") & "#"),
	If(classificado.DtPedidoProrrogacaoExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPedidoProrrogacaoExercicio, "mm/dd/yyyy") & "#"),
	If(classificado.DtPrevistaExercicioProrrogado = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaExercicioProrrogado, "mm/dd/yyyy") & "#"),
	If(classificado.DtOcorrenciaExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtOcorrenciaExercicio, "mm/dd/yyyy") & "#"),
	If(mskFuncao.Text = "", "NULL", BuscarIDFuncaoCargo(mskCargo.Text, mskFuncao.Text)),
	If(classificado.nrClassifReservaVaga = 0, "NULL", classificado.nrClassifReservaVaga)
), 0, glbDatabaseEmpresaODBC)

		' Stores the new identity on the object so the trigger's Gravar call that follows sees the
		' saved row's ID.
		classificado.ID = ObterIdInserido()
	End Sub

	''' <summary>
	''' Rewrites every column of the row matched by ID, key columns included, using the same value
	''' mapping as IncluirClassificado; date literals here are written as #yyyy-mm-dd#.
	''' </summary>
	Private Sub AlterarClassificado(ByVal classificado As ConcursoClassificado)
		Dim lSQLUpdate As String = "
UPDATE CONC_Classificacao SET
    cdTipoConcurso = {0},
    cdNroAno = {1},
    cdCargo = {2},
    cdInscricao = {3},
    nrClassificacao = {4},
    nrNota = {5},
    dsNome = {6},
    cdTipoDeficiencia = {7},
    dsObs = {8},
    nrCpf = {9},
    NR_RG = {10},
    inHomologado = {11},
    inDeferido = {12},
    inConvocado = {13},
    inAprovado = {14},
    inAdmitido = {15},
    DtDesistencia = {16},
    inIndio = {17},
    inAfrodescendente = {18},
    inCotaRacial = {19},
    DtPedidoProrrogacaoPosse = {20},
    DtPrevistaPosse = {21},
    DtPrevistaExercicio = {22},
    DtPedidoProrrogacaoExercicio = {23},
    DtPrevistaExercicioProrrogado = {24},
    DtOcorrenciaExercicio = {25},
    ID_CARGOFUNCAO = {26},
    NrClassifReservaVaga = {27}
WHERE ID = {28}"

		funExecutaSQLEx(String.Format(lSQLUpdate,
		cboTipo.ListIndex,
		mskConcurso.Text,
		mskCargo.Text,
		classificado.cdInscricao,
		classificado.nrClassificacao,
		supConverteNumeroFormatoAmericano(classificado.nrNota),
		"""" & supDuplicaAspas(classificado.dsNome) & """",
		classificado.cdTipoDeficiencia,
		"""" & supDuplicaAspas(classificado.dsObs) & """",
		If(classificado.nrCPF = "", 0, classificado.nrCPF),
		"""" & supDuplicaAspas(classificado.NR_RG) & """",
		If(classificado.inHomologado = "Sim", 1, 0),
		If(classificado.inDeferido = "Sim", 1, 0),
		If(classificado.inConvocado = "Sim", 1, 0),
		If(classificado.inAprovado = "Sim", 1, 0),
		If(classificado.inAdmitido = "Sim", 1, 0),
		If(classificado.dtDesistencia = "", "NULL", "#" & VB6Methods.Format6(classificado.dtDesistencia, "yyyy-mm-dd") & "#"),
		If(classificado.inIndio = "Sim", 1, 0),
		If(classificado.inAfrodescendente = "Sim", 1, 0),
		If(classificado.inCotaRacial = "Sim", 1, 0),
		If(classificado.DtPedidoProrrogacaoPosse = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPedidoProrrogacaoPosse, "yyyy-mm-dd") & "#"),
		If(classificado.DtPrevistaPosse = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaPosse, "yyyy-mm-dd") & "#"),
		If(classificado.DtPrevistaExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaExercicio, "yyyy-mm-dd") & "#"),
		If(classificado.DtPedidoProrrogacaoExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPedidoProrrogacaoExercicio, "yyyy-mm-dd") & "#"),
		If(classificado.DtPrevistaExercicioProrrogado = "", "NULL", "#" & VB6Methods.Format6(classificado.DtPrevistaExercicioProrrogado, "yyyy-mm-dd") & "#"),
		If(classificado.DtOcorrenciaExercicio = "", "NULL", "#" & VB6Methods.Format6(classificado.DtOcorrenciaExercicio, "yyyy-mm-dd") & "#"),
		If(mskFuncao.Text = "", "NULL", BuscarIDFuncaoCargo(mskCargo.Text, mskFuncao.Text)),
		If(classificado.nrClassifReservaVaga = 0, "NULL", classificado.nrClassifReservaVaga),
		classificado.ID
	), 0, glbDatabaseEmpresaODBC)
	End Sub

	''' <summary>
	''' Removes one saved row by its ID.
	''' </summary>
	Private Sub ExcluirClassificado(ByVal classificado As ConcursoClassificado)
		Dim lSQLUpdate As String = String.Format("DELETE FROM CONC_Classificacao WHERE ID = {0}", classificado.ID)
		funExecutaSQLEx(lSQLUpdate, 0, glbDatabaseEmpresaODBC)
	End Sub

	''' <summary>
	''' Returns an empty string when the rows may be saved, or else the message Grava shows. If
	''' every row was removed, saving would delete them all, so a hired employee for the contest and
	''' cargo (or a read error, -1) blocks it immediately. Then each row with an inscription must
	''' have a registered deficiency type. Val turns a non-numeric code into 0, so code 0 must exist
	''' too. Only the first failure is reported.
	''' </summary>
	Private Function Consistedados() As String
		Dim vRetorno As String = ""
		Dim contratado As Double
		Dim lMsgErro As String = ""
		Dim lContainer As clsContainer

		If classificados.CountNotDeleted() = 0 Then
			contratado = ConcursoFuncionarioContratado(cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text)
			If contratado = -1 Then
				lMsgErro += "Ocorreu erro de leitura dos funcionários contratados!"
				vRetorno = lMsgErro
				Return vRetorno
			End If
			If contratado > 0 Then
				lMsgErro += "Existe funcionário contratado neste concurso e cargo!"
				vRetorno = lMsgErro
				Return vRetorno
			End If
		End If

		For Each classificado In classificados.Where(Function(c) c.cdInscricao > 0)
			If BuscaInformacaoTabela("GPG", "TipoDeficiencia", " cdTipoDeficiencia = " + CStr(Val(classificado.cdTipoDeficiencia)), "dsTipoDeficiencia") = "" Then
				lMsgErro += "Tipo de Deficiência não cadastrado." & Chr(13)
				Exit For
			End If
		Next

		vRetorno = lMsgErro

		Return vRetorno
	End Function

	''' <summary>
	''' Prints the classification for the selected type. An empty contest or cargo widens the
	''' filter, so a blank contest prints every contest of the type. Rows arrive sorted by contest,
	''' cargo and classification. A group header is printed whenever contest or cargo changes, and
	''' the column header is repeated after each page break. The loop stops when the user cancels
	''' the report.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim lRecordSet As DAORecordset
		Try

			Dim lNomeTipoConcurso As String = ""
			Dim lDescricaoTipoConcurso As String = ""
			Dim lAnoAtual As Double
			Dim lCargoAtual As Double
			Dim lCodigoCurso As Short
			Dim lDescricaoSql As String = ""
			Dim lSQL As String = ""

			lSQL = "Select CONC_Classificacao.*"
			lSQL += " From CONC_Classificacao"
			lSQL += " Where CONC_Classificacao.cdTipoConcurso = " & cboTipo.ListIndex
			If mskConcurso.Text <> "" Then
				lSQL += " and CONC_Classificacao.cdNroAno = " & mskConcurso.Text
			End If
			If mskCargo.Text <> "" Then
				lSQL += " and CONC_Classificacao.cdCargo = " & mskCargo.Text
			End If
			lSQL += " order by cdTipoConcurso, cdNroAno, cdCargo, nrClassificacao"

			If Not supCreateRecordset(lSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, lRecordSet) Then
				Exit Sub
			End If

			If lRecordSet.EOF Then
				supSMsgBox("Não existem registros para imprimir.", vbExclamation)
				lRecordSet.Close()
				Exit Sub
			End If

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			' Every record has the same type because of the filter, so the first one names the
			' report.
			If lRecordSet.Fields("cdTipoConcurso").Value = 0 Then
				lNomeTipoConcurso = "Concurso Público"
			Else
				lNomeTipoConcurso = "Processo Seletivo"
			End If

			If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & lNomeTipoConcurso & " - Classificação@>" & "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>" & "<@  Nro/Ano   Cargo Descrição@>") = False Then
				' When the report cannot start, the jump still reaches the recordset Close and the
				' form reset below.
				GoTo Libera
			End If

			lDescricaoSql = Space(132)
			supMontaLinha(lDescricaoSql, "    Classificação Nota            Inscrição Nome                                                          Deficiencia     Contratado", 132, "E", 1)
			supImprimeLinha(lDescricaoSql)

			lCodigoCurso = lRecordSet.Fields("cdTipoConcurso").Value

			' Both start at 0 so the first record always prints a group header. Example: cargos 5,
			' 5, 7 print headers before the first and third rows.
			lAnoAtual = 0
			lCargoAtual = 0

			Do While Not lRecordSet.EOF
				If glbRelatorioCancelado Then
					Exit Do
				End If

				If glbSaltouPagina Then
					lDescricaoSql = Space(132)
					supMontaLinha(lDescricaoSql, "    Classificação Nota            Inscrição Nome                                                          Deficiencia     Contratado", 132, "E", 1)
					supImprimeLinha(lDescricaoSql)

					lDescricaoSql = Space(132)
					supImprimeLinha(lDescricaoSql)
				End If

				If (lAnoAtual <> lRecordSet.Fields("cdNroAno").Value) Or (lCargoAtual <> lRecordSet.Fields("cdCargo").Value) Then
					lDescricaoSql = Space(132)
					supImprimeLinha(lDescricaoSql)

					lDescricaoSql = Space(132)
					supMontaLinha(lDescricaoSql, VB6Methods.Format6(lRecordSet.Fields("cdNroAno").Value, "0000/0000"), 9, "D", 2)
					supMontaLinha(lDescricaoSql, VB6Methods.Format6(lRecordSet.Fields("cdCargo").Value, "###0"), 4, "D", 14)

					glbRetorno = BuscaInformacaoTabela("GP", "Cargo", " cdCargo = " & lRecordSet.Fields("cdCargo").Value, "dsCargo")

					supMontaLinha(lDescricaoSql, Mid(glbRetorno, 1, 30), 30, "E", 19)
					supImprimeLinha(lDescricaoSql)

					lAnoAtual = lRecordSet.Fields("cdNroAno").Value
					lCargoAtual = lRecordSet.Fields("cdCargo").Value
				End If

				supMontaLinha(lDescricaoSql, VB6Methods.Format6(lRecordSet.Fields("nrClassificacao").Value, "#####0"), 6, "D", 7)
				supMontaLinha(lDescricaoSql, VB6Methods.Format6(lRecordSet.Fields("nrNota").Value, "###0.0000"), 9, "D", 19)
				supMontaLinha(lDescricaoSql, VB6Methods.Format6(lRecordSet.Fields("cdInscricao").Value, "##############0"), 15, "D", 29)
				supMontaLinha(lDescricaoSql, Mid(lRecordSet.Fields("dsNome").Value, 1, 60), 60, "E", 45)
				' Type 0 leaves the deficiency column blank instead of looking it up.
				If lRecordSet.Fields("cdTipoDeficiencia").Value = 0 Then
					supMontaLinha(lDescricaoSql, Space(15), 15, "E", 107)
				Else
					glbRetorno = BuscaInformacaoTabela("GPG", "TipoDeficiencia", " cdTipoDeficiencia = " & lRecordSet.Fields("cdTipoDeficiencia").Value, "dsTipoDeficiencia")
					supMontaLinha(lDescricaoSql, Mid(glbRetorno, 1, 15), 15, "E", 107)
				End If

				' Same result codes as in Leitura, but a non-hired candidate prints blank instead
				' of "Não".
				glbRetorno = ConcursoFuncionarioContratado(lRecordSet.Fields("cdTipoConcurso").Value, lRecordSet.Fields("cdNroAno").Value, lRecordSet.Fields("cdCargo").Value, lRecordSet.Fields("cdInscricao").Value)

				Select Case glbRetorno
					Case -1
						supMontaLinha(lDescricaoSql, "Erro", 4, "E", 125)
					Case Is > 0
						supMontaLinha(lDescricaoSql, "Sim", 3, "E", 126)
					Case Else
						supMontaLinha(lDescricaoSql, "   ", 3, "E", 126)

				End Select

				supImprimeLinha(lDescricaoSql)

				lRecordSet.MoveNext()
			Loop

			supFinalizaRelatorio()

Libera:
			lRecordSet.Close()

			' The form is reset after printing, so the key must be entered again before editing.
			sbbButtonBar.Buttons("Imprime").Enabled = True
			Limpa_form()
			supVoltaCampo(cboTipo)

		Catch
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Clears both the screen and the trigger's own state, then returns focus to the type combo.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try
			Limpa_form()
			locFactoryTriggerTCE.LimparForm()
			supVoltaCampo(cboTipo)
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Column 8 opens the deficiency lookup, and columns 17 to 23 open the calendar, which writes
	''' straight into the cell. A lookup result in glbItemSelect is pushed into the cell and
	''' committed with TAB. It is then reset to Null6 so a later click does not reuse it.
	''' </summary>
	Public Sub trgClassificados_ButtonClick()
		Try

			Select Case trgClassificados.ColumnIndex
				Case 8
					ConsultaTabelaConcurso("Tipo Deficiência")
				Case 17
					DataCalendarioGrid(trgClassificados)
				Case 18
					DataCalendarioGrid(trgClassificados)
				Case 19
					DataCalendarioGrid(trgClassificados)
				Case 20
					DataCalendarioGrid(trgClassificados)
				Case 21
					DataCalendarioGrid(trgClassificados)
				Case 22
					DataCalendarioGrid(trgClassificados)
				Case 23
					DataCalendarioGrid(trgClassificados)
			End Select

			If glbItemSelect <> "" Then
				supTGItemSelect(trgClassificados)
				modRotinas.SendKeys("{TAB}", False)
				glbItemSelect = VB6VariantMethods.Null6
			End If

		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Works only while Exclui is enabled. Row is 1-based. A row without an inscription is removed
	''' directly; otherwise the candidate's hired status is checked first and -1 or a positive count
	''' blocks the removal.
	''' </summary>
	Public Sub trgClassificados_RowDelete(ByVal Row As Integer)
		Try
			If Not sbbButtonBar.Buttons("Exclui").Enabled Then
				Exit Sub
			End If
			If classificados.NotDeletedObjects(Row - 1).cdInscricao = 0 Then
				ExcluirLinha()
				Exit Sub
			End If

			Dim contratado As Short = ConcursoFuncionarioContratado(cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text, classificados.NotDeletedObjects(Row - 1).cdInscricao)
			If contratado = -1 Then
				supSMsgBox("Ocorreu erro de leitura funcionários do contratados!", vbExclamation)
				Exit Sub
			End If
			If contratado > 0 Then
				supSMsgBox("Exclusão inválida para candidato contratado!", vbExclamation)
				Exit Sub
			End If
			ExcluirLinha()
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Puts the row, the whole list and the event name in a new container, then lets the trigger
	''' handle the event. The container is returned so the caller can empty it with DeleteAll when
	''' finished. Fetch calls this for every cell painted.
	''' </summary>
	Private Function InformarObjetosParaTrigger(ByVal classificado As ConcursoClassificado) As clsContainer
		Dim lContainer As New clsContainer
		lContainer.Insert()
		lContainer.Fields("objClassificado").AsObject = classificado
		lContainer.Fields("objListaClassificados").AsObject = classificados
		lContainer.Fields("Evento").AsString = "InformarObjetosParaTrigger"
		locFactoryTriggerTCE.Evento(lContainer)
		Return lContainer
	End Function

	''' <summary>
	''' Virtual-grid read: the column header text picks the property, so headers must match these
	''' strings exactly. An unmatched header leaves Value as the grid passed it in.
	''' </summary>
	Public Sub trgClassificados_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgClassificados.Fetch
		Try
			Dim nomeColuna As String = trgClassificados.Column(Col).Header
			Dim classificado As ConcursoClassificado = classificados.GetObjectByGridRowIndex(Row)
			Dim lContainer As clsContainer = InformarObjetosParaTrigger(classificado)

			Select Case nomeColuna
				Case "Classificação"
					Value = classificado.nrClassificacao
				Case "Class. Reserva Vaga"
					Value = classificado.nrClassifReservaVaga
				Case "Nota Final"
					Value = classificado.nrNota
				Case "Número da Inscrição"
					Value = classificado.cdInscricao
				Case "Nome do Candidato"
					Value = classificado.dsNome
				Case "CPF"
					Value = classificado.nrCPF
				Case "R.G."
					Value = classificado.NR_RG
				Case "Tipo de Deficiência"
					Value = classificado.cdTipoDeficiencia
				Case "Descrição"
					Value = classificado.dsTipoDeficiencia
				Case "Observação"
					Value = classificado.dsObs
				Case "Contratado"
					Value = classificado.inContratado
				Case "Homologado"
					Value = classificado.inHomologado
				Case "Deferido"
					Value = classificado.inDeferido
				Case "Convocado"
					Value = classificado.inConvocado
				Case "Aprovado"
					Value = classificado.inAprovado
				Case "Admitido"
					Value = classificado.inAdmitido
				Case "Data de Desistência"
					Value = classificado.dtDesistencia
				Case "Data Pedido Prorrogação Posse"
					Value = classificado.DtPedidoProrrogacaoPosse
				Case "Data Prevista Posse"
					Value = classificado.DtPrevistaPosse
				Case "Data Prevista Exercício"
					Value = classificado.DtPrevistaExercicio
				Case "Data Pedido Prorrogação"
					Value = classificado.DtPedidoProrrogacaoExercicio
				Case "Data Prevista Exercício Prorrogado"
					Value = classificado.DtPrevistaExercicioProrrogado
				Case "Data Ocorrência Exercício"
					Value = classificado.DtOcorrenciaExercicio
				Case "Índio"
					Value = classificado.inIndio
				Case "Afrodescendente"
					Value = classificado.inAfrodescendente
				Case "Optante pela Cota Racial"
					Value = classificado.inCotaRacial
			End Select

			lContainer.DeleteAll()
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub trgClassificados_RowInsert(ByVal Row As Integer)
		Try
			IncluirLinha()
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Writes the edited cell into the row's object and redraws the row. Setting Cancel rejects the
	''' edit before that assignment for the checked columns: inscription, CPF, deficiency type, and
	''' the cota racial column, which is checked after assignment.
	''' </summary>
	Public Sub trgClassificados_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgClassificados.CellValidate
		Try
			Dim nomeColuna As String = trgClassificados.Column(Col).Header
			Dim classificado As ConcursoClassificado = classificados.GetObjectByGridRowIndex(Row)
			Dim lContainer As clsContainer = InformarObjetosParaTrigger(classificado)

			Select Case nomeColuna
				Case "Classificação"
					classificado.nrClassificacao = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Class. Reserva Vaga"
					classificado.nrClassifReservaVaga = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Nota Final"
					classificado.nrNota = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Número da Inscrição"
					If Value <> "" Then
						Dim j As Short = 1
						For Each item As ConcursoClassificado In classificados.NotDeletedObjects
							' j counts visible rows from 1 so the row being edited is skipped. Val
							' makes "007" equal to "7".
							If Val(item.cdInscricao) = Val(Value) And Not j = Row Then
								supSMsgBox("Número de Inscrição já informado.", vbExclamation)
								Cancel = True
								Exit Sub
							End If
							j += 1
						Next

						' Rejects an inscription already used under another cargo of the same type
						' and contest; the same cargo is excluded because its rows are the ones in
						' this grid.
						glbRetorno = BuscaInformacaoTabela("GP", "CONC_Classificacao", " (cdTipoConcurso = " & cboTipo.ListIndex & " and cdNroAno = " & mskConcurso.Text & " and cdCargo <> " & mskCargo.Text & " ) and cdInscricao = " & CStr(Val(Value)), "cdInscricao")
						If glbRetorno <> "" Then
							supSMsgBox("Número de Inscrição já cadastrado!", vbExclamation)
							Cancel = True
							Exit Sub
						End If
						classificado.inContratado = ""
						' Only for rows already saved. The status query uses the inscription still
						' on the object, before the assignment below. Example: stored 150 is hired
						' and the user types 151, so the comparison differs and the edit is
						' cancelled.
						If Val(Value) > 0 And Not classificado.ID = 0 Then
							Dim contratado As Short = ConcursoFuncionarioContratado(cboTipo.ListIndex, mskConcurso.Text, mskCargo.Text, classificado.cdInscricao)
							If contratado = -1 Then
								classificado.inContratado = "Erro"
							End If
							If contratado > 0 Then
								classificado.inContratado = "Sim"
								If classificado.cdInscricao <> Value Then
									supSMsgBox("Número de Inscrição não pode ser alterado para funcionário vinculado ao concurso.", vbExclamation)
									Cancel = True
									Exit Sub
								End If
							End If
							If contratado = 0 Then
								classificado.inContratado = "Não"
							End If
						End If
					End If
					classificado.cdInscricao = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Nome do Candidato"
					classificado.dsNome = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "CPF"
					If Not ValidaCPF(Value) Then
						supSMsgBox("Número do CPF inválido!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					classificado.nrCPF = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "R.G."
					classificado.NR_RG = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Tipo de Deficiência"
					' The description is looked up first, and the code is stored only when the
					' type exists.
					classificado.dsTipoDeficiencia = BuscaInformacaoTabela("GPG", "TipoDeficiencia", " cdTipoDeficiencia = " + CStr(Val(Value)), "dsTipoDeficiencia")
					If classificado.dsTipoDeficiencia = "" Then
						supSMsgBox("Tipo de Deficiência não cadastrado.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					classificado.cdTipoDeficiencia = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Observação"
					classificado.dsObs = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Homologado"
					classificado.inHomologado = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Deferido"
					classificado.inDeferido = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Convocado"
					classificado.inConvocado = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Aprovado"
					classificado.inAprovado = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Admitido"
					classificado.inAdmitido = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data de Desistência"
					classificado.dtDesistencia = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Pedido Prorrogação Posse"
					classificado.DtPedidoProrrogacaoPosse = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Prevista Posse"
					classificado.DtPrevistaPosse = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Prevista Exercício"
					classificado.DtPrevistaExercicio = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Pedido Prorrogação"
					classificado.DtPedidoProrrogacaoExercicio = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Prevista Exercício Prorrogado"
					classificado.DtPrevistaExercicioProrrogado = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Data Ocorrência Exercício"
					classificado.DtOcorrenciaExercicio = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Índio"
					classificado.inIndio = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Afrodescendente"
					classificado.inAfrodescendente = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
				Case "Optante pela Cota Racial"
					classificado.inCotaRacial = Value
					trgClassificados.Refresh(trgClassificados.RowIndex)
					' This check runs after the value has been stored and the row refreshed. The
					' cargo code passes through Val and CShort, so an empty cargo becomes 0.
					If Value = "Sim" Then
						If Not BuscaQtdeVagaCotaRacial(cboTipo.ListIndex, mskConcurso.Text, CShort(Val(mskCargo.Text)), mskFuncao.Text) Then
							supSMsgBox("Vagas ou Percentual de Cota Racial não parametrizada para o Cargo.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					End If
			End Select

			lContainer.DeleteAll()
		Catch
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Hands the form to SUControlador; the control fields below are filled afterwards.
	''' </summary>
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)

	End Sub

	''' <summary>
	''' Fetch and CellValidate wire themselves with Handles clauses, while the other public handlers
	''' follow the control_Event naming and have no Handles clause.
	''' </summary>
	Public WithEvents cboTipo As ISUComboBox

	Public WithEvents trgClassificados As ISUGrid
	Public WithEvents lblTipo As ISULabel
	Public WithEvents mskConcurso As ISUMask
	Public WithEvents mskCargo As ISUMask
	Public WithEvents mskFuncao As ISUMask
	Public WithEvents sbbButtonBar As ISUButtonBar
End Class
