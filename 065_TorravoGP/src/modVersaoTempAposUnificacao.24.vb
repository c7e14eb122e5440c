' Inserts a fixed set of answer alternatives into the AV_Alternativa table by running literal
' INSERT statements one after another through supCreateRecordset. Each statement is first written
' into the shared global glbSQL and then passed to supCreateRecordset with the same company
' database, ODBC, recordset-type and platform arguments, so glbSQL always holds the last statement
' sent. The 67 statements cover evaluation 5 (factors 4 to 9) and evaluation 6 (factors 1 to 8).
' Every row uses question 1, and alternatives climb in number within each factor. Because the
' values are spliced into the SQL text with no parameters, their order must match the eight-column
' list exactly.
Imports SULibrary
Imports SULibrary.modSUSQL

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Sends every insert strictly in source order, with no branching, loop or error handling of
    ''' its own. If supCreateRecordset raises an error, the exception leaves this Sub and the
    ''' remaining rows are not sent; if it handles the error internally, the next statement still
    ''' runs. Because the Sub is Private, it can only be called from inside
    ''' modVersaoTempAposUnificacao. Nothing here checks whether a row with the same cdAvaliacao,
    ''' cdFator, cdQuestao and cdAlternativa already exists, so what a second run does depends
    ''' entirely on the table's own constraints.
    ''' </summary>
    Private Sub AV_Alternativa7()

        ' The four key columns are written as decimal literals such as 5.00 inside the query text.
        ' The period is therefore the SQL decimal separator whatever the machine's regional
        ' settings, since no number is formatted at run time. This row files its text as
        ' evaluation 5, factor 4, question 1, alternative 3, with weight 50 and letter C. The
        ' literal's trailing spaces are stored in dsAlternativa exactly as written, because
        ' nothing trims the text before it is sent.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,4.00,1.00,3.00,'Em algumas situações consegue obter o interesse e colaboração da comunidade escolar, apresenta dificuldades no desenvolvimento do trabalho buscando apoio quando necessário .  ',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Every call reuses the same glbSQL variable, so each assignment must come directly before
        ' its own supCreateRecordset call. If a call were moved above its assignment, it would
        ' resend the previous statement and this row would never be inserted.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,4.00,1.00,4.00,'Possui habilidade em envolver, mobilizar e articular a comunidade escolar, com objetivo de atingir as metas propostas, visando a qualidade do processo ensino-aprendizagem.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Alternative 5 closes each factor with the top weight, 100, and the letter E. Across this
        ' method the pairing never varies: 1 is A with 15, 2 is B with 30, 3 is C with 50, 4 is D
        ' with 80 and 5 is E with 100. An added or edited row should keep the same mapping so it
        ' lines up with its neighbours.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,4.00,1.00,5.00,'Exerce liderança, envolve, mobiliza e articula com a comunidade escolar na obtenção de resultados com qualidade e eficiência, mantendo um clima harmonioso de trabalho.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 5 of evaluation 5 starts here at alternative 1. Descriptions are delimited by
        ' single quotes inside the SQL, so an apostrophe typed into any text would end the literal
        ' early unless it is doubled. None of the descriptions in this method contains one.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,5.00,1.00,1.00,'Mantém relacionamento conflitante. Demonstra pouca consideração pela comunidade escolar, agindo de maneira autoritária em relação as normas, princípios e orientações da Semed.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' inCorreta is 0.00 on this row and on every other row in the method, so no alternative
        ' here is marked as the correct one. Within a factor, the rows differ only in
        ' cdAlternativa, dsAlternativa, nrPeso and dsTraduz.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,5.00,1.00,2.00,'Tem limitações pessoais no tratamento com a comunidade escolar, apresenta dificuldades em resolver situações de conflitos, não propõe alternativas de solução e transfere freqüentemente sua responsabilidade.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Worked reading of a row: the leading values 5.00, 5.00, 1.00, 3.00 map to evaluation,
        ' factor, question and alternative, and the trailing 50.00 and 'C' map to nrPeso and
        ' dsTraduz. Swapping two of the leading values would quietly file this text under another
        ' factor or alternative, because no check compares a value against its intended column.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,5.00,1.00,3.00,'Mantém relacionamento com a comunidade escolar, demonstra superar as dificuldades quando apresentadas, contudo prevalece seu ponto de vista.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The gaps between consecutive weights are not even. Going from alternative 1 to 5 the
        ' weight rises by 15, 20, 30 and 20 (15 to 30 to 50 to 80 to 100). The weight therefore
        ' cannot be computed from cdAlternativa by a fixed step and has to be written out on each
        ' row.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,5.00,1.00,4.00,'Relaciona-se amistosamente com a comunidade escolar, aceita críticas, sugestões e orientações que possibilitem organizar sua prática',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Nothing in this method measures a description's length before sending it. The only limit
        ' on long texts like this one is whatever the dsAlternativa column enforces in the
        ' database.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,5.00,1.00,5.00,'Relaciona-se harmoniosamente com a comunidade escolar com receptividade, aceita orientações e sugestões que possibilitem organizar sua prática, revendo posturas, sendo ético e democrático, proporciona o crescimento da comunidade escolar.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 6 of evaluation 5 begins. Because cdQuestao stays at 1.00 in every block, the
        ' alternatives inside one evaluation and factor are told apart only by cdAlternativa.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,6.00,1.00,1.00,'Não demonstra iniciativa e criatividade, nem apresenta sugestões e orientações frente a situações que ocorrem no cotidiano escolar.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The slash in administrativo/pedagógica is ordinary text inside the quoted literal and
        ' needs no escaping. Only quote characters and the ampersand named in the repeated note
        ' affect how the statement is built.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,6.00,1.00,2.00,'Demonstra alguma habilidade em inovar , contudo necessita de constante  orientação para o encaminhamento do seu trabalho junto a equipe administrativo/pedagógica.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,6.00,1.00,3.00,'Apresenta limitações para exercer sua função de forma criativa e inovadora, busca constantemente orientações para encaminhamento de seu trabalho.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the shortest description in its block, but text length has no bearing on the
        ' weight. The weight comes only from the literal 80.00 written for alternative 4.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,6.00,1.00,4.00,'Apresenta idéias inovadoras, interagindo criativamente com a comunidade escolar.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Accented characters such as é and ç are part of the Visual Basic string passed to
        ' supCreateRecordset. How they end up stored depends on the database connection rather
        ' than on anything in this method.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,6.00,1.00,5.00,'Administra o processo ensino-aprendizagem, com  ética e democracia, de forma criativa e inovadora, proporcionando a valorização da comunidade escolar.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 7 of evaluation 5 starts here. As in every complete block, five consecutive
        ' statements fill alternatives 1 to 5 before the factor number changes.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,7.00,1.00,1.00,'Sua capacidade de buscar e utilizar novas fontes de conhecimento para rever sua prática administrativo/pedagógica é insuficiente.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The literal ends with a space before the closing quote, and that space is stored as part
        ' of dsAlternativa. Any exact text comparison against this value has to include it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,7.00,1.00,2.00,'Participa de cursos e eventos, buscando novas fontes de conhecimento, não aplica a teoria na prática. ',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This description is word for word the same as the text of evaluation 6, factor 7,
        ' alternative 2 further down. Here it is alternative 3 with weight 50 and letter C; there
        ' it carries 30 and B. The score therefore belongs to the row's keys, not to its wording,
        ' and editing one copy does not change the other.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,7.00,1.00,3.00,'Eventualmente participa de cursos e eventos, mas sua participação não é efetiva, dificultando o desenvolvimento de sua prática administrativa/ pedagógica',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Keep the eight values in the VALUES list in the same order as the column list. The
        ' database matches them by position, so a missing comma inside the parentheses shifts
        ' every later value into the wrong column or makes the statement fail.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,7.00,1.00,4.00,'É capaz de buscar novas fontes de conhecimento, participando efetivamente de cursos, palestras e outros em temas relacionados a função aplicando-os para a prática administrativa/pedagógica de qualidade.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the top alternative of factor 7, with weight 100 and letter E. The next
        ' statement moves on to factor 8 without any separate call, because each statement carries
        ' its own full key.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,7.00,1.00,5.00,'Participa constantemente de cursos, palestras e outros, buscando novas fontes de conhecimento para manter-se atualizado nas várias áreas do conhecimento, em temas relacionados a função, aplicando-os para uma prática administrativa/ pedagógica de qualidade.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 8 of evaluation 5 begins at alternative 1, with weight 15 and letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,8.00,1.00,1.00,'Demonstra descomprometimento com a administração, prejudicando o trabalho administrativo/pedagógico.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' dsTraduz is written as a one-character quoted literal on every row. Changing it to an
        ' unquoted letter would make the database read it as a column name instead of text.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,8.00,1.00,2.00,'Apresenta limitações em administrar, inovar, planejar, e avaliar, não se compromete com a prática administrativo/pedagógica.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,8.00,1.00,3.00,'Apresenta limitações em administrar, busca orientações e idéias ao planejar e avaliar a prática pedagógica.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The recordset-type argument TipoRecordset.dbOpenSnapshot and the database arguments are
        ' repeated on every call. Pointing these inserts at a different database or recordset type
        ' means changing each call in the method.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,8.00,1.00,4.00,'Administra de forma inovadora, planeja e articula ações, mobiliza a comunidade escolar, avalia e redimensiona práticas, compromete-se com o pedagógico.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the last alternative of factor 8. Its description contains several sentences,
        ' and the periods inside it are plain text because they sit within the quoted literal.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,8.00,1.00,5.00,'No exercício de sua função, inova, planeja, acompanha, organiza, avalia e redimensiona a prática administrativa/pedagógica. Articula e mobiliza a comunidade escolar e compromete-se com a qualidade do processo ensino aprendizagem.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 9 of evaluation 5 starts here. The description is identical to the one for
        ' evaluation 6, factor 8, alternative 1 later in the method. Both rows use alternative 1,
        ' weight 15 and letter A, so they differ only in cdAvaliacao and cdFator.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,9.00,1.00,1.00,'Não cumpre com as atribuições de sua função, desrespeitando normas e regulamentos.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,9.00,1.00,2.00,'Não prioriza as atribuições de sua função em detrimento de outras, se ausenta dos compromissos inerentes ao cargo. Não cumpre os prazos para entrega e devolução de documentos e prestação de contas, necessita ser solicitado.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' In these literals the commas inside the quotes are plain text and the commas outside
        ' them separate values. Moving a closing quote past a comma would break the column count.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,9.00,1.00,3.00,'Procura priorizar o tempo no desenvolvimento de sua função, eventualmente ausenta-se dos compromissos inerentes ao cargo, deixando de cumprir os prazos de entrega de documentos e prestação de contas.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,9.00,1.00,4.00,'Prioriza o tempo para as atribuições da sua função, cumpre os compromissos inerentes ao cargo, mantendo a regularidade na entrega de documentos e prestação de contas.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the final row for evaluation 5. The statements that follow switch cdAvaliacao to
        ' 6.00 with no separate setup, so both evaluations are written through the same global
        ' database arguments.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,9.00,1.00,5.00,'Administra, organiza e estabelece prioridades no desenvolvimento da função, participa de eventos e outros, cumpre com datas e prazos, normas e regulamentos, tendo maior disponibilidade para  mobilizar e articular o trabalho administrativo /pedagógico com a comunidade escolar.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Evaluation 6 begins at factor 1, alternative 1. Abbreviations inside the text, such as
        ' PPP, are stored exactly as typed.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,1.00,1.00,1.00,'Não participa de estudos, reuniões , cursos e eventos na busca de  aprimorar o conhecimento para elaboração e implementação do PPP nem busca nas divisões competentes, orientações para encaminhamento do seu trabalho.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,1.00,1.00,2.00,'Participa de reuniões, eventos e cursos somente quando convocado, não apresenta inovações pedagógicas que contribuam  com a realimentação do PPP visando a  qualidade  no processo de ensino-aprendizagem.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,1.00,1.00,3.00,'Participa de reuniões, eventos e cursos, busca dados no cotidiano escolar para análise e estudos, no entanto ainda apresenta limitações na execução de sua função  bem como na  implementação do PPP.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is one of the longest texts in the method and still a single literal on one source
        ' line. Splitting it with string concatenation would run into the ampersand restriction in
        ' the repeated note.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,1.00,1.00,4.00,'Participa de reuniões, eventos e cursos, busca dados no cotidiano escolar, coordena em conjunto com a direção da escola grupos de estudos, o trabalho de realimentação do Projeto Político Pedagógico, elaboração do Planejamento de ensino nas diversas áreas do conhecimento conforme proposta curricular, contribuindo para avanço do processo ensino-aprendizagem.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the top alternative of factor 1 in evaluation 6, with weight 100 and letter E,
        ' following the same mapping used for evaluation 5.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,1.00,1.00,5.00,'Participa de reuniões, eventos e cursos, busca dados no cotidiano escolar, coordena em conjunto com a direção, grupos de estudo, apresenta domínio teórico e prático acompanhando, orientando, elaborando e avaliando o Processo de ensino-aprendizagem, apresentando inovações que contribuem com o desenvolvimento, organização, articulação e exercício do PPP.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 2 of evaluation 6 starts here. Its five alternatives follow the same 15, 30, 50,
        ' 80, 100 weights with letters A to E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,2.00,1.00,1.00,'O Coordenador Pedagógico Escolar desconhece sua função, apresentando dificuldade para assessorar, coordenar, orientar, avaliar e emitir parecer.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,2.00,1.00,2.00,'O Coordenador Pedagógico Escolar demonstra conhecer sua função, trabalhando com a equipe docente em atividades funcionais, não apresentando inovações. Raramente realiza procedimentos de registros.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Doubled spaces inside the text are kept exactly as written, since the literal goes into
        ' the statement without any whitespace cleanup.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,2.00,1.00,3.00,'O Coordenador Pedagógico Escolar conhece sua função, acompanha o processo  ensino-aprendizagem, tem dificuldade em elaborar planos de recuperação de estudo, seleção de recursos didáticos e registros de acompanhamento  pedagógico.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,2.00,1.00,4.00,'O Coordenador Pedagógico Escolar conhece sua função, acompanha o processo ensino aprendizagem, toma decisões e elabora com a equipe docente, planos de recuperação de estudo, seleção de recursos didáticos e  pedagógicos contribuindo com a qualidade de ensino, realiza registros do trabalho pedagógico dos profissionais que atuam na unidade escolar.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,2.00,1.00,5.00,'O Coordenador Pedagógico Escolar conhece e cumpre com as atribuições de sua função, usando-as de forma criativa, instituindo uma prática de avaliação e registro permanente do processo ensino-aprendizagem, a partir do desempenho dos profissionais que atuam na unidade escolar, redimensionando constantemente sua prática.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 3 of evaluation 6 begins at alternative 1, with weight 15 and letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,3.00,1.00,1.00,'O Coordenador Pedagógico Escolar desconhece a Proposta de ensino da Rede Municipal, demonstrando ser detentor do saber, desconsiderando a experiência de profissionais, agindo de forma centralizadora.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,3.00,1.00,2.00,'O Coordenador Pedagógico Escolar demonstra conhecer a proposta adotada pela Rede Municipal de Ensino, elabora plano de ação desarticulado  do PPP da unidade escolar.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,3.00,1.00,3.00,'O Coordenador Pedagógico Escolar  conhece  a proposta adotada pela Rede Municipal de Ensino e estabelece um plano de ação.  Apresenta dificuldade na efetivação e implementação do mesmo nas diferentes áreas do conhecimento.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Worked reading: 6.00, 3.00, 1.00, 4.00 file this text as evaluation 6, factor 3,
        ' question 1, alternative 4, and the trailing 80.00, 0.00 and 'D' give its weight, a zero
        ' inCorreta and its letter.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,3.00,1.00,4.00,'O Coordenador Pedagógico Escolar conhece a proposta adotada pela Rede Municipal de Ensino, elabora o plano de ação articulando o PPP da escola com a prática social, acompanhando o processo de ensino-aprendizagem.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The trailing space before the closing quote becomes part of the stored dsAlternativa
        ' value.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,3.00,1.00,5.00,'O Coordenador Pedagógico Escolar domina a proposta da Rede Municipal de Ensino e o PPP  da unidade escolar, articulando, orientando, emitindo pareceres, assessorando o processo ensino-aprendizagem de forma ética e democrática. ',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 4 of evaluation 6 begins. The internal doubled spaces in this and the next few
        ' descriptions are stored as written.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,4.00,1.00,1.00,'Não demonstra interesse em auxiliar e cooperar com a comunidade escolar.  Espera ser solicitado.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,4.00,1.00,2.00,'Desenvolve o trabalho pedagógico desarticulado  da comunidade escolar e eventualmente  coopera com a  equipe escolar',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,4.00,1.00,3.00,'Coopera com  a equipe escolar  na realização dos trabalhos, apresenta dificuldades   em articular o trabalho pedagógico com a comunidade escolar.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' The weight 80 and letter D for alternative 4 match every other alternative-4 row in the
        ' method.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,4.00,1.00,4.00,'Colabora e articula  a comunidade escolar na implantação de projetos que contribuem na consecução dos objetivos do estabelecimento de ensino.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,4.00,1.00,5.00,'Colabora, articula e resolve as situações apresentadas pela comunidade escolar, tem disponibilidade em cooperar com a equipe  e sua atuação assegura a melhoria da qualidade do trabalho.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 5 of evaluation 6 begins at alternative 1, with weight 15 and letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,5.00,1.00,1.00,'O Coordenador Pedagógico Escolar mantém relacionamento conflitante, demonstrando pouca consideração pela comunidade escolar, agindo de maneira autoritária.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,5.00,1.00,2.00,'O Coordenador Pedagógico Escolar mantém relacionamento limitado no tratamento com a comunidade escolar, desfavorecendo a harmonia do ambiente de trabalho.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,5.00,1.00,3.00,'O coordenador Pedagógico Escolar mantém relacionamento aparente com a comunidade escolar.Quando evidenciadas as dificuldades, prevalece  o seu ponto de vista ',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This text shares its opening with alternative 5 of the same factor. The two rows stay
        ' distinct through cdAlternativa 4 versus 5 and weights 80 versus 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,5.00,1.00,4.00,'O Coordenador Pedagógico Escolar mantém relacionamento franco, aceitando críticas, sugestões, orientações que possibilitem organizar, reordenar e refletir sobre sua prática, para seu crescimento e do ambiente escolar.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,5.00,1.00,5.00,'O Coordenador Pedagógico Escolar mantém relacionamento franco, aceitando críticas, sugestões, orientações que possibilitem organizar, reordenar e refletir sobre sua prática, revendo posturas, sendo ético e democrático, contribuindo para o relacionamento harmônico do ambiente escolar.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 6 of evaluation 6 begins at alternative 1, with weight 15 and letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,6.00,1.00,1.00,'O Coordenador Pedagógico Escolar não demonstra iniciativa e criatividade em apresentar sugestões e orientações frente a situações que ocorrem no cotidiano escolar.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,6.00,1.00,2.00,'O Coordenador Pedagógico Escolar demonstra alguma habilidade em inovar e decidir,  necessita de constantes orientações para o encaminhamento do seu trabalho junto a equipe escolar.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,6.00,1.00,3.00,'O Coordenador Pedagógico Escolar acompanha o trabalho pedagógico apresentando dificuldades  em propor encaminhamentos. Busca  superação.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,6.00,1.00,4.00,'O Coordenador Pedagógico Escolar acompanha o processo ensino aprendizagem usando a criatividade tendo iniciativa para opinar, emitir parecer, elaborar e propor encaminhamentos diversos ao trabalho escolar.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This closes factor 6 of evaluation 6 with weight 100 and letter E. It is the longest
        ' description in the block, and no length check applies.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,6.00,1.00,5.00,'O Coordenador Pedagógico Escolar acompanha o processo ensino-aprendizagem, tem iniciativa para emitir parecer, elaborar e propor encaminhamentos diversos, toma decisões, resolve problemas que surgem de forma ética e democrática, é criativo no desenvolvimento de sua função, o que resulta na melhoria da qualidade do ensino da unidade escolar e da Rede Municipal.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 7 of evaluation 6 begins at alternative 1, with weight 15 and letter A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,7.00,1.00,1.00,'Não se preocupa em rever sua prática  pedagógica, não busca aperfeiçoar e atualizar conhecimentos.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This text is identical to evaluation 5, factor 7, alternative 3 earlier in the method.
        ' Here it is alternative 2, so it is stored with weight 30 and letter B instead of 50 and
        ' C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,7.00,1.00,2.00,'Eventualmente participa de cursos e eventos, mas sua participação não é efetiva, dificultando o desenvolvimento de sua prática pedagógica.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,7.00,1.00,3.00,'Participa de cursos, palestras e eventos, no entanto tem dificuldade   em articular o conhecimento com a sua prática pedagógica',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Alternative 4 of factor 7, with weight 80 and letter D, in line with the fixed mapping.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,7.00,1.00,4.00,'Participa de cursos, palestras, eventos e realiza pesquisas, mantendo-se atualizado. Articula o conhecimento com a sua prática pedagógica.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,7.00,1.00,5.00,'Participa efetivamente de cursos, palestras e outros, buscando novas fontes de conhecimento das diversas áreas, para manter-se atualizado em temas relacionados a  sua função, aplicando para uma prática pedagógica de qualidade.',100.00,0.00,'E')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Factor 8 of evaluation 6 begins. The text matches evaluation 5, factor 9, alternative 1,
        ' and the two rows are told apart only by their cdAvaliacao and cdFator values.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,8.00,1.00,1.00,'Não cumpre com as atribuições de sua função, desrespeitando normas e regulamentos.',15.00,0.00,'A')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,8.00,1.00,2.00,'Não estabelece prioridades dentro do cumprimento de sua jornada de trabalho, se ausenta de eventos, reuniões e cursos, raramente cumpre os prazos para entrega e devolução de materiais, necessita ser solicitado.',30.00,0.00,'B')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' Alternative 3 of factor 8, with weight 50 and letter C.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,8.00,1.00,3.00,'Procura estabelecer prioridades dentro de sua jornada de trabalho, eventualmente se ausenta de eventos, reuniões e cursos, deixa de cumprir os compromissos e os prazos para devolução de materiais e documentos.',50.00,0.00,'C')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        ' This is the final statement of the method: evaluation 6, factor 8, alternative 4, weight
        ' 80, letter D. Afterwards glbSQL still holds this INSERT, so any code that reads glbSQL
        ' before assigning it again sees this statement.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (6.00,8.00,1.00,4.00,'Prevê momentos para sistematização do trabalho burocrático, documentos são entregues dentro das datas estabelecidas, participa de eventos, reuniões e cursos, articula e organiza o trabalho pedagógico.',80.00,0.00,'D')"

        '&&&&&&&DAO não suporta uso de "&" no SQL&&&&&&&
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

    End Sub

End Module
