' Seeds MenusEspecificos with fixed menu rows for several executables, one private routine per
' executable. Each routine builds a 1-based list of INSERT statements in a local array. It then
' queries PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO for any of that executable's tags, and
' runs the inserts in order only when that query succeeds and returns at least one row. All the
' routines share the module-level glbSQL, glbDatabase, glbDataBaseODBC, glbPlataforma and
' glbSnapShot, and send every statement through supCreateRecordset, whose Boolean result the code
' treats as success or failure. Within a routine, the insert loop stops at the first statement
' that fails.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Friend Module modMenuEsp

    ''' <summary>
    ''' Rows for GPEXPIMP.EXE form a four-row tree: a level 0 root and a level 1 branch (inMenu 1),
    ''' then two level 2 leaves (inMenu 0). Row order together with nrNivel carries the hierarchy,
    ''' since no parent key is stored.
    ''' </summary>
    Private Sub VerificaInclui_GPEXPIMP()

        ' Holds the same tags as the dsTag values inserted below, already quoted and
        ' comma-separated so the string can be placed inside IN (...) in both halves of the query.
        ' Keep it in step with the inserts, because the check looks only for tags listed here.
        Dim glbSQL1 As String = "'menuExpImpE EXP', 'menuExpImp_EXP', 'menuExpImpE_EXP', 'menuExpImpP'"
        ' Starts with one slot, index 0, which is never filled. Statements go from index 1 so that
        ' the loop below can run 1 To UBound6 and skip the empty slot.
        Dim StrSQL(0) As String
        Dim K As Short

        ' Each ReDim Preserve grows the array by one and the next line writes into the new last
        ' slot. The bounds go 0, 1, 2, 3, 4, so the four statements land at indices 1 to 4 in the
        ' order written.
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPEXPIMP.EXE', 0, 1, 'menuExpImpE EXP', 'Importação e Exportação')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPEXPIMP.EXE', 1, 1, 'menuExpImp_EXP', 'Exportação/Importação')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPEXPIMP.EXE', 2, 0, 'menuExpImpE_EXP', 'Exporta/Importa')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPEXPIMP.EXE', 2, 0, 'menuExpImpP', 'Processo')"

        '--------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        ' No space is needed before UNION because the previous piece ends with ")". UNION ALL
        ' keeps duplicates, so a tag found in both tables yields two rows, which is harmless
        ' because only emptiness is tested.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        ' The snapshot query must succeed before anything is written. If it fails, the routine
        ' ends without inserting anything and without resetting StrSQL.
        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            ' Reads glbSnapShot as the result of the query just run. Rows are inserted only when
            ' at least one tag already appears in either permission table. An empty result (EOF at
            ' once) leaves MenusEspecificos untouched.
            If Not glbSnapShot.EOF Then
                ' Runs the statements in build order, so each parent row at a lower nrNivel is
                ' written before its children. For this routine, K goes from 1 to 4.
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    ' TipoRecordset.execute runs the INSERT as a command instead of opening a
                    ' snapshot. glbSQL is overwritten on each pass, so after the loop it holds the
                    ' last statement tried.
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        ' The first failed insert ends the routine, so later statements are never
                        ' attempted. This routine opens no transaction of its own, so rows
                        ' inserted before the failure are not undone here.
                        Exit Sub
                    End If
                Next K
            End If

            ' Shrinks the local array back to its single empty slot after the check, whether or
            ' not any inserts ran.
            ReDim StrSQL(0)

        End If

    End Sub

    ''' <summary>
    ''' Same build, check and insert flow for GPFUNPR.EXE, with ten rows over four levels. MenuFPR
    ''' and menuFTR_FUN are level 2 branches (inMenu 1), each followed by its level 3 leaves.
    ''' MenuG_FUN sits between them as a level 2 leaf, so moving a row would change which branch its
    ''' followers fall under.
    ''' </summary>
    Private Sub VerificaInclui_GPFUNPR()

        ' Ten tags, matching the ten dsTag values below one for one, with spelling, case and
        ' accents kept exactly as in the inserts.
        Dim glbSQL1 As String = "'Gestão Pessoal FUN', 'menuF_FUN', 'MenuFPR', 'menuOL_FUN', 'MenuFI_FUN', 'MenuGD_FUN', 'MenuTV_FUN', 'MenuG_FUN', 'menuFTR_FUN', 'menuFTRE_FUN'"
        Dim StrSQL(0) As String
        Dim K As Short

        ' Same growth pattern as before: ten ReDim Preserve steps take the bound from 0 to 10,
        ' filling indices 1 to 10.
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 0, 1, 'Gestão Pessoal FUN', 'Fundo Previdência Social')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 1, 1, 'menuF_FUN', 'Fundo Previdencia Social')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 2, 1, 'MenuFPR', 'Tabelas')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 3, 0, 'menuOL_FUN', 'Localização')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 3, 0, 'MenuFI_FUN', 'Tipo Aposentadoria')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 3, 0, 'MenuGD_FUN', 'Tipos de Dependência')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 3, 0, 'MenuTV_FUN', 'Verba')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 2, 0, 'MenuG_FUN', 'Gera Arquivo')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 2, 1, 'menuFTR_FUN', 'Relatório')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPFUNPR.EXE', 3, 0, 'menuFTRE_FUN', 'Extrato Contribuições')"

        '--------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            ' A match on any single one of the ten tags, in either table, triggers all ten
            ' inserts, not just the row for the matched tag.
            If Not glbSnapShot.EOF Then
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        Exit Sub
                    End If
                Next K
            End If

            ReDim StrSQL(0)

        End If

    End Sub

    ''' <summary>
    ''' For GPATUARY.EXE, seven rows are built. mnuEsp1_ACT is a level 1 branch holding four level 2
    ''' leaves. mnuEsp2_ACT comes last at level 1, so placing it after those leaves returns to level
    ''' 1 under the root instead of adding a fifth leaf.
    ''' </summary>
    Private Sub VerificaInclui_GPATUARY()

        ' Seven tags for the seven inserts below; the check and the loop bound both follow this
        ' same count.
        Dim glbSQL1 As String = "'Gestão Pessoal AT1', 'mnuEsp1_ACT', 'mnuEsp3_ACT', 'mnuEsp4_ACT', 'mnuEsp5_ACT', 'mnuEsp6_ACT', 'mnuEsp2_ACT'"
        Dim StrSQL(0) As String
        Dim K As Short

        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        ' The root row's caption is a single space, not text, while its dsTag still takes part in
        ' the IN check.
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 0, 1, 'Gestão Pessoal AT1', ' ')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 1, 1, 'mnuEsp1_ACT', 'Tabelas')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 2, 0, 'mnuEsp3_ACT', 'Verbas')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 2, 0, 'mnuEsp4_ACT', 'Tipo de Aposentadoria - Tipo de Benefício')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 2, 0, 'mnuEsp5_ACT', 'Relação de  Dependência - Vínculo de Parentesco')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 2, 0, 'mnuEsp6_ACT', 'Cargo de Professor')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPATUARY.EXE', 1, 0, 'mnuEsp2_ACT', 'Gera Arquivo')"

        '-------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        ' Identical check; neither the query result nor any insert error is reported to the
        ' caller, since the routine is a Sub and only exits early.
        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            If Not glbSnapShot.EOF Then
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        Exit Sub
                    End If
                Next K
            End If

            ReDim StrSQL(0)

        End If

    End Sub

    ''' <summary>
    ''' For GPCARGA.EXE, the smallest chain: a root, one level 1 branch and one level 2 leaf. With
    ''' three tags and three inserts, the loop runs K = 1 To 3.
    ''' </summary>
    Private Sub VerificaInclui_GPCARGA()

        Dim glbSQL1 As String = "'Gestão Pessoal CRG', 'menuEsp_CRG', 'menuEsp0_CRG'"
        Dim StrSQL(0) As String
        Dim K As Short

        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        ' As in GPATUARY, the root caption is a single space.
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCARGA.EXE', 0, 1, 'Gestão Pessoal CRG', ' ')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCARGA.EXE', 1, 1, 'menuEsp_CRG', 'Carga')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCARGA.EXE', 2, 0, 'menuEsp0_CRG', 'Carga Inicial')"

        '--------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            ' Runs the three inserts only when one of 'Gestão Pessoal CRG', 'menuEsp_CRG' or
            ' 'menuEsp0_CRG' is already present in either permission table.
            If Not glbSnapShot.EOF Then
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        Exit Sub
                    End If
                Next K
            End If

            ReDim StrSQL(0)

        End If

    End Sub

    ''' <summary>
    ''' For GPCOMP.EXE, the same three-row shape as GPCARGA: a root, the MenuR_CMP branch at level 1
    ''' and the menuGC_CMP leaf at level 2.
    ''' </summary>
    Private Sub VerificaInclui_GPCOMP()

        Dim glbSQL1 As String = "'GP - Comp', 'MenuR_CMP', 'menuGC_CMP'"
        Dim StrSQL(0) As String
        Dim K As Short

        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        ' The dsTag 'GP - Comp' is the value the IN list matches. The caption has an extra space,
        ' but only dsTag takes part in the check.
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCOMP.EXE', 0, 1, 'GP - Comp', 'GP -  Comp')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCOMP.EXE', 1, 1, 'MenuR_CMP', 'Relatórios')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPCOMP.EXE', 2, 0, 'menuGC_CMP', 'Comparativo')"

        '--------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            If Not glbSnapShot.EOF Then
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        Exit Sub
                    End If
                Next K
            End If

            ReDim StrSQL(0)

        End If

    End Sub

    ''' <summary>
    ''' For GPESCONT.EXE, five rows: a root, one level 1 branch (MenuCadastro_CNT) and three level 2
    ''' leaves that all fall under it because they follow it directly.
    ''' </summary>
    Private Sub VerificaInclui_GPESCONT()

        ' Five tags, matching the dsTag values below, including the root tag 'Gestão de Pessoal'.
        Dim glbSQL1 As String = "'Gestão de Pessoal', 'MenuCadastro_CNT', 'MenuP_CNT', 'menuMPar_CNT', 'menuMContrato_CNT'"
        Dim StrSQL(0) As String
        Dim K As Short

        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESCONT.EXE', 0, 1, 'Gestão de Pessoal', 'Sistema de Contratos - MOC')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESCONT.EXE', 1, 1, 'MenuCadastro_CNT', 'Cadastro')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESCONT.EXE', 2, 0, 'MenuP_CNT', 'Parametrização')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESCONT.EXE', 2, 0, 'menuMPar_CNT', 'Parametrização Cargo/Contrato')"
        ReDim Preserve StrSQL(UBound6(StrSQL, 1) + 1)
        StrSQL(UBound6(StrSQL, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPESCONT.EXE', 2, 0, 'menuMContrato_CNT', 'Contratos')"

        '-------------------------------------------------------------------------------
        'Verifica inclusão de Menu
        '--------------------------------------------------------------------------------
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & glbSQL1 & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & glbSQL1 & ")"

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.snapshot, _
                              glbPlataforma) = True Then

            ' As in the other routines, one matching row is enough to run all five inserts in
            ' order, stopping at the first failure.
            If Not glbSnapShot.EOF Then
                For K = 1 To UBound6(StrSQL, 1)
                    glbSQL = StrSQL(K)
                    If Not supCreateRecordset(glbSQL, _
                                   0, _
                                   glbDatabase, _
                                   glbDataBaseODBC, _
                                   TipoRecordset.execute, _
                                   glbPlataforma) Then
                        Exit Sub
                    End If
                Next K
            End If

            ' Resets the local list to index 0 only, as in the other routines.
            ReDim StrSQL(0)

        End If

    End Sub

End Module
