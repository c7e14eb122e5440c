' Seeds the AV_Alternativa table with a fixed set of answer alternatives for evaluation 3 by
' running one literal INSERT statement after another. Each statement is first placed in the shared
' glbSQL variable and then passed to supCreateRecordset, together with the company database, its
' ODBC setting, a dynaset recordset type and the platform global. The rows cover factor 5 question
' 2 from alternative 4 to 20, factor 6 question 1 and factor 7 question 1 from 1 to 20, and factor
' 7 question 2 from 1 to 10. Every row follows one twenty-step scale whose weight, label and short
' code all follow from the alternative number. The Imports line lets the module use SULibrary
' members without qualifying them.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters and returns nothing, and runs the inserts strictly top to bottom. It has
    ''' no transaction or error handling of its own, so the outcome of each statement rests entirely
    ''' on supCreateRecordset. Being Private, it can only be called from inside
    ''' modVersaoTempAposUnificacao. No existence check precedes the inserts, so whether a second
    ''' run adds duplicates or fails depends on the keys defined on AV_Alternativa.
    ''' </summary>
    Private Sub AV_Alternativa15()
        ' Column order is cdAvaliacao, cdFator, cdQuestao, cdAlternativa, dsAlternativa, nrPeso,
        ' inCorreta, dsTraduz, and every statement below repeats it exactly, so adding or
        ' reordering a column means editing each string. Numbers are written with two decimals,
        ' such as 3.00, even for key columns. inCorreta is 0.00 in every row of this procedure, so
        ' none of these rows sets that flag.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        ' glbSQL is shared state passed as the first argument, so each assignment must come
        ' directly before its own call. Swapping the two lines would pass the previous statement
        ' again. The 0 argument, TipoRecordset.trsDynaset and the database, ODBC and platform
        ' globals are identical in every call here, so all rows are sent to one target.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' From alternative 6 the label moves to the second of four bands. For alternatives 1 to 10
        ' the weight is six times the alternative number, so 6 gives 36 and 10 gives 60. The short
        ' code is the band digit followed by a letter A to E, given by the position inside the
        ' band. Alternative 6 is the first position, giving 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Alternative 11 opens the third band, and the weight step drops from 6 to 4. Here the
        ' weight is 64 plus 4 times (alternative minus 11), so 11 gives 64 and 15 gives 80. Traced
        ' for alternative 13: band = ceiling(13 / 5) = 3, letter index = (13 - 1) mod 5 = 2, which
        ' is C, and weight = 64 + 8 = 72, matching the row two statements down. These labels keep
        ' two spaces before the letter, so any exact text comparison must include both.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Alternative 16 starts the fourth band, still in steps of 4, so alternatives 16 to 20
        ' carry 84, 88, 92, 96 and 100. The scale therefore tops out at 100 on the highest
        ' alternative.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Last row for factor 5 question 2. Its weight of 100 and code 4E close the scale, and the
        ' next statement moves on to a new factor rather than a new question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,5.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Factor 6 question 1 begins at alternative 1 with the lowest weight, 6, and code 1A. It
        ' then runs the full twenty steps with the same labels, weights and codes as factor 5;
        ' only cdFator and cdQuestao differ. A change to the scale therefore has to be repeated in
        ' every block.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Factor 6 crosses into the second band here: weight 6 × 6 = 36, code 2A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Third band for factor 6, where weights step by 4. For example, alternative 14 gives 64 +
        ' 3 × 4 = 76, with code 3D.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Fourth band for factor 6: alternative 16 gives 64 + 5 × 4 = 84, with code 4A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Alternative 20 closes factor 6 question 1 at weight 100. Each full block therefore holds
        ' twenty rows with the same evaluation, factor and question, for alternatives 1 through
        ' 20.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,6.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Factor 7 question 1 repeats the twenty-step scale unchanged. cdAvaliacao, cdFator,
        ' cdQuestao and cdAlternativa taken together differ between every pair of rows in this
        ' procedure. No two statements here insert the same four-part combination.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Band 3 for factor 7 question 1. The gap from alternative 10 to 11 is 4 (60 to 64) rather
        ' than 6, which is where the two weight formulas meet.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Alternative 20 ends factor 7 question 1 at weight 100 and code 4E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Factor 7 question 2 starts again from alternative 1 with the same first-band values:
        ' weights 6, 12, 18, 24 and 30 for codes 1A to 1E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Second band for factor 7 question 2, with weights 36 to 60 in steps of 6.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
        ' Alternative 10, with weight 60 and code 2E, is the last row this procedure inserts for
        ' factor 7 question 2. That block therefore stops halfway up the scale rather than at 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (3.00,7.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        ' Final call. When it returns the Sub ends, and glbSQL still holds this last INSERT text
        ' for any code that reads the variable afterward.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsDynaset, glbPlataforma)
    End Sub


End Module
