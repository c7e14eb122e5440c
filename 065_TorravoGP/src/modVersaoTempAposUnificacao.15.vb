' Seeds the AV_Fator table with fixed evaluation-factor rows for evaluation codes 2, 4, 5, 6, 1
' and 3, in that order. Each row has a factor code, a description, a display sequence and a
' weight. A single private routine puts each INSERT statement into the shared global glbSQL and
' passes it to supCreateRecordset, along with the company database globals and the platform
' global. Every call's Boolean result is tested, but the Then branch is empty, so a failed insert
' is ignored and the next one still runs. Those globals must already be set before the routine is
' entered.
Imports SULibrary

Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Runs 56 INSERTs one after another, with no loop and no transaction visible here, so any rows
    ''' inserted before a failure stay in place. Because glbSQL is a shared global that is
    ''' overwritten before every call, other code that reads glbSQL afterwards sees only the last
    ''' statement. Across every row, nrSequencia equals cdFator. Keep that pairing when adding
    ''' factors so the display order matches the factor codes.
    ''' </summary>
    Private Sub AV_Fator1()

        ' Evaluation 2 has seven factors with weights 8, 12, 9, 2, 4, 6 and 6, totalling 47.
        ' Disciplina carries the largest single weight. All numeric values are written with two
        ' decimals, such as 2.00, and are passed inline as literals rather than parameters.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,1.00,'Produtividade',1.00,8.00)"
        ' The same call pattern repeats after every statement. It passes 0, the company database
        ' and its ODBC connection, and the value 4 converted to TipoRecordset. Because the If body
        ' is empty, a False result changes nothing.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,2.00,'Disciplina',2.00,12.00)"
        ' An empty Then branch also means no message, log or rollback happens here. The caller
        ' cannot tell which rows, if any, were written.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,3.00,'Interesse no Trabalho',3.00,9.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,4.00,'Cooperação',4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,5.00,'Iniciativa',5.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' In evaluation 2 this factor weighs 6. In evaluations 1 and 3 the same description weighs
        ' 2, which is why evaluation 2 totals 47 against evaluation 1's 43.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,6.00,'Relacionamento no Trabalho',6.00,6.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (2.00,7.00,'Assiduidade',7.00,6.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Evaluation 4 has nine factors, with weights 2, 1, 2, 1, 2, 1, 1, 2 and 3, totalling 15.
        ' Descriptions are placed directly between single quotes in the SQL text. Any new
        ' description that contains an apostrophe must double it ('') or the statement breaks.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,1.00,'Participação na elaboração e execução do Projeto Político Pedagógico da escola.',1.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,2.00,'Gestão de Classe com a participação dos alunos mantendo disciplina e responsabilidade.',2.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,3.00,'Domínio dos conteúdos aplicados em sala de aula.',3.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Weights of 1 in this evaluation mean these factors count half as much as the weight-2
        ' ones. For example, this factor gives 1 of the 15 weight points, while the previous one
        ' gives 2.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,4.00,'Interesse e cooperação nas atividades de articulação da escola com a comunidade.',4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,5.00,'Relacionamento humano no trabalho.',5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,6.00,'Iniciativa e criatividade nas atividades curriculares que inovam o trabalho docente.',6.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,7.00,'Auto Desenvolvimento nas disciplinas pedagógicas.',7.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Assiduidade (attendance) is merged here into a combined commitment factor with weight 2.
        ' Evaluations 1, 2 and 3 instead list it as a separate seventh factor with weight 6.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,8.00,'Comprometimento diário com seu trabalho e assiduidade',8.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' At weight 3, this is the heaviest factor of evaluation 4.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (4.00,9.00,'Qualidade no trabalho.',9.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Evaluation 5 also has nine factors totalling 15, with weights 2, 2, 1, 1, 2, 1, 1, 3 and
        ' 2. Unlike evaluations 4 and 6, the weight-3 quality factor sits at sequence 8 and
        ' commitment at sequence 9.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,1.00,'PPP',1.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Evaluation 5 starts with two weight-2 factors, whereas evaluations 4 and 6 alternate 2
        ' and 1 from the start.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,2.00,'Integração com a comunidade',2.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,3.00,'Domínio e aplicabilidade da proposta de gestão',3.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,4.00,'Liderança nas articulações na comunidade escolar e Semed',4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,5.00,'Relacionamento Humano no Trabalho',5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,6.00,'Iniciativa e criatividade nas atividades administrativas e pedagógicas',6.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,7.00,'Auto desenvolvimento',7.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' The quality factor again carries weight 3, the largest in this evaluation. Moving it
        ' back to sequence 9 would require changing both cdFator and nrSequencia, together with
        ' the commitment row below.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,8.00,'Qualidade do Trabalho',8.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (5.00,9.00,'Comprometimento',9.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Evaluation 6 repeats evaluation 4's weight pattern exactly (2, 1, 2, 1, 2, 1, 1, 2, 3,
        ' totalling 15), but with shorter descriptions.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,1.00,'PPP',1.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,2.00,'Gestão pedagógica escolar',2.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' Although this description differs from evaluation 4's third factor, it shares the same
        ' cdFator, sequence and weight 2.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,3.00,'Domínio',3.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,4.00,'Interesse e cooperação',4.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,5.00,'Relacionamento humano no trabalho',5.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,6.00,'Iniciativa',6.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,7.00,'Desenvolvimento',7.00,1.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,8.00,'Comprometimento',8.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        ' This is the last row of evaluation 6. Evaluations 1 and 3 are inserted after this point,
        ' so in run order they come last even though their codes are lowest.
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (6.00,9.00,'Qualidade do Trabalho',9.00,3.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        'osc 7862 comentário 18 - PRODUTIVIDADE 1
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,1.00,'Produtividade',1.00,8.00)"
        ' Evaluation 1 copies evaluation 2's seven descriptions and order. Its weights are 8, 12,
        ' 9, 2, 4, 2 and 6, totalling 43; the only difference from evaluation 2 is the sixth
        ' factor's weight.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,2.00,'Disciplina',2.00,12.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,3.00,'Interesse no Trabalho',3.00,9.00)"
        ' This weight of 9 matches evaluation 2. Evaluation 3 lowers the same factor to 3.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,4.00,'Cooperação',4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,5.00,'Iniciativa',5.00,4.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,6.00,'Relacionamento no Trabalho',6.00,2.00)"
        ' Here the relationship factor weighs 2, compared with 6 in evaluation 2. That difference
        ' accounts for 47 − 43 = 4 points.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (1.00,7.00,'Assiduidade',7.00,6.00)"
        ' Assiduidade keeps weight 6 in evaluations 1, 2 and 3 alike.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        'osc 7862 comentário 18 - PRODUTIVIDADE 3
        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,1.00,'Produtividade',1.00,8.00)"
        ' Evaluation 3 repeats evaluation 1's factors, with weights 8, 12, 3, 2, 4, 2 and 6,
        ' totalling 37. It differs from evaluation 1 only in the third factor (3 instead of 9),
        ' which gives 43 − 6 = 37.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,2.00,'Disciplina',2.00,12.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,3.00,'Interesse no Trabalho',3.00,3.00)"
        ' This row is the one place where evaluation 3 departs from evaluation 1. Changing a
        ' weight anywhere else would break the pattern the two evaluations share.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,4.00,'Cooperação',4.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,5.00,'Iniciativa',5.00,4.00)"
        ' Iniciativa weighs 4 in each of evaluations 1, 2 and 3.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,6.00,'Relacionamento no Trabalho',6.00,2.00)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO AV_Fator(cdAvaliacao,cdFator,dsFator,nrSequencia,nrPeso) VALUES (3.00,7.00,'Assiduidade',7.00,6.00)"
        ' This is the final insert. The routine then returns without any result or status, so
        ' callers have no indication of which inserts succeeded.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
        End If

    End Sub

End Module
