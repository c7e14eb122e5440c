' Writes menu rows for three executables into the MenusEspecificos table, with one private routine
' per executable and every routine following the same steps. A routine first builds a local array
' of INSERT statements, filled from index 1, and a quoted list of every dsTag value it inserts. It
' then runs a UNION ALL query for those tags against PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO
' through supCreateRecordset and inspects the shared glbSnapShot recordset. The inserts run in
' array order only when that query succeeds and returns at least one row, and they stop at the
' first statement that fails. All SQL text passes through the shared glbSQL, so after a call it
' holds whichever statement ran last.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary

Partial Module modMenuEsp

    ''' <summary>
    ''' Builds and conditionally runs the 15 GPTCRN.EXE menu rows: a level-0 root, a level-1
    ''' 'Tabelas' group with 13 level-2 entries, and a childless level-1 entry.
    ''' </summary>
    Private Sub VerificaInclui_GPTCRN()

        ' Loop index over sqlExec. A Short is ample, since the highest index used here is 15.
        Dim sinCount As Short
        Dim strDados As String
        Dim sqlExec() As String

        ' Holds the same 15 dsTag values as the inserts below, quoted and comma-separated for the
        ' IN (...) filters. When a menu row is added or renamed, its tag must change here too, or
        ' the existence check will not see it.
        strDados = "'Gestão de Pessoal RN', 'MenuT_CRN', 'menuTP_CRN', 'mnuEspecifico01_CRN', 'mnuEspecifico02_CRN', " & _
                                        "'mnuEspecifico04_CRN', 'mnuEspecifico05_CRN', 'mnuEspecifico09_CRN', 'mnuEspecifico10_CRN', " & _
                                        "'mnuEspecifico06_CRN', 'mnuEspecifico07_CRN', 'mnuEspecifico08_CRN', 'mnuEspecifico03_CRN', " & _
                                        "'MenuTM_CRN', 'MenuTG_CRN'"

        ' Insere dados para ser populado em MenusEspecificos
        ReDim sqlExec(0)
        ' Slot 0 created by the ReDim above stays empty. Each ReDim Preserve adds one slot and the
        ' next line fills the new last slot, so the first insert lands at index 1 and after 15
        ' pairs the upper bound is 15, which the loop below relies on.
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Root row at nrNivel 0. In every row written by this module, inMenu is 1 exactly on rows
        ' that are directly followed by rows one level deeper.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 0, 1, 'Gestão de Pessoal RN', ' ')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Level-1 group with inMenu 1. The level-2 rows that follow it, down to MenuTM_CRN, sit
        ' beneath it in insertion order.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 1, 1, 'MenuT_CRN', 'Tabelas')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' A typical leaf row at nrNivel 2 with inMenu 0. The rows through MenuTM_CRN repeat this
        ' shape.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'menuTP_CRN', 'Orgão')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico01_CRN', 'Tipo Cargo')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico02_CRN', 'Tipo Cargo - Tipo Cargo')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico04_CRN', 'Forma de Imgresso')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico05_CRN', 'Situação Contrato - Forma de Ingresso')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico09_CRN', 'Grau de Instrução')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico10_CRN', 'Grau de Instrução - Grau de Instrução')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico06_CRN', 'Forma de Afastamento')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico07_CRN', 'Tipo do Desligamento - Forma de Afastamento')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico08_CRN', 'Motivo do Afastamento - Forma de Afastamento')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'mnuEspecifico03_CRN', 'Verbas')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 2, 0, 'MenuTM_CRN', 'Manutenção Cadastral')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Returns to level 1 with inMenu 0, because no deeper rows follow it.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRN.EXE', 1, 0, 'MenuTG_CRN', 'Gera Arquivo')"

        ' Verifica se os menus já foram incluidos
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strDados & ")"
        ' UNION ALL keeps duplicates, so a tag found in both tables yields two rows. Only whether
        ' any row exists matters below, not how many.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strDados & ")"

        ' Not x = 0 holds only when x is all bits set, that is True or -1, so this branch is
        ' entered only when the snapshot query reports success. On failure, nothing is inserted
        ' and the sub simply ends.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_SNAPSHOT, glbPlataforma)) = 0 Then

            ' Inserts run only if the snapshot found at least one of the tags in either permission
            ' table. When no tag is present there, the routine writes nothing. MenusEspecificos
            ' itself is never queried, so every run that reaches the loop issues all inserts
            ' again, and whether repeats are rejected depends on that table's constraints.
            If Not glbSnapShot.EOF Then

                ' Starts at 1 to skip the unused slot 0 and ends at the last filled slot, 15 here.
                For sinCount = 1 To VB6ArrayMethods.UBound6(sqlExec, 1)
                    ' Executa SQL
                    glbSQL = sqlExec(sinCount)
                    ' The first failed statement ends the sub immediately. Earlier inserts stay
                    ' applied because no transaction is opened here, later ones are skipped, and
                    ' glbSQL is left holding the failing INSERT.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_EXECUTE, glbPlataforma) Then Exit Sub
                Next sinCount

            End If

            ' Reached whenever the snapshot query succeeded, whether or not rows were found. It
            ' drops the built statements back to the single empty slot.
            ReDim sqlExec(0)

        End If

    End Sub

    ''' <summary>
    ''' Same flow as VerificaInclui_GPTCRN for GPTCRO.EXE, with four rows: a level-0 root and a
    ''' level-1 group with inMenu 1 over two level-2 leaves.
    ''' </summary>
    Private Sub VerificaInclui_GPTCRO()

        Dim sinCount As Short
        Dim strDados As String
        Dim sqlExec() As String

        ' The four dsTag values inserted below, kept in the same order and used by both IN
        ' filters.
        strDados = "'Gestão de Pessoal RO', 'menuT_CRO', 'menuTP_CRO', 'MenuTG_CRO'"

        ' Insere dados para ser populado em MenusEspecificos
        ReDim sqlExec(0)
        ' Same growth pattern as above. After the four pairs the upper bound is 4, with slot 0
        ' empty.
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRO.EXE', 0, 1, 'Gestão de Pessoal RO', ' ')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Level-1 group with inMenu 1 because two level-2 rows follow it.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRO.EXE', 1, 1, 'menuT_CRO', 'PELDEVEX')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRO.EXE', 2, 0, 'menuTP_CRO', 'Parametrização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Unlike the other executables' "Gera Arquivo" rows, this one sits at level 2 under the
        ' group rather than at level 1.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRO.EXE', 2, 0, 'MenuTG_CRO', 'Gera Relatório / Arquivo')"

        ' Verifica se os menus já foram incluidos
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strDados & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strDados & ")"

        ' True or -1 from the snapshot call is the only result that enters this branch.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_SNAPSHOT, glbPlataforma)) = 0 Then

            ' No matching tag in either permission table means no rows are written for GPTCRO.EXE.
            If Not glbSnapShot.EOF Then

                ' Runs indices 1 through 4 in insertion order, so the root is written before its
                ' children.
                For sinCount = 1 To VB6ArrayMethods.UBound6(sqlExec, 1)
                    ' Executa SQL
                    glbSQL = sqlExec(sinCount)
                    ' Stops at the first failed INSERT, leaving any earlier rows in place and
                    ' glbSQL holding the failed statement.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_EXECUTE, glbPlataforma) Then Exit Sub
                Next sinCount

            End If

            ' Only reached after a successful snapshot query and, if the loop ran, only after all
            ' four inserts succeeded.
            ReDim sqlExec(0)

        End If

    End Sub

    ''' <summary>
    ''' Same flow as VerificaInclui_GPTCRN for GPTCRS.EXE, with 24 rows across three levels. This is
    ''' the only routine here that writes nrNivel 3 rows.
    ''' </summary>
    Private Sub VerificaInclui_GPTCRS()

        Dim sinCount As Short
        Dim strDados As String
        Dim sqlExec() As String

        ' Lists all 24 dsTag values inserted below, including the MenuTCRSA branch tags. Adding a
        ' row without extending this list leaves that tag out of the existence check.
        strDados = "'Gestão Pessoal CRS', 'MenuP_CRS', 'MenuPP_CRS', 'menuEsp_CRS', 'MenuTT_CRS', 'menuTP_CRS', 'MenuTE_CRS', " & _
                   "'MenuTI_CRS', 'menuTO_CRS', 'MenuTA_CRS', 'MenuTX_CRS', 'MenuTD_CRS', 'MenuAE_CRS', " & _
                   "'MenuTS_CRS', 'MenuDP_CRS', 'MenuCD_CRS', 'MenuEZ_CRS', 'MenuCE_CRS', 'menuEsp4_CRS', " & _
                   "'MenuTCRSA', 'MenuTCRSAP', 'MenuTCRSAPR', 'MenuTCRSAPV', 'MenuTCRSAG'"

        ' Insere dados para ser populado em MenusEspecificos
        ReDim sqlExec(0)
        ' Same slot-0-empty growth as the other routines. After the 24 pairs the upper bound is
        ' 24, which the loop uses as its end.
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 0, 1, 'Gestão Pessoal CRS', ' ')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Level-1 group with inMenu 1, followed by a single level-2 child that repeats the caption
        ' 'Parametrização'.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 1, 1, 'MenuP_CRS', 'Parametrização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuPP_CRS', 'Parametrização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Second level-1 group with inMenu 1. The level-2 rows from MenuTT_CRS through MenuCE_CRS
        ' follow it.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 1, 1, 'menuEsp_CRS', 'Tabelas')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTT_CRS', 'Concursos Públicos')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'menuTP_CRS', 'Dados de Concurso')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTE_CRS', 'Regime Jurídico')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTI_CRS', 'Vínculo Empregatício - Regime Jurídico')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'menuTO_CRS', 'Tipo Movimentação Pessoal')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTA_CRS', 'Tipo Movimentação Pessoal - Ato Pessoal')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTX_CRS', 'Tipo de Extinção')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTD_CRS', 'Tipo Desligamento - Tipo Extinção')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuAE_CRS', 'Área de Ensino')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTS_CRS', 'Tipo de Disciplina')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuDP_CRS', 'Disciplina')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuCD_CRS', 'Cargos - Disciplina')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuEZ_CRS', 'Tipo de Especialização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuCE_CRS', 'Cargo - Tipo de Especialização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Back at level 1 with inMenu 0, because the next row is another level-1 entry and not a
        ' child of this one.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 1, 0, 'menuEsp4_CRS', 'Gera Arquivo')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Opens a three-level branch. This level-1 row has inMenu 1, its level-2 child MenuTCRSAP
        ' also has inMenu 1, and two level-3 leaves follow.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 1, 1, 'MenuTCRSA', 'SIAPC')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 1, 'MenuTCRSAP', 'Parametrização')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' First nrNivel 3 row, placed directly after its level-2 parent in insertion order.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 3, 0, 'MenuTCRSAPR', 'Cadastro')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 3, 0, 'MenuTCRSAPV', 'Verba')"
        ReDim Preserve sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1) + 1)
        ' Returns to level 2 after the level-3 rows, so it is a sibling of MenuTCRSAP under
        ' MenuTCRSA.
        sqlExec(VB6ArrayMethods.UBound6(sqlExec, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
                                   "VALUES ('GPTCRS.EXE', 2, 0, 'MenuTCRSAG', 'Gera Arquivo')"

        ' Verifica se os menus já foram incluidos
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strDados & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strDados & ")"

        ' Entered only when the snapshot call returns True or -1. Any other result skips the
        ' inserts and the reset.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_SNAPSHOT, glbPlataforma)) = 0 Then

            ' At least one of the 24 tags must already exist in PERMISSAONEGADA or
            ' PERMISSAOGRAVACAOEXCLUSAO for any row to be written.
            If Not glbSnapShot.EOF Then

                ' Executes indices 1 through 24 in order, so each parent row is written before its
                ' children. sinCount never exceeds 24, well inside the Short range.
                For sinCount = 1 To VB6ArrayMethods.UBound6(sqlExec, 1)
                    ' Executa SQL
                    glbSQL = sqlExec(sinCount)
                    ' A failure part-way, for example at index 20, leaves rows 1 to 19 written and
                    ' rows 21 to 24 unwritten, since no rollback is done here.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_EXECUTE, glbPlataforma) Then Exit Sub
                Next sinCount

            End If

            ' Dropping back to one empty slot happens only on the paths that did not exit early
            ' from the loop.
            ReDim sqlExec(0)

        End If

    End Sub

End Module
