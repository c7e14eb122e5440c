' Seeds the FD_FormataCampoQuery table with field-description rows for four query numbers, one
' INSERT per row. Each row pairs a query number and a field position (nrQuery, nrCampo) with a
' column name (nmCampo), a user-facing label (dsCampoUsuario) and a type code (tpCampo). The
' single procedure builds each statement in the shared glbSQL variable and hands it to
' supExecutaSQL along with the ODBC connection held in glbDataBaseODBC. It calls ApplicationExit6
' whenever that call returns False. Statements run strictly in source order: query 23 fields 15 to
' 22, query 24 fields 1 to 19, query 3 fields 1 to 30, then query 25 fields 1 to 20.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Takes no parameters and returns nothing, issuing 8 + 19 + 30 + 20 = 77 inserts in total. It
    ''' never checks whether a row already exists, so on a second run the table's own constraints
    ''' decide whether each insert adds a duplicate or fails. Nothing in this method removes the
    ''' rows inserted before a failing statement.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery5()

        ' glbSQL is not declared in this procedure, so it is shared state. Each statement
        ' overwrites it completely with this opening assignment and then appends the values
        ' clause, so that append must always follow its own opening line before execution. The
        ' leading space in " values" keeps the closing parenthesis of the column list apart from
        ' the keyword.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' All five values are written as quoted string literals, including nrQuery, nrCampo and
        ' tpCampo. Storing them in numeric columns therefore relies on the database converting the
        ' text. For example, this row is query '23', position '15', column cdCep, label 'Cep
        ' Endereço Filial' and type code '7'. The literals are fixed text with no escaping, so an
        ' apostrophe added inside a label would end the literal early.
        glbSQL = glbSQL & " values ('23','15','cdCep','Cep Endereço Filial','7')"
        ' supExecutaSQL receives the statement, 0 and the ODBC connection global, and only its
        ' Boolean result is used. A False result leads straight to ApplicationExit6. The method
        ' has no other error path: it does not retry, skip or report the failed row itself.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        ' For query 23 the positions run 15 to 22 with no gaps or repeats. A field added for this
        ' query would take position 23 to keep that sequence.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','16','nmLogradouro','Nome Logradouro Endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','17','nmUF','UF Endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','18','sgUF','Sigla UF Endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','19','nmMunicipio','Nome Município Endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','20','sgMunicipio','Sigla Município Endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 21 and 22 both carry type '10' and differ only in column name and label. The
        ' label marked '(Formatado)' belongs to CI_CNPJ, not to CI_CNPJ_F.
        glbSQL = glbSQL & " values ('23','21','CI_CNPJ_F','Número de CNPJ','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('23','22','CI_CNPJ','Número de CNPJ (Formatado)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        '*** QUERY 24 ***

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 24 restarts at position 1, so nrCampo counts within each query rather than across
        ' the table. This row and position 5 are the only ones in this method with type code '4'.
        ' The nmCampo text is stored exactly as written.
        glbSQL = glbSQL & " values ('24','1','Código Matrícula','Matrícula do Funcionário','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','2','sqContrato','Sequência do Contrato','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Across the whole method, tpCampo takes only the codes '3', '4', '7', '8', '10' and '12'.
        ' Nothing here checks the code, so any text placed in that slot is inserted as is.
        glbSQL = glbSQL & " values ('24','3','dtAvaliacao','Data da Avaliação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','4','inRevisao','Situação Avaliação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','5','cdAvaliacao','Código Avaliação','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','6','dsAvaliacao','Descrição Avaliação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','7','nrPontos','Número de Pontos','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','8','nrNotaFinal','Nota Global Desempenho','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','9','dtEmissao','Data de Emissão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','10','dtRealizacao','Data de Realização','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','11','dtDevolucao','Data de Devolução','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','12','dtDigitacao','Data de Digitação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 13 and 14 of query 24 are the only rows in this method with type code '12'.
        glbSQL = glbSQL & " values ('24','13','dsObsAvaliador','Observação do Avaliador','12')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','14','dsObsAvaliado','Observação do Avaliado','12')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','15','inTreinamento','Necessita de Treinamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','16','nrFaltas','Quantidade de Faltas','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','17','nrSequencia','Sequencia Avaliação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','18','dtInicioAvaliacao','Data Início Avaliação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('24','19','dtFimAvaliacao','Data Fim Avaliação','8')"
        ' This is the last row of query 24, bringing that query to 19 rows (positions 1 to 19
        ' without gaps).
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()


        '*** QUERY 3 ***

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 3 is inserted after query 24 even though its number is lower. Each statement is an
        ' independent insert, so this order matters only for which rows already exist when a
        ' failure interrupts the sequence.
        glbSQL = glbSQL & " values ('3','1','CdPessoa','Código Pessoa','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','2','CdDependente','Código Dependente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','3','CdGrauDependencia','Código Grau Dependência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','4','InEstuda','Indicador Estuda','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','5','InTrabalha','Indicador Trabalha','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','6','cdMotivoFimRelacao','Código Motivo Fim Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','7','cdMotivoInicioRelacao','Código Motivo Início Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','8','cdPessoaDependente','Código Pessoa Dependente','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','9','DtFimRelacao','Data Fim Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','10','DtInicioRelacao','Data Início Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','11','nmDependente','Nome Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','12','tpSexoDependente','Tipo Sexo Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Date-named columns in this block share type '8' with the other date columns of queries
        ' 24 and 25, so a new column of the same kind would match that existing pattern.
        glbSQL = glbSQL & " values ('3','13','dtNascimento','Data Nascimento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','14','CI_nrRegistro','Número Registro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','15','nrLivro','Número Livro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','16','nrFolha','Número Folha','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','17','nmCartorio','Nome Cartório','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','18','dtRegistro','Data Registro','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','19','cdTipoDeficiencia','Tipo Deficiência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('3','20','cdDeficiente','Indicador Deficiente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' From position 21 on, query 3 has rows that query 25 never receives. The uppercase VALUES
        ' keyword behaves the same as the lowercase form, because SQL keywords are
        ' case-insensitive.
        glbSQL = glbSQL & " VALUES ('3','21','DsGrauDependencia','Descrição Grau de Dependência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('3','22','NmDependentes','Números de Dependentes','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        ' This statement is built in a single expression joined with & across an implicit line
        ' continuation, rather than with two assignments. Here the separating space sits at the
        ' end of the first literal instead of the start of the second, and the result is the same
        ' statement shape as the earlier inserts.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                 "Values ('3','23','nrIdentidade','Número de Identidade Dep.','10')"

        ' Execution and failure handling match the two-assignment statements above. The blank line
        ' between building and executing has no effect.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        ' Positions 23 to 27 of query 3 all describe the dependent's identity document (number,
        ' issuing body, country, state abbreviation, issue date). All are labelled with the 'Dep.'
        ' suffix, and only the date row uses type '8'.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','24','nmOrgaoIdentidade','Nome Orgão Emissor Identidade Dep.','10')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','25','dsPaisIdentidade','Nome País Identidade Dep.','10')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','26','sgEstadoIdentidade','Sigla U.F. Identidade Dep.','10')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','27','dtExpedicaoIdentidade','Data Expedição Identidade Dep.','8')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','28','nrCpf','Número CPF Dep.','7')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        ' Positions 28 to 30 all describe the dependent's CPF: the plain column nrCpf with type
        ' '7', and two CI_-prefixed columns with type '10' labelled '(Formatado)' and '(0 Esq)'.
        ' Keeping their labels distinct is what lets a user tell the three apart.
        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','29','CI_CPF_PESSOA','Número CPF Dep. (Formatado)','10')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = "INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo) " &
                "Values ('3','30','CI_CPF_PESSOA_ZEROS','Número CPF Dep. (0 Esq)','10')"

        ' This is the final row of query 3, at position 30.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        '*** QUERY 25 ***

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 25 repeats query 3's positions 1 to 20 row for row, with identical column names,
        ' labels and type codes. A change to one of those rows in query 3 is not carried over
        ' here, so both copies must be edited to stay identical.
        glbSQL = glbSQL & " values ('25','1','CdPessoa','Código Pessoa','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' As in query 3, position 2 uses type '3' while positions 1 and 8, which hold person
        ' codes, use type '7'.
        glbSQL = glbSQL & " values ('25','2','CdDependente','Código Dependente','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','3','CdGrauDependencia','Código Grau Dependência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','4','InEstuda','Indicador Estuda','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','5','InTrabalha','Indicador Trabalha','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','6','cdMotivoFimRelacao','Código Motivo Fim Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','7','cdMotivoInicioRelacao','Código Motivo Início Relação','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','8','cdPessoaDependente','Código Pessoa Dependente','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','9','DtFimRelacao','Data Fim Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','10','DtInicioRelacao','Data Início Relação','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        ' Positions 11 and 12 are the only rows of query 25 with type '10' apart from position 17,
        ' matching the same rows of query 3.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','11','nmDependente','Nome Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','12','tpSexoDependente','Tipo Sexo Dependente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','13','dtNascimento','Data Nascimento','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','14','CI_nrRegistro','Número Registro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','15','nrLivro','Número Livro','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','16','nrFolha','Número Folha','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','17','nmCartorio','Nome Cartório','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','18','dtRegistro','Data Registro','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','19','cdTipoDeficiencia','Tipo Deficiência','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('25','20','cdDeficiente','Indicador Deficiente','3')"
        ' This is the last insert of the method. Query 25 stops at position 20, with no
        ' counterpart to query 3's rows 21 to 30.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then ApplicationExit6()


    End Sub

End Module
