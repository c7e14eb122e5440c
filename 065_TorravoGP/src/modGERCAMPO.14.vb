' Seeds a generator field catalogue by inserting forty-one fixed rows, with cdCampo codes 124
' through 164, into CampoBaseDadosGerador. Each row describes one column: its source group (GP or
' GPG), logical and physical table, column name, type letter, size, decimal places, an optional
' link to another catalogue code, and optional @-terminated field lists. Every row is written into
' the shared glbSQL string and then run through supExecutaSQL on glbDataBaseODBC, one at a time
' and in ascending code order. If any insert fails, ApplicationExit6 is called, and the routine
' does nothing to remove rows already inserted.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.SqlClient.SqlParameter
Imports GP.Extensoes
Imports GP.Global
Imports SULibrary
Imports VBLibrary.VB6Methods
Partial Module modGERCAMPO
		
		''' <summary>
		''' All statements use the same fifteen-column list, and values match it by position. For
		''' example, row 124 sets cdCampo 124 and dsCampo 'Valor Mensal'. It sets nmBanco 'GP', and
		''' both nmTabela and nmTabelaDB to 'FichaFinanceira'. It sets nmCampo vlMensal, tpCampo
		''' 'N', nrTamanho 15 and nrDecimais 2. It sets cdChaveEstrangeira 0, dsArgumento and
		''' dsCamposSql to a single space, idRepeticao 'S', and the two variable columns to 0.
		''' Numbers are written as quoted literals too, so the database's column types decide any
		''' conversion. Running the routine twice on the same table tries to insert the same codes
		''' again.
		''' </summary>
		Private Sub AtualizaTabelaCampo4()
			
			' The first line of each pair assigns glbSQL with "=" rather than "&", which throws
			' away the previous statement's text. Appending here would join two INSERTs into one
			' string.
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 124 to 126 are the only N-type rows here with nrDecimais 2; their size is 15.
			' Every other row, N or A, has 0 decimals. Empty text columns get a single space ' '
			' rather than an empty literal.
			glbSQL = glbSQL & " values ('124','Valor Mensal','GP','FichaFinanceira','FichaFinanceira','vlMensal','N','15','2','0',' ',' ','S','0','0')"
			' Each insert's Boolean result is checked before the next statement is built. After a
			' failure, control goes to ApplicationExit6 rather than back to a caller, because this
			' Sub returns no status.
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 124 to 126 all point at FichaFinanceira and keep idRepeticao 'S'.
			glbSQL = glbSQL & " values ('125','Qtde. Integral','GP','FichaFinanceira','FichaFinanceira','qtIntegral','N','15','2','0',' ',' ','S','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('126','Qtde. Mensal','GP','FichaFinanceira','FichaFinanceira','qtMensal','N','15','2','0',' ',' ','S','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 127 moves to the Verba table. It is an A-type field of size 1 and still has
			' idRepeticao 'S'.
			glbSQL = glbSQL & " values ('127','Tipo Categoria','GP','Verba','Verba','TpCategoria','A','1','0','0',' ',' ','S','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' From row 128 onward most rows have idRepeticao 'N'. The only later exceptions are
			' rows 146 and 147.
			glbSQL = glbSQL & " values ('128','Código Sindicato','GP','Sindicato','Sindicato','CdSindicato','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('129','Descrição Sindicato','GP','Sindicato','Sindicato','DsSindicato','A','30','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 130 to 132 all describe the Filial table in the GP group. Their column names
			' differ only in the prefix Cd, Nm or Na.
			glbSQL = glbSQL & " values ('130','Código Filial','GP','Filial','Filial','CdFilial','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('131','Nome Filial','GP','Filial','Filial','NmFilial','A','45','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('132','Descrição Filial','GP','Filial','Filial','NaFilial','A','27','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 133 to 136 describe Agencia. NrBanco and NrAgencia are the N-type columns that
			' row 136 later lists in its dsCamposSql.
			glbSQL = glbSQL & " values ('133','Número Banco','GP','Agencia','Agencia','NrBanco','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('134','Número Agencia','GP','Agencia','Agencia','NrAgencia','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 135 reuses the column name DgAgencia as its dsCampo description, with size 1.
			glbSQL = glbSQL & " values ('135','DgAgencia','GP','Agencia','Agencia','DgAgencia','A','1','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Here dsCamposSql holds 'nrBanco@nrAgencia@', a list in which each field name ends
			' with '@', including the last one. The two names match the nmCampo values of rows 133
			' and 134, so this row is tied to those columns.
			glbSQL = glbSQL & " values ('136','Nome Agencia','GP','Agencia','Agencia','NmAgencia','A','30','0','0',' ','nrBanco@nrAgencia@','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 137 is the first in the GPG group and the first with a non-zero
			' cdChaveEstrangeira. Its value 151 is the cdCampo of 'Descrição Grupo Cbo Cargo',
			' which this same routine inserts further down. Because the row is inserted before 151
			' exists, any code that resolves the link must not expect 151 to be present yet.
			glbSQL = glbSQL & " values ('137','Código Grupo Cbo Cargo','GPG','CBOCargo','CBOCargo','CdGrupoCboCargo','A','3','0','151',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 138 and 139 describe CBOCargo. The description field 139 is sized 150, matching
			' row 151 in GrupoCBOCargo.
			glbSQL = glbSQL & " values ('138','Código Cbo Cargo','GPG','CBOCargo','CBOCargo','CdCboCargo','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('139','Descrição Cbo Cargo','GPG','CBOCargo','CBOCargo','DsCboCargo','A','150','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 140 to 143 describe ConselhoRegional. Only 140 is N-type, and 141 to 143 are
			' A-type with sizes 50, 10 and 20.
			glbSQL = glbSQL & " values ('140','Código Conselho Regional','GPG','ConselhoRegional','ConselhoRegional','CdConselhoRegional','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('141','Nome Conselho Regional','GPG','ConselhoRegional','ConselhoRegional','NmConselhoRegional','A','50','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('142','Sigla','GPG','ConselhoRegional','ConselhoRegional','Sigla','A','10','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('143','Região','GPG','ConselhoRegional','ConselhoRegional','Regiao','A','20','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 144 and 145 follow the same code/description pair pattern as Sindicato and
			' Nacionalidade: an N field of size 4 followed by an A description.
			glbSQL = glbSQL & " values ('144','Código Estado Civil','GPG','EstadoCivil','EstadoCivil','CdEstadoCivil','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('145','Descrição Estado Civil','GPG','EstadoCivil','EstadoCivil','DsEstadoCivil','A','30','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 146 and 147, for GrauDependencia, are the only GPG rows with idRepeticao 'S'.
			glbSQL = glbSQL & " values ('146','Código Grau Dependencia','GPG','GrauDependencia','GrauDependencia','CdGrauDependencia','N','4','0','0',' ',' ','S','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('147','Descrição Grau Dependencia','GPG','GrauDependencia','GrauDependencia','DsGrauDependencia','A','20','0','0',' ',' ','S','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' In rows 148 and 149, nmTabela is GrauInstrucao, but nmTabelaDB names a different
			' table. It is EventoFuncional here and EventoOcorrencia in row 149. So the logical
			' and physical table names are not always equal, and the column names cdOcorrencia and
			' dsOcorrencia come from the physical side.
			glbSQL = glbSQL & " values ('148','Código Grau Instrução','GPG','GrauInstrucao','EventoFuncional','cdOcorrencia','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 149 lists 'cdGrauInstrucao@' in dsCamposSql, using the same '@'-terminated form
			' as row 136. The listed name does not match the nmCampo of row 148, which is
			' cdOcorrencia.
			glbSQL = glbSQL & " values ('149','Descrição Grau Instrução','GPG','GrauInstrucao','EventoOcorrencia','dsOcorrencia','A','30','0','0',' ','cdGrauInstrucao@','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 150 has the same nmCampo, CdGrupoCboCargo, and size 3 as row 137, but it belongs
			' to GrupoCBOCargo and has cdChaveEstrangeira 0. So the same column name appears under
			' two tables with different link values.
			glbSQL = glbSQL & " values ('150','Código Grupo Cbo Cargo','GPG','GrupoCBOCargo','GrupoCBOCargo','CdGrupoCboCargo','A','3','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('151','Descrição Grupo Cbo Cargo','GPG','GrupoCBOCargo','GrupoCBOCargo','DsGrupoCboCargo','A','150','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 152 and 153 give Nacionalidade the usual N size 4 code with an A size 30
			' description.
			glbSQL = glbSQL & " values ('152','Código Nacionalidade','GPG','Nacionalidade','Nacionalidade','CdNacionalidade','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('153','Descrição Nacionalidade','GPG','Nacionalidade','Nacionalidade','DsNacionalidade','A','30','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 154's sgUF is an A-type key of size 2. Row 155 then names it in its dsCamposSql
			' as 'sgUF@'.
			glbSQL = glbSQL & " values ('154','Sigla da Unidade da Federação','GPG','UnidadeFederacao','UnidadeFederacao','sgUF','A','2','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' A single-entry list still ends with '@', so every list written by this routine ends
			' with that character.
			glbSQL = glbSQL & " values ('155','Descrição da Unidade da Federação','GPG','UnidadeFederacao','UnidadeFederacao','nmUF','A','30','0','0',' ','sgUF@','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 156 to 158 describe Logradouro in the GP group. The code column is N-type with
			' size 11, wider than the size 4 used for most other codes here.
			glbSQL = glbSQL & " values ('156','Código Logradouro','GP','Logradouro','Logradouro','CdLogradouro','N','11','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 157, Nome Logradouro, lists 'cdLogradouro@', which matches row 156's column name
			' apart from letter case. Row 159 points to this row.
			glbSQL = glbSQL & " values ('157','Nome Logradouro','GP','Logradouro','Logradouro','NmLogradouro','A','50','0','0',' ','cdLogradouro@','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('158','Descrição Logradouro','GP','Logradouro','Logradouro','NaLogradouro','A','30','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 159 is the only nmCampo here qualified with its table,
			' 'PosicaoLogradouro.CdLogradouro'. Its cdChaveEstrangeira of 157 is the Nome
			' Logradouro row inserted above.
			glbSQL = glbSQL & " values ('159','Código Logradouro','GP','PosicaoLogradouro','PosicaoLogradouro','PosicaoLogradouro.CdLogradouro','N','11','0','157',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			glbSQL = glbSQL & " values ('160','Endereço (Código)','GP','PosicaoLogradouro','PosicaoLogradouro','NrSegmento','N','4','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 159 to 164 all describe PosicaoLogradouro. CdCep keeps the size 11 used by the
			' other Logradouro codes.
			glbSQL = glbSQL & " values ('161','Código Cep','GP','PosicaoLogradouro','PosicaoLogradouro','CdCep','N','11','0','0',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 162 links to cdCampo 94, which is outside the 124 to 164 range written by this
			' routine. So that row must exist in the table for the link to resolve.
			glbSQL = glbSQL & " values ('162','Código Bairro','GP','PosicaoLogradouro','PosicaoLogradouro','CdBairro','N','11','0','94',' ',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Rows 163 and 164 put their '@' lists in dsArgumento and leave dsCamposSql as a
			' space, the reverse of rows 136, 149, 155 and 157. Row 163 lists cdLogradouro and
			' nrSegmento, matching rows 159 and 160.
			glbSQL = glbSQL & " values ('163','Descrição Segmento','GP','PosicaoLogradouro','PosicaoLogradouro','DsSegmento','A','20','0','0','cdLogradouro@nrSegmento@',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
			glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
			' Row 164 is the last insert. Its dsArgumento holds a single '@'-terminated name, and
			' its letter case differs from the CdTipoLogradouro column it describes.
			glbSQL = glbSQL & " values ('164','Código Tipo Endereço','GP','PosicaoLogradouro','PosicaoLogradouro','CdTipoLogradouro','N','4','0','0','cdTipolograd@',' ','N','0','0')"
			If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
				ApplicationExit6()
			End If
			
		End Sub
		
End Module
