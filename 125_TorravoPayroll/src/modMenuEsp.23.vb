' Adds entries to the MenusEspecificos table, one routine per executable, with subMenusEspecificos
' calling the routines in a fixed order. Each routine shown builds its INSERT statements in a
' local array, then looks up its menu tags in PERMISSAONEGADA and PERMISSAOGRAVACAOEXCLUSAO. The
' inserts run only when that lookup succeeds and returns at least one row. SQL text is passed
' through the shared glbSQL, and results are read from glbSnapShot, so each routine overwrites
' whatever glbSQL held before.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Module modMenuEsp

    Private Sub VerificaInclui_GPES0018()
        Dim strIn As String
        ' Element 0 is never filled. Each ReDim Preserve grows the array by one and the new last
        ' slot gets the next statement, so after the four statements the filled range is 1 to 4.
        Dim strSQLIn(0) As String
        Dim i As Short

        ' Gestão Pessoal E18
        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        ' This level 0 row has a blank caption and uses the same text as the first tag in strIn.
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0018.EXE', 0, 1, 'Gestão Pessoal E18', ' ')"

        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0018.EXE', 1, 1, 'menuEsp_E18', 'Atualiza Incidências')"

        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        ' The two level 2 rows have inMenu 0, while the level 0 and level 1 rows have inMenu 1.
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0018.EXE', 2, 0, 'menuEsp1_E18', 'Atualiza Incidências')"

        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0018.EXE', 2, 0, 'menuEsp2_E18', 'Listas Incidências Contábeis-Diferenças')"

        ' This must list exactly the dsTag values inserted above, quoted and comma-separated,
        ' because it is pasted into both IN clauses below.
        strIn = "'Gestão Pessoal E18', 'menuEsp_E18', 'menuEsp1_E18', 'menuEsp2_E18'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strIn & ")"
        ' UNION ALL keeps duplicate rows, which does not matter here because only whether any row
        ' exists is tested.
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strIn & ")"

        ' The test passes only when supCreateRecordset returns True (-1), since Not -1 gives 0. If
        ' the lookup fails, nothing is inserted.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma)) = 0 Then
            ' Inserts happen only when at least one of the tags already appears in either
            ' permission table. An empty result skips them all.
            If Not glbSnapShot.EOF() Then
                ' The loop starts at 1 so the unused element 0 is skipped.
                For i = 1 To UBound6(strSQLIn, 1)
                    glbSQL = strSQLIn(i)

                    ' The first failing insert abandons the rest. Statements that already ran are
                    ' not undone.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)) <> 0 Then
                        GoTo trataErro
                    End If
                Next i
            End If
            ' Reached whenever the lookup succeeded, whether or not rows were found.
            ReDim strSQLIn(0)
        End If

        Exit Sub

' The routine ends quietly with no message, and the caller goes on to the next routine.
trataErro:

    End Sub

    ''' <summary>
    ''' Follows the same steps as the GPES0018 routine, but with three statements, so the loop runs
    ''' over indexes 1 to 3.
    ''' </summary>
    Private Sub VerificaInclui_GPES0020()
        Dim strIn As String
        Dim strSQLIn(0) As String
        Dim i As Short

        ' Gestão Pessoal E20
        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0020.EXE', 0, 1, 'Gestão Pessoal E20', ' ')"

        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0020.EXE', 1, 1, 'menuEspP_E20', 'Importação de Dados')"

        ReDim Preserve strSQLIn(UBound6(strSQLIn, 1) + 1)
        strSQLIn(UBound6(strSQLIn, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) " & _
        "VALUES ('GPES0020.EXE', 2, 0, 'menuEsp1_E20', 'Importação de Dados')"

        ' This must match the three dsTag values above, including the P in menuEspP_E20.
        strIn = "'Gestão Pessoal E20', 'menuEspP_E20', 'menuEsp1_E20'"

        glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA WHERE ChOpcao IN (" & strIn & ")"
        glbSQL = glbSQL & "UNION ALL "
        glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO WHERE ChOpcao IN (" & strIn & ")"

        ' As above, only a True result from the lookup lets the inserts run.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF() Then
                For i = 1 To UBound6(strSQLIn, 1)
                    glbSQL = strSQLIn(i)

                    ' If an insert fails, the remaining ones are skipped and the routine exits
                    ' through trataErro.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)) <> 0 Then
                        GoTo trataErro
                    End If
                Next i
            End If
            ReDim strSQLIn(0)
        End If

        Exit Sub

trataErro:

    End Sub

    ''' <summary>
    ''' Runs the per-executable routines one after another with no return values checked. A routine
    ''' that exits early does not stop the ones after it.
    ''' </summary>
    Public Sub subMenusEspecificos()
        VerificaInclui_GPATU001()
        VerificaInclui_GPFUARAU()
        VerificaInclui_GPATUBB()
        VerificaInclui_GPATBBSU()
        VerificaInclui_GPATURJ()
        VerificaInclui_GPBacLiq()
        VerificaInclui_GPCB0001()
        VerificaInclui_GPCCHEQ()
        VerificaInclui_GPPridemex()
        VerificaInclui_GPDIGITO()
        VerificaInclui_GPES0001()
        VerificaInclui_GPES0003()
        VerificaInclui_GPES0012()
        VerificaInclui_GPES0014()
        VerificaInclui_GPES0016()
        VerificaInclui_GPES0017()
        VerificaInclui_GPES0019()
        VerificaInclui_GPES0021()
        VerificaInclui_GPES0022()
        VerificaInclui_GPES0025()
        VerificaInclui_GPES0026()
        VerificaInclui_GPES0027()
        VerificaInclui_GPES0029()
        VerificaInclui_GPES0030()
        VerificaInclui_GPES0031()
        VerificaInclui_GPES0032()
        VerificaInclui_GPES0033()
        VerificaInclui_GPES0035()
        VerificaInclui_GPES0036()
        VerificaInclui_GPES0037()
        VerificaInclui_GPES0038()
        VerificaInclui_GPES0039()
        VerificaInclui_GPES0041()
        VerificaInclui_GPES0042()
        VerificaInclui_GPES0043()
        VerificaInclui_GPES0044()
        VerificaInclui_GPES0045()
        VerificaInclui_GPES0047()
        VerificaInclui_GPES0048()
        VerificaInclui_GPMANTEM()
        VerificaInclui_GPESMC()
        VerificaInclui_GPES0050()
        VerificaInclui_GPES1377()
        VerificaInclui_GPIJPREV()
        VerificaInclui_GPESVT01()
        VerificaInclui_GPEXPIMP()
        VerificaInclui_GPFUNPR()
        VerificaInclui_GPATUARY()
        VerificaInclui_GPCARGA()
        VerificaInclui_GPCOMP()
        VerificaInclui_GPESCONT()
        VerificaInclui_GPES0010()
        VerificaInclui_GPALES()
        VerificaInclui_GPFAIXAS()
        VerificaInclui_GPIMP()
        VerificaInclui_GPPHOBOS()
        VerificaInclui_GPRMIP()
        VerificaInclui_GPIMPORT()
        VerificaInclui_GPIPERGS()
        VerificaInclui_GPIPERGSATUARIAL()
        VerificaInclui_GPIPRN()
        VerificaInclui_GPRalravik()
        VerificaInclui_GPMANAD()
        VerificaInclui_GPPROBO()
        VerificaInclui_GPSASSE()
        VerificaInclui_GPSicap()
        VerificaInclui_GPSIGFIS()
        VerificaInclui_GPSIPREV()
        VerificaInclui_GPSUPREV()
        VerificaInclui_GPSUPRE2()
        VerificaInclui_GPTCCE()
        VerificaInclui_GPTCMS()
        VerificaInclui_GPTCEPE()
        VerificaInclui_GPTCGO()
        VerificaInclui_GPTCMG()
        VerificaInclui_GPTCMT()
        VerificaInclui_GPTCPA()
        VerificaInclui_GPTCPB()
        VerificaInclui_GPTCPE()
        VerificaInclui_GPTCPR()
        VerificaInclui_GPTCRN()
        VerificaInclui_GPTCRO()
        VerificaInclui_GPTCRS()
        VerificaInclui_GPTCSC()
        VerificaInclui_GPTCSP()
        VerificaInclui_GPES0005()
        VerificaInclui_GPES0006()
        VerificaInclui_GPES0011()
        VerificaInclui_GPES0013()
        VerificaInclui_GPES0015()
        ' The GPES0018 and GPES0020 routines run last, after all the others in this list.
        VerificaInclui_GPES0018()
        VerificaInclui_GPES0020()
    End Sub

End Module
