' Seeds one block of a subject catalogue by sending hard-coded SQL INSERT statements to the
' database connection held in glbDatabaseEmpresaODBC, one row per statement. This part of the
' partial module holds a single method, CarregaDisciplina13. The method uses the shared glbSQL
' string as a scratch buffer: each statement is assembled there in two steps and handed straight
' to supExecutaSQL before the next one is built. Control runs straight down the method with no
' loops, branches or error handling. The rows therefore reach the table in the order the blocks
' appear in the text, each code one higher than the last.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Writes the fixed subject catalogue into SELLEBEXDisciplina as 201 rows, with codes 2412 through
    ''' 2612 in rising order and no gaps. Each row is sent as its own INSERT before the next one is
    ''' built. Nothing here checks for rows that already exist, so calling the method a second time
    ''' sends all 201 inserts again. What happens then depends on the table's constraints and on
    ''' supExecutaSQL, not on this method. This method opens no transaction of its own, so it does
    ''' not decide whether rows already sent survive a failure at a later row. glbSQL is not
    ''' declared here, so when the method returns it still holds the insert for 2612.
    ''' </summary>
    Public Sub CarregaDisciplina13()

        ' The assignment with = throws away the previous statement before the new one is built. If
        ' it were changed to +=, the text sent for 2413 would still start with the whole insert
        ' for 2412. For the first row the finished string is " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (2412,'Realidade Brasileira',9)".
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The values match the column list by position. The first number goes to cdDisciplina, the
        ' quoted text to dsDisciplina and the last number to cdTipoDisciplina. Reordering the
        ' column list in the first fragment would mean reordering the values in every statement
        ' below, not just this one. The codes and type numbers are written without quotes and the
        ' description with quotes, so only the description goes to the database as a text literal.
        ' This first row takes type 9.
        glbSQL += " values (2412,'Realidade Brasileira',9)"
        ' Each call passes glbSQL as it stands at that moment, along with the literal 128 and
        ' glbDatabaseEmpresaODBC. Those last two arguments are the same in every call of the
        ' method. Nothing here reads whatever the call might hand back, and no Try block surrounds
        ' it. If supExecutaSQL throws an exception, the method ends at that point and none of the
        ' later statements is built or sent.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 2413 the type number changes to 10 and stays there through 2415. Type values do not
        ' follow the codes in any order, so a row's type can only be read from its own statement,
        ' never worked out from the code next to it.
        glbSQL += " values (2413,'Fundamentos De Psicologia',10)"
        ' Every block ends with this same call directly after its own two assignments. That
        ' placement is what sends the statement before the next block's first assignment
        ' overwrites glbSQL. Moving the call below the next block would send only that later
        ' statement and drop this one.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2414,'Sociologia Rural',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2415,'Economia Rural',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Row 2416 is the only row in the method with type 11, and the next row, 2417, is the only
        ' one with type 12. Every other row uses 4, 5, 9, 10 or 13.
        glbSQL += " values (2416,'Educacao Fisica-Bloco1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2417,'Ingles - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Type 10 returns here for 2418 through 2420, after the single rows of types 11 and 12.
        ' The same type value therefore shows up in runs that are not next to each other.
        glbSQL += " values (2418,'Pastagens E Forrageiras',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The code numbers are the only link between a statement and its neighbours. Each block
        ' can be read, moved or edited on its own. Removing one would leave a hole in the
        ' otherwise unbroken 2412 to 2612 sequence.
        glbSQL += " values (2419,'Projetos Agropecuarios',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2420,'Grandes Culturas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 2421 through 2425 form a run of five rows with type 4. The only other type 4 row
        ' is 2488, far past this run, which makes six rows of that type in all.
        glbSQL += " values (2421,'Estudos Sociais',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2422,'Ciencias Fisicas E Biologica',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Lingua Inglesa' is stored again under 2435 with type 5, so descriptions are not unique
        ' in this catalogue. The two rows differ only in code and type. Code that looks up a
        ' subject by dsDisciplina alone would find both rows, so cdDisciplina is the value that
        ' picks out a single subject.
        glbSQL += " values (2423,'Lingua Inglesa',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2424,'Tecnicas Domesticas',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2425,'Tecnicas Industriais',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 2426 through 2438 form a run of thirteen rows with type 5. The only other type 5
        ' row is 2489, which makes 14 in all. 'Lingua Portuguesa' appears again under 2569 with
        ' type 13.
        glbSQL += " values (2426,'Lingua Portuguesa',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Literatura' appears again under 2598 with type 13, another pair of rows told apart only
        ' by code and type.
        glbSQL += " values (2427,'Literatura',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Redacao E Expressao' appears again under 2582 with type 13. Each statement writes the
        ' description as its own literal, so changing the wording of a subject means editing every
        ' statement that carries it, here and at 2582.
        glbSQL += " values (2428,'Redacao E Expressao',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Matematica' appears again under 2566 with type 13. The pair follows the same pattern as
        ' 'Lingua Portuguesa', 'Literatura' and 'Redacao E Expressao': a type 5 row in this run
        ' and a type 13 row later.
        glbSQL += " values (2429,'Matematica',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2430,'Historia',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2431,'Geografia',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2432,'Fisica',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2433,'Quimica',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2434,'Biologia',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This second 'Lingua Inglesa' sits inside the type 5 run, while the first, at 2423, sits
        ' in the type 4 run just before it. The two codes are 2435 − 2423 = 12 apart.
        glbSQL += " values (2435,'Lingua Inglesa',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2436,'Educacao Fisica',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2437,'Educacao Artistica',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2438,'Ensino Religioso',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 2439 opens a run of type 10 that lasts through 2487, which is 2487 − 2439 + 1 = 49
        ' rows. Only the type 13 run later in the method is longer, at 71 rows.
        glbSQL += " values (2439,'Iniciacao Pedagogica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2440,'Agricultura - Solos E Clima',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The slash in this description is plain text inside the single-quoted SQL literal and
        ' needs no escaping, like the hyphens, periods and spaces elsewhere. A single quote is the
        ' one character that would end the literal early. None of the descriptions here contains
        ' one. A new description that did would need the quote written twice, as two single
        ' quotes, to keep the statement whole.
        glbSQL += " values (2441,'Agricultura-Adubos/Adubacoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2442,'Agricultura-Def.Sanit. Veget',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2443,'Culturas - Olericultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2444,'Culturas-Floricultura E Jard',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2445,'Culturas - Silvicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2446,'Culturas - Fruticultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2447,'Culturas -Culturas Regionais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2448,'Zootecnia -Fund.Da Zootecnia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2449,'Zootecnia-Alim.E Alimentacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2450,'Zootecnia-Def. Sanit.Animal',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2451,'Criacoes - Avicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2452,'Criacoes - Apicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2453,'Criacoes - Cunicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2454,'Criacoes - Piscicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2455,'Criacoes - Suinocultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2456,'Criacoes - Ovinocultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2457,'Criacoes-Bovinocult.De Corte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2458,'Criacoes-Bovinocult.Leiteira',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2459,'Contabilidade I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2460,'Contabilidade Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2461,'Contabilidade Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2462,'Contabilidade Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2463,'Contabilidade V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2464,'Estatistica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2465,'Organizacao De Empresas I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2466,'Organizacao De Empresas Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2467,'Organizacao De Empresas Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2468,'Organizacao De Empresas Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Every code from 2412 to 2612 is used by this method. A further subject cannot go between
        ' two existing numbers without reusing a code that is already sent, so a new row needs a
        ' code outside that range.
        glbSQL += " values (2469,'Organizacao De Empresas V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2470,'Eletricidade - Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2471,'Eletricidade - V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2472,'Ingles Tecnico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2473,'Redacao Oficial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2474,'Eletricidade Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2475,'Mecanica - Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2476,'Mecanica - V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2477,'Producao Mecanica - I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2478,'Producao Mecanica - Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2479,'Producao Mecanica - Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2480,'Producao Mecanica - Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2481,'Producao Mecanica - V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2482,'Maqs. E Instalacoes Tecnicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2483,'Maqs. Instal. Tecnicas - I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2484,'Maqs. Instal. Tecnicas - Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2485,'Maqs. Instal. Tecnicas - Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2486,'Maqs. Instal. Tecnicas - Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2487,'Maqs. Instal. Tecnicas - V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Logopedia' is inserted twice on consecutive codes, 2488 with type 4 and 2489 with type
        ' 5. These two rows also interrupt the type 10 rows, which stop at 2487 and start again at
        ' 2490.
        glbSQL += " values (2488,'Logopedia',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2489,'Logopedia',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 2490 is a single type 10 row between the 'Logopedia' pair and 2491. Code 2491 is the
        ' second of the three type 9 rows in the method, which are 2412, 2491 and 2606.
        glbSQL += " values (2490,'Lingua Portug E Literatura I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2491,'Preparacao Para O Trabalho',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 2492 opens the second long type 10 run, which ends at 2534: 2534 − 2492 + 1 = 43
        ' rows. Adding 2413 to 2415, 2418 to 2420, 2439 to 2487 and 2490 gives type 10 a total of
        ' 3 + 3 + 49 + 1 + 43 = 99 rows, nearly half of the 201.
        glbSQL += " values (2492,'Filosofias Operac. Modernas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2493,'Maquinas E Equip.P/Contrucao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 2494 to 2511 the descriptions come in A and B pairs, one code each. Desenho I-A and
        ' I-B take 2494 and 2495, and the pattern repeats for the Ii and Iii levels. That gives
        ' six codes per series and 18 codes across the Desenho, Projeto De Decoracao and Materiais
        ' De Revest. series.
        glbSQL += " values (2494,'Desenho I-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2495,'Desenho I-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2496,'Desenho Ii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2497,'Desenho Ii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2498,'Desenho Iii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2499,'Desenho Iii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2500,'Projeto De Decoracao I-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2501,'Projeto De Decoracao I-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2502,'Projeto De Decoracao Ii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2503,'Projeto De Decoracao Ii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2504,'Projeto De Decoracao Iii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2505,'Projeto De Decoracao Iii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Materiais De Revest. I-A to Iii-B, at 2506 through 2511, completes the third A/B series.
        ' The periods in the descriptions are stored as written.
        glbSQL += " values (2506,'Materiais De Revest. I-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2507,'Materiais De Revest. I-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2508,'Materiais De Revest. Ii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2509,'Materiais De Revest. Ii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2510,'Materiais De Revest. Iii-A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2511,'Materiais De Revest. Iii-B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2512,'Protese Odontologica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2513,'Protese Odontologica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2514,'Protese Odontologica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2515,'Protese Odontologica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2516,'Protese Odontologica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2517,'Protese Odontologica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2518,'Intr. A Analise De Sistemas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2519,'Pd I - Intr Ao Proc De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2520,'Pd Ii-Sistemas E Aplicativos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2521,'Pd Iii-Logica De Programacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2522,'Pd Iv - Banco De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2523,'Pd V - Programacao Comercial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2524,'Pd Vi - Linguagem De Program',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2525,'Pd Vii -Tecs. De Progamacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2526,'Pd Viii-Tecnicas De Operacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2527,'Pd Ix - Topicos Avancados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2528,'Pd X - Matemat Computacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2529,'Pd Xi-Automacao De Escritori',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Comercio Exterior' takes type 10 here and appears again at 2572 with type 13. It is the
        ' one repeated description whose first copy is not in the type 5 run.
        glbSQL += " values (2530,'Comercio Exterior',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2531,'Economia E Mercado Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2532,'Economia E Mercado Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2533,'Pratica Profissional Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2534,'Oficina De Eletricidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 2535 opens the type 13 run, which goes on unbroken to 2605: 2605 − 2535 + 1 = 71
        ' rows. With the six rows after 2606, type 13 has 77 rows in all. Several descriptions
        ' already used earlier come back in this run under new codes with type 13.
        glbSQL += " values (2535,'Estatistica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2536,'Mecanografia E Proc De Dados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2537,'Economia E Mercados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2538,'Direito E Legislacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2539,'Psicologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2540,'Contabilidade E Custos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2541,'Administracao E Controle',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2542,'Matematica Coml E Financeira',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Matematica Coml E Financeira' at 2542 and 'Matematica Financeira' here are separate
        ' rows with similar text. A search on a partial description such as 'Matematica' would
        ' match both of them as well as 2429 and 2566.
        glbSQL += " values (2543,'Matematica Financeira',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2544,'Fund De Administ Da Saude',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2545,'Administracao Hospitalar',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2546,'Legisl Hosp E Da Prev Social',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2547,'Documentacao Medica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2548,'Psicol E Etica Medico Hospit',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2549,'Informatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2550,'Organizacao E Metodos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Relacoes Humanas' at 2551, 'Relacoes Humanas No Trabalho' at 2565 and 'Relacoes Hum E
        ' Etica Prof.' at 2578 are three distinct rows with overlapping wording. Only the code
        ' tells them apart reliably.
        glbSQL += " values (2551,'Relacoes Humanas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2552,'Politicas De Saude',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2553,'Estagio',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2554,'Materias Primas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2555,'Polpas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2556,'Producao Do Papel',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2557,'Quimica Analitica Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2558,'Analise E Controle Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2559,'Fisica Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2560,'Desenho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2561,'Organizacao E Normas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2562,'Lingua Estrangeira Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' At 31 characters this description is longer than those around it. The rows at 2586 and
        ' 2590 are longer still, at 35 and 44 characters.
        glbSQL += " values (2563,'Organizacao E Tecnica Comercial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2564,'Redacao Comercial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2565,'Relacoes Humanas No Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Matematica', with type 13; the first is 2429 with type 5. A query
        ' that joins on the description rather than the code would pair each of them with both.
        glbSQL += " values (2566,'Matematica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2567,'Contabilidade De Microempres',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2568,'Redacao Oficial/Redacao Coml',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Lingua Portuguesa', with type 13; the first is 2426 with type 5.
        glbSQL += " values (2569,'Lingua Portuguesa',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2570,'Organizacao De Empresas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2571,'Politicas Profissionais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Comercio Exterior', with type 13; the first is 2530 with type 10.
        glbSQL += " values (2572,'Comercio Exterior',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2573,'Comunicacao E Expressao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2574,'Lingua Estrangeira Moderna',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2575,'Qualidade E Produtividade',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2576,'Empreendedorismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2577,'Seguranca Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2578,'Relacoes Hum E Etica Prof.',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2579,'Educacao Ambiental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2580,'Pratica Profissional',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2581,'Desenvolvim. Comportamental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Redacao E Expressao', with type 13; the first is 2428 with type 5. A
        ' wording change made at one of the two statements does not reach the other.
        glbSQL += " values (2582,'Redacao E Expressao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2583,'Redacao Tecnica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2584,'Desenho Tecnico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2585,'Administracao E Legisl Aplic',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2586,'Principios De Tecnologia Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2587,'Higiene E Medic. Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2588,'Psicologia E Seg Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2589,'Ergonomia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' At 44 characters this is the longest description the method sends. It is the row to
        ' check first if the width of dsDisciplina is ever reduced.
        glbSQL += " values (2590,'Tecnologia E Prevencao No Combate A Sinistro',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2591,'Prev E Controle De Perdas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Introducao A Informatica' here and 'Informatica' at 2549 are different rows of the same
        ' type 13 run. A search on the word 'Informatica' would return both.
        glbSQL += " values (2592,'Introducao A Informatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2593,'Sistema Fonetico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2594,'Linguistica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2595,'Morfologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2596,'Sintaxe E Estilistica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2597,'Lingua Estrangeira',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Literatura', with type 13; the first is 2427 with type 5.
        glbSQL += " values (2598,'Literatura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2599,'Historia Das Artes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2600,'Folclore',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2601,'Museologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2602,'Tecnica De Turismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2603,'Administracao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2604,'Estudos Rio-Grandenses',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2605,'Desenho E Topografia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 2606 is the third and last type 9 row. It splits the type 13 rows into a run of 71
        ' before it and 6 after it.
        glbSQL += " values (2606,'L.E.M. Lingua Espanhola',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2607,'Admin. E Economia Rural',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Agricultura' alone at 2608 is a separate row from the hyphenated Agricultura rows at
        ' 2440 through 2442, which take type 10. Matching on the leading word would pick up all
        ' four.
        glbSQL += " values (2608,'Agricultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2609,'Zootecnia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2610,'Contrucoes E Instalacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (2611,'Irrigacao E Drenagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Last and highest code in the method. Across all 201 statements the type numbers come to
        ' 99 rows of type 10, 77 of type 13, 14 of type 5, 6 of type 4, 3 of type 9, and 1 each of
        ' types 11 and 12. That gives 99 + 77 + 14 + 6 + 3 + 1 + 1 = 201, one row for every code
        ' from 2412 to 2612.
        glbSQL += " values (2612,'Culturas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub
End Module
