' Drives a form that shows, recomputes and deletes stored filter results for employees, in one of
' three modes picked by option buttons: one employee against every filter, one filter against a
' selected set of employees, or every formula-referenced filter recomputed across the selection.
' ReabreArquivo does the work for all modes: with a zero flag it loads and displays results, and
' with -1 (from Atualiza) it reruns filters through AplicaFiltro, which stores each outcome.
' trgFiltroResultado reads the shared LocMovimento array through its Fetch handler. trgFuncionario
' is bound to a temporary table created in Form_Load and dropped in Form_Unload. Long loops poll
' loccancelaprocesso after DoEvents so the cancel button can stop them.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports Torravo.GP.modComum


''' <summary>
''' Form logic attached to the ISUForm passed to New; the controls it drives are the interface-typed
''' fields declared at the end of the class.
''' </summary>
Public Class clrFiltroResultado
	Inherits SUControlador

	''' <summary>
	''' Shared employee selection criteria. Form_Load sets its period, cmdSeleciona_Click sets its
	''' display flags, and every work-table build and every AplicaFiltro call receives it.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Backing store for trgFiltroResultado: campo1 holds the filter code, campo2 the description
	''' and campo3 the result text. It is dimensioned to the record count, so index 0 stays unused
	''' and grid row N reads element N.
	''' </summary>
	Dim LocMovimento() As typQualquer
	Dim ArrayAnterior() As typQualquer
	''' <summary>
	''' Set to True in Form_Load and cleared on the first paint, so limpa_form runs once after the
	''' form becomes visible.
	''' </summary>
	Dim locPrimeiraVez As Short
	Dim locLen As Short
	''' <summary>
	''' List of every filter, open during a per-employee run and closed at its end or on cancel.
	''' </summary>
	Dim snpFiltro As DAORecordset
	Dim snpResultadoFiltro As DAORecordset
	''' <summary>
	''' Name of this instance's temporary result table. It is set before TabelaTempCria and reused
	''' by limpa_form, ReabreArquivo and TabelaTempDestroi.
	''' </summary>
	Dim locNomeTabela As String = ""
	Dim locConteudoFiltro() As typQualquer
	''' <summary>
	''' Cancel flag, reset at the start of each long operation and set by cmdCancelaProcesso_Click.
	''' Loops only see it after calling DoEvents, which is what lets the click be processed.
	''' </summary>
	Dim loccancelaprocesso As Short
	''' <summary>
	''' Recordset over the temporary table shown in trgFuncionario; sbbButtonBar_Exclui walks it to
	''' know which employees to delete for the current filter.
	''' </summary>
	Dim snpMovimento As DAORecordset

    ''' <summary>
    ''' Helper bound to the name, registration and contract fields; its AposSelecaoCompleta event
    ''' triggers a reload.
    ''' </summary>
    WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Evaluates the filter for the employee at the current row of ArraySnapshot(0) and records the
    ''' outcome through FiltroResultadoAtualiza, with PFiltro passed through as the code stored with
    ''' it. Returns 1 when ValidaFiltro accepts the employee and 0 when it rejects. If the loaded
    ''' array has no rows or its first condition is blank, nothing is written and the default 0
    ''' comes back, which callers treat as Falso.
    ''' </summary>
    Private Function AplicaFiltro(ByVal PFiltro As Short, ByVal dadosSelecaoFuncionario As Seleciona) As Short

        ' Popula arrayfiltro com os dados da tabela de filtro
        CarregaSnapshot(-1, 0, dadosSelecaoFuncionario)

        ' Carrega arrayvolta, doc, arne, feri.....
        If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0 Then
            ' A blank first condition means the filter has nothing to test, so no result is
            ' written.
            If glbArrayFiltro(1).campo1 <> "" Then
                ' Cleared before each validation so nothing left from an earlier employee is
                ' stored with this result.
                locFiltroSubstitui = ""
                If ValidaFiltro(-1, dadosSelecaoFuncionario) Then
                    AplicaFiltro = 1
                    FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, PFiltro, True, locFiltroSubstitui)
                Else
                    AplicaFiltro = 0
                    FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value, ArraySnapshot(0).Fields("Contrato").Value, PFiltro, False, locFiltroSubstitui)
                End If
            End If
        End If
    End Function

	''' <summary>
	''' Dispatches custom button-bar events by name. Names other than Atualiza and Seleciona are
	''' ignored, and errors here are shown as a translated message box instead of going through
	''' supTrataErro.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

		On Error GoTo L_Erro

		Select Case parEvento

			Case "Atualiza"
				Call cmdAtualiza_Click()
			Case "Seleciona"
				Call cmdSeleciona_Click()

		End Select

		Exit Sub

L_Erro:
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

	End Sub
	''' <summary>
	''' Recompute action. It disables Atualiza and Exclui so they cannot be clicked again mid-run,
	''' then calls ReabreArquivo with -1 to rerun filters in the current mode. ReabreArquivo
	''' re-enables Exclui outside filter-calculation mode, but enables Atualiza only after a plain
	''' load.
	''' </summary>
	Private Sub cmdAtualiza_Click()

		On Error GoTo L_Erro

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		sbbButtonBar.Buttons("Atualiza").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False

		Call ReabreArquivo(-1)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	Public Sub cmdCancelaProcesso_Click()

		On Error GoTo L_Erro

		' Only raises the flag; the running loop notices it at its next check after DoEvents and
		' jumps to its cleanup.
		loccancelaprocesso = True

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub


	''' <summary>
	''' Restores the normal pointer over the cancel button, since long runs keep the hourglass
	''' everywhere else.
	''' </summary>
	Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

		On Error GoTo L_Erro

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		supVoltaCampo(cmdCancelaProcesso)

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Fills the shared lookup globals (title, columns, return field and SQL) and opens the generic
	''' query screen. Platform 1 names the company database directly; any other platform uses its
	''' ODBC connect string.
	''' </summary>
	Public Sub mskFiltro_ButtonClick()

		On Error GoTo L_Erro

		glbTituloConsulta = "Consulta filtros"
		glbNomeTabela = ""

		glbCampo = "cdFiltro dsFiltro"
		glbNomeColunas = "[Código] [Descrição]"

		glbRetorno = "cdFiltro"
		glbSQL = "SELECT cdFiltro,dsFiltro FROM Filtro ORDER BY cdFiltro, dsFiltro"

        If glbPlataforma = 1 Then
			glbConnect = ""
			glbNomeDatabase = glbDataBaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If

		supConsultaTabela("", Nothing)

		supVoltaCampo(mskFiltro)

		' On a pick, the code is formatted and the global is reset to Null so a later lookup
		' starts clean. TAB then moves focus onward, so mskFiltro_Leave validates the code and
		' loads the results.
		If glbItemSelect <> "" Then
			mskFiltro.Text = VB6Methods.Format6(glbItemSelect, "####", 0, 0)
			glbItemSelect = VB6VariantMethods.Null6
			SendKeys("{TAB}", False)
		End If

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Deletes stored filter results inside one transaction. Per-employee mode uses one statement
	''' that removes every filter result for glbCdMatricula and glbSqContrato. Per-filter mode
	''' issues one DELETE for each row listed in snpMovimento, limited to the typed filter code. A
	''' cancel seen before a statement rolls back everything done so far.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()

		Dim locIndice As Object = Nothing
		Dim locSqlEmpresa As String = ""

		If Not supConfirmaExclusao Then Exit Sub

		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		pnlAviso.Caption = "Aguarde... "
		' Reset before the transaction so a click left over from an earlier run does not roll this
		' one back at once.
		loccancelaprocesso = False

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		sbbButtonBar.Buttons("Atualiza").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		sbbButtonBar.Buttons("Limpa").Enabled = False


		On Error GoTo L_Erro

		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
			Exit Sub
		End If

		' Inicia transação
		supBeginTrans()
			
		locSqlEmpresa = "DELETE from FiltroResultado WHERE (cdMatricula = "

		If opMatricula.Value Then
			If loccancelaprocesso Then
			    supRollback()
				GoTo DestroiAviso
			End If
			glbSQL = locSqlEmpresa & glbCdMatricula & " AND sqContrato = " & glbSqContrato & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
				GoTo L_Erro
			End If
		ElseIf opFiltro.Value = True Then
			' Rewinds the recordset left open by the last per-filter load, so Exclui in this mode
			' needs that list to have been loaded first.
			snpMovimento.MoveFirst()
			For locIndice = 1 To snpMovimento.RecordCount Step 1
			    If loccancelaprocesso Then
			        supRollback()
				    GoTo DestroiAviso
			    End If
			    ' For registration 1234, contract 1 and filter 5, the statement becomes DELETE
			    ' from FiltroResultado WHERE (cdMatricula = 1234 AND sqContrato = 1) AND cdFiltro
			    ' = 5.
			    glbSQL = locSqlEmpresa & snpMovimento("cdMatricula").Value
			    glbSQL = glbSQL & " AND sqContrato = " & snpMovimento("Sqcontrato").Value & ")"
			    glbSQL = glbSQL & " AND cdFiltro = " & CShort(mskFiltro.Text)

			    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
				    GoTo L_Erro
                End If


                snpMovimento.MoveNext()

            Next
		End If

		' Commits only after every statement succeeded; the buttons and panel are then restored
		' and the form cleared.
		supCommitTrans()
			
		sbbButtonBar.Buttons("Atualiza").Enabled = True
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
		sbbButtonBar.Buttons("Limpa").Enabled = True

		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		supLimpaForm(Me.Form)
		Exit Sub

L_Erro: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


		' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
		' clears the form and leaves. Any other value falls through to DestroiAviso, which
		' restores the buttons.
		Select Case supVerificaErro(Err)

			Case 1
				Resume

			Case 2
				supLimpaForm(Me.Form)
				Exit Sub

		End Select

' Shared exit for cancellation and unhandled errors; it restores the button bar, hides the
' progress panel and clears the form.
DestroiAviso:
        sbbButtonBar.Buttons("Atualiza").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        supLimpaForm(Me.Form)

	End Sub
	''' <summary>
	''' Resets the form and both grids. Filter-calculation mode is switched back to per-employee
	''' mode, while the other two modes are kept.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

		On Error GoTo L_Erro

		limpa_form()

		trgFuncionario.Clear()
		trgFiltroResultado.Clear()
		If opFiltroCalculo.Value Then
			opMatricula.Value = True
		End If

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)

	End Sub
	''' <summary>
	''' Sets the S/N display flags on the shared criteria, with only the date range turned off, and
	''' opens frmSeleciona with them. The chosen criteria later feed funSQLSelecao and the
	''' work-table builds in ReabreArquivo.
	''' </summary>
	Private Sub cmdSeleciona_Click()

		On Error GoTo L_Erro


		dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
		dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
		dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
		dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
		dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Wires the selection helper to the three employee fields, applies the desktop layout, creates
	''' the temporary result table and sets the default selection period.
	''' </summary>
	Public Sub Form_Load()

        On Error GoTo L_Erro

        SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)

		Call ajustaPropriedadesPadrao(Me.Form)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		locPrimeiraVez = True

		' On desktop the filter box is laid over the registration field and the employee grid over
		' the result grid, since each mode shows only one control of each pair.
		If supAmbienteDesktop() Then

			CObj(pnlAviso).BackStyle = CType(1, VB6BackStyleConstants)
			CObj(pnlAviso).BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
			CObj(trgFuncionario).Top = CObj(trgFiltroResultado).Top
			CObj(trgFuncionario).Left = CObj(trgFiltroResultado).Left
			CObj(mskFiltro).Left = CObj(txtCdMatricula).Left
			CObj(mskFiltro).Top = CObj(txtCdMatricula).Top + 30

		End If

		mskFiltro.Visible = False

		' Monta nome única da tabela em memória

		locNomeTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

		' The name is TMP plus Timer's seconds since midnight padded to six digits; for example,
		' 4530 seconds gives TMP004530. Creation must succeed before anything uses locNomeTabela.
		If Not TabelaTempCria() Then
			Exit Sub
		End If

		' Define movimento sempre a partir do dia um.......

		dadosSelecaoFuncionario.dtDe = glbDtRef
		' The period ends one month after glbDtRef minus one day, so a reference on the first of a
		' month gives the last day of that same month.
		dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)

	End Sub
	Public Sub Form_Paint()

		On Error GoTo L_Erro


		' Clears the form only on the first paint after loading, not on later repaints.
		If locPrimeiraVez = True Then
			locPrimeiraVez = 0
			Call limpa_form()
		End If

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Errors are ignored so each cleanup step still runs, for instance when snpMovimento was never
	''' opened.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)

		On Error Resume Next

		snpMovimento.Close()

		Call TabelaTempDestroi()

        SelecaoFuncionario.Finalize()

    End Sub
	''' <summary>
	''' Resets the buttons, options and checkbox, then shows the controls of the selected mode.
	''' Per-employee mode gets the name, registration and contract with the result grid; per-filter
	''' mode gets the filter box with the employee grid; filter-calculation mode gets only the
	''' result grid. It also empties LocMovimento and, in per-filter mode, the temporary table.
	''' </summary>
	Private Sub limpa_form()

		On Error GoTo L_Erro

		sbbButtonBar.Buttons("Atualiza").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False

		opMatricula.Enabled = True
		opFiltro.Enabled = True
		opFiltroCalculo.Enabled = True

		chkAtualizaTodos.Value = 0

		If opMatricula.Value Then

			txtNmFuncionario.Visible = True
			txtCdMatricula.Visible = True
			mskSqContrato.Visible = True
			trgFiltroResultado.Visible = True
			' With both fields editable, the employee fields are cleared and focus goes to the
			' name. Otherwise both are re-enabled and focus goes to the registration.
			If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
				txtNmFuncionario.Clear()
				txtCdMatricula.Clear()
				mskSqContrato.Clear()
				txtNmFuncionario.Enabled = True
				txtNmFuncionario.Visible = True

				supVoltaCampo(txtNmFuncionario)

			Else
				txtNmFuncionario.Enabled = True
				txtCdMatricula.Enabled = True
				supVoltaCampo(txtCdMatricula)
			End If
			mskFiltro.Visible = False
			trgFuncionario.Visible = False

		End If

		If opFiltro.Value = True Then

			mskFiltro.Clear()
			mskFiltro.Description = ""

			txtNmFuncionario.Visible = False
			txtCdMatricula.Visible = False
			mskSqContrato.Visible = False
			trgFiltroResultado.Visible = False

			mskFiltro.Visible = True
			trgFuncionario.Visible = True

			mskFiltro.Enabled = True

			supVoltaCampo(mskFiltro)

		End If

		If opFiltroCalculo.Value Then

			mskFiltro.Clear()
			mskFiltro.Description = ""

			txtNmFuncionario.Visible = False
			txtCdMatricula.Visible = False
			mskSqContrato.Visible = False
			mskFiltro.Visible = False
			trgFuncionario.Visible = False

			' No filter code is typed in this mode; ReabreArquivo builds the list from formulas.
			mskFiltro.Enabled = False
			trgFiltroResultado.Visible = True

		End If

		' Resets the active code and the grid backing array, leaving only the unused index 0. The
		' result column style returns to 0, which filter-calculation updates set to 1.
		glbCdAtivo = 0
		ReDim LocMovimento(0)

		' Limpa resultado.......

		trgFiltroResultado.ColumnStyle(3) = 0

		trgFiltroResultado.Clear()

		If opFiltro.Value Then
			' Empties the temporary table; a failure here is ignored.
			glbSQL = "DELETE * from " & locNomeTabela
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
			End If
			trgFuncionario.Clear()
		End If


		Exit Sub


L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub

	''' <summary>
	''' Validates and resolves the typed filter code when focus leaves the box, then loads results.
	''' It returns early when focus goes to the other option buttons, the checkbox or the button
	''' bar, so changing mode or clicking a button does not trigger the lookup.
	''' </summary>
	Public Sub mskFiltro_Leave()

		Dim locSnapShot As DAORecordset = Nothing

		On Error GoTo L_Erro

		If Me.Form.ActiveControl6 Is opMatricula Then
			Exit Sub
		End If

		If Me.Form.ActiveControl6 Is opFiltroCalculo Then
			Exit Sub
		End If

		If Me.Form.ActiveControl6 Is chkAtualizaTodos Then
			Exit Sub
		End If

		If Me.Form.ActiveControl6 Is sbbButtonBar Then
			Exit Sub
		End If

		If Not supValidaCampo(mskFiltro) Then
			Exit Sub
		End If

		If Not supCampoPreenchido(mskFiltro) Then
			Exit Sub
		End If

		glbSQL = "SELECT dsFiltro FROM Filtro "
		' Val keeps only the leading number, so the query receives a number even when the box
		' holds other text.
		glbSQL = glbSQL & "WHERE cdFiltro = " & Val(mskFiltro.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, locSnapShot) Then
			Exit Sub
		End If

		' No row means the code does not exist, so the user is sent back to the box.
		If locSnapShot.EOF Then
			supSMsgBox("Filtro Inválido.", vbExclamation)
			supVoltaCampo(mskFiltro)
			Exit Sub
		End If

		mskFiltro.Description = locSnapShot("DsFiltro").Value
		locSnapShot.Close()
		' The box is locked once resolved, so the loaded list, Exclui and Atualiza all use the
		' same code until limpa_form re-enables it.
		mskFiltro.Enabled = False


		Call ReabreArquivo(False)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

L_Erro:
		supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

	End Sub
	''' <summary>
	''' Per-filter mode waits for a typed code before loading anything.
	''' </summary>
	Public Sub opFiltro_Click()

		On Error GoTo L_Erro

		limpa_form()

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Filter-calculation mode needs no input, so the filter list loads immediately.
	''' </summary>
	Public Sub opFiltroCalculo_click()

		On Error GoTo L_Erro

		limpa_form()

		ReabreArquivo(False)
		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Per-employee mode waits for an employee to be selected before loading.
	''' </summary>
	Public Sub opMatricula_click()


		On Error GoTo L_Erro

		limpa_form()


		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' Loads or recomputes filter results for the selected mode. PAtualiza 0 loads stored results
	''' and displays them. A nonzero value reruns filters and relies on state the previous load left
	''' behind: LocMovimento in calculation mode and the open ArraySnapshot(0) in per-filter mode.
	''' Stored codes map to text as -1 Verdadeiro, 0 Falso and 2 Não Atualizado. Cancel jumps to
	''' DestroiAviso, and failed queries jump to LimpaTela.
	''' </summary>
	Private Sub ReabreArquivo(ByVal PAtualiza As Short)

		Dim locIndice As Double
		Dim locSnapFiltro As DAORecordset = Nothing
		Dim locPercentual As Short
		Dim locIncremento As Short
		Dim locInsert As String = ""
		Dim locInResultado As String = ""
		Dim locNomeWork As String = ""

		sbbButtonBar.Buttons("Limpa").Enabled = False

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		opMatricula.Enabled = False
		opFiltro.Enabled = False
		opFiltroCalculo.Enabled = False

		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		pnlAviso.Caption = "Aguarde... "
		loccancelaprocesso = False

		' Lets the panel and cancel button paint before the work starts.
		VB6Methods.DoEvents6()

		If opMatricula.Value Then

			Dim locTable As Object
			ReDim LocMovimento(0)
			' The work table is named Work plus Timer seconds. The builder takes the name by
			' reference as an Object and may hand back a different one, so the name is read back.
			locNomeWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
			locTable = locNomeWork
			Call subTabWorkFuncionarioCriacao(locTable, dadosSelecaoFuncionario, False, False, False)
			locNomeWork = locTable
			glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "
			'--------------------------------------------------------------------------------
			' Faz o relacionamento da tabela Pessoa para a Funcionario .......
			'--------------------------------------------------------------------------------

			glbSQL = glbSQL & " Where Pessoa.cdPessoa = funcionario.cdPessoa"

			' Per-employee mode restricts the query to the single registration and contract held
			' in the globals.
			glbSQL = glbSQL & " AND (cdMatricula = " & glbCdMatricula & " AND sqContrato = " & glbSqContrato & ")"
			glbSQL = glbSQL & " ORDER BY nmFuncionario, cdMatricula, sqContrato"

			' Returns the query adjusted to the work table just built.
			glbSQL = subTabWorkFuncionarioSubstituicao(locNomeWork, glbSQL)

			' Abre arquivo de funcionario para acertar arrayfiltro com as matriculas
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, ArraySnapshot(0)) Then
				GoTo LimpaTela
			End If

			' Snapshot slots are dimensioned only when filters will actually run.
			If PAtualiza Then
				DimensionaSnapshots()
			End If

			glbSQL = "SELECT cdfiltro, dsfiltro FROM filtro ORDER BY cdfiltro"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpFiltro) Then
				GoTo LimpaTela
			End If

			If Not snpFiltro.EOF Then

				VB6Methods.DoEvents6()

				If loccancelaprocesso Then
					GoTo DestroiAviso
				End If

				' Index 0 is left unused; rows 1 to N hold the N filters.
				ReDim LocMovimento(snpFiltro.RecordCount)

				For locIncremento = 1 To snpFiltro.RecordCount

					' In update mode, each filter's definition is loaded and every data source
					' named by a non-blank condition is opened before evaluation.
					If PAtualiza Then 'roda filtro ou atualiza???
						VB6ArrayMethods.Redim6(ArrayFormulaGerador, 0, 0)
						Call CarregaFiltro(CShort(snpFiltro("cdFiltro").Value))
						For locIndice = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
							If Trim(glbArrayFiltro(locIndice).campo1) <> "" Then
								HabilitaSnapshot(glbArrayFiltro(locIndice).campo10, glbArrayFiltro(locIndice).campo15, dadosSelecaoFuncionario)
							End If
						Next locIndice
					End If


					VB6Methods.DoEvents6()

					If loccancelaprocesso Then
						GoTo DestroiAviso
					End If

					pnlAviso.Caption = snpFiltro("cdFiltro").Value & " - " & snpFiltro("DsFiltro").Value

					LocMovimento(locIncremento).campo1 = snpFiltro("cdFiltro").Value
					LocMovimento(locIncremento).campo2 = snpFiltro("DsFiltro").Value
					LocMovimento(locIncremento).campo3 = FiltroResultadoVerifica(CInt(ArraySnapshot(0)("Matricula").Value), ArraySnapshot(0)("Contrato").Value, snpFiltro("cdFiltro").Value, False)

					' With chkAtualizaTodos ticked, every filter is rerun. Otherwise only code 2
					' is rerun; a stored -1 becomes Verdadeiro without evaluation and anything
					' else becomes Falso. For example, stored codes -1, 2 and 0 give Verdadeiro,
					' the AplicaFiltro outcome and Falso.
					If PAtualiza Then
						If chkAtualizaTodos.Value Then
							If AplicaFiltro(snpFiltro("cdFiltro").Value, dadosSelecaoFuncionario) = 1 Then
								LocMovimento(locIncremento).campo3 = "Verdadeiro"
							Else
								LocMovimento(locIncremento).campo3 = "Falso"
							End If
						Else

							If LocMovimento(locIncremento).campo3 = "2" Then
								If AplicaFiltro(snpFiltro("cdFiltro").Value, dadosSelecaoFuncionario) = 1 Then
									LocMovimento(locIncremento).campo3 = "Verdadeiro"
								Else
									LocMovimento(locIncremento).campo3 = "Falso"
								End If
							ElseIf LocMovimento(locIncremento).campo3 = "-1" Then
								LocMovimento(locIncremento).campo3 = "Verdadeiro"
							Else
								LocMovimento(locIncremento).campo3 = "Falso"
							End If
						End If
					Else
						' Display only: codes other than -1, 0 and 2 are shown unchanged.
						If LocMovimento(locIncremento).campo3 = "-1" Then
							LocMovimento(locIncremento).campo3 = "Verdadeiro"
						ElseIf LocMovimento(locIncremento).campo3 = "0" Then
							LocMovimento(locIncremento).campo3 = "Falso"
						ElseIf LocMovimento(locIncremento).campo3 = "2" Then
							LocMovimento(locIncremento).campo3 = "Não Atualizado"
						End If
					End If

					snpFiltro.MoveNext()

				Next locIncremento

				' The row count equals the upper bound, matching the 1-based filling.
				trgFiltroResultado.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)

				trgFiltroResultado.Refresh(0)

			End If

			ArraySnapshot(0).Close()

			FechaSnapshot()

			snpFiltro.Close()

			' The work table is dropped through the ODBC connection once the run ends.
			glbSQL = "Drop Table " & locNomeWork

			supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

		End If

		If opFiltro.Value = True Then

			ReDim LocMovimento(0)

			' An update rewrites rows already in the temporary table and rewinds the employee
			' recordset the previous load left open. A load closes that recordset only in update
			' mode, so in this mode Atualiza must follow a load.
			If PAtualiza Then
				locInsert = "UPDATE " & locNomeTabela & " SET"
				' The prefix ends with an opening double quote; the result text and the closing
				' quote are appended for each row.
				locInsert = locInsert & " inResultado = """
				ArraySnapshot(0).MoveFirst()
			Else
				glbSQL = "DELETE * from " & locNomeTabela
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
				End If

				Dim locTable2 As Object
				locNomeWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
				locTable2 = locNomeWork
				Call subTabWorkFuncionarioCriacao(locTable2, dadosSelecaoFuncionario, False, False, False)
				locNomeWork = locTable2

				glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "

				'--------------------------------------------------------------------------------
				' Faz o relacionamento da tabela Pessoa para a Funcionario .......
				'--------------------------------------------------------------------------------

				glbSQL = glbSQL & " Where Pessoa.cdPessoa = funcionario.cdPessoa"

				' Criteria from the selection screen restrict the employee list.
				glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

				glbSQL = glbSQL & " ORDER BY nmFuncionario, cdMatricula, sqContrato"

				glbSQL = subTabWorkFuncionarioSubstituicao(locNomeWork, glbSQL)

				' Abre arquivo de funcionario para acertar arrayfiltro com as matriculas
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, ArraySnapshot(0)) Then
					GoTo LimpaTela
				End If

				locInsert = "INSERT INTO " & locNomeTabela & "("
				locInsert = locInsert & "cdMatricula, "
				locInsert = locInsert & "sqContrato, "
				locInsert = locInsert & "nmFuncionario, "
				locInsert = locInsert & "inResultado)"
				locInsert = locInsert & " Values ("

				' The typed filter's definition and data sources are prepared during the load, so
				' a later update can evaluate without reloading them.
				DimensionaSnapshots()
				CarregaFiltro(CShort(mskFiltro.Text))

				For locIndice = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
					If Trim(glbArrayFiltro(locIndice).campo1) <> "" Then
						HabilitaSnapshot(glbArrayFiltro(locIndice).campo10, glbArrayFiltro(locIndice).campo15, dadosSelecaoFuncionario)
					End If
				Next locIndice
			End If

			While Not ArraySnapshot(0).EOF


				VB6Methods.DoEvents6()

				If loccancelaprocesso Then
					GoTo DestroiAviso
				End If

				pnlAviso.Caption = VB6Methods.Format6(ArraySnapshot(0)("Matricula").Value, "######-#", 0, 0) & " " & ArraySnapshot(0)("Contrato").Value & " - " & ArraySnapshot(0)("nmFuncionario").Value
				locInResultado = FiltroResultadoVerifica(CInt(ArraySnapshot(0)("Matricula").Value), ArraySnapshot(0)("Contrato").Value, mskFiltro.Text, False)

				If PAtualiza Then
					If chkAtualizaTodos.Value Then
						If AplicaFiltro(mskFiltro.Text, dadosSelecaoFuncionario) = 1 Then
							locInResultado = "Verdadeiro"
						Else
							locInResultado = "Falso"
						End If
						' For registration 1234, contract 1 and result Falso, the statement
						' becomes UPDATE TMP004530 SET inResultado = "Falso" WHERE (cdMatricula =
						' 1234 AND sqContrato = 1).
						glbSQL = locInsert & locInResultado
						glbSQL = glbSQL & """ WHERE (cdMatricula = " & ArraySnapshot(0)("Matricula").Value
						glbSQL = glbSQL & " AND sqContrato = " & ArraySnapshot(0)("Contrato").Value & ")"
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
							Exit Sub
						End If
					Else
						' Without the checkbox only code 2 is re-evaluated, but the rewrite still
						' runs for every row, so the table ends up holding display text.
						If locInResultado = "2" Then
							If AplicaFiltro(mskFiltro.Text, dadosSelecaoFuncionario) = 1 Then
								locInResultado = "Verdadeiro"
							Else
								locInResultado = "Falso"
							End If
						ElseIf locInResultado = "-1" Then
							locInResultado = "Verdadeiro"
						Else
							locInResultado = "Falso"
						End If
						glbSQL = locInsert & locInResultado
						glbSQL = glbSQL & """ WHERE (cdMatricula = " & ArraySnapshot(0)("Matricula").Value
						glbSQL = glbSQL & " AND sqContrato = " & ArraySnapshot(0)("Contrato").Value & ")"
						If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
							Exit Sub
						End If
					End If
				Else
					' A load stores display text rather than codes, so the table can be shown as
					' it is.
					If locInResultado = "-1" Then
						locInResultado = "Verdadeiro"
					ElseIf locInResultado = "0" Then
						locInResultado = "Falso"
					ElseIf locInResultado = "2" Then
						locInResultado = "Não Atualizado"
					End If

					glbSQL = locInsert
					glbSQL = glbSQL & ArraySnapshot(0)("Matricula").Value
					glbSQL = glbSQL & "," & ArraySnapshot(0)("Contrato").Value
					' The name is joined with an empty string so a Null becomes empty text, and
					' embedded double quotes are doubled so the literal stays closed; a name A"B
					' is written as "A""B".
					glbSQL = glbSQL & ",""" & Replace(ArraySnapshot(0)("nmFuncionario").Value & "", """", """""")
					glbSQL = glbSQL & """,""" & locInResultado & """)"

					If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
						GoTo LimpaTela
					End If
				End If

				ArraySnapshot(0).MoveNext()
			End While

			If PAtualiza Then
				ArraySnapshot(0).Close()
				FechaSnapshot()
			End If

			' Only a load builds a work table in this mode; in update mode locNomeWork stays empty
			' and nothing is dropped.
			If locNomeWork <> "" Then
				glbSQL = "Drop Table " & locNomeWork
				Call supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
			End If

			' Filtro 
			glbSQL = "Select * from " & locNomeTabela
			glbSQL = glbSQL & " ORDER BY nmFuncionario, cdMatricula,sqContrato"

			If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(2, TipoRecordset), glbPlataforma, snpMovimento) Then
				GoTo LimpaTela
			End If

			' An empty selection ends with a message and leaves the grid unbound.
			If snpMovimento.EOF Then
				pnlAviso.Visible = False
				supSMsgBox("Não há dados a serem consultados!", vbExclamation)
				snpMovimento.Close()
				Exit Sub
			End If

			' The grid reads the sorted temporary table directly.
			trgFuncionario.Recordset = snpMovimento

			trgFuncionario.Refresh(0)

		End If

		If opFiltroCalculo.Value Then

			' Blanks the status column of any list already shown, refreshing the grid after each
			' row.
			For locIncremento = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)
				LocMovimento(locIncremento).campo3 = " "

				VB6Methods.DoEvents6()
				trgFiltroResultado.Refresh(0)
			Next locIncremento

			' Only filters that appear as cdconteudo in baseformula rows with tplancamento FI are
			' listed, and DISTINCT keeps each filter once.
			glbSQL = "SELECT DISTINCT cdfiltro, dsfiltro FROM filtro INNER JOIN baseformula ON baseformula.cdconteudo = filtro.cdfiltro "
			glbSQL = glbSQL & " WHERE baseformula.tplancamento = 'FI'"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, locSnapFiltro) Then
				GoTo LimpaTela
			End If

			' When no such filter exists, the run ends with a message through DestroiAviso, which
			' also clears the form.
			If locSnapFiltro.EOF Then
				supSMsgBox("Nenhum Registro Encontrado.", vbExclamation)
				GoTo DestroiAviso
			End If

			If Not locSnapFiltro.EOF Then
				' A load only fills the list with a blank status; no employee data is touched.
				If Not PAtualiza Then
					ReDim LocMovimento(locSnapFiltro.RecordCount)

					For locIncremento = 1 To locSnapFiltro.RecordCount

						LocMovimento(locIncremento).campo1 = locSnapFiltro("cdFiltro").Value
						LocMovimento(locIncremento).campo2 = locSnapFiltro("DsFiltro").Value
						LocMovimento(locIncremento).campo3 = " "
						locSnapFiltro.MoveNext()
					Next locIncremento
					locSnapFiltro.Close()
				End If
				' An update walks the list from the previous load. For each filter it loads the
				' definition and data sources, then evaluates the selected employees: all of them
				' when the checkbox is ticked, otherwise only those stored as 2. AplicaFiltro
				' stores each result itself, so its return value is not used here.
				If PAtualiza Then
					locNomeWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
					Dim locTable As Object
					locTable = locNomeWork
					Call subTabWorkFuncionarioCriacao(locTable, dadosSelecaoFuncionario, False, False, False)
					locNomeWork = locTable


					glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "

					'--------------------------------------------------------------------------------
					' Faz o relacionamento da tabela Pessoa para a Funcionario .......
					'--------------------------------------------------------------------------------

					glbSQL = glbSQL & " Where Pessoa.cdPessoa = funcionario.cdPessoa"

					glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)

					glbSQL = glbSQL & " ORDER BY nmFuncionario, cdMatricula, sqContrato"

					glbSQL = subTabWorkFuncionarioSubstituicao(locNomeWork, glbSQL)

					' Abre arquivo de funcionario para acertar arrayfiltro com as matriculas
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, ArraySnapshot(0)) Then
						GoTo LimpaTela
					End If

					DimensionaSnapshots()

					For locIncremento = 1 To VB6ArrayMethods.UBound6(LocMovimento, 1)

						VB6Methods.DoEvents6()

						If loccancelaprocesso Then
							GoTo DestroiAviso
						End If

						CarregaFiltro(LocMovimento(locIncremento).campo1)

						For locIndice = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
							If Trim(glbArrayFiltro(locIndice).campo1) <> "" Then
								HabilitaSnapshot(glbArrayFiltro(locIndice).campo10, glbArrayFiltro(locIndice).campo15, dadosSelecaoFuncionario)
							End If
						Next locIndice

						locIndice = 0

						If Not PAtualiza Then
							pnlAviso.Caption = LocMovimento(locIncremento).campo1 & "-" & LocMovimento(locIncremento).campo2
						End If

						If PAtualiza Then

							trgFiltroResultado.ColumnStyle(3) = 1

							If Not ArraySnapshot(0).EOF Then

								While Not ArraySnapshot(0).EOF
									pnlAviso.Caption = VB6Methods.Format6(ArraySnapshot(0)("Matricula").Value, "######-#", 0, 0) & " " & ArraySnapshot(0)("Contrato").Value & " - " & ArraySnapshot(0)("nmFuncionario").Value
									If chkAtualizaTodos.Value Then
										If AplicaFiltro(LocMovimento(locIncremento).campo1, dadosSelecaoFuncionario) Then
										End If
									Else

										If CStr(FiltroResultadoVerifica(CInt(ArraySnapshot(0)("Matricula").Value), ArraySnapshot(0)("Contrato").Value, CShort(LocMovimento(locIncremento).campo1), False)) = "2" Then
											If AplicaFiltro(LocMovimento(locIncremento).campo1, dadosSelecaoFuncionario) Then
											End If
										End If
									End If
									locIndice = locIndice + 1

									locPercentual = (locIndice * 100) \ ArraySnapshot(0).RecordCount

									VB6Methods.DoEvents6()

									If loccancelaprocesso Then
										GoTo DestroiAviso
									End If
									ArraySnapshot(0).MoveNext()
								End While
								' Rewinds so the next filter evaluates the same employees from the
								' start.
								ArraySnapshot(0).MoveFirst()
							End If

							' A filter is marked Atualizado once every employee has been processed
							' for it.
							LocMovimento(locIncremento).campo3 = "Atualizado"
							VB6Methods.DoEvents6()
							trgFiltroResultado.Refresh(0)
						End If
					Next locIncremento

				End If

				trgFiltroResultado.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)

				trgFiltroResultado.Refresh(0)
				If PAtualiza Then
					ArraySnapshot(0).Close()

					FechaSnapshot()
				End If

				If locNomeWork <> "" Then

					glbSQL = "Drop Table " & locNomeWork
					Call supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

				End If
			End If
		End If

		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False

		' Atualiza becomes available only after a load, since updates depend on what the load
		' prepared.
		If Not PAtualiza Then
			sbbButtonBar.Buttons("Atualiza").Enabled = True
		End If

		' Exclui is not offered in filter-calculation mode.
		If Not opFiltroCalculo.Value Then
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
		End If

		sbbButtonBar.Buttons("Limpa").Enabled = True

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

' Exit for cancellation and for an empty calculation list. It closes what the current mode had
' opened, restores the controls and clears the form before falling into LimpaTela.
DestroiAviso:

		If opMatricula.Value Then
			If PAtualiza Then
				ArraySnapshot(0).Close()
				FechaSnapshot()
			End If
			snpFiltro.Close()
		ElseIf opFiltro.Value = True Then
			ArraySnapshot(0).Close()
			If PAtualiza Then
				FechaSnapshot()
			End If
		ElseIf opFiltroCalculo.Value Then
			If PAtualiza Then
				ArraySnapshot(0).Close()
				FechaSnapshot()
			End If
		End If
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		sbbButtonBar.Buttons("Limpa").Enabled = True

		limpa_form()

LimpaTela:

	End Sub
	' Cria tabela em memória para processar movimento de Filtro
	Private Function TabelaTempCria() As Short

		' Starts as True; any error during creation sets the result to False, and Resume Next
		' carries on to Exit Function.
		TabelaTempCria = True

		On Error GoTo Erro_Create_Table

		glbSQL = "CREATE TABLE " & locNomeTabela & " ("
		glbSQL = glbSQL & "cdMatricula long, "
		glbSQL = glbSQL & "sqContrato integer, "
		glbSQL = glbSQL & "nmFuncionario text (50), "
		' inResultado holds up to 14 characters, exactly the length of Não Atualizado, the longest
		' text stored; Verdadeiro needs 10.
		glbSQL = glbSQL & "inResultado text (14)) "

		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
			GoTo Erro_Create_Table
		End If

		Exit Function

Erro_Create_Table:

		TabelaTempCria = False

		Resume Next

	End Function

	''' <summary>
	''' Drops the temporary table; on platform 3 a synonym with the same name in the company
	''' database is dropped too. Failures are not reported.
	''' </summary>
	Private Sub TabelaTempDestroi()

		glbSQL = "Drop Table " & locNomeTabela

		If Not supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, CType(4, TipoRecordset), glbPlataforma) Then
		End If

		If glbPlataforma = 3 Then

			glbSQL = "drop synonym " & locNomeTabela

			If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
			End If
		End If

	End Sub

	''' <summary>
	''' Hands cell edits to the shared grid helper.
	''' </summary>
	Public Sub trgFiltroResultado_CellChange()

		On Error GoTo L_Erro


		supTGCellChange(trgFiltroResultado)

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub
	''' <summary>
	''' After a lookup from a grid button, copies the chosen item into the grid cell, moves on with
	''' TAB and resets the global.
	''' </summary>
	Public Sub trgFiltroResultado_ButtonClick()

		On Error GoTo L_Erro


		If glbItemSelect <> "" Then
			supTGItemSelect(trgFiltroResultado)
			SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub

	''' <summary>
	''' Virtual grid callback: columns 1 to 3 read the code, description and result from
	''' LocMovimento at the requested row, and any other column leaves Value unchanged.
	''' </summary>
	Public Sub trgFiltroResultado_fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFiltroResultado.Fetch

		On Error GoTo L_Erro


		Select Case Col

			Case 1
				Value = LocMovimento(Row).campo1

			Case 2
				Value = LocMovimento(Row).campo2
			Case 3
				Value = LocMovimento(Row).campo3

		End Select

		Exit Sub

L_Erro:
		Call supTrataErro(Err, Nothing)


	End Sub

    ''' <summary>
    ''' After an employee is chosen, reloads the current mode with a plain load.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        On Error GoTo L_Erro

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ReabreArquivo(0)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

L_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub


#Region "Substituicao de Form para FormController (Autogerado)"

    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents cmdCancelaProcesso As ISUCommandButton
	Public WithEvents mskFiltro As ISUMask
	Public WithEvents pnlAviso As ISULabel
	Public WithEvents opMatricula As ISUOptionButton
	Public WithEvents opFiltro As ISUOptionButton
	Public WithEvents trgFuncionario As ISUGrid
	Public WithEvents trgFiltroResultado As ISUGrid
	Public WithEvents opFiltroCalculo As ISUOptionButton
	Public WithEvents txtCdMatricula As ISUMask
	Public WithEvents txtNmFuncionario As ISUMask
	Public WithEvents mskSqContrato As ISUMask
	Public WithEvents chkAtualizaTodos As ISUCheckBox

#End Region

End Class
