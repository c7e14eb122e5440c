' Seeds the AV_Alternativa table with a fixed graded answer scale for evaluation 1. It builds one
' INSERT statement at a time in the shared glbSQL string and passes it to supCreateRecordset,
' along with the company database settings in glbDataBaseEmpresa, glbDatabaseEmpresaODBC and
' glbPlataforma. The rows walk through factor 2 questions 2 and 3, then factor 3 questions 1 and
' 2, and every question gets the same labels, weights and short codes. glbSQL is one variable
' reused for every statement, so each assignment must be followed by its call before the next
' assignment overwrites the text.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao


    ''' <summary>
    ''' Being Private, this procedure can only be called from code inside
    ''' modVersaoTempAposUnificacao. It takes no arguments and returns nothing; its whole effect is
    ''' the ordered series of statements handed to supCreateRecordset. It does not check for
    ''' existing rows, so running it a second time submits the same key combinations again, and
    ''' whether that is rejected depends on the table's constraints. There is no error handling
    ''' here, so an exception from any call stops the remaining inserts, and this procedure does
    ''' nothing to undo the statements already sent.
    ''' </summary>
    Private Sub AV_Alternativa9()
        ' The block starts at alternative 2 of factor 2, question 2. A full question runs from
        ' alternative 1 to 20, as question 3 below shows. For alternatives 1 to 10, nrPeso is 6
        ' times cdAlternativa, so alternative 2 gets 12. dsTraduz is the band digit (cdAlternativa
        ' + 4) \ 5 followed by the letter at position (cdAlternativa - 1) Mod 5 in A to E. For
        ' alternative 2 that is band 1 and letter index 1, which gives 1B. inCorreta is 0 on every
        ' row in this procedure.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        ' Every call passes the same arguments apart from the text now in glbSQL: 0 as the second
        ' argument, the company database and its ODBC setting, the tpRSADODBConexaoAberta
        ' recordset type and the platform value. Whatever the call returns is ignored, since an
        ' INSERT produces no rows that the procedure reads back.
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 5 closes the first band. Weight is 6 × 5 = 30, and (5 - 1) Mod 5 = 4 selects
        ' the fifth letter, so the code is 1E. The label text repeats with only the final letter
        ' changing across the five alternatives of a band.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 6 opens band 2 with a new label. The digit is (6 + 4) \ 5 = 2 and the letter
        ' index wraps to 0, giving 2A. The weight continues the same 6-point step: 6 × 6 = 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 10 is the last one on the 6-point step, weighted 60 with code 2E. From here
        ' on, the weight grows by a smaller amount per alternative.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' From alternative 11 the step drops to 4, so nrPeso = 60 + 4 × (cdAlternativa - 10). For
        ' alternative 11 that is 64. Band 3 and band 4 labels contain two spaces before the
        ' letter. The text is stored exactly as written, so anything that looks rows up by
        ' dsAlternativa must match that spacing.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Example of the upper formula: alternative 14 gives 60 + 4 × 4 = 76, band (14 + 4) \ 5 =
        ' 3, and letter index 13 Mod 5 = 3, which is D. That matches 3D.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 16 opens band 4: (16 + 4) \ 5 = 4, letter A, weight 60 + 4 × 6 = 84. This is
        ' the highest of the four label groups used by the scale.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 20 closes the scale for factor 2, question 2, with the top weight 100 and
        ' code 4E. Weights rise strictly with cdAlternativa, so a higher alternative number always
        ' carries a larger nrPeso within one question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Question 3 of factor 2 restarts at alternative 1, with weight 6 and code 1A, and repeats
        ' all 20 rows. Its labels, weights and codes are identical to question 2; only cdQuestao
        ' differs. The key columns include cdQuestao, so the repeated values belong to a different
        ' question rather than duplicating a row.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Same band 2 entry point as in question 2: alternative 6, weight 36, code 2A. Keeping
        ' every question on the same 20-step scale means a given cdAlternativa has the same weight
        ' wherever it appears.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Band 3 starts again at alternative 11 with weight 64. The double-spaced label is
        ' reproduced exactly as in the previous question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 20 with weight 100 completes question 3 of factor 2. The next statement
        ' moves to a new factor.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' The factor changes to 3 and question numbering restarts at 1. A question is therefore
        ' identified by the pair cdFator and cdQuestao, not by cdQuestao alone. cdAvaliacao stays
        ' 1, and the same 20-alternative scale begins again at weight 6 and code 1A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 6 of factor 3, question 1, follows the same rule as before: 6 × 6 = 36, band
        ' 2, letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' The step change at alternative 11 applies in this factor too. Weights go 64, 68, 72, 76,
        ' 80 for alternatives 11 to 15, which is 4 per step after the 6-per-step run that ended at
        ' 60.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Example: alternative 15 gives band (15 + 4) \ 5 = 3 and letter index 14 Mod 5 = 4, which
        ' is E. Its weight is 60 + 4 × 5 = 80, so the stored code is 3E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Alternative 20 of factor 3, question 1, again ends the question at weight 100 with code
        ' 4E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Factor 3, question 2 starts at alternative 1 with weight 6 and code 1A, using the same
        ' formulas as every earlier question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' Band 2 begins at alternative 6, weight 36, code 2A, as in all the earlier questions.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
        ' The last statement in the procedure inserts alternative 8 of factor 3, question 2:
        ' weight 6 × 8 = 48, band (8 + 4) \ 5 = 2, letter index 7 Mod 5 = 2, which is C, giving
        ' 2C. The procedure ends after this call and performs no other work.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, CInt(0), glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRSADODBConexaoAberta, glbPlataforma)
    End Sub

End Module
