' Seeds the AV_Alternativa table with answer alternatives for evaluation 2 by running a fixed
' series of INSERT statements against the company database. Each statement is written into the
' shared glbSQL variable and then passed to supCreateRecordset, imported from SULibrary, together
' with the company database handles, the platform value and the TipoRecordset.Execucao mode. Each
' question gets the same rating scale: twenty alternatives in four bands of five, with weights
' climbing from 6 to 100 and dsTraduz codes running from 1A to 4E. Statements run strictly top to
' bottom, and each one overwrites glbSQL before it is executed.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Runs the inserts in sequence, from alternative 15 of factor 3, question 2, through
    ''' alternative 1 of factor 5, question 2. Because it is Private, it can only be called from
    ''' inside this module. It takes no arguments and returns nothing, so callers learn nothing
    ''' about which inserts succeeded. Every value is hard-coded in the SQL text, so changing a
    ''' weight or label means editing the literal string itself.
    ''' </summary>
    Private Sub AV_Alternativa3()
        ' The column list must stay in the same order as VALUES: evaluation, factor, question,
        ' alternative, label, weight, correct flag, translation code. Alternative 15 is the last
        ' of the third band, so its weight is 80 and its code is 3E. As in every statement here,
        ' the numeric keys are written with two decimals and the database converts them to the
        ' column types.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        ' The Boolean result is tested with Not, but the Then branch is empty, so execution moves
        ' on to the next assignment whether the call succeeds or fails. The same pattern follows
        ' every statement below. The zero argument, the two company database handles, the Execucao
        ' mode and glbPlataforma are passed identically each time.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' The fourth band begins at alternative 16. From alternative 11 onward the weight rises by
        ' 4 per step, so 16 gets 80 + 4 = 84, and the code restarts its letter at A under digit 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 17 is the second letter of the fourth band: 84 + 4 = 88, code 4B.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 20 closes the scale with the maximum weight of 100 (84 + 4 × 4) and code 4E.
        ' This ends question 2 of factor 3, and the next statement moves to question 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Question 3 of factor 3 repeats the full scale from alternative 1. In the first two bands
        ' the weight is six times the alternative number, so alternative 1 gets 6 and alternative
        ' 5 gets 30. The trailing letter of the label and the letter of the code give the position
        ' inside the band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 3: 3 × 6 = 18, code 1C, the middle of the first band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 6 opens the second band with code 2A. Its weight, 6 × 6 = 36, continues the
        ' six-per-step rule, which holds through alternative 10 at 60.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' At alternative 11 the step shrinks to 4: the weight is 60 + 4 = 64, not 66. The labels
        ' in the third and fourth bands have two spaces before the letter, unlike the first two
        ' bands, so any code that compares dsAlternativa text must keep that spacing exactly.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 13 sits in the middle of the third band: 64 + 2 × 4 = 72, code 3C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' The band digit and letter can be traced from the alternative number. For 16, (16 − 1) \
        ' 5 + 1 = 4 gives the digit and (16 − 1) Mod 5 = 0 gives the letter A, matching code 4A.
        ' For 18 the same steps give 4 and index 2, letter C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Last row for question 3 of factor 3. As in every row of the procedure, inCorreta is 0,
        ' so none of these alternatives is flagged through that column.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,3.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Factor 4 has only question 1 here, and its twenty rows reuse the same labels, weights
        ' and codes. Rows of different questions share identical text and weights, so only the key
        ' (evaluation, factor, question, alternative) tells the copies apart.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Second band of factor 4, question 1: alternative 6, weight 36, code 2A, the same values
        ' given to alternative 6 of each question above.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Third band: alternatives 11 to 15 get weights 64, 68, 72, 76 and 80, each four above the
        ' previous one.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Fourth band: alternatives 16 to 20 get weights 84 to 100. Alternative 20 of this
        ' question is the last row for factor 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 18: 84 + 2 × 4 = 92, code 4C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,4.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Factor 5, question 1 starts the scale again at alternative 1, with weight 6 and code 1A.
        ' The statements are plain INSERTs with no existence check, so running the procedure a
        ' second time submits the same key combinations again, and the outcome depends on the
        ' constraints defined on AV_Alternativa.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 6 for factor 5, question 1: 6 × 6 = 36, code 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 11 is the first weight on the four-per-step rule: 60 + 4 = 64, code 3A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 13: 64 + 2 × 4 = 72, code 3C, the same as in each earlier question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 16: weight 84, code 4A, the start of the top band for factor 5, question 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' Alternative 20, with weight 100 and code 4E, completes factor 5, question 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If


        ' The final statement moves to question 2 of factor 5 and inserts only its first
        ' alternative, with weight 6 and code 1A. This is the last row the procedure writes.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' As with every call, the result does not stop the method, which then reaches End Sub.
        ' After the procedure returns, glbSQL still holds this last statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
        End If

    End Sub

End Module
