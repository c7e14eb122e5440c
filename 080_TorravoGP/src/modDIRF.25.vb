' Rebuilds the RAIS configuration for base year 2003 in the company database. It clears that
' year's rows from RaisTopico and RaisVerbaTopico, inserts six topics and binds verba codes to
' them with the '+' operation. Topics 1, 2, 3 and 5 get fixed verba lists and topic 6 gets none.
' Topic 4 receives every verba returned by a query on process type 2 that is not already bound to
' one of the fixed topics. Every statement is built in the shared glbSQL string and sent through
' supCreateRecordset against glbDataBaseEmpresa, so the steps run strictly in the order written.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.modVBFuncsStrings
Imports VBLibrary.VB6Methods

Partial Module modDIRF

    ''' <summary>
    ''' Rerunning it gives the same end state, because both 2003 deletes come before any insert.
    ''' When a statement returns False the sub leaves at once, and nothing already deleted or
    ''' inserted is undone here.
    ''' </summary>
    Public Sub subGeralRAIS2003()
        DoEvents6()

        ' Resume Next covers only the next assignment, because every execute line switches back to
        ' On Error GoTo 0. Errors raised inside supCreateRecordset therefore propagate to the
        ' caller rather than being skipped.
        On Error Resume Next

        ' ===== Definição dos Tópicos ===== '
        glbSQL = "delete from RaisTopico where dtAnoBase = 2003"
        ' A False result here ends the sub before anything new is written, so the 2003 rows from
        ' an earlier run stay in place.
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2003"
        ' Clearing the bindings as well as the topics keeps a rerun from adding a second copy of
        ' each verba binding alongside the old ones.
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        ' The topic codes 1 to 6 are referenced by cdTopico in the RaisVerbaTopico rows below. A
        ' code changed here must also be changed in those inserts and in the topic 4 insert inside
        ' the loop.
        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,1,'Salário Contratual')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,2,'13º Salário - Adiantamento')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,'13º Salário - Parcela Final')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,4,'Remuneração Mensal')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,5,'Aviso Prévio Indenizado')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,6,'Base Participação PAT.')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        ' ===== Salário Contratual  --> Amarração de Verba Salário Base ===== '
        glbSQL = "insert into RaisVerbaTopico "
        ' cdSubTopico and nrMes are 0 in every binding written by this sub. Each row ties one
        ' verba to one topic with the '+' operation.
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,1,0,0,1198,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        ' ===== 13º Salário - Adiantamento --> Amarração de Verba ===== '
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 2 receives two verbas, 544 and 545. Topic 3 below receives nine: 524, 525, 546,
        ' 548, 549, 550, 551, 567 and 568.
        glbSQL = glbSQL & "2003,2,0,0,544,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,2,0,0,545,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        ' ===== 13º Salário - Parcela Final --> Amarração de Verba ===== '
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,524,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,525,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,546,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,548,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,549,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,550,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,551,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,567,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & "2003,3,0,0,568,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        '=== Aviso Prévio Indenizado --> Amarração de Verba ===== '
        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        ' Topic 5 has a single verba, 510. Topic 6, inserted above, gets no binding in this sub.
        glbSQL = glbSQL & "2003,5,0,0,510,'+')"
        On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

        ' Picks the verbas linked to process type 2 whose TpCategoria is not F. The F literal is
        ' wrapped in double quotes by Chr(34) inside the SQL text.
        glbSQL = "Select Verba.CdVerba from verba INNER JOIN verbatipoprocesso ON verba.CdVerba = verbatipoprocesso.cdVerba where ((verbatipoprocesso.cdTipoProcesso = 2) AND (verba.TpCategoria <> " & Chr(34) & "F" & Chr(34) & "))"
        ' Unlike the execute steps, a failure of this query ends the application through
        ' ApplicationExit6 rather than only leaving the sub. By then the topics and fixed bindings
        ' are already written.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_FIND, glbPlataforma) = False Then ApplicationExit6()

        ' The loop reads glbSnapShot as this query's result set and walks it forward to EOF, one
        ' row per pass.
        Do Until glbSnapShot.EOF

            ' ===== Remuneração Mensal --> Amarração de Verba ===== '
            If glbSnapShot!cdVerba.Value = 1198 Or _
               glbSnapShot!cdVerba.Value = 544 Or _
               glbSnapShot!cdVerba.Value = 545 Or _
               glbSnapShot!cdVerba.Value = 524 Or _
               glbSnapShot!cdVerba.Value = 525 Or _
               glbSnapShot!cdVerba.Value = 546 Or _
               glbSnapShot!cdVerba.Value = 548 Or _
               glbSnapShot!cdVerba.Value = 549 Or _
               glbSnapShot!cdVerba.Value = 550 Or _
               glbSnapShot!cdVerba.Value = 551 Or _
               glbSnapShot!cdVerba.Value = 567 Or _
               glbSnapShot!cdVerba.Value = 568 Or _
               glbSnapShot!cdVerba.Value = 510 Then

            Else
                ' The empty Then branch above skips the thirteen verbas already bound to topics 1,
                ' 2, 3 and 5, so none of them is also added to topic 4. Any other code, say 1000,
                ' yields the row (2003,4,0,0,1000,'+'). A verba added to a fixed topic must also
                ' be added to that condition, or it ends up in both topics.
                glbSQL = "insert into RaisVerbaTopico "
                glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & "2003,4,0,0,"
                ' cdVerba is appended as its raw value without quotes, matching the numeric
                ' literals used in the fixed inserts above.
                glbSQL = glbSQL & glbSnapShot!cdVerba.Value & ",'+')"
                On Error GoTo 0 : If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBTYPE_EXECUTE, glbPlataforma) = False Then Exit Sub

            End If
            ' MoveNext sits outside the If, so matched and skipped rows both advance. Without it
            ' the loop would never reach EOF.
            glbSnapShot.MoveNext()
        Loop

        ' Closes the query's recordset after every row has been handled.
        glbSnapShot.Close()

    End Sub

End Module
