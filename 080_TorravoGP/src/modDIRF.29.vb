' Registers column metadata by inserting one row per column of tables in the GP and GPG databases
' into CampoBaseDados. Each row gives a numeric field code, a caption, the database, table and
' column names, a type letter, a size, a decimal count, and links to other field codes. The single
' routine builds each statement in two halves held in the shared globals glbSql1 (the fixed column
' list) and glbSql2 (the VALUES clause). It passes them joined to supCreateRecordset in
' TipoRecordset.Execucao mode, using glbDatabase, glbDataBaseODBC and glbPlataforma. Inserts run
' one after another in a fixed order, and several rows store other rows' codes in
' cdChaveEstrangeira, so the codes chosen here must stay consistent with each other.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Runs 48 inserts in the order written, covering field codes 94 to 119, 127 to 129 and 133 to
    ''' 153. A later insert does not depend on the outcome of an earlier one, so every statement is
    ''' sent whatever the earlier calls returned.
    ''' </summary>
    Sub subInsertCampoBaseDados1()
        ' Holds the negation of each supCreateRecordset result. Every assignment overwrites the
        ' previous one, so once the sub ends it reflects only the final insert, code 153.
        Dim lngNumFile As Boolean

        'GP_Bairro_cdBairro
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The VALUES list maps position by position onto the 14 columns in glbSql1. Here 94 goes
        ' to cdCampo, 'Código Bairro' to dsCampo, 'GP' to nmBanco, 'Bairro' to nmTabela,
        ' 'CdBairro' to nmCampo, 'N' to tpCampo, 4 to nrTamanho, 0 to nrDecimais and 0 to
        ' cdChaveEstrangeira. The single spaces fill dsArgumento and dsCamposSql, 'N' fills
        ' idRepeticao, and the last two zeros fill cdVariavelTipo and nrVariavelCampo.
        glbSql2 = " VALUES(94,'Código Bairro','GP','Bairro','CdBairro','N',4,0,0,' ',' ','N',0,0)"
        ' The statement is the two globals concatenated, so the column list and the values must
        ' agree in count and order. Adding a column to one half without the other would shift
        ' every later value into the wrong column or make the counts differ.
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_Bairro_nmBairro
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                      "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Type 'A' marks the text fields in this routine, such as names and descriptions, and
        ' nrTamanho gives their length. Here the value is 30.
        glbSql2 = " VALUES(95,'Nome Bairro','GP','Bairro','NmBairro','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_Banco_nrBanco
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                      "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Same shape as code 94: a numeric key of size 4 with no decimals, no linked field and no
        ' SQL column list.
        glbSql2 = " VALUES(96,'Número Banco','GP','Banco','NrBanco','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_Banco_nmBanco
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' dsCamposSql holds column names, each followed by '@'. Here it names nrBanco, the column
        ' registered as code 96 in the same Banco table. Code 136 below shows the form with two
        ' names, in the order 'nrBanco@nrAgencia@'.
        glbSql2 = " VALUES(97,'Nome Banco','GP','Banco','NmBanco','A',30,0,0,' ','nrBanco@','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'cdCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 98 to 105 describe columns of the Cargo table in the GP database.
        glbSql2 = " VALUES(98,'Código Cargo','GP','Cargo','CdCargo','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'dsCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(99,'Descrição Cargo','GP','Cargo','DsCargo','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'CdPlanoSal
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' cdChaveEstrangeira holds the code of another CampoBaseDados row. Codes 102 and 111 below
        ' show this, because their values 139 and 147 are field codes inserted later in this
        ' routine. Code 174 is not inserted here.
        glbSql2 = " VALUES(100,'Código PlanoSal','GP','Cargo','CdPlanoSal','N',4,0,174,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'CdPadraoSal
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Links to field code 177, another row that this routine does not insert.
        glbSql2 = " VALUES(101,'Código PadraoSal','GP','Cargo','CdPadraoSal','N',4,0,177,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'CdCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' 139 is the code given to DsCboCargo of table CBOCargo further down. The referenced row
        ' is therefore inserted after the row that points to it, so this routine does not put link
        ' targets first.
        glbSql2 = " VALUES(102,'Código CboCargo','GP','Cargo','CdCboCargo','A',5,0,139,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'NrLeiCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Type and size come only from tpCampo and nrTamanho, not from the column name's prefix.
        ' This column is text ('A') with length 15.
        glbSql2 = " VALUES(103,'Número LeiCargo','GP','Cargo','NrLeiCargo','A',15,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'DtLeiCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Type 'D' is used by exactly two rows here, codes 104 and 109, and both have size 10.
        glbSql2 = " VALUES(104,'Data LeiCargo','GP','Cargo','DtLeiCargo','D',10,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'QtVagas
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Numeric with size 11 and no decimals, the largest whole-number size among the 'N' rows
        ' besides code 116.
        glbSql2 = " VALUES(105,'Qtde. Vagas','GP','Cargo','QtVagas','N',11,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'cdPessoa
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 106 to 110 of the Dependente table set idRepeticao to 'S', unlike most other rows.
        ' This one also links to field code 2, which this routine does not insert.
        glbSql2 = " VALUES(106,'Código Pessoa','GP','Dependente','CdPessoa','N',6,0,2,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'CdDependente
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Second column of Dependente. It keeps the same 'S' repetition flag as the row above.
        glbSql2 = " VALUES(107,'Código Dependente','GP','Dependente','CdDependente','N',4,0,0,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'nmDependente
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(108,'Nome Dependente','GP','Dependente','NmDependente','A',30,0,0,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'DtNascimento
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Date column of Dependente, with the same 'D' and size 10 as code 104.
        glbSql2 = " VALUES(109,'Data Nascimento','GP','Dependente','DtNascimento','D',10,0,0,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Dependentes_tpSexo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' A one-character text column, the same size as DgAgencia at code 135.
        glbSql2 = " VALUES(110,'Tipo SexoDependente','GP','Dependente','TpSexoDependente','A',1,0,0,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'CdGrauDependencia,
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Links to 147, the DsGrauDependencia row inserted near the end. Although it sits in the
        ' Dependente table, this row sets idRepeticao to 'N', while codes 106 to 110 use 'S'.
        glbSql2 = " VALUES(111,'Código GrauDependencia','GP','Dependente','CdGrauDependencia','N',4,0,147,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'DsEndereco,
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 112 to 116 describe the EnderecoPessoa table.
        glbSql2 = " VALUES(112,'Descrição Endereco','GP','EnderecoPessoa','DsEndereco','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_EnderecoPessoa_cdCidadeLogradouro,
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The only row here with a non-zero nrDecimais. It is numeric with size 15 and 2 decimals,
        ' and links to field code 170, which is not inserted here.
        glbSql2 = " VALUES(113,'Código CidadeLogradouro','GP','EnderecoPessoa','CdCidadeLogradouro','N',15,2,170,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_EnderecoPessoa_NmBairro
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Each row describes a column only within its own table. So the same column name can carry
        ' a different size: NmBairro is 20 here and 30 in Bairro at code 95.
        glbSql2 = " VALUES(114,'Nome Bairro','GP','EnderecoPessoa','NmBairro','A',20,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_EnderecoPessoa_SgEstadoLogradouro 
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' A two-character text column linked to field code 155, which is not inserted here.
        glbSql2 = " VALUES(115,'Sigla EstadoLogradouro','GP','EnderecoPessoa','SgEstadoLogradouro','A',2,0,155,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        'GP_EnderecoPessoa_CdCep,
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Numeric with size 11, like QtVagas at code 105.
        glbSql2 = " VALUES(116,'Código Cep','GP','EnderecoPessoa','CdCep','N',11,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Verba_CdVerba
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The Verba rows use codes 117, 118, 119 and then 127. The codes are written as literals
        ' rather than counted, so gaps such as 120 to 126 are left exactly as given.
        glbSql2 = " VALUES(117,'Código Verba','GP','Verba','CdVerba','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Verba_DsVerba
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(118,'Descrição Verba','GP','Verba','DsVerba','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Verba_dsAbreviada
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' A shorter text column of 15 beside the 30-character DsVerba.
        glbSql2 = " VALUES(119,'Descrição Abreviada','GP','Verba','DsAbreviada','A',15,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Verba_TpCategoria
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' One of the few rows outside Dependente whose idRepeticao is 'S'.
        glbSql2 = " VALUES(127,'Tipo Categoria','GP','Verba','TpCategoria','A',1,0,0,' ',' ','S',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Sindicato_CdSindicato
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 128 and 129 describe the Sindicato table with the usual code-and-description pair.
        glbSql2 = " VALUES(128,'Código Sindicato','GP','Sindicato','CdSindicato','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Sindicato_DsSindicato
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(129,'Descrição Sindicato','GP','Sindicato','DsSindicato','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Agencia_NrBanco
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrBanco appears again, this time in table Agencia with its own code 133. Each table's
        ' column gets a separate row even when the name and size match code 96.
        glbSql2 = " VALUES(133,'Número Banco','GP','Agencia','NrBanco','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Agencia_NrAgencia
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(134,'Número Agencia','GP','Agencia','NrAgencia','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Agencia_DgAgencia
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The caption here is just the column name 'DgAgencia', so dsCampo is not always a
        ' translated label.
        glbSql2 = " VALUES(135,'DgAgencia','GP','Agencia','DgAgencia','A',1,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GP_Agencia_NmAgencia
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The column list here has two names, nrBanco then nrAgencia, each followed by '@'. These
        ' match codes 133 and 134 of the same Agencia table.
        glbSql2 = " VALUES(136,'Nome Agencia','GP','Agencia','NmAgencia','A',30,0,0,' ','nrBanco@nrAgencia@','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_CboCargo_CdGrupoCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' From here on, nmBanco is 'GPG' instead of 'GP', and the table names are written as
        ' given, for example 'CBOCargo'.
        glbSql2 = " VALUES(137,'Código GrupoCboCargo','GPG','CBOCargo','CdGrupoCboCargo','A',3,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_CboCargo_CdCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Numeric with size 4 within CBOCargo. It sits between the 3-character group code above
        ' and the description below.
        glbSql2 = " VALUES(138,'Código CboCargo','GPG','CBOCargo','CdCboCargo','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_CboCargo_DsCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This row gets code 139, the value stored in cdChaveEstrangeira by code 102. Changing
        ' this code would leave that link pointing elsewhere.
        glbSql2 = " VALUES(139,'Descrição CboCargo','GPG','CBOCargo','DsCboCargo','A',40,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_ConselhoRegional_CdConselhoRegional
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 140 to 143 describe ConselhoRegional with four columns: code, name, Sigla and
        ' Regiao.
        glbSql2 = " VALUES(140,'Código ConselhoRegional','GPG','ConselhoRegional','CdConselhoRegional','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_ConselhoRegional_NmConselhoRegional
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' At 50 characters, the longest text size in this routine.
        glbSql2 = " VALUES(141,'Nome ConselhoRegional','GPG','ConselhoRegional','NmConselhoRegional','A',50,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_ConselhoRegional_Sigla
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' As with DgAgencia, the caption equals the column name.
        glbSql2 = " VALUES(142,'Sigla','GPG','ConselhoRegional','Sigla','A',10,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_ConselhoRegional_Regiao
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' A text column of 20 with no links.
        glbSql2 = " VALUES(143,'Regiao','GPG','ConselhoRegional','Regiao','A',20,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_EstadoCivil_CdEstadoCivil
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 144 and 145 describe EstadoCivil as a code-and-description pair.
        glbSql2 = " VALUES(144,'Código EstadoCivil','GPG','EstadoCivil','CdEstadoCivil','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_EstadoCivil_DsEstadoCivil
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(145,'Descrição EstadoCivil','GPG','EstadoCivil','DsEstadoCivil','A',30,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrauDependencia_CdGrauDependencia
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 146 and 147 describe GrauDependencia. Code 147 is the link target used by code
        ' 111.
        glbSql2 = " VALUES(146,'Código GrauDependencia','GPG','GrauDependencia','CdGrauDependencia','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrauDependencia_DsGrauDependencia
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This row gets code 147, the value stored in cdChaveEstrangeira by code 111. It must keep
        ' this number for that link to hold.
        glbSql2 = " VALUES(147,'Descrição GrauDependencia','GPG','GrauDependencia','DsGrauDependencia','A',20,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrauInstrucao_CdGrauInstrucao
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 148 and 149 describe GrauInstrucao.
        glbSql2 = " VALUES(148,'Código GrauInstrucao','GPG','GrauInstrucao','CdGrauInstrucao','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrauInstrucao_DsGrauInstrucao
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' dsCamposSql names a single column, cdGrauInstrucao, followed by '@'. This matches code
        ' 148 of the same table, in the same form as the Banco and Agencia description rows.
        glbSql2 = " VALUES(149,'Descrição GrauInstrucao','GPG','GrauInstrucao','DsGrauInstrucao','A',30,0,0,' ','cdGrauInstrucao@','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrupoCboCargo_CdGrupoCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdGrupoCboCargo is registered again for table GrupoCBOCargo under code 150. It has the
        ' same 'A' type and size 3 as code 137 in CBOCargo.
        glbSql2 = " VALUES(150,'Código GrupoCboCargo','GPG','GrupoCBOCargo','CdGrupoCboCargo','A',3,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_GrupoCboCargo_DsGrupoCboCargo
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Text size 40, like DsCboCargo at code 139.
        glbSql2 = " VALUES(151,'Descrição GrupoCboCargo','GPG','GrupoCBOCargo','DsGrupoCboCargo','A',40,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_Nacionalidade_CdNacionalidade 
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 152 and 153 describe Nacionalidade and close the list.
        glbSql2 = " VALUES(152,'Código Nacionalidade','GPG','Nacionalidade','CdNacionalidade','N',4,0,0,' ',' ','N',0,0)"
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

        '* GPG_Nacionalidade_DsNacionalidade 
        glbSql1 = "INSERT INTO CampoBaseDados(" & _
                  "cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(153,'Descrição Nacionalidade','GPG','Nacionalidade','DsNacionalidade','A',30,0,0,' ',' ','N',0,0)"
        ' The final insert. After it, glbSql1 and glbSql2 still hold this statement's text, and
        ' lngNumFile holds its result.
        lngNumFile = Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub

End Module
