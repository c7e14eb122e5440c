' Registers the menu entries of four executables in the MenusEspecificos table, using one private
' routine per executable that all follow the same pattern. Each routine lists the option keys its
' menu uses. It then asks whether any of those keys appears in PERMISSAONEGADA or
' PERMISSAOGRAVACAOEXCLUSAO, and only when at least one row comes back does it run its prepared
' INSERT statements in order. All database work goes through supCreateRecordset and the shared
' globals glbSQL, glbDatabase, glbDataBaseODBC, glbPlataforma and glbSnapShot. As a result, each
' routine overwrites glbSQL and relies on glbSnapShot holding the rows of its own query.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Module modMenuEsp

    ''' <summary>
    ''' Builds the menu rows for GPTCPE.EXE and writes them only when a permission row already
    ''' references one of its tags.
    ''' </summary>
    Private Sub VerificaInclui_GPTCEPE()

        ' Starts with one empty slot at index 0. Each ReDim Preserve below adds one slot at UBound
        ' + 1, so the first INSERT lands at index 1 and slot 0 stays empty, which is why the loop
        ' further down starts at 1.
        Dim varNmExecutavel(0) As String
        Dim i As Int16
        Dim strChOpcao As String

        ' Quoted, comma-separated keys pasted straight into both IN clauses. These 18 keys are the
        ' dsTag values of the 18 INSERT rows below, and keeping the two lists in step is what lets
        ' a permission on any of these tags trigger the inserts.
        strChOpcao = "'Gestão Pessoal EPE', 'MenuP_EPE', 'MenuPP_EPE', 'MenuEsp_EPE', 'mnuEsp01_EPE', 'mnuEsp02_EPE', 'mnuEsp03_EPE', 'MnuEsp04_EPE', 'mnuEsp05_EPE', 'mnuEsp06_EPE'," &
            " 'mnuEsp07_EPE', 'mnuEsp08_EPE', 'mnuEsp10_EPE', 'mnuEsp11_EPE', 'mnuEsp09_EPE', 'MenuTM_EPE', 'menuEsp4_EPE', 'mnuGUsuario_EPE'"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        ' Root row at level 0 with a single-space caption. The rows are listed in menu order, with
        ' each nrNivel 2 row following the nrNivel 1 row it appears after, and they are executed
        ' in this same order.
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 0, 1, 'Gestão Pessoal EPE', ' ')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 1, 1, 'MenuP_EPE', 'Parametrização')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'MenuPP_EPE', 'Parametrização')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 1, 1, 'MenuEsp_EPE', 'Tabelas')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp01_EPE', 'Grau de Instrução')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp02_EPE', 'Grau de Instrução - Grau de Instrução')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp03_EPE', 'Forma de Ingresso')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'MnuEsp04_EPE', 'Situação do Contrato - Forma de Ingresso')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp05_EPE', 'Forma de Afastamento')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp06_EPE', 'Desligamento - Forma de Afastamento')"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp07_EPE', 'Tipo Cargo')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp08_EPE', 'Tipo Cargo - Tipo Cargo')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp10_EPE', 'Ato Normativo')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp11_EPE', 'Ato Pessoal - Ato Normativo')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuEsp09_EPE', 'Verbas')"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'MenuTM_EPE', 'Manutenção Cadastral')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        ' Unlike the other level-1 rows here, this one has inMenu 0. The level-2 'Grupo de
        ' Usuários' row comes after it.
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 1, 0, 'menuEsp4_EPE', 'Gera Arquivo')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPE.EXE', 2, 0, 'mnuGUsuario_EPE', 'Grupo de Usuários')"

        ' UNION ALL keeps duplicates, but only whether any row returns matters. The closing
        ' parenthesis and UNION touch without a space, which SQL accepts.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strChOpcao & ")"

        ' The negated result is compared with 0. For a Boolean True, Not gives False, which equals
        ' 0, so the block runs when the read-only query call returns True; on False, nothing is
        ' inserted.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSSOMENTELEITURA, glbPlataforma)) = 0 Then
            ' glbSnapShot is read right after the query, so this test depends on
            ' supCreateRecordset having left this query's rows there. EOF at the start means
            ' neither table holds any listed key, so no INSERT runs.
            If Not glbSnapShot.EOF Then
                ' With 18 INSERTs, UBound is 18, so i runs from 1 to 18 and slot 0 is skipped.
                ' Nothing here checks MenusEspecificos first, so on a repeated run the result for
                ' rows already present depends on that table's constraints.
                For i = 1 To UBound6(varNmExecutavel, 1)

                    glbSQL = varNmExecutavel(i)

                    ' The routine exits at the first failed INSERT. Rows already inserted stay,
                    ' the remaining rows are not attempted, and the reset below is skipped. No
                    ' transaction is opened in this code.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSEXECUTAR, glbPlataforma) Then
                        Exit Sub
                    End If

                Next
            End If
            ' Shrinks the local list back to one empty slot. The array is local, so nothing after
            ' this line reads it.
            ReDim varNmExecutavel(0)
        End If
    End Sub
    '==============================================================================
    Private Sub VerificaInclui_GPTCGO()
        ' Same pattern as the GPTCPE routine, applied to GPTCGO.EXE. Four keys match the dsTag
        ' values of four INSERT rows, so UBound ends at 4 and the loop runs i = 1 to 4.
        Dim varNmExecutavel(0) As String
        Dim i As Int16
        Dim strChOpcao As String

        strChOpcao = "'Gestão de Pessoal GO', 'menuT_CGO', 'menuTP_CGO', 'MenuTG_CGO'"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        ' Root row at level 0, followed by one level-1 row and the two level-2 rows listed after
        ' it.
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCGO.EXE', 0, 1, 'Gestão de Pessoal GO', ' ')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCGO.EXE', 1, 1, 'menuT_CGO', 'TC')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCGO.EXE', 2, 0, 'menuTP_CGO', 'Parametrização')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCGO.EXE', 2, 0, 'MenuTG_CGO', 'Gera Arquivo')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strChOpcao & ")"

        ' The inserts run only if the query call returns True and glbSnapShot holds at least one
        ' row for these four keys.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSSOMENTELEITURA, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                For i = 1 To UBound6(varNmExecutavel, 1)

                    glbSQL = varNmExecutavel(i)

                    ' A failed INSERT ends the routine at once, and the rows written before it
                    ' stay.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSEXECUTAR, glbPlataforma) Then
                        Exit Sub
                    End If

                Next
            End If
            ReDim varNmExecutavel(0)
        End If
    End Sub

    Private Sub VerificaInclui_GPTCMG()
        ' Same pattern for GPTCMG.EXE with three rows: a root tagged 'Gestão de Pessoal PR', one
        ' level-1 row and one level-2 row. The three keys in strChOpcao are exactly those tags, so
        ' UBound ends at 3.
        Dim varNmExecutavel(0) As String
        Dim i As Int16
        Dim strChOpcao As String

        strChOpcao = "'Gestão de Pessoal PR', 'MenuR_TMG', 'menuQI_TMG'"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMG.EXE', 0, 1, 'Gestão de Pessoal PR', ' ')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMG.EXE', 1, 1, 'MenuR_TMG', 'Relatórios')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMG.EXE', 2, 0, 'menuQI_TMG', 'Quadro Informativo')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strChOpcao & ")"

        ' If neither permission table lists any of the three tags, the INSERT loop is skipped and
        ' nothing is written.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSSOMENTELEITURA, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                For i = 1 To UBound6(varNmExecutavel, 1)

                    glbSQL = varNmExecutavel(i)

                    ' The rows are written in array order, root first, so a failure partway leaves
                    ' the earlier rows in place.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSEXECUTAR, glbPlataforma) Then
                        Exit Sub
                    End If

                Next
            End If
            ReDim varNmExecutavel(0)
        End If
    End Sub

    Private Sub VerificaInclui_GPTCMT()
        ' Same pattern for GPTCMT.EXE: a root, one level-1 'TC' row and two level-2 rows. The four
        ' keys match their dsTag values, and the loop runs i = 1 to 4.
        Dim varNmExecutavel(0) As String
        Dim i As Int16
        Dim strChOpcao As String

        strChOpcao = "'Gestão de Pessoal MT', 'MenuT_CMT', 'MenuTM_CMT', 'MenuTG_CMT'"

        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMT.EXE', 0, 1, 'Gestão de Pessoal MT', ' ')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMT.EXE', 1, 1, 'MenuT_CMT', 'TC')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMT.EXE', 2, 0, 'MenuTM_CMT', 'Manutenção Cadastral')"
        ReDim Preserve varNmExecutavel(UBound6(varNmExecutavel, 1) + 1)
        varNmExecutavel(UBound6(varNmExecutavel, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCMT.EXE', 2, 0, 'MenuTG_CMT', 'Gera Arquivo')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strChOpcao & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strChOpcao & ")"

        ' Reuses glbSQL, which was just overwritten with this routine's permission query, so any
        ' earlier value in that global is lost.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSSOMENTELEITURA, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                For i = 1 To UBound6(varNmExecutavel, 1)

                    glbSQL = varNmExecutavel(i)

                    ' Each INSERT is copied into glbSQL before being executed, and the first
                    ' failure leaves the routine without running the rest.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RSEXECUTAR, glbPlataforma) Then
                        Exit Sub
                    End If

                Next
            End If
            ReDim varNmExecutavel(0)
        End If
    End Sub

End Module
