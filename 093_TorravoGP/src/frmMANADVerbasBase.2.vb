' Part of a form that edits which verbas make up each calculation base (INSS, IRRF, third parties)
' and a provisions/discounts list. Each list lives in an array that starts at index 1 and backs a
' grid, and the grid's row count is kept equal to the array's upper bound. Loading resets every
' array and grid, then LeituraVerbas fills them. Saving first validates the ProvDesc rows. It then
' deletes and reinserts rows in ManardVerbasBase and ManardVerbasProvDesc inside one transaction.
' The add and delete helpers resize an array and resync its grid.
Imports VBLibrary
Imports VBLibrary.VB6
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.modComum
Imports SUControls

Partial Friend Class frmMANADVerbasBase
	Inherits frmBase
	
	''' <summary>
	''' Validation runs before any write, so a single bad ProvDesc row aborts the whole save. Val
	''' returns 0 for blank or non-numeric text, so an empty column 5 or 6 also fails. Every row up
	''' to the upper bound is checked, even rows whose campo1 is empty and which the insert loop
	''' later skips.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Trata_Erro
        Dim ContMax, Cont As Short

        ' A failed authorization check leaves without touching the database; only the mouse
        ' pointer is reset.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Data rows start at index 1, because element 0 is the unused slot left by ReDim(0).
        ContMax = VB6ArrayMethods.UBound6(locProvDesc, 1)
        For Cont = 1 To ContMax
            If Val(locProvDesc(Cont).campo5) = 0 Then
                Call supSMsgBox("Indicador Base IRRF inválido!", vbExclamation + vbOKOnly)
                ' Only the first failing row is reported. Tab 3 is shown and the grid cursor is
                ' placed on that row and column (5 for IRRF, 6 for PS), so the user lands on the
                ' value to correct.
                Call zzzTrocaTab(picTabs, 3)
                trgProvDesc.RowIndex = Cont
                trgProvDesc.ColumnIndex = 5
                supVoltaCampo(trgProvDesc)
                Exit Sub
            ElseIf Val(locProvDesc(Cont).campo6) = 0 Then
                Call supSMsgBox("Indicador Base PS inválido!", vbExclamation + vbOKOnly)
                Call zzzTrocaTab(picTabs, 3)
                trgProvDesc.RowIndex = Cont
                trgProvDesc.ColumnIndex = 6
                supVoltaCampo(trgProvDesc)
                Exit Sub
            End If
        Next

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The commit below is reached only if every DELETE and INSERT succeeds; any failed
        ' statement jumps to Trata_Erro instead.
        Call supBeginTrans()

        ' Replace-all pattern for base type 1. Every stored row with cdTipoBase 1 and
        ' cdTipoCalculo 0 is removed, then one row is inserted for each grid line whose campo1 is
        ' not blank.
        glbSQL = "DELETE from ManardVerbasBase"
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdTipoBase = " & 1
        glbSQL = glbSQL & " And cdTipoCalculo = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro

        ContMax = VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1)
        For Cont = 1 To ContMax
            If Trim(locVerbasBaseINSS(Cont).campo1) <> "" Then
                glbSQL = "INSERT into ManardVerbasBase (cdVerba,cdTipoBase, inOperacao, cdTipoCalculo) "
                glbSQL = glbSQL & "Values ("
                ' Values are concatenated into the SQL text. Val turns the code into a number, so
                ' "0123" is written as 123. The operation in campo3 is wrapped in double quotes
                ' after supDuplicaAspas.
                glbSQL = glbSQL & Val(locVerbasBaseINSS(Cont).campo1) & ","
                glbSQL = glbSQL & 1 & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locVerbasBaseINSS(Cont).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & 0
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro
            End If
        Next

        ' Same replace-all step as for type 1, applied to base type 2 and the IRRF array.
        glbSQL = "DELETE from ManardVerbasBase"
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdTipoBase = " & 2
        glbSQL = glbSQL & " And cdTipoCalculo = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro

        ContMax = VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1)
        For Cont = 1 To ContMax
            If Trim(locVerbasBaseIRRF(Cont).campo1) <> "" Then
                glbSQL = "INSERT into ManardVerbasBase (cdVerba,cdTipoBase, inOperacao, cdTipoCalculo) "
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & Val(locVerbasBaseIRRF(Cont).campo1) & ","
                glbSQL = glbSQL & 2 & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locVerbasBaseIRRF(Cont).campo3) & Chr(34) & ", "
                glbSQL = glbSQL & 0
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro
            End If
        Next

        ' Unlike types 1 and 2, this DELETE has no cdTipoCalculo filter, so every type 3 row is
        ' removed. For this type the inserts use cdTipoCalculo to say which third-party value the
        ' verba refers to.
        glbSQL = "DELETE from ManardVerbasBase"
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdTipoBase = " & 3
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro

        ContMax = VB6ArrayMethods.UBound6(locVerbasBaseTerceiros, 1)
        For Cont = 1 To ContMax
            ' In the third-party array the verba code sits in campo2 and the description in
            ' campo1, the opposite of the other lists.
            If Trim(locVerbasBaseTerceiros(Cont).campo2) <> "" Then
                glbSQL = "INSERT into ManardVerbasBase (cdVerba,cdTipoBase, inOperacao, cdTipoCalculo) "
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & Val(locVerbasBaseTerceiros(Cont).campo2) & ","
                glbSQL = glbSQL & 3 & ","
                ' The operation is always stored as "+" for third-party rows.
                glbSQL = glbSQL & Chr(34) & "+" & Chr(34) & ", "
                ' The description is compared in upper case, so "Valor Total" gives 1, "Desconto
                ' INSS" gives 2 and "Desconto IRRF" gives 3.
                If UCase(locVerbasBaseTerceiros(Cont).campo1) = "VALOR TOTAL" Then
                    glbSQL = glbSQL & 1
                ElseIf UCase(locVerbasBaseTerceiros(Cont).campo1) = "DESCONTO INSS" Then
                    glbSQL = glbSQL & 2
                ElseIf UCase(locVerbasBaseTerceiros(Cont).campo1) = "DESCONTO IRRF" Then
                    glbSQL = glbSQL & 3
                End If
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro
            End If
        Next

        ' The whole ProvDesc table is emptied, with no filter, before the grid rows are
        ' reinserted.
        glbSQL = "DELETE from ManardVerbasProvDesc"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro

        Cont = 0
        ContMax = VB6ArrayMethods.UBound6(locProvDesc, 1)
        For Cont = 1 To ContMax
            If Trim(locProvDesc(Cont).campo1) <> "" Then
                glbSQL = "INSERT into ManardVerbasProvDesc (cdVerbaManard, inParticipa, inTodasVerbas, inBaseIRRF, inBasePS) "
                glbSQL = glbSQL & "Values ("
                glbSQL = glbSQL & Val(locProvDesc(Cont).campo1) & ","
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locProvDesc(Cont).campo4) & Chr(34) & ","
                ' inTodasVerbas comes from one form-level checkbox, so every inserted row gets the
                ' same "S" or "N".
                If CType(chkTodasVerbas, VB6CheckBox).Value = VBRUN.CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas("S") & Chr(34) & ","
                Else
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas("N") & Chr(34) & ","
                End If
                ' Both base indicators are known to be nonzero here, because of the validation
                ' loop at the top.
                glbSQL = glbSQL & Val(locProvDesc(Cont).campo5) & ","
                glbSQL = glbSQL & Val(locProvDesc(Cont).campo6)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, modSUSQL.glbPlataforma) Then GoTo Trata_Erro
            End If
        Next

        supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' After a successful commit the Grava button is disabled.
        sbbButtonBar.ButtonEnabled("Grava") = False

        Exit Sub

Trata_Erro:
        ' supVerificaErro picks the recovery. Result 1 reruns the failing statement with Resume,
        ' and result 2 restores the pointer and leaves. Any other result falls through without
        ' resetting the pointer.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
	
	''' <summary>
	''' Edits are discarded by reloading from the database, but only after the user confirms. The
	''' pointer is reset whether or not they confirm.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		
		Try 
			If supFMsgBox("As alterações serão descartadas. Confirma?", vbYesNo + vbQuestion, 0) = vbYes Then
                LeituraVerbas()
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		Catch e As Exception
			modRotinas.supTrataErro(Err, Nothing)
			Exit Sub
		End Try
	End Sub
	
	''' <summary>
	''' Removes the selected row by copying each later element one slot down, then shrinking the
	''' array by one. Example with 4 rows, deleting row 2: elements 3 and 4 move to 2 and 3, and the
	''' array is resized to 3. RowIndex of 0 or less means no row is selected. The loop bound uses
	''' the grid's Rows, which equals the upper bound by the sync rule. If the last row is removed,
	''' a blank row is added back, so the grid never ends with zero rows.
	''' </summary>
	Private Sub excluilinhaINSS()
		
		Dim locContador As Short
		
		If trgVerbasBaseINSS.RowIndex <= 0 Then Exit Sub
		
		For locContador = trgVerbasBaseINSS.RowIndex + 1 To trgVerbasBaseINSS.Rows
			locVerbasBaseINSS(locContador-1).campo1 = locVerbasBaseINSS(locContador).campo1
			locVerbasBaseINSS(locContador-1).campo2 = locVerbasBaseINSS(locContador).campo2
			locVerbasBaseINSS(locContador-1).campo3 = locVerbasBaseINSS(locContador).campo3
		Next 
		ReDim Preserve locVerbasBaseINSS(VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1) - 1)
		
		If VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1) = 0 Then
			Call IncluiNovaLinhaINSS()
		Else
			trgVerbasBaseINSS.Rows = VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1)
			trgVerbasBaseINSS.Refresh(0)
		End If
		
	End Sub
	
	''' <summary>
	''' Same shift-and-shrink deletion as the INSS version, applied to the IRRF array and grid.
	''' </summary>
	Private Sub excluilinhaIRRF()
		
		Dim locContador As Short
		
		If trgVerbasBaseIRRF.RowIndex <= 0 Then Exit Sub
		
		For locContador = trgVerbasBaseIRRF.RowIndex + 1 To trgVerbasBaseIRRF.Rows
			locVerbasBaseIRRF(locContador-1).campo1 = locVerbasBaseIRRF(locContador).campo1
			locVerbasBaseIRRF(locContador-1).campo2 = locVerbasBaseIRRF(locContador).campo2
			locVerbasBaseIRRF(locContador-1).campo3 = locVerbasBaseIRRF(locContador).campo3
		Next 
		ReDim Preserve locVerbasBaseIRRF(VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1) - 1)
		
		If VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1) = 0 Then
			Call IncluiNovaLinhaIRRF()
		Else
			trgVerbasBaseIRRF.Rows = VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1)
			trgVerbasBaseIRRF.Refresh(0)
		End If
		
	End Sub
	
	''' <summary>
	''' Same deletion again for ProvDesc, copying all six fields so the base indicators move with
	''' their row.
	''' </summary>
	Private Sub excluilinhaProvDesc()
		
		Dim locContador As Short
		
		If trgProvDesc.RowIndex <= 0 Then Exit Sub
		
		For locContador = trgProvDesc.RowIndex + 1 To trgProvDesc.Rows
			locProvDesc(locContador - 1).campo1 = locProvDesc(locContador).campo1
			locProvDesc(locContador - 1).campo2 = locProvDesc(locContador).campo2
			locProvDesc(locContador - 1).campo3 = locProvDesc(locContador).campo3
			locProvDesc(locContador - 1).campo4 = locProvDesc(locContador).campo4
			locProvDesc(locContador - 1).campo5 = locProvDesc(locContador).campo5
			locProvDesc(locContador - 1).campo6 = locProvDesc(locContador).campo6
		Next 
		ReDim Preserve locProvDesc(VB6ArrayMethods.UBound6(locProvDesc, 1) - 1)
		
		If VB6ArrayMethods.UBound6(locProvDesc, 1) = 0 Then
			Call IncluiNovaLinhaProvDesc()
		Else
			trgProvDesc.Rows = VB6ArrayMethods.UBound6(locProvDesc, 1)
			trgProvDesc.Refresh(0)
		End If
		
	End Sub
	
	Private Sub Form_Load()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Me)

            zzzTrocaTab(picTabs, 0)

            trgVerbasBaseIRRF.ColumnButton(1) = True
            trgVerbasBaseINSS.ColumnButton(1) = True
            trgProvDesc.ColumnButton(1) = True

            glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, modSUSQL.glbPlataforma) Then Exit Sub

            ' The form grows by 350 units when MANAD_EmpresaAgrupada returns at least one row;
            ' with an empty result the height is unchanged.
            If Not glbSnapShot.EOF Then Me.Height = Me.Height + 350

            Call LimpaFormNovo(Me)

            'CARREGA INFORMAÇÕES DE TELA USADO PARA ALTERAÇÃO
            Call Inicializacao_de_Campos()
            ' Arrays and grids are reset by Inicializacao_de_Campos before LeituraVerbas fills
            ' them, so the load starts from empty lists.
            Call LeituraVerbas()
            ' The third-party grid is set to three rows, matching the three descriptions the save
            ' maps to a cdTipoCalculo code.
            trgVerbasBaseTerceiros.Rows = 3

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            Call modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub
	Private Sub Form_Unload(ByRef Cancel As Short)
		

		
	End Sub
	
	''' <summary>
	''' Grows the array by one, keeping the existing elements with Preserve, and sets the grid's
	''' rows to the new upper bound so both stay in step. The new element is left at its default
	''' values.
	''' </summary>
	Private Sub IncluiNovaLinhaINSS()
		
		ReDim Preserve locVerbasBaseINSS(VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1) + 1)
		trgVerbasBaseINSS.Rows = VB6ArrayMethods.UBound6(locVerbasBaseINSS, 1)
		trgVerbasBaseINSS.Refresh(0)
	End Sub
	
	Private Sub IncluiNovaLinhaIRRF()
		
		ReDim Preserve locVerbasBaseIRRF(VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1) + 1)
		trgVerbasBaseIRRF.Rows = VB6ArrayMethods.UBound6(locVerbasBaseIRRF, 1)
		trgVerbasBaseIRRF.Refresh(0)
		
	End Sub
	
	Private Sub IncluiNovaLinhaTerceiros()
		
		ReDim Preserve locVerbasBaseTerceiros(VB6ArrayMethods.UBound6(locVerbasBaseTerceiros, 1) + 1)
		trgVerbasBaseTerceiros.Rows = VB6ArrayMethods.UBound6(locVerbasBaseTerceiros, 1)
		trgVerbasBaseTerceiros.Refresh(0)
		
	End Sub
	
	Private Sub IncluiNovaLinhaProvDesc()
		
		ReDim Preserve locProvDesc(VB6ArrayMethods.UBound6(locProvDesc, 1) + 1)
		trgProvDesc.Rows = VB6ArrayMethods.UBound6(locProvDesc, 1)
		trgProvDesc.Refresh(0)
		
	End Sub
	
	''' <summary>
	''' Resets only ProvDesc, to the single unused element and an empty grid.
	''' </summary>
	Private Sub inicializaArray()

        ReDim locProvDesc(0)
        trgProvDesc.Rows = 0
        trgProvDesc.Refresh(0)
    End Sub
    ''' <summary>
    ''' Resets all four arrays to a lone element 0 and their grids to zero rows. The add helpers
    ''' then create data rows from index 1 upward.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        '@@@@@@@@@@@@@@@@INSS@@@@@@@@@@@@@@@@@@@@@@

        ReDim locVerbasBaseINSS(0)
        trgVerbasBaseINSS.Rows = 0
        trgVerbasBaseINSS.Refresh(0)

        '@@@@@@@@@@@@@@@@IRRF@@@@@@@@@@@@@@@@@@@@@@

        ReDim locVerbasBaseIRRF(0)
        trgVerbasBaseIRRF.Rows = 0
        trgVerbasBaseIRRF.Refresh(0)

        '@@@@@@@@@@@@@@@@Terceiros@@@@@@@@@@@@@@@@@@@@@@

        ReDim locVerbasBaseTerceiros(0)
        trgVerbasBaseTerceiros.Rows = 0
        trgVerbasBaseTerceiros.Refresh(0)

        '@@@@@@@@@@@@@@@@ProvDesc@@@@@@@@@@@@@@@@@@@@@@

        ReDim locProvDesc(0)
        trgProvDesc.Rows = 0
        trgProvDesc.Refresh(0)

    End Sub
	
End Class
