' Each routine adds the menu entries of one specific executable to MenusEspecificos. It queues
' INSERT statements in a local array, then runs one SELECT that looks for that executable's menu
' keys in PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO. The queued inserts run only when that
' SELECT succeeds and returns at least one row. The routines follow one pattern and differ in the
' executable name, the tags, the captions and how many rows they queue. They share the global
' glbSQL, which every statement overwrites, and all database work goes through supCreateRecordset
' with the global connection settings glbDatabase, glbDataBaseODBC and glbPlataforma.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUMENUS
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6StringMethods
Imports GP.Objetos
Imports SUControls

Partial Module modMenuEsp
	
	''' <summary>
	''' Queues three menu rows for GPES0027.EXE: a level 0 root with a blank caption, a level 1
	''' "Específico" submenu, and a level 2 leaf "Mapa de Frequência". The leaf has inMenu 0, while
	''' the two container rows have inMenu 1.
	''' </summary>
	Private Sub VerificaInclui_GPES0027()
		' Quoted, comma-separated list of the same dsTag values used in the inserts, spliced
		' directly into both IN clauses of the permission query.
		Dim strNomeMenus As String
		' Starts with one slot at index 0 that is never filled; the statements go into slots 1 and
		' up.
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E27', 'menuEsp_E27', 'menuEsp1_E27'"
		
		' Each ReDim Preserve grows the array by one while keeping earlier entries, and the next
		' line writes into the new last slot. After three grows the upper bound is 3, so slots 1
		' to 3 hold the inserts.
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0027.EXE', 0, 1, 'Gestão Pessoal E27', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0027.EXE', 1, 1, 'menuEsp_E27', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0027.EXE', 2, 0, 'menuEsp1_E27', 'Mapa de Frequência')"
		
		' The permission query checks whether any of the three menu keys already appears in either
		' permission table. UNION ALL keeps duplicates, but only the presence of rows matters
		' here.
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' Not on the call's result equals 0 only when the call returns True (or -1), so this
		' branch runs only when the query executed. A failed query skips the inserts silently.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			' glbSnapShot is read right after the SELECT, so no other supCreateRecordset call may
			' come between them. With no matching permission row, nothing is inserted.
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				' Starts at 1 to skip the empty slot 0; the upper bound equals the number of
				' queued inserts.
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					' The inserts run one at a time through the same helper with a dynamic cursor.
					' The first one that does not return True ends the routine, and the inserts
					' already executed stay in the table.
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
	''' <summary>
	''' Same flow for GPES0029.EXE, whose level 2 leaf is "Exclusão Ficha Financeira" under the tag
	''' menuEsp1_E29.
	''' </summary>
	Private Sub VerificaInclui_GPES0029()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E29', 'menuEsp_E29', 'menuEsp1_E29'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0029.EXE', 0, 1, 'Gestão Pessoal E29', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0029.EXE', 1, 1, 'menuEsp_E29', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0029.EXE', 2, 0, 'menuEsp1_E29', 'Exclusão Ficha Financeira')"
		
		' The keys searched here must match the dsTag values above, or the permission check would
		' look for menus that are never inserted.
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					' Any failed insert stops the loop; for example, if the second insert fails,
					' only the root row for GPES0029 remains.
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
	''' <summary>
	''' Same flow for GPES0030.EXE, ending in the leaf "Gera Arquivo ContraCheques Obrorix".
	''' </summary>
	Private Sub VerificaInclui_GPES0030()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E30', 'menuEsp_E30', 'menuEsp1_E30'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0030.EXE', 0, 1, 'Gestão Pessoal E30', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0030.EXE', 1, 1, 'menuEsp_E30', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0030.EXE', 2, 0, 'menuEsp1_E30', 'Gera Arquivo ContraCheques Obrorix')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' Inserts run only after this query succeeds; a nonzero result from Not skips both the
		' inserts and the reset below.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
	''' <summary>
	''' Same flow for GPES0031.EXE, ending in the leaf "Pessoa Duplicada".
	''' </summary>
	Private Sub VerificaInclui_GPES0031()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E31', 'menuEsp_E31', 'menuEsp1_E31'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0031.EXE', 0, 1, 'Gestão Pessoal E31', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0031.EXE', 1, 1, 'menuEsp_E31', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0031.EXE', 2, 0, 'menuEsp1_E31', 'Pessoa Duplicada')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' As in the other routines, the inserts depend on at least one of the E31 keys existing in
		' a permission table.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
	''' <summary>
	''' Queues a single row for GPES0032.EXE: a level 0 root tagged "Gestão de Pessoal", with no
	''' submenu or leaf.
	''' </summary>
	Private Sub VerificaInclui_GPES0032()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		' Only one key is listed, so the IN clause becomes IN ('Gestão de Pessoal').
		strNomeMenus = "'Gestão de Pessoal'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0032.EXE', 0, 1, 'Gestão de Pessoal', ' ')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				' The array's upper bound is 1 here, so the loop runs exactly once.
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub

	
	''' <summary>
	''' Queues three rows for GPES0033.EXE. Here the root row is inserted with nrNivel 1, the same
	''' level as the "Específico" submenu, and the leaf tag uses the menuEsp0 prefix.
	''' </summary>
	Private Sub VerificaInclui_GPES0033()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		' The third key is menuEsp0_E33, matching the leaf tag inserted below.
		strNomeMenus = "'Gestão Pessoal E33', 'menuEsp_E33', 'menuEsp0_E33'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0033.EXE', 1, 1, 'Gestão Pessoal E33', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0033.EXE', 1, 1, 'menuEsp_E33', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0033.EXE', 2, 0, 'menuEsp0_E33', 'Altera Estrutura Salarial')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' Same success test as the other routines: the inserts run only when the SELECT returns
		' True and finds a row.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub

	
	''' <summary>
	''' Same flow for GPES0035.EXE, ending in the leaf "Vincula Matrícula Pessoa" with the menuEsp1
	''' prefix.
	''' </summary>
	Private Sub VerificaInclui_GPES0035()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E35', 'menuEsp_E35', 'menuEsp1_E35'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0035.EXE', 0, 1, 'Gestão Pessoal E35', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0035.EXE', 1, 1, 'menuEsp_E35', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0035.EXE', 2, 0, 'menuEsp1_E35', 'Vincula Matrícula Pessoa')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' The three E35 keys are checked together, so one matching permission row is enough to
		' queue all three inserts.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub

	
	''' <summary>
	''' Same flow for GPES0036.EXE, with the leaf "Atualização" under the tag menuEsp0_E36.
	''' </summary>
	Private Sub VerificaInclui_GPES0036()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		' Uses the menuEsp0 prefix for the leaf key, consistent with the insert below.
		strNomeMenus = "'Gestão Pessoal E36', 'menuEsp_E36', 'menuEsp0_E36'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0036.EXE', 0, 1, 'Gestão Pessoal E36', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0036.EXE', 1, 1, 'menuEsp_E36', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0036.EXE', 2, 0, 'menuEsp0_E36', 'Atualização')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
	''' <summary>
	''' Same flow for GPES0037.EXE. It has the same caption "Atualização" as GPES0036, but its rows
	''' are told apart by nmExecutavel and the E37 tags.
	''' </summary>
	Private Sub VerificaInclui_GPES0037()
		Dim strNomeMenus As String
		Dim vtSQL(0) As String
		
		strNomeMenus = "'Gestão Pessoal E37', 'menuEsp_E37', 'menuEsp0_E37'"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0037.EXE', 0, 1, 'Gestão Pessoal E37', ' ')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0037.EXE', 1, 1, 'menuEsp_E37', 'Específico')"
		
		ReDim Preserve vtSQL(UBound6(vtSQL, 1) + 1)
		' The leaf's inMenu is 0, the same as the other level 2 leaves in this module.
		vtSQL(UBound6(vtSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0037.EXE', 2, 0, 'menuEsp0_E37', 'Atualização')"
		
		glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strNomeMenus & ")"
		glbSQL = glbSQL & "UNION ALL "
		glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strNomeMenus & ")"
		' The SELECT must come immediately before the glbSnapShot check below, because glbSnapShot
		' is read as the result of this query.
		If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma)) = 0 Then
			If Not glbSnapShot.EOF Then
				Dim tCount As Short
				For tCount = 1 To UBound6(vtSQL, 1)
					glbSQL = vtSQL(tCount)
					If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenDynamic, glbPlataforma)) <> 0 Then
						Exit Sub
					End If
				Next 
			End If
			
			' Limpa o vetor
			ReDim vtSQL(0)
		End If
	End Sub
	
End Module
