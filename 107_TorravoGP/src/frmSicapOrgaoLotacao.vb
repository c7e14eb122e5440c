' Maps each lotação, or the company as a whole, to an organ code and stores the result in
' SicapOrgaoLotacao, together with a settings row in SicapInstalacao2 that records how the codes
' were built. Form_Load reads the settings row, restores the checkboxes and options, and calls
' CarregaLotacao. CarregaLotacao fills the parallel arrays LocLotacao and locOrgao, and the grid
' trgOrgao reads them row by row through its Fetch event. On that first call locprivez is True, so
' stored organ codes are shown; later calls, made when composition controls lose focus, rebuild
' the codes from the lotação code, name or abbreviation. Grava and Exclui rewrite both tables
' inside one transaction.
Imports VBLibrary
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports SULibrary

Partial Friend Class frmSicapOrgaoLotacao
	Inherits Torravo.GP.frmBase
	
	''' <summary>
	''' Organ code shown in grid column 3 and saved for each row; kept in parallel with LocLotacao
	''' and filled from index 1.
	''' </summary>
	Dim locOrgao() As String
	''' <summary>
	''' Per-row lotação data: campo1 holds the code with the lotação mask applied and campo2 the
	''' name; in company mode the single row holds the company code and name.
	''' </summary>
	Dim LocLotacao() As typQualquer
	Dim snpSigfisOrgaoLotacao As DAORecordset
	Dim snpSigfisInstalacao As DAORecordset
	Dim locContador As Short
	Dim locTeste As String
	''' <summary>
	''' Mask used to display lotação codes, looked up once in Form_Load for the default organogram.
	''' </summary>
	Dim LocMascara As String
	''' <summary>
	''' Organogram level whose lotações are listed; 0 means the mapping is by company. It picks the
	''' branch CarregaLotacao takes and is written as InQuebraLotacao.
	''' </summary>
	Dim LocInQuebra As Short
	''' <summary>
	''' Default organogram taken from the Empresa table; it restricts both the level lookup and the
	''' lotação query.
	''' </summary>
	Dim LoccdOrganograma As Short
	Dim locRetorno As Short
	''' <summary>
	''' Raised in Form_Load when the form opens in company mode with mappings already stored; it
	''' makes the save log read ALT instead of INC.
	''' </summary>
	Dim StatusLog As Short
	Dim LocCodigo As Short
	Dim locNome As Short
	Dim locComMascara As Short
	Dim locAbreviado As Short
	Dim locOptEmpresa As Short
	Dim locOptLotacao As Short
	Dim LocNivel As Short
	''' <summary>
	''' True only during the first CarregaLotacao call from Form_Load, which then skips input checks
	''' and shows the organ codes already stored instead of composing them.
	''' </summary>
	Dim locprivez As Short
	Dim loccdPrefixoMatricula As Short
	
	''' <summary>
	''' Rebuilds LocLotacao and locOrgao and redraws the grid. The arrays are first shrunk to slot
	''' 0, so the grid shows no rows if validation or a query fails and the routine exits early.
	''' </summary>
	Private Sub CarregaLotacao()
		
		Dim snpNivel As DAORecordset
		
		ReDim LocLotacao(0)
		ReDim locOrgao(0)
		trgOrgao.Rows = UBound6(LocLotacao, 1)
		trgOrgao.Refresh(0)
		
		' Outside the first load it needs a level when LocInQuebra is set, at least one of code or
		' name, and, in lotação mode with the code part, a mask choice.
		If Not locprivez Then
			If LocInQuebra > 0 AndAlso Val(mskCdNivel.Text) = 0 Then 
				supSMsgBox("Informe o nível da lotação", vbOKOnly + vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
			
			If chkCodigo.Value = vbUnchecked And chkNome.Value = vbUnchecked Then 
				supSMsgBox("Falta Indicar a composição do código localização", vbOKOnly + vbExclamation)
				supVoltaCampo(chkCodigo)
				Exit Sub
			End If
			
			If chkCodigo.Value <> vbUnchecked Then 
				If LocInQuebra > 0 Then 
					If optComMascara.Value = False And optSemMascara.Value = False Then 
						supSMsgBox("Falta Indicar a composição do código lotação", vbOKOnly + vbExclamation)
						supVoltaCampo(chkCodigo)
						Exit Sub
					End If
				End If
			End If
		End If
		
		' Company mode: one row carrying the company code and name.
		If LocInQuebra <= 0 Then 
			ReDim LocLotacao(1)
			ReDim locOrgao(1)
			LocLotacao(1).campo1 = Str6(glbCdEmpresa)
			LocLotacao(1).campo2 = glbNomeEmpresa
			If Trim(locTeste) = "" Then 
				locTeste = Space(1)
			End If
			
			' The query has no filter, so on first load the organ code comes from whichever row
			' the recordset returns first.
			glbSQL = "SELECT * from SicapOrgaoLotacao " 
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpSigfisOrgaoLotacao) Then 
				Exit Sub
			End If
			
			' The stored code is used only on first load and when a mapping exists; otherwise the
			' code is composed from the ticked parts.
			If Not snpSigfisOrgaoLotacao.EOF And locprivez Then 
				If Not IsNull(snpSigfisOrgaoLotacao("cdOrgao").Value) Then 
					locOrgao(1) = snpSigfisOrgaoLotacao("cdOrgao").Value
				End If
				
			Else 
				If chkCodigo.Value <> vbUnchecked Then 
					locOrgao(1) = LocLotacao(1).campo1
				End If
				If chkNome.Value <> vbUnchecked Then 
					If chkAbreviado.Value <> vbUnchecked Then 
						glbItemSelect = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "naEmpresa", "")
					Else 
						glbItemSelect = BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "nmEmpresa", "")
					End If
					' Composed code: the code, then a separator ('-' when the masked option is on,
					' a space otherwise), then the company's full or abbreviated name, cut to 40
					' characters; for example, code 12 and name Alfa without mask give "12 Alfa".
					locOrgao(1) = Mid(locOrgao(1) & If(optComMascara.Value = False, " ", "-") & glbItemSelect, 1, 40)
				End If
			End If
			' The level input and mask options only apply to lotação mode, so they are hidden or
			' disabled here.
			lblDsNivel.Visible = False
			mskCdNivel.Visible = False
			optComMascara.Enabled = False
			optSemMascara.Enabled = False
		Else 
			' Lotação mode: the level field is refreshed from LocInQuebra, which the stored
			' settings or the level field's Leave handler set.
			mskCdNivel.Text = LocInQuebra
			If Val(mskCdNivel.Text) = 0 Then 
				supSMsgBox("Informe o nível da lotação", vbOKOnly + vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
			Screen6.MousePointer = 11
			If mskCdNivel.Text = "0" Then 
				mskCdNivel.Text = "1"
			End If
			' Refreshes the level description, then loads every lotação at that level of the
			' default organogram, ordered by code.
			lblDsNivel.Caption = ProcuraNivel(CStr(LoccdOrganograma), mskCdNivel.Text)
			glbSQL = "Select * from Lotacao where cdOrganograma = " & LoccdOrganograma & " and NrNivel = " & Val(mskCdNivel.Text) & " order by CdLotacao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpNivel) Then 
				Exit Sub
			End If
			' Each array gets one slot per record plus slot 0, so indexes 1 to RecordCount line up
			' with the records in the order they are read.
			ReDim LocLotacao(snpNivel.RecordCount)
			ReDim locOrgao(snpNivel.RecordCount)
			For locContador = 1 To snpNivel.RecordCount
				LocLotacao(locContador).campo1 = supEditaMascara(snpNivel("cdLotacao").Value, LocMascara)
				LocLotacao(locContador).campo2 = snpNivel("nmLotacao").Value
				' The unmasked code is the key into SicapOrgaoLotacao; a blank key is replaced by
				' one space before it goes into the query.
				locTeste = supTiraMascara(snpNivel("cdLotacao").Value, locRetorno)
				If Trim(locTeste) = "" Then 
					locTeste = Space(1)
				End If
				
				' Single quotes are doubled so the code can sit inside the SQL literal.
				glbSQL = "SELECT * from SicapOrgaoLotacao WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "'"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpSigfisOrgaoLotacao) Then 
					Exit Sub
				End If
				' As in company mode, a stored organ code wins only on first load; afterwards the
				' code is rebuilt even when a mapping exists.
				If Not snpSigfisOrgaoLotacao.EOF And locprivez Then 
					If Not IsNull(snpSigfisOrgaoLotacao("cdOrgao").Value) Then 
						locOrgao(locContador) = snpSigfisOrgaoLotacao("cdOrgao").Value
					End If
					
				Else 
					If chkCodigo.Value <> vbUnchecked Then 
						' With the masked option the displayed (masked) code is used; otherwise
						' the stripped code is used.
						If optComMascara.Value Then 
							locOrgao(locContador) = LocLotacao(locContador).campo1
						Else 
							locOrgao(locContador) = locTeste
						End If
					End If
					If chkNome.Value <> vbUnchecked Then 
						If chkAbreviado.Value <> vbUnchecked Then 
							' Appends SgLotacao when the abbreviated box is ticked, else
							' nmLotacao, using the same separator rule and 40-character cut; for
							' example, code 0102 and name Financeiro without mask give "0102
							' Financeiro".
							locOrgao(locContador) = Mid(locOrgao(locContador) & If(optComMascara.Value = False, " ", "-") & snpNivel("SgLotacao").Value, 1, 40)
						Else 
							locOrgao(locContador) = Mid(locOrgao(locContador) & If(optComMascara.Value = False, " ", "-") & snpNivel("nmLotacao").Value, 1, 40)
						End If
					End If
				End If
				snpNivel.MoveNext()
			Next 
			snpNivel.Close()
			' The level field and mask choices can be used only in this mode.
			lblDsNivel.Visible = True
			mskCdNivel.Visible = True
			optComMascara.Enabled = True
			optSemMascara.Enabled = True
		End If
		' The row count follows the array's upper bound, so it equals the number of filled rows.
		trgOrgao.Rows = UBound6(LocLotacao, 1)
		trgOrgao.Refresh(0)
		supTGPosicionaUltimaLinha(trgOrgao)
		
		' Deleting is offered once the first row has an organ code; the button is not turned off
		' here when that code is blank.
		If Trim(locOrgao(1)) <> "" Then 
			sbbButtonBar.ButtonEnabled("Exclui") = True
		End If
		Screen6.MousePointer = 0
	End Sub

	''' <summary>
	''' Processes pending messages, then stops unless this checkbox holds keyboard focus; nothing
	''' further runs, and the choice takes effect through chkAbreviado_Leave.
	''' </summary>
	Private Sub chkAbreviado_Click() Handles chkAbreviado.Click
		
		Try
			DoEvents6()
			
			If GetFocus() <> chkAbreviado.hWnd Then 
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub chkAbreviado_Enter() Handles chkAbreviado.Enter
		
		Try
			If chkNome.Value = vbUnchecked Then 
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Rebuilds the grid only when focus leaves for a control outside the composition and mode
	''' group, so moving between those controls does not reload the lotações each time. Nothing
	''' happens while the name part is off, because the abbreviation only changes which name is
	''' used.
	''' </summary>
	Private Sub chkAbreviado_Leave() Handles chkAbreviado.Leave
		
		Try
			If chkNome.Value = vbUnchecked Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is chkCodigo Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is chkNome Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is optEmpresa Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is optLotacao Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is optComMascara Then 
				Exit Sub
			End If
			
			If Me.ActiveControl6 Is optSemMascara Then 
				Exit Sub
			End If
			
			If Not supValidaCampo(chkAbreviado) Then 
				Exit Sub
			End If
			
			CarregaLotacao()
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Keeps the mask options in step with the code box. Turning it off clears and disables them;
	''' turning it on selects the unmasked option by default; company mode clears and disables them
	''' again, since the company row uses its code unchanged.
	''' </summary>
	Private Sub chkCodigo_Click() Handles chkCodigo.Click
		
		Try
			DoEvents6()
			
			If GetFocus() <> chkCodigo.hWnd Then 
				Exit Sub
			End If
			
			' In lotação mode a level must be given before the composition can change.
			If optLotacao.Value Then 
				If Val(mskCdNivel.Text) = 0 Then 
					supSMsgBox("Informe o nível", vbOKOnly + vbExclamation)
					supVoltaCampo(mskCdNivel)
					Exit Sub
				End If
			End If
			
			If chkCodigo.Value = vbUnchecked Then 
				locComMascara = False
				optComMascara.Value = False
				optSemMascara.Value = False
				optComMascara.Enabled = False
				optSemMascara.Enabled = False
			Else 
				locComMascara = False
				optComMascara.Value = False
				optSemMascara.Value = True
				optComMascara.Enabled = True
				optSemMascara.Enabled = True
				If optEmpresa.Value Then 
					locComMascara = False
					optSemMascara.Value = False
					optComMascara.Value = False
					optComMascara.Enabled = False
					optSemMascara.Enabled = False
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Once the field passes validation, applies the same mask-option rules as the Click handler;
	''' it does not reload the grid.
	''' </summary>
	Private Sub chkCodigo_Leave() Handles chkCodigo.Leave
		
		Try
			If Not supValidaCampo(chkCodigo) Then 
				Exit Sub
			End If
			
			If chkCodigo.Value = vbUnchecked Then 
				locComMascara = False
				optComMascara.Value = False
				optSemMascara.Value = False
				optComMascara.Enabled = False
				optSemMascara.Enabled = False
			Else 
				locComMascara = False
				optComMascara.Value = False
				optSemMascara.Value = True
				optComMascara.Enabled = True
				optSemMascara.Enabled = True
				If optEmpresa.Value Then 
					locComMascara = False
					optSemMascara.Value = False
					optComMascara.Value = False
					optComMascara.Enabled = False
					optSemMascara.Enabled = False
				End If
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Unticking the name also unticks and disables the abbreviation, which only chooses between
	''' the full and the abbreviated name.
	''' </summary>
	Private Sub chkNome_Click() Handles chkNome.Click
		
		Try
			DoEvents6()
			
			If GetFocus() <> chkNome.hWnd Then 
				Exit Sub
			End If
			
			If optLotacao.Value Then 
				If Val(mskCdNivel.Text) = 0 Then 
					supSMsgBox("Informe o nível", vbOKOnly + vbExclamation)
					supVoltaCampo(mskCdNivel)
					Exit Sub
				End If
			End If
			
			If chkNome.Value = vbUnchecked Then 
				chkAbreviado.Value = vbUnchecked
				chkAbreviado.Enabled = False
			Else 
				chkAbreviado.Enabled = True
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' After validation, mirrors the Click rules; the grid is rebuilt here only when the name part
	''' is off.
	''' </summary>
	Private Sub chkNome_Leave() Handles chkNome.Leave
		
		Try
			If Not supValidaCampo(chkNome) Then 
				Exit Sub
			End If
			
			If chkNome.Value = vbUnchecked Then 
				chkAbreviado.Value = vbUnchecked
				chkAbreviado.Enabled = False
				
				CarregaLotacao()
			Else 
				chkAbreviado.Enabled = True
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Opens the shared lookup over the Nivel table of the default organogram by filling the global
	''' settings that supConsultaTabela reads; the chosen cdNivel comes back in glbItemSelect, and
	''' an empty result leaves the field unchanged.
	''' </summary>
	Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
		
		Try
			Screen6.MousePointer = 11
			glbTituloConsulta = "Nível"
			glbNomeTabela = "Nivel"
			glbCampo = "[cdNivel][dsNivel]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdNivel"
			glbSQL = "Select * from Nivel where cdOrganograma = " & LoccdOrganograma
			
			' Platform 1 passes the DAO database name and any other platform passes the ODBC
			' connect string; the one not used is cleared.
			If glbPlataforma = 1 Then 
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else 
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then 
				mskCdNivel.Text = glbItemSelect
				' Only the description is refreshed here; LocInQuebra is set when the field's
				' Leave handler accepts the level.
				lblDsNivel.Caption = ProcuraNivel(CStr(LoccdOrganograma), mskCdNivel.Text)
				supVoltaCampo(mskCdNivel)
			Else 
				supVoltaCampo(mskCdNivel)
				Screen6.MousePointer = 0
				Exit Sub
			End If
			
			If mskCdNivel.Text = "" Then 
				supVoltaCampo(mskCdNivel)
			End If
			
			Screen6.MousePointer = 0
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' After confirmation and permission, and inside one transaction, empties SicapOrgaoLotacao and
	''' replaces the settings row with one whose fields are all 0. It then logs the change, sets
	''' LocInQuebra back to company mode and clears the form.
	''' </summary>
	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		
		On Error GoTo Trata_Erro
		
		If supConfirmaExclusao() Then 
			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then 
				Screen6.MousePointer = 0
				Exit Sub
			End If
			
			supBeginTrans()
			
			glbSQL = "DELETE FROM SicapOrgaoLotacao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
				' Each failed statement rolls back the whole transaction before reaching the
				' handler, so partial deletions are not kept.
				supRollback()
				GoTo Trata_Erro
			End If
			
			glbSQL = "Delete From SicapInstalacao2"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
				supRollback()
				GoTo Trata_Erro
			End If
			
			glbSQL = "INSERT INTO  SicapInstalacao2 ("
			glbSQL = glbSQL & "InQuebraLotacao, "
			glbSQL = glbSQL & "inCompostoCodigo, "
			glbSQL = glbSQL & "inCompostoDescricao, "
			glbSQL = glbSQL & "inCompostoAbreviado, "
			glbSQL = glbSQL & "inComMascara,  "
			glbSQL = glbSQL & "cdPrefixoMatricula) "
			glbSQL = glbSQL & "VALUES ("
			glbSQL = glbSQL & "0"
			glbSQL = glbSQL & ", 0"
			glbSQL = glbSQL & ", 0"
			glbSQL = glbSQL & ", 0"
			glbSQL = glbSQL & ", 0"
			glbSQL = glbSQL & ", 0"
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
				supRollback()
				GoTo Trata_Erro
			End If
			
			supLogAtualizacao(sbbButtonBar.Menu, "EXC  SicapInstalacao2")
			
			supCommitTrans()
			LocInQuebra = 0
			
			supLimpaForm(Me)
		End If
		
		Exit Sub
		
Trata_Erro: 
		' A result of 1 from supVerificaErro resumes at the statement that raised the error, and 2
		' clears the form.
		Select Case supVerificaErro(Err)
			
			Case 1
				Resume 
			Case 2
				supLimpaForm(Me)
		End Select
	End Sub

	''' <summary>
	''' Saves the grid and the composition settings. Mode, level, code/name and mask choices are
	''' checked first, on the same terms as CarregaLotacao.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		
		'Chamo Rotina de Gravação
		
		On Error GoTo Trata_Erro
		
		If optEmpresa.Value = False And optLotacao.Value = False Then 
			supSMsgBox("Informe se a localização vai ser por Empresa ou por Lotação", vbOKOnly + vbExclamation)
			supVoltaCampo(optEmpresa)
			Exit Sub
		End If
		
		If optLotacao.Value Then 
			If Val(mskCdNivel.Text) = 0 Then 
				supSMsgBox("Informe o nível da lotação", vbOKOnly + vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
			
			If chkCodigo.Value <> vbUnchecked Then 
				If optComMascara.Value = False And optSemMascara.Value = False Then 
					supSMsgBox("Falta Indicar a composição do código lotação", vbOKOnly + vbExclamation)
					supVoltaCampo(chkCodigo)
					Exit Sub
				End If
			End If
		End If
		
		If chkCodigo.Value = vbUnchecked And chkNome.Value = vbUnchecked Then 
			supSMsgBox("Falta Indicar a composição do código localização", vbOKOnly + vbExclamation)
			supVoltaCampo(chkCodigo)
			Exit Sub
		End If
		
		Screen6.MousePointer = 11
		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then 
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		' Single transaction: every mapping row is deleted and rewritten from the arrays, then the
		' settings row is inserted or updated; any failed statement rolls back and jumps to Sair.
		supBeginTrans()
		
		glbSQL = "DELETE FROM SicapOrgaoLotacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
			supRollback()
			GoTo Sair
		End If
		
		' Rows 1 to UBound are written, keyed by the lotação code with its mask removed, which
		' matches the key CarregaLotacao looks up.
		For locContador = 1 To UBound6(LocLotacao, 1)
			
			glbSQL = "INSERT INTO SicapOrgaoLotacao ("
			glbSQL = glbSQL & "cdLotacao, "
			glbSQL = glbSQL & "cdOrgao) "
			
			glbSQL = glbSQL & "VALUES ("
			' Values are enclosed in double-quote characters after passing through
			' supDuplicaAspas.
			glbSQL = glbSQL & Chr(34) & supDuplicaAspas(supTiraMascara(LocLotacao(locContador).campo1, locRetorno)) & Chr(34)
			glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locOrgao(locContador)) & Chr(34)
			glbSQL = glbSQL & ")"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
				supRollback()
				GoTo Sair
			End If
		Next 
		
		' Opening the table by name checks whether a settings row exists; the answer is read from
		' glbSnapShot below.
		glbSQL = "SicapInstalacao2"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma) Then 
			GoTo Sair
		End If
		
		If glbSnapShot.EOF Then 
			glbSnapShot.Close()
			
			glbSQL = "INSERT INTO  SicapInstalacao2 ("
			glbSQL = glbSQL & "InQuebraLotacao, "
			glbSQL = glbSQL & "inCompostoCodigo, "
			glbSQL = glbSQL & "inCompostoDescricao, "
			glbSQL = glbSQL & "inCompostoAbreviado, "
			glbSQL = glbSQL & "inComMascara,  "
			glbSQL = glbSQL & "cdPrefixoMatricula) "
			
			glbSQL = glbSQL & "VALUES ("
			' InQuebraLotacao is 0 in company mode or the chosen level otherwise, and LocInQuebra
			' is kept in step with what is written.
			If optEmpresa.Value Then 
				LocInQuebra = 0
				glbSQL = glbSQL & "0"
			Else 
				LocInQuebra = Val(mskCdNivel.Text)
				glbSQL = glbSQL & Val(mskCdNivel.Text)
			End If
			' CInt of a Boolean gives -1 for True and 0 for False, so a ticked box is stored as -1
			' and an unticked one as 0.
			glbSQL = glbSQL & ", " & CInt(chkCodigo.Value = vbChecked)
			glbSQL = glbSQL & ", " & CInt(chkNome.Value = vbChecked)
			glbSQL = glbSQL & ", " & CInt(chkAbreviado.Value = vbChecked)
			glbSQL = glbSQL & ", " & optComMascara.Value
			glbSQL = glbSQL & ", " & loccdPrefixoMatricula
			glbSQL = glbSQL & ")"
		Else 
			' The UPDATE has no WHERE clause, so it applies to every row of the table;
			' cdPrefixoMatricula keeps its stored value.
			glbSQL = "UPDATE SicapInstalacao2 SET "
			glbSQL = glbSQL & "InQuebraLotacao = "
			If optEmpresa.Value Then 
				LocInQuebra = 0
				glbSQL = glbSQL & "0, "
			Else 
				LocInQuebra = Val(mskCdNivel.Text)
				glbSQL = glbSQL & Val(mskCdNivel.Text) & ", "
			End If
			glbSQL = glbSQL & "inCompostoCodigo = " & CInt(chkCodigo.Value = vbChecked) & ","
			glbSQL = glbSQL & "inCompostoDescricao = " & CInt(chkNome.Value = vbChecked) & ", "
			glbSQL = glbSQL & "inCompostoAbreviado =" & CInt(chkAbreviado.Value = vbChecked) & ", "
			glbSQL = glbSQL & "inComMascara =" & optComMascara.Value
		End If
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
			supRollback()
			GoTo Sair
		End If
		' StatusLog selects ALT when mappings existed at load and INC otherwise.
		supLogAtualizacao(sbbButtonBar.Menu, If(StatusLog, "ALT", "INC") & "  SicapInstalacao2")
		
		supCommitTrans()
		Screen6.MousePointer = 0
		' On success, saving is disabled and the form closes.
		sbbButtonBar.ButtonEnabled("Grava") = False
		supFechaForm()
		
		Exit Sub
		
Sair: 
		' Result 1 resumes at the failing statement and 2 clears the form; every other result ends
		' the routine.
		Select Case supVerificaErro(Err)
			
			Case 1
				Resume 
			Case 2
				supLimpaForm(Me)
				Screen6.MousePointer = 0
				Exit Sub
			Case Else
				Exit Sub
		End Select
' Runtime errors raised anywhere in the routine arrive here through On Error and are reported by
' supTrataErro.
Trata_Erro: 
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Clears the form but keeps the chosen mode. Company mode disables the mask options and
	''' focuses optEmpresa; lotação mode shows the level field and focuses optLotacao.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		Try
			Limpa_form()
			
			If optEmpresa.Value Then 
				locComMascara = False
				optSemMascara.Value = False
				optComMascara.Value = False
				optComMascara.Enabled = False
				optSemMascara.Enabled = False
				supVoltaCampo(optEmpresa)
			Else 
				lblDsNivel.Visible = True
				mskCdNivel.Visible = True
				supVoltaCampo(optLotacao)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Loads the default organogram and lotação mask, restores the composition from the settings
	''' row, then picks the mode and makes the first CarregaLotacao call with locprivez set.
	''' </summary>
	Private Sub Form_Load()
		
		Try
			Call ajustaPropriedadesPadrao(Me)
			
			Screen6.MousePointer = 11
			'Carrega mascaras
			
			LoccdOrganograma = ProcuraOrganogramaPadrao()
			LocMascara = ProcuraMascaraLotacao(CStr(LoccdOrganograma))
			
			ReDim LocLotacao(0)
			ReDim locOrgao(0)
			Screen6.MousePointer = 11
			glbSQL = "select * from SicapInstalacao2"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpSigfisInstalacao) Then 
				Exit Sub
			End If
			
			LocInQuebra = 0
			LocNivel = 0
			locprivez = True
			locOptEmpresa = False
			locOptLotacao = False
			LocCodigo = False
			locNome = False
			locComMascara = False
			locAbreviado = False
			locComMascara = False
			' Each stored flag is used only when it is not null, empty or a single space;
			' otherwise the cleared defaults above remain.
			If Not snpSigfisInstalacao.EOF Then 
				If Not IsNull(snpSigfisInstalacao("inQuebraLotacao").Value) Then 
					If Not snpSigfisInstalacao("inQuebraLotacao").Value = "" Then 
						If Not snpSigfisInstalacao("inQuebraLotacao").Value = " " Then 
							LocInQuebra = snpSigfisInstalacao("inQuebraLotacao").Value
							' A nonzero InQuebraLotacao is the level to list; 0 keeps company
							' mode.
							LocNivel = snpSigfisInstalacao("inQuebraLotacao").Value
						End If
					End If
				End If
				If Not IsNull(snpSigfisInstalacao("inCompostoCodigo").Value) Then 
					If Not snpSigfisInstalacao("inCompostoCodigo").Value = "" Then 
						If Not snpSigfisInstalacao("inCompostoCodigo").Value = " " Then 
							LocCodigo = snpSigfisInstalacao("inCompostoCodigo").Value
							If snpSigfisInstalacao("inCompostoCodigo").Value Then 
								chkCodigo.Value = vbChecked
							Else 
								chkCodigo.Value = vbUnchecked
							End If
						End If
					End If
				End If
				If Not IsNull(snpSigfisInstalacao("inCompostoDescricao").Value) Then 
					If Not snpSigfisInstalacao("inCompostoDescricao").Value = "" Then 
						If Not snpSigfisInstalacao("inCompostoDescricao").Value = " " Then 
							locNome = snpSigfisInstalacao("inCompostoDescricao").Value
							If snpSigfisInstalacao("inCompostoDescricao").Value Then 
								chkNome.Value = vbChecked
							Else 
								chkNome.Value = vbUnchecked
							End If
						End If
					End If
				End If
				' The abbreviation is read only when the name part is on; otherwise its box is
				' unticked and disabled.
				If chkNome.Value <> vbUnchecked Then 
					chkAbreviado.Value = vbUnchecked
					If Not IsNull(snpSigfisInstalacao("inCompostoAbreviado").Value) Then 
						If Not snpSigfisInstalacao("inCompostoAbreviado").Value = "" Then 
							If Not snpSigfisInstalacao("inCompostoAbreviado").Value = " " Then 
								locAbreviado = snpSigfisInstalacao("inCompostoAbreviado").Value
								If snpSigfisInstalacao("inCompostoAbreviado").Value Then 
									chkAbreviado.Value = vbChecked
								Else 
									chkAbreviado.Value = vbUnchecked
								End If
							End If
						End If
					End If
				Else 
					chkAbreviado.Value = vbUnchecked
					chkAbreviado.Enabled = False
				End If
				
				' The mask choice is read only when the code part is on; a stored true selects the
				' masked option and anything else selects the unmasked one.
				If chkCodigo.Value <> vbUnchecked Then 
					If Not IsNull(snpSigfisInstalacao("inComMascara").Value) Then 
						If Not snpSigfisInstalacao("inComMascara").Value = "" Then 
							If Not snpSigfisInstalacao("inComMascara").Value = " " Then 
								locComMascara = snpSigfisInstalacao("inComMascara").Value
							End If
						End If
					End If
					If locComMascara Then 
						optComMascara.Value = True
					Else 
						optSemMascara.Value = True
					End If
					optComMascara.Enabled = True
					optSemMascara.Enabled = True
					If locOptEmpresa Then 
						locComMascara = False
						optSemMascara.Value = False
						optComMascara.Value = False
						optComMascara.Enabled = False
						optSemMascara.Enabled = False
					End If
				Else 
					locComMascara = False
					optComMascara.Value = False
					optSemMascara.Value = False
					optComMascara.Enabled = False
					optSemMascara.Enabled = False
				End If
				fraComposicao.Enabled = True
				' When neither the code flag nor the name flag was set (both 0), the name part is
				' ticked by default.
				If Not LocCodigo And Not locNome Then 
					locNome = True
					locComMascara = False
					chkCodigo.Value = vbUnchecked
					chkNome.Value = vbChecked
					chkAbreviado.Value = vbUnchecked
					optComMascara.Enabled = False
					optSemMascara.Enabled = False
					
				End If
				
			End If
			
			glbSQL = "select * from SicapOrgaoLotacao"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpSigfisOrgaoLotacao) Then 
				Exit Sub
			End If
			
			StatusLog = False
			' In company mode the code part is forced on and the name part off, replacing the
			' stored flags; StatusLog is raised when mappings already exist.
			If LocInQuebra = False Then 
				optEmpresa.Value = True
				chkCodigo.Value = vbChecked
				chkNome.Value = vbUnchecked
				locOptEmpresa = True
				locOptLotacao = False
				If Not snpSigfisOrgaoLotacao.EOF Then 
					StatusLog = True
				End If
				CarregaLotacao()
				' Cleared after the first load, so later reloads validate input and compose codes.
				locprivez = False
			Else 
				optLotacao.Value = True
				locOptEmpresa = False
				locOptLotacao = True
				CarregaLotacao()
				locprivez = False
			End If
			snpSigfisOrgaoLotacao.Close()
			optEmpresa.Enabled = True
			optLotacao.Enabled = True
			
			Screen6.MousePointer = 0
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short)
		
	End Sub
	
	''' <summary>
	''' Replaces the settings row with the current mode, level, flags and mask choice in its own
	''' transaction, without touching the mappings; the values are built exactly as in Grava's
	''' insert.
	''' </summary>
	Private Sub GravaIndicador()
		
		'Chamo Rotina de Gravação
		
		On Error GoTo Trata_Erro
		
		supBeginTrans()
		
		glbSQL = "Delete From SicapInstalacao2"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
			GoTo Trata_Erro
		End If
		
		glbSQL = "INSERT INTO  SicapInstalacao2 ("
		glbSQL = glbSQL & "InQuebraLotacao, "
		glbSQL = glbSQL & "inCompostoCodigo, "
		glbSQL = glbSQL & "inCompostoDescricao, "
		glbSQL = glbSQL & "inCompostoAbreviado, "
		glbSQL = glbSQL & "inComMascara,  "
		glbSQL = glbSQL & "cdPrefixoMatricula) "
		
		glbSQL = glbSQL & "VALUES ("
		If optEmpresa.Value Then 
			LocInQuebra = 0
			glbSQL = glbSQL & "0"
		Else 
			LocInQuebra = Val(mskCdNivel.Text)
			glbSQL = glbSQL & Val(mskCdNivel.Text)
		End If
		glbSQL = glbSQL & ", " & CInt(chkCodigo.Value = vbChecked)
		glbSQL = glbSQL & ", " & CInt(chkNome.Value = vbChecked)
		glbSQL = glbSQL & ", " & CInt(chkAbreviado.Value = vbChecked)
		glbSQL = glbSQL & ", " & optComMascara.Value
		glbSQL = glbSQL & ", " & loccdPrefixoMatricula
		glbSQL = glbSQL & ")"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
			GoTo Trata_Erro
		End If
		supCommitTrans()
		
		Exit Sub
		
Trata_Erro: 
		' Same retry-or-clear choice as the other save and delete routines.
		Select Case supVerificaErro(Err)
			
			Case 1
				Resume 
			Case 2
				supLimpaForm(Me)
				Screen6.MousePointer = 0
		End Select
		
	End Sub
	
	''' <summary>
	''' Resets the composition controls, hides the level input and empties the arrays down to slot 0
	''' so the grid shows no rows. Saving and deleting stay off until trgOrgao_Leave or
	''' CarregaLotacao turns them on again.
	''' </summary>
	Private Sub Limpa_form()
		
		Try
			lblDsNivel.Visible = False
			lblDsNivel.Caption = ""
			mskCdNivel.Visible = False
			mskCdNivel.Text = ""
			chkCodigo.Value = vbUnchecked
			chkNome.Value = vbUnchecked
			chkAbreviado.Value = vbUnchecked
			optComMascara.Value = False
			optSemMascara.Value = False
			
			ReDim LocLotacao(0)
			ReDim locOrgao(0)
			trgOrgao.Rows = UBound6(LocLotacao, 1)
			trgOrgao.Refresh(0)
			
			sbbButtonBar.ButtonEnabled("Grava") = False
			sbbButtonBar.ButtonEnabled("Exclui") = False
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Accepts a level only when it is nonzero and ProcuraNivel finds a description for it in the
	''' default organogram. Moving straight to optEmpresa skips the check, because company mode
	''' ignores the level. An empty field becomes "0" and is then rejected.
	''' </summary>
	Private Sub mskCdNivel_Leave() Handles mskCdNivel.Leave
		
		Try
			If Me.ActiveControl6 Is optEmpresa Then 
				Exit Sub
			End If
			
			If Not supValidaCampo(mskCdNivel) Then 
				Exit Sub
			End If
			
			If mskCdNivel.Text = "" Then 
				mskCdNivel.Text = "0"
			End If
			
			If Val(mskCdNivel.Text) = 0 Then 
				supSMsgBox("Informe o nível", vbOKOnly + vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
			
			lblDsNivel.Caption = ProcuraNivel(CStr(LoccdOrganograma), mskCdNivel.Text)
			If lblDsNivel.Caption = "" Then 
				supSMsgBox("nível não cadastrado", vbOKOnly + vbExclamation)
				supVoltaCampo(mskCdNivel)
				Exit Sub
			End If
			
			' Assigning the text to the Short converts it, so "3" makes level 3 current; the grid
			' is not reloaded here.
			LocInQuebra = mskCdNivel.Text
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' As in the other Click handlers, only the focus check runs; the choice is used by the next
	''' CarregaLotacao call and by Grava.
	''' </summary>
	Private Sub optComMascara_Click() Handles optComMascara.Click
		
		Try
			DoEvents6()
			
			If GetFocus() <> optComMascara.hWnd Then 
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub optComMascara_Leave() Handles optComMascara.Leave
		
		Dim LocValor As Short
		
		Try
			If Not supValidaCampo(optComMascara) Then 
				Exit Sub
			End If
			
			LocValor = optComMascara.Value
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Switches the form to company mode: the arrays and grid are emptied, LocInQuebra goes to 0,
	''' and the captions and first grid column are relabelled. These steps run before the focus
	''' check, so they apply however the click arrives.
	''' </summary>
	Private Sub optEmpresa_Click() Handles optEmpresa.Click
		
		Try
			DoEvents6()
			
			ReDim LocLotacao(0)
			ReDim locOrgao(0)
			trgOrgao.Rows = UBound6(LocLotacao, 1)
			trgOrgao.Refresh(0)
			LocInQuebra = 0
			lblDsNivel.Visible = False
			mskCdNivel.Visible = False
			optComMascara.Enabled = False
			optSemMascara.Enabled = False
			chkCodigo.Caption = "Código Empresa"
			chkNome.Caption = "Nome Empresa"
			chkAbreviado.Caption = "Sigla Empresa"
			trgOrgao.ColumnWidth(1) = 10
			trgOrgao.ColumnName(1) = "Empresa"
			If GetFocus() <> optEmpresa.hWnd Then 
				Exit Sub
			End If
			
			If optEmpresa.Value = False And Not locprivez Then 
				Limpa_form()
			End If
			
			' In company mode the mask options and the abbreviation are turned off and disabled.
			If optEmpresa.Value Then 
				locComMascara = False
				optComMascara.Value = False
				optSemMascara.Value = False
				optComMascara.Enabled = False
				optSemMascara.Enabled = False
				chkAbreviado.Value = vbUnchecked
				chkAbreviado.Enabled = False
			Else 
				optComMascara.Enabled = True
				optSemMascara.Enabled = True
				chkAbreviado.Enabled = True
				lblDsNivel.Visible = False
				mskCdNivel.Visible = False
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Moving directly to the other mode option skips validation.
	''' </summary>
	Private Sub optEmpresa_Leave() Handles optEmpresa.Leave
		
		Try
			If Me.ActiveControl6 Is optLotacao Then 
				Exit Sub
			End If
			
			If Not supValidaCampo(optEmpresa) Then 
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Switches to lotação mode: empties the arrays and grid, shows the level input, enables the
	''' mask options and relabels the captions, widening the first grid column from 10 to 26.
	''' </summary>
	Private Sub OptLotacao_Click() Handles optLotacao.Click
		
		Try
			DoEvents6()
			
			ReDim LocLotacao(0)
			ReDim locOrgao(0)
			trgOrgao.Rows = UBound6(LocLotacao, 1)
			trgOrgao.Refresh(0)
			
			lblDsNivel.Visible = True
			mskCdNivel.Visible = True
			optComMascara.Enabled = True
			optSemMascara.Enabled = True
			chkCodigo.Caption = "Código Lotação"
			chkNome.Caption = "Nome Lotação"
			chkAbreviado.Caption = "Sigla Lotação"
			trgOrgao.ColumnWidth(1) = 26
			trgOrgao.ColumnName(1) = "Lotação"
			
			If GetFocus() <> optLotacao.hWnd Then 
				Exit Sub
			End If
			If optLotacao.Value = False And Not locprivez Then 
				Limpa_form()
			End If
			
			lblDsNivel.Visible = True
			mskCdNivel.Visible = True
			
			optComMascara.Enabled = True
			optSemMascara.Enabled = True
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Validates unless focus goes to optEmpresa, and shows the level input when lotação mode is
	''' on.
	''' </summary>
	Private Sub OptLotacao_Leave() Handles optLotacao.Leave
		
		Try
			If Me.ActiveControl6 Is optEmpresa Then 
				Exit Sub
			End If
			
			If Not supValidaCampo(optLotacao) Then 
				Exit Sub
			End If
			
			If optLotacao.Value Then 
				lblDsNivel.Visible = True
				mskCdNivel.Visible = True
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub optSemMascara_Click() Handles optSemMascara.Click
		
		Try
			DoEvents6()
			
			If GetFocus() <> optSemMascara.hWnd Then 
				Exit Sub
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Private Sub optSemMascara_Leave() Handles optSemMascara.Leave
		
		Dim LocValor As Short
		
		Try
			If Not supValidaCampo(optSemMascara) Then 
				Exit Sub
			End If
			
			LocValor = optSemMascara.Value
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Returns cdOrganograma from the first row of the Empresa table, or 0 when the table is empty.
	''' When the table cannot be opened it returns the Short default of 0. The comparison with 0
	''' holds when supCreateRecordset reports success.
	''' </summary>
	Private Function ProcuraOrganogramaPadrao() As Short

		Dim snpOrgPad As DAORecordset
		
		glbSQL = "Empresa"
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBDYNASET, glbPlataforma, snpOrgPad)) = 0 Then 
			ProcuraOrganogramaPadrao = If(snpOrgPad.EOF, 0, snpOrgPad("cdOrganograma").Value)
			snpOrgPad.Close()
		End If

	End Function

	''' <summary>
	''' Deletes every mapping row; on failure it rolls back, so it expects a transaction already
	''' open.
	''' </summary>
	Private Sub RemoveDados()
		
		glbSQL = "Delete From SicapOrgaoLotacao"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SUDBSNAPSHOT, glbPlataforma) Then 
			supRollback()
			Exit Sub
		End If
	End Sub

	''' <summary>
	''' Editing is pinned to column 3, the organ code, before the shared cell-change handling runs.
	''' </summary>
	Private Sub trgOrgao_CellChange() Handles trgOrgao.CellChange
		
		Try
			trgOrgao.ColumnIndex = 3
			supTGCellChange(trgOrgao)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub trgOrgao_Click() Handles trgOrgao.Click
		
		Try
			'Posiciona para que apenas uma das colunas do Grid possa ser editada
			trgOrgao.ColumnIndex = 3
			
			Select Case trgOrgao.ColumnIndex
				
				Case 1, 2
					trgOrgao.ColumnIndex = 1
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub trgOrgao_ColumnChange() Handles trgOrgao.ColumnChange
		
		Try
			trgOrgao.HelpContextID = 273040
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Supplies grid values from the arrays, using row directly as the array index: column 1 gets
	''' the trimmed masked code, column 2 the name and column 3 the organ code.
	''' </summary>
	Private Sub trgOrgao_Fetch(ByRef row As Integer, ByRef col As Short, ByRef Value As String) Handles trgOrgao.Fetch
		
		Try
			'Preenche o Grid com os dados da Array
			Select Case col
				
				Case 1
					Value = Trim(LocLotacao(row).campo1)
				Case 2
					Value = LocLotacao(row).campo2
				Case 3
					Value = locOrgao(row)
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub trgOrgao_Enter() Handles trgOrgao.Enter
		
		Try
			supTGGotFocus(trgOrgao)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' A result of 900 from supTGKeyDown sends focus to the button bar; 800 is accepted with no
	''' action.
	''' </summary>
	Private Sub trgOrgao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgOrgao.KeyDown
		
		Dim Retorno As Short
		
		Try
			trgOrgao.ColumnIndex = 3
			
			Retorno = supTGKeyDown(trgOrgao, KeyCode, Shift)
			
			Select Case Retorno
				
				Case 800
				Case 900
					supVoltaCampo(sbbButtonBar)
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub trgOrgao_KeyPress(ByRef KeyAscii As Short) Handles trgOrgao.KeyPress
		
		Try
			supTGKeyPress(trgOrgao, KeyAscii)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' The UBound test keeps locOrgao(1) from being read when only slot 0 exists. Saving is offered
	''' once the first row has an organ code, and a result of 1 from supTGLostFocus returns focus to
	''' the grid.
	''' </summary>
	Private Sub trgOrgao_Leave() Handles trgOrgao.Leave
		
		Try
			If UBound(locOrgao) >= 1 AndAlso Trim(locOrgao(1)) <> "" Then 
				sbbButtonBar.ButtonEnabled("Grava") = True
			End If
			
			If supTGLostFocus(trgOrgao) = 1 Then 
				supVoltaCampo(trgOrgao)
			End If
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	Private Sub trgOrgao_RowChange() Handles trgOrgao.RowChange
		
		Try
			supTGRowChange(trgOrgao)
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	''' <summary>
	''' Only column 3 is checked. A blank organ code is refused with a message, the caret is sent to
	''' the start of the cell and the edit is cancelled; a valid value is written to locOrgao, so
	''' Grava saves the edited code.
	''' </summary>
	Private Sub trgOrgao_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgOrgao.CellValidate
		
		Try
			If Not supValidaCampo(trgOrgao) Then 
				Exit Sub
			End If
			
			Select Case col
				
				Case 3
					If Trim(Value) = "" Then 
						supSMsgBox("Informe o código!", vbOKOnly + vbExclamation)
						SendKeys("{HOME}", False)
						Cancel = True
						Exit Sub
					End If
					locOrgao(row) = Value
					trgOrgao.Refresh(0)
			End Select
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
End Class
