' Rebuilds the cdChave column of SEFIPMovimento and then SEFIPHistorico rows of record types 10,
' 12, 20, 21, 30 and 32 from fixed positions in each row's cdRegistro text. For each table the
' function opens a dynaset, builds one UPDATE per row in the shared glbSQL variable and passes it
' to supCreateRecordset. The movement table is handled fully before the history table. A failed
' open or update returns False at once, and True is returned only after both passes finish.
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPLIB

#Region "SEFIP"

    'PAH-58278
    Private Function AtualizaSEFIPChaves() As Boolean

        ' One recordset variable serves both passes, so it is closed after the movement loop
        ' before being reopened on the history table.
        Dim rsChaves As DAORecordset
        Dim bReturn As Boolean = False
        'Tratar o Movimento
        glbSQL = "SELECT * FROM  SEFIPMovimento WHERE tpRegistro IN (10,12,20,21,30,32)"
        ' If the movement rows cannot be opened, the function returns False before any update is
        ' built.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsChaves) Then Return bReturn
        Do While Not rsChaves.EOF
            'Update Movimento
            glbSQL = "UPDATE SEFIPMovimento SET"
            ' The SELECT limits tpRegistro to the listed values, so every row matches one Case and
            ' always gets a SET clause.
            Select Case rsChaves("tpRegistro").Value
                Case 10, 12
                    ' Mid(s,3,1) & Mid(s,4,14) takes characters 3 to 17 of cdRegistro, giving a
                    ' 15-character key.
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & """"
                Case 20, 21, 30
                    ' Adds characters 18 to 32, giving a 30-character key made of positions 3 to
                    ' 32.
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & Mid(rsChaves("cdRegistro").Value, 18, 1) & Mid(rsChaves("cdRegistro").Value, 19, 14) & """"
                Case 32
                    ' Adds positions 124 to 133 to the 30-character key, giving 40 characters.
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & Mid(rsChaves("cdRegistro").Value, 18, 1) & Mid(rsChaves("cdRegistro").Value, 19, 14) & Mid(rsChaves("cdRegistro").Value, 124, 2) & Mid(rsChaves("cdRegistro").Value, 126, 8) & """"
            End Select
            ' The date is written as mm/dd/yyyy between # signs, the date literal form of Access
            ' SQL.
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(rsChaves("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdMatricula = " & rsChaves("cdMatricula").Value
            ''PAH-58883
            glbSQL = glbSQL & " AND sqContrato = " & rsChaves("Sqcontrato").Value
            glbSQL = glbSQL & " AND cdlayout = " & rsChaves("cdLayout").Value
            glbSQL = glbSQL & " AND tpRegistro = " & rsChaves("tpRegistro").Value
            glbSQL = glbSQL & " AND cdModalidade = " & rsChaves("cdModalidade").Value
            glbSQL = glbSQL & " AND inCompetencia13 = " & rsChaves("inCompetencia13").Value
            ' The WHERE clause matches the row's current cdChave, so the row is found by its old
            ' key before that key is replaced.
            glbSQL = glbSQL & " AND cdChave = """ & rsChaves("cdChave").Value & """"
            ' The UPDATE is passed without a recordset argument, and a False result stops the
            ' function with False.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Return bReturn
            rsChaves.MoveNext()
        Loop

        rsChaves.Close()


        'Tratar Historico
        glbSQL = "SELECT * FROM  SEFIPHistorico WHERE tpRegistro IN (10,12,20,21,30,32)"
        ' The history pass repeats the movement logic exactly, with the same key positions per
        ' record type.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsChaves) Then Return bReturn
        Do While Not rsChaves.EOF
            'Update Historico
            glbSQL = "UPDATE SEFIPHistorico SET"
            Select Case rsChaves("tpRegistro").Value
                Case 10, 12
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & """"
                Case 20, 21, 30
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & Mid(rsChaves("cdRegistro").Value, 18, 1) & Mid(rsChaves("cdRegistro").Value, 19, 14) & """"
                Case 32
                    glbSQL = glbSQL & " cdChave = """ & Mid(rsChaves("cdRegistro").Value, 3, 1) & Mid(rsChaves("cdRegistro").Value, 4, 14) & Mid(rsChaves("cdRegistro").Value, 18, 1) & Mid(rsChaves("cdRegistro").Value, 19, 14) & Mid(rsChaves("cdRegistro").Value, 124, 2) & Mid(rsChaves("cdRegistro").Value, 126, 8) & """"
            End Select
            glbSQL = glbSQL & " WHERE dtCompetencia = #" & VB6Methods.Format6(rsChaves("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND cdMatricula = " & rsChaves("cdMatricula").Value
            ''PAH-58883
            glbSQL = glbSQL & " AND sqContrato = " & rsChaves("Sqcontrato").Value
            glbSQL = glbSQL & " AND cdlayout = " & rsChaves("cdLayout").Value
            glbSQL = glbSQL & " AND tpRegistro = " & rsChaves("tpRegistro").Value
            glbSQL = glbSQL & " AND cdModalidade = " & rsChaves("cdModalidade").Value
            glbSQL = glbSQL & " AND inCompetencia13 = " & rsChaves("inCompetencia13").Value
            glbSQL = glbSQL & " AND cdChave = """ & rsChaves("cdChave").Value & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Return bReturn
            rsChaves.MoveNext()
        Loop

        rsChaves.Close()
        ' Set only here, after both tables are processed.
        bReturn = True
        'END PAH-58278

        Return bReturn

    End Function

#End Region


End Module
