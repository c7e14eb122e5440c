' Adds menu rows for several separate executables to the MenusEspecificos table, one private
' routine per executable, and only when the user's permission tables already mention one of that
' executable's menu tags. Each routine does the same steps in order: build a quoted list of tags,
' build INSERT statements in a string array from index 1, query PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO for those tags, and run the inserts one at a time if any row comes
' back. All database calls go through supCreateRecordset with the shared glbSQL, glbDatabase,
' glbDataBaseODBC and glbPlataforma values. The routines then test the shared glbSnapShot for EOF,
' so that recordset must hold the rows of the query just run.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp
    '
    ' ################### ################### ###################
    ' Metodos associados ao modulo generico
    ' ################### ################### ###################
    '

    Private Sub VerificaInclui_GPES0014()
        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Holds the INSERT statements in the order they will run. Index 0 is never filled, so the
        ' statements sit at 1 through the upper bound, and that is why the loop below starts at 1.
        Dim strScript() As String
        ' Loop index over the statement array. A Short is enough because each routine builds only
        ' a handful of statements.
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Builds the body of an SQL IN list: each tag in single quotes, separated by commas, with
        ' no comma after the last one. For example, "'Gestão Pessoal E" & "14" & "', " gives
        ' 'Gestão Pessoal E14', . The list must name the same dsTag values as the inserts below,
        ' five here. A permission on a tag left out of the list would not trigger the inserts.
        strOpcao = "'Gestão Pessoal E" & "14" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "14" & "', "
        strOpcao = strOpcao & "'menuEsp2_E" & "14" & "', "
        strOpcao = strOpcao & "'menuEsp3_E" & "14" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "14" & "'"

        ' Written as nmExecutavel into every row below, which ties all five rows to this one
        ' executable.
        strNmExecutavel = "GPES0014.EXE"

        ' Creates the array with the single unused element 0, so the first ReDim Preserve below
        ' gives an upper bound of 1.
        ReDim strScript(0)

        ' Each ReDim Preserve grows the array by one element and keeps the earlier ones, and the
        ' next line writes to the new last index. After the first pair the upper bound is 1, and
        ' after the fifth it is 5.
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Level 0 root row: inMenu 1 with a blank caption ' ', and its tag is the first entry of
        ' strOpcao. Captions and tags go into the SQL as literals between single quotes, so a new
        ' caption with an apostrophe would need it doubled.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "14" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Level 1 row with inMenu 1 and the caption 'Específico'. The level 2 rows with inMenu 0
        ' come after it in the array.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "14" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' First of three level 2 rows (inMenu 0), one for each menuEspN_E14 tag in strOpcao. Their
        ' array order is the order they are inserted.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp2_E" & "14" & "', 'Verbas por Projeto')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp3_E" & "14" & "', 'Movimento Horas por Projeto')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Last statement, index 5, which sets the loop's upper bound.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "14" & "', 'Gera Arquivo Contábil(Benner)')"
        ' Looks up the tags in both permission tables. UNION ALL keeps duplicate rows, but only
        ' the presence of a row matters, so a single match in either table is enough. The closing
        ' parenthesis of the first IN list separates it from UNION ALL, so no leading space is
        ' needed.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        ' If the query call returns False, nothing is inserted and the routine ends without
        ' telling its caller.
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' EOF right after the query means none of the five tags has a row in either table, so
            ' the menu rows are not added.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    ' Runs the statements from index 1 to 5 in array order, so the root row goes
                    ' in before its children. Nothing here checks whether the rows already exist
                    ' in MenusEspecificos, so calling the routine again issues the same inserts
                    ' again.
                    glbSQL = strScript(intUBoundArray)
                    ' InsertSQL mode executes the statement instead of opening a recordset, and
                    ' its result is tested on each row.
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        ' Stops at the first failed insert. Rows already inserted stay, because
                        ' the routine does not undo them, and the later rows and the array reset
                        ' below are skipped.
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ' Shrinks the array back to the single element 0, dropping the built statements. It
            ' runs whether or not the lookup found a row.
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0016()
        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Same layout as the routine above: statements at indexes 1 to 3, index 0 unused.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Three tags in the IN list, one for each of the three rows inserted below. For example,
        ' 'menuEsp1_E16' matches the dsTag of the 'Processo Especial' row.
        strOpcao = "'Gestão Pessoal E" & "16" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "16" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "16" & "'"

        strNmExecutavel = "GPES0016.EXE"

        ' Starts again at a single element 0, so the three inserts land at 1, 2 and 3.
        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "16" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "16" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' The only level 2 entry for GPES0016, under the level 1 'Específico' row inserted just
        ' before it.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "16" & "', 'Processo Especial')"
        ' Same two-table lookup, limited to the three E16 tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' Any one of the three tags found in either table is enough to add all three rows.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    ' Runs indexes 1 to 3 in order.
                    glbSQL = strScript(intUBoundArray)
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        ' The first failure leaves any rows already inserted in place and skips
                        ' the rest.
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0017()
        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Statement array for GPES0017; the pattern is the same, with three rows.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Tags for executable 17, matching the dsTag of each of the three rows built below.
        strOpcao = "'Gestão Pessoal E" & "17" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "17" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "17" & "'"

        strNmExecutavel = "GPES0017.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "17" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "17" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Level 2 item 'Altera Data Admissão Funcionário' under the 'Específico' row.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "17" & "', 'Altera Data Admissão Funcionário')"
        ' The lookup and the inserts both depend on strOpcao and the statements naming the same
        ' tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' No match means no rows are added for GPES0017.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    glbSQL = strScript(intUBoundArray)
                    ' A failed insert ends the routine right away.
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0019()
        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Statement array for GPES0019, filled at indexes 1 to 3.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Three tags, one for each row below.
        strOpcao = "'Gestão Pessoal E" & "19" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "19" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "19" & "'"

        strNmExecutavel = "GPES0019.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "19" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Here the level 1 row has the caption 'Importação Logradouro' instead of 'Específico',
        ' the same caption as its single level 2 item. Only the dsTag values tell the two rows
        ' apart.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "19" & "', 'Importação Logradouro')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "19" & "', 'Importação Logradouro')"
        ' Same permission lookup over the three E19 tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' EOF means no permission rows were found, so the insert loop is skipped.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    glbSQL = strScript(intUBoundArray)
                    ' Inserts run in the order 1 to 3; a False result ends the routine.
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0021()

        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' GPES0021 builds five statements, the most of any routine here along with GPES0014, and
        ' they make two level 1 groups.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Five tags, including two prefixed mnuRel instead of menuEsp. Each one matches a dsTag
        ' inserted below, so a permission on the report entries alone also triggers the inserts.
        strOpcao = "'Gestão Pessoal E" & "21" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "21" & "', "
        strOpcao = strOpcao & "'menuEsp0_E" & "21" & "', "
        strOpcao = strOpcao & "'mnuRel_E" & "21" & "', "
        strOpcao = strOpcao & "'mnuRelR_E" & "21" & "'"

        strNmExecutavel = "GPES0021.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "21" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' First level 1 group, 'Parametrização', followed by its level 2 item 'Verbas' at index 3.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "21" & "', 'Parametrização')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp0_E" & "21" & "', 'Verbas')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Second level 1 group, 'Relatórios', at index 4. Its level 2 item comes right after it at
        ' index 5, so the array keeps each group's rows together.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'mnuRel_E" & "21" & "', 'Relatórios')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'mnuRelR_E" & "21" & "', 'Rateio por Centro de Custo(Local)')"

        ' The IN list has five tags here, so a match on any of them adds all five rows.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' Rows are added only when the lookup returned at least one row.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '

                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    ' Runs indexes 1 to 5: root, then Parametrização and Verbas, then Relatórios
                    ' and its report item.
                    glbSQL = strScript(intUBoundArray)
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        ' A failure partway, for example at index 4, leaves the rows for indexes 1
                        ' to 3 in place.
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0022()

        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Statement array for GPES0022, three rows at indexes 1 to 3.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Three tags, matching the dsTag values of the root, 'Específico' and item rows.
        strOpcao = "'Gestão Pessoal E" & "22" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "22" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "22" & "'"

        strNmExecutavel = "GPES0022.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "22" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "22" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Single level 2 item, 'Gera Arquivo ContraCheques', under 'Específico'.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " & _
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " & _
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "22" & "', 'Gera Arquivo ContraCheques')"
        ' Same union lookup as the other routines, limited to the E22 tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' Any row returned is treated as permission to add the menu.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    glbSQL = strScript(intUBoundArray)
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        ' Stops at the first failed insert, so the array reset is also skipped.
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0025()

        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Statement array for GPES0025. The statements below use implicit line continuation after
        ' & instead of _, which builds the same single string.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Three tags, one for each of the three rows.
        strOpcao = "'Gestão Pessoal E" & "25" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "25" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "25" & "'"

        strNmExecutavel = "GPES0025.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "25" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "25" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Single level 2 item under 'Específico'; its caption goes into the SQL as a quoted
        ' literal.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "25" & "', 'Gera Arquivo ContraCheques BANESTES')"
        ' Looks up the three E25 tags in both permission tables.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            ' EOF means no matching permission, so nothing is inserted.
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    glbSQL = strScript(intUBoundArray)
                    ' Each insert result is checked, and a False result leaves the routine.
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ReDim strScript(0)
        End If

    End Sub

    Private Sub VerificaInclui_GPES0026()

        '==================================================================
        ' Finalidade:
        '   Verifica se existem permissões relativas às opções do Menu
        '   Específico e, nesse caso, inclui as execuções correspondentes
        '   na base do usuário (atualização da base de dados).
        '
        ' Parâmetros:
        '   Não há
        '
        ' Retorno:
        '   Não há
        ' ------------------------------------------------------------------

        Dim strNmExecutavel As String
        ' Statement array for GPES0026, four rows at indexes 1 to 4.
        Dim strScript() As String
        Dim intUBoundArray As Short
        Dim strOpcao As String

        ' Four tags. menuEsp1 and menuEsp2 name the two level 2 items below, so the list grows by
        ' one entry for each item.
        strOpcao = "'Gestão Pessoal E" & "26" & "', "
        strOpcao = strOpcao & "'menuEsp_E" & "26" & "', "
        strOpcao = strOpcao & "'menuEsp1_E" & "26" & "', "
        strOpcao = strOpcao & "'menuEsp2_E" & "26" & "'"


        strNmExecutavel = "GPES0026.EXE"

        ReDim strScript(0)

        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 0, 1, 'Gestão Pessoal E" & "26" & "', ' ')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 1, 1, 'menuEsp_E" & "26" & "', 'Específico')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' First of two level 2 items under 'Específico', at index 3.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp1_E" & "26" & "', 'Gera Arquivo de Afastamentos')"
        ReDim Preserve strScript(VB6ArrayMethods.UBound6(strScript, 1) + 1)
        ' Second level 2 item at index 4, the last statement, so the loop's upper bound is 4.
        strScript(VB6ArrayMethods.UBound6(strScript, 1)) = "INSERT INTO MenusEspecificos " &
                                       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES " &
                                       "('" & strNmExecutavel & "', 2, 0, 'menuEsp2_E" & "26" & "', 'Gera Arquivos Auxiliares')"

        ' Same two-table lookup, over the four E26 tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"


        ' A failed query leaves MenusEspecificos untouched for GPES0026.
        If supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.Recordset, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                '
                ' Possui telas de acesso, vamos incluir a execução
                ' nas tabelas de Menu Específico
                '


                ' ----------------------------------------------------------------------
                ' Inclusao da tag execultável
                '
                For intUBoundArray = 1 To VB6ArrayMethods.UBound6(strScript, 1)
                    ' Runs indexes 1 to 4 in order.
                    glbSQL = strScript(intUBoundArray)
                    If Not supCreateRecordset(glbSQL, ConexaoDB.DB_Gestao, glbDatabase, glbDataBaseODBC, TipoRecordset.InsertSQL, glbPlataforma) Then
                        ' Rows inserted before a failure stay, and the rest are skipped.
                        Exit Sub
                    End If
                Next
                ' ----------------------------------------------------------------------
            End If
            ' Resets the array to its single element 0, after the loop or when the lookup found
            ' nothing.
            ReDim strScript(0)
        End If

    End Sub


End Module
