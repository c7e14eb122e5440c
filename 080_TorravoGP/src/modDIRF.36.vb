' Populates the CampoBaseDadosDirf table with a fixed catalogue of field definitions, running one
' INSERT statement per row through supCreateRecordset in command mode against the company
' database. Each row gives a source database, table and column, a type letter, a width and
' decimals, and optional argument and SQL text. The single method shares the module-level glbSql1
' and glbSql2 buffers, overwriting them on every statement. It relies on glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma already being set. Two UnidadeFederacao rows, 154 and
' 155, go in first, followed by the Pessoa rows numbered 1 to 48.
Option Strict Off
Option Explicit On

Imports SUControls.SUForms
Imports GP.Comum
Imports SUControls
Imports SULibrary
Partial Module modDIRF
    ''' <summary>
    ''' Issues 50 inserts in source order, with no loop, no transaction opened here and no check for
    ''' rows already present. Calling it a second time sends the same 50 statements with the same
    ''' cdCampo values. Nothing here inspects the outcome of supCreateRecordset, so whether later
    ''' inserts still run after one fails depends entirely on how that call handles errors.
    ''' </summary>
    Public Sub subInsertCampoBaseDadosD2()
        ' The column list is rebuilt identically before every statement. It ends with a space, and
        ' glbSql2 begins with one, so concatenating the two always leaves a gap between the
        ' closing parenthesis and VALUES. The fourteen values in each VALUES clause must keep this
        ' exact column order.
        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 154 points at sgUF in table UnidadeFederacao of database GPG, typed 'A' with width 2
        ' and no decimals. Text columns left blank hold a single space, ' ', rather than an empty
        ' literal. idRepeticao is 'N' and the two trailing numeric columns are zero here, as in
        ' every row of this method.
        glbSql2 = " VALUES(154,'Sigla UnidadeFederacao','GPG','UnidadeFederacao','sgUF','A',2,0,0,' ',' ','N',0,0)"
        ' TipoRecordset.ExecutaComando makes the call run the text as a command rather than open a
        ' result set. The 0 argument, the company database, the ODBC global and the platform are
        ' identical on all 50 calls, so retargeting the inserts means changing every one of them.
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 155 is the only row here with dsCamposSql filled. It holds 'sgUF@', the column name
        ' of row 154 followed by an at sign, and its width of 30 fits the description column nmUF.
        ' The number 155 is also what rows 11, 25 and 27 put in cdChaveEstrangeira, and because
        ' this row is inserted first, it is already in the table when those rows are written.
        glbSql2 = " VALUES(155,'Descrição UnidadeFederacao','GPG','UnidadeFederacao','nmUF','A',30,0,0,' ','sgUF@','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)


        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 1 opens the Pessoa block in database GP. Here nmCampo carries the table prefix,
        ' 'Pessoa.CdPessoa', while most later rows give a bare column name, so anything reading
        ' nmCampo must accept both forms. The field is numeric, 'N', with width 6 and zero
        ' decimals.
        glbSql2 = " VALUES(1,'Código Pessoa','GP','Pessoa','Pessoa.CdPessoa','N',6,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 2 is filed under table Pessoa, but its dsArgumento names a Funcionario column,
        ' 'Funcionario.cdPessoa@'. Every filled dsArgumento and dsCamposSql value in this method
        ' ends with this at sign, while the blank single-space values have none.
        glbSql2 = " VALUES(2,'Nome funcionario','GP','Pessoa','Nmfuncionario','A',30,0,0,'Funcionario.cdPessoa@',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 3 is text of width 1, the narrowest width in the method, which only row 48 shares.
        glbSql2 = " VALUES(3,'Tipo Sexo','GP','Pessoa','TpSexo','A',1,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 4 is the first row with a nonzero cdChaveEstrangeira, 157. It also sets dsArgumento
        ' to its own qualified column, 'Pessoa.cdLogradouro@'. No row with cdCampo 157 is inserted
        ' by this method.
        glbSql2 = " VALUES(4,'Código Logradouro','GP','Pessoa','Pessoa.CdLogradouro','N',5,0,157,'Pessoa.cdLogradouro@',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(5,'Número Segmento','GP','Pessoa','NrSegmento','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(6,'Descrição ComplLogradouro','GP','Pessoa','DsComplLogradouro','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(7,'Número Endereco','GP','Pessoa','NrEndereco','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Rows of type 'D' all use width 10 with zero decimals: rows 8, 28, 29, 31, 35, 36, 37 and
        ' 46.
        glbSql2 = " VALUES(8,'Data Nascimento','GP','Pessoa','DtNascimento','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 9 is numeric with width 11. Widths of the 'N' rows in this method range from 4 up to
        ' 15, the value used by NrPis and NrCpf in rows 12 and 13.
        glbSql2 = " VALUES(9,'Número CarteiraProf','GP','Pessoa','NrCarteiraProf','N',11,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 10 stores a column whose name begins with Nr as type 'A' of width 4, so the type
        ' letter and the Nr prefix disagree. Rows 18, 30, 33, 34 and 40 do the same, so the prefix
        ' of nmCampo does not predict tpCampo.
        glbSql2 = " VALUES(10,'Número SerieCarteiraProf','GP','Pessoa','NrSerieCarteiraProf','A',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 11 sets cdChaveEstrangeira to 155 but leaves dsArgumento blank, while row 25 uses
        ' the same 155 with dsArgumento filled. Both combinations occur in this method.
        glbSql2 = " VALUES(11,'Sigla EstadoCarteira','GP','Pessoa','SgEstadoCarteira','A',2,0,155,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(12,'Número Pis','GP','Pessoa','NrPis','N',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(13,'Número Cpf','GP','Pessoa','NrCpf','N',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Rows 14, 15 and 16 carry cdChaveEstrangeira values 145, 149 and 153, and none of those
        ' numbers is inserted as a cdCampo here. Only row 15 also fills dsArgumento, with
        ' 'cdInstrucao@', written without a table prefix.
        glbSql2 = " VALUES(14,'Código EstadoCivil','GP','Pessoa','CdEstadoCivil','N',4,0,145,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(15,'Código Instrucao','GP','Pessoa','CdInstrucao','N',4,0,149,'cdInstrucao@',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(16,'Código Nacionalidade','GP','Pessoa','CdNacionalidade','N',4,0,153,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 17 is type 'N' with width 4 despite the Dt prefix on DtAnoChegada, so it does not
        ' belong to the width-10 'D' group.
        glbSql2 = " VALUES(17,'Data AnoChegada','GP','Pessoa','DtAnoChegada','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(18,'Número Identidade','GP','Pessoa','NrIdentidade','A',12,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(19,'Número TituloEleitoral','GP','Pessoa','NrTituloEleitoral','N',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(20,'Número ZonaEleitoral','GP','Pessoa','NrZonaEleitoral','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(21,'Número SecaoEleitoral','GP','Pessoa','NrSecaoEleitoral','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(22,'Nome Pai','GP','Pessoa','NmPai','A',30,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(23,'Nome Mae','GP','Pessoa','NmMae','A',30,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 24 is numeric with width 15 and cdChaveEstrangeira 170. Its dsArgumento,
        ' 'cdCidadeNascimento@', starts with a lowercase letter, while nmCampo is
        ' 'CdCidadeNascimento'.
        glbSql2 = " VALUES(24,'Código CidadeNascimento','GP','Pessoa','CdCidadeNascimento','N',15,0,170,'cdCidadeNascimento@',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 25 pairs the 155 reference with dsArgumento 'SgEstadoNascimento@', which matches
        ' nmCampo exactly, including case.
        glbSql2 = " VALUES(25,'Sigla EstadoNascimento','GP','Pessoa','SgEstadoNascimento','A',2,0,155,'SgEstadoNascimento@',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(26,'Nome OrgaoIdentidade','GP','Pessoa','NmOrgaoIdentidade','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 27 repeats the layout of row 11: type 'A', width 2, cdChaveEstrangeira 155 and a
        ' blank dsArgumento.
        glbSql2 = " VALUES(27,'Sigla EstadoIdentidade','GP','Pessoa','SgEstadoIdentidade','A',2,0,155,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(28,'Data ExpedicaoIdentidade','GP','Pessoa','DtExpedicaoIdentidade','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(29,'Data ExpedicaoCartProf','GP','Pessoa','DtExpedicaoCartProf','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(30,'Número IdentidadeEstrangeiro','GP','Pessoa','NrIdentidadeEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(31,'Data ValidadeIdentEstrang','GP','Pessoa','DtValidadeIdentEstrang','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 32 keeps a type column as free text of width 15 with no cdChaveEstrangeira, unlike
        ' rows 14, 15 and 16, which point to other entries by number.
        glbSql2 = " VALUES(32,'Tipo VistoEstrangeiro','GP','Pessoa','TpVistoEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(33,'Número CartProfEstrangeiro','GP','Pessoa','NrCartProfEstrangeiro','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(34,'Número SerieCartProfEstrang','GP','Pessoa','NrSerieCartProfEstrang','A',7,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(35,'Data ExpedCartProfEstrang','GP','Pessoa','DtExpedCartProfEstrang','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(36,'Data ValidadeCartProfEstrang','GP','Pessoa','DtValidadeCartProfEstrang','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(37,'Data CadastroPisPasep','GP','Pessoa','DtCadastroPisPasep','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 38 uses width 30, the widest text width in the Pessoa block. It shares that width
        ' with rows 2, 22 and 23, and row 155 also uses 30.
        glbSql2 = " VALUES(38,'Nome HabilitacaoProf','GP','Pessoa','NmHabilitacaoProf','A',30,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(39,'Código ConselhoRegional','GP','Pessoa','CdConselhoRegional','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(40,'Número RegistroConsReg','GP','Pessoa','NrRegistroConsReg','A',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Rows 41 and 42 store the phone number and the area code as separate numeric fields of
        ' widths 11 and 4.
        glbSql2 = " VALUES(41,'Número Fone','GP','Pessoa','NrFone','N',11,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(42,'Número DDD','GP','Pessoa','NrDDD','N',4,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(43,'Número CarteiraReservista','GP','Pessoa','NrCarteiraReservista','N',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' In row 44, dsCampo simply repeats the column name without a space, as in rows 47 and 48,
        ' whereas other rows split a prefix word from the rest.
        glbSql2 = " VALUES(44,'CategoriaReservista','GP','Pessoa','CategoriaReservista','A',20,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(45,'Número CarteiraHabilitacao','GP','Pessoa','NrCarteiraHabilitacao','N',15,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(46,'Data ValidadeHabilitacao','GP','Pessoa','DtValidadeHabilitacao','D',10,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(47,'TipoSanguineo','GP','Pessoa','TipoSanguineo','A',2,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 48 is the last insert, and the method returns straight after it. Any row added here
        ' needs its own glbSql1 and glbSql2 assignment and its own supCreateRecordset call, and it
        ' must use a cdCampo not already taken by rows 1 to 48, 154 or 155.
        glbSql2 = " VALUES(48,'FatorRh','GP','Pessoa','FatorRh','A',1,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaComando, glbPlataforma)

    End Sub

End Module
