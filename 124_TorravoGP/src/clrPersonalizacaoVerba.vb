' Lets the user link each payroll personalization slot to a pay item (verba) and save those links.
' Picking a classification or clearing the screen rebuilds two in-memory tables from
' PersonalizacaoVerba: the slots of the chosen type, which the grid reads through Fetch, and a
' code-to-verba list across every type, used to catch duplicates. Cell validation checks each
' typed verba against both the duplicate list and the slot's required category and reference.
' Saving updates cdVerba for each cached slot inside one transaction, logs each change, flags
' SegurancaVerba and reloads. Form_Load decides whether the screen is editable or consult-only,
' and Form_Unload releases the SegurancaVerba lock only in the editable case.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.Utils
Imports SUControls

''' <summary>
''' Controller bound to a form; the combo, checkbox, grid and button bar fields are wired to its
''' controls, and the Sub handlers below react to them.
''' </summary>
Public Class clrPersonalizacaoVerba
	Inherits SULibrary.SUControlador
	
	Dim locDataBaseSegurancaODBC As VBLibrary.DAODatabase
	''' <summary>
	''' Recordset that the platform 1 branch of Atualiza_Seguranca_Verba edits in place; it is not
	''' opened in this class.
	''' </summary>
	Dim dynSegurancaVerba As VBLibrary.DAORecordset
	
	''' <summary>
	''' Slots shown in the grid: campo1 description, campo2 verba code, campo3 verba name, campo4
	''' required category, campo5 required reference, campo6 type, campo7 personalization code.
	''' Loading writes into the last element and then grows the array, so one empty slot always sits
	''' at the end and UBound equals the number of slots loaded.
	''' </summary>
	Dim LocPersonalizacao() As typQualquer
	''' <summary>
	''' Personalization code (campo1) and verba (campo2) for every type; grown before each write, so
	''' entries start at index 1 and index 0 stays empty.
	''' </summary>
	Dim locVerbas() As typQualquer
	Dim locContador, LocOrdem, LocUltimoCodigo, locprivez As Short
	
	Dim snpWork As VBLibrary.DAORecordset
	
    Public WithEvents cboClassificacao As SUControls.ISUComboBox
    Public WithEvents chkVerbasFormadoras As SUControls.ISUCheckBox
    Public WithEvents trgPersonalizacao As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Sets inGravouOk on SegurancaVerba in its own transaction, either through the open recordset
    ''' (platform 1) or through an UPDATE statement; the statement has no WHERE clause, so it sets
    ''' every row. A failed statement is rolled back silently.
    ''' </summary>
    Private Sub Atualiza_Seguranca_Verba(ByVal PParametro As Object)
		
		If SULibrary.modSUSQL.glbPlataforma = 1 Then
			If Not dynSegurancaVerba.EOF Then
				SULibrary.modSUSQL.supBeginTrans()
				dynSegurancaVerba.Edit()
				dynSegurancaVerba("inGravouOk").Value = PParametro
				dynSegurancaVerba.Update(1, False)
				SULibrary.modSUSQL.supCommitTrans()
			End If
		Else
			
			Call SULibrary.modSUSQL.supBeginTrans()
			
			SULibrary.modSULIB.glbSQL = "UPDATE SegurancaVerba SET "
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inGravouOk = " & Chr(34) & SULibrary.modSULIB.supDuplicaAspas(PParametro) & Chr(34)
			If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma) Then
				Call SULibrary.modSUSQL.supRollback()
				Exit Sub
			End If
			
			Call SULibrary.modSUSQL.supCommitTrans()
		End If
		
	End Sub
	
	''' <summary>
	''' Fills LocPersonalizacao and locVerbas and sizes the grid; callers must reset both arrays
	''' first, because rows are appended to what is already there.
	''' </summary>
	Private Sub CarregaPersonalizacoes()

		SULibrary.modSULIB.glbSQL = "Select PersonalizacaoVerba.*  from PersonalizacaoVerba where"
		' The combo position is used directly as TpPersonalizacao, so "1 - Geral" queries type 0
		' and "7 - Encargos" type 6.
		LocOrdem = CShort(cboClassificacao.ListIndex)
		
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " TpPersonalizacao = " & cboClassificacao.ListIndex
		
		' Column 2 ends up editable and without a help button either way; the only difference is
		' that unchecking excludes category 'F' (formadoras) from the query.
		If chkVerbasFormadoras.Value <> 0 Then
			trgPersonalizacao.Column(2).Editable = True
			trgPersonalizacao.Column(2).HelpButton = False
		Else
			SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and TpCategoria <>'F'"
			trgPersonalizacao.Column(2).HelpButton = False
			trgPersonalizacao.Column(2).Editable = True
		End If
		
		SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " order by DsPersonalizacao"
		
		Dim SN1 As VBLibrary.DAORecordset
		
		' Proceeds when supCreateRecordset returns True, because Not True compares equal to 0
		' under loose typing.
		If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma, SN1)) = 0 Then
			If Not SN1.EOF Then
				
				' Moving to the last record first makes RecordCount hold the full count before the
				' loop relies on it.
				Call SN1.MoveLast(0)
				Call SN1.MoveFirst()
				
				For locContador = 1 To CShort(SN1.RecordCount)
					' Slots whose description contains the lowercase text "vago" are skipped and
					' never reach the grid.
					If InStr(SN1("dsPersonalizacao").Value, "vago") = 0 Then
						LocPersonalizacao(UBound(LocPersonalizacao)).campo1 = SN1("dsPersonalizacao").Value
						LocPersonalizacao(UBound(LocPersonalizacao)).campo2 = SN1("cdverba").Value
						LocPersonalizacao(UBound(LocPersonalizacao)).campo3 = Procuraverba(SN1("cdverba").Value, "")
						LocPersonalizacao(UBound(LocPersonalizacao)).campo4 = SN1("TpCategoria").Value
						LocPersonalizacao(UBound(LocPersonalizacao)).campo5 = SN1("TpReferencia").Value
						LocPersonalizacao(UBound(LocPersonalizacao)).campo6 = SN1("tpPersonalizacao").Value
						LocPersonalizacao(UBound(LocPersonalizacao)).campo7 = SN1("CdPersonalizacao").Value
						ReDim Preserve LocPersonalizacao(UBound(LocPersonalizacao) + 1)
					End If
					
					SN1.MoveNext()
				Next 
				
			End If
			SN1.Close()
			
			' Grid row count is UBound, which leaves out the trailing empty slot.
			trgPersonalizacao.Rows = UBound(LocPersonalizacao)
			trgPersonalizacao.Refresh(0)
			
			' Second pass loads every type, not just the selected one, so the duplicate check in
			' CellValidate spans all personalizations.
			SULibrary.modSULIB.glbSQL = "Select * from PersonalizacaoVerba order by CdPersonalizacao"
			If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma, snpWork)) = 0 Then
				If Not snpWork.EOF Then
					Call snpWork.MoveLast(0)
					Call snpWork.MoveFirst()
					For locContador = 1 To CShort(snpWork.RecordCount)
						If InStr(snpWork("dsPersonalizacao").Value, "vago") = 0 Then
							ReDim Preserve locVerbas(UBound(locVerbas) + 1)
							locVerbas(UBound(locVerbas)).campo1 = snpWork("CdPersonalizacao").Value
							locVerbas(UBound(locVerbas)).campo2 = snpWork("cdverba").Value
						End If
						snpWork.MoveNext()
					Next 
				End If
				trgPersonalizacao.Refresh(0)
			End If
		End If
	End Sub
	
	Sub cboClassificacao_Click()
		
		Try
			
			' Changing the classification reloads the grid from the database, discarding unsaved
			' edits.
			Call sbbButtonBar_Limpa()
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub chkVerbasFormadoras_Click()
		
		Try
			
			Call SULibrary.modSULIB.supLimpaForm(Me.Form)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Saves all cached slots in one transaction after checking the user's "Grava" permission; on
	''' success it marks SegurancaVerba with "S" and reloads the grid.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		
		Dim SN1 As VBLibrary.DAORecordset
		
		On Error GoTo TrataErro
		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		If Not SULibrary.modSULIB.supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		Call SULibrary.modSUSQL.supBeginTrans()
		For locContador = 1 To UBound(LocPersonalizacao)
			' Confirms that the slot still exists before updating it; slots missing from the table
			' are skipped without error.
			SULibrary.modSULIB.glbSQL = "Select * from PersonalizacaoVerba where cdPersonalizacao = " & CStr(CShort(LocPersonalizacao(locContador).campo7))
			If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma, SN1) Then GoTo VerificaErro
			If Not SN1.EOF Then
				
				SULibrary.modSULIB.glbSQL = "UPDATE PersonalizacaoVerba SET "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "cdVerba = " & LocPersonalizacao(locContador).campo2
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE "
				SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdPersonalizacao = " & CStr(CShort(LocPersonalizacao(locContador).campo7))
				If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma) Then GoTo VerificaErro
				

                Call SULibrary.modSULIB.supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT PERSONALIZACAOVERBA - cdPersonalizacao:" & CStr(CShort(LocPersonalizacao(locContador).campo7)))
                ' Each change is logged twice: once in the general update log and once as an
                ' eSocial calculation-parameter log entry.
                eSocial_LogParametrosCalculo_Grava("Constante de Cálculo", "ALT PERSONALIZACAOVERBA - cdPersonalizacao:" & CStr(CShort(LocPersonalizacao(locContador).campo7)))

            End If
			SN1.Close()
			
		Next 
		Call SULibrary.modSUSQL.supCommitTrans()
		Call Atualiza_Seguranca_Verba("S")
		VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
		Call Me.sbbButtonBar_Limpa()
		
		Exit Sub
		
' A failed query lands here. A result of 1 from supVerificaErro re-runs the failing statement, 2
' clears the form, and anything else leaves the transaction as it stands.
VerificaErro: 
		Select Case SULibrary.modSULIB.supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				Call SULibrary.modSULIB.supLimpaForm(Me.Form)
				VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			Case Else
				Exit Sub
		End Select
		
		
TrataErro: 
		supTrataErro(Err, Nothing)
		
	End Sub
	
	
	''' <summary>
	''' Resets both arrays to a single empty element before reloading, which CarregaPersonalizacoes
	''' requires because it appends.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		
		Try
			
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			
			ReDim LocPersonalizacao(0)
			ReDim locVerbas(0)
			
			Call trgPersonalizacao.Clear()
			
			CarregaPersonalizacoes()
			
			Call trgPersonalizacao.Refresh(0)
			
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Returns an empty string when the verba matches the slot's rules, or a message naming the
	''' category or reference the slot needs. Example: a slot with campo4 "P" given a verba of
	''' category "D" fails InStr("P", "D") = 0 and gets "Verba deve ser Provento". The category is
	''' checked first, so a reference mismatch is reported only once the category passes.
	''' </summary>
	Private Function Consiste_Verba(ByVal PVerba As Object, pLinha As Object) As String
		
		Dim SN1 As VBLibrary.DAORecordset
		
		Dim locRetorno As String = ""
		
		glbSQL = "Select tpReferencia, TpCategoria from Verba where cdVerba = " & CStr(Val(PVerba))
		
		If (Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), SULibrary.modSUSQL.glbPlataforma, SN1)) = 0 Then
			If Not SN1.EOF Then
				
				' The slot's value is searched for the verba's value, so a slot field holding
				' several letters accepts any one of them.
				If InStr(LocPersonalizacao(pLinha).campo4, SN1("TpCategoria").Value) = 0 Then
					If LocPersonalizacao(pLinha).campo4 = "P" Then
						locRetorno = "Verba deve ser Provento"
					ElseIf LocPersonalizacao(pLinha).campo4 = "D" Then 
						locRetorno = "Verba deve ser Desconto"
					ElseIf LocPersonalizacao(pLinha).campo4 = "F" Then 
						locRetorno = "Verba deve ser Formadora"
					ElseIf LocPersonalizacao(pLinha).campo4 = "V" Then 
						locRetorno = "Verba deve ser Vantagem"
					Else
						locRetorno = "Verba deve ser Específica"
					End If
				Else
					If Not SN1.EOF Then
						
						If InStr(LocPersonalizacao(pLinha).campo5, SN1("TpReferencia").Value) = 0 Then
							If LocPersonalizacao(pLinha).campo5 = "V" Then
								locRetorno = "Verba deve ter referência em Valor"
							ElseIf LocPersonalizacao(pLinha).campo5 = "H" Then 
								locRetorno = "Verba deve ter referência em Horas"
							ElseIf LocPersonalizacao(pLinha).campo5 = "N" Then 
								locRetorno = "Verba deve ter referência em Horas Noturnas"
							ElseIf LocPersonalizacao(pLinha).campo5 = "D" Then 
								locRetorno = "Verba deve ter referência em Horas Dias"
							ElseIf LocPersonalizacao(pLinha).campo5 = "P" Then 
								locRetorno = "Verba deve ter referência em Percentual"
							ElseIf LocPersonalizacao(pLinha).campo5 = "U" Then 
								locRetorno = "Verba deve ter referência em Horas Unidade"
							End If
						End If
					Else
						locRetorno = "Verba não Cadastrada"
					End If
				End If
			Else
				locRetorno = "Verba não Cadastrada"
			End If
			
			SN1.Close()
			
			Consiste_Verba = locRetorno
		End If
		
	End Function
	
	Public Sub Form_Load()
		
		Call ajustaPropriedadesPadrao(Me.Form)
		On Error GoTo 0
		
		'Se retornar TRUE, o usuário não poderá gravar (Somente consultar)
		If SegurancaVerbaCreate() = 0 Then
			Me.Form.Text = "Parametrização da Verba"
		Else
			Me.Form.Text = "Parametrização da Verba (Consulta)"
			Me.sbbButtonBar.Buttons.Item("Grava").Enabled = False
			If SULibrary.modSULIB.supAmbienteDesktop() Then
				CObj(Me.cboClassificacao).ForeColor = System.Drawing.Color.Blue
				CObj(Me.cboClassificacao).BackColor = VBLibrary.VB6Support.FromOleColor6(&H80FFFF)
			End If
		End If
		
		' locVerbas gets its empty slot here, before the first load, because the combo selection
		' below can trigger a reload.
		ReDim locVerbas(0)
		locprivez = -1
		
		cboClassificacao.AddItem("1 - Geral",-1)
		cboClassificacao.AddItem("2 - Folha",-1)
		cboClassificacao.AddItem("3 - Férias",-1)
		cboClassificacao.AddItem("4 - 13º Salário",-1)
		cboClassificacao.AddItem("5 - Rescisão",-1)
		cboClassificacao.AddItem("6 - Provisão",-1)
		cboClassificacao.AddItem("7 - Encargos",-1)
		' Selects "1 - Geral", that is TpPersonalizacao 0.
		cboClassificacao.ListIndex = 0
		
        eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
		
	End Sub
	
	Public Sub Form_Unload(ByRef Cancel As Short)
		
		If InStr(Me.Form.Text, "(Consulta)") = 0 Then
			SegurancaVerbaDrop()
		End If
		
		
	End Sub
	
	''' <summary>
	''' Help button on column 2 opens the generic lookup, limited to verbas whose category and
	''' reference equal the row's required values. The glb variables act as parameters for
	''' supConsultaTabela.
	''' </summary>
	Sub trgPersonalizacao_ButtonClick()
		
		Try
			
			Select Case trgPersonalizacao.ColumnIndex
				Case 2
					
					Select Case LocPersonalizacao(trgPersonalizacao.RowIndex).campo4
						Case "P"
							glbTituloConsulta = "Consulta Verba de Provento"
						Case "D"
							glbTituloConsulta = "Consulta Verba de Desconto"
						Case "F"
							glbTituloConsulta = "Consulta Verba Formadora"
						Case "V"
							glbTituloConsulta = "Consulta Verba Vantagem"
						Case Else
							glbTituloConsulta = "Consulta Verba"
					End Select
					
					glbNomeTabela = "Verba"
					glbCampo = "cdVerba dsVerba"
					glbNomeColunas = "[Código] [Descrição]"
					glbRetorno = "cdVerba"
					
					glbSQL = "SELECT cdVerba,dsVerba FROM Verba "
					glbSQL = glbSQL & "WHERE tpCategoria = '" & Replace(LocPersonalizacao(trgPersonalizacao.RowIndex).campo4, "'", "''") & "' and "
					glbSQL = glbSQL & "tpReferencia = '" & Replace(LocPersonalizacao(trgPersonalizacao.RowIndex).campo5, "'", "''") & "'"
					glbSQL = glbSQL & " ORDER BY dsVerba"
					
					
					glbNomeDatabase = ""
					
					glbConnect = glbDatabaseEmpresaODBC.Connect
					
			End Select
			Call supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				trgPersonalizacao.Text = glbItemSelect
				' TAB moves the grid out of the cell after the chosen code is placed in it.
				Call modRotinas.SendKeys("{TAB}", False)
				glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Sub trgPersonalizacao_ColumnChange()
		
		Try
			
			If UBound(LocPersonalizacao) = 0 Then Exit Sub
			
			' Column 3 shows the verba name, which is derived, so focus is sent back to the code
			' column.
			If trgPersonalizacao.ColumnIndex = 3 Then
				trgPersonalizacao.ColumnIndex = 2
			End If
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Grid pulls cell text from LocPersonalizacao by row: column 1 description, 2 verba code, 3
	''' verba name.
	''' </summary>
	Public Sub trgPersonalizacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPersonalizacao.Fetch
		
		Try
			
			Select Case col
				Case 1
					Value = Trim(LocPersonalizacao(Row).campo1)
				Case 2
                    Value = CStr(LocPersonalizacao(Row).campo2)
				Case 3
					Value = Trim(LocPersonalizacao(Row).campo3)
				
			End Select
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	Public Sub trgPersonalizacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
		
		Dim I As Short
		Dim Locerro As String = ""
		
		Try
			
			' Cells are only processed when supValidaCampo accepts the grid's current state.
			If Not supValidaCampo(Me.trgPersonalizacao) Then Exit Sub
			
			Select Case col
				Case 2
					
					' Blank input is stored as "0" and clears the verba name; a typed 0 clears the
					' name the same way without going through the checks.
					If Trim(Value) <> "" Then
						
                        If CShort(Value) <> 0 Then
                            For I = 1 To UBound(locVerbas)
                                ' Duplicate test compares the code formatted with "0", so typing
                                ' "105" rejects the value if any other locVerbas entry already
                                ' holds "105"; the entry whose index equals the row is exempt.
                                If locVerbas(I).campo2 = VBLibrary.VB6Methods.Format6(Value, "0", 0, 0) And I <> Row Then
                                    Call supSMsgBox("Verba já informada !", vbExclamation + vbOKOnly)
                                    Call modRotinas.SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If
                            Next

                            Locerro = Consiste_Verba(CShort(Value), Row)
                            If Trim(Locerro) = "" Then
                                LocPersonalizacao(Row).campo2 = Value
                                ' locVerbas is addressed by the slot's personalization code
                                ' (campo7), not by the grid row, so the duplicate list stays
                                ' current without a reload.
                                locVerbas(CShort(LocPersonalizacao(Row).campo7)).campo2 = Value
                                LocPersonalizacao(Row).campo3 = Procuraverba(CStr(CShort(Value)), "")
                            Else
                                Call supSMsgBox(Locerro, vbExclamation + vbOKOnly)
                                Call modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            LocPersonalizacao(Row).campo2 = Value
                            locVerbas(CShort(LocPersonalizacao(Row).campo7)).campo2 = Value
                            LocPersonalizacao(Row).campo3 = ""
                        End If

                    Else
                        Value = "0"
                        LocPersonalizacao(Row).campo2 = Value
                        locVerbas(CShort(LocPersonalizacao(Row).campo7)).campo2 = Value
                        LocPersonalizacao(Row).campo3 = ""
                    End If
            End Select
            Call trgPersonalizacao.Refresh(0)

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
        
    End Sub
	
    ''' <summary>
    ''' The form passed in is handed to SUControlador, which makes it available as Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
