' Seeds the AV_Alternativa table with the answer scale for evaluation 2 by running a fixed list of
' INSERT statements, one per alternative. Each statement is first written into the shared glbSQL
' variable and then handed to supCreateRecordset with the company database globals and
' TipoRecordset.Execucao, so those globals must already point at the target database before the
' sub runs. Every row follows one twenty-step scale whose weight and translation code come from
' the alternative number, repeated for each factor and question. Statements run strictly in the
' order written, one call per row, with no loop or shared transaction in this code.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters and returns nothing; all input comes from module-level globals. It
    ''' inserts question 2 of factor 2 from alternative 8 onward, then all twenty alternatives of
    ''' question 3 of factor 2 and of question 1 of factor 3, and ends with alternatives 1 to 14 of
    ''' question 2 of factor 3. Being Private, it can only be called from inside
    ''' modVersaoTempAposUnificacao, whose parts may sit in several files because the module is
    ''' declared Partial.
    ''' </summary>
    Private Sub AV_Alternativa2()
        ' The column list and the VALUES list must stay in the same order: four codes,
        ' description, weight, the inCorreta flag, then the translation code. Numbers are written
        ' with two decimals, such as 2.00, and the database converts them to the column types.
        ' Alternative 8 falls in the second band of five (alternatives 6 to 10), so its weight is
        ' 6 × 8 = 48 and its code is '2C'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        ' The call receives glbSQL, a literal 0, the company database name, its ODBC name, the
        ' Execucao recordset type and the platform global, in that order. The Then branch is
        ' empty, so a False return changes nothing and control simply moves to the next assignment
        ' of glbSQL.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 9 gets 6 × 9 = 54; its code '2D' means band 2, fourth letter.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 10 closes band 2 with 60, the last weight reached by the six-point step used
        ' for alternatives 1 to 10.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' From alternative 11 the weight step drops from 6 to 4, so the weight is 64 + 4 × (n −
        ' 11): here 64, and for alternative 13 it is 64 + 8 = 72. The description carries two
        ' spaces before the letter, exactly as stored, so any exact text comparison on
        ' dsAlternativa must include both spaces.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Band 4 starts at alternative 16, whose weight is 64 + 4 × 5 = 84 and whose code is '4A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 20 reaches weight 100, the highest value in the scale; with the four-point
        ' step from 64, only alternative 20 lands on 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' The question code moves to 3 and the alternative number restarts at 1, giving weight 6 =
        ' 6 × 1 and code '1A'. The twenty rows that follow repeat the same descriptions, weights
        ' and codes as the previous question; only cdQuestao differs.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' dsTraduz is derived from the alternative number n: the digit is ((n − 1) \ 5) + 1 and
        ' the letter is the ((n − 1) Mod 5)-th letter counting A as zero. For n = 6: (5 \ 5) + 1 =
        ' 2 and 5 Mod 5 = 0, which gives '2A'; for n = 7 the same steps give '2B'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Weight 48 for alternative 8 matches the row inserted for question 2, so ties in weight
        ' across questions are expected.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Band limits by weight are 6 to 30 for band 1, 36 to 60 for band 2, 64 to 80 for band 3
        ' and 84 to 100 for band 4. The gap between bands follows the step in force: 30 to 36 uses
        ' the six-point step, and 80 to 84 uses the four-point step.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Band 4 for question 3 opens here with the same 84 and '4A' as every other question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Weight 100 and code '4E' close question 3 of factor 2, before the factor code changes.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,2.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' The factor code moves to 3 and both the question and alternative numbers restart at 1.
        ' Nothing in the statement links it to the earlier factor, so rows for factor 3 depend
        ' only on the literal codes written here.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Within each question the weight rises strictly with cdAlternativa, from 6 at alternative
        ' 1 to 100 at alternative 20. Sorting a question's alternatives by either column therefore
        ' gives the same order.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' inCorreta is 0.00 on every row this sub inserts, so only the codes, description, weight
        ' and translation code vary from row to row.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 11 for factor 3 again switches to the four-point step: 64, then 68, 72, 76
        ' and 80 through alternative 15.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 20 of question 1 under factor 3 completes that question's full scale with
        ' 100 and '4E'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Question 2 of factor 3 starts from alternative 1 again, using the same weight and code
        ' rules as every question before it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 6 gets 6 × 6 = 36 and '2A', the first row of band 2 for this question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 10 closes band 2 with 60 and '2E'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' Alternative 11 opens band 3 with 64 and '3A', again with two spaces before the letter in
        ' the description.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

        ' This is the last statement of the sub: alternative 14 gets 64 + 4 × 3 = 76 and code
        ' '3D'. After the sub returns, glbSQL still holds this statement, because nothing here
        ' clears it. No statement checks for existing rows, so whether a second run adds
        ' duplicates or is refused depends on the table's own constraints, and a refused insert
        ' goes through the same empty Then branch.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

    End Sub

End Module
