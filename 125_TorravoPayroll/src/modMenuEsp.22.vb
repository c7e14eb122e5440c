' Registers the custom menu entries of several separate executables in the MenusEspecificos table,
' with one private routine per executable. Each routine writes the entry tags as a quoted SQL
' literal list and builds one INSERT per entry into a local array, starting at index 1. It then
' asks PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO whether any of those tags already appears as
' ChOpcao, and runs the inserts one by one in array order only when that lookup returns a row. The
' SQL text and the lookup result pass through the shared globals glbSQL and glbSnapShot, so each
' statement must be placed in glbSQL just before its supCreateRecordset call. All of it is
' compiled only when the GPLITE constant is not defined.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp

#If Not GPLITE Then
    ''' <summary>
    ''' Covers the 17-entry menu tree of GPTCSP.EXE: a root, three level-1 groups with their level-2
    ''' items, and five level-3 items under menuParAUDESP_CSP. The tag list in msSql and the dsTag
    ''' values of the inserts hold the same 17 strings, including the two spaces in the root tag.
    ''' That keeps the permission lookup aimed at exactly the rows this routine would write.
    ''' </summary>
    Private Sub VerificaInclui_GPTCSP()

        ' Holds comma-separated, single-quoted tag literals that are pasted straight into both IN
        ' (...) clauses below. Any entry added to the inserts needs its tag here as well, or the
        ' lookup cannot match it.
        Dim msSql As String
        ' Declared with bounds 0 to 0. Slot 0 stays an empty string and is never executed, because
        ' the statements are appended from index 1 and the loop below also starts at 1.
        Dim tSQLs(0) As String
        ' The counter is an Int16; the largest routine here builds 17 statements, far inside its
        ' range.
        Dim j As Int16

        msSql = "'Gestão  Pessoal CSP', 'menuT_CSP', 'menuTP_CSP', 'MenuTG_CSP', 'menuC_CSP', 'menuCP_CSP', 'menuCG_CSP', " &
                "'menuAUDESP_CSP', 'menuParAUDESP_CSP', 'menuAgentesPoE_CSP', 'menuAgentesPol_CSP', 'menuAgentesPolC_CSP', " &
                "'menuFormasFix_CSP', 'menuNatDocLegal_CSP', 'menuFormasVer_CSP', 'menuFormasMC_CSP', 'menuGerAUDESP_CSP'"

        ' Grows the array by one while keeping the earlier entries, then fills the new last slot.
        ' After the first pair UBound6 gives 1, and after the last pair in this routine it gives
        ' 17.
        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        ' The root row is written at level 0 with inMenu 1, a blank caption, and the same tag that
        ' heads msSql.
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 0, 1, 'Gestão  Pessoal CSP', ' ')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 1, 1, 'menuT_CSP', 'TC')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 0, 'menuTP_CSP', 'Parametrização')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 0, 'MenuTG_CSP', 'Gera Arquivo')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 1, 1, 'menuC_CSP', 'SISCAA')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 0, 'menuCP_CSP', 'Parametrização')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 0, 'menuCG_CSP', 'Geração')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 1, 1, 'menuAUDESP_CSP', 'AUDESP')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        ' menuParAUDESP_CSP is the only level-2 row here with inMenu 1, and the five level-3 rows
        ' follow it. In these rows, every entry followed by deeper entries carries inMenu 1.
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 1, 'menuParAUDESP_CSP', 'Parametrização')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuAgentesPoE_CSP', 'Entidade')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuAgentesPol_CSP', 'Agentes Políticos')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuAgentesPolC_CSP', 'Agentes Políticos - Cargos')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuFormasFix_CSP', 'Formas de Fixação')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuNatDocLegal_CSP', 'Tipo do Ato Legal')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuFormasVer_CSP', 'Instalação de Verbas')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 3, 0, 'menuFormasMC_CSP', 'Manutenção Cadastral')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        ' Returns to level 2 after the level-3 block. No parent column is written, so which group
        ' an entry belongs to is carried only by nrNivel and the order of these statements.
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPTCSP.EXE', 2, 0, 'menuGerAUDESP_CSP', 'Geração')"

        ' Looks for any of the tags as ChOpcao in either permission table. UNION ALL keeps
        ' duplicates, which does not matter here because only whether the result is empty is
        ' tested.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        ' ForwardOly opens the lookup for reading, and the result is then read through
        ' glbSnapShot. If it cannot be opened, the routine returns before any insert.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            ' A non-empty result means at least one tag is already named by a permission row, and
            ' only then are the menu rows inserted. With no such row, MenusEspecificos is left
            ' untouched.
            If Not .EOF Then
                ' Runs from index 1 to the upper bound, skipping the empty slot 0. In this routine
                ' that executes 17 statements in the order they were built.
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    ' Append mode executes the INSERT held in glbSQL. A failure ends the routine
                    ' at once: rows inserted by earlier passes stay in the table, and the later
                    ' statements are not attempted.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ' Shrinks the local array back to one empty slot. This is reached whether or not rows
            ' were inserted, but not after an early exit.
            ReDim tSQLs(0)

        End With

    End Sub

    ''' <summary>
    ''' Follows the same check-then-insert sequence for GPES0005.EXE with a single root entry, so
    ''' msSql holds one tag and the array ends with upper bound 1.
    ''' </summary>
    Private Sub VerificaInclui_GPES0005()

        Dim msSql As String
        Dim tSQLs(0) As String
        Dim j As Int16

        msSql = "'Gestão Pessoal E05'"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        ' This root row has inMenu 1 even though no deeper rows follow it in this routine.
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0005.EXE', 0, 1, 'Gestão Pessoal E05', ' ')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            If Not .EOF Then
                ' With one statement built, the loop runs exactly once, for j = 1.
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ReDim tSQLs(0)

        End With

    End Sub

    ''' <summary>
    ''' Builds the six-entry menu of GPES0006.EXE: a first row, the level-1 group menuEsp_E06 and
    ''' four level-2 items under it. Its first row, 'Gestão de Pessoal', is written with nrNivel 1,
    ''' the same level as menuEsp_E06, and not 0 as in the other routines.
    ''' </summary>
    Private Sub VerificaInclui_GPES0006()

        Dim msSql As String
        Dim tSQLs(0) As String
        Dim j As Int16

        ' These six tags match the six dsTag values inserted below, one for one.
        msSql = "'Gestão de Pessoal', 'menuEsp_E06', 'menuEspecifico2_E06', 'menuEspecifico4_E06', " &
                "'menuEspecifico5_E06', 'menuEspecifico6_E06'"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 1, 1, 'Gestão de Pessoal', ' ')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 1, 1, 'menuEsp_E06', 'Atualização')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 2, 0, 'menuEspecifico2_E06', 'Diversos')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 2, 0, 'menuEspecifico4_E06', 'Atualização Parcela 13º Adto')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 2, 0, 'menuEspecifico5_E06', 'Gera Fundo de Previdência')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0006.EXE', 2, 0, 'menuEspecifico6_E06', 'Atualização Verba De/Para')"

        ' This is the same pair of permission lookups as in the other routines; only the tag list
        ' differs.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            If Not .EOF Then
                ' Six passes, j = 1 to 6, executed in the order of the array.
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ReDim tSQLs(0)

        End With

    End Sub

    ''' <summary>
    ''' GPES0011.EXE gets a three-row chain: the root at level 0, one level-1 group and one level-2
    ''' item, so tSQLs ends with upper bound 3.
    ''' </summary>
    Private Sub VerificaInclui_GPES0011()

        Dim msSql As String
        Dim tSQLs(0) As String
        Dim j As Int16

        msSql = "'Gestão Pessoal E11', 'menuEsp_E11', 'menuEspecifico1_E11'"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0011.EXE', 0, 1, 'Gestão Pessoal E11', ' ')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0011.EXE', 1, 1, 'menuEsp_E11', 'Específico')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0011.EXE', 2, 0, 'menuEspecifico1_E11', 'Gera Arquivo ContraCheques')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        ' If the lookup cannot be opened, the routine returns before any insert and
        ' MenusEspecificos stays as it was.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            If Not .EOF Then
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ReDim tSQLs(0)

        End With

    End Sub

    ''' <summary>
    ''' Has the same three-level shape and captions as the GPES0011 routine, for GPES0013.EXE. Only
    ''' the executable name and the tags differ, with menuEsp1_E13 as the level-2 tag.
    ''' </summary>
    Private Sub VerificaInclui_GPES0013()

        Dim msSql As String
        Dim tSQLs(0) As String
        Dim j As Int16

        msSql = "'Gestão Pessoal E13', 'menuEsp_E13', 'menuEsp1_E13'"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0013.EXE', 0, 1, 'Gestão Pessoal E13', ' ')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0013.EXE', 1, 1, 'menuEsp_E13', 'Específico')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0013.EXE', 2, 0, 'menuEsp1_E13', 'Gera Arquivo ContraCheques')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            If Not .EOF Then
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ' Also reached when the lookup was empty, so the reset happens whether or not any rows
            ' were inserted.
            ReDim tSQLs(0)

        End With

    End Sub

    ''' <summary>
    ''' GPES0015.EXE gets a root, one level-1 group and four level-2 items. The six tags in msSql
    ''' mix the menuEsp, MenuPI and MenuAR prefixes, and each must be spelled exactly as its dsTag
    ''' in the insert for the lookup to find it.
    ''' </summary>
    Private Sub VerificaInclui_GPES0015()

        Dim msSql As String
        Dim tSQLs(0) As String
        Dim j As Int16

        ' The order of tags in this list does not affect the lookup. The order of the inserts
        ' below is what places each level-2 item after its group.
        msSql = "'Gestão Pessoal E15', 'menuEsp_E15', 'menuEsp1_E15', 'menuEsp2_E15', 'MenuPI_E15', 'MenuAR_E15'"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 0, 1, 'Gestão Pessoal E15', ' ')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 1, 1, 'menuEsp_E15', 'Programas Específicos Rotinas Anuais')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 2, 0, 'menuEsp1_E15', 'Atualiza Incidências')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 2, 0, 'menuEsp2_E15', 'Alterar Data Pagamento')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 2, 0, 'MenuPI_E15', 'Gera Horas Trabalhadas')"

        ReDim Preserve tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1) + 1)
        tSQLs(VB6ArrayMethods.UBound6(tSQLs, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " &
                               "VALUES ('GPES0015.EXE', 2, 0, 'MenuAR_E15', 'Atualiza Rotinas')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & msSql & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & msSql & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOly, glbPlataforma) Then
            Exit Sub
        End If

        With glbSnapShot
            If Not .EOF Then
                For j = 1 To VB6ArrayMethods.UBound6(tSQLs, 1)
                    glbSQL = tSQLs(j)

                    ' As in the other routines, a failing insert stops the sequence and leaves the
                    ' earlier rows in place.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Append, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
            End If

            ReDim tSQLs(0)

        End With

    End Sub
#End If

End Module
