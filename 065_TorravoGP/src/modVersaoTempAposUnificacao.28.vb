' Seeds the AV_Alternativa table with a fixed answer scale for evaluation 1. It does this with a
' long run of literal INSERT statements, one row per alternative. Each statement is first written
' into the shared glbSQL variable and then passed straight to supCreateRecordset in execute-only
' mode, on the connection held in glbDataBaseEmpresa and glbDatabaseEmpresaODBC, so every
' assignment must stay directly before its call. The rows follow one pattern per factor and
' question: twenty alternatives in four bands of five, a weight that climbs to 100, and a
' two-character code in dsTraduz. Nothing is read back, and no statement checks whether its row
' already exists.
Imports SULibrary

Partial Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Runs 67 INSERTs in the order written. It starts with alternatives 16 to 20 of factor 5,
    ''' question 1. It then writes the full set 1 to 20 for factor 5 question 2, factor 6 question 1
    ''' and factor 7 question 1, and ends with alternatives 1 and 2 of factor 7 question 2. The
    ''' method opens no transaction and has no error handling of its own, so what supCreateRecordset
    ''' does on a failed statement decides whether later rows are still sent. A second run repeats
    ''' the same INSERTs; whether that adds duplicates or is rejected depends on the table's keys.
    ''' </summary>
    Private Sub AV_Alternativa11()
        ' Every value here is a literal with a .00 suffix, including the cd columns. The text
        ' reaches the database unchanged, so each column's type must accept such a literal. This
        ' row, alternative 16 of factor 5, question 1, is in the top band: its weight is 60 + 4 ×
        ' (16 − 10) = 84 and its code is 4A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        ' Every call in this method uses the same arguments apart from the statement text: 0, the
        ' two company connection globals, the execute-only mode and modSUSQL.glbPlataforma. No
        ' local variable holds the connection, so pointing the seed at another database means
        ' changing each call.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Within a band the letter advances from A to E as the weight rises by 4. Alternative 18
        ' gets 60 + 4 × 8 = 92. It falls in band ceiling(18 / 5) = 4, and (18 − 1) mod 5 = 2 picks
        ' C, giving 4C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 20 is the top of the scale, with weight 100 and code 4E. The next statement
        ' drops back to alternative 1 because cdQuestao changes to 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Factor 5, question 2 receives all twenty alternatives. For alternatives 1 to 10 the
        ' weight is 6 × the alternative number, so this row gets 6 and alternative 10 gets 60.
        ' From 11 on the step falls to 4, so alternative 20 lands exactly on 100 (60 + 4 × 10).
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' The dsTraduz code is the band digit followed by a letter: band = ceiling(alternative /
        ' 5) and letter = A + (alternative − 1) mod 5. For alternative 3 that gives band 1 and
        ' letter C, hence 1C, with weight 6 × 3 = 18.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 5 closes band 1 at 6 × 5 = 30 with code 1E. In every band shown, the letters
        ' A to E map to positions 1 to 5 within the band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 6 opens band 2, labelled 'Atinge parcialmente o esperado', with code 2A. The
        ' weight still steps by 6, so it gets 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 10 closes the step-6 range at 60. The bands take weights 6 to 30, 36 to 60,
        ' 64 to 80 and 84 to 100, so the last two bands are narrower because their step is 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' The 'Atinge o esperado' and 'Acima do esperado' labels have two spaces before the
        ' letter, while 'Insuficiente' and 'Atinge parcialmente o esperado' have one. The text is
        ' stored exactly as written, so any comparison against dsAlternativa must use the same
        ' spacing.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Worked check for the middle of band 3: alternative 13 gives band ceiling(13 / 5) = 3,
        ' letter (13 − 1) mod 5 = 2, which is C, and weight 60 + 4 × 3 = 72. These match this
        ' row's 72 and 3C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 16 opens band 4, 'Acima do esperado', at weight 84. The gap of 4 from band
        ' 3's last value of 80 equals the step used inside the band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' inCorreta is 0.00 on every row in this method, so none of these alternatives is flagged
        ' in that column. Rows differ only in cdFator, cdQuestao, cdAlternativa, the label, the
        ' weight and the code.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 20 ends factor 5, question 2 at weight 100 and code 4E. The next row changes
        ' cdFator to 6 and restarts cdQuestao at 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Factor 6, question 1 gets the same twenty labels, weights and codes as factor 5,
        ' question 2. Between the two runs only cdFator (6 instead of 5) and cdQuestao (1 instead
        ' of 2) differ.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Every row is a literal rather than the output of a loop. Changing the scale therefore
        ' means editing each factor's and question's copy. Here, as in factor 5, alternative 6
        ' gets 6 × 6 = 36 and code 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' For factor 6 the top band again starts at alternative 16, with weight 60 + 4 × 6 = 84
        ' and code 4A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,6.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Factor 7, question 1 receives the full twenty rows again, starting at weight 6 and code
        ' 1A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Alternative 11 in factor 7 gets weight 60 + 4 × 1 = 64. It falls in band ceiling(11 / 5)
        ' = 3, and (11 − 1) mod 5 = 0 gives A, hence 3A with the double-spaced label.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Band 4 for factor 7, question 1 runs from 84 to 100 in steps of 4, codes 4A to 4E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' Question 2 of factor 7 starts again at alternative 1. This method inserts only
        ' alternatives 1 and 2 for it, with weights 6 and 12 and codes 1A and 1B.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
        ' After this last call the method returns with glbSQL still holding this INSERT text. The
        ' shared variable keeps that value until other code assigns a new statement.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Executar_SQL, modSUSQL.glbPlataforma)
    End Sub

End Module
