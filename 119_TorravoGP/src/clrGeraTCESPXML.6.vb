' Holds helper routines and screen event handlers for a form controller that builds XML output
' files from payroll ledger data. The SQL helpers read FichaFinanceira rows for a registration
' (cdMatricula) and contract (sqContrato), either to sum signed monthly amounts for a verba type,
' to test whether any rows exist, or to fetch the latest integral value of one verba. They share
' class-level state: the verba lists LocVerbasFicha and LocVerbasFichaTemp, the recordset snpWork,
' the competence field, locTpCalculo and the cancel flag loccancela. The handlers validate the
' competence and exercise fields, enable or disable the fixation-only controls for the chosen file
' type, and pick the output file. The button bar routes the selection, cancel and generation
' requests by name.
Imports SulibCommonWinForms
Imports VBLibrary.VB6Methods

Partial Public Class clrGeraTCESPXML
	Inherits SULibrary.SUControlador

#Region "Variaveis"

	''' <summary>
	''' Fixation-only controls. optFixacao_Click enables them, and optConcessao_Click and
	''' optRemuneracao_Click disable them.
	''' </summary>
	Public WithEvents cboFormaFixacao As SUControls.ISUComboBox
	Public WithEvents fraSelecao As SUControls.ISUFrame
	Public WithEvents optTodos As SUControls.ISUOptionButton
	Public WithEvents optNovas As SUControls.ISUOptionButton
	Public WithEvents lblFormaFixacao As SUControls.ISULabel
	''' <summary>
	''' File dialog whose FileName is copied into txtNMArquivoIntegracao after Seleciona_Arquivo
	''' succeeds.
	''' </summary>
	Public WithEvents cmd As SUControls.SUCommonDialog

#End Region

#Region "Funções"

	''' <summary>
	''' The helper's return value is ignored, so a failed DROP goes unnoticed here.
	''' </summary>
	Private Sub ExcluiTabelaTemp(ByVal pNomeTabela As String)

		Dim sCommand As String

		sCommand = "Drop Table " & pNomeTabela
		Call SULibrary.modSUSQL.supCreateRecordset(sCommand, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSnapshotTypeSQL, SULibrary.modSUSQL.glbPlataforma)

	End Sub


	''' <summary>
	''' The result starts at -1 (True in VB) and is only changed to 0 when the CREATE fails. The
	''' error path keeps -1, so callers testing the result as a Boolean see True there as well.
	''' </summary>
	Private Function CriaTabelaTemp(ByVal pNomeTabela) As Short
		On Error GoTo TrataErro

		Dim sCommand As String

		CriaTabelaTemp = -1

		' Platform 2 gets FLOAT/SMALLINT column types and every other platform gets
		' DOUBLE/INTEGER, while the column list stays the same.
		If SULibrary.modSUSQL.glbPlataforma = 2 Then

			sCommand = "CREATE TABLE " & pNomeTabela & " ("
			sCommand = sCommand & "cdMatricula FLOAT,"
			sCommand = sCommand & "sqContrato SMALLINT,"
			sCommand = sCommand & "cdPessoa FLOAT,"
			sCommand = sCommand & "nrCPF FLOAT,"
			sCommand = sCommand & "DtAdmissao DATETIME,"
			sCommand = sCommand & "DtRescisao DATETIME"
			sCommand = sCommand & ")"
		Else

			sCommand = "CREATE TABLE " & pNomeTabela & " ("
			sCommand = sCommand & "cdMatricula DOUBLE,"
			sCommand = sCommand & "sqContrato INTEGER,"
			sCommand = sCommand & "cdPessoa DOUBLE,"
			sCommand = sCommand & "nrCPF DOUBLE,"
			sCommand = sCommand & "DtAdmissao DATETIME,"
			sCommand = sCommand & "DtRescisao DATETIME"
			sCommand = sCommand & ")"
		End If

		If Not SULibrary.modSUSQL.supCreateRecordset(sCommand, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSnapshotTypeSQL, SULibrary.modSUSQL.glbPlataforma) Then

			' False is stored as 0 in the Short result, which sets it apart from the -1 returned
			' on the normal path.
			CriaTabelaTemp = False
			Exit Function

		End If

		' On platform 1 the DAO TableDefs collection is refreshed so later code in the session can
		' see the newly created table.
		If SULibrary.modSUSQL.glbPlataforma = 1 Then

			glbDatabaseWork.TableDefs.Refresh()

		End If

		Exit Function

TrataErro:
		Call supTrataErro(Err, Nothing)


	End Function

	''' <summary>
	''' Rebuilds the string one character at a time, turning each comma into a dot, so "1234,56"
	''' becomes "1234.56". An empty input leaves the result unassigned (Nothing).
	''' </summary>
	Public Function funTrocaString(ByVal pString As Object) As String

		Dim iPos As Short

		Dim tamStr As Short
		tamStr = Len6((pString))
		For iPos = 1 To tamStr
			If Mid(pString, iPos, 1) = "," Then
				funTrocaString = funTrocaString & "."
			Else
				funTrocaString = funTrocaString & Mid(pString, iPos, 1)
			End If
		Next

	End Function


	''' <summary>
	''' Sums the signed VlMensal of the ledger rows whose verba belongs to type pTipoVerba in
	''' TCSPVerbasAudesp, for one competence and set of calc types. A negative total is clamped to
	''' 0, and the result goes through funFormataValor with 2 decimals. It exits with 0 when the
	''' verba type has no verbas or the ledger query returns no rows.
	''' </summary>
	Private Function LeituraFicha(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pTipoVerba As Object, ByVal parTipoCalculo As String, ByVal parDtCompetencia As Object) As Double
		On Error GoTo TrataErro

		Dim sCommand As String

		Dim snpFichaFinanTCE As VBLibrary.DAORecordset

		Dim snpFichaTR As VBLibrary.DAORecordset

		Dim ValorTotal As Double

		Dim ValorFixo As Double

		Dim ValorVariavel As Double

		Dim CdVerbaAux As Short

		Dim OperacaoSQL As Double

		Dim Verba_Operacao As New VBLibrary.VB6FixedString(1)

		Dim Verba_Tipo As New VBLibrary.VB6FixedString(1)

		Dim cdVerbaRef As Short



		' For calc types 5 and 6, the reference verba (advance or annual) is taken from the
		' employment bond's entry in LocVerbasVinculoDecimo. When that entry's code is 0 or less,
		' entry 0 is used instead.
		If parTipoCalculo = "5" Then
			If LocVerbasVinculoDecimo(CInt(snpProcesso("cdVinculoEmpregaticio").Value)).cdVerbaAdto > 0 Then
				cdVerbaRef = LocVerbasVinculoDecimo(CInt(snpProcesso("cdVinculoEmpregaticio").Value)).cdVerbaAdto
			Else
				cdVerbaRef = LocVerbasVinculoDecimo(0).cdVerbaAdto
			End If
		ElseIf parTipoCalculo = "6" Then
			If LocVerbasVinculoDecimo(CInt(snpProcesso("cdVinculoEmpregaticio").Value)).cdVerbaAnual > 0 Then
				cdVerbaRef = LocVerbasVinculoDecimo(CInt(snpProcesso("cdVinculoEmpregaticio").Value)).cdVerbaAnual
			Else
				cdVerbaRef = LocVerbasVinculoDecimo(0).cdVerbaAnual
			End If

		End If


		ValorTotal = 0
		ValorFixo = 0
		ValorVariavel = 0

		' The "0," seed keeps the IN list from being empty. For example, verbas 10 and 20 give
		' "0,10,20,", which the Mid below trims to "0,10,20".
		LocVerbasFicha = "0,"

		sCommand = " SELECT * FROM TCSPVerbasAudesp "

		sCommand = sCommand & " WHERE tpVerba = " & pTipoVerba


		If Not SULibrary.modSUSQL.supCreateRecordset(sCommand, 0, glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trSnapshotTypeFORWARDONLY, SULibrary.modSUSQL.glbPlataforma, snpFichaTR) Then
			Exit Function

		End If

		If snpFichaTR.EOF Then
			Exit Function

		End If

		While Not snpFichaTR.EOF

			'Formação das verbas

			LocVerbasFicha = LocVerbasFicha & snpFichaTR("cdVerba").Value & ","

			snpFichaTR.MoveNext()
		End While

		' Rewinds so the outer summing loop walks the same verba rows again.
		snpFichaTR.MoveFirst()

		LocVerbasFicha = Mid(LocVerbasFicha, 1, Len6(LocVerbasFicha) - 1)


		sCommand = " SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba "
		sCommand = sCommand & " where FichaFinanceira.cdmatricula = " & parcdMatricula
		sCommand = sCommand & " and   FichaFinanceira.sqcontrato = " & parsqContrato
		' The date is written as mm/dd/yyyy between # marks, which is the Jet/DAO date literal
		' form.
		sCommand = sCommand & " and   FichaFinanceira.dtCompetencia = #" & Format6((parDtCompetencia), "mm/dd/yyyy", 0, 0) & "#"
		sCommand = sCommand & " and   FichaFinanceira.tpCalculo IN ( " & parTipoCalculo & ")"
		sCommand = sCommand & " and   sqHabilitacao > 0 "
		sCommand = sCommand & " and   FichaFinanceira.cdVerba in (" & LocVerbasFicha & ")"
		sCommand = sCommand & " and   Verba.cdVerba = FichaFinanceira.cdVerba"

		' For types 5 and 6 the subquery drops only rows of the reference verba that also exist
		' under calc types 1 or 9 in the same competence, because F1.cdVerba must equal both the
		' outer verba and cdVerbaRef.
		If parTipoCalculo = "5" Or parTipoCalculo = "6" Then
			sCommand = sCommand & " and not exists(SELECT cdVerba from FichaFinanceira as F1 "
			sCommand = sCommand & " where F1.cdmatricula = " & parcdMatricula
			sCommand = sCommand & " and   F1.sqcontrato = " & parsqContrato
			sCommand = sCommand & " and   F1.dtCompetencia = #" & Format6((parDtCompetencia), "mm/dd/yyyy", 0, 0) & "#"
			sCommand = sCommand & " and   F1.tpCalculo IN (1,9)"
			sCommand = sCommand & " and   F1.sqHabilitacao > 0 "
			sCommand = sCommand & " and   F1.cdVerba = FichaFinanceira.cdVerba"
			sCommand = sCommand & " and   F1.cdVerba = " & cdVerbaRef & ")"

		ElseIf parTipoCalculo = "9,1" And pTipoVerba = 4 Then

			sCommand = sCommand & " and   FichaFinanceira.vlMensal > 0 "

		End If

		' Descending tpCalculo keeps the rows of each calc type together, with the highest type
		' first. The tracker in the inner loop relies on this grouping.
		sCommand = sCommand & " ORDER BY FichaFinanceira.tpCalculo DESC "
		If Not SULibrary.modSUSQL.supCreateRecordset(sCommand, 0, glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trSnapshotTypeFORWARDONLY, SULibrary.modSUSQL.glbPlataforma, snpFichaFinanTCE) Then
			Exit Function

		End If

		If snpFichaFinanTCE.EOF Then
			Exit Function

		End If

		While Not snpFichaTR.EOF

			' The ledger set is rescanned from the top for each verba in the verba list, so its
			' cost grows with verbas times rows.
			If snpFichaFinanTCE.RecordCount > 0 Then
				snpFichaFinanTCE.MoveFirst()
			End If

			CdVerbaAux = 0
			ValorVariavel = 0

			Dim sqTipoCalculo As Short
			' The tracker starts at the first row's calc type. Later, a row whose tpCalculo
			' differs from the tracker only updates the tracker and is not summed.
			sqTipoCalculo = snpFichaFinanTCE("tpCalculo").Value

			While Not snpFichaFinanTCE.EOF

				If sqTipoCalculo <> CShort(snpFichaFinanTCE("tpCalculo").Value) Then
					sqTipoCalculo = CShort(snpFichaFinanTCE("tpCalculo").Value)

				Else

					If snpFichaFinanTCE("cdVerba").Value = snpFichaTR("cdVerba").Value Then

						' The base sign is "+" unless the verba list marks inOperacao as "-".
						Verba_Operacao.Value = "+"
						If Not IsNull(snpFichaTR("inOperacao").Value) Then
							If snpFichaTR("inOperacao").Value = "-" Then
								Verba_Operacao.Value = "-"
							End If
						End If

						' A row is skipped when it repeats the last summed verba and amount. For
						' example, two consecutive rows for verba 100 worth 50.00 count once. Both
						' trackers reset for each verba in the list.
						If Not (CdVerbaAux = snpFichaFinanTCE("cdVerba").Value And ValorVariavel = snpFichaFinanTCE("VlMensal").Value) Then


							' Rows flagged "B" keep the base sign. Otherwise the sign flips for
							' categories P and V when inRetificacao is "D", and for category D
							' when it is "C". For example, a "+" P verba flagged "D" subtracts its
							' amount.
							If snpFichaFinanTCE("inRetificacao").Value <> "B" Then

								Verba_Tipo.Value = snpFichaFinanTCE("TpCategoria").Value

								If Verba_Tipo.Value = "P" Then
									If snpFichaFinanTCE("inRetificacao").Value = "D" Then
										If Verba_Operacao.Value = "-" Then
											Verba_Operacao.Value = "+"
										Else
											Verba_Operacao.Value = "-"
										End If
									End If

								ElseIf Verba_Tipo.Value = "D" Then
									If snpFichaFinanTCE("inRetificacao").Value = "C" Then
										If Verba_Operacao.Value = "+" Then
											Verba_Operacao.Value = "-"
										Else
											Verba_Operacao.Value = "+"
										End If
									End If

								ElseIf Verba_Tipo.Value = "V" Then
									If snpFichaFinanTCE("inRetificacao").Value = "D" Then
										If Verba_Operacao.Value = "-" Then
											Verba_Operacao.Value = "+"
										Else
											Verba_Operacao.Value = "-"
										End If
									End If

								End If

							End If

							' OperacaoSQL starts at the Double default of 0 and accumulates across
							' all verbas, not per verba.
							If Verba_Operacao.Value = "-" Then
								OperacaoSQL = OperacaoSQL - snpFichaFinanTCE("VlMensal").Value
							Else
								OperacaoSQL = OperacaoSQL + snpFichaFinanTCE("VlMensal").Value
							End If

							CdVerbaAux = snpFichaFinanTCE("cdVerba").Value
							ValorVariavel = snpFichaFinanTCE("VlMensal").Value

						End If

					End If

				End If

				snpFichaFinanTCE.MoveNext()

			End While

			snpFichaTR.MoveNext()

		End While

		If OperacaoSQL < 0 Then
			OperacaoSQL = 0
		End If

		LeituraFicha = funFormataValor(OperacaoSQL, 2)

		snpFichaTR.Close()

		Exit Function

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Function

	''' <summary>
	''' Returns True unless the query succeeds and returns no rows, so a failed query also yields
	''' True. It reads the competence text with # and ' removed, locTpCalculo and
	''' LocVerbasFichaTemp, and uses the shared snpWork recordset.
	''' </summary>
	Function PossuiFicha(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short) As Boolean

		On Error GoTo TrataErro

		Dim sCommand As String

		PossuiFicha = True

		sCommand = " SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba "
		sCommand = sCommand & " where FichaFinanceira.cdmatricula = " & parcdMatricula
		sCommand = sCommand & " and   FichaFinanceira.sqcontrato = " & parsqContrato
		sCommand = sCommand & " and   Year(FichaFinanceira.dtCompetencia) = #" & Replace(Replace(mskdtCompetencia.Text, "#", ""), "'", "") & "#"
		sCommand = sCommand & " and   FichaFinanceira.tpCalculo = " & locTpCalculo
		sCommand = sCommand & " and sqHabilitacao > 0 "
		sCommand = sCommand & " and   FichaFinanceira.cdVerba in (" & LocVerbasFichaTemp & ")"
		sCommand = sCommand & " and   Verba.cdVerba = FichaFinanceira.cdVerba"
		sCommand = sCommand & " ORDER BY FichaFinanceira.tpCalculo DESC "

		If Not SULibrary.modSUSQL.supCreateRecordset(sCommand, 0, glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trSnapshotTypeFORWARDONLY, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
			Exit Function

		End If

		If snpWork.EOF Then
			PossuiFicha = False

		End If

		snpWork.Close()

		Exit Function

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Function

	''' <summary>
	''' Because the rows are ordered by competence descending, the first row holds the most recent
	''' VlIntegral for verba 1017 under calc type 9. The function returns 0 when there is no such
	''' row or the query fails.
	''' </summary>
	Private Function verificaUltimoSalario(ByVal parcdMatricula As Integer, ByVal parsqContrato As Object) As Double


		On Error GoTo TrataErro

		Dim sCommand As String

		verificaUltimoSalario = 0

		sCommand = " SELECT FichaFinanceira.*,Verba.tpCategoria from FichaFinanceira,Verba "
		sCommand = sCommand & " where FichaFinanceira.cdmatricula = " & parcdMatricula
		sCommand = sCommand & " and   FichaFinanceira.sqcontrato = " & parsqContrato
		sCommand = sCommand & " and   FichaFinanceira.tpCalculo = 9 "
		sCommand = sCommand & " and sqHabilitacao > 0 "
		sCommand = sCommand & " and   FichaFinanceira.cdVerba = 1017 "
		sCommand = sCommand & " and   Verba.cdVerba = FichaFinanceira.cdVerba"
		sCommand = sCommand & " ORDER BY FichaFinanceira.dtCompetencia DESC "

		If Not SULibrary.modSUSQL.supCreateRecordset(sCommand, 0, glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trSnapshotTypeFORWARDONLY, SULibrary.modSUSQL.glbPlataforma, snpWork) Then
			Exit Function

		End If

		If Not snpWork.EOF Then
			verificaUltimoSalario = snpWork("VlIntegral").Value
		End If

		snpWork.Close()

		Exit Function

TrataErro:
		Call supTrataErro(Err, Nothing)


	End Function

#End Region

#Region "Eventos"

	Public Sub cboEntidade_Enter()

		On Error GoTo TrataErro

		' An empty list is left alone. Otherwise, if nothing is selected on entry, the first item
		' is selected.
		If cboEntidade.ListCount = 0 Then
			Exit Sub

		End If

		If cboEntidade.ListIndex = -1 Then
			cboEntidade.ListIndex = 0
		End If

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub cboTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

		On Error GoTo TrataErro

		' Key code 113 is F2. Sending F4 opens the combo's drop-down list.
		If KeyCode = 113 Then
			SendKeys("{F4}", False)
		End If

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub cboTipoCalculo_Leave()

		On Error GoTo TrataErro

		' TesteTpCalculo runs only when the field passes supValidaCampo.
		If Not SULibrary.modSULIB.supValidaCampo(cboTipoCalculo) Then
			Exit Sub

		End If

		Call TesteTpCalculo()


		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub cmdCancelaProcesso_Click()

		On Error GoTo TrataErro

		' Yes sets the shared cancel flag, and No clears it again.
		If SULibrary.modSULIB.supFMsgBox("M0001 - Confirma o Cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
			loccancela = True

		Else
			loccancela = False

		End If

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

		On Error GoTo TrataErro

		' Resets the mouse pointer to the default shape while it is over the cancel button.
		Screen6.MousePointer = 0

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub mskdtCompetencia_Leave()
		On Error GoTo TrataErro

		' A blank competence shows the message and sends focus back to the field. A non-blank
		' value still has to pass ValidaData.
		If Trim((mskdtCompetencia.Text)) = "" Then
			SULibrary.modSULIB.supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", 48)
			SULibrary.modSULIB.supVoltaCampo(mskdtCompetencia)
			Exit Sub

		End If

		If Not ValidaData(mskdtCompetencia) Then
			Exit Sub

		End If

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub mskExercicio_Leave()

		On Error GoTo TrataErro

		If Trim((mskExercicio.Text)) = "" Then
			SULibrary.modSULIB.supSMsgBox("M0001 - Este campo tem conteúdo obrigatório!", 48)
			SULibrary.modSULIB.supVoltaCampo(mskExercicio)
			Exit Sub

		End If

		If Not ValidaData(mskExercicio) Then
			Exit Sub

		End If

		' The three file-name bases are built only after the exercise passes validation, each
		' ending with "_" plus the exercise text plus "_A".
		locTxtNomeArqFixacao = "AUDESP_FIXACAOREMUNERACAO_AP_" & mskExercicio.Text & "_A"
		locTxtNomeArqFixacaoConcessao = "AUDESP_CONCESSAOREAJUSTE_AP_" & mskExercicio.Text & "_A"
		locTxtNomeArqFixacaoRemuneracao = "AUDESP_REMUNERACAO_AP_" & mskExercicio.Text & "_A"

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub optConcessao_Click()

		On Error GoTo TrataErro

		' Concession and remuneration files do not use the fixation-only selection controls.
		' Clearing the chosen file forces a new pick for the new type.
		fraSelecao.Enabled = False
		optTodos.Enabled = False
		optNovas.Enabled = False
		lblFormaFixacao.Enabled = False
		cboFormaFixacao.Enabled = False

		txtNMArquivoIntegracao.Clear()

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub optFixacao_Click()

		On Error GoTo TrataErro

		' Fixation re-enables its selection controls and clears the chosen file, like the other
		' two options.
		fraSelecao.Enabled = True
		optTodos.Enabled = True
		optNovas.Enabled = True
		lblFormaFixacao.Enabled = True
		cboFormaFixacao.Enabled = True

		txtNMArquivoIntegracao.Clear()

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub optRemuneracao_Click()

		On Error GoTo TrataErro

		fraSelecao.Enabled = False
		optTodos.Enabled = False
		optNovas.Enabled = False
		lblFormaFixacao.Enabled = False
		cboFormaFixacao.Enabled = False

		txtNMArquivoIntegracao.Clear()

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub txtNMArquivoIntegracao_ButtonClick()

		On Error GoTo TrataErro

		DoEvents6()

		' The suggested name always uses the fixation prefix with the competence text, whichever
		' option is selected. When the selection fails, the file field is cleared.
		If Not Seleciona_Arquivo(128 + 1920, "XML", "AUDESP_FIXACAOREMUNERACAO_AP_" & mskdtCompetencia.Text & "_A", "Nome do Arquivo para Integração TCE", 1S, "Arquivo XML (*.XML)", 1S) Then
			txtNMArquivoIntegracao.Clear()
		Else
			txtNMArquivoIntegracao.Text = cmd.FileName
		End If

		' Focus returns to the file field and TAB moves it on to the next control.
		Call SULibrary.modSULIB.supVoltaCampo(txtNMArquivoIntegracao)

		SendKeys("{TAB}", False)
		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub


	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

		On Error GoTo TrataErro

		' Names other than the three listed are ignored.
		Select Case parEvento

			Case "Seleciona"
				Call cmdSeleciona_Click()

			Case "Cancela"
				Call cmdCancela_Click()

			Case "Gera"
				Call sbbButtonBar_Grava()

		End Select

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub

	Private Sub cmdCancela_Click()

		On Error GoTo TrataErro

		' Sets the cancel flag directly, without the confirmation asked by
		' cmdCancelaProcesso_Click.
		loccancela = True

		Exit Sub

TrataErro:
		Call supTrataErro(Err, Nothing)

	End Sub

#End Region

End Class
