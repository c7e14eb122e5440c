' Registers per-query field metadata by inserting rows into FD_FormataCampoQuery, one row per
' field, each holding a query number, the field's position, its column name, a caption for the
' user and a type code. The single method builds each INSERT into the shared global glbSQL and
' runs it through supExecutaSQL on the glbDataBaseODBC connection. It calls ApplicationExit6
' whenever a statement reports False. Statements run strictly in the written order: query 33
' positions 4 to 16, query 34 position 1, query 1 positions 1 to 53, then query 33 position 17.
' Nothing is read back and no existing row is looked up first, so every call attempts every insert
' again.
Imports System.String
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUBase
Imports VBLibrary.VB6Methods
Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Takes no parameters and returns nothing; its effects are the inserted rows plus whatever
    ''' text is left in glbSQL afterwards. glbDataBaseODBC must already refer to a usable connection
    ''' when this is called, because every statement below is executed through it and no other
    ''' connection is opened here.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery7()
        ' Each block starts with a plain assignment, which discards the previous statement held in
        ' glbSQL. Using += on this line would chain the new INSERT onto the old one and produce a
        ' single malformed command. The column list fixes the order in which the five values on
        ' the next line are matched: query, position, name, caption, type.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' All five values are quoted literals, including the numeric-looking query number,
        ' position and type code, so any conversion into numeric columns is left to the database.
        ' Because captions are concatenated straight into the SQL text, a caption containing a
        ' single quote would have to be written with that quote doubled to keep the literal
        ' closed.
        glbSQL += " values ('33','4','tpSexo','Tipo Sexo (M = 1, F = 2)','10')"
        ' Only a result of False takes the failure path; any other result falls through to the
        ' next block. Every statement in the method uses this same call, with the same 0 argument
        ' and the same connection, so a change to how statements are executed has to be repeated
        ' in every block.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' This method neither retries nor undoes anything after a failure. For example, if the
            ' block for query 1 position 20 fails, the rows for query 33 positions 4 to 16, query
            ' 34 position 1 and query 1 positions 1 to 19 are already in the table when
            ' ApplicationExit6 is called.
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','5','dtNascimento','Data de Nascimento (ddmmaa)','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','6','qtHorasSemana','Qtde de Horas Trabalhadas por Semana','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 7 to 12 of query 33 alternate between a month number and a salary value: 7/8,
        ' 9/10 and 11/12. The month rows carry type '10' and the salary rows type '5', so both
        ' members of a pair must be kept in step when one of them is changed.
        glbSQL += " values ('33','7','nrMesSalAntPenultimo','Antepenúltimo Mês da Rescisão','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','8','vlSalAntPenultimo','Antepenúltimo Salário do Mês da Rescisão','5')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','9','nrMesSalPenultimo','Penúltimo Mês da Rescisão','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','10','vlSalPenultimo','Penúltimo Salário do Mês da Rescisão','5')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','11','nrMesSalUltimo','Último Mês da Rescisão','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','12','vlSalUltimo','Último Salário do Mês da Rescisão','5')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Position 13 is the named sum of the three salaries registered at positions 8, 10 and 12
        ' and shares their type '5'. Only the column name and caption are stored here; no value is
        ' computed by this method.
        glbSQL += " values ('33','13','vlSoma3Salario','Soma dos três últimos salários rescisão','5')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Within a query the positions are written in ascending order without gaps, for example
        ' query 33 runs 4, 5, 6 and so on up to 16 here. Positions exist only as literals, so
        ' inserting a field in the middle means editing the literal of every later row of that
        ' query to keep the sequence contiguous.
        glbSQL += " values ('33','14','inRecebeuSalario6','Recebeu salário em cada um dos últimos seis meses','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('33','15','inRecebeuAvisoPrevio','Recebeu Aviso Prévio Indenizado','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Position 16 is the last query 33 field in this first group. Numbering for query 33
        ' resumes at 17 in the final block of the method, so the two places must stay consistent
        ' when either one is edited.
        glbSQL += " values ('33','16','cdVerbaSalario','Verba Salário','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 34 gets a single row at position 1, placed between the query 33 and query 1
        ' groups. The statements are not sorted by query number, so finding every row for one
        ' query here means searching for its nrQuery value rather than reading a single block.
        glbSQL += " values ('34','1','nmMunicipioNasc','Descrição Município Nascimento','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 1 starts here and is the largest group, covering positions 1 to 53 in unbroken
        ' sequence. Its column names describe a person record: names, documents, address codes,
        ' electoral data, foreign documents, phone and blood type.
        glbSQL += " values ('1','1','cdPessoa','Código da Pessoa','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','2','nmPessoa','Nome da Pessoa','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','3','nmFuncionario','Nome Abreviado','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','4','nmMae','Nome da Mãe','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','5','nmPai','Nome do Pai','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtNascimento appears in query 33 at position 5 with type '10' and a caption giving the
        ' ddmmaa layout, and here in query 1 at position 6 with type '8'. The type code and
        ' caption belong to the row, not to the column name, so the same name can carry different
        ' settings in different queries.
        glbSQL += " values ('1','6','dtNascimento','Data de Nascimento','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','7','nrIdentidade','Número de Identidade','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' tpSexo also appears twice. Query 33 position 4 and query 1 position 8 share type '10'
        ' but have different captions, because dsCampoUsuario is stored separately on each row.
        glbSQL += " values ('1','8','tpSexo','Tipo Sexo','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','9','cdPais','Código País do Endereço','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','10','cdUF','Código UF do Endereço','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Code columns in query 1 do not share one type: cdUF is '3', cdMunicipio '7' and
        ' cdLogradouro '4'. A new code column should therefore take its type from a comparable
        ' existing row, not from its cd prefix.
        glbSQL += " values ('1','11','cdMunicipio','Código Município Endereço','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','12','dsApelido','Nome Apelido','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','13','nrCarteiraReservista','Número Carteira Reservista','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','14','nrCarteiraProf','Número Carteira de Trabalho','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','15','nrSerieCarteiraProf','Número Série Carteira de Trabalho','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','16','cdDeficiente','Código Deficiente','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdLogradouro at position 17 and nrEndereco at position 20 are the only two rows in this
        ' method with type '4'.
        glbSQL += " values ('1','17','cdLogradouro','Código do Logradouro','4')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','18','nrSegmento','Número Segmento Logradouro','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','19','dsComplLogradouro','Descrição Complemento Logradouro','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','20','nrEndereco','Número Endereço','4')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','21','cdPaisCarteira','Código País Carteira de Trabalho','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','22','sgEstadoCarteira','Sigla UF Carteira de Trabalho','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','23','dtExpedicaoCartProf','Data Expedição Carteira de Trabalho','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Type '7' is used by seven query 1 rows: cdPessoa, cdMunicipio, nrPis, nrCpf,
        ' nrTituloEleitoral, cdCidadeNascimento and nrCarteiraHabilitacao. The other document
        ' numbers, such as nrIdentidade and nrCarteiraProf, use '10'.
        glbSQL += " values ('1','24','nrPis','Número Pis','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','25','dtCadastroPisPasep','Data de Cadastramento do Pis / Pasep','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','26','nrCpf','Número do C.P.F.','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','27','cdEstadoCivil','Código do Estado Civil','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','28','cdNacionalidade','Código Nacionalidade','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtAnoChegada carries type '3', while every other dt-prefixed column of query 1 carries
        ' '8'. The prefix alone therefore does not predict the type code.
        glbSQL += " values ('1','29','dtAnoChegada','Data Ano de Chegada','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','30','nrTituloEleitoral','Número Título de Eleitor','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','31','nrZonaEleitoral','Número Zona Título de Eleitor','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','32','nrSecaoEleitoral','Número Seção Título de Eleitor','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','33','cdPaisNascimento','Código País de Nascimento','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The sg-prefixed columns, sgEstadoCarteira, sgEstadoNascimento and sgEstadoIdentidade,
        ' all use type '10', the same as the free-text name columns.
        glbSQL += " values ('1','34','sgEstadoNascimento','Sigla U.F. Nascimento','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','35','cdCidadeNascimento','Código Município Nascimento','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','36','nmOrgaoIdentidade','Nome Orgão Emissor Identidade','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','37','cdPaisIdentidade','Código País Identidade','3')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','38','sgEstadoIdentidade','Sigla U.F. Identidade','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','39','dtExpedicaoIdentidade','Data Expedição Identidade','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Positions 40 to 46 group the foreign-document fields. Within that range the date columns
        ' (41, 45 and 46) use '8', and the number and visa columns (40, 42, 43 and 44) use '10'.
        glbSQL += " values ('1','40','nrIdentidadeEstrangeiro','Número Identidade Estrangeiro','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','41','dtValidadeIdentEstrang','Data Validade Identidade Estrangeiro','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','42','tpVistoEstrangeiro','Tipo Visto Estrangeiro','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','43','nrCartProfEstrangeiro','Número Carteira Trabalho Estrangeiro','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','44','nrSerieCartProfEstrang','Número Série Carteira Trabalho Estrangeiro','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','45','dtExpedCartProfEstrang','Data Expedição Carteira Trabalho Estrangeiro','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','46','dtValidadeCartProfEstrang','Data Validade Carteira Trabalho Estrangeiro','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','47','nrFone','Número Telefone','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nrDDD takes position 48, right after nrFone at 47. Anything that orders the rows by
        ' nrCampo will list nrFone before nrDDD.
        glbSQL += " values ('1','48','nrDDD','Número DDD Telefone','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','49','CategoriaReservista','Tipo Categoria Reservista','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','50','nrCarteiraHabilitacao','Número Carteira Habilitação','7')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','51','dtValidadeHabilitacao','Data Validade Habilitação','8')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('1','52','TipoSanguineo','Tipo Sangue','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' FatorRh at position 53 is the last query 1 row, so the next free position for query 1 is
        ' 54.
        glbSQL += " values ('1','53','FatorRh','Fator RH','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The final statement returns to query 33 and adds position 17, continuing from position
        ' 16 in the first group. Because it runs last, its text is what remains in glbSQL when
        ' every statement succeeds, and CI_Cnae is the last query 33 row this method writes.
        glbSQL += " values ('33','17','CI_Cnae','CNAE','10')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ApplicationExit6()
        End If

    End Sub

End Module
