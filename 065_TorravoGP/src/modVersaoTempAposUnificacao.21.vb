' Writes a fixed answer scale into AV_Alternativa through a long run of literal INSERT statements,
' one per alternative, all with cdAvaliacao 2. Each statement is first stored in the shared glbSQL
' global and then passed to supCreateRecordset along with the company database globals, the
' snpDireto recordset kind and glbPlataforma, so each call must come after its own assignment. The
' rows form twenty-step scales keyed by cdFator, cdQuestao and cdAlternativa. Each scale has four
' bands of five labels lettered A to E, weights rise from 6 to 100, and inCorreta is 0 on every
' row. The last row written is alternative 8 of cdQuestao 3 under cdFator 6.
Imports System.Reflection
Imports GP.Comum.modComum
Imports GP.Dao
Imports GP.DAO.modDAO
Imports GP.Dominio.modDominio
Imports GP.Extensoes.modExtensoes
Imports GP.Global.modComum
Imports GP.Toast
Imports GP.Extensoes
Imports SULibrary.modSULIB
Imports SULibrary.modSULIBCriar
Imports SULibrary.modSUSQL

Partial Public Module modVersaoTempAposUnificacao

#Region "2017.2.31"

    ''' <summary>
    ''' Private, so only code in modVersaoTempAposUnificacao, including its other partial files, can
    ''' call it. It takes no arguments and returns nothing, so a caller gets no signal of whether
    ''' any row was written. Every call reads the glb database and platform globals as they stand at
    ''' that moment, so those globals must already be set before the method runs.
    ''' </summary>
    Private Sub AV_Alternativa4()

        '=========================================================================
        'SC: 1.4
        '=========================================================================
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        ' The If Not test has an empty body, so a False return from supCreateRecordset changes
        ' nothing here. The next assignment overwrites glbSQL and execution carries on regardless.
        ' The 0 argument and TipoRecordset.snpDireto are passed unchanged to every call in this
        ' method.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' In the Insuficiente band the weight steps by 6 per alternative, so nrPeso is 6 times
        ' cdAlternativa. Here that gives 6 × 3 = 18, and the band runs 6, 12, 18, 24, 30 for
        ' alternatives 1 to 5.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        ' glbSQL is a single module-wide value reused by every step, so each call must follow its
        ' own assignment directly. If the assignments were grouped before the calls, every call
        ' would see only the last statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' dsTraduz pairs a band number with a letter. The band is cdAlternativa divided by 5 and
        ' rounded up, and the letter counts A to E within the band. Alternative 4 gives band
        ' ceil(4/5) = 1 and letter index (4 − 1) mod 5 = 3, which is D, so the code is '1D'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 5 closes the first band at weight 30. The next row opens band 2 at 36, so
        ' the 6-point step carries across the band boundary unchanged.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' The 'Atinge parcialmente o esperado' band keeps the factor of 6: alternative 6 weighs 6
        ' × 6 = 36. Its code is '2A' because ceil(6/5) = 2 and (6 − 1) mod 5 = 0 selects A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 7: 6 × 7 = 42, band ceil(7/5) = 2, letter index (7 − 1) mod 5 = 1,
        ' which is B, giving '2B'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 8: 6 × 8 = 48, band 2, letter index (8 − 1) mod 5 = 2, which is C,
        ' so the label ends in C and the code is '2C'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Weight 54 sits one 6-point step below the band's top value of 60, and the code is '2D'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 10 is the last row weighted at 6 per step. It ends the second band at 60,
        ' and from alternative 11 on the step shrinks to 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' From here the weight follows 4 × cdAlternativa + 20 instead of 6 × cdAlternativa.
        ' Alternative 11 gives 44 + 20 = 64 rather than 66, so bands 3 and 4 cover 64 to 100 in
        ' steps of 4. In this band and the next, the label has two spaces before its letter and is
        ' stored exactly as written. Any lookup by dsAlternativa text must match that spacing.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 13: 4 × 13 + 20 = 72, band ceil(13/5) = 3, letter index (13 − 1)
        ' mod 5 = 2, which is C, so dsTraduz is '3C'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Weight 76 is four below alternative 15's 80. Between neighbouring rows anywhere in bands
        ' 3 and 4, the difference is 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 15 ends band 3 at weight 80. Band 4 then continues the same 4-point step
        ' from 84.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' The 'Acima do esperado' band uses the same 4-step formula: alternative 16 gives 4 × 16 +
        ' 20 = 84 and the code '4A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 17: 4 × 17 + 20 = 88, band ceil(17/5) = 4, letter index (17 − 1)
        ' mod 5 = 1, which is B, giving '4B'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 19: 4 × 19 + 20 = 96, letter index 18 mod 5 = 3, which is D, so
        ' the code is '4D'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 20 is the top of the scale, with nrPeso 100 and dsTraduz '4E'. 100 is the
        ' largest weight any row in this method writes. This closes the rows for cdFator 5,
        ' cdQuestao 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,5.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        '=========================================================================
        'SC: 1.5
        '=========================================================================
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        ' This call writes the first SC 1.5 row. That block switches cdFator to 6 and restarts at
        ' cdQuestao 1, cdAlternativa 1, repeating the labels, weights and dsTraduz codes of the
        ' previous scale. Only the key columns differ, so any change to the scale has to be
        ' repeated in every block.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 2 here repeats weight 12 and code '1B'. Only the cdFator and cdQuestao
        ' values tell this row apart from the matching row written under cdFator 5.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Weight 6 × 3 = 18 and code '1C', the same values as the third alternative in every other
        ' scale in this method.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        ' Nothing in the method checks for existing rows before inserting. Running it a second
        ' time sends the same INSERT texts again, and what happens then depends on the
        ' AV_Alternativa table, not on this code.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 5 again ends band 1 at 30. Within each question the rows are written in
        ' ascending cdAlternativa order, so weights never decrease from one insert to the next
        ' inside a question.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 7: 6 × 7 = 42, band 2, letter B, giving '2B'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 10 gives 6 × 10 = 60 and '2E'. It is the last row on the 6-point step for
        ' cdFator 6, cdQuestao 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 11 drops to the 4-point step again: 4 × 11 + 20 = 64, with dsTraduz '3A' and
        ' the double-spaced 'Atinge o esperado  A' label.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 14: 4 × 14 + 20 = 76, band ceil(14/5) = 3, letter index (14 − 1)
        ' mod 5 = 3, which is D, giving '3D'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Band 4 starts at 84 for this question too, four above the 80 that ended band 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 18: 4 × 18 + 20 = 92, band ceil(18/5) = 4, letter index (18 − 1)
        ' mod 5 = 2, which is C, so the code is '4C' under the 'Acima do esperado  C' label.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 20 closes the scale for question 1 at weight 100 and '4E'. The next insert
        ' resets cdAlternativa to 1 and raises cdQuestao to 2.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' cdQuestao 2 under cdFator 6 gets the same twenty rows again, starting at weight 6 and
        ' '1A'. Only cdQuestao changes between this block and the one before it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Weight 6 × 4 = 24 and code '1D', unchanged from the other scales.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Band 2 opens again at 6 × 6 = 36 with '2A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 9: 6 × 9 = 54, band ceil(9/5) = 2, letter index (9 − 1) mod 5 = 3,
        ' which is D, giving '2D'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' The switch to the 4-point step repeats here: 4 × 11 + 20 = 64 and '3A'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Trace for alternative 15: 4 × 15 + 20 = 80, band 3, letter index 14 mod 5 = 4, which is
        ' E, giving '3E'.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Band 4 opens at 84 with '4A', as in every full scale this method writes.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Alternative 20 ends question 2 at 100 and '4E'. The following insert moves to cdQuestao
        ' 3 and restarts cdAlternativa at 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' cdQuestao 3 starts again from weight 6 and '1A'. Unlike questions 1 and 2, this method
        ' writes only alternatives 1 to 8 for it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Weight 24 and '1D', following the same 6 × cdAlternativa rule.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' Band 2 begins at 36 with '2A'. The 4-step formula is never reached for this question,
        ' because its rows stop at alternative 8.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

        ' This is the last statement the method builds: alternative 8 gives 6 × 8 = 48 and '2C'.
        ' glbSQL still holds this INSERT text after End Sub, because nothing here clears it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,6.00,3.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
        ' The result of this last call is ignored like all the others, so the method ends the same
        ' way whether or not it succeeds.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDireto, glbPlataforma) Then

        End If

    End Sub
#End Region
End Module
