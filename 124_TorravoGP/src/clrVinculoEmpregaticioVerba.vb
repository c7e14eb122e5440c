' Maintains, for one vínculo empregatício code (0 is shown as "Geral"), several sets of verbas:
' the destination verba for each personalized origin verba, the vacation-advance custom verbas,
' the verbas for each expired-vacation period on termination and, when InstalacaoFerias enables
' it, four double-vacation verbas. Form_Load loads the arrays and sets up the tabs. Leaving the
' vínculo field runs Leitura, InicializaGrade and LerFeriasEmDobro, which refill locMatrizVerba,
' locMatrizVerbaAdto, glfGrid and the masks. Validators reject codes that are unknown, have the
' wrong category or reference, or are already used elsewhere. sbbButtonBar_Grava deletes and
' reinserts every table for the code in one transaction, then calls
' zzzAtualizaIncidenciaTributaria; sbbButtonBar_Exclui deletes them.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Controller for the form; SUControlador receives the form in New, and the public handlers below
''' are named after the controls they serve. Most state passes between handlers through the fields
''' below and through global glb* variables such as glbSQL, glbSnapShot and glbItemSelect, so the
''' order in which handlers run matters.
''' </summary>
Public Class clrVinculoEmpregaticioVerba
	Inherits SUControlador

	''' <summary>
	''' Selection data handed to Verifica_Seguranca_Calculo in Form_Load when deciding whether the
	''' form opens read-only.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona
	''' <summary>
	''' Recordset reused in turn by Leitura, LerPersonalizacaoVerba and LerPersonalizacaoVerbaAdto.
	''' Each supCreateRecordset call that targets it replaces it, so one reader must finish before
	''' another starts; Leitura closes it before calling LerPersonalizacaoVerbaAdto.
	''' </summary>
	Dim snpWork As DAORecordset

	''' <summary>
	''' Class-level loop counter shared by Leitura, subLimpaVerbas, LerPersonalizacaoVerba,
	''' LerPersonalizacaoVerbaAdto and sbbButtonBar_Grava. Calling one of these from inside
	''' another's locContador loop would reset the outer loop, so they are only called between
	''' loops.
	''' </summary>
	Dim locContador As Short
	''' <summary>
	''' One entry per personalized origin verba, indexed from 1; entry 0 is unused, so UBound6 = 0
	''' means an empty list. campo1 is the origin code, campo2 and campo3 its Verba category and
	''' reference, campo4 and campo7 its Procuraverba "A" and "R" results, campo5 the destination
	''' code, campo6 the PersonalizacaoVerba category and campo8 the destination's "A" result.
	''' trgVerba_Fetch shows campo1 to campo8 as columns 1 to 8.
	''' </summary>
	Dim locMatrizVerba() As typQualquer
	''' <summary>
	''' One entry per vínculo 0 row of VinculoEmpregaticioVerbaCustom, indexed from 1. campo1 holds
	''' the personalization description on the first row of each group, campo2 the origin, campo3
	''' its dsAbreviada and campo4 the destination. campo6 holds the LiqPago destination, and campo5
	''' and campo7 the "A" lookups of these two destinations. campo8 holds CdPersonalizacao, and
	''' campo9 and campo10 the categories the two destinations must have.
	''' </summary>
	Dim locMatrizVerbaAdto() As typQualquer

	''' <summary>
	''' Data wrapper over trgFeriasVencidas with 17 columns: NumPeriodosVencidos in column 1, then
	''' each of the eight verba codes at an even column (2, 4, ..., 16) followed by its description.
	''' funExisteVerbaGuia, funExisteVerbaGuiaGeral and funExisteVerbaGrava depend on these column
	''' numbers. Every InicializaGrade call replaces it, and the WithEvents assignment hooks its
	''' events again.
	''' </summary>
	Private WithEvents glfGrid As clsGridData

	''' <summary>
	''' Holds the four double-vacation mask codes in the fields added by Form_Load. LerFeriasEmDobro
	''' inserts a row and fills it; the mask Leave handlers compare against and write to the current
	''' row, so that row must already exist.
	''' </summary>
	Dim locContainerFeriasDobro As clsContainer
	''' <summary>
	''' Loaded from glfGrid.Dados after every accepted grid cell and before each mask check. The
	''' mask Leave handlers read its first row to get the double-vacation verbas of the grid's first
	''' line.
	''' </summary>
	Dim locContainerValida As clsContainer

	''' <summary>
	''' True when InstalacaoFerias has a row with InPagtoFeriasDobro = -1; it is set in Form_Load.
	''' It decides whether the double columns are shown and required on save, and whether
	''' LerFeriasEmDobro reads anything.
	''' </summary>
	Dim glfPagarFeriasDobro As Boolean

	Private glfclseSocialRubrica_lazy As clseSocialRubrica

	''' <summary>
	''' Origin (campo1) and destination (campo5) of every locMatrizVerba entry, captured at the end
	''' of Leitura. zzzAtualizaIncidenciaTributaria compares it with the current array to find
	''' origins whose destination changed.
	''' </summary>
	Dim glfMatrizAnterior() As typQualquer

	Public WithEvents mskcdVerbaFerias As SUControls.ISUMask
	Public WithEvents mskcdVerbaFerias13 As SUControls.ISUMask
	Public WithEvents mskcdVerbaMedia As SUControls.ISUMask
	Public WithEvents mskcdVerbaMedia13 As SUControls.ISUMask
	Public WithEvents SSTabVerbas As SUControls.ISUSSTab
	Public WithEvents mskcdVinculoEmpregaticio As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents trgFeriasVencidas As SUControls.ISUGrid
	Public WithEvents trgVerba As SUControls.ISUGrid
	Public WithEvents trgVerbasAdtoFerias As SUControls.ISUGrid

	''' <summary>
	''' Creates the clseSocialRubrica on first read, so the object exists only once
	''' zzzAtualizaIncidenciaTributaria uses it; after Nothing is assigned, the next read creates a
	''' new one.
	''' </summary>
	Private Property glfclseSocialRubrica As clseSocialRubrica
		Get
			If glfclseSocialRubrica_lazy Is Nothing Then
				glfclseSocialRubrica_lazy = New clseSocialRubrica
			End If
			Return glfclseSocialRubrica_lazy
		End Get
		Set(value As clseSocialRubrica)
			glfclseSocialRubrica_lazy = value
		End Set
	End Property

	''' <summary>
	''' Searches every row of glfGrid.Dados for parVerba in any of the eight verba columns and
	''' returns the LocateWhere result. The row being edited is included in the search. The grid
	''' validator therefore calls this only when the new value differs from the cell's stored value,
	''' so re-entering a cell's own value does not match itself.
	''' </summary>
	Private Function funExisteVerba(parVerba As Short) As Boolean
		funExisteVerba = glfGrid.Dados.LocateWhere(" VerbaFerias = " & parVerba & " OR VerbaFerias13 = " & parVerba & " OR VerbaMedia = " & parVerba & " OR VerbaMedia13 = " & parVerba & " OR VerbaFeriasDobro = " & parVerba & " OR VerbaFerias13Dobro = " & parVerba & " OR VerbaMediaDobro = " & parVerba & " OR VerbaMedia13Dobro = " & parVerba, True)
	End Function

	''' <summary>
	''' Tells whether parVerba already appears in one of the four double-vacation masks. Grid row 1
	''' is exempt for the matching column: column 10 may equal mskcdVerbaFerias, 12
	''' mskcdVerbaFerias13, 14 mskcdVerbaMedia and 16 mskcdVerbaMedia13. The comparison is textual;
	''' callers pass Val(Value), so "0310" becomes "310" before it is compared with the mask text.
	''' </summary>
	Private Function funExisteVerbaGuia(parVerba As String, parCol As Short, parRow As Integer) As Boolean
		funExisteVerbaGuia = False

		If mskcdVerbaFerias.Text = parVerba Or mskcdVerbaFerias13.Text = parVerba Or mskcdVerbaMedia.Text = parVerba Or mskcdVerbaMedia13.Text = parVerba Then funExisteVerbaGuia = True

		' Example: parVerba "310" with mskcdVerbaFerias "310" gives False in row 1, column 10. The
		' same value in column 12, or in row 2, gives True.
		If parRow = 1 Then
			Select Case parCol
				Case 10
					If parVerba = mskcdVerbaFerias.Text Then funExisteVerbaGuia = False

				Case 12
					If parVerba = mskcdVerbaFerias13.Text Then funExisteVerbaGuia = False

				Case 14
					If parVerba = mskcdVerbaMedia.Text Then funExisteVerbaGuia = False

				Case 16
					If parVerba = mskcdVerbaMedia13.Text Then funExisteVerbaGuia = False

			End Select

		End If

	End Function

	''' <summary>
	''' Tells whether parVerba is a destination in locMatrizVerba (campo5) or, when tab 1 is
	''' visible, an advance destination in locMatrizVerbaAdto (campo4). On any grid row other than
	''' 1, the first match returns True at once. On row 1, each match sets True and then resets it
	''' to False when the column and the matched origin form the pair 2/1101, 4/1102, 6/1103 or
	''' 8/1104. The loop keeps going, so the last matching entry decides.
	''' </summary>
	Private Function funExisteVerbaGuiaGeral(parVerba As Short, parRow As Integer, parCol As Short) As Boolean

		Dim lErro As Integer


		funExisteVerbaGuiaGeral = False

		' Example: parVerba 500 in row 1, column 2, where the only entry with campo5 "500" has
		' campo1 "1101". The result turns False here and stays False unless the advance list also
		' holds 500.
		For lErro = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)

			If Val(locMatrizVerba(lErro).campo5) = parVerba Then

				funExisteVerbaGuiaGeral = True
				If parRow = 1 Then

					Select Case parCol
						Case 2
							If locMatrizVerba(lErro).campo1 = "1101" Then funExisteVerbaGuiaGeral = False
						Case 4
							If locMatrizVerba(lErro).campo1 = "1102" Then funExisteVerbaGuiaGeral = False
						Case 6
							If locMatrizVerba(lErro).campo1 = "1103" Then funExisteVerbaGuiaGeral = False
						Case 8
							If locMatrizVerba(lErro).campo1 = "1104" Then funExisteVerbaGuiaGeral = False
					End Select

				Else

					funExisteVerbaGuiaGeral = True

					GoTo FimFuncao

				End If

			End If
		Next


		' Reached on row 1 after the whole array was scanned, or on any row when nothing matched;
		' the advance array only counts while its tab is shown.
		If SSTabVerbas.TabVisible(1) Then

			For lErro = 1 To VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)

				If Val(locMatrizVerbaAdto(lErro).campo4) = parVerba Then
					funExisteVerbaGuiaGeral = True
					Exit For
				End If
			Next

		End If

FimFuncao:

	End Function

	''' <summary>
	''' Rebuilds glfGrid.Dados from Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc for the current
	''' vínculo. Each stored row becomes one grid row carrying its eight verba codes and their VERBA
	''' descriptions. Called at the end of InicializaGrade, once the columns exist.
	''' </summary>
	Private Sub InicializaCampos()

		Dim objrecordset As DAORecordset

		Dim strSQL As String


		strSQL = "SELECT * " & _
				 "FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc"

		supRetornaParametro(glbDatabaseEmpresaODBC.Connect, "DATABASE", "")

		' The rows come back in objrecordset in whatever order the database returns, since the
		' query has no ORDER BY.
		Call supCreateRecordset(strSQL & " WHERE Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc.CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text), 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, objrecordset)

		' Existing rows are removed first, so repeated calls do not stack rows.
		glfGrid.Dados.DeleteAll()

		If objrecordset.EOF Then

			glfGrid.Dados.Insert()
			glfGrid.Dados.Fields("NumPeriodosVencidos").AsString = "1 Período ou Todos"

		Else

			Do
				glfGrid.Dados.Insert()

				If objrecordset.AbsolutePosition = 0 Then

					glfGrid.Dados.Fields("NumPeriodosVencidos").AsString = objrecordset("CD_SEQUENCIA").Value & " Período ou Todos"

				Else

					glfGrid.Dados.Fields("NumPeriodosVencidos").AsString = objrecordset("CD_SEQUENCIA").Value

				End If

				glfGrid.Dados.Fields("VerbaFerias").AsInteger = objrecordset("CD_VERBA_FERIAS").Value
				glfGrid.Dados.Fields("DescVerbaFerias").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaFerias13").AsInteger = objrecordset("CD_VERBA_FERIAS1TERCO").Value
				glfGrid.Dados.Fields("DescVerbaFerias13").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS1TERCO").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaMedia").AsInteger = objrecordset("CD_VERBA_MEDIA").Value
				glfGrid.Dados.Fields("DescVerbaMedia").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaMedia13").AsInteger = objrecordset("CD_VERBA_MEDIA1TERCO").Value
				glfGrid.Dados.Fields("DescVerbaMedia13").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA1TERCO").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaFeriasDobro").AsInteger = objrecordset("CD_VERBA_FERIAS_DOBRO").Value
				glfGrid.Dados.Fields("DescVerbaFeriasDobro").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS_DOBRO").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaFerias13Dobro").AsInteger = objrecordset("CD_VERBA_FERIAS1TERCO_DOBRO").Value
				glfGrid.Dados.Fields("DescVerbaFerias13Dobro").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS1TERCO_DOBRO").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaMediaDobro").AsInteger = objrecordset("CD_VERBA_MEDIA_DOBRO").Value
				glfGrid.Dados.Fields("DescVerbaMediaDobro").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA_DOBRO").Value, "cdVerba", "DsVerba", "")

				glfGrid.Dados.Fields("VerbaMedia13Dobro").AsInteger = objrecordset("CD_VERBA_MEDIA1TERCO_DOBRO").Value
				glfGrid.Dados.Fields("DescVerbaMedia13Dobro").AsString = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA1TERCO_DOBRO").Value, "cdVerba", "DsVerba", "")

				objrecordset.MoveNext()

			Loop While Not objrecordset.EOF
		End If

		glfGrid.Dados.MoveLast()
		objrecordset.Close()

		glfGrid.MontaGrid()
		glfGrid.Atualiza()

	End Sub

	''' <summary>
	''' When double vacation is paid, adds a row to locContainerFeriasDobro, then fills the four
	''' masks and that row from Vinculo_Empregaticio_Verba_Ferias_Vencidas. The row is added before
	''' the query, so the container has a current row even when nothing is stored or the query
	''' fails. With nothing stored, the masks stay empty as Leitura's subLimpaVerbas left them. Each
	''' call adds one more row.
	''' </summary>
	Private Sub LerFeriasEmDobro()

		Dim objrecordset As DAORecordset

		If glfPagarFeriasDobro Then

			locContainerFeriasDobro.Insert()

			glbSQL = "SELECT * FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas WHERE CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text)

			' A failed query returns with the new container row unfilled.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, objrecordset) Then Exit Sub

			If Not objrecordset.EOF Then

				' Each mask gets the stored code and its VERBA description; the container keeps
				' the same code as a number for the duplicate checks in the Leave handlers.
				mskcdVerbaFerias.Text = objrecordset("CD_VERBA_FERIAS_DOBRO").Value
				locContainerFeriasDobro.Fields("cdVerbaFerias").AsInteger = Val(mskcdVerbaFerias.Text)
				mskcdVerbaFerias.Description = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS_DOBRO").Value, "cdVerba", "DsVerba", "")

				mskcdVerbaFerias13.Text = objrecordset("CD_VERBA_FERIAS1TERCO_DOBRO").Value
				locContainerFeriasDobro.Fields("cdVerbaFerias13").AsInteger = Val(mskcdVerbaFerias13.Text)
				mskcdVerbaFerias13.Description = BuscaDescricao("VERBA", objrecordset("CD_VERBA_FERIAS1TERCO_DOBRO").Value, "cdVerba", "DsVerba", "")

				mskcdVerbaMedia.Text = objrecordset("CD_VERBA_MEDIA_DOBRO").Value
				locContainerFeriasDobro.Fields("cdVerbaMedia").AsInteger = Val(mskcdVerbaMedia.Text)
				mskcdVerbaMedia.Description = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA_DOBRO").Value, "cdVerba", "DsVerba", "")

				mskcdVerbaMedia13.Text = objrecordset("CD_VERBA_MEDIA1TERCO_DOBRO").Value
				locContainerFeriasDobro.Fields("cdVerbaMedia13").AsInteger = Val(mskcdVerbaMedia13.Text)
				mskcdVerbaMedia13.Description = BuscaDescricao("VERBA", objrecordset("CD_VERBA_MEDIA1TERCO_DOBRO").Value, "cdVerba", "DsVerba", "")

			End If

			objrecordset.Close()

		End If

	End Sub


	''' <summary>
	''' Opens the verba lookup for a grid cell button: category 'P' only, sorted by description. The
	''' lookup is configured through global glb* variables that supConsultaTabela reads, and the
	''' chosen code comes back in glbItemSelect.
	''' </summary>
	Public Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

		On Error GoTo Trata_Erro


		glbTituloConsulta = "Consulta de Verba"
		glbNomeTabela = "VERBA"
		glbCampo = "[CdVerba]@[DsVerba][TpCategoria][TpReferencia]"
		glbNomeColunas = "[Código][Descrição][Cat.][Ref.]"
		glbTamanhoColunas = "10 40 10 10"
		glbRetorno = "[CdVerba]"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		glbSQL = "SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA"
		glbSQL = glbSQL & " WHERE TpCategoria = 'P' ORDER BY DsVerba"


		Call supConsultaTabela("", Nothing)

		' On a selection, the code is written into the active cell and TAB is sent as if the user
		' had typed it. glbItemSelect is then reset so the next lookup starts empty.
		If glbItemSelect <> "" Then

			glfGrid.PreencheCelulaAtiva(glbItemSelect)
			modRotinas.SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6

		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Validates a code typed or chosen in a glfGrid verba column. The code must exist in VERBA
	''' with category 'P'. It must not already be in another grid cell, a mask, or the
	''' locMatrizVerba or advance destinations, subject to the row-1 exemptions of the helper
	''' functions. On success the code and description are written to the row and locContainerValida
	''' is reloaded. Cancel = True rejects the edit.
	''' </summary>
	Public Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

		On Error GoTo Trata_Erro

		' Selects the edited row in the data, so Fields below read and write that row.
		glfGrid.Dados.Index = Row

		' With no output recordset, supCreateRecordset leaves the result in glbSnapShot, which the
		' checks below read. Val turns non-numeric text into 0 before it is put in the query.
		If Not supCreateRecordset("SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA" & " WHERE CdVerba = " & Val(Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

		' Reselected after the query, so the comparisons and writes below target the row being
		' validated.
		glfGrid.Dados.Index = Row

		If glbSnapShot.EOF Then

			Call supSMsgBox("Verba não Cadastrada.", vbExclamation)
			Cancel = True
			Exit Sub

		End If

		' Only category 'P' is accepted, the same filter the cell lookup button uses.
		If glbSnapShot("TpCategoria").Value <> "P" Then

			Call supSMsgBox("A Verba deve ser de Categoria Provento.", vbExclamation)
			Cancel = True
			Exit Sub

		End If

		' Every verba column runs the same three checks and differs only in its field names. A
		' column not listed here, such as NumPeriodosVencidos or a description, writes nothing.
		Select Case ColumnName

			Case "VerbaFerias"
				' Re-entering the value already stored in this cell skips the grid-wide search,
				' which would otherwise find the cell itself. Example: the cell holds 310 and 310
				' is typed again, so funExisteVerba is not called. Typing 311 while another cell
				' holds 311 is rejected.
				If glfGrid.Dados.Fields("VerbaFerias").AsInteger <> Val(Value) Then
					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If
				End If

				' Next the masks are checked, then the locMatrizVerba and advance destinations,
				' each with its own row-1 exemption; every rejection switches to tab 2.
				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaFerias").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaFerias").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaFerias13"
				If glfGrid.Dados.Fields("VerbaFerias13").AsInteger <> Val(Value) Then
					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If
				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaFerias13").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaFerias13").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaMedia"
				If glfGrid.Dados.Fields("VerbaMedia").AsInteger <> Val(Value) Then
					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If
				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaMedia").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaMedia").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaMedia13"
				If glfGrid.Dados.Fields("VerbaMedia13").AsInteger <> Val(Value) Then
					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If
				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaMedia13").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaMedia13").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaFeriasDobro"
				If glfGrid.Dados.Fields("VerbaFeriasDobro").AsInteger <> Val(Value) Then

					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If

				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaFeriasDobro").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaFeriasDobro").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaFerias13Dobro"

				If glfGrid.Dados.Fields("VerbaFerias13Dobro").AsInteger <> Val(Value) Then

					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If

				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaFerias13Dobro").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaFerias13Dobro").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaMediaDobro"
				If glfGrid.Dados.Fields("VerbaMediaDobro").AsInteger <> Val(Value) Then

					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If

				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaMediaDobro").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaMediaDobro").AsString = glbSnapShot("DsVerba").Value

			Case "VerbaMedia13Dobro"
				If glfGrid.Dados.Fields("VerbaMedia13Dobro").AsInteger <> Val(Value) Then
					If funExisteVerba(Value) Then
						Call supSMsgBox("Verba já informada.", vbInformation)
						Call TrocaTab(SSTabVerbas, 2)
						Cancel = True
						Exit Sub
					End If
				End If

				If funExisteVerbaGuia(Val(Value), Col, Row) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				If funExisteVerbaGuiaGeral(Val(Value), Row, Col) Then
					Call supSMsgBox("Verba já informada.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					Cancel = True
					Exit Sub
				End If

				glfGrid.Dados.Fields("VerbaMedia13Dobro").AsInteger = Val(Value)
				glfGrid.Dados.Fields("DescVerbaMedia13Dobro").AsString = glbSnapShot("DsVerba").Value

		End Select

		glbSnapShot.Close()

		' The row is redrawn and locContainerValida reloaded from the grid, so the mask Leave
		' handlers see the accepted value.
		glfGrid.AtualizaLinha(Row)

		locContainerValida.LoadFromContainer(glfGrid.Dados, "", False)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Opens the VERBA lookup for mskcdVerbaFerias. glbRetorno asks for code and description, which
	''' supRetiraRetorno hands back one per call in that order.
	''' </summary>
	Public Sub mskcdVerbaFerias_ButtonClick()

		On Error GoTo Trata_Erro


		glbTituloConsulta = "Consulta de Verba"
		glbNomeTabela = "VERBA"
		glbCampo = "[CdVerba]@[DsVerba][TpCategoria][TpReferencia]"
		glbNomeColunas = "[Código][Descrição][Cat.][Ref.]"
		glbTamanhoColunas = "10 40 10 10"
		glbRetorno = "[CdVerba][DsVerba]"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		glbSQL = "SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA"
		glbSQL = glbSQL & " WHERE TpCategoria = 'P' ORDER BY DsVerba"


		Call supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskcdVerbaFerias.Text = supRetiraRetorno()
			mskcdVerbaFerias.Description = supRetiraRetorno()
			' TAB moves focus off the mask, which raises its Leave handling for the picked code.
			modRotinas.SendKeys("{TAB}", True)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Validates mskcdVerbaFerias when focus leaves it. The code must exist in VERBA with category
	''' 'P' and must not repeat another double-vacation mask. It must also not appear in the grid,
	''' except as the first row's VerbaFeriasDobro. On success the description is shown and
	''' cdVerbaFerias in locContainerFeriasDobro takes the code. Each rejection switches to tab 3
	''' and returns focus to the mask.
	''' </summary>
	Public Sub mskcdVerbaFerias_Leave()

		On Error GoTo Trata_Erro

		If Not supValidaCampo(mskcdVerbaFerias) Then Exit Sub

		' An empty mask is left alone here; sbbButtonBar_Grava rejects it later while tab 3 is
		' shown.
		If Not supCampoPreenchido(mskcdVerbaFerias) Then Exit Sub

		' Reloaded first, so the first-row check below sees the latest grid edits.
		locContainerValida.LoadFromContainer(glfGrid.Dados, "", False)

		If Not supCreateRecordset("SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA" & " WHERE CdVerba = " & Val(mskcdVerbaFerias.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

		If glbSnapShot.EOF Then
			Call supSMsgBox("Verba não Cadastrada.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaFerias)
			Exit Sub
		End If

		If glbSnapShot("TpCategoria").Value <> "P" Then
			Call supSMsgBox("A Verba deve ser de Categoria Provento.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaFerias)
			Exit Sub
		End If

		' The check against the other masks runs only once this mask has a stored code (non-zero)
		' and the new code differs from it. Example: stored 310, typed 311, and cdVerbaMedia
		' already holds 311, so the code is rejected. Typing 310 again skips the search.
		If locContainerFeriasDobro.Fields("cdVerbaFerias").AsInteger <> 0 Then

			If locContainerFeriasDobro.Fields("cdVerbaFerias").AsInteger <> Val(mskcdVerbaFerias.Text) Then

				If funExisteVerbaFeriasDobro(mskcdVerbaFerias.Text) Then

					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaFerias)
					Exit Sub

				End If

			End If

		End If

		With locContainerValida

			.Index = 1

			' The mask text is converted to a number for the comparison. Row 1 may repeat this
			' mask's value in VerbaFeriasDobro; an equal code in any other cell is rejected by
			' funExisteVerba. Example: row 1 VerbaFeriasDobro 310 with mask 310 passes; mask 312
			' with 312 in row 2 fails.
			If .Fields("VerbaFeriasDobro").AsInteger <> mskcdVerbaFerias.Text Then

				If funExisteVerba(mskcdVerbaFerias.Text) Then

					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaFerias)
					Exit Sub

				End If

			End If

		End With

		mskcdVerbaFerias.Description = glbSnapShot("DsVerba").Value
		' The accepted code becomes the container value that the next Leave compares against.
		locContainerFeriasDobro.Fields("cdVerbaFerias").AsInteger = mskcdVerbaFerias.Text
		glbSnapShot.Close()

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Searches the rows of locContainerFeriasDobro for parVerba in any of its four code fields.
	''' Callers pass the mask text, which is converted to Short on the call.
	''' </summary>
	Private Function funExisteVerbaFeriasDobro(parVerba As Short) As Boolean

		funExisteVerbaFeriasDobro = False

		If locContainerFeriasDobro.LocateWhere(" cdVerbaFerias = " & parVerba & " OR cdVerbaFerias13 = " & parVerba & " OR cdVerbaMedia = " & parVerba & " OR cdVerbaMedia13 = " & parVerba, True) Then funExisteVerbaFeriasDobro = True

	End Function

	''' <summary>
	''' Same lookup as mskcdVerbaFerias_ButtonClick, for mskcdVerbaFerias13.
	''' </summary>
	Public Sub mskcdVerbaFerias13_ButtonClick()

		On Error GoTo Trata_Erro


		glbTituloConsulta = "Consulta de Verba"
		glbNomeTabela = "VERBA"
		glbCampo = "[CdVerba]@[DsVerba][TpCategoria][TpReferencia]"
		glbNomeColunas = "[Código][Descrição][Cat.][Ref.]"
		glbTamanhoColunas = "10 40 10 10"
		glbRetorno = "[CdVerba][DsVerba]"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		glbSQL = "SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA"
		glbSQL = glbSQL & " WHERE TpCategoria = 'P' ORDER BY DsVerba"


		Call supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskcdVerbaFerias13.Text = supRetiraRetorno()
			mskcdVerbaFerias13.Description = supRetiraRetorno()
			modRotinas.SendKeys("{TAB}", True)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same checks as mskcdVerbaFerias_Leave. It stores into cdVerbaFerias13 and exempts the first
	''' grid row's VerbaFerias13Dobro.
	''' </summary>
	Public Sub mskcdVerbaFerias13_Leave()

		On Error GoTo Trata_Erro

		If Not supValidaCampo(mskcdVerbaFerias13) Then Exit Sub

		If Not supCampoPreenchido(mskcdVerbaFerias13) Then Exit Sub

		locContainerValida.LoadFromContainer(glfGrid.Dados, "", False)

		If Not supCreateRecordset("SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA" & " WHERE CdVerba = " & Val(mskcdVerbaFerias13.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

		If glbSnapShot.EOF Then

			Call supSMsgBox("Verba não Cadastrada.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaFerias13)
			Exit Sub

		End If

		If glbSnapShot("TpCategoria").Value <> "P" Then

			Call supSMsgBox("A Verba deve ser de Categoria Provento.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaFerias13)
			Exit Sub

		End If

		If locContainerFeriasDobro.Fields("cdVerbaFerias13").AsInteger <> 0 Then

			If locContainerFeriasDobro.Fields("cdVerbaFerias13").AsInteger <> Val(mskcdVerbaFerias13.Text) Then

				If funExisteVerbaFeriasDobro(mskcdVerbaFerias13.Text) Then

					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaFerias13)
					Exit Sub

				End If

			End If

		End If

		With locContainerValida

			.Index = 1

			If .Fields("VerbaFerias13Dobro").AsInteger <> mskcdVerbaFerias13.Text Then

				If funExisteVerba(mskcdVerbaFerias13.Text) Then

					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaFerias13)
					Exit Sub

				End If

			End If

		End With

		mskcdVerbaFerias13.Description = glbSnapShot("DsVerba").Value
		locContainerFeriasDobro.Fields("cdVerbaFerias13").AsInteger = mskcdVerbaFerias13.Text
		glbSnapShot.Close()

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same lookup as mskcdVerbaFerias_ButtonClick, for mskcdVerbaMedia.
	''' </summary>
	Public Sub mskcdVerbaMedia_ButtonClick()

		On Error GoTo Trata_Erro


		glbTituloConsulta = "Consulta de Verba"
		glbNomeTabela = "VERBA"
		glbCampo = "[CdVerba]@[DsVerba][TpCategoria][TpReferencia]"
		glbNomeColunas = "[Código][Descrição][Cat.][Ref.]"
		glbTamanhoColunas = "10 40 10 10"
		glbRetorno = "[CdVerba][DsVerba]"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		glbSQL = "SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA"
		glbSQL = glbSQL & " WHERE TpCategoria = 'P' ORDER BY DsVerba"

		Call supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskcdVerbaMedia.Text = supRetiraRetorno()
			mskcdVerbaMedia.Description = supRetiraRetorno()
			modRotinas.SendKeys("{TAB}", True)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same checks as mskcdVerbaFerias_Leave. It stores into cdVerbaMedia and exempts the first
	''' grid row's VerbaMediaDobro.
	''' </summary>
	Public Sub mskcdVerbaMedia_Leave()

		On Error GoTo Trata_Erro

		If Not supValidaCampo(mskcdVerbaMedia) Then Exit Sub

		If Not supCampoPreenchido(mskcdVerbaMedia) Then Exit Sub

		locContainerValida.LoadFromContainer(glfGrid.Dados, "", False)

		If Not supCreateRecordset("SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA" & " WHERE CdVerba = " & Val(mskcdVerbaMedia.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

		If glbSnapShot.EOF Then
			Call supSMsgBox("Verba não Cadastrada.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaMedia)
			Exit Sub
		End If

		If glbSnapShot("TpCategoria").Value <> "P" Then
			Call supSMsgBox("A Verba deve ser de Categoria Provento.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaMedia)
			Exit Sub
		End If

		If locContainerFeriasDobro.Fields("cdVerbaMedia").AsInteger <> 0 Then
			If locContainerFeriasDobro.Fields("cdVerbaMedia").AsInteger <> Val(mskcdVerbaMedia.Text) Then
				If funExisteVerbaFeriasDobro(mskcdVerbaMedia.Text) Then
					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaMedia)
					Exit Sub
				End If
			End If
		End If

		With locContainerValida

			.Index = 1

			If .Fields("VerbaMediaDobro").AsInteger <> mskcdVerbaMedia.Text Then
				If funExisteVerba(mskcdVerbaMedia.Text) Then
					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaMedia)
					Exit Sub
				End If
			End If

		End With

		mskcdVerbaMedia.Description = glbSnapShot("DsVerba").Value
		locContainerFeriasDobro.Fields("cdVerbaMedia").AsInteger = mskcdVerbaMedia.Text
		glbSnapShot.Close()

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same lookup as mskcdVerbaFerias_ButtonClick, for mskcdVerbaMedia13.
	''' </summary>
	Public Sub mskcdVerbaMedia13_ButtonClick()

		On Error GoTo Trata_Erro


		glbTituloConsulta = "Consulta de Verba"
		glbNomeTabela = "VERBA"
		glbCampo = "[CdVerba]@[DsVerba][TpCategoria][TpReferencia]"
		glbNomeColunas = "[Código][Descrição][Cat.][Ref.]"
		glbTamanhoColunas = "10 40 10 10"
		glbRetorno = "[CdVerba][DsVerba]"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		glbSQL = "SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA"
		glbSQL = glbSQL & " WHERE TpCategoria = 'P' ORDER BY DsVerba"


		Call supConsultaTabela("", Nothing)

		If glbItemSelect <> "" Then
			mskcdVerbaMedia13.Text = supRetiraRetorno()
			mskcdVerbaMedia13.Description = supRetiraRetorno()
			modRotinas.SendKeys("{TAB}", True)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same checks as mskcdVerbaFerias_Leave. It stores into cdVerbaMedia13 and exempts the first
	''' grid row's VerbaMedia13Dobro.
	''' </summary>
	Public Sub mskcdVerbaMedia13_Leave()

		On Error GoTo Trata_Erro

		If Not supValidaCampo(mskcdVerbaMedia13) Then Exit Sub

		If Not supCampoPreenchido(mskcdVerbaMedia13) Then Exit Sub

		locContainerValida.LoadFromContainer(glfGrid.Dados, "", False)

		If Not supCreateRecordset("SELECT CdVerba, DsVerba, TpCategoria, TpReferencia FROM VERBA" & " WHERE CdVerba = " & Val(mskcdVerbaMedia13.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

		If glbSnapShot.EOF Then
			Call supSMsgBox("Verba não Cadastrada.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaMedia13)
			Exit Sub
		End If

		If glbSnapShot("TpCategoria").Value <> "P" Then
			Call supSMsgBox("A Verba deve ser de Categoria Provento.", vbExclamation)
			Call TrocaTab(SSTabVerbas, 3)
			Call supVoltaCampo(mskcdVerbaMedia13)
			Exit Sub
		End If

		If locContainerFeriasDobro.Fields("cdVerbaMedia13").AsInteger <> 0 Then
			If locContainerFeriasDobro.Fields("cdVerbaMedia13").AsInteger <> Val(mskcdVerbaMedia13.Text) Then
				If funExisteVerbaFeriasDobro(mskcdVerbaMedia13.Text) Then
					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaMedia13)
					Exit Sub
				End If
			End If
		End If

		With locContainerValida

			.Index = 1

			If .Fields("VerbaMedia13Dobro").AsInteger <> mskcdVerbaMedia13.Text Then
				If funExisteVerba(mskcdVerbaMedia13.Text) Then
					Call supSMsgBox("Verba já informada.", vbInformation)
					Call TrocaTab(SSTabVerbas, 3)
					Call supVoltaCampo(mskcdVerbaMedia13)
					Exit Sub
				End If
			End If

		End With

		mskcdVerbaMedia13.Description = glbSnapShot("DsVerba").Value
		locContainerFeriasDobro.Fields("cdVerbaMedia13").AsInteger = mskcdVerbaMedia13.Text
		glbSnapShot.Close()

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Picks a vínculo through ConsultaTabela and puts the chosen code into the field. TAB then
	''' moves focus off the field, which raises its Leave handling that loads the vínculo.
	''' </summary>
	Public Sub mskcdVinculoEmpregaticio_ButtonClick()

		On Error GoTo Trata_Erro

		Call ConsultaTabela("Vinculo Empregaticio", "")

		If glbItemSelect <> "" Then
			mskcdVinculoEmpregaticio.Text = glbItemSelect
			modRotinas.SendKeys("{TAB}", False)
		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub


	''' <summary>
	''' Deletes every setting of the current vínculo, logging each delete. This covers the mappings,
	''' the custom advance rows (only for a vínculo above 0 while tab 1 is shown) and both
	''' expired-vacation tables. A second transaction then runs zzzAtualizaIncidenciaTributaria with
	''' all destinations blanked, and the form is cleared.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()

		Dim wContador As Integer

		On Error GoTo Trata_Erro

		If Not supConfirmaExclusao() Then Exit Sub

		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

		' Nothing is deleted while eSocial_TemFichaFinanceira_FolhaPagamento reports True.
		If eSocial_TemFichaFinanceira_FolhaPagamento() Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		Call supBeginTrans()

		glbSQL = "DELETE from VinculoEmpregaticioVerba where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

		Call eSocial_LogParametrosCalculo_Grava("Verbas por Vinculo Empregaticio ", "EXC VINCULOEMPREGATICIOVERBA - cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text)

		' Custom rows of vínculo 0 are kept, because LerPersonalizacaoVerbaAdto reads them as the
		' list of personalizations for every vínculo.
		If SSTabVerbas.TabVisible(1) And Val(mskcdVinculoEmpregaticio.Text) > 0 Then

			glbSQL = "DELETE from VinculoEmpregaticioVerbaCustom where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

			Call eSocial_LogParametrosCalculo_Grava("Verbas por Vinculo Empregaticio ", "EXC VINCULOEMPREGATICIOVERBACUSTOM - cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text)

		End If

		Call supLogAtualizacao(sbbButtonBar.Menu, "EXC VinculoEmpregaticioVerba-cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text)

		glbSQL = "DELETE FROM VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC WHERE CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

		Call supLogAtualizacao(sbbButtonBar.Menu, "EXC VINCULO_EMPREGATICIO_VERBA_FERIAS_VENCIDAS_RESC-CD_VINCULO_EMPREGATICIO:" & mskcdVinculoEmpregaticio.Text)

		glbSQL = "DELETE FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas WHERE CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

		Call supLogAtualizacao(sbbButtonBar.Menu, "EXC Vinculo_Empregaticio_Verba_Ferias_Vencidas-CD_VINCULO_EMPREGATICIO:" & mskcdVinculoEmpregaticio.Text)

		Call supCommitTrans()

		' The incidence update runs in its own transaction after the deletes are committed; a
		' failure there rolls back only this second part.
		Call supBeginTrans()

		' Blanking campo5 makes every origin that had a destination at Leitura differ from
		' glfMatrizAnterior. Example: origin 1101 mapped to 500 becomes "", so
		' VerbaAtualizaIncidenciaTributaria runs for 500.
		For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)
			locMatrizVerba(wContador).campo5 = ""
			locMatrizVerba(wContador).campo8 = ""
		Next

		If Not zzzAtualizaIncidenciaTributaria() Then
			Call supRollback()
			GoTo Trata_Erro
		End If

		Call supCommitTrans()

		Call supLimpaForm(Form)

	Exit Sub

Trata_Erro:

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		' supVerificaErro decides what happens: 1 retries the failing statement with Resume, and 2
		' clears the form. Any other result simply leaves the handler.
		Select Case supVerificaErro(Err)

			Case 1
				Resume

			Case 2
				Call supLimpaForm(Form)

		End Select

	End Sub

	''' <summary>
	''' Saves every setting of the current vínculo. It first checks required cells and masks and the
	''' eSocial condition. In one transaction it then deletes and reinserts
	''' VinculoEmpregaticioVerba, VinculoEmpregaticioVerbaCustom (while tab 1 is shown), the glfGrid
	''' rows and the double-vacation masks (while tab 3 is shown). After the commit,
	''' zzzAtualizaIncidenciaTributaria runs for changed destinations and the form is cleared.
	''' </summary>
	Public Sub sbbButtonBar_Grava()

		Dim objContainerValidacao As New clsContainer
		Dim wLinha As Short

		' The required-field checks walk objContainerValidacao, loaded here from glfGrid.Dados.
		objContainerValidacao.LoadFromContainer(glfGrid.Dados, "", False)

		On Error GoTo Trata_Erro

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		For wLinha = 1 To objContainerValidacao.Count

			objContainerValidacao.Index = wLinha

			' Every grid row needs all four base verbas; a 0 in any of them stops the save on tab
			' 2.
			If objContainerValidacao.Fields("VerbaFerias").AsInteger = 0 Or objContainerValidacao.Fields("VerbaFerias13").AsInteger = 0 Or objContainerValidacao.Fields("VerbaMedia").AsInteger = 0 Or objContainerValidacao.Fields("VerbaMedia13").AsInteger = 0 Then

				Call supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
				Call TrocaTab(SSTabVerbas, 2)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub

			End If

			' The four double columns are required only when double vacation is paid.
			If glfPagarFeriasDobro Then

				If objContainerValidacao.Fields("VerbaFeriasDobro").AsInteger = 0 Or objContainerValidacao.Fields("VerbaFerias13Dobro").AsInteger = 0 Or objContainerValidacao.Fields("VerbaMediaDobro").AsInteger = 0 Or objContainerValidacao.Fields("VerbaMedia13Dobro").AsInteger = 0 Then

					Call supSMsgBox("Campo tem conteúdo obrigatório.", vbExclamation)
					Call TrocaTab(SSTabVerbas, 2)
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub

				End If

			End If

		Next wLinha

		' Tab 3 stays visible only when double vacation is paid, so only then must all four masks
		' be filled.
		If SSTabVerbas.TabVisible(3) Then

			If Not supCampoPreenchido(mskcdVerbaFerias) Then
				Call TrocaTab(SSTabVerbas, 3)
				Call supVoltaCampo(mskcdVerbaFerias)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			If Not supCampoPreenchido(mskcdVerbaFerias13) Then
				Call TrocaTab(SSTabVerbas, 3)
				Call supVoltaCampo(mskcdVerbaFerias13)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			If Not supCampoPreenchido(mskcdVerbaMedia) Then
				Call TrocaTab(SSTabVerbas, 3)
				Call supVoltaCampo(mskcdVerbaMedia)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			If Not supCampoPreenchido(mskcdVerbaMedia13) Then
				Call TrocaTab(SSTabVerbas, 3)
				Call supVoltaCampo(mskcdVerbaMedia13)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

		End If

		' Checked after the field checks; a True result stops before any write.
		If eSocial_TemFichaFinanceira_FolhaPagamento() Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' Delete-then-insert rewrites the whole set for the vínculo, so rows no longer present are
		' dropped.
		Call supBeginTrans()

		glbSQL = "DELETE from VinculoEmpregaticioVerba where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

		For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)

			' Only origins with a destination are stored, so clearing a destination in trgVerba
			' removes its row.
			If locMatrizVerba(locContador).campo5 <> "" Then

				glbSQL = "INSERT INTO VinculoEmpregaticioVerba ("
				glbSQL = glbSQL + "cdVinculoEmpregaticio, "
				glbSQL = glbSQL + "cdverbaOrigem, "
				glbSQL = glbSQL + "cdverbaDestino) "
				glbSQL = glbSQL + "VALUES ("
				' Codes are written unquoted as numbers, so campo1 and campo5 must hold numeric
				' text.
				glbSQL = glbSQL & Val(mskcdVinculoEmpregaticio.Text)
				glbSQL = glbSQL + ", " & locMatrizVerba(locContador).campo1
				glbSQL = glbSQL + ", " & locMatrizVerba(locContador).campo5
				glbSQL = glbSQL + ")"

				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

				Call eSocial_LogParametrosCalculo_Grava("Verbas por Vinculo Empregaticio ", "INC VINCULOEMPREGATICIOVERBA - cdVinculoEmpregaticio: " & mskcdVinculoEmpregaticio.Text & "cdverbaOrigem : " & locMatrizVerba(locContador).campo1)

				Call supLogAtualizacao(sbbButtonBar.Menu, "ALT VinculoEmpregaticioVerba-cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text & " ;cdverbaOrigem:" & locMatrizVerba(locContador).campo1 & " ;cdverbaDestino:" & locMatrizVerba(locContador).campo5)

			End If

		Next locContador

		If SSTabVerbas.TabVisible(1) Then

			glbSQL = "DELETE from VinculoEmpregaticioVerbaCustom where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

			For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)

				glbParametro = False

				' For vínculo 0 every row is written, even without destinations, so the template
				' list that LerPersonalizacaoVerbaAdto reads stays complete. For other vínculos a
				' row is written only when a destination or LiqPago destination is non-zero.
				' Example: vínculo 7 with campo4 "" and campo6 "0" gives Val 0 for both, so the
				' row is skipped.
				If Val(mskcdVinculoEmpregaticio.Text) = 0 Then
					glbParametro = True
				Else
					If Val(locMatrizVerbaAdto(locContador).campo4) <> 0 Or Val(locMatrizVerbaAdto(locContador).campo6) <> 0 Then
						glbParametro = True
					End If
				End If

				If glbParametro Then

					glbSQL = "INSERT INTO VinculoEmpregaticioVerbaCustom ("
					glbSQL = glbSQL + "cdVinculoEmpregaticio, "
					glbSQL = glbSQL + "cdPersonalizacao, "
					glbSQL = glbSQL + "dSPersonalizacao, "
					glbSQL = glbSQL + "cdverbaOrigem, "
					glbSQL = glbSQL + "cdverbaDestino, "
					glbSQL = glbSQL + "cdVerbaDestinoLiqPago,"
					glbSQL = glbSQL + "tpCategoriaDestino,"
					glbSQL = glbSQL + "tpCategoriaDestinoLiqPago)"
					glbSQL = glbSQL + "VALUES ("
					glbSQL = glbSQL & Val(mskcdVinculoEmpregaticio.Text)
					glbSQL = glbSQL + ", " & locMatrizVerbaAdto(locContador).campo8
					' The description is the only free-text value; supDuplicaAspas is applied to
					' it before it is wrapped in double quotes. campo9 and campo10 are wrapped in
					' single quotes.
					glbSQL = glbSQL + ", """ & supDuplicaAspas(locMatrizVerbaAdto(locContador).campo3) & """"
					glbSQL = glbSQL + ", " & locMatrizVerbaAdto(locContador).campo2
					glbSQL = glbSQL + ", " & Val(locMatrizVerbaAdto(locContador).campo4)
					glbSQL = glbSQL + ", " & Val(locMatrizVerbaAdto(locContador).campo6)
					glbSQL = glbSQL + ", '" & locMatrizVerbaAdto(locContador).campo9 & "'"
					glbSQL = glbSQL + ", '" & locMatrizVerbaAdto(locContador).campo10 & "'"
					glbSQL = glbSQL + ")"

					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

					Call supLogAtualizacao(sbbButtonBar.Menu, "ALT VinculoEmpregaticioVerba-cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text & " ;cdverbaOrigem:" & locMatrizVerbaAdto(locContador).campo2 & " ;cdverbaDestino:" & locMatrizVerbaAdto(locContador).campo4)

					Call eSocial_LogParametrosCalculo_Grava("Verbas por Vinculo Empregaticio ", "INC VINCULOEMPREGATICIOVERBACUSTOM - cdVinculoEmpregaticio:" & mskcdVinculoEmpregaticio.Text & "cdPersonalizacao : " & locMatrizVerbaAdto(locContador).campo8 & "cdverbaOrigem: " & locMatrizVerbaAdto(locContador).campo2)

				End If

			Next locContador

		End If

		glbSQL = "DELETE FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc WHERE CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text)

		' From here on, each failed statement rolls back before jumping to the handler.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then

			Call supRollback()
			GoTo Trata_Erro

		End If

		glfGrid.Dados.MoveFirst()

		Do While Not glfGrid.Dados.EOF

			If glfGrid.Dados.Fields("NumPeriodosVencidos").AsString <> "" Then

				' A row is written unless the vínculo is non-zero and one of its four base verbas
				' is 0; for vínculo 0 the row is written as it stands.
				If Not (Val(mskcdVinculoEmpregaticio.Text) <> 0 And _
				   (glfGrid.Dados.Fields("VerbaFerias").AsInteger = 0 Or glfGrid.Dados.Fields("VerbaFerias13").AsInteger = 0 Or _
					glfGrid.Dados.Fields("VerbaMedia").AsInteger = 0 Or glfGrid.Dados.Fields("VerbaMedia13").AsInteger = 0)) Then

					glbSQL = "INSERT INTO Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc("
					glbSQL = glbSQL + "CD_SEQUENCIA,"
					glbSQL = glbSQL + "CD_VINCULO_EMPREGATICIO,"
					glbSQL = glbSQL + "CD_VERBA_FERIAS,"
					glbSQL = glbSQL + "CD_VERBA_FERIAS1TERCO,"
					glbSQL = glbSQL + "CD_VERBA_MEDIA,"
					glbSQL = glbSQL + "CD_VERBA_MEDIA1TERCO,"
					glbSQL = glbSQL + "CD_VERBA_FERIAS_DOBRO,"
					glbSQL = glbSQL + "CD_VERBA_FERIAS1TERCO_DOBRO,"
					glbSQL = glbSQL + "CD_VERBA_MEDIA_DOBRO,"
					glbSQL = glbSQL + "CD_VERBA_MEDIA1TERCO_DOBRO)"
					glbSQL = glbSQL + "VALUES ("

					If glfGrid.Dados.Index = 1 Then
						glbSQL = glbSQL & Mid(glfGrid.Dados.Fields("NumPeriodosVencidos").AsString, 1, 1) & ","
					Else
						glbSQL = glbSQL & glfGrid.Dados.Fields("NumPeriodosVencidos").AsString & ","
					End If

					glbSQL = glbSQL & Val(mskcdVinculoEmpregaticio.Text) & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaFerias").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaFerias13").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaMedia").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaMedia13").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaFeriasDobro").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaFerias13Dobro").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaMediaDobro").AsInteger & ","
					glbSQL = glbSQL & glfGrid.Dados.Fields("VerbaMedia13Dobro").AsInteger & ")"

					If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then

						Call supRollback()
						GoTo Trata_Erro

					End If

					Call supLogAtualizacao(sbbButtonBar.Menu, "INC Vinculo_Empregaticio_Verba_Ferias_Vencidas_Resc - CD_VINCULO_EMPREGATICIO: " & Val(mskcdVinculoEmpregaticio.Text) & " CD_SEQUENCIA = " & glfGrid.Dados.Fields("NumPeriodosVencidos").AsString)

				End If

			End If

			glfGrid.Dados.MoveNext()

		Loop

		glbSQL = "DELETE FROM Vinculo_Empregaticio_Verba_Ferias_Vencidas WHERE CD_VINCULO_EMPREGATICIO = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then GoTo Trata_Erro

		' The masks are stored only while tab 3 is shown; Val writes an empty mask as 0.
		If SSTabVerbas.TabVisible(3) Then

			glbSQL = "INSERT INTO Vinculo_Empregaticio_Verba_Ferias_Vencidas("
			glbSQL = glbSQL + "CD_VINCULO_EMPREGATICIO,"
			glbSQL = glbSQL + "CD_VERBA_FERIAS_DOBRO,"
			glbSQL = glbSQL + "CD_VERBA_FERIAS1TERCO_DOBRO,"
			glbSQL = glbSQL + "CD_VERBA_MEDIA_DOBRO,"
			glbSQL = glbSQL + "CD_VERBA_MEDIA1TERCO_DOBRO)"
			glbSQL = glbSQL + "VALUES ("

			glbSQL = glbSQL & Val(mskcdVinculoEmpregaticio.Text) & ","
			glbSQL = glbSQL & Val(mskcdVerbaFerias.Text) & ","
			glbSQL = glbSQL & Val(mskcdVerbaFerias13.Text) & ","
			glbSQL = glbSQL & Val(mskcdVerbaMedia.Text) & ","
			glbSQL = glbSQL & Val(mskcdVerbaMedia13.Text) & ")"

			If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoNaoRetorna, glbPlataforma) Then

				Call supRollback()
				GoTo Trata_Erro

			End If

			Call supLogAtualizacao(sbbButtonBar.Menu, "INC Vinculo_Empregaticio_Verba_Ferias_Vencidas - CD_VINCULO_EMPREGATICIO: " & Val(mskcdVinculoEmpregaticio.Text))

		End If

		Call supCommitTrans()

		' Runs after the commit, so a failure here leaves the saved rows in place and goes to the
		' handler instead of clearing the form.
		If Not zzzAtualizaIncidenciaTributaria() Then GoTo Trata_Erro

		Call supLimpaForm(Form)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

Trata_Erro:

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Select Case supVerificaErro(Err)

			Case 1
				Resume

			Case 2
				Call supLimpaForm(Form)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		End Select

	End Sub

	''' <summary>
	''' For each origin whose destination differs between glfMatrizAnterior and locMatrizVerba,
	''' calls VerbaAtualizaIncidenciaTributaria for the old and the new destination, each only when
	''' above 0. Returns False at the first failure. Example: 1101 changed from "500" to "510" calls
	''' it for 500 and 510; "" to "510" calls it only for 510; unchanged origins are skipped. Empty
	''' arrays return True.
	''' </summary>
	Private Function zzzAtualizaIncidenciaTributaria() As Boolean

		Dim Lin As Short
		Dim wContador As Short


		zzzAtualizaIncidenciaTributaria = False

		For Lin = 1 To VB6ArrayMethods.UBound6(glfMatrizAnterior, 1)
			For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)
				' Entries are paired by origin code, not by position.
				If glfMatrizAnterior(Lin).campo1 = locMatrizVerba(wContador).campo1 And glfMatrizAnterior(Lin).campo5 <> locMatrizVerba(wContador).campo5 Then
					If Val(glfMatrizAnterior(Lin).campo5) > 0 Then
						If Not glfclseSocialRubrica.VerbaAtualizaIncidenciaTributaria(glfMatrizAnterior(Lin).campo5) Then
							zzzAtualizaIncidenciaTributaria = False
							Exit Function
						End If
					End If
					If Val(locMatrizVerba(wContador).campo5) > 0 Then
						If Not glfclseSocialRubrica.VerbaAtualizaIncidenciaTributaria(locMatrizVerba(wContador).campo5) Then
							zzzAtualizaIncidenciaTributaria = False
							Exit Function
						End If
					End If
				End If
			Next wContador
		Next Lin

		zzzAtualizaIncidenciaTributaria = True

	End Function

	''' <summary>
	''' Loads csGrid from glfGrid.Dados. For each row from 1 to trgFeriasVencidas.RowIndex and each
	''' even column from 2 to 16, it searches glfGrid.Dados for that cell's value in any of the
	''' eight verba columns. It returns True at the first hit and resets the pointer. The search
	''' covers the whole grid, including the row the value came from.
	''' </summary>
	Private Function funExisteVerbaGrava() As Boolean

		Dim lErro As Integer
		Dim parLinha As Integer

		Dim dReferencia As String
		Dim csGrid As clsContainer


		dReferencia = ""
		csGrid = New clsContainer
		csGrid.LoadFromContainer(glfGrid.Dados, "", False)
		funExisteVerbaGrava = False

		For parLinha = 1 To trgFeriasVencidas.RowIndex
			csGrid.Index = parLinha
			For lErro = 1 To glfGrid.TotalColunas
				Select Case lErro
					Case 2
						dReferencia = "VerbaFerias"
					Case 4
						dReferencia = "VerbaFerias13"
					Case 6
						dReferencia = "VerbaMedia"
					Case 8
						dReferencia = "VerbaMedia13"
					Case 10
						dReferencia = "VerbaFeriasDobro"
					Case 12
						dReferencia = "VerbaFerias13Dobro"
					Case 14
						dReferencia = "VerbaMediaDobro"
					Case 16
						dReferencia = "VerbaMedia13Dobro"
					Case Else
						dReferencia = ""
				End Select
				If glfGrid.Dados.LocateWhere(" VerbaFerias = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaFerias13 = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaMedia = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaMedia13 = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaFeriasDobro = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaFerias13Dobro = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaMediaDobro = " & csGrid.Fields(dReferencia).AsInteger & " OR VerbaMedia13Dobro = " & csGrid.Fields(dReferencia).AsInteger, True) Then
					funExisteVerbaGrava = True
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Function
				End If
			Next lErro
		Next parLinha

	End Function

	''' <summary>
	''' Returns the form to its empty state: buttons off, vínculo and verbas cleared,
	''' expired-vacation grid emptied and focus on the vínculo field.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()

		On Error GoTo Trata_Erro

		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False

		Call Limpa_form()
		trgFeriasVencidas.Clear()
		Call supVoltaCampo(mskcdVinculoEmpregaticio)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Prepares the form: creates the containers, decides read-only mode and loads the
	''' personalization arrays. It then loads vínculo 0 through Leitura and InicializaGrade, and
	''' hides tab 1 or tab 3 when InstalacaoFerias does not enable them.
	''' </summary>
	Public Sub Form_Load()

		On Error GoTo Trata_Erro

		Call ajustaPropriedadesPadrao(Form)

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		locContainerValida = New clsContainer
		locContainerFeriasDobro = New clsContainer
		' These field names must match funExisteVerbaFeriasDobro and the mask Leave handlers.
		locContainerFeriasDobro.AddField("cdVerbaFerias", enuContainerDataType.enuContainerInteger)
		locContainerFeriasDobro.AddField("cdVerbaFerias13", enuContainerDataType.enuContainerInteger)
		locContainerFeriasDobro.AddField("cdVerbaMedia", enuContainerDataType.enuContainerInteger)
		locContainerFeriasDobro.AddField("cdVerbaMedia13", enuContainerDataType.enuContainerInteger)

		' Read-only mode starts when SegurancaVerbaCreate returns non-zero or
		' Verifica_Seguranca_Calculo reports a calculation. "(Consulta)" in the title then acts as
		' the flag that Leitura and Form_Unload test.
		If SegurancaVerbaCreate() = 0 Then

			If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then

				Form.Text = "Verbas por Vínculo Empregatício (Consulta)"

				sbbButtonBar.Buttons("Grava").Enabled = False
				sbbButtonBar.Buttons("Exclui").Enabled = False

				If supAmbienteDesktop() Then

					CObj(mskcdVinculoEmpregaticio).ForeColor = Color.Blue
					CObj(mskcdVinculoEmpregaticio).BackColor = VB6Support.FromOleColor6(&H80FFFF)

				End If

				Call supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", vbExclamation)

			Else
				Form.Text = "Verbas por Vínculo Empregatício"
			End If

		Else

			Form.Text = "Verbas por Vínculo Empregatício (Consulta)"

			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False

			If supAmbienteDesktop() Then

				CObj(mskcdVinculoEmpregaticio).ForeColor = Color.Blue
				CObj(mskcdVinculoEmpregaticio).BackColor = VB6Support.FromOleColor6(&H80FFFF)

			End If

		End If

		' The arrays are loaded before Leitura, which fills their destinations.
		Call LerPersonalizacaoVerba()
		Call LerPersonalizacaoVerbaAdto()

		Call Limpa_form()

		trgVerba.Column(5).HelpButton = True
		trgVerbasAdtoFerias.Column(4).HelpButton = True
		trgVerbasAdtoFerias.Column(6).HelpButton = True

		' The form opens on vínculo 0, which Leitura shows as "Geral".
		mskcdVinculoEmpregaticio.Text = "0"

		Call Leitura()

		' At this point glfPagarFeriasDobro still holds False, because it is only set below, so
		' this first grid hides the double columns. mskcdVinculoEmpregaticio_Leave rebuilds the
		' grid once the flag is known.
		Call InicializaGrade()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		mskcdVinculoEmpregaticio.Enabled = True


		Call TrocaTab(SSTabVerbas, 0)

		' -1 is how these boolean columns store True; with no matching row the advance tab (1) is
		' hidden and disabled.
		glbSQL = "Select * from InstalacaoFerias"
		glbSQL = glbSQL & " where inPagaAdtoAnalitico = -1"

		Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma)

		If glbSnapShot.EOF Then
			SSTabVerbas.TabVisible(1) = False
			SSTabVerbas.TabEnabled(1) = False
		End If

		glbSnapShot.Close()

		glfPagarFeriasDobro = False

		' InPagtoFeriasDobro = -1 turns on double vacation: glfPagarFeriasDobro becomes True and
		' tab 3 stays. Otherwise tab 3 is hidden and disabled.
		glbSQL = "Select * from InstalacaoFerias"
		glbSQL = glbSQL & " where InPagtoFeriasDobro = -1"

		Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma)

		If glbSnapShot.EOF Then

			SSTabVerbas.TabVisible(3) = False
			SSTabVerbas.TabEnabled(3) = False

		Else

			glfPagarFeriasDobro = True

		End If

		glbSnapShot.Close()

		Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Blanks the destinations and their descriptions in both arrays, clears the four masks and
	''' redraws both grids. Origins and categories are kept, and in locMatrizVerba so is campo7, so
	''' Leitura can refill destinations without rereading PersonalizacaoVerba.
	''' </summary>
	Sub subLimpaVerbas()

		For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)

			locMatrizVerba(locContador).campo5 = ""
			locMatrizVerba(locContador).campo8 = ""

		Next locContador

		trgVerba.Refresh(0)

		For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)

			locMatrizVerbaAdto(locContador).campo4 = ""
			locMatrizVerbaAdto(locContador).campo5 = ""
			locMatrizVerbaAdto(locContador).campo6 = ""
			locMatrizVerbaAdto(locContador).campo7 = ""

		Next locContador

		trgVerbasAdtoFerias.Refresh(0)

		mskcdVerbaFerias.Clear()
		mskcdVerbaFerias13.Clear()
		mskcdVerbaMedia.Clear()
		mskcdVerbaMedia13.Clear()

	End Sub

	''' <summary>
	''' Creates a new clsGridData over trgFeriasVencidas and defines its 17 columns in the order the
	''' column numbers elsewhere assume. It hides the double columns when glfPagarFeriasDobro is
	''' False, then loads the rows through InicializaCampos. Each call replaces glfGrid, so unsaved
	''' grid edits are dropped.
	''' </summary>
	Private Sub InicializaGrade()

		glfGrid = New clsGridData

		glfGrid.Grid = trgFeriasVencidas
		glfGrid.PermiteExcluirRegistros = False
		glfGrid.PermiteInserirRegistros = False
		glfGrid.ExcluirLinhaVaziaAoSair = False
		' The later True wins, so rows can be inserted; deletion stays off until
		' trgFeriasVencidas_RowDelete switches it on.
		glfGrid.PermiteInserirRegistros = True
		glfGrid.Editavel = True

		If supAmbienteDesktop() Then

			CObj(trgFeriasVencidas).ExitMode = SUControls.SUGridSelectionExitMode.SUGridSelectionExitFar

		End If

		' Column order matters: the label is column 1, then code/description pairs, which puts the
		' codes on columns 2, 4, ..., 16.
		Call glfGrid.AdicionaColuna("NumPeriodosVencidos", enuGridColumnType.enuGridColuna, "Núm. de Períodos Vencidos")
		With glfGrid.ColunaPorNome("NumPeriodosVencidos")
			.Editavel = False
			.Visivel = True
			.Largura = 24
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignCenter
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignCenter
		End With

		Call glfGrid.AdicionaColuna("VerbaFerias", enuGridColumnType.enuGridButton, "Verba de Férias")
		With glfGrid.ColunaPorNome("VerbaFerias")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 14
			' Each verba code column takes up to four digits.
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaFerias", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaFerias")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaFerias13", enuGridColumnType.enuGridButton, "Verba de Férias 1/3")
		With glfGrid.ColunaPorNome("VerbaFerias13")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 18
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaFerias13", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaFerias13")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaMedia", enuGridColumnType.enuGridButton, "Verba de Média")
		With glfGrid.ColunaPorNome("VerbaMedia")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 14
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaMedia", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaMedia")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaMedia13", enuGridColumnType.enuGridButton, "Verba de Média 1/3")
		With glfGrid.ColunaPorNome("VerbaMedia13")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 18
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaMedia13", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaMedia13")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaFeriasDobro", enuGridColumnType.enuGridButton, "Verba de Férias Dobro")
		With glfGrid.ColunaPorNome("VerbaFeriasDobro")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 21
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaFeriasDobro", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaFeriasDobro")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaFerias13Dobro", enuGridColumnType.enuGridButton, "Verba de Férias 1/3 Dobro")
		With glfGrid.ColunaPorNome("VerbaFerias13Dobro")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 24
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaFerias13Dobro", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaFerias13Dobro")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaMediaDobro", enuGridColumnType.enuGridButton, "Verba de Média Dobro")
		With glfGrid.ColunaPorNome("VerbaMediaDobro")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 21
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaMediaDobro", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaMediaDobro")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		Call glfGrid.AdicionaColuna("VerbaMedia13Dobro", enuGridColumnType.enuGridButton, "Verba de Média 1/3 Dobro")
		With glfGrid.ColunaPorNome("VerbaMedia13Dobro")
			.ExibirBotaoConsulta = True
			.Editavel = True
			.Visivel = True
			.Largura = 24
			.Mascara = "####"
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignRight
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignRight
		End With

		Call glfGrid.AdicionaColuna("DescVerbaMedia13Dobro", enuGridColumnType.enuGridColuna, "Descrição")
		With glfGrid.ColunaPorNome("DescVerbaMedia13Dobro")
			.Editavel = False
			.Visivel = True
			.Largura = 40
			.AlinhamentoConteudo = SUControls.SUGridAlignment.SUGridAlignLeft
			.AlinhamentoTitulo = SUControls.SUGridAlignment.SUGridAlignLeft
		End With

		If Not glfPagarFeriasDobro Then

			glfGrid.ColunaPorNome("VerbaFeriasDobro").Visivel = False
			glfGrid.ColunaPorNome("DescVerbaFeriasDobro").Visivel = False
			glfGrid.ColunaPorNome("VerbaMedia13Dobro").Visivel = False
			glfGrid.ColunaPorNome("DescVerbaMedia13Dobro").Visivel = False
			glfGrid.ColunaPorNome("VerbaFerias13Dobro").Visivel = False
			glfGrid.ColunaPorNome("DescVerbaFerias13Dobro").Visivel = False
			glfGrid.ColunaPorNome("VerbaMediaDobro").Visivel = False
			glfGrid.ColunaPorNome("DescVerbaMediaDobro").Visivel = False
			glfGrid.ColunaPorNome("VerbaMedia13Dobro").Visivel = False
			glfGrid.ColunaPorNome("DescVerbaMedia13Dobro").Visivel = False

		End If

		glfGrid.MontaGrid()

		' Rows are loaded only after MontaGrid has built the columns.
		Call InicializaCampos()

	End Sub

	''' <summary>
	''' SegurancaVerbaDrop runs only when the title lacks "(Consulta)", that is when the form was
	''' not read-only. Errors are ignored here.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)

		On Error Resume Next

		If InStr(Form.Text, "(Consulta)") = 0 Then
			Call SegurancaVerbaDrop()
		End If

	End Sub

	''' <summary>
	''' Loads the current vínculo. It clears destinations and checks that the vínculo exists; 0
	''' passes as "Geral" even without a row. It then fills locMatrizVerba destinations from
	''' VinculoEmpregaticioVerba, reloads the advance array for this vínculo and sets the buttons.
	''' Finally it records the mappings in glfMatrizAnterior for zzzAtualizaIncidenciaTributaria.
	''' </summary>
	Private Sub Leitura()

		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

		' The vínculo field stays locked while a vínculo is loaded; Limpa_form unlocks it.
		mskcdVinculoEmpregaticio.Enabled = False

		Call subLimpaVerbas()

		glbSQL = "SELECT * FROM VinculoEmpregaticio where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, snpWork) Then Exit Sub

		If Not snpWork.EOF Then
			mskcdVinculoEmpregaticio.Description = snpWork("DsVinculoEmpregaticio").Value

			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Form, False, False)

		Else

			' An unknown non-zero vínculo stops here, before the arrays are refilled or
			' glfMatrizAnterior is taken.
			If mskcdVinculoEmpregaticio.Text = "0" Then

				mskcdVinculoEmpregaticio.Description = "Geral"

			Else

				snpWork.Close()
				Exit Sub

			End If

		End If

		glbSQL = "SELECT * FROM VinculoEmpregaticioVerba where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, snpWork) Then Exit Sub

		Do While Not snpWork.EOF

			For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)

				' Stored mappings are matched to entries by origin code; a stored origin not in
				' the array is ignored. campo7 is overwritten with the destination's "R" value,
				' which trgVerba_ButtonClick later uses as its reference filter.
				If locMatrizVerba(locContador).campo1 = snpWork("cdverbaOrigem").Value Then
					locMatrizVerba(locContador).campo5 = snpWork("cdverbaDestino").Value
					locMatrizVerba(locContador).campo7 = Procuraverba(snpWork("cdverbaDestino").Value, "R")
					locMatrizVerba(locContador).campo8 = Procuraverba(snpWork("cdverbaDestino").Value, "A")
				End If

			Next locContador

			snpWork.MoveNext()

		Loop

		trgVerba.Refresh(0)

		snpWork.Close()

		Call LerPersonalizacaoVerbaAdto()

		' The read-only flag in the title overrides the permission check.
		If InStr(Form.Text, "(Consulta)") > 0 Then
			sbbButtonBar.Buttons("Exclui").Enabled = False
			sbbButtonBar.Buttons("Grava").Enabled = False
		Else
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		End If

		Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

		' The snapshot is sized to locMatrizVerba and keeps only origin and destination.
		ReDim glfMatrizAnterior(VB6ArrayMethods.UBound6(locMatrizVerba, 1))
		For locContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)
			glfMatrizAnterior(locContador).campo1 = locMatrizVerba(locContador).campo1
			glfMatrizAnterior(locContador).campo5 = locMatrizVerba(locContador).campo5
		Next locContador

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


	End Sub

	''' <summary>
	''' Fills locMatrizVerba from PersonalizacaoVerba, excluding category 'F' and the listed
	''' CdPersonalizacao values, ordered by description. trgVerba is sized to the entry count.
	''' </summary>
	Private Sub LerPersonalizacaoVerba()

		' Reset to an empty list first, so a failed or empty query leaves UBound6 at 0 and every
		' loop over the array does nothing.
		ReDim locMatrizVerba(0)

		glbSQL = "SELECT * from PersonalizacaoVerba where tpCategoria <> 'F' "
		glbSQL = glbSQL & " and CdPersonalizacao <> 5"
		glbSQL = glbSQL & " and CdPersonalizacao <> 6"
		glbSQL = glbSQL & " and CdPersonalizacao <> 7"
		glbSQL = glbSQL & " and CdPersonalizacao <> 8"
		glbSQL = glbSQL & " and CdPersonalizacao <> 245"
		glbSQL = glbSQL & " and CdPersonalizacao <> 252"
		glbSQL = glbSQL & " ORDER BY dsPersonalizacao"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, snpWork) Then Exit Sub

		If Not snpWork.EOF Then

			' MoveLast before MoveFirst makes RecordCount report every row, which then sizes the
			' array.
			snpWork.MoveLast(0)
			snpWork.MoveFirst()
			ReDim locMatrizVerba(snpWork.RecordCount)

			For locContador = 1 To snpWork.RecordCount

				locMatrizVerba(locContador).campo1 = snpWork("cdVerba").Value
				locMatrizVerba(locContador).campo2 = BuscaDescricao("Verba", snpWork("cdVerba").Value, "cdVerba", "tpCategoria", "")
				locMatrizVerba(locContador).campo3 = BuscaDescricao("Verba", snpWork("cdVerba").Value, "cdVerba", "tpReferencia", "")
				locMatrizVerba(locContador).campo4 = Procuraverba(snpWork("cdVerba").Value, "A")
				locMatrizVerba(locContador).campo6 = snpWork("TpCategoria").Value
				locMatrizVerba(locContador).campo7 = Procuraverba(snpWork("cdVerba").Value, "R")
				snpWork.MoveNext()

			Next locContador

			trgVerba.Rows = VB6ArrayMethods.UBound6(locMatrizVerba, 1)

			trgVerba.Refresh(0)

		End If

	End Sub

	''' <summary>
	''' Builds locMatrizVerbaAdto from the vínculo 0 rows of VinculoEmpregaticioVerbaCustom, which
	''' serve as the list of personalization/origin pairs. For each pair it reads the current
	''' vínculo's row to fill the two destinations. Pairs with no row for the vínculo keep empty
	''' destinations.
	''' </summary>
	Private Sub LerPersonalizacaoVerbaAdto()

		Dim wCodPersoAdto As Short

		ReDim locMatrizVerbaAdto(0)

		glbSQL = "SELECT * from VinculoEmpregaticioVerbaCustom "
		glbSQL = glbSQL & " where cdVinculoEmpregaticio = 0"
		glbSQL = glbSQL & " order by cdPersonalizacao,cdVerbaOrigem"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma, snpWork) Then Exit Sub

		If Not snpWork.EOF Then

			snpWork.MoveLast(0)
			snpWork.MoveFirst()
			ReDim locMatrizVerbaAdto(snpWork.RecordCount)

			For locContador = 1 To snpWork.RecordCount

				' A row gets the group description only when its CdPersonalizacao differs from the
				' previous row's, and the first row is compared with 0. Since rows are ordered by
				' cdPersonalizacao, each group shows its name once.
				If wCodPersoAdto <> snpWork("CdPersonalizacao").Value Then
					locMatrizVerbaAdto(locContador).campo1 = BuscaDescricao("PersonalizacaoVerbaCustom", snpWork("CdPersonalizacao").Value, "cdPersonalizacao", "dsPersonalizacao", "")
					wCodPersoAdto = snpWork("CdPersonalizacao").Value
				End If

				locMatrizVerbaAdto(locContador).campo2 = snpWork("cdverbaOrigem").Value
				locMatrizVerbaAdto(locContador).campo3 = BuscaDescricao("Verba", snpWork("cdverbaOrigem").Value, "cdVerba", "dsAbreviada", "")

				glbSQL = "SELECT * from VinculoEmpregaticioVerbaCustom "
				glbSQL = glbSQL & " where cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)
				glbSQL = glbSQL & " and CdPersonalizacao =" & snpWork("CdPersonalizacao").Value
				glbSQL = glbSQL & " and cdVerbaOrigem =" & snpWork("cdverbaOrigem").Value
				glbSQL = glbSQL & " order by cdPersonalizacao,cdVerbaOrigem"

				' The inner query goes to glbSnapShot, leaving snpWork free for the outer loop. A
				' failure returns with the array only partly filled.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoRetorna, glbPlataforma) Then Exit Sub

				If Not glbSnapShot.EOF Then

					locMatrizVerbaAdto(locContador).campo4 = glbSnapShot("cdverbaDestino").Value
					locMatrizVerbaAdto(locContador).campo5 = Procuraverba(glbSnapShot("cdverbaDestino").Value, "A")
					locMatrizVerbaAdto(locContador).campo6 = glbSnapShot("cdVerbaDestinoLiqPago").Value
					locMatrizVerbaAdto(locContador).campo7 = Procuraverba(glbSnapShot("cdVerbaDestinoLiqPago").Value, "A")

				End If
				glbSnapShot.Close()

				locMatrizVerbaAdto(locContador).campo8 = snpWork("CdPersonalizacao").Value
				' The required categories come from the vínculo 0 template row, not from the
				' current vínculo's row.
				locMatrizVerbaAdto(locContador).campo9 = snpWork("tpCategoriaDestino").Value
				locMatrizVerbaAdto(locContador).campo10 = snpWork("tpCategoriaDestinoLiqPago").Value
				snpWork.MoveNext()

			Next locContador

			trgVerbasAdtoFerias.Rows = VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)

			trgVerbasAdtoFerias.Refresh(0)

		End If

	End Sub

	''' <summary>
	''' Clears the vínculo field and all destinations, turns off both buttons and re-enables the
	''' field; the grid and containers are left as they are.
	''' </summary>
	Private Sub Limpa_form()

		On Error GoTo Trata_Erro

		mskcdVinculoEmpregaticio.Clear()
		Call subLimpaVerbas()
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		mskcdVinculoEmpregaticio.Enabled = True

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Validates the vínculo field and reloads the form for it. Leitura runs first because it
	''' clears the masks, then InicializaGrade rebuilds the grid, and LerFeriasEmDobro fills the
	''' masks last.
	''' </summary>
	Public Sub mskcdVinculoEmpregaticio_Leave()

		On Error GoTo Trata_Erro

		If Not supValidaCampo(mskcdVinculoEmpregaticio) Then Exit Sub

		' An empty field is taken as vínculo 0, the general setting.
		If mskcdVinculoEmpregaticio.Text = "" Then
			mskcdVinculoEmpregaticio.Text = "0"
		End If

		If mskcdVinculoEmpregaticio.Text = "" Then
			Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
			Call supVoltaCampo(mskcdVinculoEmpregaticio)
			Exit Sub
		End If

		' Vínculo 0 needs no VinculoEmpregaticio row; any other code must have a description from
		' ProcuraVinculoEmpregaticio.
		If mskcdVinculoEmpregaticio.Text <> "0" Then

			mskcdVinculoEmpregaticio.Description = ProcuraVinculoEmpregaticio(mskcdVinculoEmpregaticio.Text)

			If mskcdVinculoEmpregaticio.Description = "" Then

				Call supSMsgBox("Vínculo Empregatício não cadastrado.", vbExclamation)
				Call supVoltaCampo(mskcdVinculoEmpregaticio)
				Exit Sub

			End If
		End If

		Call Leitura()

		Call InicializaGrade()

		LerFeriasEmDobro()

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' For vínculo 0 the first grid row may not be deleted. Any other row, or any row of another
	''' vínculo, switches deletion on in glfGrid.
	''' </summary>
	Public Sub trgFeriasVencidas_RowDelete(Row As Integer)

		On Error GoTo Trata_Erro

		If Row = 1 And Val(mskcdVinculoEmpregaticio.Text) = 0 Then
			glfGrid.PermiteExcluirRegistros = False
			Call supSMsgBox("A Primeira Linha não pode ser Excluída.", vbExclamation)
			Exit Sub
		Else
			glfGrid.PermiteExcluirRegistros = True
		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub trgFeriasVencidas_RowChange() Handles trgFeriasVencidas.RowChange

		On Error GoTo Trata_Erro


		glfGrid.Dados.Index = trgFeriasVencidas.RowIndex

		If trgFeriasVencidas.RowIndex <> 1 Then
			glfGrid.Dados.Fields("NumPeriodosVencidos").AsString = trgFeriasVencidas.RowIndex
		End If

		glfGrid.AtualizaLinha(trgFeriasVencidas.RowIndex)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub trgVerba_CellChange()

		On Error GoTo Trata_Erro

		Call supTGCellChange(trgVerba)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' A click in any column other than 5 moves the cursor to column 5, the destination code, which
	''' is the only column trgVerba_CellValidate handles.
	''' </summary>
	Public Sub trgVerba_Click()

		On Error GoTo Trata_Erro

		Select Case trgVerba.ColumnIndex

			Case 1, 2, 3, 4, 6, 7, 8
				trgVerba.ColumnIndex = 5

		End Select

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Opens the verba lookup for the current trgVerba row, filtered by the row's category (campo6)
	''' and reference (campo7). The choice goes into the cell through supTGItemSelect.
	''' </summary>
	Public Sub trgVerba_ButtonClick()

		On Error GoTo Trata_Erro

		glbTituloConsulta = "Consulta de Verba"
		glbTamanhoColunas = "6 47 4 4"
		glbNomeTabela = "Verba"
		glbCampo = "cdVerba dsVerba tpCategoria tpReferencia "
		glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
		glbRetorno = "cdVerba"
		glbSQL = "SELECT * FROM Verba"
		glbSQL = glbSQL & " Where tpCategoria = '" & locMatrizVerba(trgVerba.RowIndex).campo6 & "'"
		' SQL evaluates AND before OR, so for a 'P' row the reference applies only to the 'V'
		' branch. Example: campo6 "P" and campo7 "V" list all 'P' verbas plus the 'V' verbas with
		' reference 'V'. For other categories both conditions apply.
		If locMatrizVerba(trgVerba.RowIndex).campo6 = "P" Then
			glbSQL = glbSQL & " or tpCategoria = 'V'"
		End If
		glbSQL = glbSQL & " and   tpReferencia = '" & locMatrizVerba(trgVerba.RowIndex).campo7 & "'"
		glbSQL = glbSQL & " ORDER BY cdVerba"

		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		Call supConsultaTabela("", Nothing)
		If glbItemSelect <> "" Then
			Call supTGItemSelect(trgVerba)
			modRotinas.SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub trgVerba_ColumnChange()

		On Error GoTo Trata_Erro

		VB6ArrayMethods.UBound6(locMatrizVerba, 1)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Supplies cells on demand: for each requested cell, Value gets the trimmed campo of
	''' locMatrizVerba(Row) matching the column number. Columns outside 1 to 8 leave Value
	''' unchanged.
	''' </summary>
	Public Sub trgVerba_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerba.Fetch

		On Error GoTo Trata_Erro

		With locMatrizVerba(Row)

			Select Case Col

				Case 1
					Value = Trim(.campo1)

				Case 2
					Value = Trim(.campo2)

				Case 3
					Value = Trim(.campo3)

				Case 4
					Value = Trim(.campo4)

				Case 5
					Value = Trim(.campo5)

				Case 6
					Value = Trim(.campo6)

				Case 7
					Value = Trim(.campo7)

				Case 8
					Value = Trim(.campo8)

			End Select

		End With

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Each row change puts the cursor on column 5.
	''' </summary>
	Public Sub trgVerba_RowChange() Handles trgVerba.RowChange

		On Error GoTo Trata_Erro

		trgVerba.ColumnIndex = 5

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Validates a destination typed in column 5 of trgVerba. A non-empty code must not be another
	''' row's destination, must exist, must fit the row's category and reference rules and must not
	''' be a personalized verba. It is then stored in campo5, with its description in campo8. Other
	''' columns are not validated.
	''' </summary>
	Public Sub trgVerba_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerba.CellValidate

		On Error GoTo Trata_Erro

		Dim wContador As Short

		If Not supValidaCampo(trgVerba) Then Exit Sub

		Select Case Col

			Case 5

				If Trim(Value) <> "" Then
					For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)
						' Both sides are compared as normalized text, with the value passed
						' through a Short, so "0500" compares as "500". Text that is not a number
						' makes CShort fail and lands in Trata_Erro.
						If locMatrizVerba(wContador).campo5 = Trim(VB6Methods.Str6(CShort(Value))) And wContador <> Row Then
							Call supSMsgBox("Verba já informada.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next wContador
					If Procuraverba(Value, "D") = "" Then
						Call supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' The global glbSQL is reused here to hold Procuraverba results: "C" gives the
					' verba's category and "R" its reference.
					glbSQL = Procuraverba(Value, "C")
					' A destination of the row's own category, or of category 'F', passes.
					' Otherwise a 'P' row accepts only 'V', 'D' and 'V' rows accept nothing else,
					' and rows of any other category accept any category. Example: a 'P' row with
					' a 'V' destination passes, and with a 'D' destination fails.
					If glbSQL <> locMatrizVerba(Row).campo6 And glbSQL <> "F" Then
						Select Case locMatrizVerba(Row).campo6
							Case "P"
								If glbSQL <> "V" Then
									Call supSMsgBox("Verba deve ser PROVENTO ou VANTAGEM.", vbExclamation)
									Cancel = True
									Exit Sub
								End If
							Case "D"
								Call supSMsgBox("Verba deve ser DESCONTO.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "V"
								Call supSMsgBox("Verba deve ser VANTAGEM.", vbExclamation)
								Cancel = True
								Exit Sub
						End Select
					End If
					' The reference must equal the origin's (campo3). On a mismatch, an 'H' row
					' accepts a 'D' verba only for origins 2200, 2201, 2202, 2203, 2250 and 2300,
					' and campo7 then takes the destination's reference. Rows with 'V', 'D', 'P'
					' or 'U' reject the mismatch, and other references pass.
					glbSQL = Procuraverba(Value, "R")
					If glbSQL <> locMatrizVerba(Row).campo3 Then
						Select Case locMatrizVerba(Row).campo3
							Case "H"
								If glbSQL <> "D" Then
									Call supSMsgBox("Verba deve ser em HORAS ou DIAS.", vbExclamation)
									Cancel = True
									Exit Sub
								Else
									If Val(locMatrizVerba(Row).campo1) = 2200 Or Val(locMatrizVerba(Row).campo1) = 2201 Or Val(locMatrizVerba(Row).campo1) = 2202 Or Val(locMatrizVerba(Row).campo1) = 2203 Or Val(locMatrizVerba(Row).campo1) = 2250 Or Val(locMatrizVerba(Row).campo1) = 2300 Then
										locMatrizVerba(Row).campo7 = glbSQL
									Else
										Call supSMsgBox("Verba deve ser em HORAS ou DIAS.", vbExclamation)
										Cancel = True
										Exit Sub
									End If
								End If
							Case "V"
								Call supSMsgBox("Verba deve ser em VALOR.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "D"
								Call supSMsgBox("Verba deve ser em DIAS.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "P"
								Call supSMsgBox("Verba deve ser em PERCENTUAL.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "U"
								Call supSMsgBox("Verba deve ser em UNIDADE.", vbExclamation)
								Cancel = True
								Exit Sub
						End Select
					End If
					' Any verba that funVerbaPersonalizada reports as personalized is rejected.
					If funVerbaPersonalizada("V", Value, "B") Then
						Call supSMsgBox("Não pode ser uma Verba pesonalizada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					locMatrizVerba(Row).campo5 = Value
					locMatrizVerba(Row).campo8 = Procuraverba(Value, "A")
					trgVerba.Refresh(trgVerba.RowIndex)
				Else
					locMatrizVerba(Row).campo5 = Value
					locMatrizVerba(Row).campo8 = ""
					trgVerba.Refresh(trgVerba.RowIndex)
				End If
				' Refresh(0) redraws the whole grid after the single-row refresh.
				trgVerba.Refresh(0)

		End Select

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub trgVerbasAdtoFerias_CellChange()

		On Error GoTo Trata_Erro

		Call supTGCellChange(trgVerbasAdtoFerias)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Lookup for the advance grid: column 4 filters by the row's campo9 category and any other
	''' column by campo10. Only verbas with reference 'V' are listed.
	''' </summary>
	Public Sub trgVerbasAdtoFerias_ButtonClick()

		On Error GoTo Trata_Erro

		glbTituloConsulta = "Consulta de Verba"
		glbTamanhoColunas = "6 47 4 4"
		glbNomeTabela = "Verba"
		glbCampo = "cdVerba dsVerba tpCategoria tpReferencia "
		glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
		glbRetorno = "cdVerba"
		glbSQL = "SELECT * FROM Verba"
		glbSQL = glbSQL & " Where tpCategoria = '"
		If trgVerbasAdtoFerias.ColumnIndex = 4 Then
			glbSQL = glbSQL & locMatrizVerbaAdto(trgVerbasAdtoFerias.RowIndex).campo9 & "'"
		Else
			glbSQL = glbSQL & locMatrizVerbaAdto(trgVerbasAdtoFerias.RowIndex).campo10 & "'"
		End If

		glbSQL = glbSQL & " and   tpReferencia = 'V'"
		glbSQL = glbSQL & " ORDER BY cdVerba"

		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect

		Call supConsultaTabela("", Nothing)
		If glbItemSelect <> "" Then
			Call supTGItemSelect(trgVerbasAdtoFerias)
			modRotinas.SendKeys("{TAB}", False)
			glbItemSelect = VB6VariantMethods.Null6
		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Same on-demand supplier as trgVerba_Fetch, over locMatrizVerbaAdto; campo9 and campo10 are
	''' never shown.
	''' </summary>
	Public Sub trgVerbasAdtoFerias_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgVerbasAdtoFerias.Fetch

		On Error GoTo Trata_Erro

		With locMatrizVerbaAdto(Row)

			Select Case Col

				Case 1
					Value = Trim(.campo1)

				Case 2
					Value = Trim(.campo2)

				Case 3
					Value = Trim(.campo3)

				Case 4
					Value = Trim(.campo4)

				Case 5
					Value = Trim(.campo5)

				Case 6
					Value = Trim(.campo6)

				Case 7
					Value = Trim(.campo7)

				Case 8
					Value = Trim(.campo8)

			End Select

		End With

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	Public Sub trgVerbasAdtoFerias_Enter()

		On Error GoTo Trata_Erro

		Call supTGGotFocus(trgVerbasAdtoFerias)

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Applies the column 5 rules of trgVerba_CellValidate, reading and writing locMatrizVerba by
	''' Row and refreshing trgVerbasAdtoFerias. It has no Handles clause.
	''' </summary>
	Private Sub trgVerbasAdtoFeriassAdtoFerias_CellValidate(Row As Integer, Col As Short, Value As String, Cancel As Boolean)

		On Error GoTo Trata_Erro

		Dim wContador As Short

		If Not supValidaCampo(trgVerbasAdtoFerias) Then Exit Sub

		Select Case Col

			Case 5

				If Trim(Value) <> "" Then
					For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerba, 1)
						If locMatrizVerba(wContador).campo5 = Trim(VB6Methods.Str6(CShort(Value))) And wContador <> Row Then
							Call supSMsgBox("Verba já informada.", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next wContador
					If Procuraverba(Value, "D") = "" Then
						Call supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glbSQL = Procuraverba(Value, "C")
					If glbSQL <> locMatrizVerba(Row).campo6 And glbSQL <> "F" Then
						Select Case locMatrizVerba(Row).campo6
							Case "P"
								If glbSQL <> "V" Then
									Call supSMsgBox("Verba deve ser PROVENTO ou VANTAGEM.", vbExclamation)
									Cancel = True
									Exit Sub
								End If
							Case "D"
								Call supSMsgBox("Verba deve ser DESCONTO.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "V"
								Call supSMsgBox("Verba deve ser VANTAGEM.", vbExclamation)
								Cancel = True
								Exit Sub
						End Select
					End If
					glbSQL = Procuraverba(Value, "R")
					If glbSQL <> locMatrizVerba(Row).campo3 Then
						Select Case locMatrizVerba(Row).campo3
							Case "H"
								If glbSQL <> "D" Then
									Call supSMsgBox("Verba deve ser em HORAS ou DIAS.", vbExclamation)
									Cancel = True
									Exit Sub
								Else
									If Val(locMatrizVerba(Row).campo1) = 2200 Or Val(locMatrizVerba(Row).campo1) = 2201 Or Val(locMatrizVerba(Row).campo1) = 2202 Or Val(locMatrizVerba(Row).campo1) = 2203 Or Val(locMatrizVerba(Row).campo1) = 2250 Or Val(locMatrizVerba(Row).campo1) = 2300 Then
										locMatrizVerba(Row).campo7 = glbSQL
									Else
										Call supSMsgBox("Verba deve ser em HORAS ou DIAS.", vbExclamation)
										Cancel = True
										Exit Sub
									End If
								End If
							Case "V"
								Call supSMsgBox("Verba deve ser em VALOR.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "D"
								Call supSMsgBox("Verba deve ser em DIAS.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "P"
								Call supSMsgBox("Verba deve ser em PERCENTUAL.", vbExclamation)
								Cancel = True
								Exit Sub
							Case "U"
								Call supSMsgBox("Verba deve ser em UNIDADE.", vbExclamation)
								Cancel = True
								Exit Sub
						End Select
					End If
					If funVerbaPersonalizada("V", Value, "B") Then
						Call supSMsgBox("Não pode ser uma Verba pesonalizada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					locMatrizVerba(Row).campo5 = Value
					locMatrizVerba(Row).campo8 = Procuraverba(Value, "A")
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				Else
					locMatrizVerba(Row).campo5 = Value
					locMatrizVerba(Row).campo8 = ""
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				End If
				trgVerbasAdtoFerias.Refresh(0)

		End Select

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Validates the two destination columns of the advance grid. Column 4 (campo4) must not be
	''' another row's LiqPago destination, and column 6 (campo6) must not be any row's destination,
	''' this row's included. Both must exist, have exactly the row's required category (campo9 or
	''' campo10), have reference 'V' and not be personalized.
	''' </summary>
	Public Sub trgVerbasAdtoFerias_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbasAdtoFerias.CellValidate

		On Error GoTo Trata_Erro

		Dim wContador As Short

		If Not supValidaCampo(trgVerbasAdtoFerias) Then Exit Sub

		Select Case Col

			Case 4

				If Val(Value) > 0 Then
					For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)
						' Example: row 2 has LiqPago 700. Typing 700 as the destination in row 3
						' fails, but in row 2 it passes because the row's own entry is skipped.
						If locMatrizVerbaAdto(wContador).campo6 = Trim(VB6Methods.Str6(CShort(Value))) And wContador <> Row Then
							Call supSMsgBox("Verba já informada(Líquido Pago).", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next wContador
					If Procuraverba(Value, "D") = "" Then
						Call supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glbSQL = Procuraverba(Value, "C")
					' Exact match: unlike trgVerba_CellValidate, there is no allowance for 'F' or
					' 'V'.
					If glbSQL <> locMatrizVerbaAdto(Row).campo9 Then
						Call supSMsgBox("Verba deve ser " & locMatrizVerbaAdto(Row).campo9 & ".", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					' Advance destinations must be value verbas (reference 'V'), the same filter
					' trgVerbasAdtoFerias_ButtonClick uses.
					glbSQL = Procuraverba(Value, "R")
					If glbSQL <> "V" Then
						Call supSMsgBox("Verba deve ser em Valor.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If funVerbaPersonalizada("V", Value, "B") Then
						Call supSMsgBox("Não pode ser uma Verba personalizada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					locMatrizVerbaAdto(Row).campo4 = Value
					locMatrizVerbaAdto(Row).campo5 = Procuraverba(Value, "A")
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				Else
					locMatrizVerbaAdto(Row).campo4 = Value
					locMatrizVerbaAdto(Row).campo5 = ""
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				End If
				trgVerbasAdtoFerias.Refresh(0)

			Case 6

				If Val(Value) > 0 Then
					For wContador = 1 To VB6ArrayMethods.UBound6(locMatrizVerbaAdto, 1)
						' No Row exclusion here, so the LiqPago destination may not equal this
						' row's own destination either. Example: row 2 has destination 700, so
						' typing 700 as its LiqPago fails.
						If locMatrizVerbaAdto(wContador).campo4 = Trim(VB6Methods.Str6(CShort(Value))) Then
							Call supSMsgBox("Verba já informada(Destino).", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next wContador
					If Procuraverba(Value, "D") = "" Then
						Call supSMsgBox("Verba não cadastrada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glbSQL = Procuraverba(Value, "C")
					If glbSQL <> locMatrizVerbaAdto(Row).campo10 Then
						Call supSMsgBox("Verba deve ser " & locMatrizVerbaAdto(Row).campo10 & ".", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glbSQL = Procuraverba(Value, "R")
					If glbSQL <> "V" Then
						Call supSMsgBox("Verba deve ser em Valor.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					If funVerbaPersonalizada("V", Value, "B") Then
						Call supSMsgBox("Não pode ser uma Verba pesonalizada.", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					locMatrizVerbaAdto(Row).campo6 = Value
					locMatrizVerbaAdto(Row).campo7 = Procuraverba(Value, "A")
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				Else
					locMatrizVerbaAdto(Row).campo6 = Value
					locMatrizVerbaAdto(Row).campo7 = ""
					trgVerbasAdtoFerias.Refresh(trgVerbasAdtoFerias.RowIndex)
				End If
				trgVerbasAdtoFerias.Refresh(0)

		End Select

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub


	''' <summary>
	''' The tab change is cancelled while ValidaTab reports the current tab invalid.
	''' </summary>
	Public Sub SSTabVerbas_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

		On Error GoTo Trata_Erro

		If Not ValidaTab(Form, SSTabVerbas) Then
			Cancel = True
		End If

		Exit Sub

Trata_Erro:

		Call supTrataErro(Err, Nothing)

	End Sub

	''' <summary>
	''' Passes the form to SUControlador; the containers, arrays and grid used by the handlers are
	''' created in Form_Load, not here.
	''' </summary>
	Public Sub New(parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

End Class
