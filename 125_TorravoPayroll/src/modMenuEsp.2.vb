' Registers the menu entries of several specific executables in MenusEspecificos, one private
' routine per executable. Each routine first builds a 1-based array of INSERT statements, one per
' menu entry. It also builds a quoted list of the same tags. It then queries PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO for any ChOpcao in that list. Only when that query returns at least
' one row does it run the inserts, in array order, stopping at the first failed statement. Every
' routine reuses the shared glbSQL string and reads the result through glbSnapShot, so these
' routines must not run interleaved.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods

Partial Module modMenuEsp

    ''' <summary>
    ''' Handles GPATURJ.EXE: thirteen entries, one root, one level-1 group, two level-2 groups and
    ''' nine level-3 items.
    ''' </summary>
    Private Sub VerificaInclui_GPATURJ()
        Dim wnmExecutavel As String

        Dim w_find1 As Short
        Dim matRot() As String
        ' Element 0 is never filled or executed; the array is kept 1-based so the upper bound
        ' always equals the number of statements added.
        ReDim matRot(0)

        ' Each name here must match a dsTag below character for character, because this list is
        ' what decides whether the inserts run; it is already quoted and comma-separated so it can
        ' be pasted into an IN clause.
        wnmExecutavel = "'Gestão Pessoal ARJ', 'MenuA_ARJ', 'menuT_ARJ', 'menuOL_ARJ', 'MenuEC_ARJ', 'menuMA_ARJ', 'MenuTU_ARJ', 'menuTB_ARJ', 'MenuGD_ARJ', 'MenuTV_ARJ', 'MenuVO_ARJ', 'MenuG_ARJ', 'menuGG_ARJ'"
        ' The array grows by one before each assignment: after ReDim matRot(0) the bound is 0, so
        ' the first insert lands at index 1 and the thirteenth at index 13.
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        ' Rows are ordered parent first, each child one level deeper than its parent; inMenu is 1
        ' exactly on rows followed by deeper rows and 0 on leaves.
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 0, 1, 'Gestão Pessoal ARJ', 'Atuarial de Previdência - Rio de Janeiro')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 1, 1, 'MenuA_ARJ', 'Atuarial - RJ')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 2, 1, 'menuT_ARJ', 'Tabelas')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'menuOL_ARJ', 'Cargo Professor')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'MenuEC_ARJ', 'Estado Civil')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'menuMA_ARJ', 'Motivo Afastamento')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'MenuTU_ARJ', 'Manutenção Cadastral')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'menuTB_ARJ', 'Tipo Benefício')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'MenuGD_ARJ', 'Tipo Dependência')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'MenuTV_ARJ', 'Verba')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'MenuVO_ARJ', 'Categoria')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 2, 1, 'MenuG_ARJ', 'Gera Arquivo')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATURJ.EXE', 3, 0, 'menuGG_ARJ', 'Gera Arquivo')"


        ' The existence check covers both permission tables, so a tag present in either one is
        ' enough to trigger the inserts.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & wnmExecutavel & ")"

        ' The closing parenthesis before this keyword separates the tokens, so no leading space is
        ' needed; UNION ALL may repeat a tag, which is harmless because only emptiness is tested.
        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & wnmExecutavel & ")"

        ' The check is opened forward-only, since it is only probed for EOF; if it fails, nothing
        ' is inserted.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_OpenForwardOnly, glbPlataforma) Then Exit Sub

        ' The code reads glbSnapShot right after the call, so it relies on that call leaving the
        ' select's result there; an empty result skips every insert.
        If (Not glbSnapShot.EOF) Then
            ' Starting at 1 skips the unused element 0; with 13 statements the loop runs indices 1
            ' through 13.
            For w_find1 = 1 To UBound6(matRot, 1)
                glbSQL = matRot(w_find1)

                ' A failed insert ends the routine at once: statements already executed stay in
                ' the table and the later ones are never sent.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_Default, glbPlataforma) Then Exit Sub
            Next
        End If

        ' Shrinks the array back to its single unused slot once all statements have run.
        ReDim matRot(0)

    End Sub

    ''' <summary>
    ''' Same pattern for GPBacLiq.EXE with three entries forming a single chain: root, level 1, then
    ''' one level-2 leaf.
    ''' </summary>
    Private Sub VerificaInclui_GPBacLiq()
        Dim wnmExecutavel As String

        Dim w_find1 As Short
        Dim matRot() As String
        ReDim matRot(0)

        wnmExecutavel = "'Gestão de Pessoal', 'menuEspecifico', 'menuEspecifico1'"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        ' The root row stores a single space as its caption, not an empty string.
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPBacLiq.EXE', 0, 1, 'Gestão de Pessoal', ' ')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPBacLiq.EXE', 1, 1, 'menuEspecifico', 'Específico')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPBacLiq.EXE', 2, 0, 'menuEspecifico1', 'Executa')"


        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & wnmExecutavel & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & wnmExecutavel & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_OpenForwardOnly, glbPlataforma) Then Exit Sub

        ' As above, inserts run only when at least one of the three tags is found in either
        ' permission table.
        If (Not glbSnapShot.EOF) Then
            For w_find1 = 1 To UBound6(matRot, 1)
                glbSQL = matRot(w_find1)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_Default, glbPlataforma) Then Exit Sub
            Next
        End If

        ReDim matRot(0)

    End Sub

    ''' <summary>
    ''' Same pattern for GPCB0001.EXE: a root, one level-1 group and five level-2 leaves.
    ''' </summary>
    Private Sub VerificaInclui_GPCB0001()
        Dim wnmExecutavel As String

        Dim w_find1 As Short
        Dim matRot() As String
        ReDim matRot(0)

        ' Seven tags, matching the seven inserts one to one.
        wnmExecutavel = "'Gestão Pessoal CB1', 'menuEsp_CB1', 'menuEsp0_CB1', 'menuEsp1_CB1', 'menuEsp2_CB1', 'menuEsp3_CB1', 'menuEsp4_CB1'"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 0, 1, 'Gestão Pessoal CB1', ' ')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 1, 1, 'menuEsp_CB1', 'Cesta Básica')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        ' The five level-2 rows share the level-1 parent above them, which is why that parent has
        ' inMenu 1 and these have 0.
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 2, 0, 'menuEsp0_CB1', 'Instalação')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 2, 0, 'menuEsp1_CB1', 'Movimento')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 2, 0, 'menuEsp2_CB1', 'Filtro')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 2, 0, 'menuEsp3_CB1', 'Parametrização Vale Cesta Básica')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCB0001.EXE', 2, 0, 'menuEsp4_CB1', 'Emissao Vale Cesta Básica')"


        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & wnmExecutavel & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & wnmExecutavel & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_OpenForwardOnly, glbPlataforma) Then Exit Sub

        If (Not glbSnapShot.EOF) Then
            For w_find1 = 1 To UBound6(matRot, 1)
                glbSQL = matRot(w_find1)

                ' Stops on the first failed insert, leaving the earlier rows in place.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_Default, glbPlataforma) Then Exit Sub
            Next
        End If

        ReDim matRot(0)

    End Sub

    ''' <summary>
    ''' Same pattern for GPCCHEQ.EXE: a root, a level-1 leaf, a level-1 group and one level-2 leaf
    ''' under that group.
    ''' </summary>
    Private Sub VerificaInclui_GPCCHEQ()
        Dim wnmExecutavel As String

        Dim w_find1 As Short
        Dim matRot() As String
        ReDim matRot(0)

        ' The root tag contains two spaces after the hyphen; the dsTag in the first insert repeats
        ' it exactly, so both must change together.
        wnmExecutavel = "'GP -  CCheque', 'MenuP_CHE', 'MenuG_CHE', 'MenuCC_CHE'"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCCHEQ.EXE', 0, 1, 'GP -  CCheque', 'GPJalbenia/W - Órgão Exemplo - Suporte')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        ' A level-1 entry can be a leaf: inMenu is 0 because no deeper row follows it.
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCCHEQ.EXE', 1, 0, 'MenuP_CHE', 'Parâmetros')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        ' Marked inMenu 1 because the next row sits one level below it.
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCCHEQ.EXE', 1, 1, 'MenuG_CHE', 'Relatórios')"
        ReDim Preserve matRot(UBound6(matRot, 1) + 1)
        matRot(UBound6(matRot, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCCHEQ.EXE', 2, 0, 'MenuCC_CHE', 'Contra Cheque')"


        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & wnmExecutavel & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & wnmExecutavel & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_OpenForwardOnly, glbPlataforma) Then Exit Sub

        ' Four statements run at indices 1 to 4, only when the permission query returned a row.
        If (Not glbSnapShot.EOF) Then
            For w_find1 = 1 To UBound6(matRot, 1)
                glbSQL = matRot(w_find1)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SCR_Default, glbPlataforma) Then Exit Sub
            Next
        End If

        ' Resets the local array after the loop completes.
        ReDim matRot(0)

    End Sub

End Module
