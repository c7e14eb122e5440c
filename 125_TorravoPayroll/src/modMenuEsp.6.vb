' Registers the menu entries of several GPES executables in the MenusEspecificos table, with one
' private routine per executable and all of them following the same pattern. Each routine first
' collects INSERT statements in a local array. It then runs one query that unions the
' PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO rows whose ChOpcao is among that routine's menu
' tags. The inserts run one by one, in array order, through supCreateRecordset, and only when that
' query succeeds and returns at least one row. The routines share the module globals glbSQL and
' glbSnapShot and the connection settings glbDatabase, glbDataBaseODBC and glbPlataforma. Each
' routine overwrites glbSQL, so its content must not be relied on across calls.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Module modMenuEsp

    ''' <summary>
    ''' Builds a three-level menu for GPES0038.EXE: a root at level 0, the 'Específico' entry at
    ''' level 1 and one level-2 item. The rows are written only if at least one of the three tags
    ''' already appears in either permission table.
    ''' </summary>
    Private Sub VerificaInclui_GPES0038()
        '---------------------------------------------------------------
        ' Programa  ......: GPES0038.vb
        ' Objetivo  ......: Inclui informações do programa
        ' Data      ......: Maio/2002
        '---------------------------------------------------------------
        Dim cChOpcao As String
        ' iCont walks the statement indexes from 1 up to the array's upper bound; a Short easily
        ' covers the few entries built here.
        Dim iCont As Short
        ' dADM holds the INSERT statements. Index 0 is never filled, so the statements occupy 1..N
        ' and the execution loop starts at 1.
        Dim dADM() As String

        ' cChOpcao is spliced verbatim into both IN lists, so it must hold exactly the dsTag
        ' values inserted below, each already single-quoted and comma-separated. A tag left out
        ' here would not count toward the gate.
        cChOpcao = "'Gestão Pessoal E38', 'menuEsp_E38', 'menuEsp0_E38'"

        ' Starting from a one-element array, each ReDim Preserve adds one slot and the statement
        ' is stored at the new upper bound. After the three appends, UBound6(dADM, 1) gives 3 and
        ' dADM(0) is still unset.
        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Root row: nrNivel 0, inMenu 1, dsTag 'Gestão Pessoal E38' and a caption of a single
        ' space. Values are concatenated into the SQL text, so any single quote inside a value
        ' would have to be doubled.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0038.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E38', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Level-1 row with inMenu 1 and caption 'Específico'. Because it is appended second and
        ' the loop runs in index order, it is written after the root.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0038.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E38', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' The level-2 item is the only row here with inMenu 0. In every routine of this module,
        ' level-2 rows get 0 and the two rows above them get 1.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0038.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp0_E38', " & _
                       "'Atualização')"

        ' Gate query: both permission tables are searched for the same tag list. UNION ALL keeps
        ' duplicate rows, which has no effect because only whether any row exists is tested.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        ' The closing parenthesis of the first IN list is what separates it from UNION, since this
        ' fragment adds no leading space.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' The same helper runs this query with TipoRecordset.Snapshot and the inserts with
        ' TipoRecordset.Execução. The code then reads the query's rows from glbSnapShot. If this
        ' call returns False, nothing is inserted and the method ends without touching dADM again.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)
                    ' Example: if only 'menuEsp_E38' is found, in PERMISSAONEGADA, the query
                    ' yields one row and the gate opens. All three statements then run, including
                    ' those whose tags were not found.
                    glbSQL = dADM(iCont)
                    ' A False result ends the routine at once and skips the remaining statements.
                    ' No transaction is opened here, and this method does nothing to undo rows
                    ' already inserted earlier in the loop.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub
                Next
            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for GPES0039.EXE: three rows at levels 0, 1 and 2, with the level-2 caption
    ''' 'Atualiza'.
    ''' </summary>
    Private Sub VerificaInclui_GPES0039()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' These tags carry no number suffix, unlike those of the other routines. IN matches exact
        ' values, so only permission rows keyed on these generic names open the gate.
        cChOpcao = "'Gestão de Pessoal', 'menuEspecifico', 'menuEspecifico1'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' The root tag 'Gestão de Pessoal' must stay identical, character for character, to the
        ' first entry of cChOpcao, because the gate compares the text exactly.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0039.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão de Pessoal', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0039.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEspecifico', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' The level-2 tag 'menuEspecifico1' carries the same name as the level-1 tag plus a
        ' trailing digit. Both are listed separately in cChOpcao.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0039.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEspecifico1', " & _
                       "'Atualiza')"

        ' The gate looks only at the two permission tables, not at MenusEspecificos, so a call
        ' that passes the gate runs every insert again.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' A True return with glbSnapShot at EOF means neither table holds any of the tags. In that
        ' case the array is released and nothing is written.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)
                    glbSQL = dADM(iCont)
                    ' glbSQL now holds the insert being run, replacing the gate query. After the
                    ' loop it is left holding the last statement executed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub
                Next
            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub


    ''' <summary>
    ''' Registers GPES0041.EXE with a single level-2 item, tagged 'menuAlteraEmp_E41' and captioned
    ''' 'Altera Empresa', under the usual root and 'Específico' rows.
    ''' </summary>
    Private Sub VerificaInclui_GPES0041()
        '---------------------------------------------------------------
        ' Programa  ......: GPES0041.vb
        ' Objetivo  ......: Inclui informações do programa
        ' Data      ......: Novembro/2002
        '---------------------------------------------------------------
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' The third tag differs from the menuEsp1 pattern used elsewhere, and it must match the
        ' dsTag of the third insert for that row to count in the gate.
        cChOpcao = "'Gestão Pessoal E41', 'menuEsp_E41', 'menuAlteraEmp_E41'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Root row for GPES0041.EXE. As in each routine, the executable name is repeated as a
        ' literal in every insert, so renaming the executable means editing all of its rows.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0041.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E41', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0041.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E41', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' A caption may contain spaces, since it is a quoted SQL literal. Only a single quote
        ' inside it would need escaping.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0041.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuAlteraEmp_E41', " & _
                       "'Altera Empresa')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' Three statements are appended, so once the gate opens the loop below runs with iCont
        ' from 1 to 3.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)
                    glbSQL = dADM(iCont)
                    ' Stopping on the first failure keeps the order intact: no level-2 row is
                    ' attempted after its parent rows fail, although earlier rows stay as
                    ' executed.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub
                Next
            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub

    ''' <summary>
    ''' Registers GPES0042.EXE with the standard three rows, its level-2 item tagged 'menuEsp1_E42'
    ''' and captioned 'Atualiza'.
    ''' </summary>
    Private Sub VerificaInclui_GPES0042()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' The gate list and the three inserts below share the same tags. Adding a menu row means
        ' appending a statement and adding its tag here.
        cChOpcao = "'Gestão Pessoal E42', 'menuEsp_E42', 'menuEsp1_E42'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0042.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E42', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Level-1 entry 'Específico', with inMenu 1 like the root.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0042.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E42', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0042.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp1_E42', " & _
                       "'Atualiza')"

        ' The gate query is rebuilt from scratch here, and the first assignment discards whatever
        ' glbSQL held from an earlier routine.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)

                    ' The loop reads dADM from index 1, skipping the unused slot 0 created by the
                    ' initial ReDim dADM(0).
                    glbSQL = dADM(iCont)

                    ' Execução mode is used for statements that return no rows. Only the Boolean
                    ' result is checked here.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub

                Next

            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub

    ''' <summary>
    ''' Registers GPES0043.EXE. Its level-2 caption is 'Gera Arquivo ContraCheques', the same text
    ''' GPES0045 uses, but the rows are told apart by nmExecutavel and the E43 tags.
    ''' </summary>
    Private Sub VerificaInclui_GPES0043()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' The E43 suffix keeps these tags distinct from the E42 and E45 sets, so each routine's
        ' gate responds only to its own permission rows.
        cChOpcao = "'Gestão Pessoal E43', 'menuEsp_E43', 'menuEsp1_E43'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0043.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E43', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0043.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E43', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' The single level-2 row: nrNivel 2, inMenu 0.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0043.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp1_E43', " & _
                       "'Gera Arquivo ContraCheques')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' As elsewhere, the gate opens when any one of the three tags is found in either table. A
        ' partial match is enough to insert the full set.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)

                    glbSQL = dADM(iCont)

                    ' A failure here ends the routine before the closing ReDim, which has no
                    ' lasting effect because dADM is local.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub

                Next

            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub


    ''' <summary>
    ''' Registers GPES0044.EXE with five rows: the root, 'Específico' and three level-2 items. This
    ''' is the largest set besides GPES0047.
    ''' </summary>
    Private Sub VerificaInclui_GPES0044()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' Five tags, one per insert below, in the same order. The loop bound comes from the array,
        ' so both lists must grow together when entries are added.
        cChOpcao = "'Gestão Pessoal E44', 'menuEsp_E44', 'menuEsp1_E44', 'mnucpcas_E44', 'mnucpim_E44'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0044.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E44', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0044.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E44', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' First level-2 row. Its caption text is stored exactly as written, so what is displayed
        ' is this literal as written.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0044.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp1_E44', " & _
                       "'Emite Cartão Pornto')"

        '4
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Further level-2 rows repeat nrNivel 2 and inMenu 0. Their relative order follows their
        ' position in the array, because the loop executes by index.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0044.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'mnucpcas_E44', " & _
                       "'Parametrização Cartão Ponto')"

        '5
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Fifth append: UBound6(dADM, 1) now gives 5, which becomes the loop's upper bound.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0044.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'mnucpim_E44', " & _
                       "'Importação')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' With five statements, an open gate leads to up to five executions, ending early only at
        ' the first False result.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)

                    glbSQL = dADM(iCont)

                    ' The same shared glbSQL is passed for each insert, so the statement must be
                    ' assigned on the line above before every call.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub

                Next

            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub

    ''' <summary>
    ''' Registers GPES0045.EXE with the standard three rows. Its level-2 item 'menuEsp1_E45' carries
    ''' the caption 'Gera Arquivo ContraCheques'.
    ''' </summary>
    Private Sub VerificaInclui_GPES0045()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' The three E45 tags must mirror the three dsTag values below for the gate to reflect
        ' these menu rows.
        cChOpcao = "'Gestão Pessoal E45', 'menuEsp_E45', 'menuEsp1_E45'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0045.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E45', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0045.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E45', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Level-2 leaf. Its caption matches GPES0043's, but nmExecutavel 'GPES0045.EXE' keeps the
        ' rows apart.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0045.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp1_E45', " & _
                       "'Gera Arquivo ContraCheques')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' When the query returns no rows, the method only releases the array. Rerunning it later
        ' inserts the rows once a permission row with one of these tags exists.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)

                    glbSQL = dADM(iCont)

                    ' Each insert is tried once. There is no retry, and a False result ends the
                    ' routine.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub

                Next

            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub


    ''' <summary>
    ''' Registers GPES0047.EXE with a root, 'Específico' and three level-2 items, using tags that
    ''' end in E14 and E15 rather than E47.
    ''' </summary>
    Private Sub VerificaInclui_GPES0047()
        Dim cChOpcao As String
        Dim iCont As Short
        Dim dADM() As String

        ' The list is built from five concatenated literals, each with its own quotes and a
        ' trailing comma except the last. A missing comma would merge two literals and break the
        ' IN list.
        cChOpcao = "'Gestão Pessoal E14', " & _
                   "'menuEsp_E15', " & _
                   "'menuEsp2_E15', " & _
                   "'menuEsp3_E15', " & _
                   "'menuEsp1_E15'"

        ReDim dADM(0)

        '1
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                        "nmExecutavel, " & _
                        "nrNivel, " & _
                        "inMenu, " & _
                        "dsTag, " & _
                        "dsCaption" & _
                      ") VALUES (" & _
                        "'GPES0047.EXE', " & _
                        "0, " & _
                        "1, " & _
                        "'Gestão Pessoal E14', " & _
                        "' ')"

        '2
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Level-1 tag 'menuEsp_E15', matched by the second entry of cChOpcao.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0047.EXE', " & _
                       "1, " & _
                       "1, " & _
                       "'menuEsp_E15', " & _
                       "'Específico')"

        '3
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' The level-2 items are written in the order menuEsp2_E15, menuEsp3_E15, then
        ' menuEsp1_E15, following their array positions rather than the numbers in the tags.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0047.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp2_E15', " & _
                       "'Verbas por Projeto')"

        '4
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0047.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp3_E15', " & _
                       "'Movimento Horas por Projeto')"

        '5
        ReDim Preserve dADM(UBound6(dADM, 1) + 1)
        ' Parentheses inside this caption are harmless because they sit within a single-quoted
        ' literal. Only single quotes delimit values in these statements.
        dADM(UBound6(dADM, 1)) = "INSERT INTO MenusEspecificos (" & _
                       "nmExecutavel, " & _
                       "nrNivel, " & _
                       "inMenu, " & _
                       "dsTag, " & _
                       "dsCaption" & _
                     ") VALUES (" & _
                       "'GPES0047.EXE', " & _
                       "2, " & _
                       "0, " & _
                       "'menuEsp1_E15', " & _
                       "'Gera Arquivo Contábil(Benner)')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & cChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & cChOpcao & ")"

        ' Five statements are queued, so an open gate runs the loop for iCont 1 to 5.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) = True Then
            'tabela já existe
            If Not glbSnapShot.EOF Then
                'inclui na tabela as opções do menu
                For iCont = 1 To UBound6(dADM, 1)
                    glbSQL = dADM(iCont)
                    ' As in the other routines, rows inserted before a failure are not removed by
                    ' this method, and the closing ReDim is skipped.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execução, glbPlataforma) Then Exit Sub
                Next
            End If
            'liberar array
            ReDim dADM(0)
        End If
    End Sub

End Module
