' Fills SELLEBEXDisciplina with a fixed set of subject rows, each given as a code, a description
' and a type number written straight into the SQL text. Each row takes the same path: the column
' list and that row's literal values are joined into the shared glbSQL string, and the string is
' handed to supExecutaSQL with the constant 128 and the glbDatabaseEmpresaODBC value. Because
' glbSQL is shared and rebuilt for each row, the build and the call for one row must stay next to
' each other, with nothing between them that writes glbSQL. The module is declared Partial, so any
' other parts of modGPTCRS share its scope and names.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts a fixed block of 201 subject rows into SELLEBEXDisciplina, codes 3417 to 3617, one
    ''' INSERT per row in ascending code order. Nothing here reads the table first, so a second run
    ''' sends every code again. What happens then depends on the table's keys and on supExecutaSQL,
    ''' not on this sub. The sub opens no transaction and never looks at what supExecutaSQL reports.
    ''' If a run stops partway, the rows already sent stay in place, and a rerun starts again at
    ''' 3417.
    ''' </summary>
    Public Sub CarregaDisciplina18()
        ' The first assignment uses = rather than &=, so it throws away the statement built for
        ' the previous row and each row starts from a fresh column list. If it were turned into an
        ' append, the second call would send two INSERT texts run together in one string. The
        ' column list names cdDisciplina, dsDisciplina and cdTipoDisciplina in that order, and
        ' every values tuple below depends on that order: code first, quoted description second,
        ' type third. Reordering the columns means reordering all 201 tuples to match.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Both fragments begin with a space, so the joined text reads " INSERT INTO
        ' SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (3417,'Ed Esp -
        ' Defic Multipla',4)". The code and the type are bare integer literals, and only the
        ' description is quoted. Nothing escapes the description, so one that holds a single quote
        ' would close the literal early and change the statement. None of the descriptions here
        ' contain one, and any added row must keep it that way.
        glbSQL = glbSQL & " values (3417,'Ed Esp - Defic Multipla',4)"
        ' The same two extra arguments, 128 and glbDatabaseEmpresaODBC, go with every row. This
        ' sub never assigns glbDatabaseEmpresaODBC, so every row goes to whatever that variable
        ' holds when the sub runs, and the caller must have set it beforehand. There is no Try
        ' block here, so an exception raised inside this call leaves the sub at this row, and the
        ' later INSERT texts are never built.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3418,'Ed Esp - Sindrome De Autismo',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3419,'Ed Esp - Defic Visual (5A8)',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3420,'Ed Esp - Defic Auditiva(5A8)',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3421,'Ed Esp - Defic Mental (5A8)',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' The type literal changes from 4 to 5 here: codes 3417 to 3421 carry 4, and codes 3422 to
        ' 3424 carry 5. Both groups use the prefix 'Ed Esp - Defic'. For example, 'Ed Esp - Defic
        ' Visual (5A8)' at 3419 with type 4 and 'Ed Esp - Defic Visual' at 3422 with type 5 differ
        ' only by the suffix and the type, so code that picks a row by description must match the
        ' whole text.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3422,'Ed Esp - Defic Visual',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3423,'Ed Esp - Defic Auditiva',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3424,'Ed Esp - Defic Mental',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' Codes 3425 to 3427 carry type 9. Two of these descriptions come back a few rows later
        ' under new codes: 'L.E.M. Lingua Japonesa' at 3436 and 'L.E.M. Lingua Italiana' at 3435,
        ' both with type 10. A lookup by description alone therefore finds two rows for each of
        ' these names, and only the code, or the code together with the type, tells them apart.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3425,'L.E.M. Lingua Inglesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3426,'L.E.M. Lingua Japonesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3427,'L.E.M. Lingua Italiana',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' From 3428 the type literal is 13, the value 163 of the 201 rows carry. The other 38 rows
        ' use 4, 5, 9, 10, 11 or 12, and those are the only type values in this sub. The type is
        ' written into each tuple and not worked out from the code or the name, so a row moved or
        ' added anywhere must carry its own correct type literal.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3428,'Adm De Unid De Enfermagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3429,'Construcao E Instal Eletrica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3430,'Decoracao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3431,'Enfermagem E Suas Especificidades',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3432,'Equipamento Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3433,'Irrigacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3434,'Quimica Analitica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' These two rows repeat the descriptions at 3427 and 3426 with type 10 instead of 9, and
        ' they come in the other order: Italiana before Japonesa. The table receives separate rows
        ' with distinct codes, so the order of the INSERTs is the only thing that ties each
        ' description to its code. Swapping two tuples without swapping their codes would change
        ' which code a report shows for each language.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3435,'L.E.M. Lingua Italiana',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3436,'L.E.M. Lingua Japonesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3437,'Higiene E Profilaxia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3438,'Anatomia Humana',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' 'Anatomia Humana' is sent twice in a row: at 3438 with type 13 and here at 3439 with
        ' type 10. Only the code and the type differ. The same pattern appears with
        ' 'Computacao/Datilografia' at 3459 and 3461 and with 'Introducao A Informatica' at 3582
        ' and 3583, so a description is never a unique key within this block.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3439,'Anatomia Humana',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3440,'Historia Da Arte Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' In the same way, 'Protese Odontologica Vii' and 'Viii' take 3441 and 3442, and parts V
        ' and VI come later at 3462 and 3463. Each part is its own row with its own code, and
        ' nothing in the sub links the parts of one series together beyond the shared text at the
        ' start of the description.
        glbSQL = glbSQL & " values (3441,'Protese Odontologica Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3442,'Protese Odontologica Viii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3443,'Eletricidade E Fundamentos De Eletronica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3444,'Laboratorio De Eletro-Eletronica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3445,'Eletronica Analogica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3446,'Laboratorio De Eletronica Analogica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Projetos Eletricos' with no numeral, at 3447, is a separate row from parts I, II and
        ' III at 3448 to 3450. A search that matches the description exactly finds only the
        ' unnumbered row, while a search on the leading text would find all four.
        glbSQL = glbSQL & " values (3447,'Projetos Eletricos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3448,'Projetos Eletricos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3449,'Projetos Eletricos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3450,'Projetos Eletricos Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3451,'Fundamentos Da Zootencia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3452,'Alimentos E Alimentacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3453,'Cunicultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3454,'Agricultura - Solos E Clima',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3455,'Agricultura - Adubos E Adubacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3456,'Floricultura E Jardinagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' The five rows from 3457 to 3461 switch type on almost every line: 10, 9, 9, 5, 10. This
        ' is the stretch where a copied row most easily keeps the wrong type literal, since the
        ' type does not follow the code order or the neighbouring rows.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3457,'Arte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3458,'Lingua Guarani',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The slash in 'Computacao/Datilografia' is plain text inside the quoted literal, and the
        ' SQL does not treat it as a separator. The same description is sent again at 3461 with
        ' type 10, while this row carries 9.
        glbSQL = glbSQL & " values (3459,'Computacao/Datilografia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 3460 carries type 5, the same value as 3422 to 3424 higher up, although it sits far
        ' from them in code order. Only the type literal puts these four rows together, and any
        ' code that groups by cdTipoDisciplina relies on it.
        glbSQL = glbSQL & " values (3460,'Educacao Especial Libras-Deficiencia Auditiva',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3461,'Computacao/Datilografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3462,'Protese Odontologica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3463,'Protese Odontologica Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3464,'Psicologia Das Relacoes Humanas I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3465,'Psicologia Das Relacoes Humanas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3466,'Bioquimica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3467,'Bioquimica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3468,'Bromatologia I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3469,'Bromatologia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3470,'Higiene Alimentar I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3471,'Higiene Alimentar Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3472,'Nocoes De Anatomia E Fisiologia Humana I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3473,'Nocoes De Anatomia E Fisiologia Humana Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3474,'Nutricao E Dietetica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3475,'Nutricao E Dietetica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3476,'Nutricao E Dietetica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3477,'Nutricao E Dietetica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The letter suffixes in 'Desenho Ia', 'Ib', 'Iia' and 'Iib' (3478 to 3481), and later in
        ' 'Materiais E Revestimento' and 'Projetos De Decoracao', belong to the stored text. The
        ' sub gives each suffix its own row and its own code, so 'Desenho Ia' and 'Desenho Ib' are
        ' two subjects to the table.
        glbSQL = glbSQL & " values (3478,'Desenho Ia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3479,'Desenho Ib',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3480,'Desenho Iia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3481,'Desenho Iib',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3482,'Historia Da Arte',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3483,'Historia Da Arte I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3484,'Historia Da Arte Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3485,'Historia Da Arte Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3486,'Materiais E Revestimento Ia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3487,'Materiais E Revestimento Ib',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3488,'Materiais E Revestimento Iia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3489,'Materiais E Revestimento Iib',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3490,'Materiais E Revestimento Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3491,'Materiais E Revestimento Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3492,'Projetos De Decoracao Ia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3493,'Projetos De Decoracao Ib',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3494,'Projetos De Decoracao Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3495,'Projetos De Decoracao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3496,'Projetos De Decoracao Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3497,'Gerenciamento De Recursos Humanos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3498,'Gestao Comercial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3499,'Gestao Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This description runs to exactly 50 characters, as do those at 3502, 3507, 3509 and
        ' 3576. The sub never measures a description before sending it, so whether a longer
        ' description fits depends only on how dsDisciplina is defined in the database, and a
        ' description that does not fit fails or is changed there.
        glbSQL = glbSQL & " values (3500,'Formacao De Gerentes E Profissionas Empreendedores',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 3501 to 3506 carry type 11, a block of six in a row. Type 11 appears again at 3533
        ' and 3534 and from 3577 to 3582, so its 14 rows are spread over three separate code
        ' ranges.
        glbSQL = glbSQL & " values (3501,'Estagio',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3502,'Est Da Conjuntura E Da Estrutura Social Brasileira',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3503,'Psicologia Das Relacoes Humanas',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3504,'Sociologia Rural',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3505,'Teoria E Pratica Da Organizacao Popular',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3506,'Tecnicas Agropecuarias',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The comma after 'Organizacao' is inside the quoted literal, so it stays part of the
        ' description and is not read as a column separator. This description also runs to the
        ' full 50 characters. The row goes back to type 13 after the six rows of type 11 just
        ' above.
        glbSQL = glbSQL & " values (3507,'Organizacao, Legislacao E Etica No Exerc Da Enferm',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3508,'Assistencia De Enfermagem Na Area De Saude Mental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This description also runs to 50 characters, and it is stored exactly as written in the
        ' literal. Any code that looks this row up by its text must use the same spelling as the
        ' literal, because the sub keeps no other copy of the name.
        glbSQL = glbSQL & " values (3509,'Assistencia De Infermagem Na Area De Saude Coletiv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3510,'Teoria E Pratica De Hotelaria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3511,'Teoria E Pratica De Restaurante',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3512,'Teoria E Pratica De Alimentos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3513,'Administracao E Organizacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3514,'Cerimonial E Etiqueta',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3515,'Seguranca E Higiene Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3516,'Equipamentos De Informatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3517,'Tornearia E Tecnologia Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3518,'Ajustagem E Tecnologia Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3519,'Teoria E Pratica De Soldagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3520,'Espanhol',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3521,'Tecnicas De Treinamento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3522,'Epidemia Toxicologica E Doencas Profissionais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3523,'Administracao De Producao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3524,'Enfermagem Medica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3525,'Enfermagem Em Sala De Recuperacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3526,'Enfermagem Em Unidade Dialitica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3527,'Enfermagem Pediatrica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3528,'Tecnica Radiologica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3529,'Psicologia E Etica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3530,'Protecao E Higiene Das Radiacoes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3531,'Tecnica Radiologica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3532,'Anatomia E Radiologia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' These two rows, 3533 and 3534, carry type 11 and sit between long runs of type 13 on
        ' both sides. 'Introducao A Informatica Ii' is here, while the unnumbered 'Introducao A
        ' Informatica' comes much later, at 3582 and 3583.
        glbSQL = glbSQL & " values (3533,'Introducao A Informatica Ii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3534,'Oficinas Pedagogicas Ii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3535,'Aerodinamica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3536,'Conhecimentos Gerais De Aviacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3537,'Entelagem E Pintura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3538,'Estrutura De Aeronaves',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3539,'Ferramentas Manuais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3540,'Geradores E Motores Eletricos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3541,'Higiene E Seguranca No Trabalho E Combate Ao Fogo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3542,'Laboratorio De Instrumento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3543,'Legislacao Aeronautica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3544,'Materiais De Aviacao E Processos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The '100/200' is part of the description text inside the quotes and not a pair of
        ' values. The tuple still holds exactly three values: the code 3545, the quoted
        ' description and the type 13.
        glbSQL = glbSQL & " values (3545,'Manuseio De Manuais 100/200',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3546,'Manuseio De Solo E Equipamento De Seguranca Apoio',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3547,'Series Metodologicas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3548,'Sistema De Controle De Voo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3549,'Sistema De Protecao Contra Chuva',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3550,'Sistemas Hidraulicos Trens De Pouso E Freios',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The full stop in 'Condic.' is kept as text. Like the comma and the slash in earlier
        ' rows, it passes through unchanged because it sits inside the single quotes.
        glbSQL = glbSQL & " values (3551,'Sistemas Pneumaticos Ar Condic. E Pressurizacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3552,'Sistemas Eletricos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3553,'Sistemas De Comunicacao E Navegacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3554,'Tubulacoes E Conexoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3555,'Organizacao E Regulamentacao De Manutencao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3556,'Oficina De Montagem E Alinhamento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3557,'Oficina De Sistemas Hidraulicos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3558,'Oficina De Sistemas Pneumaticos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3559,'Oficina De Sistemas Diversos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3560,'Pratica De Oficina',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3561,'Pratica De Sistemas Eletricos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3562,'Pratica De Inspecao De Aeronaves',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3563,'Pratica De Procedimentos De Pista',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3564,'Peso E Balanceamento',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3565,'Principio De Inspecao De Celula',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3566,'Reparos Estruturais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3567,'Regulamentacao Da Profissao De Mecanico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3568,'Combustivel E Sistema De Combustao Dos Avioes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3569,'Basicos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3570,'Programa De Saude',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3571,'Desenho Em Mecanica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3572,'Informatica Aplicada Em Mecanica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3573,'Desenho Em Edificacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3574,'Informatica Aplicada Em Edificacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3575,'Informatica Aplicada Em Eletronica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 3576 is the last row with type 9, standing alone between a run of type 13 before it
        ' and a run of type 11 after it. Its description is another one that runs to exactly 50
        ' characters.
        glbSQL = glbSQL & " values (3576,'Quatro Prim Series L. Portug Com Conhec Em L. Kaig',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 3577 to 3582 all carry type 11, and five of them end in 'Etapa V'. 'Portugues
        ' Etapa V' comes later at 3594 with type 13, so a shared ending in the name does not give
        ' a shared type, and the literal in each tuple decides it.
        glbSQL = glbSQL & " values (3577,'Educacao Artistica Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3578,'Lingua Estrangeira Moderna Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3579,'Matematica Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3580,'Historia Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3581,'Geografia Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3582,'Introducao A Informatica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the only row with type 12. It repeats the description sent just above for 3582
        ' with type 11, so the two rows differ only by code and type.
        glbSQL = glbSQL & " values (3583,'Introducao A Informatica',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 3584 to 3586 are the last three rows with type 10. Type 10 also appears at 3435,
        ' 3436, 3439, 3457 and 3461, so its eight rows are spread through the block rather than
        ' kept together.
        glbSQL = glbSQL & " values (3584,'Psicologia Aplicada A Etica Profissional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3585,'Estagio De Enfermagem Cirurgica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3586,'Administracao E Controle I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 3587 to the end, every row carries type 13, so these last 31 INSERT texts differ
        ' only in code and description.
        glbSQL = glbSQL & " values (3587,'Tecnicas De Secretariado Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3588,'Tecnicas De Secretariado Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3589,'Programacao Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3590,'Corrosao I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3591,'Software',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3592,'Organizacao De Laboratorio',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3593,'Consultoria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Portugues Etapa V' carries 13 here, unlike the 'Etapa V' rows from 3577 to 3581, which
        ' carry 11. The type comes from the literal in this tuple alone.
        glbSQL = glbSQL & " values (3594,'Portugues Etapa V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3595,'Quimica Organica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3596,'Maquinas E Equipamentos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3597,'Maquinas E Equipamentos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3598,'Analise Quimica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3599,'Solos Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3600,'Teoria Da Comunicacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3601,'Propaganda I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3602,'Introducao A Publicidade E Propaganda',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3603,'Desenho Publicitario Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3604,'Educacao Artistica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3605,'Educacao Fisica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3606,'Literatura Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3607,'Literatura Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes in this sub rise by one from each row to the next, and every code from 3417 to
        ' 3617 is used exactly once. A row added inside this sub must therefore take a code
        ' outside that range, or it will repeat a code already sent.
        glbSQL = glbSQL & " values (3608,'Biologia Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3609,'Biologia Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3610,'Lingua Portuguesa Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3611,'Matematica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3612,'Matematica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3613,'Quimica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3614,'Quimica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3615,'Fisica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (3616,'Historia Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the last tuple built. Its code, 3617, closes the range, and its type, 13,
        ' matches the whole run that ends here.
        glbSQL = glbSQL & " values (3617,'Geografia Iii',13)"
        ' After this final call the sub ends and nothing clears glbSQL, so the variable still
        ' holds the 3617 INSERT text. Any code that reads glbSQL afterwards without assigning it
        ' first sees that statement. If this call raises an exception, that same text is the one
        ' left in glbSQL.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

End Module
