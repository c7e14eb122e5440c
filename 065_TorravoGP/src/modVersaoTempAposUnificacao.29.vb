' Seeds the AV_Alternativa table with fixed answer scales. It builds one INSERT statement at a
' time in the shared glbSQL variable and passes it to supCreateRecordset. Every call uses the same
' company-database, ODBC, snapshot and platform arguments. The rows cover evaluation 1, factor 7,
' question 2 from alternative 3 onward, and all twenty alternatives of question 3. They then cover
' evaluation 3, factor 1, question 1 in full, and question 2 up to alternative 9. Each alternative
' follows one scale: four bands of five letters A to E, a weight that climbs to 100, and a short
' code of band digit plus letter. The statements run strictly in the order written, with no
' branching or loops, so each row is sent before the next assignment overwrites glbSQL.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters and returns nothing, and every value is a literal, so the rows written
    ''' depend only on this code and on where the glb connection settings point. No existing rows
    ''' are looked up before inserting. Whether calling it twice is rejected or adds copies is
    ''' therefore decided by the keys on AV_Alternativa, not here. Being Private, it can be called
    ''' only from within modVersaoTempAposUnificacao.
    ''' </summary>
    Private Sub AV_Alternativa12()

        ' The column list fixes the order of the values. The first four (evaluation, factor,
        ' question, alternative) follow the numbering used in the section comments. Then come the
        ' label, the weight nrPeso, inCorreta (0.00 in every row of this method) and the code
        ' dsTraduz. Here alternative 3 of question 2 gets weight 18 = 3 × 6 and code 1C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        ' The statement is handed over immediately after it is built. glbSQL is reassigned before
        ' every call, so moving a call above its assignment would send the previous row's
        ' statement a second time instead of this one.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternatives 1 to 10 use a 6-point step, weight = 6 × alternative, so alternative 4 gets
        ' 24. Keep this spacing when editing a row, because the upper half of the scale uses a
        ' different step and the two halves meet at 60.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
                "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        ' All six arguments after glbSQL are identical on every call in this method. Pointing the
        ' inserts at another database means editing each call, since none of the values is
        ' factored out.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 5 closes the first band. The weight is 30 = 5 × 6. The band digit in
        ' dsTraduz is (alternative − 1) \ 5 + 1 and the letter is A plus (alternative − 1) Mod 5,
        ' so 5 gives band 1 and letter E, hence 1E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 6 opens the second band with weight 36 = 6 × 6 and code 2A. (6 − 1) \ 5 + 1
        ' = 2 and (6 − 1) Mod 5 = 0, which selects A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Labels are spliced straight between single quotes in the SQL text. If a label ever
        ' contains an apostrophe, it must be written doubled inside the string or the statement
        ' breaks.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 8 gives weight 48 = 8 × 6 and code 2C, since (8 − 1) Mod 5 = 2 selects C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 10 ends the 6-point run at 60 = 10 × 6 with code 2E. From the next row the
        ' step drops to 4 points per alternative.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' From alternative 11 the weight is 60 + 4 × (alternative − 10), so 11 gives 64. Bands 3
        ' and 4 store their labels with two spaces before the letter, unlike bands 1 and 2. Any
        ' lookup that compares dsAlternativa text must match that spacing exactly.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 13 gives 60 + 4 × 3 = 72. (13 − 1) \ 5 + 1 = 3 and (13 − 1) Mod 5 = 2
        ' selects C, giving code 3C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 15 gives 60 + 4 × 5 = 80 and code 3E, the last row of band 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 16 opens the fourth band at 84 = 60 + 4 × 6 with code 4A. (16 − 1) \ 5 + 1 =
        ' 4 and (16 − 1) Mod 5 = 0 selects A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 18 gives 60 + 4 × 8 = 92 and code 4C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 20 is the top of the scale at 60 + 4 × 10 = 100, code 4E. The next block
        ' restarts at alternative 1 with cdQuestao 3.00.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        'Fator 7
        'Questao 3
        ' 1  -  Insuficiente  A
        ' 2  -  Insuficiente  B
        ' 3  -  Insuficiente  C
        ' 4  -  Insuficiente  D
        ' 5  -  Insuficiente  E
        ' 6  -  Atinge parcialmente o esperado  A
        ' 7  -  Atinge parcialmente o esperado  B
        ' 8  -  Atinge parcialmente o esperado  C
        ' 9  -  Atinge parcialmente o esperado  D
        ' 10 -  Atinge parcialmente o esperado  E
        ' 11 -  Atinge o esperado   A
        ' 12 -  Atinge o esperado   B
        ' 13 -  Atinge o esperado   C
        ' 14 -  Atinge o esperado   D
        ' 15 -  Atinge o esperado   E
        ' 16 -  Acima do esperado   A
        ' 17 -  Acima do esperado   B
        ' 18 -  Acima do esperado   C
        ' 19 -  Acima do esperado   D
        ' 20 -  Acima do esperado   E
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' Question 3 repeats question 2's scale row for row; only cdQuestao changes. The weights 6
        ' to 100 and codes 1A to 4E are the same, so any change to the scale has to be copied into
        ' every block by hand.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 3 of question 3 matches its question 2 counterpart: weight 18 = 3 × 6, code
        ' 1C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 5 again closes band 1 at 30, code 1E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Band 2 starts at alternative 6 with weight 36 and code 2A, the same as in question 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 10 closes the 6-point step at 60, code 2E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Band 3 starts at 64, four points above the previous row, with code 3A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 15 gives 60 + 4 × 5 = 80, code 3E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 16 opens band 4 at 84, code 4A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Row 20 closes question 3 at weight 100. After it, the first value changes from 1.00 to
        ' 3.00 for the next evaluation.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (1.00,7.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        'Avaliação 3
        'Fator 1
        'Questao 1
        ' 1  -  Insuficiente  A
        ' 2  -  Insuficiente  B
        ' 3  -  Insuficiente  C
        ' 4  -  Insuficiente  D
        ' 5  -  Insuficiente  E
        ' 6  -  Atinge parcialmente o esperado  A
        ' 7  -  Atinge parcialmente o esperado  B
        ' 8  -  Atinge parcialmente o esperado  C
        ' 9  -  Atinge parcialmente o esperado  D
        ' 10 -  Atinge parcialmente o esperado  E
        ' 11 -  Atinge o esperado   A
        ' 12 -  Atinge o esperado   B
        ' 13 -  Atinge o esperado   C
        ' 14 -  Atinge o esperado   D
        ' 15 -  Atinge o esperado   E
        ' 16 -  Acima do esperado   A
        ' 17 -  Acima do esperado   B
        ' 18 -  Acima do esperado   C
        ' 19 -  Acima do esperado   D
        ' 20 -  Acima do esperado   E
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' Evaluation 3 reuses the identical scale under factor 1, question 1. Only the first three
        ' values differ from the evaluation 1 blocks, so rows with equal cdAlternativa get the
        ' same weight and code in both evaluations.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 3 gives 18 = 3 × 6 and code 1C, matching the evaluation 1 rows.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 5 gives 30 = 5 × 6 and code 1E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 6 moves to band 2: (6 − 1) \ 5 + 1 = 2, weight 36, code 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 10 gives 10 × 6 = 60 and code 2E, the end of the 6-point step.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 11 gives 60 + 4 × 1 = 64 and code 3A. The label again carries two spaces
        ' before the letter.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 15 gives 60 + 4 × 5 = 80 and code 3E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 16 gives 84 and code 4A, opening the last band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 20 reaches 100 and code 4E, ending question 1 of evaluation 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        'Fator 1
        'Questao 2
        ' 1  -  Insuficiente  A
        ' 2  -  Insuficiente  B
        ' 3  -  Insuficiente  C
        ' 4  -  Insuficiente  D
        ' 5  -  Insuficiente  E
        ' 6  -  Atinge parcialmente o esperado  A
        ' 7  -  Atinge parcialmente o esperado  B
        ' 8  -  Atinge parcialmente o esperado  C
        ' 9  -  Atinge parcialmente o esperado  D
        ' 10 -  Atinge parcialmente o esperado  E
        ' 11 -  Atinge o esperado   A
        ' 12 -  Atinge o esperado   B
        ' 13 -  Atinge o esperado   C
        ' 14 -  Atinge o esperado   D
        ' 15 -  Atinge o esperado   E
        ' 16 -  Acima do esperado   A
        ' 17 -  Acima do esperado   B
        ' 18 -  Acima do esperado   C
        ' 19 -  Acima do esperado   D
        ' 20 -  Acima do esperado   E
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' Question 2 of evaluation 3, factor 1 starts again at alternative 1, with weight 6 = 1 ×
        ' 6 and code 1A.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 5 gives 30 and code 1E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 6 gives 36 and code 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

        ' Alternative 9 is the last row this method sends, with weight 54 = 9 × 6. Its code is 2D,
        ' because (9 − 1) \ 5 + 1 = 2 and (9 − 1) Mod 5 = 3 selects D.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa," & _
               "nrPeso,inCorreta,dsTraduz) VALUES (3.00,1.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        ' Once this call returns, the method ends with no further statement built or sent.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapShot, glbPlataforma)

    End Sub

End Module
