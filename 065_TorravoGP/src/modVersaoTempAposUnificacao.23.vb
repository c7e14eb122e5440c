' Loads fixed answer options into the AV_Alternativa table by writing one INSERT statement at a
' time into the shared glbSQL variable and passing it to supCreateRecordset along with the company
' database globals, a snapshot recordset type and glbPlataforma. Control runs straight down the
' routine with no branches or loops: build the text, execute it, store the negated result in
' vrErro, then move to the next row. Each row gives four code columns, cdAvaliacao, cdFator,
' cdQuestao and cdAlternativa, followed by the option text, its nrPeso weight, the inCorreta flag
' and a short dsTraduz label. The rows finish one question group of evaluation 2, then cover
' evaluation 4 factors 1 to 9 and evaluation 5 factors 1 to 4, each of those factors with question
' 1 only.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Takes no parameters and reads its connection details from glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma on every call, so those globals must already
    ''' describe the target company database when it runs. It also overwrites glbSQL, so after it
    ''' returns that global holds the last INSERT of this routine rather than whatever it held
    ''' before.
    ''' </summary>
    Private Sub AV_Alternativa6()

        ' Receives Not of each supCreateRecordset result, so it is True after a call that returned
        ' False and False after one that returned True. Every statement reassigns it, so once the
        ' routine ends it describes only the final insert.
        Dim vrErro As Boolean

        ' The VALUES list follows the column list position by position: four codes, the text, the
        ' weight, inCorreta, then dsTraduz. Here that gives evaluation 2, factor 7, question 3,
        ' alternative 16, weight 84 and label 4A. All numbers are written as decimal literals with
        ' a .00 fraction, and any new row must keep the same eight-value order or its values land
        ' in the wrong columns.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,7.00,3.00,16.00,'Acima do esperado  A',84.00,0.00,'4A')"
        ' The statement text goes in first, followed by 0, the company database, its ODBC
        ' counterpart, TipoRecordset.Snapshot and glbPlataforma, the same argument list used for
        ' every row. Nothing tests vrErro between calls, so a failed insert does not stop the
        ' routine and the following statements are still sent.
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Within this group the weight rises by 4 per alternative: alternative 17 gives 84 + 4 ×
        ' (17 − 16) = 88, the value written here, and the dsTraduz label steps from 4A to 4B in
        ' line with the letter that ends the option text.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,7.00,3.00,17.00,'Acima do esperado  B',88.00,0.00,'4B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 18 follows the same step, 84 + 4 × 2 = 92, labelled 4C; the two spaces
        ' before the letter are kept exactly as typed, because everything between the single
        ' quotes is sent to the database unchanged.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,7.00,3.00,18.00,'Acima do esperado  C',92.00,0.00,'4C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 19 reaches 96 and label 4D; across these five rows only cdAlternativa, the
        ' closing letter of the text, nrPeso and dsTraduz change, while evaluation, factor and
        ' question stay at 2, 7 and 3.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,7.00,3.00,19.00,'Acima do esperado  D',96.00,0.00,'4D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 20 carries 100.00, the highest nrPeso written anywhere in this routine;
        ' every later group also tops out at 100.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (2.00,7.00,3.00,20.00,'Acima do esperado  E',100.00,0.00,'4E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Evaluation 4 starts here with a different pattern: alternatives 1 to 5 under question 1,
        ' weights 15, 30, 50, 80 and 100, and plain letter labels A to E instead of the 4A style
        ' above. The gaps between weights are uneven, 15, 20, 30 and 20, so unlike the previous
        ' group the weight cannot be computed from the alternative number. This option text ends
        ' with a space inside the quotes, which is sent as part of the value.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,1.00,1.00,1.00,'Não participa das discussões, elaboração e execução do Projeto Político Pedagógico e não apresenta sugestões. ',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' inCorreta is 0.00 in this row and in every other row of the routine, so within a
        ' question the alternatives are told apart only by their code, text, nrPeso and dsTraduz.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,1.00,1.00,2.00,'Participa das discussões, em nível de senso comum, não contribuindo na elaboração e execução, concordando ou discordando sem apresentar sugestões próprias de inovação.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Each text is embedded as a single-quoted SQL literal by plain string assignment, so a
        ' new option containing an apostrophe would need it doubled ('') to keep the statement
        ' valid; none of the texts here contain one. Accented letters travel inside the .NET
        ' string and reach the column through the database driver.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,1.00,1.00,3.00,'Participa das discussões, tendo dificuldade na compreensão e elaboração, necessitando de supervisão na execução do Projeto Político Pedagógico. Busca superar as dificuldades.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 4 maps to 80 and D: fourth position in the ladder 15, 30, 50, 80, 100 and
        ' the fourth letter of A to E.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,1.00,1.00,4.00,'Participa das discussões, elaboração e execução do PPP compreendendo o processo, colaborando para o trabalho coletivo.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 5 closes factor 1 at 100.00 and E; the next statement resets cdAlternativa
        ' to 1 and moves cdFator to 2, so the four-code combination of each row differs from that
        ' of every other row in the routine.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,1.00,1.00,5.00,'Participa das discussões com a comunidade escolar , elaboração e execução do PPP com sugestões inovadoras, socializando as idéias com os demais colegas contribuindo para um ensino de qualidade.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 2 repeats the same five-step layout, so, for example, alternative 3 here is
        ' written with 50.00 and label C, exactly like alternative 3 of factor 1.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,2.00,1.00,1.00,'O professor não tem domínio de classe e não consegue resolver os conflitos do dia-a-dia da sala de aula, descontrolando-se emocionalmente e/ou ignorando o que se passa a sua volta.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,2.00,1.00,2.00,'No desenvolvimento do seu trabalho, procura manter domínio de classe com atitudes anti pedagógicas para resolver os conflitos.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' The double space inside this text is part of the literal and is sent as written;
        ' trimming or normalising it here would change the stored description.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,2.00,1.00,3.00,'No desenvolvimento de seu trabalho, procura manter domínio de classe, tendo  dificuldades. Busca conhecimento das normas e regulamentos contidos no Regimento Interno, revendo sua prática.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,2.00,1.00,4.00,'No desenvolvimento do seu trabalho tem domínio de classe e a partir do conhecimento das normas e regulamentos do Regimento Interno no Projeto Político Pedagógico. Busca solucionar com coerência situações não previstas .',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,2.00,1.00,5.00,'No desenvolvimento do seu trabalho tem domínio de classe, com conhecimento das normas e regulamentos contidas no Regimento Interno presente no Projeto Político Pedagógico, resolve situações não previstas com atitudes éticas e democráticas . ',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 3 opens with alternative 1 at the bottom weight 15 and label A, keeping the
        ' ascending order alternative 1 to 5 used by every evaluation 4 factor.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,3.00,1.00,1.00,'O professor acredita ser detentor do saber e não faz e/ou leva para sala de aula o seu plano diário de trabalho, mesmo sendo orientado pela equipe pedagógica da escola.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,3.00,1.00,2.00,'O professor planeja, mas não segue o planejado e faz da sala de aula apenas um local de experiências sem registros.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,3.00,1.00,3.00,'O professor segue o planejado, sem apresentar inovações nas atividades propostas, necessitando de orientação.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,3.00,1.00,4.00,'O professor planeja e segue seu plano de trabalho, a fim de assegurar a qualidade na transmissão/assimilação dos conteúdos',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,3.00,1.00,5.00,'O professor  planeja e executa com flexibilidade e criatividade seu trabalho. Está sempre inovando com atividades e materiais didáticos pedagógicos, o que resulta em qualidade no processo ensino - aprendizagem.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 4 begins; each assignment to glbSQL and its following supCreateRecordset call
        ' form a self-contained pair, so within the VB code a row can be moved or removed without
        ' editing the lines around it.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,4.00,1.00,1.00,'O professor não coopera com os colegas e não se envolve com as atividades direcionadas à comunidade.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,4.00,1.00,2.00,'Eventualmente demonstra algum interesse pelo trabalho, nem sempre coopera com os colegas,  espera  ser solicitado.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,4.00,1.00,3.00,'Demonstra interesse e cooperação no trabalho com a equipe escolar e quando solicitado, com a comunidade escolar.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,4.00,1.00,4.00,'É interessado no trabalho com a equipe escolar, bem como com a comunidade, tem iniciativa para articular as atividades.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,4.00,1.00,5.00,'É cooperativo, busca constantemente aprimoramento e inovações no seu trabalho diário. Sua ação se antecipa à solicitação de cooperação com a comunidade escolar.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 5 follows the usual ladder; summed over its five alternatives the weights come to
        ' 15 + 30 + 50 + 80 + 100 = 275, the same total as every other evaluation 4 and full
        ' evaluation 5 factor.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,5.00,1.00,1.00,'Mantém relacionamento conflitante ou desrespeitoso. Demonstra pouca consideração pelas pessoas com as quais trabalha e/ou da comunidade.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,5.00,1.00,2.00,'Tem limitações pessoais no tratamento com a comunidade escolar, necessitando intervenção da equipe pedagógica/administrativa.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,5.00,1.00,3.00,'Mantém relacionamento com a comunidade escolar. Nas situações de conflito, prevalece seu ponto de vista.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,5.00,1.00,4.00,'Mantém relacionamento aberto, demonstrando conhecimento profissional e pessoal respeitando diferentes pontos de vista , mantendo o respeito pela Comunidade Escolar.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,5.00,1.00,5.00,'Mantém relacionamento profissional e ético como elemento positivo na realização de suas atividades. Valoriza a Comunidade Escolar, tanto no sentido pessoal como profissional contribuindo com o crescimento e as relações individuais e de grupo.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 6 keeps question code 1.00; across evaluations 4 and 5 cdQuestao never changes
        ' from 1, so only factor and alternative vary inside each evaluation.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,6.00,1.00,1.00,'Não demonstra iniciativa, nem apresenta sugestões frente às situações enfrentadas no dia-a-dia.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,6.00,1.00,2.00,'Demonstra pouca habilidade e interesse em inovar e/ou decidir, tendo dificuldade na execução de seu trabalho.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,6.00,1.00,3.00,'Procura inovar, necessitando  orientar-se e assegurar-se com a opinião da equipe pedagógica/administrativa .',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,6.00,1.00,4.00,'Apresenta idéias que contribuem com os objetivos da escola previstos no Projeto Político Pedagógico e procura resolver com criatividade os problemas que surgem.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,6.00,1.00,5.00,'Apresenta idéias, toma decisões e colabora na resolução de  situações que não  ferem princípios éticos e democráticos   que constituem a autonomia escolar.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 7 of evaluation 4 shares the factor code 7 with the evaluation 2 rows at the top,
        ' but they differ in cdAvaliacao and cdQuestao (2 and 3 there, 4 and 1 here), so the two
        ' sets of rows do not overlap.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,7.00,1.00,1.00,'Não se preocupa em rever sua prática pedagógica e/ou atualizar os conhecimentos que já possui, reclama quando convocado para participar de cursos e/ou eventos de atualização e capacitação.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,7.00,1.00,2.00,'Concorda em participar de curso e/ou eventos de atualização e capacitação somente quando convocado, porém há resistência em por em prática o conhecimento adquirido.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,7.00,1.00,3.00,'Interessa-se em participar de cursos e/ou eventos, relacionados a sua atividade profissional, não repassando o conhecimento adquirido, nem aplicando-o em sua prática diária.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,7.00,1.00,4.00,'Participa de cursos e/ou eventos relacionados a sua atividade profissional, colaborando para que isso se efetive repassando conhecimento adquirido com demais colegas e aplicando o que aprendeu em sala de aula, garante a apreensão dos conteúdos trabalhados.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,7.00,1.00,5.00,'Busca constantemente manter-se atualizado nos assuntos de sua área e função, valorizando também seu crescimento como pessoa, transferindo estes conhecimentos para uma prática pedagógica de qualidade',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 8 follows with weights 15 to 100; alternative 2 below, for instance, is 30.00 and
        ' B.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,8.00,1.00,1.00,'Não cumpre com as atribuições do seu trabalho desrespeitando normas e regulamentos, se ausenta em horário de expediente inclusive em cursos.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,8.00,1.00,2.00,'Não prioriza o desenvolvimento  do seu trabalho em detrimento de outros, se ausenta constantemente da sala de aula. Não cumpre prazos para a entrega e devolução de documentos, necessita ser solicitado.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,8.00,1.00,3.00,'Procura priorizar o tempo no desenvolvimento  de sua função. Eventualmente deixa de cumprir os prazos de entrega de documentos.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,8.00,1.00,4.00,'Prioriza o tempo no desenvolvimento do seu trabalho. Cumpre os compromissos inerentes a função, mantém a regularidade na entrega de documentos, respeitando normas e regulamentos.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,8.00,1.00,5.00,'Estabelece prioridade no desenvolvimento de sua função. Colabora, organiza e participa de eventos e outros, cumpre com datas e prazos, normas e regulamentos, tem disponibilidade e articula o ensino aprendizagem com a comunidade escolar.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 9 is the last factor of evaluation 4, making 9 × 5 = 45 rows for that evaluation
        ' in this routine.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,9.00,1.00,1.00,'Desconhece a existência da Proposta Curricular adotada pela Rede e PPP da unidade escolar.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,9.00,1.00,2.00,'Reconhece a existência da Proposta Curricular adotada pela Rede e PPP da unidade escolar, não compreendendo-a  em nível teórico e prático.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,9.00,1.00,3.00,'Apresenta dificuldade em compreender a Proposta Curricular adotada pela Rede e PPP da unidade escolar em nível teórico e prático, busca superar suas limitações.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,9.00,1.00,4.00,'Compreende  o PPP da unidade escolar e a Proposta Curricular adotada pela Rede Municipal, planejando, executando e avaliando em conformidade com a mesma.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (4.00,9.00,1.00,5.00,'Compreende a Proposta Curricular adotada pela Rede Municipal bem como, Projeto Político Pedagógico da Unidade Escolar, planejando, executando, avaliando e redimensionando  a prática pedagógica, desenvolvendo um trabalho que propicie a qualidade do processo ensino aprendizagem.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Evaluation 5 starts with cdFator reset to 1 and reuses the evaluation 4 ladder of
        ' weights 15, 30, 50, 80, 100 and labels A to E. This text also ends with a trailing space
        ' inside the quotes.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,1.00,1.00,1.00,'Exime-se de participar da execução e realimentação do PPP, limita-se apenas em assinar documentos prontos elaborados por profissionais da escola. ',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,1.00,1.00,2.00,'Eventualmente participa da realimentação do PPP da escola e tem dificuldades na efetivação do mesmo.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,1.00,1.00,3.00,'Participa na realimentação do PPP, limitando-se apenas em executar o estabelecido sem comprometer-se com o resultado final.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,1.00,1.00,4.00,'Direciona, administra, coordena, executa e realimenta o PPP da escola em consonância com as políticas educacionais vigentes. ',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,1.00,1.00,5.00,'Direciona, administra, coordena, executa e realimenta o PPP da escola, em consonância com as políticas educacionais vigentes, desenvolvendo políticas de avaliação que contribuem com a efetivação do trabalho administrativo/pedagógico.',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 2 of evaluation 5 again starts at 15.00; in evaluations 4 and 5 the weight
        ' depends only on the alternative's position, not on which evaluation or factor the row
        ' belongs to.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,2.00,1.00,1.00,'Administra de forma autoritária, comunicando apenas a comunidade escolar as decisões',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,2.00,1.00,2.00,'Tem dificuldade em administrar , não oportuniza a participação da comunidade escolar',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,2.00,1.00,3.00,'Administra as situações rotineiras, apresentando dificuldades em articular com a comunidade escolar. ',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,2.00,1.00,4.00,'Oportuniza a participação da comunidade mediante o processo de gestão',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,2.00,1.00,5.00,'Articula e administra suas ações com a comunidade escolar e diversos segmentos da sociedade, assegurando a qualidade do processo de gestão democrática',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 3 follows; this text ends with a space before the closing quote, as do several
        ' others, and that space is inserted as part of dsAlternativa.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,3.00,1.00,1.00,'Desconhece a proposta  de gestão  da Rede Municipal de Ensino. ',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,3.00,1.00,2.00,'O Diretor Escolar demonstra conhecer a proposta de gestão adotada pela Rede Municipal de Ensino e tem resistência em aplicá-la.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,3.00,1.00,3.00,'Conhece a proposta de gestão adotada pela Rede Municipal de Ensino, ouve críticas, sugestões e orientações, tem dificuldades na aplicabilidade da proposta.',50.00,0.00,'C')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,3.00,1.00,4.00,'Conhece a proposta de gestão adotada pela rede, agindo com ética e democracia ao organizar e refletir sobre sua prática.',80.00,0.00,'D')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,3.00,1.00,5.00,'Domina, aplica e implementa a proposta de gestão adotada pela Rede Municipal de   Ensino, sendo ético e democrático ao organizar e refletir sobre sua pratica, renovando posturas, o que resulta na autonomia escolar ',100.00,0.00,'E')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Factor 4 of evaluation 5 starts at alternative 1, weight 15 and label A.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,4.00,1.00,1.00,'Não exerce liderança, não tem habilidade em estimular a colaboração, descomprometendo-se com os resultados.',15.00,0.00,'A')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

        ' Alternative 2 of factor 4 is written with 30.00 and B; it is the last statement the
        ' routine sends, so vrErro ends up reflecting this insert.
        glbSQL = "INSERT INTO AV_Alternativa(cdAvaliacao,cdFator,cdQuestao,cdAlternativa,dsAlternativa,nrPeso,inCorreta,dsTraduz) VALUES (5.00,4.00,1.00,2.00,'Exerce liderança, utiliza-a de forma negativa, gerando conflitos e prejudicando o crescimento da comunidade escolar.',30.00,0.00,'B')"
        vrErro = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)


    End Sub

End Module
