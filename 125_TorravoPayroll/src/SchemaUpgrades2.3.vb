' Brings the payroll company database up to the table set used for laser-printed income
' statements. It either drops an old parameter table and stops, or creates up to five statement
' tables and fills two of them with default rows. Each statement is built as SQL text and passed
' to supCreateRecordset with the company database settings held in the glb variables.
' AuditaBaseDados_AuditaDB decides beforehand which branch runs and which CREATE blocks apply.
' Each call's Boolean result lands in an empty If, so a failed statement does not stop the ones
' after it. The build path then hands off to the two zzz_ routines called near the end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.TipoRecordset


Partial Module SchemaUpgrades2


	''' <summary>
	''' Runs in one of two exclusive modes chosen by a single audit call: a drop-and-return path, or
	''' a build path. On the build path each table has its own guard, so one table already being
	''' present does not block the others. Each table's seed rows sit inside that table's own guard,
	''' so inserts run only in the pass that issues the CREATE.
	''' </summary>
	Private Sub zzz_AtualizaTabelaPrametroCompLaser()
		' Holds each seed INSERT for ComprovanteLazerOrigem apart from glbSQL, which still holds
		' that table's CREATE text while the rows are inserted.
		Dim SQLUpdate As String
		
		' A nonzero result from the audit of "ComprovanteLaserOrigem" (spelled with Laser, unlike
		' the Lazer tables created below) selects the drop path, and zero selects the build path.
		' Every check in this routine passes the same arguments: group "GP", a table name, two
		' single-space strings and 0.
		If AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserOrigem", " ", " ", 0) <> 0 Then
			' Only ParametroComprovanteLazer is dropped here; none of the tables this routine
			' creates are touched on this path.
			glbSQL = "DROP TABLE ParametroComprovanteLazer"
			
			' This DROP passes 128 as the second argument, as do the NULL-filling UPDATEs further
			' down, while the CREATE and INSERT calls pass 0. Whatever the call returns, control
			' moves on to Exit Sub.
			If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
			End If
			' Returning here also skips zzz_AtualizaLaser at the end, so the drop path issues
			' exactly one statement.
			Exit Sub
		Else
			
			' The installation table, its single seed row and the NULL backfills are all handled
			' under this one guard.
			If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerInstalacao", " ", " ", 0) Then
				' Six columns, one per value of the seed row below; nmArquivo is the only text
				' column and allows up to 150 characters.
				glbSQL = "CREATE TABLE ComprovanteLazerInstalacao ("
				glbSQL = glbSQL & "cdFormatacao SMALLINT,"
				glbSQL = glbSQL & "cdTabela SMALLINT,"
				glbSQL = glbSQL & "nmArquivo varchar (150), "
				glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
				glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
				glbSQL = glbSQL & "cdIndicador1 SMALLINT"
				glbSQL = glbSQL & ")"
								
				' glbSQL is overwritten by each following statement, so the CREATE text is gone
				' after this call.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				' Seeds one row with cdFormatacao 1 and cdTabela 1, the same pair that every
				' ComprovanteLazerOrigem seed row uses. The row also gets a single-space file name
				' and zero for the two order numbers and the indicator.
				glbSQL = "insert into ComprovanteLazerInstalacao (cdFormatacao, cdTabela, nmArquivo, nrOrdem1, nrOrdem2, cdIndicador1) "
				glbSQL = glbSQL & " values(1,1,' ',0,0,0)"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				' Each of the six UPDATEs that follow targets one column and only rows where that
				' column is NULL. Each writes the same default as the seed row (1, 1, a single
				' space, 0, 0, 0). Rows that already hold a value keep it, so the order of these
				' statements does not change the outcome.
				glbSQL = "UPDATE ComprovanteLazerInstalacao set cdFormatacao = 1"
				glbSQL = glbSQL & " where cdFormatacao is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				glbSQL = "UPDATE ComprovanteLazerInstalacao set cdTabela = 1"
				glbSQL = glbSQL & " where cdTabela is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				' The text default is a single space rather than NULL, matching the seed row and
				' the placeholder used in the origin table's text columns.
				glbSQL = "UPDATE ComprovanteLazerInstalacao set nmArquivo = ' ' "
				glbSQL = glbSQL & " where nmArquivo is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem1 = 0"
				glbSQL = glbSQL & " where nrOrdem1 is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem2 = 0"
				glbSQL = glbSQL & " where nrOrdem2 is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				glbSQL = "UPDATE ComprovanteLazerInstalacao set cdIndicador1 = 0"
				glbSQL = glbSQL & " where cdIndicador1 is null"
				If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
			End If
			
			' Gets the same thirteen columns as ComprovanteLazerOrigem and
			' ComprovanteLazerCamposDestino; only the VARCHAR sizes differ, here 60 for both
			' nmCampo and dsCampo. No rows are inserted into this table.
			If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerCampos", " ", " ", 0) Then
				glbSQL = "CREATE TABLE ComprovanteLazerCampos ("
				glbSQL = glbSQL & "cdFormatacao SMALLINT,"
				glbSQL = glbSQL & "cdTabela SMALLINT,"
				glbSQL = glbSQL & "cdCampo SMALLINT,"
				glbSQL = glbSQL & "nmCampo VARCHAR (60),"
				glbSQL = glbSQL & "dsCampo VARCHAR (60),"
				glbSQL = glbSQL & "nrColuna SMALLINT,"
				glbSQL = glbSQL & "nrLargura SMALLINT,"
				glbSQL = glbSQL & "TpCampo SMALLINT,"
				glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
				glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
				glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
				glbSQL = glbSQL & "dsMascara VARCHAR (60),"
				glbSQL = glbSQL & "sqClassificacao SMALLINT"
				glbSQL = glbSQL & ")"
				
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
			End If
			
			' Same layout as ComprovanteLazerCampos, but nmCampo and dsCampo are widened to 100
			' characters; this table is also created empty.
			If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerCamposDestino", " ", " ", 0) Then
				glbSQL = "CREATE TABLE ComprovanteLazerCamposDestino ("
				glbSQL = glbSQL & "cdFormatacao SMALLINT,"
				glbSQL = glbSQL & "cdTabela SMALLINT,"
				glbSQL = glbSQL & "cdCampo SMALLINT,"
				glbSQL = glbSQL & "nmCampo VARCHAR (100),"
				glbSQL = glbSQL & "dsCampo VARCHAR (100),"
				glbSQL = glbSQL & "nrColuna SMALLINT,"
				glbSQL = glbSQL & "nrLargura SMALLINT,"
				glbSQL = glbSQL & "TpCampo SMALLINT,"
				glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
				glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
				glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
				glbSQL = glbSQL & "dsMascara VARCHAR (60),"
				glbSQL = glbSQL & "sqClassificacao SMALLINT"
				glbSQL = glbSQL & ")"
				
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
			End If
			
			' Shares the cdFormatacao and cdTabela columns with the other tables and adds two
			' 150-character file name columns, a three-character separator and date-format
			' columns. It is created empty.
			If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerFormato", " ", " ", 0) Then
				glbSQL = "CREATE TABLE ComprovanteLazerFormato ("
				glbSQL = glbSQL & "cdFormatacao smallint, "
				glbSQL = glbSQL & "cdTabela smallint, "
				glbSQL = glbSQL & "dsFormatacao varchar (60), "
				glbSQL = glbSQL & "nmArquivo varchar (150), "
				glbSQL = glbSQL & "nmArquivoDestino varchar (150), "
				glbSQL = glbSQL & "tpFormatacao smallint, "
				glbSQL = glbSQL & "dsSeparadorCampo varchar (3), "
				glbSQL = glbSQL & "inConsideraCabecalho smallint, "
				glbSQL = glbSQL & "dsFormatoData varchar (20), "
				glbSQL = glbSQL & "inAnoQuatroDigitos smallint, "
				glbSQL = glbSQL & "dsDelimitadorData varchar (20)"
				glbSQL = glbSQL & ")"
				
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
			End If
			
			' Only this table receives definition rows here, 45 of them, and only when it is
			' created in this pass. zzz_CarregaComprovanteLaserPadrao is also called from inside
			' this same guard, after the inserts.
			If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerOrigem", " ", " ", 0) Then
				glbSQL = "CREATE TABLE ComprovanteLazerOrigem ("
				glbSQL = glbSQL & "cdFormatacao SMALLINT,"
				glbSQL = glbSQL & "cdTabela SMALLINT,"
				glbSQL = glbSQL & "cdCampo SMALLINT,"
				glbSQL = glbSQL & "nmCampo VARCHAR (60),"
				glbSQL = glbSQL & "dsCampo VARCHAR (100),"
				glbSQL = glbSQL & "nrColuna SMALLINT,"
				glbSQL = glbSQL & "nrLargura SMALLINT,"
				glbSQL = glbSQL & "TpCampo SMALLINT,"
				glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
				glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
				glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
				glbSQL = glbSQL & "dsMascara VARCHAR (60),"
				glbSQL = glbSQL & "sqClassificacao SMALLINT"
				glbSQL = glbSQL & ")"
				
				' The CREATE must run before the inserts below. If it fails, the inserts still
				' execute, because nothing in this block checks a result.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				' Every seed row uses cdFormatacao 1 and cdTabela 1 and numbers cdCampo from 1 to
				' 45, with nrCampoIntegracao equal to cdCampo. Each row sets sqClassificacao to 0
				' and fills unused text columns with a single space.
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' In most rows, nrColuna equals the previous row's nrColuna plus its nrLargura.
				' This row takes 1 with width 4, so the next row starts at 5 (1 + 4).
				SQLUpdate = SQLUpdate & " VALUES(1,1,1,'DtAnoBase','ANO_BASE',1,4,3,1,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Starts at 5 with width 60, so the span ends at 64. The next row begins at 66,
				' leaving 65 out of the chain.
				SQLUpdate = SQLUpdate & " VALUES(1,1,2,'nmEmpresa','NOME_EMPRESARIAL',5,60,10,2,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' 66 plus width 18 gives 84, where the CPF row below starts.
				SQLUpdate = SQLUpdate & " VALUES(1,1,3,'nrCGC','CNPJ',66,18,10,3,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,4,'nrCPF','CPF',84,14,10,4,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,5,'nmPessoa','NOME_PESSOA',98,60,10,5,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' 98 + 60 from the row above gives 158 here. This row and the one at 1091 are the
				' only seed rows with tpCampo 4; 'DtAnoBase' and 'sqContrato' use 3, and all
				' others use 10.
				SQLUpdate = SQLUpdate & " VALUES(1,1,6,'cdmatricula','CODIGO_MATRICULA',158,7,4,6,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Starts at 165 because 158 + 7 = 165, and its width 50 puts the next start at
				' 215. This is one of only two rows with a non-blank dsConteudoInformado.
				SQLUpdate = SQLUpdate & " VALUES(1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',165,50,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' From here, the value rows carry the mask '###,###,##0.00' and are 14 wide.
				' Consecutive starts therefore step by 14: 215, 229, 243, 257 and so on up to 355.
				SQLUpdate = SQLUpdate & " VALUES(1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',215,14,10,8,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',229,14,10,9,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',243,14,10,10,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',257,14,10,11,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',271,14,10,12,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',285,14,10,13,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',299,14,10,14,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',313,14,10,15,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',327,14,10,16,' ',' ','###,###,##0.00 ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',341,14,10,17,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',355,14,10,18,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' A 60-wide description row breaks the 14-step run: 355 + 14 = 369 here, and 369 +
				' 60 = 429 for the matching value row that follows.
				SQLUpdate = SQLUpdate & " VALUES(1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',369,60,10,19,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' 429 + 14 = 443, where the next row starts.
				SQLUpdate = SQLUpdate & " VALUES(1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',429,14,10,20,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',443,14,10,21,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',457,14,10,22,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Uses the same description-then-value pairing as topic 4.7: 457 + 14 = 471 here,
				' and 471 + 60 = 531 for the value row after it.
				SQLUpdate = SQLUpdate & " VALUES(1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',471,60,10,23,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',531,14,10,24,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Starts at 545 (531 + 14) and, with width 60, ends at 604, just before the first
				' beneficiary name at 605. Its dsConteudoInformado is 'PENSIONISTA:', the second
				' non-blank value in that column.
				SQLUpdate = SQLUpdate & " VALUES(1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',545,60,10,25,' ','PENSIONISTA:',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Each beneficiary has a name, a CPF and a value row, with widths 60, 14 and 14.
				' For the first beneficiary, 605 + 60 = 665 and 665 + 14 = 679.
				SQLUpdate = SQLUpdate & " VALUES(1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',605,60,10,26,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',665,14,10,27,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',679,14,10,28,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' The second and third beneficiaries' rows carry identical nrColuna values (693,
				' 763 and 767). They differ only in cdCampo, nmCampo, dsCampo and
				' nrCampoIntegracao.
				SQLUpdate = SQLUpdate & " VALUES(1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',693,60,10,29,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',763,14,10,30,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',767,14,10,31,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',693,60,10,32,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',763,14,10,33,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',767,14,10,34,' ',' ','###,###,##0.00',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' From here the chain resumes: 781 + 60 = 841 for 'DtEmissao', 841 + 10 = 851 for
				' 'cdLotacao', and so on up to 1160.
				SQLUpdate = SQLUpdate & " VALUES(1,1,35,'nmResponsavel','NOME_RESPONSAVEL',781,60,10,35,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,36,'DtEmissao','DATA_EMISSAO',841,10,10,36,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,37,'cdLotacao','CODIGO_LOTACAO',851,60,10,37,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,38,'dsLotacao','DESCRICAO_LOTACAO',911,60,10,38,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' 911 + 60 = 971 here, and width 10 places 'dsLocal' at 981.
				SQLUpdate = SQLUpdate & " VALUES(1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',971,10,10,39,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',981,50,10,40,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				SQLUpdate = SQLUpdate & " VALUES(1,1,41,'dsObservacao','OBSERVACAO',1031,60,10,41,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Shares tpCampo 4 and width 7 with 'cdmatricula'. Because 1031 + 60 = 1091, it
				' follows directly after 'dsObservacao'.
				SQLUpdate = SQLUpdate & " VALUES(1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',1091,7,4,42,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' Width 2 at 1098 (1091 + 7) moves the next start to 1100; its tpCampo 3 matches
				' 'DtAnoBase'.
				SQLUpdate = SQLUpdate & " VALUES(1,1,43,'sqContrato','SEQUENCIA_CONTRATO',1098,2,3,43,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' The text 'dsConteudo' here is a value of nmCampo, separate from this table's own
				' dsConteudo column, which receives a single space like every other row.
				SQLUpdate = SQLUpdate & " VALUES(1,1,44,'dsConteudo','CONTEUDO_INFORMADO',1100,60,10,44,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				
				SQLUpdate = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
				' The last seed row, cdCampo 45, starts at 1160 (1100 + 60) with width 60, so the
				' layout ends at 1219.
				SQLUpdate = SQLUpdate & " VALUES(1,1,45,'Mensagem','MENSAGEM',1160,60,10,45,' ',' ',' ',0)"
				If supCreateRecordset(SQLUpdate, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ADOTYPE_OMISSAO, glbPlataforma) Then
				End If
				
				zzz_CarregaComprovanteLaserPadrao()
			End If
		End If
		' Reached on the build path whether or not any table was created in this pass.
		zzz_AtualizaLaser()
	End Sub
End Module
