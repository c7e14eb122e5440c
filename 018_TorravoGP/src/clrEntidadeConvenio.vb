' Maintains the web-margin login for external entities: a code is picked by lookup, typing or
' first/previous/next/last navigation, and the entity's name, login, password, expiry date,
' blocked flag and list of allowed verbas are shown for editing. Navigation and the code field's
' Leave handler position snpEntidade and then call MostraDados, which reads that recordset, closes
' it, and rebuilds locVerba, the array that feeds the grid through tgrVerba_Fetch. HabilitaBotoes
' and Limpa_Form switch the form between its two states: only the code is editable, or the code is
' locked and the other fields are editable. Saving validates every field, then in one transaction
' upserts EntidadeExternaMargem and replaces all MargemVerbaEntidadeExterna rows.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Public Class clrEntidadeConvenio
	Inherits SUControlador

	Public WithEvents mskCdEntidade As ISUMask
	Public WithEvents txtNmEntidade As ISUMask
	Public WithEvents cmdEntidadeAnterior As ISUCommandButton
	Public WithEvents sbbButtonBar As ISUButtonBar
	Private LocInclui As Short
	''' <summary>
	''' Shared by the navigation handlers, mskCdEntidade_Leave and MostraDados; when MostraDados is
	''' called with False, it reads the row this recordset is already positioned on and then closes
	''' it.
	''' </summary>
	Dim snpEntidade As DAORecordset
	''' <summary>
	''' Holds the verba list shown in the grid, starting at index 1, with slot 0 never used. UBound
	''' always equals tgrVerba.Rows, so grid row N reads slot N. The last slot is normally a blank
	''' row for typing a new code.
	''' </summary>
	Dim locVerba() As typQualquer
	Dim x As Short
	Public WithEvents txtLogin As ISUMask
	Public WithEvents txtSenha As ISUMask
	Public WithEvents txtSenhaConfirma As ISUMask
	Public WithEvents mskDtExpira As ISUMask
	Public WithEvents chkBloqueado As ISUCheckBox
	Public WithEvents cmdPrimeiraEntidade As ISUCommandButton
	Public WithEvents cmdProximaEntidade As ISUCommandButton
	Public WithEvents cmdUltimaEntidade As ISUCommandButton
	Public WithEvents tgrVerba As ISUGrid


	''' <summary>
	''' Opens the entity lookup, which returns its choice in glbItemSelect. An empty result means
	''' nothing was picked, so focus goes back to the code and nothing loads. A picked code is
	''' loaded with MostraDados(True), because no recordset is positioned yet.
	''' </summary>
	Public Sub mskCdEntidade_ButtonClick()
		Try
			VB6Methods.DoEvents6()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			ConsultaTabela("Entidade Externa", "")
			If glbItemSelect <> "" Then
				mskCdEntidade.Text = glbItemSelect
			Else
				supVoltaCampo(mskCdEntidade)
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			If mskCdEntidade.Text = "" Then
				supVoltaCampo(mskCdEntidade)
			Else
				MostraDados(True)
				HabilitaBotoes()
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Disables its own button while querying so repeated clicks cannot overlap, and re-enables it
	''' on every normal exit. Val of an empty code is 0, so with no code entered the search is for
	''' codes below 0.
	''' </summary>
	Public Sub cmdEntidadeAnterior_Click()
		Try
			cmdEntidadeAnterior.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbSQL = "Select * from EntidadeExterna Where cdEntidade in "
			glbSQL = glbSQL & " (Select max(cdEntidade) from EntidadeExterna Where CdEntidade < " & Val(mskCdEntidade.Text) & ")"
			' Not applied to True gives False, which equals 0, so this branch runs only when the
			' recordset was created. The first query only checks that a lower code exists; the
			' second positions snpEntidade on it for MostraDados(False).
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					supSMsgBox("Fim da Tabela.", vbExclamation)
				Else
					glbSnapShot.Close()
					glbSQL = "Select Top 1 * from EntidadeExterna Where "
					' Example: with codes 3, 7 and 12 and current code 12, the descending order
					' puts 7 first, and Top 1 picks it.
					glbSQL = glbSQL & "CdEntidade < " & Val(mskCdEntidade.Text) & " order by CdEntidade Desc"
					If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade)) = 0 Then
						If snpEntidade.EOF Then
							snpEntidade.Close()
						Else
							mskCdEntidade.Text = snpEntidade("cdEntidade").Value
							MostraDados(False)
							HabilitaBotoes()
							cmdEntidadeAnterior.Enabled = True
							VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
							Exit Sub
						End If
					End If
				End If
			End If
			cmdEntidadeAnterior.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If mskCdEntidade.Enabled Then
				supVoltaCampo(mskCdEntidade)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Checks run in order and stop at the first failure, returning focus to the offending field.
	''' Saving happens only after every check and the menu authorization pass. On success the form
	''' is cleared.
	''' </summary>
	Public Sub sbbButtonBar_Grava()

		On Error GoTo TrataErro

		Dim locI As Short
		If IsNull(mskCdEntidade.Text) Or mskCdEntidade.Text = "" Then
			supSMsgBox("Informe o Código da Entidade!", vbExclamation)
			supVoltaCampo(mskCdEntidade)
			Exit Sub
		ElseIf Trim(txtLogin.Text) = "" Then
			supSMsgBox("Informe o Login!", vbExclamation)
			supVoltaCampo(txtLogin)
			Exit Sub
		ElseIf InStr(1, Trim(txtLogin.Text), Space(1)) > 0 Then
			supSMsgBox("O Login não poderá conter espaços.", vbExclamation)
			supVoltaCampo(txtLogin)
			Exit Sub
		ElseIf VB6Methods.Len6(txtLogin.Text) < 5 Then
			supSMsgBox("O Login deverá possuir no mínimo 5 caracteres.", vbExclamation)
			supVoltaCampo(txtLogin)
			Exit Sub
		Else
			' Each login character must have a code from 65 to 122. Example: "joao1" stops at "1",
			' which is code 49.
			For locI = 1 To VB6Methods.Len6(txtLogin.Text)
				If Asc(Mid(txtLogin.Text, locI, 1)) < 65 Or Asc(Mid(txtLogin.Text, locI, 1)) > 122 Then
					supSMsgBox("O Login só poderá conter Letras.", vbExclamation)
					supVoltaCampo(txtLogin)
					Exit Sub
				End If
			Next locI
		End If
		If Trim(txtSenha.Text) = "" Then
			supSMsgBox("Informe a Senha!", vbExclamation)
			supVoltaCampo(txtSenha)
			Exit Sub
		ElseIf Trim(txtSenhaConfirma.Text) = "" Then
			supSMsgBox("Confirme a Senha!", vbExclamation)
			supVoltaCampo(txtSenhaConfirma)
			Exit Sub
		ElseIf txtSenha.Text <> txtSenhaConfirma.Text Then
			supSMsgBox("A senha e a confirmação da senha devem ser iguais!", vbExclamation)
			supVoltaCampo(txtSenhaConfirma)
			Exit Sub
		ElseIf VB6Methods.Len6(txtSenha.Text) < 5 Then
			supSMsgBox("A senha deverá possuir no mínimo 5 caracteres.", vbExclamation)
			supVoltaCampo(txtSenha)
			Exit Sub
		ElseIf Not VB6Methods.IsDate6(mskDtExpira.Text) Then
			supSMsgBox("Informe a data de Expiração.", vbExclamation)
			supVoltaCampo(mskDtExpira)
			Exit Sub
		ElseIf Trim(mskDtExpira.Text) = "" Then
			supSMsgBox("Informe a data de expiração.", vbExclamation)
			supVoltaCampo(mskDtExpira)
			Exit Sub
		Else
			' Counts whole days from now to the expiry date. A past date (below 0) or one more
			' than 365 days ahead is replaced with today plus one year and must be confirmed by
			' saving again.
			If VB6VariantMethods.DateDiff6("d", Now, mskDtExpira.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
				supSMsgBox("A data de expiração é anterior ao dia de hoje, atualize.", vbExclamation)
				mskDtExpira.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 1, Now), "dd/mm/yyyy", 0, 0)
				supVoltaCampo(mskDtExpira)
				Exit Sub
			ElseIf VB6VariantMethods.DateDiff6("d", Now, mskDtExpira.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 365 Then
				supSMsgBox("A data de expiração não poderá ser superior à um ano, contada a partir de hoje.", vbExclamation)
				mskDtExpira.Text = VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 1, Now), "dd/mm/yyyy", 0, 0)
				supVoltaCampo(mskDtExpira)
				Exit Sub
			End If

		End If
		If chkBloqueado.Value = 1 Then
			If supFMsgBox("Este login está bloqueado, confirma operação?", vbQuestion + vbYesNo, 0) = vbNo Then
				supVoltaCampo(chkBloqueado)
				Exit Sub
			End If
		End If
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
			Exit Sub
		End If
		' All writes below share one transaction. Each failing step rolls back and exits, so the
		' margin row and its verba list are never left half-written.
		supBeginTrans()
		glbSQL = "SELECT cdentidade from  EntidadeExternaMargem where cdentidade= " & Val(mskCdEntidade.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
			supRollback()
			Exit Sub
		End If
		' No margin row for this code yet means insert, otherwise update. The blocked flag is
		' stored as -1 or 0, and MostraDados maps -1 back to a checked box.
		If glbSnapShot.EOF Then
			glbSQL = " INSERT into  EntidadeExternaMargem (CdEntidade,LoginMargemWeb ,SenhaMargemWeb,DtFimValidade ,IdBloqueio) "
			glbSQL = glbSQL & " VALUES ( "
			glbSQL = glbSQL & Val(mskCdEntidade.Text) & ", "
			glbSQL = glbSQL & "'" & Trim(txtLogin.Text) & "' ,"
			glbSQL = glbSQL & "'" & Replace(Trim(txtSenha.Text), "'", "''") & "' ,"
			' Dates are written month-first inside quotes, although they are shown and typed
			' day-first.
			glbSQL = glbSQL & "'" & VB6Methods.Format6(mskDtExpira.Text, "mm/dd/yyyy", 0, 0) & "' ,"
			glbSQL = glbSQL & If(chkBloqueado.Value = 1, -1, 0) & " ) "
		Else
			glbSQL = "UPDATE EntidadeExternaMargem set "
			glbSQL = glbSQL & " LoginMargemWeb = '" & Trim(txtLogin.Text) & "' ,"
			glbSQL = glbSQL & " SenhaMargemWeb = '" & Replace(Trim(txtSenha.Text), "'", "''") & "' ,"
			glbSQL = glbSQL & " DtfimValidade = '" & VB6Methods.Format6(mskDtExpira.Text, "mm/dd/yyyy", 0, 0) & "' ,"
			glbSQL = glbSQL & " IdBloqueio = " & If(chkBloqueado.Value = 1, -1, 0)
			glbSQL = glbSQL & " where cdentidade=" & Val(mskCdEntidade.Text)
		End If
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
			supRollback()
			Exit Sub
		End If
		' Rather than comparing lists, the verba links are replaced: every existing link is
		' deleted and the grid's current codes are reinserted.
		glbSQL = "DELETE from MargemVerbaEntidadeExterna "
		glbSQL = glbSQL & " where cdentidade=" & Val(mskCdEntidade.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
			supRollback()
			Exit Sub
		End If
		' Starts at 1 to skip the unused slot 0. The loop skips blank rows, such as the trailing
		' entry row.
		For locI = 1 To VB6ArrayMethods.UBound6(locVerba, 1)
			If locVerba(locI).campo1 <> "" Then
				glbSQL = "INSERT into MargemVerbaEntidadeExterna (cdentidade,cdverba) values "
				glbSQL = glbSQL & "(" & Val(mskCdEntidade.Text) & "," & Val(locVerba(locI).campo1) & ")"
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
					supRollback()
					Exit Sub
				End If
			End If

		Next locI
		supCommitTrans()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		supLimpaForm(Form)
		Exit Sub

TrataErro:

		' A result of 1 makes Resume retry the statement that failed. A result of 2 abandons the
		' edit by clearing the form. Any other result leaves the form as it is.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
		End Select

	End Sub


	Public Sub sbbButtonBar_Limpa()
		Try
			Call Limpa_Form()
			supVoltaCampo(mskCdEntidade)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Positions snpEntidade on the lowest code and loads it. An empty table gives no row, so the
	''' message is shown.
	''' </summary>
	Public Sub cmdPrimeiraEntidade_Click()
		Try
			cmdPrimeiraEntidade.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbSQL = "Select * from EntidadeExterna where CdEntidade in"
			glbSQL = glbSQL & " (Select min(cdEntidade) from EntidadeExterna)"
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade)) = 0 Then
				If snpEntidade.EOF Then
					snpEntidade.Close()
					supSMsgBox("Tabela vazia.", vbExclamation)
				Else
					mskCdEntidade.Text = snpEntidade("cdEntidade").Value
					MostraDados(False)
					HabilitaBotoes()
					cmdPrimeiraEntidade.Enabled = True
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
			End If
			cmdPrimeiraEntidade.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If mskCdEntidade.Enabled Then
				supVoltaCampo(mskCdEntidade)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Mirrors cmdEntidadeAnterior_Click, using min and "&gt;" with ascending order. With no code
	''' entered, Val gives 0, so this finds the smallest positive code.
	''' </summary>
	Public Sub cmdProximaEntidade_Click()
		Try
			cmdProximaEntidade.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbSQL = "Select * from EntidadeExterna Where cdEntidade in "
			glbSQL = glbSQL & " (Select min(cdEntidade) from EntidadeExterna Where CdEntidade > " & Val(mskCdEntidade.Text) & ")"
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) = 0 Then
				If glbSnapShot.EOF Then
					glbSnapShot.Close()
					supSMsgBox("Fim da Tabela.", vbExclamation)
				Else
					glbSnapShot.Close()
					glbSQL = "Select Top 1 * from EntidadeExterna Where "
					glbSQL = glbSQL & "CdEntidade > " & Val(mskCdEntidade.Text) & " order by CdEntidade"
					If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade)) = 0 Then
						If snpEntidade.EOF Then
							snpEntidade.Close()
						Else
							mskCdEntidade.Text = snpEntidade("cdEntidade").Value
							MostraDados(False)
							HabilitaBotoes()
							cmdProximaEntidade.Enabled = True
							VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
							Exit Sub
						End If
					End If
				End If
			End If
			cmdProximaEntidade.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If mskCdEntidade.Enabled Then
				supVoltaCampo(mskCdEntidade)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Same flow as cmdPrimeiraEntidade_Click, using max to reach the highest code.
	''' </summary>
	Public Sub cmdUltimaEntidade_Click()
		Try
			cmdUltimaEntidade.Enabled = False
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbSQL = "Select * from EntidadeExterna where CdEntidade in"
			glbSQL = glbSQL & " (Select max(cdEntidade) from EntidadeExterna)"
			If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade)) = 0 Then
				If Not snpEntidade.EOF Then
					mskCdEntidade.Text = snpEntidade("cdEntidade").Value
					MostraDados(False)
					HabilitaBotoes()
					cmdUltimaEntidade.Enabled = True
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				Else
					snpEntidade.Close()
					supSMsgBox("Tabela vazia.", vbExclamation)
				End If
			End If
			cmdUltimaEntidade.Enabled = True
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			If mskCdEntidade.Enabled Then
				supVoltaCampo(mskCdEntidade)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Removes the selected grid row by shifting every later slot down one place and shrinking the
	''' array. Example: with UBound 3 and row 2 selected, slot 3 moves into slot 2 and UBound
	''' becomes 2. If only slot 0 is left, a blank row is added again so the grid always offers one
	''' row for entry.
	''' </summary>
	Private Sub excluilinha()

		Dim locI As Short

		' A RowIndex of 0 has no matching data slot, so nothing is removed.
		If tgrVerba.RowIndex > 0 Then
			For locI = tgrVerba.RowIndex + 1 To tgrVerba.Rows
				locVerba(locI - 1).campo1 = locVerba(locI).campo1
				locVerba(locI - 1).campo2 = locVerba(locI).campo2
			Next locI
			ReDim Preserve locVerba(0 To VB6ArrayMethods.UBound6(locVerba, 1) - 1)
			If VB6ArrayMethods.UBound6(locVerba, 1) = 0 Then
				IncluiNovaLinha()
			Else
				tgrVerba.Rows = VB6ArrayMethods.UBound6(locVerba, 1)
				tgrVerba.Refresh(0)
			End If
		End If
	End Sub


	''' <summary>
	''' Starts in the empty state. Turning on column 1's help button is what lets
	''' tgrVerba_ButtonClick open the verba lookup.
	''' </summary>
	Public Sub Form_Load()
		Try
			ajustaPropriedadesPadrao(Form)
			Call Limpa_Form()
			tgrVerba.Clear()
			tgrVerba.Column(1).HelpButton = True
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Locks the code so the code being edited cannot change before saving, and only this state
	''' turns on Grava. tgrVerba_RowDelete also uses that to know whether an entity is loaded.
	''' </summary>
	Private Sub HabilitaBotoes()
		sbbButtonBar.Buttons("Grava").Enabled = True
		mskCdEntidade.Enabled = False
		txtLogin.Enabled = True
		txtSenha.Enabled = True
		txtSenhaConfirma.Enabled = True
		mskDtExpira.Enabled = True
		chkBloqueado.Enabled = True
		supVoltaCampo(txtLogin)
	End Sub

	''' <summary>
	''' Adds one blank slot and keeps the grid's row count equal to the new UBound.
	''' </summary>
	Private Sub IncluiNovaLinha()
		ReDim Preserve locVerba(0 To VB6ArrayMethods.UBound6(locVerba, 1) + 1)
		tgrVerba.Rows = VB6ArrayMethods.UBound6(locVerba, 1)
	End Sub

	''' <summary>
	''' Returns the form to its starting state: only the code is editable, Grava is off, and the
	''' verba list is emptied to slot 0 with zero grid rows.
	''' </summary>
	Private Sub Limpa_Form()
		Try
			sbbButtonBar.Buttons("Grava").Enabled = False
			mskCdEntidade.Enabled = True
			mskCdEntidade.Clear()
			txtNmEntidade.Clear()
			txtLogin.Clear()
			txtSenha.Clear()
			txtSenhaConfirma.Clear()
			mskDtExpira.Clear()
			chkBloqueado.Value = 0
			txtNmEntidade.Enabled = False
			txtLogin.Enabled = False
			txtSenha.Enabled = False
			txtSenhaConfirma.Enabled = False
			mskDtExpira.Enabled = False
			chkBloqueado.Enabled = False
			tgrVerba.Clear()
			tgrVerba.Rows = 0
			ReDim locVerba(0)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' parCriaSnapshot True queries the entity by the typed code. False relies on the caller having
	''' positioned snpEntidade. Either way, snpEntidade is closed at the end, so callers must not
	''' read it afterwards. If the entity row is missing, the fields and grid stay as they were
	''' cleared here.
	''' </summary>
	Private Sub MostraDados(parCriaSnapshot As Boolean)

		Dim locSnpV As DAORecordset
		ReDim locVerba(0)
		tgrVerba.Clear()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		If parCriaSnapshot Then
			glbSQL = "Select * from EntidadeExterna where CdEntidade = " & Val(mskCdEntidade.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade) Then
				Exit Sub
			End If
		End If
		' An entity with no margin row keeps its login fields empty, and saving will insert the
		' row.
		If Not snpEntidade.EOF Then
			LocInclui = 0
			If IsNull(snpEntidade("nmEntidade").Value) Then
				' A null name is shown as a single space.
				txtNmEntidade.Text = " "
			Else
				txtNmEntidade.Text = snpEntidade("nmEntidade").Value
			End If
			glbSQL = "Select * from EntidadeExternaMargem where cdEntidade = " & Val(mskCdEntidade.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, locSnpV) Then
				Exit Sub
			End If
			If Not locSnpV.EOF Then
				txtLogin.Text = locSnpV("LoginMargemWeb").Value
				txtSenha.Text = locSnpV("SenhaMargemWeb").Value
				txtSenhaConfirma.Text = locSnpV("SenhaMargemWeb").Value
				mskDtExpira.Text = VB6Methods.Format6(locSnpV("DtFimValidade").Value, "dd/mm/yyyy", 0, 0)
				chkBloqueado.Value = If(locSnpV("IdBloqueio").Value = -1, 1, 0)
			End If
			locSnpV.Close()
			' Joins Verba to get each linked code's description. Each row adds one slot, and then
			' one blank row is added for new entries. Example: 2 linked verbas give slots 1 and 2,
			' a blank slot 3, and 3 grid rows.
			glbSQL = "Select M.Cdverba, V.dsVerba from MargemVerbaentidadeExterna M ,Verba V where m.cdverba=v.cdverba and m.cdEntidade = " & Val(mskCdEntidade.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, locSnpV) Then
				Exit Sub
			End If
			If Not locSnpV.EOF Then
				Do While Not locSnpV.EOF
					ReDim Preserve locVerba(0 To VB6ArrayMethods.UBound6(locVerba, 1) + 1)
					locVerba(VB6ArrayMethods.UBound6(locVerba, 1)).campo1 = locSnpV("cdverba").Value
					locVerba(VB6ArrayMethods.UBound6(locVerba, 1)).campo2 = locSnpV("dsVerba").Value
					locSnpV.MoveNext()
				Loop
			End If
			IncluiNovaLinha()
			tgrVerba.Rows = VB6ArrayMethods.UBound6(locVerba, 1)
			supTGPosicionaUltimaLinha(tgrVerba)
		End If
		snpEntidade.Close()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub

	''' <summary>
	''' When focus moves to a navigation button, the button does the lookup itself, so none is done
	''' here.
	''' </summary>
	Public Sub mskCdEntidade_Leave()
		Try
			If Form.ActiveControl6 Is cmdProximaEntidade Then
				Exit Sub
			ElseIf Form.ActiveControl6 Is cmdEntidadeAnterior Then
				Exit Sub
			ElseIf Form.ActiveControl6 Is cmdPrimeiraEntidade Then
				Exit Sub
			ElseIf Form.ActiveControl6 Is cmdUltimaEntidade Then
				Exit Sub
			End If
			If Not supValidaCampo(mskCdEntidade) Then
				Exit Sub
			ElseIf mskCdEntidade.Text = "" Then
				supSMsgBox("Informe o Código da Entidade", vbExclamation)
				supVoltaCampo(mskCdEntidade)
				Exit Sub
			Else
				glbSQL = "Select * from EntidadeExterna where CdEntidade = " & Val(mskCdEntidade.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpEntidade) Then
					Exit Sub
				End If
				' An unknown code still enables editing, with empty fields, so saving can create a
				' margin row for it.
				If Not snpEntidade.EOF Then
					MostraDados(False)
				End If
				HabilitaBotoes()
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only rejects text that does not parse as a date. The range limits are checked when saving.
	''' </summary>
	Public Sub mskDtExpira_Leave()
		Try
			If Not supValidaCampo(mskDtExpira) Then
				Exit Sub
			ElseIf Not VB6Methods.IsDate6(mskDtExpira.Text) Then
				supSMsgBox("Data inválida!", vbExclamation)
				supVoltaCampo(mskDtExpira)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_CellChange()
		Try
			supTGCellChange(tgrVerba)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' The description column cannot be edited until the row has a code, so a click there on a
	''' blank row moves the cursor back to column 1.
	''' </summary>
	Public Sub tgrVerba_Click()
		Try
			Select Case tgrVerba.ColumnIndex
				Case 2
					If locVerba(tgrVerba.RowIndex).campo1 = "" Then
						tgrVerba.ColumnIndex = 1
					End If
			End Select
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub


	''' <summary>
	''' Sets the shared globals that supConsultaTabela reads. The title and field list are assigned
	''' twice, and the later values are the ones used. The query only offers verbas in
	''' MargemConsignavelVerbas, which matches the rule checked in tgrVerba_CellValidate.
	''' </summary>
	Public Sub tgrVerba_ButtonClick()

		Try
			If tgrVerba.ColumnIndex = 1 Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
				glbTituloConsulta = "Consulta de Verba"
				glbTamanhoColunas = "7 47 4 4"
				glbNomeTabela = "Verba"
				glbCampo = "[cdVerba][dsVerba][tpCategoria]]tpReferencia]"
				glbNomeColunas = "[Código] [Descrição] [Cat.] [Ref.] "
				glbRetorno = "cdVerba"
				glbSQL = "SELECT VERBA.* FROM Verba WHERE VERBA.CDVERBA IN (SELECT CDVERBA FROM MargemConsignavelVerbas) ORDER BY "
				glbTituloConsulta = "Consulta de Verba por Código"
				glbCampo = "@[cdVerba][dsVerba][tpCategoria][tpReferencia]"
				glbSQL = glbSQL & "cdVerba"
				supConsultaTabela("", Nothing)
				' The picked code is put into the cell, and a TAB moves on from the cell.
				' glbItemSelect is then reset so a later lookup does not see this choice.
				If glbItemSelect <> "" Then
					supTGItemSelect(tgrVerba)
					modRotinas.SendKeys("{TAB}", False)
					glbItemSelect = VB6VariantMethods.Null6
				End If
				glbParametro = "0"
				glbParametro1 = "0"
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_ColumnChange()
		Try
			Select Case tgrVerba.ColumnIndex
			End Select

			If supAmbienteDesktop() Then
				Select Case tgrVerba.ColumnIndex
					Case 1
						' Both editable columns use the same help context.
						CObj(tgrVerba).HelpContextID = 344710
					Case 2
						CObj(tgrVerba).HelpContextID = 344710
				End Select
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Called by the grid for each cell it shows. Column 1 shows the code and column 2 its
	''' description, both read from locVerba at the grid row's index.
	''' </summary>
	Public Sub tgrVerba_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles tgrVerba.Fetch

		Try
			Select Case Col
				Case 1
					Value = locVerba(Row).campo1
				Case 2
					Value = locVerba(Row).campo2
			End Select
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_Enter()
		Try
			Select Case tgrVerba.ColumnIndex
			End Select
			supTGGotFocus(tgrVerba)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Extends locVerba whenever the grid inserts a row, so the array and grid stay the same
	''' length.
	''' </summary>
	Public Sub tgrVerba_RowInsert(ByVal Row As Integer)
		Try
			IncluiNovaLinha()
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Deleting rows is ignored while Grava is disabled, that is, while no entity is loaded.
	''' </summary>
	Public Sub tgrVerba_RowDelete(ByVal Row As Integer)
		Try
			If Not sbbButtonBar.Buttons("Grava").Enabled Then
				Exit Sub
			End If
			Call excluilinha()
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_KeyPress(ByRef KeyAscii As Short)
		Try
			supTGKeyPress(tgrVerba, KeyAscii)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_Leave()
		Try
			If supTGLostFocus(tgrVerba) = 1 Then
				supVoltaCampo(tgrVerba)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	Public Sub tgrVerba_RowChange() Handles tgrVerba.RowChange
		Try
			supTGRowChange(tgrVerba)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Only column 1 is checked. A blank code is accepted on any row before the last, and the list
	''' is then redrawn. A non-empty code must be unique in the list, exist in Verba, and belong to
	''' MargemConsignavelVerbas. Only then is it stored in campo1. Setting Cancel keeps the user in
	''' the cell.
	''' </summary>
	Public Sub tgrVerba_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrVerba.CellValidate

		Dim locI As Short
		Try
			If Not supValidaCampo(tgrVerba) Then
				Exit Sub
			End If
			Select Case Col
			Case 1
				If Value = "" Then
					If Row < VB6ArrayMethods.UBound6(locVerba, 1) Then
						Cancel = False
						Exit Sub
					End If
				Else
					For locI = 1 To VB6ArrayMethods.UBound6(locVerba, 1)
						' Compares numeric values, so "07" counts as a repeat of "7". The row
						' being edited is excluded from the comparison.
						If Val(locVerba(locI).campo1) = Val(Value) And locI <> Row Then
							supSMsgBox("Verba já informada!", vbExclamation)
							Cancel = True
							Exit Sub
						End If
					Next locI
					' The description is written before the margin-group check. That check clears
					' it again if the verba is not in the group.
					locVerba(Row).campo2 = Procuraverba(Val(Value), " ")
					If locVerba(Row).campo2 = "" Then
						supSMsgBox("Verba não cadastrada!", vbExclamation)
						Cancel = True
						Exit Sub
					End If
					glbSQL = "SELECT CDVERBA FROM MargemConsignavelVerbas WHERE CDVERBA = " & Val(Value)
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
						Exit Sub
					End If
					If glbSnapShot.EOF Then
						supSMsgBox("Verba não pertence ao grupo de verbas de margem consignável.", vbExclamation)
						locVerba(Row).campo2 = ""
						Cancel = True
						Exit Sub
					End If
					locVerba(Row).campo1 = Value
				End If
			End Select
			tgrVerba.Refresh(0)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try

	End Sub

	Public Sub txtNmEntidade_Leave()
		Try
			supValidaCampo(txtNmEntidade)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Passes the hosting form to the base controller.
	''' </summary>
	Public Sub New(parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
