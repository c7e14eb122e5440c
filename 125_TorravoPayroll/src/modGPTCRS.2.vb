' Seeds the SELLEBEXDisciplina table with a fixed catalogue of 200 subjects, each given a numeric
' code, a description and a type code. CarregaDisciplina1 holds one block per row. Each block
' overwrites glbSQL with the INSERT header, appends that row's values clause, and hands the
' finished text to supExecutaSQL along with the constant 128 and the database reference
' glbDatabaseEmpresaODBC. The inserts run strictly one after another in code order, 1 through 200.
' No block reads anything back, so the sub's only effect is the rows it asks the database to add.
Imports SULibrary

Partial Module modGPTCRS
    ''' <summary>
    ''' Issues 200 single-row INSERTs, with codes running from 1 to 200 without gaps. Across those
    ''' rows the type code takes six values: 9 for 78 rows, 10 for 102, 11 for 15, 8 for 3, and 4
    ''' and 3 for one row each. Descriptions are not unique: the same text often comes back under a
    ''' different code and type. So cdDisciplina, not dsDisciplina, is what tells these rows apart.
    ''' The sub takes no parameters and returns nothing, and it has no Try block or result check of
    ''' its own.
    ''' </summary>
    Public Sub CarregaDisciplina1()
        'Alemao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' After this line glbSQL reads " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (1,'Alemao',9)". The leading space
        ' in " values" keeps the keyword apart from the closing parenthesis of the column list
        ' once the two pieces are joined. The three values must stay in the same order as the
        ' column list on the line above: code, then quoted description, then type.
        glbSQL &= " values (1,'Alemao',9)"
        ' Runs the statement just built. Every block calls supExecutaSQL with the same second and
        ' third arguments, so a change to how these inserts are executed has to be made in every
        ' call, not just this one. The sub opens no transaction of its own. If a later block
        ' fails, rows already inserted by earlier blocks stay in place unless supExecutaSQL or a
        ' caller rolls them back.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Artes Plasticas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Because each block starts with a plain assignment to glbSQL and only then appends with
        ' &=, no text from the previous block carries over. If a block's first line were turned
        ' into &=, that block would send two INSERT statements glued into one string.
        glbSQL &= " values (2,'Artes Plasticas',9)"
        ' Every block repeats the same three-column list, so adding a column to SELLEBEXDisciplina
        ' means changing all 200 blocks if the new column needs a value.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Associativismo Rural
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Descriptions sit inside single quotes and are written straight into the SQL text. None
        ' of the ones here contain an apostrophe. A new description that does must double it
        ' inside the literal, or the string closes early and the statement no longer parses.
        glbSQL &= " values (3,'Associativismo Rural',9)"
        ' Each call is independent, so a failure here does not undo codes 1 and 2. Running the
        ' whole sub a second time tries to insert codes 1 to 200 again. Whether that is rejected
        ' or makes duplicates depends on how the table constrains cdDisciplina.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Canto Orfeonico
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes are written as literals in each values clause, not counted from the block's
        ' position. Moving, removing or inserting a block therefore changes no other row's code,
        ' but a new block must be given a code that is not already used.
        glbSQL &= " values (4,'Canto Orfeonico',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ciencias(Area De Estudo)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses in this description are part of the quoted text, so they do not clash
        ' with the parentheses around the values list. The statement still ends with exactly one
        ' closing parenthesis after the type code.
        glbSQL &= " values (5,'Ciencias(Area De Estudo)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ciencias
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 6 stores 'Ciencias' with type 9. Code 53 stores the same text with type 11, so a
        ' lookup by description alone would match two rows.
        glbSQL &= " values (6,'Ciencias',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cinema
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Types are plain integers embedded in the SQL. Nothing in this sub checks that 9 or any
        ' other type value exists elsewhere; any such rule would be enforced by the database or by
        ' code reading the table.
        glbSQL &= " values (7,'Cinema',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Est Sociais-Series Iniciais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The block comment above each insert repeats the description by hand. Editing the literal
        ' does not update the comment, so the two can drift apart; the literal in the values
        ' clause is what reaches the table.
        glbSQL &= " values (8,'Est Sociais-Series Iniciais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Coreografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (9,'Coreografia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Quatro Primeiras Series (Cat)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The text in parentheses is stored as part of dsDisciplina. The code is 10 and the type
        ' 9, the same pattern as its neighbours.
        glbSQL &= " values (10,'Quatro Primeiras Series (Cat)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Decoracao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (11,'Decoracao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Desenho' appears here as code 12 with type 9 and again as code 178 with type 10. The
        ' two rows are told apart only by code and type.
        glbSQL &= " values (12,'Desenho',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho Tecnico
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (13,'Desenho Tecnico',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ecologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (14,'Ecologia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Artistica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (15,'Educacao Artistica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Fisica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Educacao Fisica' gets code 16 with type 9 here and code 57 with type 11 further down.
        ' Any screen or report that lists subjects by description will show both.
        glbSQL &= " values (16,'Educacao Fisica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Moral E Civica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (17,'Educacao Moral E Civica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Para O Transito
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Block order follows the code sequence, so after this block the table holds codes 1 to 18
        ' if every insert so far succeeded.
        glbSQL &= " values (18,'Educacao Para O Transito',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Infantil
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 19 is the first row whose type is not 9: it takes 8. Type 8 appears again only at
        ' codes 58 and 60.
        glbSQL &= " values (19,'Educacao Infantil',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Especial-Ensino Fundamental
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 20 is the single row in the whole list with type 4.
        glbSQL &= " values (20,'Educacao Especial-Ensino Fundamental',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ensino Religioso
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Ensino Religioso' reappears as code 89 with type 11. This row, code 21, keeps type 9.
        glbSQL &= " values (21,'Ensino Religioso',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Escultura
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (22,'Escultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Espanhol (Lingua Espanhola)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (23,'Espanhol (Lingua Espanhola)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Estudos Riograndenses
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (24,'Estudos Riograndenses',9)"
        ' Seen from the database, each call is a separate statement. The rows arrive in code order
        ' but carry no ordering column, so any later query needs an ORDER BY on cdDisciplina to
        ' get them back in this sequence.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Estudos Sociais(Area)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (25,'Estudos Sociais(Area)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Folclore
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (26,'Folclore',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Fotografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' A description containing only letters and spaces needs no escaping. The quoting concern
        ' only arises for apostrophes, as noted at code 2.
        glbSQL &= " values (27,'Fotografia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Frances (Lingua Francesa)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (28,'Frances (Lingua Francesa)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Funcao Social Do Imposto
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (29,'Funcao Social Do Imposto',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Geografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Geografia' is code 30 with type 9 here. Code 93 repeats the text with type 11.
        glbSQL &= " values (30,'Geografia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Higiene
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (31,'Higiene',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Historia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Historia' is code 32 with type 9. Code 94 repeats it with type 11.
        glbSQL &= " values (32,'Historia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Iniciacao As Artes
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (33,'Iniciacao As Artes',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Italiano (Lingua Italiana)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (34,'Italiano (Lingua Italiana)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ingles (Lingua Inglesa)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (35,'Ingles (Lingua Inglesa)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Portugues
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 36 is the first row with type 11. Compare code 85, 'Lingua Portuguesa (Portugues)',
        ' which stays at type 9. The two descriptions differ, so neither is a duplicate of the
        ' other.
        glbSQL &= " values (36,'Portugues',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Matematica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Matematica' keeps type 9 at code 37. Code 97 stores the same text with type 11.
        glbSQL &= " values (37,'Matematica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Modelagem
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (38,'Modelagem',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Musica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (39,'Musica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Nutricao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each statement is sent as soon as it is built; nothing is batched. So 200 calls to
        ' supExecutaSQL are made per run.
        glbSQL &= " values (40,'Nutricao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Organiz Soc Polit Do Brasil
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (41,'Organiz Soc Polit Do Brasil',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Prot E Desenv Da Comunidade
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (42,'Prot E Desenv Da Comunidade',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Teatro
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (43,'Teatro',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnicas Agricolas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (44,'Tecnicas Agricolas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnicas Comerciais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (45,'Tecnicas Comerciais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnicas Domesticas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (46,'Tecnicas Domesticas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnicas Industriais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (47,'Tecnicas Industriais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Turismo
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (48,'Turismo',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Xadrez
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (49,'Xadrez',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cooperativismo
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Cooperativismo' appears as code 50 with type 9 and again as code 165 with type 10.
        glbSQL &= " values (50,'Cooperativismo',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Avicultura
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (51,'Avicultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cunicultura
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (52,'Cunicultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ciencias
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Second 'Ciencias' row: code 53, type 11. Together with code 6 this shows that the table
        ' is expected to hold the same description under different types.
        glbSQL &= " values (53,'Ciencias',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Lingua Hebraica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (54,'Lingua Hebraica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Computacao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (55,'Computacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Artistica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 56 is the second of three 'Educacao Artistica' rows: code 15 has type 9, this one
        ' has type 11, and code 200 has type 10.
        glbSQL &= " values (56,'Educacao Artistica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Fisica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 57 pairs with code 16: the same description, but type 11 instead of 9.
        glbSQL &= " values (57,'Educacao Fisica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Fisica- Pre-Escolar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 58 uses type 8, the same as code 19 and code 60.
        glbSQL &= " values (58,'Educacao Fisica- Pre-Escolar',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '*Prep.P/O Trab.Cfe.Leg.Vig.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The asterisk, slash and dots sit inside the quoted literal, so the SQL engine treats
        ' them as ordinary characters of the description.
        glbSQL &= " values (59,'*Prep.P/O Trab.Cfe.Leg.Vig.',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educ. Artistica-Pre-Escolar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (60,'Educ. Artistica-Pre-Escolar',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Especial-Educao Infantil
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 61 is the single row in the list with type 3. The description text matches its
        ' block comment character for character.
        glbSQL &= " values (61,'Educacao Especial-Educao Infantil',3)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Artes Industriais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (62,'Artes Industriais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Enfermagem
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (63,'Enfermagem',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Musical
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (64,'Educacao Musical',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Economia Domestica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (65,'Economia Domestica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Para O Lar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (66,'Educacao Para O Lar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Iniciacao As Ciencias
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (67,'Iniciacao As Ciencias',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnicas De Secretariado
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (68,'Tecnicas De Secretariado',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Tecnologia Farmaceutica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (69,'Tecnologia Farmaceutica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Danca
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (70,'Danca',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Estudos Sociais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Estudos Sociais' at code 71 has type 9. Code 91 repeats it with type 11.
        glbSQL &= " values (71,'Estudos Sociais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Iniciacao As Artes Aplicadas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (72,'Iniciacao As Artes Aplicadas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho Geometrico
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (73,'Desenho Geometrico',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Historia Da Arte
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (74,'Historia Da Arte',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Familiar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (75,'Educacao Familiar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Artes Cenicas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Artes Cenicas' at code 76 has type 9. Code 129 repeats it with type 10.
        glbSQL &= " values (76,'Artes Cenicas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '*Prog.Saude Pa.Cfe.2264/74
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The digits and slash here belong to the quoted description. They are stored as text and
        ' are not parsed as numbers or dates.
        glbSQL &= " values (77,'*Prog.Saude Pa.Cfe.2264/74',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Teoria Pratica Fonoaudiolog
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (78,'Teoria Pratica Fonoaudiolog',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literat Da Lingua Portuguesa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (79,'Literat Da Lingua Portuguesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literatura Da Lingua Alema
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (80,'Literatura Da Lingua Alema',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literatur Da Lingua Francesa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (81,'Literatur Da Lingua Francesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literat. Da Lingua Espanhola
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (82,'Literat. Da Lingua Espanhola',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literatur Da Lingua Italiana
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (83,'Literatur Da Lingua Italiana',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Literatura Da Lingua Inglesa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (84,'Literatura Da Lingua Inglesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Lingua Portuguesa (Portugues)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (85,'Lingua Portuguesa (Portugues)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Programas De Saude
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 86 has type 11, in the middle of a stretch of type 9 rows.
        glbSQL &= " values (86,'Programas De Saude',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Quatro Primeiras Series-Ed.Indigena Lingua Kaigang
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the longest description in the list at 50 characters: 6 for "Quatro", 9 for
        ' "Primeiras", 18 for "Series-Ed.Indigena", 6 for "Lingua" and 7 for "Kaigang", plus 4
        ' spaces. dsDisciplina must accept at least 50 characters for this row to keep its full
        ' text.
        glbSQL &= " values (87,'Quatro Primeiras Series-Ed.Indigena Lingua Kaigang',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Moral E Civica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 88 to 95 form an unbroken run of type 11 rows. Each one repeats a description
        ' already inserted with type 9 earlier in the list, for example code 88 against code 17.
        glbSQL &= " values (88,'Educacao Moral E Civica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ensino Religioso
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (89,'Ensino Religioso',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Espanhol
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 90 is 'Espanhol' alone, while code 23 is 'Espanhol (Lingua Espanhola)'. Different
        ' text means the two are not duplicates by description.
        glbSQL &= " values (90,'Espanhol',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Estudos Sociais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (91,'Estudos Sociais',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Frances
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (92,'Frances',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Geografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (93,'Geografia',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Historia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (94,'Historia',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ingles
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (95,'Ingles',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ciencias Fisicas E Biologicas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 96 interrupts the type 11 run with type 9. Codes 97 and 98 then return to 11.
        glbSQL &= " values (96,'Ciencias Fisicas E Biologicas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Matematica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (97,'Matematica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Org Soc Politica Do Brasil
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 98 is the last row with type 11. Codes 41 and 98 differ in wording, so they are not
        ' the same description.
        glbSQL &= " values (98,'Org Soc Politica Do Brasil',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Acabamento E Producao Visual
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From code 99 through code 200 every row carries type 10, so this final stretch of 102
        ' inserts all uses the same type.
        glbSQL &= " values (99,'Acabamento E Producao Visual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Acabamento E Tintura
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (100,'Acabamento E Tintura',10)"
        ' Up to this point the sub has issued 100 inserts. The remaining blocks follow the same
        ' build-then-execute pattern with no change in arguments.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Acustica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (101,'Acustica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (102,'Administracao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao Aplicada
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (103,'Administracao Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao Classe E Esc
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (104,'Administracao Classe E Esc',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao De Pessoal
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (105,'Administracao De Pessoal',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao Do Lar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (106,'Administracao Do Lar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao E Controle
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (107,'Administracao E Controle',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administ. E Economia Rural
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (108,'Administ. E Economia Rural',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao E Organizacao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (109,'Administracao E Organizacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Administracao Hospitalar
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (110,'Administracao Hospitalar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Agricultura
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (111,'Agricultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Alemao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Alemao' returns as code 112 with type 10. Code 1 holds the same text with type 9.
        glbSQL &= " values (112,'Alemao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Alimentacao E Nutricao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (113,'Alimentacao E Nutricao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Analise E Circuitos
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (114,'Analise E Circuitos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Analise De Medida De Formas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (115,'Analise De Medida De Formas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Analise Quimica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (116,'Analise Quimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Analise Quimica Qualitativa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (117,'Analise Quimica Qualitativa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Analise Quimica Quantitativa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (118,'Analise Quimica Quantitativa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Anatom. E Escultura Dentaria
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Periods in abbreviated descriptions are stored literally. Like every other description
        ' here, this one has no apostrophe, so no escaping is needed.
        glbSQL &= " values (119,'Anatom. E Escultura Dentaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Anatomia E Fisiologia Humana
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (120,'Anatomia E Fisiologia Humana',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Antropologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (121,'Antropologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Antropologia Filosofica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (122,'Antropologia Filosofica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Aparelhos Ortodonticos
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (123,'Aparelhos Ortodonticos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Apreciacao Musical
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (124,'Apreciacao Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Aprendiz.Tecnica De Terapia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (125,'Aprendiz.Tecnica De Terapia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Arquivistica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (126,'Arquivistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Arte Dramatica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (127,'Arte Dramatica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Arte E Habitacao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (128,'Arte E Habitacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Artes Cenicas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 129 gives 'Artes Cenicas' type 10, matching code 76's text.
        glbSQL &= " values (129,'Artes Cenicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Beneficiamento De Metais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (130,'Beneficiamento De Metais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Artes Plasticas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 131 repeats 'Artes Plasticas' from code 2, with type 10 instead of 9. It comes
        ' after code 130 because codes follow block order, not alphabetical order.
        glbSQL &= " values (131,'Artes Plasticas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Axiologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (132,'Axiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Bibliografia E Referencia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (133,'Bibliografia E Referencia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Biologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (134,'Biologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Biologia Celular
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (135,'Biologia Celular',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Bioquimica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (136,'Bioquimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Bioquimica E Microbiologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (137,'Bioquimica E Microbiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Biotecnica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (138,'Biotecnica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Bromatologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (139,'Bromatologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cambio E Valores
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (140,'Cambio E Valores',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Canto
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (141,'Canto',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Canto Coral
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (142,'Canto Coral',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Carnes E Derivados
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (143,'Carnes E Derivados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Catalogacao E Classificacao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (144,'Catalogacao E Classificacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cibernetica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (145,'Cibernetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ciencias Fisicas E Biologica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Ciencias Fisicas E Biologica' (code 146, type 10) and 'Ciencias Fisicas E Biologicas'
        ' (code 96, type 9) differ by one final letter. An exact comparison treats them as
        ' different descriptions.
        glbSQL &= " values (146,'Ciencias Fisicas E Biologica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Composicao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (147,'Composicao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Composicao Artistica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (148,'Composicao Artistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Compra E Armazenamento
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (149,'Compra E Armazenamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Conducao De Veiculos
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (150,'Conducao De Veiculos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cons De Livros E Mat Aud-Vis
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (151,'Cons De Livros E Mat Aud-Vis',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Conservac.Recursos Materiais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (152,'Conservac.Recursos Materiais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Construcao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (153,'Construcao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Constr De Acudes E Barragens
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (154,'Constr De Acudes E Barragens',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Construcoes E Instalacoes
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (155,'Construcoes E Instalacoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Constr E Instalacoes Rurais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (156,'Constr E Instalacoes Rurais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilidade
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (157,'Contabilidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilidade Bancaria
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (158,'Contabilidade Bancaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilidade Comercial
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (159,'Contabilidade Comercial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilidade E Custos
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (160,'Contabilidade E Custos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Correspondencia Oficial
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This row sits between Contabilidade entries. The position has no effect on its value,
        ' because its code, 161, is written out literally.
        glbSQL &= " values (161,'Correspondencia Oficial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilid.Geral E Aplicada
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (162,'Contabilid.Geral E Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Contabilidade Indust E Agric
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (163,'Contabilidade Indust E Agric',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Controle De Qualidade
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (164,'Controle De Qualidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Cooperativismo
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (165,'Cooperativismo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Coreografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Coreografia' appears as code 9 with type 9 and as code 166 with type 10.
        glbSQL &= " values (166,'Coreografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Corrosao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (167,'Corrosao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Couro
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (168,'Couro',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Couros E Peles
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (169,'Couros E Peles',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Criacoes
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (170,'Criacoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Culturas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (171,'Culturas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Culturas Olericolas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (172,'Culturas Olericolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Curtimento
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (173,'Curtimento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Curriculos E Programas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (174,'Curriculos E Programas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Datilografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (175,'Datilografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Datiloscopia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (176,'Datiloscopia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Decoracao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Decoracao' repeats code 11's text, here with code 177 and type 10.
        glbSQL &= " values (177,'Decoracao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (178,'Desenho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho Arquitetonico
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (179,'Desenho Arquitetonico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho De Propaganda
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (180,'Desenho De Propaganda',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho E Topografia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (181,'Desenho E Topografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Desenho Tecnico
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Desenho Tecnico' repeats code 13's text with code 182 and type 10.
        glbSQL &= " values (182,'Desenho Tecnico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (183,'Didatica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Educ Estetica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (184,'Didatica Da Educ Estetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Educacao Fisica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (185,'Didatica Da Educacao Fisica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Educacao Musical
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (186,'Didatica Da Educacao Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Educ Religiosa
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (187,'Didatica Da Educ Religiosa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Linguagem
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (188,'Didatica Da Linguagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Matematica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (189,'Didatica Da Matematica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Das Cienc Naturais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Didatica rows, codes 183 to 192, all have type 10 and distinct descriptions.
        glbSQL &= " values (190,'Didatica Das Cienc Naturais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Dos Estudos Sociais
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (191,'Didatica Dos Estudos Sociais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Didatica Da Lingua Portugues
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (192,'Didatica Da Lingua Portugues',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Dietetica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (193,'Dietetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Direito Aplicado
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (194,'Direito Aplicado',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Direito E Legislacao
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (195,'Direito E Legislacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Direito Usual
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (196,'Direito Usual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Ecologia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Ecologia' repeats code 14's text with code 197 and type 10.
        glbSQL &= " values (197,'Ecologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Economia
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (198,'Economia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Economia E Mercado
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (199,'Economia E Mercado',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Educacao Artistica
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 200 is the last row and the third 'Educacao Artistica', with type 10. Anyone adding
        ' a row after it must pick a code not already used by rows 1 to 200.
        glbSQL &= " values (200,'Educacao Artistica',10)"
        ' This is the final insert. The sub then ends without counting or reporting how many rows
        ' were added, so a caller that needs confirmation has to query the table itself.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
