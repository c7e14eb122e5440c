' Seeds fixed reference tables in the company database that glbDatabaseEmpresaODBC points at. It
' writes code and description pairs for personnel movements, work regimes, separation types,
' teaching areas and discipline types, plus one default parameter row. Each statement is built in
' the shared global glbSQL and passed at once to supExecutaSQL with ComFlushCache, so it must run
' before the next assignment overwrites it. Neither routine reads the tables first or checks a
' result, so a second call sends the same inserts again, and what happens then depends on the
' table definitions. Teaching-area rows are written before the discipline rows that carry area
' codes.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Runs each insert as a separate statement in a fixed order, with the codes and descriptions
    ''' written straight into the SQL text rather than passed as parameters. No transaction is
    ''' opened in this routine, so whether earlier rows survive a later failure is left to
    ''' supExecutaSQL and the connection. None of the descriptions contains a single quote; one
    ''' added inside a literal would end the string early and break that statement.
    ''' </summary>
    Public Sub CarregaTabelasTCE()
        ' Movement codes run from 1 to 15 with no gaps. For every row the statement text is
        ' rebuilt from scratch: the INSERT header is assigned first and the values clause is
        ' appended after it.
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (1,'Admissão por Concurso Público')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (2,'Contratação por Prazo Determinado')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (3,'Admissão sem Fundamentação Legal')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (4,'Admissão Decorrente de Decisão Judicial')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (5,'Reenquadramento')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (6,'Trasnferência de Município-Mãe')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (7,'Transposição de Regime Jurídico de Trabalho')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (8,'Transferência de Orgão')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (9,'Readaptação')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (10,'Readmissão')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (11,'Recondução')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (12,'Reintegração')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (13,'Nomeação Decorrente de Concurso Interno')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (14,'Aproveitamento')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' Code 15, 'Outros', closes the movement list, so 16 is the next unused movement code.
        glbSQL = " INSERT INTO SELLEBEXMovtoPessoal (cdMovtoPessoal,DsMovtoPessoal)"
        glbSQL = glbSQL & " values (15,'Outros')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' Three regime rows, codes 1 to 3, go into their own table with the same two-column
        ' pattern of code and description.
        glbSQL = " INSERT INTO SELLEBEXRegime (cdRegime,DsRegime)"
        glbSQL = glbSQL & " values (1,'Celetista')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXRegime (cdRegime,DsRegime)"
        glbSQL = glbSQL & " values (2,'Estatutário')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXRegime (cdRegime,DsRegime)"
        glbSQL = glbSQL & " values (3,'Administrativo')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' Separation types use codes 1 to 8 and, like the movement list, end with 'Outros' as the
        ' highest code.
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (1,'Inativação INSS')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (2,'Inativação Regime Prividenciário Próprio')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (3,'Falecimento')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (4,'Término de Contrato')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (5,'Exoneração, Demissão ou Rescisão')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (6,'Nova Inverstidura em Cargo ou Emprego')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (7,'Anulação do Ato')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDesligamento (cdDesligamento,DsDesligamento)"
        glbSQL = glbSQL & " values (8,'Outros')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' Area rows 1 to 3 are inserted before any discipline row because SELLEBEXTipoDisciplina
        ' stores an area code in its third column. If a foreign key links the two tables, this
        ' order lets the later inserts find their parent rows.
        glbSQL = " INSERT INTO SELLEBEXAreaEnsino (cdAreaEnsino,DsAreaEnsino)"
        glbSQL = glbSQL & " values (1,'Ensino Fundamental - Séries Iniciais')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXAreaEnsino (cdAreaEnsino,DsAreaEnsino)"
        glbSQL = glbSQL & " values (2,'Ensino Fundamental - Séries Finais')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXAreaEnsino (cdAreaEnsino,DsAreaEnsino)"
        glbSQL = glbSQL & " values (3,'Ensino Médio')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)

        ' Discipline rows add a third value, cdAreaEnsino, written as a bare number. For example,
        ' code 1 carries area 3, the 'Ensino Médio' row inserted just above, while code 9 carries
        ' area 1, 'Ensino Fundamental - Séries Iniciais'.
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (1,'Estudos Adicionais De Segundo Grau',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (2,'Estudos Adicionais De Terceiro Grau',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        ' Area 0 is not one of the codes inserted into SELLEBEXAreaEnsino above. It appears on
        ' discipline codes 3, 7, 8 and 14 through 17, so a lookup of those rows' area by code
        ' finds no row among the ones this routine creates.
        glbSQL = glbSQL & " values (3,'Educ Especial A Nível De Educação Infantil',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (4,'Educ Especial A Nível De Ensino Fundamental',2)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (5,'Educ Especial A Nível De Ensino Médio',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (6,'Ensino Superior - Graduação',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (7,'Ensino Superior - Pós-Graduação',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (8,'Educação Infantil',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (9,'Ensino Fundamental',1)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (10,'Ensino Médio',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (11,'E J A (Supletivo) - Ensino Fundamental',2)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (12,'E J A (Supletivo) - Ensino Médio',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (13,'Educação Profissional',3)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (14,'Nível Médio',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' Codes 15 to 17 have descriptions that start with a number and a slash. Those numbers, 9,
        ' 10 and 8, match the codes of the discipline rows above with similar names: 'Ensino
        ' Fundamental', 'Ensino Médio' and 'Educação Infantil'.
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (15,'9 /Ensino Fundamental',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (16,'10 /Ensino Medio',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (17,'8 /Educacao Infantil',0)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)
        ' The last discipline row jumps to code 9999 with area 99, which leaves codes 18 to 9998
        ' unused here. Area 99 is also outside the area codes inserted above.
        glbSQL = " INSERT INTO SELLEBEXTipoDisciplina (cdTipoDisciplina,dsTipoDisciplina,cdAreaEnsino)"
        glbSQL = glbSQL & " values (9999,'Outros',99)"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Writes a single row with every numeric column set to zero and nmRemessa set to one space. It
    ''' uses the same global buffer, execution call and database handle as the table loader above.
    ''' </summary>
    Public Sub CarregarSellebexSiapcParametro()

        ' Nothing checks for an existing row first, so each call adds another identical row unless
        ' the table definition rejects it.
        glbSQL = " INSERT INTO SelleBexSiapcParametro (cdCadastro, cdRemessa, inSetorGoverno, nmRemessa) values (0,0,0, ' ')"
        supExecutaSQL(glbSQL, tpExecutaSQL.ComFlushCache, glbDatabaseEmpresaODBC)

    End Sub
End Module
