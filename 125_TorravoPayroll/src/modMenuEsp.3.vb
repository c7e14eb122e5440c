' Seeds MenusEspecificos with fixed menu trees for five executables, one private routine per
' executable, all following the same steps. Each routine stores its INSERT statements in a local
' string array starting at index 1. It also builds a quoted IN list holding exactly the dsTag
' values those statements insert. It then puts a SELECT over PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO into the shared glbSQL, runs it through supCreateRecordset and reads
' the result from glbSnapShot. Only when that result has a row does it send each INSERT, in array
' order, through the same call with dbaExecuteSQL, stopping at the first failure.
Imports SULibrary

Partial Module modMenuEsp

    ''' <summary>
    ''' Adds the PRIDEMEX menu tree to MenusEspecificos only when at least one of its tags already
    ''' appears in PERMISSAONEGADA or PERMISSAOGRAVACAOEXCLUSAO. Nothing here checks
    ''' MenusEspecificos itself, so every call that passes the check issues all the INSERTs again.
    ''' </summary>
    Private Sub VerificaInclui_GPPridemex()

        ' The IN list pasted into both SELECTs; it names the same 24 tags that the INSERTs below
        ' write as dsTag, the root included.
        Dim sOpcao As String
        Dim iCont As Short
        ' The array starts with one element, and index 0 is never filled or executed. Every row is
        ' appended by growing the bound by one and writing at the new bound, and the loop starts
        ' at 1, so after the 24 appends below UBound is 24.
        Dim sVetSQL(0) As String

        ' A tag written by an INSERT but missing from this list cannot trigger the insertion on
        ' its own, so the two lists are kept identical.
        sOpcao = "'Gestão Pessoal PRIDEMEX', " & _
                    "'MNUcecam1_CAM', 'MenuCECAMMACA', 'MenuEsp_PRIDEMEX', 'MnuEsp02_CAM', 'MenuPridemexEnte1', 'MenuPridemexEnte', 'mnuEsp05_PRIDEMEX', " & _
                    "'MenuPridemexEC_CAM', 'mnuEsp13', 'mnuEsp14', " & _
                    "'menuPridemexGI', 'mnuEsp19_PRIDEMEX', 'mnuEsp21_PRIDEMEX', " & _
                    "'menuPridemexGP', 'MenuTE_CAM', 'mnuEsp23_PRIDEMEX', " & _
                    "'mnuEsp22_PRIDEMEX', " & _
                    "'mnuEsp44_PRIDEMEX', " & _
                    "'menuPridemexVE', 'MenuTT_PRIDEMEX', 'MnuEsp24_PRIDEMEX', " & _
                    "'mnuEsp04_PRIDEMEX', " & _
                    "'menuEsp4_PRIDEMEX'"

        ' The rows are in outline order. nrNivel is the depth, with 0 as the root, and inMenu is 1
        ' exactly on rows followed by deeper ones. For example, 'MenuPridemexEnte1' at level 3 has
        ' inMenu 1 and is followed by its two level-4 entries. A new entry goes right after its
        ' parent's other children, and the parent keeps inMenu 1.
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 0, 1, 'Gestão Pessoal PRIDEMEX', 'C:\cvstmp\GestaoPessoal-AP1102E01_01\Fontes\gpEsp\PRIDEMEX\GPcecam.MDI')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 1, 1, 'MNUcecam1_CAM', 'PRIDEMEX')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        ' Level 2 with inMenu 0 makes this a leaf directly under 'MNUcecam1_CAM', since the next
        ' row is level 2 again rather than deeper.
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 2, 0, 'MenuCECAMMACA', 'Manutenção Cadastral')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 2, 1, 'MenuEsp_PRIDEMEX', 'Tabelas')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 0, 'MnuEsp02_CAM', 'Centro de Custo')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 1, 'MenuPridemexEnte1', 'Ente')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'MenuPridemexEnte', 'Ente PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp05_PRIDEMEX', 'Parametrização Ente')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        ' This is a level-3 group whose children are the next two level-4 rows; the group ends
        ' where depth returns to 3 at 'Grau Instrução'.
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 1, 'MenuPridemexEC_CAM', 'Estado Civil')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp13', 'Estado Civil PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp14', 'Estado Civil - Estado Civil PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 1, 'menuPridemexGI', 'Grau Instrução')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp19_PRIDEMEX', 'Grau Instrução PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp21_PRIDEMEX', 'Grau Instrução - Grau Instrução PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 1, 'menuPridemexGP', 'Grau Parentesco')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'MenuTE_CAM', 'Grau Parentesco PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'mnuEsp23_PRIDEMEX', 'Grau Parentesco - Grau Parentesco PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        ' These two level-3 rows have no children (inMenu 0) and sit directly under 'Tabelas',
        ' between the 'Grau Parentesco' group and the 'Vínculo Empregatício' group.
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 0, 'mnuEsp22_PRIDEMEX', 'Tipo de Empresa - Vínculo Anterior PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 0, 'mnuEsp44_PRIDEMEX', 'Tipo Previdência - Tipo Previdência PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 1, 'menuPridemexVE', 'Vínculo Empregatício')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'MenuTT_PRIDEMEX', 'Vínculo Empregatício PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 4, 0, 'MnuEsp24_PRIDEMEX', 'Vínculo Empregatício - Vínculo Empregatício PRIDEMEX')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 3, 0, 'mnuEsp04_PRIDEMEX', 'Verbas')"
        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        ' Depth drops from 3 to 2 here, which closes 'Tabelas'; this last row is a second leaf
        ' under 'MNUcecam1_CAM', placed after 'Tabelas'.
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPridemex.EXE', 2, 0, 'menuEsp4_PRIDEMEX', 'Gera Arquivo')"

        ' Only whether any row comes back matters, so duplicates kept by UNION ALL across the two
        ' tables do not change the outcome.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"
        ' The EOF test right after this call reads glbSnapShot, so it relies on the call leaving
        ' the SELECT result there. If the call returns False, nothing is inserted and the array is
        ' not reset.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaUseNoOptimize, glbPlataforma) = True Then
            ' EOF is False when at least one tag appears in either table. For example, a single
            ' PERMISSAONEGADA row with ChOpcao 'mnuEsp13' and nothing in the other table gives one
            ' row, so all 24 INSERTs run with iCont going from 1 to 24.
            If Not glbSnapShot.EOF Then
                ' Starting at 1 skips index 0, which never holds a statement; rows are sent in the
                ' outline order in which they were appended.
                For iCont = 1 To UBound(sVetSQL)

                    glbSQL = sVetSQL(iCont)
                    ' Each INSERT passes through glbSQL, overwriting the SELECT text. On the first
                    ' False the jump leaves the loop and also skips the reset below, and rows
                    ' inserted by earlier iterations stay because nothing here removes them.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaExecuteSQL, glbPlataforma) Then
                        GoTo Line1
                    End If
                Next
            End If
            ' Runs whenever the SELECT call succeeded, whether or not any INSERT was sent, leaving
            ' only index 0.
            ReDim sVetSQL(0)
        End If

' Both the failure jump and normal fall-through end here, and the routine reports nothing back to
' its caller.
Line1:

    End Sub
    ''' <summary>
    ''' This uses the same check-then-insert steps as VerificaInclui_GPPridemex, for GPDIGITO.EXE.
    ''' It inserts three rows: the root, the level-1 'Específico' group and one level-2 item.
    ''' </summary>
    Private Sub VerificaInclui_GPDIGITO()

        Dim sOpcao As String
        Dim iCont As Short
        Dim sVetSQL(0) As String

        ' The three tags are the root, the group and its single item, matching the dsTag values of
        ' the three INSERTs in order.
        sOpcao = "'Gestão Pessoal DIG', " & _
                 "'menuEsp_DIG', 'menuEsp1_DIG'"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        ' The root row is at level 0 with inMenu 1 because the level-1 'Específico' row follows;
        ' its caption is a single space.
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPDIGITO.EXE', 0, 1, 'Gestão Pessoal DIG', ' ')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPDIGITO.EXE', 1, 1, 'menuEsp_DIG', 'Específico')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPDIGITO.EXE', 2, 0, 'menuEsp1_DIG', 'Recalcula Dígito da Matrícula')"


        ' Same two-table check as the PRIDEMEX routine, with this routine's three tags in both IN
        ' lists.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaUseNoOptimize, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                For iCont = 1 To UBound(sVetSQL)

                    glbSQL = sVetSQL(iCont)
                    ' A failure on the second or third INSERT leaves the earlier rows in
                    ' MenusEspecificos, for example the root and the group without their item.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaExecuteSQL, glbPlataforma) Then
                        GoTo Line1
                    End If
                Next
            End If
            ReDim sVetSQL(0)
        End If

Line1:

    End Sub
    ''' <summary>
    ''' Same check-then-insert steps for GPES0001.EXE: a three-row tree whose only level-2 item is
    ''' 'Atualiza Data de Referência', inserted only if one of its three tags is already found in
    ''' either permission table.
    ''' </summary>
    Private Sub VerificaInclui_GPES0001()

        Dim sOpcao As String
        Dim iCont As Short
        Dim sVetSQL(0) As String

        ' The tags carry the E01 suffix and are exactly the dsTag values of the three rows below.
        sOpcao = "'Gestão Pessoal E01', " & _
                 "'menuEsp_E01', 'menuEsp1_E01'"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0001.EXE', 0, 1, 'Gestão Pessoal E01', ' ')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0001.EXE', 1, 1, 'menuEsp_E01', 'Específico')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0001.EXE', 2, 0, 'menuEsp1_E01', 'Atualiza Data de Referência')"


        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaUseNoOptimize, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                For iCont = 1 To UBound(sVetSQL)

                    glbSQL = sVetSQL(iCont)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaExecuteSQL, glbPlataforma) Then
                        GoTo Line1
                    End If
                Next
            End If
            ReDim sVetSQL(0)
        End If

Line1:

    End Sub
    ''' <summary>
    ''' Same steps for GPES0003.EXE, with the level-2 item 'Gera Arquivo ContraCheques' under its
    ''' 'Específico' group.
    ''' </summary>
    Private Sub VerificaInclui_GPES0003()

        Dim sOpcao As String
        Dim iCont As Short
        Dim sVetSQL(0) As String

        sOpcao = "'Gestão Pessoal E03', " & _
                 "'menuEsp_E03', 'menuEsp1_E03'"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0003.EXE', 0, 1, 'Gestão Pessoal E03', ' ')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0003.EXE', 1, 1, 'menuEsp_E03', 'Específico')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0003.EXE', 2, 0, 'menuEsp1_E03', 'Gera Arquivo ContraCheques')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaUseNoOptimize, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                For iCont = 1 To UBound(sVetSQL)

                    glbSQL = sVetSQL(iCont)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaExecuteSQL, glbPlataforma) Then
                        GoTo Line1
                    End If
                Next
            End If
            ReDim sVetSQL(0)
        End If

Line1:

    End Sub
    ''' <summary>
    ''' Same steps for GPES0012.EXE. Its root tag is 'Gestão de Pessoal', and its group and item
    ''' tags carry no executable suffix, so the IN lists match these exact strings.
    ''' </summary>
    Private Sub VerificaInclui_GPES0012()

        Dim sOpcao As String
        Dim iCont As Short
        Dim sVetSQL(0) As String

        sOpcao = "'Gestão de Pessoal', " & _
                 "'menuEspecifico', 'menuEspecifico1'"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0012.EXE', 0, 1, 'Gestão de Pessoal', ' ')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0012.EXE', 1, 1, 'menuEspecifico', 'Específico')"

        ReDim Preserve sVetSQL(UBound(sVetSQL) + 1)
        sVetSQL(UBound(sVetSQL)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0012.EXE', 2, 0, 'menuEspecifico1', 'Atualiza Parâmetros de Integração')"


        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaUseNoOptimize, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                For iCont = 1 To UBound(sVetSQL)

                    glbSQL = sVetSQL(iCont)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbaExecuteSQL, glbPlataforma) Then
                        GoTo Line1
                    End If
                Next
            End If
            ' Reached once the SELECT succeeds, whether the three INSERTs ran or the tags were
            ' found in neither table.
            ReDim sVetSQL(0)
        End If

' A failed INSERT lands here, and this routine itself raises or reports nothing.
Line1:

    End Sub

End Module
