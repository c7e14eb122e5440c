' Seeds CampoBaseDadosDirf with one row per database column. Each row gives a numeric cdCampo, a
' display text, the nmBanco group (GP or GPG), the source table and column, a type letter with
' size and decimals, a cdChaveEstrangeira value, a dsCamposSql list and a repetition flag. Each
' statement is built in two halves: the fixed column list goes into glbSql1 and that row's VALUES
' clause into glbSql2. Their concatenation is run through SULibrary.modSUSQL.supCreateRecordset
' against glbDataBaseEmpresa and glbDatabaseEmpresaODBC. Each call's Boolean result is tested, but
' the branch is empty, so the next insert is attempted whatever the previous call returned.
' glbSql1 and glbSql2 are shared variables, and after the routine ends they still hold the text of
' the last insert.
Partial Module modDIRF

	''' <summary>
	''' Takes no arguments and returns nothing; all input is literal text and the only output is the
	''' effect on the database. Rows go in ascending cdCampo order from 94 to 153. The sequence
	''' steps from 119 to 127 and from 129 to 133, and otherwise rises by one. Nothing here looks
	''' for an existing row with the same cdCampo, so what a second call does rests on the
	''' constraints defined on CampoBaseDadosDirf.
	''' </summary>
	Sub subInsertCampoBaseDadosD1()
	
		' The list names fourteen columns, and every VALUES clause below must supply exactly
		' fourteen values in this same order. glbSql1 ends with a space and glbSql2 starts with
		' one, so the joined text reads "...nrVariavelCampo)  VALUES(...". If either space is
		' dropped, the SQL is still one valid token sequence only because of the parenthesis.
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Worked mapping for this row: cdCampo=94, dsCampo='Código Bairro', nmBanco='GP',
		' nmTabela='Bairro', nmCampo='CdBairro', tpCampo='N', nrTamanho=4, nrDecimais=0,
		' cdChaveEstrangeira=0, dsArgumento=' ', dsCamposSql=' ', idRepeticao='N',
		' cdVariavelTipo=0, nrVariavelCampo=0. Every row in this routine passes a single space for
		' dsArgumento and 0 for the last two columns.
		glbSql2 = " VALUES(94,'Código Bairro','GP','Bairro','CdBairro','N',4,0,0,' ',' ','N',0,0)"
		' Runs the joined statement with the Execucao recordset kind and the shared connection
		' globals. The empty Then block means a False return neither stops the routine nor is
		' reported here.
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		' The column list is reassigned word for word before each row, so changing the table's
		' column set means editing every copy of this line as well as every VALUES clause.
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(95,'Nome Bairro','GP','Bairro','NmBairro','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' NrBanco is described twice in this routine: here for table Banco, and again as cdCampo
		' 133 for table Agencia. Both copies have type 'N' and size 4.
		glbSql2 = " VALUES(96,'Número Banco','GP','Banco','NrBanco','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' dsCamposSql here holds 'nrBanco@', a field name followed by '@'. Only three rows in this
		' routine give it something other than a single space: 97, 136 and 149.
		glbSql2 = " VALUES(97,'Nome Banco','GP','Banco','NmBanco','A',30,0,0,' ','nrBanco@','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Rows 98 to 105 all describe table Cargo, eight rows in a row with consecutive cdCampo
		' values.
		glbSql2 = " VALUES(98,'Código Cargo','GP','Cargo','CdCargo','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(99,'Descrição Cargo','GP','Cargo','DsCargo','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This is the first of seven rows here with a nonzero cdChaveEstrangeira: 100, 101, 102,
		' 106, 111, 113 and 115. The value is written as a plain number and is not checked against
		' any other row.
		glbSql2 = " VALUES(100,'Código PlanoSal','GP','Cargo','CdPlanoSal','N',4,0,174,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(101,'Código PadraoSal','GP','Cargo','CdPadraoSal','N',4,0,177,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' The cdChaveEstrangeira value 139 equals the cdCampo given below to 'Descrição CboCargo'
		' in table CBOCargo. Renumbering either row should be checked against the other. This
		' Cargo column is type 'A' size 5, while the CdCboCargo row for CBOCargo (cdCampo 138) is
		' type 'N' size 4; each row describes only its own table.
		glbSql2 = " VALUES(102,'Código CboCargo','GP','Cargo','CdCboCargo','A',5,0,139,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' NrLeiCargo is declared with type 'A' and size 15, so it is described as text even though
		' its dsCampo reads as a number.
		glbSql2 = " VALUES(103,'Número LeiCargo','GP','Cargo','NrLeiCargo','A',15,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Type 'D' with size 10 appears on exactly two rows here, this one and cdCampo 109.
		glbSql2 = " VALUES(104,'Data LeiCargo','GP','Cargo','DtLeiCargo','D',10,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' QtVagas is numeric with size 11 and no decimals.
		glbSql2 = " VALUES(105,'Qtde. Vagas','GP','Cargo','QtVagas','N',11,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Rows 106 to 110 for table Dependente carry idRepeticao 'S'. This one also has
		' cdChaveEstrangeira 2, the smallest nonzero value in the routine.
		glbSql2 = " VALUES(106,'Código Pessoa','GP','Dependente','CdPessoa','N',6,0,2,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(107,'Código Dependente','GP','Dependente','CdDependente','N',4,0,0,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(108,'Nome Dependente','GP','Dependente','NmDependente','A',30,0,0,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(109,'Data Nascimento','GP','Dependente','DtNascimento','D',10,0,0,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(110,'Tipo SexoDependente','GP','Dependente','TpSexoDependente','A',1,0,0,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This row still belongs to table Dependente, but it has idRepeticao 'N', unlike rows 106
		' to 110. Its cdChaveEstrangeira 147 equals the cdCampo of 'Descrição GrauDependencia'
		' inserted further down. The same column name CdGrauDependencia is described again as
		' cdCampo 146 under nmBanco 'GPG'.
		glbSql2 = " VALUES(111,'Código GrauDependencia','GP','Dependente','CdGrauDependencia','N',4,0,147,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Rows 112 to 116 describe table EnderecoPessoa.
		glbSql2 = " VALUES(112,'Descrição Endereco','GP','EnderecoPessoa','DsEndereco','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This is the only row in the routine with a nonzero nrDecimais: type 'N', size 15, 2
		' decimals. It also has cdChaveEstrangeira 170.
		glbSql2 = " VALUES(113,'Código CidadeLogradouro','GP','EnderecoPessoa','CdCidadeLogradouro','N',15,2,170,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' NmBairro here has size 20, while the same column name for table Bairro (cdCampo 95) has
		' size 30. Each row carries its own size.
		glbSql2 = " VALUES(114,'Nome Bairro','GP','EnderecoPessoa','NmBairro','A',20,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This is a two-character text column with cdChaveEstrangeira 155.
		glbSql2 = " VALUES(115,'Sigla EstadoLogradouro','GP','EnderecoPessoa','SgEstadoLogradouro','A',2,0,155,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' CdCep is stored as numeric with size 11, so leading zeros are not part of the described
		' format.
		glbSql2 = " VALUES(116,'Código Cep','GP','EnderecoPessoa','CdCep','N',11,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Table Verba is described by cdCampo 117, 118, 119 and 127, not by a contiguous run.
		glbSql2 = " VALUES(117,'Código Verba','GP','Verba','CdVerba','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(118,'Descrição Verba','GP','Verba','DsVerba','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(119,'Descrição Abreviada','GP','Verba','DsAbreviada','A',15,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Within table Verba, this is the only row with idRepeticao 'S'. Rows 117 to 119 use 'N'.
		glbSql2 = " VALUES(127,'Tipo Categoria','GP','Verba','TpCategoria','A',1,0,0,' ',' ','S',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Table Sindicato gets two rows, 128 and 129, a code and a description.
		glbSql2 = " VALUES(128,'Código Sindicato','GP','Sindicato','CdSindicato','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(129,'Descrição Sindicato','GP','Sindicato','DsSindicato','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' cdCampo jumps from 129 to 133 here. Rows 133 to 136 describe table Agencia.
		glbSql2 = " VALUES(133,'Número Banco','GP','Agencia','NrBanco','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(134,'Número Agencia','GP','Agencia','NrAgencia','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' dsCampo is free text and here simply repeats the column name 'DgAgencia'. Rows 142 and
		' 143 do the same.
		glbSql2 = " VALUES(135,'DgAgencia','GP','Agencia','DgAgencia','A',1,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Worked example of dsCamposSql: 'nrBanco@nrAgencia@' holds two names, each followed by
		' '@'. They match the nmCampo values of rows 133 and 134 in this same table, apart from
		' the case of the first letter.
		glbSql2 = " VALUES(136,'Nome Agencia','GP','Agencia','NmAgencia','A',30,0,0,' ','nrBanco@nrAgencia@','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' From this row to the end, every row uses nmBanco 'GPG' instead of 'GP'. CdGrupoCboCargo
		' appears again as cdCampo 150 for table GrupoCBOCargo, with the same type 'A' and size 3.
		glbSql2 = " VALUES(137,'Código GrupoCboCargo','GPG','CBOCargo','CdGrupoCboCargo','A',3,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' CdCboCargo is type 'N' size 4 here, while the Cargo row with the same column name
		' (cdCampo 102) is 'A' size 5.
		glbSql2 = " VALUES(138,'Código CboCargo','GPG','CBOCargo','CdCboCargo','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This row's cdCampo, 139, is the cdChaveEstrangeira value used by row 102 above.
		glbSql2 = " VALUES(139,'Descrição CboCargo','GPG','CBOCargo','DsCboCargo','A',40,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Rows 140 to 143 describe table ConselhoRegional: a numeric code followed by three text
		' columns.
		glbSql2 = " VALUES(140,'Código ConselhoRegional','GPG','ConselhoRegional','CdConselhoRegional','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(141,'Nome ConselhoRegional','GPG','ConselhoRegional','NmConselhoRegional','A',50,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Values are placed between single quotes with no escaping. A new description containing
		' an apostrophe must have it doubled, or the literal ends early and the INSERT fails,
		' which this routine does not report.
		glbSql2 = " VALUES(142,'Sigla','GPG','ConselhoRegional','Sigla','A',10,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(143,'Regiao','GPG','ConselhoRegional','Regiao','A',20,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' Table EstadoCivil gets a numeric code and a 30-character description.
		glbSql2 = " VALUES(144,'Código EstadoCivil','GPG','EstadoCivil','CdEstadoCivil','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(145,'Descrição EstadoCivil','GPG','EstadoCivil','DsEstadoCivil','A',30,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' This row and the next describe table GrauDependencia. Row 111 points its
		' cdChaveEstrangeira at cdCampo 147, the description row that follows.
		glbSql2 = " VALUES(146,'Código GrauDependencia','GPG','GrauDependencia','CdGrauDependencia','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(147,'Descrição GrauDependencia','GPG','GrauDependencia','DsGrauDependencia','A',20,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(148,'Código GrauInstrucao','GPG','GrauInstrucao','CdGrauInstrucao','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' dsCamposSql 'cdGrauInstrucao@' names the code column of row 148, written with a
		' lower-case first letter as in the other two non-blank dsCamposSql values.
		glbSql2 = " VALUES(149,'Descrição GrauInstrucao','GPG','GrauInstrucao','DsGrauInstrucao','A',30,0,0,' ','cdGrauInstrucao@','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' nmTabela is written 'GrupoCBOCargo' while nmCampo uses 'Cbo'. Each string is stored
		' exactly as typed.
		glbSql2 = " VALUES(150,'Código GrupoCboCargo','GPG','GrupoCBOCargo','CdGrupoCboCargo','A',3,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(151,'Descrição GrupoCboCargo','GPG','GrupoCBOCargo','DsGrupoCboCargo','A',40,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		' The last two rows describe table Nacionalidade, cdCampo 152 and 153.
		glbSql2 = " VALUES(152,'Código Nacionalidade','GPG','Nacionalidade','CdNacionalidade','N',4,0,0,' ',' ','N',0,0)"
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
		glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
		glbSql2 = " VALUES(153,'Descrição Nacionalidade','GPG','Nacionalidade','DsNacionalidade','A',30,0,0,' ',' ','N',0,0)"
		' Last insert of the routine; once it returns, glbSql1 and glbSql2 keep this row's text
		' for any later reader of those variables.
		If Not SULibrary.modSUSQL.supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Execucao, SULibrary.modSUSQL.glbPlataforma) Then
		End If
		
	End Sub
	
End Module
