' Builds a payroll-statement report, either monthly payroll or vacation, for one competence month
' typed as MMYYYY, and shows it through a report-template engine. buildRelatorio drives
' everything: buscarFolha loads the financial-record rows with SQL, and several passes then
' remove, substitute and delete verba rows. buildTotal sums the rows per verba, once per lotação
' level and once overall, and the rows are finally cut down to the selected calculation type. The
' passes share form-level state: containers that cache the substitution list and the lotação list,
' and gblLocVerbas, which the removal pass fills and the overall total reads back. The selection
' dialog and the competence field feed dadosSelecaoFuncionario, and Form_Unload resets the
' selection settings the form changed.
Imports GPForms
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports GP.Comum
Imports GP.DAO

Public Class frmDemonstrativoFolhaNovo

    'Variáveis rotina Seleção
	Dim dadosSelecaoFuncionario As Seleciona
    Private WithEvents FORM_ME As VB6Form

    Dim containerLotacao As clsContainer
    Dim mascaraOrganograma As String
    ''' <summary>
    ''' Cache for the verba code that removerVerbaFerias pulls out of the rows. It is filled on the
    ''' first report run, from the vínculo of the first loaded row, and reused on every later run
    ''' while the form is open.
    ''' </summary>
    Dim glbBuscarVerbaParaRemocao As String
    ''' <summary>
    ''' Number of organogram levels written into NiveisLotacao. It starts at 3 in Form_Load and is
    ''' replaced by the totalization level chosen in the selection dialog.
    ''' </summary>
    Dim nivelParaTotalizacao As Short

    ''' <summary>
    ''' Cache for the result of buscarVerbasParaSubstituicao. It is loaded once, the first time it
    ''' is needed while empty, and then returned as is.
    ''' </summary>
    Private gblVerbasPonderadas As New clsContainer
    ''' <summary>
    ''' Cache for the lotação list read by BuscarContainerLotacao. It is loaded only while empty, so
    ''' the year and month of the first lookup decide its content.
    ''' </summary>
    Private gblLotacaoOrganograma As New clsContainer
    ''' <summary>
    ''' Holds the rows that removerVerbaFerias takes out of the payroll, stamped with tpCalculo 99.
    ''' buildLocTotalFeriasFolha adds them back into the overall total. buildRelatorio empties it at
    ''' the start of each run.
    ''' </summary>
    Private gblLocVerbas As New clsContainer


    ''' <summary>
    ''' Report engine object. It receives the FOLHA, TOTAL and TOTALGERAL containers and the report
    ''' variables, then renders the chosen .mrt template.
    ''' </summary>
    Private locRelDemonstrativoFolha As New clsRelatorioDesenvolvimento


    Dim LocTabWorkFuncionario$
    ''' <summary>
    ''' Name of the employee table the SQL in buscarFolha reads from. It is "Funcionario" unless a
    ''' work table has to be created for the run.
    ''' </summary>
    Dim locTabelaWork$

    ''' <summary>
    ''' Sets up the form: applies the default control properties, takes the reference date into the
    ''' selection and into the competence field, and sets the default totalization level.
    ''' </summary>
    Private Sub Form_Load()

        On Error GoTo TrataErro

        ajustaPropriedadesPadrao(Me)

        dadosSelecaoFuncionario.dtAte = glbDtRef


		' Default of three lotação levels, used until the selection dialog supplies
		' nrNivelTotalizacao.
		nivelParaTotalizacao = 3

		' The competence field holds month and year as MMYYYY digits, the same layout that
		' montarDataRefencia later splits.
		mskDtCompetencia.Text = VB6.Format6(CDate(glbDtRef), "mmyyyy")

		Exit Sub

TrataErro:

		supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Entry point of the print button. It picks the analytic or synthetic template, loads and
	''' reshapes the payroll rows, builds the totals, and hands everything to the report engine. It
	''' shows a message and stops when the template file is missing, or when no rows are left either
	''' before or after filtering.
	''' </summary>
	Public Sub buildRelatorio()


		Dim locFolha As New clsContainer
		Dim locTotal As New clsContainer
		Dim locTotalGeral As New clsContainer
		Dim locCaminhoRelatorioFolha As String = ""
		Dim locTipoOrdenacao As String = ""

		' Must be emptied first, because removerVerbaFerias appends to it and
		' buildLocTotalFeriasFolha reads all of it. Otherwise rows from an earlier run would be
		' counted again in the overall total.
		gblLocVerbas.DeleteAll()

		' The analytic or synthetic choice from the selection dialog decides which .mrt template
		' is used.
		If dadosSelecaoFuncionario.inAnalitico Then
			' Appends a backslash only when App.Path lacks one. The "..\..\" prefix is added only
			' when IsEXE returns False.
			locCaminhoRelatorioFolha = App.Path & If(Strings.Right(App.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\Demonstrativo da folha-analitico.mrt"
		Else
			locCaminhoRelatorioFolha = App.Path & If(Strings.Right(App.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\Demonstrativo da folha-sintetico.mrt"

		End If
		' Dir returns an empty string when the file does not exist, so the run stops before any
		' database work.
		If Dir(locCaminhoRelatorioFolha) = "" Then
			supSMsgBox("Relatório não encontrado. Verifique se o arquivo se encontra em " & locCaminhoRelatorioFolha, vbExclamation)
			Exit Sub
		End If

		' The first argument is the competence as MM/01/YYYY. The second is the SQL list "(9,3)"
		' or "(3)", depending on the option button.
		locFolha = buscarFolha(montarDataRefencia(), montarTipoCalculo)
		If locFolha.Count = 0 Then
			supSMsgBox("Não existem dados para impressão.", vbExclamation)
			Exit Sub
		End If
		' The order matters. The removal pass fills gblLocVerbas, the vacation pass must run
		' before the monthly substitution, and both must run before totalling so the totals see
		' the substituted values.
		locFolha = removerVerbaFerias(locFolha)
		locFolha = substituirVerbasFerias(locFolha)
		locFolha = substituirVerbasFolha(locFolha)
		' Totals are built from every calculation type still present. Only afterwards is the
		' detail cut down to the selected type.
		locTotal = buildTotal(locFolha, False)
		locTotalGeral = buildTotal(locFolha, True)
		' Keeps only rows whose tpCalculo matches the selected option, "9" for monthly payroll or
		' "3" for vacation.
		locFolha = montarApenasTipoCalculo(locFolha)
		If locFolha.Count = 0 Then
			supSMsgBox("Não existem dados para impressão.", vbExclamation)
			Exit Sub
		End If
		locRelDemonstrativoFolha.AdicionaContainer("FOLHA", locFolha)
		' The per-lotação totals are filtered by the selected calculation type. TOTALGERAL is
		' passed unfiltered, so it keeps its tpCalculo 99 rows as well.
		locRelDemonstrativoFolha.AdicionaContainer("TOTAL", montarApenasTipoCalculo(locTotal))
		locRelDemonstrativoFolha.AdicionaContainer("TOTALGERAL", locTotalGeral)

		' Tells the template whether rows are ordered by registration ("N") or by name ("S"). This
		' mirrors the ORDER BY choice in buscarFolha.
		If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
			locTipoOrdenacao = "N"
		Else
			locTipoOrdenacao = "S"
		End If

		' montarDataRefenciaRelatorio turns the MMYYYY text into MM/YYYY for display.
		locRelDemonstrativoFolha.ConfiguraVariavel("dataCompetencia", montarDataRefenciaRelatorio(mskDtCompetencia.Text))
		locRelDemonstrativoFolha.ConfiguraVariavel("tipoRelatorio", montarTipoRelatorio)
		locRelDemonstrativoFolha.ConfiguraVariavel("nomeEmpresa", glbNomeEmpresa)
		locRelDemonstrativoFolha.ConfiguraVariavel("logo", LogotipoLer())
		locRelDemonstrativoFolha.ConfiguraVariavel("ordenacaoNome", locTipoOrdenacao)

		locRelDemonstrativoFolha.CaminhoRelatorio = locCaminhoRelatorioFolha
		locRelDemonstrativoFolha.MostraRelatorio()

	End Sub

	''' <summary>
	''' Returns a new container loaded from locFolha. Rows carrying the removal verba are moved into
	''' gblLocVerbas, tpCalculo 3 rows of category D are dropped, and all other rows are kept.
	''' </summary>
	Private Function removerVerbaFerias(locFolha As clsContainer) As clsContainer

		' Critérios para remover as verbas

		Dim locVerbaParaRemocao As String = ""

		Dim locFolhaWork As New clsContainer

		' Works on a new container loaded from locFolha and returns that container, not the
		' argument.
		locFolhaWork.LoadFromContainer(locFolha, "", False)
		locFolhaWork.MoveFirst()

		' The removal verba is looked up only once, with the vínculo of the first row. Later runs
		' reuse the cached code even if the first row then has another vínculo.
		If glbBuscarVerbaParaRemocao <> "" Then

			locVerbaParaRemocao = glbBuscarVerbaParaRemocao

		Else

			locVerbaParaRemocao = buscarVerbaParaRemocao(locFolhaWork.Fields("cdVinculoEmpregaticio").AsInteger)
			glbBuscarVerbaParaRemocao = locVerbaParaRemocao

		End If

		' The loop advances only through MoveNext or Delete, so Delete is expected to leave the
		' cursor on the following row.
		Do While Not locFolhaWork.EOF

			If locVerbaParaRemocao = locFolhaWork.Fields("cdVerba").AsString Then

				' The removed row is copied field by field, with the same fields and the same
				' trimming used by the total builders, so it can later be merged into the overall
				' total.
				gblLocVerbas.Insert()

				gblLocVerbas.Fields("cdMatricula").AsString = locFolhaWork.Fields("cdMatricula").AsString
				gblLocVerbas.Fields("sqcontrato").AsString = locFolhaWork.Fields("sqcontrato").AsString
				' Ordering key padded to four digits: verba "25" becomes "0025", so it sorts
				' correctly as text.
				gblLocVerbas.Fields("cdVerbaOrdenacao").AsString = VB6.Format6(locFolhaWork.Fields("cdVerba").AsString, "0000")
				gblLocVerbas.Fields("cdVerba").AsString = locFolhaWork.Fields("cdVerba").AsString
				gblLocVerbas.Fields("dsVerba").AsString = locFolhaWork.Fields("dsVerba").AsString
				gblLocVerbas.Fields("cdLotacao").AsString = Replace(Trim(locFolhaWork.Fields("cdLotacao").AsString), " ", "")
				gblLocVerbas.Fields("nmLotacao").AsString = Trim(locFolhaWork.Fields("nmLotacao").AsString)
				gblLocVerbas.Fields("tpCategoria").AsString = locFolhaWork.Fields("tpCategoria").AsString
				gblLocVerbas.Fields("vlComplemento").AsString = locFolhaWork.Fields("vlComplemento").AsString
				gblLocVerbas.Fields("vlBaseCalculo").AsString = locFolhaWork.Fields("vlBaseCalculo").AsString
				gblLocVerbas.Fields("vlMensal").AsString = locFolhaWork.Fields("vlMensal").AsString
				gblLocVerbas.Fields("TpCategoriaSumario").AsString = locFolhaWork.Fields("TpCategoriaSumario").AsString
				gblLocVerbas.Fields("NiveisLotacao").AsString = locFolhaWork.Fields("NiveisLotacao").AsString
				gblLocVerbas.Fields("tpCategoriaOrdem").AsString = locFolhaWork.Fields("tpCategoriaOrdem").AsString
				' Marks the row as tpCalculo 99, the calculation type the overall total uses for
				' rows merged across all calculation types.
				gblLocVerbas.Fields("tpCalculo").AsString = 99
				gblLocVerbas.Fields("inRetificacao").AsString = locFolhaWork.Fields("inRetificacao").AsString

				locFolhaWork.Delete()

			ElseIf locFolhaWork.Fields("tpCalculo").AsInteger = 3 And locFolhaWork.Fields("tpCategoria").AsString = "D" Then
				' tpCalculo 3 rows of category D are discarded outright and are not kept in
				' gblLocVerbas.
				locFolhaWork.Delete()

			Else
				locFolhaWork.MoveNext()
			End If

		Loop

		Return locFolhaWork

	End Function

	''' <summary>
	''' Returns a new container holding only the rows whose tpCalculo equals the selected option's
	''' code. The comparison is textual, "9" or "3".
	''' </summary>
	Private Function montarApenasTipoCalculo(locFolha As clsContainer) As clsContainer

		Dim tipoCalculo As String = montarTipoCalculoParametro()

		Dim locFolhaWork As New clsContainer

		locFolhaWork.LoadFromContainer(locFolha, "", False)
		locFolhaWork.MoveFirst()

		Do While Not locFolhaWork.EOF

			If tipoCalculo <> locFolhaWork.Fields("tpCalculo").AsString Then
				locFolhaWork.Delete()
			Else
				locFolhaWork.MoveNext()
			End If

		Loop

		Return locFolhaWork

	End Function

	''' <summary>
	''' Looks in locTotal for a row matching the given verba and, when one is found, adds
	''' parValorTotal to its vlMensal and returns True. On False the caller inserts a new row. The
	''' cursor of locTotal is left on the match, or at EOF.
	''' </summary>
	Private Function ExisteVerba(parcdVerba As String, NiveisLotacao As String, parValorTotal As Double, parTipoCalculo As String, inRetificacao As String, locTotal As clsContainer) As Boolean

		' Método que verifica se existe uma determinada verba no
		' container locTotal

		Dim locExisteVerba As Boolean = False

		locTotal.MoveFirst()

		Do While Not locTotal.EOF

			' A row matches when cdVerba and inRetificacao are equal, tpCalculo is equal unless
			' parTipoCalculo is "99", and NiveisLotacao is equal unless the argument is "0". So
			' "99" and "0" act as wildcards.
			If locTotal.Fields("cdVerba").AsString = parcdVerba And inRetificacao = locTotal.Fields("inRetificacao").AsString And (parTipoCalculo = locTotal.Fields("tpCalculo").AsString Or parTipoCalculo = "99") And (locTotal.Fields("NiveisLotacao").AsString = NiveisLotacao Or NiveisLotacao = "0") Then
				' Adds into the existing row. For example, rows of verba 10 worth 100.00 and 50.00
				' with the same key end as one total row of 150.00.
				locTotal.Fields("vlMensal").AsDouble += parValorTotal
				locExisteVerba = True
				Exit Do
			End If

			locTotal.MoveNext()

		Loop

		Return locExisteVerba

	End Function

	''' <summary>
	''' With isTotalGeral False, sums per verba, lotação levels, calculation type and retification.
	''' With True, the lotação levels are ignored, and the cross-type tpCalculo 99 rows from
	''' buildLocTotalFeriasFolha are appended.
	''' </summary>
	Private Function buildTotal(locFolha As clsContainer, isTotalGeral As Boolean) As clsContainer

		Dim locTotal As New clsContainer
		Dim locTotalFeriasFolha As New clsContainer


		' Grouping is done by ExisteVerba inside buildTotalContainer.
		locTotal = buildTotalContainer(locFolha, isTotalGeral)

		If isTotalGeral Then

			' Empty when the vacation option is selected, so the overall total then holds only the
			' per-type sums.
			locTotalFeriasFolha = buildLocTotalFeriasFolha(locFolha)

			locTotalFeriasFolha.MoveFirst()

			Do While Not locTotalFeriasFolha.EOF

				locTotal.Insert()

				locTotal.Fields("cdMatricula").AsString = locTotalFeriasFolha.Fields("cdMatricula").AsString
				locTotal.Fields("sqcontrato").AsString = locTotalFeriasFolha.Fields("sqcontrato").AsString
				locTotal.Fields("cdVerba").AsInteger = locTotalFeriasFolha.Fields("cdVerba").AsInteger
				locTotal.Fields("cdVerbaOrdenacao").AsString = VB6.Format6(locTotalFeriasFolha.Fields("cdVerba").AsString, "0000")
				locTotal.Fields("dsVerba").AsString = locTotalFeriasFolha.Fields("dsVerba").AsString
				locTotal.Fields("cdLotacao").AsString = Replace(Trim(locTotalFeriasFolha.Fields("cdLotacao").AsString), " ", "")
				locTotal.Fields("nmLotacao").AsString = Trim(locTotalFeriasFolha.Fields("nmLotacao").AsString)
				locTotal.Fields("tpCategoria").AsString = locTotalFeriasFolha.Fields("tpCategoria").AsString
				locTotal.Fields("vlComplemento").AsString = locTotalFeriasFolha.Fields("vlComplemento").AsString
				locTotal.Fields("vlBaseCalculo").AsString = locTotalFeriasFolha.Fields("vlBaseCalculo").AsString
				locTotal.Fields("vlMensal").AsString = locTotalFeriasFolha.Fields("vlMensal").AsString
				locTotal.Fields("TpCategoriaSumario").AsString = locTotalFeriasFolha.Fields("TpCategoriaSumario").AsString
				locTotal.Fields("NiveisLotacao").AsString = locTotalFeriasFolha.Fields("NiveisLotacao").AsString
				locTotal.Fields("tpCategoriaOrdem").AsString = locTotalFeriasFolha.Fields("tpCategoriaOrdem").AsString
				locTotal.Fields("tpCalculo").AsString = locTotalFeriasFolha.Fields("tpCalculo").AsString
				locTotal.Fields("inRetificacao").AsString = locTotalFeriasFolha.Fields("inRetificacao").AsString

				locTotalFeriasFolha.MoveNext()


			Loop

		End If

		Return locTotal

	End Function

	''' <summary>
	''' Changes locFolha in place. Each tpCalculo 9 row whose verba is a destination in the
	''' substitution list gets its vlMensal recalculated by buscarValorVerbaFolha. Afterwards every
	''' tpCalculo 9 row left at zero is deleted.
	''' </summary>
	Private Function substituirVerbasFolha(locFolha As clsContainer) As clsContainer

		Dim verbasPonderadas As New clsContainer
		Dim datacompetencia As String = ""

		verbasPonderadas = buscarVerbasParaSubstituicao()
		' The competence is wrapped in # because the SQL built in buscarValorVerbaFolha uses it
		' directly as a date literal.
		datacompetencia = "#" + montarDataRefencia + "#"

		locFolha.MoveFirst()
		Do While Not locFolha.EOF

			' Only monthly-payroll rows are substituted here. Vacation rows were handled earlier
			' by substituirVerbasFerias.
			If locFolha.Fields("tpCalculo").AsString = "9" Then
				verbasPonderadas.MoveFirst()
				Do While Not verbasPonderadas.EOF
					If locFolha.Fields("cdVerba").AsString = verbasPonderadas.Fields("cdVerbaDestino").AsString Then
						Dim verbaIntegralMensal As clsContainer
						' Picks the mapping row for this vínculo, or else the vínculo 0 row. The
						' container returned is positioned on that row, which the next two lines
						' read.
						verbaIntegralMensal = recuperaVerbaValorMediaPonderada(verbasPonderadas, locFolha.Fields("cdVinculoEmpregaticio").AsString, locFolha.Fields("cdVerba").AsString)
						Dim ehFeriasDoisPeriodos As Boolean = verificarFeriasDoisPeriodos(verbaIntegralMensal)
						' The current vlMensal is passed in so it is kept when the vacation record
						' has no integral value.
						locFolha.Fields("vlMensal").AsString = buscarValorVerbaFolha(locFolha.Fields("cdmatricula").AsString, locFolha.Fields("sqcontrato").AsString, verbaIntegralMensal.Fields("cdVerbaValorMediaPonderada").AsString, datacompetencia, ehFeriasDoisPeriodos, locFolha.Fields("vlMensal").AsDouble)
						' MoveLast followed by the MoveNext below reaches EOF, so only the first
						' matching mapping row is applied.
						verbasPonderadas.MoveLast()
					End If
					verbasPonderadas.MoveNext()
				Loop
			End If
			locFolha.MoveNext()
		Loop

		' Second pass: the substitution can set a value to 0, for example when the integral and
		' monthly values differ by at most a cent, and such monthly rows are dropped.
		locFolha.MoveFirst()
		Do While Not locFolha.EOF

			' The test reads the value as text, so only rows whose vlMensal converts to "0" are
			' deleted, and only when tpCalculo is 9.
			If locFolha.Fields("vlMensal").AsString = "0" And locFolha.Fields("tpCalculo").AsString = "9" Then
				locFolha.Delete()
			Else
				locFolha.MoveNext()

			End If

		Loop

		Return locFolha
	End Function

	''' <summary>
	''' Reads the current row of a container returned by recuperaVerbaValorMediaPonderada. It is
	''' True when its cdVerbaFeriasPeriodos is 1315, 1316, 1319 or 1320, which makes
	''' buscarValorVerbaFolha pick the highest sqHabilitacao.
	''' </summary>
	Private Function verificarFeriasDoisPeriodos(verbas As clsContainer) As Boolean
		If verbas.Fields("cdVerbaFeriasPeriodos").AsString = "1315" Or verbas.Fields("cdVerbaFeriasPeriodos").AsString = "1316" Or verbas.Fields("cdVerbaFeriasPeriodos").AsString = "1320" Or verbas.Fields("cdVerbaFeriasPeriodos").AsString = "1319" Then
			Return True
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' Tries to replace the value of each tpCalculo 3 row through calcularVerbasFerias, then
	''' deletes the vacation rows that did not get a replacement value.
	''' </summary>
	Private Function substituirVerbasFerias(locFolha As clsContainer) As clsContainer

		Dim verbasFerias As New clsContainer

		verbasFerias = buscarVerbasParaSubstituicao()
		locFolha.MoveFirst()
		Do While Not locFolha.EOF

			If locFolha.Fields("tpCalculo").AsString = "3" Then

				' calcularVerbasFerias returns the same container without moving its cursor, so
				' the MoveNext below continues from the current row.
				locFolha = calcularVerbasFerias(verbasFerias, locFolha)

			End If
			locFolha.MoveNext()

		Loop
		' Must run after the substitution, because it keeps tpCalculo 3 rows only when they are
		' marked mediaPonderada "S".
		locFolha = retirarFeriasSemMediaPonderada(locFolha)
		Return locFolha


	End Function

	''' <summary>
	''' Works on the current row of locFolha. At the first mapping row whose destination equals the
	''' row's verba with a non-zero value, it stores that value in vlMensal and marks the row "S". A
	''' zero value leaves the row unmarked.
	''' </summary>
	Private Function calcularVerbasFerias(locVerbasFerias As clsContainer, locFolha As clsContainer) As clsContainer
		Dim datacompetencia As String
		Dim valorVerba As Double
		Dim verbaIntegralMensal As clsContainer
		datacompetencia = "#" + montarDataRefencia + "#"

		locVerbasFerias.MoveFirst()
		Do While Not locVerbasFerias.EOF

			If locFolha.Fields("cdVerba").AsString = locVerbasFerias.Fields("cdVerbaDestino").AsString Then

				verbaIntegralMensal = recuperaVerbaValorMediaPonderada(locVerbasFerias, locFolha.Fields("cdVinculoEmpregaticio").AsString, locFolha.Fields("cdVerba").AsString)
				' Looks up the monthly value of the mapped verba for the same registration,
				' contract, competence and sqHabilitacao as the vacation row.
				valorVerba = buscarValorVerba(locFolha.Fields("cdmatricula").AsString, locFolha.Fields("sqcontrato").AsString, verbaIntegralMensal.Fields("cdVerbaValorMediaPonderada").AsString, datacompetencia, locFolha.Fields("sqHabilitacao").AsInteger)
				' A zero value does not stop the scan, so any later mapping row with the same
				' destination is tried as well.
				If valorVerba <> 0 Then
					locFolha.Fields("mediaPonderada").AsString = "S"
					locFolha.Fields("vlMensal").AsString = valorVerba
					' Jumps to the last row so the following MoveNext ends the scan.
					locVerbasFerias.MoveLast()
				End If

			End If

			locVerbasFerias.MoveNext()

		Loop

		Return locFolha

	End Function

	''' <summary>
	''' Keeps rows that have tpCalculo 9, or category F, or tpCalculo 3 with mediaPonderada "S".
	''' </summary>
	Private Function retirarFeriasSemMediaPonderada(locFolha As clsContainer) As clsContainer

		locFolha.MoveFirst()
		Do While Not locFolha.EOF
			If locFolha.Fields("tpCalculo").AsString = "9" Or locFolha.Fields("tpCategoria").AsString = "F" Then
				locFolha.MoveNext()
			ElseIf locFolha.Fields("tpCalculo").AsString = "3" And locFolha.Fields("mediaPonderada").AsString = "S" Then
				locFolha.MoveNext()
			Else
				' Every other row is deleted, for example a tpCalculo 3 row of category P whose
				' substitution value was zero.
				locFolha.Delete()
			End If
		Loop

		Return locFolha

	End Function

	''' <summary>
	''' Finds the mapping row for a destination verba. The exact vínculo is preferred, and a row
	''' with vínculo "0" is the fallback. The result is a new container loaded from the list and
	''' left on the match, or Nothing when neither pass finds one.
	''' </summary>
	Private Function recuperaVerbaValorMediaPonderada(verbasFerias As clsContainer, cdVinculo As String, cdVerba As String) As clsContainer
		Dim verbas As New clsContainer
		verbas.LoadFromContainer(verbasFerias, "", False)
		verbas.MoveFirst()
		Do While Not verbas.EOF
			' First pass: destination verba plus the employee's own vínculo.
			If cdVinculo = verbas.Fields("cdVinculoEmpregaticio").AsString And cdVerba = verbas.Fields("cdVerbaDestino").AsString Then
				Return verbas
			End If
			verbas.MoveNext()
		Loop
		' Second pass: vínculo "0" serves as the default mapping for any vínculo.
		verbas.MoveFirst()
		Do While Not verbas.EOF
			If verbas.Fields("cdVinculoEmpregaticio").AsString = "0" And cdVerba = verbas.Fields("cdVerbaDestino").AsString Then
				Return verbas
			End If
			verbas.MoveNext()
		Loop

		Return Nothing

	End Function

	''' <summary>
	''' Builds the cross-type part of the overall total. Payroll rows and the removed rows in
	''' gblLocVerbas are summed per verba and retification, ignoring lotação and calculation type,
	''' and each resulting row is stamped tpCalculo 99.
	''' </summary>
	Private Function buildLocTotalFeriasFolha(locFolha As clsContainer) As clsContainer

		Dim tpCalculo As String
		Dim locTotal As New clsContainer


		tpCalculo = montarTipoCalculoParametro()

        ' With the vacation option this part is skipped and an empty container is returned.
        If tpCalculo = "3" Then
            Return locTotal

        End If

        locFolha.MoveFirst()
        Do While Not locFolha.EOF
            ' Passes 99 and "0", the two wildcards of ExisteVerba, so only verba and inRetificacao
            ' distinguish the total rows.
            If Not ExisteVerba(locFolha.Fields("cdVerba").AsString, "0", locFolha.Fields("vlMensal").AsDouble, 99, locFolha.Fields("inRetificacao").AsString, locTotal) Then
                locTotal.Insert()

                locTotal.Fields("cdMatricula").AsString = locFolha.Fields("cdMatricula").AsString
                locTotal.Fields("sqcontrato").AsString = locFolha.Fields("sqcontrato").AsString
                locTotal.Fields("cdVerbaOrdenacao").AsString = VB6.Format6(locFolha.Fields("cdVerba").AsString, "0000")
                locTotal.Fields("cdVerba").AsString = locFolha.Fields("cdVerba").AsString
                locTotal.Fields("dsVerba").AsString = locFolha.Fields("dsVerba").AsString
                locTotal.Fields("cdLotacao").AsString = Replace(Trim(locFolha.Fields("cdLotacao").AsString), " ", "")
                locTotal.Fields("nmLotacao").AsString = Trim(locFolha.Fields("nmLotacao").AsString)
                locTotal.Fields("tpCategoria").AsString = locFolha.Fields("tpCategoria").AsString
                locTotal.Fields("vlComplemento").AsString = locFolha.Fields("vlComplemento").AsString
                locTotal.Fields("vlBaseCalculo").AsString = locFolha.Fields("vlBaseCalculo").AsString
                locTotal.Fields("vlMensal").AsString = locFolha.Fields("vlMensal").AsString
                locTotal.Fields("TpCategoriaSumario").AsString = locFolha.Fields("TpCategoriaSumario").AsString
                locTotal.Fields("NiveisLotacao").AsString = locFolha.Fields("NiveisLotacao").AsString
                locTotal.Fields("tpCategoriaOrdem").AsString = locFolha.Fields("tpCategoriaOrdem").AsString
                ' Every inserted row carries 99, so later matches in ExisteVerba also hit these
                ' rows.
                locTotal.Fields("tpCalculo").AsString = 99
                locTotal.Fields("inRetificacao").AsString = locFolha.Fields("inRetificacao").AsString
            End If
            locFolha.MoveNext()

        Loop

        ' Removed rows are merged into the same totals, so values taken out of the detail still
        ' count in the overall figure.
        gblLocVerbas.MoveFirst()
        Do While Not gblLocVerbas.EOF

            If Not ExisteVerba(gblLocVerbas.Fields("cdVerba").AsString, "0", gblLocVerbas.Fields("vlMensal").AsDouble, 99, gblLocVerbas.Fields("inRetificacao").AsString, locTotal) Then
                locTotal.Insert()

                locTotal.Fields("cdMatricula").AsString = gblLocVerbas.Fields("cdMatricula").AsString
                locTotal.Fields("sqcontrato").AsString = gblLocVerbas.Fields("sqcontrato").AsString
                locTotal.Fields("cdVerbaOrdenacao").AsString = VB6.Format6(gblLocVerbas.Fields("cdVerba").AsString, "0000")
                locTotal.Fields("cdVerba").AsString = gblLocVerbas.Fields("cdVerba").AsString
                locTotal.Fields("dsVerba").AsString = gblLocVerbas.Fields("dsVerba").AsString
                locTotal.Fields("cdLotacao").AsString = Replace(Trim(gblLocVerbas.Fields("cdLotacao").AsString), " ", "")
                locTotal.Fields("nmLotacao").AsString = Trim(gblLocVerbas.Fields("nmLotacao").AsString)
                locTotal.Fields("tpCategoria").AsString = gblLocVerbas.Fields("tpCategoria").AsString
                locTotal.Fields("vlComplemento").AsString = gblLocVerbas.Fields("vlComplemento").AsString
                locTotal.Fields("vlBaseCalculo").AsString = gblLocVerbas.Fields("vlBaseCalculo").AsString
                locTotal.Fields("vlMensal").AsString = gblLocVerbas.Fields("vlMensal").AsString
                locTotal.Fields("TpCategoriaSumario").AsString = gblLocVerbas.Fields("TpCategoriaSumario").AsString
                locTotal.Fields("NiveisLotacao").AsString = gblLocVerbas.Fields("NiveisLotacao").AsString
                locTotal.Fields("tpCategoriaOrdem").AsString = gblLocVerbas.Fields("tpCategoriaOrdem").AsString
                locTotal.Fields("tpCalculo").AsString = 99
                locTotal.Fields("inRetificacao").AsString = gblLocVerbas.Fields("inRetificacao").AsString
            End If
            gblLocVerbas.MoveNext()
        Loop

        Return locTotal


    End Function

    ''' <summary>
    ''' Groups locFolha rows through ExisteVerba into a new container, one row per verba,
    ''' calculation type, retification and (unless isTotalGeral) lotação levels, summing vlMensal.
    ''' </summary>
    Private Function buildTotalContainer(locFolha As clsContainer, isTotalGeral As Boolean) As clsContainer

        Dim NiveisLotacao As String = ""
        Dim locTotal As New clsContainer

        locFolha.MoveFirst()
        Do While Not locFolha.EOF
            ' "0" makes ExisteVerba ignore the lotação levels, so one row per verba and type
            ' covers all lotações.
            If isTotalGeral Then
                NiveisLotacao = "0"
            Else
                NiveisLotacao = locFolha.Fields("NiveisLotacao").AsString
            End If
            If Not ExisteVerba(locFolha.Fields("cdVerba").AsString, NiveisLotacao, locFolha.Fields("vlMensal").AsDouble, locFolha.Fields("tpCalculo").AsString, locFolha.Fields("inRetificacao").AsString, locTotal) Then
                locTotal.Insert()

                locTotal.Fields("cdMatricula").AsString = locFolha.Fields("cdMatricula").AsString
                locTotal.Fields("sqcontrato").AsString = locFolha.Fields("sqcontrato").AsString
                locTotal.Fields("cdVerba").AsString = locFolha.Fields("cdVerba").AsString
                locTotal.Fields("cdVerbaOrdenacao").AsString = VB6.Format6(locFolha.Fields("cdVerba").AsString, "0000")
                locTotal.Fields("dsVerba").AsString = locFolha.Fields("dsVerba").AsString
                locTotal.Fields("cdLotacao").AsString = Replace(Trim(locFolha.Fields("cdLotacao").AsString), " ", "")
                locTotal.Fields("nmLotacao").AsString = Trim(locFolha.Fields("nmLotacao").AsString)
                locTotal.Fields("tpCategoria").AsString = locFolha.Fields("tpCategoria").AsString
                locTotal.Fields("vlComplemento").AsString = locFolha.Fields("vlComplemento").AsString
                locTotal.Fields("vlBaseCalculo").AsString = locFolha.Fields("vlBaseCalculo").AsString
                locTotal.Fields("vlMensal").AsString = locFolha.Fields("vlMensal").AsString
                locTotal.Fields("TpCategoriaSumario").AsString = locFolha.Fields("TpCategoriaSumario").AsString
                ' Each new total row stores the levels of the first row that created it, even when
                ' the grouping ignored levels.
                locTotal.Fields("NiveisLotacao").AsString = locFolha.Fields("NiveisLotacao").AsString
                locTotal.Fields("tpCategoriaOrdem").AsString = locFolha.Fields("tpCategoriaOrdem").AsString
                locTotal.Fields("tpCalculo").AsString = locFolha.Fields("tpCalculo").AsString
                locTotal.Fields("inRetificacao").AsString = locFolha.Fields("inRetificacao").AsString
            End If

            locFolha.MoveNext()

        Loop

        Return locTotal
    End Function

    ''' <summary>
    ''' Turns the MMYYYY competence text into MM/01/YYYY, the month-first form used inside # date
    ''' literals in the SQL.
    ''' </summary>
    Private Function montarDataRefencia() As String
        Dim mes As String = ""
        Dim ano As String = ""
        ' A five-character text has a one-digit month: the first character is the month and the
        ' rest is the year.
        If Len(mskDtCompetencia.Text) = 5 Then
            mes = Mid(Me.mskDtCompetencia.Text, 1, 1)
            ano = Mid(Me.mskDtCompetencia.Text, 2, 6)
        Else
            mes = Mid(Me.mskDtCompetencia.Text, 1, 2)
            ano = Mid(Me.mskDtCompetencia.Text, 3, 6)
        End If

        ' For example, MMYYYY becomes MM/01/YYYY, and a five-character MYYYY becomes M/01/YYYY.
        Return mes & "/" & "01/" & ano

    End Function

    ''' <summary>
    ''' Same split as montarDataRefencia, but steps back one month.
    ''' </summary>
    Private Function montarDataRefenciaAnterior() As String
        Dim mes As String = ""
        Dim ano As String = ""
        If Len(mskDtCompetencia.Text) = 5 Then
            mes = Mid(Me.mskDtCompetencia.Text, 1, 1)
            ano = Mid(Me.mskDtCompetencia.Text, 2, 6)
        Else
            mes = Mid(Me.mskDtCompetencia.Text, 1, 2)
            ano = Mid(Me.mskDtCompetencia.Text, 3, 6)
        End If

        ' Only the month text "1" wraps to "12" of the previous year. Any other month is
        ' decremented through implicit numeric conversion, which drops a leading zero: "11" gives
        ' 10, "05" gives 4.
        If mes = "1" Then
            mes = "12"
            ano = ano - 1
        Else
            mes = mes - 1
        End If

        Return mes & "/" & "01/" & ano

    End Function


	''' <summary>
	''' Formats the competence for the report header as MM/YYYY.
	''' </summary>
	Private Function montarDataRefenciaRelatorio(dataCompetencia As String) As String

		Dim mes As String = ""
		Dim ano As String = ""
		If Len(dataCompetencia) = 5 Then
			' Pads a one-digit month with a leading zero, so both text lengths give a two-digit
			' month.
			mes = "0" + Mid(dataCompetencia, 1, 1)
			ano = Mid(dataCompetencia, 2, 6)
		Else
			mes = Mid(dataCompetencia, 1, 2)
			ano = Mid(dataCompetencia, 3, 6)
		End If


		Return mes & "/" & ano
	End Function

	''' <summary>
	''' Returns the calculation types for the SQL IN clause of buscarFolha. Monthly payroll also
	''' loads vacation rows (3), because the vacation pass and the totals use them.
	''' </summary>
	Private Function montarTipoCalculo() As String

		Dim tipoCalculo As String

		If optFolhaMensal.Value Then
			tipoCalculo = "(9,3)"
		ElseIf optFerias.Value Then
			tipoCalculo = "(3)"
		End If

		Return tipoCalculo

	End Function

	''' <summary>
	''' Returns the single calculation-type code, compared against tpCalculo when the detail is
	''' filtered and when the cross-type total is skipped.
	''' </summary>
	Private Function montarTipoCalculoParametro() As String

		Dim tipoCalculo As String

		If optFolhaMensal.Value Then

			tipoCalculo = "9"

		ElseIf optFerias.Value Then

			tipoCalculo = "3"

		End If

		Return tipoCalculo

	End Function

	''' <summary>
	''' Report title: the option button picks the base text, and the analytic or synthetic choice
	''' adds a suffix.
	''' </summary>
	Private Function montarTipoRelatorio() As String

		Dim tipoRelatorio As String

		If optFolhaMensal.Value Then

			tipoRelatorio = "Demonstrativo da Folha Integração Contábil"

		ElseIf optFerias.Value Then

			tipoRelatorio = "Demonstrativo de Férias Integração Contábil"

		End If

		If dadosSelecaoFuncionario.inAnalitico Then
			tipoRelatorio = tipoRelatorio & " - Analítico "
		Else
			tipoRelatorio = tipoRelatorio & " - Sintético "
		End If


		Return tipoRelatorio

	End Function

	''' <summary>
	''' Returns the lotação list of the organogram tables. It is queried only while the cache is
	''' empty.
	''' </summary>
	Private Function BuscarContainerLotacao(nrAnoExercicio As Short, nrMesExercicio As Short) As clsContainer

		Dim SQL$ = ""

		' Later calls with another year or month still get the list loaded by the first call.
		If gblLotacaoOrganograma.Count = 0 Then
			SQL = "      SELECT nmLotacao,cdOrganograma,cdLotacao FROM ICLotacaoOrganograma"
			SQL = SQL & " WHERE nrAnoExercicio = " & nrAnoExercicio
			SQL = SQL & "   AND nrMesExercicio = " & nrMesExercicio

			Call gblLotacaoOrganograma.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

		End If


		BuscarContainerLotacao = gblLotacaoOrganograma

	End Function

	''' <summary>
	''' Linear search of the cached lotação list by organogram and lotação code. It returns the
	''' trimmed name, or an empty string when nothing matches.
	''' </summary>
	Private Function BuscarDescricaoLotacao(cdLotacao As String, nrAnoExercicio As Short, nrMesExercicio As Short, cdOrganograma As Short) As String

		Dim Retorno As String

		Dim gblLotacao As clsContainer

		gblLotacao = BuscarContainerLotacao(nrAnoExercicio, nrMesExercicio)

		Retorno = ""

		gblLotacao.MoveFirst()

		Do While Not gblLotacao.EOF

			If gblLotacao.Fields("cdOrganograma").AsInteger = cdOrganograma And gblLotacao.Fields("cdLotacao").AsString = cdLotacao Then
				Retorno = Trim(gblLotacao.Fields("nmLotacao").AsString)
				Exit Do
			End If

			gblLotacao.MoveNext()

		Loop

		BuscarDescricaoLotacao = Retorno

	End Function


	''' <summary>
	''' Builds the lotação hierarchy text for one row. The masked code is split on dots, and for
	''' each of the first nivelParaTotalizacao levels it emits "code - name", joined by &lt;br&gt;.
	''' </summary>
	Private Function MontarNiveisDescricaoLotacao(cdLotacao As String, nmLotacao As String, dsMascara As String, nrAnoExercicio As Short, nrMesExercicio As Short, cdOrganograma As Short) As String

		Dim i As Short
		Dim Retorno As String = ""
		Dim nrArrayNivel As String = ""
		' The mask supplies the dots used by Split below.
		Dim cdLotacaoPreenchimento As String = supEditaMascara(cdLotacao, dsMascara)
		Dim cdLotacaoQuebra = Nothing
		Dim cdLotacaoQuebraAuxiliar = Nothing
		Dim cdLotacaoEditada As String = ""
		' Zero-based upper bound: with the default level 3 the loop handles parts 0, 1 and 2.
		Dim nrQuantosNiveis As Short = nivelParaTotalizacao - 1
		Dim ArrayNiveis = Split(cdLotacaoPreenchimento, ".")

		' The lookup code grows with each level. Parts "01", "02", "03" are looked up as "01",
		' "0102" and "010203".
		For i = 0 To nrQuantosNiveis
			cdLotacaoQuebra = ArrayNiveis(i)

			If i = 0 Then
				nrArrayNivel = BuscarDescricaoLotacao(cdLotacaoQuebra, nrAnoExercicio, nrMesExercicio, cdOrganograma)
				Retorno = cdLotacaoQuebra & " - " & nrArrayNivel & "<br>"
				cdLotacaoQuebraAuxiliar = cdLotacaoQuebra

			ElseIf i = nrQuantosNiveis Then
				' At the last level the code is built the same way, but the prefix is not updated
				' because the loop ends here.
				cdLotacaoQuebra = cdLotacaoQuebraAuxiliar & cdLotacaoQuebra
				nrArrayNivel = BuscarDescricaoLotacao(cdLotacaoQuebra, nrAnoExercicio, nrMesExercicio, cdOrganograma)
				cdLotacaoEditada = supEditaMascara(cdLotacaoQuebra, dsMascara)
				Retorno = Retorno & cdLotacaoEditada & " - " & nrArrayNivel & "<br>"

			Else
				cdLotacaoQuebra = cdLotacaoQuebraAuxiliar & cdLotacaoQuebra
				nrArrayNivel = BuscarDescricaoLotacao(cdLotacaoQuebra, nrAnoExercicio, nrMesExercicio, cdOrganograma)
				cdLotacaoEditada = supEditaMascara(cdLotacaoQuebra, dsMascara)
				Retorno = Retorno & cdLotacaoEditada & " - " & nrArrayNivel & "<br>"
				' Keeps the accumulated prefix for the next level.
				cdLotacaoQuebraAuxiliar = cdLotacaoQuebra
			End If

		Next

		MontarNiveisDescricaoLotacao = Retorno


	End Function

	''' <summary>
	''' Fills NiveisLotacao for every row and replaces cdLotacao with its masked form. This is what
	''' lets rows be totalled per lotação.
	''' </summary>
	Private Sub SetNiveisLotacaoFuncionario(parContainerFuncionario As clsContainer)

		'Monta todos os níveis para a matrícula em questão

		Dim cdLotacaoFuncionario As String = ""
		Dim nmLotacaoFuncionario As String = ""
		Dim dsMascaraOrganograma As String = ""
		Dim cdOrganograma As Short


		parContainerFuncionario.MoveFirst()
		Do While Not parContainerFuncionario.EOF

			cdLotacaoFuncionario = parContainerFuncionario.Fields("cdLotacao").AsString
			nmLotacaoFuncionario = parContainerFuncionario.Fields("nmLotacao").AsString
			dsMascaraOrganograma = parContainerFuncionario.Fields("dsMascaraOrganograma").AsString
			Dim nrAnoExercicio As Short
			Dim nrMesExercicio As Short
			nrAnoExercicio = parContainerFuncionario.Fields("nrAnoExercicio").AsString
			nrMesExercicio = parContainerFuncionario.Fields("nrMesExercicio").AsString
			cdOrganograma = parContainerFuncionario.Fields("cdOrganograma").AsString

			' Computed from the raw code before the next line overwrites cdLotacao with the masked
			' text.
			parContainerFuncionario.Fields("NiveisLotacao").AsString = MontarNiveisDescricaoLotacao(cdLotacaoFuncionario, nmLotacaoFuncionario, dsMascaraOrganograma, nrAnoExercicio, nrMesExercicio, cdOrganograma)

			parContainerFuncionario.Fields("cdLotacao").AsString = supEditaMascara(parContainerFuncionario.Fields("cdLotacao").AsString, parContainerFuncionario.Fields("dsMascaraOrganograma").AsString)
			parContainerFuncionario.MoveNext()

		Loop

	End Sub

    ''' <summary>
    ''' Builds and runs the main payroll query for the competence and calculation types, then fills
    ''' the lotação levels. The competence arrives as MM/01/YYYY and tipoCalculo as an IN list.
    ''' </summary>
    Private Function buscarFolha(dataCompetencia As String, tipoCalculo As String) As clsContainer

        Dim locSQL As String = ""
        Dim locFolha As New clsContainer


        ' Stops the organogram break while this report loads data. SetaConfiguracaoFiltro sets it
        ' back to False.
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True

        ' Name built from the VB6 Timer, the seconds since midnight padded to six digits.
        LocTabWorkFuncionario = "WorkFuncion" & VB6.Format6(VB6.Timer6(), "000000")
        locTabelaWork = "Funcionario"

        ' A work table of employees is created when the competence month differs from the
        ' reference month, or when cedência or função filtering is selected. Otherwise the
        ' Funcionario table is read directly.
        If VB6.Format6(dataCompetencia, "mm/yyyy") <> VB6.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

            locTabelaWork = "Work" & VB6.Format6(VB6.Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

        End If

        ' From here on the competence is an Access-style #date# literal, used in the joins and
        ' filters below.
        dataCompetencia = "#" & dataCompetencia & "#"


        locSQL = " SELECT distinct F.cdmatricula,"
        locSQL = locSQL & " FF.sqHabilitacao ,"

        ' Empty placeholder column, filled later by SetNiveisLotacaoFuncionario.
        locSQL = locSQL & " '' as NiveisLotacao,"
        locSQL = locSQL & " F.sqContrato,"
        locSQL = locSQL & " P.nmPessoa,"
        locSQL = locSQL & " FFH.cdVinculoEmpregaticio,"
        locSQL = locSQL & " FFH.cdCargo,"
        locSQL = locSQL & " c.nmCargo,"
        locSQL = locSQL & " F.dtAdmissao,"
        locSQL = locSQL & " F.dtRescisao,"
        locSQL = locSQL & " V.TpCategoria,"
        locSQL = locSQL & " FF.inRetificacao,"
        locSQL = locSQL & " FF.tpCalculo,"
        locSQL = locSQL & " cast(ff.qtIntegral as decimal (15,2)) qtIntegral,"
        locSQL = locSQL & " cast(ff.qtMensal as decimal (15,2)) qtMensal,"
        locSQL = locSQL & " v.cdVerba,"
        locSQL = locSQL & " v.dsVerba,"
        locSQL = locSQL & " ff.vlComplemento,"
        locSQL = locSQL & " cast(ff.vlBaseCalculo as decimal (15,2)) vlBaseCalculo,"
        locSQL = locSQL & " cast(ff.vlMensal as decimal (15,2)) vlMensal,"
        locSQL = locSQL & " cast(ff.vlIntegral as decimal (15,2)) vlIntegral,"
        locSQL = locSQL & " F.InPagamentoLiquido,"
        locSQL = locSQL & " FFH.nrSequenciaFaixa,"
        locSQL = locSQL & " P.dtNascimento,"
        locSQL = locSQL & " FFH.cdLocalTrabalho,"
        locSQL = locSQL & " L.dsLocal,"
        ' Empty placeholder column. calcularVerbasFerias sets it to "S", and
        ' retirarFeriasSemMediaPonderada reads it.
        locSQL = locSQL & " '' as mediaPonderada,"
        locSQL = locSQL & " CASE F.inSituacaoFuncional"
        locSQL = locSQL & "    WHEN 1 then 'Ativo'"
        locSQL = locSQL & "    ELSE 'Inativo'"
        locSQL = locSQL & " END as  inSituacaoFuncional,"
        ' Categories P, V and D fall in summary group '1'. All others fall in '2'.
        locSQL = locSQL & " CASE V.TpCategoria"
        locSQL = locSQL & "    WHEN 'P' then '1'"
        locSQL = locSQL & "    WHEN 'V' then '1'"
        locSQL = locSQL & "    WHEN 'D' then '1'"
        locSQL = locSQL & "    ELSE '2'"
        locSQL = locSQL & " END as TpCategoriaSumario,"
        ' Sort order of the categories: P=1, V=2, D=3, any other=4.
        locSQL = locSQL & " CASE V.TpCategoria"
        locSQL = locSQL & "    WHEN 'P' then '1'"
        locSQL = locSQL & "    WHEN 'V' then '2'"
        locSQL = locSQL & "    WHEN 'D' then '3'"
        locSQL = locSQL & "    ELSE '4'"
        locSQL = locSQL & " END as tpCategoriaOrdem,"
        locSQL = locSQL & " ICL.cdLotacao cdLotacao,"
        locSQL = locSQL & " ICL.nmLotacao nmLotacao,"
        locSQL = locSQL & " ICL.nrAnoExercicio,"
        locSQL = locSQL & " ICL.nrMesExercicio,"
        locSQL = locSQL & " ICL.cdOrganograma,"
        locSQL = locSQL & " ICT.dsMascaraOrganograma"
        locSQL = locSQL & " FROM Funcionario F"
        ' Adds the FFH header join. Its tpRegistro choice depends on the função option.
        locSQL = locSQL & sqlFiltroMovimentoDeContrato(dataCompetencia)
        locSQL = locSQL & " JOIN Pessoa P on P.CdPessoa = F.CdPessoa"

        ' The accounting type, local and lotação tables are all matched to the competence's year
        ' and month.
        locSQL = locSQL & " JOIN ICtipo ICT ON ICT.nrAnoExercicio = year (" & dataCompetencia & " )"
        locSQL = locSQL & "                 AND ICT.nrMesExercicio = month (" & dataCompetencia & ")"
        locSQL = locSQL & " JOIN ICLocalContabil ICLC ON ICLC.nrAnoExercicio = year (" & dataCompetencia & ")"
        locSQL = locSQL & "                           AND ICLC.nrMesExercicio = month (" & dataCompetencia & ")"
        locSQL = locSQL & "                           AND ICLC.cdLocal = FFH.cdLocalTrabalho"
        locSQL = locSQL & " JOIN ICLotacaoOrganograma ICL ON ICL.nrAnoExercicio = year(" & dataCompetencia & ")"
        locSQL = locSQL & "                               AND ICL.nrMesExercicio = month (" & dataCompetencia & ")"
        locSQL = locSQL & "                               AND ICL.cdLocalContabil = ICLC.cdLocalContabil"
        locSQL = locSQL & "                               AND ICL.cdOrganograma = ICT.cdOrganogramaContabil"
        locSQL = locSQL & "                               AND ICL.nrNivel <= 7"

        locSQL = locSQL & " JOIN FICHAFINANCEIRA FF ON FF.cdMatricula = F.cdMatricula"
        locSQL = locSQL & "                         AND FF.sqContrato = F.SqContrato"
        locSQL = locSQL & " JOIN Verba V on V.CdVerba = FF.cdVerba"
        locSQL = locSQL & " JOIN local l on l.cdLocal = FFH.cdLocalTrabalho"
        locSQL = locSQL & " JOIN cargo c on c.CdCargo = FFH.cdCargo"
        locSQL = locSQL & " WHERE FFH.dtCompetencia = " & dataCompetencia
        locSQL = locSQL & "       AND FF.dtCompetencia = " & dataCompetencia
        ' tipoCalculo is already a parenthesised list such as "(9,3)".
        locSQL = locSQL & "       AND FF.tpCalculo in " & tipoCalculo
        locSQL = locSQL & "       AND FF.sqHabilitacao > 0"
        ' Keeps verbas of categories P, D and V, plus any verba linked to process type 5 in
        ' VERBATIPOPROCESSO.
        locSQL = locSQL & "       AND (V.TpCategoria in('P', 'D', 'V')"
        locSQL = locSQL & "            OR FF.cdVerba in( SELECT cdVerba from VERBATIPOPROCESSO"
        locSQL = locSQL & "                               WHERE cdTipoProcesso = 5)) "

		' For tpCalculo 3 rows the contract must have a financial record with a verba in the range
		' 1453 to 1461, the same range that buscarVerbasParaSubstituicao maps to. ff2 is not
		' filtered by competence. tpCalculo 9 rows always pass.
		locSQL = locSQL + " AND  exists  (SELECT 1 "
		locSQL = locSQL + "                     FROM  FICHAFINANCEIRA ff2 where ff2.cdMatricula = f.cdMatricula"
		locSQL = locSQL + " AND ff2.sqContrato = f.SqContrato"
		locSQL = locSQL + " and ((ff2.cdVerba >= 1453 and ff2.cdVerba <=1461 and ff.tpCalculo = 3)or ff.tpCalculo = 9))"

		' Appends the employee filters chosen in the selection dialog, based on the work table
		' name.
		locSQL = locSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' "N" sorts by registration first, any other value by name. buildRelatorio passes the same
        ' choice to the template.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "N" Then
            locSQL = locSQL & " ORDER BY F.cdMatricula, F.sqContrato,p.nmPessoa, ICL.cdLotacao, TpCategoria desc"

        Else
            locSQL = locSQL & " ORDER BY p.nmPessoa, F.cdMatricula, F.sqContrato, ICL.cdLotacao, TpCategoria desc"

        End If

        ' Swaps the table name Funcionario for the work table, then turns qualified references
        ' "Work….” back into the alias "F.". With no work table the first replace changes nothing.
        locSQL = Replace(Replace(locSQL, "Funcionario", locTabelaWork), locTabelaWork & ".", "F.")


        Call locFolha.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

        ' Must run after loading: it needs the raw lotação, mask, year, month and organogram
        ' columns of each row.
        SetNiveisLotacaoFuncionario(locFolha)

        Return locFolha

    End Function


    ''' <summary>
    ''' Returns the JOIN of FichaFinanceiraHeader for the competence. With the função option it
    ''' takes the highest tpRegistro of the month, otherwise the lowest, so each contract joins one
    ''' header type.
    ''' </summary>
    Private Function sqlFiltroMovimentoDeContrato(dataCompetencia As String) As String
        Dim resultado As String = ""
        If dadosSelecaoFuncionario.inFuncao Then
            resultado = " JOIN FichaFinanceiraHeader FFH on FFH.cdMatricula = F.cdMatricula"
            resultado = resultado & "                               AND FFH.sqContrato = F.SqContrato"
            resultado = resultado & "                               AND FFH.tpRegistro =(SELECT max(tpRegistro) "
            resultado = resultado & "                                                      FROM FichaFinanceiraHeader FFH1"
            resultado = resultado & "                                                      WHERE FFH1.cdMatricula = F.cdMatricula"
            resultado = resultado & "                                                        AND FFH1.sqContrato = F.SqContrato"
            resultado = resultado & "                                                        AND FFH1.dtCompetencia =" & dataCompetencia & ")"

        Else
            resultado = " JOIN FichaFinanceiraHeader FFH on FFH.cdMatricula = F.cdMatricula"
            resultado = resultado & "                               AND FFH.sqContrato = F.SqContrato"
            resultado = resultado & "                               AND FFH.tpRegistro =(SELECT min(tpRegistro) "
            resultado = resultado & "                                                      FROM FichaFinanceiraHeader FFH1"
            resultado = resultado & "                                                      WHERE FFH1.cdMatricula = F.cdMatricula"
            resultado = resultado & "                                                        AND FFH1.sqContrato = F.SqContrato"
            resultado = resultado & "                                                        AND FFH1.dtCompetencia =" & dataCompetencia & ")"


        End If
        Return resultado
    End Function

    ''' <summary>
    ''' The static flag is set to True, returned, and reset to False before leaving. Every call
    ''' therefore starts from False and returns True.
    ''' </summary>
    Private Function IsEXE() As Boolean
        Static EstadoAtual As Boolean

        If EstadoAtual = False Then
            EstadoAtual = True
            IsEXE = EstadoAtual
        End If
        EstadoAtual = False

    End Function

    ''' <summary>
    ''' Configures the shared selection for the accounting organogram of the month in dtAte. When
    ''' the ICTipo query runs, it also turns on the extra selection screens and options.
    ''' </summary>
    Private Sub SetaConfiguracaoFiltro()

        'configuração padrão do sistema de gestão de pessoas
        glbUtilizaOrgContabil = True
        dadosSelecaoFuncionario.inMostraOrganogramaContabil = True
        dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False


        ' ICTipo is read for the year and month of dtAte, which must therefore hold a valid date.
        glbSQL = "Select * from ICTipo"
        glbSQL = glbSQL & " where nrAnoExercicio =" & Year(CDate(dadosSelecaoFuncionario.dtAte))
        glbSQL = glbSQL & "   and nrMesExercicio =" & Month(CDate(dadosSelecaoFuncionario.dtAte))

        ' All the options below are set only when the recordset is created. An empty result still
        ' closes it and sets the options.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                dadosSelecaoFuncionario.cdOrganograma = glbSnapShot("cdOrganogramaContabil").Value
                dadosSelecaoFuncionario.nrNivelSaltoPagina = glbSnapShot("nrNivelIntegracao").Value
                ' A totalization level already chosen, meaning non-zero, is kept. Only zero is
                ' replaced by the accounting integration level.
                If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
                    dadosSelecaoFuncionario.nrNivelTotalizacao = glbSnapShot("nrNivelIntegracao").Value
                End If
            End If
            glbSnapShot.Close()
            glbPreencheNrNivel = True

            ' The flag is True only while the organogram fields above are being set.
            glbUtilizaOrgContabil = False

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inopcaoQuebra = True
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = True
            dadosSelecaoFuncionario.inHabilitaDadosAlterados = True


        End If
    End Sub

    ''' <summary>
    ''' Opens the employee selection dialog with the accounting configuration, then copies the
    ''' chosen end date and totalization level back into the form.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        On Error GoTo TrataErro

        SetaConfiguracaoFiltro()

        ' The selection structure is updated by the dialog and read on the following lines.
        frmSeleciona.Show(dadosSelecaoFuncionario)

        mskDtCompetencia.Text = VB6.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy")

        ' The new-page option is turned off after the dialog returns.
        dadosSelecaoFuncionario.inMostraOpcaoNovaPagina = 0

        ' When cdOrganograma is above 100, the break option is switched off.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then

            dadosSelecaoFuncionario.inopcaoQuebra = 0

        End If
		' The level chosen here decides how many parts MontarNiveisDescricaoLotacao emits.
		nivelParaTotalizacao = dadosSelecaoFuncionario.nrNivelTotalizacao

		Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

TrataErro:

		supTrataErro(Err, Nothing)

	End Sub

    ''' <summary>
    ''' Returns vlMensal of one financial record for the given verba, registration, contract,
    ''' competence (already #-wrapped) and sqHabilitacao. A verba of "0" returns 0 without querying.
    ''' </summary>
    Private Function buscarValorVerba(cdMatricula As String, sqContrato As String, cdVerba As String, dataCompetencia As String, sqHabilitacao As Short) As Double

        Dim locValorVerba As Double

        ' With "0" the function returns the default Double, 0, so calcularVerbasFerias leaves the
        ' row unmarked.
        If cdVerba <> "0" Then
            Dim locSQL As String = " SELECT"
            Dim locPersVerba As New clsContainer

            locSQL = locSQL & " CAST(ff.vlMensal AS DECIMAL(15, 2)) vlMensal"
            locSQL = locSQL & " From"
            locSQL = locSQL & " FICHAFINANCEIRA FF"
            locSQL = locSQL & " JOIN Verba V ON V.CdVerba = FF.cdVerba"
            locSQL = locSQL & " Where"
            locSQL = locSQL & " FF.cdMatricula = " & cdMatricula
            locSQL = locSQL & " and ff.sqContrato = " & sqContrato
            locSQL = locSQL & " and v.CdVerba = " & cdVerba
            locSQL = locSQL & " and FF.dtCompetencia = " & dataCompetencia
            ' Matching the sqHabilitacao of the vacation row ties the value to the same vacation
            ' period.
            locSQL = locSQL & " AND FF.sqHabilitacao = " & sqHabilitacao

            Call locPersVerba.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

            locValorVerba = locPersVerba.Fields("vlMensal").AsDouble

        End If

        Return locValorVerba


    End Function

    ''' <summary>
    ''' Reads the vacation (tpCalculo 3) record of the mapped verba and returns integral minus
    ''' monthly. It falls back to valorMensal when the integral is 0, and returns 0 for verba "0" or
    ''' a difference within a cent.
    ''' </summary>
    Private Function buscarValorVerbaFolha(cdMatricula As String, sqContrato As String, cdVerba As String, dataCompetencia As String, ehFeriasDoisPeriodos As Boolean, valorMensal As Double) As Double

        Dim locValorVerba As Double

        If cdVerba <> "0" Then
            Dim locSQL As String = " SELECT"

            locSQL = locSQL & " CAST(ff.vlIntegral AS DECIMAL(15, 2)) vlIntegral,"
            locSQL = locSQL & " CAST(ff.vlMensal AS DECIMAL(15, 2)) vlMensal"
            locSQL = locSQL & " From"
            locSQL = locSQL & " FICHAFINANCEIRA FF"
            locSQL = locSQL & " JOIN Verba V ON V.CdVerba = FF.cdVerba"
            locSQL = locSQL & " Where"
            locSQL = locSQL & " FF.cdMatricula = " & cdMatricula
            locSQL = locSQL & " and ff.sqContrato = " & sqContrato
            locSQL = locSQL & " and v.CdVerba = " & cdVerba
            locSQL = locSQL & " and FF.dtCompetencia = " & dataCompetencia
            ' The value always comes from the vacation calculation, even though the row being
            ' substituted is a monthly-payroll row.
            locSQL = locSQL & " AND FF.tpCalculo = 3 "
            ' For two-period vacations, the record with the highest sqHabilitacao of that verba
            ' and month is used.
            If ehFeriasDoisPeriodos Then
                locSQL = locSQL & " AND FF.sqHabilitacao = ("
                locSQL = locSQL & " select MAX(sqHabilitacao)"
                locSQL = locSQL & " From"
                locSQL = locSQL & " FICHAFINANCEIRA FF2"
                locSQL = locSQL & " JOIN Verba V2 ON V2.CdVerba = FF2.cdVerba"
                locSQL = locSQL & " Where"
                locSQL = locSQL & " FF2.cdMatricula = FF.cdMatricula"
                locSQL = locSQL & " and ff2.sqContrato = ff.sqContrato"
                locSQL = locSQL & " and v2.CdVerba = v.CdVerba"
                locSQL = locSQL & " and FF2.dtCompetencia = FF.dtCompetencia"
                locSQL = locSQL & " AND FF2.tpCalculo = 3 "
                locSQL = locSQL & " AND FF2.sqHabilitacao > 0 )"
            Else
                ' Otherwise any record with sqHabilitacao above zero qualifies, and the first row
                ' loaded is the one read below.
                locSQL = locSQL & " AND FF.sqHabilitacao > 0 "
            End If

            Dim locPersVerba As New clsContainer

            Call locPersVerba.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

            ' With no integral value, the payroll row keeps its own monthly value.
            If locPersVerba.Fields("vlIntegral").AsDouble = 0 Then
                locValorVerba = valorMensal
            Else

                ' For example, an integral of 1000.00 and a monthly value of 400.00 give 600.00.
                Dim vlDiferenca As Double = CDec(locPersVerba.Fields("vlIntegral").AsDouble - locPersVerba.Fields("vlMensal").AsDouble)

                ' A difference of exactly 0, 0.01 or -0.01 becomes 0, and substituirVerbasFolha
                ' then deletes that monthly row.
                If vlDiferenca = 0 Or vlDiferenca = -0.01 Or vlDiferenca = 0.01 Then
                    locValorVerba = 0
                Else
                    locValorVerba = CDec(locPersVerba.Fields("vlIntegral").AsDouble - locPersVerba.Fields("vlMensal").AsDouble)
                End If
            End If


        End If

        Return locValorVerba


    End Function

    ''' <summary>
    ''' Builds the substitution list: per vínculo, a destination verba, its description, its origin
    ''' verba (cdVerbaFeriasPeriodos) and the verba holding the value to use
    ''' (cdVerbaValorMediaPonderada). The list is cached in gblVerbasPonderadas.
    ''' </summary>
    Private Function buscarVerbasParaSubstituicao() As clsContainer

        ' Returned from the cache once loaded. An empty result is queried again on the next call.
        If gblVerbasPonderadas.Count > 0 Then
            Return gblVerbasPonderadas
        End If

        Dim SQL As String = " SELECT * from ( "
        Dim locPersVerba As New clsContainer

        SQL = SQL & " SELECT DISTINCT "
        SQL = SQL & " cdVinculoEmpregaticio,"
        SQL = SQL & " cdVerbaDestino,"
        SQL = SQL & " dsVerba,"
        ' The origin verba of the vínculo link, later tested by verificarFeriasDoisPeriodos.
        SQL = SQL & " cdVerbaOrigem as cdVerbaFeriasPeriodos,"
        ' Nested CASE mapping each formula code of the first group to a verba from 1453 to 1461.
        ' Other formulas give NULL.
        SQL = SQL & " CASE"
        SQL = SQL & " WHEN cdFormula = 1368"
        SQL = SQL & " THEN 1453"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1093"
        SQL = SQL & " THEN 1453"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1094"
        SQL = SQL & " THEN 1454"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1095"
        SQL = SQL & " THEN 1455"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1096"
        SQL = SQL & " THEN 1456"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1097"
        SQL = SQL & " THEN 1457"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1098"
        SQL = SQL & " THEN 1458"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1038"
        SQL = SQL & " THEN 1459"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1307"
        SQL = SQL & " THEN 1460"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1026"
        SQL = SQL & " THEN 1461"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " END As cdVerbaValorMediaPonderada"
        SQL = SQL & " FROM PersonalizacaoVerba,"
        SQL = SQL & " Verba"
        SQL = SQL & " LEFT JOIN VinculoEmpregaticioVerba ON cdVerbaOrigem = Verba.cdVerba"
        SQL = SQL & " Where (tpPersonalizacao =2 or cdpersonalizacao = 368)"
        SQL = SQL & " AND PersonalizacaoVerba.TpCategoria <> 'F'"
        SQL = SQL & " AND Verba.cdVerba = PersonalizacaoVerba.cdVerba"
        SQL = SQL & " AND Verba.cdFormula IN(1093, 1094, 1095, 1096, 1097, 1098, 1038, 1307, 1026,1368)"
        ' In a UNION the column names come from the first SELECT, so the second branch's
        ' cdVerbaFichaFin still appears as cdVerbaDestino.
        SQL = SQL & " Union"
        SQL = SQL & " SELECT DISTINCT"
        SQL = SQL & " cdVinculoEmpregaticio,"
        SQL = SQL & " cdVerbaDestino AS cdVerbaFichaFin,"
        SQL = SQL & " dsVerba,"
        SQL = SQL & " cdVerbaOrigem as cdVerbaFeriasPeriodos,"
        SQL = SQL & " CASE"
        SQL = SQL & " WHEN cdFormula = 1315"
        SQL = SQL & " THEN 1453"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1316"
        SQL = SQL & " THEN 1454"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1317"
        SQL = SQL & " THEN 1455"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1318"
        SQL = SQL & " THEN 1456"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1319"
        SQL = SQL & " THEN 1457"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1320"
        SQL = SQL & " THEN 1458"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1325"
        SQL = SQL & " THEN 1460"
        SQL = SQL & " ELSE CASE"
        SQL = SQL & " WHEN cdFormula = 1326"
        SQL = SQL & " THEN 1461"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " End"
        SQL = SQL & " END As cdVerbaValorMediaPonderada"
        SQL = SQL & " FROM PersonalizacaoVerba,"
        SQL = SQL & " Verba"
        SQL = SQL & " LEFT JOIN VinculoEmpregaticioVerba ON cdVerbaOrigem = Verba.cdVerba"
        SQL = SQL & " Where tpPersonalizacao = 2"
        SQL = SQL & " AND PersonalizacaoVerba.TpCategoria <> 'F'"
        SQL = SQL & " AND Verba.cdVerba = PersonalizacaoVerba.cdVerba"
        SQL = SQL & " AND Verba.cdFormula IN(1315, 1316, 1317, 1318, 1319, 1320, 1325, 1326)"
        ' Rows with no mapped verba or no destination verba are dropped, so every row has both
        ' codes for the lookups.
        SQL = SQL & " ) x where x.cdVerbaValorMediaPonderada is not null and x.cdVerbaDestino is not null"

        Call locPersVerba.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        ' Caches the list for later calls of this method.
        gblVerbasPonderadas = locPersVerba

        Return locPersVerba

    End Function

    ''' <summary>
    ''' Returns the destination verba linked to origin 1091 for vínculo 0 or the given vínculo.
    ''' </summary>
    Private Function buscarVerbaParaRemocao(vinculo As Short) As String

        Dim SQL As String = "select cdVerbaDestino cdVerba from VinculoEmpregaticioVerba"
        Dim locContainerVerba As New clsContainer

        SQL = SQL & " Where cdverbaOrigem = 1091"

        ' Ordering by vínculo puts the vínculo 0 row first when both exist, and the first row is
        ' the one returned.
        SQL = SQL & " and cdVinculoEmpregaticio in (0, " & vinculo & " )"
        SQL = SQL & " order by cdVinculoEmpregaticio"

        Call locContainerVerba.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        ' Reads the current row of the loaded container, which is the first one returned by the
        ' ordered query.
        Return locContainerVerba.Fields("cdVerba").AsString

    End Function

    ''' <summary>
    ''' Routes the button bar's generic events. Only "Seleciona" is handled, by opening the
    ''' selection dialog.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos

        On Error GoTo TrataErro

        Select Case parEvento

            Case "Seleciona"

                cmdSeleciona_Click()

        End Select


        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Returns a container with qtIntegral and qtMensal of the monthly (tpCalculo 9) record for a
    ''' verba, or Nothing for verba "0".
    ''' </summary>
    Private Function buscarVlIntegralEMensalVerbaFolha(cdMatricula As String, sqContrato As String, cdVerba As String, dataCompetencia As String, sqHabilitacao As Short) As clsContainer

        If cdVerba <> "0" Then
            Dim locSQL As String = " SELECT"
            Dim locPersVerba As New clsContainer

            locSQL = locSQL & " CAST(ff.qtIntegral AS DECIMAL(15, 2)) qtIntegral,"
            locSQL = locSQL & " CAST(ff.qtMensal AS DECIMAL(15, 2)) qtMensal"
            locSQL = locSQL & " From"
            locSQL = locSQL & " FICHAFINANCEIRA FF"
            locSQL = locSQL & " JOIN Verba V ON V.CdVerba = FF.cdVerba"
            locSQL = locSQL & " Where"
            locSQL = locSQL & " FF.cdMatricula = " & cdMatricula
            locSQL = locSQL & " and ff.sqContrato = " & sqContrato
            locSQL = locSQL & " and v.CdVerba = " & cdVerba
            ' Unlike the other lookups, this one wraps the competence in # itself, so it expects
            ' the plain MM/01/YYYY text.
            locSQL = locSQL & " and FF.dtCompetencia = #" & dataCompetencia & "#"
            locSQL = locSQL & " AND FF.sqHabilitacao > 0 "
            locSQL = locSQL & " AND FF.tpCalculo = 9 "

            Call locPersVerba.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC, 0, False)

            Return locPersVerba

        End If


        Return Nothing

    End Function

	''' <summary>
	''' Validates the competence when focus leaves the field, then sets the selection to the first
	''' day of that month and reloads the accounting configuration.
	''' </summary>
	Private Sub mskDtCompetencia_Leave() Handles mskDtCompetencia.Leave

		On Error GoTo TrataErro

		' supValidaCampo decides whether validation continues. When it returns False the method
		' leaves without further checks.
		If Not supValidaCampo(mskDtCompetencia) Then Exit Sub

		If mskDtCompetencia.FormattedText = "" Then
			supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
			supVoltaCampo(mskDtCompetencia)
			Exit Sub
		End If

		' Both checks reject a year before 1753. The first compares the text formatted as yyyymm
		' with 175301, and the next one compares the year part alone.
		If VB6.Format6("01/" & VB6.Format6(Me.mskDtCompetencia.Text, "00/0000"), "yyyymm") < 175301 Then
			supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & VB6.Format6(Me.mskDtCompetencia.Text, "00/0000") & ").", vbExclamation)
			supVoltaCampo(mskDtCompetencia)
			Exit Sub
		End If

		' Mid from position 4 of the "00/0000" text is the year.
		If Mid(VB6.Format6(Me.mskDtCompetencia.Text, "00/0000"), 4) < 1753 Then
			supSMsgBox("Data de Referência não pode ser menor que 01/1753 (" & VB6.Format6(Me.mskDtCompetencia.Text, "00/0000") & ").", vbExclamation)
			supVoltaCampo(mskDtCompetencia)
			Exit Sub
		End If

		' Both ends of the selection range are set to the first day of the competence month, so it
		' covers that single month.
		dadosSelecaoFuncionario.dtAte = "01/" & VB6.Format6(Me.mskDtCompetencia.FormattedText, "mm/yyyy")
		dadosSelecaoFuncionario.dtDe = "01/" & VB6.Format6(Me.mskDtCompetencia.FormattedText, "mm/yyyy")

		' The accounting organogram depends on the month, so it is reloaded for the new dtAte.
		SetaConfiguracaoFiltro()

		Exit Sub

TrataErro:

		supTrataErro(Err, Nothing)


	End Sub


	''' <summary>
	''' Print button: builds and shows the report, with errors handled by supTrataErro.
	''' </summary>
	Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		On Error GoTo TrataErro


		buildRelatorio()

		Exit Sub

TrataErro:
		supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Resets the selection fields and the global glbUtilizaOrgContabil flag changed by this form,
	''' restoring the main organogram and zero levels.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)

		On Error GoTo TrataErro

		' Turns off the accounting organogram display set in SetaConfiguracaoFiltro.
		dadosSelecaoFuncionario.inMostraOrganogramaContabil = 0
		dadosSelecaoFuncionario.cdOrganograma = glbcdOrganogramaPrincipal
		dadosSelecaoFuncionario.nrNivelTotalizacao = 0
		dadosSelecaoFuncionario.nrNivelSaltoPagina = 0
		dadosSelecaoFuncionario.nrNivelOrganograma = 0
		glbUtilizaOrgContabil = False
		dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False
		dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"

		Exit Sub

TrataErro:

		supTrataErro(Err, Nothing)

	End Sub

End Class
