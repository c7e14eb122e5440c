' Adds the menu rows of two executables, GPTCPA.EXE and GPTCPB.EXE, to the MenusEspecificos table,
' once for each executable. Both subs follow the same steps. Each builds a 1-based list of INSERT
' statements and a matching list of quoted tags. It then asks the PERMISSAONEGADA and
' PERMISSAOGRAVACAOEXCLUSAO tables whether any of those tags appear, and only when rows come back
' does it run the inserts in order through supCreateRecordset. The shared global glbSQL holds the
' lookup text and then each insert in turn, and glbSnapShot is read right after the lookup.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUErro
Imports SULibrary.modSUProcessos
Imports SULibrary.modSUExec
Imports SULibrary.modSUAcesso

Partial Module modMenuEsp

    ''' <summary>
    ''' Builds 18 menu rows for GPTCPA.EXE. It writes them only when at least one of their tags
    ''' already appears in either permission table.
    ''' </summary>
    Private Sub VerificaInclui_GPTCPA()


        ' Quoted, comma-separated tags that are spliced as-is into both IN clauses. Each of the 18
        ' names equals a dsTag in the inserts below, so a menu row added or renamed there needs
        ' the same change here.
        Dim strOpcao As String = "'Gestão de Pessoal PA', 'MenuP_CPA', 'MenuPP_CPA', 'MenuEspecifico_CPA', 'MenuEspecifico1_CPA', 'MenuEspecifico3_CPA', 'menuTL_CPA', 'MenuEspecifico2_CPA', 'MenuEspecifico5_CPA', 'MenuEspecifico6_CPA', 'MenuEspecifico6_CPG', 'MenuEspecifico6_CPR', 'MenuEsp7_CPA', 'MenuEsp8_CPA', 'MenuEsp9_CPA', 'MenuTM_CPA', 'MenuTD_CPA', 'menuEsp4_CPA'"
        Dim Cont As Short
        ' Slot 0 is never filled. Each append grows the array first and then writes the new last
        ' slot, so the statements sit at indexes 1 and up.
        Dim strInsert(0) As String
        ' Trace: the array starts with UBound 0. This ReDim raises it to 1 and the next line fills
        ' slot 1. After all 18 appends the UBound is 18.
        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Root row at level 0, with inMenu 1 and a single-space caption. Its tag is also the first
        ' entry of strOpcao.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 0, 1, 'Gestão de Pessoal PA', ' ')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Level-1 rows with inMenu 1 act as groups, and each is followed by its level-2 rows with
        ' inMenu 0. Rows are appended, and later inserted, in exactly this order.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 1, 1, 'MenuP_CPA', 'Parametrização')"


        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuPP_CPA', 'Parametrização')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 1, 1, 'MenuEspecifico_CPA', 'Tabelas')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico1_CPA', 'Orgãos do TCM')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico3_CPA', 'Tipo de Unidade Gestora')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'menuTL_CPA', 'Unidades Gestoras')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico2_CPA', 'Unidades Orçamentárias')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico5_CPA', 'Tipos de Cargo')"


        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico6_CPA', 'Tipos de Cargo - Tipos de Cargo')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico6_CPG', 'Tipos de Gratificação de Funções')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEspecifico6_CPR', 'Tipos de Outras Remunerações ')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEsp7_CPA', 'Situação Funcional')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEsp8_CPA', 'Situação Contrato - Situação Funcional')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuEsp9_CPA', 'Instalação de Verbas')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuTM_CPA', 'Manutenção Cadastral')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 2, 0, 'MenuTD_CPA', 'Movimento Diária')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Final level-1 row. Unlike the other level-1 rows it has inMenu 0, and no level-2 rows
        ' follow it.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPA.EXE', 1, 0, 'menuEsp4_CPA', 'Gera Arquivo')"

        ' The same tag list filters both tables. A missing space before UNION is harmless because
        ' the preceding text ends in a closing parenthesis.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        ' UNION ALL keeps duplicate tags. Only whether any row exists matters below, so duplicates
        ' change nothing.
        glbSQL &= "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"

        ' Entered when the lookup call reports success, meaning its negated result compares equal
        ' to zero. The insert loop below tests the same call's result with If Not.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ADOpenStatic, glbPlataforma)) = 0 Then

            ' At least one listed tag was found in a permission table. With no match, nothing is
            ' inserted.
            If Not glbSnapShot.EOF Then
                ' Starts at 1 to skip the empty slot 0. The end is the live UBound, 18 here.
                For Cont = 1 To VB6ArrayMethods.UBound6(strInsert, 1)
                    glbSQL = strInsert(Cont)
                    ' Each insert overwrites glbSQL and opens a dynamic cursor. On the first
                    ' failure the sub returns at once: rows already inserted stay, and the rest
                    ' are not attempted.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ADOpenDynamic, glbPlataforma) Then
                        Exit Sub
                    End If
                Next Cont
            End If

            ' Shrinks the list back to one empty slot. This is reached only when the lookup
            ' succeeded and no insert failed.
            ReDim strInsert(0)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the GPTCPA routine, here with 15 rows for GPTCPB.EXE.
    ''' </summary>
    Private Sub VerificaInclui_GPTCPB()


        ' Fifteen tags, spelled exactly as the dsTag values below, including their mixed
        ' capitalisation. This lets the lookup and the inserted rows refer to the same names.
        Dim strOpcao As String = "'Gestão de Pessoal PB', 'MenuP_CPB', 'MenuPP_CPB', 'menuEspecifico_CPB', 'Menupb_LocalTCE', 'Menupb_Local', 'MenuTE_CPB', 'MenuTI_CPB', 'MenuTX_CPB', 'MenuTA_CPB', 'MenuTR_CPB', 'MenuRM_CPB', 'menuTO_CPB', 'menuTU_CPB', 'MenuTG_CPB'"
        Dim Cont As Short
        Dim strInsert(0) As String
        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Root row at level 0, with inMenu 1 and a single-space caption. Its tag matches the first
        ' strOpcao entry.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 0, 1, 'Gestão de Pessoal PB', ' ')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 1, 1, 'MenuP_CPB', 'Parametrização')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuPP_CPB', 'Parametrização')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Second group at level 1 with inMenu 1. The level-2 rows that follow, up to the last
        ' append, belong under it.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 1, 1, 'menuEspecifico_CPB', 'Tabelas')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'Menupb_LocalTCE', 'Unidade Orçamentária TCE')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'Menupb_Local', 'Local X Unidade Orçamentária TCE')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuTE_CPB', 'Tipo de Cargo')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuTI_CPB', 'Tipo de Cargo para TCE')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuTX_CPB', 'Tipo de Ato')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuTA_CPB', 'Tipo de Ato para TCE')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuTR_CPB', 'Tipo de Regime de Trabalho')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'MenuRM_CPB', 'Tipo de Regime de Trabalho para TCE')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'menuTO_CPB', 'Tipo de Escolaridade')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 2, 0, 'menuTU_CPB', 'Instalação de Verbas')"

        ReDim Preserve strInsert(VB6ArrayMethods.UBound6(strInsert, 1) + 1)
        ' Last row, at level 1 with inMenu 0. It ends the list with UBound 15.
        strInsert(VB6ArrayMethods.UBound6(strInsert, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPTCPB.EXE', 1, 0, 'MenuTG_CPB', 'Geração do Arquivo TCE')"

        ' Queries both permission tables with the 15-tag list. This overwrites whatever glbSQL
        ' held before.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strOpcao & ")"
        glbSQL &= "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strOpcao & ")"

        ' Success test identical to the GPTCPA routine. The lookup uses a static cursor, while the
        ' inserts use a dynamic one.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ADOpenStatic, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                ' Runs indexes 1 through 15 in the order the rows were appended, skipping the
                ' empty slot 0.
                For Cont = 1 To VB6ArrayMethods.UBound6(strInsert, 1)
                    glbSQL = strInsert(Cont)
                    ' Stops at the first failed insert and leaves earlier rows in place.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, ADOpenDynamic, glbPlataforma) Then
                        Exit Sub
                    End If
                Next Cont
            End If

            ' Resets the list to one empty slot. This is skipped when an insert failed, because
            ' Exit Sub has already returned.
            ReDim strInsert(0)
        End If

    End Sub

End Module
