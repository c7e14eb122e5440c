' Seeds the AV_Alternativa table with a fixed grading scale of answer alternatives for evaluation
' 1, one row per alternative. Each row is built as an INSERT string in the shared glbSQL variable
' and handed at once to supCreateRecordset, together with the company database handles, the
' dynaset recordset type and glbPlataforma. The routine's 67 rows cover factor 3 question 2 from
' alternative 9 to 20, factor 3 question 3 and factor 4 question 1 in full, and factor 5 question
' 1 up to alternative 15. Alternative n falls in band (n-1)\5+1 and takes the letter at position
' (n-1) Mod 5 of A to E. Its weight is 6n up to n=10 and 4n+20 from n=11, so alternative 20 scores
' 100.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Runs the 67 inserts strictly in sequence, with no branching and no input. Each assignment
    ''' must stay directly before its call, because glbSQL is overwritten by the next assignment; a
    ''' call moved away from its own assignment would send a different row. Nothing here checks for
    ''' rows already present, so running the Sub twice submits every row twice, and how that is
    ''' handled depends on the table, not on this code.
    ''' </summary>
    Private Sub AV_Alternativa10()
        ' The column list fixes how VALUES are read. cdAvaliacao, cdFator, cdQuestao and
        ' cdAlternativa address the row, dsAlternativa is the label, nrPeso the weight, inCorreta
        ' a flag set to 0.00 in every row shown, and dsTraduz the short band code. This first row
        ' is factor 3, question 2, alternative 9: band (9-1)\5+1 = 2, letter position 8 Mod 5 = 3
        ' (D), giving '2D', and weight 6 × 9 = 54.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Alternative 10 closes band 2 at letter E. It is the last row on the six-per-step weight
        ' rule, 6 × 10 = 60, which is why the next row rises by only 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' From alternative 11 the weight rule becomes 4n+20: here 4 × 11 + 20 = 64, four above the
        ' 60 of alternative 10. Band 3 begins, so the code restarts at letter A as '3A' and the
        ' label switches to the band-3 wording. The label text is written into the table exactly
        ' as it stands in the string.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Check for a band-3 row: alternative 14 gives band (14-1)\5+1 = 3 and letter position 13
        ' Mod 5 = 3 (D), so '3D', with weight 4 × 14 + 20 = 76, matching the literal values.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Band 4 starts at alternative 16 with code '4A' and weight 4 × 16 + 20 = 84. The label
        ' wording changes again for this band, while the weight keeps rising by 4 per alternative.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Alternative 20 is the top of the scale for this question: code '4E' and weight 4 × 20 +
        ' 20 = 100. No row for factor 3 question 2 goes past 20, and the next statement moves to
        ' question 3 and restarts at alternative 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Factor 3, question 3 begins a full set of 20 alternatives with the same labels, codes
        ' and weights as question 2, so the two questions score alike and differ only in
        ' cdQuestao. Alternative 1 is band 1, letter A, with weight 6 × 1 = 6, the lowest weight
        ' written here.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Band 1 spans alternatives 1 to 5 with weights 6, 12, 18, 24 and 30. Alternative 5 is
        ' '1E' at 6 × 5 = 30, and the next row opens band 2 at 36.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Band 2 runs from alternative 6 to 10 and keeps the 6n weight, from 6 × 6 = 36 here up to
        ' 60 at alternative 10. Weights across bands 1 and 2 are therefore evenly spaced, six
        ' apart.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' The rule switches at the same point as in question 2: alternative 11 gets 64, so between
        ' alternatives 10 and 11 the weight step shrinks from 6 to 4. Every row is written out
        ' literally rather than derived, so a change to one question's scale must be repeated in
        ' each other block if the questions are to stay comparable.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Last row of factor 3 question 3, again with code '4E' and weight 4 × 20 + 20 = 100,
        ' closing the second full scale.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,3.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Factor 4 has one question here, question 1, with the complete 20-row scale. cdFator
        ' changes and cdQuestao goes back to 1, so these rows differ from factor 3's only in that
        ' pair of key values, not in any label, code or weight.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Band 3 for factor 4 question 1: alternative 11, weight 64, code '3A'. The figures equal
        ' those in the factor 3 blocks, so in every row here the weight depends only on
        ' cdAlternativa.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Factor 4 question 1 ends at alternative 20 with weight 100 and code '4E'; the next
        ' statement changes cdFator to 5.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,4.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Factor 5 question 1 starts with the same band-1 row, weight 6 and code '1A'. Unlike the
        ' two full blocks before it, this routine writes this question only up to alternative 15,
        ' so a run of it alone leaves the question with bands 1 to 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Band 3 opens for factor 5 at alternative 11 with weight 64 and code '3A'. Rows 11 to 15
        ' follow the 4n+20 rule, reaching 80.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

        ' Final statement: factor 5 question 1, alternative 15, code '3E' with weight 4 × 15 + 20
        ' = 80. After the Sub returns, glbSQL still holds this INSERT text, so later code that
        ' reads glbSQL sees this statement until it assigns its own.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,5.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tSR_Dynaset, glbPlataforma)

    End Sub

End Module
