' Imports a fixed-width payroll text file into the FichaFinanceira table for the employees picked
' on a selection screen, within a month range and for the chosen calculation type and sequence.
' Form_Load fills the combos, sets default dates and selection options, and loads the
' source-to-destination code mapping from bac023.txt into LocTabelaVerbas, which the virtual grid
' tgrVerbas shows through Fetch and edits through CellValidate. Executa checks the period against
' GlbDtNBCASP and then calls ImportaVerbas. ImportaVerbas saves the mapping back to bac023.txt,
' then reads each input line, finds the employee and destination code, and optionally prints a
' report line. When the update box is checked, it replaces the destination row and calls
' ApuraLiquido, which rebuilds summary rows through IncluiVerbaFicha. Those helpers take no
' parameters: they read snpWork, GlcDtPagto, LocVl, locVerbaDestino, LocInRetificacao and
' LocVlSlrHora, so callers must set all of them first.
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6Font
Imports VBLibrary.VB6DataEnvironment
Imports VBLibrary.VB6VariantArray
Imports VBLibrary.VB6StaticVariableMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports GPForms
Imports SUControls
Imports System.Windows.Forms


Public Class clrImportaFichaFinanceira
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Selection parameters shared with frmSeleciona: Form_Load sets the defaults,
	''' cmdSeleciona_Click lets the user edit them, and ImportaVerbas turns them into SQL through
	''' funSQLSelecao.
	''' </summary>
	Private dadosSelecaoFuncionario As Seleciona = New Seleciona
	Dim locTpCalculo As Short
	''' <summary>
	''' Loop counter shared by excluilinha and tgrVerbas_CellValidate, so neither may call the other
	''' in the middle of its loop.
	''' </summary>
	Dim x As Short

	''' <summary>
	''' Mapping table indexed from 1, with slot 0 left empty, so UBound equals the grid row count.
	''' campo1 is the code read from the input file, campo2 the destination code written to
	''' FichaFinanceira, and campo3 the destination description.
	''' </summary>
	Dim LocTabelaVerbas() As typQualquer
	''' <summary>
	''' Competence date as "01/mm/yyyy", built from each input line and read by ApuraLiquido and
	''' IncluiVerbaFicha; BuscaValorFicha overwrites it with a row's dtPagamento.
	''' </summary>
	Dim GlcDtPagto As String = ""
	''' <summary>
	''' Amount for the next insert; ImportaVerbas and ApuraLiquido set it before each
	''' IncluiVerbaFicha call.
	''' </summary>
	Dim LocVl As Double
	''' <summary>
	''' One-character retification flag for inserts; every caller in this class sets it to "B".
	''' </summary>
	Dim LocInRetificacao As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(1)
	Dim locVerbaDestino As Short
	''' <summary>
	''' Hourly rate for the current employee and month. It comes from code 1017, or from 1198 when
	''' no 1017 value was found, and it divides amounts into hour quantities.
	''' </summary>
	Dim LocVlSlrHora As Double
	''' <summary>
	''' IncluiVerbaFicha recomputes these only when LocVl and LocVlSlrHora are both positive;
	''' otherwise it inserts the values left by the last computation.
	''' </summary>
	Dim locQtHorasIntegral, locQtHorasMensal As Double
	''' <summary>
	''' Current line of whichever file is being read, either bac023.txt in Form_Load or the import
	''' file in ImportaVerbas.
	''' </summary>
	Dim LocInput As String = ""

	Public WithEvents cboTpCalculo As ISUComboBox

	Public WithEvents cboSqCalculo As ISUComboBox

	Public WithEvents pnlAviso As SUSSPanel

	Public WithEvents mskdtAte As ISUMask

	Public WithEvents mskDtDe As ISUMask

	Public WithEvents txtnmArquivoIntegracao As ISUMask

	Public WithEvents cmd As SUCommonDialog

	Public WithEvents sbbButtonBar As ISUButtonBar

	Public WithEvents tgrVerbas As ISUGrid

	Public WithEvents chkRelatorio As ISUCheckBox

	Public WithEvents chkAtualiza As ISUCheckBox

	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub

	''' <summary>
	''' Totals the monthly values of the current employee, month, calculation type and sequence by
	''' category, deletes the eight summary codes, and re-inserts pairs of them. Must run with
	''' snpWork on the employee row and GlcDtPagto set; ImportaVerbas calls it inside its
	''' transaction.
	''' </summary>
	Private Sub ApuraLiquido()

		Dim LocPontos, LocPv, LocEntradaPontos, LocVlLiquido As Double
		Dim snpWork1 As VBLibrary.DAORecordset = Nothing
		' ============= SOMA EXTRANUMERARIO ==============================================
		glbSQL = "Select FichaFinanceira.*, Verba.tpCategoria from FichaFinanceira, Verba"
		' snpWork is the employee recordset opened by ImportaVerbas for the current input line.
		glbSQL = glbSQL & " Where cdMatricula =" & snpWork("cdMatricula").Value
		glbSQL = glbSQL & " and   sqContrato =" & snpWork("sqContrato").Value
		glbSQL = glbSQL & " and   dtCompetencia =#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and   Verba.cdVerba = FichaFinanceira.cdVerba"
		' The combo entries look like "09-Folha Mensal", so the first two characters give the
		' numeric type, here 9.
		glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
		glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)

		' If the sum query fails, nothing is deleted or inserted.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork1) Then Exit Sub
		Do While Not snpWork1.EOF
			' Category P and category V rows count as entries unless flagged "D". Category D rows
			' count as discounts unless flagged "C", in which case they are added to LocPontos.
			' Rows of any other category are ignored.
			If snpWork1("TpCategoria").Value = "P" Then
				If snpWork1("inRetificacao").Value = "D" Then
					LocEntradaPontos = LocEntradaPontos + snpWork1("VlMensal").Value
				Else
					LocPontos = LocPontos + snpWork1("VlMensal").Value
				End If
			End If
			If snpWork1("TpCategoria").Value = "V" Then
				If snpWork1("inRetificacao").Value = "D" Then
					LocEntradaPontos = LocEntradaPontos + snpWork1("VlMensal").Value
				Else
					LocPv = LocPv + snpWork1("VlMensal").Value
				End If
			End If
			If snpWork1("TpCategoria").Value = "D" Then
				If snpWork1("inRetificacao").Value = "C" Then
					LocPontos = LocPontos + snpWork1("VlMensal").Value
				Else
					LocEntradaPontos = LocEntradaPontos + snpWork1("VlMensal").Value
				End If
			End If
			snpWork1.MoveNext()
		Loop
		snpWork1.Close()


		' ==========================================================================================

		glbSQL = "Delete * from FichaFinanceira"
		glbSQL = glbSQL & " Where cdMatricula =" & snpWork("cdMatricula").Value
		glbSQL = glbSQL & " and   sqContrato =" & snpWork("sqContrato").Value
		glbSQL = glbSQL & " and   dtCompetencia =#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " and   cdVerba in(3243,1156,1241,1013,3242,1155,3244,1157)"
		glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
		glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)

		' The result of the delete is not checked; the inserts below run either way.
		supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)

		' INSERE As VERBAS EM HORA
		' ======================================================================================================================
		If LocPontos > 0 Then
			LocVl = LocPontos
			LocInRetificacao.Value = "B"
			locVerbaDestino = 3242
			IncluiVerbaFicha()
			locVerbaDestino = 1155
			IncluiVerbaFicha()
		End If
		If LocEntradaPontos > 0 Then
			LocVl = LocEntradaPontos
			LocInRetificacao.Value = "B"
			locVerbaDestino = 3243
			IncluiVerbaFicha()
			locVerbaDestino = 1156
			IncluiVerbaFicha()
		End If
		If LocPv > 0 Then
			LocVl = LocPv
			LocInRetificacao.Value = "B"
			locVerbaDestino = 3244
			IncluiVerbaFicha()
			locVerbaDestino = 1157
			IncluiVerbaFicha()
		End If

		' Example: P rows total 100, V rows total 50 and discounts total 30, so 100 + 50 - 30 =
		' 120 goes to 1241 and 1013.
		LocVlLiquido = LocPontos + LocPv - LocEntradaPontos

		If LocVlLiquido > 0 Then
			LocVl = LocVlLiquido
			LocInRetificacao.Value = "B"
			locVerbaDestino = 1241
			IncluiVerbaFicha()
			locVerbaDestino = 1013
			IncluiVerbaFicha()
		End If

	End Sub
	''' <summary>
	''' Returns one field of the FichaFinanceira row matching the employee, month, type, sequence,
	''' code and retification flag. PTipoValor selects the field: QI, QM, VI, VM or BC. The result
	''' is 0 when the query fails, no row matches or the code is unknown.
	''' </summary>
	Private Function BuscaValorFicha(ByVal pInRetificacao, ByVal PTipoValor, ByVal PcdMatricula, ByVal PsqContrato, ByVal PData, ByVal PtpCalculo, ByVal PsqHabilitacao, ByVal PVerba, ByVal PFicha) As Double
		BuscaValorFicha = 0

		' Moves any date to the first day of its month, to match dtCompetencia, which this class
		' always stores as day 01.
		PData = Format6("01" & "/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy", 0, 0)

		glbSQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, dtPagamento from FichaFinanceira "
		glbSQL = glbSQL & " Where (cdMatricula = " & PcdMatricula
		glbSQL = glbSQL & "    and sqContrato = " & PsqContrato & ")"
		glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & "   and (tpCalculo = " & PtpCalculo & " and sqHabilitacao = " & PsqHabilitacao & ")"
		glbSQL = glbSQL & "   and cdVerba = " & PVerba & " and inRetificacao = '" & pInRetificacao & "'"

		' Uses the shared glbSnapShot filled by supCreateRecordset; on failure it leaves before
		' Close.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function
		If Not glbSnapShot.EOF Then
			Select Case PTipoValor
				Case "QI"
					BuscaValorFicha = glbSnapShot("QtIntegral").Value
				Case "QM"
					BuscaValorFicha = glbSnapShot("QtMensal").Value
				Case "VI"
					BuscaValorFicha = glbSnapShot("VlIntegral").Value
				Case "VM"
					BuscaValorFicha = glbSnapShot("VlMensal").Value
				Case "BC"
					BuscaValorFicha = glbSnapShot("vlBaseCalculo").Value
			End Select
			' Side effect: a found row replaces the shared GlcDtPagto with its payment date.
			GlcDtPagto = glbSnapShot("DtPagamento").Value
		End If
		glbSnapShot.Close()
	End Function
	Private Sub Cancela()
		' The import loop in ImportaVerbas checks this flag on each line and stops reading when it
		' is set.
		SULibrary.modSUPRINT.glbRelatorioCancelado = True

	End Sub
	''' <summary>
	''' Handler for the Executa button: refuses periods that reach the date in GlbDtNBCASP, then
	''' runs the import with the wait panel shown.
	''' </summary>
	Private Sub Executa()

		On Error GoTo TrataErro

		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		pnlAviso.Visible = True

		' Loads GlbDtNBCASP, which both checks below need.
		subBuscaDtNbcasp()

		If (Year(mskDtDe.FormattedText) > Year(GlbDtNBCASP)) Or (Year(mskdtAte.FormattedText) > Year(GlbDtNBCASP)) Then
			supsmsgbox("Período deve ser menor que a data da NBCASP  (" & Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", 48)
			SULibrary.modsulib.supLimpaForm(Me.Form)
			Exit Sub
		End If
		' The yyyymm strings compare in date order. Example: with GlbDtNBCASP in month 03 of a
		' year, a period ending in month 02 passes, and one ending in month 03 is refused.
		If Format6(mskdtAte.FormattedText, "yyyymm", 0, 0) >= Format6(GlbDtNBCASP, "yyyymm", 0, 0) Then
			supsmsgbox("Período deve ser menor que a data da NBCASP  (" & Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", 48)
			SULibrary.modsulib.supLimpaForm(Me.Form)
			Exit Sub
		End If
		ImportaVerbas()
		pnlAviso.Visible = False
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault


		Exit Sub
TrataErro:
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		pnlAviso.Visible = False
		' A result of 1 retries the failing statement with Resume. A result of 2 clears the form
		' and closes file 1.
		Select Case SULibrary.modsulib.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				SULibrary.modsulib.supLimpaForm(Me.Form)
				FileClose6(1)
		End Select

	End Sub
	Public Sub cboTpCalculo_Leave()
		Try

			If Not SULibrary.modsulib.supValidaCampo(cboTpCalculo) Then
				Exit Sub
			End If

			' Keeps the numeric type from the first two characters of the combo text.
			locTpCalculo = Mid(cboTpCalculo.Text, 1, 2)

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Opens the file dialog for the import file. A cancel or error clears the field, and a chosen
	''' file's name is copied in. Then focus returns to the field and a TAB is sent to move past it.
	''' </summary>
	Public Sub txtNMArquivoIntegracao_ButtonClick()
		' ======================================================================================================================
		Dim LocFlags As Integer
		Dim LocDefaultExt As String = ""
		Dim LocFilename As String = ""
		Dim LocDialogTitle As String = ""
		Dim LocFiltorIndex As Short
		Dim LocFilter As String = ""
		Try

			' chama o comdlg32
			DoEvents6()

			LocFlags = 2048
			LocDefaultExt = "txt"
			LocFilename = "*.txt"
			LocDialogTitle = "Nome do Arquivo para SYSALIA"
			LocFiltorIndex = 1
			LocFilter = "Arquivo Integração SYSALIA (*.txt)"
			Dim LocAction As Short = 1

			If Not Seleciona_Arquivo(LocFlags, LocDefaultExt, LocFilename, LocDialogTitle, LocFiltorIndex, LocFilter, LocAction) Then
				Me.txtnmArquivoIntegracao.Clear()
			Else
				Me.txtnmArquivoIntegracao.Text = cmd.FileName
			End If
			SULibrary.modsulib.supVoltaCampo(txtnmArquivoIntegracao)

			' TAB automático após pesquisa na janela

			modRotinas.SendKeys("{TAB}", False)

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)


		End Try


	End Sub

	''' <summary>
	''' Opens the calendar on the desktop, starting from the current field value, and writes the
	''' chosen date back as mm/yyyy. The calendar leaves "0" in glbdtCalendario when nothing is
	''' picked, and the field is then left unchanged.
	''' </summary>
	Public Sub mskDtAte_ButtonClick()

		Try

			glbdtCalendario = Format6(mskdtAte.FormattedText, "dd/mm/yyyy", 0, 0)

			If modSuLib.supAmbienteDesktop Then

				' Places the calendar from the field and form positions, with fixed offsets so it
				' appears near the field.
				modComum.glbTopCalendario = CObj(mskdtAte).Top + CObj(Me.Form).Top + 1700
				glbLeftCalendario = CObj(mskdtAte).Left + CObj(Me.Form).Left - 100
				GPForms.frmCalendario.Show(1, Nothing)

			End If

			If glbdtCalendario = "0" Then

				supVoltaCampo(mskdtAte)

			Else

				mskdtAte.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)

				supVoltaCampo(mskdtAte)

			End If

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub

	''' <summary>
	''' Same calendar flow as mskDtAte_ButtonClick, for the start month.
	''' </summary>
	Public Sub mskDtDe_ButtonClick()

		Try

			glbdtCalendario = Format6(mskDtDe.FormattedText, "dd/mm/yyyy", 0, 0)

			If modSuLib.supAmbienteDesktop Then

				modComum.glbTopCalendario = CObj(mskDtDe).Top + CObj(Me.Form).Top + 1700
				glbLeftCalendario = CObj(mskDtDe).Left + CObj(Me.Form).Left - 100
				GPForms.frmCalendario.Show(1, Nothing)

			End If

			If glbdtCalendario = "0" Then

				supVoltaCampo(mskDtDe)

			Else

				mskDtDe.Text = Format6(glbdtCalendario, "mm/yyyy", 0, 0)

				supVoltaCampo(mskDtDe)

			End If

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try


	End Sub

	''' <summary>
	''' Routes the button bar's named events; names other than these three do nothing.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

		Try

			Select Case parEvento

				Case "Cancela"

					Call Cancela()

				Case "Seleciona"

					Call cmdSeleciona_Click()

				Case "Executa"

					Call Executa()

			End Select


		Catch e As Exception
			SULibrary.modsulib.supSMsgBox(SULibrary.modsulib.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

		End Try


	End Sub

	''' <summary>
	''' Resets the mapping to slot 0 and then adds one empty slot, so the grid always keeps one
	''' editable row.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

		Try

			Me.txtnmArquivoIntegracao.Clear()

			ReDim Me.LocTabelaVerbas(0)

			IncluiNovaLinha()

			Me.tgrVerbas.Refresh(0)

			Me.tgrVerbas.Clear()

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Shows the selection screen on the shared dadosSelecaoFuncionario and copies its chosen dates
	''' back into the month fields as mm/yyyy.
	''' </summary>
	Private Sub cmdSeleciona_Click()

		' PARÂMETROS DA TELA DE SELECAO

		' Inicilaiza parametros para a tela de selecao
		' ==================================================================
		Try
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

			mskDtDe.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
			mskdtAte.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

			dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Sets the same cancel flag as Cancela.
	''' </summary>
	Private Sub Command1_Click()
		Try

			SULibrary.modsuprint.glbRelatorioCancelado = True

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Removes the grid's current row from LocTabelaVerbas by shifting later slots down one place
	''' and shrinking the array. Example with 3 rows and row 2 current: slot 3 is copied to slot 2,
	''' and the array shrinks to 2 slots. Nothing happens when no row is current.
	''' </summary>
	Private Sub excluilinha()

		If tgrVerbas.RowIndex > 0 Then

			For x = tgrVerbas.RowIndex + 1 To tgrVerbas.Rows

				LocTabelaVerbas(x - 1).campo1 = LocTabelaVerbas(x).campo1
				LocTabelaVerbas(x - 1).campo2 = LocTabelaVerbas(x).campo2
				LocTabelaVerbas(x - 1).campo3 = LocTabelaVerbas(x).campo3

			Next

			ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) - 1)

			' garante que todas as linhas foram excluidas
			If UBound6(LocTabelaVerbas, 1) = 0 Then
				' Deleting the last row leaves only slot 0, so a blank row is added back to keep
				' the grid editable.
				IncluiNovaLinha()
			Else
				tgrVerbas.Rows = UBound6(Me.LocTabelaVerbas, 1)
				tgrVerbas.Refresh(0)
			End If

		End If

	End Sub
	''' <summary>
	''' Prepares the form: fills the calculation-type combo, defaults the period to January through
	''' December of the year before glbDtRef, sets the selection options, and loads the saved code
	''' mapping.
	''' </summary>
	Public Sub Form_Load()

		ajustaPropriedadesPadrao(Me.Form)
		' MUDA O PONTEIRO DO MOUSE PARA INDICAR PROCESSAMENTO

		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

		' =========================================================================
		glbSQL = "SELECT * FROM TipoCalculo ORDER BY cdtipoCalculo DESC"

		If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

		If Not glbSnapShot.EOF Then glbSnapShot.MoveFirst()

		While Not glbSnapShot.EOF

			' Each entry is the two-digit code, a dash and the description, which lets later code
			' read the code with Val(Mid(text, 1, 2)).
			cboTpCalculo.AddItem(Format6(glbSnapShot("cdTipoCalculo").Value, "00", 0, 0) & "-" & glbSnapShot("dsTipoCalculo").Value, -1)
			glbSnapShot.MoveNext()
		End While
		glbSnapShot.Close()


		mskDtDe.Text = "01/" & Year(CDate(glbDtRef)) - 1
		mskdtAte.Text = "12/" & Year(CDate(glbDtRef)) - 1

		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S" ' a principio todos os Demitidos
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
		dadosSelecaoFuncionario.inMostraCedencia.Value = "N" 'Nao
		dadosSelecaoFuncionario.inMostraFuncao.Value = "N" 'Nao
		dadosSelecaoFuncionario.inopcaoQuebra = -1 'Local , Funcao
		dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" 'Nao
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
		dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0 ' Campo nao visivel
		dadosSelecaoFuncionario.dtDe = "01/" & mskDtDe.FormattedText
		' The end date is built from day 31 of the end month and passed through AchaDataValida.
		dadosSelecaoFuncionario.dtAte = AchaDataValida("31/" & mskdtAte.FormattedText)

		' Preselects the entry with this exact text; it depends on the TipoCalculo description
		' matching it.
		cboTpCalculo.ListIndex = Procura_listindex(cboTpCalculo, "09-Folha Mensal")
		cboSqCalculo.AddItem("1", -1)
		cboSqCalculo.AddItem("2", -1)
		cboSqCalculo.AddItem("3", -1)
		cboSqCalculo.ListIndex = 0

		supTornaLabelTransparente(Me.Form)

		' The help button on column 2 raises tgrVerbas_ButtonClick, which opens the code lookup.
		tgrVerbas.Column(2).HelpButton = True
		' ---------------------------------------------------------------------------------
		' Inicia Vector Para Null
		' ---------------------------------------------------------------------------------

		ReDim LocTabelaVerbas(0)


		' Errors are ignored from here on, so a missing bac023.txt simply leaves the mapping
		' empty.
		On Error Resume Next
		FileOpen6(1, glbPathDatabase & "\bac023.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		If Err.Number = 0 Then
			While Not EOF6(1)
				LocInput = FileLineInput6(1)

				ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)

				' Each saved line holds the source code in columns 1–4 and the destination code in
				' columns 5–8, the format ImportaVerbas writes.
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo1 = Mid(LocInput, 1, 4) ' verba SYSALIA
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo2 = Mid(LocInput, 5, 4)  ' verba pñaneta gerador da ficha
				LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo3 = Procuraverba(LocTabelaVerbas(UBound6(LocTabelaVerbas, 1)).campo2, "A")

			End While

		End If
		' Runs even when the open failed; On Error Resume Next absorbs the error.
		FileClose6(1)

		' TERMINOU DE LER O ARQUIVO bac023.txt

		If UBound6(LocTabelaVerbas, 1) = 0 Then
			IncluiNovaLinha()
		Else
			' The grid row count follows the array, and the grid reads its cells through
			' tgrVerbas_Fetch.
			tgrVerbas.Rows = UBound6(Me.LocTabelaVerbas, 1)
			supTGPosicionaUltimaLinha(tgrVerbas)
			tgrVerbas.Refresh(0)
		End If

		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault


	End Sub
	''' <summary>
	''' Runs the import. It validates the inputs, saves the mapping, reads the check-digit settings,
	''' then goes through the input file line by line. Each line is matched to an employee and a
	''' destination code, filtered by month, optionally reported and, when chkAtualiza is set,
	''' written to FichaFinanceira.
	''' </summary>
	Private Sub ImportaVerbas()

		Dim lLidos As Double
		Dim Y As Short
		Dim locDigitoC As Short
		Dim LocInModulo As Short
		Dim LocNrPesos As Double
		Dim LocInResto As Short
		Dim locCampoVl As Double
		Dim LocConteudoCampo As String = ""
		Dim LinhaImprimir As String = ""

		On Error GoTo TrataErro

		LinhaImprimir = Space(132)

		LocConteudoCampo = "0"

		' Compares months as yyyymm strings, so a start month after the end month is refused.
		If Format6(mskDtDe.FormattedText, "yyyymm", 0, 0) > Format6(mskdtAte.FormattedText, "yyyymm", 0, 0) Then
			SULibrary.modsulib.supSMsgBox("Data (De) > Data (Até)", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		' Slot 1 must hold a non-zero source code; an empty first row counts as no mapping.
		If Val(LocTabelaVerbas(1).campo1) = 0 Then
			SULibrary.modsulib.supSMsgBox("Falta informar as Verbas", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		If Not supCampoPreenchido(Me.txtnmArquivoIntegracao) Then Exit Sub

		pnlAviso.Caption = "Aguarde Processando..."


		' Saves the current mapping before importing, so the next Form_Load reloads it. Example:
		' source "12" and destination "345" are written as "00120345".
		FileOpen6(1, glbPathDatabase & "\bac023.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

		For Y = 1 To UBound6(Me.LocTabelaVerbas, 1)
			FilePrintLine6(1, Format6(LocTabelaVerbas(Y).campo1, "0000", 0, 0) & Format6(LocTabelaVerbas(Y).campo2, "0000", 0, 0))
		Next
		FileClose6(1)


		glbSQL = "Select * from InstalacaoGeral"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

		' These settings decide how the check digit is computed for each matricula read from the
		' file.
		LocInModulo = glbSnapShot("InModuloCalculoDigito").Value
		LocNrPesos = glbSnapShot("nrPesosCalculoDigito").Value
		LocInResto = glbSnapShot("inDVResto").Value

		glbSnapShot.Close()

		glbSQL = "Select cdMatricula,sqContrato,nmFuncionario from Funcionario,Pessoa"
		glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
		glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

		' Employees with a termination date before the first day of the start month are left out.
		glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >= #" & Format6("01/" & mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"

		' On failure the sub leaves before any file or report is opened.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork1) Then Exit Sub

		' A value of 1 means the report box is checked; the header fixes the column titles that
		' supMontaLinha fills below.
		If chkRelatorio.Value = 1 Then
			If Not supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & _
									  "@><@Listagem dos Funcionários " & _
									  "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & _
									  "@><@Matric.    Nome                                        Ref.  Verba      Valor Ant.     Valor Calc.@>", Nothing) Then Exit Sub
		End If

		FileOpen6(2, Me.txtnmArquivoIntegracao.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

		While Not EOF6(2)
			DoEvents6()
			If SULibrary.modsuprint.glbRelatorioCancelado Then Exit While

			LocInput = FileLineInput6(2)

			' Columns 1–7 of each input line hold the matricula without its check digit. The digit
			' uses modulus 10 when the setting is 10, and modulus 11 for any other value.
			If LocInModulo = 10 Then
				' --- rotina que calcula o valor do dígito do módulo 10 (dez) ---
				locDigitoC = CalculaDigitoModulo10(Val(Mid(LocInput, 1, 7)), LocNrPesos, LocInResto, 0)
				' --- ------------------------------------------------------------
			Else
				' --- rotina que calcula o valor do dígito do módulo 11 (onze) ---
				locDigitoC = CalculaDigitoModulo11(Val(Mid(LocInput, 1, 7)), LocNrPesos, LocInResto, 0)
				' --- ------------------------------------------------------------
			End If

			glbSQL = "Select A.cdMatricula, A.sqContrato, a.cdPessoa, B.nmFuncionario from Funcionario A, Pessoa B"
			' The matricula is the text of the number followed by the digit. Example: "0001234"
			' with digit 5 becomes 12345.
			glbSQL = glbSQL & " Where cdMatricula =" & Val(Mid(LocInput, 1, 7)) & locDigitoC
			glbSQL = glbSQL & " and A.cdPessoa = B.cdPessoa"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

			' Lines whose matricula is not found are skipped without a report line.
			If snpWork.EOF Then
			Else

				Dim inEncontrou As Boolean
				Dim cdVerbaDestinoVerbaGerador As Short

				inEncontrou = False
				locVerbaDestino = 0
				cdVerbaDestinoVerbaGerador = 0

				' Takes the first mapping row whose source code equals the value in columns 12–15.
				For Y = 1 To UBound6(LocTabelaVerbas, 1)
					' GUARDA NO LocTabelaVerbas UM SEGUNDO CAMPO RELACIONANDO COM A VERBA DA FICHA DF SYSALIA E COLOCA OS DOIS NO MESMO ARQUIVO
					If Val(Mid(LocInput, 12, 4)) = Val(LocTabelaVerbas(Y).campo1) Then
						inEncontrou = True
						cdVerbaDestinoVerbaGerador = Val(LocTabelaVerbas(Y).campo1)
						locVerbaDestino = Val(LocTabelaVerbas(Y).campo2)
						Exit For
					End If
				Next

				' A missing mapping or a destination of 0 produces a report line quoting the code,
				' the matricula and columns 52–57, and the line is not imported.
				If (Not inEncontrou) Or (locVerbaDestino = 0) Then

					supMontaLinha(LinhaImprimir, "Verba sem Código Destino " & Mid(LocInput, 12, 4) & " Matríc. " & Mid(LocInput, 1, 7) & " Data " & Mid(LocInput, 52, 6), 80, "D", 1)
					supImprimeLinha(LinhaImprimir, "")
				Else

					' FECHA TODOS AS INFORMAÇÕES DE VERBA DA LOCIMPUT  -  VERBA PARA COMPARAR O CD VERBO EM TABELAVERBAS
					' ----------------------------------------------------------------------------------------------------------------------------

					GlcDtPagto = "01/" & Mid(LocInput, 62, 2) & "/" & Mid(LocInput, 58, 4)  ' DATA da LOCIMPUT  -  VERBA 
					' Month is read from columns 62–63 and year from columns 58–61. The yyyy/mm/dd
					' strings compare in date order, and lines outside the chosen months are
					' skipped silently.
					If Format6(GlcDtPagto, "yyyy/mm/dd", 0, 0) >= Format6("01/" & mskDtDe.FormattedText, "yyyy/mm/dd", 0, 0) And Format6(GlcDtPagto, "yyyy/mm/dd", 0, 0) <= Format6("01/" & mskdtAte.FormattedText, "yyyy/mm/dd", 0, 0) Then

						' ----- armazenando apenas verbas dentro do período dtDe, dtAte ------
						' ----------------------------------------------------------------------


						' ==== ACHA O SLR-HORA FINAL
						LocVlSlrHora = 0
						' Reads the month's rows for the source code and for codes 1017 and 1198.
						' The rows give the previous value shown in the report and the hourly
						' rate.
						glbSQL = "Select * from FichaFinanceira "
						glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
						glbSQL = glbSQL & " and sqContrato = " & snpWork("sqContrato").Value
						glbSQL = glbSQL & " and dtCompetencia =#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
						glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
						glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
						glbSQL = glbSQL & " and (cdVerba =" & cdVerbaDestinoVerbaGerador
						glbSQL = glbSQL & " or cdVerba = 1017 or cdVerba = 1198)"

						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub
						locCampoVl = 0
						LocVlSlrHora = 0
						While Not glbSnapShot.EOF
							' locCampoVl keeps the VlMensal of the last row read from this query.
							locCampoVl = glbSnapShot("VlMensal").Value
							If glbSnapShot("cdverba").Value = 1017 Then LocVlSlrHora = glbSnapShot("VlMensal").Value
							' Code 1017 wins over 1198 whatever the row order. Example: 1198 holds
							' 20 and 1017 holds 25, so the rate becomes 25.
							If glbSnapShot("cdverba").Value = 1198 And LocVlSlrHora = 0 Then LocVlSlrHora = glbSnapShot("VlMensal").Value
							glbSnapShot.MoveNext()
						End While
						glbSnapShot.Close()

						'==== ACABOU CAPTURA vALOr DO sLR-HORA ==========

						If InStr(Mid(LocInput, 69, 15), ",") > 0 Then
							LocVl = Mid(LocInput, 69, 15)
						ElseIf IsNumeric6(Mid(LocInput, 69, 15)) Then
							LocVl = Mid(LocInput, 69, 13) & "," & Mid(LocInput, 82, 2)
						Else
							' A value that is neither is reported with the count of lines read so
							' far, and the line is skipped.
							supMontaLinha(LinhaImprimir, snpWork("cdMatricula").Value & "/" & snpWork("sqContrato").Value, 10, "E", 1)
							supMontaLinha(LinhaImprimir, snpWork("nmFuncionario").Value, 30, "E", 12)
							supMontaLinha(LinhaImprimir, "Valor não Numérico", 18, "E", 53)
							supMontaLinha(LinhaImprimir, "Sequência = " & lLidos, 20, "E", 72)
							supImprimeLinha(LinhaImprimir, "")
							GoTo NextLocInput
						End If


						LocVl = (funFormataValor(LocVl, 2))

						' Columns 84–88, trimmed, are stored in vlComplemento.
						LocConteudoCampo = Trim(Mid(LocInput, 84, 5))

						LocInRetificacao.Value = "B"

						If chkRelatorio.Value = 1 Then

							' When both the previous and the new value are 0, no report line is
							' printed, but the update step below still runs.
							If locCampoVl = 0 And LocVl = 0 Then GoTo NuncaAtinge
							supMontaLinha(LinhaImprimir, snpWork("cdMatricula").Value & "/" & snpWork("sqContrato").Value, 10, "E", 1)
							supMontaLinha(LinhaImprimir, snpWork("nmFuncionario").Value, 30, "E", 12)
							supMontaLinha(LinhaImprimir, Format6(GlcDtPagto, "mm/yyyy", 0, 0), 10, "E", 53)
							supMontaLinha(LinhaImprimir, locVerbaDestino, 4, "E", 63)
							supMontaLinha(LinhaImprimir, Format6(locCampoVl, "0.00", 0, 0), 15, "D", 68)
							supMontaLinha(LinhaImprimir, Format6(LocVl, "0.00", 0, 0), 15, "D", 84)
							supImprimeLinha(LinhaImprimir, "")

						End If

NuncaAtinge:
						If chkAtualiza.Value Then


							locQtHorasIntegral = 0
							locQtHorasMensal = 0

							' Hours equal the amount divided by the rate rounded to 2 decimals.
							' Example: 300 / 25 = 12. Both hour fields get the same value.
							If LocVl > 0 And LocVlSlrHora > 0 Then
								locQtHorasIntegral = LocVl / funFormataValor(LocVlSlrHora, 2)
								If locQtHorasIntegral < 0 Then locQtHorasIntegral = 0
								locQtHorasMensal = LocVl / funFormataValor(LocVlSlrHora, 2)
								If locQtHorasMensal < 0 Then locQtHorasMensal = 0
							End If


							' APAGA A VERBA DESTINO PARA AQUELE DETERMINADO FUNCIONARIO E MÊS, ANTES DE INSERIR
							' --------------------------------------------------------------------------------------

							supBeginTrans()


							' Deleting the destination code first means a re-import replaces the
							' row, and a zero amount leaves no row.
							glbSQL = "Delete * from FichaFinanceira "
							glbSQL = glbSQL & " where cdMatricula = " & snpWork("cdMatricula").Value
							glbSQL = glbSQL & " and sqContrato = " & snpWork("sqContrato").Value
							glbSQL = glbSQL & " and dtCompetencia =#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
							glbSQL = glbSQL & " and tpCalculo = " & Val(Mid(cboTpCalculo.Text, 1, 2))
							glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
							glbSQL = glbSQL & " and cdVerba =" & locVerbaDestino

							If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

							' Only positive amounts are inserted; the same amount fills
							' vlBaseCalculo, vlIntegral and vlMensal.
							If LocVl > 0 Then

								glbSQL = "INSERT INTO FichaFinanceira ("
								glbSQL = glbSQL & "CdMatricula, "
								glbSQL = glbSQL & "SqContrato, "
								glbSQL = glbSQL & "dtCompetencia, "
								glbSQL = glbSQL & "tpCalculo, "
								glbSQL = glbSQL & "sqHabilitacao, "
								glbSQL = glbSQL & "CdVerba, "
								glbSQL = glbSQL & "inRetificacao, "
								glbSQL = glbSQL & "inHabilitadoMovto, "
								glbSQL = glbSQL & "dtPagamento, "
								glbSQL = glbSQL & "vlComplemento, "
								glbSQL = glbSQL & "vlBaseCalculo, "
								glbSQL = glbSQL & "vlIntegral, "
								glbSQL = glbSQL & "vlMensal, "
								glbSQL = glbSQL & "vlAuxiliar, "
								glbSQL = glbSQL & "qtIntegral, "
								glbSQL = glbSQL & "qtMensal, "
								glbSQL = glbSQL & "InGerado, "
								glbSQL = glbSQL & "qtHorasIntegral, "
								glbSQL = glbSQL & "qtHorasMensal) "
								glbSQL = glbSQL & "VALUES ("

								glbSQL = glbSQL & snpWork("cdMatricula").Value
								glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
								glbSQL = glbSQL & ", #" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & ", " & Val(Mid(cboTpCalculo.Text, 1, 2))
								glbSQL = glbSQL & ", " & Val(cboSqCalculo.Text)
								glbSQL = glbSQL & ", " & locVerbaDestino
								glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas(LocInRetificacao.Value) & """" ' CUIDADO . NAO LEMBRO PORQUE 
								glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas("S") & """" ' CUIDADO . NAO LEMBRO PORQUE 
								glbSQL = glbSQL & ", " & "#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
								glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas(LocConteudoCampo) & """"
								glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
								glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
								glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
								glbSQL = glbSQL & ", " & "0"
								glbSQL = glbSQL & ", " & "0"
								glbSQL = glbSQL & ", " & "0"
								glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas("S") & """" ' CUIDADO . NAO LEMBRO PORQUE 
								glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locQtHorasIntegral)
								glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locQtHorasMensal)
								glbSQL = glbSQL & ")"

								supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)
							End If

							' The summary codes are rebuilt after every imported line, inside the
							' same transaction, so they reflect the row just written.
							ApuraLiquido()


							supCommitTrans()

						End If


					End If


				End If


				' TERMINA VERIFICACAO SE NAO ENCONTROU CODIGO DE VERBA DESTINO

			End If

NextLocInput:

			' snpWork is closed for every line that reaches this point, including lines skipped by
			' the GoTo above.
			snpWork.Close()

			lLidos += 1

			pnlAviso.Caption = "Matric. = " & Mid(LocInput, 1, 7) & " Lidos = " & lLidos

		End While

		FileClose6(2)


		' The employee selection opened before the loop is closed only after the whole file is
		' read.
		snpWork1.Close()

		lLidos = 0

		' finaliza o relatorio
		' -----------------------------------------------------------------
		If chkRelatorio.Value = 1 Then supFinalizaRelatorio(Nothing)

		Exit Sub
TrataErro:
		Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Select Case SULibrary.modsulib.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				SULibrary.modsulib.supLimpaForm(Me.Form)
				FileClose6(1) ' para fechar os arquivos abertos
		End Select
	End Sub


	''' <summary>
	''' Adds one empty slot at the end of LocTabelaVerbas and makes the grid row count follow.
	''' </summary>
	Private Sub IncluiNovaLinha()


		ReDim Preserve LocTabelaVerbas(UBound6(LocTabelaVerbas, 1) + 1)

		tgrVerbas.Rows = UBound6(Me.LocTabelaVerbas, 1)

		tgrVerbas.Refresh(0)

	End Sub
	''' <summary>
	''' Inserts one FichaFinanceira row from the shared fields for the employee in snpWork and the
	''' month in GlcDtPagto. vlComplemento gets a single space, and the zeroed and "S" fields match
	''' the insert in ImportaVerbas.
	''' </summary>
	Private Sub IncluiVerbaFicha()

		If LocVl > 0 And LocVlSlrHora > 0 Then
			locQtHorasIntegral = LocVl / funFormataValor(LocVlSlrHora, 2)
			If locQtHorasIntegral < 0 Then locQtHorasIntegral = 0
			locQtHorasMensal = LocVl / funFormataValor(LocVlSlrHora, 2)
			If locQtHorasMensal < 0 Then locQtHorasMensal = 0
		End If

		glbSQL = "INSERT INTO FichaFinanceira ("
		glbSQL = glbSQL & "CdMatricula, "
		glbSQL = glbSQL & "SqContrato, "
		glbSQL = glbSQL & "dtCompetencia, "
		glbSQL = glbSQL & "tpCalculo, "
		glbSQL = glbSQL & "sqHabilitacao, "
		glbSQL = glbSQL & "CdVerba, "
		glbSQL = glbSQL & "inRetificacao, "
		glbSQL = glbSQL & "inHabilitadoMovto, "
		glbSQL = glbSQL & "dtPagamento, "
		glbSQL = glbSQL & "vlComplemento, "
		glbSQL = glbSQL & "vlBaseCalculo, "
		glbSQL = glbSQL & "vlIntegral, "
		glbSQL = glbSQL & "vlMensal, "
		glbSQL = glbSQL & "vlAuxiliar, "
		glbSQL = glbSQL & "qtIntegral, "
		glbSQL = glbSQL & "qtMensal, "
		glbSQL = glbSQL & "InGerado, "
		glbSQL = glbSQL & "qtHorasIntegral, "
		glbSQL = glbSQL & "qtHorasMensal) "
		glbSQL = glbSQL & "VALUES ("

		glbSQL = glbSQL & snpWork("cdMatricula").Value
		glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
		glbSQL = glbSQL & ", #" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & ", " & Val(Mid(cboTpCalculo.Text, 1, 2))
		glbSQL = glbSQL & ", " & Val(cboSqCalculo.Text)
		glbSQL = glbSQL & ", " & locVerbaDestino
		glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas(LocInRetificacao.Value) & """" ' CUIDADO . NAO LEMBRO PORQUE 
		glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas("S") & """" ' CUIDADO . NAO LEMBRO PORQUE 
		glbSQL = glbSQL & ", " & "#" & Format6(GlcDtPagto, "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas(" ") & """"
		glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
		glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
		glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(LocVl)
		glbSQL = glbSQL & ", " & "0"
		glbSQL = glbSQL & ", " & "0"
		glbSQL = glbSQL & ", " & "0"
		glbSQL = glbSQL & ", " & """" & SULibrary.modsulib.supDuplicaAspas("S") & """" ' CUIDADO . NAO LEMBRO PORQUE 
		glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locQtHorasIntegral)
		glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(locQtHorasMensal)
		glbSQL = glbSQL & ")"

		' A failed insert just leaves the sub; the caller gets no signal.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

	End Sub
	''' <summary>
	''' Accepts the end month only when "01/" plus the text forms a valid date. An empty field shows
	''' a message and sends focus back.
	''' </summary>
	Public Sub MskDtAte_Leave()
		Try

			If Not SULibrary.modsulib.supValidaCampo(mskdtAte.FormattedText) Then Exit Sub

			If mskdtAte.Text <> "" Then
				If Not IsDate6("01/" & mskdtAte.FormattedText) Then
					supsmsgbox("Data inválida " & mskdtAte.FormattedText, MsgBoxStyle.Exclamation)
					supVoltaCampo(mskdtAte)
					Exit Sub
				End If
			Else
				supsmsgbox("Informe a Data", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskdtAte)

			End If

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try
	End Sub
	''' <summary>
	''' Same check as MskDtAte_Leave, for the start month.
	''' </summary>
	Public Sub mskDtDe_Leave()
		Try
			If Not SULibrary.modsulib.supValidaCampo(mskDtDe) Then Exit Sub

			If mskDtDe.Text <> "" Then
				If Not IsDate6("01/" & mskDtDe.FormattedText) Then
					supsmsgbox("Data inválida " & mskDtDe.FormattedText, MsgBoxStyle.Exclamation)
					supVoltaCampo(mskDtDe)
					Exit Sub
				End If
			Else
				supsmsgbox("Informe a Data", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskDtDe)

			End If

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Shows the common dialog and returns True only for a file name that contains the default
	''' extension. With CancelError set, a cancel raises an error, which is caught here and returns
	''' False.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short


		Seleciona_Arquivo = True


pedeNomeArquivo:

		On Error Resume Next
		cmd.CancelError = True
		cmd.Flags = pFlags
		cmd.DefaultExt = pDefaultExt
		cmd.FileName = pFilename
		cmd.DialogTitle = pDialogTitle
		cmd.FilterIndex = pFilterIndex
		cmd.Filter = pFilter
		' The dialog starts in the company folder: the database path plus the company code padded
		' to four digits.
		cmd.InitDir = glbPathDatabase & "\" & Format6(glbCdEmpresa, "0000", 0, 0)
		cmd.Action = pAction

		If Err.Number Then
			Seleciona_Arquivo = False
			Exit Function
		End If
		If cmd.FileName = "" Then
			Seleciona_Arquivo = False
			Exit Function
		End If
		' The extension check is a case-insensitive search anywhere in the name, so "dados.TXT"
		' passes. On a mismatch the dialog is shown again until the user picks a match or cancels.
		If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then
			supsmsgbox("Extensão do arquivo difere de ." & pDefaultExt, MsgBoxStyle.Exclamation)
			GoTo pedeNomeArquivo
		End If

		On Error Resume Next
		' For action values above 1, the file must already exist on disk.
		If pAction > 1 Then
			If Dir6(cmd.FileName, FileAttribute.Normal) = "" Then
				Seleciona_Arquivo = False
			End If
		End If

	End Function
	''' <summary>
	''' Column 3 only shows the description, so a click there moves the cursor to the destination
	''' code in column 2.
	''' </summary>
	Public Sub tgrVerbas_Click()
		Try

			If tgrVerbas.ColumnIndex = 3 Then
				tgrVerbas.ColumnIndex = 2
			End If

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try
	End Sub
	''' <summary>
	''' Sets the shared parameters of the generic lookup for the Verba table and opens it. A chosen
	''' code is written into the current grid cell, the cursor moves on with TAB, and the shared
	''' selection is cleared.
	''' </summary>
	Public Sub tgrVerbas_ButtonClick()
		Try

			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

			' Platform 1 identifies the database by name; any other platform uses the ODBC connect
			' string.
			If glbPlataforma = 1 Then ' OleBD
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If

			glbTituloConsulta = "Consulta de Verba"
			glbTamanhoColunas = "7 47 4 4"
			glbNomeTabela = "Verba"
			glbCampo = "[cdVerba][dsVerba][tpCategoria][tpReferencia]"
			glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
			glbRetorno = "cdVerba"
			glbSQL = "Select * from Verba order by cdVerba"

			supConsultaTabela("", Nothing)

			If glbItemSelect <> "" Then
				supTGItemSelect(tgrVerbas)
				modRotinas.SendKeys("{TAB}", False)
				glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			End If

			Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' The grid is unbound: it asks for each cell here, and columns 1–3 map to campo1–campo3 of the
	''' row's slot. Nothing is returned while no row is current.
	''' </summary>
	Public Sub tgrVerbas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerbas.Fetch
		Try

			If tgrVerbas.RowIndex = 0 Then Exit Sub

			Select Case Col
				Case 1
					Value = LocTabelaVerbas(Row).campo1
				Case 2
					Value = LocTabelaVerbas(Row).campo2
				Case 3
					Value = LocTabelaVerbas(Row).campo3
			End Select


		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try
	End Sub
	Public Sub tgrVerbas_Enter()

		Try

			supTGGotFocus(tgrVerbas)

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' A new row is always appended at the end, whatever Row the grid passes.
	''' </summary>
	Public Sub tgrVerbas_RowInsert(ByVal Row As Integer)

		Try

			IncluiNovaLinha()

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Deletes the grid's current row; the Row argument is not used.
	''' </summary>
	Public Sub tgrVerbas_RowDelete(ByVal Row As Integer)
		Try

			excluilinha()

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try
	End Sub
	''' <summary>
	''' Validates an edited cell and stores it in LocTabelaVerbas before the grid keeps it. Setting
	''' Cancel to True rejects the edit and keeps the cursor in the cell.
	''' </summary>
	Public Sub tgrVerbas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerbas.CellValidate
		Try

			If Not SULibrary.modsulib.supValidaCampo(Me.tgrVerbas) Then Exit Sub

			Select Case Col

				Case 1 ' VALIDA CÓDIGO VERBA

					If Value <> "" Then
						For x = 1 To UBound6(LocTabelaVerbas, 1)
							' A source code may appear only once; the row being edited is left out
							' of the comparison.
							If Val(LocTabelaVerbas(x).campo1) = Val(Value) And x <> Row Then
								supsmsgbox("Verba já informada!", MsgBoxStyle.Exclamation)
								modRotinas.SendKeys("{HOME}", False)
								Cancel = True
								Exit Sub
							End If
						Next
					End If

					' Zero or non-numeric input is stored as empty, which ImportaVerbas treats as
					' a missing mapping when it is in row 1.
					If Val(Value) = 0 Then Value = ""
					LocTabelaVerbas(Row).campo1 = Value


					' ==========================================================================================

				Case 2 ' VALIDA DESCRIÇÃO DE FORMA QUE PERMITA EXCLUIR UMA LINHA DE TELA ******

					' Clearing the destination on any row but the last deletes that row. On the
					' last row the empty value is just stored.
					If Value = "" Then
						If Row < UBound6(LocTabelaVerbas, 1) Then
							Cancel = False
							excluilinha()
							Exit Sub
						End If
					Else
						' The description comes from Procuraverba; an empty result means the code
						' is not in the Verba table, and the edit is refused.
						LocTabelaVerbas(Row).campo3 = Procuraverba(Val(Value), " ")
						If LocTabelaVerbas(Row).campo3 = "" Then
							supsmsgbox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
							modRotinas.SendKeys("{HOME}", False)
							Cancel = True
							Exit Sub
						End If
						tgrVerbas.Refresh(0)
					End If

					' ==========================================================================================
					LocTabelaVerbas(Row).campo2 = Value

			End Select

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try

	End Sub
	''' <summary>
	''' Truncates to PDecimais places by formatting with four decimals and cutting the text after
	''' the decimal comma. Example with a comma as the decimal separator: 12.3456 gives "12,3456",
	''' and keeping 2 decimals leaves "12,34", which is 12.34.
	''' </summary>
	Private Function TruncaDecimal(ByVal PValor, ByVal PDecimais) As Double

		TruncaDecimal = Mid(Format6(PValor, "#,##0.0000", 0, 0), 1, InStr(Format6(PValor, "#,##0.0000", 0, 0), ",") + PDecimais)

	End Function
	Public Sub txtNMArquivoIntegracao_Leave()
		Try

			supValidaCampo((txtnmArquivoIntegracao))

		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)

		End Try
	End Sub
End Class
