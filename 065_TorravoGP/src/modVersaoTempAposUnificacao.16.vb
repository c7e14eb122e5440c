' Fills the AV_Questao table with a fixed catalogue of 67 evaluation questions by running one
' INSERT statement after another against the company database. Each statement is assigned to the
' shared glbSQL variable and then passed straight to supCreateRecordset, together with the company
' database handles, glbPlataforma and TipoRecordset.SomenteExecucao. Rows are grouped by
' cdAvaliacao and, within that, by cdFator and cdQuestao, and are written in the evaluation order
' 2, 4, 5, 6, 1, 3. No step reads data back, and the result of one call never changes which
' statements run after it.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' The method is Private, so it can be called only from inside modVersaoTempAposUnificacao. It
    ''' takes no parameters and returns nothing; its only inputs are the module-level globals it
    ''' passes on. Nothing here checks whether a row with the same keys already exists before
    ''' inserting. A second run will either add duplicate rows or be refused, depending on the
    ''' constraints defined on AV_Questao, which this code never consults.
    ''' </summary>
    Private Sub AV_Questao1()
        ' The 15 columns and the 15 values are matched by position, so the two lists must stay in
        ' step whenever one of them changes. Here (2.00, 1.00, 1.00) fills cdAvaliacao, cdFator
        ' and cdQuestao. The text fills dsQuestao. The three alternative counts are 0, nrTpQuestao
        ' is 11, dsObsCaption is a single space, nrGabarito is 0, nrPeso is 4, nrSequencia is 1,
        ' and the last three flag columns are 0. Numbers are written with a period as the decimal
        ' separator inside the SQL text, so the local culture settings do not affect them.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,1.00,1.00,'Avalie quanto a realização das atividades de forma completa, precisa e criteriosa.',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        ' The Boolean result is tested with Not, but the If body is empty, so true and false lead
        ' to the same next statement. No Try block or error handler appears in this method. If an
        ' exception escapes supCreateRecordset, the method stops there and none of the later
        ' INSERTs runs. All 67 calls pass the same arguments after glbSQL: 0, the company database
        ' and its ODBC handle, TipoRecordset.SomenteExecucao and glbPlataforma.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' nrSequencia equals cdQuestao in every row of this method, so question 2 of factor 1 also
        ' gets sequence 2. A new question should keep the two in step to follow the same pattern.
        ' Within a factor, every row shares one nrPeso, here 4 for both questions of factor 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,1.00,2.00,'Avalie quanto ao cumprimento das metas estabelecidas.',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        ' Re-assigning glbSQL before each call means glbSQL holds only the current statement while
        ' supCreateRecordset runs. The previous statement's text is lost once the next assignment
        ' happens.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' cdFator moves to 2, and cdQuestao and nrSequencia restart at 1. Question numbers are
        ' therefore unique only inside one (cdAvaliacao, cdFator) pair: (2,1,1) and (2,2,1) are
        ' different rows.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,2.00,1.00,'Avalie quanto ao cumprimento das normas e regulamentos que regem a atividade e local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This is the second of three questions under evaluation 2, factor 2. All three carry
        ' weight 4, the same as factor 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,2.00,2.00,'Avalie quanto ao cumprimento dos deveres funcionais.',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This row closes factor 2 of evaluation 2 with cdQuestao 3 and nrSequencia 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,2.00,3.00,'Avalie quanto a subordinação e aceitação à hierarquia estabelecida.',0.00,0.00,0.00,11.00,' ',0.00,4.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The weight drops from 4 to 3 for factor 3. Worked total for evaluation 2, counting each
        ' row's nrPeso: 2×4 + 3×4 + 3×3 + 1×2 + 2×2 + 3×2 + 3×2 = 47.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,3.00,1.00,'Avalie quanto ao empenho na execução das tarefas sob sua responsabilidade.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Second question of factor 3, again with weight 3. The same text appears word for word
        ' under evaluation 1, factor 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,3.00,2.00,'Avalie quanto a busca de conhecimentos e habilidade para superar obstáculos.',0.00,0.00,0.00,11.00,' ',0.00,3.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Third question of factor 3 under evaluation 2. Evaluation 3 carries only question 1 of
        ' this factor, further down.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,3.00,3.00,'Avalie quanto ao comprometimento com os objetivos e metas a serem alcançadas.',0.00,0.00,0.00,11.00,' ',0.00,3.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The text keeps two spaces after "trabalho," exactly as written, because the literal is
        ' sent unchanged. Evaluations 1 and 3 insert the identical string, spacing included.
        ' Factor 4 has a single question of weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,4.00,1.00,'Avalie quanto a cooperação espontânea para com os colegas de trabalho,  face aos objetivos da unidade ou equipe como um todo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 5 opens with weight 2. From here to the end of evaluation 2, every factor uses
        ' weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,5.00,1.00,'Avalie quanto a capacidade e ações no sentido de inovar, criar e apresentar sugestões para o aprimoramento do trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This text is shorter than the one stored for the same factor and question under
        ' evaluation 1, which adds a closing clause. Code that compares dsQuestao across
        ' evaluations will see them as different.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,5.00,2.00,'Avalie quanto a capacidade de decidir adequadamente nas situações do dia a dia e nas situações inusitadas.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 6 of evaluation 2 holds three questions. Evaluation 1 inserts only question 1 of
        ' this factor, which is why evaluation 1 ends up with 15 rows against 17 here.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,6.00,1.00,'Avalie o comportamento e atitudes em relação a seus pares, superiores hierárquicos e ao público externo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Second question of factor 6. It exists only under evaluation 2 in this method.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,6.00,2.00,'Avalie a habilidade de resolução de situações conflitantes.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Third question of factor 6, again only under evaluation 2, with nrSequencia 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,6.00,3.00,'Avalie a habilidade de obter a aceitação ou a cooperação de terceiros.',0.00,0.00,0.00,11.00,' ',0.00,2.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 7 holds three questions, all with weight 2. They are repeated word for word under
        ' evaluation 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,7.00,1.00,'Avalie quanto ao comparecimento e permanência no local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Middle question of factor 7, with sequence 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,7.00,2.00,'Avalie quanto ao cumprimento do horário de expediente.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This is the last row of evaluation 2, which reaches 17 rows in total: factors 1 to 7
        ' contribute 2, 3, 3, 1, 2, 3 and 3 questions.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (2.00,7.00,3.00,'Avalie quanto ao cumprimento dos prazos estabelecidos para entrega ou conclusão dos trabalhos.',0.00,0.00,0.00,11.00,' ',0.00,2.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Evaluation 4 starts here. Each of its nine factors has exactly one question, so
        ' cdQuestao and nrSequencia are 1 on all nine rows and only cdFator changes from row to
        ' row.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,1.00,1.00,'Avalie a participação do professor nas discussões, elaboração e execução do Projeto Político Pedagógico desenvolvido pela escola, contribuindo na melhoria da qualidade do ensino na Rede Municipal.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The weights in evaluation 4, factor by factor, are 2, 1, 2, 1, 2, 1, 1, 2, 3, which sum
        ' to 15. This row gives factor 2 a weight of 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,2.00,1.00,'O professor deve conhecer normas e regulamentos contidos no Projeto Político Pedagógico da escola, utilizando-os para o bom desenvolvimento do trabalho escolar levando em consideração a participação efetiva dos educandos enquanto sujeitos autônomos.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' dsQuestao is placed directly inside single quotes in the SQL text. A text that contains
        ' an apostrophe must have it doubled (''), or the literal ends early and the statement
        ' fails. None of the shown texts contains one.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,3.00,1.00,'Todo o professor deve conhecer e dominar os conteúdos curriculares contidos no Projeto Político Pedagógico que norteiam o trabalho e ações cotidianas em sala de aula, com qualidade.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 4 of evaluation 4 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,4.00,1.00,'Avalie o professor definindo o seu grau de interesse e cooperação efetiva no trabalho, com a comunidade escolar.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Hyphens, slashes and spaced dashes inside the text are ordinary characters within the
        ' quoted literal and need no escaping.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,5.00,1.00,'Avalie o professor quanto ao relacionamento humano professor - aluno, professor - professor, professor - pai, professor - equipe pedagógica/administrativa, tendo como pressuposto o Projeto Político Pedagógico da escola.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 6 of evaluation 4 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,6.00,1.00,'Avalie a capacidade do professor em inovar as atividades, apresentar sugestões e decidir em diferentes situações encontradas no contexto escolar e ou sala de aula.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 7 of evaluation 4 has weight 1, the last of that weight in this block.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,7.00,1.00,'Avalie o professor em suas atividades, seu esforço na aquisição de novos conhecimentos para o aperfeiçoamento do trabalho e crescimento profissional desenvolvido em sala de aula.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 8 of evaluation 4 returns to weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,8.00,1.00,'Avalie o professor quanto ao cumprimento de sua função, cumprimento dos prazos determinados na entrega de documentos, planejamentos e momentos para a sistematização do trabalho pedagógico.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This last row of evaluation 4 carries its highest weight, 3, on factor 9. It completes
        ' the total of 15.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (4.00,9.00,1.00,'Avalie o professor quanto ao domínio e aplicabilidade do Projeto Político Pedagógico, bem como, da Proposta Curricular adotada pela Rede Municipal de Ensino, desenvolvendo trabalho coletivo e com qualidade.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Evaluation 5 follows the same nine-factor, one-question layout as evaluation 4. Its
        ' weights are 2, 2, 1, 1, 2, 1, 1, 3, 2, which also sum to 15, but the weight 3 sits on
        ' factor 8 rather than factor 9.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,1.00,1.00,'Avalie quanto ao gerenciamento, acompanhamento, execução, avaliação e realimentação do PPP, com a comunidade escolar (pais, alunos e servidores) e SEMED.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 2 of evaluation 5 has weight 2, where evaluation 4 used 1 for factor 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,2.00,1.00,'Avalie mediante o processo de gestão, planejamento e integração visando a participação da comunidade escolar e SEMED, nas atividades desenvolvidas pela escola.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The doubled spaces around "propostas" and before the comma are stored exactly as typed,
        ' since no trimming is applied to the literal.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,3.00,1.00,'O Diretor Escolar conhece diferentes  propostas de gestão escolar , deve dominar e aplicar a proposta  adotada pela Rede Municipal de Ensino.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 4 of evaluation 5 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,4.00,1.00,'Avalie a capacidade de obter espontaneamente o interesse e a colaboração da comunidade escolar, bem como, a capacidade na articulação e motivação do trabalho com o objetivo de atingir metas, visando a qualidade do processo ensino-aprendizagem.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This text has no closing period, unlike most rows. Because texts are stored verbatim,
        ' such small differences remain in the table.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,5.00,1.00,'Avalie quanto ao relacionamento com a Comunidade Escolar  e Semed',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 6 of evaluation 5 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,6.00,1.00,'Avalie quanto a apresentação de idéias inovadoras para o desenvolvimento do trabalho, integrado com a comunidade escolar e Semed.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The double space before "a função" is kept as typed. This factor has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,7.00,1.00,'Avalie no que se refere a constante atualização nas diversas áreas do conhecimento bem como temas relacionados  a função.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 8 carries the only weight of 3 in evaluation 5.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,8.00,1.00,'Avalie quanto a competência profissional, capacidade de  administrar, mobilizar, acompanhar, avaliar  e redimensionar a prática administrativo/pedagógica.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This is the last row of evaluation 5, with weight 2, bringing the block to nine rows.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (5.00,9.00,1.00,'O Diretor Escolar no desenvolvimento de sua função, prioriza de forma ética e democrática momentos para a sistematização do trabalho burocrático, cumprindo prazos, normas e regulamentos.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Evaluation 6 again has nine single-question factors. Its weights, 2, 1, 2, 1, 2, 1, 1,
        ' 2, 3, match evaluation 4 factor by factor and also sum to 15.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,1.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto ao conhecimento teórico-prático, sua capacidade de subsidiar, acompanhar, orientar, realimentar e avaliar práticas de ensino e a implementação do Projeto Político Pedagógico.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 2 of evaluation 6 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,2.00,1.00,'O Coordenador deve conhecer leis, normas e regulamentos contidos também no Projeto Político Pedagógico, bem como sua aplicabilidade nas diferentes situações do cotidiano escolar.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 3 of evaluation 6 has weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,3.00,1.00,'Todo Coordenador Pedagógico Escolar deve conhecer além da Proposta adotada pela Rede Municipal, o PPP da unidade escolar e demais correntes filosóficas educacionais, que direcionem para uma prática efetiva.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The parentheses and the spaces next to them are part of the stored text.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,4.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto à cooperação efetiva no trabalho pedagógico desenvolvido com a comunidade escolar( pais , alunos e servidores).',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' The colon and the slash in the text are plain characters inside the literal.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,5.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto ao relacionamento humano: Coordenador/Comunidade Escolar (pais, alunos e servidores ) e Semed.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 6 of evaluation 6 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,6.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto à apresentação de idéias criativas e inovadoras para o desenvolvimento do trabalho pedagógico.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 7 of evaluation 6 has weight 1.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,7.00,1.00,'Avalie o Coordenador Pedagógico escolar no que se refere a sua constante atualização nas diversas áreas do conhecimento, bem como temas relacionados à função.',0.00,0.00,0.00,11.00,' ',0.00,1.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 8 of evaluation 6 has weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,8.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto a organização de sua jornada de trabalho, ao assessoramento pedagógico, prevendo momentos para sistematização do trabalho burocrático e cumprimento de prazos.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This last row of evaluation 6 has weight 3 on factor 9, the same position as in
        ' evaluation 4.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (6.00,9.00,1.00,'Avalie o Coordenador Pedagógico Escolar quanto à competência profissional, capacidade de avaliar, acompanhar e assessorar em Sala de aula, Hora-atividade, Informática Educacional, Biblioteca, Projetos e Programas.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Evaluation 1 is written only after evaluations 2, 4, 5 and 6. Rows go in the order of
        ' the statements, not sorted by key. Its factor 1, question 1 text differs from the one
        ' under evaluation 2, while its weight, 4, is the same.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,1.00,1.00,'Avalie quanto a qualidade das tarefas concluídas,  considerando a apresentação do trabalho de forma completa, isento de erros ou imperfeições.',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This text and weight repeat the evaluation 2 row for factor 1, question 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,1.00,2.00,'Avalie quanto ao cumprimento das metas estabelecidas.',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 2 of evaluation 1 opens with weight 4, as in evaluation 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,2.00,1.00,'Avalie quanto ao cumprimento das normas e regulamentos que regem a atividade e local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This matches the evaluation 2 text for factor 2, question 2, except that the final
        ' period is missing.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,2.00,2.00,'Avalie quanto ao cumprimento dos deveres funcionais',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Third question of factor 2, with sequence 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,2.00,3.00,'Avalie quanto a subordinação e aceitação à hierarquia estabelecida.',0.00,0.00,0.00,11.00,' ',0.00,4.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 3 of evaluation 1 uses weight 3 across its three questions.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,3.00,1.00,'Avalie quanto ao empenho na execução das tarefas sob sua responsabilidade.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Second question of factor 3, with sequence 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,3.00,2.00,'Avalie quanto a busca de conhecimentos e habilidade para superar obstáculos.',0.00,0.00,0.00,11.00,' ',0.00,3.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Third question of factor 3, with sequence 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,3.00,3.00,'Avalie quanto ao comprometimento com os objetivos e metas a serem alcançadas.',0.00,0.00,0.00,11.00,' ',0.00,3.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 4 has one question of weight 2, text identical to evaluation 2 including the
        ' double space.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,4.00,1.00,'Avalie quanto a cooperação espontânea para com os colegas de trabalho,  face aos objetivos da unidade ou equipe como um todo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 5 opens with weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,5.00,1.00,'Avalie quanto a capacidade e ações no sentido de inovar, criar e apresentar sugestões para o aprimoramento do trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This version adds the clause about the duties of the position to the evaluation 2 text
        ' for the same factor and question.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,5.00,2.00,'Avalie quanto a capacidade de decidir adequadamente nas situações do dia a dia e nas situações inusitadas no âmbito das atribuições do cargo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 6 of evaluation 1 has only this question. Worked total for evaluation 1: 2×4 +
        ' 3×4 + 3×3 + 1×2 + 2×2 + 1×2 + 3×2 = 43.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,6.00,1.00,'Avalie o comportamento e atitudes em relação a seus pares, superiores hierárquicos e ao público externo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 7 of evaluation 1 holds three questions, all with weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,7.00,1.00,'Avalie quanto ao comparecimento e permanência no local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Second question of factor 7, with sequence 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,7.00,2.00,'Avalie quanto ao cumprimento do horário de expediente.',0.00,0.00,0.00,11.00,' ',0.00,2.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This is the last row of evaluation 1, which totals 15 rows.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (1.00,7.00,3.00,'Avalie quanto ao cumprimento dos prazos estabelecidos para entrega ou conclusão dos trabalhos.',0.00,0.00,0.00,11.00,' ',0.00,2.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Evaluation 3 is the final group, with 8 rows: factor 1 has two questions, factor 2 has
        ' three, and factors 3, 4 and 5 have one each. It has no factor 6 or 7. This text matches
        ' the evaluation 1 row for factor 1 except for the missing final period.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,1.00,1.00,'Avalie quanto a qualidade das tarefas concluídas,  considerando a apresentação do trabalho de forma completa, isento de erros ou imperfeições',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Second question of factor 1, with weight 4.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,1.00,2.00,'Avalie quanto ao cumprimento das metas estabelecidas.',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 2 of evaluation 3 opens with weight 4.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,2.00,1.00,'Avalie quanto ao cumprimento das normas e regulamentos que regem a atividade e local de trabalho.',0.00,0.00,0.00,11.00,' ',0.00,4.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This text again omits the final period, as in the evaluation 1 counterpart.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,2.00,2.00,'Avalie quanto ao cumprimento dos deveres funcionais',0.00,0.00,0.00,11.00,' ',0.00,4.00,2.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Third question of factor 2, with sequence 3.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,2.00,3.00,'Avalie quanto a subordinação e aceitação à hierarquia estabelecida.',0.00,0.00,0.00,11.00,' ',0.00,4.00,3.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 3 of evaluation 3 has only question 1, where evaluations 1 and 2 have three.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,3.00,1.00,'Avalie quanto ao empenho na execução das tarefas sob sua responsabilidade.',0.00,0.00,0.00,11.00,' ',0.00,3.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' Factor 4 has one question with weight 2.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,4.00,1.00,'Avalie quanto a cooperação espontânea para com os colegas de trabalho,  face aos objetivos da unidade ou equipe como um todo.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
        ' This is the 67th and last INSERT. Evaluation 3's weights add up to 2×4 + 3×4 + 3 + 2 + 2
        ' = 27.
        glbSQL = "INSERT INTO AV_Questao(cdAvaliacao,cdFator,cdQuestao,dsQuestao,nrTotalAlternativas,nrQtAlternativasOk,nrMaxAltAssinaladas,nrTpQuestao,dsObsCaption,nrGabarito,nrPeso,nrSequencia,InObsObrigatoria,inAcertoParcial,inCemPercetObrig) VALUES (3.00,5.00,1.00,'Avalie quanto a capacidade e ações no sentido de inovar, criar e apresentar sugestões para o aprimoramento do trabalho.',0.00,0.00,0.00,11.00,' ',0.00,2.00,1.00,0.00,0.00,0.00)"
        ' After this call returns, glbSQL still holds this final INSERT text, and any code that
        ' reads glbSQL afterwards will see it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteExecucao, glbPlataforma) Then
        End If
    End Sub

End Module
