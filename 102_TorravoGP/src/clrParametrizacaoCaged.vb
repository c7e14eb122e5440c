' Edits and saves a company's CAGED parameters: the company type, a declarant's identification and
' address, per-branch declaration indicators, the other companies grouped under this one, and the
' pay items (verbas) with their sign and value indicators. Form_Load opens InstalacaoBiro, clears
' the fields and calls MostraDados, which fills the module arrays locFilial, locTabelaCampo,
' locTabelaCampoSalvo and LocSalario from the company database. Each grid reads its array through
' its Fetch handler and writes to it through its CellValidate handler. The arrays are used from
' index 1, element 0 is unused, and UBound6 of each array is the grid's row count.
' sbbButtonBar_Grava validates the arrays and then, in one transaction, rewrites the CAGED tables.
' It also opens each grouped company's own database through AbreBanco to record which company
' groups it, and finally closes the form.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports System.VB6.SystemExtention.SystemExt
Imports SULibrary
Imports SUControls
Imports GARMETIX.eSocial.Model
Imports GP.Comum
Imports GPeSocial

''' <summary>
''' Controller bound to a host form through the constructor. The WithEvents fields are that form's
''' controls, and the handlers below are wired to them by name or by Handles.
''' </summary>
Public Class clrParametrizacaoCaged
	Inherits SUControlador
	
	'Parametrização dos Cadastros do Sistema
	
	'Variáveis
	
	Dim snpInstalacaoCaged As DAORecordset
	''' <summary>
	''' Opened on InstalacaoBiro in Form_Load before MostraDados reads the declarant row from it. It
	''' stays open until Form_Unload.
	''' </summary>
	Dim snpInstalacaoBiro As DAORecordset
	''' <summary>
	''' Holds the EmpresaAgrupadaCaged rows while MostraDados copies them into the grouped-company
	''' arrays. It is closed right after.
	''' </summary>
	Dim snpEmpresaAgrupada As DAORecordset
	Dim snpWk As DAORecordset
	
	Dim locRetorno As Short
	Dim locTabItens() As String
	''' <summary>
	''' Branch grid rows. campo1 is the branch code, or empty for the single placeholder row. campo2
	''' is the branch name. campo3, campo4 and campo5 are the first-declaration, address-change and
	''' end-of-activity indicators, which are saved as their first character.
	''' </summary>
	Dim locFilial() As typQualquer
	''' <summary>
	''' Grouped-company grid rows: campo1 is the company code and campo2 its name from RolEmpresas.
	''' A trailing blank row is kept for new input, and the save loops stop at the first blank code.
	''' </summary>
	Dim locTabelaCampo() As typQualquer
	''' <summary>
	''' Codes of the grouped companies as they were when loaded. Grava resets each of their
	''' databases to "not grouped" before marking the current list, so a company removed from the
	''' grid is released.
	''' </summary>
	Dim locTabelaCampoSalvo() As typQualquer
	''' <summary>
	''' Nonzero only when this company's own EmpresaAgrupadoraCaged names another company. In that
	''' case the grouped list is locked and Grava skips all grouping writes.
	''' </summary>
	Dim locCdEmpresaAgrupadora As Short
	Dim locContador As Short
	''' <summary>
	''' LoccdPais, LoccdUF and LoccdCidade come from the municipality lookup or from InstalacaoBiro.
	''' They are written to InstalacaoBiro on save and are used for the neighbourhood lookups.
	''' </summary>
	Dim LoccdPais As Short
	Dim LoccdUF As Short
	Dim LoccdCidade As Double
	Dim StatusLog As Short
	
	''' <summary>
	''' Connections to another company's database, opened by AbreBanco for locCdEmpresa. Callers
	''' close the ODBC one when glbPlataforma is not 1, and the other one otherwise.
	''' </summary>
	Dim LocDataBaseEmpresaDestino As DAODatabase
	Dim LocDataBaseEmpresaDestinoODBC As DAODatabase
	
	Dim LocDataBaseEmpresaAux As DAODatabase
	Dim LocDataBaseEmpresaODBCAux As DAODatabase
	Dim x As Short
	''' <summary>
	''' Input to AbreBanco and ConfereEmpresa: the company whose database is opened or checked. It
	''' is set by the caller just before each call.
	''' </summary>
	Dim locCdEmpresa As Short
	''' <summary>
	''' Result of ConfereEmpresa and ConfereInstalacaoEmpresas: 0 when the company is accepted, -1
	''' when a check failed. CellValidate tests it as a truth value.
	''' </summary>
	Dim locErroAcesso As Short
	''' <summary>
	''' Last processed company-type index, so that cboTipoEmpresa_Leave only rebuilds the screen
	''' when the selection actually changed.
	''' </summary>
	Dim locIndex As Short
	''' <summary>
	''' Pay-item grid rows: campo1 is the item code, campo2 its description, campo3 the "+" or "-"
	''' operation and campo4 "M" or "I". A trailing blank row is kept for new input.
	''' </summary>
	Dim LocSalario() As typQualquer
	Dim locWorkSpaceEmpresa As DAOWorkspace
	Dim locWorkSpaceWork As DAOWorkspace
	
	Public WithEvents picTabs As SUControls.ISUSSTab
	Public WithEvents cboTipoEmpresa As SUControls.ISUComboBox
	Public WithEvents cmdL As SUControls.ISUCommandButton
	Public WithEvents MskCdBairro As SUControls.ISUMask
	Public WithEvents mskcdMunicipio As SUControls.ISUMask
	Public WithEvents lblNmPais As SUControls.ISULabel
	Public WithEvents txtNmEmpresa As SUControls.ISUMask
	Public WithEvents cboTpIdentificacaoCGC As SUControls.ISUComboBox
	Public WithEvents msknrInscricao As SUControls.ISUMask
	Public WithEvents txtdsEndereco As SUControls.ISUMask
	Public WithEvents msknrEndereco As SUControls.ISUMask
	Public WithEvents mskCdCep As SUControls.ISUMask
	Public WithEvents txtNrDDD As SUControls.ISUMask
	Public WithEvents txtNrFone As SUControls.ISUMask
	Public WithEvents Label3 As SUControls.ISULabel
	Public WithEvents Label9_000 As SUControls.ISULabel
	Public WithEvents Label9_001 As SUControls.ISULabel
	Public WithEvents Label6 As SUControls.ISULabel
	Public WithEvents lblmsgAgrupada As SUControls.ISULabel
	Public WithEvents tgrnrCampo As SUControls.ISUGrid
	Public WithEvents msknrConvenio As SUControls.ISUMask
	Public WithEvents trgFilial As SUControls.ISUGrid
	Public WithEvents cmdD As SUControls.ISUCommandButton
	Public WithEvents tgrSalario As SUControls.ISUGrid
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents cmdI As SUControls.ISUCommandButton
	Public WithEvents cmdP As SUControls.ISUCommandButton
	Public WithEvents picParametrosGeral As SUControls.ISUPictureBox
	Public WithEvents picParametrosEmpresa As SUControls.ISUPictureBox
	Public WithEvents picPessoal As SUControls.ISUPictureBox
	Public WithEvents panPagina2 As SUControls.ISUPictureBox
	
	''' <summary>
	''' Opens the database of company locCdEmpresa. The company folder is a four-digit zero-padded
	''' code under glbPathDatabase, for example 7 becomes "0007". The folder is created if missing
	''' and becomes the current directory. The server is then checked for a database with the
	''' translated name, and an ODBC connection is opened to it.
	''' </summary>
	Private Sub AbreBanco()
		
		' Error state is reset here because ConfereInstalacaoEmpresas and Criatabela read
		' Err.Number after this call to decide whether the open worked.
		locErroAcesso = 0
		Err.Number = 0
		
		If Dir6(glbPathDatabase & IIf(Right(locCdEmpresa, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0), FileAttribute.Directory) = "" Then
			MkDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0))
		End If
		
		ChDir(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000", 0, 0))
		
		' glbItemSelect is reused to carry the database name that TraduzBancoDadosINI returns for
		' this company. The name is upper-cased in the sysdatabases lookup.
		glbItemSelect = TraduzBancoDadosINI(locCdEmpresa, "")
		
		glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(glbItemSelect) & "'"
		' Across this form, a True result from supCreateRecordset is handled as failure. Without
		' an output recordset, the rows land in glbSnapShot, which the next lines read.
		If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			' No database of that name exists on the server, so nothing is opened and the sub
			' returns.
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				LocDataBaseEmpresaDestino.Close()
				Exit Sub
			Else
				glbSnapShot.Close()
				
				' Query timeout 0 leaves the destination's statements without a time limit, since
				' grouping and schema updates run against it.
				If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaDestinoODBC) Then
					LocDataBaseEmpresaDestinoODBC.QueryTimeout = 0
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Rebuilds the screen for the chosen company type. The indexes follow the list loaded in
	''' Form_Load: 0 "Birô", 1 "Única", 2 "Matriz". Types 1 and 2 hide and disable the declarant
	''' fields. Type 1 alone keeps the grouped-company grid. Types 0 and 2 reload the branch list
	''' from the Filial table.
	''' </summary>
	Sub cboTipoEmpresa_Leave()
		On Error GoTo L1
		
		Dim rst As DAORecordset
		
		cmdL.Enabled = True
		If Not supValidaCampo(cboTipoEmpresa) Then Exit Sub
		
		' Leaving the combo without changing it keeps the grids and fields as they are.
		If locIndex = cboTipoEmpresa.ListIndex Then Exit Sub
		locIndex = cboTipoEmpresa.ListIndex
		
		If cboTipoEmpresa.ListIndex = 1 Or cboTipoEmpresa.ListIndex = 2 Then
			locIndex = cboTipoEmpresa.ListIndex
			' Limpa_form sets the combo back to -1, so the index saved in locIndex is put back
			' after it.
			Limpa_form()
			
			MskCdBairro.Clear()
			mskcdMunicipio.Description = ""
			lblNmPais.Caption = ""
			
			cboTipoEmpresa.ListIndex = locIndex
			
			txtNmEmpresa.Enabled = False
			cboTpIdentificacaoCGC.Enabled = False
			msknrInscricao.Enabled = False
			txtdsEndereco.Enabled = False
			msknrEndereco.Enabled = False
			mskcdMunicipio.Enabled = False
			MskCdBairro.Enabled = False
			mskCdCep.Enabled = False
			txtNrDDD.Enabled = False
			txtNrFone.Enabled = False
			Label3.Visible = False
			Label9_000.Visible = False
			Label9_001.Visible = False
			Label6.Visible = False
			txtNmEmpresa.Visible = False
			cboTpIdentificacaoCGC.Visible = False
			msknrInscricao.Visible = False
			txtdsEndereco.Visible = False
			msknrEndereco.Visible = False
			mskcdMunicipio.Visible = False
			MskCdBairro.Visible = False
			mskCdCep.Visible = False
			txtNrDDD.Visible = False
			txtNrFone.Visible = False
			lblNmPais.Visible = False
			LoccdPais = 0
			LoccdUF = 0
			LoccdCidade = 0
		End If
		
		' Any type other than 1 empties the grouped-company grid and disables it. Grava also
		' empties locTabelaCampo in that case.
		If cboTipoEmpresa.ListIndex <> 1 Then 'Se não for Empresa Agrupada zera o grid...
			lblmsgAgrupada.Caption = ""
			tgrnrCampo.Rows = 0
			tgrnrCampo.Refresh(0)
			tgrnrCampo.Enabled = False
		End If
		
		If cboTipoEmpresa.ListIndex = 0 Then
			txtNmEmpresa.Enabled = True
			cboTpIdentificacaoCGC.Enabled = True
			msknrInscricao.Enabled = True
			txtdsEndereco.Enabled = True
			msknrEndereco.Enabled = True
			mskcdMunicipio.Enabled = True
			MskCdBairro.Enabled = True
			mskCdCep.Enabled = True
			txtNmEmpresa.Visible = True
			txtNrDDD.Enabled = True
			txtNrFone.Enabled = True
			cboTpIdentificacaoCGC.Visible = True
			msknrInscricao.Visible = True
			txtdsEndereco.Visible = True
			msknrEndereco.Visible = True
			mskcdMunicipio.Visible = True
			MskCdBairro.Visible = True
			mskCdCep.Visible = True
			txtNrDDD.Visible = True
			txtNrFone.Visible = True
			Label3.Visible = True
			Label9_000.Visible = True
			Label9_001.Visible = True
			Label6.Visible = True
			lblNmPais.Visible = True
			' Focus jumps to the agreement number so the visible declarant fields can be filled.
			supVoltaCampo(msknrConvenio)
		ElseIf cboTipoEmpresa.ListIndex = 1 Then 
			' Type 1 uses one placeholder branch row with no code and the "Não" defaults. Grava
			' saves it with CdFilial 0.
			ReDim locFilial(1)
			locFilial(1).campo1 = ""
			locFilial(1).campo2 = "Única"
			locFilial(1).campo3 = "Não"
			locFilial(1).campo4 = "Não"
			locFilial(1).campo5 = "Não"
			trgFilial.Rows = UBound6(locFilial, 1)
			trgFilial.Refresh(0)
			' An empty grouped list gets one blank input row. An existing list is shown with the
			' cursor on its last row.
			If UBound6(locTabelaCampo, 1) = 0 Then
				lblmsgAgrupada.Caption = ""
				ReDim locTabelaCampo(0)
				IncluiNovaLinhaCampo()
				tgrnrCampo.Enabled = True
			Else
				tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
				tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)
				tgrnrCampo.Refresh(0)
				tgrnrCampo.Enabled = True
				supTGPosicionaUltimaLinha(tgrnrCampo)
			End If
		End If
		
		If cboTipoEmpresa.ListIndex = 0 Or cboTipoEmpresa.ListIndex = 2 Then
			glbSQL = "Select * from Filial order by cdFilial"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then Exit Sub
			If Not rst.EOF Then
				' Moving to the last record before MoveFirst makes RecordCount reflect all rows,
				' which sizes locFilial.
				rst.MoveLast(0)
				rst.MoveFirst()
				ReDim locFilial(rst.RecordCount)
				' Each branch starts with all three indicators "Não". This replaces any indicators
				' entered before the type change.
				For locContador = 1 To rst.RecordCount
					locFilial(locContador).campo1 = rst.Fields("cdFilial").Value
					locFilial(locContador).campo2 = LeituraFilial(rst.Fields("cdFilial").Value)
					locFilial(locContador).campo3 = "Não"
					locFilial(locContador).campo4 = "Não"
					locFilial(locContador).campo5 = "Não"
					rst.MoveNext()
				Next 
			End If
			rst.Close()
			trgFilial.Rows = UBound6(locFilial, 1)
			trgFilial.Refresh(0)
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Chooses the inscription mask from the identification type. Index 0 gets the punctuated
	''' 14-digit mask, index 3 the punctuated 11-digit mask, and any other index a plain 14-digit
	''' mask. MostraDados repeats the same choice when loading.
	''' </summary>
	Sub cboTpIdentificacaoCGC_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(cboTpIdentificacaoCGC) Then Exit Sub
		
		If cboTpIdentificacaoCGC.ListIndex = 0 Then
			msknrInscricao.ThousandDelimiter = False
			msknrInscricao.Mask = "00.000.000/0000-00"
		ElseIf cboTpIdentificacaoCGC.ListIndex = 3 Then 
			msknrInscricao.ThousandDelimiter = False
			msknrInscricao.Mask = "000.000.000-00"
		Else
			msknrInscricao.Mask = "00000000000000"
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the neighbourhood lookup for the selected country, state and municipality. A
	''' municipality is required first. A chosen code is written to the field and a TAB moves focus
	''' on so MskCdBairro_Leave validates it.
	''' </summary>
	Sub MskCdBairro_ButtonClick()
		On Error GoTo L1
		
		DoEvents6()
		
		If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
		
		ConsultaBairro(LoccdPais, LoccdUF, Val(mskcdMunicipio.Text))
		
		supVoltaCampo(MskCdBairro)
		
		If glbItemSelect <> "" Then
			MskCdBairro.Text = glbItemSelect
			
			modRotinas.SendKeys("{TAB}", False)
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Opens the municipality lookup. On a selection, the successive supRetiraRetorno results are
	''' taken in order as the code, the description, the state code and the country code. The
	''' country label then shows the country name, "  -  ", and the state text.
	''' </summary>
	Sub mskcdMunicipio_ButtonClick()
		On Error GoTo L1
		
		DoEvents6()
		
		Screen6.MousePointer = 11
		
		ConsultaTabela("Municipio", "")
		If glbItemSelect <> "" Then
			mskcdMunicipio.Text = supRetiraRetorno
			LoccdCidade = mskcdMunicipio.Text
			mskcdMunicipio.Description = supRetiraRetorno
			LoccdUF = supRetiraRetorno
			LoccdPais = supRetiraRetorno
			
			lblNmPais.Caption = ProcuraPais(LoccdPais)
			
			
			' Of the two pieces read after ProcuraUF, only the second is kept. It is the text
			' appended after the country name.
			glbItemSelect = ProcuraUF(LoccdPais, LoccdUF)
			glbSQL = supRetiraRetorno
			glbSQL = supRetiraRetorno
			lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
			supVoltaCampo(MskCdBairro)
		Else
			supVoltaCampo(mskcdMunicipio)
		End If
		
		Screen6.MousePointer = 0
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' The D button jumps to tab 2, the grouped companies.
	''' </summary>
	Sub cmdD_Click()
		On Error GoTo L1
		
		TrocaTab(picTabs, 2)
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Puts focus on the main control of the tab just shown. Tab 2 also makes sure the
	''' grouped-company grid has at least one row when it is enabled.
	''' </summary>
	Sub picTabs_Click(ByRef PreviousTab As Short)
		On Error GoTo L1
		
		Select Case picTabs.Tab
			Case 0
				supVoltaCampo(cboTipoEmpresa)
			Case 1
				supVoltaCampo(trgFilial) 
			Case 2
				If tgrnrCampo.Enabled Then
					If UBound6(locTabelaCampo, 1) = 0 Then
						IncluiNovaLinhaCampo()
					End If
					
					supTGPosicionaUltimaLinha(tgrnrCampo)
					supVoltaCampo(tgrnrCampo)
				End If
			Case 3
				supTGPosicionaUltimaLinha(tgrSalario)
				supVoltaCampo(tgrSalario)
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Validates everything, then replaces the CAGED tables inside one transaction. On success and
	''' on rollback alike, the form is cleared and closed at L0.
	''' </summary>
	Sub sbbButtonBar_Grava()
		On Error GoTo L1
		
		' Switching to tab 0 first means the required-field checks below run with the company tab
		' showing.
		cmdL_click()
		' For type 0 the declarant fields are checked for content, and then the save is refused
		' with a message. Nothing is written for this type.
		If cboTipoEmpresa.ListIndex = 0 Then
			If Not supCampoPreenchido(txtNmEmpresa) Then Exit Sub
			If Not supCampoPreenchido(cboTpIdentificacaoCGC) Then Exit Sub
			
			If Not supCampoPreenchido(msknrInscricao) Then Exit Sub
			If Not supCampoPreenchido(txtdsEndereco) Then Exit Sub
			If Not supCampoPreenchido(msknrEndereco) Then Exit Sub
			If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
			If Not supCampoPreenchido(MskCdBairro) Then Exit Sub
			If Not supCampoPreenchido(mskCdCep) Then Exit Sub
			If Not supCampoPreenchido(txtNrDDD) Then Exit Sub
			If Not supCampoPreenchido(txtNrFone) Then Exit Sub
			supSMsgBox("Processo de Birô não disponível!", 48)
			Exit Sub
		End If
		
		
		
		' Each branch row must carry all three indicators. The first missing one shows a message
		' and opens the branch tab.
		For locContador = 1 To UBound6(locFilial, 1)
			If locFilial(locContador).campo3 = "" Then
				supSMsgBox("Falta Indicador de 1a. Declaração!", 48)
				cmdI_click()
				Exit Sub
			End If
			If locFilial(locContador).campo4 = "" Then
				supSMsgBox("Falta Indicador de Mudança de endereço!", 48)
				cmdI_click()
				Exit Sub
			End If
			If locFilial(locContador).campo5 = "" Then
				supSMsgBox("Falta Indicador de Enc. Atividade!", 48)
				cmdI_click()
				Exit Sub
			End If
		Next 
		' Only type 1 keeps grouped companies. For other types the list is emptied, so the
		' grouping block below releases every previously grouped company.
		If cboTipoEmpresa.ListIndex <> 1 Then 'Se não for Empresa Agrupada zera o vetor...
			ReDim locTabelaCampo(0)
			locCdEmpresaAgrupadora = 0
			tgrnrCampo.Rows = 0
			tgrnrCampo.Refresh(0)
		End If
		
		' Rows with an item code need "+" or "-" and "M" or "I" (case-insensitive). The first bad
		' cell is selected on the pay-item tab.
		For x = 1 To UBound6(LocSalario, 1)
			If LocSalario(x).campo1 <> "" Then
				If LocSalario(x).campo3 = "+" Or LocSalario(x).campo3 = "-" Then
				Else
					supSMsgBox("Indique a operação(+/-).", 48)
					tgrSalario.RowIndex = x
					tgrSalario.ColumnIndex = 3
					cmdP_click()
					supVoltaCampo(tgrSalario)
					Exit Sub
				End If
				If UCase(LocSalario(x).campo4) = "M" Or UCase(LocSalario(x).campo4) = "I" Then
				Else
					supSMsgBox("Indique se valor integral ou mensal.", 48)
					tgrSalario.RowIndex = x
					tgrSalario.ColumnIndex = 4
					cmdP_click()
					supVoltaCampo(tgrSalario)
					Exit Sub
				End If
			End If
		Next 
		' The user's permission for the Grava action is checked before any write.
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
		
		supBeginTrans()
		
		' InstalacaoCaged is rebuilt from scratch: all rows are deleted and one row per branch is
		' inserted, with tpEmpresa set to the combo index.
		glbSQL = "delete from InstalacaoCaged"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			supRollback()
			GoTo L0
		End If
		If UBound6(locFilial, 1) > 0 Then
			
			For locContador = 1 To UBound6(locFilial, 1)
				' A row without a positive code, such as the "Única" placeholder whose campo1 is
				' "", is stored with CdFilial 0. Only the first character of each indicator is
				' kept, for example "Não" becomes "N".
				If Val(locFilial(locContador).campo1) > 0 Then
					glbSQL = "insert into InstalacaoCaged (CdFilial,InPrimeiraDeclaracao,"
					glbSQL = glbSQL & "InMudancaEndereco,InFimAtividade, tpEmpresa) Values ("
					glbSQL = glbSQL & "'" & Val(locFilial(locContador).campo1) & "',"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo3, 1, 1) & "',"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo4, 1, 1) & "',"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo5, 1, 1) & "',"
					glbSQL = glbSQL & cboTipoEmpresa.ListIndex & ")"
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						supRollback()
						GoTo L0
					End If
				Else
					glbSQL = "insert into InstalacaoCaged (CdFilial,InPrimeiraDeclaracao,"
					glbSQL = glbSQL & "InMudancaEndereco,InFimAtividade, tpEmpresa) "
					glbSQL = glbSQL & "Values ( 0,"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo3, 1, 1) & "',"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo4, 1, 1) & "',"
					glbSQL = glbSQL & "'" & Mid(locFilial(locContador).campo5, 1, 1) & "',"
					glbSQL = glbSQL & cboTipoEmpresa.ListIndex & ")"
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						supRollback()
						GoTo L0
					End If
				End If
			Next 
		End If
		' InstalacaoBiro always holds a single row, rewritten from the declarant fields.
		glbSQL = "delete from InstalacaoBiro"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			supRollback()
			GoTo L0
		End If
		' StatusLog stays 0 through the rest of this sub, so the log entry below is tagged INC.
		StatusLog = 0
		
		glbSQL = "INSERT INTO InstalacaoBiro ("
		glbSQL = glbSQL & "nmEmpresa, "
		glbSQL = glbSQL & "nrConvenio, "
		glbSQL = glbSQL & "TpIdentificacaoCGC, "
		glbSQL = glbSQL & "NrInscricao, "
		glbSQL = glbSQL & "DsEndereco, "
		glbSQL = glbSQL & "NrEndereco, "
		
		glbSQL = glbSQL & "cdPais, "
		glbSQL = glbSQL & "cdUF, "
		glbSQL = glbSQL & "CdMunicipio, "
		
		glbSQL = glbSQL & "CdBairro, "
		glbSQL = glbSQL & "CdCep, "
		
		glbSQL = glbSQL & "NrDDD, "
		glbSQL = glbSQL & "nrTelefone, "
		
		glbSQL = glbSQL & "InPrimeiraDeclaracao, "
		glbSQL = glbSQL & "InMudancaEndereco, "
		glbSQL = glbSQL & "InFimAtividade) "
		
		glbSQL = glbSQL & "VALUES ("
		' Text values are wrapped in double quotes after supDuplicaAspas, and numeric masks go
		' through supConverteNumeroFormatoAmericano.
		glbSQL = glbSQL & """" & supDuplicaAspas(txtNmEmpresa.Text) & """"
		glbSQL = glbSQL & ", " & CStr(Val(msknrConvenio.Text))
		glbSQL = glbSQL & ", " & cboTpIdentificacaoCGC.ListIndex
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(msknrInscricao.Text)
		glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsEndereco.Text) & """"
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(msknrEndereco.Text)
		
		glbSQL = glbSQL & ", " & LoccdPais
		glbSQL = glbSQL & ", " & LoccdUF
		glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(LoccdCidade)
		glbSQL = glbSQL & ", " & Val(MskCdBairro.Text)
		glbSQL = glbSQL & ", " & Val(mskCdCep.Text)
		' Empty area code and phone are stored as a single space.
		glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(txtNrDDD.Text = "", " ", txtNrDDD.Text)) & """"
		
		
		glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(txtNrFone.Text = "", " ", txtNrFone.Text)) & """"
		
		
		' Only with exactly one branch row are its indicators copied to InstalacaoBiro. With
		' several rows, three blanks are written.
		If UBound6(locFilial, 1) = 1 Then
			glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locFilial(1).campo3, 1, 1)) & """"
			glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locFilial(1).campo4, 1, 1)) & """"
			glbSQL = glbSQL & ", """ & supDuplicaAspas(Mid(locFilial(1).campo5, 1, 1)) & """"
		Else
			glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
			glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
			glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
		End If
		glbSQL = glbSQL & ")"
		' The result of this insert is not tested, so the transaction goes on either way.
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
		End If
		
		' Grouping writes happen only when this company is not itself grouped under another one.
		If locCdEmpresaAgrupadora = 0 Then
			
			' Clears this company's own grouper reference. The UPDATE result is not tested.
			glbSQL = "UPDATE EmpresaAgrupadoraCaged SET "
			glbSQL = glbSQL & "cdEmpresaAgrupadora = 0"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			End If
			
			
			' First pass: every company grouped at load time gets a single EmpresaAgrupadoraCaged
			' row with 0 in its own database. This runs before the second pass so that companies
			' still listed end up marked again.
			For x = 1 To UBound6(locTabelaCampoSalvo, 1)
				If locTabelaCampoSalvo(x).campo1 = "" Then Exit For
				locCdEmpresa = Val(locTabelaCampoSalvo(x).campo1)
				
				AbreBanco()
				
				glbSQL = "delete from EmpresaAgrupadoraCaged"
				If supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
				glbSQL = "INSERT INTO EmpresaAgrupadoraCaged "
				glbSQL = glbSQL & "(cdEmpresaAgrupadora) VALUES(0)"
				If supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
				
				
				' The connection that AbreBanco opened for this company is closed before the next
				' company is opened.
				If glbPlataforma <> 1 Then
					LocDataBaseEmpresaDestinoODBC.Close()
				Else
					LocDataBaseEmpresaDestino.Close()
				End If
			Next 
			
			' Second pass: every company now in the grid gets glbCdEmpresa as its grouper. For
			' example, companies 5 and 8 loaded and 8 and 9 now listed: 5 and 8 are set to 0, then
			' 8 and 9 are set to the current company.
			For x = 1 To UBound6(locTabelaCampo, 1)
				If locTabelaCampo(x).campo1 = "" Then Exit For
				
				locCdEmpresa = Val(locTabelaCampo(x).campo1)
				
				AbreBanco()
				
				glbSQL = "delete from EmpresaAgrupadoraCaged"
				If supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
				
				glbSQL = "INSERT INTO EmpresaAgrupadoraCaged "
				glbSQL = glbSQL & "(cdEmpresaAgrupadora) VALUES(" & glbCdEmpresa & ")"
				If supCreateRecordset(glbSQL, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
				
				
				If glbPlataforma <> 1 Then
					LocDataBaseEmpresaDestinoODBC.Close()
				Else
					LocDataBaseEmpresaDestino.Close()
				End If
			Next 
			
			' This company's own EmpresaAgrupadaCaged list is replaced by the codes in the grid.
			glbSQL = "Delete from EmpresaAgrupadaCaged"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
				supRollback()
				GoTo L0
			End If
			
			For x = 1 To UBound6(locTabelaCampo, 1)
				If locTabelaCampo(x).campo1 = "" Then Exit For
				
				glbSQL = "INSERT INTO EmpresaAgrupadaCaged ("
				glbSQL = glbSQL & "CdEmpresa)"
				glbSQL = glbSQL & "VALUES ("
				glbSQL = glbSQL & Val(locTabelaCampo(x).campo1) & ")"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
			Next 
		End If
		glbSQL = ""
		' CagedVerbas is rebuilt with type 1 rows only. Rows with a blank code, such as the
		' trailing input row, are skipped.
		glbSQL = "DELETE from CagedVerbas"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
			supRollback()
			GoTo L0
		End If
		
		For x = 1 To UBound6(LocSalario, 1)
			If LocSalario(x).campo1 <> "" Then
				glbSQL = "INSERT INTO CagedVerbas ("
				glbSQL = glbSQL & "cdTipo, "
				glbSQL = glbSQL & "CdVerba, "
				glbSQL = glbSQL & "InOperacao, "
				glbSQL = glbSQL & "InValor) VALUES ("
				
				glbSQL = glbSQL & "1, "
				glbSQL = glbSQL & Val(LocSalario(x).campo1) & ", "
				glbSQL = glbSQL & """" & supDuplicaAspas(LocSalario(x).campo3) & """" & ", "
				glbSQL = glbSQL & """" & supDuplicaAspas(UCase(LocSalario(x).campo4)) & """" & ")"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					supRollback()
					GoTo L0
				End If
			End If
		Next 
		
		' Commits all the deletes and inserts above, including the writes sent to the other
		' companies' databases.
		supCommitTrans()
		
		supLogAtualizacao(sbbButtonBar.Menu, IIf(StatusLog = 0, "INC", "ALT") & " INSTALACAOCAGED-TipoEmpresa:" & cboTipoEmpresa.Text)
' Reached on success and after every rollback: the form is cleared, Grava is disabled and the form
' is closed.
L0: 
		Screen6.MousePointer = 0
		supLimpaForm(Form)
		sbbButtonBar.Buttons.Item("Grava").Enabled = False
		supFechaForm()
		
		Exit Sub
		
L1: 
		Screen6.MousePointer = 0
		
		
		' supVerificaErro decides the recovery. A result of 1 retries the failing statement, and 2
		' clears the form.
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
				supLimpaForm(Form)
		End Select
	End Sub
	
	Sub cmdI_click()
		On Error GoTo L1
		
		TrocaTab(picTabs, 1)
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' The L button jumps to tab 0, the company data.
	''' </summary>
	Sub cmdL_click()
		On Error GoTo L1
		
		TrocaTab(picTabs, 0)
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Clears the fields and leaves one default branch row. The grouped list is reset only when
	''' this company is not locked under another grouper.
	''' </summary>
	Sub sbbButtonBar_Limpa()
		On Error GoTo L1
		
		Limpa_form()
		locIndex = 0
		ReDim locFilial(0)
		
		IncluiNovaLinha()
		If locCdEmpresaAgrupadora = 0 Then
			lblmsgAgrupada.Caption = ""
			ReDim locTabelaCampo(0)
			IncluiNovaLinhaCampo()
			tgrnrCampo.Enabled = False
		End If
		
		
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' The P button jumps to tab 3, the pay items.
	''' </summary>
	Sub cmdP_click()
		On Error GoTo L1
		
		TrocaTab(picTabs, 3)
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Checks that company locCdEmpresa exists in the RolEmpresas list of glbDatabase. If so,
	''' ConfereInstalacaoEmpresas runs the compatibility checks on its database. locErroAcesso holds
	''' the outcome.
	''' </summary>
	Private Sub ConfereEmpresa()
		
		Dim Rst As DAORecordset
		
		If supCreateRecordset("select * from RolEmpresas where CdEmpresa =" & locCdEmpresa, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) Then Exit Sub
		locErroAcesso = 0
		If Rst.EOF Then
			supSMsgBox("Empresa não cadastrada!", MsgBoxStyle.Exclamation)
			Rst.Close()
			locErroAcesso = -1
		Else
			ConfereInstalacaoEmpresas()
		End If
		
		Screen6.MousePointer = 0
		
		Rst.Close()
	End Sub
	
	''' <summary>
	''' Opens company locCdEmpresa and rejects it for grouping when any check fails. The checks are:
	''' the company folder is missing, its VersaoBanco differs from the fixed number, its
	''' Empresa.dtFolha differs from glbDtRef, it has no InstalacaoCaged row of type 1, or it is
	''' already grouped by a company other than glbCdEmpresa.
	''' </summary>
	Private Sub ConfereInstalacaoEmpresas()
		
		
		Dim rst As DAORecordset
		
		AbreBanco()
		
		' Error 3044 left by AbreBanco is treated as the company folder not being found.
		If Err.Number = 3044 Then
			supSMsgBox("Empresa nao encontrada no diretorio!", 48)
			locErroAcesso = -1
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		Err.Number = 0
		' From here on, errors do not jump to a handler, so each check relies on the values it
		' reads.
		On Error Resume Next
		
		
		' RetornaVersao returns -1 when the version cannot be read, which also fails this
		' comparison.
		If RetornaVersao() <> 5220100 Then
			supSMsgBox("Versão do sistema nas empresas devem ser iguais!", 48)
			locErroAcesso = -1
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		If supCreateRecordset("Empresa", 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then Exit Sub
		If rst.Fields("dtFolha").Value <> glbDtRef Then
			supSMsgBox("As Empresas devem estar na mesma Data de Competência!", 48)
			rst.Close()
			locErroAcesso = -1
			Screen6.MousePointer = 0
			Exit Sub
		End If
		rst.Close()
		
		' A failed query or an empty result both mean the target company is not configured as
		' tpEmpresa 1.
		glbSQL = "SELECT * FROM InstalacaoCaged where tpEmpresa = 1"
		If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
			supSMsgBox("Instalação do CAGED nas empresas deve ser tipo empresa única!", 48)
			rst.Close()
			locErroAcesso = -1
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		If glbSnapShot.EOF Then
			supSMsgBox("Instalação do CAGED nas empresas deve ser tipo empresa única!", 48)
			rst.Close()
			locErroAcesso = -1
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		glbSQL = "SELECT * FROM EmpresaAgrupadoraCaged"
		If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rst) Then
		End If
		If Not rst.EOF Then
			' A grouper value of 0 or equal to the current company is accepted, so a company can
			' be regrouped under the same grouper.
			If rst.Fields("cdEmpresaAgrupadora").Value <> 0 And rst.Fields("cdEmpresaAgrupadora").Value <> glbCdEmpresa Then
				supSMsgBox("Empresa já está agrupada pela empresa " & LTrim(rst.Fields("cdEmpresaAgrupadora").Value) & "!", 48)
				locErroAcesso = -1
				Screen6.MousePointer = 0
				Exit Sub
			End If
		End If
		rst.Close()
		
		Screen6.MousePointer = 0
	End Sub
	
	''' <summary>
	''' Schema update run over every company in RolEmpresas, with errors ignored. It adds tpEmpresa
	''' to InstalacaoCaged, creates EmpresaAgrupadaCaged with its primary key, and creates
	''' EmpresaAgrupadoraCaged. The current company uses glbDataBaseEmpresa and the others are
	''' opened through AbreBanco.
	''' </summary>
	Private Sub Criatabela()
		
		Dim RstEmpresa As DAORecordset
		
		On Error Resume Next
		If supCreateRecordset("select * from RolEmpresas ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RstEmpresa) Then Exit Sub
		Do While Not RstEmpresa.EOF
			locCdEmpresa = RstEmpresa.Fields("cdEmpresa").Value
			Err.Number = 0
			' Only companies other than the current one need their database opened. The current
			' one is already open.
			If glbCdEmpresa <> locCdEmpresa Then
				AbreBanco()
			End If
			
			
			' When opening the company failed, it is skipped and the loop moves on.
			If Err.Number > 0 Then
				
			Else
				glbSQL = "ALTER TABLE InstalacaoCaged ADD tpEmpresa SMALLINT NOT NULL DEFAULT 0"
				If glbCdEmpresa <> locCdEmpresa Then
					If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				Else
					If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
					End If
				End If
				' Err.Number 0 after ALTER TABLE means the column was just added, so existing rows
				' get a tpEmpresa value. tpEmpresa becomes 2 when the first row has a positive
				' cdFilial and 1 otherwise. A blank row is inserted when the table is empty.
				If Err.Number = 0 Then
					Dim InstalacaoCaged As Short
					InstalacaoCaged = 1
					Dim gravaPesagem As Short
					gravaPesagem = 0
					glbSQL = "select * from InstalacaoCaged "
					If glbCdEmpresa <> locCdEmpresa Then
						If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
							GoTo L2
						End If
						If glbSnapShot.EOF Then
						Else
							gravaPesagem = -1
							If Val(glbSnapShot.Fields("cdFilial").Value) > 0 Then
								InstalacaoCaged = 2
							End If
						End If
						glbSnapShot.Close()
					Else
						If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
							GoTo L2
						End If
						If glbSnapShot.EOF Then
						Else
							gravaPesagem = -1
							If Val(glbSnapShot.Fields("cdFilial").Value) > 0 Then
								InstalacaoCaged = 2
							End If
						End If
						glbSnapShot.Close()
					End If
L2: 
					If InstalacaoCaged = 2 Then
						If gravaPesagem = -1 Then
							glbSQL = "update InstalacaoCaged set tpEmpresa = 2"
						Else
							glbSQL = "insert into InstalacaoCaged (CdFilial,InPrimeiraDeclaracao,"
							glbSQL = glbSQL & "InMudancaEndereco,InFimAtividade, tpEmpresa) "
							glbSQL = glbSQL & "Values ( 0, ' ', ' ', ' ', 2)"
						End If
					ElseIf InstalacaoCaged = 1 Then 
						If gravaPesagem = -1 Then
							glbSQL = "update InstalacaoCaged set tpEmpresa = 1"
						Else
							glbSQL = "insert into InstalacaoCaged (CdFilial,InPrimeiraDeclaracao,"
							glbSQL = glbSQL & "InMudancaEndereco,InFimAtividade, tpEmpresa) "
							glbSQL = glbSQL & "Values ( 0, ' ', ' ', ' ', 1)"
						End If
					Else
						If gravaPesagem = -1 Then
							glbSQL = "update InstalacaoCaged set tpEmpresa = 0"
						Else
							glbSQL = "insert into InstalacaoCaged (CdFilial,InPrimeiraDeclaracao,"
							glbSQL = glbSQL & "InMudancaEndereco,InFimAtividade, tpEmpresa) "
							glbSQL = glbSQL & "Values ( 0, ' ', ' ', ' ', 0)"
						End If
					End If
					If glbCdEmpresa <> locCdEmpresa Then
						If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
							
						End If
					Else
						If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
							
						End If
					End If
				End If
				
				' Creating the grouping tables also goes through the error-ignoring path, so a
				' company that already has them just continues.
				glbSQL = "CREATE TABLE EmpresaAgrupadaCaged ("
				glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL)"
				If glbCdEmpresa <> locCdEmpresa Then
					If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				Else
					If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				End If
				
				glbSQL = "ALTER TABLE EmpresaAgrupadaCaged WITH NOCHECK ADD"
				glbSQL = glbSQL & " CONSTRAINT PK_EmpresaAgrupadaCaged PRIMARY KEY CLUSTERED"
				glbSQL = glbSQL & "(cdEmpresa)"
				glbSQL = glbSQL & " ON [PRIMARY]"
				If glbCdEmpresa <> locCdEmpresa Then
					If supCreateRecordset(glbSQL, 640, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				Else
					If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				End If
				
				
				glbSQL = "CREATE TABLE EmpresaAgrupadoraCaged ("
				glbSQL = glbSQL & "cdEmpresaAgrupadora SMALLINT NOT NULL)"
				If glbCdEmpresa <> locCdEmpresa Then
					If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				Else
					If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
						
					End If
				End If
				
				' Unless the last CREATE TABLE raised error 3010, EmpresaAgrupadoraCaged is
				' updated to 0.
				If Err.Number = 3010 Then
				Else
					glbSQL = "UPDATE EmpresaAgrupadoraCaged SET "
					glbSQL = glbSQL & "cdEmpresaAgrupadora = 0"
					
					If glbCdEmpresa <> locCdEmpresa Then
						If supCreateRecordset(glbSQL, 128, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
							
						End If
					Else
						If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
							
						End If
					End If
				End If
				
				
				
				' Only the connection opened for another company is closed. The current company's
				' database stays open.
				If glbCdEmpresa <> locCdEmpresa Then
					If glbPlataforma <> 1 Then
						LocDataBaseEmpresaDestinoODBC.Close()
					Else
						LocDataBaseEmpresaDestino.Close()
					End If
				End If
			End If
			
			
			RstEmpresa.MoveNext()
		Loop 
		
		RstEmpresa.Close()
	End Sub
	
	''' <summary>
	''' Removes the selected branch row by shifting the rows below it up one place and shrinking the
	''' array. For example, with rows 1 to 3 and row 2 selected, row 3 is copied into 2 and the
	''' array ends at 2. If no row is left, a default row is added back.
	''' </summary>
	Private Sub excluilinha()
		
		If trgFilial.RowIndex > 0 Then
			For locContador = trgFilial.RowIndex + 1 To trgFilial.Rows
				locFilial(locContador - 1).campo1 = locFilial(locContador).campo1
				locFilial(locContador - 1).campo2 = locFilial(locContador).campo2
				locFilial(locContador - 1).campo3 = locFilial(locContador).campo3
				locFilial(locContador - 1).campo4 = locFilial(locContador).campo4
				locFilial(locContador - 1).campo5 = locFilial(locContador).campo5
			Next 
			ReDim Preserve locFilial(UBound6(locFilial, 1) - 1)
			If UBound6(locFilial, 1) = 0 Then
				IncluiNovaLinha()
			Else
				trgFilial.Rows = UBound6(locFilial, 1)
				trgFilial.Refresh(0)
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Removes the selected grouped-company row the same way as excluilinha. If the list empties,
	''' one blank input row is restored.
	''' </summary>
	Private Sub ExcluiLinhaCampo()
		If tgrnrCampo.RowIndex > 0 Then
			For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
				locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
				locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
				locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
			Next 
			ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) - 1)
			If UBound6(locTabelaCampo, 1) = 0 Then
				IncluiNovaLinhaCampo()
			Else
				tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
				tgrnrCampo.Refresh(0)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Removes the selected pay-item row by shifting the rows below it up. It is also called from
	''' tgrSalario_CellValidate when a code is cleared.
	''' </summary>
	Private Sub excluilinhaVerba()
		If tgrSalario.RowIndex > 0 Then
			
			For x = tgrSalario.RowIndex + 1 To tgrSalario.Rows
				LocSalario(x - 1).campo1 = LocSalario(x).campo1
				LocSalario(x - 1).campo2 = LocSalario(x).campo2
				LocSalario(x - 1).campo3 = LocSalario(x).campo3
				LocSalario(x - 1).campo4 = LocSalario(x).campo4
			Next 
			
			ReDim Preserve LocSalario(UBound6(LocSalario, 1) - 1)
			If UBound6(LocSalario, 1) = 0 Then
				IncluiNovaLinhaVerba()
			Else
				tgrSalario.Rows = UBound6(LocSalario, 1)
				tgrSalario.Refresh(0)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Prepares the controls, the tab captions and the combo lists, opens InstalacaoBiro, and then
	''' loads the saved settings. snpInstalacaoBiro must be open before MostraDados runs, because
	''' MostraDados reads from it.
	''' </summary>
	Sub Form_Load()
		On Error GoTo L1
		
		Screen6.MousePointer = 11
		
		ajustaPropriedadesPadrao(Form)
		
		If supAmbienteDesktop() Then
			CObj(picParametrosGeral).BorderStyle = 0
			CObj(picParametrosEmpresa).BorderStyle = 0
			CObj(picPessoal).BorderStyle = 0
			
			CObj(picParametrosEmpresa).BackColor = System.Drawing.SystemColors.Control
			CObj(picParametrosGeral).BackColor = System.Drawing.SystemColors.Control
			CObj(panPagina2).BackColor = System.Drawing.SystemColors.Control
			CObj(picPessoal).BackColor = System.Drawing.SystemColors.Control
		End If
		
		' The tab captions sit at indexes 1 to 4, in the same order as the TrocaTab numbers 0 to
		' 3.
		ReDim locTabItens(4)
		locTabItens(1) = "E&mpresa"
		locTabItens(2) = "F&ilial"
		locTabItens(3) = "Empresas Agrupa&das"
		locTabItens(4) = "&Verbas"
		picParametrosGeral.Visible = True
		picParametrosEmpresa.Visible = True
		panPagina2.Visible = True
		picPessoal.Visible = True
		
		' The insertion order sets the ListIndex values used throughout: 0 "Birô", 1 "Única", 2
		' "Matriz".
		cboTipoEmpresa.AddItem("Birô", -1)
		cboTipoEmpresa.AddItem("Única", -1)
		cboTipoEmpresa.AddItem("Matriz", -1)
		
		cboTpIdentificacaoCGC.AddItem("CGC", -1)
		cboTpIdentificacaoCGC.AddItem("INSS", -1)
		
		' Column 1 of both grids gets a lookup button, handled by the ButtonClick subs.
		tgrnrCampo.Column(1).HelpButton = True
		tgrSalario.Column(1).HelpButton = True
		
		' If InstalacaoBiro cannot be opened, loading stops before any data is shown.
		If supCreateRecordset("InstalacaoBiro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoBiro) Then Exit Sub
		
		sbbButtonBar.Buttons.Item("Grava").Enabled = True
		
		Limpa_form()
		MostraDados()
		
		
		Screen6.MousePointer = 0
		
		Exit Sub
		
L1: 
		
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Errors are ignored while closing, because MostraDados already closes snpInstalacaoCaged.
	''' </summary>
	Sub Form_Unload(ByRef Cancel As Short)
		
		
		On Error Resume Next
		snpInstalacaoCaged.Close()
		snpInstalacaoBiro.Close()
	End Sub
	
	''' <summary>
	''' Appends a branch row with no code, name "Única" and all indicators "Não", then resizes the
	''' grid to the new count.
	''' </summary>
	Private Sub IncluiNovaLinha()
		ReDim Preserve locFilial(UBound6(locFilial, 1) + 1)
		locFilial(UBound6(locFilial, 1)).campo2 = "Única"
		locFilial(UBound6(locFilial, 1)).campo3 = "Não"
		locFilial(UBound6(locFilial, 1)).campo4 = "Não"
		locFilial(UBound6(locFilial, 1)).campo5 = "Não"
		
		
		trgFilial.Rows = UBound6(locFilial, 1)
		trgFilial.Refresh(0)
		
	End Sub
	''' <summary>
	''' Appends an empty grouped-company row and resizes the grid.
	''' </summary>
	Private Sub IncluiNovaLinhaCampo()
		ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
		tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
		tgrnrCampo.Refresh(0)
	End Sub
	''' <summary>
	''' Appends an empty pay-item row and resizes the grid.
	''' </summary>
	Private Sub IncluiNovaLinhaVerba()
		ReDim Preserve LocSalario(UBound6(LocSalario, 1) + 1)
		tgrSalario.Rows = UBound6(LocSalario, 1)
		tgrSalario.Refresh(0)
	End Sub
	
	''' <summary>
	''' Returns naEmpresa for a code from RolEmpresas in the company database, or "" when the code
	''' is not listed. CellValidate uses an empty result to reject unknown companies.
	''' </summary>
	Private Function LeituraEmpresas(ByVal PEmpresa As Object) As String
		
		
		If supCreateRecordset("Select * from RolEmpresas where cdEmpresa =" & PEmpresa, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
		If Not glbSnapShot.EOF Then
			LeituraEmpresas = glbSnapShot.Fields("naEmpresa").Value
		Else
			LeituraEmpresas = ""
		End If
		glbSnapShot.Close()
		
	End Function
	
	''' <summary>
	''' Resets the declarant fields to placeholders: a space for text, "0" for masks, and zero
	''' location codes. It also empties the pay-item list. Branch and grouped-company arrays are
	''' left untouched.
	''' </summary>
	Private Sub Limpa_form()
		On Error GoTo L1
		
		MskCdBairro.Clear()
		mskcdMunicipio.Description = ""
		lblNmPais.Caption = ""
		cboTipoEmpresa.ListIndex = -1
		txtNmEmpresa.Text = " "
		cboTpIdentificacaoCGC.ListIndex = -1
		msknrInscricao.Text = "0"
		txtdsEndereco.Text = " "
		msknrEndereco.Text = "0"
		mskcdMunicipio.Text = "0"
		MskCdBairro.Text = "0"
		mskCdCep.Text = "0"
		LoccdPais = 0
		LoccdUF = 0
		LoccdCidade = 0
		txtNrDDD.Text = " "
		txtNrFone.Text = " "
		
		ReDim LocSalario(0)
		tgrSalario.Rows = 0
		tgrSalario.Refresh(0)
		picTabs.Enabled = True
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Loads the saved settings into the controls and arrays. The type comes from InstalacaoCaged.
	''' The branch rows come from InstalacaoCaged or InstalacaoBiro, falling back to the Filial
	''' table. The grouped companies come from EmpresaAgrupadaCaged, unless this company is itself
	''' grouped elsewhere. The pay items come from CagedVerbas.
	''' </summary>
	Private Sub MostraDados()
		
		Dim RstCompl As DAORecordset
		
		ReDim locFilial(0)
		
		glbSQL = "Select * from InstalacaoCaged order by cdFilial"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpInstalacaoCaged) Then Exit Sub
		glbSQL = "Select * from Filial order by cdFilial"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, RstCompl) Then Exit Sub
		
		' With no InstalacaoCaged row, no type is selected, unless the InstalacaoBiro branch below
		' sets type 1.
		cboTipoEmpresa.ListIndex = -1
		If Not snpInstalacaoCaged.EOF Then
			cboTipoEmpresa.ListIndex = snpInstalacaoCaged.Fields("TpEmpresa").Value
		End If
		
		If Not snpInstalacaoBiro.EOF Then
			' A declarant row without any InstalacaoCaged row is read as type 1. Its indicators
			' fill the single placeholder branch.
			If snpInstalacaoCaged.EOF Then
				cboTipoEmpresa.ListIndex = 1
				IncluiNovaLinha()
				locFilial(1).campo2 = "Única"
				locFilial(1).campo3 = snpInstalacaoBiro.Fields("InPrimeiraDeclaracao").Value
				locFilial(1).campo4 = snpInstalacaoBiro.Fields("InMudancaEndereco").Value
				locFilial(1).campo5 = snpInstalacaoBiro.Fields("InFimAtividade").Value
			ElseIf cboTipoEmpresa.ListIndex = 1 Then 
				IncluiNovaLinha()
				locFilial(1).campo2 = "Única"
				locFilial(1).campo3 = snpInstalacaoBiro.Fields("InPrimeiraDeclaracao").Value
				locFilial(1).campo4 = snpInstalacaoBiro.Fields("InMudancaEndereco").Value
				locFilial(1).campo5 = snpInstalacaoBiro.Fields("InFimAtividade").Value
			Else
				' For types 0 and 2, saved branch rows are loaded only when the first has a
				' positive code. A single row saved with CdFilial 0 leaves the list empty for the
				' Filial fallback below.
				snpInstalacaoCaged.MoveLast(0)
				snpInstalacaoCaged.MoveFirst()
				If snpInstalacaoCaged.Fields("cdFilial").Value > 0 Then
					ReDim Preserve locFilial(snpInstalacaoCaged.RecordCount)
					For locContador = 1 To snpInstalacaoCaged.RecordCount
						locFilial(locContador).campo1 = snpInstalacaoCaged.Fields("cdFilial").Value
						locFilial(locContador).campo2 = LeituraFilial(snpInstalacaoCaged.Fields("cdFilial").Value)
						locFilial(locContador).campo3 = snpInstalacaoCaged.Fields("InPrimeiraDeclaracao").Value
						locFilial(locContador).campo4 = snpInstalacaoCaged.Fields("InMudancaEndereco").Value
						locFilial(locContador).campo5 = snpInstalacaoCaged.Fields("InFimAtividade").Value
						snpInstalacaoCaged.MoveNext()
					Next 
					snpInstalacaoCaged.MoveFirst()
				End If
			End If
			' The declarant fields are filled even for types 1 and 2, where they are hidden
			' further down.
			txtNmEmpresa.Text = snpInstalacaoBiro.Fields("nmEmpresa").Value
			msknrConvenio.Text = snpInstalacaoBiro.Fields("nrConvenio").Value
			
			cboTpIdentificacaoCGC.ListIndex = snpInstalacaoBiro.Fields("TpIdentificacaoCGC").Value
			If cboTpIdentificacaoCGC.ListIndex = 0 Then
				msknrInscricao.ThousandDelimiter = False
				msknrInscricao.Mask = "00.000.000/0000-00"
			ElseIf cboTpIdentificacaoCGC.ListIndex = 3 Then 
				msknrInscricao.ThousandDelimiter = False
				msknrInscricao.Mask = "000.000.000-00"
			Else
				msknrInscricao.Mask = "00000000000000"
			End If
			
			msknrInscricao.Text = snpInstalacaoBiro.Fields("nrInscricao").Value
			
			txtdsEndereco.Text = snpInstalacaoBiro.Fields("DsEndereco").Value
			msknrEndereco.Text = snpInstalacaoBiro.Fields("NrEndereco").Value
			
			mskcdMunicipio.Text = snpInstalacaoBiro.Fields("cdMunicipio").Value
			
			mskcdMunicipio.Description = ProcuraMunicipio(snpInstalacaoBiro.Fields("cdPais").Value, snpInstalacaoBiro.Fields("cdUF").Value, snpInstalacaoBiro.Fields("cdMunicipio").Value)
			LoccdPais = snpInstalacaoBiro.Fields("cdPais").Value
			LoccdUF = snpInstalacaoBiro.Fields("cdUF").Value
			LoccdCidade = snpInstalacaoBiro.Fields("cdMunicipio").Value
			lblNmPais.Caption = ProcuraPais(LoccdPais)
			
			glbItemSelect = ProcuraUF(LoccdPais, LoccdUF)
			glbSQL = supRetiraRetorno
			glbSQL = supRetiraRetorno
			' The separator is added only when a state text was returned. Otherwise a single space
			' follows the country name.
			lblNmPais.Caption = lblNmPais.Caption & IIf(glbSQL <> "", "  -  ", " ") & glbSQL
			
			glbItemSelect = ""
			' The field first receives the raw code and then the result of ProcuraBairro for the
			' stored location.
			MskCdBairro.Text = snpInstalacaoBiro.Fields("cdBairro").Value
			MskCdBairro.Text = ProcuraBairro(snpInstalacaoBiro.Fields("cdPais").Value, snpInstalacaoBiro.Fields("cdUF").Value, snpInstalacaoBiro.Fields("cdMunicipio").Value, snpInstalacaoBiro.Fields("cdBairro").Value)
			
			txtNrDDD.Text = snpInstalacaoBiro.Fields("NrDDD").Value
			txtNrFone.Text = snpInstalacaoBiro.Fields("nrTelefone").Value
			mskCdCep.Text = snpInstalacaoBiro.Fields("cdCep").Value
			
		End If
		
		' Types 1 and 2 with no loaded rows list every branch from Filial with "Não" indicators. A
		' single default row is added if the list is still empty.
		If cboTipoEmpresa.ListIndex = 1 Or cboTipoEmpresa.ListIndex = 2 Then
			
			If UBound6(locFilial, 1) = 0 Then
				If Not RstCompl.EOF Then
					RstCompl.MoveLast(0)
					RstCompl.MoveFirst()
					ReDim locFilial(RstCompl.RecordCount)
					For locContador = 1 To RstCompl.RecordCount
						locFilial(locContador).campo1 = RstCompl.Fields("cdFilial").Value
						locFilial(locContador).campo2 = LeituraFilial(RstCompl.Fields("cdFilial").Value)
						locFilial(locContador).campo3 = "Não"
						locFilial(locContador).campo4 = "Não"
						locFilial(locContador).campo5 = "Não"
						RstCompl.MoveNext()
					Next 
				End If
			End If
			
			If UBound6(locFilial, 1) = 0 Then
				IncluiNovaLinha()
			End If
			
		End If
		
		
		
		snpInstalacaoCaged.Close()
		' Recording the loaded index keeps the next cboTipoEmpresa_Leave from rebuilding the
		' screen when nothing changed.
		locIndex = cboTipoEmpresa.ListIndex
		If cboTipoEmpresa.ListIndex = 1 Or cboTipoEmpresa.ListIndex = 2 Then
			txtNmEmpresa.Enabled = False
			cboTpIdentificacaoCGC.Enabled = False
			msknrInscricao.Enabled = False
			txtdsEndereco.Enabled = False
			msknrEndereco.Enabled = False
			mskcdMunicipio.Enabled = False
			MskCdBairro.Enabled = False
			mskCdCep.Enabled = False
			txtNrDDD.Enabled = False
			txtNrFone.Enabled = False
			Label3.Visible = False
			Label9_000.Visible = False
			Label9_001.Visible = False
			Label6.Visible = False
			txtNmEmpresa.Visible = False
			cboTpIdentificacaoCGC.Visible = False
			msknrInscricao.Visible = False
			txtdsEndereco.Visible = False
			msknrEndereco.Visible = False
			mskcdMunicipio.Visible = False
			MskCdBairro.Visible = False
			mskCdCep.Visible = False
			txtNrDDD.Visible = False
			txtNrFone.Visible = False
			lblNmPais.Visible = False
		End If
		RstCompl.Close()
		trgFilial.Rows = UBound6(locFilial, 1)
		trgFilial.Refresh(0)
		
		' Both grouped lists start empty here, so the saved snapshot matches exactly what is read
		' below.
		ReDim locTabelaCampo(0)
		ReDim locTabelaCampoSalvo(0)
		locCdEmpresaAgrupadora = 0
		tgrnrCampo.Rows = 0
		tgrnrCampo.Clear()
		tgrnrCampo.Refresh(0)
		glbSQL = "Select * from EmpresaAgrupadoraCaged "
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub
		If Not glbSnapShot.EOF Then
			' A positive grouper other than the current company locks the screen. Grava is
			' disabled and the grouped grid cannot be edited. An empty table enables both.
			If Val(glbSnapShot.Fields("cdEmpresaAgrupadora").Value) > 0 Then
				If glbSnapShot.Fields("cdEmpresaAgrupadora").Value <> glbCdEmpresa Then
					locCdEmpresaAgrupadora = glbSnapShot.Fields("cdEmpresaAgrupadora").Value
					tgrnrCampo.Enabled = False
					sbbButtonBar.Buttons.Item("Grava").Enabled = False
				End If
			End If
		Else
			sbbButtonBar.Buttons.Item("Grava").Enabled = True
			tgrnrCampo.Enabled = True
		End If
		glbSnapShot.Close()
		
		If locCdEmpresaAgrupadora = 0 Then
			glbSQL = "Select * from EmpresaAgrupadaCaged "
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpEmpresaAgrupada) Then Exit Sub
			If Not snpEmpresaAgrupada.EOF Then
				lblmsgAgrupada.Caption = "Processo com empresas agrupadas"
				Do While Not snpEmpresaAgrupada.EOF
					ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
					locTabelaCampo(UBound6(locTabelaCampo, 1)).campo1 = snpEmpresaAgrupada.Fields("cdEmpresa").Value
					locTabelaCampo(UBound6(locTabelaCampo, 1)).campo2 = LeituraEmpresas(snpEmpresaAgrupada.Fields("cdEmpresa").Value)
					' Each loaded code is also copied to locTabelaCampoSalvo, which Grava uses to
					' release companies dropped from the list.
					ReDim Preserve locTabelaCampoSalvo(UBound6(locTabelaCampoSalvo, 1) + 1)
					locTabelaCampoSalvo(UBound6(locTabelaCampoSalvo, 1)).campo1 = snpEmpresaAgrupada.Fields("cdEmpresa").Value
					tgrnrCampo.Rows = UBound6(locTabelaCampo, 1)
					tgrnrCampo.RowIndex = UBound6(locTabelaCampo, 1)
					snpEmpresaAgrupada.MoveNext()
				Loop 
				tgrnrCampo.Refresh(0)
				' A blank row is added after the loaded companies for new input.
				IncluiNovaLinhaCampo()
				
				supTGPosicionaUltimaLinha(tgrnrCampo)
			Else
				IncluiNovaLinhaCampo()
			End If
			snpEmpresaAgrupada.Close()
			
		Else
			lblmsgAgrupada.Caption = "Processo bloqueado porque está agrupada na " & locCdEmpresaAgrupadora
		End If
		
		' As in Grava, only type 1 keeps grouped companies, so for any other type the list and the
		' message are discarded.
		If cboTipoEmpresa.ListIndex <> 1 Then 'Se não for Empresa Agrupada zera o vetor...
			ReDim locTabelaCampo(0)
			locCdEmpresaAgrupadora = 0
			tgrnrCampo.Rows = 0
			tgrnrCampo.Refresh(0)
			tgrnrCampo.Enabled = False
			lblmsgAgrupada.Caption = ""
		End If
		
		glbSQL = "SELECT * FROM CagedVerbas"
		glbSQL = glbSQL & " where cdTipo = 1 "
		glbSQL = glbSQL & " ORDER BY cdVerba "
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk) Then Exit Sub
		
		
		If Not snpWk.EOF Then
			Do While Not snpWk.EOF
				ReDim Preserve LocSalario(UBound6(LocSalario, 1) + 1)
				LocSalario(UBound6(LocSalario, 1)).campo1 = snpWk.Fields("cdverba").Value
				LocSalario(UBound6(LocSalario, 1)).campo2 = Procuraverba(snpWk.Fields("cdverba").Value, " ")
				' A null operation is shown as "+" and a null value indicator as a space. A space
				' fails Grava's M/I check until it is edited.
				LocSalario(UBound6(LocSalario, 1)).campo3 = IIf(IsNull(snpWk.Fields("inOperacao").Value), "+", snpWk.Fields("inOperacao").Value)
				LocSalario(UBound6(LocSalario, 1)).campo4 = IIf(IsNull(snpWk.Fields("InValor").Value), " ", snpWk.Fields("InValor").Value)
				tgrSalario.Rows = UBound6(LocSalario, 1)
				tgrSalario.RowIndex = UBound6(LocSalario, 1)
				snpWk.MoveNext()
			Loop 
			' A trailing blank row is added after the loaded pay items for new input.
			ReDim Preserve LocSalario(UBound6(LocSalario, 1) + 1)
			tgrSalario.Rows = UBound6(LocSalario, 1)
			tgrSalario.Refresh(0)
			supTGPosicionaUltimaLinha(tgrSalario)
		Else
			IncluiNovaLinhaVerba()
			supTGPosicionaUltimaLinha(tgrSalario)
		End If
		snpWk.Close()
		picTabs.Enabled = True
		' Loading always ends on the company tab.
		TrocaTab(picTabs, 0)
		
	End Sub
	
	''' <summary>
	''' Replaces the typed neighbourhood code with the ProcuraBairro result. The not-registered
	''' message depends on the country label being empty.
	''' </summary>
	Sub MskCdBairro_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(MskCdBairro) Then Exit Sub
		If Not supCampoPreenchido(MskCdBairro) Then Exit Sub
		
		MskCdBairro.Text = ProcuraBairro(LoccdPais, LoccdUF, Val(mskcdMunicipio.Text), Val(MskCdBairro.Text))
		
		If lblNmPais.Caption = "" Then
			supSMsgBox("Bairro não cadastrado!", MsgBoxStyle.Exclamation)
			supVoltaCampo(MskCdBairro)
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Only digits 48 to 57 are accepted. Any other key, including backspace (8), is discarded.
	''' </summary>
	Sub mskcdMunicipio_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo L1
		
		If KeyAscii >= 48 And KeyAscii <= 57 Then
		Else
			KeyAscii = 0
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub MSkCdMunicipio_Leave()
		On Error GoTo L1
		
		' Leaving toward the tab strip skips the lookup, so changing tabs does not trigger the
		' municipality message.
		If Form.ActiveControl6 Is picTabs Then Exit Sub
		
		If Not supValidaCampo(mskcdMunicipio) Then Exit Sub
		If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub
		
		' ConsultaCidade returns "" for an unknown code. Otherwise its pieces are read with
		' supRetiraRetorno in the same order as in mskcdMunicipio_ButtonClick.
		glbItemSelect = ConsultaCidade(mskcdMunicipio.Text)
		If glbItemSelect = "" Then
			supSMsgBox("Indique qual Município que deseja!", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskcdMunicipio)
		Else
			mskcdMunicipio.Text = supRetiraRetorno
			LoccdCidade = mskcdMunicipio.Text
			mskcdMunicipio.Description = supRetiraRetorno
			LoccdUF = supRetiraRetorno
			LoccdPais = supRetiraRetorno
			
			lblNmPais.Caption = ProcuraPais(LoccdPais)
			
			glbItemSelect = ProcuraUF(LoccdPais, LoccdUF)
			glbSQL = supRetiraRetorno
			glbSQL = supRetiraRetorno
			lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Only digits are accepted for the agreement number.
	''' </summary>
	Sub msknrConvenio_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo L1
		
		If KeyAscii >= 48 And KeyAscii <= 57 Then
		Else
			KeyAscii = 0
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	''' <summary>
	''' An emptied agreement number is stored as "0", so Grava's Val conversion gets a number.
	''' </summary>
	Sub msknrConvenio_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(msknrConvenio) Then Exit Sub
		
		If msknrConvenio.Text = "" Then
			msknrConvenio.Text = "0"
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Only digits are accepted for the street number.
	''' </summary>
	Sub msknrEndereco_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo L1
		
		If KeyAscii >= 48 And KeyAscii <= 57 Then
		Else
			KeyAscii = 0
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub msknrEndereco_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(msknrEndereco) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Validates the inscription against the identification type: the CGC check for index 0 and the
	''' CPF check for index 3. Other types are not checked.
	''' </summary>
	Sub mskNrInscricao_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(msknrInscricao) Then Exit Sub
		
		' Moving straight to the type combo skips validation, so the type can be changed before
		' the number is checked.
		If Form.ActiveControl6 Is cboTpIdentificacaoCGC Then Exit Sub
		If msknrInscricao.Text = "" Then
			msknrInscricao.Text = "0"
		End If
		If cboTpIdentificacaoCGC.ListIndex = 0 Then
			If Not supValidaCampo(msknrInscricao) Then Exit Sub
			If Not supValidaCGC(msknrInscricao) Then
				supSMsgBox("Número CGC não esta correto!", MsgBoxStyle.Exclamation)
				supVoltaCampo(msknrInscricao)
				Exit Sub
			End If
		ElseIf cboTpIdentificacaoCGC.ListIndex = 3 Then 
			If Not supValidaCampo(msknrInscricao) Then Exit Sub
			If Not supValidaCPF(msknrInscricao) Then
				supSMsgBox("Número CPF não esta correto!", MsgBoxStyle.Exclamation)
				supVoltaCampo(msknrInscricao)
			End If
		End If
		
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Reads nrVersao from the destination company opened by AbreBanco. It returns -1 when the
	''' query fails or the value is null.
	''' </summary>
	Private Function RetornaVersao() As Integer
		
		Dim Rst As DAORecordset
		
		RetornaVersao = -1
		
		If supCreateRecordset("Select * from VersaoBanco", 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Rst) Then Exit Function
		If IsNull(Rst.Fields("nrVersao").Value) Then
			RetornaVersao = -1
		Else
			RetornaVersao = Rst.Fields("nrVersao").Value
		End If
		Rst.Close()
	End Function
	
	''' <summary>
	''' The name column is display-only, so a click on it moves the cursor to the code column.
	''' </summary>
	Sub tgrnrCampo_Click()
		On Error GoTo L1
		
		If tgrnrCampo.ColumnIndex = 2 Then
			tgrnrCampo.ColumnIndex = 1
		End If
		
		Select Case (tgrnrCampo.ColumnIndex)
			Case 2
				If locTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
					tgrnrCampo.ColumnIndex = 1
				End If
		End Select
		
		Exit Sub
L1: 
		
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Runs the generic lookup over RolEmpresas through the glb* globals. The current company is
	''' excluded from the list. A choice fills the current row and a TAB moves on so CellValidate
	''' checks it.
	''' </summary>
	Sub tgrnrCampo_ButtonClick()
		
		On Error GoTo L1
		
		Screen6.MousePointer = 11
		
		
		glbTituloConsulta = "Empresas"
		glbNomeTabela = "RolEmpresas"
		glbCampo = "[cdEmpresa][naEmpresa]"
		glbNomeColunas = "[Código] [Nome]"
		glbRetorno = "cdEmpresa"
		glbSQL = "select * from RolEmpresas where cdEmpresa <> " & glbCdEmpresa
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		supConsultaTabela("", Nothing)
		
		If glbItemSelect <> "" Then
			locTabelaCampo(tgrnrCampo.RowIndex).campo1 = glbItemSelect
			locTabelaCampo(tgrnrCampo.RowIndex).campo2 = LeituraEmpresas(glbItemSelect)
		End If
		
		Screen6.MousePointer = 0
		
		If glbItemSelect <> "" Then
			tgrnrCampo.Text = glbItemSelect
			modRotinas.SendKeys("{TAB}", False)
			glbItemSelect = Null6
		End If
		
		Exit Sub
		
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
		On Error GoTo L1
		' With no current grid row, the fetch returns nothing.
		If tgrnrCampo.RowIndex = 0 Then
			Exit Sub
		End If
		Select Case Col
			Case 1
				Value = locTabelaCampo(Row).campo1
			Case 2
				Value = locTabelaCampo(Row).campo2
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' A row inserted in the grid only appends an array element. The new row's position is not
	''' used.
	''' </summary>
	Sub tgrnrCampo_RowInsert(ByVal Row As Integer)
		On Error GoTo L1
		
		
		IncluiNovaLinhaCampo()
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Deletion acts on the grid's current row, through ExcluiLinhaCampo.
	''' </summary>
	Sub tgrnrCampo_RowDelete(ByVal Row As Integer)
		On Error GoTo L1
		
		
		ExcluiLinhaCampo()
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrnrCampo_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(tgrnrCampo) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	
	''' <summary>
	''' Accepts a grouped-company code only when it is numeric and nonzero, not already in another
	''' row, not the current company, listed in RolEmpresas, and passes ConfereEmpresa. An empty
	''' value clears the row's name.
	''' </summary>
	Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
		On Error GoTo L1
		
		
		Select Case Col
			
			Case 1 'Empresa
				If Value <> "" Then
					' Val turns non-numeric text into 0, so for example "abc" is rejected here.
					If Val(Value) = 0 Then
						Cancel = True
						Exit Sub
					End If
					
					For x = 1 To UBound6(locTabelaCampo, 1)
						If Val(locTabelaCampo(x).campo1) = Val(Value) And x <> Row Then
							supSMsgBox("Empresa já informada!", MsgBoxStyle.Exclamation)
							Cancel = True
							Exit Sub
						End If
					Next 
					
					If Val(Value) = glbCdEmpresa Then
						supSMsgBox("Empresa Agrupada não pode ser ela mesma!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
					locTabelaCampo(Row).campo2 = LeituraEmpresas(Val(Value))
					If locTabelaCampo(Row).campo2 = "" Then
						supSMsgBox("Empresa não cadastrada!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
				End If
				
				
				If Value <> "" Then
					locCdEmpresa = Val(Value)
					
					' ConfereEmpresa opens the candidate's database and checks version, competence
					' date, CAGED type and existing grouping.
					ConfereEmpresa()
					If locErroAcesso Then
						Cancel = True
						Exit Sub
					End If
					
				End If
				
				locTabelaCampo(Row).campo1 = Value
				If locTabelaCampo(Row).campo1 = "" Then
					locTabelaCampo(Row).campo2 = ""
				End If
				tgrnrCampo.Refresh(0)
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	''' <summary>
	''' The description column is display-only, so a click on it moves the cursor to the code
	''' column.
	''' </summary>
	Sub tgrSalario_Click()
		On Error GoTo L1
		
		If tgrSalario.ColumnIndex = 2 Then
			tgrSalario.ColumnIndex = 1
		End If
		
		
		Exit Sub
L1: 
		
		Call supTrataErro(Err, Nothing)
	End Sub
	
	
	''' <summary>
	''' The verba lookup opens only from the code column. A choice is written to the cell and a TAB
	''' sends it through CellValidate.
	''' </summary>
	Sub tgrSalario_ButtonClick()
		
		On Error GoTo L1
		If tgrSalario.ColumnIndex <> 1 Then Exit Sub
		Screen6.MousePointer = 11
		
		ConsultaTabela("Verba", "")
		
		If glbItemSelect <> "" Then
			tgrSalario.Text = glbItemSelect
			
			modRotinas.SendKeys("{TAB}", False)
			
			glbItemSelect = Null6
		End If
		
		Screen6.MousePointer = 0
		
		Exit Sub
		
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Maps the grid's columns 1 to 4 directly onto campo1 to campo4 of the row's LocSalario
	''' element.
	''' </summary>
	Sub tgrSalario_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrSalario.Fetch
		On Error GoTo L1
		
		Select Case Col
			Case 1
				Value = LocSalario(Row).campo1
			Case 2
				Value = LocSalario(Row).campo2
			Case 3
				Value = LocSalario(Row).campo3
			Case 4
				Value = LocSalario(Row).campo4
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	
	''' <summary>
	''' A row inserted in the grid only appends an array element. The new row's position is not
	''' used.
	''' </summary>
	Sub tgrSalario_RowInsert(ByVal Row As Integer)
		On Error GoTo L1
		
		
		IncluiNovaLinhaVerba()
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Deletion acts on the grid's current row, through excluilinhaVerba.
	''' </summary>
	Sub tgrSalario_RowDelete(ByVal Row As Integer)
		On Error GoTo L1
		excluilinhaVerba()
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub tgrSalario_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(tgrSalario) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Validates pay-item cells: column 1 is a code known to Procuraverba and not used in another
	''' row, column 3 is "+" or "-", and column 4 is "M" or "I" in any case. Empty values are
	''' accepted on rows before the last without being stored.
	''' </summary>
	Sub tgrSalario_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrSalario.CellValidate
		On Error GoTo L1
		
		Select Case Col
			Case 1 'Verba
				' Clearing the code on a row before the last deletes that row. On the trailing
				' input row it is simply accepted.
				If Value = "" Then
					If Row < UBound6(LocSalario, 1) Then
						Cancel = False
						excluilinhaVerba()
					End If
					Exit Sub
				End If
				For x = 1 To UBound6(LocSalario, 1)
					If Val(LocSalario(x).campo1) = Val(Value) And x <> Row Then
						supSMsgBox("Verba já informada!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
				Next 
				
				LocSalario(Row).campo2 = Procuraverba(Val(Value), " ")
				If LocSalario(Row).campo2 = "" Then
					supSMsgBox("Verba não cadastrada!", MsgBoxStyle.Exclamation)
					' HOME returns the cursor to the start of the cell after an unknown code.
					modRotinas.SendKeys("{HOME}", False)
					Cancel = True
					Exit Sub
				End If
				
				LocSalario(Row).campo1 = Value
				' A new item starts with the defaults "+" and "M".
				If LocSalario(Row).campo3 = "" Then
					LocSalario(Row).campo3 = "+"
					LocSalario(Row).campo4 = "M"
				End If
				tgrSalario.Refresh(0)
			Case 3
				
				If Value = "" Then
					If Row < UBound6(LocSalario, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				
				If Value = "-" Or Value = "+" Then
				Else
					supSMsgBox("Operação inválida!", MsgBoxStyle.Exclamation)
					Cancel = True
					Exit Sub
				End If
				LocSalario(Row).campo3 = Value
				
				tgrSalario.Refresh(0)
			Case 4
				If Value = "" Then
					If Row < UBound6(LocSalario, 1) Then
						Cancel = False
						Exit Sub
					End If
				End If
				
				' The value is upper-cased before storing, so "m" is saved as "M".
				Value = UCase(Value)
				If UCase(Value) = "M" Or UCase(Value) = "I" Then
				Else
					supSMsgBox("Indicador Valor inválido!", MsgBoxStyle.Exclamation)
					Cancel = True
					Exit Sub
				End If
				LocSalario(Row).campo4 = Value
				
				tgrSalario.Refresh(0)
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' From the code column, the branch lookup is opened. A chosen code is written to the cell and
	''' a TAB sends it through CellValidate.
	''' </summary>
	Sub trgFilial_ButtonClick()
		On Error GoTo L1
		
		Select Case trgFilial.ColumnIndex
			Case 1
				ConsultaTabela("Filial", "")
		End Select
		
		If glbItemSelect <> "" Then
			trgFilial.Text = glbItemSelect
			modRotinas.SendKeys("{TAB}", False)
			glbItemSelect = Null6
		End If
		
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Values are trimmed before display, so stored padding such as a blank indicator shows as
	''' empty.
	''' </summary>
	Sub trgFilial_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgFilial.Fetch
		On Error GoTo L1
		
		Select Case Col
			Case 1
				Value = Trim(locFilial(Row).campo1)
			Case 2
				Value = Trim(locFilial(Row).campo2)
			Case 3 '1a Declaração
				Value = Trim(locFilial(Row).campo3)
			Case 4 'Mudança Endereço
				Value = Trim(locFilial(Row).campo4)
			Case 5 'Fim Atividade
				Value = Trim(locFilial(Row).campo5)
		End Select
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	Sub trgFilial_LayoutFinished()
		On Error GoTo L1
		
		If Not supValidaCampo(trgFilial) Then Exit Sub
		
		Exit Sub
L1: 
		
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Validates branch cells. Column 1 must name a branch known to LeituraFilial and not repeated
	''' in another row; clearing it empties the name. Columns 3 to 5 accept only S or N in either
	''' case, stored as typed; Grava keeps the first character.
	''' </summary>
	Sub trgFilial_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgFilial.CellValidate
		On Error GoTo L1
		
		If Not supValidaCampo(trgFilial) Then Exit Sub
		
		Select Case Col
			Case 1 'Filial
				
				If Value <> "" Then
					locFilial(Row).campo2 = LeituraFilial(Value)
					If locFilial(Row).campo2 = "" Then
						supSMsgBox("Filial não cadastrada!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
				Else
					locFilial(Row).campo2 = ""
				End If
				
				For locContador = 1 To UBound6(locFilial, 1)
					' Duplicates are compared against the grid's current row, and an empty value
					' is compared too.
					If locFilial(locContador).campo1 = Value And trgFilial.RowIndex <> locContador Then
						supSMsgBox("Filial já Informada!", MsgBoxStyle.Exclamation)
						Cancel = True
						Exit Sub
					End If
				Next 
				locFilial(Row).campo1 = Value
				trgFilial.Refresh(0)
			Case 3, 4, 5
				If LCase(Value) <> "s" And LCase(Value) <> "n" Then
					supSMsgBox("Digite S ou N!", MsgBoxStyle.Exclamation)
					Cancel = True
					Exit Sub
				End If
				If Col = 3 Then
					locFilial(Row).campo3 = Value
				ElseIf Col = 4 Then 
					locFilial(Row).campo4 = Value
				ElseIf Col = 5 Then 
					locFilial(Row).campo5 = Value
				End If
		End Select
		
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub txtDsEndereco_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(txtdsEndereco) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub txtNmEmpresa_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(txtNmEmpresa) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Digits and backspace (8) are accepted, and every other key is discarded.
	''' </summary>
	Sub txtNrDDD_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo L1
		
		If KeyAscii = 8 Then Exit Sub
		If KeyAscii < 48 Or KeyAscii > 57 Then
			KeyAscii = 0
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub txtNrDDD_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(txtNrDDD) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' Digits and backspace (8) are accepted, and every other key is discarded.
	''' </summary>
	Sub txtNrFone_KeyPress(ByRef KeyAscii As Short)
		On Error GoTo L1
		
		If KeyAscii = 8 Then Exit Sub
		If KeyAscii < 48 Or KeyAscii > 57 Then
			KeyAscii = 0
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub txtNrFone_Leave()
		On Error GoTo L1
		
		If Not supValidaCampo(txtNrFone) Then Exit Sub
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	''' <summary>
	''' ValidaTab can veto leaving the current tab, for example while a field on it is invalid, and
	''' Cancel keeps the user there.
	''' </summary>
	Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
		On Error GoTo L1
		
		If Not ValidaTab(Form, picTabs) Then
			Cancel = True
		End If
		
		Exit Sub
L1: 
		Call supTrataErro(Err, Nothing)
	End Sub
	
	Sub picParametrosGeral_Click()
		
	End Sub
	
	''' <summary>
	''' Passes the host form to SUControlador, which the inherited helpers such as Form and
	''' supFechaForm rely on.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
