' Seeds rows of the AV_Alternativa table with answer alternatives for evaluation questions. Each
' INSERT statement is built as a literal in the shared glbSQL variable and then handed to
' supCreateRecordset, together with the company database handles, a recordset type and
' glbPlataforma. Every row is keyed by evaluation, factor, question and alternative codes, and
' carries a description, a weight in nrPeso, an inCorreta flag and a short label in dsTraduz.
' Statements run strictly in the order written, and each assignment is followed at once by its
' call, so glbSQL always holds the statement being sent. The data covers a five-level descriptive
' scale for evaluation 6 and a twenty-step graded scale that evaluation 1 repeats for each
' question.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

  ''' <summary>
  ''' Takes no arguments and returns nothing, and every value is a literal, so changing the data
  ''' means editing the SQL text itself. No existence check comes before the inserts, so calling
  ''' this routine a second time issues the same key combinations again, and the outcome then
  ''' depends on the AV_Alternativa table's own keys. Nothing here checks a result or catches an
  ''' error. If a call raises an exception, the remaining statements are not sent, while the earlier
  ''' ones have already gone to the database.
  ''' </summary>
  Private Sub AV_Alternativa8()
    ' The four leading values are the composite key in column order: evaluation 6, factor 8,
    ' question 1, alternative 5. This row is the top level of that question, with weight 100.00
    ' and label 'E', which matches the E = 100 pattern used for factor 9 below. Numbers are
    ' written as unquoted SQL literals with two decimals. Text is embedded directly between single
    ' quotes, so any apostrophe added to a description must be doubled ('') or the statement will
    ' not parse.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,8.00,1.00,5.00,'Coordena, organiza e administra  cronogramas de atividades pedagógicas, tendo maior disponibilidade para execução de sua função, cumprindo com datas e prazos. Participa de eventos, reuniões e cursos. Articula a prática pedagógica interagindo diretamente com a comunidade escolar.  ',100.00,0.00,'E')"
    ' glbSQL is read at call time, which is why each assignment must come immediately before its
    ' call. Moving an assignment after its call would send the previous statement a second time
    ' and skip this one. The other arguments are the same on every call in this routine: 0, the
    ' company database and its ODBC handle, TipoRecordset.TR_SOMENTE_LEITURA and glbPlataforma.
    ' Targeting a different database therefore means editing every call line.
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Evaluation 6, factor 9, question 1 gets five alternatives, coded 1 to 5 and labelled A to E.
    ' Their weights rise unevenly: 15, 30, 50, 80, 100. The gaps are 15, 20, 30 and 20, so the
    ' weight is not a fixed multiple of the code; for example, alternative 3 ('C') carries 50.00,
    ' not 45 or 60. inCorreta is 0.00 here, as it is for every row in this routine.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,9.00,1.00,1.00,'Não acompanha e nem assessora a prática docente.',15.00,0.00,'A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,9.00,1.00,2.00,'Apresenta limitações em acompanhar e assessorar a prática docente, desconhecendo trabalhos desenvolvidos no processo ensino-aprendizagem. ',30.00,0.00,'B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,9.00,1.00,3.00,'Acompanha e conhece o  trabalho desenvolvido no processo ensino-aprendizagem, apresentando limitações em assessorar a prática docente.',50.00,0.00,'C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Alternative 4 ('D') weighs 80.00, so the last step up to 'E' at 100.00 is 20 points, smaller
    ' than the 30-point step from 'C' to 'D'.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,9.00,1.00,4.00,'Acompanha e assessora o processo ensino-aprendizagem em nível teórico-prático, planejando, executando e avaliando em conformidade com a proposta pedagógica adotada pela Rede Municipal de Ensino.',80.00,0.00,'D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' The doubled spaces inside this description, as in 'e  executando' and 'Avalia  e', and the
    ' space before the closing quote, are part of the literal and are stored exactly as written.
    ' Code that compares descriptions by text would have to match them. Trimming them here would
    ' change the stored value.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,9.00,1.00,5.00,'Acompanha e assessora deixando evidente o desenvolvimento do processo ensino-aprendizagem em nível teórico-prático, planejando e  executando um trabalho articulado dentro da unidade escolar. Avalia  e redimensiona a sua prática de acordo com o PPP da escola e a proposta pedagógica adotada pela Rede Municipal de Ensino. ',100.00,0.00,'E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Evaluation 1 uses a 20-alternative scale per question, laid out as four bands of five: codes
    ' 1-5 are 'Insuficiente' (1A-1E), 6-10 'Atinge parcialmente o esperado' (2A-2E), 11-15 'Atinge
    ' o esperado' (3A-3E) and 16-20 'Acima do esperado' (4A-4E). The label is the band number
    ' ceiling(code/5) followed by the letter A + (code - 1) mod 5. For code 13, ceiling(13/5) = 3
    ' and (13 - 1) mod 5 = 2, which gives C, so the label is '3C', as in the rows below.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' For codes 1 to 10 the weights step by 6, so weight = 6 × code: code 6 gets 36.00 and code 10
    ' gets 60.00. The first two bands therefore span 6-30 and 36-60 with an even 6-point spacing,
    ' including the step from 30 (1E) to 36 (2A).
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' From code 11 the step drops to 4, giving weight = 60 + 4 × (code - 10): code 11 gives 64.00,
    ' code 15 gives 80.00 and code 20 gives 100.00. The gap from 2E (60) to 3A (64) is therefore
    ' 4, not 6, and the top two bands fit into 64-100. The band names in bands 3 and 4 have two
    ' spaces before the letter, unlike bands 1 and 2, and those spaces are stored as written.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Band 4 keeps the 4-point step: codes 16 to 20 weigh 84, 88, 92, 96 and 100. Each letter in
    ' this band adds exactly 4, the same spacing as band 3.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Code 20 closes factor 1, question 1 with weight 100.00 and label '4E'. This top weight is
    ' the same 100 used by the evaluation 6 rows above, so both scales end at that value.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Question 2 of factor 1 repeats the same twenty codes, descriptions, weights and labels as
    ' question 1; only cdQuestao changes from 1.00 to 2.00. Each block is an independent set of
    ' literals, so any correction to the scale has to be made in every copy.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,1.00,2.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Factor 2 starts again at question 1 and repeats the twenty-row scale unchanged, so the key
    ' tuple (1, 2, 1, code) differs from the factor 1 rows only in cdFator. Rows for different
    ' questions or factors share identical dsAlternativa and dsTraduz values. Those columns alone
    ' do not identify a row; the four key codes do.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,2.00,'Insuficiente B',12.00,0.00,'1B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,3.00,'Insuficiente C',18.00,0.00,'1C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,4.00,'Insuficiente D',24.00,0.00,'1D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,5.00,'Insuficiente E',30.00,0.00,'1E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,6.00,'Atinge parcialmente o esperado A',36.00,0.00,'2A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,7.00,'Atinge parcialmente o esperado B',42.00,0.00,'2B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,8.00,'Atinge parcialmente o esperado C',48.00,0.00,'2C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,9.00,'Atinge parcialmente o esperado D',54.00,0.00,'2D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,10.00,'Atinge parcialmente o esperado E',60.00,0.00,'2E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,11.00,'Atinge o esperado  A',64.00,0.00,'3A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,12.00,'Atinge o esperado  B',68.00,0.00,'3B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,13.00,'Atinge o esperado  C',72.00,0.00,'3C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,14.00,'Atinge o esperado  D',76.00,0.00,'3D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,15.00,'Atinge o esperado  E',80.00,0.00,'3E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' Factor 2, question 1 ends like the factor 1 blocks, with code 20 at 100.00 and label '4E'.
    ' The next statement moves cdQuestao to 2.00 and restarts the codes at 1.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,1.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)
    ' The routine's last row is alternative 1 of evaluation 1, factor 2, question 2 ('Insuficiente
    ' A', weight 6.00, label '1A'). No further codes for that question are written in this
    ' procedure.
    glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (1.00,2.00,2.00,1.00,'Insuficiente A',6.00,0.00,'1A')"
    ' As with every call here, glbSQL still holds this last INSERT after the call returns. Code
    ' that runs next and reads glbSQL before assigning it would see this statement.
    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TR_SOMENTE_LEITURA, glbPlataforma)

  End Sub

End Module
