' Reads and maintains the rows of META_DESENVOLVIMENTO_SUSTENTAVEL, where each row carries an ID,
' an objective number, a numeric code and a Portuguese description. Every method builds SQL text
' by concatenation or String.Format and hands it, together with the caller's DAODatabase, to the
' supEnumeraSQL, supExisteSQL and supExecutaSQL routines imported from SULibrary.modSUSQL.
' InicializarTabela seeds codes 101 to 269 plus 999, inserting each only when its objective and
' code pair is missing. AtualizarTabela then reshapes that seeded set by deleting, renumbering,
' adding and retexting codes, and returns at once when the objective change it makes to code 173
' is already in place. Both stop at the first failed statement.
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary
Imports System

''' <summary>
''' Holds no fields, so an instance carries no state between calls and the methods may be called in
''' any order relative to one another; every method that touches the database receives the
''' DAODatabase to use as a parameter instead of keeping a connection. Callers reach the members
''' through IMetaDesenvolvimentoSustentavelDAO, which each method names in its Implements clause, so
''' any signature change here has to be matched in that interface.
''' </summary>
Public Class MetaDesenvolvimentoSustentavelDAO
	Implements IMetaDesenvolvimentoSustentavelDAO

#Region "Dispose"

	''' <summary>
	''' With no fields and no finalizer declared in the class there is nothing to release, so the
	''' only effect is telling the garbage collector not to run a finalizer for this instance. No
	''' method checks for a disposed state, so the object keeps working after this call and calling
	''' it twice changes nothing.
	''' </summary>
	Public Overloads Sub Dispose() Implements IMetaDesenvolvimentoSustentavelDAO.Dispose
		GC.SuppressFinalize(Me)
	End Sub

#End Region

#Region "Obter"

	''' <summary>
	''' Returns the row whose ID equals parID, mapped onto MetaDesenvolvimentoSustentavel by
	''' supEnumeraSQL, or Nothing when no row has that ID. Because parID is an Integer, it goes into
	''' the SQL as plain digits: for parID = 42 the text reads SELECT * FROM
	''' META_DESENVOLVIMENTO_SUSTENTAVEL WHERE ID = 42 ORDER BY ID.
	''' </summary>
	Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As MetaDesenvolvimentoSustentavel Implements IMetaDesenvolvimentoSustentavelDAO.Obter

		Dim sql As String

		sql = "SELECT * " &
			"  FROM META_DESENVOLVIMENTO_SUSTENTAVEL"
		sql &= "  WHERE ID = " & parID
		' With the filter on a single ID value the ordering cannot change which row comes first;
		' it only mirrors the shape of the other queries in this class.
		sql &= " ORDER BY ID"

		' FirstOrDefault takes the first mapped row and yields Nothing for an empty result, so an
		' unknown ID does not raise an error at this step and callers must test the result for
		' Nothing before using it.
		Return supEnumeraSQL(Of MetaDesenvolvimentoSustentavel)(sql, 512, parDataBasePPA).FirstOrDefault()

	End Function

#End Region

#Region "ObterIDPorCodigo"

	''' <summary>
	''' Looks the row up by CODIGO and returns the whole mapped row, from which a caller can read
	''' the ID, or Nothing when no row carries that code. The code is an Integer and is concatenated
	''' as digits, exactly as the ID is in Obter.
	''' </summary>
	Function ObterIDPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As MetaDesenvolvimentoSustentavel Implements IMetaDesenvolvimentoSustentavelDAO.ObterIDPorCodigo

		Dim sql As String

		sql = "SELECT * " &
			"  FROM META_DESENVOLVIMENTO_SUSTENTAVEL"
		sql &= "  WHERE CODIGO = " & parCodigo
		' CODIGO is not filtered for uniqueness here; if two rows share a code, ORDER BY ID makes
		' FirstOrDefault return the one with the lowest ID, so the choice does not depend on
		' whatever row order the database happens to produce.
		sql &= " ORDER BY ID"

		' The 512 argument is the same value every query and most statements in this class pass to
		' the SULibrary routines, so a change to how these calls are made should keep them
		' consistent.
		Return supEnumeraSQL(Of MetaDesenvolvimentoSustentavel)(sql, 512, parDataBasePPA).FirstOrDefault()

	End Function

#End Region

#Region "ObterTodos"

	''' <summary>
	''' Returns every row of the table as a list ordered by ID; an empty table gives an empty list
	''' rather than an error at this level.
	''' </summary>
	Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of MetaDesenvolvimentoSustentavel) Implements IMetaDesenvolvimentoSustentavelDAO.ObterTodos

		Dim sql As String

		sql = "SELECT * " &
			"  FROM META_DESENVOLVIMENTO_SUSTENTAVEL"
		' Ordering by ID follows insertion order of the generated IDs, not the codes, so after
		' AtualizarTabela renumbers codes the list no longer runs in ascending code order.
		sql &= " ORDER BY ID"

		' ToList reads the whole sequence from supEnumeraSQL to the end inside this call, so all
		' rows are fetched before the method returns and the caller gets a collection it can count
		' and iterate more than once.
		Return supEnumeraSQL(Of MetaDesenvolvimentoSustentavel)(sql, 512, parDataBasePPA).ToList()

	End Function

#End Region

#Region "ObterSqlConsultaMetaDesenvolvimentoSustentavel"

	''' <summary>
	''' Builds, but does not run, a query over ID, CODIGO and DESCRICAO and returns it as text for
	''' the caller to execute. For parSql = "CODIGO BETWEEN 101 AND 107" the result is SELECT ID,
	''' CODIGO, DESCRICAO FROM META_DESENVOLVIMENTO_SUSTENTAVEL WHERE 1 = 1 AND CODIGO BETWEEN 101
	''' AND 107 ORDER BY CODIGO, give or take spacing.
	''' </summary>
	Public Function ObterSqlConsultaMetaDesenvolvimentoSustentavel(parSql As String) As String Implements IMetaDesenvolvimentoSustentavelDAO.ObterSqlConsultaMetaDesenvolvimentoSustentavel

		' Only three columns are listed, so the objective number is absent from the result,
		' although parSql may still filter on ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL because a
		' WHERE clause can use any column of the table.
		Dim sqlRetorno As String = " SELECT ID, CODIGO, DESCRICAO"

		sqlRetorno &= "  FROM META_DESENVOLVIMENTO_SUSTENTAVEL "
		' WHERE 1 = 1 is always true, which lets the optional filter be joined with a plain AND
		' and keeps the statement valid whether or not a filter follows.
		sqlRetorno &= " WHERE 1 = 1"

		' VB string equality treats Nothing as equal to the empty string, so both Nothing and ""
		' leave the query without an extra condition.
		If (Not parSql = "") Then
			' The fragment is appended exactly as given after AND, so it must already be a
			' complete SQL condition over this table's columns; because the preceding 1 = 1 is
			' always true, a fragment containing OR keeps its own meaning without added
			' parentheses.
			sqlRetorno &= " AND " & parSql
		End If

		' Results are ordered by CODIGO, unlike the ID ordering of the other queries, so a list
		' built from this text follows the codes as they stand after any renumbering by
		' AtualizarTabela.
		sqlRetorno &= " ORDER BY CODIGO"

		Return sqlRetorno

	End Function

#End Region

#Region "ExisteMetaPorObjetivo"

	''' <summary>
	''' True only when a row exists whose ID is parIDMeta and whose objective is paridObjetivo; a
	''' row with that ID under another objective gives False, as does an unknown ID. The objective
	''' comes first in the parameter list and the target ID second, the reverse of the order in the
	''' WHERE clause, so callers must pass them in that order.
	''' </summary>
	Function ExisteMetaPorObjetivo(paridObjetivo As Integer, parIDMeta As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelDAO.ExisteMetaPorObjetivo

		Dim sql As String

		' SELECT TOP 1 1 returns at most one constant row and no column data, so the answer rests
		' solely on whether any row matched; the ORDER BY ID that follows does not change that
		' answer.
		sql = "SELECT TOP 1 1 " &
			"  FROM META_DESENVOLVIMENTO_SUSTENTAVEL"
		sql &= "  WHERE ID = " & parIDMeta
		sql &= "    AND ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL = " & paridObjetivo
		sql &= " ORDER BY ID"

		Return supExisteSQL(sql, 512, parDataBasePPA)

	End Function

#End Region

#Region "InicializarTabela"

	''' <summary>
	''' Seeds the table with one row per code from 101 to 269, each under its objective from 1 to
	''' 17, plus code 999 under objective 18, whose text says it is not tied to any target. Each row
	''' is inserted only when no row with the same objective and code exists, so a repeat run on an
	''' unchanged table inserts nothing and a run that stopped partway picks up at the first missing
	''' code. The first failed insert ends the method with False; rows already inserted stay, since
	''' nothing here removes them.
	''' </summary>
	Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelDAO.InicializarTabela

		Dim sql As String
		Dim sqlBase As String

		' {0} takes the objective number and {1} the code, both Integers formatted as digits; for
		' the first block String.Format gives ... WHERE ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL =
		' 1 AND CODIGO = 101. Matching on both columns means a row with the right code under a
		' different objective does not count as present and does not stop the insert.
		sqlBase = "SELECT 1 FROM META_DESENVOLVIMENTO_SUSTENTAVEL WHERE ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL = {0} AND CODIGO = {1}"

		' The existence check leaves out supExisteSQL's second argument, which VB accepts only
		' because that parameter is declared Optional, while each insert below passes 512
		' explicitly.
		If Not supExisteSQL(String.Format(sqlBase, 1, 101), , parDataBasePPA) Then
			' The INSERT has no column list, so its three values fill the table's writable columns
			' by position as objective, code and description; ID is not among them, so the table
			' has to fill it itself. Any change to the column order or to the number of writable
			' columns breaks every insert in this method. The comma in the quoted text is inside
			' single quotes and stays part of the description instead of separating values.
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,101,'Até 2030, erradicar a pobreza extrema para todas as pessoas em todos os lugares, atualmente medida como pessoas vivendo com menos de US$ 1,25 por dia')"
			' A failed insert returns False at once and later blocks are not attempted; because
			' every block first checks for its own pair, calling the method again continues from
			' this code.
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Codes in objective 1 run 101 to 107, and each later block continues the same sequence
		' without gaps up to 269 before the jump to 999; AtualizarTabela addresses rows by these
		' exact codes when it deletes, renumbers and retexts them.
		If Not supExisteSQL(String.Format(sqlBase, 1, 102), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,102,'Até 2030, reduzir pelo menos à metade a proporção de homens, mulheres e crianças, de todas as idades, que vivem na pobreza, em todas as suas dimensões, de acordo com as definições nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 1, 103), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,103,'Implementar, em nível nacional, medidas e sistemas de proteção social apropriados, para todos, incluindo pisos, e até 2030 atingir a cobertura substancial dos pobres e vulneráveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 1, 104), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,104,'Até 2030, garantir que todos os homens e mulheres, particularmente os pobres e vulneráveis, tenham direitos iguais aos recursos econômicos, bem como acesso a serviços básicos, propriedade e controle sobre a terra e outras formas de propriedade, herança, recursos naturais, novas tecnologias apropriadas e serviços financeiros, incluindo microfinanças')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 1, 105), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,105,'Até 2030, construir a resiliência dos pobres e daqueles em situação de vulnerabilidade, e reduzir a exposição e vulnerabilidade destes a eventos extremos relacionados com o clima e outros choques e desastres econômicos, sociais e ambientais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 1, 106), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,106,'Garantir uma mobilização significativa de recursos a partir de uma variedade de fontes, inclusive por meio do reforço da cooperação para o desenvolvimento, de forma a proporcionar meios adequados e previsíveis para que os países em desenvolvimento, em particular os países de menor desenvolvimento relativo, implementem programas e políticas para acabar com a pobreza em todas as suas dimensões')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 1, 107), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1,107,'Criar marcos políticos sólidos, em níveis nacional, regional e internacional, com base em estratégias de desenvolvimento a favor dos pobres e sensíveis a gênero, para apoiar investimentos acelerados nas ações de erradicação da pobreza')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Objective 2 starts at code 108 and keeps codes 108 to 115. None of these codes is moved
		' by AtualizarTabela, so its update of code 113's text reaches the row seeded in this
		' group.
		If Not supExisteSQL(String.Format(sqlBase, 2, 108), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,108,'Até 2030, acabar com a fome e garantir o acesso de todas as pessoas, em particular os pobres e pessoas em situações vulneráveis, incluindo crianças, a alimentos seguros, nutritivos e suficientes durante todo o ano')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 109), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,109,'Até 2030, acabar com todas as formas de desnutrição, inclusive pelo alcance até 2025 das metas acordadas internacionalmente sobre desnutrição crônica e desnutrição em crianças menores de cinco anos de idade, e atender às necessidades nutricionais de meninas adolescentes, mulheres grávidas e lactantes e pessoas idosas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 110), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,110,'Até 2030, dobrar a produtividade agrícola e a renda dos pequenos produtores de alimentos, particularmente das mulheres, povos indígenas, agricultores familiares, pastores e pescadores, inclusive por meio de acesso seguro e igual à terra, outros recursos produtivos e insumos, conhecimento, serviços financeiros, mercados e oportunidades de agregação de valor e de emprego não-agrícola')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 111), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,111,'Até 2030, garantir sistemas sustentáveis de produção de alimentos e implementar práticas agrícolas resilientes, que aumentem a produtividade e a produção, que ajudem a manter os ecossistemas, que fortaleçam a capacidade de adaptação às mudança do clima, às condições meteorológicas extremas, secas, inundações e outros desastres, e que melhorem progressivamente a qualidade da terra e do solo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 112), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,112,'Até 2020, manter a diversidade genética de sementes, plantas cultivadas, animais de criação e domesticados e suas respectivas espécies selvagens, inclusive por meio de bancos de sementes e plantas diversificados e adequadamente geridos em nível nacional, regional e internacional, e garantir o acesso e a repartição justa e equitativa dos benefícios decorrentes da utilização dos recursos genéticos e conhecimentos tradicionais associados, conforme acordado internacionalmente')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Code 113 is seeded with a short text; AtualizarTabela later overwrites DESCRICAO WHERE
		' CODIGO = 113 with a longer one, and because no renumbering step moves 113, the overwrite
		' lands on this same row.
		If Not supExisteSQL(String.Format(sqlBase, 2, 113), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,113,'Aumentar o investimento, inclusive por meio do reforço da cooperação')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 114), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,114,'Corrigir e prevenir as restrições ao comércio e distorções nos mercados agrícolas mundiais, inclusive por meio da eliminação paralela de todas as formas de subsídios à exportação e todas as medidas de exportação com efeito equivalente, de acordo com o mandato da Rodada de Desenvolvimento de Doha')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 2, 115), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2,115,'Adotar medidas para garantir o funcionamento adequado dos mercados de commodities de alimentos e seus derivados, e facilitar o acesso oportuno à informação de mercado, inclusive sobre as reservas de alimentos, a fim de ajudar a limitar a volatilidade extrema dos preços dos alimentos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Objective 3 covers codes 116 to 128; AtualizarTabela neither renumbers, deletes nor
		' retexts any of them, so these rows keep the codes and texts set here.
		If Not supExisteSQL(String.Format(sqlBase, 3, 116), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,116,'Até 2030, reduzir a taxa de mortalidade materna global para menos de 70 mortes por 100.000 nascidos vivos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 117), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,117,'Até 2030, acabar com as mortes evitáveis de recém-nascidos e crianças menores de 5 anos, com todos os países objetivando reduzir a mortalidade neonatal para pelo menos até 12 por 1.000 nascidos vivos e a mortalidade de crianças menores de 5 anos para pelo menos até 25 por 1.000 nascidos vivos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 118), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,118,'Até 2030, acabar com as epidemias de AIDS, tuberculose, malária e doenças tropicais negligenciadas, e combater a hepatite, doenças transmitidas pela água, e outras doenças transmissíveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 119), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,119,'Até 2030, reduzir em um terço a mortalidade prematura por doenças não transmissíveis (DNTs) por meio de prevenção e tratamento, e promover a saúde mental e o bem-estar')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 120), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,120,'Reforçar a prevenção e o tratamento do abuso de substâncias, incluindo o abuso de drogas entorpecentes e uso nocivo do álcool')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 121), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,121,'Até 2020, reduzir pela metade as mortes e os ferimentos globais por acidentes em estradas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 122), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,122,'Até 2030, assegurar o acesso universal aos serviços de saúde sexual e reprodutiva, incluindo o planejamento familiar, informação e educação, bem como a integração da saúde reprodutiva em estratégias e programas nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 123), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,123,'Atingir a cobertura universal de saúde, incluindo a proteção do risco financeiro, o acesso a serviços de saúde essenciais de qualidade e o acesso a medicamentos e vacinas essenciais seguros, eficazes, de qualidade e a preços acessíveis para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 124), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,124,'Até 2030, reduzir substancialmente o número de mortes e doenças por produtos químicos perigosos e por contaminação e poluição do ar, da água e do solo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 125), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,125,'Fortalecer a implementação da Convenção-Quadro para o Controle do Tabaco da Organização Mundial de Saúde em todos os países, conforme apropriado')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 126), , parDataBasePPA) Then
			' Only the literal text of the inserts is never passed through String.Format, so
			' parentheses, braces, commas and percent signs in a description need no escaping; a
			' single quote inside a description would have to be doubled for the SQL to stay
			' valid.
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,126,'Apoiar a pesquisa e o desenvolvimento de vacinas e medicamentos para as doenças transmissíveis e não transmissíveis, que afetam principalmente os países em desenvolvimento, proporcionar o acesso a medicamentos e vacinas essenciais a preços acessíveis, de acordo com a Declaração de Doha sobre o Acordo TRIPS e Saúde Pública, que afirma o direito dos países em desenvolvimento de utilizarem plenamente as disposições do Acordo sobre os Aspectos dos Direitos de Propriedade Intelectual Relacionados ao Comércio (TRIPS, na sigla em inglês) sobre flexibilidades para proteger a saúde pública e, em particular, proporcionar o acesso a medicamentos para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 127), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,127,'Aumentar substancialmente o financiamento da saúde e o recrutamento, desenvolvimento, treinamento e retenção do pessoal de saúde nos países em desenvolvimento, especialmente nos países de menor desenvolvimento relativo e nos pequenos Estados insulares em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		If Not supExisteSQL(String.Format(sqlBase, 3, 128), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3,128,'Reforçar a capacidade de todos os países, particularmente os países em desenvolvimento, para o alerta precoce, redução de riscos e gerenciamento de riscos nacionais e globais à saúde')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Objective 4 starts at code 129, whose text AtualizarTabela extends. Codes 134 to 138 in
		' this block are the first ones that method rotates, 134 to 136, 135 to 137, 136 to 138,
		' 137 to 134 and 138 to 135, so after an update the codes here no longer follow the seeded
		' order.
		If Not supExisteSQL(String.Format(sqlBase, 4, 129), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,129,'Até 2030, garantir que todas as meninas e meninos completem o ensino primário')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 130), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,130,'Até 2030, garantir que todos os meninos e meninas tenham acesso a um desenvolvimento de qualidade na primeira infância, cuidados e educação pré-escolar, de modo que estejam prontos para o ensino primário')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 131), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,131,'Até 2030, assegurar a igualdade de acesso para todos os homens e mulheres à educação técnica, profissional e superior de qualidade, a preços acessíveis, incluindo universidade')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 132), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,132,'Até 2030, aumentar substancialmente o número de jovens e adultos que tenham habilidades relevantes, inclusive competências técnicas e profissionais, para emprego, trabalho decente e empreendedorismo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 133), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,133,'Até 2030, eliminar as disparidades de gênero na educação e garantir a igualdade de acesso a todos os níveis de educação e formação profissional para os mais vulneráveis, incluindo as pessoas com deficiência, povos indígenas e as crianças em situação de vulnerabilidade')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 134), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,134,'Construir e melhorar instalações físicas para educação, apropriadas para crianças e sensíveis às deficiências e ao gênero e que proporcionem ambientes de aprendizagem seguros, não violentos, inclusivos e eficazes para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 135), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,135,'Até 2020 substancialmente ampliar globalmente o número de bolsas de estudo disponíveis para os países em desenvolvimento, em particular, os países de menor desenvolvimento relativo, pequenos Estados insulares em desenvolvimento e os países africanos, para o ensino superior, incluindo programas de formação profissional, de tecnologia da informação e da comunicação, programas técnicos, de engenharia e científicos em países desenvolvidos e outros países em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 136), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,136,'Até 2030, substancialmente aumentar o contingente de professores qualificados, inclusive por meio da cooperação internacional para a formação de professores, nos países em desenvolvimento, especialmente os países de menor desenvolvimento relativo e pequenos Estados insulares em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 137), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,137,'Até 2030, garantir que todos os jovens e uma substancial proporção dos adultos, homens e mulheres, estejam alfabetizados e tenham adquirido o conhecimento básico de matemática')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 4, 138), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4,138,'Até 2030, garantir que todos os alunos adquiram conhecimentos e habilidades necessárias para promover o desenvolvimento sustentável, inclusive, entre outros, por meio da educação para o desenvolvimento sustentável e estilos de vida sustentáveis, direitos humanos, igualdade de gênero, promoção de uma cultura de paz e não-violência, cidadania global, e valorização da diversidade cultural e da contribuição da cultura para o desenvolvimento sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 5 holds codes 139 to 147, which AtualizarTabela leaves exactly as seeded.
		If Not supExisteSQL(String.Format(sqlBase, 5, 139), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,139,'Acabar com todas as formas de discriminação contra todas as mulheres e meninas em toda parte')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 140), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,140,'Eliminar todas as formas de violência contra todas as mulheres e meninas nas esferas públicas e privadas, incluindo o tráfico e exploração sexual e de outros tipos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 141), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,141,'Eliminar todas as práticas nocivas, como os casamentos prematuros, forçados e de crianças e mutilações genitais femininas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 142), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,142,'Reconhecer e valorizar o trabalho de assistência e doméstico não remunerado, por meio da disponibilização de serviços públicos, infraestrutura e políticas de proteção social, bem como a promoção da responsabilidade compartilhada dentro do lar e da família, conforme os contextos nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 143), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,143,'Garantir a participação plena e efetiva das mulheres e a igualdade de oportunidades para a liderança em todos os níveis de tomada de decisão na vida política, econômica e pública')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 144), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,144,'Assegurar o acesso universal à saúde sexual e reprodutiva e os direitos reprodutivos, como acordado em conformidade com o Programa de Ação da Conferência Internacional sobre População e Desenvolvimento e com a Plataforma de Ação de Pequim e os documentos resultantes de suas conferências de revisão')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 145), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,145,'Empreender reformas para dar às mulheres direitos iguais aos recursos econômicos, bem como o acesso a propriedade e controle sobre a terra e outras formas de propriedade, serviços financeiros, herança e os recursos naturais, de acordo com as leis nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 146), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,146,'Aumentar o uso de tecnologias de base, em particular as tecnologias de informação e comunicação, para promover o empoderamento das mulheres')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 5, 147), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5,147,'Adotar e fortalecer políticas sólidas e legislação aplicável para a promoção da igualdade de gênero e o empoderamento de todas as mulheres e meninas, em todos os níveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 6 holds codes 148 to 154. AtualizarTabela moves 150 to 151, 151 to 152, 152 to
		' 154, 153 to 155 and 154 to 153, then inserts a new objective 6 row with code 150, so
		' after an update code 150 holds a different text from the one seeded here while staying
		' under objective 6.
		If Not supExisteSQL(String.Format(sqlBase, 6, 148), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,148,'Até 2030, alcançar o acesso universal e equitativo à água potável, segura e acessível para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 149), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,149,'Até 2030, alcançar o acesso a saneamento e higiene adequados e equitativos para todos, e acabar com a defecação a céu aberto, com especial atenção para as necessidades das mulheres e meninas e daqueles em situação de vulnerabilidade')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 150), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,150,'Até 2030, aumentar substancialmente a eficiência do uso da água em todos os setores e assegurar retiradas sustentáveis e o abastecimento de água doce para enfrentar a escassez de água, e reduzir substancialmente o número de pessoas que sofrem com a escassez de água')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 151), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,151,'Até 2030, implementar a gestão integrada dos recursos hídricos em todos os níveis, inclusive via cooperação transfronteiriça, conforme apropriado')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 152), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,152,'Até 2030, ampliar a cooperação internacional e o apoio ao desenvolvimento de capacidades para os países em desenvolvimento em atividades e programas relacionados a água e ao saneamento, incluindo a coleta de água, a dessalinização, a eficiência no uso da água, o tratamento de efluentes, a reciclagem e as tecnologias de reuso')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 153), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,153,'Apoiar e fortalecer a participação das comunidades locais, para melhorar a gestão da água e do saneamento.')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 6, 154), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,154,'Até 2020, proteger e restaurar ecossistemas relacionados com a água, incluindo montanhas, florestas, zonas úmidas, rios, aquíferos e lagos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 7 holds codes 155 to 159; AtualizarTabela shifts each of them up by one, to
		' 156 through 160, after moving objective 6's code 153 into 155, so code 155 ends up under
		' objective 6.
		If Not supExisteSQL(String.Format(sqlBase, 7, 155), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7,155,'Até 2030, assegurar o acesso universal, confiável, moderno e a preços acessíveis a serviços de energia')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 7, 156), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7,156,'Até 2030, aumentar substancialmente a participação de energias renováveis na matriz energética global')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 7, 157), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7,157,'Até 2030, dobrar a taxa global de melhoria da eficiência energética')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 7, 158), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7,158,'Até 2030, reforçar a cooperação internacional para facilitar o acesso a pesquisa e tecnologias de energia limpa, incluindo energias renováveis, eficiência energética e tecnologias de combustíveis fósseis avançadas e mais limpas, e promover o investimento em infraestrutura de energia e em tecnologias de energia limpa')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 7, 159), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7,159,'Até 2030, expandir a infraestrutura e modernizar a tecnologia para o fornecimento de serviços de energia modernos e sustentáveis para todos nos países em desenvolvimento, particularmente nos países de menor desenvolvimento relativo, nos pequenos Estados insulares em desenvolvimento e nos países em desenvolvimento sem litoral, de acordo com seus respectivos programas de apoio')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 8 holds codes 160 to 173. Its code 168 carries a text that is the opening
		' words of code 170's, and AtualizarTabela deletes 168 along with its links, then fills
		' the freed code by moving 169 into it.
		If Not supExisteSQL(String.Format(sqlBase, 8, 160), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,160,'Sustentar o crescimento econômico per capita, de acordo com as circunstâncias nacionais e, em particular, pelo menos um crescimento anual de 7% do produto interno bruto nos países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 161), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,161,'Atingir níveis mais elevados de produtividade das economias, por meio da diversificação, modernização tecnológica e inovação, inclusive por meio de um foco em setores de alto valor agregado e intensivos em mão-de-obra')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 162), , parDataBasePPA) Then
			' A doubled quote inside a VB string literal stands for one double quote character, so
			' the SQL value carries plain double quotes around the title; single quotes are what
			' delimit the value in SQL, so double quotes need no SQL escaping.
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,162,'Melhorar progressivamente, até 2030, a eficiência dos recursos globais no consumo e na produção, e empenhar-se para dissociar o crescimento econômico da degradação ambiental, de acordo com o ""Plano Decenal de Programas Sobre Produção e Consumo Sustentáveis"", com os países desenvolvidos assumindo a liderança')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 163), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,163,'Até 2030, alcançar o emprego pleno e produtivo e trabalho decente todas as mulheres e homens, inclusive para os jovens e as pessoas com deficiência, e remuneração igual para trabalho de igual valor')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 164), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,164,'Até 2020, reduzir substancialmente a proporção de jovens sem emprego, educação ou formação')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 165), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,165,'Tomar medidas imediatas e eficazes para erradicar o trabalho forçado, acabar com a escravidão moderna e o tráfico de pessoas e assegurar a proibição e eliminação das piores formas de trabalho infantil, incluindo recrutamento e utilização de crianças-soldado, e até 2025 acabar com o trabalho infantil em todas as suas formas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 166), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,166,'Aumentar o apoio da Iniciativa de Ajuda para o Comércio (Aid for Trade) para os países em desenvolvimento, particularmente os países de menor desenvolvimento relativo, inclusive por meio do Quadro Integrado Reforçado para a Assistência Técnica Relacionada com o Comércio para os países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 167), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,167,'Fortalecer a capacidade das instituições financeiras nacionais para incentivar a expansão do acesso aos serviços bancários, financeiros, e de seguros para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 168), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,168,'Promover políticas orientadas para o desenvolvimento, que apoiem as atividades')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 169), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,169,'Proteger os direitos trabalhistas e promover ambientes de trabalho seguros e protegidos para todos os trabalhadores, incluindo os trabalhadores migrantes, em particular as mulheres migrantes, e pessoas em empregos precários')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 170), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,170,'Promover políticas orientadas para o desenvolvimento, que apoiem as atividades produtivas, geração de emprego decente, empreendedorismo, criatividade e inovação, e incentivar a formalização e o crescimento das micro, pequenas e médias empresas, inclusive por meio do acesso a serviços financeiros')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 171), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,171,'Até 2030, conceber e implementar políticas para promover o turismo sustentável, que gera empregos, promove a cultura e os produtos locais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 8, 172), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,172,'Até 2020, desenvolver e operacionalizar uma estratégia global para o emprego dos jovens e implementar o Pacto Mundial para o Emprego da Organização Internacional do Trabalho')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Code 173 is seeded under objective 8; AtualizarTabela later sets its objective to 9, and
		' the pair objective 9 with code 173 is what that method checks first to decide whether it
		' has already done its work.
		If Not supExisteSQL(String.Format(sqlBase, 8, 173), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8,173,'Desenvolver infraestrutura de qualidade, confiável, sustentável e resiliente, incluindo infraestrutura regional e transfronteiriça, para apoiar o desenvolvimento econômico e o bem-estar humano, com foco no acesso equitativo e a preços acessíveis para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 9 holds codes 174 to 180. AtualizarTabela moves 175 through 179 up by one and
		' 180 down to 175, so the row seeded as 179, whose text ends with the year 2022, becomes
		' 180 and then has its text rewritten to end with 2020.
		If Not supExisteSQL(String.Format(sqlBase, 9, 174), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,174,'Promover a industrialização inclusiva e sustentável e, até 2030, aumentar significativamente a participação da indústria no emprego e no produto interno bruto, de acordo com as circunstâncias nacionais, e dobrar sua participação nos países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 175), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,175,'Até 2030, modernizar a infraestrutura e reabilitar as indústrias para torná-las sustentáveis, com eficiência aumentada no uso de recursos e maior adoção de tecnologias e processos industriais limpos e ambientalmente adequados; com todos os países atuando de acordo com suas respectivas capacidades')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 176), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,176,'Fortalecer a pesquisa científica, melhorar as capacidades tecnológicas de setores industriais em todos os países, particularmente nos países em desenvolvimento, inclusive, até 2030, incentivando a inovação e aumentando substancialmente o número de trabalhadores de pesquisa e desenvolvimento por milhão de pessoas e os gastos público e privado em pesquisa e desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 177), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,177,'Facilitar o desenvolvimento de infraestrutura sustentável e robusta em países em desenvolvimento, por meio de maior apoio financeiro, tecnológico e técnico aos países africanos, aos países de menor desenvolvimento relativo, aos países em desenvolvimento sem litoral e aos pequenos Estados insulares em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 178), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,178,'Apoiar o desenvolvimento tecnológico, a pesquisa e a inovação nacionais nos países em desenvolvimento, inclusive garantindo um ambiente político propício para, entre outras coisas, diversificação industrial e agregação de valor às commodities')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 179), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,179,'Aumentar significativamente o acesso às tecnologias de informação e comunicação e se empenhar para procurar ao máximo oferecer acesso universal e a preços acessíveis à internet nos países menos desenvolvidos, até 2022')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 9, 180), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9,180,'Aumentar o acesso das pequenas indústrias e outras empresas, particularmente em países em desenvolvimento, aos serviços financeiros, incluindo crédito acessível e sua integração em cadeias de valor e mercados')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 10 holds codes 181 to 189. AtualizarTabela moves 183 to 184, 184 to 186, 185
		' to 189, 186 to 190, 187 to 183, 188 to 185 and 189 to 188, leaving code 187 unused until
		' it inserts a new objective 10 row with that code.
		If Not supExisteSQL(String.Format(sqlBase, 10, 181), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,181,'Até 2030, progressivamente alcançar e sustentar o crescimento da renda dos 40% da população mais pobre a uma taxa maior que a média nacional')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 182), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,182,'Até 2030, empoderar e promover a inclusão social, econômica e política de todos, independentemente da idade, sexo, deficiência, raça, etnia, origem, religião, condição econômica ou outra')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 183), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,183,'Adotar políticas, especialmente fiscal, salarial e políticas de proteção social, e alcançar progressivamente uma maior igualdade')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 184), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,184,'Assegurar uma representação e voz mais forte dos países em desenvolvimento em tomadas de decisão nas instituições econômicas e financeiras internacionais globais, a fim de garantir instituições mais eficazes, críveis, responsáveis e legítimas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 185), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,185,'Incentivar a assistência oficial ao desenvolvimento e fluxos financeiros, incluindo o investimento externo direto, para os Estados onde a necessidade é maior, em particular os países de menor desenvolvimento relativo, os países africanos, os pequenos Estados insulares em desenvolvimento e os países em desenvolvimento sem litoral, de acordo com seus planos e programas nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 186), , parDataBasePPA) Then
			' As with code 162, the doubled quotes become literal double quotes inside the stored
			' text, and the percent signs are ordinary characters because this string is never
			' formatted.
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,186,'Até 2030, reduzir para menos de 3% os custos de transação de remessas dos migrantes e eliminar ""corredores de remessas"" com custos superiores a 5%')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 187), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,187,'Garantir a igualdade de oportunidades e reduzir as desigualdades de resultado, inclusive por meio da eliminação de leis, políticas e práticas discriminatórias e promover legislação, políticas e ações adequadas a este respeito')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 188), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,188,'Melhorar a regulamentação e monitoramento dos mercados e instituições financeiras globais, e fortalecer a implementação de tais regulamentações')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 10, 189), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,189,'Implementar o princípio do tratamento especial e diferenciado para países em desenvolvimento, em particular os países de menor desenvolvimento relativo, em conformidade com os acordos da Organização Mundial do Comércio')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 11 holds codes 190 to 199. AtualizarTabela moves 190 to 191, 191 to 192, 192
		' to 196, 193 to 199, 194 to 193, 195 to 194 and 196 to 195, sends 199 on to 200, and
		' leaves 197 and 198 alone; code 190 is then taken by the row from 186.
		If Not supExisteSQL(String.Format(sqlBase, 11, 190), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,190,'Até 2030, garantir o acesso de todos a habitação segura, adequada e a preço acessível, e aos serviços básicos e urbanizar as favelas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 191), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,191,'Até 2030, proporcionar o acesso a sistemas de transporte seguros, acessíveis, sustentáveis e a preço acessível para todos, melhorando a segurança rodoviária por meio da expansão dos transportes públicos, com especial atenção para as necessidades das pessoas em situação de vulnerabilidade, mulheres, crianças, pessoas com deficiência e idosos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 192), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,192,'Até 2030, reduzir o impacto ambiental negativo per capita das cidades, inclusive prestando especial atenção à qualidade do ar, gestão de resíduos municipais e outros')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 193), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,193,'Até 2020, aumentar substancialmente o número de cidades e assentamentos humanos adotando e implementando políticas e planos integrados para a inclusão, a eficiência dos recursos, mitigação e adaptação à mudança do clima, a resiliência a desastres; e desenvolver e implementar, de acordo com o Marco de Sendai para a Redução do Risco de Desastres 2015-2030, o gerenciamento holístico do risco de desastres em todos os níveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 194), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,194,'Até 2030, aumentar a urbanização inclusiva e sustentável, e a capacidade para o planejamento e a gestão participativa, integrada e sustentável dos assentamentos humanos, em todos os países')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 195), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,195,'Fortalecer esforços para proteger e salvaguardar o patrimônio cultural e natural do mundo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 196), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,196,'Até 2030, reduzir significativamente o número de mortes e o número de pessoas afetadas por catástrofes e diminuir substancialmente as perdas econômicas diretas causadas por elas em relação ao produto interno bruto global, incluindo os desastres relacionados à água, com o foco em proteger os pobres e as pessoas em situação de vulnerabilidade')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 197), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,197,'Até 2030, proporcionar o acesso universal a espaços públicos seguros, inclusivos, acessíveis e verdes, em particular para as mulheres e crianças, pessoas idosas e pessoas com deficiência')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 198), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,198,'Apoiar relações econômicas, sociais e ambientais positivas entre áreas urbanas, periurbanas e rurais, reforçando o planejamento nacional e regional de desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 11, 199), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11,199,'Apoiar os países menos desenvolvidos, inclusive por meio de assistência técnica e financeira, para construções sustentáveis e robustas, utilizando materiais locais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 12 holds codes 200 to 210; AtualizarTabela moves 200 to 201, 201 to 204, 204
		' through 209 each up by one and 210 to 211, while 202 and 203 keep their codes. Code 200
		' is filled by the row moved from 199 of objective 11.
		If Not supExisteSQL(String.Format(sqlBase, 12, 200), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,200,'Implementar o Plano Decenal de Programas Sobre Produção e Consumo Sustentáveis, com todos os países tomando medidas, e os países desenvolvidos assumindo a liderança, tendo em conta o desenvolvimento e as capacidades dos países em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 201), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,201,'Até 2020, alcançar o manejo ambientalmente adequado dos produtos químicos e de todos os resíduos, ao longo de todo o ciclo de vida destes, de acordo com os marcos internacionalmente acordados, e reduzir significativamente a liberação destes para o ar, água e solo, para minimizar seus impactos negativos sobre a saúde humana e o meio ambiente')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 202), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,202,'Até 2030, alcançar gestão sustentável e uso eficiente dos recursos naturais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 203), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,203,'Até 2030, reduzir pela metade o desperdício de alimentos per capita mundial, em nível de varejo e do consumidor, e reduzir as perdas de alimentos ao longo das cadeias de produção e abastecimento, incluindo as perdas pós-colheita')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 204), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,204,'até 2030, reduzir substancialmente a geração de resíduos por meio da prevenção, redução, reciclagem e reuso')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 205), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,205,'Incentivar as empresas, especialmente as empresas grandes e transnacionais, a adotar práticas sustentáveis e a integrar informações de sustentabilidade em seu ciclo de relatórios')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 206), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,206,'Promover práticas de compras públicas sustentáveis, de acordo com as políticas e prioridades nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 207), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,207,'Até 2030, garantir que as pessoas, em todos os lugares, tenham informação relevante e conscientização sobre o desenvolvimento sustentável e estilos de vida em harmonia com a natureza')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 208), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,208,'Apoiar países em desenvolvimento para que fortaleçam suas capacidades científicas e tecnológicas em rumo à padrões mais sustentáveis de produção e consumo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 209), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,209,'Desenvolver e implementar ferramentas para monitorar os impactos do desenvolvimento sustentável para o turismo sustentável que gera empregos, promove a cultura e os produtos locais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 12, 210), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12,210,'Racionalizar subsídios ineficientes aos combustíveis fósseis, que encorajam o consumo exagerado, eliminando as distorções de mercado, de acordo com as circunstâncias nacionais, inclusive por meio da reestruturação fiscal e a eliminação gradual desses subsídios prejudiciais, caso existam, para refletir os seus impactos ambientais, tendo plenamente em conta as necessidades específicas e condições dos países em desenvolvimento e minimizando os possíveis impactos adversos sobre o seu desenvolvimento de maneira que proteja os pobres e as comunidades afetadas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 13 holds codes 211 to 215, each moved up by one by AtualizarTabela so that 215
		' lands on 216; code 211 receives the row moved from 210.
		If Not supExisteSQL(String.Format(sqlBase, 13, 211), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13,211,'Reforçar a resiliência e a capacidade de adaptação a riscos relacionados ao clima e às catástrofes naturais em todos os países')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 13, 212), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13,212,'Integrar medidas da mudança do clima nas políticas, estratégias e planejamentos nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 13, 213), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13,213,'Melhorar a educação, aumentar a conscientização e a capacidade humana e institucional sobre mitigação global do clima, adaptação, redução de impacto, e alerta precoce à mudança do clima')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 13, 214), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13,214,'Implementar o compromisso assumido pelos países desenvolvidos partes da Convenção Quadro das Nações Unidas sobre Mudança do Clima para a meta de mobilizar conjuntamente US$ 100 bilhões por ano até 2020, de todas as fontes, para atender às necessidades dos países em desenvolvimento, no contexto de ações significativas de mitigação e transparência na implementação; e operacionalizar plenamente o Fundo Verde para o Clima, por meio de sua capitalização, o mais cedo possível')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 13, 215), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13,215,'Promover mecanismos para a criação de capacidades para o planejamento relacionado à mudança do clima e à gestão eficaz, nos países menos desenvolvidos, inclusive com foco em mulheres, jovens, comunidades locais e marginalizadas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 14 holds codes 216 to 226. Code 220 repeats the text of 216 word for word;
		' AtualizarTabela deletes it with its links and moves 219 into 220, while 216 and 217
		' shift up to 217 and 218, 218 jumps to 221 and 221 drops to 219. Codes 222 to 226 keep
		' their rows.
		If Not supExisteSQL(String.Format(sqlBase, 14, 216), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,216,'Até 2025, prevenir e reduzir significativamente a poluição marinha de todos os tipos, especialmente a advinda de atividades terrestres, incluindo detritos marinhos e a poluição por nutrientes')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 217), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,217,'Até 2020, gerir de forma sustentável e proteger os ecossistemas marinhos e costeiros para evitar impactos adversos significativos, inclusive por meio do reforço da sua capacidade de resiliência, e tomar medidas para a sua restauração, a fim de assegurar oceanos saudáveis e produtivos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 218), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,218,'Até 2020, conservar pelo menos 10% das zonas costeiras e marinhas, de acordo com a legislação nacional e internacional, e com base na melhor informação científica disponível')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 219), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,219,'Até 2020, efetivamente regular a coleta, e acabar com a sobrepesca, ilegal, não reportada e não regulamentada e as práticas de pesca destrutivas, e implementar planos de gestão com base científica, para restaurar populações de peixes no menor tempo possível, pelo menos a níveis que possam produzir rendimento máximo sustentável, como determinado por suas características biológicas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 220), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,220,'Até 2025, prevenir e reduzir significativamente a poluição marinha de todos os tipos, especialmente a advinda de atividades terrestres, incluindo detritos marinhos e a poluição por nutrientes')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 221), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,221,'Minimizar e enfrentar os impactos da acidificação dos oceanos, inclusive por meio do reforço da cooperação científica em todos os níveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 222), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,222,'Até 2020, proibir certas formas de subsídios à pesca, que contribuem para a sobrecapacidade e a sobrepesca, e eliminar os subsídios que contribuam para a pesca ilegal, não reportada e não regulamentada, e abster-se de introduzir novos subsídios como estes, reconhecendo que o tratamento especial e diferenciado adequado e eficaz para os países em desenvolvimento e os países de menor desenvolvimento relativo deve ser parte integrante da negociação sobre subsídios à pesca da Organização Mundial do Comércio')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 223), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,223,'Até 2030, aumentar os benefícios econômicos para os pequenos Estados insulares em desenvolvimento e os países de menor desenvolvimento relativo, a partir do uso sustentável dos recursos marinhos, inclusive por meio de uma gestão sustentável da pesca, aquicultura e turismo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 224), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,224,'Aumentar o conhecimento científico, desenvolver capacidades de pesquisa e transferir tecnologia marinha, tendo em conta os critérios e orientações sobre a Transferência de Tecnologia Marinha da Comissão Oceanográfica Intergovernamental, a fim de melhorar a saúde dos oceanos e aumentar a contribuição da biodiversidade marinha para o desenvolvimento dos países em desenvolvimento, em particular os pequenos Estados insulares em desenvolvimento e os países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 225), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,225,'Proporcionar o acesso dos pescadores artesanais de pequena escala aos recursos marinhos e mercados')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 14, 226), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14,226,'Assegurar a conservação e o uso sustentável dos oceanos e seus recursos pela implementação do direito internacional, como refletido na Convenção das Nações Unidas sobre o Direito do Mar,, que provê o arcabouço legal para a conservação e utilização sustentável dos oceanos e dos seus recursos, conforme registrado no parágrafo 158 do ""Futuro Que Queremos""')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 15 holds codes 227 to 238. AtualizarTabela leaves 227, 228 and 238 in place
		' and permutes 229 to 237: 229 to 230, 230 to 231, 231 to 236, 232 to 237, 233 to 229, 234
		' to 232, 235 to 233, 236 to 234 and 237 to 235.
		If Not supExisteSQL(String.Format(sqlBase, 15, 227), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,227,'Até 2020, assegurar a conservação, recuperação e uso sustentável de ecossistemas terrestres e de água doce interiores e seus serviços, em especial, florestas, zonas úmidas, montanhas e terras áridas, em conformidade com as obrigações decorrentes dos acordos internacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 228), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,228,'Até 2020, promover a implementação da gestão sustentável de todos os tipos de florestas, deter o desmatamento, restaurar florestas degradadas e aumentar substancialmente o florestamento e o reflorestamento globalmente')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 229), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,229,'Até 2030, assegurar a conservação dos ecossistemas de montanha, incluindo a sua biodiversidade, para melhorar a sua capacidade de proporcionar benefícios, que são essenciais para o desenvolvimento sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 230), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,230,'Tomar medidas urgentes e significativas para reduzir a degradação de habitat naturais, estancar a perda de biodiversidade e, até 2020, proteger e evitar a extinção de espécies ameaçadas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 231), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,231,'Mobilizar e aumentar significativamente, a partir de todas as fontes, os recursos financeiros para a conservação e o uso sustentável da biodiversidade e dos ecossistemas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 232), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,232,'Mobilizar significativamente os recursos de todas as fontes e em todos os níveis, para financiar o manejo florestal sustentável e proporcionar incentivos adequados aos países em desenvolvimento, para promover o manejo florestal sustentável, inclusive para a conservação e o reflorestamento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 233), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,233,'Até 2030, combater a desertificação, e restaurar a terra e o solo degradado, incluindo terrenos afetados pela desertificação, secas e inundações, e lutar para alcançar um mundo neutro em termos de degradação do solo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 234), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,234,'Garantir uma repartição justa e equitativa dos benefícios derivados da utilização dos recursos genéticos, e promover o acesso adequado aos recursos genéticos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 235), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,235,'Tomar medidas urgentes para acabar com a caça ilegal e o tráfico de espécies da flora e fauna protegidas, e abordar tanto a demanda quanto a oferta de produtos ilegais da vida selvagem')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 236), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,236,'Até 2020, implementar medidas para evitar a introdução e reduzir significativamente o impacto de espécies exóticas invasoras em ecossistemas terrestres e aquáticos, e controlar ou erradicar as espécies prioritárias')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 237), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,237,'Até 2020, integrar os valores dos ecossistemas e da biodiversidade ao planejamento nacional e local, nos processos de desenvolvimento, nas estratégias de redução da pobreza, e nos sistemas de contas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 15, 238), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15,238,'Reforçar o apoio global para os esforços de combate à caça ilegal e ao tráfico de espécies protegidas, inclusive por meio do aumento da capacidade das comunidades locais para buscar oportunidades de subsistência sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 16 holds codes 239 to 250; AtualizarTabela keeps 239, 240, 241 and 250 and
		' permutes 242 to 249, sending 242 through 246 to 243, 246, 247, 248 and 249 and bringing
		' 247, 248 and 249 down to 242, 244 and 245.
		If Not supExisteSQL(String.Format(sqlBase, 16, 239), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,239,'Reduzir significativamente todas as formas de violência e as taxas de mortalidade relacionada, em todos os lugares')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 240), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,240,'Acabar com abuso, exploração, tráfico e todas as formas de violência e tortura contra crianças')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 241), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,241,'Promover o Estado de Direito, em nível nacional e internacional, e garantir a igualdade de acesso à justiça, para todos')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 242), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,242,'Reduzir substancialmente a corrupção e o suborno em todas as suas formas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 243), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,243,'Ampliar e fortalecer a participação dos países em desenvolvimento nas instituições de governança global')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 244), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,244,'Até 2030, fornecer identidade legal para todos, incluindo o registro de nascimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 245), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,245,'Assegurar o acesso público à informação e proteger as liberdades fundamentais, em conformidade com a legislação nacional e os acordos internacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 246), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,246,'Fortalecer as instituições nacionais relevantes, inclusive por meio da cooperação internacional, para a construção de capacidades em todos os níveis, em particular nos países em desenvolvimento, para a prevenção da violência e o combate ao terrorismo e ao crime')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 247), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,247,'Até 2030, reduzir significativamente os fluxos financeiros e de armas ilegais, reforçar a recuperação e devolução de recursos roubados, e combater todas as formas de crime organizado')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 248), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,248,'Desenvolver instituições eficazes, responsáveis e transparentes em todos os níveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 249), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,249,'Garantir a tomada de decisão responsiva, inclusiva, participativa e representativa em todos os níveis')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 16, 250), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16,250,'promover e fazer cumprir leis e políticas não discriminatórias para o desenvolvimento sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Objective 17 holds codes 251 to 269, and AtualizarTabela reassigns each one of them. Two
		' texts seeded here end with extra words, Questões sistêmicas on 264 and Dados,
		' monitoramento e prestação de contas on 269; after the renumbering those rows hold codes
		' 262 and 267, which is where that method writes the shortened texts.
		If Not supExisteSQL(String.Format(sqlBase, 17, 251), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,251,'Mobilizar recursos financeiros adicionais para os países em desenvolvimento a partir de múltiplas fontes')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 252), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,252,'Ajudar os países em desenvolvimento a alcançar a sustentabilidade da dívida de longo prazo, por meio de políticas coordenadas destinadas a promover o financiamento, a redução e a reestruturação da dívida, conforme apropriado, e tratar da dívida externa dos países pobres altamente endividados para reduzir o superendividamento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 253), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,253,'Melhorar a cooperação regional e internacional Norte-Sul, Sul-Sul e triangular e o acesso à ciência, tecnologia e inovação, e aumentar o compartilhamento de conhecimentos em termos mutuamente acordados, inclusive por meio de uma melhor coordenação entre os mecanismos existentes, particularmente no nível das Nações Unidas, e por meio de um mecanismo global de facilitação de tecnologia global')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 254), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,254,'Operacionalizar plenamente o Banco de Tecnologia e o mecanismo de desenvolvimento de capacidades em ciência, tecnologia e inovação para os países de menor desenvolvimento relativo até 2017, e aumentar o uso de tecnologias capacitadoras, em particular tecnologias de informação e comunicação')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 255), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,255,'Reforçar o apoio internacional para a implementação eficaz e orientada do desenvolvimento de capacidades em países em desenvolvimento, a fim de apoiar os planos nacionais para implementar todos os objetivos de desenvolvimento sustentável, inclusive por meio da cooperação Norte-Sul, Sul-Sul e triangular')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 256), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,256,'Até 2030, valer-se de iniciativas existentes, para desenvolver medidas do progresso do desenvolvimento sustentável que complementem o produto interno bruto e apoiar o desenvolvimento de capacidades em estatística nos países em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 257), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,257,'Promover um sistema multilateral de comércio universal, baseado em regras, aberto, não discriminatório e equitativo no âmbito da Organização Mundial do Comércio, inclusive por meio da conclusão das negociações no âmbito de sua Agenda de Desenvolvimento de Doha')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 258), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,258,'Até 2020, reforçar o apoio ao desenvolvimento de capacidades para os países em desenvolvimento, inclusive para os países de menor desenvolvimento relativo e pequenos Estados insulares em desenvolvimento, para aumentar significativamente a disponibilidade de dados de alta qualidade, atuais e confiáveis, desagregados por renda, gênero, idade, raça, etnia, status migratório, deficiência, localização geográfica e outras características relevantes em contextos nacionais')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 259), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,259,'Fortalecer a mobilização de recursos internos, inclusive por meio do apoio internacional aos países em desenvolvimento, para melhorar a capacidade nacional para arrecadação de impostos e outras receitas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 260), , parDataBasePPA) Then
			' The commas in figures such as 0,7% sit inside the single-quoted value, so they are
			' part of the description and do not split it into extra values.
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,260,'Países desenvolvidos implementarem plenamente os seus compromissos em matéria de assistência oficial ao desenvolvimento, inclusive o compromisso apresentado por vários países desenvolvidos de alcançar a meta de 0,7% da renda nacional bruta para assistência oficial ao desenvolvimento (RNB/AOD) aos países em desenvolvimento, e 0,15 a 0,20% da RNB/AOD para os países de menor desenvolvimento relativo; provedores de AOD são encorajados a considerarem definir uma meta para prover pelo menos 0,20% da RNB/AOD para os países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 261), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,261,'Adotar e implementar regimes de promoção de investimentos para os países de menor desenvolvimento relativo')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 262), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,262,'Promover o desenvolvimento, a transferência, a disseminação e a difusão de tecnologias ambientalmente corretas para os países em desenvolvimento, em condições favoráveis, inclusive em condições concessionais e preferenciais, conforme mutuamente acordado')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 263), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,263,'Aumentar significativamente as exportações dos países em desenvolvimento, em particular com o objetivo de duplicar a participação dos países de menor desenvolvimento relativo nas exportações globais até 2020')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 264), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,264,'Concretizar a implementação oportuna de acesso a mercados livres de cotas e taxas, de forma duradoura, para todos os países de menor desenvolvimento relativo, de acordo com as decisões da Organização Mundial do Comércio, inclusive por meio de garantias de que as regras de origem preferenciais aplicáveis às importações provenientes de países de menor desenvolvimento relativo sejam transparentes e simples, e contribuam para facilitar o acesso ao mercado Questões sistêmicas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 265), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,265,'Aumentar a estabilidade macroeconômica global, inclusive por meio da coordenação e da coerência de políticas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 266), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,266,'Aumentar a coerência das políticas para o desenvolvimento sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 267), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,267,'Respeitar o espaço político e a liderança de cada país para estabelecer e implementar políticas para a erradicação da pobreza e o desenvolvimento sustentável')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 268), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,268,'Reforçar a parceria global para o desenvolvimento sustentável complementada por parcerias multissetorias, que mobilizem e compartilhem conhecimento, experiência, tecnologia e recursos financeiros para apoiar a realização dos objetivos do desenvolvimento sustentável em todos os países, particularmente nos países em desenvolvimento')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		If Not supExisteSQL(String.Format(sqlBase, 17, 269), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17,269,'Incentivar e promover parcerias públicas, público-privadas, privadas, e com a sociedade civil eficazes, a partir da experiência das estratégias de mobilização de recursos dessas parcerias Dados, monitoramento e prestação de contas')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If
		' Code 999 under objective 18 lies outside the 101 to 269 range that AtualizarTabela
		' renumbers, so it keeps this code after an update; its text says it is not tied to any
		' target.
		If Not supExisteSQL(String.Format(sqlBase, 18, 999), , parDataBasePPA) Then
			sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (18,999,'Não está atrelado a nenhuma meta do ODS')"
			If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
				Return False
			End If
		End If

		' Reached only when every pair was found present or inserted during this call.
		Return True

	End Function

#End Region

#Region "AtualizarTabela"

	''' <summary>
	''' Migrates a table seeded by InicializarTabela to a revised code set: it extends the text of
	''' 129, deletes codes 168 and 220 with their links, renumbers many codes through temporary
	''' negative values, adds new rows for 150 and 187, moves code 173 to objective 9 and rewrites
	''' four descriptions. The statements run in a fixed order and the first failure ends the
	''' method; nothing here reverses statements that already ran.
	''' </summary>
	Function AtualizarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IMetaDesenvolvimentoSustentavelDAO.AtualizarTabela

		Dim sql As String

		' InicializarTabela seeds code 173 under objective 8, and the shown code produces the pair
		' objective 9 with code 173 only through this method's own UPDATE near the end. Finding
		' that pair means the migration has got past that step, so the method returns True without
		' running any statement.
		sql = "SELECT 1 FROM META_DESENVOLVIMENTO_SUSTENTAVEL WHERE ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL = 9 AND CODIGO = 173"

		If supExisteSQL(sql, , parDataBasePPA) Then
			Return True
		End If

		' Code 129 is not moved by any later statement, so this text update can run before the
		' renumbering and still reach the row seeded as 129; if it fails, False comes back before
		' anything else has changed.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET DESCRICAO = 'Até 2030, garantir que todas as meninas e meninos completem o ensino primário e secundário livre, equitativo e de qualidade, que conduza a resultados de aprendizagem relevantes e eficazes' WHERE CODIGO = 129"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' PPAPROGRAMA_OBJETIVO_META refers to targets by ID through
		' ID_META_DESENVOLVIMENTO_SUSTENTAVEL, so the link rows for codes 168 and 220 go first,
		' while the subquery can still find those IDs by code; deleting the targets first would
		' leave the subquery nothing to match. This statement and the next leave out the second
		' argument the other statements pass as 512.
		sql = "DELETE FROM PPAPROGRAMA_OBJETIVO_META WHERE ID_META_DESENVOLVIMENTO_SUSTENTAVEL IN (SELECT ID FROM META_DESENVOLVIMENTO_SUSTENTAVEL WHERE CODIGO IN (168,220))"
		If Not supExecutaSQL(sql, , parDataBasePPA) Then
			Return True
		End If

		' Once 168 and 220 are gone their codes are free; the moves below refill them by sending
		' 169 to 168 and 219 to 220, so no moved row lands on a code still held by a deleted one.
		sql = "DELETE FROM META_DESENVOLVIMENTO_SUSTENTAVEL WHERE CODIGO IN (168,220)"
		If Not supExecutaSQL(sql, , parDataBasePPA) Then
			Return True
		End If

		' The template moves the row holding code {0} to the negative of code {1}. Writing the new
		' code as a negative keeps it out of reach of later statements that still match positive
		' codes: if 134 were set straight to 136, the next statement's WHERE CODIGO = 136 would
		' catch both that row and the row seeded as 136. The seeded codes are all positive, so no
		' original row matches a negative value, and the flip further down turns every negative
		' code positive again.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET CODIGO = {1} * -1 WHERE CODIGO = {0}"
		' Worked example for the first cycle: 134 becomes -136, 135 becomes -137, 136 becomes
		' -138, 137 becomes -134 and 138 becomes -135; the flip then gives 136, 137, 138, 134 and
		' 135, so five rows swap codes without any step seeing a duplicate positive code. Only
		' CODIGO changes, so ID and objective stay with each text and links made by ID keep
		' pointing at the same texts.
		If Not supExecutaSQL(String.Format(sql, 134, 136), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 135, 137), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 136, 138), 512, parDataBasePPA) Then
			Return False
		End If
		' By this point 134 already reads -136, so WHERE CODIGO = 137 matches only the row seeded
		' as 137, and its new value -134 cannot clash with any positive code still waiting to
		' move.
		If Not supExecutaSQL(String.Format(sql, 137, 134), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 138, 135), 512, parDataBasePPA) Then
			Return False
		End If

		' The objective 6 moves send 150 to 151 and never target 150, so after the flip no row
		' holds 150 and the INSERT further down can add a new objective 6 row with that code. Code
		' 153 goes to 155, a code seeded under objective 7, which is why that objective's rows
		' shift next.
		If Not supExecutaSQL(String.Format(sql, 150, 151), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 151, 152), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 152, 154), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 153, 155), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 154, 153), 512, parDataBasePPA) Then
			Return False
		End If

		' Each objective 7 row moves up by one, 155 to 156 through 159 to 160, clearing 155 for
		' the row arriving from 153; code 160 in turn is vacated by the group that follows.
		If Not supExecutaSQL(String.Format(sql, 155, 156), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 156, 157), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 157, 158), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 158, 159), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 159, 160), 512, parDataBasePPA) Then
			Return False
		End If

		' Code 160 ends up with the row that was 159, 168 takes the row from 169, and 170 and 171
		' swap into 163 and 169, while 166 and 167 jump to 171 and 170. After the flip codes 160
		' to 171 are all occupied again and 172 and 173 keep their seeded rows.
		If Not supExecutaSQL(String.Format(sql, 160, 161), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 161, 162), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 162, 164), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 163, 165), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 164, 166), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 165, 167), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 166, 171), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 167, 170), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 169, 168), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 170, 163), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 171, 169), 512, parDataBasePPA) Then
			Return False
		End If

		' The objective 9 rotation moves 175 through 179 up by one and 180 down to 175, placing
		' the row seeded as 179, the one ending in 2022, at code 180 for the text rewrite at the
		' end of the method.
		If Not supExecutaSQL(String.Format(sql, 175, 176), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 176, 177), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 177, 178), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 178, 179), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 179, 180), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 180, 175), 512, parDataBasePPA) Then
			Return False
		End If

		' This group never targets 187 while sending 187's own row to 183, which leaves 187 free
		' for the new objective 10 row inserted later; 186 moves to 190, a code from objective
		' 11's range.
		If Not supExecutaSQL(String.Format(sql, 183, 184), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 184, 186), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 185, 189), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 186, 190), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 187, 183), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 188, 185), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 189, 188), 512, parDataBasePPA) Then
			Return False
		End If

		' The row seeded as 190 moves on to 191 to make room for the row arriving from 186, and
		' 193 jumps to 199, whose own row moves to 200 in the next group; 197 and 198 are not
		' touched.
		If Not supExecutaSQL(String.Format(sql, 190, 191), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 191, 192), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 192, 196), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 193, 199), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 194, 193), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 195, 194), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 196, 195), 512, parDataBasePPA) Then
			Return False
		End If

		' From 199 onward the rows shift into objective 12's range; 202 and 203 keep their codes,
		' which is why 201 jumps to 204 and only 204 through 209 move up by one.
		If Not supExecutaSQL(String.Format(sql, 199, 200), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 200, 201), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 201, 204), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 204, 205), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 205, 206), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 206, 207), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 207, 208), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 208, 209), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 209, 210), 512, parDataBasePPA) Then
			Return False
		End If

		' Each of 210 through 214 moves up by one; 215 moves with the objective 14 group because
		' its target, 216, is vacated there.
		If Not supExecutaSQL(String.Format(sql, 210, 211), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 211, 212), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 212, 213), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 213, 214), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 214, 215), 512, parDataBasePPA) Then
			Return False
		End If

		' 216 and 217 shift up, 218 jumps to 221, 219 fills the code left by the deleted 220, and
		' 221 drops to 219; codes 222 to 226 keep their rows.
		If Not supExecutaSQL(String.Format(sql, 215, 216), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 216, 217), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 217, 218), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 218, 221), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 219, 220), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 221, 219), 512, parDataBasePPA) Then
			Return False
		End If

		' The objective 15 permutation is closed within 229 to 237: each target is also a source,
		' so no code in that range is left empty and no code outside it changes.
		If Not supExecutaSQL(String.Format(sql, 229, 230), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 230, 231), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 231, 236), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 232, 237), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 233, 229), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 234, 232), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 235, 233), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 236, 234), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 237, 235), 512, parDataBasePPA) Then
			Return False
		End If

		' Likewise closed within 242 to 249: five rows move to 243, 246, 247, 248 and 249 and the
		' other three fill 242, 244 and 245.
		If Not supExecutaSQL(String.Format(sql, 242, 243), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 243, 246), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 244, 247), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 245, 248), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 246, 249), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 247, 242), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 248, 244), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 249, 245), 512, parDataBasePPA) Then
			Return False
		End If

		' The objective 17 permutation covers 251 to 269 and is closed in that range, its nineteen
		' targets being exactly its nineteen sources. The rows that end up at 262 and 267 are
		' those seeded as 264 and 269, which the last two text updates depend on.
		If Not supExecutaSQL(String.Format(sql, 251, 253), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 252, 254), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 253, 256), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 254, 258), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 255, 259), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 256, 269), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 257, 260), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 258, 268), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 259, 251), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 260, 252), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 261, 255), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 262, 257), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 263, 261), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 264, 262), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 265, 263), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 266, 264), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 267, 265), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 268, 266), 512, parDataBasePPA) Then
			Return False
		End If
		If Not supExecutaSQL(String.Format(sql, 269, 267), 512, parDataBasePPA) Then
			Return False
		End If

		' One statement turns every temporary negative code positive, completing all the moves
		' above at once; it has to follow the last move, since any move run after it would again
		' need its target code free among positive values.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET CODIGO = CODIGO * -1 WHERE CODIGO < 0"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If


		' Code 150 is free at this point because the old 150 went to 151 and nothing was moved
		' into 150. Had this row been inserted before the moves, WHERE CODIGO = 150 would have
		' caught it too and renumbered it along with the old row. The positional VALUES list
		' relies on the same column order as InicializarTabela's inserts.
		sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6,150,'Até 2030, melhorar a qualidade da água, reduzindo a poluição, eliminando despejo e minimizando a liberação de produtos químicos e materiais perigosos, reduzindo à metade a proporção de águas residuais não tratadas e aumentando substancialmente a reciclagem e reutilização segura globalmente')"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If


		' Code 187 was freed when its seeded row moved to 183, so this objective 10 row takes it
		' without a duplicate.
		sql = "INSERT INTO META_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10,187,'Facilitar a migração e a mobilidade ordenada, segura, regular e responsável das pessoas, inclusive por meio da implementação de políticas de migração planejadas e bem geridas')"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Moves code 173, seeded under objective 8, to objective 9. Once this succeeds the check
		' at the top of the method matches, so later calls return True immediately; the text
		' updates below still run in this call.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL = 9 WHERE CODIGO = 173"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Code 113 is untouched by the renumbering, so this replaces the short text
		' InicializarTabela seeded for it.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET DESCRICAO = 'Aumentar o investimento, inclusive via o reforço da cooperação internacional, em infraestrutura rural, pesquisa e extensão de serviços agrícolas, desenvolvimento de tecnologia, e os bancos de genes de plantas e animais, para aumentar a capacidade de produção agrícola nos países em desenvolvimento, em particular nos países menos desenvolvidos' WHERE CODIGO = 113"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Code 180 now holds the row seeded as 179; the new text differs from the seeded one only
		' in its closing year, 2020 instead of 2022.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET DESCRICAO = 'Aumentar significativamente o acesso às tecnologias de informação e comunicação e se empenhar para procurar ao máximo oferecer acesso universal e a preços acessíveis à internet nos países menos desenvolvidos, até 2020' WHERE CODIGO = 180"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Code 262 now holds the row seeded as 264; the new text is the seeded one without the
		' trailing words Questões sistêmicas.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET DESCRICAO = 'Concretizar a implementação oportuna de acesso a mercados livres de cotas e taxas, de forma duradoura, para todos os países de menor desenvolvimento relativo, de acordo com as decisões da Organização Mundial do Comércio, inclusive por meio de garantias de que as regras de origem preferenciais aplicáveis às importações provenientes de países de menor desenvolvimento relativo sejam transparentes e simples, e contribuam para facilitar o acesso ao mercado' WHERE CODIGO = 262"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Code 267 now holds the row seeded as 269; the new text is the seeded one without the
		' trailing Dados, monitoramento e prestação de contas.
		sql = "UPDATE META_DESENVOLVIMENTO_SUSTENTAVEL SET DESCRICAO = 'Incentivar e promover parcerias públicas, público-privadas, privadas, e com a sociedade civil eficazes, a partir da experiência das estratégias de mobilização de recursos dessas parcerias' WHERE CODIGO = 267"
		If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
			Return False
		End If

		' Reached only after each statement of the migration has succeeded.
		Return True

	End Function

#End Region

End Class
