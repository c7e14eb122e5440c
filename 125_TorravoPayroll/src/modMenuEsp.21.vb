' Adds the CSC personnel-management menu tree to MenusEspecificos, but only when the permission
' tables already refer to one of its menu tags. VerificaInclui_GPTCSC first builds a quoted tag
' list and an array of INSERT statements that follow the same tag order. It then runs a UNION ALL
' query over PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO, filtered by that list. If the query
' returns rows, it executes the inserts one by one through supCreateRecordset and stops at the
' first failure. The SQL text travels in the shared glbSQL, and the connection and platform come
' from the shared glbDatabase, glbDataBaseODBC and glbPlataforma values.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp

    ''' <summary>
    ''' Works in three phases: build, check, execute. The check decides whether anything is written
    ''' at all. With no matching permission row, or when the query cannot be opened, the method
    ''' returns without touching MenusEspecificos.
    ''' </summary>
    Private Sub VerificaInclui_GPTCSC()

        ' Comma-separated, single-quoted list of the 33 tags, pasted directly into both IN
        ' clauses. Its entries match the dsTag values of the INSERTs below, one per statement, so
        ' a permission on any inserted tag triggers the whole set.
        Dim strMenus As String
        ' Declared with upper bound 0, so index 0 stays empty and the statements occupy indices 1
        ' to 33. The execution loop starts at 1 to match.
        Dim vntComandos(0) As String
        ' Loop index over the statement array; Short holds far more than the 33 entries used.
        Dim intCont As Short

        ' No tag contains a single quote, so joining them into SQL text needs no escaping. A new
        ' tag with a quote would break both the IN list and its INSERT.
        strMenus = "'Gestão Pessoal CSC', 'MenuEsp_CSC', 'MenuTN_CSC', 'MnuEsp11_CSC', 'mnuEsp12_CSC', 'MenuT5_CSC', " _
                   & "'MenuT8_CSC', 'MenuTa_CSC', 'MenuTT_CSC', 'MenuTU_CSC', 'MnuEspTJ_CSC', 'menuTP_CSC', 'mnuEsp19_CSC', " _
                   & "'mnuEsp21_CSC', 'MenuTE_CSC', 'MenuTI_CSC', 'menuTO_CSC', 'MenuTG_CSC', 'menuEsp0_CSC', " _
                   & "'mnuCargos_CSC', 'MnuEsp10_CSC', 'MenuAfast_CSC', 'mnuEsp13_CSC', 'mnuEsp14_CSC', 'mnuEsp15_CSC', " _
                   & "'mnuEsp16_CSC', 'MenuVP_CSC', 'mnuEsp17_CSC', 'mnuEsp18_CSC', 'MenuT6_CSC', 'MenuManu_CSC', " _
                   & "'MenuTR_CSC', 'menuEsp4_CSC'"

        ' Each statement is appended by growing the array one slot with ReDim Preserve and writing
        ' to the new upper bound. For example, the first pass takes UBound from 0 to 1 and stores
        ' this INSERT at index 1, the next pass stores at 2, and so on up to 33.
        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' Root row: level 0, caption a single space, tag equal to the title 'Gestão Pessoal CSC'.
        ' inMenu is 1 here and on the next two rows, each of which is followed by rows at a deeper
        ' level; the remaining rows carry 0.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "0, " & "1, " _
                                           & "'Gestão Pessoal CSC', " _
                                           & "' ')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' Level-1 'Tabelas' row. The numeric columns nrNivel and inMenu are written unquoted, and
        ' the text columns are in single quotes.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "1, " & "1, " _
                                           & "'MenuEsp_CSC', " _
                                           & "'Tabelas')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "1, " _
                                           & "'MenuTN_CSC', " _
                                           & "'Aposentados e Beneficiários')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' The level-3 rows come right after the level-2 'Aposentados e Beneficiários' row. Array
        ' order is execution order, so that level-2 row is inserted before them.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "3, " & "0, " _
                                           & "'MnuEsp11_CSC', " _
                                           & "'Tipo de Aposentadoria')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' A caption of the form 'A - B' follows a row captioned 'A', as in 'Tipo de Aposentadoria'
        ' then 'Tipo de Aposentadoria - Tipo de Aposentadoria'. The two are separate rows with
        ' distinct tags.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "3, " & "0, " _
                                           & "'mnuEsp12_CSC', " _
                                           & "'Tipo de Aposentadoria - Tipo de Aposentadoria')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' Numeric prefixes such as '57-' are part of the caption text and are stored exactly as
        ' written; no separate column holds them.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "3, " & "0, " _
                                           & "'MenuT5_CSC', " _
                                           & "'57-Causa de Invalidez')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "3, " & "0, " _
                                           & "'MenuT8_CSC', " _
                                           & "'58-Tipo de Dependência Econômica')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "3, " & "0, " _
                                           & "'MenuTa_CSC', " _
                                           & "'58-Tipo de Dependência Econômica -  Relação de Dependência do Dependente')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' Back to level 2 after the level-3 block. From here through 'Responsável', every row is
        ' level 2 with inMenu 0.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTT_CSC', " _
                                           & "'Texto Jurídico')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTU_CSC', " _
                                           & "'Natureza do Texto Jurídico')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MnuEspTJ_CSC', " _
                                           & "'Natureza do  Docto Legal - Natureza do Texto Jurídico')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'menuTP_CSC', " _
                                           & "'Texto Jurídico - Tipo de Documento Legal')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp19_CSC', " _
                                           & "'Tipo de Meio de Comunicação')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp21_CSC', " _
                                           & "'Tipo de Meio de Comunicação - Tipo de Publicação')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTE_CSC', " _
                                           & "'Tipo de Cargo')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTI_CSC', " _
                                           & "'Tipo de Cargo - Tipo de Cargo')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'menuTO_CSC', " _
                                           & "'Atualização do Cargo')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTG_CSC', " _
                                           & "'Atualização do Cargo - Ato de Pessoal')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'menuEsp0_CSC', " _
                                           & "'Tipo de Quadro')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuCargos_CSC', " _
                                           & "'Cargos')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MnuEsp10_CSC', " _
                                           & "'Motivo de Licença')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuAfast_CSC', " _
                                           & "'Afastamento - Motivo de Licença')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp13_CSC', " _
                                           & "'Estado Civil')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp14_CSC', " _
                                           & "'Estado Civil - Estado Civil')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp15_CSC', " _
                                           & "'Motivo do Desligamento')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp16_CSC', " _
                                           & "'Tipo de Desligamento - Motivo do Desligamento')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuVP_CSC', " _
                                           & "'Verbas')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp17_CSC', " _
                                           & "'Origem do Tempo de Serviço')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'mnuEsp18_CSC', " _
                                           & "'Origem do Tempo Serviço. - Tipo de Empresa')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuT6_CSC', " _
                                           & "'60-Tipo de Esfera Governamental')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuManu_CSC', " _
                                           & "'Manutenção Cadastral')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "2, " & "0, " _
                                           & "'MenuTR_CSC', " _
                                           & "'Responsável')"

        ReDim Preserve vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1) + 1)
        ' Last statement, at index 33: a second level-1 entry with no deeper rows after it, hence
        ' inMenu 0.
        vntComandos(VB6ArrayMethods.UBound6(vntComandos, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " _
                                           & "VALUES ('GPTCSC.EXE', " & "1, " & "0, " _
                                           & "'menuEsp4_CSC', " _
                                           & "'Gera Arquivo')"


        '--- concatena menus
        glbSQL = "SELECT ChOpcao " _
                 & "FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strMenus & ")"
        ' UNION ALL keeps duplicate ChOpcao rows. This does no harm, because the code below only
        ' checks whether any row exists.
        glbSQL = glbSQL & "UNION ALL "
        ' A tag present in either table counts. For example, a single row for 'MenuVP_CSC' in
        ' PERMISSAOGRAVACAOEXCLUSAO is enough to trigger all 33 inserts.
        glbSQL = glbSQL & "SELECT ChOpcao " _
                 & "FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strMenus & ")"

        ' Opened as a snapshot for reading. If the query cannot be opened, the whole block is
        ' skipped and the built array is simply left unused.
        If supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.tpSNAPSHOT, glbPlataforma) = True Then

            ' The code reads the query result from glbSnapShot; EOF False means at least one row
            ' came back.
            If glbSnapShot.EOF = False Then

                ' Runs indices 1 to 33 in array order, skipping the empty slot 0. Each pass
                ' overwrites glbSQL, so the permission query text is gone once the loop starts.
                For intCont = 1 To VB6ArrayMethods.UBound6(vntComandos, 1)

                    glbSQL = vntComandos(intCont)
                    ' tpEXECUTESQL runs the statement without reading rows back. On the first
                    ' False the method exits, leaving earlier inserts in place, later ones unrun
                    ' and the reset below skipped. Every call that reaches this loop issues all
                    ' inserts again; nothing here looks for existing MenusEspecificos rows first.
                    If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.tpEXECUTESQL, glbPlataforma) Then
                        Exit Sub
                    End If

                Next intCont

            End If

            ' Shrinks the array back to one empty slot, dropping the 33 statements. This runs
            ' whether or not any permission row was found, but only when the query opened.
            ReDim vntComandos(0)

        End If

    End Sub

End Module
