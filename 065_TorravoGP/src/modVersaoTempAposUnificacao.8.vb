' Records, for table number 1, the layout of fields 42 through 82 of a fixed-width record in
' TabelaValidaCampos. Each row gives one field's start position, length, type letter and
' description. AtualizaTabelaTabel02 builds each INSERT in the shared global glbSQL and passes it
' straight to SUSQL.supCreateRecordset, together with the company database, ODBC and platform
' globals, so the statements run one at a time in the order written. The rows cover the record
' with no gaps or overlaps: each start equals the previous start plus the previous length, from
' position 216 through 414.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SUSQL = SULibrary.modSUSQL
Imports GP.SQL.Criteria
Imports GP.SQL.Modelo
Imports GP.Global
Imports SULibrary

Partial Module modVersaoTempAposUnificacao
	
	''' <summary>
	''' Runs 41 INSERT statements in a row, with no loop, condition or error handling of its own. If
	''' supCreateRecordset raises an exception, the sub ends there and the remaining inserts are
	''' skipped. Nothing checks whether a cdCampo already exists for table 1, so the outcome of a
	''' second run depends on the table's own keys.
	''' </summary>
	Public Sub AtualizaTabelaTabel02()

        ' nrTabela is 1 in every row of this sub and cdCampo numbers the field. nrPosicaoInicio
        ' and nrTamanho give where the field starts and how many characters it spans, and tpCampo
        ' is N, A or D here. Field 42 takes positions 216 to 218, so the next field starts at 219.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		' dsObservacao gets a single space in every row. The decimal literals such as 1.00 and
		' 42.00 are stored into whatever column types the table declares.
		glbSQL = glbSQL & " values (1.00,42.00,216.00,3.00,'N','Qde Horas adiantamento',' ')"
		
		' The 0 and 4 arguments and the connection globals are the same on every call; only the
		' text in glbSQL changes between calls, and no result is read back.
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Fields 43 and 44 are each one position wide, so the starts step from 219 to 220 and then
        ' to 221.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,43.00,219.00,1.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,44.00,220.00,1.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,45.00,221.00,2.00,'N','Código de Nacionalidade',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 46 is 4 wide and spans 223 to 226. Its description asks for a four-digit year, and
        ' it is stored as type N rather than D.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,46.00,223.00,4.00,'N','Ano de Chegada (AAAA)',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,47.00,227.00,2.00,'N','Código Admissão p/ RAIS',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,48.00,229.00,1.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,49.00,230.00,2.00,'N','Código Horas',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 50 is type A between N fields. A change of tpCampo leaves the position arithmetic
        ' alone: 232 plus 4 gives 236 for field 51.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,50.00,232.00,4.00,'A','Sequência Cartão Ponto',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,51.00,236.00,2.00,'N','Código do Vínculo Empregaticio',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' This 9-wide filler moves the next start from 238 to 247. Fields 53 and 54 that follow
        ' are 11 wide each, which brings the next start to 269.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,52.00,238.00,9.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,53.00,247.00,11.00,'N','Valor INSS 13slr Anual',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,54.00,258.00,11.00,'N','Valor IRRF 13slr Anual',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' This numeric filler is the widest, at 24 positions covering 269 to 292, so field 56
        ' begins at 293.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,55.00,269.00,24.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,56.00,293.00,3.00,'N','Percentual Adianto Salarial',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,57.00,296.00,3.00,'N','Qde Horas Mensais',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,58.00,299.00,1.00,'A','Indicador de Concursado',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Rows described as 'Informar zeros' are type N fillers and rows described as 'Informar
        ' Brancos' are type A fillers. They still occupy positions, so removing one would leave a
        ' gap unless every later start is reduced by its length.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,59.00,300.00,2.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,60.00,302.00,2.00,'N','Grau de Instrução',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,61.00,304.00,2.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,62.00,306.00,3.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,63.00,309.00,2.00,'N','Informar zeros',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 64 sits at 311 with width 1, which is why the first date field starts at 312.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,64.00,311.00,1.00,'A','Indicador de 13º salário',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Date fields 65 and 66 are 8 wide each, taking 312 to 319 and 320 to 327.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,65.00,312.00,8.00,'D','Data de Retorno Afastamento',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,66.00,320.00,8.00,'D','Data de Inicio Afastamento',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Single quotes delimit the text values in these concatenated statements, so any
        ' description that contains an apostrophe would need it doubled to keep the SQL valid.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,67.00,328.00,1.00,'A','Informar Brancos',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,68.00,329.00,2.00,'N','Código do Afastamento',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,69.00,331.00,3.00,'A','Informar Brancos',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Fields 70 and 71 are both 2 wide, so they take 334 to 335 and 336 to 337, and the
        ' rescission date begins at 338.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,70.00,334.00,2.00,'N','Causa Da Rescisão p/ RAIS',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,71.00,336.00,2.00,'N','Motivo da Demissão',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,72.00,338.00,8.00,'D','Data da Rescisão',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' This blank filler is 30 positions wide and spans 346 to 375.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,73.00,346.00,30.00,'A','Informar Brancos',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Fields 74 and 75 are type D but only 6 wide, while the other D fields here are 8 wide,
        ' so the type letter alone does not fix a date's width.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,74.00,376.00,6.00,'D','Admissão Anterior',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,75.00,382.00,6.00,'D','Demissão Anterior',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,76.00,388.00,1.00,'A','Informar Brancos',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,77.00,389.00,1.00,'A','Indicador de Alteração 13º sal',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 78 is 3 wide at 390, which places the retirement date at 393 to 400.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,78.00,390.00,3.00,'N','Código Tabela IRRF',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,79.00,393.00,8.00,'D','Data de Aposentadoria',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 80 follows the 8-wide date that starts at 393, so it begins at 401 and takes one
        ' position.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,80.00,401.00,1.00,'N','Indicador de Aposentadoria',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,81.00,402.00,2.00,'N','Código Agente Nocivo',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        ' Field 82 is the last row here. It starts at 404 and is 11 wide, so this layout ends at
        ' position 414, and a field appended after it would start at 415 with cdCampo 83.
        glbSQL = " INSERT INTO TabelaValidaCampos (nrTabela,cdCampo,nrPosicaoInicio,nrTamanho,tpCampo,dsCampo,dsObservacao)"
		glbSQL = glbSQL & " values (1.00,82.00,404.00,11.00,'N','Número CI',' ')"
		
		Call SUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
		
	End Sub
End Module
