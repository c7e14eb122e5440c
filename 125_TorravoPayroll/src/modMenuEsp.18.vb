' Inserts the menu rows for GPTCPE.EXE into MenusEspecificos, but only when the permission tables
' already hold at least one of that menu's option keys. VerificaInclui_GPTCPE builds the key list
' and the insert statements. It then runs one UNION ALL query over PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO. If that query returns rows, it runs the inserts in order through
' supCreateRecordset and stops at the first failure. The work goes through the globals glbSQL,
' glbDatabase, glbDataBaseODBC, glbPlataforma and glbSnapShot.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Module modMenuEsp

    ''' <summary>
    ''' Rows inserted before a failing one stay in place, because the routine just exits and never
    ''' undoes them.
    ''' </summary>
    Private Sub VerificaInclui_GPTCPE()
        Dim I                As Short
        Dim sSQL()           As String
        Dim sChave_Opcao_VRF As String

        ' Index 0 stays empty, since each statement is added by growing the array first. After the
        ' 19 inserts below, UBound6 is 19 and the statements sit at 1 through 19.
        ReDim sSQL(0)

        ' This is a quoted, comma-separated list for the IN clauses below, with one entry per
        ' inserted dsTag. MenuTTG_CPE appears twice, which does not change which rows IN matches.
        sChave_Opcao_VRF = "'Gestão Pessoal CPE', " _
                         & "'MenuT_CPE', " _
                         & "'MenuTT_CPE', " _
                         & "'menuTTO_CPE', " _
                         & "'MenuTTG_CPE', " _
                         & "'MenuTTF_CPE', " _
                         & "'MenuTTG_CPE', " _
                         & "'MenuTTI_CPE', " _
                         & "'MenuTTP_CPE', " _
                         & "'MenuTTB_CPE', " _
                         & "'MenuTTU_CPE', " _
                         & "'MenuTTV_CPE', " _
                         & "'MenuTTD_CPE', " _
                         & "'MenuTDG_CPE', " _
                         & "'MenuTDI_CPE', " _
                         & "'MenuTDP_CPE', " _
                         & "'MenuTDB_CPE', " _
                         & "'MenuTDU_CPE', " _
                         & "'MenuTG_CPE'"

        ' Each statement uses the same two steps: grow the array by one with ReDim Preserve, then
        ' write into the new last slot.
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 0, 1, 'Gestão Pessoal CPE', ' ')"

        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        ' inMenu is 1 on each row that is followed by rows one level deeper, and 0 on the others.
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 1, 1, 'MenuT_CPE', 'SAGRES')"

        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 1, 'MenuTT_CPE', 'Tabelas')"

        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        ' Level 3 rows with inMenu 0 follow the Tabelas row until the next level 2 row.
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'menuTTO_CPE', 'Orgão')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTG_CPE', 'Tipo de Escolaridade')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTF_CPE', 'Forma de Ingresso')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        ' This row reuses the dsTag MenuTTG_CPE from the Tipo de Escolaridade row, so two rows
        ' share that tag.
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTG_CPE', 'Grau de Parentesco')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTI_CPE', 'Tipos de Inativação')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTP_CPE', 'Tipo de Regime de Previdência')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTB_CPE', 'Tipo de Regime de Trabalho')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTU_CPE', 'Unidade Orçamentária')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTTV_CPE', 'Verbas')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        ' De-Para opens a second level 2 group, and its level 3 rows use the MenuTD prefix.
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 1, 'MenuTTD_CPE', 'De-Para')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTDG_CPE', 'Grau de Parentesco')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTDI_CPE', 'Tipos de Inativação')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTDP_CPE', 'Tipo de Regime de Previdência')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTDB_CPE', 'Tipo de Regime de Trabalho')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 3, 0, 'MenuTDU_CPE', 'Unidade Orçamentária')"
        ReDim Preserve sSQL(UBound6(sSQL, 1) + 1)
        ' This last row is level 2 with inMenu 0, so no rows follow beneath it.
        sSQL(UBound6(sSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'MenuTG_CPE', 'Gera Arquivo')"

        ' The SQL puts ")UNION ALL " with no space before UNION, and the second SELECT repeats the
        ' same key list.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sChave_Opcao_VRF & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sChave_Opcao_VRF & ")"

        ' The branch is taken when the call returns True (or -1), because Not of that value equals
        ' 0.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.pRsTpSnapShot, glbPlataforma)) = 0 Then
            ' The inserts run only if at least one permission row uses one of the keys. An empty
            ' result inserts nothing.
            If Not glbSnapShot.EOF Then
                ' The loop starts at 1 so it skips the unused slot 0.
                For I = 1 To UBound6(sSQL, 1)

                    glbSQL = sSQL(I)

                    ' A return other than True (or -1) gives a nonzero Not, so the routine exits
                    ' and leaves the remaining inserts unexecuted.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.pRsTpCursor, glbPlataforma)) <> 0 Then
                        Exit Sub
                    End If
                Next I
            End If

            ' This resets the array to one empty slot. An early exit from the loop never reaches
            ' this line.
            ReDim sSQL(0)
        End If
    End Sub

End Module
