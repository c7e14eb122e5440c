''' <summary>
''' Registers menu entries for four executables in the MenusEspecificos table, each through its own
''' private sub that follows the same pattern. Each sub builds a list of INSERT statements, then
''' runs one query that looks up that sub's menu tags in PERMISSAONEGADA and
''' PERMISSAOGRAVACAOEXCLUSAO. The INSERTs run, in list order, only when that query returns at least
''' one row. All SQL passes through the shared global glbSQL and the SULibrary call
''' supCreateRecordset, so each statement must be placed in glbSQL just before the call that runs
''' it.
''' </summary>
Module modMenuEsp

    ''' <summary>
    ''' Builds five menu rows for GPIPERGSATUARIAL.EXE. It writes them only if one of its tags
    ''' already appears in either permission table.
    ''' </summary>
    Private Sub VerificaInclui_GPIPERGSATUARIAL()

        ' The IN list for the permission query, already quoted and comma-separated. It holds
        ' exactly the dsTag values of the five INSERTs below. A new row whose tag is not added
        ' here is ignored by the check.
        Dim sOpcao As String = "'Gestão Pessoal IPS', 'menuEsp_IPA', 'menuEsp1_IPA', 'menuEsp_MOV', 'menuEsp2_IPA'"
        Dim i As Int16
        ' The array starts with one slot, index 0, which is never filled. Every statement lives at
        ' index 1 or above, and the loop below starts at 1 to match.
        Dim aInclui(0) As String

        With aInclui

            ' Each ReDim Preserve raises the upper bound by one and keeps the earlier strings. The
            ' next line then writes to the new last slot. After the five pairs the upper bound is
            ' 5.
            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' The nrNivel 0 row is the root, with a single-space caption. In every list in this
            ' module, inMenu is 1 exactly on the rows followed by a row one level deeper, and 0 on
            ' the rest.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGSATUARIAL.EXE', 0, 1, 'Gestão Pessoal IPS', ' ')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGSATUARIAL.EXE', 1, 1, 'menuEsp_IPA', 'Parametrização')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' Level-2 rows come right after the level-1 row they sit under, so this row follows
            ' menuEsp_IPA and menuEsp2_IPA follows menuEsp_MOV.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGSATUARIAL.EXE', 2, 0, 'menuEsp1_IPA', 'Estado Civil x Estado Civil SYSALIA Atuarial')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGSATUARIAL.EXE', 1, 1, 'menuEsp_MOV', 'Movimento')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPERGSATUARIAL.EXE', 2, 0, 'menuEsp2_IPA', 'Gera Arquivo SYSALIA Atuarial')"

        End With

        ' glbSQL is shared global state, and this text replaces whatever it held. UNION ALL joins
        ' the matches from both tables without removing duplicates. That is harmless here, because
        ' only whether any row exists is tested.
        SULibrary.modSULIB.glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "UNION ALL "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"

        ' With a Boolean result, Not True gives False, which compares equal to 0. So this branch
        ' runs when the call returns True, and nothing is inserted otherwise.
        If (Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_FORWARD_ONLY, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            ' EOF right after the call means neither table holds any of the tags. In that case no
            ' row is written and the array is still reset below.
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then

                ' The upper bound is read again here, so the loop runs i = 1 to 5 for this list.
                ' It always matches the number of INSERTs added above.
                For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)

                    ' This overwrites the permission query in glbSQL. The EOF test above must
                    ' already have been done before this point.
                    SULibrary.modSULIB.glbSQL = aInclui(i)

                    ' A False result stops the whole sub at the failing statement. Later rows are
                    ' never tried, nothing here undoes the earlier ones, and the reset below is
                    ' skipped.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_OPEN_UPDATABLE, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                Next i

            End If

            ' Shrinks the array back to a single empty slot, dropping every statement. This is
            ' reached only when the query call succeeded and no INSERT returned False.
            ReDim aInclui(0)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for GPIPRN.EXE with four rows: one root, one level-1 group and two entries under
    ''' it.
    ''' </summary>
    Private Sub VerificaInclui_GPIPRN()

        ' The four tags must match the dsTag values of the INSERTs below, including the trailing
        ' space difference only in captions, not tags.
        Dim sOpcao As String = "'Gestão Pessoal IPR', 'MenuI_IPR', 'MenuIM_IPR', 'MenuIR_IPR'"
        Dim i As Int16
        Dim aInclui(0) As String

        With aInclui

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' Unlike the other roots with a blank caption, this root row carries a visible
            ' caption.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPRN.EXE', 0, 1, 'Gestão Pessoal IPR', 'PRIREBEX - Rio Negro')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPRN.EXE', 1, 1, 'MenuI_IPR', 'PRIREBEX ')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPRN.EXE', 2, 0, 'MenuIM_IPR', 'Manutenção Cadastral')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' Fourth and last row. The upper bound is now 4, so the loop below runs i = 1 to 4.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPIPRN.EXE', 2, 0, 'MenuIR_IPR', 'Relatório Censo Servidores')"

        End With

        SULibrary.modSULIB.glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "UNION ALL "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"

        ' Runs the lookup and enters the branch only on a True return, as in the other subs.
        If (Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_FORWARD_ONLY, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then

                For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)

                    SULibrary.modSULIB.glbSQL = aInclui(i)

                    ' Stops at the first INSERT that returns False, leaving any earlier rows as
                    ' already executed.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_OPEN_UPDATABLE, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                Next i

            End If

            ' Reached only on a successful lookup with every INSERT (or none) completed.
            ReDim aInclui(0)
        End If
    End Sub

    ''' <summary>
    ''' Adds the eight GPRalravik.EXE entries under the same permission check.
    ''' </summary>
    Private Sub VerificaInclui_GPRalravik()

        ' The root tag contains two spaces after the dash. It must match the root INSERT's dsTag
        ' character for character, or the IN test will not find it.
        Dim sOpcao As String = "'GP -  Phobos', 'MenuP_Prb', 'MenuPV_Prb', 'MenuPT_Prb', 'MenuM_Prb', 'MenuMC_Prb', 'MenuG_Prb', 'MenuGG_Prb'"
        Dim i As Int16
        Dim aInclui(0) As String

        With aInclui

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' The root's caption differs from its tag. The permission query looks only at tags, so
            ' changing the caption alone does not affect the check.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 0, 1, 'GP -  Phobos', 'GP - Ralravik')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 1, 1, 'MenuP_Prb', 'Parametrização')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 2, 0, 'MenuPV_Prb', 'Verbas')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 2, 0, 'MenuPT_Prb', 'Tipo de Benefício')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 1, 1, 'MenuM_Prb', 'Manutenção')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 2, 0, 'MenuMC_Prb', 'Dados Complementares')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 1, 1, 'MenuG_Prb', 'Geração')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' Last of eight rows: three level-1 groups (MenuP, MenuM, MenuG), each followed by its
            ' level-2 entries. The upper bound is 8, so the loop runs i = 1 to 8.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPRalravik.EXE', 2, 0, 'MenuGG_Prb', 'Gera Arquivo')"

        End With

        SULibrary.modSULIB.glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "UNION ALL "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"

        If (Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_FORWARD_ONLY, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            ' No inserts run unless at least one of the eight tags appears in either permission
            ' table.
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then

                For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)

                    SULibrary.modSULIB.glbSQL = aInclui(i)

                    ' An early exit here skips the reset, but the array is local and is dropped
                    ' when the sub returns.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_OPEN_UPDATABLE, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                Next i

            End If

            ReDim aInclui(0)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for GPMANAD.EXE with eleven rows: a root, three level-1 rows and seven level-2
    ''' entries.
    ''' </summary>
    Private Sub VerificaInclui_GPMANAD()
        ' Eleven tags, one per INSERT below, in the same order. The order is not required for IN,
        ' but it makes the two lists easy to compare.
        Dim sOpcao As String = "'Gestão Pessoal NAD', 'menuP_NAD', 'menuMTipofolha_NAD', 'menuMVinculoEmp_NAD', 'menuMAtoNomeacao_NAD', 'menuParArquivo_NAD', 'MenuV_NAD', 'menuTabelas_NAD', 'menuTabelasCont_NAD', 'menuTabelasResp_NAD', 'menuEsp4_NAD'"

        Dim i As Int16
        Dim aInclui(0) As String

        With aInclui

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 0, 1, 'Gestão Pessoal NAD', ' ')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 1, 1, 'menuP_NAD', 'Parametrização')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuMTipofolha_NAD', 'Tipo Folha')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuMVinculoEmp_NAD', 'Vínculo empresa')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuMAtoNomeacao_NAD', 'Ato Nomeação')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuParArquivo_NAD', 'Arquivo')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'MenuV_NAD', 'Verbas')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 1, 1, 'menuTabelas_NAD', 'Tabelas')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuTabelasCont_NAD', 'Contabilista')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 2, 0, 'menuTabelasResp_NAD', 'Responsável')"

            ReDim Preserve aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1) + 1)
            ' The only level-1 row in the module with inMenu 0. No level-2 row follows it, which
            ' keeps the inMenu pattern of the other lists.
            aInclui(VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPMANAD.EXE', 1, 0, 'menuEsp4_NAD', 'Gera Arquivo')"

        End With

        SULibrary.modSULIB.glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & sOpcao & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "UNION ALL "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & sOpcao & ")"

        If (Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_FORWARD_ONLY, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then

                ' Runs i = 1 to 11, executing each INSERT in list order, so parent rows are
                ' written before the rows under them.
                For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(aInclui, 1)

                    SULibrary.modSULIB.glbSQL = aInclui(i)

                    ' A False return ends the sub before the remaining INSERTs and before the
                    ' reset.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.SUSQLTIPO_OPEN_UPDATABLE, SULibrary.modSUSQL.glbPlataforma) Then
                        Exit Sub
                    End If

                Next i

            End If

            ' Clears the eleven statements once the branch completes without an early exit.
            ReDim aInclui(0)
        End If
    End Sub

End Module
