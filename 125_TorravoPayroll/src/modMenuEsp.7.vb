' Adds menu entries to the MenusEspecificos table for several executables, one private routine per
' executable, all built the same way. Each routine queues its INSERT statements in a local array
' and builds a list of the tags those rows carry. It then looks for those tags in the
' PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO tables through the shared glbSQL buffer and
' supCreateRecordset. The inserts run, in queue order, only when that lookup succeeds and returns
' at least one row. The first insert that fails stops the routine, and rows already inserted stay
' in the table.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp
    
    ''' <summary>
    ''' Seeds the three-level menu for GPES0048.EXE: a root row, one heading and one leaf. The rows
    ''' are written only when some permission row already names one of the three tags.
    ''' </summary>
    Private Sub VerificaInclui_GPES0048()
        Dim strOpcoes As String
        ' Holds exactly the dsTag values of the queued inserts, quoted and comma-separated, so it
        ' can be pasted into the IN lists below. A tag added to strInclui must also be added here,
        ' or permissions on it will not trigger the insert.
        strOpcoes = "'Gestão Pessoal E48', 'menuEspE48M', 'menuEspE48'"
        Dim inFor As Short
        ' Starts with one element at index 0, which is never filled or executed. Each following
        ' ReDim Preserve adds one slot and the new statement is written at the new upper bound, so
        ' after three appends the valid statements sit at indexes 1 to 3.
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' In every list in this module nrNivel is 0 for the root, 1 for headings and 2 for entries
        ' under them. inMenu is 1 on each row followed by deeper-level rows and 0 on rows that are
        ' not. Rows are queued parent before child.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0048.EXE', 0, 1, 'Gestão Pessoal E48', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0048.EXE', 1, 1, 'menuEspE48M', 'Movimento')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0048.EXE', 2, 0, 'menuEspE48', 'Movimento Assiduidade')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        ' The text is appended directly after the closing parenthesis of the first IN list, so the
        ' two SELECTs form one UNION ALL query. Duplicate keys across the two tables are kept,
        ' which does not matter because only the presence of any row is tested.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        ' Opens the combined query forward-only, since it is read just once for EOF. If the call
        ' returns False, nothing is inserted and the routine ends quietly.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            ' The decision rests on glbSnapShot, which is read right after the query call. An
            ' empty result, meaning no permission row for any of these tags, means no menu rows
            ' are written.
            If Not glbSnapShot.EOF Then
                ' Runs from 1 to the upper bound, 3 here, so the empty slot 0 is skipped and each
                ' queued INSERT runs once in queue order.
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    ' Each INSERT goes through the same helper with a dynaset type and overwrites
                    ' glbSQL. On the first False the routine exits, so a failure at index 2 leaves
                    ' row 1 in the table and row 3 never written.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ' Shrinks the local array back to its single placeholder. This is reached only when
            ' the permission query itself succeeded.
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Same flow for GPMANTEM.EXE with four rows: root, one heading and two leaves under it. The
    ''' loop therefore runs for indexes 1 to 4.
    ''' </summary>
    Private Sub VerificaInclui_GPMANTEM()
        Dim strOpcoes As String
        ' Four tags, matching the four dsTag values queued below one for one.
        strOpcoes = "'Gestão Pessoal TEM', 'menuEsp_TEM', 'menuEsp0_TEM', 'menuEsp1_TEM'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANTEM.EXE', 0, 1, 'Gestão Pessoal TEM', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANTEM.EXE', 1, 1, 'menuEsp_TEM', 'Retroativo')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' Both level-2 rows follow the same level-1 heading and both carry inMenu 0, since neither
        ' is followed by a deeper row.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANTEM.EXE', 2, 0, 'menuEsp0_TEM', 'Prepara Base')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANTEM.EXE', 2, 0, 'menuEsp1_TEM', 'Exporta Cálculo Retroativo')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            ' Any single matching permission row, in either table, is enough to queue all four
            ' inserts, not only the one for the matched tag.
            If Not glbSnapShot.EOF Then
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    ' If this fails, for example on the third statement, the root and heading stay
                    ' and the two leaves are skipped.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Same flow for GPESMC.EXE, the largest list: nine rows under one root, with three headings
    ''' carrying children and one heading without.
    ''' </summary>
    Private Sub VerificaInclui_GPESMC()
        Dim strOpcoes As String
        ' Nine tags, one per queued insert. The IN lists built below therefore each hold nine
        ' values.
        strOpcoes = "'Margem Consig JMC', 'menuParam_JMC', 'MenuJLibVerbas_JMC', 'menuJEmpConv', 'MenuJLibCredito', 'MenuJLibCred_JMC', 'menuImp_JMC', 'menuImporta_JMC', 'menuRelat'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 0, 1, 'Margem Consig JMC', 'Margem Consignável')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 1, 1, 'menuParam_JMC', 'Parametrização')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 2, 0, 'MenuJLibVerbas_JMC', 'Verbas à Liberar')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 2, 0, 'menuJEmpConv', 'Entidade Externa - Parâmetros')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' This second heading has inMenu 1 because the next queued row is one level deeper.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 1, 1, 'MenuJLibCredito', 'Reserva de Crédito')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 2, 0, 'MenuJLibCred_JMC', 'Reservar')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 1, 1, 'menuImp_JMC', 'Importação')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 2, 0, 'menuImporta_JMC', 'Importar Movimento')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' This level-1 row has inMenu 0 because no level-2 row follows it. It is the last entry
        ' queued.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESMC.EXE', 1, 0, 'menuRelat', 'Relatórios')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                ' After nine appends the upper bound is 9, so this loop runs for indexes 1 to 9.
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Seeds the menu for GPES0050.EXE using the same three tag values as the GPES0048 routine,
    ''' with different captions.
    ''' </summary>
    Private Sub VerificaInclui_GPES0050()
        Dim strOpcoes As String
        ' Identical to the list in the GPES0048 routine, so a permission row on any of these tags
        ' satisfies the check in both routines.
        strOpcoes = "'Gestão Pessoal E48', 'menuEspE48M', 'menuEspE48'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0050.EXE', 0, 1, 'Gestão Pessoal E48', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0050.EXE', 1, 1, 'menuEspE48M', 'Corrige')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' The leaf row has the same dsTag as the GPES0048 leaf and differs only in nmExecutavel
        ' and dsCaption.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0050.EXE', 2, 0, 'menuEspE48', 'Data Inicio Cargo no Reg.Contrato')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            ' As in the other routines, rows are written only when at least one permission row
            ' names one of these tags.
            If Not glbSnapShot.EOF Then
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Same flow for GPES1377.EXE: root, one heading and one leaf, giving three inserts at indexes
    ''' 1 to 3.
    ''' </summary>
    Private Sub VerificaInclui_GPES1377()
        Dim strOpcoes As String
        strOpcoes = "'Gestão Pessoal 1377', 'menuEsp_1377', 'menuEsp1_1377'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES1377.EXE', 0, 1, 'Gestão Pessoal 1377', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' The heading caption contains parentheses, but they sit inside the quoted string literal,
        ' so they do not affect the statement structure.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES1377.EXE', 1, 1, 'menuEsp_1377', 'Gera Verba(Diferença 1377)')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES1377.EXE', 2, 0, 'menuEsp1_1377', 'Gera')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        ' A False return here skips every insert, exactly as a successful but empty query does.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Same flow for GPIJPREV.EXE with five rows: one heading holding two leaves, then a second
    ''' heading with nothing under it.
    ''' </summary>
    Private Sub VerificaInclui_GPIJPREV()
        Dim strOpcoes As String
        strOpcoes = "'Gestão Pessoal MIJ', 'MenuP_MIJ', 'MenuPP_MIJ', 'MenuV_MIJ', 'menuEsp4_MIJ'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIJPREV.EXE', 0, 1, 'Gestão Pessoal MIJ', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIJPREV.EXE', 1, 1, 'MenuP_MIJ', 'Parametrização')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' This caption repeats the heading's caption. The two rows are told apart by their dsTag
        ' and nrNivel.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIJPREV.EXE', 2, 0, 'MenuPP_MIJ', 'Parametrização')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIJPREV.EXE', 2, 0, 'MenuV_MIJ', 'Verbas')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        ' This level-1 row has inMenu 0 because no deeper row follows it.
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIJPREV.EXE', 1, 0, 'menuEsp4_MIJ', 'Gera Arquivo')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                ' Five appends give an upper bound of 5, so indexes 1 to 5 run.
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

    ''' <summary>
    ''' Same flow for GPESVT01.EXE: root, one heading and one leaf under it.
    ''' </summary>
    Private Sub VerificaInclui_GPESVT01()
        Dim strOpcoes As String
        ' Three tags, matching the three queued dsTag values.
        strOpcoes = "'Gestão Pessoal VT1', 'menuEsp_VT1', 'menuEsp1_VT1'"
        Dim inFor As Short
        Dim strInclui(0) As String
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESVT01.EXE', 0, 1, 'Gestão Pessoal VT1', ' ')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESVT01.EXE', 1, 1, 'menuEsp_VT1', 'Específico')"
        ReDim Preserve strInclui(VB6ArrayMethods.UBound6(strInclui, 1) + 1)
        strInclui(VB6ArrayMethods.UBound6(strInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESVT01.EXE', 2, 0, 'menuEsp1_VT1', 'Qt.Extra Vale Transporte')"
        ' Montagem do Select
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"
        
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) = True Then
            ' The queued rows are written only when the combined permission query returns a row.
            If Not glbSnapShot.EOF Then
                For inFor = 1 To VB6ArrayMethods.UBound6(strInclui, 1)
                    glbSQL = strInclui(inFor)
                    ' A failing insert ends the routine at once, leaving earlier rows in place and
                    ' skipping the array reset below.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If
                Next inFor
            End If
            ReDim strInclui(0)
        End If
        
    End Sub

End Module
