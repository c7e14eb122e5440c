' Registers the menu rows of several executables in the MenusEspecificos table, with one private
' routine per executable and every routine following the same steps. Each routine first collects
' its INSERT statements in a local string array. It then asks PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO whether any permission row names one of its menu tags. Only when that
' read returns at least one row are the inserts run, in array order, through supCreateRecordset in
' write mode. The routines share the module-level glbSQL buffer and read glbSnapShot after the
' query, so each statement is placed in glbSQL just before the call that runs it.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Partial Module modMenuEsp

    ''' <summary>
    ''' Adds the three rows of GPES0010.EXE (a level-0 root, one level-1 group and one level-2 leaf)
    ''' when permission rows exist for any of its tags. A failed read or insert simply ends the
    ''' routine, with nothing returned to the caller to signal it.
    ''' </summary>
    Private Sub VerificaInclui_GPES0010()
        Dim strOpcoes As String
        Dim i As Short
        Dim varSalvouMenusEspecificos() As String

        ' Starting at upper bound 0 leaves slot 0 empty. Every statement goes into slot 1 or
        ' above, which is why the run loop below starts at 1 and never reads slot 0.
        ReDim varSalvouMenusEspecificos(0)

        ' Each pair of lines grows the array by one with Preserve and writes the new last slot.
        ' After this line UBound6 is 1, and after the third pair it is 3, so the loop later runs i
        ' = 1 to 3.
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' nrNivel is the depth (0, 1 or 2). In every row of this module, inMenu is 1 exactly on
        ' rows followed by rows one level deeper. Array order therefore keeps each parent ahead of
        ' its children. Captions and tags are SQL string literals, so a new one containing a
        ' single quote would need it doubled.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0010.EXE', 0, 1, 'Gestão Pessoal 010', ' ')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0010.EXE', 1, 1, 'menuExtratoMediaEsp', 'Específico')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPES0010.EXE', 2, 0, 'menuExtratoMediaEsp1', 'Emissão Extrato de Médias')"

        ' This list is pasted into both IN clauses and must repeat the dsTag values above
        ' character for character. A tag that is inserted but left out of this list does not count
        ' toward the check.
        strOpcoes = "'Gestão Pessoal 010', 'menuExtratoMediaEsp', 'menuExtratoMediaEsp1'"

        ' UNION ALL gathers matches from both permission tables without removing duplicates. Only
        ' whether any row comes back matters, not how many rows there are.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL &= "UNION ALL "
        glbSQL &= "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"

        ' If the read fails, the routine returns before any insert and leaves MenusEspecificos
        ' unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        ' glbSnapShot is read as the result of the query just run. EOF at once means that no
        ' permission row names any of these tags, and in that case nothing is inserted.
        If Not glbSnapShot.EOF Then
            ' Nothing here checks whether the rows are already in MenusEspecificos. Each run that
            ' finds permission rows therefore sends every insert again.
            For i = 1 To VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)
                glbSQL = varSalvouMenusEspecificos(i)

                ' Inserts run with Somente_Gravar. At the first failure the loop stops, and
                ' inserts sent before it are not undone by this routine.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Gravar, glbPlataforma) Then
                    Exit Sub
                End If
            Next i
        End If
        ' Shrinks the array back to one empty slot. The array is not read after this line.
        ReDim varSalvouMenusEspecificos(0)
    End Sub
    ''' <summary>
    ''' Runs the same sequence for GPALES.EXE with six rows: the root, then two level-1 groups.
    ''' Parâmetros holds two level-2 leaves and Relatórios holds one.
    ''' </summary>
    Private Sub VerificaInclui_GPALES()
        Dim strOpcoes As String
        Dim i As Short
        Dim varSalvouMenusEspecificos() As String

        ReDim varSalvouMenusEspecificos(0)

        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' The root tag 'GP -  Phobos', written with two spaces, is also the root tag of
        ' VerificaInclui_GPPHOBOS. A single permission row with that tag satisfies the check in
        ' both routines.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 0, 1, 'GP -  Phobos', 'GPJalbenia/W - Cliente Exemplo - Suporte')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 1, 1, 'menuP_ALE', 'Parâmetros')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 2, 0, 'menuVG_ALE', 'Verbas Grupo')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 2, 0, 'menuV_ALE', 'Verbas')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 1, 1, 'menuR_ALE', 'Relatórios')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPALES.EXE', 2, 0, 'menuRR_ALE', 'Resumo')"


        ' Six tags, one per insert. The first tag keeps the same double space as the insert above
        ' so that the IN clause compares the same text.
        strOpcoes = "'GP -  Phobos', 'menuP_ALE', 'menuVG_ALE', 'menuV_ALE', 'menuR_ALE', 'menuRR_ALE'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL &= "UNION ALL "
        glbSQL &= "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"

        ' A failed read returns before any of the six inserts.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' With six statements UBound6 is 6 here, so i runs from 1 to 6.
            For i = 1 To VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)
                glbSQL = varSalvouMenusEspecificos(i)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Gravar, glbPlataforma) Then
                    Exit Sub
                End If
            Next i
        End If
        ReDim varSalvouMenusEspecificos(0)
    End Sub
    ''' <summary>
    ''' GPFAIXAS.EXE gets the same three-level shape as GPES0010.EXE: a root, one level-1 group and
    ''' one level-2 leaf.
    ''' </summary>
    Private Sub VerificaInclui_GPFAIXAS()
        Dim strOpcoes As String
        Dim i As Short
        Dim varSalvouMenusEspecificos() As String

        ReDim varSalvouMenusEspecificos(0)

        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFAIXAS.EXE', 0, 1, 'Gestão de Pessoal', ' ')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFAIXAS.EXE', 1, 1, 'menuEspecifico', 'Específico')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' The caption is stored exactly as written, including its trailing space.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFAIXAS.EXE', 2, 0, 'menuEspecifico1', 'Atualiza Campos ')"

        ' Three tags, matching the three inserts above.
        strOpcoes = "'Gestão de Pessoal', 'menuEspecifico', 'menuEspecifico1'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL &= "UNION ALL "
        glbSQL &= "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        ' Example: if only PERMISSAOGRAVACAOEXCLUSAO holds 'menuEspecifico1', the union returns
        ' one row and EOF is False. All three rows are then inserted, including the root and
        ' level-1 rows whose tags had no permission row.
        If Not glbSnapShot.EOF Then
            For i = 1 To VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)
                glbSQL = varSalvouMenusEspecificos(i)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Gravar, glbPlataforma) Then
                    Exit Sub
                End If
            Next i
        End If
        ReDim varSalvouMenusEspecificos(0)
    End Sub
    ''' <summary>
    ''' GPIMP.EXE has eight rows. Under the root, the level-1 group mnuEsp01_S02 holds four level-2
    ''' leaves. It is followed by two level-1 rows with inMenu 0 because nothing nests under them.
    ''' </summary>
    Private Sub VerificaInclui_GPIMP()
        Dim strOpcoes As String
        Dim i As Short
        Dim varSalvouMenusEspecificos() As String

        ReDim varSalvouMenusEspecificos(0)

        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 0, 1, 'Gestão Pessoal SU02', ' ')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 1, 1, 'mnuEsp01_S02', 'Parametrização')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' The & is stored inside the SQL literal as plain data. It contains no single quote, so
        ' the literal needs no escaping.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 2, 0, 'mnuEspIMPVE_IMP', 'Víncul&o')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 2, 0, 'mnuEspIMPECEC_IMP', 'Estado Civil')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 2, 0, 'mnuEspIMPGPGP_IMP', 'Grau Parentesco')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 2, 0, 'mnuEspIMPVB_IMP', 'Verbas')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' A level-1 row with inMenu 0: the next row is at the same level, so this entry has no
        ' children.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 1, 0, 'mnuEspIMPMC_IMP', 'Manutenção Cadastral')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIMP.EXE', 1, 0, 'mnuEspIMPGE_IMP', 'Gera Arquivo')"


        ' Eight tags, in the same order as the eight inserts. Adding a menu row means adding its
        ' tag here as well.
        strOpcoes = "'Gestão Pessoal SU02', 'mnuEsp01_S02', 'mnuEspIMPVE_IMP', 'mnuEspIMPECEC_IMP', 'mnuEspIMPGPGP_IMP', 'mnuEspIMPVB_IMP', 'mnuEspIMPMC_IMP', 'mnuEspIMPGE_IMP'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL &= "UNION ALL "
        glbSQL &= "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        If Not glbSnapShot.EOF Then
            ' With eight statements, i runs from 1 to 8. Short is ample for these counts.
            For i = 1 To VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)
                glbSQL = varSalvouMenusEspecificos(i)

                ' If insert k fails, rows 1 to k-1 stay written and rows after k are never sent.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Gravar, glbPlataforma) Then
                    Exit Sub
                End If
            Next i
        End If
        ReDim varSalvouMenusEspecificos(0)
    End Sub
    ''' <summary>
    ''' GPPHOBOS.EXE has eight rows: the root, level-1 Parametrização with four level-2 leaves, and
    ''' level-1 Gera Arquivo with one leaf.
    ''' </summary>
    Private Sub VerificaInclui_GPPHOBOS()
        Dim strOpcoes As String
        Dim i As Short
        Dim varSalvouMenusEspecificos() As String

        ReDim varSalvouMenusEspecificos(0)

        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' Unlike the other roots in this module, this root has a caption that is not blank; it is
        ' the same text as its tag.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 0, 1, 'GP -  Phobos', 'GP -  Phobos')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 1, 1, 'MenuP_PBS', 'Parametrização')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 2, 0, 'MenuParGeracao_PBS', 'Geração')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 2, 0, 'MenuParFaltas_PBS', 'Faltas')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 2, 0, 'MenuParTipoFal_PBS', 'Tipo Faltas')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 2, 0, 'MenuPar2TipoFal_PBS', 'Tipo Faltas - Tipo Faltas')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' A second level-1 group with inMenu 1. The row after it is its only level-2 child.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 1, 1, 'MenuG_PBS', 'Gera Arquivo')"
        ReDim Preserve varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1) + 1)
        ' This tag starts with lowercase 'menu', unlike the other tags of this routine. strOpcoes
        ' repeats it with the same casing.
        varSalvouMenusEspecificos(VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPHOBOS.EXE', 2, 0, 'menuGG_PBS', 'Gera Arquivo Phobos')"


        ' Eight tags, including the root tag shared with VerificaInclui_GPALES.
        strOpcoes = "'GP -  Phobos', 'MenuP_PBS', 'MenuParGeracao_PBS', 'MenuParFaltas_PBS', 'MenuParTipoFal_PBS', 'MenuPar2TipoFal_PBS', 'MenuG_PBS', 'menuGG_PBS'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcoes & ")"
        glbSQL &= "UNION ALL "
        glbSQL &= "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcoes & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then
            Exit Sub
        End If

        ' Because the root tag is shared, one permission row naming 'GP -  Phobos' makes both this
        ' routine and VerificaInclui_GPALES run all their inserts.
        If Not glbSnapShot.EOF Then
            For i = 1 To VB6ArrayMethods.UBound6(varSalvouMenusEspecificos, 1)
                glbSQL = varSalvouMenusEspecificos(i)

                ' Same write call as the other routines. A failure here ends the routine without
                ' inserting the remaining rows.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Gravar, glbPlataforma) Then
                    Exit Sub
                End If
            Next i
        End If
        ' Clears the local statement list before the routine returns.
        ReDim varSalvouMenusEspecificos(0)
    End Sub
End Module
