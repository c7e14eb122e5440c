' Registers menu entries for four executables in the MenusEspecificos table, with one private
' routine per executable and the same three steps in each. A routine first collects one INSERT
' statement per menu node in a growing string array. It then runs a single read-only query against
' PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO for the same set of tags. Only when that query
' succeeds and returns at least one row are the inserts executed, in array order, through
' supCreateRecordset. Every statement passes through the shared glbSQL, and the query result is
' read from glbSnapShot, so that check must come before the insert loop starts.
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.TipoRecordset

Partial Module modMenuEsp

    ' inclusão de novas opcoes para usuários existentes

    Private Sub VerificaInclui_GPATU001()

        ' Comma-separated list of quoted tags, pasted into the SQL IN clause. It holds exactly the
        ' dsTag values of the eleven inserts below, so a menu added to one list must also be added
        ' to the other. The values go straight into the SQL text, so a tag containing an
        ' apostrophe would end the literal early.
        Dim strOpcoesN As String
        ' Index 0 stays empty. Each ReDim Preserve below adds one slot, and the statement goes
        ' into the new last slot, which the code reads back through UBound6. After the eleven
        ' additions the statements sit at indexes 1 to 11, which is why the loop starts at 1.
        Dim strSQLinsert(0) As String
        Dim intInd As Short

        strOpcoesN = "'Gestão Pessoal AT1', " & _
          "'MenuP_AT1', " & _
          "'MenuPP_AT1', " & _
          "'MenuEsp_AT1', " & _
              "'MenuTE_AT1', " & _
              "'MenuTI_AT1', " & _
            "'menuEsp3_AT1', " & _
            "'MnuEsp11_AT1', " & _
          "'menuEsp2_AT1', " & _
          "'MenuTM_AT1', " & _
          "'menuEsp4_AT1'"

        ' mascara novos menus em arquivos execuveis
        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        ' Root row at nrNivel 0. The list reads as a depth-first tree: each row comes after the
        ' nearest earlier row with a smaller nrNivel. inMenu is 1 exactly on rows that have deeper
        ' rows after them, e.g. MenuP_AT1 (1, 1) followed by MenuPP_AT1 (2, 0).
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "0, 1, 'Gestão Pessoal AT1', ' ')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "1, 1, 'MenuP_AT1', 'Parametrização')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'MenuPP_AT1', 'Parametrização')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "1, 1, 'MenuEsp_AT1', 'Tabelas')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'MenuTE_AT1', 'Tipo de Servidor')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'MenuTI_AT1', 'Tipo Cargo - Tipo de Servidor')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'menuEsp3_AT1', 'Tipo de Dependente')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'MnuEsp11_AT1', 'Grau de Dependência - Tipo de Dependente')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'menuEsp2_AT1', 'Instalação de Verbas')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "2, 0, 'MenuTM_AT1', 'Manutenção Cadastral')"


        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        ' menuEsp4_AT1 is a level-1 row with inMenu 0, a leaf directly under the root. The other
        ' level-1 rows in this routine have level-2 rows after them.
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPATU001.EXE', " & _
       "1, 0, 'menuEsp4_AT1', 'Gera Arquivo')"


        ' Searches both permission tables for any of the listed tags. UNION ALL keeps duplicate
        ' rows, but that does not matter here because the code only tests whether any row came
        ' back.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"


        ' Not is applied to the call's result, which is then compared with 0. A True or -1 result
        ' becomes 0, so this branch runs only when the query call reports success. A failed call
        ' skips everything, including the inserts.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSOMENTELEITURA, glbPlataforma)) = 0 Then

            ' EOF is False when at least one tag already appears in either permission table; with
            ' no match, nothing is inserted. EOF is read once, before the loop overwrites glbSQL
            ' and calls supCreateRecordset again.
            If Not glbSnapShot.EOF Then

                ' Runs the statements from index 1 in the order they were added, so every row is
                ' inserted after the rows listed before it.
                For intInd = 1 To UBound6(strSQLinsert, 1)

                    glbSQL = strSQLinsert(intInd)

                    ' The same helper runs the INSERT text with the read-write recordset type.
                    ' Here its result is tested directly as a Boolean, unlike the comparison with
                    ' 0 used for the query.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetLEITURAEESCRITA, glbPlataforma) Then

                        ' Stops at the first failed insert. Later statements are not attempted,
                        ' and rows already inserted remain because nothing here removes them. The
                        ' ReDim below is also skipped. Nothing checks MenusEspecificos for rows
                        ' already present before inserting.
                        Exit Sub

                    End If

                Next intInd

            End If

            ' Shrinks the array back to its single empty slot. This line is reached whenever the
            ' query succeeded, whether all inserts ran or none did.
            ReDim strSQLinsert(0)

        End If

    End Sub

    ''' <summary>
    ''' Follows the same steps as VerificaInclui_GPATU001 for GPFUARAU.EXE, with nine tags and nine
    ''' inserts. This tree goes one level deeper, to nrNivel 3, under MenuT_RAU.
    ''' </summary>
    Private Sub VerificaInclui_GPFUARAU()

        Dim strOpcoesN As String
        Dim strSQLinsert(0) As String
        Dim intInd As Short

        strOpcoesN = "'Gestão Pessoal RAU', " & _
           "'MenuF_RAU', " & _
             "'MenuT_RAU', " & _
             "'MenuFTL_RAU', " & _
             "'MenuFTC_RAU', " & _
             "'MenuFtI_RAU', " & _
             "'MenuFTV_RAU', " & _
           "'MenuFM_RAU', " & _
           "'MenuFG_RAU'"

        ' mascara novos menus em arquivos execuveis
        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        ' The root (level 0), MenuF_RAU (level 1) and MenuT_RAU (level 2) each carry inMenu 1
        ' because deeper rows follow them. The four level-3 rows after MenuT_RAU carry 0.
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "0, 1, 'Gestão Pessoal RAU', 'Fundo Previdência Municipal Vila Nova')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "1, 1, 'MenuF_RAU', 'Fundo Previdencia Municipal Vila Nova')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "2, 1, 'MenuT_RAU', 'Tabelas')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "3, 0, 'MenuFTL_RAU', 'Lotação')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "3, 0, 'MenuFTC_RAU', 'Cargo Professor')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "3, 0, 'MenuFtI_RAU', 'Tipo Aposentadoria')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "3, 0, 'MenuFTV_RAU', 'Verba')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        ' MenuFM_RAU and MenuFG_RAU go back to level 2. In the depth-first reading they therefore
        ' sit beside MenuT_RAU rather than under it.
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "2, 0, 'MenuFM_RAU', 'Manutenção Cadastral')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
       "INSERT INTO MenusEspecificos " & _
       "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
       "VALUES ('GPFUARAU.EXE', " & _
       "2, 0, 'MenuFG_RAU', 'Gera Arquivo')"

        ' The IN list must keep matching the nine dsTag values above. A permission row for a tag
        ' missing from strOpcoesN would not start the inserts.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        ' Same success test as in the first routine. All nine inserts depend on it and on at least
        ' one matching permission row.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSOMENTELEITURA, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then

                For intInd = 1 To UBound6(strSQLinsert, 1)

                    glbSQL = strSQLinsert(intInd)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetLEITURAEESCRITA, glbPlataforma) Then

                        ' For example, if the third statement (MenuT_RAU) fails, the first two
                        ' rows stay in the table and the six statements after it are never run.
                        Exit Sub

                    End If

                Next intInd

            End If

            ReDim strSQLinsert(0)

        End If

    End Sub

    ''' <summary>
    ''' Handles GPATUBB.EXE with six tags and six inserts. Its tree has two level-1 rows,
    ''' menuTab_ABB and menuT_ABB, each with inMenu 1 and level-2 leaves after it; nothing goes
    ''' below level 2.
    ''' </summary>
    Private Sub VerificaInclui_GPATUBB()

        Dim strOpcoesN As String
        Dim strSQLinsert(0) As String
        Dim intInd As Short

        strOpcoesN = "'Gestão Pessoal ABB', " & _
             "'menuTab_ABB', " & _
             "'menuTipoBen_ABB', " & _
             "'menuT_ABB', " & _
             "'menuTP_ABB', " & _
               "'MenuTG_ABB'"

        ' The root is the only level-0 row, and its inMenu is 1 because level-1 rows follow.
        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
      "INSERT INTO MenusEspecificos " & _
      "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
      "VALUES ('GPATUBB.EXE', " & _
      "0, 1, 'Gestão Pessoal ABB', 'Fundo Atuarial Caixa Central')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
  "INSERT INTO MenusEspecificos " & _
  "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
  "VALUES ('GPATUBB.EXE', " & _
  "1, 1, 'menuTab_ABB', 'Tabelas')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
    "INSERT INTO MenusEspecificos " & _
    "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
    "VALUES ('GPATUBB.EXE', " & _
    "2, 0, 'menuTipoBen_ABB', 'Tipo de Benefício')"


        ' menuT_ABB opens a second level-1 branch right after the menuTipoBen_ABB leaf. Under the
        ' depth-first reading, menuTP_ABB and MenuTG_ABB therefore fall under it rather than under
        ' menuTab_ABB.
        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
    "INSERT INTO MenusEspecificos " & _
    "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
    "VALUES ('GPATUBB.EXE', " & _
    "1, 1, 'menuT_ABB', 'Fundo Prev. BB')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
    "INSERT INTO MenusEspecificos " & _
    "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
    "VALUES ('GPATUBB.EXE', " & _
    "2, 0, 'menuTP_ABB', 'Parametrização')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
    "INSERT INTO MenusEspecificos " & _
    "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
    "VALUES ('GPATUBB.EXE', " & _
    "2, 0, 'MenuTG_ABB', 'Gera Arquivo')"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSOMENTELEITURA, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then

                ' With six statements the loop covers indexes 1 to 6. An empty permission match
                ' leaves all six unexecuted.
                For intInd = 1 To UBound6(strSQLinsert, 1)

                    glbSQL = strSQLinsert(intInd)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetLEITURAEESCRITA, glbPlataforma) Then

                        Exit Sub

                    End If

                Next intInd

            End If

            ReDim strSQLinsert(0)

        End If

    End Sub

    ''' <summary>
    ''' Handles GPATBBSU.EXE with seven tags and seven inserts. The tree has the same shape as the
    ''' GPFUARAU one, but with only two level-3 leaves under MenuT_BBS.
    ''' </summary>
    Private Sub VerificaInclui_GPATBBSU()

        Dim strOpcoesN As String
        Dim strSQLinsert(0) As String
        Dim intInd As Short

        strOpcoesN = "'Gestão Pessoal BBS', " & _
               "'MenuF_BBS', " & _
               "'MenuT_BBS', " & _
               "'MenuFtI_BBS', " & _
               "'MenuFTV_BBS', " & _
               "'MenuFM_BBS', " & _
               "'MenuFG_BBS'"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "0, 1, 'Gestão Pessoal BBS', 'ATUBB - SUPREV')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "1, 1, 'MenuF_BBS', 'ATUBB')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        ' MenuT_BBS has inMenu 1 because the two level-3 rows below follow it. MenuFM_BBS and
        ' MenuFG_BBS then return to level 2.
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "2, 1, 'MenuT_BBS', 'Tabelas')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "3, 0, 'MenuFtI_BBS', 'Tipo Aposentadoria')"


        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "3, 0, 'MenuFTV_BBS', 'Verba')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "2, 0, 'MenuFM_BBS', 'Manutenção Cadastral')"

        ReDim Preserve strSQLinsert(UBound6(strSQLinsert, 1) + 1)
        strSQLinsert(UBound6(strSQLinsert, 1)) = _
        "INSERT INTO MenusEspecificos " & _
        "(nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPATBBSU.EXE', " & _
        "2, 0, 'MenuFG_BBS', 'Gera Arquivo')"

        ' strOpcoesN goes into both SELECTs, so the two tables are tested against the same seven
        ' tags.
        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
              "WHERE ChOpcao IN (" & strOpcoesN & ")"

        glbSQL = glbSQL & "UNION ALL "

        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
            "WHERE ChOpcao IN (" & strOpcoesN & ")"

        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetSOMENTELEITURA, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then

                For intInd = 1 To UBound6(strSQLinsert, 1)

                    glbSQL = strSQLinsert(intInd)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetLEITURAEESCRITA, glbPlataforma) Then

                        ' For example, if only the last statement (MenuFG_BBS) fails, the six rows
                        ' before it stay inserted and the routine ends without the ReDim below.
                        Exit Sub

                    End If

                Next intInd

            End If

            ReDim strSQLinsert(0)

        End If

    End Sub

End Module
