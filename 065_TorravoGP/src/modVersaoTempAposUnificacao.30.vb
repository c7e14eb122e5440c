' Seeds a 20-step answer scale for evaluation 3 into AV_Alternativa by running one literal INSERT
' after another. Each statement goes into the shared glbSQL variable and is then passed straight
' to supCreateRecordset with the company database globals, so every assignment must stay paired
' with the call that follows it. Each row's alternative number fixes its weight and its
' two-character code. The procedure covers factor 1, question 2 from alternative 10 onward. It
' then writes factor 2, questions 1 and 2 in full, and question 3 up to alternative 16.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters and returns nothing, and every value it writes is hard-coded in the SQL
    ''' text, so changing the scale means editing each literal. Rows go in the order they appear:
    ''' grouped by factor, then question, then ascending alternative number. No existing rows are
    ''' checked or deleted first, so what a repeated run does depends on the table's keys.
    ''' </summary>
    Private Sub AV_Alternativa13()
        ' The column list reads cdAvaliacao, cdFator, cdQuestao, cdAlternativa, dsAlternativa,
        ' nrPeso, inCorreta, dsTraduz, and every VALUES tuple below matches it by position. Adding
        ' or reordering a column means updating all tuples. This first row continues factor 1,
        ' question 2 at alternative 10, the last of the 'Atinge parcialmente' band, with weight 60
        ' = 10 × 6.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        ' supCreateRecordset receives the SQL held in glbSQL plus the company database, its ODBC
        ' counterpart and the platform global. The 0 and 4 arguments are passed unchanged in every
        ' call. The If has an empty body, so execution moves on to the next INSERT whatever the
        ' call returns.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' From here the weights step by 4 rather than 6: for alternatives 11 to 20, nrPeso = 60 +
        ' 4 × (n − 10), so n = 11 gives 64 and n = 20 gives 100. The code string is level then
        ' letter, where level = ceiling(n / 5) and the letter is the ((n − 1) mod 5)-th of A to E.
        ' For n = 11 that gives level 3 and letter A, hence '3A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Labels in the 'Atinge o esperado' and 'Acima do esperado' bands have two spaces before
        ' the letter, while the lower bands use one. Anything that looks rows up by dsAlternativa
        ' text has to reproduce that spacing exactly.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 15 closes the third band: 60 + 4 × 5 = 80, and ceiling(15 / 5) = 3 with (14
        ' mod 5) = 4 selecting E, which yields '3E'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' From alternative 16 the label switches to 'Acima do esperado' and the level digit
        ' becomes 4: ceiling(16 / 5) = 4, (15 mod 5) = 0 picks A, and the weight is 60 + 4 × 6 =
        ' 84.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 18: 60 + 4 × 8 = 92, ceiling(18 / 5) = 4 and (17 mod 5) = 2 picks C, giving
        ' '4C'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 20 is the top of the scale for factor 1, question 2, with weight 100 and
        ' code '4E'. It is the largest nrPeso written anywhere in this procedure.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,1.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Factor 2, question 1 starts a full scale at alternative 1. In the lower half the weights
        ' grow by 6, with nrPeso = 6 × n for n = 1 to 10, so n = 1 gives 6 and n = 5 gives 30. For
        ' n = 1 the code is ceiling(1 / 5) = 1 with letter A, giving '1A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' inCorreta is 0.00 in every row of this procedure, so alternatives differ only in number,
        ' label, weight and code.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 5 ends the 'Insuficiente' band: 6 × 5 = 30, and (4 mod 5) = 4 picks E for
        ' '1E'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 6 opens the 'Atinge parcialmente o esperado' band at level 2: ceiling(6 / 5)
        ' = 2, (5 mod 5) = 0 gives A, and the weight is 6 × 6 = 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 10 is where the weight rule changes. Since 6 × 10 = 60 and 60 + 4 × 0 = 60,
        ' both formulas agree at the boundary and the weights keep rising without a repeat.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' This block repeats, value for value, the alternatives 11 to 20 already written for
        ' factor 1, question 2; only cdFator and cdQuestao differ. A change to one band's label or
        ' weight therefore has to be mirrored in every question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 16 for factor 2, question 1 starts band 4 at 84, and each following row adds
        ' 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 20 completes the 20-row scale for factor 2, question 1. The next tuple
        ' resets cdAlternativa to 1 and moves to question 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Factor 2, question 2 repeats the full 1 to 20 scale with identical labels, weights and
        ' codes. cdAvaliacao and cdFator stay 3 and 2, and only cdQuestao changes to 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 5 for question 2: 6 × 5 = 30 and code '1E', the top of the 'Insuficiente'
        ' band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Level 2 starts again here for question 2: alternative 6, weight 36, code '2A'. Each
        ' tuple differs from its counterparts in other questions only in cdQuestao. A block copied
        ' without changing that value would write a second row with the same four identifiers.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 10 for question 2 keeps weight 60 and code '2E', the same boundary values
        ' used in the other questions.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 11 for factor 2, question 2 switches to 4-point steps, with weight 64 and
        ' code '3A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Band 4 for question 2 starts here: alternative 16 gets 84 and '4A', and B to E follow
        ' with 88, 92, 96 and 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Last row for factor 2, question 2: alternative 20 with weight 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Factor 2, question 3 restarts the scale at alternative 1 with weight 6 and code '1A'. It
        ' follows the same formulas: nrPeso = 6 × n up to 10 and 60 + 4 × (n − 10) after that.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 6 for question 3: weight 36 and level 2 code '2A', matching the earlier
        ' questions.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Question 3 crosses into the 4-point steps at alternative 11 (64, '3A'), exactly as the
        ' earlier questions do.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
        ' Alternative 16 (weight 84, code '4A') is the final row this procedure writes, so
        ' question 3 here stops at 16 rather than 20.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES " _
                    & "(3.00,2.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        ' As with every INSERT above, the result of this last call does not change what happens
        ' next, and the procedure ends after it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        End If
    End Sub
End Module
