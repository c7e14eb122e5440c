' Registers the menu rows of two executables in the MenusEspecificos table, each from its own
' private procedure that runs the same sequence. A procedure first queues one INSERT per menu row
' into a local array. It then asks PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO, joined by UNION
' ALL, whether any ChOpcao matches the quoted tag list built at its top. The queued statements run
' in array order only when that query call succeeds and returns at least one row, and the first
' failing INSERT ends the procedure. Both procedures share the module-level glbSQL, glbSnapShot
' and connection globals, so glbSQL is overwritten at every step.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp

    '---------------------------------------------------------------------------------------
    ' Procedure : VerificaInclui_GPSUPREV
    ' DateTime  : 10/03/2006 16:46
    ' Purpose   : Inclusão das permissões para a Previdência SU
    '---------------------------------------------------------------------------------------
    Private Sub VerificaInclui_GPSUPREV()

        'Permissão total e Menus Especificos

        '03/04/2006 - SUP-4-3077 - Funcionalidade: Capacidade para desabilitar acesso à funcionalidade de geração do arquivo da previdência

        Dim vNomesMenus As String: vNomesMenus = "'Gestão Pessoal SU', 'MenuF_SUV', 'MenuT_SUV', " & _
                                                 "'MenuFtI_SUV', 'MenuFTV_SUV', 'MenuFM_SUV', " & _
                                                 "'MenuFG_SUV'"

        Dim vIndex As Short

        ' Starts with one element at index 0 that is never filled. Each ReDim Preserve below grows
        ' the upper bound by one, and the next line writes the new last slot, so the statements
        ' occupy indexes 1 to N and index 0 stays an empty string.
        Dim vMenusEspecificos(0) As String

        '----------------------------------------------------------------------------------------------------------------------------

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' UBound6 is read again after the ReDim, so it returns the new upper bound. On this first
        ' append the bound goes from 0 to 1 and the level-0 root row lands in slot 1. Its dsTag
        ' matches the first name in vNomesMenus.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 0, 1, 'Gestão Pessoal SU', 'SUPREV')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 1, 1, 'MenuF_SUV', 'SUPREV')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' Across these rows inMenu is 1 exactly where the next queued row sits one nrNivel deeper
        ' (0 to 1, 1 to 2, 2 to 3) and 0 elsewhere. Keep that pattern in mind when placing a row
        ' between existing ones.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 2, 1, 'MenuT_SUV', 'Tabelas')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' Two level-3 rows follow the level-2 'Tabelas' entry, and both carry inMenu 0.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 3, 0, 'MenuFtI_SUV', 'Tipo Aposentadoria')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 3, 0, 'MenuFTV_SUV', 'Verba')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' nrNivel drops back to 2 after the two level-3 rows. The rows go into the table in the
        ' order of this array, because the loop below starts at slot 1.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 2, 0, 'MenuFM_SUV', 'Manutenção Cadastral')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' Last queued row, so after this append UBound6 is 7 and the loop below runs vIndex from 1
        ' to 7. Every dsTag queued here also appears in vNomesMenus. A new row needs its tag added
        ' there too, or a permission row naming only that tag will not lead to any insert.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPREV.EXE', 2, 0, 'MenuFG_SUV', 'Gera Arquivo')"

        '----------------------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & vNomesMenus & ")"
        ' UNION ALL keeps duplicate ChOpcao values from both tables, which has no effect here
        ' because only whether any row came back is tested.
        glbSQL = glbSQL + "UNION ALL "
        glbSQL = glbSQL + "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & vNomesMenus & ")"
        ' With Option Strict Off the negated result is compared with 0, so the branch is entered
        ' when the call returns True (Not True is False, which equals 0). Any other result skips
        ' both the inserts and the reset below.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma)) = 0 Then
            ' glbSnapShot is read here as the rows of the query just run. When neither permission
            ' table holds any of the listed tags, EOF is already true and no INSERT is issued.
            If Not glbSnapShot.EOF Then
                ' Starts at 1 to skip the empty slot 0. UBound6 gives 7 here, so the seven
                ' statements run in queue order. MenusEspecificos is not read before inserting, so
                ' every time this loop is reached all seven rows are inserted again.
                For vIndex = 1 To VB6ArrayMethods.UBound6(vMenusEspecificos, 1)
                    ' glbSQL is shared module state and is overwritten with each statement, so
                    ' after the procedure it holds the last statement attempted.
                    glbSQL = vMenusEspecificos(vIndex)
                    ' The INSERTs pass 4 where the existence query passed 2. On the first call
                    ' that returns a false result the Sub exits at once: earlier rows stay
                    ' inserted, later ones are not tried, and the reset below is skipped.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then Exit Sub
                Next
            End If
            ' Shrinks the local array back to a single empty element. This runs after the query
            ' call succeeds, whether or not any permission rows were found.
            ReDim vMenusEspecificos(0)
        End If

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : VerificaInclui_GPSUPRE2
    ' DateTime  : 01/03/2006 11:54
    ' Purpose   : Inclusão das permissões aos novos Menus
    '---------------------------------------------------------------------------------------
    Private Sub VerificaInclui_GPSUPRE2()

        'Permissão total e Menus Especificos

        Dim vNomesMenus As String: vNomesMenus = "'Gestão Pessoal SU02', 'mnuEsp01_S02', " & _
                                                    "'mnuEsp05_S02', 'MenuEsp_S02', 'MnuEsp02_S02', " & _
                                                    "'mnuCargos_S02', 'MnuEsp03_S02', 'mnuEsp13_S02', " & _
                                                    "'mnuEsp14_S02', 'mnuEsp19_S02', 'mnuEsp21_S02', " & _
                                                    "'mnuEsp22_S02', 'MenuTE_S02', 'mnuEsp23_S02', " & _
                                                    "'MenuTT_S02', 'MnuEsp24_S02', 'mnuEsp04_S02', " & _
                                                    "'menuEsp4_S02'"

        ' Counts up to the 18 queued statements below.
        Dim vIndex As Short

        ' Same layout as in VerificaInclui_GPSUPREV: slot 0 stays empty and the statements start
        ' at index 1.
        Dim vMenusEspecificos(0) As String

        '----------------------------------------------------------------------------------------------------------------------------

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' The root row for GPSUPRE2.EXE is written with a single space as dsCaption instead of a
        ' text caption.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 0, 1, 'Gestão Pessoal SU02', ' ')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 1, 1, 'mnuEsp01_S02', 'Parametrização')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' This row repeats the caption 'Parametrização' of the level-1 row before it. Only the
        ' dsTag values are listed in the permission check, so captions may repeat without
        ' affecting it.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp05_S02', 'Parametrização')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' nrNivel goes back to 1 for a second level-1 row with inMenu 1, followed by a run of
        ' level-2 rows. The deepest level here is 2, against 3 in VerificaInclui_GPSUPREV.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 1, 1, 'MenuEsp_S02', 'Tabelas')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'MnuEsp02_S02', 'Centro de Custo')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuCargos_S02', 'Cargos')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'MnuEsp03_S02', 'Funções')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp13_S02', 'Estado Civil')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' The caption is stored exactly as written, dash included. Nothing in this procedure
        ' splits or matches on caption text.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp14_S02', 'Estado Civil - Estado Civil')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp19_S02', 'Motivo do Afastamento')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp21_S02', 'Motivo do Afastamento - Motivo do Afastamento')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp22_S02', 'Tipo de Empresa - Tipo de Ente Público')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' MenuTE_S02 and MenuTT_S02 use a different prefix from the mnuEsp rows around them, and
        ' vNomesMenus lists them with that same spelling and case.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'MenuTE_S02', 'Grau de Parentesco')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp23_S02', 'Grau de Parentesco - Grau de Dependência')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'MenuTT_S02', 'Tipo de Rendimento')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'MnuEsp24_S02', 'Tipo de Aposentadoria - Tipo de Rendimento')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 2, 0, 'mnuEsp04_S02', 'Verbas')"

        ReDim Preserve vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1) + 1)
        ' Eighteenth and last row: a level-1 entry with inMenu 0 and no deeper rows after it.
        ' After this append UBound6 returns 18, which matches the 18 tags in vNomesMenus.
        vMenusEspecificos(VB6ArrayMethods.UBound6(vMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos " & _
                                                        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                                        "VALUES " & _
                                                        "('GPSUPRE2.EXE', 1, 0, 'menuEsp4_S02', 'Gera Arquivo')"

        '----------------------------------------------------------------------------------------------------------------------------

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & vNomesMenus & ")"
        ' Same existence check as in the procedure above, now over this executable's 18 tags. A
        ' row in either permission table for any one of them is enough to run all the inserts.
        glbSQL = glbSQL + "UNION ALL "
        glbSQL = glbSQL + "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & vNomesMenus & ")"
        ' As above, the branch is entered only when the query call returns True.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma)) = 0 Then
            ' No matching permission rows leaves EOF true, and then nothing is inserted for
            ' GPSUPRE2.EXE.
            If Not glbSnapShot.EOF Then
                ' Runs vIndex from 1 to 18, skipping the empty slot 0, and inserts the rows in the
                ' order they were queued.
                For vIndex = 1 To VB6ArrayMethods.UBound6(vMenusEspecificos, 1)
                    glbSQL = vMenusEspecificos(vIndex)
                    ' Same failure rule as before: the first failing INSERT ends the Sub, keeps
                    ' the rows already inserted and skips the reset below.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then Exit Sub
                Next
            End If
            ' Reached after a successful query call, whether or not any rows were found. It
            ' returns the local array to one empty slot.
            ReDim vMenusEspecificos(0)
        End If

    End Sub

End Module
