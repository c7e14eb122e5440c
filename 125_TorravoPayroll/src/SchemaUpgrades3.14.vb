' Seeds the company database with a default export layout (cdFormatacao 1, description 'PADRÃO')
' and writes that layout's header file under the company's folder. The single routine builds a
' file path from glbPathDatabase and glbCdEmpresa and stores it as both file names of one format
' row. It then inserts 44 source-field rows and 37 destination-column rows, and each destination
' column names its source field through nrCampoIntegracao. Every statement runs through
' supCreateRecordset on the company connection, and its result only feeds an empty If, so one
' rejected insert does not stop the rest. The routine works through shared globals (glbItemSelect,
' glbSQL, glbSql1, glbSql2) and overwrites whatever they held before.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports VB = Microsoft.VisualBasic
Imports SULibrary.Criptografia
Imports SUControls
Imports System.Drawing.Imaging
Imports SULibrary
Imports System.Drawing.Printing
Imports GP.Comum
Imports VBLibrary
Imports GP.DAO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUZipFile

Partial Module SchemaUpgrades3

	''' <summary>
	''' Takes no parameters and returns nothing, so callers see its effects only in the three
	''' tables, the header file and the changed globals. The steps run in a fixed order: format row,
	''' source fields, destination columns, then the file. Nothing shown reads back what was
	''' written, so the rows depend on each other only through the shared key values cdFormatacao 1
	''' and cdTabela 1 and the integration numbers.
	''' </summary>
	Private Sub CarregaComprovanteLaserPadrao()

		' Appends a backslash only when glbPathDatabase lacks one, then adds the company code
		' passed through Format6 with the pattern "0000". For a base path C:\Dados and a Format6
		' result of 0007, this gives C:\Dados\0007.
		glbItemSelect = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0)


		' Makes sure exactly one backslash separates the folder from the file name. In the
		' C:\Dados\0007 example the last character is 7, so the Else branch runs and glbSQL
		' becomes C:\Dados\0007\comL1.txt.
		If Right(glbItemSelect, 1) = "\" Then
			' Reached only when the folder string already ends in a separator. The file name is
			' spelled ComL1.txt here and comL1.txt in the Else branch, so the stored path's casing
			' depends on which branch ran.
			glbSQL = glbItemSelect & "ComL1.txt"
		Else
			glbSQL = glbItemSelect & "\" & "comL1.txt"
		End If

		' Creates the layout's header row. The 1 used for both cdFormatacao and cdTabela is
		' repeated as the first two values of every later row, which is what attaches those rows
		' to this layout.
		glbSql1 = "INSERT INTO ComprovanteLazerFormato(cdFormatacao,cdTabela,dsFormatacao, nmArquivo, nmArquivoDestino,tpFormatacao, "
		glbSql1 = glbSql1 & "dsSeparadorCampo,inConsideraCabecalho,dsFormatoData,inAnoQuatroDigitos, dsDelimitadorData) "
		' The same path fills nmArquivo and nmArquivoDestino. The remaining literals set ';' as
		' field separator, 1 for inConsideraCabecalho, 'DMA' as date order, 1 for four-digit years
		' and '/' as date delimiter. The separator and header flag agree with the single header
		' line this routine writes at the end.
		glbSql2 = " VALUES(1,1,'PADRÃO','" & glbSQL & "','" & glbSQL & "',0,';',1,'DMA',1,'/')"
		' The call's result only feeds an empty If. If this insert fails, for example because the
		' row already exists and the table rejects duplicates, the routine keeps going and the
		' field rows below are still inserted.
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		' Source field definitions follow, numbered 1 to 44 in cdCampo. Every row sets
		' nrCampoIntegracao to the same number as cdCampo, and the destination rows further down
		' refer to that number. Each statement rebuilds the full 13-column list in glbSql1 and the
		' values in glbSql2, so the 13 values must stay in the order of the listed columns.
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 1 is one of only two source rows with tpCampo 3; the other is field 43. Its
		' nrColuna and nrLargura are 0, and its three text columns hold a single space.
		glbSql2 = " values (1,1,1,'DtAnoBase','ANO_BASE',0,0,3,1,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 2 to 5 share tpCampo 10 and width 0. Their dsCampo values reappear as nmCampo in
		' destination columns 2 to 5, and those columns point back to them through integration
		' numbers 2 to 5.
		glbSql2 = " values (1,1,2,'nmEmpresa','NOME_EMPRESARIAL',0,0,10,2,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The dsCampo written here, CNPJ, is the name destination column 3 carries and the third
		' name in the header line.
		glbSql2 = " values (1,1,3,'nrCGC','CNPJ',0,0,10,3,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 4 keeps the same shape as fields 2, 3 and 5; only the number and the two names
		' change.
		glbSql2 = " values (1,1,4,'nrCPF','CPF',0,0,10,4,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 5 closes the run of identity columns that map one-to-one onto destination columns
		' of the same number.
		glbSql2 = " values (1,1,5,'nmPessoa','NOME_PESSOA',0,0,10,5,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 6 uses tpCampo 4, which only field 42 shares. No destination row refers to
		' integration number 6, because destination column 6 points at field 42 instead.
		glbSql2 = " values (1,1,6,'cdmatricula','CODIGO_MATRICULA',0,0,4,6,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 7 is the first source row with preset text in dsConteudoInformado. Destination
		' column 7 carries the same preset, so both tables hold it.
		glbSql2 = " values (1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',0,0,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 8 to 24 are topic amounts plus two description rows. Each has nrLargura 14, every
		' amount row carries the mask '###,###,##0.00', and the description rows 19 and 23 leave
		' dsMascara as a single space. Destination columns 8 to 24 map onto these one-to-one.
		glbSql2 = " values (1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',0,14,10,8,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' As a VB Format pattern, '###,###,##0.00' would render 1234.5 as 1,234.50 in a culture
		' that groups with commas. It would render 0 as 0.00, because of the zeros on both sides
		' of the point.
		glbSql2 = " values (1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDÊNCIA_OFICIAL',0,14,10,9,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 10 has the same shape as fields 8 and 9; only cdCampo, the two names and
		' nrCampoIntegracao change. This is the pattern to copy when adding another topic amount.
		glbSql2 = " values (1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',0,14,10,10,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' When adding a row, give it a cdCampo and nrCampoIntegracao not already used in layout 1.
		' Otherwise two fields would share the integration number a destination column points at.
		glbSql2 = " values (1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',0,14,10,11,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 12 is the last of the 3.x topics. Its destination partner is column 12, the
		' twelfth name in the header line.
		glbSql2 = " values (1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',0,14,10,12,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 13 to 18 continue the amounts with consecutive numbers. Each is matched by the
		' destination column with the same number.
		glbSql2 = " values (1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',0,14,10,13,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 14 has width 14 and the money mask, like every amount row in the 8–24 run.
		glbSql2 = " values (1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',0,14,10,14,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The dsCampo value contains a comma and periods. Because it sits inside single quotes,
		' the comma is part of the text and not a separator in the VALUES list.
		glbSql2 = " values (1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',0,14,10,15,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 16 follows the amount pattern. Destination column 16 links to it through
		' integration number 16.
		glbSql2 = " values (1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',0,14,10,16,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The dsCampo here is the PAGOS spelling. Destination column 17 and the header line use a
		' different nmCampo spelling but reach this row through number 17.
		glbSql2 = " values (1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',0,14,10,17,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 18 is the last amount before the first description/amount pair.
		glbSql2 = " values (1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',0,14,10,18,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 19 is the text half of a pair with field 20. It has the same width, 14, but
		' dsMascara stays a space, and that is how each description row in this run differs from
		' its amount partner.
		glbSql2 = " values (1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',0,14,10,19,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 20 is the amount half of the 4.7 pair. Its dsCampo has a space inside the
		' parentheses part where field 19 uses an underscore.
		glbSql2 = " values (1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS (ESPECIFICAR)_VALOR',0,14,10,20,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 21 and 22 are plain amounts again, with width 14, the money mask, and destination
		' columns 21 and 22.
		glbSql2 = " values (1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',0,14,10,21,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 22 keeps the amount pattern; nothing here differs from field 21 except the number
		' and names.
		glbSql2 = " values (1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',0,14,10,22,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 23 and 24 repeat the description-plus-amount pairing of fields 19 and 20: no mask
		' on the description, money mask on the value.
		glbSql2 = " values (1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',0,14,10,23,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 24 is the last row with nrLargura 14 and a mask before the beneficiary block.
		glbSql2 = " values (1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',0,14,10,24,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 25 has width 0 and the preset 'PENSIONISTA:' in dsConteudoInformado. Destination
		' column 25 repeats the preset under the name MENSAGEM_INDICA_BENEFICIARIO, not this row's
		' dsCampo.
		glbSql2 = " values (1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',0,0,10,25,' ','PENSIONISTA:',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 26 to 34 form three groups of name, CPF and amount, one group per beneficiary.
		' Names have width 0, CPFs width 14 without a mask, and amounts width 14 with the money
		' mask.
		glbSql2 = " values (1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',0,0,10,26,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The CPF row gets width 14 like the amounts but keeps dsMascara as a space.
		glbSql2 = " values (1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',0,14,10,27,' ',' ',' ',0) "

		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 28 is the first beneficiary amount, and no destination column refers to it. After
		' column 27 the destination numbering therefore falls behind the field numbers: 28→29,
		' 30→32 and 32→35.
		glbSql2 = " values (1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',0,14,10,28,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 29 is the second beneficiary's name. Destination column 28 points here, not at
		' field 28.
		glbSql2 = " values (1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',0,0,10,29,' ',' ',' ',0) "

		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 30 is linked from destination column 29.
		glbSql2 = " values (1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',0,14,10,30,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 31, the second beneficiary amount, has no destination column in this layout.
		glbSql2 = " values (1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',0,14,10,31,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 32 is linked from destination column 30.
		glbSql2 = " values (1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',0,0,10,32,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 33 is linked from destination column 31.
		glbSql2 = " values (1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',0,14,10,33,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 34, the third beneficiary amount, has no destination column either. As a result,
		' none of the three beneficiary amounts has a column in the default layout.
		glbSql2 = " values (1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',0,14,10,34,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Fields 35 to 40 are text rows with width 0 and tpCampo 10. Destination columns 32 to 37
		' take them in order through integration numbers 35 to 40.
		glbSql2 = " values (1,1,35,'nmResponsavel','NOME_RESPONSAVEL',0,0,10,35,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 36 is linked from destination column 33, three behind its own number.
		glbSql2 = " values (1,1,36,'DtEmissao','DATA_EMISSAO',0,0,10,36,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 37 is linked from destination column 34.
		glbSql2 = " values (1,1,37,'cdLotacao','CODIGO_LOTACAO',0,0,10,37,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 38 is linked from destination column 35.
		glbSql2 = " values (1,1,38,'dsLotacao','DESCRICAO_LOTACAO',0,0,10,38,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 39 is linked from destination column 36.
		glbSql2 = " values (1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',0,0,10,39,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 40 is linked from destination column 37, the last column of the header line.
		glbSql2 = " values (1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',0,0,10,40,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 41 has no destination column in this layout.
		glbSql2 = " values (1,1,41,'dsObservacao','OBSERVACAO',0,0,10,41,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 42 is the field destination column 6 points to. That is why the header file lists
		' CODIGO_MATRICULA_SEM_DV sixth even though this field is numbered 42.
		glbSql2 = " values (1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',0,0,4,42,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 43 has tpCampo 3, like field 1. Neither field 43 nor field 44 is referenced by a
		' destination row.
		glbSql2 = " values (1,1,43,'sqContrato','SEQUENCIA_CONTRATO',0,0,3,43,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Field 44 is the last source row. Its nmCampo matches one of the table's own column
		' names, which does no harm here because it is only a quoted value.
		glbSql2 = " values (1,1,44,'dsConteudo','CONTEUDO_INFORMADO',0,0,10,44,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		'DESTINO
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		' Destination rows describe the output file's columns. cdCampo is 0 in every row, nrColuna
		' numbers the columns 1 to 37 in file order, and nrCampoIntegracao names the source field
		' whose value fills that column. Width and type are 0 in each destination row.
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 1 takes field 1. For columns 1 to 5 and 7 to 27 the column number equals the
		' field number.
		glbSql2 = " values (1,1,0,'ANO_BASE','ANO_BASE',1,0,0,1,' ','',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 2 takes field 2, and this nmCampo is the second name in the header line.
		glbSql2 = " values (1,1,0,'NOME_EMPRESARIAL','NOME_EMPRESARIAL',2,0,0,2,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 3 takes field 3, with no mask or preset.
		glbSql2 = " values (1,1,0,'CNPJ','CNPJ',3,0,0,3,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 4 takes field 4.
		glbSql2 = " values (1,1,0,'CPF','CPF',4,0,0,4,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 5 takes field 5. It is the last column before the one-to-one mapping breaks at
		' column 6.
		glbSql2 = " values (1,1,0,'NOME_PESSOA','NOME_PESSOA',5,0,0,5,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 6 points at field 42 (cdmatriculaDV) instead of field 6 (cdmatricula). Changing
		' this integration number changes which source field fills the sixth position of the file.
		glbSql2 = " values (1,1,0,'CODIGO_MATRICULA_SEM_DV','CODIGO_MATRICULA_SEM_DV',6,0,0,42,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 7 repeats the preset text held by field 7.
		glbSql2 = " values (1,1,0,'DESCRICAO_NATUREZA_RENDIMENTO','DESCRICAO_NATUREZA_RENDIMENTO',7,0,0,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Columns 8 to 24 keep the money mask wherever the matching source field has one. Here
		' nrLargura is 0, while the source row's width is 14.
		glbSql2 = " values (1,1,0,'TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',8,0,0,8,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 9 takes field 9 and keeps the same mask.
		glbSql2 = " values (1,1,0,'TOPICO_3.2_=_PREVIDENCIA_OFICIAL','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',9,0,0,9,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 10 takes field 10.
		glbSql2 = " values (1,1,0,'TOPICO_3.3_=_PREVIDENCIA_PRIVADA','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',10,0,0,10,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 11 takes field 11.
		glbSql2 = " values (1,1,0,'TOPICO_3.4_=_PENSAO_ALIMENTICIA','TOPICO_3.4_=_PENSAO_ALIMENTICIA',11,0,0,11,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 12 takes field 12.
		glbSql2 = " values (1,1,0,'TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',12,0,0,12,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 13 takes field 13. Columns 13 to 18 follow fields 13 to 18 one by one.
		glbSql2 = " values (1,1,0,'TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',13,0,0,13,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',14,0,0,14,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' The quoted names contain a comma. As with the source row, the comma is text inside the
		' literal, and in the header line it stays inside the ';'-separated name.
		glbSql2 = " values (1,1,0,'TOPICO_4.3_=_PENSAO,_PROV._REFORMA','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',15,0,0,15,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.4_=_LUCRO_E_DIVIDENDO','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',16,0,0,16,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' In this row nmCampo and dsCampo are spelled differently. The header line written at the
		' end uses the nmCampo spelling.
		glbSql2 = " values (1,1,0,'TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',17,0,0,17,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',18,0,0,18,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' nmCampo uses ')-_' where dsCampo uses ')_'. Again, the header line follows nmCampo.
		glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_DESCRICAO','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',19,0,0,19,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 20 takes field 20, the amount half of the 4.7 pair, and carries the money mask.
		glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',20,0,0,20,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 21 takes field 21.
		glbSql2 = " values (1,1,0,'TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',21,0,0,21,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 22 takes field 22.
		glbSql2 = " values (1,1,0,'TOPICO_5.2_=_OUTROS','TOPICO_5.2_=_OUTROS',22,0,0,22,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Columns 23 and 24 also differ between nmCampo and dsCampo by a dash, and the header line
		' uses the nmCampo forms.
		glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS_-_DESCRICAO','TOPICO_6.1_=_DESPESAS_DESCRICAO',23,0,0,23,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS-_VALOR','TOPICO_6.1_=_DESPESAS_VALOR',24,0,0,24,' ',' ','###,###,##0.00',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 25 takes field 25 and repeats its 'PENSIONISTA:' preset.
		glbSql2 = " values (1,1,0,'MENSAGEM_INDICA_BENEFICIARIO','MENSAGEM_INDICA_BENEFICIARIO',25,0,0,25,' ','PENSIONISTA:',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 26 takes field 26, the first beneficiary name.
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_1','NOME_PENSIONISTA_1',26,0,0,26,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 27 is the last column whose number equals its field number.
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_1','CPF_PENSIONISTA_1',27,0,0,27,' ',' ',' ',0) "

		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 28 jumps to field 29, leaving field 28 without a column. The header line
		' therefore has no amount between CPF_PENSIONISTA_1 and NOME_PENSIONISTA_2.
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_2','NOME_PENSIONISTA_2',28,0,0,29,' ',' ',' ',0) "

		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 29 takes field 30, still one behind.
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_2','CPF_PENSIONISTA_2',29,0,0,30,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 30 jumps to field 32, skipping field 31, the second beneficiary amount.
		glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_3','NOME_PENSIONISTA_3',30,0,0,32,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 31 takes field 33, two behind.
		glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_3','CPF_PENSIONISTA_3',31,0,0,33,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 32 jumps to field 35, skipping field 34, so the offset grows to three for the
		' remaining columns.
		glbSql2 = " values (1,1,0,'NOME_RESPONSAVEL','NOME_RESPONSAVEL',32,0,0,35,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 33 takes field 36.
		glbSql2 = " values (1,1,0,'DATA_EMISSAO','DATA_EMISSAO',33,0,0,36,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 34 takes field 37.
		glbSql2 = " values (1,1,0,'CODIGO_LOTACAO','CODIGO_LOTACAO',34,0,0,37,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 35 takes field 38.
		glbSql2 = " values (1,1,0,'DESCRICAO_LOTACAO','DESCRICAO_LOTACAO',35,0,0,38,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If
		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 36 takes field 39.
		glbSql2 = " values (1,1,0,'CODIGO_LOCAL_TRABALHO','CODIGO_LOCAL_TRABALHO',36,0,0,39,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
		glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "
		' Column 37 is the last and takes field 40. Fields 6, 28, 31, 34, 41, 43 and 44 are the
		' ones left without any column.
		glbSql2 = " values (1,1,0,'DESCRICAO_LOCAL_TRABALHO ','DESCRICAO_LOCAL_TRABALHO ',37,0,0,40,' ',' ',' ',0) "
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
		End If


		' Rebuilds the path with the same steps as at the start. The file written below is then
		' the one stored in nmArquivo and nmArquivoDestino, as long as glbPathDatabase and
		' glbCdEmpresa are unchanged.
		glbItemSelect = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000", 0, 0)


		' Same separator check as before. With the C:\Dados\0007 example it again selects
		' C:\Dados\0007\comL1.txt.
		If Right(glbItemSelect, 1) = "\" Then
			glbSQL = glbItemSelect & "ComL1.txt"
		Else
			glbSQL = glbItemSelect & "\" & "comL1.txt"
		End If


		' From here on, a runtime error does not raise: execution moves to the next statement and
		' the error stays in Err, which the loop below tests. The handler covers only these file
		' steps, not the inserts above, and stays in effect until the routine returns, so a
		' failing FilePrintLine6 or FileClose6 also passes without an exception.
		On Error Resume Next
		' Opens the header file as file number 1, passing OpenMode.Output. If this call raises an
		' error, Err.Number becomes nonzero and the loop below runs.
		FileOpen6(1, glbSQL, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		' After a failed open, the existing file is deleted with Kill and the open is tried again.
		' The loop repeats while Err.Number is nonzero.
		Do While Err.Number <> 0
			Kill(glbSQL)
			FileOpen6(1, glbSQL, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		Loop

		' Writes the only line the file receives: the 37 destination names in nrColuna order, each
		' followed by the ';' declared in the format row. After this routine the file holds a
		' header and no data rows.
		FilePrintLine6(1, "ANO_BASE;NOME_EMPRESARIAL;CNPJ;CPF;NOME_PESSOA;CODIGO_MATRICULA_SEM_DV;DESCRICAO_NATUREZA_RENDIMENTO;TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS;TOPICO_3.2_=_PREVIDENCIA_OFICIAL;TOPICO_3.3_=_PREVIDENCIA_PRIVADA;TOPICO_3.4_=_PENSAO_ALIMENTICIA;TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO;TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS;TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO;TOPICO_4.3_=_PENSAO,_PROV._REFORMA;TOPICO_4.4_=_LUCRO_E_DIVIDENDO;TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR;TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO;TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_DESCRICAO;TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR;TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO;TOPICO_5.2_=_OUTROS;TOPICO_6.1_=_DESPESAS_-_DESCRICAO;TOPICO_6.1_=_DESPESAS-_VALOR;MENSAGEM_INDICA_BENEFICIARIO;NOME_PENSIONISTA_1;CPF_PENSIONISTA_1;NOME_PENSIONISTA_2;CPF_PENSIONISTA_2;NOME_PENSIONISTA_3;CPF_PENSIONISTA_3;NOME_RESPONSAVEL;DATA_EMISSAO;CODIGO_LOTACAO;DESCRICAO_LOTACAO;CODIGO_LOCAL_TRABALHO;DESCRICAO_LOCAL_TRABALHO;")

		' Releases file number 1, so a later FileOpen6 with the same number can use it.
		FileClose6(1)

	End Sub

End Module
