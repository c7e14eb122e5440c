' Inserts graded answer options for evaluation 2 into the AV_Alternativa table, one literal SQL
' INSERT at a time. AV_Alternativa5 writes each statement into the shared glbSQL variable and then
' hands it to supCreateRecordset, together with the company database settings, TipoRecordset.Adodc
' and glbPlataforma. Each assignment must therefore be followed by its call before the next
' assignment overwrites glbSQL. The rows cover factor 6 question 3 with alternatives 9 to 20,
' factor 7 questions 1 and 2 with alternatives 1 to 20, and factor 7 question 3 with alternatives
' 1 to 15. Every row takes its weight and label from the same scale, keyed by the alternative
' number.
#Region "Imports "

Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

#End Region

Partial Public Module modVersaoTempAposUnificacao
#Region "Atualiza Bases de Dados "

    ''' <summary>
    ''' Runs a fixed, straight-line sequence of inserts with no branching, no loop and no reads. It
    ''' does not check whether a row already exists, opens no transaction of its own and never looks
    ''' at what supCreateRecordset returns. The order of the statements sets the order in which rows
    ''' reach the database, but no statement depends on an earlier one. Within this sub, each
    ''' combination of cdAvaliacao, cdFator, cdQuestao and cdAlternativa appears exactly once.
    ''' </summary>
    Private Sub AV_Alternativa5()


        ' For alternatives 1 to 10, nrPeso is 6 times cdAlternativa; for example, 9 gives 54. From
        ' 11 upward it is 64 + 4 × (cdAlternativa − 11), reaching 100 at 20. The dsTraduz code
        ' joins a band digit, (cdAlternativa − 1) \ 5 + 1, to a letter A to E picked by
        ' (cdAlternativa − 1) Mod 5. For alternative 9 that gives 8 \ 5 + 1 = 2 and 8 Mod 5 = 3,
        ' which is D, so '2D'. The description repeats the same band text and letter.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"

        ' The statement travels only through the global glbSQL, so this call has to run before the
        ' next assignment replaces the text. The other arguments are the same for every insert in
        ' this sub, so all rows go to the same company database and platform.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 10 closes band 2 with letter E and weight 60, which is 6 × 10, the last
        ' value on the six-point step.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' At alternative 11 the weight step drops from 6 to 4, so 10 → 60 is followed by 11 → 64,
        ' and band 3 starts at letter A. The band 3 and 4 descriptions have two spaces before the
        ' letter, while bands 1 and 2 have one. Any code that compares dsAlternativa text must
        ' match the stored string exactly.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 13 is the third slot of band 3: (13 − 1) Mod 5 = 2 gives C, and 64 + 4 × 2 =
        ' 72.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 16 opens band 4: (16 − 1) \ 5 + 1 = 4 and letter A, with weight 64 + 4 × 5 =
        ' 84.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 20 ends the scale at 4E with weight 64 + 4 × 9 = 100, the highest weight
        ' inserted anywhere in this sub. It is also the last row written for factor 6 question 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,6.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Factor 7 question 1 starts at alternative 1, so this block carries the full 20-step
        ' scale, beginning with 1A at weight 6. Factor 6 question 3, by contrast, starts at
        ' alternative 9 here.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"


        ' Every row in this sub sets inCorreta to 0.00, so none of the inserted alternatives is
        ' flagged in that column.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 5 is the last slot of band 1: 1E with weight 30.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 6 moves to band 2 because (6 − 1) \ 5 + 1 = 2, and the letter wraps back to
        ' A. The weight keeps the six-point step, 6 × 6 = 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' This repeats the 2D row written for factor 6 question 3 at the top of the sub. Only
        ' cdFator and cdQuestao differ, so the same alternative number yields the same weight and
        ' label under every question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' The same change of step happens here: 10 → 60, then 11 → 64 for 3A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Band 4 for factor 7 question 1 starts at 84, the same value as in the factor 6 block.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' 4E at weight 100 completes factor 7 question 1, all 20 alternatives in all.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Factor 7 question 2 repeats question 1 row for row, with only cdQuestao changed from 1
        ' to 2. Any change to a weight, label or description has to be made the same way in each
        ' question's block to keep the scale consistent.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' 1E at weight 30 again ends band 1 before 2A at 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Band 3 for question 2 starts at 64, keeping the four-point step through 80 at
        ' alternative 15.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Band 4 for question 2 runs from 84 at 4A to 100 at 4E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' The last row of factor 7 question 2 brings it to 20 alternatives, matching question 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Factor 7 question 3 starts the same scale again from 1A at weight 6.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"


        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Alternative 5 gives (5 − 1) Mod 5 = 4, so letter E; the weight is 6 × 5 = 30.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' Band 2 for question 3 starts at 36, with the same description text as the earlier
        ' questions.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' 2E at weight 60 is the last value on the six-point step for question 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' From 3A at 64, question 3 rises by 4 per alternative.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' 3D is alternative 14: 64 + 4 × 3 = 76.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)

        ' This is the last insert in the sub. Question 3 of factor 7 stops here at alternative 15
        ' (3E, weight 64 + 4 × 4 = 80), so its band 4 rows are not written by this sub.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) " &
                        "VALUES (2.00,7.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"

        ' Once this call returns, the sub ends; it does not clear glbSQL, so the variable still
        ' holds this last statement.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Adodc, glbPlataforma)
    End Sub
#End Region

End Module
