' Registers field descriptions in the CampoBaseDados table by running fixed INSERT statements one
' after another. Each row is built in two halves: the shared globals glbSql1 (column list) and
' glbSql2 (values) are overwritten before every call, then joined and handed to supCreateRecordset
' with the vbsqlInsert mode, together with the global database, ODBC connection and platform
' settings. The first two rows describe UnidadeFederacao columns under nmBanco 'GPG'. The
' remaining rows, numbered 1 to 48, describe Pessoa columns under 'GP'. Several Pessoa rows point
' back to cdCampo 155 through cdChaveEstrangeira, so the two UnidadeFederacao rows are inserted
' first.
Imports SULibrary

Partial Module modDIRF


    ''' <summary>
    ''' Takes no arguments and returns nothing; all of its input is literal text and its output is
    ''' the set of rows written through supCreateRecordset. Nothing is checked before inserting, so
    ''' calling it again sends every INSERT a second time. Whether that fails or duplicates rows
    ''' depends on the table and on supCreateRecordset, neither of which this method inspects. The
    ''' values are spliced into the SQL text rather than passed as parameters, so any new literal
    ''' that contains a single quote must have it doubled.
    ''' </summary>
    Public Sub subInsertCampoBaseDados2()

        ' The column list names fourteen columns, and every VALUES tuple below must supply exactly
        ' fourteen values in this order. Because glbSql1 is a module-level global, its text is
        ' reset before each statement rather than relied on from the previous one, so each block
        ' stands alone even if other code changes glbSql1 in between.
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 154 is inserted before the Pessoa rows even though its number is higher; ordering
        ' is by dependency, not by cdCampo. tpCampo 'A' rows in this method carry a width in
        ' nrTamanho (2 here). Empty text columns such as dsArgumento and dsCamposSql are written
        ' as a single space rather than an empty string, and this pattern is followed in every
        ' row.
        glbSql2 = " VALUES(154,'Sigla UnidadeFederacao','GPG','UnidadeFederacao','sgUF','A',2,0,0,' ',' ','N',0,0)"
        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined statement reads
        ' "...nrVariavelCampo)  VALUES(154,...)". The doubled space is harmless. Removing the
        ' space from both halves would fuse ")" and "VALUES" into one token. The 0 argument and
        ' the TipoRecordset.vbsqlInsert mode are the same in every call in this method.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 155 is the only row in this method whose dsCamposSql is not blank; it holds 'sgUF@',
        ' naming the column described by row 154. Rows 11, 25 and 27 store 155 in
        ' cdChaveEstrangeira, so this row must exist before or alongside them. Those rows appear
        ' later in this method.
        glbSql2 = " VALUES(155,'Descrição UnidadeFederacao','GPG','UnidadeFederacao','nmUF','A',30,0,0,' ','sgUF@','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' From here on, nmBanco is 'GP' and nmTabela is 'Pessoa'. nmCampo is written as
        ' 'Pessoa.CdPessoa', qualified with the table name, while most later rows give the bare
        ' column name. Code that reads nmCampo therefore sees both forms.
        glbSql2 = " VALUES(1,'Código Pessoa','GP','Pessoa','Pessoa.CdPessoa','N',6,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Although nmTabela is 'Pessoa', dsArgumento refers to 'Funcionario.cdPessoa@', another
        ' table name, followed by the '@' suffix that every non-blank dsArgumento in this method
        ' ends with. The text is stored exactly as written.
        glbSql2 = " VALUES(2,'Nome funcionario','GP','Pessoa','Nmfuncionario','A',30,0,0,'Funcionario.cdPessoa@',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(3,'Tipo Sexo','GP','Pessoa','TpSexo','A',1,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This is the first Pessoa row with a non-zero cdChaveEstrangeira (157). No row with
        ' cdCampo 157 is inserted by this method. nmCampo again uses the table-qualified form
        ' 'Pessoa.CdLogradouro', and dsArgumento repeats that qualified name with '@'.
        glbSql2 = " VALUES(4,'Código Logradouro','GP','Pessoa','Pessoa.CdLogradouro','N',5,0,157,'Pessoa.cdLogradouro@',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(5,'Número Segmento','GP','Pessoa','NrSegmento','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(6,'Descrição ComplLogradouro','GP','Pessoa','DsComplLogradouro','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(7,'Número Endereco','GP','Pessoa','NrEndereco','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Every tpCampo 'D' row in this method has nrTamanho 10 and nrDecimais 0. New date rows
        ' follow the same width. Rows 28, 29, 31, 35, 36, 37 and 46 use this pattern.
        glbSql2 = " VALUES(8,'Data Nascimento','GP','Pessoa','DtNascimento','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(9,'Número CarteiraProf','GP','Pessoa','NrCarteiraProf','N',11,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(10,'Número SerieCarteiraProf','GP','Pessoa','NrSerieCarteiraProf','A',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' cdChaveEstrangeira 155 matches the cdCampo of the 'Descrição UnidadeFederacao' row
        ' inserted at the top of this method. This is the first of three Pessoa rows that point to
        ' it. dsArgumento stays blank here, unlike row 25.
        glbSql2 = " VALUES(11,'Sigla EstadoCarteira','GP','Pessoa','SgEstadoCarteira','A',2,0,155,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(12,'Número Pis','GP','Pessoa','NrPis','N',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(13,'Número Cpf','GP','Pessoa','NrCpf','N',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' cdChaveEstrangeira 145 has no matching cdCampo among the rows inserted by this method.
        ' Its dsArgumento is blank, whereas row 15 below pairs its reference (149) with a
        ' dsArgumento. A non-zero cdChaveEstrangeira therefore does not by itself imply a
        ' non-blank dsArgumento.
        glbSql2 = " VALUES(14,'Código EstadoCivil','GP','Pessoa','CdEstadoCivil','N',4,0,145,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Here dsArgumento repeats the column name with the '@' suffix ('cdInstrucao@'), in
        ' lower-camel case while nmCampo is 'CdInstrucao'. The casing is stored as written, so any
        ' comparison against nmCampo made elsewhere would see two different strings.
        glbSql2 = " VALUES(15,'Código Instrucao','GP','Pessoa','CdInstrucao','N',4,0,149,'cdInstrucao@',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(16,'Código Nacionalidade','GP','Pessoa','CdNacionalidade','N',4,0,153,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Despite the 'Dt' prefix on the column name, tpCampo is 'N' with width 4, not the 'D'/10
        ' pattern used by the other date-named rows. The stored type is what this row records.
        glbSql2 = " VALUES(17,'Data AnoChegada','GP','Pessoa','DtAnoChegada','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(18,'Número Identidade','GP','Pessoa','NrIdentidade','A',12,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(19,'Número TituloEleitoral','GP','Pessoa','NrTituloEleitoral','N',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(20,'Número ZonaEleitoral','GP','Pessoa','NrZonaEleitoral','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(21,'Número SecaoEleitoral','GP','Pessoa','NrSecaoEleitoral','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(22,'Nome Pai','GP','Pessoa','NmPai','A',30,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(23,'Nome Mae','GP','Pessoa','NmMae','A',30,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' nrTamanho is 15 for this numeric code, and cdChaveEstrangeira is 170, another code not
        ' inserted by this method. dsArgumento carries the column name with '@'.
        glbSql2 = " VALUES(24,'Código CidadeNascimento','GP','Pessoa','CdCidadeNascimento','N',15,0,170,'cdCidadeNascimento@',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This row combines both reference styles: cdChaveEstrangeira points to row 155 inserted
        ' above, and dsArgumento holds 'SgEstadoNascimento@'. Compare rows 11 and 27, which point
        ' to 155 but leave dsArgumento blank.
        glbSql2 = " VALUES(25,'Sigla EstadoNascimento','GP','Pessoa','SgEstadoNascimento','A',2,0,155,'SgEstadoNascimento@',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(26,'Nome OrgaoIdentidade','GP','Pessoa','NmOrgaoIdentidade','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This is the third and last row in this method that points to cdChaveEstrangeira 155. If
        ' row 155 were removed or renumbered, rows 11, 25 and this one would all need the same
        ' change.
        glbSql2 = " VALUES(27,'Sigla EstadoIdentidade','GP','Pessoa','SgEstadoIdentidade','A',2,0,155,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(28,'Data ExpedicaoIdentidade','GP','Pessoa','DtExpedicaoIdentidade','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(29,'Data ExpedicaoCartProf','GP','Pessoa','DtExpedicaoCartProf','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Several document-number rows use tpCampo 'A' rather than 'N' (for example 10, 18, 30,
        ' 33, 34 and 40), so their contents are stored as text of the stated width and not as
        ' numbers.
        glbSql2 = " VALUES(30,'Número IdentidadeEstrangeiro','GP','Pessoa','NrIdentidadeEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(31,'Data ValidadeIdentEstrang','GP','Pessoa','DtValidadeIdentEstrang','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(32,'Tipo VistoEstrangeiro','GP','Pessoa','TpVistoEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(33,'Número CartProfEstrangeiro','GP','Pessoa','NrCartProfEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The width here is 7, one of the few text widths in this method that is not 1, 2, 4, 12,
        ' 15, 20 or 30. Keep nrTamanho in step with the real column if the table definition
        ' changes.
        glbSql2 = " VALUES(34,'Número SerieCartProfEstrang','GP','Pessoa','NrSerieCartProfEstrang','A',7,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(35,'Data ExpedCartProfEstrang','GP','Pessoa','DtExpedCartProfEstrang','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(36,'Data ValidadeCartProfEstrang','GP','Pessoa','DtValidadeCartProfEstrang','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(37,'Data CadastroPisPasep','GP','Pessoa','DtCadastroPisPasep','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(38,'Nome HabilitacaoProf','GP','Pessoa','NmHabilitacaoProf','A',30,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(39,'Código ConselhoRegional','GP','Pessoa','CdConselhoRegional','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(40,'Número RegistroConsReg','GP','Pessoa','NrRegistroConsReg','A',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Numeric rows in this method always have nrDecimais 0, including wide ones such as this
        ' 11-digit row and the 15-digit rows (12, 13, 19, 43, 45).
        glbSql2 = " VALUES(41,'Número Fone','GP','Pessoa','NrFone','N',11,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(42,'Número DDD','GP','Pessoa','NrDDD','N',4,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(43,'Número CarteiraReservista','GP','Pessoa','NrCarteiraReservista','N',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' dsCampo here is 'CategoriaReservista', the same text as nmCampo, instead of the two-word
        ' "kind plus name" label used by most rows. Rows 47 and 48 follow the same single-word
        ' form.
        glbSql2 = " VALUES(44,'CategoriaReservista','GP','Pessoa','CategoriaReservista','A',20,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(45,'Número CarteiraHabilitacao','GP','Pessoa','NrCarteiraHabilitacao','N',15,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(46,'Data ValidadeHabilitacao','GP','Pessoa','DtValidadeHabilitacao','D',10,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' tpCampo 'A' with width 2. Like every row in this method, idRepeticao is 'N' and both
        ' cdVariavelTipo and nrVariavelCampo are 0.
        glbSql2 = " VALUES(47,'TipoSanguineo','GP','Pessoa','TipoSanguineo','A',2,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This is the last insert, with the highest Pessoa code (48). Any row added after it must
        ' use a cdCampo not already taken in this method (1–48, 154 and 155). The new row must
        ' also keep the fourteen-value order of the column list in glbSql1.
        glbSql2 = " VALUES(48,'FatorRh','GP','Pessoa','FatorRh','A',1,0,0,' ',' ','N',0,0)"
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.vbsqlInsert, glbPlataforma)

    End Sub


End Module
