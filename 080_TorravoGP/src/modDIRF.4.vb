' Seeds a default comprovante layout named PADRÃO for the current company and creates the matching
' text file that holds only a header line. One private routine works in a fixed order. It inserts
' one format row into ComprovanteLazerFormato, then 44 field rows into ComprovanteLazerCampos,
' then 37 column rows into ComprovanteLazerCamposDestino, whose nrCampoIntegracao values point
' back at field cdCampo numbers. Every statement is assembled in the shared globals glbSql1 and
' glbSql2 and run through supCreateRecordset against the company database globals. The routine
' then rebuilds the file path stored in the format row and writes one semicolon-separated header
' line in destination column order.
Imports SULibrary
Imports VBLibrary

Partial Module modDIRF

#Region "Comprovante Laser"

	''' <summary>
	''' Depends on globals set elsewhere: glbPathDatabase, glbCdEmpresa and the glbDataBaseEmpresa,
	''' glbDatabaseEmpresaODBC and glbPlataforma connection values. It overwrites glbItemSelect,
	''' glbSQL, glbSql1 and glbSql2, so callers must not expect those globals to survive the call.
	''' The keys are fixed: cdFormatacao 1 and cdTabela 1 on every row. Nothing here checks whether
	''' format 1 already exists, so a second run sends the same inserts again. Whether those inserts
	''' fail or add duplicate rows depends on the table keys.
	''' </summary>
	Private Sub zzz_CarregaComprovanteLaserPadrao()

		' Concatenating with "" turns a Nothing path into an empty string, so the Right test below
		' always gets a string to work on.
		glbItemSelect = "" & glbPathDatabase
		' Adds a separator only when one is missing, so the path never gets a doubled backslash.
		' For example, "C:\Dados\" is kept as is, and "C:\Dados" becomes "C:\Dados\".
		If Right(glbPathDatabase, 1) = "\" Then
			glbItemSelect = glbItemSelect
		Else
			glbItemSelect = glbItemSelect & "\"
		End If
		' Appends the company code formatted with the mask "0000" as a subfolder name. If Format6
		' pads like the VB Format function, company 7 under "C:\Dados\" gives "C:\Dados\0007".
		glbItemSelect = glbItemSelect & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)

		' The text now ends in the formatted company code, so the Else branch is the usual one and
		' it adds "\comL1.txt". The full result in the example is "C:\Dados\0007\comL1.txt". The
		' two branches differ only in the case of the first letter, and Windows file names ignore
		' case, so both name the same file.
		If Right(glbItemSelect, 1) = "\" Then
			glbSQL = glbItemSelect & "ComL1.txt"
		Else
			glbSQL = glbItemSelect & "\" & "comL1.txt"
		End If

		'Insert formatação do Comprovante Laser
		glbSql1 = "INSERT INTO ComprovanteLazerFormato(cdFormatacao,cdTabela,dsFormatacao, nmArquivo, nmArquivoDestino,tpFormatacao, "
		glbSql1 = glbSql1 & "dsSeparadorCampo,inConsideraCabecalho,dsFormatoData,inAnoQuatroDigitos, dsDelimitadorData) "
		' Both nmArquivo and nmArquivoDestino receive the same path. The field separator ';' is
		' the separator used in the header line written at the end. inConsideraCabecalho is 1,
		' which matches the fact that the file's first line is a header. Dates use the 'DMA'
		' order, four-digit years (1) and '/' as the delimiter.
		glbSql2 = " VALUES(1,1,'PADRÃO','" & glbSQL & "','" & glbSQL & "',0,';',1,'DMA',1,'/')"
		' Each statement is executed as soon as it is built. Every later call in this routine
		' passes the same arguments apart from the SQL text, so all rows go to the same company
		' database.
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)

		'Insere os Campos do Comprovante Laser
		'1
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' ANO_BASE is one of two fields with tpCampo 3; the other is sqContrato (43). Fields 6 and
		' 42 use tpCampo 4, and every other field uses 10. Width 0 appears on all fields that have
		' no mask, except the three pensioner CPF fields.
		glbSql2 = " values (1,1,1,'DtAnoBase','ANO_BASE',0,0,3,1,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'2
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,2,'nmEmpresa','NOME_EMPRESARIAL',0,0,10,2,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'3
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' CNPJ and CPF (fields 3 and 4) are text fields with width 0 and no mask. They map
		' one-to-one onto destination columns 3 and 4.
		glbSql2 = " values (1,1,3,'nrCGC','CNPJ',0,0,10,3,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'4
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,4,'nrCPF','CPF',0,0,10,4,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'5
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,5,'nmPessoa','NOME_PESSOA',0,0,10,5,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'6
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 6, the plain matrícula, has no destination row. Destination column 6 is fed by
		' field 42 instead, so this value is defined but never written to a column.
		glbSql2 = " values (1,1,6,'cdmatricula','CODIGO_MATRICULA',0,0,4,6,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'7
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' dsConteudoInformado is pre-filled with a fixed text for field 7. The destination row for
		' column 7 repeats the same text, so the two definitions carry the same default.
		glbSql2 = " values (1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',0,0,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'8
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Monetary fields from 8 to 24 share width 14 and the mask ###,###,##0.00, except
		' descriptions 19 and 23. With that mask, 1234567.5 is shown as 1,234,567.50.
		glbSql2 = " values (1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',0,14,10,8,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'9
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDÊNCIA_OFICIAL',0,14,10,9,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'10
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',0,14,10,10,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'11
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',0,14,10,11,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'12
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',0,14,10,12,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'13
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',0,14,10,13,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'14
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',0,14,10,14,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'15
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',0,14,10,15,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'16
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',0,14,10,16,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'17
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',0,14,10,17,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'18
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',0,14,10,18,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'19
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 19 is the text part of topic 4.7. It keeps width 14 like its neighbours but has no
		' numeric mask. Field 20 right after it carries the matching value with the mask.
		glbSql2 = " values (1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',0,14,10,19,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)

		'20
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS (ESPECIFICAR)_VALOR',0,14,10,20,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'21
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',0,14,10,21,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'22
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',0,14,10,22,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'23
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 23 pairs with field 24 the same way 19 pairs with 20: a description with no mask
		' followed by a masked value, both 14 wide.
		glbSql2 = " values (1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',0,14,10,23,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'24
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',0,14,10,24,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'25
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 25 is pre-filled with the literal 'PENSIONISTA:' as its informed content. Its
		' destination counterpart at column 25 uses the name MENSAGEM_INDICA_BENEFICIARIO, while
		' the dsCampo here reads MENSAGEM_INDICA_PENSIONISTA.
		glbSql2 = " values (1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',0,0,10,25,' ','PENSIONISTA:',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'26
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 26 to 34 come in three consecutive triplets of name, CPF and value for pensioners
		' 1, 2 and 3. The CPF fields are 14 wide without a mask.
		glbSql2 = " values (1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',0,0,10,26,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'27
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',0,14,10,27,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'28
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The pensioner value fields 28, 31 and 34 are the only masked fields with no destination
		' column. This is why the destination numbering drifts away from the field numbering from
		' column 28 onward.
		glbSql2 = " values (1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',0,14,10,28,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'29
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',0,0,10,29,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'30
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',0,14,10,30,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'31
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',0,14,10,31,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'32
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',0,0,10,32,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'33
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',0,14,10,33,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'34
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',0,14,10,34,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'35
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 35 to 40 (responsible person, issue date, lotação and workplace code and
		' description) are plain text with width 0. They feed destination columns 32 to 37.
		glbSql2 = " values (1,1,35,'nmResponsavel','NOME_RESPONSAVEL',0,0,10,35,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'36
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,36,'DtEmissao','DATA_EMISSAO',0,0,10,36,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'37
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,37,'cdLotacao','CODIGO_LOTACAO',0,0,10,37,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'38
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,38,'dsLotacao','DESCRICAO_LOTACAO',0,0,10,38,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'39
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',0,0,10,39,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'40
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',0,0,10,40,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'41
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 41, OBSERVACAO, gets no destination column, so it is defined for the layout but
		' never placed in the file.
		glbSql2 = " values (1,1,41,'dsObservacao','OBSERVACAO',0,0,10,41,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'42
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 42 uses tpCampo 4, the same type as field 6. It is the matrícula source actually
		' wired to destination column 6.
		glbSql2 = " values (1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',0,0,4,42,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'43
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 43 shares tpCampo 3 with ANO_BASE. It has no destination row.
		glbSql2 = " values (1,1,43,'sqContrato','SEQUENCIA_CONTRATO',0,0,3,43,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		'44
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 44 closes the field list and has no destination row. Together with fields 6, 28,
		' 31, 34, 41 and 43 it accounts for the 7 fields that the 37 destination columns leave out
		' of the 44.
		glbSql2 = " values (1,1,44,'dsConteudo','CONTEUDO_INFORMADO',0,0,10,44,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)

		'campos destino
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'ANO_BASE','ANO_BASE',1,0,0,1,' ','',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Columns 1 to 5 map straight to fields 1 to 5. Here column 2 takes field 2, the company
		' name.
		glbSql2 = " values (1,1,0,'NOME_EMPRESARIAL','NOME_EMPRESARIAL',2,0,0,2,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CNPJ','CNPJ',3,0,0,3,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CPF','CPF',4,0,0,4,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'NOME_PESSOA','NOME_PESSOA',5,0,0,5,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 6 is the first place where column and field numbers differ. Column 6 reads field
		' 42, the matrícula without check digit, and does not read field 6.
		glbSql2 = " values (1,1,0,'CODIGO_MATRICULA_SEM_DV','CODIGO_MATRICULA_SEM_DV',6,0,0,42,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 7 maps back to field 7 and repeats its default text, so the natureza line has the
		' same content from either definition.
		glbSql2 = " values (1,1,0,'DESCRICAO_NATUREZA_RENDIMENTO','DESCRICAO_NATUREZA_RENDIMENTO',7,0,0,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' From column 7 through column 27, every nrColuna equals its nrCampoIntegracao. Here
		' column 8 takes field 8.
		glbSql2 = " values (1,1,0,'TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',8,0,0,8,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_3.2_=_PREVIDENCIA_OFICIAL','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',9,0,0,9,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_3.3_=_PREVIDENCIA_PRIVADA','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',10,0,0,10,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_3.4_=_PENSAO_ALIMENTICIA','TOPICO_3.4_=_PENSAO_ALIMENTICIA',11,0,0,11,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',12,0,0,12,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',13,0,0,13,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',14,0,0,14,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.3_=_PENSAO,_PROV._REFORMA','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',15,0,0,15,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.4_=_LUCRO_E_DIVIDENDO','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',16,0,0,16,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' nmCampo and dsCampo differ in spelling here (PAGPOS against PAGOS). The header line
		' written at the end uses the nmCampo spelling. Anything that matches header text against
		' these rows must compare with nmCampo.
		glbSql2 = " values (1,1,0,'TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',17,0,0,17,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',18,0,0,18,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The nmCampo values of columns 19, 20, 23 and 24 contain a hyphen that their dsCampo
		' values lack. The header line again follows nmCampo.
		glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_DESCRICAO','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',19,0,0,19,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',20,0,0,20,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',21,0,0,21,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_5.2_=_OUTROS','TOPICO_5.2_=_OUTROS',22,0,0,22,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS_-_DESCRICAO','TOPICO_6.1_=_DESPESAS_DESCRICAO',23,0,0,23,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS-_VALOR','TOPICO_6.1_=_DESPESAS_VALOR',24,0,0,24,' ',' ','###,###,##0.00',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The destination name MENSAGEM_INDICA_BENEFICIARIO differs from the source dsCampo
		' MENSAGEM_INDICA_PENSIONISTA. The link between the two rests only on nrCampoIntegracao
		' 25.
		glbSql2 = " values (1,1,0,'MENSAGEM_INDICA_BENEFICIARIO','MENSAGEM_INDICA_BENEFICIARIO',25,0,0,25,' ','PENSIONISTA:',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_1','NOME_PENSIONISTA_1',26,0,0,26,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_1','CPF_PENSIONISTA_1',27,0,0,27,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' From here on, the column numbers trail the field numbers because the pensioner value
		' fields are skipped. Column 28 takes field 29 (name 2), column 29 takes 30, column 30
		' takes 32 after field 31 is skipped, and column 31 takes 33.
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_2','NOME_PENSIONISTA_2',28,0,0,29,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_2','CPF_PENSIONISTA_2',29,0,0,30,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_3','NOME_PENSIONISTA_3',30,0,0,32,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_3','CPF_PENSIONISTA_3',31,0,0,33,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' After field 34 is also skipped, the offset grows to three. Column 32 takes field 35, and
		' the remaining columns 33 to 37 take fields 36 to 40.
		glbSql2 = " values (1,1,0,'NOME_RESPONSAVEL','NOME_RESPONSAVEL',32,0,0,35,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'DATA_EMISSAO','DATA_EMISSAO',33,0,0,36,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CODIGO_LOTACAO','CODIGO_LOTACAO',34,0,0,37,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'DESCRICAO_LOTACAO','DESCRICAO_LOTACAO',35,0,0,38,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'CODIGO_LOCAL_TRABALHO','CODIGO_LOCAL_TRABALHO',36,0,0,39,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The last destination column is 37, mapped to field 40. That gives 37 columns in all, the
		' same count as the names in the header line below.
		glbSql2 = " values (1,1,0,'DESCRICAO_LOCAL_TRABALHO ','DESCRICAO_LOCAL_TRABALHO ',37,0,0,40,' ',' ',' ',0) "
		supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Row, glbPlataforma)

		' Rebuilds glbSQL with the same steps as at the start, because glbSQL was not kept aside.
		' While glbPathDatabase and glbCdEmpresa are unchanged, the result is the same path that
		' was stored in nmArquivo and nmArquivoDestino.
		glbItemSelect = "" & glbPathDatabase
		If Right(glbPathDatabase, 1) = "\" Then
			glbItemSelect = glbItemSelect
		Else
			glbItemSelect = glbItemSelect & "\"
		End If
		glbItemSelect = glbItemSelect & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)

		' As before, the formatted company code normally does not end in a backslash, so the Else
		' branch adds "\comL1.txt".
		If Right(glbItemSelect, 1) = "\" Then
			glbSQL = glbItemSelect & "ComL1.txt"
		Else
			glbSQL = glbItemSelect & "\" & "comL1.txt"
		End If

' Retry point for opening the output file. The code jumps back here after deleting an existing
' file.
Trata_Erro:
		' Opens the path for output on fixed file number 1. The same number is used for the write
		' and the close below.
		VB6FileMethods.FileOpen6(1, glbSQL, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		' When Err reports an error after the open, the file at glbSQL is deleted and the open is
		' tried again from the label. There is no limit on how many times this repeats.
		If Err.Number <> 0 Then
			Kill(glbSQL)
			GoTo Trata_Erro
		End If
		' Writes the header as one line of 37 names joined by ';' and ending with a trailing ';'.
		' The names appear in nrColuna order, 1 to 37, and use the destination nmCampo spellings,
		' such as VALORES_PAGPOS and DESPESAS-_VALOR.
		VB6FileMethods.FilePrintLine6(1, "ANO_BASE;NOME_EMPRESARIAL;CNPJ;CPF;NOME_PESSOA;CODIGO_MATRICULA_SEM_DV;DESCRICAO_NATUREZA_RENDIMENTO;TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS;TOPICO_3.2_=_PREVIDENCIA_OFICIAL;TOPICO_3.3_=_PREVIDENCIA_PRIVADA;TOPICO_3.4_=_PENSAO_ALIMENTICIA;TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO;TOPICO_4.1_" & _
			"=_PARCELA_ISENTA_APOSENTADOS;TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO;TOPICO_4.3_=_PENSAO,_PROV._REFORMA;TOPICO_4.4_=_LUCRO_E_DIVIDENDO;TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR;TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO;TOPICO_4.7_=_OUTR" & _
			"OS_(ESPECIFICAR)-_DESCRICAO;TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR;TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO;TOPICO_5.2_=_OUTROS;TOPICO_6.1_=_DESPESAS_-_DESCRICAO;TOPICO_6.1_=_DESPESAS-_VALOR;MENSAGEM_INDICA_BENEFICIARIO;NOME_PENSIONISTA_1" & _
			";CPF_PENSIONISTA_1;NOME_PENSIONISTA_2;CPF_PENSIONISTA_2;NOME_PENSIONISTA_3;CPF_PENSIONISTA_3;NOME_RESPONSAVEL;DATA_EMISSAO;CODIGO_LOTACAO;DESCRICAO_LOTACAO;CODIGO_LOCAL_TRABALHO;DESCRICAO_LOCAL_TRABALHO;")
		' Closes file number 1. The file now holds only the header line, with no data rows.
		VB6FileMethods.FileClose6(1)

	End Sub

#End Region

End Module
