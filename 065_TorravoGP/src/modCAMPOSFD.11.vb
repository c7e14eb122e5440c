' Seeds the FD_FormataCampoQuery table with a fixed list of rows, each tying a query number and a
' field number to a field name, a display label and a type code. One procedure runs a series of
' INSERT statements in a fixed order. For each one it rebuilds the shared glbSQL string and passes
' it to supExecutaSQL against the glbDataBaseODBC connection. It checks each call's result, and a
' False result sends control to ApplicationExit6 before the next row is tried. Nothing here reads
' or deletes rows first, so calling it on a table that already holds these rows sends the same
' keys again; whether that fails depends on the table's own keys.
Option Strict Off
Option Explicit On

Imports System.Data.Odbc
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Module modCAMPOSFD
	
	''' <summary>
	''' Every block follows the same three steps: build the INSERT in two string parts, run it, and
	''' test the result. A failure stops the run only if ApplicationExit6 does not return. The code
	''' after each If goes straight on to the next insert, so if that call returns, the later rows
	''' are still attempted. Rows are grouped by nrQuery but not sorted. Query 1 gets fields 54 to
	''' 81 first and field 83 much later, query 36 is inserted after query 42, and query 2 appears
	''' twice.
	''' </summary>
	Sub Atualiza_FD_FormataCampoQuery8()
		
		' glbSQL is not declared in this procedure, so with Option Explicit On it must be declared
		' at module scope or wider. Other code that reads it sees whatever this procedure last
		' wrote. The column list is repeated word for word in every block, and its five names must
		' stay in the same order as the five values in the second string part.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		' Every value is written as a quoted SQL string literal, including the numeric-looking
		' nrQuery, nrCampo and tpCampo. Converting '1' or '54' to each column's own type is left
		' to the database. The text is spliced into plain SQL, so a label edited to contain a
		' single quote must write it as two quotes. Otherwise the literal ends early and the
		' statement is malformed.
		glbSQL = glbSQL & " values ('1','54','EMail','e-mail Comercial','10')"
		' supExecutaSQL receives the finished statement, the number 0 and glbDataBaseODBC, and the
		' same 0 is passed in every block. Only the comparison of its result with False decides
		' whether the failure branch runs. A True result goes straight on to building the next
		' statement.
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			' Reached only when the insert reports failure. No Exit Sub follows this call, so if
			' ApplicationExit6 returns here, the procedure keeps going with the next INSERT.
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Field numbers for query 1 go up by one from 54, and each (nrQuery, nrCampo) pair appears
		' only once in this procedure. A new query 1 row added here should take a number not
		' already used in the list. For example, 82 is free here, because the run stops at 81 and
		' the next query 1 row is 83.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','55','cdRacaCor','Código Raça/Cor','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' tpCampo changes from row to row within query 1, taking values such as '10', '7', '4',
		' '8' and '3'. The procedure only stores these codes and does nothing with them. A new row
		' therefore gets whatever code is written here, with no check on the value.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','56','cdCidadeCartReservista','Código Município Carteira Reservista','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','57','cdCidadeEleitoral','Código Município Título Eleitor','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','58','cdPaisCartEleitor','Código País Título Eleitor','4')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','59','cdPaisCartReservista','Código País Carteira Reservista','4')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','60','cdUFCartEleitor','Código U.F. Título Eleitor','4')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','61','cdUFCartReservista','Código U.F. Carteira Reservista','4')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Rows 62 to 64 of query 1 share tpCampo '8', as do rows 71 and 72 further down. Nothing
		' in this procedure ties a code to a field name, so a mistyped code would be stored
		' without any error.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','62','dtEmissaoCartHabilitacao','Data Expedição Carteira Habilitação','8')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','63','dtEmissaoCartReservista','Data Expedição Carteira Reservista','8')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','64','dtEmissaoEleitoral','Data Expedição Título Eleitor','8')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','65','EmailPessoal','e-mail Pessoal','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','66','inCertidao','Indicador Certidão','4')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','67','nrSerieCartReservista','Número Série Carteira Reservista','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Field 68 uses tpCampo '3', which also appears for field 69 and for several rows of query
		' 36. A code value is shared across query groups rather than being specific to one of
		' them.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','68','inDependente','Indicador Dependente','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','69','cdTipoDeficiencia','Código Tipo Deficiência','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','70','dsCategoriaHabilitacao','Descrição Categoria Habilitação','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','71','dtObito','Data Óbito','8')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','72','dtRegistro','Data de Registro','8')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','73','nmCartorio','Nome Cartório Registro','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','74','nrCelular','Número Celular','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','75','nrCI','Número Carteira Identidade','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','76','nrFolha','Número Folha Registro','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','77','nrLivro','Número Livro Registro','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' nmCampo values starting with CI_ are mixed in with plain names in the same query group.
		' Name style makes no difference to how a row is inserted.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','78','CI_nrRegistro','Número Registro','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','79','nmPessoaMaiusculo','Nome da Pessoa Maiúsculo','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Fields 80 and 81 have distinct nmCampo values, and their dsCampoUsuario texts differ
		' only in the bracketed suffix. That suffix is the only part of the label text that tells
		' these two rows apart.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','80','CI_CPF_PESSOA','Número do C.P.F. (Formatado)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','81','CI_CPF_PESSOA_ZEROS','Número do C.P.F. (0 Esq)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' From here on, rows leave query 1. Query 35 gets a single field. Every query group that
		' starts in this procedure begins at nrCampo 1.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('35','1','dsPeriodo','Período Considerado','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 37's five fields are numbered 1 to 5 in insertion order. This matches every group
		' started in this procedure, where nrCampo equals the row's position within its group; for
		' example, query 36's last row is field 10. Fields 2 and 3 here are the only rows in the
		' procedure with tpCampo '12'.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('37','1','nrTotalTempo','Tempo Total do Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('37','2','dsTotalTempoExtenso','Tempo Total do Período por Extenso','12')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('37','3','dsTotalTempoDescritivo','Tempo Total do Período Descritivo','12')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('37','4','dtDataEmissao','Data de Emissão','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('37','5','dsDataEmissao','Data de Emissão Extenso','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' In query 38, rows 4 to 9 alternate between tpCampo '5' and tpCampo '10'. Proventos,
		' descontos and líquido each get one row of each code, with the '5' row first. For
		' example, nrTotalLiquido is field 8 and dsTotalLiquido is field 9.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','1','dsQuebra','Lotação da Quebra','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','2','dsMesAnoFolha','Data Folha Extenso','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' dsDataEmissao is used here for query 38 and also for query 37 field 5. The same nmCampo
		' can appear under more than one query, and only nrQuery separates such rows.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','3','dsDataEmissao','Data Emissão Extenso','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','4','nrTotalProventos','Total Proventos e Vantagens','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','5','dsTotalProventos','Total Proventos e Vantagens (Extenso)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','6','nrTotalDescontos','Total Descontos','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','7','dsTotalDescontos','Total Descontos (Extenso)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','8','nrTotalLiquido','Total Líquido','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('38','9','dsTotalLiquido','Total Líquido (Extenso)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Queries 39 and 40 use the same three nmCampo values in the same order with the same
		' tpCampo codes: dsTopico '10', vlTopico '5', dsExtenso '10'. The two groups differ only
		' in nrQuery and in the label text.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('39','1','dsTopico','Descrição do Tópico Proventos','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('39','2','vlTopico','Valor do Tópico Proventos (Numérico)','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('39','3','dsExtenso','Valor do Tópico Proventos (Extenso)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('40','1','dsTopico','Descrição do Tópico Descontos','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('40','2','vlTopico','Valor do Tópico Descontos (Numérico)','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('40','3','dsExtenso','Valor do Tópico Descontos (Extenso)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 41 uses positional names coluna0 to coluna5 for fields 1 to 6, so nrCampo is
		' always the coluna suffix plus one. For example, coluna3 is field 4. Keep that offset if
		' another column is added.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','1','coluna0','Mês','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','2','coluna1','Ano / Valor (1)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','3','coluna2','Ano / Valor (2)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','4','coluna3','Ano / Valor (3)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','5','coluna4','Ano / Valor (4)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('41','6','coluna5','Ano / Valor (5)','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 42 gives field 1 tpCampo '7' and fields 2 to 6 tpCampo '10'. Its rows are inserted
		' before query 36, even though 36 is the lower number.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','1','nrCTC','Número da CTC','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','2','nrLeiRPPS','Número da Lei RPPS','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','3','dtLeiRPPS','Data da Lei RPPS','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','4','CI_dtPeriodoDe','Data Inicial Tempo de Serviço','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','5','CI_dtPeriodoAte','Data Final Tempo de Serviço','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('42','6','CI_dsOrgaoLotacao','Órgão de Lotação','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 36 is inserted after query 42, so insertion order does not follow query number.
		' Within this procedure, order matters only for which rows already exist if a later insert
		' fails.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','1','nrAno','Ano do Período','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','2','nrTempo','Tempo Bruto do Período','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','3','nrFalta','Faltas do Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','4','nrLicenca','Licenças do Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','5','nrSupenso','Suspensões do Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','6','nrOutros','Outras Deduções Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','7','nrSomaDeducoes','Soma das Deduções Período','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','8','nrTempoLiquidoAno','Tempo Líquido do Período','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','9','nrLicencaSemVcto','Licenças sem Vencimento do Período','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Field 10 is the largest nrCampo in any group started in this procedure. It is still sent
		' as the quoted text '10', like every other value.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('36','10','nrDisponibilidade','Disponibilidade','3')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 43's three rows are the only ones in this procedure with tpCampo '11'. Their field
		' numbers follow the same 1-based order as the other new groups.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('43','1','CI_FotoP','Foto Pequena','11')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('43','2','CI_FotoM','Foto Média','11')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('43','3','CI_FotoG','Foto Grande','11')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 2 gets field 108 here and field 107 a few rows further down. Within query 2,
		' numbers are not inserted in ascending order, and this group does not start at 1.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('2','108','CI_TipoReabilitacao','Tipo de Reabilitação','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Both rows of query 44 use tpCampo '5', the same code used for the numeric totals in
		' query 38.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('44','1','CI_HorasMensais','Horas Mensais','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('44','2','CI_HorasSemanais','Horas Semanais','5')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' This query 1 row comes after rows for queries 36, 43, 2 and 44. Rows for one query do
		' not have to be next to each other, as long as the pair stays unique.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('1','83','tpSexoExtenso','Descrição do Sexo','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('2','107','CI_TipoPagamento','Descrição do Tipo de Pagamento','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 45 has four rows, all with tpCampo '10', numbered 1 to 4 in the order they are
		' sent.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('45','1','DsBancoConta','Descrição do Banco de Conta Corrente','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('45','2','DsAgenciaConta','Descrição da Agência de Conta Corrente','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('45','3','DsBancoCheque','Descrição do Banco Cheque','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('45','4','DsAgenciaCheque','Descrição da Agência Cheque','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 46 gets a single field, like query 35, numbered 1.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('46','1','dsFuncao','Texto da Descrição do Cargo','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' Query 47 and query 48 below have the same shape: field 1 with tpCampo '7', then field 2
		' with tpCampo '10'.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('47','1','cdSequencia','Sequência da Anotação Ficha','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('47','2','Texto','Texto da Anotação Ficha','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('48','1','sqAtribuicao','Sequência da Atribuição','7')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
		' After this last insert succeeds, the procedure simply returns. As a Sub it gives its
		' caller no result, so a completed run shows only in the rows added and in
		' ApplicationExit6 never having been called.
		glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
		glbSQL = glbSQL & " values ('48','2','dsAtribuicao','Descrição da Atribuição','10')"
		If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
			VBLibrary.VB6Methods.ApplicationExit6()
		End If
		
	End Sub
End Module
