' Seeds the AV_Alternativa table with a fixed answer scale for assessment 2 by running one
' hard-coded SQL INSERT after another through the helper supCreateRecordset. The single routine
' writes each statement into the shared global glbSQL and executes it at once against the database
' described by glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, so those globals must
' already hold usable values when it is called. The question blocks repeat the same ladder of
' numbered alternatives, whose weights climb toward 100 and whose dsTraduz codes pair a band digit
' with a letter from A to E. Statements run in source order and no result is acted on, so a
' rejected row does not stop the rows after it.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters, returns nothing and reads no input, so the whole data set lives in the
    ''' statement strings below. Being Private, it can only be called from code inside this module.
    ''' It issues 67 inserts: alternatives 1 to 20 for factor 1 question 1, 1 to 20 for factor 1
    ''' question 2, 1 to 20 for factor 2 question 1, and 1 to 7 for factor 2 question 2. Running it
    ''' a second time sends the same 67 statements again; whether they add duplicate rows or fail
    ''' depends on the constraints of AV_Alternativa, and either outcome is ignored here.
    ''' </summary>
    Private Sub AV_Alternativa1()

        ' Column values map by position: cdAvaliacao 2, cdFator 1, cdQuestao 1, cdAlternativa 1,
        ' dsAlternativa 'Insuficiente A', nrPeso 6, inCorreta 0, dsTraduz '1A'. In alternatives 1
        ' to 10 the weight is 6 × cdAlternativa, so this row gets 6 × 1 = 6. Numbers are written
        ' as text with two decimals (2.00, 6.00), and the database parses them into whatever types
        ' its columns use.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' The Boolean result of supCreateRecordset is tested, but the Then branch is empty, so
        ' success and failure lead to the same next step. The same argument list, with 0 and
        ' TipoRecordset.SomenteExecucao, is repeated on every call, so pointing these inserts at
        ' another database means changing each call, or the globals they read. An INSERT returns
        ' no rows, so no recordset from these calls is used.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Second rung of band 1: weight 6 × 2 = 12 and code '1B'. The letter comes from the
        ' alternative's position inside its band of five, that is (cdAlternativa − 1) mod 5 mapped
        ' to A to E; here (2 − 1) mod 5 = 1 gives B.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Descriptions are inlined between single quotes. If one is edited to contain an
        ' apostrophe, it must be doubled, or the statement stops being valid SQL and the row is
        ' silently skipped because the result is ignored.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Alternative 5 closes band 1 with weight 6 × 5 = 30 and code '1E'. The next alternative
        ' opens band 2 and the letter goes back to A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Band 2 covers alternatives 6 to 10, each written with the same 'Atinge parcialmente o
        ' esperado' text plus a letter. The weight keeps the 6-per-step rule: 6 × 6 = 36. The code
        ' is '2A' because (6 − 1) mod 5 = 0 maps to A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Alternative 10 is the last one on the 6-per-step rule: 6 × 10 = 60, code '2E'. From
        ' alternative 11 on, the gap between weights shrinks to 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Band 3 starts here, and the weight follows 60 + 4 × (cdAlternativa − 10), so 60 + 4 × 1
        ' = 64. As a worked case, alternative 13 gives 60 + 4 × 3 = 72, with band 3 and (13 − 1)
        ' mod 5 = 2, hence '3C', as in the row three statements below.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Band 4, 'Acima do esperado', covers alternatives 16 to 20. Weight 60 + 4 × 6 = 84 and
        ' code '4A', since (16 − 1) mod 5 = 0.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Alternative 20 reaches the top weight 60 + 4 × 10 = 100, with code '4E'. Every row in
        ' this routine sets inCorreta to 0, so none of these alternatives is marked with a
        ' non-zero value in that column.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' The ladder restarts for cdQuestao 2 under the same factor. Only the cdQuestao value
        ' differs from the rows above: descriptions, weights and dsTraduz codes match alternative
        ' for alternative, so a change to the scale has to be made in each block.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Band 3 of factor 1 question 2 uses the same 4-per-step weights as question 1:
        ' alternative 11 gets 60 + 4 × 1 = 64, code '3A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Last row for factor 1 question 2: weight 100, code '4E'. The next statement changes
        ' cdFator and resets cdQuestao.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,1.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' cdFator becomes 2 and cdQuestao goes back to 1, so question numbers start again inside
        ' each factor. The rows (2, 1, 1, n) written earlier and (2, 2, 1, n) from here on differ
        ' only in cdFator. Alternatives 1 to 20 follow with the same weights and codes as before.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Factor 2 question 1 moves to band 3: weight 60 + 4 × (11 − 10) = 64, code '3A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Alternative 20 of factor 2 question 1 ends at weight 100. The statements after it switch
        ' to cdQuestao 2 under factor 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Factor 2 question 2 begins the same ladder at alternative 1, weight 6, code '1A'. In
        ' this routine this block runs from alternative 1 to alternative 7.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Alternative 6 of factor 2 question 2: weight 6 × 6 = 36 and code '2A', because (6 − 1)
        ' mod 5 = 0.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

        ' Final statement: alternative 7, weight 6 × 7 = 42, code '2B'. The sub returns right
        ' after this call, so glbSQL still holds this INSERT text when control goes back to the
        ' caller.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If

    End Sub

End Module
