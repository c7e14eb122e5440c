' Loads a fixed list of eSocial causing-agent codes and their descriptions into the
' eSOCIAL_AGENTE_CAUSADOR_CAT table, one INSERT at a time. Each statement is built in the shared
' global glbSQL and run through supCreateRecordset against glbDatabase and glbDataBaseODBC on the
' platform in glbPlataforma. The inserts run in rising code order, and each one runs only if every
' earlier one succeeded. On the first failure the routine calls subTrataErro, then supRollback,
' then VB6Methods.ApplicationExit6, so no later row is attempted. Nothing is returned; the only
' results are the inserted rows or the abort path.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

	''' <summary>
	''' Takes no parameters and reads nothing but globals, so the rows it writes are fixed by the
	''' literals below. Each step follows the same three-line pattern: set glbSQL to the column
	''' list, append the VALUES clause, then execute and check the result. To add a code, copy that
	''' pattern and keep the codes in rising order.
	''' </summary>
	Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT8()


		' glbSQL is overwritten at the start of every step, so only the statement currently being
		' built is ever held in it. Any other code reading glbSQL after this routine sees the last
		' INSERT.
		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' Both values go into the SQL as quoted text, so the nine-digit code is sent as a string,
		' not a number. Leading digits and length are kept exactly as written. A description
		' holding a single quote would end the literal early unless the quote were doubled.
		glbSQL = glbSQL & " values ('305060000','PAPEL E PASTA PARA PAPEL')"
		' If supCreateRecordset reports failure, the colon-joined calls run in a fixed order: the
		' error is handled first, then rolled back, then the application exits. Exit Sub follows
		' so that control never reaches the next INSERT, even if the exit call returns. The 128
		' and CType(4, TipoRecordset) arguments are passed the same way in every step.
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' 305064000 is the general food entry. The codes 305064300 to 305064700 below share its
		' first six digits, 305064, and each describes a narrower kind of food.
		glbSQL = glbSQL & " values ('305064000','PRODUTOS ALIMENTICIOS INCLUI CARNE LEITE E DERIVADOS LEGUMES FRUTAS CERAIS E DERIVADOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305064300','CARNE E DERIVADOS - INCLUSIVE DE ORIGEM ANIMAL')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305064400','LEITE E DERIVADOS - INCLUSIVE DE ORIGEM ANIMAL')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305064500','LEGUME, VERDURA E DERIVADOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305064600','FRUTA E DERIVADOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305064700','CEREAL E DERIVADOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' Entries ending in "NIC" close their group and carry a 9 where the others carry 3 to 7.
		' For example, 305064900 follows 305064700, and 305090000 ends the 305 series.
		glbSQL = glbSQL & " values ('305064900','PRODUTO ALIMENTICIO - INCLUSIVE DE ORIGEM ANIMAL, NIC')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305068300','MEDICAMENTO EM GERAL (EXCETO PRODUTO BIOLOGICO)')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' Commas, parentheses and hyphens inside a description need no escaping in the SQL
		' literal. Only the single quote delimits the string.
		glbSQL = glbSQL & " values ('305068600','PRODUTO BIOLOGICO (SORO, TOXINA, ANTITOXINA, VACINA, PLASMA) - MEDICAMENTO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305072000','PRODUTO DE LIMPEZA, SABAO, DETERGENTE')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' Each step is a separate statement and a separate call. A failure partway through
		' therefore leaves the earlier rows of this routine to whatever supRollback undoes.
		glbSQL = glbSQL & " values ('305076000','SUCATA, ENTULHO, RESIDUO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('305090000','SUBSTANCIA QUIMICA, MATERIAL, PRODUTO, NIC')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' The codes move from the 305 series to 306 here. The order of the steps matches rising
		' code values, which makes a missing or misplaced entry easy to spot.
		glbSQL = glbSQL & " values ('306020000','ANIMAL VIVO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' This description contains a nested parenthesis with commas and is among the longest
		' here. It is stored as written, so any width limit on DS_DESCRICAO must allow it.
		glbSQL = glbSQL & " values ('306040000','VEGETAL - PLANTA, ARVORE, EM ESTADO NATURAL, NAO BENEFICIADA ( NAO INCLUI GRAO DEBULHADO, FRUTO COLHIDO, TORO MESMO COM GALHO)')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('306060000','AGENTE INFECCIOSO OU PARASITARIO - INCLUI BACTERIA, FUNGO, ORGANISMO PARASITARIO, VIRUS, ETC., NAO INCLUINDO PRODUTO QUIMICO, PREPARADO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('306090000','SER VIVO, NIC')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' This begins the 307030 group. Every description in it ends with the same suffix,
		' MOBILIARIO E ACESSORIOS, and the last two digits step by hundreds: 100, 200, 300 and so
		' on.
		glbSQL = glbSQL & " values ('307030100','CADEIRA BANCO - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307030200','MESA, CARTEIRA, EXCETO MESA ELASTICA DESMONTAVEL - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' 307030250 falls between 307030200 and 307030300. Codes are therefore not always
		' multiples of 100, and a new code must be placed by its full value to keep the order.
		glbSQL = glbSQL & " values ('307030250','MESA ELASTICA DESMONTAVEL - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307030300','BALCAO, BANCADA - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307030400','ARQUIVO, FICHARIO, ESTANTE - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307030500','TAPETE, FORRACAO DE PISO, CAPACHO - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' The description text is inserted exactly as written in the literal. Changing a letter
		' here changes the stored description for this code.
		glbSQL = glbSQL & " values ('307030600','LUMINARIA, GLOBO, IAMPADA - MOBILIARIO E ACESSORIOS')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' 307030900 is the NIC entry for the 307030 group. It follows 307030600 with no 700 or 800
		' code in between.
		glbSQL = glbSQL & " values ('307030900','MOBILIARIO E ACESSORIOS, NIC')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		' This begins the 307040 group of packaging and containers, with codes stepping by 200:
		' 100, 300, 500 and 700. Each description ends with the same suffix, EMBALAGEM,
		' RECIPIENTE, VAZIO OU CHEIO.
		glbSQL = glbSQL & " values ('307040100','CAIXA, ENGRADADO, CAIXOTE - EMBALAGEM, RECIPIENTE, VAZIO OU CHEIO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307040300','FRASCO, GARRAFA - EMBALAGEM, RECIPIENTE, VAZIO OU CHEIO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307040500','BARRIL, BARRICA, BARRILETE, TAMBOR - EMBALAGEM, RECIPIENTE, VAZIO OU CHEIO')"
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6() : Exit Sub

		glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
		glbSQL = glbSQL & " values ('307040700','TANQUE, CILINDRO (TRANSPORTAVEIS E NAO SOB PRESSAO) - EMBALAGEM, RECIPIENTE, VAZIO OU CHEIO')"
		' In this final step the failure branch has no Exit Sub, since End Sub follows directly.
		' Whether the insert succeeds or fails, control leaves the routine after this line.
		If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC,
							CType(4, TipoRecordset), glbPlataforma) Then Call subTrataErro() : Call supRollback() : Call VB6Methods.ApplicationExit6()

	End Sub

End Module
